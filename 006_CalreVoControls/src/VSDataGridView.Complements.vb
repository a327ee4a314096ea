Imports System.ComponentModel

''' <summary>
''' Members of VSDataGridView its pieces call and none of them holds: the row indexer, the
''' selection, drag and export helpers, and the export texts.
''' </summary>
Partial Public Class VSDataGridView

#Region "Variables"
    ' Texts written above the data by the Excel export (title, sheet name, footer); empty by default.
    Private txt_ExcelHeader As String = ""
    Private txt_ExcelFeuille As String = ""
    Private txt_ExcelFooter As String = ""

    ' Status texts of the OpenOffice export, and the markers of the first and last record numbers
    ' in _ProgressBar_ProgressValue_FromRecordCount.
    Private _ProgressBar_ProgressValue_FromColumnHeader As String = "Column headers"
    Private _ProgressBar_ProgressValue As String = "Records"
    Private _ProgressBar_Save As String = "Saving"
    Private Const gs_RecordNumberMin As String = "{0}"
    Private Const gs_RecordNumberMax As String = "{1}"

    ' Column of the last mouse down, whose Ctrl/Shift anchor ClearMultiSelectRight resets on a
    ' click in another column.
    Private m_LastMouseDownColumn As Integer = -1
    ' Frame drawn under the mouse while a row is dragged over the grid (screen coordinates).
    Private m_RectDrag As Rectangle = Rectangle.Empty
#End Region

#Region "Rows"
    ''' <summary>The row p_RowIndex of the grid, so that Me(row)(column) is a cell.</summary>
    Default Public Overloads ReadOnly Property Item(ByVal p_RowIndex As Integer) As VSDataGridViewRow
        Get
            Return CType(MyBase.Rows(p_RowIndex), VSDataGridViewRow)
        End Get
    End Property

    ''' <summary>
    ''' Data rows of the grid, the new-row line left out.
    ''' </summary>
    Private Function f_DGV_GetRowsCount() As Integer
        If Me.AllowUserToAddRows AndAlso Me.RowCount > 0 Then
            Return Me.RowCount - 1
        End If
        Return Me.RowCount
    End Function

    ''' <summary>
    ''' Rows one printed page holds: the height of the page being printed, or of the grid when
    ''' nothing is printed, divided by the row height.
    ''' </summary>
    Private Function RowCountByPage() As Integer
        Dim l_Height As Integer
        If _PrintPageArgs IsNot Nothing Then
            l_Height = _PrintPageArgs.MarginBounds.Height
        Else
            l_Height = Me.ClientSize.Height - Me.ColumnHeadersHeight
        End If
        If Me.RowTemplate.Height <= 0 Then Return 0
        Return Math.Max(0, l_Height \ Me.RowTemplate.Height)
    End Function
#End Region

#Region "Columns"
    ''' <summary>An integer column shows no decimals.</summary>
    Private Sub InitIntegerColumn(ByVal p_Column As VSDataGridViewColumn)
        p_Column.DecimalDigits = 0
    End Sub

    ''' <summary>
    ''' Height of the column headers: one line of the header font with its padding, two when
    ''' columns are grouped (the group titles take the upper line), and never less than 30.
    ''' </summary>
    Private Function CalculateColumnHeadersHeight() As Integer
        Dim l_Font As Font = Me.ColumnHeadersDefaultCellStyle.Font
        If l_Font Is Nothing Then l_Font = Me.Font
        Dim l_LineHeight As Integer = TextRenderer.MeasureText("Ag", l_Font).Height + 8
        If GroupExiste() Then l_LineHeight *= 2
        Return Math.Max(30, l_LineHeight)
    End Function

    ''' <summary>Ends a column move: the drag cursor goes and the move state is reset.</summary>
    Private Sub FinMovingColumn()
        If _MovingColumnState = 1 Then
            _MovingColumnState = -1
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>The cursor shown while a column header is dragged to a place it may take.</summary>
    Private Sub InitCursorDragColOK()
        mobCursorDragColOK = Cursors.Hand
    End Sub
#End Region

#Region "Selection"
    ''' <summary>
    ''' A click in another column than the last mouse down forgets the Ctrl/Shift row anchor;
    ''' -1 (a click outside the cells) forgets it in any case.
    ''' </summary>
    Private Sub ClearMultiSelectRight(ByVal p_ColumnIndex As Integer)
        If p_ColumnIndex = -1 OrElse p_ColumnIndex <> m_LastMouseDownColumn Then
            moLastCTRLMouseDownRow = -1
            moLastCTRLMouseDownEndRow = -1
        End If
        m_LastMouseDownColumn = p_ColumnIndex
    End Sub

    ''' <summary>Adds one cell to the selection of cells and marks it selected.</summary>
    Private Sub AjouteSelectionCellule(ByVal p_RowIndex As Integer, ByVal p_ColumnIndex As Integer)
        If p_RowIndex < 0 OrElse p_RowIndex >= Me.Rows.Count OrElse p_ColumnIndex < 0 OrElse p_ColumnIndex >= Me.Columns.Count Then
            Exit Sub
        End If
        Dim l_Cellule As New sDataGridViewCellCoordinate
        l_Cellule.Row = p_RowIndex
        l_Cellule.Column = p_ColumnIndex
        m_SelectedCellCount += 1
        _SelectedCells.Add(m_SelectedCellCount, l_Cellule)
        Me(p_RowIndex)(p_ColumnIndex).Selected = True
        mblnNouvSelection = True
    End Sub

    ''' <summary>Repaints the selected cells.</summary>
    Private Sub ImageCellule()
        For Each l_Cellule As sDataGridViewCellCoordinate In _SelectedCells.Values
            If l_Cellule.Row < Me.Rows.Count AndAlso l_Cellule.Column < Me.Columns.Count Then
                Me.InvalidateCell(l_Cellule.Column, l_Cellule.Row)
            End If
        Next
    End Sub

    ''' <summary>Unselects the cells of a row that is not in the selection of rows.</summary>
    Private Sub DeSelectionneLigneSuivante(ByVal p_RowIndex As Integer)
        For l_Col As Integer = 0 To Me.Columns.Count - 1
            If Me(p_RowIndex)(l_Col).Selected Then Me(p_RowIndex)(l_Col).Selected = False
        Next
    End Sub

    ''' <summary>Unselects the cells of a column that is not in the selection of columns.</summary>
    Private Sub DeselectioneColSuivante(ByVal p_ColumnIndex As Integer)
        For l_Row As Integer = 0 To Me.Rows.Count - 1
            If Me(l_Row)(p_ColumnIndex).Selected Then Me(l_Row)(p_ColumnIndex).Selected = False
        Next
    End Sub

    ''' <summary>Every cell changes state: selected cells are unselected and the others selected.</summary>
    Private Sub InvertCellsSelection()
        For l_Row As Integer = 0 To Me.Rows.Count - 1
            For l_Col As Integer = 0 To Me.Columns.Count - 1
                Me(l_Row)(l_Col).Selected = Not Me(l_Row)(l_Col).Selected
            Next
        Next
    End Sub
#End Region

#Region "Copy"
    ''' <summary>Copies again, from the current selection, a copy left pending while the rows moved.</summary>
    Private Sub CopierProgramme()
        Copier(Nothing)
    End Sub
