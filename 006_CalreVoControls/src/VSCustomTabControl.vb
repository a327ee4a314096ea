''' <summary>
''' Paints its own tab headers over the native TabControl. OnPaint first draws the parent's pixels
''' behind the control, then for each visible page builds an outline path chosen by TabStyle, fills
''' it as ColorTabManager says, strokes its border and draws its text and image; finally it frames
''' the selected page and blanks the line under its tab. Pages are expected to be VSCustomTabPage,
''' since painting and the Find_Tab helpers cast every page to that type. Hiding a page moves it
''' from TabPages into a private holding collection, and showing it puts it back at its
''' OriginalIndex. Selecting a disabled page is cancelled or redirected to a neighbouring page.
''' </summary>
<System.Drawing.ToolboxBitmap(GetType(System.Windows.Forms.TabControl))>
Public Class VSCustomTabControl

    Inherits TabControl

#Region "Enum"

    ''' <summary>
    ''' Default has no case in Get_Path, so it yields an empty path and the tab gets no fill or
    ''' border, only text and image.
    ''' </summary>
    Public Enum eTabStyle
        [Default]
        FloatLeft
        Rounded
    End Enum

    ''' <summary>
    ''' Only Framework turns on UserPaint in the setter and constructor, so OnPaint runs; Default
    ''' leaves header drawing to the native control.
    ''' </summary>
    Public Enum TabControlDisplayManager
        [Default]
        Framework
    End Enum

    ''' <summary>
    ''' Default and WindowsThemed fill identically, with a vertical gradient and a solid fill for
    ''' the selected tab; only Gradient uses per-page colours.
    ''' </summary>
    Public Enum eTabColorManager
        [Default]
        WindowsThemed
        Gradient
    End Enum

#End Region

#Region "Membre"

    Private _displayManager As TabControlDisplayManager = TabControlDisplayManager.Framework
    Private _tabStyle As eTabStyle
    Private _tabColorManager As eTabColorManager
    ''' <summary>
    ''' Holds pages hidden through VisibilityChange; a TabPageCollection needs an owning TabControl,
    ''' so it is bound to a separate instance that is never displayed.
    ''' </summary>
    Private _controlTabPages As New TabControl.TabPageCollection(New TabControl)

#End Region

#Region "Propriétés"

    <System.ComponentModel.DefaultValue(GetType(TabControlDisplayManager), "Framework")>
    <System.ComponentModel.Category("Appearance")>
    Public Property DisplayManager() As TabControlDisplayManager
        Get
            Return _displayManager
        End Get
        Set(ByVal value As TabControlDisplayManager)
            _displayManager = value
            ' Padding is the space around each tab's text: (9, 0) widens tabs for the custom
            ' shapes, and (6, 3) is the TabControl default used when the native control draws
            ' them.
            If _displayManager.Equals(TabControlDisplayManager.Framework) Then
                MyBase.SetStyle(ControlStyles.UserPaint, True)
                MyBase.Padding = New System.Drawing.Point(9, 0)
            Else
                MyBase.Padding = New Point(6, 3)
                MyBase.SetStyle(ControlStyles.UserPaint, False)
            End If
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(eTabStyle), "[Default]")>
    <System.ComponentModel.Category("Appearance")>
    Public Property TabStyle() As eTabStyle
        Get
            Return _tabStyle
        End Get
        Set(ByVal value As eTabStyle)
            _tabStyle = value
            ' Refresh repaints at once so the new outline appears; ColorTabManager has no such
            ' call, and its change shows only on the next paint.
            MyBase.Refresh()
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(eTabColorManager), "[Default]")>
    <System.ComponentModel.Category("Appearance")>
    Public Property ColorTabManager As eTabColorManager
        Get
            Return _tabColorManager
        End Get
        Set(ByVal value As eTabColorManager)
            _tabColorManager = value
        End Set
    End Property

#End Region

#Region "Sous-classe"

    ''' <summary>
    ''' Declares the Win32 SendMessage import used only by OnFontChanged.
    ''' </summary>
    Friend Class WindowsAPI

        <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="SendMessage")>
        Public Shared Function SendMessage(p0 As System.IntPtr, p1 As Integer, p2 As System.IntPtr, p3 As System.IntPtr) As System.IntPtr
        End Function

    End Class

