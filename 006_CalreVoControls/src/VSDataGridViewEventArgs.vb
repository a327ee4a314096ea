''' <summary>
''' The event arguments VSDataGridView raises its own events with. Each keeps only what the
''' handlers read; the other arguments the grid passes are taken and not kept.
''' </summary>

''' <summary>A cell whose value was changed (DataModified). No handler reads the cell or its old value.</summary>
Public Class VSDataGridViewCellModifiedEventArg
    Inherits EventArgs

    Public Sub New(ByVal p_ColumnIndex As Integer, ByVal p_RowIndex As Integer, Optional ByVal p_OldValue As Object = Nothing)
    End Sub
End Class

''' <summary>The code picked in a list or tree cell (CodeChanged). No handler reads the cell or the code.</summary>
Public Class VSDatagridViewCodeChangedEventArg
    Inherits EventArgs

    Public Sub New(ByVal p_ColumnIndex As Integer, ByVal p_RowIndex As Integer, ByVal p_Code As Object)
    End Sub
End Class

''' <summary>Asks the handlers for the list a list cell offers (GetSourceList): they fill p_List.</summary>
Public Class VSDataGridViewListEventArg
    Inherits EventArgs

    Public p_List As List(Of VSDataGridViewItemDataSource)

    Public Sub New(ByVal p_intColumn As Integer, ByVal p_intRow As Integer, ByVal p_oList As List(Of VSDataGridViewItemDataSource))
        p_List = p_oList
    End Sub
End Class

''' <summary>One pasted value and where it went.</summary>
Public Structure sDataGridViewPaste
    Public Row As Integer
    Public Column As Integer
    Public Value As Object
End Structure

''' <summary>The cells one paste wrote (CollerTerminer).</summary>
Public Class vsDataGridViewPasted
    Inherits EventArgs

    Private m_Liste As New List(Of sDataGridViewPaste)

    Public ReadOnly Property Liste() As List(Of sDataGridViewPaste)
        Get
            Return m_Liste
        End Get
    End Property
End Class

''' <summary>The context menu about to open on the grid, and the cell it was asked for (ContextMenuShow).</summary>
Public Class VSDataGridViewContextMenuEventArg
    Inherits EventArgs

    Private m_ContextMenu As ContextMenuStrip
    Private m_ColumnIndex As Integer
    Private m_RowIndex As Integer

    Public Sub New(ByVal p_ContextMenu As ContextMenuStrip, ByVal p_HitType As DataGridViewHitTestType, ByVal p_ColumnIndex As Integer, ByVal p_RowIndex As Integer, ByVal p_Value As Object)
        m_ContextMenu = p_ContextMenu
        m_ColumnIndex = p_ColumnIndex
        m_RowIndex = p_RowIndex
    End Sub

    Public ReadOnly Property ContextMenu() As ContextMenuStrip
        Get
            Return m_ContextMenu
        End Get
    End Property

    Public ReadOnly Property ColumnIndex() As Integer
        Get
            Return m_ColumnIndex
        End Get
    End Property

    Public ReadOnly Property RowIndex() As Integer
        Get
            Return m_RowIndex
        End Get
    End Property
End Class

''' <summary>A cell about to be painted (CellFormating): handlers read its row and may change its style.</summary>
Public Class VSDataGridViewCellFormatEventArg
    Inherits EventArgs

    Private m_RowIndex As Integer
    Private m_CellStyle As DataGridViewCellStyle

    Public Sub New(ByVal p_Cell As DataGridViewCell, ByVal p_ColumnIndex As Integer, ByVal p_RowIndex As Integer, ByVal p_Value As Object,
                   ByVal p_CellStyle As DataGridViewCellStyle, ByVal p_AdvancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal p_CellState As DataGridViewElementStates)
        m_RowIndex = p_RowIndex
        m_CellStyle = p_CellStyle
    End Sub

    Public ReadOnly Property RowIndex() As Integer
        Get
            Return m_RowIndex
        End Get
    End Property

    Public ReadOnly Property CellStyle() As DataGridViewCellStyle
        Get
            Return m_CellStyle
        End Get
    End Property
End Class

''' <summary>
''' A row header cell about to be painted (CellHeaderFormating): the whole header, or one column
''' shown in the header.
''' </summary>
Public Class VSDataGridViewRowHeaderCellFormatEventArg
    Inherits VSDataGridViewCellFormatEventArg

    Public Sub New(ByVal p_Cell As DataGridViewCell, ByVal p_ColumnIndex As Integer, ByVal p_RowIndex As Integer, ByVal p_Value As Object,
                   ByVal p_CellStyle As DataGridViewCellStyle, ByVal p_AdvancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal p_CellState As DataGridViewElementStates)
        MyBase.New(p_Cell, p_ColumnIndex, p_RowIndex, p_Value, p_CellStyle, p_AdvancedBorderStyle, p_CellState)
    End Sub
End Class

''' <summary>
''' What a drag started on a VSDataGridView carries: the column and the kind of place it started
''' from (the grid reads nothing else of it).
''' </summary>
Public Class VSDataGridViewDragEventArgs

    Private m_Column As Integer
    Private m_HitType As DataGridViewHitTestType

    Public Sub New(ByVal p_Grid As VSDataGridView, ByVal p_Row As Integer, ByVal p_Column As Integer, ByVal p_HitType As DataGridViewHitTestType,
                   ByVal p_Data As String, ByVal p_Rows As List(Of Integer), ByVal p_Externe As Boolean)
        m_Column = p_Column
        m_HitType = p_HitType
    End Sub

    Public ReadOnly Property Column() As Integer
        Get
            Return m_Column
        End Get
    End Property

    Public ReadOnly Property HitType() As DataGridViewHitTestType
        Get
            Return m_HitType
        End Get
    End Property
End Class
