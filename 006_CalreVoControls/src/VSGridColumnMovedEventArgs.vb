''' <summary>
''' Fixed carrier for a grid column move or relocation: ColumnIndex is the column affected, NewIndex
''' is its destination position and Left is its x offset. The filter bar reorders its boxes from
''' ColumnIndex and NewIndex, and repositions them from ColumnIndex and Left.
''' </summary>
Public Class VSGridColumnMovedEventArgs

    Private m_ColumnIndex As Integer
    Private m_NewIndex As Integer
    Private m_Left As Integer

    Public Sub New(ByVal p_ColumnIndex As Integer, ByVal p_NewIndex As Integer, ByVal p_Left As Integer)
        m_ColumnIndex = p_ColumnIndex
        m_NewIndex = p_NewIndex
        m_Left = p_Left
    End Sub

    Public ReadOnly Property ColumnIndex() As Integer
        Get
            Return m_ColumnIndex
        End Get
    End Property

    Public ReadOnly Property NewIndex() As Integer
        Get
            Return m_NewIndex
        End Get
    End Property

    Public ReadOnly Property Left() As Integer
        Get
            Return m_Left
        End Get
    End Property

End Class
