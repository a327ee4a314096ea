' Implements multi-column sorting and a custom selection model for the grid. Sorting edits the
' sort expression of a DataView, DataTable default view or DataSet table bound as DataSource, and
' any other source gets a SortColumn event instead. Selection is tracked as rows, columns or
' cells, with an anchor kept for range selections. The public selection methods share one lock
' flag, so nested calls do not raise SelectionChanged while the outermost one raises it once at
' the end. Grids can be linked with Associer so they react to each other's selection and copy
' events.
Imports System.ComponentModel
Imports System.Windows.Forms

Partial Public Class VSDataGridView
    Inherits System.Windows.Forms.DataGridView

    Private mMouseDownPos As Point
    ''' <summary>
    ''' Copy collection taken from an associated grid when that grid raises AssociationCopyChanged.
    ''' </summary>
    Private mCopieEnCours As VsDataGridViewCopyCollection
    ''' <summary>
    ''' Cell made current again at the end of AddSort, but only while it still belongs to a grid.
    ''' </summary>
    Private mCelluleACouvrir As DataGridViewCell
    ''' <summary>
    ''' Assigned back to DataSource after a SortColumn event, so the grid rebinds to a source that
    ''' the handler has sorted.
    ''' </summary>
    Private mDataSource As Object
    ''' <summary>
    ''' Re-entrancy guard for Associer. The linked grid calls Associer back on this grid, and
    ''' without the flag the two grids would keep calling each other.
    ''' </summary>
    Private mblnInAssociation As Boolean
    ''' <summary>
    ''' Kind of selection in progress (Ligne, Colonne or Cellule). It decides which selection
    ''' DesactiverSelection clears before a new one starts.
    ''' </summary>
    Private mTypeSelectionEncours As eDataGridViewTypeSelection
    ''' <summary>
    ''' Anchor of the last selection: its kind plus a reference cell, with -1 for the unused axis.
    ''' Range methods extend from this anchor.
    ''' </summary>
    Private mSelectionEnObjetCelluleTemp As sDataGridViewLastSelection
    ''' <summary>
    ''' Held by the outermost selection call. A method that finds it already taken neither releases
    ''' it nor raises SelectionChanged, which leaves the single notification to its caller.
    ''' </summary>
    Private mblnLockSelection As Boolean
    ''' <summary>
    ''' Set whenever the selection changes.
    ''' </summary>
    Private mblnNouvSelection As Boolean
    ''' <summary>
    ''' Key counter for _SelectedRows. Each add increments it, so within this code keys rise in
    ''' insertion order.
    ''' </summary>
    Private mlngCptSelectionRow As Integer
    ''' <summary>
    ''' Key counter for _SelectedColumns, used the same way as the row counter.
    ''' </summary>
    Private mlngCptSelectionColumn As Integer

#Region "Properties"
#End Region

#Region "Tri"