#End Region

#Region "Constantes"

    Private Const Font_Cst As Integer = 48
    Private Const Redraw_Cst As Integer = 29

#End Region

#Region "Constructeurs"

    Public Sub New()
        MyBase.New()

        If _displayManager.Equals(TabControlDisplayManager.Framework) Then
            MyBase.SetStyle(ControlStyles.UserPaint, True)
            MyBase.Padding = New System.Drawing.Point(9, 0)
        End If
        MyBase.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        ' Double buffering hides the intermediate states of OnPaint, which repaints the parent
        ' background and then every tab; ResizeRedraw repaints the whole control on resize so the
        ' tab shapes follow the new size.
        MyBase.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        MyBase.SetStyle(ControlStyles.ResizeRedraw, True)
        MyBase.ResizeRedraw = True
    End Sub

#End Region

#Region "Méthodes privées"

#Region "Dessin des onglets - Chemin des graphiques"

    ''' <summary>
    ''' Returns a new path that the caller must dispose, as Draw_Tab does; the Set_ helpers fill it
    ''' in place, and their return value is ignored here.
    ''' </summary>
    Private Function Get_Path(ByVal ptabIndex As Integer) As System.Drawing.Drawing2D.GraphicsPath
        Dim _path As New System.Drawing.Drawing2D.GraphicsPath
        _path.Reset()
        Select Case _tabStyle
            Case eTabStyle.FloatLeft : Set_FloatLeft_Path(ptabIndex, _path)
            Case eTabStyle.Rounded : Set_Rounded_Path(ptabIndex, _path)
        End Select
        Return _path
    End Function

    ''' <summary>
    ''' Tab 0 gets a left edge slanted across a horizontal run equal to the tab height, and no
    ''' bottom line. A selected later tab starts Height minus 5 px left of its rectangle,
    ''' overlapping its neighbour, and closes along the bottom so the fill covers the overlap: Left
    ''' 100 and Height 20 give a slant from x 85 at the bottom to x 104 near the top. Unselected
    ''' tabs keep a 4 px bevel inside their own rectangle.
    ''' </summary>
    Private Function Set_FloatLeft_Path(ByVal ptabIndex As Integer, ByRef pPath As System.Drawing.Drawing2D.GraphicsPath) As System.Drawing.Drawing2D.GraphicsPath
        Dim _rec As Rectangle = MyBase.GetTabRect(ptabIndex)
        If ptabIndex = 0 Then
            pPath.AddLine(_rec.Left + 1, _rec.Bottom + 1, _rec.Left + _rec.Height, _rec.Top + 2)
            pPath.AddLine(_rec.Left + _rec.Height + 4, _rec.Top, _rec.Right - 3, _rec.Top)
            pPath.AddLine(_rec.Right - 1, _rec.Top + 2, _rec.Right - 1, _rec.Bottom + 1)
        Else
            If ptabIndex = Me.SelectedIndex Then
                pPath.AddLine(_rec.Left + 5 - _rec.Height, _rec.Bottom + 1, _rec.Left + 4, _rec.Top + 2)
                pPath.AddLine(_rec.Left + 8, _rec.Top, _rec.Right - 3, _rec.Top)
                pPath.AddLine(_rec.Right - 1, _rec.Top + 2, _rec.Right - 1, _rec.Bottom + 1)
                pPath.AddLine(_rec.Right - 1, _rec.Bottom + 1, _rec.Left + 5 - _rec.Height, _rec.Bottom + 1)
            Else
                pPath.AddLine(_rec.Left, _rec.Top + 6, _rec.Left + 4, _rec.Top + 2)
                pPath.AddLine(_rec.Left + 8, _rec.Top, _rec.Right - 3, _rec.Top)
                pPath.AddLine(_rec.Right - 1, _rec.Top + 2, _rec.Right - 1, _rec.Bottom + 1)
                pPath.AddLine(_rec.Right - 1, _rec.Bottom + 1, _rec.Left, _rec.Bottom + 1)
            End If
        End If
        Return pPath
    End Function

    ''' <summary>
    ''' Arcs use an 8 px bounding box, which gives a 4 px corner radius. Tab 0 and the selected tab
    ''' start at the rectangle's top, while unselected tabs start 1 px lower, so the selected one
    ''' stands slightly higher; every path here is left open at the bottom.
    ''' </summary>
    Private Function Set_Rounded_Path(ByVal ptabIndex As Integer, ByRef pPath As System.Drawing.Drawing2D.GraphicsPath) As System.Drawing.Drawing2D.GraphicsPath
        Dim _rec As Rectangle = Me.GetTabRect(ptabIndex)
        Dim _arc As Integer = 8
        If ptabIndex = 0 Then
            pPath.AddLine(_rec.Left + 1, _rec.Bottom + 1, _rec.Left + 1, _rec.Top + _arc)
            pPath.AddArc(_rec.Left + 1, _rec.Top, _arc, _arc, 180.0F, 90.0F)
            pPath.AddLine(_rec.Left + 1 + _arc, _rec.Top, _rec.Right - 1 - _arc, _rec.Top)
            pPath.AddArc(_rec.Right - _arc, _rec.Top, _arc, _arc, 270.0F, 90.0F)
            pPath.AddLine(_rec.Right, _rec.Top + _arc, _rec.Right, _rec.Bottom + 1)
        Else
            If ptabIndex = Me.SelectedIndex Then
                pPath.AddLine(_rec.Left, _rec.Bottom + 1, _rec.Left, _rec.Top + _arc)
                pPath.AddArc(_rec.Left, _rec.Top, _arc, _arc, 180.0F, 90.0F)
                pPath.AddLine(_rec.Left + 1 + _arc, _rec.Top, _rec.Right - 1 - _arc, _rec.Top)
                pPath.AddArc(_rec.Right - _arc, _rec.Top, _arc, _arc, 270.0F, 90.0F)
                pPath.AddLine(_rec.Right, _rec.Top + _arc, _rec.Right, _rec.Bottom + 1)
            Else
                pPath.AddLine(_rec.Left + 1, _rec.Bottom + 1, _rec.Left + 1, _rec.Top + 1 + _arc)
                pPath.AddArc(_rec.Left + 1, _rec.Top + 1, _arc, _arc, 180.0F, 90.0F)
                pPath.AddLine(_rec.Left + 1 + _arc, _rec.Top + 1, _rec.Right - _arc, _rec.Top + 1)
                pPath.AddArc(_rec.Right - _arc, _rec.Top + 1, _arc, _arc, 270.0F, 90.0F)
                pPath.AddLine(_rec.Right, _rec.Top + 1 + _arc, _rec.Right, _rec.Bottom + 1)
            End If
        End If
        Return pPath
    End Function

