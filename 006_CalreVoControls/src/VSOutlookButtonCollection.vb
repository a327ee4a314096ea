' Holds the buttons of one category and keeps each button's Bar and OwnerCategory links in step
' with membership. Add and Insert attach a button to the category's bar, and Remove detaches it.
' Each of them calls UpdateBar only when the owning category is the one the bar has selected.
Imports System.Collections
Imports System.Collections.Generic

Public Class VSOutlookButtonCollection
    Inherits System.Collections.CollectionBase

    Private _Category As VSOutlookCategory
    Private _Bar As VSOutlookBar

    Friend Sub New(ByVal Category As VSOutlookCategory)
        _Category = Category
    End Sub

    Public Default ReadOnly Property Item(ByVal Index As Integer) As VSOutlookButton
        Get
            Return CType(List.Item(Index), VSOutlookButton)
        End Get
    End Property

    Friend Property Bar() As VSOutlookBar
        Get
            Return _Bar
        End Get
        Set(ByVal Value As VSOutlookBar)
            ' Called from the category's Bar setter. Pushing the bar down to every existing button
            ' keeps their repaint calls aimed at the new bar, or at none when it is Nothing.
            _Bar = Value

            Dim Button As VSOutlookButton
            For Each Button In List
                Button.Bar = Value
            Next
        End Set
    End Property

    Public Function Add(ByVal Button As VSOutlookButton) As Integer
        Dim r As Integer = List.Add(Button)
        ' The bar is read from the category, not from _Bar. A button added before the category
        ' joins a bar therefore gets Nothing, and it is linked later through the Bar setter.
        Button.Bar = _Category.Bar
        Button.OwnerCategory = _Category
        If Not _Category.Bar Is Nothing AndAlso _Category.Bar.SelectedCategory Is _Category Then
            _Category.Bar.UpdateBar()
        End If
        Return r
    End Function

    Public Sub Insert(ByVal Index As Integer, ByVal Button As VSOutlookButton)
        List.Insert(Index, Button)
        Button.Bar = _Category.Bar
        Button.OwnerCategory = _Category
        If Not _Category.Bar Is Nothing AndAlso _Category.Bar.SelectedCategory Is _Category Then
            _Category.Bar.UpdateBar()
        End If
    End Sub

    Public Shadows Sub Clear()
        MyBase.Clear()
        If Not _Category.Bar Is Nothing Then
            If _Category.Bar.SelectedCategory Is _Category Then _Category.Bar.UpdateBar()
        End If
    End Sub

    Public Sub Remove(ByVal Button As VSOutlookButton)
        List.Remove(Button)
        ' Clearing both links stops the removed button's setters from calling into the bar.
        Button.Bar = Nothing
        Button.OwnerCategory = Nothing
        If Not _Category.Bar Is Nothing AndAlso _Category.Bar.SelectedCategory Is _Category Then
            _Category.Bar.UpdateBar()
        End If
    End Sub

    Public Function Contains(ByVal Button As VSOutlookButton) As Boolean
        Return List.Contains(Button)
    End Function

    Public Function IndexOf(ByVal Button As VSOutlookButton) As Integer
        Return List.IndexOf(Button)
    End Function

End Class
