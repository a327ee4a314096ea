''' <summary>
''' The event arguments VSDataGridView raises its own events with.
''' </summary>

''' <summary>A cell whose value was changed (DataModified); OldValue is Nothing for a new value.</summary>
Public Class VSDataGridViewCellModifiedEventArg
    Inherits EventArgs

    Private m_ColumnIndex As Integer
    Private m_RowIndex As Integer
    Private m_OldValue As Object

    Public Sub New(ByVal p_ColumnIndex As Integer, ByVal p_RowIndex As Integer, Optional ByVal p_OldValue As Object = Nothing)
        m_ColumnIndex = p_ColumnIndex
        m_RowIndex = p_RowIndex
        m_OldValue = p_OldValue
    End Sub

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

    Public ReadOnly Property OldValue() As Object
        Get
            Return m_OldValue
        End Get
    End Property
End Class

''' <summary>The code picked in a list or tree cell (CodeChanged).</summary>
Public Class VSDatagridViewCodeChangedEventArg
    Inherits EventArgs

    Private m_ColumnIndex As Integer
    Private m_RowIndex As Integer
    Private m_Code As Object

    Public Sub New(ByVal p_ColumnIndex As Integer, ByVal p_RowIndex As Integer, ByVal p_Code As Object)
        m_ColumnIndex = p_ColumnIndex
        m_RowIndex = p_RowIndex
        m_Code = p_Code
    End Sub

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

    Public ReadOnly Property Code() As Object
        Get
            Return m_Code
        End Get
    End Property
End Class

''' <summary>Asks the handlers for the list a list cell offers (GetSourceList): they fill p_List.</summary>
Public Class VSDataGridViewListEventArg
    Inherits EventArgs

    Public p_Column As Integer
    Public p_Row As Integer
    Public p_List As List(Of VSDataGridViewItemDataSource)

    Public Sub New(ByVal p_intColumn As Integer, ByVal p_intRow As Integer, ByVal p_oList As List(Of VSDataGridViewItemDataSource))
        p_Column = p_intColumn
        p_Row = p_intRow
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

''' <summary>The context menu about to open on the grid, and where it was asked for (ContextMenuShow).</summary>
Public Class VSDataGridViewContextMenuEventArg
    Inherits EventArgs

    Private m_ContextMenu As ContextMenuStrip
    Private m_HitType As DataGridViewHitTestType
    Private m_ColumnIndex As Integer
    Private m_RowIndex As Integer
    Private m_Value As Object

    Public Sub New(ByVal p_ContextMenu As ContextMenuStrip, ByVal p_HitType As DataGridViewHitTestType, ByVal p_ColumnIndex As Integer, ByVal p_RowIndex As Integer, ByVal p_Value As Object)
        m_ContextMenu = p_ContextMenu
        m_HitType = p_HitType
        m_ColumnIndex = p_ColumnIndex
        m_RowIndex = p_RowIndex
        m_Value = p_Value
    End Sub

    Public ReadOnly Property ContextMenu() As ContextMenuStrip
        Get
            Return m_ContextMenu
        End Get
    End Property

    Public ReadOnly Property HitType() As DataGridViewHitTestType
        Get
            Return m_HitType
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

    Public ReadOnly Property Value() As Object
        Get
            Return m_Value
        End Get
    End Property
End Class

''' <summary>A cell about to be painted (CellFormating): handlers may change its style.</summary>
Public Class VSDataGridViewCellFormatEventArg
    Inherits EventArgs

    Private m_Cell As DataGridViewCell
    Private m_ColumnIndex As Integer
    Private m_RowIndex As Integer
    Private m_Value As Object
    Private m_CellStyle As DataGridViewCellStyle
    Private m_AdvancedBorderStyle As DataGridViewAdvancedBorderStyle
    Private m_CellState As DataGridViewElementStates

    Public Sub New(ByVal p_Cell As DataGridViewCell, ByVal p_ColumnIndex As Integer, ByVal p_RowIndex As Integer, ByVal p_Value As Object,
                   ByVal p_CellStyle As DataGridViewCellStyle, ByVal p_AdvancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal p_CellState As DataGridViewElementStates)
        m_Cell = p_Cell
        m_ColumnIndex = p_ColumnIndex
        m_RowIndex = p_RowIndex
        m_Value = p_Value
        m_CellStyle = p_CellStyle
        m_AdvancedBorderStyle = p_AdvancedBorderStyle
        m_CellState = p_CellState
    End Sub

    Public ReadOnly Property Cell() As DataGridViewCell
        Get
            Return m_Cell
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

    Public ReadOnly Property Value() As Object
        Get
            Return m_Value
        End Get
    End Property

    Public ReadOnly Property CellStyle() As DataGridViewCellStyle
        Get
            Return m_CellStyle
        End Get
    End Property

    Public ReadOnly Property AdvancedBorderStyle() As DataGridViewAdvancedBorderStyle
        Get
            Return m_AdvancedBorderStyle
        End Get
    End Property

    Public ReadOnly Property CellState() As DataGridViewElementStates
        Get
            Return m_CellState
        End Get
    End Property
End Class

''' <summary>
''' A row header cell about to be painted (CellHeaderFormating); ColumnIndex -1 is the whole header,
''' otherwise the position of a column shown in the header.
''' </summary>
Public Class VSDataGridViewRowHeaderCellFormatEventArg
    Inherits VSDataGridViewCellFormatEventArg

    Public Sub New(ByVal p_Cell As DataGridViewCell, ByVal p_ColumnIndex As Integer, ByVal p_RowIndex As Integer, ByVal p_Value As Object,
                   ByVal p_CellStyle As DataGridViewCellStyle, ByVal p_AdvancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal p_CellState As DataGridViewElementStates)
        MyBase.New(p_Cell, p_ColumnIndex, p_RowIndex, p_Value, p_CellStyle, p_AdvancedBorderStyle, p_CellState)
    End Sub
End Class

''' <summary>What a drag started on a VSDataGridView carries: where it started, its text and the rows dragged.</summary>
Public Class VSDataGridViewDragEventArgs

    Private m_Grid As VSDataGridView
    Private m_Row As Integer
    Private m_Column As Integer
    Private m_HitType As DataGridViewHitTestType
    Private m_Data As String
    Private m_Rows As List(Of Integer)
    Private m_Externe As Boolean

    Public Sub New(ByVal p_Grid As VSDataGridView, ByVal p_Row As Integer, ByVal p_Column As Integer, ByVal p_HitType As DataGridViewHitTestType,
                   ByVal p_Data As String, ByVal p_Rows As List(Of Integer), ByVal p_Externe As Boolean)
        m_Grid = p_Grid
        m_Row = p_Row
        m_Column = p_Column
        m_HitType = p_HitType
        m_Data = p_Data
        m_Rows = p_Rows
        m_Externe = p_Externe
    End Sub

    Public ReadOnly Property Grid() As VSDataGridView
        Get
            Return m_Grid
        End Get
    End Property

    Public ReadOnly Property Row() As Integer
        Get
            Return m_Row
        End Get
    End Property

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

    Public ReadOnly Property Data() As String
        Get
            Return m_Data
        End Get
    End Property

    Public ReadOnly Property Rows() As List(Of Integer)
        Get
            Return m_Rows
        End Get
    End Property

    Public ReadOnly Property Externe() As Boolean
        Get
            Return m_Externe
        End Get
    End Property
End Class
