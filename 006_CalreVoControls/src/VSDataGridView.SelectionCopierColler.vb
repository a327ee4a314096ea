' Keeps the grid's own record of selected cells, rows and columns in _SelectedCells, _SelectedRows
' and _SelectedColumns, and copies that record onto the grid's Selected flags. Nested selection
' calls share the m_Selecting and m_SelectionChanged flags, so only the outermost call raises a
' SelectionChanged event. Copying stores the current selection in _CopieEnCours relative to a
' reference cell. Pasting writes those values at offsets from a target cell and records every
' overwritten cell in _UndoRedo, which Annuler and Refaire replay. Drag-over handling works out
' the row a dragged item would land on and cancels drags that leave the form.
Imports System.Runtime.InteropServices
Imports System.ComponentModel.Design
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Runtime.CompilerServices
Imports System.ComponentModel
Imports System.ComponentModel.Design.Serialization
Imports ClosedXML

Partial Public Class VSDataGridView
    Inherits DataGridView

#Region "Déclaration des Variables"
    ''' <summary>
    ''' Subtracted from the screen pointer position in OnQueryContinueDrag before that point is
    ''' compared with the form's desktop bounds.
    ''' </summary>
    Private m_DragDrop_MouseCourant As Point
    ''' <summary>
    ''' Reset to Nothing when OnQueryContinueDrag cancels a drag.
    ''' </summary>
    Private m_DragBoxFromMouseDown As Rectangle
    ''' <summary>
    ''' Target row computed in OnDragOver: a row index, -1 over headers or other non-row areas, and
    ''' RowCount (or RowCount - 1 in horizontal mode) below the last row.
    ''' </summary>
    Private m_LigneActive As Integer
    ''' <summary>
    ''' Target row from the previous DragOver; the grid repaints only when it differs from
    ''' m_LigneActive.
    ''' </summary>
    Private m_LignePrecedente As Integer
    ''' <summary>
    ''' In horizontal drag mode, True while the pointer is in the upper part of the hovered row.
    ''' </summary>
    Private m_InsererAvant As Boolean

    ''' <summary>
    ''' Anchor of the last selection, holding its type and reference cell. CellSelectionRange
    ''' extends ranges from it, and DesactiverSelection can reset it to Aucun with coordinates -1,
    ''' -1.
    ''' </summary>
    Private m_LastSelectionObject As sDataGridViewLastSelection

    'Determine si le controle est en cours de selection d'element.
    Private m_Selecting As Boolean
    ''' <summary>
    ''' While True, OnSelectionChanged forwards nothing. The clearing routines set it around their
    ''' loops and raise one event once they are done.
    ''' </summary>
    Private m_SuppressingSelectionChanged As Boolean
    ''' <summary>
    ''' An additional gate checked by OnSelectionChanged before it forwards the event.
    ''' </summary>
    Private m_SuppressingSelectionChangedForMouseDown As Boolean
    'Determine le nombre d'element actuellement 
    Private m_SelectedCellCount As Integer

    ''' <summary>
    ''' When True, AddNewCellToCopy also sets CopyReference on the reference cell.
    ''' </summary>
    Private m_CopySetReference As Boolean
    ''' <summary>
    ''' When True, PreProcessMessage reports every message as handled.
    ''' </summary>
    Private m_IgnorerClavier As Boolean
    ''' <summary>
    ''' While True, OnSelectionChanged forwards nothing.
    ''' </summary>
    Private m_SelectionSuspended As Boolean

    ''' <summary>
    ''' Turns on the target-row tracking in OnDragOver.
    ''' </summary>
    Private m_AllowUserToMoveCol As Boolean
    ''' <summary>
    ''' Chooses the horizontal drop mode in OnDragOver, which keeps the hovered row and sets
    ''' m_InsererAvant instead of moving to the next row.
    ''' </summary>
    Private m_DragDrop_Horizontal As Boolean
    ''' <summary>
    ''' Share of a row's height, in percent, measured from its top, past which the pointer counts as
    ''' below the row. For example, 50 with a 20 pixel row puts the boundary at RowY + 10.
    ''' </summary>
    Private m_PercentToMoveRow As Short

    ''' <summary>
    ''' When True, OnSelectionChanged never forwards the event.
    ''' </summary>
    Private m_ForceReadOnly As Boolean

#End Region


#Region "Selectionneur"
#Region "Cellule"

    ''' <Summary>
    ''' permet de selectionnée une cellule
    ''' </Summary>
    ''' <remarks></remarks>
    Public Sub CellSelectionRange(ByVal p_RowIndex As Integer, ByVal p_ColumnIndex As Integer, Optional ByVal p_blnNewPosition As Boolean = True, Optional ByVal p_blnAjoute As Boolean = False, Optional ByVal p_blnGlisser As Boolean = False)

        ' One corner of the rectangle to select; the requested cell is the opposite corner.
        Dim l_ColumnIndexAncre As Integer = 0
        Dim l_RowIndexAncre As Integer = 0
        ' Set only for the outermost call of a selection chain. That call clears m_Selecting at
        ' the end and raises the single SelectionChanged; nested calls find m_Selecting already
        ' True and stay silent.
        Dim l_EventAutorise As Boolean
        'verifie Que l'index de la ligne n'est pas inferieur 
        '   vérifie que la ligne est existante 
        If (p_RowIndex < 0) Then
            Exit Sub
        ElseIf p_RowIndex > MyBase.Rows.Count Then
            Exit Sub
        End If

        '   vérifie que la Colonne est existante 
        If (p_ColumnIndex < 0) Then
            Exit Sub
        ElseIf p_ColumnIndex > MyBase.Columns.Count Then
            Exit Sub
        End If

        If Not m_Selecting Then
            m_Selecting = True
            l_EventAutorise = True
        End If
        ' The grid's current cell moves only to a visible cell; a hidden cell is still added to
        ' the selection.
        If Me(p_RowIndex)(p_ColumnIndex).Visible Then
            MyBase.CurrentCell = Me(p_RowIndex)(p_ColumnIndex)
        End If

        ' A call that is not adding, or one that switches from row or column selection to cells,
        ' clears every kind of selection first. Adding to an existing cell selection keeps it.
        If Not (p_blnAjoute) OrElse (m_TypeSelection <> eDataGridViewTypeSelection.Cellule) Then
            ' False keeps m_LastSelectionObject, so a cell anchor survives for the range below.
            DesactiverSelection(eDataGridViewTypeSelection.Tout, False)
        End If

        ' When the last selection was a cell, its reference becomes the anchor and the range
        ' stretches from it. Otherwise the requested cell becomes both anchor and reference, which
        ' selects a single cell.
        If m_LastSelectionObject.Type = eDataGridViewTypeSelection.Cellule Then
            l_ColumnIndexAncre = m_LastSelectionObject.Reference.Column
            l_RowIndexAncre = m_LastSelectionObject.Reference.Row
        Else
            l_ColumnIndexAncre = p_ColumnIndex
            l_RowIndexAncre = p_RowIndex
            m_TypeSelection = eDataGridViewTypeSelection.Cellule
            m_LastSelectionObject.Type = eDataGridViewTypeSelection.Cellule
            m_LastSelectionObject.Reference.Column = p_ColumnIndex
            m_LastSelectionObject.Reference.Row = p_RowIndex
        End If
        ' Outside a drag, the previously selected cells are cleared before the range is added. The
        ' anchor is already held in the locals, so resetting m_LastSelectionObject here does not
        ' change the range.
        If Not p_blnGlisser Then
            DesactiverSelection(eDataGridViewTypeSelection.Cellule, p_blnNewPosition)
        End If
        m_TypeSelection = eDataGridViewTypeSelection.Cellule
        ' The loops run from anchor to target in either direction, using Step -1 when the target
        ' lies before the anchor or on the same index. For example, anchor (row 2, column 1) and
        ' target (row 0, column 3) visit columns 1 to 3 and rows 2, 1, 0, which adds nine cells.
        If l_ColumnIndexAncre < p_ColumnIndex Then
            For l_ColumnIndexCourante As Integer = l_ColumnIndexAncre To p_ColumnIndex
                If l_RowIndexAncre < p_RowIndex Then
                    For l_RowIndexCourante As Integer = l_RowIndexAncre To p_RowIndex
                        SelectionChangeCell(l_RowIndexCourante, l_ColumnIndexCourante)
                    Next
                Else
                    For l_RowIndexCourante As Integer = l_RowIndexAncre To p_RowIndex Step -1
                        SelectionChangeCell(l_RowIndexCourante, l_ColumnIndexCourante)
                    Next
                End If

            Next
        Else
            For l_ColumnIndexCourante As Integer = l_ColumnIndexAncre To p_ColumnIndex Step -1
                If l_RowIndexAncre < p_RowIndex Then
                    For l_RowIndexCourante As Integer = l_RowIndexAncre To p_RowIndex
                        SelectionChangeCell(l_RowIndexCourante, l_ColumnIndexCourante)
                    Next
                Else
                    For l_RowIndexCourante As Integer = l_RowIndexAncre To p_RowIndex Step -1
                        SelectionChangeCell(l_RowIndexCourante, l_ColumnIndexCourante)
                    Next
                End If
            Next
        End If
        Dim l_ListeCeluleADeselect As New List(Of sDataGridViewCellCoordinate)
        ' While dragging without Ctrl or Shift, cells outside the rectangle from the anchor to the
        ' pointer are dropped, so shrinking the drag shrinks the selection. They are gathered
        ' first and removed afterwards because removing from _SelectedCells while
        ' enumerating its Values would throw.
        If p_blnGlisser AndAlso Not My.Computer.Keyboard.CtrlKeyDown AndAlso Not My.Computer.Keyboard.ShiftKeyDown Then
            ' All four branches apply the same test with the rectangle bounds ordered low to high:
            ' a stored cell is dropped when its column or its row is outside them. For example,
            ' dragging from (1,1) to (3,3) and back to (2,2) drops every cell in row 3 or column
            ' 3.
            If l_ColumnIndexAncre < p_ColumnIndex Then
                If l_RowIndexAncre < p_RowIndex Then
                    For Each pCellule As sDataGridViewCellCoordinate In _SelectedCells.Values
                        If pCellule.Column < l_ColumnIndexAncre OrElse pCellule.Column > p_ColumnIndex Then
                            l_ListeCeluleADeselect.Add(pCellule)
                        Else
                            If pCellule.Row < l_RowIndexAncre OrElse pCellule.Row > p_RowIndex Then
                                l_ListeCeluleADeselect.Add(pCellule)
                            End If
                        End If
                    Next

                Else
                    For Each pCellule As sDataGridViewCellCoordinate In _SelectedCells.Values
                        If pCellule.Column < l_ColumnIndexAncre OrElse pCellule.Column > p_ColumnIndex Then
                            l_ListeCeluleADeselect.Add(pCellule)
                        Else
                            If pCellule.Row < p_RowIndex OrElse pCellule.Row > l_RowIndexAncre Then
                                l_ListeCeluleADeselect.Add(pCellule)
                            End If
                        End If
                    Next
                End If
            Else
                If l_RowIndexAncre < p_RowIndex Then
                    For Each pCellule As sDataGridViewCellCoordinate In _SelectedCells.Values
                        If pCellule.Column < p_ColumnIndex OrElse pCellule.Column > l_ColumnIndexAncre Then
                            l_ListeCeluleADeselect.Add(pCellule)
                        Else
                            If pCellule.Row < l_RowIndexAncre OrElse pCellule.Row > p_RowIndex Then
                                l_ListeCeluleADeselect.Add(pCellule)
                            End If
                        End If
                    Next
                Else
                    For Each pCellule As sDataGridViewCellCoordinate In _SelectedCells.Values
                        If pCellule.Column < p_ColumnIndex OrElse pCellule.Column > l_ColumnIndexAncre Then
                            l_ListeCeluleADeselect.Add(pCellule)
                        Else
                            If pCellule.Row < p_RowIndex OrElse pCellule.Row > l_RowIndexAncre Then
                                l_ListeCeluleADeselect.Add(pCellule)
                            End If
                        End If
                    Next
                End If
            End If

            For Each pCellule As sDataGridViewCellCoordinate In l_ListeCeluleADeselect
                CellSelectionRemove(pCellule.Row, pCellule.Column)
            Next

        End If

        ' Marks a pending change. OnSelectionChanged forwards only while this is True and resets
        ' it when it does.
        m_SelectionChanged = True
        ' The target becomes the new reference, so the next range starts from it. Callers passing
        ' False keep the current anchor for further extension.
        If p_blnNewPosition Then
            m_LastSelectionObject.Type = eDataGridViewTypeSelection.Cellule
            m_LastSelectionObject.Reference.Column = p_ColumnIndex
            m_LastSelectionObject.Reference.Row = p_RowIndex
        End If
        ' When adding, every stored cell is pushed back onto the grid's Selected flags, which may
        ' have been altered by the current-cell change.
        If p_blnAjoute Then
            MettreAJourSelection()
        End If
        ' Only the outermost call reaches this point with l_EventAutorise set, so a whole range
        ' raises one event.
        If l_EventAutorise Then
            m_Selecting = False
            OnSelectionChanged(System.EventArgs.Empty)
        End If
    End Sub

    ''' <Summary>
    ''' permet de deselectionnée une cellule a partir de sa position
    ''' </Summary>
    ''' <remarks></remarks>
    Public Sub CellSelectionRemove(ByVal p_RowIndex As Integer, ByVal p_ColumnIndex As Integer)
        Dim l_CellIndex As sDataGridViewCellCoordinate
        Dim l_EventAutorise As Boolean
        'verifie Que l'index de la ligne n'est pas inferieur 
        ' vérifie que la ligne est existante 
        If (p_RowIndex < 0) Then
            Exit Sub
        ElseIf p_RowIndex > MyBase.Rows.Count Then
            Exit Sub
        End If
        ' vérifie que la Colonne est existante 
        If (p_ColumnIndex < 0) Then
            Exit Sub
        ElseIf p_ColumnIndex > MyBase.Columns.Count Then
            Exit Sub
        End If

        If Not (m_Selecting) Then
            m_Selecting = True
            l_EventAutorise = True
        End If

        l_CellIndex.Row = p_RowIndex
        l_CellIndex.Column = p_ColumnIndex

        ' Entries are keyed by the insertion counter from SelectionChangeCell and hold
        ' coordinates, so the key is found through the index of the value. Coordinates that are
        ' not stored are ignored and no change is flagged.
        If _SelectedCells.ContainsValue(l_CellIndex) Then
            SelectionChangeCell(p_RowIndex, p_ColumnIndex, False)
            _SelectedCells.Remove(_SelectedCells.Keys(_SelectedCells.IndexOfValue(l_CellIndex)))
            m_SelectionChanged = True
        End If

        If l_EventAutorise Then
            m_Selecting = False
            OnSelectionChanged(EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Records a cell in _SelectedCells and sets its grid flag. The counter rises on every call,
    ''' even for a cell already stored, so keys stay unique and increasing; a duplicate cell is not
    ''' stored again, but its flag is still set.
    ''' </summary>
    Private Sub SelectionChangeCell(ByVal pRowIndex As Integer, ByVal pColumnIndex As Integer)
        Dim l_CellAdd As sDataGridViewCellCoordinate
        Dim l_EventActive As Boolean
        If pRowIndex < 0 Then
            Exit Sub
        ElseIf pRowIndex > Me.Rows.Count Then
            Exit Sub
        End If

        If (pColumnIndex < 0) Then
            Exit Sub
        ElseIf (pColumnIndex > MyBase.Columns.Count) Then
            Exit Sub
        End If

        With l_CellAdd
            .Row = pRowIndex
            .Column = pColumnIndex
            If Not m_Selecting Then
                m_Selecting = True
                l_EventActive = True
            End If

            m_SelectedCellCount += 1
            If Not (_SelectedCells.ContainsValue(l_CellAdd)) Then
                _SelectedCells.Add(m_SelectedCellCount, l_CellAdd)
            End If

        End With

        ' m_Selecting is already True here, so the three-argument overload sets the flag without
        ' raising its own event.
        SelectionChangeCell(pRowIndex, pColumnIndex, True)

        If l_EventActive Then
            m_Selecting = False
            OnSelectionChanged(System.EventArgs.Empty)
        End If
    End Sub

    Private Sub SelectionChangeCell(ByVal pRowIndex As Integer, ByVal pColumnIndex As Integer, ByVal pblnValue As Boolean)
        Dim l_EventActive As Boolean
        If pRowIndex < 0 Then
            Exit Sub
        ElseIf pRowIndex > MyBase.Rows.Count Then
            Exit Sub
        End If


        If (pColumnIndex < 0) Then
            Exit Sub
        ElseIf (pColumnIndex > MyBase.Columns.Count) Then
            Exit Sub
        End If
        ' The cell is repainted so the new Selected state shows.
        InvalidateCell(pColumnIndex, pRowIndex)
        If Not m_Selecting Then
            m_Selecting = True
            l_EventActive = True
        End If

        ' LigneCelluleExiste returns Nothing for an index at or past Rows.Count.
        LigneCelluleExiste(pRowIndex).Cells(pColumnIndex).Selected = pblnValue

        If l_EventActive Then
            m_Selecting = False
            OnSelectionChanged(EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Sets the grid's Selected flag again for every stored cell, as one selection step.
    ''' </summary>
    Private Sub MettreAJourSelection()
        Dim l_EventActive As Boolean
        If Not m_Selecting Then
            m_Selecting = True
            l_EventActive = True
        End If
        For Each p_CellIndex As sDataGridViewCellCoordinate In _SelectedCells.Values
            LigneCelluleExiste(p_CellIndex.Row).Cells(p_CellIndex.Column).Selected = True
        Next
        If l_EventActive Then
            m_Selecting = False
            OnSelectionChanged(System.EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Returns the row at pRowIndex, or Nothing when the index is not below Rows.Count.
    ''' </summary>
    Private Function LigneCelluleExiste(ByVal pRowIndex As Integer) As VSDataGridViewRow
        If (Me.Rows.Count > pRowIndex) Then
            Return Me(pRowIndex)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The base event is raised only when none of the gates (suspended, suppressed, suppressed for
    ''' mouse-down, forced read-only) is set, no selection chain is running, a change is pending and
    ''' the control is not being disposed. The pending flag is cleared just before forwarding, so
    ''' later calls without a new change raise nothing.
    ''' </summary>
    Protected Overrides Sub OnSelectionChanged(ByVal e As System.EventArgs)
        If Not m_SelectionSuspended Then
            If Not (m_SuppressingSelectionChanged) Then
                If Not m_SuppressingSelectionChangedForMouseDown Then
                    If (Not m_Selecting AndAlso m_SelectionChanged) And Not (m_ForceReadOnly) And Not (Me.Disposing Or Me.IsDisposed) Then
                        m_SelectionChanged = False
                        MyBase.OnSelectionChanged(e)
                    End If
                End If
            End If
        End If
    End Sub

    Protected Friend Sub OnCellHeaderFormating(ByRef e As VSDataGridViewRowHeaderCellFormatEventArg)
        ' Forwards the row-header formatting request to CellHeaderFormating handlers.
        RaiseEvent CellHeaderFormating(Me, e)
    End Sub

#End Region

#Region "Selection de Ligne ,colonne , cellule, deselectionneur"

    ''' <summary>
    ''' A cell in edit mode is committed first, so its edit ends before selection flags change. Tout
    ''' clears rows, columns and cells in that order, and each clearing routine raises its own gated
    ''' SelectionChanged.
    ''' </summary>
    Private Sub DesactiverSelection(ByVal p_TypeSelection As eDataGridViewTypeSelection, Optional ByVal p_blnChangeCurrentPosition As Boolean = True)
        If Not (MyBase.CurrentCell Is Nothing) AndAlso MyBase.CurrentCell.IsInEditMode Then
            MyBase.EndEdit()
        End If
        Select Case p_TypeSelection
            Case eDataGridViewTypeSelection.Tout
                EffaceSelectionLigne()
                EffaceSelectionColonne()
                DeselectionneCellule()
            Case eDataGridViewTypeSelection.Cellule
                DeselectionneCellule()
            Case eDataGridViewTypeSelection.Colonne
                EffaceSelectionColonne()
            Case eDataGridViewTypeSelection.Ligne
                EffaceSelectionLigne()
        End Select
        ' The selection type always returns to Aucun. With p_blnChangeCurrentPosition the anchor
        ' is also reset to -1, -1, so the next CellSelectionRange starts a fresh range.
        m_TypeSelection = eDataGridViewTypeSelection.Aucun
        If p_blnChangeCurrentPosition Then
            m_LastSelectionObject.Type = eDataGridViewTypeSelection.Aucun
            m_LastSelectionObject.Reference.Column = -1
            m_LastSelectionObject.Reference.Row = -1
        End If
        m_SelectionChanged = True
    End Sub

    ''' <summary>
    ''' Undoes only row or column selections; a cell selection is left in place. Any edit in
    ''' progress is committed first.
    ''' </summary>
    Private Sub AnnuleTypeSelection()

        If Not (Me.CurrentCell Is Nothing) AndAlso Me.CurrentCell.IsInEditMode Then
            Me.EndEdit()
        End If
        Select Case m_TypeSelection
            Case eDataGridViewTypeSelection.Ligne
                DeselectionneLigne()
            Case eDataGridViewTypeSelection.Colonne
                DeselectionneColonne()
        End Select

        m_TypeSelection = eDataGridViewTypeSelection.Aucun
    End Sub


    Private Sub DeselectionneLigne()

        ' A copy is taken before the stored rows are cleared, so the second loop can still tell
        ' which rows were in the set. Rows outside it go through DeSelectionneLigneSuivante.
        Dim listeLigneSelect As New SortedList(Of Integer, Integer)(_SelectedRows)

        For Each pRowIndex As Integer In _SelectedRows.Values
            GereSelectionLigne(pRowIndex, False)
        Next
        _SelectedRows.Clear()
        Dim l_Row As VSDataGridViewRow
        For Each l_Row In Me.Rows
            If Not (listeLigneSelect.ContainsValue(l_Row.Index)) Then
                DeSelectionneLigneSuivante(l_Row.Index)
            End If
        Next
    End Sub

    Private Sub DeselectionneColonne()
        ' Events are held back during the loops and a single SelectionChanged is raised at the
        ' end.
        m_SuppressingSelectionChanged = True
        ' Copied before the clear so the following loop can skip the columns that were already
        ' deselected.
        Dim listeColonneSelected As New SortedList(Of Integer, Integer)(_SelectedColumns)

        For Each pColIndex As Integer In _SelectedColumns.Values
            GereSelectionColonne(pColIndex, False)
        Next
        _SelectedColumns.Clear()


        Dim l_Col As VSDataGridViewColumn
        For Each l_Col In Me.Columns
            If Not (listeColonneSelected.ContainsValue(l_Col.Index)) Then
                DeselectioneColSuivante(l_Col.Index)
            End If
        Next

        m_SuppressingSelectionChanged = False
        OnSelectionChanged(New System.EventArgs)
    End Sub

    Private Sub EffaceSelectionLigne()
        m_SuppressingSelectionChanged = True

        For Each pRowIndex As Integer In _SelectedRows.Values
            ' Stored rows that are now beyond the grid's rows are skipped, yet Clear still drops
            ' them from the set.
            If (Me.Rows.Count > pRowIndex) Then
                GereSelectionLigne(pRowIndex, False)
            End If
        Next
        _SelectedRows.Clear()
        m_SuppressingSelectionChanged = False
        OnSelectionChanged(New System.EventArgs)
    End Sub

    Private Sub EffaceSelectionColonne()
        m_SuppressingSelectionChanged = True

        ' Every stored column goes through GereSelectionColonne with False before the set is
        ' emptied.
        For Each pColIndex As Integer In _SelectedColumns.Values
            GereSelectionColonne(pColIndex, False)
        Next
        _SelectedColumns.Clear()
        m_SuppressingSelectionChanged = False
        OnSelectionChanged(New System.EventArgs)
    End Sub

    Private Sub DeselectionneCellule()

        m_SuppressingSelectionChanged = True

        For Each pCellIndex As sDataGridViewCellCoordinate In _SelectedCells.Values
            ' Cells whose row is gone are not touched but are still dropped by Clear.
            If (Me.Rows.Count > pCellIndex.Row) Then
                Me(pCellIndex.Row)(pCellIndex.Column).Selected = False
            End If
        Next
        _SelectedCells.Clear()
        m_SuppressingSelectionChanged = False
        OnSelectionChanged(New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Clears the Selected flag on every grid cell directly, without touching _SelectedCells or
    ''' raising events of its own.
    ''' </summary>
    Private Sub DeselectionneToutCellule()
        For l_Row As Integer = 0 To Me.RowCount - 1
            For l_Col As Integer = 0 To Me.Columns.Count - 1
                Me(l_Row)(l_Col).Selected = False
            Next l_Col
        Next l_Row
    End Sub

    ''' <summary>
    ''' Returns True when the row's own Selected flag is set, and False otherwise.
    ''' </summary>
    Private Function CelluleSelectionneLigne(ByVal pRowIndex As Integer) As Boolean
        Dim l_Bln As Boolean = False
        For l_ColIndex As Integer = 0 To Me.Columns.Count - 1
            If Me(pRowIndex).Selected Then
                CelluleSelectionneLigne = True : Exit Function
            End If
        Next l_ColIndex
        Return l_Bln
    End Function

    ''' <summary>
    ''' True when the column itself is flagged selected or every cell in it is selected; one
    ''' unselected cell gives False. A grid with no rows gives True.
    ''' </summary>
    Private Function CelluleSelectionneColonne(ByVal pColIndex As Integer) As Boolean
        Dim l_Bln As Boolean = True
        If Me.Columns(pColIndex).Selected Then
            Return True
        Else
            For l_RowIndex As Integer = 0 To Me.Rows.Count - 1
                If Not (Me(l_RowIndex)(pColIndex).Selected) Then
                    Return False
                End If
            Next l_RowIndex
        End If
        Return l_Bln
    End Function

#End Region

#End Region

#Region "INTERNAL control selection type"
    ''' <summary>
    ''' Classifies a cell mouse event by its -1 indices: both -1 is the top-left header, only the
    ''' row -1 is a column header, only the column -1 is a row header, and anything else is a cell.
    ''' </summary>
    Private Function GetColumnHitTestMode(ByVal p_CellMouseClick As DataGridViewCellMouseEventArgs) As DataGridViewHitTestType
        Dim l_rep As DataGridViewHitTestType = DataGridViewHitTestType.None
        If p_CellMouseClick.RowIndex = -1 AndAlso p_CellMouseClick.ColumnIndex = -1 Then
            l_rep = DataGridViewHitTestType.TopLeftHeader
        ElseIf p_CellMouseClick.RowIndex = -1 Then
            l_rep = DataGridViewHitTestType.ColumnHeader
        ElseIf p_CellMouseClick.ColumnIndex = -1 Then
            l_rep = DataGridViewHitTestType.RowHeader
        Else
            l_rep = DataGridViewHitTestType.Cell
        End If
        Return l_rep
    End Function

#End Region

#Region "Internal scroll dans multirows au cours d'un glisser deplacer"

    Protected Overrides Sub OnNotifyMessage(ByVal m As System.Windows.Forms.Message)
        MyBase.OnNotifyMessage(m)

    End Sub

    ''' <summary>
    ''' Returning True marks the message as handled, so the base keyboard preprocessing is skipped
    ''' while m_IgnorerClavier is set.
    ''' </summary>
    Public Overrides Function PreProcessMessage(ByRef msg As System.Windows.Forms.Message) As Boolean
        If m_IgnorerClavier Then
            Return True
        Else
            Return MyBase.PreProcessMessage(msg)
        End If
    End Function

#End Region

#Region "Copier Coller"
    Public Function Copier(ByRef p_CellRef As VsDataGridViewCell) As Boolean
        Dim pc_Cell As VsDataGridViewCell
        ' Without an explicit reference, the top-left cell of the current selection from
        ' CopyGetCellRef is used.
        If p_CellRef Is Nothing Then
            pc_Cell = CopyGetCellRef()
        Else
            pc_Cell = p_CellRef
        End If
        'Traitement prealable a la copy
        ClearCopy()
        RaiseEvent AssociationCopyChanged(Me, EventArgs.Empty)

        ' False means a cell was rejected by _CopieEnCours while the copy was being built.
        If Not (AddNewCellToCopy(pc_Cell, False)) Then
            'aucune selection
            Return False
        Else
            Return True
        End If
    End Function

    Public Function Coller(ByRef p_Cell As VsDataGridViewCell) As Boolean
        Dim l_Row2 As Integer
        Dim pc_cell As VsDataGridViewCell
        Dim l_Col2 As Integer
        Dim p_objValue As Object
        Dim l_paste As New vsDataGridViewPasted
        Dim l_StructPaste As sDataGridViewPaste
        ' With no target cell nothing is written, no undo group is opened and False is returned.
        If p_Cell Is Nothing Then
            Return False
        Else
            ' m_UndoRedo stays True while values are written and is reset before returning.
            ' _UndoRedo.Add opens a modification group, each cell is registered with
            ' AddModification before it is overwritten, and Valider closes the group.
            m_UndoRedo = True
            _UndoRedo.Add()

            ' A single copied value is written into every selected cell. The column must not be
            ' read-only, and its ValueType must be exactly the runtime type of the value, with no
            ' conversion. An empty value is written into any writable cell.
            If _CopieEnCours.Count = 1 Then
                p_objValue = _CopieEnCours(0).Value
                ' A single value fills SelectedCells, so p_Cell only matters when several cells
                ' were copied.
                For Each pc_cell In SelectedCells

                    If Not (DirectCast(pc_cell.OwningColumn, DataGridViewColumn).ReadOnly) AndAlso (p_objValue Is Nothing OrElse pc_cell.OwningColumn.ValueType Is p_objValue.GetType) Then
                        _UndoRedo.CurrentModification.AddModification(pc_cell)
                        pc_cell.Value = p_objValue
                        l_StructPaste = New sDataGridViewPaste
                        l_StructPaste.Row = pc_cell.RowIndex
                        l_StructPaste.Column = pc_cell.ColumnIndex
                        l_StructPaste.Value = p_objValue
                        ' Each written cell is listed in l_paste, which CollerTerminer hands to
                        ' listeners.
                        l_paste.Liste.Add(l_StructPaste)
                    End If
                Next pc_cell
            Else
                ' Each element lands at the target cell plus its stored offsets. For example, an
                ' element with Decalage_Reference_Y 1 and Decalage_Reference_X 2, pasted at row 5
                ' column 0, is written to row 6 column 2.
                For Each pCellCopy As VsDataGridViewCopyElement In _CopieEnCours
                    l_Row2 = p_Cell.RowIndex + pCellCopy.Decalage_Reference_Y
                    l_Col2 = p_Cell.ColumnIndex + pCellCopy.Decalage_Reference_X

                    'Verifie si la ligne existe

                    If l_Row2 < 0 OrElse l_Row2 >= Me.Rows.Count Then
                        Continue For
                    End If

                    'Verifie si la Colonne existe

                    If l_Col2 < 0 OrElse l_Col2 >= Me.Columns.Count Then
                        Continue For
                    End If

                    pc_cell = Me(l_Row2)(l_Col2)


                    ' Here the type test compares the runtime type of the target's current value
                    ' with the copied value, not the column's ValueType. An empty target takes any
                    ' copied value, and an empty copied value goes into any target.
                    If Not (Me.Columns(pc_cell.ColumnIndex).ReadOnly) AndAlso (pc_cell.Value Is Nothing OrElse pCellCopy.Value Is Nothing OrElse pc_cell.Value.GetType Is pCellCopy.Value.GetType) Then
                        _UndoRedo.CurrentModification.AddModification(pc_cell)
                        pc_cell.Value = pCellCopy.Value
                        l_StructPaste = New sDataGridViewPaste
                        l_StructPaste.Row = pc_cell.RowIndex
                        l_StructPaste.Column = pc_cell.ColumnIndex
                        l_StructPaste.Value = pCellCopy.Value
                        l_paste.Liste.Add(l_StructPaste)
                    End If

                Next
            End If

            ' The group is validated even when no cell passed the read-only and type tests.
            _UndoRedo.CurrentModification.Valider()
            RaiseEvent CollerTerminer(Me, l_paste)
            m_UndoRedo = False
            Return True
        End If

    End Function

    ''' <summary>
    ''' Finds the reference cell for a copy as the smallest row and column of the selection, or
    ''' Nothing when there is no qualifying selection.
    ''' </summary>
    Private Function CopyGetCellRef() As VsDataGridViewCell
        Dim l_CellReference As VsDataGridViewCell = Nothing
        Dim l_RowMin As Integer = Integer.MaxValue
        Dim l_ColMin As Integer = Integer.MaxValue

        Select Case m_TypeSelection
            Case eDataGridViewTypeSelection.Cellule

                For Each pCell As VsDataGridViewCell In Me.SelectedCells
                    ' Each cell whose row is not above the lowest row seen so far lowers l_RowMin
                    ' to its row and, if visible, may lower l_ColMin. For example, cells (3,2) and
                    ' then (1,4) give row 1, column 2.
                    If pCell.RowIndex <= l_RowMin Then
                        If pCell.Visible Then
                            If pCell.ColumnIndex < l_ColMin Then
                                l_ColMin = pCell.ColumnIndex
                            End If
                        End If
                        l_RowMin = pCell.RowIndex
                    End If

                Next
            ' For a column selection the reference row is 0, and l_ColMin takes the DisplayIndex
            ' of the visible selected columns.
            Case eDataGridViewTypeSelection.Colonne
                For Each l_ColIndex As Integer In _SelectedColumns.Values
                    If l_ColIndex <= l_ColMin Then
                        If Me.Columns(l_ColIndex).Visible Then
                            If Me.Columns(l_ColIndex).DisplayIndex < l_ColMin Then
                                l_ColMin = CInt(Me.Columns(l_ColIndex).DisplayIndex)
                            End If
                        End If

                        l_RowMin = 0
                    End If
                Next
            ' For a row selection the reference column is 0, and the row is the smallest visible
            ' selected row that reaches the test.
            Case eDataGridViewTypeSelection.Ligne

                For Each l_RowIndex As Integer In _SelectedRows.Values
                    If l_RowIndex <= l_RowMin Then
                        If Me(l_RowIndex).Visible Then
                            l_RowMin = l_RowIndex
                        End If
                        l_ColMin = 0
                    End If

                Next
        End Select
        ' When no selection qualified, both minimums are still Integer.MaxValue and Nothing is
        ' returned.
        If (l_ColMin < Integer.MaxValue) AndAlso (l_RowMin < Integer.MaxValue) Then
            l_CellReference = Me(l_RowMin)(l_ColMin)

        End If


        Return l_CellReference
    End Function

    Private Function ClearCopy() As Boolean
        ' Every copied cell loses its Copied mark. For row or column copies, every row or column
        ' of the grid is unmarked and repainted too, and then the copy list is emptied.
        For Each pcopier As VsDataGridViewCopyElement In _CopieEnCours
            pcopier.Cell.Copied = False
        Next
        Select Case _CopieEnCours.CopyType
            Case eDataGridViewTypeSelection.Ligne
                For Each l_Row As VSDataGridViewRow In Me.Rows
                    l_Row.Copied = False
                    InvalidateRow(l_Row.Index)
                Next
            Case eDataGridViewTypeSelection.Colonne

                For Each l_Column As VSDataGridViewColumn In Me.Columns
                    l_Column.Copied = False
                    InvalidateColumn(l_Column.Index)
                Next
        End Select

        _CopieEnCours.Clear()
    End Function

    Private Function AddNewCellToCopy(ByRef c As VsDataGridViewCell, blnWithHeader As Boolean) As Boolean
        Dim pc_Cell As VsDataGridViewCell

        ' Copier has already cleared the copy, so this call finds an empty list when reached from
        ' there.
        ClearCopy()

        ' The reference cell is given to Point_Origine before any element is added.
        _CopieEnCours.Point_Origine(c)
        ' The copy type is kept so a later ClearCopy knows whether row or column marks must be
        ' removed.
        _CopieEnCours.CopyType = Me.CurrentSelectionType
        For Each pc_Cell In Me.SelectedCells
            ' The first cell _CopieEnCours rejects stops the copy and returns False; cells added
            ' before it keep their marks.
            If Not (AddToCopy(pc_Cell, Me.CurrentSelectionType)) Then
                Return False
            End If

            ' For row or column copies, the owning row or column is marked and repainted once for
            ' each copied cell it contains.
            Select Case Me.CurrentSelectionType
                Case eDataGridViewTypeSelection.Ligne
                    Me(pc_Cell.RowIndex).Copied = True
                    InvalidateRow(pc_Cell.RowIndex)

                Case eDataGridViewTypeSelection.Colonne
                    pc_Cell.OwningColumn.Copied = True
                    InvalidateColumn(pc_Cell.ColumnIndex)


            End Select
        Next
        If m_CopySetReference Then
            c.CopyReference = True
        End If
        Return True
    End Function

    Private Function AddToCopy(ByRef c As VsDataGridViewCell, p_TypeSelect As eDataGridViewTypeSelection) As Boolean
        ' A cell is marked Copied and tagged with the selection type only when _CopieEnCours
        ' accepts it.
        If _CopieEnCours.Add(c) Then
            c.Copied = True
            c.Type_Copy = p_TypeSelect
            Return True
        Else
            Return False
        End If
    End Function

    Protected Friend Sub getCellFormat(ByRef p_Cell As VsDataGridViewCell, p_ColumnIndex As Integer, p_rowindex As Integer, p_Value As Object, ByRef cellStyle As DataGridViewCellStyle, ByRef advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByRef cellState As DataGridViewElementStates)
        ' While the grid is Suspended no CellFormating event is raised. The style, border and
        ' state arguments go to handlers inside the event args.
        If Not (Me.Suspended) Then
            RaiseEvent CellFormating(Me, New VSDataGridViewCellFormatEventArg(p_Cell, p_ColumnIndex, p_rowindex, p_Value, cellStyle, advancedBorderStyle, cellState))
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Counts the rows of a DataView, of a DataTable, or of the DataSet table named by DataMember.
    ''' No source, any other source type or an empty DataMember gives 0.
    ''' </summary>
    Friend Function getNbLigneItemSource() As Integer
        Dim l_table As String = ""
        Dim l_cpt As Integer = 0
        If Not (Me.DataSource Is Nothing) Then
            If TypeOf DataSource Is DataView Then
                l_cpt = CType(DataSource, DataView).Count
            ElseIf TypeOf DataSource Is DataTable Then
                l_cpt = CType(DataSource, DataTable).Rows.Count
            ElseIf TypeOf DataSource Is DataSet Then
                l_table = Me.DataMember
                If l_table.Length > 0 Then
                    l_cpt = CType(DataSource, DataSet).Tables(l_table).Rows.Count
                End If
            End If
        End If
        Return l_cpt
    End Function

#Region "Undo Redo"

    Public Function Annuler() As Boolean
        ' m_UndoRedo is True only while the undo stack replays its changes.
        m_UndoRedo = True
        _UndoRedo.Undo()
        m_UndoRedo = False
    End Function

    Public Function Refaire() As Boolean
        ' m_UndoRedo is True only while the undo stack reapplies its changes.
        m_UndoRedo = True
        _UndoRedo.Redo()
        m_UndoRedo = False
    End Function

    Private Function ActionAnnulerEnabled() As Boolean
    End Function

    Private Function ActionRefaireEnabled() As Boolean
    End Function

    Private Function ActionCollerEnabled() As Boolean
    End Function


#End Region

#Region "Modification"
    Public Sub Modification_Cellule(ByRef p_cell As VsDataGridViewCell)

        ' Opens a new modification group holding p_cell. The group stays open until
        ' Valide_Modification calls Valider on it.
        _UndoRedo.Add()
        _UndoRedo.CurrentModification.AddModification(p_cell)


    End Sub

    Public Sub Valide_Modification()
        ' Does nothing when no modification group exists.
        If Not (_UndoRedo.CurrentModification Is Nothing) Then
            _UndoRedo.CurrentModification.Valider()
        End If

    End Sub

#End Region

#Region "indication barre de defilement"

    Private Sub VsDataGridView_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs)
        ' Releasing the thumb, reaching the first or last position, or ending the scroll clears
        ' the Groupes scrolling flag and repaints it. Every other scroll step sets the flag.
        Select Case e.Type
            Case ScrollEventType.ThumbPosition, ScrollEventType.First, ScrollEventType.Last, ScrollEventType.EndScroll
                Groupes.Scrolling = False
                Groupes.Invalidate()
            Case Else
                Groupes.Scrolling = True
        End Select
    End Sub

#End Region

#Region " Gestion des Drag and drop   "
    Protected Overrides Sub OnQueryContinueDrag(ByVal e As System.Windows.Forms.QueryContinueDragEventArgs)


        MyBase.OnQueryContinueDrag(e)
        Dim l_Form As Form = Me.FindForm
        ' The drag rectangle is erased on every query, before the bounds test.
        EffaceREctDrag()
        ' The drag is cancelled when the pointer minus m_DragDrop_MouseCourant leaves the form's
        ' desktop bounds. For example, with a form Left of 100, a pointer X of 120 and an offset X
        ' of 30, 90 is below 100 and the drag is cancelled.
        If (System.Windows.Forms.Control.MousePosition.X - m_DragDrop_MouseCourant.X < l_Form.DesktopBounds.Left) Or (System.Windows.Forms.Control.MousePosition.X - m_DragDrop_MouseCourant.X > l_Form.DesktopBounds.Right) Or (System.Windows.Forms.Control.MousePosition.Y - m_DragDrop_MouseCourant.Y < l_Form.DesktopBounds.Top) Or (System.Windows.Forms.Control.MousePosition.Y - m_DragDrop_MouseCourant.Y > l_Form.DesktopBounds.Bottom) Then
            e.Action = DragAction.Cancel
            m_DragBoxFromMouseDown = Nothing
            m_DragEventArgs = Nothing

        End If

    End Sub

    Protected Overrides Sub OnDragOver(e As DragEventArgs)

        ' Only data carrying VSDataGridViewDragEventArgs, over a grid that allows drops, is
        ' accepted. Anything else shows no drop effect and skips the base handler.
        If Not (MyBase.AllowDrop) OrElse Not (e.Data.GetDataPresent(GetType(VSDataGridViewDragEventArgs))) Then
            e.Effect = DragDropEffects.None
            Exit Sub
        End If
        Dim pLocation As Point
        Dim l_Hit As DataGridView.HitTestInfo
        Dim l_hauteur As Integer
        Dim l_position As Point


        l_position = Me.PointToClient(New Point(e.X, e.Y))

        e.Effect = DragDropEffects.Move

        ' Target-row tracking, scrolling and the drag rectangle run only when m_AllowUserToMoveCol
        ' is set; otherwise only the Move effect is set.
        If (m_AllowUserToMoveCol) Then
            pLocation = Me.PointToClient(New Point(e.X, e.Y))
            l_Hit = Me.HitTest(pLocation.X, pLocation.Y)

            If l_Hit.RowIndex > -1 Then
                m_LigneActive = l_Hit.RowIndex
                l_hauteur = Me(l_Hit.RowIndex).Height
                ' For example, with RowY 40, a height of 20 and a percentage of 50, the boundary
                ' is 50, so a pointer at Y 55 is past it. In vertical mode this targets the next
                ' row, so the drop goes after the hovered row; in horizontal mode the hovered row
                ' is kept and insert-before is cleared.
                If pLocation.Y > l_Hit.RowY + (l_hauteur * m_PercentToMoveRow) / 100 Then

                    If m_DragDrop_Horizontal Then

                        If m_LigneActive = RowCount - 1 Then

                            m_InsererAvant = False
                        Else
                            m_InsererAvant = False
                        End If

                        Me.Invalidate()
                    Else

                        ' alors c'est l'element suivant
                        m_LigneActive += 1
                    End If
                Else
                    'sinon c'est l'elements avant
                    If m_DragDrop_Horizontal Then
                        If Not (m_InsererAvant) Then
                            Me.Invalidate()

                        End If
                        m_InsererAvant = True
                    End If
                End If

            Else

                ' Below the last row, vertical mode targets RowCount, one past the end, and
                ' horizontal mode targets the last row. Headers and other areas give -1.
                If l_Hit.Type = DataGridViewHitTestType.None Then
                    If m_DragDrop_Horizontal Then
                        m_LigneActive = RowCount - 1
                    Else
                        m_LigneActive = RowCount
                    End If
                Else

                    m_LigneActive = -1
                End If
            End If

            ' Repainting only when the target changes avoids a full redraw on every DragOver.
            If m_LignePrecedente <> m_LigneActive Then
                Me.Invalidate()
                m_LignePrecedente = m_LigneActive

            End If
            ' Auto-scroll and the drag rectangle are updated only while the pointer is above the
            ' control's bottom edge.
            If l_position.Y < Me.Height - 1 Then
                DragOverScroll(l_position.Y)
                DragOverRect(e)
            End If

        End If
        MyBase.OnDragOver(e)
    End Sub

    Protected Overrides Sub OnDragLeave(e As EventArgs)
        ' The drag rectangle is erased when the drag leaves the grid.
        EffaceREctDrag()
        MyBase.OnDragLeave(e)
    End Sub

#End Region


End Class
