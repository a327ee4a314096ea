' Hosts a text box (txt_Box) inside a user-drawn control that paints a label on the left and up to
' three image buttons around the box. The stored value lives in _BoxText, separate from the
' displayed text. Values come in through BoxText, Text, Value/SetValue or data binding, and
' f_Afficher_Valeur formats _BoxText into txt_Box according to the data type. User edits go back
' through f_Valider_Saisie and UpdateBoxText on Validated and on button actions, and on every
' TextChanged for string data. Each OnPaint recomputes scaling, cached button images, the number
' format and layout before drawing. Read-only and overflow modes share one style and one
' key-handling path.
#Region " Imports "

Imports System.ComponentModel
Imports System.Globalization
Imports System.Text.RegularExpressions

#End Region

Partial Public Class VSTextBox
    Inherits System.Windows.Forms.UserControl

#Region " Attributes "

    ''' <summary>
    ''' Draws the pushed highlight and the greyed image for the buttons in PaintLines, and is
    ''' disposed in the Disposed handler.
    ''' </summary>
    Private ColorManager As VSColorManager
    ''' <summary>
    ''' Captured from the current culture in InitializeLink. KeyPress reads its separator and sign
    ''' characters, and ParseDecimal reads its decimal separator.
    ''' </summary>
    Private mFormatInfo As NumberFormatInfo

    ''' <summary>
    ''' A value of -1 right-aligns txt_Box against the right buttons. Any value above -1 is an
    ''' explicit left offset, which is multiplied by FlagWidthRatio during layout.
    ''' </summary>
    Private mBoxLeft As Integer = -1
    Private mBoxWidth As Integer = 100
    ''' <summary>
    ''' Built by InitializeDataType. It includes any unit text, and is used by the Display methods
    ''' and by ShowErrorMessage to format the min/max bounds.
    ''' </summary>
    Private mFormatNumber As String = ""
    ''' <summary>
    ''' Set only for MinTimeSpan, and Nothing for every other data type. DisplayTimeSpanValue
    ''' depends on InitializeDataType having set it first.
    ''' </summary>
    Private mFormatRegEx As Regex
    ''' <summary>
    ''' False from the start of the txt_Box Validating handler until Validated runs, and exposed
    ''' read-only through DataEntryValidated.
    ''' </summary>
    Private mDataEntryValidated As Boolean = True

    ''' <summary>
    ''' For Integer and Decimal this holds the canonical text produced by ClearNumeric or
    ''' ClearAutomation, not the displayed formatting with units. It is Protected so subclasses
    ''' overriding f_Afficher_Valeur can read it.
    ''' </summary>
    Protected _BoxText As String = ""
    Private mLabelText As String = ""
    Private mLabelAlignement As System.Drawing.StringAlignment
    Private mLabelStringFormat As System.Drawing.StringFormat
    Private mLabelUnderline As Boolean = True
    ''' <summary>
    ''' Copy of a font used only to draw the label. It is disposed, both in the LabelFont setter and
    ''' on Disposed, only when pLabelUsesDefaultValue is True, and only the LabelFont setter sets
    ''' that flag.
    ''' </summary>
    Private mLabelFont As Font

    Private pLabelUsesDefaultValue As Boolean

    Private _mBoxBackColor As Color
    Private _mBoxForeColor As Color
    Private _mBoxRoBackColor As Color
    Private _mBoxRoForeColor As Color
    Private _mLineColor As Color

    ''' <summary>
    ''' Left (G) and right (D) unit texts. They are embedded in the number format for display, and
    ''' RemoveUnits strips them again before parsing.
    ''' </summary>
    Private mTextUnitG As String = ""
    Private mTextUnitD As String = ""

    ''' <summary>
    ''' Cleared by the image, visibility, enabled and KeepRbtnSpace setters, so the next OnPaint
    ''' calls InitializeButtons to load or release images.
    ''' </summary>
    Private FlagImagesCached As Boolean = False
    Private _LbtnImage As Image = Nothing
    Private _RbtnImage As Image = Nothing
    Private _LbtnVisible As Boolean = False
    Private _RbtnVisible As Boolean = False
    Private _LbtnEnabled As Boolean = True
    Private _RbtnEnabled As Boolean = True

    ''' <summary>
    ''' Button rectangles in client coordinates, recomputed on every paint. They serve hit testing,
    ''' drawing and the popup-location helpers.
    ''' </summary>
    Private mrectangleLbtn, mrectangleRbtn As Rectangle
    ''' <summary>
    ''' Pressed flags are set on MouseDown inside a visible, enabled button and cleared on MouseUp,
    ''' which then runs that button's action.
    ''' </summary>
    Private FlagLeftPressed As Boolean = False
    Private FlagRightPressed As Boolean = False

    Private mDataType As eTextBoxDataType
    Private mDecimalDigits As Integer
    ''' <summary>
    ''' Cleared by the setters that affect formatting. Display and paint code rebuild mFormatNumber
    ''' lazily when it is False.
    ''' </summary>
    Private FlagNumberFormatInitialized As Boolean = False
    ''' <summary>
    ''' Integer bounds used for clamping and validation of both Integer and Decimal data. A zero
    ''' value bypasses the range check everywhere they are applied.
    ''' </summary>
    Private mMinValue, mMaxValue As Integer
    Private mZeroValue As eTextBoxZero
    Private mThousandsVisible As Boolean = False
    Private mToolTip As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Set by KeyDown when the numeric-keypad decimal key is pressed and reset on every other
    ''' KeyDown. KeyPress reads it to translate that key into the culture's decimal separator.
    ''' </summary>
    Private DecimalPointPressed As Boolean = False
    Private FlagAutoscaling As Boolean = True
    ''' <summary>
    ''' mReadOnly is the user's setting. mOverflow is set by DisplayStringValue when the stored
    ''' string is longer than MAX_TEXT_LENGTH. Either one switches on the read-only style and the
    ''' restricted key handling.
    ''' </summary>
    Private mReadOnly As Boolean = False
    Private mOverflow As Boolean = False
    ''' <summary>
    ''' Created by BindData. The BoxText setter calls WriteValue on it, because the binding is
    ''' created with update mode Never and is not pushed automatically.
    ''' </summary>
    Private bindingTextBox As Binding
    Private mrectangleRbtn2 As Rectangle
    Private _Rbtn2Image As Image
    Private _Rbtn2Visible As Boolean = False
    Private _Rbtn2Enabled As Boolean = True
    Private FlagRight2Pressed As Boolean = False
    ''' <summary>
    ''' Gap in unscaled pixels between the first and second right buttons. It is multiplied by
    ''' FlagWidthRatio during layout.
    ''' </summary>
    Private _SizeBetweenRightButtons As Integer = 6
    ''' <summary>
    ''' When the second right button is visible, True reserves room for the first right button even
    ''' if that button is hidden, so the second one keeps its position.
    ''' </summary>
    Private _FlagKeepRbtnSpace As Boolean = True
    Private _SelectOnFocus As Boolean = False
    ''' <summary>
    ''' Width and height scaling ratios computed by InitializeScaling. They are applied to box and
    ''' button sizes, and 1.0 means no scaling.
    ''' </summary>
    Private FlagWidthRatio As Single = 1.0!
    Private FlagHeightRatio As Single = 1.0!
    Private mContextMenuCopy As ContextMenuStrip
    Private _ToolTipTexte As String = String.Empty
    Private mShowTooltipOnText As Boolean = True

    ''' <summary>
    ''' Shared by every instance. An empty message makes the code fall back to fixed built-in text.
    ''' </summary>
    Private Shared mMsg_IncorrectValue As String = ""
    Private Shared mMsg_MinMax As String = ""
    Private Shared mMsg_Copy As String = ""
    Private Shared mMsg_Overflow As String = ""

    ''' <summary>
    ''' Stored strings longer than this many characters are not shown. DisplayStringValue puts the
    ''' control into overflow mode and shows a message instead.
    ''' </summary>
    Private Const MAX_TEXT_LENGTH As Integer = 2500
    Private _ToolTipRbtn As String = String.Empty
    Private _ToolTipLbtn As String = String.Empty
    Private _ToolTipRbtn2 As String = String.Empty
    ''' <summary>
    ''' Tracks which button tooltip is current: 0 none, 1 left, 2 right, 3 second right. OnMouseMove
    ''' uses it so SetToolTip is called only when the pointer enters a different button.
    ''' </summary>
    Private _TooltipCurrentBtn As Integer = 0

#End Region

