' Gives each category design-time verbs that add a button or move the category up or down in its
' bar. Each verb runs inside a designer transaction and brackets the change with component
' changing and changed notifications, so the edit is recorded and undone as one step.
' AssociatedComponents exposes the category's buttons so the designer treats them as belonging to
' the category.
Imports System.Collections
Imports System.ComponentModel
Imports System.ComponentModel.Design

Friend Class VSOutlookCategoryDesigner
    Inherits ComponentDesigner

    Private _category As VSOutlookCategory

    Public Overrides Sub Initialize(ByVal component As IComponent)
        MyBase.Initialize(component)

        _category = CType(component, VSOutlookCategory)
    End Sub

    Public Overrides ReadOnly Property Verbs() As DesignerVerbCollection
        Get
            Dim targetVerbs As DesignerVerbCollection = New DesignerVerbCollection

            targetVerbs.Add(New DesignerVerb("Add Button", AddressOf OnAddButton))
            targetVerbs.Add(New DesignerVerb("Move Up", AddressOf OnMoveUp))
            targetVerbs.Add(New DesignerVerb("Move Down", AddressOf OnMoveDown))

            Return targetVerbs
        End Get
    End Property

    Private Sub OnMoveUp(ByVal sender As Object, ByVal e As EventArgs)
        MoveCategory(False)
    End Sub

    Private Sub OnMoveDown(ByVal sender As Object, ByVal e As EventArgs)
        MoveCategory(True)
    End Sub

    Private Sub MoveCategory(ByVal down As Boolean)
        Dim chgSvc As IComponentChangeService = _
            CType(GetService(GetType(IComponentChangeService)), _
            IComponentChangeService)

        Dim dhost As IDesignerHost = _
            CType(GetService(GetType(IDesignerHost)), _
            IDesignerHost)

        ' At the first or last position the matching move does nothing, and no transaction is
        ' opened.
        Dim categoryIndex As Integer = _
            _category.Bar.Categories.IndexOf(_category)

        If down Then
            If categoryIndex = _category.Bar.Categories.Count - 1 Then Exit Sub
        ElseIf categoryIndex = 0 Then
            Exit Sub
        End If

        Dim outlookBar As VSOutlookBar = _category.Bar
        Dim txUG As DesignerTransaction = dhost.CreateTransaction("Move Category")

        chgSvc.OnComponentChanging(_category.Bar, Nothing)

        ' Removing first shortens the list, so inserting at the old index plus or minus one lands
        ' one step away. Moving A down in [A,B,C] gives [B,C] and then [B,A,C], and moving C up
        ' gives [A,B] and then [A,C,B].
        outlookBar.Categories.Remove(_category)

        If down Then
            outlookBar.Categories.Insert(categoryIndex + 1, _category)
        Else
            outlookBar.Categories.Insert(categoryIndex - 1, _category)
        End If

        chgSvc.OnComponentChanged(_category.Bar, Nothing, Nothing, Nothing)

        txUG.Commit()

        ' Remove and Insert can shift the selection to another category, so the moved category is
        ' selected again afterwards.
        outlookBar.SelectedCategory = _category
    End Sub

    Private Sub OnAddButton(ByVal sender As Object, ByVal e As EventArgs)
        Dim dhost As IDesignerHost = _
        CType(GetService(GetType(IDesignerHost)), _
        IDesignerHost)

        Dim chService As IComponentChangeService = _
            CType(GetService(GetType(IComponentChangeService)), _
            IComponentChangeService)

        Dim txUG As DesignerTransaction = dhost.CreateTransaction("Add Button")

        chService.OnComponentChanging(_category, Nothing)

        ' Create a new button
        Dim newOutlookButton As VSOutlookButton = _
            CType(dhost.CreateComponent(GetType(VSOutlookButton)), _
            VSOutlookButton)

        _category.Buttons.Add(newOutlookButton)

        chService.OnComponentChanged(_category, Nothing, Nothing, Nothing)

        txUG.Commit()
    End Sub

    Public Overrides ReadOnly Property AssociatedComponents() As System.Collections.ICollection
        Get
            Return _category.Buttons
        End Get
    End Property

End Class