#End Region

#Region "Context menu"
    ''' <summary>Starts a new group of items of the context menu (a separator after the items already there).</summary>
    Private Sub AddContextMenuSeparator()
        If _ContextMenu.Items.Count > 0 AndAlso Not TypeOf _ContextMenu.Items(_ContextMenu.Items.Count - 1) Is ToolStripSeparator Then
            _ContextMenu.Items.Add(New ToolStripSeparator)
        End If
    End Sub
#End Region

#Region "Drag and drop"
    ''' <summary>Row a dragged row is dropped at (see m_LigneActive).</summary>
    <Browsable(False)>
    Friend ReadOnly Property RowIndexDrop() As Integer
        Get
            Return m_LigneActive
        End Get
    End Property

    ''' <summary>True when the drop goes before RowIndexDrop, False after it.</summary>
    <Browsable(False)>
    Friend ReadOnly Property DropBeforeLine() As Boolean
        Get
            Return m_InsererAvant
        End Get
    End Property

    ''' <summary>Scrolls one row when the dragged row nears the top or the bottom of the rows.</summary>
    Private Sub DragOverScroll(ByVal p_Y As Integer)
        Dim l_Margin As Integer = Me.RowTemplate.Height
        If p_Y < Me.ColumnHeadersHeight + l_Margin Then
            If Me.FirstDisplayedScrollingRowIndex > 0 Then Me.FirstDisplayedScrollingRowIndex -= 1
        ElseIf p_Y > Me.ClientSize.Height - l_Margin Then
            If Me.FirstDisplayedScrollingRowIndex < Me.RowCount - 1 Then Me.FirstDisplayedScrollingRowIndex += 1
        End If
    End Sub

    ''' <summary>Draws the drag frame, the size of the drag box, under the mouse (erasing the last one).</summary>
    Private Sub DragOverRect(ByVal e As DragEventArgs)
        EffaceREctDrag()
        Dim l_Size As Size = If(m_DragBoxFromMouseDown.IsEmpty, SystemInformation.DragSize, m_DragBoxFromMouseDown.Size)
        m_RectDrag = New Rectangle(e.X - l_Size.Width \ 2, e.Y - l_Size.Height \ 2, l_Size.Width, l_Size.Height)
        ControlPaint.DrawReversibleFrame(m_RectDrag, Me.BackColor, FrameStyle.Dashed)
    End Sub

    ''' <summary>Erases the drag frame drawn last, if any.</summary>
    Private Sub EffaceREctDrag()
        If Not m_RectDrag.IsEmpty Then
            ControlPaint.DrawReversibleFrame(m_RectDrag, Me.BackColor, FrameStyle.Dashed)
            m_RectDrag = Rectangle.Empty
        End If
    End Sub
#End Region

#Region "Export"
    ''' <summary>
    ''' Reports an export step (ProcessingStep, through RaiseProcessingStep) with its message, Nothing being no
    ''' message; False when a handler cancelled the export.
    ''' </summary>
    Private Function bShowProgressBar(ByVal p_Percent As Integer, ByVal p_Message As String) As Boolean
        Return RaiseProcessingStep(p_Percent, If(p_Message, String.Empty))
    End Function

    ''' <summary>Fills the OpenOffice sheet with the grid, the number formats taken from its document.</summary>
    Private Function FillExportSheet(ByVal p_ServiceManager As Object, ByVal p_Document As Object, ByVal p_Sheet As Object) As Boolean
        Return f_OpenOffice_ExportDataGridView_WriteSheet(p_ServiceManager, p_Document.NumberFormats, p_Sheet)
    End Function

    ''' <summary>Key of a number format in an OpenOffice document, added when the document lacks it.</summary>
    Private Function f_Excel_GetFormatCode(ByVal p_NumberFormats As Object, ByVal p_Format As String) As Integer
        Dim l_Key As Integer = p_NumberFormats.queryKey(p_Format, Nothing, False)
        If l_Key = -1 Then
            l_Key = p_NumberFormats.addNew(p_Format, Nothing)
        End If
        Return l_Key
    End Function
#End Region

End Class