#Region " Constructors "

    ''' <summary>
    ''' InitializeLink sets txt_Box colours, so it must run after InitializeComponent has created
    ''' the hosted controls.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        InitializeLink()
    End Sub

#End Region

#Region " Initialize Functions "

    ''' <summary>
    ''' Sets defaults for the label format, button rectangles, colours, data type (String), zero
    ''' mode (ZeroYesHide), 2 decimal digits and the range 0 to Int32.MaxValue, and captures the
    ''' current culture's number format.
    ''' </summary>
    Private Sub InitializeLink()
        ' OnPaint draws the label and buttons itself, so user painting with double buffering is
        ' enabled to draw them without flicker.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or _
                    ControlStyles.DoubleBuffer Or _
                    ControlStyles.UserPaint, True)

        mLabelStringFormat = New StringFormat()
        mLabelAlignement = StringAlignment.Near
        ' The initial label font is a copy of the control font and is not flagged as owned, so
        ' neither the LabelFont setter nor the Disposed handler disposes it.
        mLabelFont = New Font(Me.Font, Me.Font.Style)
        With mLabelStringFormat
            .Alignment = StringAlignment.Near
            .LineAlignment = StringAlignment.Center
            .Trimming = StringTrimming.EllipsisCharacter
            .FormatFlags = StringFormatFlags.NoWrap
        End With

        ' Create rectangles.
        mrectangleLbtn = New Rectangle(0, 0, 0, 0)
        mrectangleRbtn = New Rectangle(0, 0, 0, 0)
        mrectangleRbtn2 = New Rectangle(0, 0, 0, 0)

        ' Set up BoxText.
        _mBoxBackColor = SystemColors.Window
        _mBoxForeColor = SystemColors.WindowText
        _mBoxRoBackColor = System.Drawing.Color.LemonChiffon
        _mBoxRoForeColor = Color.Black
        _mLineColor = SystemColors.Window
        txt_Box.BackColor = _mBoxBackColor
        txt_Box.ForeColor = _mBoxForeColor
        mDataType = eTextBoxDataType.String
        mZeroValue = eTextBoxZero.ZeroYesHide
        mDecimalDigits = 2
        mMinValue = 0
        mMaxValue = System.Int32.MaxValue
        ColorManager = New VSColorManager
        mFormatInfo = System.Globalization.CultureInfo.CurrentCulture.NumberFormat
        mReadOnly = False
        mOverflow = False
    End Sub

    ''' <summary>
    ''' Only forwards to the base Dispose. The resources of this control are released in the
    ''' Disposed handler below.
    ''' </summary>
    Public Overloads Sub Dispose()
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Releases images, colour manager, string format and tooltip. The binding handlers are removed
    ''' by the current mDataType, which matches what BindData attached only if the data type has not
    ''' changed since then.
    ''' </summary>
    Private Sub VSTextBox_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        If Not _Rbtn2Image Is Nothing Then
            _Rbtn2Image.Dispose()
        End If
        If Not _LbtnImage Is Nothing Then
            _LbtnImage.Dispose()
        End If
        If Not _RbtnImage Is Nothing Then
            _RbtnImage.Dispose()
        End If
        If Not mLabelFont Is Nothing Then
            If pLabelUsesDefaultValue Then
                mLabelFont.Dispose()
                mLabelFont = Nothing
            End If
        End If
        If Not ColorManager Is Nothing Then
            ColorManager.Dispose()
        End If
        If Not bindingTextBox Is Nothing Then
            Select Case Me.mDataType
                Case eTextBoxDataType.Integer
                    RemoveHandler bindingTextBox.Format, AddressOf Me.BindingIntegerValueToWinControl
                    RemoveHandler bindingTextBox.Parse, AddressOf Me.BindingIntegerValueToDataSource
                Case eTextBoxDataType.Decimal
                    RemoveHandler bindingTextBox.Format, AddressOf Me.BindingDecimalValueToWinControl
                    RemoveHandler bindingTextBox.Parse, AddressOf Me.BindingDecimalValueToDataSource
                Case Else
                    RemoveHandler bindingTextBox.Format, AddressOf Me.BindingStringValueToWinControl
                    RemoveHandler bindingTextBox.Parse, AddressOf Me.BindingStringValueToDataSource
            End Select
        End If
        If Not mLabelStringFormat Is Nothing Then
            mLabelStringFormat.Dispose()
        End If
        If Not mToolTip Is Nothing Then
            mToolTip.RemoveAll()
            mToolTip.Dispose()
        End If
    End Sub

#End Region

#Region " Private Functions and Subroutines "

    ''' <summary>
    ''' Converts the button rectangle to screen coordinates and shifts the popup left or up so a
    ''' form of FormSize stays inside the working area. Example: button at screen X 1800, form width
    ''' 300, working area right edge 1920, so X becomes 1620.
    ''' </summary>
    Private Function Get_Popup_Location(ByVal FormSize As Size, ByVal ButtonRectangle As Rectangle) As Point
        Dim ScreenpopUpRectangle As Rectangle = Me.RectangleToScreen(ButtonRectangle)
        Dim ScreenWorkingArea As Rectangle = SystemInformation.WorkingArea
        Dim PopupLocation As New Point

        If ScreenpopUpRectangle.Left + FormSize.Width > ScreenWorkingArea.Right Then
            PopupLocation.X = ScreenWorkingArea.Right - FormSize.Width
        Else
            PopupLocation.X = ScreenpopUpRectangle.Left
        End If

        If ScreenpopUpRectangle.Top + FormSize.Height > ScreenWorkingArea.Bottom Then
            PopupLocation.Y = ScreenWorkingArea.Bottom - FormSize.Height
        Else
            PopupLocation.Y = ScreenpopUpRectangle.Top
        End If

        Return PopupLocation
    End Function

    ''' <summary>
    ''' Ratios are relative to a 6x13 font baseline in Font mode or to 96 DPI in Dpi mode. Example:
    ''' Dpi mode with dimensions 144x144 gives 1.5 for both ratios, and Font mode with 7x15 gives
    ''' about 1.167 and 1.154.
    ''' </summary>
    Private Sub InitializeScaling()
        If Not FlagAutoscaling Then
            FlagWidthRatio = 1.0!
            FlagHeightRatio = 1.0!
            Exit Sub
        End If

        ' Without a parent form, or before the form has autoscale dimensions, no scaling is
        ' applied.
        If Me.ParentForm Is Nothing OrElse Me.ParentForm.CurrentAutoScaleDimensions.IsEmpty Then
            FlagWidthRatio = 1.0!
            FlagHeightRatio = 1.0!
        ElseIf Me.ParentForm.AutoScaleMode = AutoScaleMode.Font Then
            FlagWidthRatio = Me.ParentForm.CurrentAutoScaleDimensions.Width / 6.0!
            FlagHeightRatio = Me.ParentForm.CurrentAutoScaleDimensions.Height / 13.0!
        ElseIf Me.ParentForm.AutoScaleMode = AutoScaleMode.Dpi Then
            FlagWidthRatio = Me.ParentForm.CurrentAutoScaleDimensions.Width / 96.0!
            FlagHeightRatio = Me.ParentForm.CurrentAutoScaleDimensions.Height / 96.0!
        Else
            FlagWidthRatio = 1.0!
            FlagHeightRatio = 1.0!
        End If
    End Sub

    ''' <summary>
    ''' Loads a built-in image from the assembly's embedded resources for a visible button that has
    ''' no image, and disposes the image of a hidden button. That includes an image assigned through
    ''' the image properties.
    ''' </summary>
    Private Sub InitializeButtons()
        Dim resIcon As System.Resources.ResourceManager = Nothing
        Dim OldIcon As Icon

        ' The left and second right buttons come from Icon resources converted to bitmaps, after
        ' which the icon is disposed. A missing resource leaves the image Nothing, and PaintLines
        ' then draws an outline instead.
        If _LbtnVisible Then
            If _LbtnImage Is Nothing Then
                resIcon = New System.Resources.ResourceManager(ag.cge(19932), Me.GetType().Assembly)
                OldIcon = CType(resIcon.GetObject(ag.cge(19768)), Global.System.Drawing.Icon)
                If OldIcon Is Nothing Then
                    _LbtnImage = Nothing
                Else
                    _LbtnImage = OldIcon.ToBitmap()
                    OldIcon.Dispose()
                End If
            End If
        Else
            If Not _LbtnImage Is Nothing Then
                _LbtnImage.Dispose()
            End If
            _LbtnImage = Nothing
        End If

        ' The first right image is also loaded when only the second button is visible but its
        ' space is kept, because InitializeButtonsSizesRight sizes the reserved slot from
        ' _RbtnImage.Size.
        If _RbtnVisible OrElse (_Rbtn2Visible AndAlso _FlagKeepRbtnSpace) Then
            If _RbtnImage Is Nothing Then
                If resIcon Is Nothing Then
                    resIcon = New System.Resources.ResourceManager(ag.cge(19932), Me.GetType().Assembly)
                End If
                ' Unlike the other two buttons, this resource is cast straight to Image with no
                ' icon conversion.
                _RbtnImage = CType(resIcon.GetObject(ag.cge(19721)), Global.System.Drawing.Image)
            End If
        Else
            If Not _RbtnImage Is Nothing Then _RbtnImage.Dispose()
            _RbtnImage = Nothing
        End If

        If _Rbtn2Visible Then
            If _Rbtn2Image Is Nothing Then
                If resIcon Is Nothing Then
                    resIcon = New System.Resources.ResourceManager(ag.cge(19932), Me.GetType().Assembly)
                End If
                OldIcon = CType(resIcon.GetObject(ag.cge(19726)), Global.System.Drawing.Icon)
                If OldIcon Is Nothing Then
                    _Rbtn2Image = Nothing
                Else
                    _Rbtn2Image = OldIcon.ToBitmap()
                    OldIcon.Dispose()
                End If
            End If
        Else
            If Not _Rbtn2Image Is Nothing Then _Rbtn2Image.Dispose()
            _Rbtn2Image = Nothing
        End If
        FlagImagesCached = True
    End Sub

    ''' <summary>
    ''' Binding Format for string data: a DBNull from the source is shown as an empty string, and
    ''' other values pass through.
    ''' </summary>
    Private Sub BindingStringValueToWinControl(ByVal sender As Object, ByVal cevent As ConvertEventArgs)
        If IsDBNull(cevent.Value) Then cevent.Value = ""
    End Sub

    ''' <summary>
    ''' Binding Parse for string data leaves the value unchanged.
    ''' </summary>
    Private Sub BindingStringValueToDataSource(ByVal sender As Object, ByVal cevent As ConvertEventArgs)
    End Sub

    ''' <summary>
    ''' Binding Format for integer data normalises the source value to Long and then to the
    ''' canonical text. Decimal and Double go through Int, which rounds down: 12.9 gives 12 and -2.5
    ''' gives -3. Other types go through Val, which reads a leading number.
    ''' </summary>
    Private Sub BindingIntegerValueToWinControl(ByVal sender As Object, ByVal cevent As ConvertEventArgs)
        Dim Value As Long = 0
        If IsDBNull(cevent.Value) Then
            Value = 0L
        ElseIf TypeOf cevent.Value Is Integer OrElse TypeOf cevent.Value Is Short OrElse TypeOf cevent.Value Is Long Then
            Value = CType(cevent.Value, Long)
        ElseIf TypeOf cevent.Value Is Decimal OrElse TypeOf cevent.Value Is Double Then
            Value = CType(Int(cevent.Value), Long)
        Else
            Value = CLng(Val(cevent.Value))
        End If
        cevent.Value = ClearNumeric(Value)
    End Sub

    ''' <summary>
    ''' Binding Parse for integer data turns empty text into 0 and other text into a number through
    ''' Val, unless the binding asks for a String.
    ''' </summary>
    Private Sub BindingIntegerValueToDataSource(ByVal sender As Object, ByVal cevent As ConvertEventArgs)
        If cevent.Value = "" Then
            cevent.Value = 0
        Else
            If Not cevent.DesiredType Is GetType(String) Then
                cevent.Value = Val(cevent.Value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Binding Format for decimal data converts numeric source types to Double and anything else
    ''' through Val, then stores the ClearAutomation text. DBNull becomes 0.
    ''' </summary>
    Private Sub BindingDecimalValueToWinControl(ByVal sender As Object, ByVal cevent As ConvertEventArgs)
        Dim Value As Double
        If IsDBNull(cevent.Value) Then
            Value = 0.0#
        ElseIf TypeOf cevent.Value Is Decimal OrElse TypeOf cevent.Value Is Double OrElse _
        TypeOf cevent.Value Is Int32 OrElse TypeOf cevent.Value Is Int16 OrElse TypeOf cevent.Value Is Int64 Then
            Value = CType(cevent.Value, Double)
        Else
            Value = Val(cevent.Value)
        End If
        cevent.Value = ClearAutomation(Value)
    End Sub

    ''' <summary>
    ''' Same rule as the integer Parse handler: empty text gives 0, and otherwise Val is used unless
    ''' a String is wanted.
    ''' </summary>
    Private Sub BindingDecimalValueToDataSource(ByVal sender As Object, ByVal cevent As ConvertEventArgs)
        If cevent.Value = "" Then
            cevent.Value = 0
        Else
            If Not cevent.DesiredType Is GetType(String) Then
                cevent.Value = Val(cevent.Value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Produces the canonical integer text kept in _BoxText, using a fixed format string.
    ''' ParseInteger reads this text back.
    ''' </summary>
    Private Function ClearNumeric(ByVal Value As Long) As String
        Return Value.ToString(ag.cge(20407))
    End Function

    ''' <summary>
    ''' Produces the canonical decimal text kept in _BoxText with a fixed format string, then
    ''' replaces one fixed substring with another. ParseDecimal reverses that replacement when
    ''' reading it back.
    ''' </summary>
    Private Function ClearAutomation(ByVal Value As Double) As String
        Return Value.ToString(ag.cge(20466)).Replace(ag.cge(20422), ag.cge(20287))
    End Function

    ''' <summary>
    ''' Nothing, empty or unparsable text gives 0 without an error. Long.Parse uses the current
    ''' culture and allows only a leading sign and group separators. Example: in a culture using
    ''' comma grouping, "1,234" gives 1234, while "12.5" fails and gives 0.
    ''' </summary>
    Private Function ParseInteger(ByVal Text As String) As Long
        Dim Result As Long
        If Text Is Nothing Then
            Result = 0L
        ElseIf Text.Length = 0 Then
            Result = 0L
        Else
            Try
                Result = Long.Parse(Text, NumberStyles.AllowLeadingSign Or NumberStyles.AllowThousands)
            Catch ex As Exception
                Result = 0L
            End Try
        End If
        Return Result
    End Function

    ''' <summary>
    ''' A fixed substring is first replaced with the culture's decimal separator, so canonical
    ''' stored text parses under any culture. Parse failures give 0 silently.
    ''' </summary>
    Private Function ParseDecimal(ByVal Text As String) As Double
        Dim Result As Double
        If Text Is Nothing Then
            Result = 0.0#
        ElseIf Text.Length = 0 Then
            Result = 0.0#
        Else
            Text = Text.Replace(ag.cge(20273), mFormatInfo.NumberDecimalSeparator)
            Try
                Result = Double.Parse(Text, NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint Or NumberStyles.AllowThousands)
            Catch ex As Exception
                Result = 0.0#
            End Try
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Integer and Decimal text has its units stripped before normalising. MinTimeSpan and String
    ''' text is stored as it is.
    ''' </summary>
    Private Sub UpdateBoxText(ByVal Text As String)
        Select Case mDataType
            Case eTextBoxDataType.Integer
                UpdateIntegerBoxText(RemoveUnits(Text))
            Case eTextBoxDataType.Decimal
                UpdateDecimalBoxText(RemoveUnits(Text))
            Case Else
                UpdateStringBoxText(Text)
        End Select
    End Sub

    ''' <summary>
    ''' Empty text stays empty only under ZeroEmptyYes. In every other mode, empty or unparsable
    ''' text is stored as canonical zero. BoxText is assigned only on change, which avoids a
    ''' needless redisplay and binding write.
    ''' </summary>
    Private Sub UpdateIntegerBoxText(ByVal Text As String)
        Dim Value As Long
        Dim newValue As String
        If mZeroValue = eTextBoxZero.ZeroEmptyYes Then
            If Text.Length = 0 Then
                newValue = ""
            Else
                Value = ParseInteger(Text)
                newValue = ClearNumeric(Value)
            End If
        Else
            Value = ParseInteger(Text)
            newValue = ClearNumeric(Value)
        End If
        If _BoxText <> newValue Then
            Me.BoxText = newValue
        End If
    End Sub

    ''' <summary>
    ''' Same rules as the integer version, using ParseDecimal and ClearAutomation, so "abc" is
    ''' stored as canonical zero unless it was empty under ZeroEmptyYes.
    ''' </summary>
    Private Sub UpdateDecimalBoxText(ByVal Text As String)
        Dim Value As Double
        Dim newValue As String
        If mZeroValue = eTextBoxZero.ZeroEmptyYes Then
            If Text.Length = 0 Then
                newValue = ""
            Else
                Value = ParseDecimal(Text)
                newValue = ClearAutomation(Value)
            End If
        Else
            Value = ParseDecimal(Text)
            newValue = ClearAutomation(Value)
        End If
        If _BoxText <> newValue Then
            Me.BoxText = newValue
        End If
    End Sub

    Private Sub UpdateStringBoxText(ByVal Text As String)
        ' While in overflow, txt_Box shows the message rather than the value, so its text must
        ' never replace _BoxText.
        If Not mOverflow Then
            If _BoxText <> Text Then
                Me.BoxText = Text
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes every occurrence of each unit text anywhere in the string, then trims. Example: with
    ''' LeftUnit "$" and RightUnit "kg", "$ 12 kg" becomes "12".
    ''' </summary>
    Private Function RemoveUnits(ByVal Text As String) As String
        If LeftUnit.Length > 0 Then
            Text = Text.Replace(LeftUnit, "")
        End If
        If RightUnit.Length > 0 Then
            Text = Text.Replace(RightUnit, "")
        End If
        Text = Text.Trim()
        Return Text
    End Function

    ''' <summary>
    ''' Rebuilds txt_Box.Text from _BoxText according to mDataType. It is used after every BoxText
    ''' assignment, on Escape and by Cancel, so displayed edits are discarded.
    ''' </summary>
    Protected Overridable Sub f_Afficher_Valeur()
        If _BoxText Is Nothing OrElse IsDBNull(_BoxText) Then
            txt_Box.Text = ""
            Exit Sub
        End If
        Select Case mDataType
            Case eTextBoxDataType.Integer
                DisplayIntegerValue()
            Case eTextBoxDataType.Decimal
                DisplayDecimalValue()
            Case eTextBoxDataType.MinTimeSpan
                DisplayTimeSpanValue()
            Case Else
                DisplayStringValue()
        End Select
    End Sub

    ''' <summary>
    ''' ZeroEmptyYes with empty stored text shows a blank box. ZeroYesHide shows a blank box for a
    ''' zero value. Otherwise the value is formatted with mFormatNumber, which includes units, so
    ''' the format is initialised here in case BoxText was set before the first paint.
    ''' </summary>
    Private Sub DisplayIntegerValue()
        If mZeroValue = eTextBoxZero.ZeroEmptyYes AndAlso _BoxText.Length = 0 Then
            txt_Box.Text = ""
            Exit Sub
        End If
        Dim Value As Long = ParseInteger(_BoxText)
        If Not FlagNumberFormatInitialized Then
            InitializeDataType()
        End If
        If Value = 0L AndAlso mZeroValue = eTextBoxZero.ZeroYesHide Then
            txt_Box.Text = ""
            Exit Sub
        End If
        txt_Box.Text = Value.ToString(mFormatNumber)
    End Sub

    ''' <summary>
    ''' Same rules as DisplayIntegerValue, applied to the Double read by ParseDecimal.
    ''' </summary>
    Private Sub DisplayDecimalValue()
        If mZeroValue = eTextBoxZero.ZeroEmptyYes AndAlso _BoxText.Length = 0 Then
            txt_Box.Text = ""
            Exit Sub
        End If
        Dim Value As Double = ParseDecimal(_BoxText)
        If Not FlagNumberFormatInitialized Then
            InitializeDataType()
        End If
        If Value = 0.0# AndAlso mZeroValue = eTextBoxZero.ZeroYesHide Then
            txt_Box.Text = ""
            Exit Sub
        End If
        txt_Box.Text = Value.ToString(mFormatNumber)
    End Sub

    ''' <summary>
    ''' Reads the stored text as a duration and displays it as total hours, a fixed separator and
    ''' two-digit minutes, followed by the right unit. It needs mFormatRegEx, so the data type is
    ''' initialised first.
    ''' </summary>
    Private Sub DisplayTimeSpanValue()
        If Not FlagNumberFormatInitialized Then
            InitializeDataType()
        End If
        Dim Duration As TimeSpan
        Dim Days, Hours, Minutes As Integer
        Dim TotalMinutes As Double
        ' The stored text is lowercased and run through fixed substitutions so the
        ' case-insensitive pattern can match it.
        Dim Input As String = _BoxText.ToLower().Replace(ag.cge(20239), ag.cge(20251)).Replace(ag.cge(18509), ag.cge(18498)).Replace(ag.cge(18521), ag.cge(18524)).Replace(ag.cge(18848), "")
        Dim TimeMatch As Match = mFormatRegEx.Match(Input)
        ' The three named groups are weighted in the sum below as days (x1440), hours (x60) and
        ' minutes. A group that did not match yields Val("") = 0.
        Days = CInt(Val(TimeMatch.Groups(ag.cge(18509)).Value))
        Hours = CInt(Val(TimeMatch.Groups(ag.cge(18850)).Value))
        Minutes = CInt(Val(TimeMatch.Groups(ag.cge(20239)).Value))
        TotalMinutes = Days * 1440 + Hours * 60 + Minutes
        If TotalMinutes = 0.0# AndAlso mZeroValue = eTextBoxZero.ZeroYesHide Then
            txt_Box.Text = ""
            Exit Sub
        End If
        Duration = TimeSpan.FromMinutes(TotalMinutes)
        ' Days fold into the hour count. Example: 1 day, 2 hours and 5 minutes is 1565 minutes, so
        ' TotalHours is about 26.08 and floors to 26, and the minutes part pads to "05".
        txt_Box.Text = Math.Floor(Duration.TotalHours).ToString() & ag.cge(18873) & Duration.Minutes.ToString().PadLeft(2, "0"c)
        If mTextUnitD.Length > 0 Then
            txt_Box.Text &= mTextUnitD
        End If
    End Sub

    ''' <summary>
    ''' Strings up to MAX_TEXT_LENGTH are shown as they are. Longer ones are kept in _BoxText, but
    ''' txt_Box shows only an overflow message.
    ''' </summary>
    Private Sub DisplayStringValue()
        If _BoxText.Length > MAX_TEXT_LENGTH Then
            ' mOverflow must become True before txt_Box.Text is replaced by the overflow message.
            ' The TextChanged that follows then reaches UpdateStringBoxText, which ignores
            ' text while mOverflow is set. Otherwise the message would overwrite the full
            ' stored text in _BoxText.
            If Not mOverflow Then
                mOverflow = True
                ApplyReadOnlyStyle()
            End If
            If mMsg_Overflow.Length > 0 Then
                ' A fixed prefix and suffix are wrapped around the shared overflow message.
                ' Without a shared message, fixed text is shown.
                txt_Box.Text = ag.cge(18881) & mMsg_Overflow & ag.cge(18884)
            Else
                txt_Box.Text = ag.cge(18906)
            End If
        Else
            ' Overflow is cleared before txt_Box.Text is set back to the stored text, so the
            ' TextChanged that follows is compared normally and finds the value unchanged.
            If mOverflow Then
                mOverflow = False
                ApplyReadOnlyStyle()
            End If
            txt_Box.Text = _BoxText
        End If
    End Sub

    ''' <summary>
    ''' In read-only or overflow mode the control becomes non-selectable, uses the read-only colours
    ''' and gets a context menu whose only item copies text. Leaving both modes restores the normal
    ''' colours and removes the menu.
    ''' </summary>
    Private Sub ApplyReadOnlyStyle()
        If mReadOnly OrElse mOverflow Then
            Me.SetStyle(ControlStyles.Selectable, False)
            txt_Box.BackColor = _mBoxRoBackColor
            txt_Box.ForeColor = _mBoxRoForeColor
            mContextMenuCopy = New ContextMenuStrip
            If mMsg_Copy.Length > 0 Then
                mContextMenuCopy.Items.Add(mMsg_Copy, Nothing, AddressOf MenuItemCopy_Click)
            Else
                mContextMenuCopy.Items.Add(ag.cge(18690), Nothing, AddressOf MenuItemCopy_Click)
            End If
            txt_Box.ContextMenuStrip = mContextMenuCopy
        Else
            Me.SetStyle(ControlStyles.Selectable, True)
            txt_Box.BackColor = _mBoxBackColor
            txt_Box.ForeColor = _mBoxForeColor
            txt_Box.ContextMenuStrip = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Validates and discards the parsed value. Callers use only the Boolean, and a failure has
    ''' already shown its message.
    ''' </summary>
    Protected Overridable Function f_Valider_Saisie(ByVal p_Text As String) As Boolean
        Dim Value As Object = Nothing
        Return f_Valider_Saisie(p_Text, Value)
    End Function

    ''' <summary>
    ''' Units are stripped for every type, including String. MinTimeSpan and String go to
    ''' ValidateString, which always succeeds.
    ''' </summary>
    Protected Overridable Function f_Valider_Saisie(ByVal p_Text As String, ByRef p_Value As Object) As Boolean
        Dim Result As Boolean
        Select Case mDataType
            Case eTextBoxDataType.Integer
                Result = ValidateInteger(RemoveUnits(p_Text), p_Value)
            Case eTextBoxDataType.Decimal
                Result = ValidateDecimal(RemoveUnits(p_Text), p_Value)
            Case Else
                Result = ValidateString(RemoveUnits(p_Text), p_Value)
        End Select
        Return Result
    End Function

    ''' <summary>
    ''' Empty text counts as zero. A parse failure and an out-of-range value both select the whole
    ''' text and show the min/max message. Zero skips the range check and is rejected only under
    ''' ZeroNo. Example with Min 10 and Max 100: "5" fails, "50" passes, "0" passes unless ZeroNo.
    ''' NewValue is set only on success.
    ''' </summary>
    Private Function ValidateInteger(ByVal Text As String, ByRef NewValue As Object) As Boolean
        Dim Value As Long
        If Text.Length = 0 Then
            Value = 0L
        Else
            Try
                Value = Long.Parse(Text, NumberStyles.AllowLeadingSign Or NumberStyles.AllowThousands)
            Catch ex As Exception
                txt_Box.Select(0, txt_Box.Text.Length)
                ShowErrorMessage(1)
                Return False
            End Try
        End If
        If Value = 0L Then
            If mZeroValue = eTextBoxZero.ZeroNo Then
                txt_Box.Select(0, txt_Box.Text.Length)
                ShowErrorMessage(1)
                Return False
            End If
        ElseIf Value < mMinValue Or Value > mMaxValue Then
            txt_Box.Select(0, txt_Box.Text.Length)
            ShowErrorMessage(1)
            Return False
        End If
        NewValue = Value
        Return True
    End Function

    ''' <summary>
    ''' Same rules as ValidateInteger, using Double.Parse in the current culture. The bounds are
    ''' whole numbers, so with Max 100 the value 100.0 passes but 100.01 fails.
    ''' </summary>
    Private Function ValidateDecimal(ByVal Text As String, ByRef NewValue As Object) As Boolean
        Dim Value As Double
        If Text.Length = 0 Then
            Value = 0.0#
        Else
            Try
                Value = Double.Parse(Text, NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint Or NumberStyles.AllowThousands)
            Catch ex As Exception
                txt_Box.Select(0, txt_Box.Text.Length)
                ShowErrorMessage(1)
                Return False
            End Try
        End If
        If Value = 0.0# Then
            If mZeroValue = eTextBoxZero.ZeroNo Then
                txt_Box.Select(0, txt_Box.Text.Length)
                ShowErrorMessage(1)
                Return False
            End If
        ElseIf Value < mMinValue Or Value > mMaxValue Then
            txt_Box.Select(0, txt_Box.Text.Length)
            ShowErrorMessage(1)
            Return False
        End If
        NewValue = Value
        Return True
    End Function

    Private Function ValidateString(ByVal Text As String, ByRef NewValue As Object) As Boolean
        NewValue = Text
        Return True
    End Function

    ''' <summary>
    ''' Type 1 builds the min/max message. A shared message has two fixed placeholders replaced by
    ''' the bounds formatted with mFormatNumber, so the bounds show units. Any other type uses the
    ''' incorrect-value message. The modal box takes LabelText as its caption.
    ''' </summary>
    Private Sub ShowErrorMessage(ByVal MessageType As Integer)
        Dim Message As String
        Select Case MessageType
            Case 1
                If mMsg_MinMax.Length > 0 Then
                    Message = mMsg_MinMax.Replace(ag.cge(19097), mMinValue.ToString(mFormatNumber))
                    Message = Message.Replace(ag.cge(19100), mMaxValue.ToString(mFormatNumber))
                Else
                    Message = ag.cge(19091) & mMinValue.ToString(mFormatNumber) & ag.cge(19151) & mMaxValue.ToString(mFormatNumber) & ag.cge(18993)
                End If
            Case Else
                If mMsg_IncorrectValue.Length > 0 Then
                    Message = mMsg_IncorrectValue
                Else
                    Message = ag.cge(18970)
                End If
        End Select
        MsgBox(Message, MsgBoxStyle.Exclamation, LabelText)
    End Sub

    ''' <summary>
    ''' Integer data returns an Integer and Decimal data returns a Decimal, each parsed from
    ''' _BoxText. Every other type, MinTimeSpan included, returns the stored string itself.
    ''' </summary>
    Private Function GetValue() As Object
        Dim Result As Object
        Select Case mDataType
            Case eTextBoxDataType.Integer
                Result = GetIntegerValue()
            Case eTextBoxDataType.Decimal
                Result = GetDecimalValue()
            Case Else
                Result = _BoxText
        End Select
        Return Result
    End Function

    ''' <summary>
    ''' Converts the object and routes it to the typed overloads, so clamping and zero rules apply.
    ''' A failed conversion stores zero, and Nothing stores zero or an empty string. MinTimeSpan
    ''' values go through the Double overload, so they are stored as canonical decimal text.
    ''' </summary>
    Private Sub SetValue(ByVal Value As Object)
        If Value IsNot Nothing Then
            Select Case mDataType
                Case eTextBoxDataType.Integer
                    Try
                        ' CInt rounds half to even, so 2.5 becomes 2 and 3.5 becomes 4. A string
                        ' such as "12.7" becomes 13.
                        SetValue(CInt(Value))
                    Catch ex As Exception
                        SetValue(0)
                    End Try
                Case eTextBoxDataType.Decimal, eTextBoxDataType.MinTimeSpan
                    Try
                        SetValue(CDbl(Value))
                    Catch ex As Exception
                        SetValue(0.0#)
                    End Try
                Case Else
                    Me.BoxText = Value.ToString()
            End Select
        Else
            Select Case mDataType
                Case eTextBoxDataType.Integer
                    SetValue(0)
                Case eTextBoxDataType.Decimal, eTextBoxDataType.MinTimeSpan
                    SetValue(0.0#)
                Case Else
                    Me.BoxText = String.Empty
            End Select
        End If
    End Sub

#End Region

#Region " Public Functions and Subroutines "

    ''' <summary>
    ''' Non-zero values are clamped to [MinValue, MaxValue], but zero is never clamped. Under
    ''' ZeroEmptyYes zero becomes an empty string. Example with Min 10 and Max 100: 5 stores 10, 250
    ''' stores 100, and 0 stores canonical zero even though it is below Min.
    ''' </summary>
    Public Sub SetValue(ByVal Value As Integer)
        Dim newValue As String
        If Value = 0 Then
            If mZeroValue = eTextBoxZero.ZeroEmptyYes Then
                newValue = ""
            Else
                newValue = ClearNumeric(0)
            End If
        Else
            If Value < mMinValue Then
                Value = mMinValue
            ElseIf Value > mMaxValue Then
                Value = mMaxValue
            End If
            newValue = ClearNumeric(Value)
        End If
        If _BoxText <> newValue Then
            Me.BoxText = newValue
        End If
    End Sub

    ''' <summary>
    ''' Converts to Double, so any Decimal precision beyond what Double holds is lost before the
    ''' value is stored.
    ''' </summary>
    Public Sub SetValue(ByVal Value As Decimal)
        SetValue(CDbl(Value))
    End Sub

    ''' <summary>
    ''' Same zero and clamping rules as the Integer overload, with text produced by ClearAutomation.
    ''' </summary>
    Public Sub SetValue(ByVal Value As Double)
        Dim newValue As String
        If Value = 0 Then
            If mZeroValue = eTextBoxZero.ZeroEmptyYes Then
                newValue = ""
            Else
                newValue = ClearAutomation(0.0#)
            End If
        Else
            If Value < mMinValue Then
                Value = mMinValue
            ElseIf Value > mMaxValue Then
                Value = mMaxValue
            End If
            newValue = ClearAutomation(Value)
        End If
        If _BoxText <> newValue Then
            Me.BoxText = newValue
        End If
    End Sub

    ''' <summary>
    ''' Integer.Parse on the stored text. Values outside the Int32 range, and any unparsable text,
    ''' give 0.
    ''' </summary>
    Public Function GetIntegerValue() As Integer
        Dim Result As Integer
        If _BoxText Is Nothing Then
            Result = 0
        ElseIf _BoxText.Length = 0 Then
            Result = 0
        Else
            Try
                Result = Integer.Parse(_BoxText, NumberStyles.AllowLeadingSign Or NumberStyles.AllowThousands)
            Catch ex As Exception
                Result = 0
            End Try
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Reads the value as a Double and returns Decimal.MaxValue for anything above that constant.
    ''' Other values go through CDec.
    ''' </summary>
    Public Function GetDecimalValue() As Decimal
        Dim Result As Decimal
        Dim DoubleValue As Double = GetDoubleValue()
        If DoubleValue > 7.922816251426434E+28 Then
            Result = Decimal.MaxValue
        Else
            Result = CDec(DoubleValue)
        End If
        Return Result
    End Function

    Public Function GetDoubleValue() As Double
        Return ParseDecimal(_BoxText)
    End Function

#End Region

#Region " Properties "

    <Category("Box"), Description("Affiche ou non le contrôle de saisie."), DefaultValue(True), Bindable(True)> _
    Public Property BoxVisible() As Boolean
        Get
            Return txt_Box.Visible
        End Get
        Set(ByVal Value As Boolean)
            txt_Box.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Creates the ToolTip component on first use and sets the same text on both txt_Box and the
    ''' control. OnMouseMove clears it when the pointer leaves the buttons.
    ''' </summary>
    Public Sub SetToolTip(p_strTooltip As String)
        If mToolTip Is Nothing Then
            mToolTip = New System.Windows.Forms.ToolTip
        End If
        mToolTip.SetToolTip(txt_Box, p_strTooltip)
        mToolTip.SetToolTip(Me, p_strTooltip)
    End Sub

    ''' <summary>
    ''' Clears every tooltip on the component but keeps the component itself for later use.
    ''' </summary>
    Public Sub RemoveToolTip()
        If mToolTip IsNot Nothing Then
            mToolTip.RemoveAll()
        End If
    End Sub

    ''' <summary>
    ''' Gates the hover tooltip that txt_Box shows in TextBox1_MouseHover.
    ''' </summary>
    Public Property ShowTooltipOnText() As Boolean
        Get
            Return mShowTooltipOnText
        End Get
        Set(ByVal Value As Boolean)
            mShowTooltipOnText = Value
        End Set
    End Property

    ''' <summary>
    ''' Text that OnMouseMove shows while the pointer is over the first right button. An empty
    ''' string shows no tooltip.
    ''' </summary>
    Public Property ToolTipRButton() As String
        Get
            Return _ToolTipRbtn
        End Get
        Set(ByVal Value As String)
            _ToolTipRbtn = Value
        End Set
    End Property

    Public Property ToolTipLButton() As String
        Get
            Return _ToolTipLbtn
        End Get
        Set(ByVal Value As String)
            _ToolTipLbtn = Value
        End Set
    End Property

    Public Property ToolTipRButton2() As String
        Get
            Return _ToolTipRbtn2
        End Get
        Set(ByVal Value As String)
            _ToolTipRbtn2 = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the displayed text, which can include units and formatting, not _BoxText.
    ''' The setter runs validation first, which may show a message box, then stores the text through
    ''' UpdateBoxText whatever the outcome. Invalid numeric text is therefore stored as zero.
    ''' </summary>
    <Browsable(False), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Shadows Property Text() As String
        Get
            Return txt_Box.Text
        End Get
        Set(ByVal Value As String)
            f_Valider_Saisie(Value)
            UpdateBoxText(Value)
        End Set
    End Property

    <Bindable(True), _
    Category("Box"), _
    DefaultValue(""), _
    Description("La valeur contenue dans ce controle.")> _
    Public Property BoxText() As String
        Get
            Return _BoxText
        End Get
        Set(ByVal Value As String)
            ' The stored value is assigned before f_Afficher_Valeur runs. Setting txt_Box.Text
            ' there raises TextChanged, which for String data calls UpdateStringBoxText with
            ' the same text. That finds the values equal and does not set BoxText again, so
            ' there is no loop. Moving this assignment after the display call would break that
            ' equality check.
            _BoxText = Value
            f_Afficher_Valeur()
            ' Because the binding is created with update mode Never, this WriteValue is what
            ' pushes each new stored value to the data source.
            If bindingTextBox IsNot Nothing Then
                bindingTextBox.WriteValue()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Layout is recalculated only in OnPaint, so the setter just invalidates the control.
    ''' </summary>
    <Category("Box"), _
    DefaultValue(-1), _
    Description("Position gauche de la partie 'boite' du controle.")> _
    Public Property BoxLeft() As Integer
        Get
            Return mBoxLeft
        End Get
        Set(ByVal Value As Integer)
            mBoxLeft = Value
            Me.Invalidate()
        End Set
    End Property

    <Category("Box"), _
    DefaultValue(100), _
    Description("Largeur de la partie 'boite' du controle.")> _
    Public Property BoxWidth() As Integer
        Get
            Return mBoxWidth
        End Get
        Set(ByVal Value As Integer)
            mBoxWidth = Value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' When False, InitializeScaling keeps both ratios at 1.0, so box and button sizes are used
    ''' unscaled.
    ''' </summary>
    <Category("Box"), _
    DefaultValue(False), _
    Description("Active ou non la mise à l'échelle automatique par rapport aux propriétés d'affichage de l'ordinateur.")> _
    Public Property Autoscaling() As Boolean
        Get
            Return FlagAutoscaling
        End Get
        Set(ByVal Value As Boolean)
            FlagAutoscaling = Value
            Me.Invalidate()
        End Set
    End Property

    <Category("Box"), _
    DefaultValue(GetType(System.Windows.Forms.BorderStyle), "FixedSingle"), _
    Description("Style de la bordure du controle.")> _
    Public Shadows Property BorderStyle() As System.Windows.Forms.BorderStyle
        Get
            Return txt_Box.BorderStyle
        End Get
        Set(ByVal Value As System.Windows.Forms.BorderStyle)
            txt_Box.BorderStyle = Value
            Me.Invalidate()
        End Set
    End Property

    <Browsable(False), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property SelectionStart() As Integer
        Get
            Return txt_Box.SelectionStart
        End Get
        Set(ByVal Value As Integer)
            txt_Box.SelectionStart = Value
        End Set
    End Property

    <Browsable(False), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property SelectionLength() As Integer
        Get
            Return txt_Box.SelectionLength
        End Get
        Set(ByVal Value As Integer)
            txt_Box.SelectionLength = Value
        End Set
    End Property

    <Browsable(False), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property SelectedText() As String
        Get
            Return txt_Box.SelectedText
        End Get
        Set(ByVal Value As String)
            txt_Box.SelectedText = Value
            ' The selection is replaced in txt_Box first. Only the inserted fragment is passed to
            ' validation, and nothing is committed to BoxText here.
            f_Valider_Saisie(Value)
        End Set
    End Property

    <Category("Box"), _
    DefaultValue(GetType(System.Windows.Forms.HorizontalAlignment), "Left"), _
    Description("Alignement horizontal du texte.")> _
    Public Property TextAlign() As System.Windows.Forms.HorizontalAlignment
        Get
            Return txt_Box.TextAlign
        End Get
        Set(ByVal Value As System.Windows.Forms.HorizontalAlignment)
            txt_Box.TextAlign = Value
            Me.Invalidate()
        End Set
    End Property

    <Category("Box"), _
    DefaultValue(False), _
    Description("Autorise ou non la saisie d'un texte sur plusieurs lignes.")> _
    Public Property Multiline() As Boolean
        Get
            Return txt_Box.Multiline
        End Get
        Set(ByVal Value As Boolean)
            txt_Box.Multiline = Value
            Me.Invalidate()
        End Set
    End Property

    <Category("Box"), _
    DefaultValue(GetType(System.Windows.Forms.ScrollBars), "None"), _
    Description("Barres de défilement en multiligne.")> _
    Public Property Scrollbars() As System.Windows.Forms.ScrollBars
        Get
            Return txt_Box.ScrollBars
        End Get
        Set(ByVal Value As System.Windows.Forms.ScrollBars)
            txt_Box.ScrollBars = Value
        End Set
    End Property

    <Category("Box"), _
    DefaultValue(ChrW(0)), _
    Description("Caractère à afficher pour la saisie d'un mot de passe.")> _
    Public Property PasswordChar() As Char
        Get
            Return txt_Box.PasswordChar
        End Get
        Set(ByVal Value As Char)
            txt_Box.PasswordChar = Value
            Me.Invalidate()
        End Set
    End Property

    <Category("Box"), _
    DefaultValue(GetType(System.Windows.Forms.CharacterCasing), "Normal"), _
    Description("Transformation automatique des caractères en majuscules ou en minuscules.")> _
    Public Property CharacterCasing() As System.Windows.Forms.CharacterCasing
        Get
            Return txt_Box.CharacterCasing
        End Get
        Set(ByVal Value As System.Windows.Forms.CharacterCasing)
            txt_Box.CharacterCasing = Value
        End Set
    End Property

    <Category("Box"), _
    DefaultValue(32767), _
    Description("Longueur maximale du texte saisi (tous types de données).")> _
    Public Property MaxLength() As Integer
        Get
            Return txt_Box.MaxLength
        End Get
        Set(ByVal Value As Integer)
            txt_Box.MaxLength = Value
        End Set
    End Property

    ''' <summary>
    ''' Values outside 0 to 10 are stored as 0, so 12 gives 0 digits. Clearing the flag rebuilds the
    ''' format at the next display or paint, and the current text is not redisplayed here.
    ''' </summary>
    <Category("Box"), _
    DefaultValue(2), _
    Description("Nombre de chiffres après la virgule (type décimal).")> _
    Public Property DecimalDigits() As Integer
        Get
            Return mDecimalDigits
        End Get
        Set(ByVal Value As Integer)
            If Value >= 0 And Value <= 10 Then
                mDecimalDigits = Value
            Else
                mDecimalDigits = 0
            End If
            FlagNumberFormatInitialized = False
        End Set
    End Property

    ''' <summary>
    ''' Affects the next display, validation or SetValue. The current text is not redisplayed when
    ''' the mode changes.
    ''' </summary>
    <Category("Box"), _
    DefaultValue(GetType(eTextBoxZero), "ZeroYesHide"), _
    Description("Indique le comportement de la valeur zéro (Type décimal ou entier).")> _
    Public Property ZeroValue() As eTextBoxZero
        Get
            Return mZeroValue
        End Get
        Set(ByVal Value As eTextBoxZero)
            mZeroValue = Value
        End Set
    End Property

    <Category("Box"), _
    DefaultValue(False), _
    Description("Indique s'il faut afficher le caractère de séparation des milliers (Type décimal ou entier).")> _
    Public Property ThousandsVisible() As Boolean
        Get
            Return mThousandsVisible
        End Get
        Set(ByVal Value As Boolean)
            mThousandsVisible = Value
            FlagNumberFormatInitialized = False
        End Set
    End Property

    ''' <summary>
    ''' Also stripped from input by RemoveUnits before parsing, so unit text typed anywhere in the
    ''' box is ignored.
    ''' </summary>
    <Category("Box"), _
    Localizable(True), _
    DefaultValue(""), _
    Description("Texte de l'unité à ajouter à gauche de la valeur (Type décimal ou entier.")> _
    Public Property LeftUnit() As String
        Get
            Return mTextUnitG
        End Get
        Set(ByVal Value As String)
            mTextUnitG = Value
            FlagNumberFormatInitialized = False
        End Set
    End Property

    <Category("Box"), _
    Localizable(True), _
    DefaultValue(""), _
    Description("Texte de l'unité à ajouter à droite de la valeur (Type décimal ou entier.")> _
    Public Property RightUnit() As String
        Get
            Return mTextUnitD
        End Get
        Set(ByVal Value As String)
            mTextUnitD = Value
            FlagNumberFormatInitialized = False
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the format immediately but does not convert or redisplay _BoxText. BindData chooses
    ''' its handlers from the type current at that call, and the Disposed handler removes them by
    ''' the type current at disposal.
    ''' </summary>
    <Category("Box"), _
    DefaultValue(GetType(eTextBoxDataType), "String"), _
    Description("Type de données de la valeur contenue dans ce controle.")> _
    Public Property BoxDataType() As eTextBoxDataType
        Get
            Return mDataType
        End Get
        Set(ByVal Value As eTextBoxDataType)
            mDataType = Value
            InitializeDataType()
        End Set
    End Property

    ''' <summary>
    ''' No check keeps MinValue at or below MaxValue. The two bounds are applied independently.
    ''' </summary>
    <Category("Box"), _
    DefaultValue(0), _
    Description("Valeur minimale autorisée en saisie (type décimal ou entier).")> _
    Public Property MinValue() As Integer
        Get
            Return mMinValue
        End Get
        Set(ByVal Value As Integer)
            mMinValue = Value
        End Set
    End Property

    <Category("Box"), _
    DefaultValue(2147483647), _
    Description("Valeur maximale autorisée en saisie (type décimal ou entier).")> _
    Public Property MaxValue() As Integer
        Get
            Return mMaxValue
        End Get
        Set(ByVal Value As Integer)
            mMaxValue = Value
        End Set
    End Property

    ''' <summary>
    ''' True while a stored string longer than MAX_TEXT_LENGTH is replaced by the overflow message.
    ''' </summary>
    <Browsable(False), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Overflow() As Boolean
        Get
            Return mOverflow
        End Get
    End Property

    ''' <summary>
    ''' The read-only style, with its colours, context menu and selectability, is applied
    ''' immediately.
    ''' </summary>
    <Category("Box"), _
    DefaultValue(False), _
    Description("indique si la valeur est en lecture seule.")> _
    Public Property [ReadOnly]() As Boolean
        Get
            Return mReadOnly
        End Get
        Set(ByVal Value As Boolean)
            mReadOnly = Value
            ApplyReadOnlyStyle()
        End Set
    End Property

    <Category("Libellé"), _
    Localizable(True), _
    DefaultValue(""), _
    Description("Texte du libellé devant la boite de saisie de la valeur.")> _
    Public Property LabelText() As String
        Get
            Return mLabelText
        End Get
        Set(ByVal Value As String)
            mLabelText = Value
            Me.Invalidate()
        End Set
    End Property

    <Category("Libellé"), _
    DefaultValue(True), _
    Description("Indique si le libellé doit être souligné.")> _
    Public Property LabelUnderLine() As Boolean
        Get
            Return mLabelUnderline
        End Get
        Set(ByVal Value As Boolean)
            mLabelUnderline = Value
            Me.Invalidate()
        End Set
    End Property

    <Category("Libellé"), _
    DefaultValue(GetType(System.Drawing.StringAlignment), "Near"), _
    Description("Alignement horizontal du libellé.")> _
    Public Property LabelAlignment() As System.Drawing.StringAlignment
        Get
            Return mLabelAlignement
        End Get
        Set(ByVal Value As System.Drawing.StringAlignment)
            mLabelAlignement = Value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Stores a copy of the given font, so the caller keeps ownership of its own instance. The
    ''' previous copy is disposed only if it also came from this setter.
    ''' </summary>
    <Category("Libellé"), _
    DefaultValue(""), _
    Description("Fonte du libellé.")> _
    Public Property LabelFont() As Font
        Get
            Return mLabelFont
        End Get
        Set(ByVal Value As Font)
            If mLabelFont IsNot Nothing AndAlso pLabelUsesDefaultValue Then
                mLabelFont.Dispose()
            End If
            mLabelFont = New Font(Value, Value.Style)
            pLabelUsesDefaultValue = True
            Me.Invalidate()
        End Set
    End Property

#End Region

#Region " Delegates "

    ''' <summary>
    ''' The button events are raised after the button action has validated and committed the
    ''' displayed text, or straight away in read-only or overflow mode.
    ''' </summary>
    Public Event LeftButtonClick As EventHandler
    Public Event RightButtonClick As EventHandler
    Public Event RightButton2Click As EventHandler
    ''' <summary>
    ''' These events shadow the base events and are re-raised from the txt_Box handlers. Validating
    ''' is raised with txt_Box as sender, while the others use this control.
    ''' </summary>
    Public Shadows Event KeyPress As KeyPressEventHandler
    Public Shadows Event KeyDown As KeyEventHandler
    Public Shadows Event KeyUp As KeyEventHandler
    Public Shadows Event Validating As CancelEventHandler
    ''' <summary>
    ''' Raised after Validating succeeds, carrying the value parsed by f_Valider_Saisie. Setting
    ''' Cancel keeps focus in the box.
    ''' </summary>
    Public Event ValidatingValue As VSCancelEventHandler
    Public Shadows Event Validated As EventHandler
    Public Shadows Event TextChanged As EventHandler

#End Region

#Region " Functions and Subroutines to access base members "

    Private Sub OnReadOnlyChange(ByVal sender As Object, ByVal e As EventArgs)
        FlagImagesCached = False
        Me.Invalidate()
    End Sub

#End Region

#Region " Paint and Measure Functions and Subroutines "

    ''' <summary>
    ''' Each paint rebuilds scaling, button images and the number format when needed, then lays out
    ''' and draws. Any exception in this block is swallowed so the base paint still runs.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)

        Try
            InitializeScaling()

            If Not FlagImagesCached Then InitializeButtons()

            If Not FlagNumberFormatInitialized Then Me.InitializeDataType()

            ' A multiline box stretches to the control height. Otherwise the control takes the
            ' single-line height of the box.
            If txt_Box.Multiline Then
                txt_Box.Height = Me.Height
            Else
                Me.Height = txt_Box.Height
            End If

            ' Order matters here. The right buttons are sized first because InitializeSizes
            ' reads their widths to place txt_Box, and the left button is placed last because it
            ' is positioned from txt_Box.Left. Scaling, images and the number format must be ready
            ' before any of them.
            InitializeButtonsSizesRight()
            InitializeSizes()
            InitializeButtonsSizes()
            PaintText(pe.Graphics)

            PaintLines(pe.Graphics)
        Catch ex As Exception
        End Try
        MyBase.OnPaint(pe)

    End Sub

    ''' <summary>
    ''' Draws the label in the area left of txt_Box, in the fore colour or in GrayText when the
    ''' control is disabled, and optionally draws the underline along the bottom row.
    ''' </summary>
    Private Sub PaintText(ByVal g As Graphics)
        Dim textRect As New Rectangle
        Dim TextFont As SolidBrush

        If Me.Enabled Then
            TextFont = New SolidBrush(ForeColor)
        Else
            TextFont = New SolidBrush(System.Drawing.SystemColors.GrayText)
        End If

        ' Set up rectangle to draw text.
        textRect.X = 0
        If txt_Box.Multiline Then
            ' A multiline label sits 2 pixels down and is top-aligned, so it lines up with the
            ' first line of text.
            textRect.Y = 2
        Else
            textRect.Y = 0
        End If
        If _LbtnVisible Then
            ' The label ends at the left edge of txt_Box, or before the left button and its
            ' 3-pixel gap, and the underline spans the same width.
            textRect.Width = txt_Box.Left - Me.mrectangleLbtn.Width - 3
        Else
            textRect.Width = txt_Box.Left
        End If
        textRect.Height = Me.Height

        ' Determine the appropriate alignment.
        mLabelStringFormat.Alignment = mLabelAlignement
        If txt_Box.Multiline Then
            mLabelStringFormat.LineAlignment = StringAlignment.Near
        Else
            mLabelStringFormat.LineAlignment = StringAlignment.Center
        End If

        ' Draw label text.
        g.DrawString(mLabelText, mLabelFont, TextFont, textRect, mLabelStringFormat)

        If mLabelUnderline Then
            Dim penLine As Pen

            Dim startPoint As New Point(0, Me.Height - 1)
            Dim endPoint As New Point(textRect.Width, Me.Height - 1)
            penLine = New Pen(_mLineColor)
            g.DrawLine(penLine, startPoint, endPoint)
            penLine.Dispose()
        End If

        ' Dispose brushes.
        TextFont.Dispose()
    End Sub

    ''' <summary>
    ''' Each button is drawn in its own Try, so a failure on one does not stop the others. A button
    ''' without an image is drawn as a black outline. The pressed highlight is drawn before the
    ''' image, so the image stays on top.
    ''' </summary>
    Private Sub PaintLines(ByVal g As Graphics)
        Dim penLine As Pen

        Try
            If _LbtnVisible Then
                If _LbtnImage Is Nothing Then
                    penLine = New Pen(Color.Black, 1)
                    g.DrawRectangle(penLine, mrectangleLbtn)
                    penLine.Dispose()

                Else
                    If FlagLeftPressed Then
                        ColorManager.DrawButtonHighlight(g, mrectangleLbtn, False, VSColorManager.HighlightMode.Pushed)
                    End If
                    If Me._LbtnEnabled Then
                        g.DrawImage(_LbtnImage, mrectangleLbtn, New Rectangle(0, 0, _LbtnImage.Width, _LbtnImage.Height), GraphicsUnit.Pixel)
                    Else
                        ColorManager.DrawImageDisabled(g, _LbtnImage, mrectangleLbtn, Me.BackColor)
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        Try
            If _RbtnVisible Then
                If _RbtnImage Is Nothing Then
                    penLine = New Pen(Color.Black, 1)
                    g.DrawRectangle(penLine, mrectangleRbtn)
                    penLine.Dispose()

                Else
                    If FlagRightPressed Then
                        ColorManager.DrawButtonHighlight(g, mrectangleRbtn, False, VSColorManager.HighlightMode.Pushed)
                    End If
                    If Me._RbtnEnabled Then
                        g.DrawImage(_RbtnImage, mrectangleRbtn, New Rectangle(0, 0, _RbtnImage.Width, _RbtnImage.Height), GraphicsUnit.Pixel)
                    Else
                        ColorManager.DrawImageDisabled(g, _RbtnImage, mrectangleRbtn, Me.BackColor)
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

        Try
            If _Rbtn2Visible Then
                If _Rbtn2Image Is Nothing Then
                    penLine = New Pen(Color.Black, 1)
                    g.DrawRectangle(penLine, mrectangleRbtn2)
                    penLine.Dispose()
                Else
                    If FlagRight2Pressed Then
                        ColorManager.DrawButtonHighlight(g, mrectangleRbtn2, False, VSColorManager.HighlightMode.Pushed)
                    End If
                    If _Rbtn2Enabled Then
                        g.DrawImage(_Rbtn2Image, mrectangleRbtn2)
                        g.DrawImage(_Rbtn2Image, mrectangleRbtn2, New Rectangle(0, 0, _Rbtn2Image.Width, _Rbtn2Image.Height), GraphicsUnit.Pixel)
                    Else
                        ColorManager.DrawImageDisabled(g, _Rbtn2Image, mrectangleRbtn2, Me.BackColor)
                    End If
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub

#End Region

#Region " Sizing Functions and Subroutines "

    ''' <summary>
    ''' TextBox1Left is the width reserved on the right for the buttons. Example at ratio 1 with
    ''' both right buttons 16 wide and a gap of 6: 16+3+16+6 = 41. With Width 300, BoxLeft -1 and
    ''' BoxWidth 100, Left is 159. With BoxLeft 80, the width is Min(100, 179) = 100.
    ''' </summary>
    Private Sub InitializeSizes()
        Dim TextBox1Left As Integer
        Dim ntextBoxLeft As Integer = CInt(mBoxLeft * FlagWidthRatio)
        Dim ntextBoxWidth As Integer = CInt(mBoxWidth * FlagWidthRatio)
        Dim nSizeBetweenRightButtons As Integer = CInt(_SizeBetweenRightButtons * FlagWidthRatio)

        If _Rbtn2Visible Then
            If _RbtnVisible OrElse _FlagKeepRbtnSpace Then
                TextBox1Left = Me.mrectangleRbtn.Width + 3 + Me.mrectangleRbtn2.Width + nSizeBetweenRightButtons
            Else
                TextBox1Left = Me.mrectangleRbtn2.Width + 3
            End If
        ElseIf _RbtnVisible Then
            TextBox1Left = Me.mrectangleRbtn.Width + 3
        Else
            TextBox1Left = 0
        End If

        With txt_Box
            ' The box font follows the control font on every paint.
            .Font = Me.Font
            .Top = 0
            If mBoxLeft > -1 Then
                .Left = ntextBoxLeft
                .Width = Math.Min(ntextBoxWidth, Me.Width - ntextBoxLeft - TextBox1Left)
            Else
                .Left = (Me.Width) - (ntextBoxWidth) - TextBox1Left
                .Width = ntextBoxWidth
            End If
        End With

    End Sub

    ''' <summary>
    ''' Places the left button 3 pixels left of txt_Box, so it must run after InitializeSizes.
    ''' Without an image it is a square of Height-2. Example: height 20 and icon 16 give Y =
    ''' (20-16)\2-1 = 1.
    ''' </summary>
    Private Sub InitializeButtonsSizes()
        If _LbtnVisible Then
            Dim sizeIcon As Size
            If _LbtnImage Is Nothing Then
                sizeIcon = New Size(Me.Height - 2, Me.Height - 2)
            Else
                sizeIcon = _LbtnImage.Size
            End If

            sizeIcon.Width = CInt(sizeIcon.Width * FlagWidthRatio)
            sizeIcon.Height = CInt(sizeIcon.Height * FlagHeightRatio)
            mrectangleLbtn.X = txt_Box.Left - sizeIcon.Width - 3
            If txt_Box.Multiline Then
                mrectangleLbtn.Y = 2
            Else
                mrectangleLbtn.Y = (Me.Height - sizeIcon.Height) \ 2 - 1
            End If
            mrectangleLbtn.Width = sizeIcon.Width
            mrectangleLbtn.Height = sizeIcon.Height
        Else
            mrectangleLbtn = New Rectangle(0, 0, 0, 0)
        End If

    End Sub

    ''' <summary>
    ''' Lays out the right buttons for three cases: both slots, the second button alone, or the
    ''' first button alone. Example with the box right-aligned, Width 300, both icons 16 and gap 6:
    ''' Rbtn X = 300-16-16-1-6 = 261 and Rbtn2 X = 283, so 6 pixels separate them.
    ''' </summary>
    Private Sub InitializeButtonsSizesRight()
        Dim sizeIcon As Size
        Dim sizeIcon2 As Size
        Dim fullwidthAR, _TextBoxLeft, _TextBoxWidth, btnRightWidth As Integer

        If _Rbtn2Visible Then
            ' With KeepRbtnSpace the first button's rectangle is laid out even while it is hidden.
            ' Hit testing and drawing still require _RbtnVisible, so the rectangle only reserves
            ' the space.
            If _RbtnVisible OrElse _FlagKeepRbtnSpace Then
                Try
                    If _RbtnImage Is Nothing Then
                        sizeIcon = New Size(Me.Height - 2, Me.Height - 2)  'size of Rbtn
                    Else
                        sizeIcon = _RbtnImage.Size
                    End If
                    If Me._Rbtn2Image Is Nothing Then
                        sizeIcon2 = New Size(Me.Height - 2, Me.Height - 2)  'size of Rbtn2
                    Else
                        sizeIcon2 = _Rbtn2Image.Size
                    End If
                Catch ex As Exception
                    sizeIcon = New Size(Me.Height - 2, Me.Height - 2)  'size of Rbtn
                    sizeIcon2 = New Size(Me.Height - 2, Me.Height - 2)  'size of Rbtn2
                End Try

                sizeIcon.Width = CInt(sizeIcon.Width * FlagWidthRatio)
                sizeIcon.Height = CInt(sizeIcon.Height * FlagHeightRatio)
                sizeIcon2.Width = CInt(sizeIcon2.Width * FlagWidthRatio)
                sizeIcon2.Height = CInt(sizeIcon2.Height * FlagHeightRatio)
                btnRightWidth = CInt(_SizeBetweenRightButtons * FlagWidthRatio)

                ' The button X is computed from BoxLeft and BoxWidth rather than from txt_Box,
                ' because this runs before InitializeSizes moves txt_Box.
                If mBoxLeft > -1 Then
                    _TextBoxLeft = CInt(mBoxLeft * FlagWidthRatio)
                    fullwidthAR = sizeIcon.Width + 3 + sizeIcon2.Width + btnRightWidth
                    _TextBoxWidth = CInt(Math.Min(mBoxWidth * FlagWidthRatio, Me.Width - _TextBoxLeft - fullwidthAR))
                    Me.mrectangleRbtn.X = _TextBoxLeft + _TextBoxWidth + 3
                    Me.mrectangleRbtn2.X = Me.mrectangleRbtn.X + sizeIcon.Width + btnRightWidth
                Else
                    mrectangleRbtn.X = Me.Width - sizeIcon.Width - sizeIcon2.Width - 1 - btnRightWidth
                    mrectangleRbtn2.X = Me.Width - sizeIcon2.Width - 1
                End If
                If txt_Box.Multiline Then
                    Me.mrectangleRbtn.Y = 2
                    Me.mrectangleRbtn2.Y = 2
                Else
                    Me.mrectangleRbtn.Y = (Me.Height - sizeIcon.Height) \ 2 - 1
                    Me.mrectangleRbtn2.Y = (Me.Height - sizeIcon2.Height) \ 2 - 1
                End If

                Me.mrectangleRbtn.Width = sizeIcon.Width
                Me.mrectangleRbtn.Height = sizeIcon.Height

                Me.mrectangleRbtn2.Width = sizeIcon2.Width
                Me.mrectangleRbtn2.Height = sizeIcon2.Height
            Else
                Try
                    If Me._Rbtn2Image Is Nothing Then
                        sizeIcon = New Size(Me.Height - 2, Me.Height - 2)
                    Else
                        sizeIcon = Me._Rbtn2Image.Size
                    End If
                Catch ex As Exception
                    sizeIcon = New Size(Me.Height - 2, Me.Height - 2)
                End Try

                sizeIcon.Width = CInt(sizeIcon.Width * FlagWidthRatio)
                sizeIcon.Height = CInt(sizeIcon.Height * FlagHeightRatio)

                If mBoxLeft > -1 Then
                    _TextBoxLeft = CInt(mBoxLeft * FlagWidthRatio)
                    fullwidthAR = sizeIcon.Width + 3
                    _TextBoxWidth = CInt(Math.Min(mBoxWidth * FlagWidthRatio, Me.Width - _TextBoxLeft - fullwidthAR))
                    Me.mrectangleRbtn2.X = _TextBoxLeft + _TextBoxWidth + 3
                Else
                    Me.mrectangleRbtn2.X = Me.Width - sizeIcon.Width - 1
                End If
                If txt_Box.Multiline Then
                    Me.mrectangleRbtn2.Y = 2
                Else
                    Me.mrectangleRbtn2.Y = (Me.Height - sizeIcon.Height) \ 2 - 1
                End If

                Me.mrectangleRbtn2.Width = sizeIcon.Width
                Me.mrectangleRbtn2.Height = sizeIcon.Height
            End If
        Else
            If _RbtnVisible Then
                Try
                    If _RbtnImage Is Nothing Then
                        sizeIcon = New Size(Me.Height - 2, Me.Height - 2)
                    Else
                        sizeIcon = _RbtnImage.Size
                    End If
                Catch ex As Exception
                    sizeIcon = New Size(Me.Height - 2, Me.Height - 2)
                End Try

                sizeIcon.Width = CInt(sizeIcon.Width * FlagWidthRatio)
                sizeIcon.Height = CInt(sizeIcon.Height * FlagHeightRatio)

                If mBoxLeft > -1 Then
                    _TextBoxLeft = CInt(mBoxLeft * FlagWidthRatio)
                    fullwidthAR = sizeIcon.Width + 3
                    _TextBoxWidth = CInt(Math.Min(mBoxWidth * FlagWidthRatio, Me.Width - _TextBoxLeft - fullwidthAR))
                    Me.mrectangleRbtn.X = _TextBoxLeft + _TextBoxWidth + 3
                Else
                    Me.mrectangleRbtn.X = Me.Width - sizeIcon.Width - 1
                End If
                If txt_Box.Multiline Then
                    Me.mrectangleRbtn.Y = 2
                Else
                    Me.mrectangleRbtn.Y = (Me.Height - sizeIcon.Height) \ 2 - 1
                End If

                Me.mrectangleRbtn.Width = sizeIcon.Width
                Me.mrectangleRbtn.Height = sizeIcon.Height
            Else
                ' No right button is visible, so both rectangles are emptied and can never match a
                ' hit test.
                mrectangleRbtn = New Rectangle(0, 0, 0, 0)
                mrectangleRbtn2 = New Rectangle(0, 0, 0, 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Layout depends on the control size, so a resize only has to trigger a repaint, which
    ''' recomputes it.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        Me.Invalidate()
    End Sub

#End Region

#Region " Mouse Handlers Functions and subroutines "

    ''' <summary>
    ''' Presses are recorded only at run time and only while a child of this control is active. If
    ''' rectangles overlap, the left button is checked first, then the right, then the second right.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseDown(e)
        If Not Me.DesignMode Then
            If Not Me.ActiveControl Is Nothing Then
                If Me.mrectangleLbtn.Contains(e.X, e.Y) AndAlso _LbtnVisible AndAlso _LbtnEnabled Then
                    FlagLeftPressed = True

                    Me.Invalidate(Me.mrectangleLbtn)
                ElseIf Me.mrectangleRbtn.Contains(e.X, e.Y) AndAlso _RbtnVisible AndAlso _RbtnEnabled Then
                    FlagRightPressed = True

                    Me.Invalidate(Me.mrectangleRbtn)
                ElseIf Me.mrectangleRbtn2.Contains(e.X, e.Y) AndAlso _Rbtn2Visible AndAlso _Rbtn2Enabled Then
                    FlagRight2Pressed = True

                    Me.Invalidate(Me.mrectangleRbtn2)
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' The action runs on release even if the pointer has left the button, and only the first
    ''' pressed flag found is handled.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)

        MyBase.OnMouseUp(e)
        If Not Me.DesignMode Then
            If FlagLeftPressed Then
                FlagLeftPressed = False
                Me.Invalidate(Me.mrectangleLbtn)
                Me.f_Action_LbtnClic()

            ElseIf FlagRightPressed Then
                FlagRightPressed = False
                Me.Invalidate(Me.mrectangleRbtn)
                Me.f_Action_RbtnClic()

            ElseIf FlagRight2Pressed Then
                FlagRight2Pressed = False
                Me.Invalidate(Me.mrectangleRbtn2)
                Me.f_Action_Rbtn2Clic()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The pointer shows a hand over a visible, enabled button, and that button's tooltip is set
    ''' once per entry. The ToolTip component is created lazily, which also gives the hover handler
    ''' something to use.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)

        MyBase.OnMouseMove(e)

        If mToolTip Is Nothing Then
            mToolTip = New System.Windows.Forms.ToolTip
        End If

        If _LbtnVisible AndAlso _LbtnEnabled AndAlso Me.mrectangleLbtn.Contains(e.X, e.Y) Then
            Me.Cursor = Cursors.Hand
            If Not String.IsNullOrEmpty(_ToolTipLbtn) AndAlso _TooltipCurrentBtn <> 1 Then
                _TooltipCurrentBtn = 1
                mToolTip.SetToolTip(Me, Me._ToolTipLbtn)
            End If
        ElseIf _RbtnVisible AndAlso _RbtnEnabled AndAlso Me.mrectangleRbtn.Contains(e.X, e.Y) Then
            Me.Cursor = Cursors.Hand
            If Not String.IsNullOrEmpty(_ToolTipRbtn) AndAlso _TooltipCurrentBtn <> 2 Then
                _TooltipCurrentBtn = 2
                mToolTip.SetToolTip(Me, Me._ToolTipRbtn)
            End If
        ElseIf _Rbtn2Visible AndAlso _Rbtn2Enabled AndAlso Me.mrectangleRbtn2.Contains(e.X, e.Y) Then
            Me.Cursor = Cursors.Hand
            If Not String.IsNullOrEmpty(_ToolTipRbtn2) AndAlso _TooltipCurrentBtn <> 3 Then
                _TooltipCurrentBtn = 3
                mToolTip.SetToolTip(Me, Me._ToolTipRbtn2)
            End If
        Else
            Me.Cursor = Cursors.Default
            ' RemoveAll clears every tooltip on this ToolTip component, including those set by
            ' SetToolTip and on txt_Box, not only the button tooltip.
            mToolTip.RemoveAll()
            _TooltipCurrentBtn = 0
        End If

    End Sub

