Imports System.ComponentModel

''' <summary>
''' Outlook-style bar: the headers of its categories stacked from the top, the selected
''' category's buttons (image and text) under its header, the headers of the categories after it
''' at the bottom, and two scroll buttons when the buttons do not fit.
''' </summary>
<System.ComponentModel.DesignerAttribute(GetType(VSOutlookBarDesigner))> _
Public Class VSOutlookBar
    Inherits Control

    ''' <summary>
    ''' Every category header has this height, both in the top stack and the bottom stack.
    ''' </summary>
    Private Const CategoryHeaderHeight As Integer = 22
    Private Const ScrollButtonSize As Integer = 16

    Private _Categories As VSOutlookCategoryCollection
    Private _ImageList As ImageList
    Private _SelectedCategory As VSOutlookCategory
    ''' <summary>
    ''' The enabled button under the mouse. It is cleared when the category changes or the mouse
    ''' leaves, since it must belong to the selected category.
    ''' </summary>
    Private _HoverButton As VSOutlookButton
    ''' <summary>
    ''' Both flags are recomputed by every UpdateBar. _CanScrollDown is True when a visible button
    ''' did not fit below the others.
    ''' </summary>
    Private _ScrollButtonsVisible As Boolean
    Private _CanScrollDown As Boolean

    ''' <summary>Rectangles of the scroll buttons (read by the designer's hit test).</summary>
    Friend _CategoryUpBtnRect As Rectangle
    Friend _CategoryDownBtnRect As Rectangle

    Public Sub New()
        MyBase.New()
        _Categories = New VSOutlookCategoryCollection(Me)
        ' All drawing happens in OnPaint, double-buffered. ResizeRedraw repaints on every resize.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
        BackColor = SystemColors.AppWorkspace
    End Sub

#Region " Properties "
    ''' <summary>
    ''' Content makes the designer serialize the categories inside the collection rather than
    ''' replace the collection.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Categories() As VSOutlookCategoryCollection
        Get
            Return _Categories
        End Get
    End Property

    <DefaultValue(GetType(ImageList), Nothing)> _
    Public Property ImageList() As ImageList
        Get
            Return _ImageList
        End Get
        Set(ByVal Value As ImageList)
            _ImageList = Value
            ' The image size sets where button images and texts go, so the bar is laid out again.
            UpdateBar()
        End Set
    End Property

    ''' <summary>The category whose buttons are shown; selecting one starts its buttons from the top.</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property SelectedCategory() As VSOutlookCategory
        Get
            Return _SelectedCategory
        End Get
        Set(ByVal Value As VSOutlookCategory)
            _SelectedCategory = Value
            ' A newly selected category always shows its first button at the top. The hover button
            ' is dropped because it may belong to the old category.
            If Value IsNot Nothing Then Value.scrollIndex = 0
            _HoverButton = Nothing
            UpdateBar()
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property ScrollButtonsVisible() As Boolean
        Get
            Return _ScrollButtonsVisible
        End Get
    End Property
#End Region

#Region " Layout "
    ''' <summary>Lays the headers and the selected category's buttons out again and repaints.</summary>
    Friend Sub UpdateBar()
        Dim l_Client As Rectangle = ClientRectangle
        Dim l_Visible As New List(Of VSOutlookCategory)
        For Each l_Category As VSOutlookCategory In _Categories
            If l_Category.Visible Then l_Visible.Add(l_Category)
            ' Every rectangle is reset first, so hidden categories and buttons left out of the
            ' layout keep no stale area. Empty areas are skipped by OnPaint and never contain a
            ' point in ButtonAt or OnMouseUp.
            l_Category.textArea = Rectangle.Empty
            l_Category.buttonArea = Rectangle.Empty
            For Each l_Button As VSOutlookButton In l_Category.Buttons
                l_Button.ButtonArea = Rectangle.Empty
                l_Button.TextArea = Rectangle.Empty
                l_Button.ImageArea = Rectangle.Empty
                l_Button.HighlightArea = Rectangle.Empty
            Next
        Next

        ' The result is -1 when nothing is selected, or when the selected category is hidden and
        ' so is not among the visible ones.
        Dim l_SelectedIndex As Integer = If(_SelectedCategory Is Nothing, -1, l_Visible.IndexOf(_SelectedCategory))
        ' Headers down to the selected one from the top, the others from the bottom.
        Dim y As Integer = l_Client.Top
        For i As Integer = 0 To l_Visible.Count - 1
            ' With no selection (-1) every visible header stacks from the top. For 4 visible
            ' headers with the second one selected, headers 0 and 1 go at 0 and 22, and y ends at
            ' 44.
            If l_SelectedIndex >= 0 AndAlso i > l_SelectedIndex Then Exit For
            l_Visible(i).textArea = New Rectangle(l_Client.Left, y, l_Client.Width, CategoryHeaderHeight)
            y += CategoryHeaderHeight
        Next
        Dim yBottom As Integer = l_Client.Bottom
        For i As Integer = l_Visible.Count - 1 To l_SelectedIndex + 1 Step -1
            ' Without this guard a -1 index would loop down to 0 and place every header a second
            ' time at the bottom. In the example, headers 3 and 2 end at Bottom-22 and Bottom-44.
            If l_SelectedIndex < 0 Then Exit For
            yBottom -= CategoryHeaderHeight
            l_Visible(i).textArea = New Rectangle(l_Client.Left, yBottom, l_Client.Width, CategoryHeaderHeight)
        Next

        _ScrollButtonsVisible = False
        _CanScrollDown = False
        _CategoryUpBtnRect = Rectangle.Empty
        _CategoryDownBtnRect = Rectangle.Empty
        If _SelectedCategory IsNot Nothing AndAlso l_SelectedIndex >= 0 Then
            ' The buttons get the space between the two header stacks. Math.Max keeps the height
            ' at 0 when the headers alone overflow the client area.
            Dim l_Area As New Rectangle(l_Client.Left, y, l_Client.Width, Math.Max(0, yBottom - y))
            _SelectedCategory.buttonArea = l_Area
            ' The string format is created on demand here because OnPaint draws button text with
            ' it.
            If _SelectedCategory._Format Is Nothing Then _SelectedCategory.CreateStringFormat()
            Using g As Graphics = CreateGraphics()
                Dim by As Integer = l_Area.Top + _SelectedCategory.ButtonSpacing
                Dim l_Index As Integer = 0
                For Each l_Button As VSOutlookButton In _SelectedCategory.Buttons
                    If Not l_Button.Visible Then Continue For
                    l_Index += 1
                    ' scrollIndex counts visible buttons skipped at the top; hidden ones do not
                    ' count. With scrollIndex 2, the third visible button is laid out first.
                    If l_Index <= _SelectedCategory.scrollIndex Then Continue For
                    Dim h As Integer = l_Button.GetHeight(g)
                    ' The first button that does not fit ends the layout. It and every later
                    ' button keep empty areas, so they are neither drawn nor hit.
                    If by + h > l_Area.Bottom Then
                        _CanScrollDown = True
                        Exit For
                    End If
                    LayoutButton(l_Button, New Rectangle(l_Area.Left, by, l_Area.Width, h))
                    by += h + _SelectedCategory.ButtonSpacing
                Next
            End Using
            ' The scroll buttons appear when buttons were cut off below or skipped above. They sit
            ' over the right edge of the button area, 2 pixels in from its corners.
            If _CanScrollDown OrElse _SelectedCategory.scrollIndex > 0 Then
                _ScrollButtonsVisible = True
                _CategoryUpBtnRect = New Rectangle(l_Area.Right - ScrollButtonSize - 2, l_Area.Top + 2, ScrollButtonSize, ScrollButtonSize)
                _CategoryDownBtnRect = New Rectangle(l_Area.Right - ScrollButtonSize - 2, l_Area.Bottom - ScrollButtonSize - 2, ScrollButtonSize, ScrollButtonSize)
            End If
        End If
        Invalidate()
    End Sub

    Private Sub LayoutButton(ByVal p_Button As VSOutlookButton, ByVal p_Area As Rectangle)
        p_Button.ButtonArea = p_Area
        Dim l_ImageSize As Size = If(_ImageList Is Nothing, Size.Empty, _ImageList.ImageSize)
        ' With TextBelow, the image is centred 2 pixels below the top and the text fills the rest,
        ' 3 pixels lower when there is an image. Otherwise the image sits at the left, centred
        ' vertically, with the text 4 pixels to its right.
        If p_Button.OwnerCategory.LayoutType = CategoryLayoutType.TextBelow Then
            p_Button.ImageArea = New Rectangle(p_Area.Left + (p_Area.Width - l_ImageSize.Width) \ 2, p_Area.Top + 2, l_ImageSize.Width, l_ImageSize.Height)
            Dim l_TextTop As Integer = p_Button.ImageArea.Bottom + If(l_ImageSize.IsEmpty, 0, 3)
            p_Button.TextArea = New Rectangle(p_Area.Left, l_TextTop, p_Area.Width, Math.Max(0, p_Area.Bottom - l_TextTop))
        Else
            p_Button.ImageArea = New Rectangle(p_Area.Left + 2, p_Area.Top + (p_Area.Height - l_ImageSize.Height) \ 2, l_ImageSize.Width, l_ImageSize.Height)
            p_Button.TextArea = New Rectangle(p_Button.ImageArea.Right + 4, p_Area.Top, Math.Max(0, p_Area.Right - p_Button.ImageArea.Right - 4), p_Area.Height)
        End If
        ' HighlightArea is the image grown by 2 pixels on each side; the pushed and hover borders
        ' are drawn on it.
        p_Button.HighlightArea = Rectangle.Inflate(p_Button.ImageArea, 2, 2)
    End Sub

    ''' <summary>The selected category went away: no button is shown any more.</summary>
    Friend Sub ClearButtons()
        ' No new layout is done, so header rectangles stay as UpdateBar last set them. OnPaint
        ' draws those headers and then stops.
        _SelectedCategory = Nothing
        _HoverButton = Nothing
        Invalidate()
    End Sub

    ''' <summary>Pushes p_Button and releases the other buttons of its category.</summary>
    Friend Sub SetSelectedButton(ByVal p_Button As VSOutlookButton)
        If p_Button.OwnerCategory IsNot Nothing Then
            For Each l_Button As VSOutlookButton In p_Button.OwnerCategory.Buttons
                ' At most one button of a category stays pushed. p_Button is pushed last, so it
                ' ends pushed even if it already was.
                If l_Button IsNot p_Button AndAlso l_Button.Pushed Then l_Button.Pushed = False
            Next
        End If
        p_Button.Pushed = True
    End Sub