#Region "Méthodes publiques et propriétés"

    ''' <summary>
    ''' Sorts on one column while keeping the other columns already in the sort expression. If the
    ''' column is already present, its entry is cut out and reinserted at the same position with the
    ''' new direction. Otherwise the entry is appended, so earlier sort keys keep priority.
    ''' </summary>
    Public Sub AddSort(ByRef p_Column As DataGridViewColumn, ByVal p_Direction As ListSortDirection)
        Dim l_strSortString As String = String.Empty
        ' Implicit cast: p_Column must be a VSDataGridViewColumn.
        Dim l_clsColumn As VSDataGridViewColumn = p_Column

        If DataSource Is Nothing Then
            Exit Sub

        Else
            'Si c'est une autre colonne
            If l_clsColumn.SortedLinkColumn <> -1 Then
                ' A column can redirect its sort to another column. The relation test below uses
                ' the linked column, while the glyph at the end is still set on p_Column.
                l_clsColumn = Columns(l_clsColumn.SortedLinkColumn)
            End If

            If IsCurrentCellInEditMode Then
                ' The pending edit is committed and the current cell cleared before the sort
                ' changes, because the sort can reorder rows under the current cell.
                EndEdit()
            End If

            CurrentCell = Nothing

            Dim l_typeDataSource As Type = DataSource.GetType
            ' Exact type match with Is GetType. A subclass of DataView, DataTable or DataSet falls
            ' through to the SortColumn event branch further down.
            If l_typeDataSource Is GetType(DataView) Then
                l_strSortString = CType(DataSource, DataView).Sort
            ElseIf l_typeDataSource Is GetType(DataTable) Then
                l_strSortString = CType(DataSource, DataTable).DefaultView.Sort
            ElseIf l_typeDataSource Is GetType(DataSet) Then
                ' For a DataSet, DataMember selects the table whose default view carries the sort.
                l_strSortString = CType(DataSource, DataSet).Tables(DataMember).DefaultView.Sort
            End If

            Dim l_strSortDirection As String = String.Empty

            Select Case p_Direction
                Case ListSortDirection.Ascending
                    l_strSortDirection = ag.cge(26649)

                Case ListSortDirection.Descending
                    l_strSortDirection = ag.cge(26653)

            End Select
            Dim l_intBeginOfColumn As Integer = -1
            Dim l_intEndOfColumn As Integer = -1
            Dim l_strColumnName As String = String.Empty
            If l_clsColumn.RelationActive Then
                ' For a relation column, the sort key is built from the relation name and the
                ' related column name, joined with ag.cge fragments.
                l_strColumnName = ag.cge(26640) & l_clsColumn.RelationName & ag.cge(26728) & l_clsColumn.ColumnRelationName
            Else
                l_strColumnName = p_Column.DataPropertyName
            End If


            ' Locates an existing entry for this column. Begin is the index just past the
            ' ag.cge(26733) prefix, and end is the next ag.cge(26735) separator after it; IndexOf
            ' gives -1 when none follows.
            If l_strSortString.Contains(ag.cge(26733) & l_strColumnName) Then
                l_intBeginOfColumn = l_strSortString.IndexOf(ag.cge(26733) & l_strColumnName) + ag.cge(26733).Length
                l_intEndOfColumn = l_strSortString.IndexOf(ag.cge(26735), l_intBeginOfColumn)

                If l_intEndOfColumn > 0 Then
                    ' Remove(begin - 1, end - begin + 1) clears indices begin-1 through end-1.
                    ' Example: begin = 5 and end = 12 removes 8 characters starting at index 4,
                    ' and the separator at 12 stays.
                    l_strSortString = l_strSortString.Remove(l_intBeginOfColumn - 1, l_intEndOfColumn - l_intBeginOfColumn + 1)
                Else
                    ' No separator follows, so the entry is the last one. If the character two
                    ' before begin is a separator, begin steps back one so that the preceding
                    ' separator is removed with the entry.
                    If l_intBeginOfColumn > 1 AndAlso l_strSortString.Substring(l_intBeginOfColumn - 2, 1) = ag.cge(26735) Then
                        l_intBeginOfColumn -= 1
                    End If
                    ' Removes from index begin-1 to the end of the string.
                    l_strSortString = l_strSortString.Remove(l_intBeginOfColumn - 1, l_strSortString.Length - l_intBeginOfColumn + 1)
                End If
            End If

            If l_strSortString.Trim.Length > 0 Then
                ' A begin of -1 means the column was not in the expression. Otherwise it is
                ' reinserted at its old position, with the ag.cge(26733) prefix when it was at the
                ' very start (begin = 1) and with ag.cge(26722) before it otherwise.
                If l_intBeginOfColumn >= 0 Then
                    If l_intBeginOfColumn = 1 Then
                        l_strSortString = l_strSortString.Insert(l_intBeginOfColumn - 1, ag.cge(26733) & l_strColumnName & ag.cge(26721) & l_strSortDirection)
                    Else
                        l_strSortString = l_strSortString.Insert(l_intBeginOfColumn - 1, ag.cge(26722) & l_strColumnName & ag.cge(26721) & l_strSortDirection)
                    End If
                Else
                    ' A new column goes at the end of the existing expression.
                    l_strSortString = l_strSortString & ag.cge(26722) & l_strColumnName & ag.cge(26721) & l_strSortDirection
                End If
            Else
                ' The expression was empty or held only this column, so the new entry becomes the
                ' whole expression.
                l_strSortString = ag.cge(26733) & l_strColumnName & ag.cge(26721) & l_strSortDirection
            End If

            Dim l_typeDataSourceTri As Type = DataSource.GetType
            If l_typeDataSourceTri Is GetType(DataView) Then
                CType(DataSource, DataView).Sort = l_strSortString
            ElseIf l_typeDataSourceTri Is GetType(DataTable) Then
                CType(DataSource, DataTable).DefaultView.Sort = l_strSortString
            ElseIf l_typeDataSourceTri Is GetType(DataSet) Then
                CType(DataSource, DataSet).Tables(DataMember).DefaultView.Sort = l_strSortString
            Else
                ' A source that is not one of the three data types is not sorted here. A handler
                ' of SortColumn must sort it, and rebinding plus Invalidate then shows the result.
                RaiseEvent SortColumn(CType(p_Column, VSDataGridViewColumn), p_Direction)
                DataSource = mDataSource
                Me.Invalidate()
            End If

            If mCelluleACouvrir IsNot Nothing Then
                If mCelluleACouvrir.DataGridView Is Nothing = False Then
                    CurrentCell = mCelluleACouvrir
                End If
            End If

            ' Only this column's glyph is updated. Glyphs of other sorted columns are left as they
            ' were.
            Columns(p_Column.Name).GetHeaderCell.SortGlyphDirection = IIf(p_Direction = ListSortDirection.Ascending, SortOrder.Ascending, SortOrder.Descending)

        End If

    End Sub

    ''' <summary>
    ''' Reads the sort expression of the bound data source, or an empty string when nothing is bound
    ''' or the source type is not handled. Setting it rebuilds the whole sort through AddSort, and a
    ''' Nothing value is ignored.
    ''' </summary>
    Public Property SortString As String
        Get
            Dim l_strSortString As String
            If DataSource Is Nothing Then Return String.Empty
            Dim datasourcetype As Type = DataSource.GetType
            If datasourcetype Is GetType(DataView) Then
                l_strSortString = CType(DataSource, DataView).Sort
            ElseIf datasourcetype Is GetType(DataTable) Then
                l_strSortString = CType(DataSource, DataTable).DefaultView.Sort
            ElseIf datasourcetype Is GetType(DataSet) Then
                l_strSortString = CType(DataSource, DataSet).Tables(DataMember).DefaultView.Sort
            Else
                l_strSortString = String.Empty
            End If
            Return l_strSortString
        End Get
        Set(value As String)
            If value IsNot Nothing Then
                SetSortString(value)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Clears the sort first, then applies the comma-separated elements in order through AddSort.
    ''' Because AddSort appends new columns, priority follows the order of the expression.
    ''' </summary>
    Private Sub SetSortString(p_strSortexpression As String)
        Dim l_aSortStringElements As String()
        Dim l_lngIndex As Integer = 0
        Dim l_clsColumn As VSDataGridViewColumn

        ' Example: "A, B DESC" gives the elements "A" and " B DESC", and trimming makes the second
        ' one split into "B" and "DESC".
        l_aSortStringElements = p_strSortexpression.Split(","c)

        ClearSort()

        For l_lngIndex = 0 To l_aSortStringElements.Length - 1
            ' Elements are trimmed, then split on single spaces; only one- or two-part elements
            ' are applied.
            Dim l_astrSortElement As String() = l_aSortStringElements(l_lngIndex).Trim.Split(" "c)
            ' An element of three or more parts is skipped. For example, "B  DESC" with two spaces
            ' splits into "B", "" and "DESC".
            If l_astrSortElement.Length = 1 Then
                ' Names that match no column's DataPropertyName return Nothing and are skipped
                ' silently.
                l_clsColumn = GetColumnFromDataMember(l_astrSortElement(0))
                If l_clsColumn IsNot Nothing Then
                    AddSort(l_clsColumn, ListSortDirection.Ascending)
                End If
            ElseIf l_astrSortElement.Length = 2 Then
                l_clsColumn = GetColumnFromDataMember(l_astrSortElement(0))
                If l_clsColumn IsNot Nothing Then
                    ' The direction word is upper-cased and tested with Contains. Any text without
                    ' ag.cge(26727) in it gives a descending sort.
                    If l_astrSortElement(1).ToUpper.Contains(ag.cge(26727)) Then
                        AddSort(l_clsColumn, ListSortDirection.Ascending)
                    Else
                        AddSort(l_clsColumn, ListSortDirection.Descending)
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Empties the sort on the bound source and resets every column's glyph. Nothing happens when
    ''' no DataSource is set, not even for glyphs.
    ''' </summary>
    Public Sub ClearSort()

        If IsCurrentCellInEditMode Then
            EndEdit()
        End If

        If DataSource Is Nothing = False Then
            Dim datasourcetype As Type = DataSource.GetType
            If datasourcetype Is GetType(DataView) Then
                CType(DataSource, DataView).Sort = String.Empty
            ElseIf datasourcetype Is GetType(DataTable) Then
                CType(DataSource, DataTable).DefaultView.Sort = String.Empty
            ElseIf datasourcetype Is GetType(DataSet) Then
                CType(DataSource, DataSet).Tables(DataMember).DefaultView.Sort = String.Empty
            End If

            ' Every column is treated as a VSDataGridViewColumn.
            For Each l_clsColumn As VSDataGridViewColumn In Columns
                l_clsColumn.GetHeaderCell.SortGlyphDirection = SortOrder.None
            Next
        End If

    End Sub
    ''' <summary>
    ''' Finds the first column whose DataPropertyName equals the given name after the ag.cge(26747)
    ''' and ag.cge(26749) fragments are removed from it. The match is an exact, case-sensitive
    ''' string compare, and Nothing is returned when no column matches.
    ''' </summary>
    Private Function GetColumnFromDataMember(ByVal pc_strColumnName As String) As VSDataGridViewColumn
        Dim r_objColumn As VSDataGridViewColumn = Nothing
        Dim l_strColumnName As String

        l_strColumnName = pc_strColumnName.Replace(ag.cge(26747), String.Empty).Replace(ag.cge(26749), String.Empty)

        For Each l_objColumn As VSDataGridViewColumn In Me.Columns
            If l_objColumn.DataPropertyName = l_strColumnName Then
                r_objColumn = l_objColumn
                Exit For
            End If
        Next

        Return r_objColumn
    End Function
#End Region

#Region "Interne"

#Region "Gestion du menu"

    ''' <summary>
    ''' Handles a context-menu click, dispatching on the item's Tag as an integer. The target cell,
    ''' row or column comes from a hit test at _CurrentClickPosition, the point of the click that
    ''' opened the menu.
    ''' </summary>
    Private Sub SelectionMenu(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim l_HitResult As HitTestInfo = HitTest(_CurrentClickPosition.X, _CurrentClickPosition.Y)
        ' Only ToolStripMenuItem senders are handled; any other sender does nothing.
        If sender.GetType Is GetType(System.Windows.Forms.ToolStripMenuItem) Then
            Select Case CInt(CType(sender, System.Windows.Forms.ToolStripMenuItem).Tag)
                Case 11 'Aide
                Case 12 'à propos 

                Case 1 ' Tout copier
                    Dim l_objCellule As VsDataGridViewCell = Nothing
                    ' A Nothing cell is passed to Copier for the copy-all command.
                    Me.Copier(l_objCellule)
                Case 15 ' Copier 
                    Dim l_objCellule As VsDataGridViewCell = Me(l_HitResult.RowIndex)(l_HitResult.ColumnIndex)
                    Me.Copier(l_objCellule)
                Case 2 ' Coller 
                    MessageBox.Show(ag.cge(26751))

                Case 3 'Coller 
                    Dim l_objSourceCell As VsDataGridViewCell = Me(l_HitResult.RowIndex)(l_HitResult.ColumnIndex)
                    Coller(l_objSourceCell)
                Case 4 'Désélectionner la cellule
                    Me(l_HitResult.RowIndex)(l_HitResult.ColumnIndex).Selected = False
                Case 5 'Sélectionner la cellule
                    Me(l_HitResult.RowIndex)(l_HitResult.ColumnIndex).Selected = True
                Case 6 'Désélectionner la ligne
                    RowSelectionRemove(l_HitResult.RowIndex)
                Case 7 'Sélectionner la ligne
                    RowSelectionAdd(l_HitResult.RowIndex)
                Case 8 'Trier 
                    Dim l_typeOrdre As System.ComponentModel.ListSortDirection = System.ComponentModel.ListSortDirection.Ascending
                    ' Tags 8 and 9 call the base DataGridView.Sort on the clicked column, not
                    ' AddSort.
                    Me.Sort(Me.Columns(l_HitResult.ColumnIndex), l_typeOrdre)
                Case 9 'Trier Décroissant
                    Me.Sort(Me.Columns(l_HitResult.ColumnIndex), System.ComponentModel.ListSortDirection.Descending)
                Case 10 'Annuler le tri
                    UnSort(True)
                Case 13
                    Me.Annuler()
                    Exit Sub
                Case 14
                    Me.Refaire()
                    Exit Sub
                Case 16
                    Me.EditMode = DataGridViewEditMode.EditOnEnter
                    Exit Sub
                Case 17 'Edition par programme uniquement
                    Me.EditMode = DataGridViewEditMode.EditProgrammatically
                Case Else
                    'Ne rien faire
            End Select

        End If
    End Sub


#End Region

#End Region

#Region "Association avec d'autres datagrids"

    ''' <summary>
    ''' Links two grids both ways and links the new grid with every grid already associated, so the
    ''' whole group ends up pairwise connected. The guard flag makes the call back from the other
    ''' grid return at once.
    ''' </summary>
    Public Sub Associer(ByRef p_DataGridView As VSDataGridView)
        Try
            ' Any exception is swallowed, and the catch only resets the guard so that later calls
            ' still work.
            If mblnInAssociation = False Then
                'Evite la boucle infinie d'associations de datagridview
                mblnInAssociation = True
                If _GrillesAssociees.Contains(p_DataGridView) = False Then
                    p_DataGridView.Associer(Me)
                    ' Each grid already in the group receives the new grid. The new grid's own
                    ' call back is blocked by that grid's guard while it is set.
                    For Each l_dataGrid As VSDataGridView In _GrillesAssociees
                        l_dataGrid.Associer(p_DataGridView)
                    Next
                    ' From now on, this grid clears its selection when the linked grid raises
                    ' AssociationSelectionChanged. It takes that grid's copy collection when the
                    ' linked grid raises AssociationCopyChanged.
                    AddHandler p_DataGridView.AssociationSelectionChanged, AddressOf DeselectionneTout
                    AddHandler p_DataGridView.AssociationCopyChanged, AddressOf RecupereCopieEnCours
                    ''Ajouter le datagridview
                    _GrillesAssociees.Add(p_DataGridView)
                End If
                mblnInAssociation = False
            End If
        Catch ex As Exception
            mblnInAssociation = False
        End Try
    End Sub

    ''' <summary>
    ''' Raised for linked grids. Associated grids handle it by clearing their own selection.
    ''' </summary>
    Public Event AssociationSelectionChanged As AssociationSelectionChangedEventHandler
    ''' <summary>
    ''' Raised for linked grids. Associated grids handle it by fetching this grid's copy collection
    ''' through GetCopieEnCours.
    ''' </summary>
    Public Event AssociationCopyChanged As AssociationCopyChangedEventHandler

    Private Sub DeselectionneTout(ByRef p_clsTreeView As Object, ByRef e As System.EventArgs)
        Me.ClearSelection()
    End Sub

    Private Sub RecupereCopieEnCours(ByRef p_clsTreeView As Object, ByRef e As System.EventArgs)
        ' The sender must be a VSDataGridView, or the CType fails.
        mCopieEnCours = CType(p_clsTreeView, VSDataGridView).GetCopieEnCours
    End Sub

#End Region

#End Region

#Region "Selection de ligne"
    ''' <summary>
    ''' Replaces the selection with the single row p_RowIndex. Indexes outside 0..Rows.Count-1 are
    ''' ignored.
    ''' </summary>
    Public Sub RowSelectionChange(ByVal p_RowIndex As Integer)
        Dim l_blnNotificationEvent As Boolean
        If p_RowIndex < 0 Then
            Exit Sub
        ElseIf p_RowIndex >= Me.Rows.Count Then
            Exit Sub
        End If

        ' Lock pattern shared by the selection methods: take the lock only if it is free, and
        ' remember to release it and raise SelectionChanged at the end.
        If mblnLockSelection = False Then
            l_blnNotificationEvent = True
            mblnLockSelection = True
        End If


        Dim l_objCelluleActive As VsDataGridViewCell = Me.CurrentCell
        Me.CurrentCell = Me(p_RowIndex).GetFirstVisibleCell

        ' Selecting the row that is already the only selected row changes nothing. The lock is
        ' released and no event is raised.
        If mTypeSelectionEncours = eDataGridViewTypeSelection.Ligne _
            AndAlso _SelectedRows.Count = 1 _
            AndAlso _SelectedRows.ContainsValue(p_RowIndex) Then
            If l_blnNotificationEvent Then
                Me.mblnLockSelection = False
            End If
            Exit Sub

        End If

        ' Clears whatever kind of selection is currently active before the row becomes the new
        ' anchor.
        DesactiverSelection(mTypeSelectionEncours, True)

        mSelectionEnObjetCelluleTemp.Type = eDataGridViewTypeSelection.Ligne
        mSelectionEnObjetCelluleTemp.Reference.Column = -1
        mSelectionEnObjetCelluleTemp.Reference.Row = p_RowIndex
        mTypeSelectionEncours = eDataGridViewTypeSelection.Ligne
        AjouteSelectionLigne(p_RowIndex)
        If l_objCelluleActive IsNot Nothing AndAlso Me.CurrentCell.RowIndex = l_objCelluleActive.RowIndex Then
            Me.CurrentCell = l_objCelluleActive
        End If
        mblnNouvSelection = True
        If l_blnNotificationEvent Then
            Me.mblnLockSelection = False
            OnSelectionChanged(EventArgs.Empty)
        End If
    End Sub
    ''' <summary>
    ''' Adds a row to the selection without dropping the other rows. If the current selection is not
    ''' rows, everything is cleared first.
    ''' </summary>
    Public Sub RowSelectionAdd(ByVal p_RowIndex As Integer)
        Dim l_blnNotificationEvent As Boolean

        If p_RowIndex < 0 Then
            Exit Sub
        ElseIf p_RowIndex >= Me.Rows.Count Then
            Exit Sub
        End If

        If mblnLockSelection = False Then
            l_blnNotificationEvent = True
            mblnLockSelection = True
        End If

        If mTypeSelectionEncours <> eDataGridViewTypeSelection.Ligne Then
            DesactiverSelection(eDataGridViewTypeSelection.Tout, True)
        ElseIf _SelectedRows.ContainsValue(p_RowIndex) Then
            If l_blnNotificationEvent Then
                Me.mblnLockSelection = False
            End If
            Exit Sub
        End If

        mSelectionEnObjetCelluleTemp.Type = eDataGridViewTypeSelection.Ligne
        mSelectionEnObjetCelluleTemp.Reference.Column = -1
        ' The added row becomes the new anchor for a later range selection.
        mSelectionEnObjetCelluleTemp.Reference.Row = p_RowIndex
        mTypeSelectionEncours = eDataGridViewTypeSelection.Ligne
        AjouteSelectionLigne(p_RowIndex)
        mblnNouvSelection = True
        If l_blnNotificationEvent Then
            Me.mblnLockSelection = False
            OnSelectionChanged(EventArgs.Empty)
        End If
    End Sub
    ''' <summary>
    ''' Selects every row between the anchor row and p_RowIndex, both included. The anchor itself
    ''' does not move, so repeated range calls all extend from the same row.
    ''' </summary>
    Public Sub RowSelectionRange(ByVal p_RowIndex As Integer, Optional ByVal p_blnAjout As Boolean = False)
        Dim l_blnNotificationEvent As Boolean
        If p_RowIndex < 0 Then
            Exit Sub
        ElseIf p_RowIndex >= Me.Rows.Count Then
            Exit Sub
        End If

        If mblnLockSelection = False Then
            l_blnNotificationEvent = True
            mblnLockSelection = True
        End If

        Dim l_iDeb As Integer = 0
        If mTypeSelectionEncours <> eDataGridViewTypeSelection.Ligne Then
            DesactiverSelection(eDataGridViewTypeSelection.Tout, True)
        End If
        ' Without a row anchor, the target row becomes the anchor, and the range reduces to that
        ' one row.
        If mSelectionEnObjetCelluleTemp.Type = eDataGridViewTypeSelection.Ligne Then
            l_iDeb = mSelectionEnObjetCelluleTemp.Reference.Row
        Else
            l_iDeb = p_RowIndex
            mTypeSelectionEncours = eDataGridViewTypeSelection.Ligne
            mSelectionEnObjetCelluleTemp.Type = eDataGridViewTypeSelection.Ligne
            mSelectionEnObjetCelluleTemp.Reference.Column = -1
            mSelectionEnObjetCelluleTemp.Reference.Row = p_RowIndex
        End If

        If p_blnAjout = False Then
            ' Unless p_blnAjout is True, the existing row selection is cleared, so the range
            ' replaces it instead of adding to it.
            DesactiverSelection(eDataGridViewTypeSelection.Ligne, False)
        End If
        Dim l_iIncrement As Integer

        ' Example: anchor 2 and target 5 adds rows 2, 3, 4 and 5. Anchor 5 and target 2 adds rows
        ' 5, 4, 3 and 2.
        If l_iDeb < p_RowIndex Then
            For l_iIncrement = l_iDeb To p_RowIndex
                AjouteSelectionLigne(l_iIncrement)
                mblnNouvSelection = True
            Next
        Else
            For l_iIncrement = l_iDeb To p_RowIndex Step -1
                AjouteSelectionLigne(l_iIncrement)
                mblnNouvSelection = True
            Next
        End If
        mTypeSelectionEncours = eDataGridViewTypeSelection.Ligne
        If l_blnNotificationEvent Then
            Me.mblnLockSelection = False
            OnSelectionChanged(EventArgs.Empty)
        End If
    End Sub
    ''' <summary>
    ''' Nothing here rejects a row already in _SelectedRows; callers that care check ContainsValue first.
    ''' </summary>
    Private Sub AjouteSelectionLigne(ByVal p_intRowIndex As Integer)
        If p_intRowIndex < 0 Then
            Exit Sub
        ElseIf p_intRowIndex >= Me.Rows.Count Then
            Exit Sub
        End If
        mlngCptSelectionRow += 1
        _SelectedRows.Add(mlngCptSelectionRow, p_intRowIndex)
        GereSelectionLigne(p_intRowIndex, True)
    End Sub

    ''' <summary>
    ''' Sets the row's Selected state, then repaints the row and each selectable cell in it so the
    ''' new state shows on screen.
    ''' </summary>
    Private Sub GereSelectionLigne(ByVal p_RowIndex As Integer, p_blnSelection As Boolean)
        If p_RowIndex < 0 Then
            Exit Sub
        ElseIf p_RowIndex >= Me.Rows.Count Then
            Exit Sub
        End If
        'ATTENTION : CECI N'EST PAS UNE FAÇON DIRECTE de sélectionner 
        'Donc à utiliser avec précaution et toujours accompagné d'un invalidate visuel

        Me.Item(p_RowIndex).Selected = p_blnSelection
        Me.InvalidateRow(p_RowIndex)

        For l_iColumnIndex As Integer = 0 To Me.Columns.Count - 1
            If Me.Columns(l_iColumnIndex).Selectable Then
                Me.InvalidateCell(l_iColumnIndex, p_RowIndex)
            End If
        Next

        ''Flag pour exécuter l'événement SelectionChanged
        mblnNouvSelection = True

    End Sub

    ''' <summary>
    ''' Unselects one row if it is in _SelectedRows. This method never takes the lock and always
    ''' raises SelectionChanged, even when called during another selection operation.
    ''' </summary>
    Public Sub RowSelectionRemove(ByVal p_RowIndex As Integer)
        If p_RowIndex < 0 Then
            Exit Sub
        ElseIf p_RowIndex >= Me.Rows.Count Then
            Exit Sub
        End If
        If _SelectedRows.ContainsValue(p_RowIndex) = False Then
            Exit Sub
        End If
        GereSelectionLigne(p_RowIndex, False)
        ' IndexOfValue finds the first entry holding this row index, and only that entry is
        ' removed.
        _SelectedRows.RemoveAt(_SelectedRows.IndexOfValue(p_RowIndex))
        ''Flag pour exécuter l'événement SelectionChanged
        OnSelectionChanged(EventArgs.Empty)
        mblnNouvSelection = True
    End Sub
#End Region

#Region "Selection de colonne"
    ''' <summary>
    ''' Replaces the selection with the single column p_ColumnIndex. The current cell is moved into
    ''' that column on the first displayed row and restored once the selection is done.
    ''' </summary>
    Public Sub ColumnSelectionChange(ByVal p_ColumnIndex As Integer)

        If p_ColumnIndex < 0 Then
            Exit Sub
        ElseIf p_ColumnIndex >= Me.Columns.Count Then
            Exit Sub
        End If

        Dim l_blnNotificationEvent As Boolean
        Dim l_objCelluleBack As VsDataGridViewCell = Me.CurrentCell
        If mblnLockSelection = False Then
            l_blnNotificationEvent = True
            mblnLockSelection = True
        End If
        ' FirstDisplayedScrollingRowIndex is -1 when no row is displayed, and then the current
        ' cell is left where it is.
        If Me.FirstDisplayedScrollingRowIndex >= 0 Then
            Me.CurrentCell = Me(CInt(Me.FirstDisplayedScrollingRowIndex))(p_ColumnIndex)
        End If
        ' When this column is already the only selected column, the method releases the lock and
        ' returns without raising an event.
        If mTypeSelectionEncours = eDataGridViewTypeSelection.Colonne _
            AndAlso _SelectedColumns.Count = 1 _
            AndAlso _SelectedColumns.ContainsValue(p_ColumnIndex) Then
            If l_blnNotificationEvent Then

                Me.mblnLockSelection = False
            End If
            Exit Sub
        End If
        DesactiverSelection(mTypeSelectionEncours, True)
        mSelectionEnObjetCelluleTemp.Type = eDataGridViewTypeSelection.Colonne
        mSelectionEnObjetCelluleTemp.Reference.Column = p_ColumnIndex
        mSelectionEnObjetCelluleTemp.Reference.Row = -1
        mTypeSelectionEncours = eDataGridViewTypeSelection.Colonne
        AjouteSelectionColonne(p_ColumnIndex)
        Me.CurrentCell = l_objCelluleBack
        mblnNouvSelection = True
        If l_blnNotificationEvent Then
            Me.mblnLockSelection = False
            OnSelectionChanged(EventArgs.Empty)
        End If
    End Sub


    ''' <summary>
    ''' Adds a column to the selection while keeping the other columns. A selection of another kind
    ''' is cleared first, and a column that is already selected changes nothing.
    ''' </summary>
    Public Sub ColumnSelectionAdd(ByVal p_ColumnIndex As Integer)
        If p_ColumnIndex < 0 Then
            Exit Sub
        ElseIf p_ColumnIndex >= Me.Columns.Count Then
            Exit Sub
        End If
        Dim l_blnNotificationEvent As Boolean

        If mblnLockSelection = False Then
            l_blnNotificationEvent = True
            mblnLockSelection = True
        End If
        If mTypeSelectionEncours <> eDataGridViewTypeSelection.Colonne Then
            DesactiverSelection(eDataGridViewTypeSelection.Tout, True)
        ElseIf _SelectedColumns.ContainsValue(p_ColumnIndex) Then
            If l_blnNotificationEvent Then
                Me.mblnLockSelection = False
            End If
            Exit Sub
        End If
        mSelectionEnObjetCelluleTemp.Type = eDataGridViewTypeSelection.Colonne
        mSelectionEnObjetCelluleTemp.Reference.Column = p_ColumnIndex
        mSelectionEnObjetCelluleTemp.Reference.Row = -1
        mTypeSelectionEncours = eDataGridViewTypeSelection.Colonne
        AjouteSelectionColonne(p_ColumnIndex)
        mblnNouvSelection = True
        If l_blnNotificationEvent Then
            Me.mblnLockSelection = False
            OnSelectionChanged(EventArgs.Empty)
        End If
    End Sub
    ''' <summary>
    ''' Selects every column from the anchor column to p_ColumnIndex, both included. Unlike the row
    ''' version, the current column selection is always cleared first, with no option to add to it.
    ''' </summary>
    Public Sub ColumnSelectionRange(ByVal p_ColumnIndex As Integer)

        If p_ColumnIndex < 0 Then
            Exit Sub
        ElseIf p_ColumnIndex >= Me.Columns.Count Then
            Exit Sub
        End If
        Dim l_blnNotificationEvent As Boolean

        If mblnLockSelection = False Then
            l_blnNotificationEvent = True
            mblnLockSelection = True
        End If
        Dim l_iDeb As Integer = 0
        If mTypeSelectionEncours <> eDataGridViewTypeSelection.Colonne Then
            DesactiverSelection(eDataGridViewTypeSelection.Tout, True)
        End If
        If mSelectionEnObjetCelluleTemp.Type = eDataGridViewTypeSelection.Colonne Then
            l_iDeb = mSelectionEnObjetCelluleTemp.Reference.Column
        Else
            l_iDeb = p_ColumnIndex
            mTypeSelectionEncours = eDataGridViewTypeSelection.Colonne
            mSelectionEnObjetCelluleTemp.Type = eDataGridViewTypeSelection.Colonne
            mSelectionEnObjetCelluleTemp.Reference.Column = p_ColumnIndex
            mSelectionEnObjetCelluleTemp.Reference.Row = -1
        End If

        ' Clears only the column selection here; the anchor set above is kept.
        DesactiverSelection(eDataGridViewTypeSelection.Colonne, False)

        Dim l_iIncrement As Integer
        If l_iDeb < p_ColumnIndex Then
            For l_iIncrement = l_iDeb To p_ColumnIndex
                AjouteSelectionColonne(l_iIncrement)

            Next
        Else
            For l_iIncrement = l_iDeb To p_ColumnIndex Step -1
                AjouteSelectionColonne(l_iIncrement)

            Next
        End If
        mTypeSelectionEncours = eDataGridViewTypeSelection.Colonne
        mblnNouvSelection = True
        If l_blnNotificationEvent Then

            Me.mblnLockSelection = False
            OnSelectionChanged(EventArgs.Empty)

        End If
    End Sub
    ''' <summary>
    ''' Unselects one column if it is in _SelectedColumns. This method raises no event itself;
    ''' GereSelectionColonne raises SelectionChanged when the lock is free.
    ''' </summary>
    Public Sub ColumnSelectionRemove(ByVal p_ColumnIndex As Integer)
        If p_ColumnIndex < 0 Then
            Exit Sub
        ElseIf p_ColumnIndex >= Me.Columns.Count Then
            Exit Sub
        End If
        If _SelectedColumns.ContainsValue(p_ColumnIndex) Then

        Else
            Exit Sub
        End If
        GereSelectionColonne(p_ColumnIndex, False)
        _SelectedColumns.RemoveAt(_SelectedColumns.IndexOfValue(p_ColumnIndex))

        ''Flag pour exécuter l'événement SelectionChanged
        mblnNouvSelection = True
    End Sub

    ''' <summary>
    ''' Records the column under the next counter key, then marks it selected.
    ''' </summary>
    Private Sub AjouteSelectionColonne(ByVal p_intColumnIndex As Integer)
        If p_intColumnIndex < 0 Then
            Exit Sub
        ElseIf p_intColumnIndex >= Me.Columns.Count Then
            Exit Sub
        End If
        mlngCptSelectionColumn += 1
        _SelectedColumns.Add(mlngCptSelectionColumn, p_intColumnIndex)
        GereSelectionColonne(p_intColumnIndex, True)
    End Sub

    ''' <summary>
    ''' Sets the Selected state of a column and of its cell in every row, through
    ''' LigneCelluleExiste. Columns that are not Selectable are left untouched. It uses the lock
    ''' pattern itself, so it raises SelectionChanged only when called outside another selection
    ''' operation.
    ''' </summary>
    Private Sub GereSelectionColonne(ByVal p_ColumnIndex As Integer, ByVal p_blnSelection As Boolean)
        Dim l_blnNotificationEvent As Boolean = False
        If p_ColumnIndex < 0 Then
            Exit Sub
        ElseIf p_ColumnIndex >= Me.Columns.Count Then
            Exit Sub
        End If
        If mblnLockSelection = False Then
            l_blnNotificationEvent = True
            mblnLockSelection = True
        End If

        If Me.Columns(p_ColumnIndex).Selectable Then
            ' The column is invalidated so the changed state is repainted.
            Me.InvalidateColumn(p_ColumnIndex)
            Me.Columns(p_ColumnIndex).Selected = p_blnSelection

            For l_lngRowIndex As Integer = 0 To Me.Rows.Count - 1
                LigneCelluleExiste(l_lngRowIndex)(p_ColumnIndex).Selected = p_blnSelection
            Next
        End If

        If l_blnNotificationEvent Then
            Me.mblnLockSelection = False
            OnSelectionChanged(EventArgs.Empty)
        End If
    End Sub
#End Region

#Region "Selection de cellule"
    ''' <summary>
    ''' Replaces the selection with the single cell (p_RowIndex, p_ColumnIndex) and makes that cell
    ''' current.
    ''' </summary>
    Public Sub CellSelectionChange(ByVal p_RowIndex As Integer, ByVal p_ColumnIndex As Integer)
        Dim l_blnNotificationEvent As Boolean = False
        If p_RowIndex < 0 Then
            Exit Sub
        ElseIf p_RowIndex > Me.Rows.Count Then
            Exit Sub
        ElseIf p_ColumnIndex < 0 Then
            Exit Sub
        ElseIf p_ColumnIndex > Me.Columns.Count Then
            Exit Sub
        End If
        If mblnLockSelection = False Then
            l_blnNotificationEvent = True
            mblnLockSelection = True
        End If

        If IsCurrentCellInEditMode Then
            ' If the pending edit cannot be committed, the call aborts: the lock is released and
            ' the selection and current cell stay unchanged.
            If Me.EndEdit() = False Then
                If l_blnNotificationEvent Then
                    Me.mblnLockSelection = False
                End If
                Exit Sub
            End If
        End If

        Me.CurrentCell = Me(p_RowIndex)(p_ColumnIndex)

        ' When this cell is already the only selected cell, only the anchor is refreshed, and the
        ' method returns without clearing anything or raising an event.
        If mTypeSelectionEncours = eDataGridViewTypeSelection.Cellule AndAlso _SelectedCells.Count = 1 Then
            For Each l_objCellule As sDataGridViewCellCoordinate In _SelectedCells.Values
                If l_objCellule.Column = p_ColumnIndex AndAlso l_objCellule.Row = p_RowIndex Then
                    mSelectionEnObjetCelluleTemp.Type = eDataGridViewTypeSelection.Cellule
                    mSelectionEnObjetCelluleTemp.Reference.Column = p_ColumnIndex
                    mSelectionEnObjetCelluleTemp.Reference.Row = p_RowIndex
                    mTypeSelectionEncours = eDataGridViewTypeSelection.Cellule
                    If l_blnNotificationEvent Then

                        Me.mblnLockSelection = False
                    End If
                    Exit Sub
                End If
            Next
        End If

        DesactiverSelection(mTypeSelectionEncours, True)

        mSelectionEnObjetCelluleTemp.Type = eDataGridViewTypeSelection.Cellule
        mSelectionEnObjetCelluleTemp.Reference.Column = p_ColumnIndex
        mSelectionEnObjetCelluleTemp.Reference.Row = p_RowIndex
        mTypeSelectionEncours = eDataGridViewTypeSelection.Cellule
        AjouteSelectionCellule(p_RowIndex, p_ColumnIndex)
        mblnNouvSelection = True

        If l_blnNotificationEvent Then

            Me.mblnLockSelection = False
            OnSelectionChanged(EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Adds one cell to the selection and makes it current. A selection of another kind is cleared
    ''' first, and a cell that is already selected changes nothing.
    ''' </summary>
    Public Sub CellSelectionAdd(ByVal p_RowIndex As Integer, ByVal p_ColumnIndex As Integer)

        If p_RowIndex < 0 Then
            Exit Sub
        ElseIf p_RowIndex > Me.Rows.Count Then
            Exit Sub
        ElseIf p_ColumnIndex < 0 Then
            Exit Sub
        ElseIf p_ColumnIndex > Me.Columns.Count Then
            Exit Sub
        End If

        ' This method takes the lock without checking it and releases it at the end. It always
        ' raises SelectionChanged, including when called from SelectAll.
        mblnLockSelection = True


        Me.CurrentCell = Me(p_RowIndex)(p_ColumnIndex)


        If mTypeSelectionEncours <> eDataGridViewTypeSelection.Cellule Then
            DesactiverSelection(eDataGridViewTypeSelection.Tout, True)
        Else
            For Each l_objCellule As sDataGridViewCellCoordinate In _SelectedCells.Values
                If l_objCellule.Column = p_ColumnIndex AndAlso l_objCellule.Row = p_RowIndex Then
                    mblnLockSelection = False
                    Exit Sub
                End If
            Next
        End If

        ' The added cell becomes the anchor, which overwrites the (0,0) anchor that SelectAll sets
        ' before calling this method.
        mSelectionEnObjetCelluleTemp.Type = eDataGridViewTypeSelection.Cellule
        mSelectionEnObjetCelluleTemp.Reference.Column = p_ColumnIndex
        mSelectionEnObjetCelluleTemp.Reference.Row = p_RowIndex
        mTypeSelectionEncours = eDataGridViewTypeSelection.Cellule
        AjouteSelectionCellule(p_RowIndex, p_ColumnIndex)
        ImageCellule()
        mblnNouvSelection = True
        mblnLockSelection = False
        OnSelectionChanged(EventArgs.Empty)
    End Sub

#End Region

#Region "Sélection globale"
    ''' <summary>
    ''' Shadows the base SelectAll, so a caller holding a plain DataGridView reference still gets
    ''' the base behaviour. Nothing is selected when the grid has no displayed cell.
    ''' </summary>
    Public Shadows Sub SelectAll()
        Dim l_objPremiereCellule As VsDataGridViewCell = Me.FirstDisplayedCell
        Dim l_objCelluleActive As VsDataGridViewCell = Me.CurrentCell
        Dim l_blnNotificationEvent As Boolean
        If mblnLockSelection = False Then
            mblnLockSelection = True
            l_blnNotificationEvent = True
        End If
        If l_objPremiereCellule IsNot Nothing Then
            Me.SuspendLayout()
            Me.ClearSelection()
            Me.CurrentCell = Nothing
            mSelectionEnObjetCelluleTemp.Type = eDataGridViewTypeSelection.Cellule
            mSelectionEnObjetCelluleTemp.Reference = New sDataGridViewCellCoordinate
            mSelectionEnObjetCelluleTemp.Reference.Column = 0
            mSelectionEnObjetCelluleTemp.Reference.Row = 0
            ' Starts from the first displayed cell, so that cell becomes the anchor.
            ' CellSelectionRange then runs to the last row and last column.
            CellSelectionAdd(l_objPremiereCellule.RowIndex, l_objPremiereCellule.ColumnIndex)
            CellSelectionRange(Me.RowCount - 1, Me.ColumnCount - 1, False, True, True)
            ' Restoring FirstDisplayedCell keeps the view scrolled where it was before the
            ' selection changes moved it.
            Me.FirstDisplayedCell = l_objPremiereCellule
            Me.ResumeLayout(True)
            If l_blnNotificationEvent Then
                Me.mblnLockSelection = False
                OnSelectionChanged(EventArgs.Empty)
            End If
        ElseIf l_blnNotificationEvent Then
            Me.mblnLockSelection = False
        End If
    End Sub

    ''' <summary>
    ''' Selects all rows: RowSelectionChange(0) makes row 0 the row anchor, then the range runs to
    ''' the last row. Example: with 5 rows, rows 0 to 4 are added.
    ''' </summary>
    Public Sub SelectAllRows()
        Dim l_objPremiereCellule As VsDataGridViewCell = Me.FirstDisplayedCell
        Dim l_objCelluleActive As VsDataGridViewCell = Me.CurrentCell
        Dim l_blnNotificationEvent As Boolean
        If mblnLockSelection = False Then
            mblnLockSelection = True
            l_blnNotificationEvent = True
        End If
        Me.SuspendLayout()
        Me.ClearSelection()
        Me.CurrentCell = Nothing
        mSelectionEnObjetCelluleTemp.Type = eDataGridViewTypeSelection.Cellule
        mSelectionEnObjetCelluleTemp.Reference = New sDataGridViewCellCoordinate
        mSelectionEnObjetCelluleTemp.Reference.Column = 0
        mSelectionEnObjetCelluleTemp.Reference.Row = 0
        RowSelectionChange(0)
        ' With no rows, both calls fail their index check and select nothing.
        RowSelectionRange(Me.RowCount - 1, False)
        Me.FirstDisplayedCell = l_objPremiereCellule
        Me.ResumeLayout(True)
        If l_blnNotificationEvent Then
            Me.mblnLockSelection = False
            OnSelectionChanged(EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Selects all columns from the first visible column to the last column, with the first visible
    ''' column as the anchor. Example: column 0 hidden and columns 1 to 4 visible gives a range of 1
    ''' to 4.
    ''' </summary>
    Public Sub SelectAllColumns()
        Dim l_blnNotificationEvent As Boolean
        Dim l_objPremiereCellule As VsDataGridViewCell = Me.FirstDisplayedCell
        Dim l_objCelluleActive As VsDataGridViewCell = Me.CurrentCell
        If mblnLockSelection = False Then
            mblnLockSelection = True
            l_blnNotificationEvent = True
        End If
        Me.SuspendLayout()
        Me.ClearSelection()
        Me.CurrentCell = Nothing
        mSelectionEnObjetCelluleTemp.Type = eDataGridViewTypeSelection.Cellule
        mSelectionEnObjetCelluleTemp.Reference = New sDataGridViewCellCoordinate
        mSelectionEnObjetCelluleTemp.Reference.Column = 0
        mSelectionEnObjetCelluleTemp.Reference.Row = 0
        'Sélectionne la première colonne visible
        For Each l_objColonne As VSDataGridViewColumn In Me.Columns
            If DirectCast(l_objColonne, DataGridViewColumn).Visible Then
                ColumnSelectionChange(l_objColonne.Index)
                Exit For
            End If
        Next
        ' Columns.Count - 1 is the last column index, whether or not that column is visible.
        ColumnSelectionRange(Me.Columns.Count - 1)
        Me.FirstDisplayedCell = l_objPremiereCellule
        Me.ResumeLayout(True)
        If l_blnNotificationEvent Then
            Me.mblnLockSelection = False
            OnSelectionChanged(EventArgs.Empty)
        End If
    End Sub
#End Region
End Class