#End Region

#Region " KeyDown Handlers Functions and subroutines "

    ''' <summary>
    ''' Subscribers see KeyDown first. If one handles it, only Return is additionally suppressed,
    ''' which stops the key from reaching the box.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_Box.KeyDown
        RaiseEvent KeyDown(Me, e)
        If e.Handled Then
            Select Case e.KeyCode
                Case Keys.Return
                    e.SuppressKeyPress = True
            End Select
        Else
            ' Reset on every key so only the KeyPress that follows a keypad decimal key is
            ' translated.
            DecimalPointPressed = False
            ' In read-only or overflow mode, only Return, Ctrl+A, Ctrl+C, F7 and F8 act, and every
            ' other key except the bare Control key is marked handled.
            If mReadOnly OrElse mOverflow Then
                Select Case e.KeyValue
                    Case Keys.Control
                    ' Return moves focus to the next control without validating, since there is
                    ' nothing editable to check.
                    Case Keys.Return
                        Dim nextControl As Control = Me.GetNextControl(Me, True)
                        If Not nextControl Is Nothing Then
                            nextControl.Focus()
                        End If
                        e.Handled = True
                        e.SuppressKeyPress = True
                    Case Keys.A
                        If e.Control = True Then
                            txt_Box.SelectAll()
                        End If
                        e.Handled = True
                    Case Keys.C
                        If e.Control Then
                            txt_Box.Copy()
                        End If
                        e.Handled = True
                    ' F7 runs the right button action and F8 the left, with the same visibility
                    ' and enabled checks as a mouse click.
                    Case Keys.F7
                        Me.f_Action_RbtnClic()
                        e.Handled = True
                    Case Keys.F8
                        Me.f_Action_LbtnClic()
                        e.Handled = True
                    Case Else
                        e.Handled = True
                End Select
            Else
                Select Case e.KeyValue
                    Case Keys.Escape
                        'Reset the value and position the selection length of text to zero.
                        Me.f_Afficher_Valeur()
                        txt_Box.SelectionLength = 0

                        e.Handled = True
                    ' Enter validates the displayed text and moves on. The value is committed
                    ' later by the Validated handler when focus leaves.
                    Case Keys.Enter ' Validate the entered value.
                        If txt_Box.Multiline Then Exit Select
                        If Me.f_Valider_Saisie(txt_Box.Text) Then
                            Me.MoveToNextControl()
                        Else
                            txt_Box.Focus()
                        End If
                        e.Handled = True
                        e.SuppressKeyPress = True
                    ' Keys.Decimal is the numeric-keypad decimal key. KeyPress translates its
                    ' character to the culture separator.
                    Case Keys.Decimal
                        DecimalPointPressed = True
                    Case Keys.A
                        If e.Control = True Then
                            txt_Box.SelectAll()
                            e.Handled = True
                        End If
                    Case Keys.F7
                        Me.f_Action_RbtnClic()
                        e.Handled = True
                    Case Keys.F8
                        Me.f_Action_LbtnClic()
                        e.Handled = True
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Picks who selects the next control from the parent's exact type, or from its base type. A
    ''' parent derived directly from Form uses ParentForm, one derived from UserControl uses Parent,
    ''' and for others, such as a plain Panel, nothing moves.
    ''' </summary>
    Private Sub MoveToNextControl()
        Select Case Me.Parent.GetType()
            Case GetType(System.Windows.Forms.Control.ControlCollection)
                Me.ParentForm.SelectNextControl(Me, True, True, True, True)

            Case GetType(System.Windows.Forms.Control)
                Me.Parent.SelectNextControl(Me, True, True, True, True)

            Case Else
                If Not Me.Parent.GetType.BaseType Is Nothing Then
                    Select Case Me.Parent.GetType.BaseType
                        Case GetType(System.Windows.Forms.Form)
                            Me.ParentForm.SelectNextControl(Me, True, True, True, True)
                        Case GetType(System.Windows.Forms.UserControl)
                            Me.Parent.SelectNextControl(Me, True, True, True, True)
                    End Select
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Filters characters by data type. Integer accepts digits, the negative sign, the group
    ''' separator and control characters. Decimal also accepts the decimal separator. Accepted keys
    ''' are re-raised as this control's KeyPress, and rejected ones are swallowed.
    ''' </summary>
    Protected Overridable Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_Box.KeyPress
        If mReadOnly OrElse mOverflow Then
            e.Handled = True
        Else
            Select Case Me.mDataType
                Case eTextBoxDataType.Integer
                    If Not Char.IsDigit(e.KeyChar) AndAlso e.KeyChar <> mFormatInfo.NegativeSign AndAlso _
                    e.KeyChar <> mFormatInfo.NumberGroupSeparator AndAlso Not Char.IsControl(e.KeyChar) Then
                        e.Handled = True
                    Else
                        RaiseEvent KeyPress(Me, e)
                    End If
                Case eTextBoxDataType.Decimal
                    If Not Char.IsDigit(e.KeyChar) AndAlso e.KeyChar <> mFormatInfo.NegativeSign AndAlso _
                    e.KeyChar <> mFormatInfo.NumberDecimalSeparator AndAlso e.KeyChar <> mFormatInfo.NumberGroupSeparator AndAlso _
                    Not Char.IsControl(e.KeyChar) Then
                        ' A character that is otherwise rejected is accepted only if it came from
                        ' the keypad decimal key. It is replaced by the culture separator, so in a
                        ' culture using "," the keypad "." types ",".
                        If DecimalPointPressed Then
                            e.KeyChar = CChar(mFormatInfo.NumberDecimalSeparator)
                            RaiseEvent KeyPress(Me, e)
                        Else
                            e.Handled = True
                        End If
                    Else
                        RaiseEvent KeyPress(Me, e)
                    End If
                Case Else
                    RaiseEvent KeyPress(Me, e)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Up and Down are consumed and not forwarded to subscribers. Every other key is re-raised.
    ''' </summary>
    Private Sub TextBox1_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_Box.KeyUp
        Select Case e.KeyValue
            Case Keys.Up
                e.Handled = True
            Case Keys.Down
                e.Handled = True
            Case Else
                RaiseEvent KeyUp(Me, e)
        End Select
    End Sub

