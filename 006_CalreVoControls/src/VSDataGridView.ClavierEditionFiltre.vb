' Adds keyboard navigation, editing, column layout, filtering and sorting behaviour to
' VSDataGridView, as one part of a partial class. Key handlers either act on the grid directly or
' raise UserQuery events, depending on the _EnModifString flag. BeginEdit pushes a value into the
' custom editing controls. The EndEdit overloads read the control's value back through
' getEditingControlValue and raise DataModified. SetFilter, Sort, UnSort and RemoveSort all work
' on the DataView behind the bound source, and restore _Cellule_Curseur as the current cell when
' it still belongs to a grid. SuspendLayout and ResumeLayout keep _SuspendEvents in step, and
' mouse handling reads that flag.
Option Explicit On

Imports System.ComponentModel
Imports ClosedXML.Excel

Partial Public Class VSDataGridView
    Inherits System.Windows.Forms.DataGridView

    'COPIE DES CELLULES
    Private _Cellule_Curseur As DataGridViewCell

    ''' <summary>
    ''' When True, Ctrl+Z/Y/V/C are handled inside the grid (Annuler, Refaire, Coller, Copier); when
    ''' False, the matching UserQuery events are raised so the host decides.
    ''' </summary>
    Private _EnModifString As Boolean

#Region "Filters"
    ''' <summary>
    ''' Read by OnKeyPress in full-row mode: its Type must be Ligne and Reference.Row is compared
    ''' with the last row index to decide whether Enter wraps to row 0.
    ''' </summary>
    Private _CurrentSelection As sDataGridViewLastSelection
    ''' <summary>
    ''' Set by the SuspendLayout overload and cleared by the ResumeLayout overload; while True,
    ''' OnMouseLeave skips the group-highlight reset and does not call the base handler.
    ''' </summary>
    Private _SuspendEvents As Boolean


#End Region

#Region "Evènements VsDataGridView"

    'Empêche l ajout de tri par colonne
    Private _NoSortingByColumn As Boolean
#End Region

#Region "Evènements DataGridView"
    ''' <summary>
    ''' Raised by the three EndEdit overloads after an edit is committed, carrying the column and
    ''' row index and, for two of them, the value read from the editing control.
    ''' </summary>
    Public Event DataModified As DataModifiedEventHandler


