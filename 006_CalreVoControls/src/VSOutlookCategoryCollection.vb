''' <summary>
''' Keeps the ordered categories of one bar and keeps the bar's selection consistent as they change.
''' Insert links a category to the bar and selects it when it is the only one in the list; Add
''' inserts at the end and returns Count - 1. Remove unlinks a category and, if it was selected,
''' selects the new first category, or clears the buttons when none remain. Insert and Remove both
''' end with UpdateBar, so the collection needs a non-null bar from its constructor. VisibleCount
''' counts the categories whose Visible is True.
''' </summary>
Public Class VSOutlookCategoryCollection
    Inherits System.Collections.CollectionBase

    Private _Bar As VSOutlookBar

    Friend Sub New(ByVal Bar As VSOutlookBar)
        _Bar = Bar
    End Sub

    Public Default ReadOnly Property Item(ByVal Index As Integer) As VSOutlookCategory
        Get
            Return CType(List(Index), VSOutlookCategory)
        End Get
    End Property

    Public ReadOnly Property VisibleCount() As Integer
        Get
            Dim Category As VSOutlookCategory
            Dim r As Integer = 0
            For Each Category In List
                r = r + IIf(Category.Visible, 1, 0)
            Next
            Return r
        End Get
    End Property

    Public Function Add(ByVal Category As VSOutlookCategory) As Integer
        Insert(List.Count, Category)
        Return List.Count() - 1
    End Function

    Public Sub Insert(ByVal Index As Integer, ByVal Category As VSOutlookCategory)
        List.Insert(Index, Category)
        Category.Bar = _Bar
        If List.Count() = 1 Then
            _Bar.SelectedCategory = Category
        End If
        _Bar.UpdateBar()
    End Sub

    Public Sub Remove(ByVal Category As VSOutlookCategory)
        List.Remove(Category)
        Category.Bar = Nothing
        If Category Is _Bar.SelectedCategory Then
            If List.Count() = 0 Then
                _Bar.ClearButtons()
            Else
                _Bar.SelectedCategory = Me.Item(0)
            End If
        End If
        _Bar.UpdateBar()
    End Sub

    Public Function Contains(ByVal Category As VSOutlookCategory) As Boolean
        Return List.Contains(Category)
    End Function

    Public Function IndexOf(ByVal Category As VSOutlookCategory) As Integer
        Return List.IndexOf(Category)
    End Function
End Class
