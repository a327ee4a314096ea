' Extends DataGridView with keyboard-style navigation, selection queries, printing and Excel entry
' points, and the building of typed columns, header columns and column groups. The navigation
' methods compute a target row or column and then hand it to CellSelectionChange,
' RowSelectionChange or ColumnSelectionChange, according to SelectionMode. Any other selection
' mode is ignored. Selection queries read the _SelectedRows and _SelectedCells dictionaries, which
' are kept in step by Select, UnSelect and the ClearSelection overloads. Every column factory
' funnels into the full AddColumn overload, which picks the concrete column class from the value
' type and entry kind. It then links the column to a group from _Groupes, which AddGroup fills.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Data.Common
Imports ClosedXML.Excel

Partial Public Class VSDataGridView
    Inherits DataGridView

    ''' <summary>
    ''' Counts the columns that GetExportColumn keeps: width above 0 and ExportVisible. Visible is not
    ''' tested, so a hidden column with a width still counts.
    ''' </summary>
    Friend Function GetExportColumnsCount() As Integer
        Dim num = 0
        For i = 0 To Columns.Count - 1
            If GetExportColumn(i) IsNot Nothing Then
                num += 1
            End If
        Next
        Return num
    End Function

    ''' <summary>
    ''' Returns False when a ProcessingStep handler sets Cancel, so callers can stop a long job. The
    ''' step label lives in a Static local that persists between calls. If one call passes "Export"
    ''' and the next passes nothing, the second event still carries "Export".
    ''' </summary>
    Private Function RaiseProcessingStep(p_intTotalStep As Integer, Optional p_strLibStep As String = "") As Boolean
        Static strLibStep As String = ""
        If p_strLibStep.Length > 0 Then
            strLibStep = p_strLibStep
        End If
        Dim VSArgs As New VSProcessingStepEventArgs(p_intTotalStep, strLibStep)
        RaiseEvent ProcessingStep(Me, VSArgs)
        Return Not VSArgs.Cancel
    End Function

    Private Function GetExportColumn(p_index As Integer) As VSDataGridViewColumn
        ' Applies two filters: the column must have a non-zero width and its ExportVisible flag
        ' must be set. A column that fails either test gives Nothing, and GetExportColumnsCount
        ' skips it.
        Dim col = GetNonZeroWidthColumn(p_index)
        If col IsNot Nothing AndAlso col.ExportVisible Then
            Return col
        End If
        Return Nothing
    End Function

    Private Function GetNonZeroWidthColumn(p_index As Integer) As VSDataGridViewColumn
        Dim col As VSDataGridViewColumn = Nothing
        ' The index must be valid, because it goes straight to the shadowed Columns indexer. A
        ' width of 0 is treated as "not really shown".
        If Me.Columns(p_index).Width > 0 Then
            col = Me.Columns(p_index)
        End If
        Return col
    End Function

    Public Sub MoveFirst()
        ' Goes to the first row and to column index 0, which is collection order rather than
        ' display order. In FullColumnSelect nothing happens.
        Select Case SelectionMode
            Case DataGridViewSelectionMode.CellSelect
                CellSelectionChange(0, 0)
            Case DataGridViewSelectionMode.FullRowSelect
                RowSelectionChange(0)
        End Select
    End Sub

    Public Sub MoveLast()
        ' Columns sorted by DisplayIndex. Their last entry gives the right-most column on screen,
        ' and its collection Index is what CellSelectionChange expects.
        Dim i_ColInd = Me.getColumnsByDisplayOrder()

        Select Case SelectionMode
            Case DataGridViewSelectionMode.CellSelect
                CellSelectionChange(RowCount - 1, i_ColInd(i_ColInd.Count - 1).Index)
            Case DataGridViewSelectionMode.FullRowSelect
                RowSelectionChange(RowCount - 1)
        End Select
    End Sub


    Public Sub MovePageDown()
        ' DisplayedRowCount(False) counts only fully visible rows, so one page step never skips a
        ' row that was only partly shown.
        Dim i_iCount = DisplayedRowCount(False)
        If CurrentRow Is Nothing Then Return
        If CurrentCell Is Nothing Then Return
        ' Clamped to the last row. For example, with 12 rows, current row 5 and 20 visible rows,
        ' Min(25, 11) gives 11.
        Dim i_iCur = System.Math.Min(CurrentRow.Index + i_iCount, RowCount - 1)

        Select Case SelectionMode
            Case DataGridViewSelectionMode.CellSelect
                CellSelectionChange(i_iCur, CurrentCell.ColumnIndex)
            Case DataGridViewSelectionMode.FullRowSelect
                RowSelectionChange(i_iCur)
        End Select
    End Sub

    Public Sub MovePageUp()
        Dim i_iCount = DisplayedRowCount(False)
        If CurrentRow Is Nothing Then Return
        If CurrentCell Is Nothing Then Return
        ' Clamped to row 0. From row 3 with 20 visible rows, Max(-17, 0) gives 0.
        Dim i_iCur = Math.Max(CurrentRow.Index - i_iCount, 0)

        Select Case SelectionMode
            Case DataGridViewSelectionMode.CellSelect
                CellSelectionChange(i_iCur, CurrentCell.ColumnIndex)
            Case DataGridViewSelectionMode.FullRowSelect
                RowSelectionChange(i_iCur)
        End Select
    End Sub

    Public Sub MoveRowDown()
        If CurrentRow Is Nothing Then Return
        If CurrentCell Is Nothing Then Return
        ' Already on the last row: the move stops here rather than asking for a row past RowCount
        ' - 1.
        If CurrentRow.Index >= RowCount - 1 Then Return

        Select Case SelectionMode
            Case DataGridViewSelectionMode.CellSelect
                CellSelectionChange(CurrentCell.RowIndex + 1, CurrentCell.ColumnIndex)
            Case DataGridViewSelectionMode.FullRowSelect
                RowSelectionChange(CurrentRow.Index + 1)
        End Select
    End Sub

    Public Sub MoveRowUp()
        If CurrentRow Is Nothing Then Return
        If CurrentCell Is Nothing Then Return
        ' Already on row 0: there is no row above, so nothing changes.
        If CurrentRow.Index <= 0 Then Return

        Select Case SelectionMode
            Case DataGridViewSelectionMode.CellSelect
                CellSelectionChange(CurrentCell.RowIndex - 1, CurrentCell.ColumnIndex)
            Case DataGridViewSelectionMode.FullRowSelect
                RowSelectionChange(CurrentRow.Index - 1)
        End Select
    End Sub

    Public Sub MoveColumnLeft()
        ' Works in display order, so a move follows what the user sees even after columns were
        ' reordered. The target's collection Index is then looked up again.
        Dim i_colDispInd = CInt(Columns(CurrentCell.ColumnIndex).DisplayIndex)
        Dim i_VSCol = Me.getColumnByDisplayOrder(i_colDispInd - 1)
        Dim i_colInd As Integer = -1
        ' With no column to the left, i_colInd stays -1 and no move is made.
        If Not i_VSCol Is Nothing Then
            i_colInd = i_VSCol.Index
        End If
        If i_colInd >= 0 Then
            ' FullRowSelect is not handled: a whole-row selection has no column position to shift.
            Select Case SelectionMode
                Case DataGridViewSelectionMode.CellSelect
                    CellSelectionChange(CurrentCell.RowIndex, i_colInd)
                Case DataGridViewSelectionMode.FullColumnSelect
                    ColumnSelectionChange(i_colInd)
            End Select
        End If
    End Sub

    Public Sub MoveColumnRight()
        ' Mirror of MoveColumnLeft. ColumnCount acts as the "no target" value instead of -1,
        ' because valid indexes are always below it.
        Dim i_colDispInd = CInt(Columns(CurrentCell.ColumnIndex).DisplayIndex)
        Dim i_VSCol = Me.getColumnByDisplayOrder(i_colDispInd + 1)
        Dim i_colInd As Integer = ColumnCount
        ' With no column to the right, i_colInd stays ColumnCount and no move is made.
        If Not i_VSCol Is Nothing Then
            i_colInd = i_VSCol.Index
        End If

        If i_colInd < ColumnCount Then
            Select Case SelectionMode
                Case DataGridViewSelectionMode.CellSelect
                    CellSelectionChange(CurrentCell.RowIndex, i_colInd)
                Case DataGridViewSelectionMode.FullColumnSelect
                    ColumnSelectionChange(i_colInd)
            End Select
        End If
    End Sub

    ''' <summary>
    '''   Indique si la ligne p_intRowNum est sélectionnée.
    '''   Uniquement en FullRowSelect.
    ''' </summary>
    Public Function isRowSelected(p_intRowNum As Integer) As Boolean
        If Me.SelectionMode = DataGridViewSelectionMode.FullRowSelect Then
            ' ContainsValue searches the stored values, not the keys, so the dictionary's keys
            ' play no part in the answer.
            Return Me._SelectedRows.ContainsValue(p_intRowNum)
        Else
            Return False
        End If
    End Function

    ''' <summary>
    '''   Indique si la cellule (p_intRowNum, p_intColNum) est sélectionnée.
    '''   Uniquement en CellSelect.
    ''' </summary>
    Public Function isCellSelected(p_intRowNum As Integer, p_intColNum As Integer) As Boolean
        If Me.SelectionMode = DataGridViewSelectionMode.CellSelect Then
            ' A new coordinate is built to compare against. A stored cell matches only when the
            ' coordinate type's equality finds the same Row and Column.
            Dim p_Ind As New sDataGridViewCellCoordinate
            p_Ind.Column = p_intColNum
            p_Ind.Row = p_intRowNum
            Return Me._SelectedCells.ContainsValue(p_Ind)
        Else
            Return False
        End If
    End Function
    ''' <summary>
    '''   Indique si la colonne p_intColNum est sélectionnée.
    '''   Uniquement en FullColumnSelect.
    ''' </summary>
    Public Function isColumnSelected(p_intColNum As Integer) As Boolean
        If Me.SelectionMode = DataGridViewSelectionMode.FullColumnSelect Then
            ' Shares _SelectedRows with isRowSelected. It holds column numbers in FullColumnSelect and
            ' row numbers in FullRowSelect, so its values only make sense under the current
            ' SelectionMode.
            Return Me._SelectedRows.ContainsValue(p_intColNum)
        Else
            Return False
        End If
    End Function


    Private Sub CellSelectionChanged()
    End Sub


    Public Overloads Sub ClearSelection()
        ' The control's own selection record is cleared first, then the base grid's highlight, so
        ' the two never disagree. Update then repaints at once instead of waiting for the next
        ' paint message.
        Me.DesactiverSelection(eDataGridViewTypeSelection.Tout, True)
        MyBase.ClearSelection()
        Update()
    End Sub

    Public Sub InvertSelection()
        ' Update forces the inverted state to be drawn immediately.
        Me.InvertCellsSelection()
        Update()
    End Sub
    Protected Overloads Sub ClearSelection(p_intRow As Integer, p_intColumns As Integer, p_blnException As Boolean)
        p_blnException = False
        ' Clears the control's own record before the base call, the same order as the public
        ' overload.
        Me.DesactiverSelection(eDataGridViewTypeSelection.Tout, True)
        MyBase.ClearSelection(p_intColumns, p_intRow, p_blnException)
        Update()
    End Sub


    ''' <summary>
    ''' Returns the smallest row and the smallest column among the selected cells, each taken on its
    ''' own. With cells (2,5) and (4,1) selected, the result is row 2, column 1. With nothing
    ''' selected, both stay Int32.MaxValue.
    ''' </summary>
    Public Function getFirstCellSelected() As sDataGridViewCellCoordinate
        Dim coord As New sDataGridViewCellCoordinate
        coord.Column = Int32.MaxValue
        coord.Row = Int32.MaxValue

        ' Each selected cell is cast to VsDataGridViewCell. The loop assumes the grid holds only
        ' that cell type.
        For Each current As VsDataGridViewCell In Me.SelectedCells
            If current.ColumnIndex < coord.Column Then
                coord.Column = current.ColumnIndex
            End If
            If current.RowIndex < coord.Row Then
                coord.Row = current.RowIndex
            End If
        Next
        Return coord
    End Function

    Public Sub [Select](p_RowIndex As Integer)
        ' An index outside 0..RowCount-1 is ignored silently. In that case no field or selection
        ' record changes.
        If p_RowIndex >= 0 AndAlso p_RowIndex < Me.RowCount Then
            Me.Rows(p_RowIndex).Selected = True
            ' bgp and bgq both take the selected row index. UnSelect puts them back to -1.
            Me.bgp = p_RowIndex
            Me.bgq = p_RowIndex
            ' Keeps _SelectedRows in step with the base Selected flag, so isRowSelected agrees
            ' with what is drawn.
            Me.RowSelectionAdd(p_RowIndex)
        End If
    End Sub

    Public Sub UnSelect(p_RowIndex As Integer)
        If p_RowIndex >= 0 AndAlso p_RowIndex < Me.RowCount Then
            Me.Rows(p_RowIndex).Selected = False
            Me.bgp = -1
            Me.bgq = -1
            Me.RowSelectionRemove(p_RowIndex)
        End If
    End Sub

    Public Function GetDisplayIndexTable() As Integer()

        ' Sized to the column count. This relies on the DisplayIndex values being exactly
        ' 0..Count-1, each used once.
        Dim t_tabTemp(Me.Columns.Count - 1) As Integer
        For i As Integer = 0 To Me.Columns.Count - 1
            ' Builds the inverse map, from display position to column index. Columns 0, 1, 2
            ' with DisplayIndex 2, 0, 1 give {1, 2, 0}. With no columns the array is empty.
            ' The result is also kept in _DisplayIndexTable.
            t_tabTemp(CInt(Me.Columns(i).DisplayIndex)) = i
        Next i
        Me._DisplayIndexTable = t_tabTemp
        Return t_tabTemp
    End Function

    Public Function GetVisibleColumnsCount() As Integer
        ' Adds up two separate sets. The first loop counts row-header columns whose ExportVisible
        ' is set. The second counts grid columns whose Visible is set. Header columns are added to
        ' the grid hidden, so the second loop does not count them again.
        Dim work As Integer = 0
        For Each c As VSDataGridViewColumn In Me.RowTemplate.HeaderCell.Columns.Values
            If c.ExportVisible Then
                work += 1
            End If
        Next
        For i = 0 To Me.Columns.Count - 1
            If (Me.Columns(i)).Visible Then
                work += 1
            End If
        Next
        Return work
    End Function

    Public Sub PrintPage(e As PrintPageEventArgs)
        ' Starts at the top-left of the page margins with a line limit of 0, the True flag and
        ' scale 1.
        Me.PrintGridPage(e, New Point(e.MarginBounds.X, e.MarginBounds.Y), 0, True, 1.0F)
    End Sub

    Public Sub PrintFrame(e As PrintPageEventArgs, p_Location As Point, p_MaxLines As Integer)
        ' Prints at a caller-chosen point with a caller-chosen line limit and passes False where
        ' PrintPage passes True. The scale is 1.
        Me.PrintGridPage(e, p_Location, p_MaxLines, False, 1.0F)
    End Sub

    Public Sub PrintPage(e As PrintPageEventArgs, p_Echelle As Single)
        ' Same as the one-argument PrintPage, but the caller chooses the scale.
        Me.PrintGridPage(e, New Point(e.MarginBounds.X, e.MarginBounds.Y), 0, True, p_Echelle)
    End Sub

    Public Sub PrintFrame(e As PrintPageEventArgs, p_Location As Point, p_MaxLines As Integer, p_Echelle As Single)
        ' Same as the three-argument PrintFrame, but the caller chooses the scale.
        Me.PrintGridPage(e, p_Location, p_MaxLines, False, p_Echelle)
    End Sub


    Public Sub ExportExcel()
        ' Passes mode 0 with an empty path. ExportExcelData passes mode 1 and a file name.
        Me.bExportExcel(0, "")
    End Sub

    ''' <summary>
    ''' Only this entry point returns bExportExcel's result; ExportExcel discards it.
    ''' </summary>
    Public Function ExportExcelData(p_Fichier As String) As Boolean
        Return Me.bExportExcel(1, p_Fichier)
    End Function


    Public Function AddGroup(p_strNom As String, p_strLibelle As String) As Integer
        Dim group As New VSDatagridViewHeaderGroup(p_strNom, p_strLibelle)
        ' The group number is the count plus one, used both as NumGroup and as the dictionary key.
        ' With two groups already present, the new one gets 3, and 3 is returned, because Count is
        ' read after Add.
        group.NumGroup = CShort(Me._Groupes.Count + 1)
        Me._Groupes.Add(Me._Groupes.Count + 1, group)
        Return Me._Groupes.Count
    End Function


    Public Function AddColumnBascule(p_strNom As String, p_strChamp As String, p_eType As eTextBoxColumnType, Optional p_intLargeur As Integer = 100, Optional p_blnReadOnly As Boolean = True, Optional p_List As List(Of VSDataGridViewItemDataSource) = Nothing) As VSDataGridViewColumn
        ' Each AddColumnX helper only fixes the entry kind. The overloads that also take
        ' p_numGroup pass it on, and the others leave group 0, which means no group.
        Return Me.AddColumn(p_strNom, p_strChamp, p_eType, eDataGridViewTypeSaisie.Bascule, p_intLargeur, p_blnReadOnly, p_List)
    End Function

    Public Function AddColumnBascule(p_strNom As String, p_strChamp As String, p_eType As eTextBoxColumnType, Optional p_intLargeur As Integer = 100, Optional p_blnReadOnly As Boolean = True, Optional p_List As List(Of VSDataGridViewItemDataSource) = Nothing, Optional p_numGroup As Integer = 0) As VSDataGridViewColumn
        Return Me.AddColumn(p_strNom, p_strChamp, p_eType, eDataGridViewTypeSaisie.Bascule, p_intLargeur, p_blnReadOnly, p_List, p_numGroup)
    End Function

    Public Function AddColumnTreeView(p_strNom As String, p_strChamp As String, p_eType As eTextBoxColumnType, Optional p_intLargeur As Integer = 100, Optional p_blnReadOnly As Boolean = True, Optional p_List As List(Of VSDataGridViewItemDataSource) = Nothing) As VSDataGridViewColumn
        Return Me.AddColumn(p_strNom, p_strChamp, p_eType, eDataGridViewTypeSaisie.TreeView, p_intLargeur, p_blnReadOnly, p_List)
    End Function

    Public Function AddColumnTreeView(p_strNom As String, p_strChamp As String, p_eType As eTextBoxColumnType, Optional p_intLargeur As Integer = 100, Optional p_blnReadOnly As Boolean = True, Optional p_List As List(Of VSDataGridViewItemDataSource) = Nothing, Optional p_numGroup As Integer = 0) As VSDataGridViewColumn
        Return Me.AddColumn(p_strNom, p_strChamp, p_eType, eDataGridViewTypeSaisie.TreeView, p_intLargeur, p_blnReadOnly, p_List, p_numGroup)
    End Function

    Public Function AddColumnList(p_strNom As String, p_strChamp As String, p_eType As eTextBoxColumnType, Optional p_intLargeur As Integer = 100, Optional p_blnReadOnly As Boolean = True, Optional p_List As List(Of VSDataGridViewItemDataSource) = Nothing) As VSDataGridViewColumn
        Return Me.AddColumn(p_strNom, p_strChamp, p_eType, eDataGridViewTypeSaisie.Liste, p_intLargeur, p_blnReadOnly, p_List)
    End Function

    Public Function AddColumnList(p_strNom As String, p_strChamp As String, p_eType As eTextBoxColumnType, Optional p_intLargeur As Integer = 100, Optional p_blnReadOnly As Boolean = True, Optional p_List As List(Of VSDataGridViewItemDataSource) = Nothing, Optional p_numGroup As Integer = 0) As VSDataGridViewColumn
        Return Me.AddColumn(p_strNom, p_strChamp, p_eType, eDataGridViewTypeSaisie.Liste, p_intLargeur, p_blnReadOnly, p_List, p_numGroup)
    End Function

    Public Function AddColumnComboBox(p_strNom As String, p_strChamp As String, p_eType As eTextBoxColumnType, Optional p_intLargeur As Integer = 100, Optional p_blnReadOnly As Boolean = True, Optional p_List As List(Of VSDataGridViewItemDataSource) = Nothing) As VSDataGridViewColumn
        Return Me.AddColumn(p_strNom, p_strChamp, p_eType, eDataGridViewTypeSaisie.ComboBox, p_intLargeur, p_blnReadOnly, p_List)
    End Function

    Public Function AddColumnComboBox(p_strNom As String, p_strChamp As String, p_eType As eTextBoxColumnType, Optional p_intLargeur As Integer = 100, Optional p_blnReadOnly As Boolean = True, Optional p_List As List(Of VSDataGridViewItemDataSource) = Nothing, Optional p_numGroup As Integer = 0) As VSDataGridViewColumn
        Return Me.AddColumn(p_strNom, p_strChamp, p_eType, eDataGridViewTypeSaisie.ComboBox, p_intLargeur, p_blnReadOnly, p_List, p_numGroup)
    End Function


    ''' <summary>
    '''   Ajoute une colonne d'entete.
    ''' </summary>
    ''' <param name="p_strLibelle">Libellé de la colonne d'entete</param>
    ''' <param name="p_strChamp">Nom du champ dans l'énumérateur de données</param>
    ''' <param name="p_eType">Type de la colonne d'entete</param>
    ''' <param name="p_intLargeur">Largeur de la colonne d'entete</param>
    ''' <returns>Colonne d'entete ajoutée</returns>
    Public Function AddHeaderColumn(p_strLibelle As String, p_strChamp As String, p_eType As eTextBoxColumnType, p_intLargeur As Integer) As VSDataGridViewColumn
        ' Built through AddColumn, so the header column is also in the grid's Columns collection.
        ' It is then hidden and locked, so it is shown only through the row header.
        Dim col = Me.AddColumn(p_strLibelle, p_strChamp, p_eType, eDataGridViewTypeSaisie.Standard, p_intLargeur, True, Nothing)
        col.Visible = False
        col.Selectable = False
        col.ReadOnly = True
        col.Resizable = DataGridViewTriState.NotSet
        ' The position passed is the current list count, so each header column is appended after
        ' the ones before it.
        Me.RowTemplate.HeaderCell.AddColumn(col, CShort(Me.RowTemplate.HeaderCell.List.Count))
        ' The first header column replaces the default row-header width, and later ones add to it.
        ' Widths 80 then 50 give 80, then 130.
        If Me.RowTemplate.HeaderCell.List.Count = 1 Then
            Me.RowHeadersWidth = col.Width
        Else
            Me.RowHeadersWidth += col.Width
        End If
        Return col
    End Function

    Public Function AddHeaderColumn(p_strLibelle As String, p_strChamp As String, p_eType As eTextBoxColumnType, p_intLargeur As Integer, p_strFormat As String) As VSDataGridViewColumn
        Dim col = Me.AddColumn(p_strLibelle, p_strChamp, p_eType, eDataGridViewTypeSaisie.Standard, p_intLargeur, True, Nothing)
        col.Visible = False
        col.Selectable = False
        col.ReadOnly = True
        col.Resizable = DataGridViewTriState.NotSet
        ' Same steps as the four-argument overload. The format is also set on the column and then,
        ' after registration, on its header cell's style.
        col.Format = p_strFormat
        Me.RowTemplate.HeaderCell.AddColumn(col, CShort(Me.RowTemplate.HeaderCell.List.Count))
        If Me.RowTemplate.HeaderCell.List.Count = 1 Then
            Me.RowHeadersWidth = col.Width
        Else
            Me.RowHeadersWidth += col.Width
        End If
        col.GetHeaderCell.Style.Format = p_strFormat
        Return col
    End Function

    Public Function AddColumn(p_strLibelle As String, p_strChamp As String, p_eType As eTextBoxColumnType, p_intLargeur As Integer, p_blnReadOnly As Boolean, p_NumGroup As Short, Optional p_List As List(Of VSDataGridViewItemDataSource) = Nothing) As VSDataGridViewColumn
        ' The Short group number is widened to Integer so that the call resolves to the full
        ' overload.
        Return Me.AddColumn(p_strLibelle, p_strChamp, p_eType, eDataGridViewTypeSaisie.Standard, p_intLargeur, p_blnReadOnly, p_List, CInt(p_NumGroup))
    End Function

    Public Function AddColumn(p_strLibelle As String, p_strChamp As String, p_eType As eTextBoxColumnType, p_intLargeur As Integer, Optional p_blnReadOnly As Boolean = True, Optional p_List As List(Of VSDataGridViewItemDataSource) = Nothing) As VSDataGridViewColumn
        ' Group 0 means no group, because the full overload only looks up numbers above 0.
        Return Me.AddColumn(p_strLibelle, p_strChamp, p_eType, eDataGridViewTypeSaisie.Standard, p_intLargeur, p_blnReadOnly, p_List, CInt(0))
    End Function

    ''' <summary>
    '''   Ajoute une colonne.
    ''' </summary>
    ''' <param name="p_strLibelle">Libellé de la colonne</param>
    ''' <param name="p_strChamp">Nom du champ dans l'énumérateur de données</param>
    ''' <param name="p_eType">Type de la colonne</param>
    ''' <param name="p_TypeSaisie">Type de saisie de la colonne</param>
    ''' <param name="p_intLargeur">Largeur de la colonne</param>
    ''' <param name="p_blnReadOnly">Lecture seulement</param>
    ''' <param name="p_List">Valeurs de la liste déroulante</param>
    ''' <param name="p_NumGroup">Groupe de colonne</param>
    ''' <returns>Colonne ajoutée</returns>
    Public Function AddColumn(p_strLibelle As String, p_strChamp As String, p_eType As eTextBoxColumnType, Optional p_TypeSaisie As eDataGridViewTypeSaisie = eDataGridViewTypeSaisie.Standard,
                              Optional p_intLargeur As Integer = 100, Optional p_blnReadOnly As Boolean = True, Optional p_List As List(Of VSDataGridViewItemDataSource) = Nothing, Optional p_NumGroup As Integer = 0) As VSDataGridViewColumn


        Dim Column As VSDataGridViewColumn = Nothing
        Dim curGroup As VSDatagridViewHeaderGroup = Nothing
        ' bih is True while the column is being built and set back to False just before returning.
        bih = True

        ' If Columns is Nothing, nothing is built and Nothing is returned.
        If Not Columns Is Nothing Then
            ' The value type picks the column class. Only String and Text use p_TypeSaisie to
            ' choose a combo, list or tree column. Integer uses it only to choose the image
            ' column. Every other type ignores it.
            Select Case p_eType
                Case eTextBoxColumnType.String, eTextBoxColumnType.Text
                    Select Case p_TypeSaisie
                        Case eDataGridViewTypeSaisie.Standard
                            Column = New VsDataGridViewTextBoxColumn()
                        Case eDataGridViewTypeSaisie.ComboBox
                            Column = New VsDataGridViewComboBoxColumn()
                        Case eDataGridViewTypeSaisie.Liste
                            Column = New VsDataGridViewListeColumn()
                        Case eDataGridViewTypeSaisie.TreeView
                            Column = New VsDataGridViewTreeViewColumn()
                        Case Else
                            Column = New VsDataGridViewTextBoxColumn()
                    End Select
                    Column.ColumnType = p_eType
                    Column.ValueType = GetType(String)

                Case eTextBoxColumnType.Boolean
                    Column = New VsDataGridViewCheckBoxColumn
                    Column.ColumnType = p_eType
                    Column.ValueType = GetType(Boolean)

                Case eTextBoxColumnType.Date
                    Column = New VsDataGridViewDateTimeColumn
                    Column.ColumnType = p_eType
                    Column.ValueType = GetType(DateTime)

                Case eTextBoxColumnType.DateTime
                    Column = New VsDataGridViewDateTimeColumn
                    Column.ColumnType = p_eType
                    Column.ValueType = GetType(DateTime)

                Case eTextBoxColumnType.MinTimeSpan
                    Column = New VsDataGridViewDateTimeColumn
                    Column.ColumnType = p_eType
                    Column.ValueType = GetType(TimeSpan)
                    ' The "t" standard format shows a short time on the header cell.
                    Column.HeaderCell.Style.Format = "t"
                Case eTextBoxColumnType.TimeSpan
                    Column = New VsDataGridViewDateTimeColumn
                    Column.ColumnType = p_eType
                    Column.ValueType = GetType(TimeSpan)
                Case eTextBoxColumnType.IntTimeSpan
                    Column = New VsDataGridViewDateTimeColumn
                    Column.ColumnType = p_eType
                    Column.ValueType = GetType(Integer)

                Case eTextBoxColumnType.Decimal
                    Column = New VsDataGridViewTextBoxColumn()
                    Column.ColumnType = p_eType
                    Column.ValueType = GetType(Decimal)
                    ' Decimal and Pourcent columns both start with 2 decimal digits. Pourcent also
                    ' gets a "%" unit on the right.
                    Column.DecimalDigits = 2

                Case eTextBoxColumnType.Integer
                    Select Case p_TypeSaisie
                        Case eDataGridViewTypeSaisie.ImageComboBox
                            Column = New VsDataGridViewTextImageColumn
                        Case Else
                            Column = New VsDataGridViewTextBoxColumn()
                    End Select
                    Column.ColumnType = p_eType
                    Column.ValueType = GetType(Integer)

                Case eTextBoxColumnType.Pourcent
                    Column = New VsDataGridViewTextBoxColumn()
                    Column.ColumnType = p_eType
                    Column.ValueType = GetType(Decimal)
                    Column.DecimalDigits = 2
                    Column.RightUnit = "%"

                Case Else
                    Column = New VsDataGridViewTextBoxColumn()
                    Column.ColumnType = p_eType
                    Column.ValueType = GetType(String)
            End Select

            ' An unknown group number is not an error: curGroup stays Nothing, and the column is
            ' left without a group.
            If p_NumGroup > 0 AndAlso Me._Groupes.ContainsKey(p_NumGroup) Then
                curGroup = Me._Groupes.Item(p_NumGroup)
            End If
            Column.Name = p_strLibelle
            Column.DataPropertyName = p_strChamp
            If p_eType = eTextBoxColumnType.Integer Then
                ' Called after Name and DataPropertyName are set, and before the width and
                ' read-only settings below.
                InitIntegerColumn(Column)
            End If
            If p_TypeSaisie = eDataGridViewTypeSaisie.Bascule Then
                Column.Bascule = True
            End If
            Column.HeaderText = p_strLibelle
            Column.ReadOnly = p_blnReadOnly
            ' The width never goes below MinimumWidth. A width of 0 becomes the column's
            ' MinimumWidth.
            Column.Width = Math.Max(p_intLargeur, Column.MinimumWidth)
            Column.ColumnType = p_eType
            'modif 20oct2016 Par défaut toutes les colonnes sont triables
            ' cas par cas dans chaque appel on peut recoder la propriété sur false apr la suite si besoin.
            Column.SortMode = DataGridViewColumnSortMode.Automatic
            Column.GetHeaderCell().DrawTextVertical = False
            Column.GetHeaderCell().AddButtonVisible = False
            If Not curGroup Is Nothing Then
                ' A grouped column's header cell is registered with its group and also points back
                ' to it through Groupe. For an ungrouped column, Groupe is set to Nothing.
                curGroup.AddColumn(Column.GetHeaderCell)
            End If
            Column.GetHeaderCell.Groupe = curGroup
            Me.Columns.Add(Column)
            ' Read after Columns.Add, because the grid assigns DisplayIndex when the column joins
            ' the collection.
            Column.OriginalDisplayIndex = CInt(Column.DisplayIndex)
            Column.ToolTipText = String.Empty
            Column.List = p_List
            ' Cell tooltips are switched off for the whole grid each time a column is added.
            Me.ShowCellToolTips = False
            Column.Resizable = DataGridViewTriState.True
        End If
        bih = False
        Return Column
    End Function

    Public Function Reset() As Boolean
        ' Selection is cleared first, while rows and columns still exist for DesactiverSelection
        ' and the base call to work on.
        Me.ClearSelection()
        Me.Datasource = Nothing
        Me.Rows.Clear()
        Me.Groupes.Clear()
        Me.Columns.Clear()

        ' True also invalidates child controls, so any open editing control is redrawn as well.
        Me.Invalidate(True)

        RaiseEvent Reseted(Me, EventArgs.Empty)
        ' Always returns True. Listeners learn of the reset through the Reseted event.
        Return True
    End Function

    Private Function GetMaxColumnHeaderHeight() As Integer
        Dim maxHeight As Integer = 0
        For Each col As VSDataGridViewColumn In Me.Columns
            ' Takes the tallest preferred header height among all columns, hidden ones included.
            Dim colSize As Size = col.HeaderCell.PreferredSize
            maxHeight = System.Math.Max(colSize.Height, maxHeight)
        Next
        If GroupExiste() Then
            ' Leaves 30 extra pixels for the group band. A tallest header of 22 gives 52 when
            ' groups exist.
            maxHeight += 30
        End If
        Return maxHeight
    End Function

    Private Sub AutoSizeColumnWidths()
        For Each current As VSDataGridViewColumn In Me.Columns
            If Not current.Visible Then
                Continue For
            ElseIf current.AutoSizeWidth Then
                ' The True argument asks for the width at the row's fixed height. Fill columns get
                ' no padding; every other mode gets 10 pixels, so 60 becomes 70.
                Dim rawWidth As Integer = current.GetPreferredWidth(current.AutoSizeMode, True)
                If current.AutoSizeMode <> DataGridViewAutoSizeColumnMode.Fill Then
                    rawWidth += 10
                End If
                ' The width only changes when the measure exceeds MinimumWidth. Otherwise the
                ' current width is kept, even if it is larger than the measure.
                If current.MinimumWidth < rawWidth Then
                    current.Width = rawWidth
                End If
            End If
        Next
    End Sub

    Public Function GroupExiste() As Boolean
        ' A Nothing dictionary counts as "no groups", so callers need no null check of their own.
        If Not Me._Groupes Is Nothing Then
            If Me._Groupes.Count > 0 Then
                Return True
            End If
        End If

        Return False
    End Function


    Public Shadows ReadOnly Property Columns(p_Index As Integer) As VSDataGridViewColumn
        Get
            ' Every column is cast to VSDataGridViewColumn. A column of any other type makes CType
            ' throw InvalidCastException.
            Return CType(MyBase.Columns(p_Index), VSDataGridViewColumn)
        End Get
    End Property

    Public Shadows ReadOnly Property Columns(p_Name As String) As VSDataGridViewColumn
        Get
            ' By name, the base lookup gives Nothing for an unknown name, and CType passes that
            ' Nothing on unchanged.
            Return CType(MyBase.Columns(p_Name), VSDataGridViewColumn)
        End Get
    End Property


    Private Sub ContextMenu_Opening(c As Object, e As EventArgs)
        ' Only menus that have items are moved. An empty menu keeps its position.
        Dim cm = CType(c, ContextMenuStrip)
        If cm.Items.Count <> 0 Then
            Dim curScreen As Screen = Screen.FromPoint(Me.PointToScreen(cm.Location))

            Dim maxWidth As Integer = 0
            For Each current As Object In cm.Items
                ' Each item's Width is read late-bound through Object. The widest item plus 10
                ' pixels is used as the menu width.
                maxWidth = Math.Max(current.Width, maxWidth)
            Next
            maxWidth += 10
            Dim menuRight As Integer = Me.PointToScreen(cm.Location).X + maxWidth
            Dim maxX As Integer = curScreen.Bounds.Right
            ' First case: the menu's own X plus its width reaches the screen's right edge. For
            ' example, with right edge 1920, X 1800 and width 200, Left becomes 1920 - 200 - 10 =
            ' 1710.
            If cm.Location.X + maxWidth >= maxX Then
                cm.Left = maxX - maxWidth - 10
            ElseIf menuRight > maxX Then
                cm.Left = cm.Left - (menuRight - maxX)
            End If
        End If
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        ' Passes straight to the base painting, with no extra drawing.
        MyBase.OnPaint(e)
    End Sub

    Protected Overrides Sub OnInvalidated(e As System.Windows.Forms.InvalidateEventArgs)
        ' Passes straight to the base, adding nothing.
        MyBase.OnInvalidated(e)
    End Sub

End Class