#End Region

#Region "Dessin des onglets - Dessin des onglets"

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)

        Dim iTab As Integer

        ' The parent's pixels are painted first because the control acts as transparent; tabs are
        ' then drawn over them.
        PaintTransparentBackground(e.Graphics, Me.ClientRectangle)

        If Me.TabCount > 0 Then

            For iTab = 0 To Me.TabCount - 1
                ' Pages whose Visible returns False are not drawn, though they are still counted
                ' in TabPages.
                If CType(Me.TabPages(iTab), VSCustomTabPage).Visible Then
                    Draw_Tab(e, iTab)
                End If
            Next

        End If

        ' Frames the selected page, or page 0 when none is selected, with a border grown by 1 px
        ' on each side so that it sits just outside the page.
        Dim _Rectangle As Rectangle
        If Me.TabCount > 0 Then
            _Rectangle = Me.TabPages(0).Bounds
            If Not Me.SelectedTab Is Nothing Then
                _Rectangle = Me.SelectedTab.Bounds
            End If
            _Rectangle.Inflate(1, 1)

            ControlPaint.DrawBorder(e.Graphics, _Rectangle, CalreVo.Controls.VSThemedColors.ToolBorder, ButtonBorderStyle.Solid)

        End If

        ' A light line over the selected tab's bottom edge joins the tab to its page. For tabs
        ' after the first, the line starts Height minus 6 px left of the rectangle to follow the
        ' FloatLeft overhang: Left 100 and Height 20 give x 86.
        Dim selIx As Integer = Me.SelectedIndex
        If selIx <> -1 Then
            Dim rTab As Rectangle
            Dim selTabRitht As Integer
            If selIx = 0 Then
                rTab = Me.GetTabRect(Me.SelectedIndex)
                selTabRitht = rTab.Right
                e.Graphics.DrawLine(SystemPens.ControlLightLight,
                                rTab.Left + 2, rTab.Bottom + 1, selTabRitht - 2, rTab.Bottom + 1)
            Else
                If Me.SelectedIndex > Me.TabCount - 1 Then
                    Me.SelectedIndex = Me.TabCount - 1
                End If
                rTab = Me.GetTabRect(Me.SelectedIndex)
                selTabRitht = rTab.Right
                e.Graphics.DrawLine(SystemPens.ControlLightLight,
                                rTab.Left + 6 - rTab.Height, rTab.Bottom + 1, selTabRitht - 2, rTab.Bottom + 1)
            End If
        End If

    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal pevent As System.Windows.Forms.PaintEventArgs)

        ' In design mode a vertical gradient fills the control; at run time the parent's
        ' background is painted through instead.
        If DesignMode Then
            Dim grad As New System.Drawing.Drawing2D.LinearGradientBrush(
                Me.Bounds,
                SystemColors.ControlLightLight,
                SystemColors.ControlLight,
                System.Drawing.Drawing2D.LinearGradientMode.Vertical)
            pevent.Graphics.FillRectangle(grad, Me.Bounds)
            grad.Dispose()
        Else
            PaintTransparentBackground(pevent.Graphics, ClientRectangle)
        End If

    End Sub

    ''' <summary>
    ''' Fakes transparency by having the parent paint itself into this control's Graphics: the clip
    ''' rectangle is moved into parent coordinates and the drawing is shifted back by Location. With
    ''' Location (10, 20), clip (0, 0, 200, 100) becomes (10, 20, 200, 100), and the parent's pixel
    ''' at (10, 20) lands at (0, 0).
    ''' </summary>
    Protected Sub PaintTransparentBackground(ByVal g As Graphics, ByVal clipRect As Rectangle)

        If Me.Parent IsNot Nothing Then
            clipRect.Offset(Me.Location)
            Dim _pee As New PaintEventArgs(g, clipRect)
            ' The saved state is restored in Finally so that the translation and smoothing mode
            ' never leak into the tab drawing that follows, even if the parent's paint throws.
            Dim _state As System.Drawing.Drawing2D.GraphicsState = g.Save
            g.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
            Try
                g.TranslateTransform(-Me.Location.X, -Me.Location.Y)
                Me.InvokePaintBackground(Me.Parent, _pee)
                Me.InvokePaint(Me.Parent, _pee)
            Finally
                g.Restore(_state)
                clipRect.Offset(-Me.Location.X, -Me.Location.Y)
            End Try
        Else
            ' Without a parent there is nothing to show through, so the same vertical gradient as
            ' in design mode is used.
            Dim grad As New System.Drawing.Drawing2D.LinearGradientBrush(
                Me.Bounds,
                SystemColors.ControlLightLight,
                SystemColors.ControlLight,
                System.Drawing.Drawing2D.LinearGradientMode.Vertical)
            g.FillRectangle(grad, Me.Bounds)
            grad.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' The order matters: fill first, then the border over it, then text and image on top; the path
    ''' is disposed here because Get_Path created it.
    ''' </summary>
    Private Sub Draw_Tab(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal ptabIndex As Integer)

        Dim _Path As System.Drawing.Drawing2D.GraphicsPath = Get_Path(ptabIndex)
        FillTabColor(e.Graphics, ptabIndex, _Path)
        DrawTabBorder(e.Graphics, ptabIndex, _Path)
        DrawTabText(e.Graphics, ptabIndex)
        DrawTabImage(e.Graphics, ptabIndex)
        _Path.Dispose()

    End Sub

    Private Sub FillTabColor(ByVal _G As Graphics, ByVal ptabIndex As Integer, ByVal lgPath As System.Drawing.Drawing2D.GraphicsPath)

        Select Case Me.ColorTabManager

            Case eTabColorManager.Default
                FillTabColor_Default(_G, ptabIndex, lgPath)

            Case eTabColorManager.Gradient
                FillTabColor_Gradient(_G, ptabIndex, lgPath)

            Case eTabColorManager.WindowsThemed
                FillTabColor_Windows(_G, ptabIndex, lgPath)

        End Select

    End Sub

    ''' <summary>
    ''' Rectangles of 1 px or less return early because a LinearGradientBrush cannot be built on an
    ''' empty rectangle. Unselected tabs get a vertical ControlLightLight to ControlLight gradient,
    ''' and the selected tab gets a solid ControlLightLight fill.
    ''' </summary>
    Private Sub FillTabColor_Default(ByVal _G As Graphics, ByVal ptabIndex As Integer, ByVal lgPath As System.Drawing.Drawing2D.GraphicsPath)
        Dim _rec As Rectangle = Me.GetTabRect(ptabIndex)
        If _rec.Height <= 1 Then Return
        If _rec.Width <= 1 Then Return
        Dim _Brush As Brush
        _Brush = New System.Drawing.Drawing2D.LinearGradientBrush(_rec, SystemColors.ControlLightLight, SystemColors.ControlLight, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
        If ptabIndex = Me.SelectedIndex Then
            _Brush.Dispose()
            _Brush = New SolidBrush(SystemColors.ControlLightLight)
        End If
        _G.FillPath(_Brush, lgPath)
        _Brush.Dispose()
    End Sub

    ''' <summary>
    ''' Only pages whose exact type is VSCustomTabPage get special colours; other pages and
    ''' subclasses keep the system gradient. When CouleurSpecifique equals Color.FromArgb(-1) the
    ''' colour pair comes from TabState; otherwise that colour fades to white.
    ''' </summary>
    Private Sub FillTabColor_Gradient(ByVal _G As Graphics, ByVal ptabIndex As Integer, ByVal lgPath As System.Drawing.Drawing2D.GraphicsPath)
        Dim _rec As Rectangle = Me.GetTabRect(ptabIndex)
        Dim _Color1 As Color = SystemColors.ControlLightLight
        Dim _Color2 As Color = SystemColors.ControlLight
        If Me.TabPages(ptabIndex).GetType Is GetType(VSCustomTabPage) Then
            If CType(Me.TabPages(ptabIndex), VSCustomTabPage).CouleurSpecifique = Color.FromArgb(-1) Then
                Select Case CType(Me.TabPages(ptabIndex), VSCustomTabPage).TabState
                    Case VSCustomTabPage.eTabState.Default
                        _Color1 = SystemColors.ControlLightLight
                        _Color2 = SystemColors.ControlLight
                    Case VSCustomTabPage.eTabState.Information
                        _Color1 = Color.LightGreen
                        _Color2 = Color.Green
                    Case VSCustomTabPage.eTabState.Warning
                        _Color1 = Color.LightYellow
                        _Color2 = Color.Yellow
                    Case VSCustomTabPage.eTabState.Alert
                        _Color1 = Color.FromArgb(255, 128, 128)
                        _Color2 = Color.Red
                End Select
                ' The selected tab starts from white, and its second colour is lightened by 75 per
                ' channel, capped at 255: Red (255, 0, 0) becomes (255, 75, 75) and Green (0, 128,
                ' 0) becomes (75, 203, 75).
                If ptabIndex = Me.SelectedIndex Then
                    _Color1 = Color.White
                    _Color2 = Color.FromArgb(Math.Min(255, _Color2.R + 75), Math.Min(255, _Color2.G + 75), Math.Min(255, _Color2.B + 75))
                End If
            Else
                _Color2 = CType(Me.TabPages(ptabIndex), VSCustomTabPage).CouleurSpecifique
                _Color1 = Color.White
            End If
        End If
        If _rec.Height <= 1 Then Return
        If _rec.Width <= 1 Then Return
        ' The gradient runs diagonally from the stronger colour to the lighter one; TileFlipXY
        ' mirrors it outside the tab rectangle, where FloatLeft paths can extend.
        Dim _GradientBrush As New System.Drawing.Drawing2D.LinearGradientBrush(_rec, _Color2, _Color1, Drawing2D.LinearGradientMode.ForwardDiagonal)
        _GradientBrush.WrapMode = Drawing2D.WrapMode.TileFlipXY
        _G.FillPath(_GradientBrush, lgPath)
        _GradientBrush.Dispose()
    End Sub

    Private Sub FillTabColor_Windows(ByVal _G As Graphics, ByVal ptabIndex As Integer, ByVal lgPath As System.Drawing.Drawing2D.GraphicsPath)
        Dim _rec As Rectangle = Me.GetTabRect(ptabIndex)
        If _rec.Height <= 1 Then Return
        If _rec.Width <= 1 Then Return
        Dim _Brush As Brush
        _Brush = New System.Drawing.Drawing2D.LinearGradientBrush(_rec, SystemColors.ControlLightLight, SystemColors.ControlLight, Drawing2D.LinearGradientMode.Vertical)
        If ptabIndex = Me.SelectedIndex Then
            _Brush.Dispose()
            _Brush = New SolidBrush(SystemColors.ControlLightLight)
        End If
        _G.FillPath(_Brush, lgPath)
        _Brush.Dispose()
    End Sub

    Private Sub DrawTabBorder(ByVal _G As Graphics, ByVal ptabIndex As Integer, ByVal lgPath As System.Drawing.Drawing2D.GraphicsPath)
        Dim p As New Pen(SystemColors.ControlDark)
        ' The selected tab uses ToolBorder, the colour OnPaint uses to frame the page, so the tab
        ' and page outlines match.
        If ptabIndex = Me.SelectedIndex Then p = New Pen(VSThemedColors.ToolBorder)
        _G.DrawPath(p, lgPath)
        p.Dispose()
    End Sub

    ''' <summary>
    ''' ImageIndex wins over ImageKey, and nothing is drawn without an ImageList. The image is a
    ''' square of side Height minus 2 at the tab's right end, at a fixed y of 4: Right 200 and
    ''' Height 20 give an 18 by 18 image at x 176.
    ''' </summary>
    Private Sub DrawTabImage(ByVal _G As Graphics, ByVal ptabIndex As Integer)
        Dim _img As Image = Nothing
        If Me.TabPages(ptabIndex).ImageIndex > -1 AndAlso Not ImageList Is Nothing Then
            _img = ImageList.Images(Me.TabPages(ptabIndex).ImageIndex)
        Else
            If Me.TabPages(ptabIndex).ImageKey.Trim.Length > 0 AndAlso Not ImageList Is Nothing Then
                _img = ImageList.Images(Me.TabPages(ptabIndex).ImageKey)
            End If
        End If
        If Not _img Is Nothing Then
            Dim _rec As Rectangle = Me.GetTabRect(ptabIndex)
            _G.DrawImage(_img, _rec.Right - _rec.Height - 4, 4, _rec.Height - 2, _rec.Height - 2)
        End If
    End Sub

    ''' <summary>
    ''' Text starts 8 px into the tab, or Height px in for tab 0 to clear its slanted edge; text
    ''' that is too long ends in an ellipsis, and disabled pages are drawn in ControlDark.
    ''' </summary>
    Private Sub DrawTabText(ByVal _G As Graphics, ByVal ptabIndex As Integer)

        Dim _rec As Rectangle = Me.GetTabRect(ptabIndex)
        Dim _rText As New Rectangle(_rec.Left + 8, _rec.Top + 1, _rec.Width - 6, _rec.Height)
        If ptabIndex = 0 Then _rText = New Rectangle(_rec.Left + _rec.Height, _rec.Top + 1, _rec.Width - _rec.Height, _rec.Height)

        'Selection de la couleur du texte
        Dim _Text As String = Me.TabPages(ptabIndex).Text
        Dim _StringFormat As New StringFormat
        _StringFormat.Alignment = StringAlignment.Near
        _StringFormat.LineAlignment = StringAlignment.Center
        _StringFormat.Trimming = StringTrimming.EllipsisCharacter

        Dim _Brush As Brush = Nothing
        If Not Me.TabPages(ptabIndex).Enabled Then
            _Brush = SystemBrushes.ControlDark
        Else
            _Brush = SystemBrushes.ControlText
        End If

        'Si onglet selectionné
        Dim _Font As Font = Me.Font
        Dim _isBold As Boolean = False
        ' The selected tab is bold, and tab 0 then gets 5 extra px of width; only this created
        ' font is disposed, since Me.Font belongs to the control.
        If ptabIndex = Me.SelectedIndex Then
            _Font = New Font(Me.Font, FontStyle.Bold)
            If ptabIndex = 0 Then
                _rText = New Rectangle(_rec.Left + _rec.Height, _rec.Top + 1, _rec.Width - _rec.Height + 5, _rec.Height)
            End If
            _isBold = True
        End If

        _G.DrawString(_Text, _Font, _Brush, _rText, _StringFormat)
        If _isBold Then _Font.Dispose()
        _StringFormat.Dispose()

    End Sub

#End Region

#End Region

#Region "Surcharge Evènementielle"

    ''' <summary>
    ''' A disabled page is kept from being selected by cancelling the event, with two exceptions at
    ''' index 0. If it is the only page, a Form hosted as its first child is closed and the page is
    ''' removed. If other pages exist, the cancellation is undone, and OnSelected then moves the
    ''' selection on to page 1.
    ''' </summary>
    Protected Overrides Sub OnSelecting(ByVal e As System.Windows.Forms.TabControlCancelEventArgs)
        If e.Action = TabControlAction.Selecting Then
            If Not e.TabPage Is Nothing Then
                If Not e.TabPage.Enabled Then
                    e.Cancel = True
                    If e.TabPageIndex = 0 AndAlso TabPages.Count = 1 Then
                        If TabPages(0).Controls.Count > 0 Then
                            Dim _frm As Form = TryCast(TabPages(0).Controls(0), Form)
                            If Not _frm Is Nothing Then
                                _frm.Close()
                            End If
                        End If
                        TabPages.RemoveAt(0)
                    Else
                        If e.TabPageIndex = 0 AndAlso TabPages.Count > 1 Then
                            e.Cancel = False
                        End If
                    End If
                End If
            End If
        End If
        MyBase.OnSelecting(e)
    End Sub

    ''' <summary>
    ''' Landing on a disabled page moves the selection to the next page, or to the previous one when
    ''' it was the last; Invalidate repaints so that the bold tab and the borders follow the new
    ''' selection.
    ''' </summary>
    Protected Overrides Sub OnSelected(ByVal e As System.Windows.Forms.TabControlEventArgs)

        If e.Action = TabControlAction.Selected Then
            If Not e.TabPage Is Nothing Then
                If Not e.TabPage.Enabled Then
                    If TabPages.Count > e.TabPageIndex + 1 Then
                        Me.SelectedIndex = e.TabPageIndex + 1
                    Else
                        If e.TabPageIndex > 0 Then Me.SelectedIndex = e.TabPageIndex - 1
                    End If
                End If
            End If
        End If

        MyBase.OnSelected(e)
        Me.Invalidate()

    End Sub

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
    End Sub

    Protected Overrides Sub OnFontChanged(ByVal e As System.EventArgs)
        MyBase.OnFontChanged(e)
        ' Reading Handle creates the window if it does not exist yet, so both messages always have
        ' a target.
        Dim _fontHandle As IntPtr = Me.Font.ToHfont
        WindowsAPI.SendMessage(Me.Handle, Font_Cst, _fontHandle, New IntPtr(-1))
        WindowsAPI.SendMessage(Me.Handle, Redraw_Cst, IntPtr.Zero, IntPtr.Zero)
        MyBase.UpdateStyles()
    End Sub

    Protected Overrides Sub OnControlAdded(ByVal e As System.Windows.Forms.ControlEventArgs)
        MyBase.OnControlAdded(e)
        If e.Control.GetType Is GetType(VSCustomTabPage) Then

            ' OriginalIndex is set only on the first add, so a page re-inserted after hiding keeps
            ' the position it first had; subclasses of VSCustomTabPage fail the exact type check
            ' and are not tracked.
            If CType(e.Control, VSCustomTabPage).OriginalIndex = -1 Then
                CType(e.Control, VSCustomTabPage).OriginalIndex = Me.TabPages.IndexOf(e.Control)
            End If

            AddHandler CType(e.Control, VSCustomTabPage).VisibilityChange, AddressOf Tab_VisibilityChange
        End If
        MyBase.Invalidate()
    End Sub

    Protected Overrides Sub OnControlRemoved(ByVal e As System.Windows.Forms.ControlEventArgs)
        MyBase.OnControlRemoved(e)
        MyBase.Invalidate()
    End Sub

