' Represents one category of the outlook bar: a header text, a button collection and the layout
' settings used to draw its buttons. The category creates its own VSOutlookButtonCollection in the
' constructor and passes its bar reference down to it, so the buttons stay linked to the same bar.
' Changing spacing, layout or visibility asks the bar to lay itself out again, while a text change
' repaints only the header area. CreateStringFormat builds the StringFormat that buttons use when
' measuring their text.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Design.UITypeEditor
Imports System.Windows.Forms.Design
Imports System.Drawing
Imports System.CodeDom
Imports System.Windows.Forms

''' <summary>
''' Summary description for OutlookCategory.
''' </summary>
<System.ComponentModel.DesignerAttribute(GetType(VSOutlookCategoryDesigner))> _
<TypeConverterAttribute(GetType(VSOutlookCategoryControl))> _
<ToolboxItem(False), DesignTimeVisible(False)> _
Public Class VSOutlookCategory
    Inherits System.ComponentModel.Component

#Region " Class Members "

    Private _Bar As VSOutlookBar
    Private _Text As String = "Label"
    Private _Buttons As VSOutlookButtonCollection

    Private _LayoutType As CategoryLayoutType = CategoryLayoutType.TextBelow
    Private _ButtonSpacing As Integer = 1
    Private _Visible As Boolean = True

    Friend textArea As Rectangle
    Friend buttonArea As Rectangle

#End Region


#Region " New Methods "

    Public Sub New()
        _Buttons = New VSOutlookButtonCollection(Me)
    End Sub

    <DefaultValue(1)> _
    Public Property ButtonSpacing() As Integer
        Get
            Return _ButtonSpacing
        End Get
        Set(ByVal Value As Integer)
            ' The accepted range is 0 to 20 inclusive. Any other value throws before the field
            ' changes, so the old spacing is kept.
            If Value < 0 Or Value > 20 Then
                Throw New ArgumentException("")
            End If
            _ButtonSpacing = Value
            If Not _Bar Is Nothing Then _Bar.UpdateBar()
        End Set
    End Property

    ''' <summary>
    ''' Replaces _Format and disposes the previous one. TextBelow centres the text horizontally and
    ''' anchors it at the top, while TextRight aligns it left, centres it vertically and forbids
    ''' wrapping. Both layouts trim overflowing text with an ellipsis.
    ''' </summary>
    Friend Sub CreateStringFormat()
        If Not _Format Is Nothing Then _Format.Dispose()
        _Format = New StringFormat()

        Dim style As StringFormat = _Format

        If _LayoutType = CategoryLayoutType.TextBelow Then
            ' Center the text
            style.Alignment = StringAlignment.Center
            style.LineAlignment = StringAlignment.Near

        Else ' TextRight            
            ' Default format
            style.Alignment = StringAlignment.Near
            style.LineAlignment = StringAlignment.Center

            ' We can't wrap the text with so little space
            style.FormatFlags = StringFormatFlags.NoWrap
        End If
        style = Nothing

        ' Trim any overflowing string with an ellipsis (...)
        _Format.Trimming = StringTrimming.EllipsisCharacter
    End Sub

#End Region


#Region " Internal AND NotOverridable Properties "

    Friend _Format As StringFormat
    Friend scrollIndex As Integer

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Buttons() As VSOutlookButtonCollection
        Get
            Return _Buttons
        End Get
    End Property

    <DefaultValue(GetType(CategoryLayoutType), "TextBelow")> _
    Public Property LayoutType() As CategoryLayoutType
        Get
            Return _LayoutType
        End Get
        Set(ByVal Value As CategoryLayoutType)
            _LayoutType = Value
            ' The string format depends on the layout, so it is rebuilt before the bar lays out
            ' buttons, whose heights GetHeight measures with it.
            CreateStringFormat()
            If Not _Bar Is Nothing Then _Bar.UpdateBar()
        End Set
    End Property

    Friend Property Bar() As VSOutlookBar
        Get
            Return _Bar
        End Get
        Set(ByVal Value As VSOutlookBar)
            _Bar = Value
            ' Giving the bar to the collection passes it on to every existing button.
            _Buttons.Bar = Value
        End Set
    End Property

    <DefaultValue("Label"), Description("The text contained in the item."), Localizable(True)> _
    Public Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal Value As String)
            _Text = Value
            ' Only the header text area is repainted; button layout is not recomputed.
            If Not Bar Is Nothing Then Bar.Invalidate(textArea)
        End Set
    End Property

    <Category("Category"), Description("Indicates whether the category is visible."), DefaultValue(True)> _
    Public Property Visible() As Boolean
        Get
            Return _Visible
        End Get
        Set(ByVal Value As Boolean)
            _Visible = Value
            If Not _Bar Is Nothing Then _Bar.UpdateBar()
        End Set
    End Property

#End Region


End Class
