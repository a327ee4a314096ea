' Grid column that shows, for each row, one field of that row's parent row, reached through a
' named DataRelation, and caches the result as text for each row index. The lookup runs again for
' rows not yet cached and for rows that are currently Modified or Added. Other rows return their
' cached text until ClearCaches empties the cache.
Imports System.Data
Imports System.Resources

Public Class VSDataGridJoinTextBoxColumn
    Inherits VSDataGridTextBoxColumn

    Private m_RelationName As String
    Private m_ParentField As DataColumn
    ''' <summary>
    ''' Keys are row positions in the current view, not row identities, so an entry stays tied to
    ''' its position until ClearCaches runs.
    ''' </summary>
    Private m_ParentCaches As New SortedList(Of Integer, String)

    Sub New(ByVal Table As Integer, ByVal Column As Integer, ByVal RelationName As String, _
            ByVal ParentField As DataColumn)

        MyBase.New(Table, Column)
        m_RelationName = RelationName
        m_ParentField = ParentField

    End Sub


    Sub New(ByVal p_ColumnIndex As Integer, ByVal RelationName As String, _
            ByVal ParentField As DataColumn)

        MyBase.New(p_ColumnIndex)
        m_RelationName = RelationName
        m_ParentField = ParentField

    End Sub

    Public Property RelationName() As String
        Get
            Return m_RelationName
        End Get
        Set(ByVal value As String)
            m_RelationName = value
        End Set
    End Property

    Public Property ParentField() As DataColumn
        Get
            Return m_ParentField
        End Get
        Set(ByVal value As DataColumn)
            m_ParentField = value
        End Set
    End Property

    Protected Overrides Function GetColumnValueAtRow(ByVal cm As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer) As Object

        Try
            Dim RowObj As System.Data.DataRow, ParentVal As String
            ' The list is cast to DataView; if it is not one, the Catch below records an empty
            ' value for that row.
            RowObj = DirectCast(cm.List, DataView).Item(RowNum).Row

            If (m_ParentCaches.ContainsKey(RowNum) = False Or RowObj.RowState = DataRowState.Modified) _
                    OrElse RowObj.RowState = DataRowState.Added Then
                Dim ParentRow As DataRow = RowObj.GetParentRow(m_RelationName)
                If ParentRow IsNot Nothing Then
                    ' A row without a parent shows empty text, and that empty text is cached like
                    ' any other value.
                    ParentVal = ParentRow.Item(m_ParentField).ToString
                Else
                    ParentVal = String.Empty
                End If
                m_ParentCaches.Item(RowNum) = ParentVal
                Return ParentVal
            Else
                Return m_ParentCaches.Item(RowNum)
            End If

        Catch
            ' Any lookup failure caches an empty string, so the row keeps showing empty until it
            ' is modified or the cache is cleared.
            m_ParentCaches.Item(RowNum) = ""
            Return ""
        End Try

    End Function


    Friend Sub ClearCaches()
        m_ParentCaches.Clear()
    End Sub

End Class