#End Region

#Region "Outils"

    ''' <summary>
    ''' Searches visible pages, then hidden ones, and returns the first match or Nothing. Tag is
    ''' compared with = on Object, which is a late-bound comparison, and each loop casts every page
    ''' to VSCustomTabPage.
    ''' </summary>
    Public Function Find_Tab_By_Tag(ByVal p_oTag As Object) As VSCustomTabPage
        For Each _tab As VSCustomTabPage In Me.TabPages
            If _tab.Tag = p_oTag Then
                Return _tab
            End If
        Next
        For Each _tab As VSCustomTabPage In _controlTabPages
            If _tab.Tag = p_oTag Then
                Return _tab
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Uses the same two-stage search by Name; the first page found wins, so a visible page shadows
    ''' a hidden one with the same name.
    ''' </summary>
    Public Function Find_Tab_By_Name(ByVal p_strName As String) As VSCustomTabPage
        For Each _tab As VSCustomTabPage In Me.TabPages
            If _tab.Name = p_strName Then
                Return _tab
            End If
        Next
        For Each _tab As VSCustomTabPage In _controlTabPages
            If _tab.Name = p_strName Then
                Return _tab
            End If
        Next
        Return Nothing
    End Function

    Public Function Find_Tab_By_Text(ByVal p_strText As String) As VSCustomTabPage
        For Each _tab As VSCustomTabPage In Me.TabPages
            If _tab.Text = p_strText Then
                Return _tab
            End If
        Next
        For Each _tab As VSCustomTabPage In _controlTabPages
            If _tab.Text = p_strText Then
                Return _tab
            End If
        Next
        Return Nothing
    End Function

#End Region

#Region "Rendre les onglets visibles / Invisibles"

    ''' <summary>
    ''' Hiding removes the page from TabPages, records its position if OriginalIndex is still -1,
    ''' and parks it in _controlTabPages. Showing acts only on a parked page: it is inserted at
    ''' OriginalIndex when TabPages has at least that many pages, and appended otherwise. With A, B,
    ''' C where B was index 1, hiding B leaves A, C and showing it gives A, B, C again; if A is
    ''' hidden too, C alone has Count 1, which is at least 1, so B returns at index 1 after C.
    ''' </summary>
    Private Sub Tab_VisibilityChange(ByRef sender As Object, ByVal p_blnVisible As Boolean)

        Dim _tabPage As VSCustomTabPage = sender : Dim _sIndex As Short = 0 : Dim _OriginalIndex As Short = 0
        Dim _blnHide As Boolean = False

        Dim _handle As IntPtr = Me.Handle

        If Not p_blnVisible Then
            For Each _item As VSCustomTabPage In Me.TabPages
                If _item Is _tabPage Then

                    If _tabPage.OriginalIndex = -1 Then
                        _tabPage.OriginalIndex = _sIndex
                    End If

                    Me.TabPages.RemoveAt(_sIndex)
                    _controlTabPages.Add(_tabPage)

                    Exit For
                End If
                _sIndex += 1
            Next
        Else
            For Each _tab As VSCustomTabPage In _controlTabPages
                If _tab Is _tabPage Then
                    _blnHide = True
                    Exit For
                End If
            Next

            If _blnHide Then
                Dim _insert As Boolean = False
                If Me.SelectedIndex = Me.TabPages.Count - 1 Then
                    _insert = True
                End If

                _OriginalIndex = _tabPage.OriginalIndex

                If Me.TabPages.Count >= _OriginalIndex Then
                    Me.TabPages.Insert(_OriginalIndex, _tabPage)
                Else
                    Me.TabPages.Add(_tabPage)
                End If

                If _insert Then Me.SelectedIndex += 1

                _controlTabPages.Remove(_tabPage)

            End If
        End If
        ' Invalidate(True) also repaints child controls, such as the page that was inserted or
        ' removed.
        Me.Invalidate(True)
    End Sub

#End Region

#Region "Gestion de l'enable d'un onglet"

    Private Sub SelectedIndexChanged_Event(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SelectedIndexChanged
    End Sub

#End Region

End Class
