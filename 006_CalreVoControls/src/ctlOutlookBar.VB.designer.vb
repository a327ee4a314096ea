Imports System
Imports System.Collections
Imports System.Drawing
Imports System.Drawing.Design
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design

Friend Class VSOutlookBarDesigner
    Inherits ControlDesigner

    Private _outlookBar As VSOutlookBar

    Public Overrides Sub Initialize(ByVal component As IComponent)
        MyBase.Initialize(component)

        _outlookBar = CType(component, VSOutlookBar)

        Dim selSvc As ISelectionService = _
            CType(GetService(GetType(ISelectionService)), _
            ISelectionService)

        Dim chgSvc As IComponentChangeService = _
            CType(GetService(GetType(IComponentChangeService)), _
            IComponentChangeService)

        AddHandler selSvc.SelectionChanged, AddressOf HandleSelectionChanged

        AddHandler chgSvc.ComponentRemoving, AddressOf HandleComponentRemoving
    End Sub

    Private Sub HandleSelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        _outlookBar.Invalidate()
    End Sub

    Private Sub HandleComponentRemoving(ByVal sender As Object, ByVal e As ComponentEventArgs)
        Dim chgSvc As IComponentChangeService = _
            CType(GetService(GetType(IComponentChangeService)), _
            IComponentChangeService)

        If TypeOf e.Component Is VSOutlookButton Then
            Dim outlookButton As VSOutlookButton = CType(e.Component, VSOutlookButton)

            For Each tgtCategory As VSOutlookCategory In _outlookBar.Categories
                If tgtCategory.Buttons.Contains(outlookButton) Then
                    chgSvc.OnComponentChanging(tgtCategory, Nothing)

                    tgtCategory.Buttons.Remove(outlookButton)

                    chgSvc.OnComponentChanged(tgtCategory, Nothing, Nothing, Nothing)

                    Exit Sub
                End If
            Next

        ElseIf TypeOf e.Component Is VSOutlookCategory Then
            Dim OutlookCategory As VSOutlookCategory = CType(e.Component, VSOutlookCategory)

            If _outlookBar.Categories.Contains(OutlookCategory) Then
                Dim i As Integer = OutlookCategory.Buttons.Count - 1
                Dim Button As VSOutlookButton
                Dim DesignerHost As IDesignerHost = _
                    CType(GetService(GetType(IDesignerHost)), _
                    IDesignerHost)

                Do While i >= 0
                    Button = OutlookCategory.Buttons(i)
                    chgSvc.OnComponentChanging(OutlookCategory, Nothing)
                    DesignerHost.DestroyComponent(Button)
                    chgSvc.OnComponentChanged(OutlookCategory, Nothing, Nothing, Nothing)
                    i -= 1
                Loop

                chgSvc.OnComponentChanging(_outlookBar, Nothing)

                _outlookBar.Categories.Remove(OutlookCategory)

                chgSvc.OnComponentChanged(_outlookBar, Nothing, Nothing, Nothing)

                Exit Sub
            End If

        ElseIf e.Component Is _outlookBar Then
            Dim DesignerHost As IDesignerHost = CType(GetService(GetType(IDesignerHost)), IDesignerHost)
            Dim i As Integer, j As Integer
            Dim OutlookCategory As VSOutlookCategory
            Dim Button As VSOutlookButton

            i = _outlookBar.Categories.Count - 1
            Do While i >= 0
                OutlookCategory = _outlookBar.Categories.Item(i)

                j = OutlookCategory.Buttons.Count - 1
                Do While j >= 0
                    Button = OutlookCategory.Buttons.Item(j)
                    chgSvc.OnComponentChanging(OutlookCategory, Nothing)
                    DesignerHost.DestroyComponent(Button)
                    chgSvc.OnComponentChanged(OutlookCategory, Nothing, Nothing, Nothing)
                    j -= 1
                Loop

                chgSvc.OnComponentChanging(_outlookBar, Nothing)
                DesignerHost.DestroyComponent(OutlookCategory)
                chgSvc.OnComponentChanged(_outlookBar, Nothing, Nothing, Nothing)
                i -= 1
            Loop
        End If
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Dim selSvc As ISelectionService = _
            CType(GetService(GetType(ISelectionService)), _
            ISelectionService)

        Dim chgSvc As IComponentChangeService = _
            CType(GetService(GetType(IComponentChangeService)), _
            IComponentChangeService)

        RemoveHandler selSvc.SelectionChanged, AddressOf HandleSelectionChanged

        RemoveHandler chgSvc.ComponentRemoving, AddressOf HandleComponentRemoving

        MyBase.Dispose(disposing)
    End Sub

    Public Overrides ReadOnly Property Verbs() As DesignerVerbCollection
        Get
            Return New DesignerVerbCollection(New DesignerVerb() {New DesignerVerb("Add Category", AddressOf OnAddCategory)})
        End Get
    End Property

    Private Sub OnAddCategory(ByVal sender As Object, ByVal e As EventArgs)
        Dim dhost As IDesignerHost = CType(GetService(GetType(IDesignerHost)), IDesignerHost)
        Dim chService As IComponentChangeService = CType(GetService(GetType(IComponentChangeService)), IComponentChangeService)
        Dim txUG As DesignerTransaction = dhost.CreateTransaction("Add Category")
        chService.OnComponentChanging(_outlookBar, Nothing)
        Dim newOutlookCategory As VSOutlookCategory = CType(dhost.CreateComponent(GetType(VSOutlookCategory)), VSOutlookCategory)
        _outlookBar.Categories.Add(newOutlookCategory)
        chService.OnComponentChanged(_outlookBar, Nothing, Nothing, Nothing)

        txUG.Commit()
    End Sub

    Public Overrides ReadOnly Property AssociatedComponents() As System.Collections.ICollection
        Get
            Return _outlookBar.Categories
        End Get
    End Property

    Protected Overrides Function GetHitTest(ByVal point As System.Drawing.Point) As Boolean
        ' Screen to client coordinates
        point = _outlookBar.PointToClient(point)

        Dim OutlookCategory As VSOutlookCategory
        Dim r As Rectangle

        For Each OutlookCategory In _outlookBar.Categories
            r = OutlookCategory.textArea
            If r.Contains(point) Then Return True
        Next

        If Not (_outlookBar.SelectedCategory Is Nothing) Then
            Dim Button As VSOutlookButton

            ' Check the buttons in the selected category
            For Each Button In _outlookBar.SelectedCategory.Buttons
                ' Check the icon area
                r = Button.ImageArea
                If r.Contains(point) Then Return True

                ' Check the text area
                r = Button.TextArea
                If r.Height Then r.Height += 3
                If r.Contains(point) Then Return True
            Next
        End If

        ' Check the scroll buttons
        If _outlookBar.ScrollButtonsVisible Then
            r = _outlookBar._CategoryUpBtnRect
            If r.Contains(point) Then Return True
            r = _outlookBar._CategoryDownBtnRect
            If r.Contains(point) Then Return True
        End If

        ' Not found
        Return False
    End Function

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Const WM_MOUSEMOVE As Integer = &H200
        Const ML_LEFT As Integer = &H1

        If m.Msg = WM_MOUSEMOVE Then
            Dim x As Integer = m.LParam.ToInt32() Mod 65536, y As Integer = m.LParam.ToInt32() \ 65536
            Dim point As Point = New Point(x, y)
            point = _outlookBar.PointToScreen(point)

            If GetHitTest(point) Then
                If m.WParam.ToInt32() = ML_LEFT Then
                    _outlookBar.ProcessMouseMove(New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
                Else
                    _outlookBar.ProcessMouseMove(New MouseEventArgs(MouseButtons.None, 1, x, y, 0))
                End If
            Else
                MyBase.WndProc(m)
            End If
        Else
            MyBase.WndProc(m)
        End If
    End Sub
End Class
