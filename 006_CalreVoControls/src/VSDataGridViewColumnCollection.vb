''' <summary>
''' Wraps a grid's DataGridViewColumnCollection behind ICollection(Of VSDataGridViewColumn) and
''' keeps the owning VSDataGridView in step when columns are taken away. The constructor stores only
''' the parent, so Columns must be assigned before any member that reads it is called. Clear and
''' Remove first reset selection and related state on the parent, and only then change the wrapped
''' collection. Enumeration goes through VsDataGridViewColumnEnumerator, which reads each position
''' straight from Columns.
''' </summary>
Public Class VSDataGridViewColumnCollection
    Implements ICollection(Of VSDataGridViewColumn)

    Private m_prvColumns As DataGridViewColumnCollection
    Private m_Parent As VSDataGridView

    Public Sub New(ByRef p_DataGrid As VSDataGridView)

        m_Parent = p_DataGrid

    End Sub

    Public Sub Dispose()
        Dim element As VSDataGridViewColumn

        ' The parent reference is dropped first, so Clear and Remove fail after this. Once the
        ' last two lines have run, every member that reads Columns fails as well.
        m_Parent = Nothing
        ' Each column is disposed through this collection's own enumerator before the wrapped
        ' collection is cleared.
        For Each element In Me
            element.Dispose()
        Next
        m_prvColumns.Clear()
        m_prvColumns = Nothing

    End Sub

    Public Property Columns() As DataGridViewColumnCollection
        Get
            Return m_prvColumns
        End Get
        Set(ByVal value As DataGridViewColumnCollection)
            m_prvColumns = value
        End Set
    End Property

    Public Sub Add(ByVal item As VSDataGridViewColumn) Implements ICollection(Of VSDataGridViewColumn).Add

        Me.Columns.Add(item)

    End Sub

    Public Sub Clear() Implements ICollection(Of VSDataGridViewColumn).Clear
        ' Selection is cleared while the columns still exist. The parent's Groupes and the
        ' row-header headers are emptied after the columns, so nothing from the old columns
        ' remains.
        m_Parent.ClearSelection()
        m_Parent.GetCopieEnCours.Clear()
        Me.Columns.Clear()
        m_Parent.Groupes.Clear()
        m_Parent.RowTemplate.HeaderCell.RemoveHeaders()
    End Sub

    Public Function Contains(ByVal item As VSDataGridViewColumn) As Boolean Implements ICollection(Of VSDataGridViewColumn).Contains

        Dim r As Boolean

        r = Me.Columns.Contains(item)

        Return r

    End Function

    Public Sub CopyTo(ByVal array() As VSDataGridViewColumn, ByVal arrayIndex As Integer) Implements ICollection(Of VSDataGridViewColumn).CopyTo

        Me.Columns.CopyTo(array, arrayIndex)

    End Sub

    Public ReadOnly Property Count() As Integer Implements System.Collections.Generic.ICollection(Of VSDataGridViewColumn).Count
        Get
            Return Me.Columns.Count
        End Get
    End Property

    Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.Generic.ICollection(Of VSDataGridViewColumn).IsReadOnly
        Get
            Return Columns.IsReadOnly
        End Get
    End Property

    Public Function Remove(ByVal item As VSDataGridViewColumn) As Boolean Implements System.Collections.Generic.ICollection(Of VSDataGridViewColumn).Remove

        ' This must run before Columns.Remove, because a DataGridViewColumn's Index becomes -1
        ' once it leaves the grid. The method returns True in every case, whatever the wrapped
        ' Remove did.
        m_Parent.ColumnSelectionRemove(item.Index)
        m_Parent.GetCopieEnCours.Clear()
        Me.Columns.Remove(item)
        Return True

    End Function

    Public Function GetEnumerator() As System.Collections.Generic.IEnumerator(Of VSDataGridViewColumn) Implements System.Collections.Generic.IEnumerable(Of VSDataGridViewColumn).GetEnumerator

        Return New VsDataGridViewColumnEnumerator(Me)

    End Function


    Public Function GetNextVisibleColumn(ByVal ColumnIndex As Integer) As VSDataGridViewColumn
        Dim k As Integer

        ' Example: with 5 columns and ColumnIndex 1, columns 2 to 4 are scanned and the first
        ' visible one is returned. ColumnIndex 4 skips the loop and yields Nothing, as does a run
        ' of hidden columns up to the end. A negative index such as -1 starts the scan at column
        ' 0.
        If ColumnIndex < (Me.Columns.Count - 1) Then
            For k = ColumnIndex + 1 To Me.Columns.Count - 1
                If Me.Columns.Item(k).Visible Then
                    Return Me.Columns.Item(k)
                End If
            Next
        End If

        Return Nothing

    End Function


    Public Function GetEnumerator1() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator

        Return New VsDataGridViewColumnEnumerator(Me)

    End Function

End Class

''' <summary>
''' Forward-only enumerator over a VSDataGridViewColumnCollection. The position starts at -1, so the
''' first MoveNext lands on column 0.
''' </summary>
Public Class VsDataGridViewColumnEnumerator
    Implements IEnumerator(Of VSDataGridViewColumn)

    Private m_StudentCollection As VSDataGridViewColumnCollection
    Private m_Position As Integer = -1
    Private m_Current As VSDataGridViewColumn = Nothing

    Public Sub New(ByVal collection As VSDataGridViewColumnCollection)
        m_StudentCollection = collection
    End Sub

    Public ReadOnly Property Current() As VSDataGridViewColumn Implements System.Collections.Generic.IEnumerator(Of VSDataGridViewColumn).Current
        Get
            ' Until the first successful MoveNext no column is held, so reading Current throws
            ' InvalidOperationException.
            If m_Current Is Nothing Then
                Throw New InvalidOperationException()
            End If
            Return m_Current
        End Get
    End Property

    Public ReadOnly Property Current1() As Object Implements System.Collections.IEnumerator.Current
        Get
            If m_Current Is Nothing Then
                Throw New InvalidOperationException()
            End If
            Return m_Current
        End Get
    End Property

    Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
        m_Position += 1

        ' Count is read again on every call, and the walk ends once the position reaches it.
        If m_Position >= m_StudentCollection.Count Then
            Return False
        Else
            m_Current = m_StudentCollection.Columns(m_Position)
            Return True
        End If
    End Function

    Public Sub Reset() Implements System.Collections.IEnumerator.Reset
        ' Only the position goes back to -1. The last column read stays in m_Current until the
        ' next MoveNext.
        m_Position = -1
    End Sub


    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        m_disposed = True

    End Sub

    Private m_disposed As Boolean = False


    Public Sub Dispose() Implements IDisposable.Dispose

        Dispose(True)
        GC.SuppressFinalize(Me)

    End Sub

End Class