#End Region

#Region " Validation Handlers Functions and subroutines "

    ''' <summary>
    ''' Read-only boxes skip all checks. Otherwise the internal check runs first, then subscribers'
    ''' Validating, then ValidatingValue with the parsed value. Any of them can cancel, and
    ''' cancelling keeps focus in the box.
    ''' </summary>
    Private Sub TextBox1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt_Box.Validating
        Dim newValue As Object = Nothing
        mDataEntryValidated = False

        If Not mReadOnly Then
            If f_Valider_Saisie(txt_Box.Text, newValue) Then
                RaiseEvent Validating(sender, e)
                If Not e.Cancel Then
                    Dim eb As New VSCancelEventArgs(e.Cancel, newValue)
                    RaiseEvent ValidatingValue(Me, eb)
                    e.Cancel = eb.Cancel
                End If
            Else
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Commits the displayed text through UpdateBoxText. In overflow mode the string path ignores
    ''' it, so the message is never stored. Validated is raised only when the control is not
    ''' read-only.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Box.Validated
        mDataEntryValidated = True
        UpdateBoxText(txt_Box.Text)
        If Not mReadOnly Then
            RaiseEvent Validated(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Builds mFormatNumber, and mFormatRegEx for durations, from the data type, thousands flag,
    ''' decimal digits and units, then marks the format as initialised.
    ''' </summary>
    Private Sub InitializeDataType()
        Select Case Me.mDataType
            Case eTextBoxDataType.Integer
                mFormatRegEx = Nothing
                If Me.mThousandsVisible Then
                    mFormatNumber = New String(ag.cge(19811))
                Else
                    mFormatNumber = New String(ag.cge(19815))
                End If
                ' Unit texts are joined into the pattern with fixed separator pieces, so the
                ' display shows them and RemoveUnits must strip them before parsing.
                If mTextUnitG.Length > 0 Then
                    mFormatNumber = ag.cge(19833) & mTextUnitG & ag.cge(19835) & mFormatNumber
                End If
                If mTextUnitD.Length > 0 Then
                    mFormatNumber &= ag.cge(19836) & mTextUnitD & ag.cge(19833)
                End If
                mFormatNumber &= ag.cge(19825)

            Case eTextBoxDataType.Decimal
                mFormatRegEx = Nothing
                If Me.mThousandsVisible Then
                    ' PadRight sets the total pattern length, so the zero placeholders grow
                    ' one-for-one with DecimalDigits. Example: DecimalDigits 3 gives a length of 7
                    ' with thousands visible and 5 without.
                    mFormatNumber = New String(ag.cge(20200)).PadRight(Me.mDecimalDigits + 4, "0"c)
                Else
                    mFormatNumber = New String(ag.cge(20207)).PadRight(Me.mDecimalDigits + 2, "0"c)
                End If
                If mTextUnitG.Length > 0 Then mFormatNumber = ag.cge(19833) & mTextUnitG & ag.cge(19835) & mFormatNumber
                If mTextUnitD.Length > 0 Then mFormatNumber &= ag.cge(19836) & mTextUnitD & ag.cge(19833)
                mFormatNumber &= ag.cge(19825)

            Case eTextBoxDataType.MinTimeSpan
                ' Matching ignores case. Only the right unit is used for durations, and
                ' DisplayTimeSpanValue appends it itself.
                mFormatRegEx = New Regex(ag.cge(20192), RegexOptions.IgnoreCase)
                mFormatNumber = ""

                If mTextUnitD.Length > 0 Then
                    mFormatNumber &= ag.cge(19836) & mTextUnitD & ag.cge(19833)
                End If

            Case Else
                mFormatRegEx = Nothing
                mFormatNumber = ""
        End Select
        FlagNumberFormatInitialized = True
    End Sub

    ''' <summary>
    ''' Shows nothing for password boxes or when no ToolTip component exists yet. ToolTipTexte takes
    ''' priority. An empty box shows the two units joined by fixed text, and otherwise the full
    ''' displayed text is shown, which helps when it is cut off.
    ''' </summary>
    Private Sub TextBox1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Box.MouseHover
        If mToolTip IsNot Nothing Then
            If mShowTooltipOnText Then
                If PasswordChar.ToString().Trim().Length = 0 Then
                    If _ToolTipTexte.Trim().Length > 0 Then
                        mToolTip.SetToolTip(txt_Box, _ToolTipTexte)
                    ElseIf txt_Box.Text.Length = 0 Then
                        mToolTip.SetToolTip(txt_Box, mTextUnitG & ag.cge(19332) & mTextUnitD)
                    Else
                        mToolTip.SetToolTip(txt_Box, txt_Box.Text)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' String boxes put the caret at the end with nothing selected when focused.
    ''' </summary>
    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Box.GotFocus
        If mDataType = eTextBoxDataType.String Then
            txt_Box.SelectionStart = txt_Box.Text.Length
            txt_Box.SelectionLength = 0
        End If
    End Sub

    ''' <summary>
    ''' With SelectOnFocus, entering selects all. SelectAll does nothing on an empty box.
    ''' </summary>
    Protected Overridable Sub TextBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Box.Enter
        If _SelectOnFocus Then
            SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' With SelectOnFocus every click reselects all. Otherwise the click is forwarded as this
    ''' control's Click.
    ''' </summary>
    Protected Overridable Sub TextBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Box.Click
        If _SelectOnFocus Then
            SelectAll()
        Else
            Me.OnClick(e)
        End If
    End Sub

    ''' <summary>
    ''' Only String data is committed on every keystroke and raises the public TextChanged. Numeric
    ''' and duration types are committed only on Validated or by a button action.
    ''' </summary>
    Protected Overridable Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Box.TextChanged
        If mDataType = eTextBoxDataType.String Then
            UpdateStringBoxText(txt_Box.Text)
            RaiseEvent TextChanged(Me, e)
        End If
    End Sub

