''' <summary>
''' Adds two Windows Forms controls: a button that can behave as a split button, a drop-down-only
''' button or a plain button, and a panel that can fill itself with a linear gradient. In the
''' button, the SplitButtonType setter picks which mouse and key paths apply. Mouse, key and focus
''' handlers update a private push-button state that triggers repaints. OnPaint draws the face, the
''' arrow area and the text over the base painting, and stores the arrow rectangle that later mouse
''' handlers hit-test against, so arrow clicks depend on a prior paint. A Radio option makes
''' same-parent buttons release one another, and BindData ties Pressed to a data source through
''' string/boolean converters.
''' </summary>
Public Class VSSplitButton
    Inherits Button

    '"Gdi32.dll" used for CreateRoundRectRgn
    Private Declare Function CreateRoundRectRgn Lib "Gdi32.dll" (ByVal p0 As Integer, ByVal p1 As Integer, ByVal p2 As Integer, ByVal p3 As Integer, ByVal p4 As Integer, ByVal p5 As Integer) As IntPtr
    'DeleteObject is a function to delete objects
    Private Declare Function DeleteObject Lib "gdi32.dll" (ByVal p0 As IntPtr) As Boolean

    'Mouse state used to track how to draw the control
    Private _mouseState As System.Windows.Forms.VisualStyles.PushButtonState

    'Width of the split button segment (arrow area)
    Private Const SplitSectionWidth As Integer = 14

    'Border around split button segment (arrow area)
    Private Shared border As Integer = System.Windows.Forms.SystemInformation.Border3DSize.Width * 2

    'Flags and rectangles to hep determine the current state of the control
    Private cursorOverSplit As Boolean
    ''' <summary>
    ''' Computed in OnPaint whenever the split is shown; until the first paint it is empty, so
    ''' OnMouseDown treats every click as a click on the main face.
    ''' </summary>
    Private ddArrowRect As New Rectangle

    'want autosizing and default dimensions
    Public Sub New()
        ' SplitButtonType is assigned through its property so that SplitButtonSetting runs and
        ' sets _ShowSplit and inButtonScrollClick to match the default SplitButton type.
        MyBase.New()
        AutoSize = True
        SplitButtonType = eSplitButtonType.SplitButton
        inRadioClick = False
    End Sub

    '<== Public Properties ==>
    'Modify how it is seen in the form designer
    <System.ComponentModel.Category("Appearance"), _
    System.ComponentModel.DefaultValue(False), _
    System.ComponentModel.Description("Spécifie le comportement et l'apparence du controle")> _
    Public Property SplitButtonType() As eSplitButtonType
        Get
            Return _SplitButtonType
        End Get
        Set(value As eSplitButtonType)
            ' Every assignment, even of the same value, recomputes the split flags and repaints.
            _SplitButtonType = value
            SplitButtonSetting()
        End Set
    End Property
    Dim _SplitButtonType As eSplitButtonType
    ''' <summary>
    ''' True for SplitButton and ScrollButton; when True, the mouse handlers take over from the base
    ''' Button logic.
    ''' </summary>
    Dim inButtonScrollClick As Boolean
    ''' <summary>
    ''' Reports inButtonScrollClick, so it is True for both SplitButton and ScrollButton types and
    ''' False only for SimpleButton.
    ''' </summary>
    Public ReadOnly Property ScrollVisible() As Boolean
        '<== Used to determine if split button is displayed ==>
        Get
            Return inButtonScrollClick
        End Get
    End Property
    <System.ComponentModel.Category("Appearance"), _
    System.ComponentModel.DefaultValue(False), _
    System.ComponentModel.Description("Indique que le bouton doit se comporter comme un bouton radio (enfoncé/relaché)")> _
    Public Property Radio() As Boolean
        Get
            Return _Radio
        End Get
        Set(value As Boolean)
            _Radio = value
        End Set
    End Property
    Dim _Radio As Boolean
    ''' <summary>
    ''' Set by a single-click mouse down on a Radio button and consumed by the next OnMouseUp, which
    ''' then decides the new pressed state.
    ''' </summary>
    Dim inRadioClick As Boolean

    <System.ComponentModel.Category("Appearance"), _
    System.ComponentModel.DefaultValue(False), _
    System.ComponentModel.Bindable(True), _
    System.ComponentModel.Description("Indique que le bouton est dans l'état 'Enfoncé'")> _
    Public Property Pressed() As Boolean
        Get
            Return _Pressed
        End Get
        Set(value As Boolean)
            ' Pressing a Radio button first releases the first pressed Radio sibling found under
            ' the same parent; releasing (False) leaves siblings untouched. Both paths read
            ' Parent.Controls, so the control must already be parented.
            If value AndAlso Radio Then
                DesactivateRadioControl()
            End If
            _Pressed = value
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Backing value for Pressed; OnMouseUp writes it directly, which skips the sibling release
    ''' done by the property setter.
    ''' </summary>
    Dim _Pressed As Boolean
    '<== Split button display management for function "Me.Image is set'
    Private _ShowSplit As Boolean
    <System.ComponentModel.Category("Appearance"), _
    System.ComponentModel.DefaultValue(False), _
    System.ComponentModel.Description("Indique que la flêche d'ouverture de la liste est visible")> _
    Public ReadOnly Property ShowSplit() As Boolean
        Get
            Return _ShowSplit
        End Get
    End Property
    <System.ComponentModel.Category("Appearance"), _
     System.ComponentModel.DefaultValue(False), _
     System.ComponentModel.Description("indique que la flêche ne sera visible que lorsque le bouton aura le focus")> _
    Public Property ShowSplitOnlyFocus() As Boolean
        Get
            Return _ShowSplitOnlyFocus
        End Get
        Set(value As Boolean)
            ' Only a real change repaints, since this flag decides whether the separator lines are
            ' drawn.
            If _ShowSplitOnlyFocus <> value Then
                _ShowSplitOnlyFocus = value
                Invalidate()
            End If
        End Set
    End Property
    Private _ShowSplitOnlyFocus As Boolean

    <System.ComponentModel.Category("Appearance"), _
    System.ComponentModel.DefaultValue(False), _
    System.ComponentModel.Description("Obtient ou définit l'état actuel du bouton (change pendant un clic de souris")> _
    Private Property MouseState() As System.Windows.Forms.VisualStyles.PushButtonState
        '<== Maintain a copy of the mouse state ==>
        Get
            Return _mouseState
        End Get
        Set(ByVal value As System.Windows.Forms.VisualStyles.PushButtonState)
            ' Skipping equal values avoids a repaint for every mouse move or focus event that
            ' leaves the state as it was.
            If Not _mouseState.Equals(value) Then
                _mouseState = value
                Invalidate()
            End If
        End Set
    End Property
    Public Overrides Function GetPreferredSize(ByVal proposedSize As System.Drawing.Size) As System.Drawing.Size
        '<== Used to get the button's current dimensions - used at design time only when AutoSize is set to true ==>
        Dim basePreferredSize As Size = MyBase.GetPreferredSize(proposedSize)
        ' Widening applies only when the arrow is shown and there is text. Example: text 60 px
        ' wide gives requiredWidth 74; if the base width is 70, the result grows by 14 + 2 ×
        ' border (22 when border is 4).
        If _ShowSplit AndAlso String.IsNullOrEmpty(Me.Text) = False Then
            Dim requiredWidth As Integer = TextRenderer.MeasureText(Me.Text, Me.Font).Width + 14
            If requiredWidth > basePreferredSize.Width Then
                Return basePreferredSize + New Size(14 + border * 2, 0)
            Else
                Return basePreferredSize
            End If
        Else
            Return basePreferredSize
        End If
    End Function

    Protected _BindData As Binding

    Public Overridable Sub BindData(ByVal DataSource As Object, ByVal DataMember As String)
        ' Binds to Pressed, so Format and Parse below convert between the source column and a
        ' Boolean.
        _BindData = New Binding("Pressed", DataSource, DataMember)
        Me.DataBindings.Add(_BindData)
        AddHandler _BindData.Format, AddressOf ConvertEventCheck
        AddHandler _BindData.Parse, AddressOf ConvertEventString
    End Sub

    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        ' Declaring Down as an input key keeps it from moving focus, so OnKeyDown can open the
        ' drop-down; this applies only while the arrow is shown.
        If keyData.Equals(Keys.Down) AndAlso _ShowSplit Then
            Return True
        Else
            Return MyBase.IsInputKey(keyData)
        End If
    End Function

    '<== Private Methods ==>
    'Used to modify the default button control look and feel
    Private Sub SplitButtonSetting()
        ' ScrollButton opens the menu from anywhere on the face without drawing an arrow,
        ' SplitButton opens it only from the arrow area, and SimpleButton keeps the base Button
        ' behaviour.
        Select Case _SplitButtonType
            Case eSplitButtonType.ScrollButton
                _ShowSplit = False
                inButtonScrollClick = True
            Case eSplitButtonType.SimpleButton
                _ShowSplit = False
                inButtonScrollClick = False
            Case eSplitButtonType.SplitButton
                _ShowSplit = True
                inButtonScrollClick = True
        End Select
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        If Radio Then
            ' Only single clicks count, so the second press of a double-click does not start
            ' another toggle.
            If e.Clicks = 1 Then
                inRadioClick = True
            End If
        End If

        If Not inButtonScrollClick Then
            MyBase.OnMouseDown(e)
        Else
            '<== Determine if mouse is over button or drop arrow ==>
            If _SplitButtonType = eSplitButtonType.SplitButton Then
                ' ddArrowRect comes from the last paint; a press inside it opens the menu, and any
                ' other press only shows the pressed look.
                If ddArrowRect.Contains(e.Location) Then
                    CallScrollingMenu()
                Else
                    MouseState = Windows.Forms.VisualStyles.PushButtonState.Pressed
                End If
            ElseIf _SplitButtonType = eSplitButtonType.ScrollButton Then
                CallScrollingMenu()
            Else
                MouseState = Windows.Forms.VisualStyles.PushButtonState.Pressed
            End If
            Invalidate()
        End If
    End Sub
    Protected Overrides Sub OnMouseEnter(e As EventArgs)
        If Not _ShowSplit Then
            MyBase.OnMouseEnter(e)
        Else
            ' Pressed and Disabled take priority over hover, so entering during a press or while
            ' disabled leaves the look unchanged.
            If Not MouseState.Equals(Windows.Forms.VisualStyles.PushButtonState.Pressed) AndAlso _
            Not MouseState.Equals(Windows.Forms.VisualStyles.PushButtonState.Disabled) Then
                MouseState = Windows.Forms.VisualStyles.PushButtonState.Hot
            End If
        End If
    End Sub
    Protected Overrides Sub OnMouseUp(mevent As MouseEventArgs)
        If inRadioClick Then
            inRadioClick = False
            Dim pt As Point = Cursor.Position
            ' Si on relache le clic dans le control
            If Me.Bounds.Contains(Me.Parent.PointToClient(Cursor.Position)) Then
                If Radio Then
                    'Le isradio empêche l'auto release du control si ce dernier avait du l'être ( on ne peut pas 'diriger') 
                    If DesactivateRadioControl() Then
                        _Pressed = True
                    Else
                        'Si on n'avait pas à controller, alors on toggle
                        _Pressed = Not _Pressed
                    End If
                End If
                Me.OnClick(New EventArgs)
            Else
                ' On reset sinon
                MouseState = Windows.Forms.VisualStyles.PushButtonState.Normal
            End If
        End If

        If Not inButtonScrollClick Then
            MyBase.OnMouseUp(mevent)
        Else
            ' While the drop-down is open, nothing is raised; its Closing handler restores the
            ' state instead.
            If Me.ContextMenuStrip Is Nothing OrElse Me.ContextMenuStrip.Visible = False Then
                SplitButtonSetMouseState()
                If Me._SplitButtonType = eSplitButtonType.SplitButton Then
                    ' SplitButton raises Click only when the release is inside the control and not
                    ' on the arrow; ScrollButton with no menu raises Click on every release.
                    If Me.Bounds.Contains(Me.Parent.PointToClient(Cursor.Position)) AndAlso Not ddArrowRect.Contains(mevent.Location) Then
                        Me.OnClick(New EventArgs)
                    End If
                Else
                    Me.OnClick(New EventArgs)
                End If
            End If
        End If
    End Sub
    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        If Not _ShowSplit Then
            MyBase.OnMouseLeave(e)
        Else
            If Not MouseState.Equals(Windows.Forms.VisualStyles.PushButtonState.Pressed) AndAlso _
            Not MouseState.Equals(Windows.Forms.VisualStyles.PushButtonState.Disabled) Then
                ' After hover ends, a focused button keeps the Default look and an unfocused one
                ' returns to Normal.
                If Me.Focused Then
                    MouseState = Windows.Forms.VisualStyles.PushButtonState.Default
                Else
                    MouseState = Windows.Forms.VisualStyles.PushButtonState.Normal
                End If
            End If
        End If
    End Sub
    Protected Overrides Sub OnGotFocus(e As EventArgs)
        If Not _ShowSplit Then
            MyBase.OnGotFocus(e)
        Else
            If Not MouseState.Equals(Windows.Forms.VisualStyles.PushButtonState.Pressed) AndAlso _
            Not MouseState.Equals(Windows.Forms.VisualStyles.PushButtonState.Disabled) Then
                MouseState = Windows.Forms.VisualStyles.PushButtonState.Default
            End If
        End If
    End Sub
    Protected Overrides Sub OnKeyDown(kevent As KeyEventArgs)
        If _ShowSplit Then
            ' Down opens the menu; Space without modifiers only shows the pressed look, and the
            ' base handler still runs for both.
            If kevent.KeyCode.Equals(Keys.Down) Then
                CallScrollingMenu()
            ElseIf kevent.KeyCode.Equals(Keys.Space) AndAlso kevent.Modifiers = Keys.None Then
                MouseState = Windows.Forms.VisualStyles.PushButtonState.Pressed
            End If
        End If
        MyBase.OnKeyDown(kevent)
    End Sub
    Protected Overrides Sub OnKeyUp(kevent As KeyEventArgs)
        If kevent.KeyCode.Equals(Keys.Space) Then
            ' Space release resets the look only when no mouse button is held, so a mouse press in
            ' progress keeps its pressed state.
            If Control.MouseButtons = Windows.Forms.MouseButtons.None Then
                MouseState = Windows.Forms.VisualStyles.PushButtonState.Normal
            End If
        End If
        MyBase.OnKeyUp(kevent)
    End Sub
    Protected Overrides Sub OnLostFocus(e As EventArgs)
        If Not _ShowSplit Then
            MyBase.OnLostFocus(e)
        Else
            If Not MouseState.Equals(Windows.Forms.VisualStyles.PushButtonState.Pressed) AndAlso _
            Not MouseState.Equals(Windows.Forms.VisualStyles.PushButtonState.Disabled) Then
                MouseState = Windows.Forms.VisualStyles.PushButtonState.Normal
            End If
        End If
    End Sub
    Private Sub ConvertEventCheck(ByVal sender As Object, ByVal e As ConvertEventArgs)
        ' Format converts the source value to Pressed: DBNull gives False, "true"/"false" match in
        ' any case, and any other string goes through Val, so "2" gives True and "abc" gives
        ' False. Non-string values pass through unchanged.
        If IsDBNull(e.Value) Then
            e.Value = False
            Exit Sub
        End If

        If TypeOf e.Value Is String Then
            Dim StrVal As String = e.Value
            If StrVal.ToLower = "false" Then
                e.Value = False
            ElseIf StrVal.ToLower = "true" Then
                e.Value = True
            Else
                e.Value = Val(e.Value) <> 0
            End If
        End If
    End Sub
    Private Sub ConvertEventString(ByVal sender As Object, ByVal e As ConvertEventArgs)
        ' Parse writes back "TRUE" or "FALSE" only when the source expects a string; other types
        ' keep the Boolean.
        If e.DesiredType Is GetType(String) Then
            e.Value = IIf(e.Value, "TRUE", "FALSE")
        End If
    End Sub
    Protected Overrides Sub OnPaint(pevent As PaintEventArgs)
        '<== Used to draw the current button control ==>
        MyBase.OnPaint(pevent)
        ' Custom drawing happens only for split or Radio buttons and paints over the base result;
        ' other buttons look like a standard Button.
        If _ShowSplit OrElse Radio Then
            Dim g As Graphics = pevent.Graphics
            Dim clientBounds As Rectangle = ClientRectangle
            Dim borderDoubled As Integer = border - 1
            Dim buttonBounds As Rectangle
            ' The face comes from one of three branches: a default button without visual styles
            ' gets the renderer face inset by 1 and a frame around the edge, a Pressed button gets
            ' a rounded gradient fill with an outline, and every other case uses ButtonRenderer
            ' for the current state.
            If MouseState <> Windows.Forms.VisualStyles.PushButtonState.Pressed AndAlso IsDefault AndAlso Not Application.RenderWithVisualStyles Then
                Dim focusBounds As Rectangle = clientBounds
                focusBounds.Inflate(-1, -1)
                ButtonRenderer.DrawButton(g, focusBounds, MouseState)
                g.DrawRectangle(SystemPens.WindowFrame, 0, 0, clientBounds.Width - 1, clientBounds.Height - 1)
            ElseIf Pressed Then
                Dim ButtonBounds1 As Rectangle = clientBounds
                ButtonBounds1.Inflate(-1, -1)
                Dim p0 As System.IntPtr = CreateRoundRectRgn(ButtonBounds1.Left, ButtonBounds1.Top, ButtonBounds1.Right, ButtonBounds1.Bottom, 3, 3)
                Dim p01 As System.IntPtr = CreateRoundRectRgn(ButtonBounds1.Left + 1, ButtonBounds1.Top + 1, ButtonBounds1.Right - 1, ButtonBounds1.Bottom - 1, 3, 3)
                Dim xRegion As Region = Region.FromHrgn(p0)
                Dim xRegion2 As Region = Region.FromHrgn(p01)
                Dim bBrush As New System.Drawing.Drawing2D.LinearGradientBrush(clientBounds, Color.FromArgb(255, 255, 245, 220), Color.FromArgb(255, 255, 197, 89), 90)
                bBrush.WrapMode = System.Drawing.Drawing2D.WrapMode.TileFlipXY
                g.FillRegion(bBrush, xRegion)
                ' Removing the inner region, inset 1 px, from the outer one leaves a 1 px ring
                ' that is filled as the outline.
                xRegion.Exclude(xRegion2)
                Using oBrush As New SolidBrush(SystemColors.GrayText)
                    g.FillRegion(oBrush, xRegion)
                End Using
                bBrush.Dispose()
                xRegion.Dispose()
                xRegion2.Dispose()
                ' The GDI region handles from CreateRoundRectRgn are released with DeleteObject
                ' after the managed Regions are disposed.
                DeleteObject(p0)
                DeleteObject(p01)
            Else
                ButtonRenderer.DrawButton(g, clientBounds, MouseState)
            End If

            '<== Draw a "drop button" if button's type is split ==>
            If _ShowSplit Then
                ' Example: a 100×30 client area with border 4 gives an arrow rectangle at (85, 4),
                ' 14×22. With borderDoubled 3, the text area is (3, 3) and 80×24.
                ddArrowRect = New Rectangle(clientBounds.Right - 14 - 1, border, 14, clientBounds.Height - border * 2)
                buttonBounds = New Rectangle(borderDoubled, borderDoubled, clientBounds.Width - ddArrowRect.Width - borderDoubled * 2, clientBounds.Height - borderDoubled * 2)
                ' drawImage controls only the separator lines; the arrow itself is drawn in every
                ' case. With ShowSplitOnlyFocus, the lines appear only when the button is hot or
                ' pressed, or when visual styles are off.
                Dim drawImage As Boolean = Not _ShowSplitOnlyFocus OrElse _
                MouseState = Windows.Forms.VisualStyles.PushButtonState.Hot OrElse _
                MouseState = Windows.Forms.VisualStyles.PushButtonState.Pressed OrElse Not Application.RenderWithVisualStyles
                If RightToLeft = System.Windows.Forms.RightToLeft.Yes Then
                    ' In right-to-left layout the arrow moves to the left edge and the text area
                    ' starts right after it; in the earlier example the arrow is at X 1 and the
                    ' text starts at X 15.
                    ddArrowRect.X = clientBounds.Left + 1
                    buttonBounds.X = ddArrowRect.Right
                    '<== Draw the split ==>
                    If drawImage Then
                        g.DrawLine(SystemPens.ButtonShadow, clientBounds.Left + 14, border, clientBounds.Left + 14, clientBounds.Bottom - border)
                        g.DrawLine(SystemPens.ButtonFace, clientBounds.Left + 14 + 1, border, clientBounds.Left + 14 + 1, clientBounds.Bottom - border)
                    End If
                Else
                    '<== Draw the split ==>
                    If drawImage Then
                        g.DrawLine(SystemPens.ButtonShadow, clientBounds.Right - 14, border, clientBounds.Right - 14, clientBounds.Bottom - border)
                        g.DrawLine(SystemPens.ButtonFace, clientBounds.Right - 14 - 1, border, clientBounds.Right - 14 - 1, clientBounds.Bottom - border)
                    End If
                End If
                DrawArrow(g, ddArrowRect)
            Else
                '<== No drop button, button text is draw over the area ==>
                buttonBounds = New Rectangle(borderDoubled, borderDoubled, clientBounds.Width - borderDoubled * 2, clientBounds.Height - borderDoubled * 2)
            End If

            '<== Draw the button text and image as necessary ==>
            Dim flags As TextFormatFlags = TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter
            ' With mnemonics off, & is drawn literally; with them on but keyboard cues hidden, the
            ' underline is hidden.
            If Me.UseMnemonic = False Then
                flags = flags Or TextFormatFlags.NoPrefix
            ElseIf Me.ShowKeyboardCues = False Then
                flags = flags Or TextFormatFlags.HidePrefix
            End If

            If String.IsNullOrEmpty(Text) = False Then
                TextRenderer.DrawText(g, Text, Font, buttonBounds, ForeColor, flags)
            End If

            If Not Image Is Nothing Then
                DirectCast(Image, Bitmap).MakeTransparent()
                pevent.Graphics.DrawImage(Image, CalculateImagePos(buttonBounds))
            End If

            '<== Draw focus rectangle only if button has focus and is not pressed ==>
            If MouseState <> Windows.Forms.VisualStyles.PushButtonState.Pressed AndAlso _
            Focused Then
                ControlPaint.DrawFocusRectangle(g, buttonBounds)
            End If
        End If
    End Sub
    Private Function DesactivateRadioControl() As Boolean
        Dim ret = False
        Dim btn As VSSplitButton
        ' Only siblings that are VSSplitButton, not this one, are checked; the loop stops at the
        ' first pressed Radio sibling, so True means exactly one button was released.
        Dim lst = Me.Parent.Controls.GetEnumerator
        While lst.MoveNext
            If TypeOf lst.Current Is VSSplitButton AndAlso lst.Current IsNot Me Then
                btn = CType(lst.Current, VSSplitButton)
                If btn.Radio AndAlso btn.Pressed Then
                    btn.Pressed = False
                    ret = True
                    _LateActivatedButton = btn
                    Exit While
                End If
            End If
        End While
        Return ret
    End Function

    Private Sub DrawArrow(ByVal g As Graphics, ByVal dropDownRect As Rectangle)
        ' Example: arrow rectangle (85, 4, 14, 22) gives a middle point of (92, 15). Width 14 is
        ' even, so there is no shift, and the triangle is (90, 14), (95, 14), (92, 17).
        Dim middle As Point = New Point(Convert.ToInt32(dropDownRect.Left + dropDownRect.Width / 2), _
Convert.ToInt32(dropDownRect.Top + dropDownRect.Height / 2))

        ' if button width is odd then shift middle point right by 1 pixel for
        ' downward pointing arrow only.            
        middle.X = middle.X + dropDownRect.Width Mod 2

        ' Draw downward pointing arrow, just below the middle point            
        Dim points() As Point = {New Point(middle.X - 2, middle.Y - 1), New Point(middle.X + 3, middle.Y - 1), _
        New Point(middle.X, middle.Y + 2)}
        g.FillPolygon(System.Drawing.SystemBrushes.ControlText, points)
    End Sub

    Private Sub CallScrollingMenu()
        '<== Split button was clicked, call drop down ==>
        If cursorOverSplit Then
            '<== Reset the drop down button flag ==>
            cursorOverSplit = False
            Return
        End If

        MouseState = Windows.Forms.VisualStyles.PushButtonState.Pressed
        If Not Me.ContextMenuStrip Is Nothing Then
            ' The Closing handler is added on each open and removed by CloseDropDown, so each open
            ' has one matching handler.
            AddHandler Me.ContextMenuStrip.Closing, AddressOf CloseDropDown
            ' The menu opens at the button's bottom-left corner and extends down and to the right.
            Me.ContextMenuStrip.Show(Me, New Point(0, Me.Height), System.Windows.Forms.ToolStripDropDownDirection.BelowRight)
        End If
    End Sub

    Private Sub CloseDropDown(ByVal sender As Object, ByVal e As ToolStripDropDownClosingEventArgs)
        If TypeOf sender Is ContextMenuStrip Then RemoveHandler Me.ContextMenuStrip.Closing, AddressOf CloseDropDown
        '<== ContextMenu is closing, set button state properly ==>
        SplitButtonSetMouseState()

        ' Only a close caused by clicking elsewhere in the application records whether that click
        ' landed on the arrow; CallScrollingMenu reads this flag.
        If e.CloseReason = System.Windows.Forms.ToolStripDropDownCloseReason.AppClicked Then
            cursorOverSplit = ddArrowRect.Contains(Me.PointToClient(Cursor.Position))
        End If
    End Sub

    Private Sub SplitButtonSetMouseState()
        ' Used after a click or menu close: Hot if the cursor is still over the button, Default if
        ' it only has focus, otherwise Normal.
        If Me.Bounds.Contains(Me.Parent.PointToClient(Cursor.Position)) Then
            MouseState = Windows.Forms.VisualStyles.PushButtonState.Hot
        ElseIf Me.Focused Then
            MouseState = Windows.Forms.VisualStyles.PushButtonState.Default
        Else
            MouseState = Windows.Forms.VisualStyles.PushButtonState.Normal
        End If
    End Sub

    Private Function CalculateImagePos(ByVal rect As Rectangle) As Rectangle
        '<== Read RFC https://www.codeproject.com/articles/1237053/adding-image-to-button-control ==>
        Dim x As Integer = 0
        Dim y As Integer = 0

        ' Calculate correct position to draw image
        Select Case Me.ImageAlign
            Case System.Drawing.ContentAlignment.BottomCenter
                ' Bottom alignments place the image flush with the rectangle's bottom edge; left
                ' and right alignments keep a 1 px gap from the side.
                y = rect.Bottom - Me.Image.Height
                x = rect.Left + (rect.Width - Me.Image.Width) / 2
            Case System.Drawing.ContentAlignment.BottomLeft
                y = rect.Bottom - Me.Image.Height
                x = rect.X + 1
            Case System.Drawing.ContentAlignment.BottomRight
                y = rect.Bottom - Me.Image.Height
                x = rect.Right - 1 - Me.Image.Width
            Case System.Drawing.ContentAlignment.MiddleCenter
                y = rect.Top + (rect.Height - Me.Image.Height) / 2
                ' Centering divides the free space by two and converts back to Integer. Example: a
                ' text area (3, 3, 80, 24) with a 16×16 image gives x 35 and y 7.
                x = rect.Left + (rect.Width - Me.Image.Width) / 2
            Case System.Drawing.ContentAlignment.MiddleLeft
                y = rect.Top + (rect.Height - Me.Image.Height) / 2
                x = rect.Left + 1
            Case System.Drawing.ContentAlignment.MiddleRight
                y = rect.Top + (rect.Height - Me.Image.Height) / 2
                x = rect.Right - 1 - Me.Image.Width
            Case System.Drawing.ContentAlignment.TopCenter
                y = rect.Top
                x = rect.Left + (rect.Width - Me.Image.Width) / 2
            Case System.Drawing.ContentAlignment.TopLeft
                y = rect.Top
                x = rect.Left + 1
            Case System.Drawing.ContentAlignment.TopRight
                y = rect.Top
                x = rect.Right - 1 - Me.Image.Width
        End Select

        Return New Rectangle(x, y, Me.Image.Width, Me.Image.Height)
    End Function

    ''' <summary>
    ''' Set by DesactivateRadioControl to the sibling it released.
    ''' </summary>
    Private _LateActivatedButton As VSSplitButton
End Class

''' <summary>
''' When ShowGradientColor is on, the panel paints a linear gradient over its whole client area
''' before the base paint runs.
''' </summary>
Public Class BrilaLiaGradientPanel
    Inherits Panel

    Private m_ShowGradientColor As Boolean = False
    ''' <summary>
    ''' Passed to LinearGradientBrush as its angle in degrees, so 0 runs the gradient left to right
    ''' and 90 runs it top to bottom.
    ''' </summary>
    Private m_GradientAlpha As Single = 0
    Private m_GradientColorEnd As System.Drawing.Color = System.Drawing.Color.Transparent
    Private m_GradientColorStart As System.Drawing.Color = System.Drawing.Color.Transparent
    <System.ComponentModel.Category("Gradient"), System.ComponentModel.DefaultValue(False)> Public Property ShowGradientColor As Boolean
        Get
            Return m_ShowGradientColor
        End Get
        Set(ByVal Value As Boolean)
            ' This setter always repaints, because switching the gradient off must also clear what
            ' was drawn.
            m_ShowGradientColor = Value
            Me.Invalidate()
        End Set
    End Property
    <System.ComponentModel.Category("Gradient"), System.ComponentModel.DefaultValue("System.Drawing.Color.Transparent")> Public Property GradientColorStart As System.Drawing.Color
        Get
            Return m_GradientColorStart
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' Color and angle changes repaint only while the gradient is shown, since otherwise
            ' they have no visible effect.
            m_GradientColorStart = Value
            If ShowGradientColor Then
                Me.Invalidate()
            End If
        End Set
    End Property
    <System.ComponentModel.Category("Gradient"), System.ComponentModel.DefaultValue("System.Drawing.Color.Transparent")> Public Property GradientColorEnd As System.Drawing.Color
        Get
            Return m_GradientColorEnd
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_GradientColorEnd = Value
            If ShowGradientColor Then
                Me.Invalidate()
            End If
        End Set
    End Property
    <System.ComponentModel.Category("Gradient"), System.ComponentModel.DefaultValue(0)> Public Property GradientAlpha As Single
        Get
            Return m_GradientAlpha
        End Get
        Set(ByVal Value As Single)
            m_GradientAlpha = Value
            If ShowGradientColor Then
                Me.Invalidate()
            End If
        End Set
    End Property
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        If ShowGradientColor Then
            Dim gradientBrush As New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, GradientColorStart, GradientColorEnd, GradientAlpha)
            ' The gradient fills the client area before MyBase.OnPaint, so Paint event handlers
            ' and child content draw on top of it.
            e.Graphics.FillRectangle(gradientBrush, Me.ClientRectangle)
            gradientBrush.Dispose()
        End If
        MyBase.OnPaint(e)
    End Sub
End Class