#End Region

    ''' <summary>
    ''' Enter is taken over in cell and full-row selection modes and marked Handled, so the base
    ''' class never processes it; every other key goes to the base class and then to the type-ahead
    ''' search.
    ''' </summary>
    Protected Overrides Sub OnKeyPress(ByVal kpe As System.Windows.Forms.KeyPressEventArgs)
        'Pas de message système
        If kpe.KeyChar = Chr(Keys.Enter) Then
            Select Case SelectionMode
                Case DataGridViewSelectionMode.CellSelect
                    If Not (Me.CurrentCell Is Nothing) Then
                        Dim blnLigneSuivante As Boolean
                        ' Looks for the next visible column to the right; blnLigneSuivante comes
                        ' back True when the search wrapped past the last column.
                        Dim intColonne As Integer = getNextVisibleColumn(Me.CurrentCell.ColumnIndex, blnLigneSuivante)
                        ' After a wrap on the last row, selection goes back to row 0. Otherwise
                        ' the current row index is passed. Without a wrap, the row passed is one
                        ' less than the current row, except on the last row.
                        If blnLigneSuivante Then
                            If Me.CurrentCell.RowIndex = (Me.Rows.Count - 1) Then
                                CellSelectionChange(0, intColonne)
                            Else
                                CellSelectionChange(Me.CurrentCell.RowIndex, intColonne)
                            End If
                        Else
                            If Me.CurrentCell.RowIndex = (Me.Rows.Count - 1) Then
                                CellSelectionChange(Me.CurrentCell.RowIndex, intColonne)
                            Else
                                CellSelectionChange(Me.CurrentCell.RowIndex - 1, intColonne)
                            End If
                        End If
                    End If
                    kpe.Handled = True
                    Return
                Case DataGridViewSelectionMode.FullRowSelect
                    ' Only a row-type current selection is handled here; any other selection type
                    ' falls through to the base KeyPress with Enter unhandled.
                    If Me._CurrentSelection.Type = eDataGridViewTypeSelection.Ligne Then
                        If Me._CurrentSelection.Reference.Row = Me.Rows.Count - 1 Then
                            RowSelectionChange(0)
                        Else
                            RowSelectionChange(Me.CurrentRow.Index)
                        End If
                        kpe.Handled = True
                        Return
                    End If
            End Select
        End If

        MyBase.OnKeyPress(kpe)

        ' Enter itself is neither letter, digit, punctuation nor symbol, so only printable keys
        ' start the search for a row beginning with that character.
        If Char.IsLetterOrDigit(kpe.KeyChar) OrElse Char.IsPunctuation(kpe.KeyChar) OrElse Char.IsSymbol(kpe.KeyChar) Then
            FindNextRowStartingWith(kpe.KeyChar)
        End If

    End Sub

    ''' <summary>
    ''' Extrait de this.getNextSureColumn(Integer, Boolean) de GridMD
    ''' Renvoit la prochaine colonne.
    ''' </summary>
    ''' <param name="p_IndexColumn">
    ''' Le numéro de la colonne à partir de laquelle on cherche la colonne.
    ''' </param>
    ''' <param name="p_blnLigneSuivante">
    ''' VARIABLE PAR REFERENCE.
    ''' Entrante, False. Sortante, False si la recherche se continue sur la 
    '''   ligne courante, True si elle se termine à la ligne suivante.
    ''' </param>
    ''' <returns>
    ''' Le numéro de la colonne.
    ''' </returns>
    Public Function getNextVisibleColumn(ByVal p_IndexColumn As Integer, ByRef p_blnLigneSuivante As Boolean) As Integer
        ' -1 stays the result when no visible column is found in either pass.
        Dim intColonne As Integer = -1
        Dim intPremierPassage As Integer = 0

        p_blnLigneSuivante = False
        ' Moving right from the last column wraps to column 0 and flags the next row. Example with
        ' 5 columns: index 4 restarts at 0 with the flag True, while index 2 starts the scan at 3.
        If p_IndexColumn + 1 = Me.Columns.Count Then
            p_IndexColumn = 0
            p_blnLigneSuivante = True
        Else
            p_IndexColumn += 1
        End If

        ' At most two passes run. The first scans from the start index to the end; if nothing
        ' visible is found, the second scans from column 0 with the next-row flag forced True.
        ' Example: from index 2 with columns 3 and 4 hidden, the first pass fails and the second
        ' returns 0, or -1 if every column is hidden.
        Do While True
            For i As Integer = p_IndexColumn To Me.Columns.Count - 1
                If CType(Me.Columns(i), System.Windows.Forms.DataGridViewColumn).Visible Then
                    intColonne = i
                    Exit For
                End If
            Next

            intPremierPassage += 1
            'Permet de passer une seconde fois quand l'une des colonnes est cachée.
            If intColonne = -1 AndAlso intPremierPassage < 2 Then
                p_IndexColumn = 0
                p_blnLigneSuivante = True
                Continue Do
            Else
                Exit Do
            End If

        Loop

        Return intColonne
    End Function

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        ' The base handler runs first, so standard navigation has already happened before the
        ' shortcuts below are applied.
        MyBase.OnKeyDown(e)

        If e.Control Then
            ' SuppressKeyPress keeps Ctrl+A from reaching OnKeyPress. Full-row and full-column
            ' modes select every row or column; all other modes fall back to SelectAll.
            If e.KeyCode = Keys.A Then
                'Pas de message système
                e.SuppressKeyPress = True
                Select Case SelectionMode
                    Case DataGridViewSelectionMode.FullRowSelect
                        SelectAllRows()
                        Return
                    Case DataGridViewSelectionMode.FullColumnSelect
                        SelectAllColumns()
                        Return
                End Select
                SelectAll()
            ElseIf e.KeyCode = Keys.Z Then
                If _EnModifString Then
                    Annuler()
                Else
                    RaiseEvent UserQueryUndo(Me, EventArgs.Empty)
                End If
            ElseIf e.KeyCode = Keys.Y Then
                If _EnModifString Then
                    Refaire()
                Else
                    RaiseEvent UserQueryRedo(Me, EventArgs.Empty)
                End If
                ''Coller contenu presse papier
            ElseIf e.KeyCode = Keys.V Then
                If _EnModifString Then
                    ' The paste target is the current cell cast to VsDataGridViewCell, and it is
                    ' set back as current cell after Coller.
                    Dim oCell As VsDataGridViewCell
                    oCell = CType(Me.CurrentCell, VsDataGridViewCell)
                    Me.Coller(oCell)
                    Me.CurrentCell = oCell
                Else
                    RaiseEvent UserQueryPaste(Me, EventArgs.Empty)
                End If
                ''Copier selection
            ElseIf e.KeyCode = Keys.C Then
                If _EnModifString Then
                    Me.Copier(Nothing)
                Else
                    RaiseEvent UserQueryCopy(Me, EventArgs.Empty)
                End If
            End If
        Else
            Select Case e.KeyCode
                Case Keys.F2
                    If Not Me.CurrentCell Is Nothing Then
                        ' F2 only starts editing in EditProgrammatically mode; the other edit
                        ' modes are left to the base class.
                        If Me.EditMode = DataGridViewEditMode.EditProgrammatically Then
                            Me.BeginEdit(False)
                        End If
                    End If

                Case Keys.Tab
                    'Pas de message système
                    e.SuppressKeyPress = True
                    ' Tab is suppressed and replaced by SelectNextCell from the current cell's row
                    ' and column, after the selection is cleared.
                    Me.ClearSelection()
                    Me.SelectNextCell(Me.CurrentCell.RowIndex, Me.CurrentCell.ColumnIndex)

            End Select
        End If

    End Sub


    Protected Overrides Sub OnCellFormatting(ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs)
        ' The column's FormatCell rewrites the value before the base call, so Formatting handlers
        ' see the already formatted value; non-VS columns are untouched.
        If TypeOf Me.Columns(e.ColumnIndex) Is VSDataGridViewColumn Then
            e.Value = CType(Me.Columns(e.ColumnIndex), VSDataGridViewColumn).FormatCell(e.Value)
        End If
        MyBase.OnCellFormatting(e)
    End Sub


    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        'Gestion couleurs des groupes en hover.
        Dim ptMouse As Point = System.Windows.Forms.Cursor.Position

        ' Ending any column move always runs, even while events are suspended.
        FinMovingColumn()

        If Not _SuspendEvents Then
            ' Cursor.Position is in screen coordinates and must be converted before HitTest.
            ' Leaving over a scrollbar or empty area clears the group highlight and repaints the
            ' groups.
            ptMouse = Me.PointToClient(ptMouse)
            Dim oHitTest As System.Windows.Forms.DataGridView.HitTestInfo = Me.HitTest(ptMouse.X, ptMouse.Y)
            If oHitTest.Type = DataGridViewHitTestType.HorizontalScrollBar OrElse _
               oHitTest.Type = DataGridViewHitTestType.VerticalScrollBar OrElse _
               oHitTest.Type = DataGridViewHitTestType.None Then
                Me.Groupes.ChangeHighLightGroup(Nothing)
                Me.Groupes.Invalidate()
            End If
            MyBase.OnMouseLeave(e)
        End If
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnColumnDisplayIndexChanged(ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        MyBase.OnColumnDisplayIndexChanged(e)
        ' Every column's header cell must be a VsDataGridViewColumnHeaderCell, or this cast
        ' throws. A grouped column then tells its group about the new position.
        Dim colEntete As VsDataGridViewColumnHeaderCell = CType(e.Column.HeaderCell, VsDataGridViewColumnHeaderCell)
        If Not colEntete.Groupe Is Nothing Then
            colEntete.Groupe.ChangeIndex(colEntete)
        End If

    End Sub
    ''' <summary>
    ''' Being Overloads rather than Overrides, this and ResumeLayout only run when called through a
    ''' VSDataGridView reference; calls through a Control reference reach the base methods and leave
    ''' _SuspendEvents unchanged.
    ''' </summary>
    Public Overloads Sub SuspendLayout()
        MyBase.SuspendLayout()
        Me._SuspendEvents = True
    End Sub

    Public Overloads Sub ResumeLayout(ByVal performlayout As Boolean)
        MyBase.ResumeLayout(performlayout)
        ' The grid is refreshed before the flag is cleared.
        Me.Refresh()
        Me._SuspendEvents = False

    End Sub

    Public ReadOnly Property Suspended() As Boolean
        Get
            Return Me._SuspendEvents
        End Get
    End Property

    Public Function getColumnsByDisplayOrder() As List(Of VSDataGridViewColumn)
        ' The SortedList is keyed by DisplayIndex, so iteration yields columns in on-screen order.
        ' Example: DisplayIndex A=2, B=0, C=1 gives B, C, A. A duplicate DisplayIndex would make
        ' Add throw, and every column must be a VSDataGridViewColumn for the For Each cast.
        Dim oSortedtemp As New SortedList(Of Integer, VSDataGridViewColumn)
        Dim oList As New List(Of VSDataGridViewColumn)
        For Each col As VSDataGridViewColumn In Me.Columns
            oSortedtemp.Add(CType(col.DisplayIndex, Integer), col)
        Next
        For Each keyvalue As KeyValuePair(Of Integer, VSDataGridViewColumn) In oSortedtemp
            oList.Add(keyvalue.Value)
        Next

        Return oList

    End Function

    ''' <summary>
    ''' Linear scan over the columns for an exact DisplayIndex match; Nothing is returned when none
    ''' has it.
    ''' </summary>
    Public Function getColumnByDisplayOrder(ByVal p_intDisplayOrder As Integer) As VSDataGridViewColumn
        Dim oList As New List(Of VSDataGridViewColumn)(Me.Columns.Count)

        For Each col As VSDataGridViewColumn In Me.Columns
            If (p_intDisplayOrder = col.DisplayIndex) Then
                Return col
            End If
        Next
        Return Nothing
    End Function

    Public Function getEditControlDataList(ByVal p_intColumn As Integer, ByVal p_introw As Integer) As List(Of VSDataGridViewItemDataSource)
        Dim oList As New List(Of VSDataGridViewItemDataSource)
        Dim oEventArg As New VSDataGridViewListEventArg(p_intColumn, p_introw, oList)
        ' A column with its own List answers directly. Otherwise GetSourceList is raised, and the
        ' handler may fill or replace p_List on the event argument, which is what gets returned.
        If CType(Me.Columns(p_intColumn), VSDataGridViewColumn).List Is Nothing Then
            RaiseEvent GetSourceList(Me, oEventArg)
        Else
            oEventArg.p_List = CType(Me.Columns(p_intColumn), VSDataGridViewColumn).List
        End If
        Return oEventArg.p_List

    End Function

    ''' <summary>
    ''' Starts the base edit, then loads p_EditValue into the editing control the base created. Only
    ''' the text box and date/time editing controls are filled; with any other control, or no
    ''' control, only the base edit happens.
    ''' </summary>
    Public Overloads Function BeginEdit(ByVal p_SelectAll As Boolean, ByVal p_EditValue As Object) As Boolean

        MyBase.BeginEdit(p_SelectAll)
        Dim oReturn As Boolean
        Dim objValueFormat As Object = Nothing
        Dim datValue As DateTime
        Dim tspValue As TimeSpan
        If Not Me.EditingControl Is Nothing Then
            If Me.EditingControl.GetType() Is GetType(VsDataGridViewTextBoxEditingControl) Then
                CType(Me.EditingControl, VsDataGridViewTextBoxEditingControl).Value = p_EditValue
                If p_SelectAll Then
                    CType(Me.EditingControl, VsDataGridViewTextBoxEditingControl).SelectAll()
                Else
                    ' Without select-all, the caret is put after the last character of the box
                    ' text.
                    CType(Me.EditingControl, VsDataGridViewTextBoxEditingControl).SelectionStart = CType(Me.EditingControl, VsDataGridViewTextBoxEditingControl).BoxText.Length
                End If
            ElseIf Me.EditingControl.GetType() Is GetType(VsDataGridViewDateTimeEditingControl) Then
                ' First step: p_EditValue is normalised by the column's DataColumnType. Date
                ' columns keep a Date, TimeSpan columns take a TimeSpan or a Date's time of day,
                ' and integer columns keep an Integer. Any other combination leaves objValueFormat
                ' Nothing, and the box is not set.
                Select Case CType(Me.Columns(Me.CurrentCell.ColumnIndex), VSDataGridViewColumn).DataColumnType

                    Case GetType(Date), GetType(Microsoft.VisualBasic.DateAndTime)
                        If p_EditValue.GetType Is GetType(Date) Then
                            objValueFormat = CType(p_EditValue, Date)
                        End If
                    Case GetType(TimeSpan)
                        If p_EditValue.GetType Is GetType(Date) Then
                            datValue = CType(p_EditValue, Date)
                            objValueFormat = datValue.TimeOfDay
                        ElseIf p_EditValue.GetType Is GetType(TimeSpan) Then
                            objValueFormat = CType(p_EditValue, TimeSpan)
                        End If
                    Case GetType(Short), GetType(Integer), GetType(Long)
                        If p_EditValue.GetType Is GetType(Short) OrElse p_EditValue.GetType Is GetType(Integer) OrElse p_EditValue.GetType Is GetType(Long) Then
                            objValueFormat = CType(p_EditValue, Integer)
                        End If
                End Select
                If Not objValueFormat Is Nothing Then
                    ' Second step: the normalised value is turned into a DateTime anchored on the
                    ' date part of the control's MinDate. Integer values count minutes: 90 becomes
                    ' MinDate's date at 01:30.
                    Select Case CType(Me.EditingControl, VsDataGridViewDateTimeEditingControl).BoxDataType
                        Case eDateTimeBoxDataType.Date, eDateTimeBoxDataType.DateTime
                            Select Case CType(Me.Columns(Me.CurrentCell.ColumnIndex), VSDataGridViewColumn).DataColumnType
                                Case GetType(TimeSpan)
                                    'L'utilisateur a renseigné uniquement l'heure
                                    datValue = CType(Me.EditingControl, VsDataGridViewDateTimeEditingControl).MinDate.Date
                                    objValueFormat = datValue.Add(CType(objValueFormat, TimeSpan))
                                Case GetType(Short), GetType(Integer), GetType(Long)
                                    objValueFormat = System.TimeSpan.FromMinutes(CType(objValueFormat, Double))
                                    datValue = CType(Me.EditingControl, VsDataGridViewDateTimeEditingControl).MinDate.Date
                                    objValueFormat = datValue.Add(CType(objValueFormat, TimeSpan))
                            End Select
                        Case eDateTimeBoxDataType.Time
                            Select Case CType(Me.Columns(Me.CurrentCell.ColumnIndex), VSDataGridViewColumn).DataColumnType
                                Case GetType(Short), GetType(Integer), GetType(Long)
                                    datValue = CType(Me.EditingControl, VsDataGridViewDateTimeEditingControl).MinDate.Date
                                    objValueFormat = datValue.Add(System.TimeSpan.FromMinutes(CType(objValueFormat, Double)))
                            End Select
                    End Select
                    ' The DateTime box always receives a DateTime; the cast throws if the value is
                    ' still a TimeSpan or Integer at this point.
                    CType(Me.EditingControl, VsDataGridViewDateTimeEditingControl).BoxDate = CType(objValueFormat, DateTime)
                End If
                If p_SelectAll Then
                    CType(Me.EditingControl, VsDataGridViewDateTimeEditingControl).SelectAll()
                End If
            End If
        End If
        Return oReturn

    End Function

    Public Overloads Function BeginEdit(ByVal p_SelectAll As Boolean) As Boolean

        MyBase.BeginEdit(p_SelectAll)
        Dim oReturn As Boolean

        Return oReturn

    End Function

    ''' <summary>
    ''' The coordinates and the control's value are captured before the base EndEdit, because the
    ''' editing control goes away once the edit is committed.
    ''' </summary>
    Public Overloads Function EndEdit() As Boolean
        Dim oReturn As Boolean
        Dim intcolumnindex As Integer = -1
        Dim introwindex As Integer = -1
        Dim objvalueold As Object = Nothing

        If Not Me.EditingControl Is Nothing Then
            intcolumnindex = Me.CurrentCell.ColumnIndex
            introwindex = Me.CurrentCell.RowIndex
            objvalueold = Me.getEditingControlValue(Me.EditingControl)
            Try
                ' Any exception from committing is swallowed, and the comparison below still runs
                ' against whatever the cell holds.
                MyBase.EndEdit()
            Catch ex As Exception
            End Try

            ' The value read from the editing control is compared with the cell value after commit
            ' using late-bound <>. DataModified is raised only when they differ, with the
            ' control's value as the third argument.
            If objvalueold <> Me.Item(introwindex, intcolumnindex).Value Then
                RaiseEvent DataModified(Me, New VSDataGridViewCellModifiedEventArg(intcolumnindex, introwindex, objvalueold))
            End If
        End If
        Return oReturn

    End Function
    Public Overloads Function EndEdit(ByVal p_force As Boolean) As Boolean
        Dim oReturn As Boolean
        Dim intcolumnindex As Integer = -1
        Dim introwindex As Integer = -1
        Dim objvalueold As Object = Nothing

        If Not Me.EditingControl Is Nothing Then
            intcolumnindex = Me.CurrentCell.ColumnIndex
            introwindex = Me.CurrentCell.RowIndex
            objvalueold = Me.getEditingControlValue(Me.EditingControl)
            Try
                MyBase.EndEdit()
            Catch ex As Exception
            End Try

            ' Same as EndEdit(), except that p_force raises DataModified even when the values are
            ' equal.
            If p_force OrElse objvalueold <> Me.Item(introwindex, intcolumnindex).Value Then
                RaiseEvent DataModified(Me, New VSDataGridViewCellModifiedEventArg(intcolumnindex, introwindex, objvalueold))
            End If
        End If
        Return oReturn

    End Function

    ''' <summary>
    ''' Reads the pending value from a known editing control type. Matching is on the exact runtime
    ''' type, so a subclass or unknown control returns Nothing. Text box and date/time controls are
    ''' validated first so their value is up to date.
    ''' </summary>
    Private Function getEditingControlValue(ByRef p_control As Control) As Object
        Select Case p_control.GetType
            Case GetType(VsDataGridViewCheckBoxEditingControl)
                Return CType(p_control, VsDataGridViewCheckBoxEditingControl).Checked
            Case GetType(VsDataGridViewTextBoxEditingControl)
                CType(p_control, VsDataGridViewTextBoxEditingControl).Validate()
                Return CType(p_control, VsDataGridViewTextBoxEditingControl).Value
            Case GetType(VsDataGridViewMaskedTextBoxEditingControl)
                Return CType(p_control, VsDataGridViewMaskedTextBoxEditingControl).Text
            Case GetType(VsDataGridViewComboBoxEditingControl)
                Return CType(p_control, VsDataGridViewComboBoxEditingControl).SelectedCode
            Case GetType(VsDataGridViewDateTimeEditingControl)
                CType(p_control, VsDataGridViewDateTimeEditingControl).Validate()

                Dim objdate As Object = CType(p_control, VsDataGridViewDateTimeEditingControl).BoxDate
                ' The DateTime is reduced to the column's storage form. Date columns keep the date
                ' part, TimeSpan columns keep the time of day, and IntTimeSpan gives minutes as a
                ' Double (01:30 gives 90). This is the reverse of the minute conversion in
                ' BeginEdit.
                Select Case CType(Me.Columns(Me.CurrentCell.ColumnIndex), VSDataGridViewColumn).ColumnType

                    Case eTextBoxColumnType.Date
                        objdate = CType(objdate, Date).Date

                    Case eTextBoxColumnType.MinTimeSpan, eTextBoxColumnType.TimeSpan
                        objdate = CType(objdate, Date).TimeOfDay

                    Case eTextBoxColumnType.IntTimeSpan
                        objdate = CType(objdate, Date).TimeOfDay.TotalMinutes

                End Select
                Return objdate

            Case GetType(VsDataGridViewFormatEditingControl)
                Return CType(p_control, VsDataGridViewFormatEditingControl).Text

            Case GetType(VsDataGridViewListeEditingControl)
                Return CType(p_control, VsDataGridViewListeEditingControl).SelectedKey

            Case GetType(VsDataGridViewTreeViewEditingControl)
                Return CType(p_control, VsDataGridViewTreeViewEditingControl).SelectedValue

        End Select
        Return Nothing
    End Function
    ''' <summary>
    ''' Captures the current cell before the base commit and raises DataModified without a value
    ''' every time the commit succeeds. Any exception, including a missing current cell, is
    ''' swallowed and no event is raised.
    ''' </summary>
    Public Overloads Function EndEdit(ByVal context As DataGridViewDataErrorContexts) As Boolean

        Try
            Dim intcolumnindex As Integer = Me.CurrentCell.ColumnIndex
            Dim introwindex As Integer = Me.CurrentCell.RowIndex
            MyBase.EndEdit(context)
            RaiseEvent DataModified(Me, New VSDataGridViewCellModifiedEventArg(intcolumnindex, introwindex))
        Catch ex As Exception
        End Try

    End Function


    Public Sub EditSelectedValueChange(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        ' Only combo box and tree view editing controls raise CodeChanged, with their
        ' SelectedValue; EditingControl must not be Nothing when this is called.
        If Me.EditingControl.GetType Is GetType(VsDataGridViewComboBoxEditingControl) Then
            RaiseEvent CodeChanged(Me, New VSDatagridViewCodeChangedEventArg(e.ColumnIndex, e.RowIndex, CType(Me.EditingControl, VsDataGridViewComboBoxEditingControl).SelectedValue))
        ElseIf Me.EditingControl.GetType Is GetType(VsDataGridViewTreeViewEditingControl) Then
            RaiseEvent CodeChanged(Me, New VSDatagridViewCodeChangedEventArg(e.ColumnIndex, e.RowIndex, CType(Me.EditingControl, VsDataGridViewTreeViewEditingControl).SelectedValue))
        End If

    End Sub


    ''' <summary>
    ''' Recalcule lorsque cela est necessaire la largeur moyenne pour les colonnes qui doivent être en autosize
    ''' </summary>
    Public Sub CalcAutosize()
        'Algo:
        '   Attribution de la meme largeur en pixel pour chaque colonne,
        '   decision algorithmique de bloquer la largeur en autosize des colonnes
        '   dont la largeur depasse cette valeur et soustraction de cette largeur 
        '   bloquee de la largeur totale a partager, puis redistribution.
        'Remarque:
        '   L'algorithme pourrait être ameliorer en calculant la largeur 
        '   proportionelle à la largeur minimale de la colonne
        '   (CType(fiche.Columns(i), VSDataGridViewColumn).MinimumWidth)
        '   la difficulté se trouve dans l'implementation, en effet : 
        '   "L'overflow" doit aussi apparaitre pour les colonnes partageant 
        '    la meme largeur proportionelle.

        Dim lstColsAuto As List(Of VSDataGridViewColumn) 'Liste de colonnes en assistante autosize
        ' Working copy of the columns still sharing width in the current pass; lstColsAuto is
        ' rebuilt each pass from those that received the shared width.
        Dim lstColsAutoTemp As List(Of VSDataGridViewColumn) 'Liste de colonnes en assistante autosize
        Dim intWidthConsommee As Integer = 0
        Dim intWidthDispo As Integer = 0
        Dim intWidthOpti As Integer = 0
        Dim blnRecalc As Boolean
        ' Set when a visible column is scrolled out of view; the free width then cannot be
        ' measured from the control's width.
        Dim blnColsNonDisplayed As Boolean = False

        lstColsAuto = New List(Of VSDataGridViewColumn)

        intWidthConsommee = 0
        intWidthDispo = 0
        intWidthOpti = 0
        blnRecalc = True

        'Calcul des largeurs des colonnes qui seront en autosize, et leur ajout 
        'dans la liste lstColsAuto, et calcul de la largeur qui restera "non flexible"
        If Me.RowHeadersVisible Then
            intWidthConsommee = Me.RowHeadersWidth
        End If
        ' Only visible and displayed columns are considered. Non-autosize columns and the row
        ' header add to the fixed width; autosize columns join the sharing list.
        For Each col As VSDataGridViewColumn In Me.Columns
            If col.Visible Then
                If col.Displayed Then
                    If col.Autosize Then
                        lstColsAuto.Add(col)
                    Else
                        intWidthConsommee += col.Width
                    End If
                Else
                    blnColsNonDisplayed = True
                End If
            End If
        Next

        'Largeur a partager
        If Not blnColsNonDisplayed Then
            ' Example: Width 500, row header 40, one fixed column 60, vertical scrollbar 17 gives
            ' 383 pixels to share.
            intWidthDispo = Me.Width - intWidthConsommee - Me.VerticalScrollBar.Width
        Else
            ' With a column off-screen, a large fixed budget of 65535 is shared instead of the
            ' measured width.
            intWidthDispo = 65535
        End If

        'Boucle sur la recherche de colonnes dont la largeur moyenne est inferieure
        'à leur largeur minimale
        While blnRecalc AndAlso lstColsAuto.Count > 0 AndAlso intWidthDispo > 0

            ' Each pass splits the remaining width equally using integer division. A column whose
            ' minimum is at least that share is fixed at its minimum, its width is subtracted, and
            ' another pass is forced. Example: 383 over A(min 200), B(min 50) and C(min 50) gives
            ' 127, so A is fixed at 200; the next pass gives 183 \ 2 = 91 to B and C, and the loop
            ' stops.
            intWidthOpti = intWidthDispo \ lstColsAuto.Count
            lstColsAutoTemp = New List(Of VSDataGridViewColumn)
            lstColsAutoTemp.AddRange(lstColsAuto)
            lstColsAuto = New List(Of VSDataGridViewColumn)
            blnRecalc = False
            'Determine si une des colonnes a une largeur optimale
            'inferieur à sa largeur minimale (Expand OverFlow)
            For Each col As VSDataGridViewColumn In lstColsAutoTemp
                ' Columns that get the share are re-added and may be resized again in a later
                ' pass; only the last pass's widths remain.
                If col.MinimumWidth >= intWidthOpti Then
                    col.Width = col.MinimumWidth
                    intWidthDispo -= col.MinimumWidth
                    blnRecalc = True
                Else
                    col.Width = intWidthOpti
                    lstColsAuto.Add(col)
                End If
            Next
        End While

        'Dans le cas où la largeur disponible est dépassée
        If lstColsAuto.Count > 0 AndAlso intWidthDispo < 0 Then
            ' When the fixed minimums used up more than the available width, the columns still
            ' sharing are set back to their minimum, if they have one.
            For Each col As VSDataGridViewColumn In lstColsAuto
                If col.MinimumWidth > 0 Then
                    col.Width = col.MinimumWidth
                End If
            Next
        End If

    End Sub
#Region "Filter"
    ''' <summary>
    ''' Permet de rajouter un critère de filtre à ceux(éventuellement absents) de la dataStoure orignale.
    ''' </summary>
    ''' <param name="p_Filtre">
    ''' La chaine de caractère à ajouter comme filtre(par vue ou table ou bdd)
    ''' </param>
    Public Sub SetFilter(ByVal p_Filtre As String)
        ' The permanent filter (_PermanentFilter) must not be Nothing. Example: "Actif = 1" and "Code = 'A'" give "Actif = 1", a
        ' line break, then " And Code = 'A'".
        If _PermanentFilter.Trim.Length > 0 Then
            ' A blank p_Filtre leaves only the permanent filter, and with no permanent filter
            ' p_Filtre is used as is.
            If p_Filtre.Trim.Length > 0 Then
                _ActualFilter = _PermanentFilter + vbCrLf + " And " + p_Filtre
            Else
                _ActualFilter = _PermanentFilter
            End If
        Else
            _ActualFilter = p_Filtre
        End If
        ''Suppression de l association de la datasource si on re-Filtre dans le cas d une utilisation contenue pour un gridView d'un VSDtailLinesWindow(Mode insertion).
        If Not _Datasource Is Nothing Then
            ' The type test accepts DataView or a direct subclass only, since BaseType looks one
            ' level up. The source is rebound and the combined filter goes into RowFilter.
            If _Datasource.GetType Is GetType(System.Data.DataView) OrElse _Datasource.GetType.BaseType Is GetType(System.Data.DataView) Then
                MyBase.DataSource = _Datasource
                CType(MyBase.DataSource, DataView).RowFilter = _ActualFilter
                ''Si uniquement la table est en vue.
            ElseIf _Datasource.GetType Is GetType(System.Data.DataTable) OrElse _Datasource.GetType.BaseType Is GetType(System.Data.DataTable) Then
                ' A DataTable is bound through its DefaultView, so the filter is applied to that
                ' shared view.
                MyBase.DataSource = CType(_Datasource, DataTable).DefaultView
                CType(MyBase.DataSource, DataView).RowFilter = _ActualFilter
                ''si une dataset multitable est en vue. 
            ElseIf _Datasource.GetType Is GetType(System.Data.DataSet) OrElse _Datasource.GetType.BaseType Is GetType(System.Data.DataSet) Then
                ' A DataSet needs a non-blank _DataMember naming the table; otherwise the grid is
                ' neither rebound nor filtered.
                If _DataMember.Trim.Length > 0 Then
                    MyBase.DataSource = CType(_Datasource, DataSet).Tables(_DataMember).DefaultView
                    CType(MyBase.DataSource, DataView).RowFilter = _ActualFilter
                End If
            Else
                ' Any other source type is rebound without a filter.
                MyBase.DataSource = _Datasource
            End If
            ' Calculate is raised after every rebind of a non-null source, whatever its type.
            RaiseEvent Calculate(Me, EventArgs.Empty)
        Else
            MyBase.DataSource = _Datasource
        End If

    End Sub


    Public Overrides Sub Sort(ByVal p_Column As System.Windows.Forms.DataGridViewColumn, ByVal p_Direction As System.ComponentModel.ListSortDirection)
        ' Nothing happens when column sorting is disabled, when the column is Nothing, or when
        ' several columns are selected in column mode.
        If Not _NoSortingByColumn Then
            If Not p_Column Is Nothing Then
                If Not (CurrentSelectionType = eDataGridViewTypeSelection.Colonne AndAlso CurrentSelectionColumns.Count > 1) Then

                    For Each col As VSDataGridViewColumn In Me.Columns
                        ' Every glyph is cleared first, so only the sorted column shows one
                        ' afterwards.
                        col.GetHeaderCell.SortGlyphDirection = SortOrder.None
                    Next

                    ' A Programmatic column replaces the whole sort through UnSort(False) and
                    ' AddSort, without raising DefaultSort. Otherwise a bound column without an
                    ' active relation is sorted by the base class, and other columns are sorted
                    ' through the column at their SortedLinkColumn index, if it is not -1.
                    If p_Column.SortMode = DataGridViewColumnSortMode.Programmatic Then
                        UnSort(False)
                        AddSort(p_Column, p_Direction)
                    Else
                        If Not CType(p_Column, VSDataGridViewColumn).RelationActive And CType(p_Column, VSDataGridViewColumn).IsDataBound Then
                            MyBase.Sort(p_Column, p_Direction)
                        ElseIf CType(p_Column, VSDataGridViewColumn).SortedLinkColumn <> -1 Then
                            MyBase.Sort(CType(Me.Columns(CType(p_Column, VSDataGridViewColumn).SortedLinkColumn), DataGridViewColumn), p_Direction)
                        End If
                    End If
                    Me.Columns(p_Column.Name).GetHeaderCell.SortGlyphDirection = CType(IIf(p_Direction = ListSortDirection.Ascending, Windows.Forms.SortOrder.Ascending, Windows.Forms.SortOrder.Descending), System.Windows.Forms.SortOrder)
                    ' A copy in progress is re-run with CopierProgramme and cleared after the rows
                    ' are reordered.
                    If _CopieEnCours.Copie_En_Cours() Then
                        CopierProgramme()
                        _CopieEnCours.Clear()
                    End If
                    Me.OnSorted(EventArgs.Empty)
                End If
            End If
        End If
    End Sub

    Public Sub UnSort(ByVal p_blnEvent As Boolean) 'Redéfinition public du Unsort
        ' Edits are committed before the view is reordered, and the current cell is cleared during
        ' the change.
        If Me.IsCurrentCellInEditMode Then
            Me.EndEdit()
        End If
        Me.CurrentCell = Nothing
        If Not Me.DataSource Is Nothing Then
            ' The data source type is matched exactly; after SetFilter a DataTable or DataSet
            ' source is bound as a DataView, so the first branch applies.
            If Me.DataSource.GetType Is GetType(System.Data.DataView) Then
                CType(Me.DataSource, DataView).Sort = String.Empty
            ElseIf Me.DataSource.GetType Is GetType(System.Data.DataTable) Then
                CType(Me.DataSource, DataTable).DefaultView.Sort = String.Empty
            ElseIf Me.DataSource.GetType Is GetType(System.Data.DataSet) Then
                CType(Me.DataSource, DataSet).Tables(DataMember).DefaultView.Sort = String.Empty
            End If
            ' The saved cursor cell is restored only while it still belongs to a grid.
            If Not _Cellule_Curseur Is Nothing Then
                If Not _Cellule_Curseur.DataGridView Is Nothing Then
                    Me.CurrentCell = _Cellule_Curseur
                End If
            End If
            If p_blnEvent Then
                RaiseEvent DefaultSort(Me, EventArgs.Empty)
            End If
        End If
    End Sub
    Public Sub RemoveSort(ByRef p_Column As VSDataGridViewColumn)
        Dim strSort As String = String.Empty
        If Me.IsCurrentCellInEditMode Then
            Me.EndEdit()
        End If
        Me.CurrentCell = Nothing
        If Not Me.DataSource Is Nothing Then
            If Me.DataSource.GetType Is GetType(DataView) Then
                strSort = CType(Me.DataSource, DataView).Sort
            ElseIf Me.DataSource.GetType Is GetType(DataTable) Then
                strSort = CType(Me.DataSource, DataTable).DefaultView.Sort
            ElseIf Me.DataSource.GetType Is GetType(DataSet) Then
                strSort = CType(Me.DataSource, DataSet).Tables(DataMember).DefaultView.Sort
            End If

            Dim intPosPropr As Integer
            Dim intPosNextVirgule As Integer

            ' Removes one column's entry from the view's comma-separated Sort string. If the
            ' column is absent, the cursor cell is restored and the sort is left unchanged.
            If strSort.Contains(p_Column.DataPropertyName) Then
                intPosPropr = strSort.IndexOf(p_Column.DataPropertyName)
                intPosNextVirgule = strSort.IndexOf(",", intPosPropr)
                ' The arithmetic assumes one character, such as a bracket, before the name and
                ' commas with no space. Example: in "[A] ASC,[Code] DESC", Code is at 9 and the
                ' comma at 7 moves the start to 8, so Remove(7, 12) leaves "[A] ASC".
                If intPosPropr > 1 AndAlso strSort.Substring(intPosPropr - 2, 1) = "," Then
                    intPosPropr -= 1 'inclure la virgule precedante à supprimer le champ de tri.
                End If
                If intPosNextVirgule > 0 Then
                    ' For an entry in first or middle position, everything from the character
                    ' before the name up to its trailing comma is removed. Example: in "[Code]
                    ' DESC,[A] ASC", Remove(0, 11) leaves ",[A] ASC", and the comma is stripped
                    ' below.
                    strSort = strSort.Remove(intPosPropr - 1, intPosNextVirgule - intPosPropr + 1)
                Else
                    strSort = strSort.Remove(intPosPropr - 1, strSort.Length - intPosPropr + 1)
                End If
            Else
                If Not _Cellule_Curseur Is Nothing Then
                    If Not _Cellule_Curseur.DataGridView Is Nothing Then
                        Me.CurrentCell = _Cellule_Curseur
                    End If
                End If
                Exit Sub
            End If

            If strSort.Length > 0 AndAlso strSort.Substring(0, 1) = "," Then
                strSort = strSort.Remove(0, 1) 'Supprimer la virgule si on supprime le champ de tri en premiere position.
            End If
            ' The edited string is written back to the same view it was read from, then the saved
            ' cursor cell is restored if it is still in a grid.
            If Me.DataSource.GetType Is GetType(System.Data.DataView) Then
                CType(Me.DataSource, DataView).Sort = strSort
            ElseIf Me.DataSource.GetType Is GetType(System.Data.DataTable) Then
                CType(Me.DataSource, DataTable).DefaultView.Sort = strSort
            ElseIf Me.DataSource.GetType Is GetType(System.Data.DataSet) Then
                CType(Me.DataSource, DataSet).Tables(DataMember).DefaultView.Sort = strSort
            End If
            If Not _Cellule_Curseur Is Nothing Then
                If Not _Cellule_Curseur.DataGridView Is Nothing Then
                    Me.CurrentCell = _Cellule_Curseur
                End If
            End If
        End If
    End Sub

#End Region

End Class
