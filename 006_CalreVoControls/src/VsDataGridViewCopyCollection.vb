''' <summary>
''' One copied cell of a VSDataGridView, its value at the copy, and its offset from the reference
''' cell of the copy (the top-left cell of the selection), so that a paste lands at the same place
''' relative to its target cell.
''' </summary>
Public Class VsDataGridViewCopyElement
    Private m_Cell As VsDataGridViewCell
    Private m_Value As Object
    Private m_DecalageX As Integer
    Private m_DecalageY As Integer

    Public Sub New(ByVal p_Cell As VsDataGridViewCell, ByVal p_DecalageX As Integer, ByVal p_DecalageY As Integer)
        m_Cell = p_Cell
        m_Value = p_Cell.Value
        m_DecalageX = p_DecalageX
        m_DecalageY = p_DecalageY
    End Sub

    Public ReadOnly Property Cell() As VsDataGridViewCell
        Get
            Return m_Cell
        End Get
    End Property

    Public ReadOnly Property Value() As Object
        Get
            Return m_Value
        End Get
    End Property

    ''' <summary>Columns between the reference cell and this cell.</summary>
    Public ReadOnly Property Decalage_Reference_X() As Integer
        Get
            Return m_DecalageX
        End Get
    End Property

    ''' <summary>Rows between the reference cell and this cell.</summary>
    Public ReadOnly Property Decalage_Reference_Y() As Integer
        Get
            Return m_DecalageY
        End Get
    End Property
End Class

''' <summary>
''' The cells of the copy in progress of a VSDataGridView, with the kind of the selection copied.
''' </summary>
Public Class VsDataGridViewCopyCollection
    Inherits List(Of VsDataGridViewCopyElement)

    Private m_Origine As VsDataGridViewCell
    Private m_CopyType As eDataGridViewTypeSelection = eDataGridViewTypeSelection.Aucun

    Public Sub New(ByVal p_Grid As VSDataGridView)
    End Sub

    ''' <summary>Kind of the selection the copy was made from.</summary>
    Public Property CopyType() As eDataGridViewTypeSelection
        Get
            Return m_CopyType
        End Get
        Set(ByVal value As eDataGridViewTypeSelection)
            m_CopyType = value
        End Set
    End Property

    ''' <summary>Sets the reference cell the offsets of the cells added next are measured from.</summary>
    Public Sub Point_Origine(ByVal p_Cell As VsDataGridViewCell)
        m_Origine = p_Cell
    End Sub

    ''' <summary>
    ''' Adds a cell with its offset from the reference cell; False when the cell is already in the
    ''' copy (or no reference cell is set).
    ''' </summary>
    Public Overloads Function Add(ByVal p_Cell As VsDataGridViewCell) As Boolean
        If m_Origine Is Nothing OrElse p_Cell Is Nothing Then Return False
        For Each l_Element As VsDataGridViewCopyElement In Me
            If l_Element.Cell Is p_Cell Then Return False
        Next
        MyBase.Add(New VsDataGridViewCopyElement(p_Cell, p_Cell.ColumnIndex - m_Origine.ColumnIndex, p_Cell.RowIndex - m_Origine.RowIndex))
        Return True
    End Function

    ''' <summary>True while a copy waits to be pasted.</summary>
    Public Function Copie_En_Cours() As Boolean
        Return Me.Count > 0
    End Function

    Public Overloads Sub Clear()
        MyBase.Clear()
        m_Origine = Nothing
        m_CopyType = eDataGridViewTypeSelection.Aucun
    End Sub
End Class
