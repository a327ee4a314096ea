''' <summary>
''' A group of columns of a VSDataGridView shown under one common title above their headers, and
''' exported as such (Excel, CSV).
''' </summary>
Public Class VSDatagridViewHeaderGroup
    Private m_Libelle As String
    Private m_NumGroup As Short
    Private m_Columns As New List(Of VsDataGridViewColumnHeaderCell)

    Public Sub New(ByVal p_strNom As String, ByVal p_strLibelle As String)
        m_Libelle = p_strLibelle
    End Sub

    ''' <summary>Title shown above the columns of the group.</summary>
    Public Property Libelle() As String
        Get
            Return m_Libelle
        End Get
        Set(ByVal value As String)
            m_Libelle = value
        End Set
    End Property

    ''' <summary>Key of the group in the grid's collection (1 for the first).</summary>
    Public Property NumGroup() As Short
        Get
            Return m_NumGroup
        End Get
        Set(ByVal value As Short)
            m_NumGroup = value
        End Set
    End Property

    Public ReadOnly Property ColumnsCount() As Integer
        Get
            Return m_Columns.Count
        End Get
    End Property

    ''' <summary>Header of the p_Index-th column of the group, in display order.</summary>
    Public Function getColumn(ByVal p_Index As Short) As VsDataGridViewColumnHeaderCell
        Return m_Columns(p_Index)
    End Function

    Public Sub AddColumn(ByVal p_Header As VsDataGridViewColumnHeaderCell)
        If Not m_Columns.Contains(p_Header) Then
            m_Columns.Add(p_Header)
            ChangeIndex(p_Header)
        End If
    End Sub

    ''' <summary>Puts the columns of the group back in display order after one of them moved.</summary>
    Public Sub ChangeIndex(ByVal p_Header As VsDataGridViewColumnHeaderCell)
        m_Columns.Sort(Function(a, b) DisplayIndexOf(a).CompareTo(DisplayIndexOf(b)))
    End Sub

    Private Shared Function DisplayIndexOf(ByVal p_Header As VsDataGridViewColumnHeaderCell) As Integer
        If p_Header.OwningColumn Is Nothing Then Return Integer.MaxValue
        Return p_Header.OwningColumn.DisplayIndex
    End Function
End Class

''' <summary>The header groups of a VSDataGridView, by group number.</summary>
Public Class VSDatagridViewHeaderGroupCollection
    Inherits SortedList(Of Integer, VSDatagridViewHeaderGroup)

    Private m_Grid As VSDataGridView

    Public Sub New(ByVal p_Grid As VSDataGridView)
        m_Grid = p_Grid
    End Sub
    Private m_Scrolling As Boolean

    ''' <summary>True while the grid scrolls; the groups are repainted once it stops.</summary>
    Public Property Scrolling() As Boolean
        Get
            Return m_Scrolling
        End Get
        Set(ByVal value As Boolean)
            m_Scrolling = value
        End Set
    End Property

    ''' <summary>No group is drawn highlighted here, so there is nothing to change.</summary>
    Public Sub ChangeHighLightGroup(ByVal p_Group As VSDatagridViewHeaderGroup)
    End Sub

    ''' <summary>Repaints the column headers the group titles are drawn in (not while scrolling).</summary>
    Public Sub Invalidate()
        If m_Scrolling OrElse m_Grid Is Nothing OrElse m_Grid.IsDisposed Then Exit Sub
        m_Grid.Invalidate(New Rectangle(0, 0, m_Grid.Width, m_Grid.ColumnHeadersHeight))
    End Sub

End Class

''' <summary>
''' Column header cell of a VSDataGridView: knows its header group and keeps the bounds it was
''' last painted in.
''' </summary>
Public Class VsDataGridViewColumnHeaderCell
    Inherits DataGridViewColumnHeaderCell

    Private m_Groupe As VSDatagridViewHeaderGroup
    Private m_CurrentBounds As Rectangle = Rectangle.Empty

    ''' <summary>The column of the header, as the VSDataGridViewColumn it is.</summary>
    Public Shadows ReadOnly Property OwningColumn() As VSDataGridViewColumn
        Get
            Return TryCast(MyBase.OwningColumn, VSDataGridViewColumn)
        End Get
    End Property

    Public Property Groupe() As VSDatagridViewHeaderGroup
        Get
            Return m_Groupe
        End Get
        Set(ByVal value As VSDatagridViewHeaderGroup)
            m_Groupe = value
        End Set
    End Property

    ''' <summary>Bounds of the cell at its last paint.</summary>
    Public ReadOnly Property CurrentBounds() As Rectangle
        Get
            Return m_CurrentBounds
        End Get
    End Property

    ''' <summary>Set by AddColumn (always False); nothing reads them.</summary>
    Public Property DrawTextVertical As Boolean
    Public Property AddButtonVisible As Boolean

    Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer,
                                  ByVal dataGridViewElementState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object,
                                  ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle,
                                  ByVal paintParts As DataGridViewPaintParts)
        m_CurrentBounds = cellBounds
        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, dataGridViewElementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
    End Sub
End Class
