' Represents one button of the outlook bar. It holds the button's text, image index and enabled,
' visible and pushed state, and passes each visible change on to the owning bar. The button
' collection sets the bar and category links on Add or Insert and clears them on Remove; until
' then each setter only stores its value. GetHeight measures the button with the category's string
' format and the bar's font and image list. Select lets the bar make this button the pushed one,
' then raises Click.
Imports System.Drawing
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.ComponentModel.Design.Serialization
Imports System.CodeDom

''' <summary>
''' Summary description for OutlookBarButton.
''' </summary>
<TypeConverterAttribute(GetType(VSOutlookButtonControl)), ToolboxItem(False), _
DesignTimeVisible(False)> _
Public Class VSOutlookButton
    Inherits System.ComponentModel.Component

    ''' <summary>
    ''' Click carries no sender or arguments and is raised only from Select, so a handler must keep
    ''' its own reference to the button.
    ''' </summary>
    Public Delegate Sub ClickEventHandler()
    Private _bar As VSOutlookBar
    Private _cat As VSOutlookCategory
    Private _Text As String = "Button"
    Private _ImageIndex As Integer = -1
    Private _IsPushed As Boolean = False

    Public Event Click As ClickEventHandler
    Private _Tag As Object


    Private _Enabled As Boolean = True
    Private _Visible As Boolean = True

    ''' <summary>
    ''' Enabled and Pushed repaint only ButtonArea, so this rectangle must hold the button's current
    ''' bounds for those changes to show.
    ''' </summary>
    Friend ButtonArea As Rectangle
    Friend TextArea As Rectangle
    Friend ImageArea As Rectangle
    Friend HighlightArea As Rectangle

#Region " Public Properties "

    <Browsable(False)> _
    Public Property Tag() As Object
        Get
            Return _Tag
        End Get
        Set(ByVal Value As Object)
            _Tag = Value
        End Set
    End Property

    <Category("Bouton"), Description("Indicates whether the button is enabled."), DefaultValue(True)> _
    Public Property Enabled() As Boolean
        Get
            Return _Enabled
        End Get
        Set(ByVal Value As Boolean)
            _Enabled = Value
            If Not _bar Is Nothing Then _bar.Invalidate(ButtonArea)
        End Set
    End Property

    <Category("Bouton"), Description("Indicates whether the button is visible."), DefaultValue(True)> _
    Public Property Visible() As Boolean
        Get
            Return _Visible
        End Get
        Set(ByVal Value As Boolean)
            _Visible = Value
            ' Unlike Enabled and Pushed, which invalidate one rectangle, visibility calls
            ' UpdateBar.
            If Not _bar Is Nothing Then _bar.UpdateBar()
        End Set
    End Property

    <Category("Bouton"), DefaultValue(False), Description("Indicates whether the button appears in a toggled state.")> _
    Public Property Pushed() As Boolean
        Get
            Return _IsPushed
        End Get
        Set(ByVal Value As Boolean)
            _IsPushed = Value
            If Not _bar Is Nothing Then _bar.Invalidate(ButtonArea)
        End Set
    End Property

    ''' <summary>
    ''' Needs both the bar and the category to be set. The text is measured inside a box of the
    ''' bar's client width by 100 and rounded up. TextBelow adds the image height plus 7 pixels, and
    ''' other layouts take the taller of text and image plus 4. For example, text of 15.2 becomes
    ''' 16: TextBelow with 32-pixel images gives 16+3+32+4 = 55, and TextRight with 16-pixel images
    ''' gives max(16,16)+4 = 20.
    ''' </summary>
    Friend Function GetHeight(ByVal g As Graphics) As Integer
        Dim h As Integer
        Dim size As SizeF = g.MeasureString(_Text, _bar.Font, New SizeF(_bar.ClientRectangle.Width, 100), _cat._Format)
        h = Convert.ToInt32(Math.Ceiling(size.Height))

        If _cat.LayoutType = CategoryLayoutType.TextBelow Then
            If Not _bar.ImageList Is Nothing Then
                h += 3
                h += _bar.ImageList.ImageSize.Height
                h += 4
            End If
        Else
            If Not _bar.ImageList Is Nothing Then
                If _bar.ImageList.ImageSize.Height > h Then h = _bar.ImageList.ImageSize.Height
            End If
            h += 4
        End If

        Return h
    End Function

    Public Sub [Select]()
        ' An already pushed button is not handed to the bar again, but Click is raised in every
        ' case, even for a button with no bar.
        If Not _bar Is Nothing AndAlso Not _IsPushed Then _bar.SetSelectedButton(Me)
        RaiseEvent Click()
    End Sub

    Friend Property Bar() As VSOutlookBar
        Get
            Return _bar
        End Get
        Set(ByVal Value As VSOutlookBar)
            _bar = Value
        End Set
    End Property

    Friend Property OwnerCategory() As VSOutlookCategory
        Get
            Return _cat
        End Get
        Set(ByVal Value As VSOutlookCategory)
            _cat = Value
        End Set
    End Property

    <DefaultValue("Button"), Description("The text contained in the item."), Localizable(True)> _
    Public Property Text() As String
        Get
            Return _Text
        End Get
        Set(ByVal Value As String)
            _Text = Value
            If Not Bar Is Nothing Then Bar.UpdateBar()
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property ImageList() As System.Windows.Forms.ImageList
        Get
            ' Read through the bar, so it is Nothing while the button is detached.
            If Not _bar Is Nothing Then
                Return _bar.ImageList
            Else
                Return Nothing
            End If
        End Get
    End Property

    <Category("Bouton"), DefaultValue(-1), _
    TypeConverterAttribute(GetType(ImageIndexConverter)), _
    Editor("System.Windows.Forms.Design.ImageIndexEditor", GetType(UITypeEditor))> _
    Public Property ImageIndex() As Integer
        Get
            Return _ImageIndex
        End Get
        Set(ByVal Value As Integer)
            _ImageIndex = Value
            If Not _bar Is Nothing Then Bar.UpdateBar()
        End Set
    End Property

#End Region

End Class