#End Region

#Region " Buttons "

    ''' <summary>
    ''' Shared by mouse release and F8. When editable, the displayed text is validated and committed
    ''' first, so LeftButtonClick handlers see the updated BoxText. A failure returns focus to the
    ''' box, and the event is not raised.
    ''' </summary>
    Protected Sub f_Action_LbtnClic()
        If _LbtnVisible AndAlso _LbtnEnabled Then

            If mReadOnly OrElse mOverflow Then
                RaiseEvent LeftButtonClick(Me, New EventArgs)
            Else
                If f_Valider_Saisie(txt_Box.Text) Then
                    UpdateBoxText(txt_Box.Text)
                    RaiseEvent LeftButtonClick(Me, New EventArgs)
                Else
                    txt_Box.Focus()
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Same sequence as the left button, reached by mouse release and by F7.
    ''' </summary>
    Protected Sub f_Action_RbtnClic()
        If _RbtnVisible AndAlso _RbtnEnabled Then

            If mReadOnly OrElse mOverflow Then
                RaiseEvent RightButtonClick(Me, New EventArgs)
            Else
                If f_Valider_Saisie(txt_Box.Text) Then
                    UpdateBoxText(txt_Box.Text)
                    RaiseEvent RightButtonClick(Me, New EventArgs)
                Else
                    txt_Box.Focus()
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Same sequence for the second right button, which has no keyboard shortcut here.
    ''' </summary>
    Protected Sub f_Action_Rbtn2Clic()
        If _Rbtn2Visible AndAlso _Rbtn2Enabled Then

            If mReadOnly OrElse mOverflow Then
                RaiseEvent RightButton2Click(Me, New EventArgs)
            Else
                If f_Valider_Saisie(txt_Box.Text) Then
                    UpdateBoxText(txt_Box.Text)
                    RaiseEvent RightButton2Click(Me, New EventArgs)
                Else
                    txt_Box.Focus()
                End If
            End If

        End If
    End Sub

#End Region

#Region "Properties to access base properties"

    <Category("Couleurs"), _
    DefaultValue(GetType(Color), "Window"), _
    Description("Indique la couleur d'arrière-plan de la boite de saisie.")> _
    Public Property BoxBackColor() As Color
        Get
            Return _mBoxBackColor
        End Get
        Set(ByVal Value As Color)
            _mBoxBackColor = Value
            ' The new colour is stored in any case, but is only applied to txt_Box when the normal
            ' style is showing. ApplyReadOnlyStyle applies it later.
            If Not mReadOnly Then
                If Not mOverflow Then
                    txt_Box.BackColor = Value
                End If
            End If
        End Set
    End Property

    <Category("Couleurs"), _
    DefaultValue(GetType(Color), "WindowText"), _
    Description("Indique la couleur du texte de la valeur dans la boite de saisie.")> _
    Public Property BoxForeColor() As Color
        Get
            Return _mBoxForeColor
        End Get
        Set(ByVal Value As Color)
            _mBoxForeColor = Value
            If Not mReadOnly Then
                If Not mOverflow Then
                    txt_Box.ForeColor = Value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored always, but applied to txt_Box at once only in read-only or overflow mode. Otherwise
    ''' ApplyReadOnlyStyle uses it later.
    ''' </summary>
    <Category("Couleurs"), _
    DefaultValue(GetType(Color), "LemonChiffon"), _
    Description("Indique la couleur d'arrière-plan de la boite de saisie lorsque le controle est en lecture seule.")> _
    Public Property BoxRoBackColor() As Color
        Get
            Return _mBoxRoBackColor
        End Get
        Set(ByVal Value As Color)
            _mBoxRoBackColor = Value
            If mReadOnly OrElse mOverflow Then
                txt_Box.BackColor = Value
            End If
        End Set
    End Property

    <Category("Couleurs"), _
    DefaultValue(GetType(Color), "Black"), _
    Description("Indique la couleur du texte de la valeur dans la boite de saisie lorsque le controle est en lecture seule.")> _
    Public Property BoxRoForeColor() As Color
        Get
            Return _mBoxRoForeColor
        End Get
        Set(ByVal Value As Color)
            _mBoxRoForeColor = Value
            If mReadOnly OrElse mOverflow Then
                txt_Box.ForeColor = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Colour of the underline drawn under the label when LabelUnderLine is True.
    ''' </summary>
    <Category("Couleurs"), _
    DefaultValue(GetType(Color), "Window"), _
    Description("Indique la couleur de la ligne sous le libellé.")> _
    Public Property LineColor() As Color
        Get
            Return _mLineColor
        End Get
        Set(ByVal Value As Color)
            _mLineColor = Value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Clearing the cache lets InitializeButtons run on the next paint. A non-Nothing image is kept
    ''' while the button is visible and disposed when it is hidden.
    ''' </summary>
    <Category("Boutons"), _
    DefaultValue(GetType(Image), "nothing"), _
    Description("Image du bouton gauche.")> _
    Public Property LbtnImage() As Image
        Get
            Return _LbtnImage
        End Get
        Set(ByVal Value As Image)
            _LbtnImage = Value
            FlagImagesCached = False
            Me.Invalidate()
        End Set
    End Property

    <Category("Boutons"), _
    DefaultValue(GetType(Image), "nothing"), _
    Description("Image du bouton droit.")> _
    Public Property RbtnImage() As Image
        Get
            Return _RbtnImage
        End Get
        Set(ByVal Value As Image)
            _RbtnImage = Value
            FlagImagesCached = False
            Me.Invalidate()
        End Set
    End Property

    <Category("Boutons"), _
    DefaultValue(GetType(Image), "nothing"), _
     Description("Image du deuxième bouton droit.")> _
    Public Property Rbtn2Image() As Image
        Get
            Return _Rbtn2Image
        End Get
        Set(ByVal Value As Image)
            _Rbtn2Image = Value
            FlagImagesCached = False
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Showing a button with no image loads the built-in one on the next paint, and hiding it
    ''' disposes the current image.
    ''' </summary>
    <Category("Boutons"), _
    DefaultValue(False), _
    Description("Indique si le bouton gauche doit etre visible.")> _
    Public Property LbtnVisible() As Boolean
        Get
            Return _LbtnVisible
        End Get
        Set(ByVal Value As Boolean)
            _LbtnVisible = Value
            FlagImagesCached = False
            Me.Invalidate()
        End Set
    End Property

    <Category("Boutons"), _
    DefaultValue(False), _
    Description("Indique si le bouton droit doit etre visible.")> _
    Public Property RbtnVisible() As Boolean
        Get
            Return _RbtnVisible
        End Get
        Set(ByVal Value As Boolean)
            _RbtnVisible = Value
            FlagImagesCached = False
            Me.Invalidate()
        End Set
    End Property

    <Category("Boutons"), _
    DefaultValue(False), _
    Description("Indique si le deuxième bouton droit doit être visible.")> _
    Public Property Rbtn2Visible() As Boolean
        Get
            Return Me._Rbtn2Visible
        End Get
        Set(ByVal Value As Boolean)
            _Rbtn2Visible = Value
            FlagImagesCached = False
            Me.Invalidate()
        End Set
    End Property

    <Category("Boutons"), _
    DefaultValue(6), _
    Description("Distance entre les deux boutons droits.")> _
    Public Property SizeBetweenRightButtons() As Integer
        Get
            Return _SizeBetweenRightButtons
        End Get
        Set(ByVal Value As Integer)
            _SizeBetweenRightButtons = Value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Changes which images InitializeButtons keeps and how much room layout reserves on the right.
    ''' </summary>
    <Category("Boutons"), _
    DefaultValue(True), _
    Description("Indique si l'espace du premier bouton droit est conservé.")> _
    Public Property KeepRbtnSpace() As Boolean
        Get
            Return _FlagKeepRbtnSpace
        End Get
        Set(ByVal Value As Boolean)
            _FlagKeepRbtnSpace = Value
            FlagImagesCached = False
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' A disabled button is drawn greyed, ignores presses and shows no hand cursor or tooltip.
    ''' </summary>
    <Category("Boutons"), _
    DefaultValue(True), _
    Description("Indique si le bouton gauche doit etre Enabled.")> _
    Public Property LbtnEnabled() As Boolean
        Get
            Return _LbtnEnabled
        End Get
        Set(ByVal Value As Boolean)
            _LbtnEnabled = Value
            FlagImagesCached = False
            Me.Invalidate()
        End Set
    End Property

    <Category("Boutons"), _
    DefaultValue(True), _
    Description("Indique si le bouton droit doit etre Enabled.")> _
    Public Property RbtnEnabled() As Boolean
        Get
            Return _RbtnEnabled
        End Get
        Set(ByVal Value As Boolean)
            _RbtnEnabled = Value
            FlagImagesCached = False
            Me.Invalidate()
        End Set
    End Property

    <Category("Boutons"), _
    DefaultValue(True), _
    Description("Indique si le deuxième bouton droit doit être Enabled.")> _
    Public Property Rbtn2Enabled() As Boolean
        Get
            Return _Rbtn2Enabled
        End Get
        Set(ByVal Value As Boolean)
            _Rbtn2Enabled = Value
            FlagImagesCached = False
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Replaces the component used for all tooltips. The previous component is not disposed here.
    ''' </summary>
    <Browsable(False), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ToolTip() As System.Windows.Forms.ToolTip
        Get
            Return mToolTip
        End Get
        Set(ByVal Value As System.Windows.Forms.ToolTip)
            mToolTip = Value
        End Set
    End Property

    ''' <summary>
    ''' False from the start of validation until Validated completes, so it stays False after a
    ''' cancelled validation.
    ''' </summary>
    <Browsable(False), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property DataEntryValidated() As Boolean
        Get
            Return mDataEntryValidated
        End Get
    End Property

    <Browsable(False), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Shared Property Msg_IncorrectValue() As String
        Get
            Return mMsg_IncorrectValue
        End Get
        Set(ByVal Value As String)
            mMsg_IncorrectValue = Value
        End Set
    End Property

    ''' <summary>
    ''' The two fixed placeholders in this text are replaced with MinValue and MaxValue when the
    ''' range message is shown.
    ''' </summary>
    <Browsable(False), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Shared Property Msg_MinMax() As String
        Get
            Return mMsg_MinMax
        End Get
        Set(ByVal Value As String)
            mMsg_MinMax = Value
        End Set
    End Property

    <Browsable(False), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Shared Property Msg_Copy() As String
        Get
            Return mMsg_Copy
        End Get
        Set(ByVal Value As String)
            mMsg_Copy = Value
        End Set
    End Property

    <Browsable(False), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Shared Property Msg_Overflow() As String
        Get
            Return mMsg_Overflow
        End Get
        Set(ByVal Value As String)
            mMsg_Overflow = Value
        End Set
    End Property

    <Category("Box"), _
    DefaultValue(False), _
    Description("Flag permettant de selectionner la cellule lorsqu'elle possède le focus.")> _
    Public Property SelectOnFocus() As Boolean
        Get
            Return Me._SelectOnFocus
        End Get
        Set(ByVal Value As Boolean)
            Me._SelectOnFocus = Value
        End Set
    End Property

    ''' <summary>
    ''' The type depends on the data type: Integer, Decimal, or String for all others. The setter
    ''' applies clamping and the zero rules through SetValue.
    ''' </summary>
    <Browsable(False), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property Value() As Object
        Get
            Return GetValue()
        End Get
        Set(ByVal NewValue As Object)
            SetValue(NewValue)
        End Set
    End Property

    ''' <summary>
    ''' A non-blank text creates the ToolTip component, so the hover handler has one to show it
    ''' with.
    ''' </summary>
    <Category("Libellé"), _
    DefaultValue(""), _
    Description("Definit le texte du tooltip associée à la box")> _
    Public Property ToolTipTexte() As String
        Get
            Return _ToolTipTexte
        End Get
        Set(ByVal Value As String)
            _ToolTipTexte = Value
            If Not _ToolTipTexte.Trim.Length = 0 Then
                If mToolTip Is Nothing Then
                    mToolTip = New System.Windows.Forms.ToolTip
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Binds a fixed property of this control to DataMember with formatting enabled and updates set
    ''' to Never. Format and Parse handlers are chosen from the data type current at this call, with
    ''' MinTimeSpan using the string pair. Values reach the source only through WriteValue in the
    ''' BoxText setter.
    ''' </summary>
    Public Sub BindData(ByVal DataSource As Object, ByVal DataMember As String)

        Me.bindingTextBox = New Binding(ag.cge(19027), DataSource, DataMember, True, DataSourceUpdateMode.Never)
        Me.DataBindings.Add(bindingTextBox) 'Do not use control.Bind for twoway data binding for input box

        Select Case Me.mDataType
            Case eTextBoxDataType.Integer
                AddHandler Me.bindingTextBox.Format, AddressOf Me.BindingIntegerValueToWinControl
                AddHandler Me.bindingTextBox.Parse, AddressOf Me.BindingIntegerValueToDataSource
            Case eTextBoxDataType.Decimal
                AddHandler Me.bindingTextBox.Format, AddressOf Me.BindingDecimalValueToWinControl
                AddHandler Me.bindingTextBox.Parse, AddressOf Me.BindingDecimalValueToDataSource
            Case Else
                AddHandler Me.bindingTextBox.Format, AddressOf Me.BindingStringValueToWinControl
                AddHandler Me.bindingTextBox.Parse, AddressOf Me.BindingStringValueToDataSource
        End Select
    End Sub

    ''' <summary>
    ''' Screen location for a popup of FormSize anchored at the left button and kept inside the
    ''' working area.
    ''' </summary>
    Public Function Get_LeftPopUp_Location(ByVal FormSize As Size) As Point
        Return Get_Popup_Location(FormSize, mrectangleLbtn)
    End Function

    Public Function Get_RightPopUp_Location(ByVal FormSize As Size) As Point
        Return Get_Popup_Location(FormSize, mrectangleRbtn)
    End Function

#End Region

#Region " Events Functions and Subroutines "

    Public Sub SelectAll()
        If txt_Box.Text.Length > 0 Then
            txt_Box.SelectAll()
        End If
    End Sub

    Public Sub [Copy]()
        If txt_Box.SelectionLength > 0 Then
            txt_Box.Copy()
        End If
    End Sub

    Public Sub Cut()
        If txt_Box.SelectionLength > 0 Then
            txt_Box.Cut()
        End If
    End Sub

    ''' <summary>
    ''' Pastes only when the box is editable and the clipboard holds text. The pasted text is
    ''' neither validated nor committed here.
    ''' </summary>
    Public Sub Paste()
        If Not mReadOnly Then
            If Not mOverflow Then
                If Clipboard.GetDataObject().GetDataPresent(DataFormats.Text) Then
                    txt_Box.Paste()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the selection, or the whole box when nothing is selected. In overflow mode the box
    ''' holds the message, so the message is what gets copied.
    ''' </summary>
    Private Sub MenuItemCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If txt_Box.SelectionLength > 0 Then
            Clipboard.SetText(txt_Box.SelectedText)
        ElseIf txt_Box.TextLength > 0 Then
            Clipboard.SetText(txt_Box.Text)
        End If
    End Sub

    ''' <summary>
    ''' Discards edits in the box by redisplaying the stored value.
    ''' </summary>
    Public Sub Cancel()
        Me.f_Afficher_Valeur()
    End Sub

    ''' <summary>
    ''' Multiplies a logical width by the current width ratio. Example: a ratio of 1.25 turns 200
    ''' into 250.
    ''' </summary>
    Public Sub SetNewWidth(ByVal p_Width As Integer)
        Me.InitializeScaling()
        Me.Width = CInt(p_Width * Me.FlagWidthRatio)
    End Sub

#End Region

End Class