#End Region

#Region " Mouse "
    Private Function ButtonAt(ByVal p As Point) As VSOutlookButton
        If _SelectedCategory Is Nothing Then Return Nothing
        For Each l_Button As VSOutlookButton In _SelectedCategory.Buttons
            ' Hidden buttons and buttons with no area from the last layout never match.
            If l_Button.Visible AndAlso l_Button.ButtonArea.Contains(p) Then Return l_Button
        Next
        Return Nothing
    End Function

    ''' <summary>Highlights the enabled button under the mouse.</summary>
    Friend Sub ProcessMouseMove(ByVal e As MouseEventArgs)
        Dim l_Button As VSOutlookButton = ButtonAt(e.Location)
        ' Disabled buttons get no highlight. Repainting happens only when the hover button
        ' actually changes, not on every move.
        If l_Button IsNot Nothing AndAlso Not l_Button.Enabled Then l_Button = Nothing
        If l_Button IsNot _HoverButton Then
            _HoverButton = l_Button
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        ProcessMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        If _HoverButton IsNot Nothing Then
            _HoverButton = Nothing
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If e.Button <> MouseButtons.Left Then Exit Sub
        ' The scroll buttons are checked first because they lie on top of the button area. A click
        ' on them exits even when they cannot scroll, so it never reaches the button beneath.
        If _ScrollButtonsVisible AndAlso _CategoryUpBtnRect.Contains(e.Location) Then
            If _SelectedCategory.scrollIndex > 0 Then
                _SelectedCategory.scrollIndex -= 1
                UpdateBar()
            End If
            Exit Sub
        End If
        If _ScrollButtonsVisible AndAlso _CategoryDownBtnRect.Contains(e.Location) Then
            ' Scrolling down is allowed only when the last layout cut a button off. Each step
            ' shows one more visible button at the bottom.
            If _CanScrollDown Then
                _SelectedCategory.scrollIndex += 1
                UpdateBar()
            End If
            Exit Sub
        End If
        For Each l_Category As VSOutlookCategory In _Categories
            If l_Category.Visible AndAlso l_Category.textArea.Contains(e.Location) Then
                ' Clicking the header of the category already selected does nothing, so its scroll
                ' position is kept.
                If l_Category IsNot _SelectedCategory Then SelectedCategory = l_Category
                Exit Sub
            End If
        Next
        Dim l_Button As VSOutlookButton = ButtonAt(e.Location)
        ' Clicks on disabled buttons are ignored.
        If l_Button IsNot Nothing AndAlso l_Button.Enabled Then l_Button.Select()
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        UpdateBar()
    End Sub

    Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
        MyBase.OnFontChanged(e)
        ' Button heights come from GetHeight with the current font, so a new font needs a new
        ' layout.
        UpdateBar()
    End Sub
#End Region

#Region " Paint "
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim g As Graphics = e.Graphics
        For Each l_Category As VSOutlookCategory In _Categories
            ' Headers left without an area, because they are hidden or not laid out, are skipped.
            If Not l_Category.Visible OrElse l_Category.textArea.IsEmpty Then Continue For
            ControlPaint.DrawButton(g, l_Category.textArea, ButtonState.Normal)
            TextRenderer.DrawText(g, l_Category.Text, Font, l_Category.textArea, SystemColors.ControlText, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        Next
        If _SelectedCategory Is Nothing Then Exit Sub

        Using l_TextBrush As New SolidBrush(ForeColor), l_GrayBrush As New SolidBrush(SystemColors.GrayText)
            For Each l_Button As VSOutlookButton In _SelectedCategory.Buttons
                If Not l_Button.Visible OrElse l_Button.ButtonArea.IsEmpty Then Continue For
                ' The pushed border takes precedence over the hover border.
                If l_Button.Pushed Then
                    ControlPaint.DrawBorder3D(g, l_Button.HighlightArea, Border3DStyle.SunkenOuter)
                ElseIf l_Button Is _HoverButton Then
                    ControlPaint.DrawBorder3D(g, l_Button.HighlightArea, Border3DStyle.RaisedInner)
                End If
                ' An index outside the image list, or a missing image list, just leaves the image
                ' out; the text is still drawn.
                If _ImageList IsNot Nothing AndAlso l_Button.ImageIndex >= 0 AndAlso l_Button.ImageIndex < _ImageList.Images.Count Then
                    If l_Button.Enabled Then
                        _ImageList.Draw(g, l_Button.ImageArea.Location, l_Button.ImageIndex)
                    Else
                        ' Disabled buttons show a greyed copy of their image on the bar's
                        ' BackColor.
                        ControlPaint.DrawImageDisabled(g, _ImageList.Images(l_Button.ImageIndex), l_Button.ImageArea.X, l_Button.ImageArea.Y, BackColor)
                    End If
                End If
                g.DrawString(l_Button.Text, Font, If(l_Button.Enabled, l_TextBrush, l_GrayBrush), l_Button.TextArea, _SelectedCategory._Format)
            Next
        End Using

        If _ScrollButtonsVisible Then
            ' Each scroll button is drawn inactive when it cannot scroll: up at scrollIndex 0,
            ' down when every remaining button fits.
            ControlPaint.DrawScrollButton(g, _CategoryUpBtnRect, ScrollButton.Up, If(_SelectedCategory.scrollIndex > 0, ButtonState.Normal, ButtonState.Inactive))
            ControlPaint.DrawScrollButton(g, _CategoryDownBtnRect, ScrollButton.Down, If(_CanScrollDown, ButtonState.Normal, ButtonState.Inactive))
        End If
    End Sub
#End Region

End Class
