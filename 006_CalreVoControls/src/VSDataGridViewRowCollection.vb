''' <summary>
''' Wraps the grid's row collection so rows are handled as VSDataGridViewRow: the parameterless Add
''' builds one, the typed overloads take that class, and the indexer casts back to it. Most members
''' simply pass their arguments to the base collection.
''' </summary>
Public Class VSDataGridViewRowCollection
    Inherits DataGridViewRowCollection

    Public Sub New(ByRef p_VsDataGridView As VSDataGridView)
        MyBase.New(p_VsDataGridView)
    End Sub

    ''' <summary>
    ''' Dispose only empties the collection through Clear; the rows themselves are not disposed
    ''' here.
    ''' </summary>
    Public Overloads Sub Dispose()
        Clear()
    End Sub

    ''' <summary>
    ''' The new VSDataGridViewRow installs its own VSDataGridViewRowHeaderCell, so rows added this
    ''' way match the casts in Item and in the row class.
    ''' </summary>
    Public Overloads Function Add() As Integer
        Dim lRow As New VSDataGridViewRow
        Return MyBase.Add(lRow)
    End Function

    Public Overrides Function AddCopies(ByVal indexSource As Integer, ByVal count As Integer) As Integer
        Return MyBase.AddCopies(indexSource, count)
    End Function

    Public Overloads Function Add(ByVal dataGridViewRow As VSDataGridViewRow) As Integer
        Return MyBase.Add(dataGridViewRow)
    End Function

    Public Overloads Function Contains(ByVal dataGridViewRow As VSDataGridViewRow) As Boolean
        Return MyBase.Contains(dataGridViewRow)
    End Function

    Public Overloads Function GetRowState(ByVal rowIndex As Integer) As DataGridViewElementStates
        Return MyBase.GetRowState(rowIndex)
    End Function

    Public Overloads Sub Insert(ByVal rowIndex As Integer, ByVal ParamArray values() As Object)
        MyBase.Insert(rowIndex, values)
    End Sub

    Public Overloads Sub Insert(ByVal rowIndex As Integer, ByVal dataGridViewRow As VSDataGridViewRow)
        MyBase.Insert(rowIndex, dataGridViewRow)
    End Sub

    Public Overloads Sub InsertRange(ByVal rowIndex As Integer, ByVal ParamArray dataGridViewRows() As VSDataGridViewRow)
        MyBase.InsertRange(rowIndex, dataGridViewRows)
    End Sub

    Public Overloads Sub Remove(ByVal dataGridViewRow As VSDataGridViewRow)
        MyBase.Remove(dataGridViewRow)
    End Sub

    Public Overloads Default ReadOnly Property Item(ByVal index As Integer) As VSDataGridViewRow
        Get
            ' CType throws an InvalidCastException if the base collection holds a row of another
            ' type.
            Return CType(MyBase.Item(index), VSDataGridViewRow)
        End Get
    End Property

End Class
