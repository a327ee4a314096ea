Imports System.ComponentModel

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class VSDataGridView
    Inherits System.Windows.Forms.DataGridView

    'Dans le designer
    'Il faut rajouter 
    'Imports CalreVo.Controls
    'et remplacer 
    'Inherits System.Windows.Forms.DataGridView
    'par
    'Inherits VSDataGridView

    Private components As System.ComponentModel.IContainer

    Private m_PrintRowIndex As Integer
    Private m_PrintColumnIndex As Integer
    Private m_Separator As Char
    Private m_PrintPageArgs As System.Drawing.Printing.PrintPageEventArgs
    Private m_PrintPageNumber As Integer
    Private m_PrintTop As Integer
    Private m_PrintLeft As Integer
    Private m_PrintWidth As Integer
    Private m_PrintHeight As Integer
    Private m_PrintFirstPage As Boolean
    Private m_PrintArea As Rectangle
    Private m_ColumnWidths As Double()
    Private m_ColumnRatios As Double()
    Private m_IsPrinting As Boolean
    Private m_PrintPreview As Boolean
    Private m_PrintTitle As String
    Private m_PrintHeader As String
    Private m_PrintFooter As String
    Private m_CurrentValue As Object
    Private m_PreviousValue As Object
    Private m_IsEditing As Boolean
    Private m_IsLoading As Boolean
    Private m_CodeColumnName As String
    Private m_LabelColumnName As String
    Private m_SortColumnName As String
    Private m_FilterText As String
    Private m_SortAscending As Boolean
    Private m_FrozenColumnCount As Integer
    Private m_FrozenRowCount As Integer
    Private m_KeyColumnName As String
    Private m_Format As String
    Private m_SettingsName As String
    Private m_AutoSizeColumns As Boolean
    Private m_HeaderFont As Font
    Private m_SelectedIndexes As Integer()
    Private m_DataSourceObject As Object
    Private m_OldCode As String
    Private m_MouseDownLocation As Point
    Private m_MouseLocation As Point
    Private m_DragBox As Rectangle
    Private m_DragSize As Size
    Private m_DragEventArgs As VSDataGridViewDragEventArgs
    Private m_DragRowIndex As Integer
    Private m_DragColumnIndex As Integer
    Private m_IsDragging As Boolean
    Private m_HeaderGroups As VSDatagridViewHeaderGroupCollection
    Private m_ShowHeaderGroups As Boolean
    Private m_CopyCell As DataGridViewCell
    Private m_UndoRedo As Boolean
    Private m_AssociatedGrids As List(Of VSDataGridView)
    Private m_AllowUndoRedo As Boolean
    Private m_AllowCopy As Boolean
    Private m_AllowPaste As Boolean
    Private m_AllowDragDrop As Boolean
    Private m_AllowSort As Boolean
    Private m_AllowFilter As Boolean
    Private m_FilterColumnName As String
    Private m_FilterValue As String
    Private m_FilterBar As VSDataGridViewFilterBar
    Private m_ContextObject As Object
    Private m_ContextColumnName As String
    Private m_ShowContextMenu As Boolean
    Private m_ContextMenu As ContextMenuStrip
    Private m_CurrentHeaderGroup As VSDatagridViewHeaderGroup
    Private m_TypeSelection As eDataGridViewTypeSelection
    Private m_SelectedRows As SortedList(Of Integer, Integer)
    Private m_SelectedColumns As SortedList(Of Integer, Integer)
    Private m_SelectedCells As SortedList(Of Integer, sDataGridViewCellCoordinate)
    Private m_LastSelection As sDataGridViewLastSelection
    Private m_SelectionStart As sDataGridViewCellCoordinate
    Private m_IsSelecting As Boolean
    Private m_SelectingRows As Boolean
    Private m_SelectingColumns As Boolean
    Private m_SelectionChanged As Boolean
    Private m_VSColumns As VSDataGridViewColumnCollection
    Private m_CurrentRowIndex As Integer
    Private m_CurrentColumnIndex As Integer
    Private m_RowHeight As Integer
    Private m_ReadOnlyMode As Boolean
    Private m_Calculating As Boolean
    Private m_AutoCalculate As Boolean
    Private m_Modified As Boolean
    Private m_Reseting As Boolean
    Private m_HiddenColumns As List(Of String)
    Private m_ShowSumBar As Boolean
    Private m_SumBar As VSDataGridViewSumBar
    Private m_ShowFilterBar As Boolean
    Private m_ShowRowNumbers As Boolean
    Private m_AlternateRows As Boolean
    Private m_HighlightCurrentRow As Boolean
    Private m_BorderWidth As Short
    Private m_HoverCell As sDataGridViewCellCoordinate
    Private m_ShowGrid As Boolean
    Private m_ShowSelectionBorder As Boolean
    Private m_SelectionBorderColor As Color
    Private m_SelectionBorderWidth As Short
    Private m_AlternateRowColor As Color
    Private m_CurrentRowColor As Color
    Private m_IsInitialized As Boolean
    Private m_DisableEvents As Boolean
    Private m_IsResizing As Boolean
    Private m_IsMouseDown As Boolean
    Private m_IsColumnMoving As Boolean
    Private m_ResizeStart As Point
    Private m_ResizingColumn As Boolean
    Private m_ResizeColumnIndex As Integer
    Private m_PreviousCursor As Cursor
    Private m_ScrollRow As Integer
    Private m_ScrollColumn As Integer
    Private m_HorizontalOffset As Integer
    Private m_VerticalOffset As Integer
    Private m_RefreshTimer As Timer
    Private m_TimerTicks As Integer

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        CType(Me, ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'VsDataGridView
        '
        CType(Me, ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public Shadows Event DoubleClick As VSCellPositionEventHandler
    Public Event BackgroundDoubleClick As BackgroundDoubleClickEventHandler
    Public Event BackgroundRightClick As VSCellPositionEventHandler
    Public Event RightClick As VSCellPositionEventHandler
    Public Event LeftClick As VSCellPositionEventHandler
    Public Event ColumnHeaderRightClick As VSCellPositionEventHandler
    Public Event Calculate As CalculateEventHandler
    Public Event GetSourceList As GetSourceListEventHandler
    Public Event CodeChanged As CodeChangedEventHandler
    Public Event ContextMenuShow As ContextMenuShowEventHandler
    Public Event CellFormating As CellFormatingEventHandler
    Public Event CellHeaderFormating As CellHeaderFormatingEventHandler
    Public Event UserQueryUndo As UserQueryUndoEventHandler
    Public Event UserQueryRedo As UserQueryRedoEventHandler
    Public Event UserQueryPaste As UserQueryPasteEventHandler
    Public Event UserQueryCopy As UserQueryCopyEventHandler
    Public Event ProcessingStep As VSProcessingStepEventHandler
    Public Event Reseted As ResetedEventHandler
    Public Event DefaultSort As DefaultSortEventHandler
    Public Shadows Event DragDrop As VSDataGridViewDragEventHandler
End Class
