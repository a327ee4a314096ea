' Builds a labelled drop-down: the control paints a caption, an optional underline and up to two
' image buttons around a hosted VSImageComboBox, and passes that box's list, selection and events
' through with itself as sender. Each paint rereads the parent form's scaling, loads default
' button images when needed, then places the box before drawing the label and buttons around it,
' because both read the box position. Pressing and releasing the mouse over an enabled button
' raises LeftButtonClick or RightButtonClick, and Get_LeftPopUp_Location or
' Get_RightPopUp_Location gives a screen point for a popup beside that button. Items can carry
' keys in a hashtable that AddKey, ClearKeys and SelectKey keep paired with the list. BindData and
' BindData_Text attach a binding whose handlers replace DBNull values and shorten parsed text.
Option Explicit On
Option Strict Off
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Design
Imports ClosedXML.Excel

''' <summary>
''' UserControl that draws a caption and optional left/right image buttons itself and hosts one
''' VSImageComboBox (cmb_Box) for the list. Most list properties pass straight through to cmb_Box. Layout is
''' recomputed on every paint.
''' </summary>
Public Class VSComboBox

    ''' <summary>
    ''' InitializeComponent has to run first because VSInitialisation_Composant sets colours on
    ''' cmb_Box, which only exists once the designer code has created it.
    ''' </summary>
    Public Sub New()
        MyBase.new()

        ' Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

        ' Initialiser le composant
        VSInitialisation_Composant()

    End Sub

#Region "prop"

    Private _ColorManager As VSColorManager
    ''' <summary>
    ''' A negative value means the box is aligned to the right edge of the control. Zero or more
    ''' gives its left offset in unscaled pixels, which PositionControl multiplies by _ScaleX.
    ''' </summary>
    Private _BoxLeft As Integer = -1
    Private _BoxWidth As Integer = 100
    Private _LabelText As String = ""
    Private _LabelAlignment As StringAlignment
    ''' <summary>
    ''' Reused on every paint. DrawLabel copies _LabelAlignment into it just before drawing, so the
    ''' alignment is not stored in the format itself.
    ''' </summary>
    Private _LabelFormat As StringFormat
    Private _LabelUnderLine As Boolean = True
    Private _LabelFont As Font
    ''' <summary>
    ''' True when _LabelFont is a copy made by the LabelFont setter, which the control then disposes
    ''' on replacement or on disposal.
    ''' </summary>
    Private _LabelFontOwned As Boolean

    Private _LineColor As Color
    Protected _ImageList As ImageList
    ''' <summary>
    ''' Cleared by any button property change and by an image list handle rebuild, so the next
    ''' OnPaint calls LoadDefaultImages again.
    ''' </summary>
    Private _ImagesLoaded As Boolean = False
    Private _LbtnImage As Image
    Private _RbtnImage As Image
    Private _LbtnVisible As Boolean = False
    Private _RbtnVisible As Boolean = False
    Private _LbtnEnabled As Boolean = True
    Private _RbtnEnabled As Boolean = True
    ''' <summary>
    ''' Button rectangles in client coordinates, rebuilt by SetButtons on every paint. A hidden
    ''' button gets an empty rectangle, whose Contains is always false, so mouse handling ignores
    ''' it.
    ''' </summary>
    Private _LbtnBounds As Rectangle
    Private _RbtnBounds As Rectangle
    ''' <summary>
    ''' Set on mouse down over the button and cleared on mouse up, which is when the click event is
    ''' raised; DrawButtons adds a pushed highlight while it is set.
    ''' </summary>
    Private _LbtnPushed As Boolean = False
    Private _RbtnPushed As Boolean = False
    ''' <summary>
    ''' Index cmb_Box had when it last received focus, so callers can compare it with the current
    ''' selection.
    ''' </summary>
    Private _OriginalSelectedIndex As Integer = 0
    Private _BoxBackColor As Color
    Private _BoxForeColor As Color
    Private _BoxRoBackColor As Color
    Private _BoxRoForeColor As Color
    Private _ReadOnly As Boolean = False
    Private _DropDownAutoSize As Boolean = False
    ''' <summary>
    ''' Not pushed to cmb_Box. It is only applied to text parsed back through the binding made by
    ''' BindData_Text.
    ''' </summary>
    Private _MaxLength As Integer = 32767
    ''' <summary>
    ''' Maps each list item to its key. AddKey adds an entry only when both the item and the key are
    ''' new, so every key appears at most once.
    ''' </summary>
    Protected _ColKey As Hashtable = New Hashtable
    ''' <summary>
    ''' Scale factors refreshed by SetVariable from the parent form; they multiply BoxLeft,
    ''' BoxWidth, button image sizes and the width given to SetNewWidth.
    ''' </summary>
    Private _ScaleX As Single = 1.0F
    Private _ScaleY As Single = 1.0F
    ''' <summary>
    ''' Holds the binding made by the last call to BindData or BindData_Text; the Disposed handler
    ''' uses it to detach the format handler.
    ''' </summary>
    Private _Binding As Binding

    <Category("Comportement"), DefaultValue(False), Description("Indique si la liste déroulante se redimensionne automatiquement pour s'ajuster à son contenu.")> _
            Public Property DropDownAutoSize() As Boolean
        Get
            Return _DropDownAutoSize
        End Get
        Set(ByVal Value As Boolean)
            ' Only read when the list opens: when True, cmb_Box_DropDown measures every item and
            ' sizes the list to the widest one.
            _DropDownAutoSize = Value
        End Set
    End Property

    <Category("Comportement"), DefaultValue(False), Description("Hauteur de la liste déroulante.")> _
    Public Property DropDownHeight() As Integer
        Get
            Return cmb_Box.DropDownHeight
        End Get
        Set(ByVal Value As Integer)
            cmb_Box.DropDownHeight = Value
        End Set
    End Property

    <Category("Comportement"), DefaultValue(False), Description("Largeur de la liste déroulante.")> _
    Public Property DropDownWidth() As Integer
        Get
            Return cmb_Box.DropDownWidth
        End Get
        Set(ByVal Value As Integer)
            cmb_Box.DropDownWidth = Value
        End Set
    End Property

    <Category("Comportement"), DefaultValue(False), Description("Style de la liste déroulante.")> _
    Public Property DropDownStyle() As ComboBoxStyle
        Get
            Return cmb_Box.DropDownStyle()
        End Get
        Set(ByVal Value As ComboBoxStyle)
            cmb_Box.DropDownStyle = Value
            ' Gives the inner box focus after the style changes.
            cmb_Box.Select()
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property SelectedDisplayMember() As Object
        Get
            ' Rows are read by cmb_Box.SelectedIndex, so DataSource must be a DataTable whose row
            ' order matches the list order.
            If DataSource Is Nothing Then
                Return Nothing
            ElseIf DisplayMember.Length = 0 Then
                Return Nothing
            Else
                ' Example: with DisplayMember "Nom" and the third entry selected, this returns the
                ' Nom column of DataTable row 2.
                Return CType(DataSource, DataTable).Rows(cmb_Box.SelectedIndex).Item(DisplayMember)
            End If
        End Get
    End Property

    <Bindable(True), Browsable(False)> _
    Public ReadOnly Property SelectedValueMember() As Object
        Get
            If DataSource Is Nothing Then
                Return Nothing
            ElseIf ValueMember.Length = 0 Then
                Return Nothing
            Else
                ' Same lookup as SelectedDisplayMember, reading the ValueMember column of the row
                ' at the selected index. It returns Nothing when no source is set or ValueMember
                ' is empty.
                Return CType(DataSource, DataTable).Rows(cmb_Box.SelectedIndex).Item(ValueMember)
            End If
        End Get
    End Property

    <Bindable(True), DefaultValue(GetType(Object), Nothing), Browsable(False)> _
    Public Property SelectedValue() As Object
        Get
            Return cmb_Box.SelectedValue
        End Get
        Set(ByVal Value As Object)
            ' Whatever exception the inner box raises for an unknown value reaches the caller;
            ' SelectValue wraps this assignment and falls back to the first item.
            cmb_Box.SelectedValue = Value
        End Set
    End Property

    <DefaultValue(-1), Browsable(False)> _
    Public Property SelectedIndex() As Integer
        Get
            Return cmb_Box.SelectedIndex
        End Get
        Set(ByVal Value As Integer)
            cmb_Box.SelectedIndex = Value
        End Set
    End Property

    <Browsable(False)> _
    Public ReadOnly Property SelectedItem() As Object
        Get
            Return (cmb_Box.SelectedItem())
        End Get
    End Property

    <Browsable(False)> _
    Public ReadOnly Property Items() As ComboBox.ObjectCollection
        Get
            Return cmb_Box.Items
        End Get
    End Property

    <Browsable(False)> _
    Public ReadOnly Property OriginalSelectedIndex() As Integer
        Get
            ' Stored by cmb_Box_GotFocus just before it raises GotFocus, so handlers of
            ' SelectedIndexChanged or Validating can compare it with SelectedIndex to see whether
            ' the user changed the choice.
            Return _OriginalSelectedIndex
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property SelectionStart() As Integer
        Get
            Return cmb_Box.SelectionStart
        End Get
        Set(ByVal Value As Integer)
            cmb_Box.SelectionStart = Value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property SelectionLength() As Integer
        Get
            Return cmb_Box.SelectionLength
        End Get
        Set(ByVal Value As Integer)
            cmb_Box.SelectionLength = Value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property SelectedText() As String
        Get
            Return cmb_Box.SelectedText()
        End Get
        Set(ByVal Value As String)
            cmb_Box.SelectedText = Value
        End Set
    End Property

    <Category("Libellé"), Localizable(True), DefaultValue(""), Description("Texte du libellé devant la boite de saisie de la valeur.")> _
    Public Property LabelText() As String
        Get
            Return _LabelText
        End Get
        Set(ByVal Value As String)
            _LabelText = Value
            Invalidate()
        End Set
    End Property

    <Category("Libellé"), DefaultValue(GetType(StringAlignment), "Near"), Description("Alignement horizontal du libellé.")> _
    Public Property LabelAlignment() As StringAlignment
        Get
            Return _LabelAlignment
        End Get
        Set(ByVal Value As StringAlignment)
            _LabelAlignment = Value
            Invalidate()
        End Set
    End Property

    <Category("Libellé"), DefaultValue(""), Description("Fonte du libellé.")> _
      Public Property LabelFont() As Font
        Get
            Return _LabelFont
        End Get
        Set(ByVal Value As Font)
            If Not _LabelFont Is Nothing Then
                If _LabelFontOwned = True Then
                    _LabelFont.Dispose()
                End If
            End If
            ' A copy of the given font is stored, so the caller keeps ownership of the font it
            ' passed in. The previous copy is disposed only when this control created it.
            _LabelFont = New Font(Value, Value.Style)
            _LabelFontOwned = True
            Invalidate()
        End Set
    End Property

    <Bindable(True), Category("Box"), DefaultValue(""), Description("Obtient ou définit la propriété 'Text' du combo.")> _
      Public Property BoxText() As String
        Get
            Return cmb_Box.Text()
        End Get
        Set(ByVal Value As String)
            cmb_Box.Text = Value
        End Set
    End Property

    <Category("Couleurs"), DefaultValue(GetType(Color), "Window"), Description("Indique la couleur d'arrière-plan de la boite de saisie.")> _
    Public Property BoxBackColor() As Color
        Get
            Return _BoxBackColor
        End Get
        Set(ByVal Value As Color)
            ' The colour is always remembered, but only shown while the control is editable; the
            ' ReadOnly setter swaps between this pair and the read-only pair.
            _BoxBackColor = Value
            If _ReadOnly = False Then
                cmb_Box.BackColor = Value
            End If
        End Set
    End Property

    <Category("Couleurs"), DefaultValue(GetType(Color), "WindowText"), Description("Indique la couleur du texte de la valeur dans la boite de saisie.")> _
    Public Property BoxForeColor() As Color
        Get
            Return _BoxForeColor
        End Get
        Set(ByVal Value As Color)
            _BoxForeColor = Value
            If _ReadOnly = False Then
                cmb_Box.ForeColor = Value
            End If
        End Set
    End Property

    <Category("Couleurs"), DefaultValue(GetType(Color), "LemonChiffon"), Description("Indique la couleur d'arrière-plan de la boite de saisie lorsque le controle est en lecture seule.")> _
    Public Property BoxRoBackColor() As Color
        Get
            Return _BoxRoBackColor
        End Get
        Set(ByVal Value As Color)
            ' Remembered always and only applied to cmb_Box while ReadOnly is True; leaving
            ' read-only mode restores BoxBackColor.
            _BoxRoBackColor = Value
            If _ReadOnly = True Then
                cmb_Box.BackColor = Value
            End If
        End Set
    End Property

    <Category("Couleurs"), DefaultValue(GetType(Color), "Black"), Description("Indique la couleur du texte de la valeur dans la boite de saisie lorsque le controle est en lecture seule.")> _
    Public Property BoxRoForeColor() As Color
        Get
            Return _BoxRoForeColor
        End Get
        Set(ByVal Value As Color)
            _BoxRoForeColor = Value
            If _ReadOnly = True Then
                cmb_Box.ForeColor = Value
            End If
        End Set
    End Property

    <Category("Box"), DefaultValue(-1), Description("Position gauche de la partie 'boite' du controle.")> _
    Public Property BoxLeft() As Integer
        Get
            Return _BoxLeft
        End Get
        Set(ByVal Value As Integer)
            ' Layout is computed in OnPaint, so invalidating is all that is needed for the box to
            ' move.
            _BoxLeft = Value
            Invalidate()
        End Set
    End Property

    <Category("Box"), Localizable(True), DefaultValue(100), Description("Largeur de la partie 'combo' du controle.")> _
    Public Property BoxWidth() As Integer
        Get
            Return _BoxWidth
        End Get
        Set(ByVal Value As Integer)
            _BoxWidth = Value
            Invalidate()
        End Set
    End Property

    <Category("Box"), DefaultValue(32767), Description("Longueur maximale du texte saisi.")> _
    Public Property MaxLength() As Integer
        Get
            Return _MaxLength
        End Get
        Set(ByVal Value As Integer)
            _MaxLength = Value
        End Set
    End Property

    <Category("Box"), DefaultValue(False), Description("indique si le combobox est en lecture seule.")> _
    Public Property [ReadOnly]() As Boolean
        Get
            Return _ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            ' Read-only disables the whole control, cmb_Box included, and removes it from tab
            ' selection. It then swaps in the read-only colour pair.
            _ReadOnly = Value
            Enabled = Not (Value)
            SetStyle(ControlStyles.Selectable, Not (Value))
            If Value = True Then
                ' The read-only pair is applied even though the control is disabled, so the values
                ' stay visible in those colours rather than the system's disabled look.
                cmb_Box.BackColor = _BoxRoBackColor
                cmb_Box.ForeColor = _BoxRoForeColor
            Else
                cmb_Box.BackColor = _BoxBackColor
                cmb_Box.ForeColor = _BoxForeColor
            End If
        End Set
    End Property

    <Category("Couleurs"), DefaultValue(GetType(Color), "Window"), Description("Indique la couleur de la ligne sous le libellé.")> _
    Public Property LineColor() As Color
        Get
            Return _LineColor
        End Get
        Set(ByVal Value As Color)
            ' Used only for the underline drawn by DrawLabel when LabelUnderLine is True.
            _LineColor = Value
            Invalidate()
        End Set
    End Property

    <Category("Libellé"), DefaultValue(True), Description("Indique si le libellé doit être souligné.")> _
    Public Property LabelUnderLine() As Boolean
        Get
            Return _LabelUnderLine
        End Get
        Set(ByVal Value As Boolean)
            _LabelUnderLine = Value
            Invalidate()
        End Set
    End Property

    <Category("Box"), DefaultValue(8), Description("Le nombre maximal d'entrées à afficher dans la liste déroulante.")> _
    Public Property MaxDropDownItems() As Integer
        Get
            Return cmb_Box.MaxDropDownItems
        End Get
        Set(ByVal Value As Integer)
            cmb_Box.MaxDropDownItems = Value
        End Set
    End Property

    <Category("Box"), DefaultValue(False), Description("Indique si une image doit être dessinée devant chaque élément.")> _
    Public Property ImageItemVisible() As Boolean
        Get
            Return cmb_Box.ImageItemVisible
        End Get
        Set(ByVal Value As Boolean)
            cmb_Box.ImageItemVisible = Value
            Invalidate()
        End Set
    End Property

    <Category("Box"), Localizable(True), DefaultValue(""), Description("Indique le texte forcé de l'élément dont ValueMember='0'.")> _
    Public Property Item0Text() As String
        Get
            Return cmb_Box.Item0Text()
        End Get
        Set(ByVal Value As String)
            ' Forwarded to cmb_Box, which uses it as the text shown for the entry whose value
            ' member is 0.
            cmb_Box.Item0Text() = Value
        End Set
    End Property

    <Category("Box"), DefaultValue(""), Description("Indique la couleur du texte de l'élément dont ValueMember='0'.")> _
    Public Property Item0ForeColor() As Color
        Get
            Return cmb_Box.Item0ForeColor()
        End Get
        Set(ByVal Value As Color)
            cmb_Box.Item0ForeColor = Value
        End Set
    End Property

    <Category("Box"), Description("Le contrôle ImageList associé.")> _
    Public Property ImageList() As ImageList
        Get
            Return _ImageList
        End Get
        Set(ByVal Value As ImageList)

            If Not _ImageList Is Nothing Then
                ' The handler is moved from the old list to the new one, so only the current image
                ' list can trigger ImageList_RecreateHandle and force a reload of button images.
                RemoveHandler _ImageList.RecreateHandle, AddressOf Me.ImageList_RecreateHandle
            End If

            _ImageList = Value
            ' The same list is shared with cmb_Box for the images drawn before each item.
            cmb_Box.ImageList = Value

            If Not _ImageList Is Nothing Then
                AddHandler _ImageList.RecreateHandle, AddressOf Me.ImageList_RecreateHandle
            End If

            Invalidate()

        End Set
    End Property

    <Category("Boutons"), DefaultValue(GetType(Image), "nothing"), Description("Image du bouton gauche.")> _
    Public Property LbtnImage() As Image
        Get
            Return _LbtnImage
        End Get
        Set(ByVal Value As Image)
            _LbtnImage = Value
            ' A new image only takes its size and place on the next paint, where SetButtons
            ' recomputes the bounds from Image.Size.
            _ImagesLoaded = False
            Invalidate()
        End Set
    End Property

    <Category("Boutons"), DefaultValue(GetType(Image), "nothing"), Description("Image du bouton droit.")> _
    Public Property RbtnImage() As Image
        Get
            Return _RbtnImage
        End Get
        Set(ByVal Value As Image)
            _RbtnImage = Value
            _ImagesLoaded = False
            Invalidate()
        End Set
    End Property

    <Category("Boutons"), DefaultValue(False), Description("Indique si le bouton gauche doit etre visible.")> _
    Public Property LbtnButtonVisible() As Boolean
        Get
            Return _LbtnVisible
        End Get
        Set(ByVal Value As Boolean)
            ' Hiding a button makes LoadDefaultImages set its image to Nothing on the next paint,
            ' so an image assigned earlier has to be set again after showing it, otherwise the
            ' default resource image is loaded.
            _LbtnVisible = Value
            _ImagesLoaded = False
            Invalidate()
        End Set
    End Property

    <Category("Boutons"), DefaultValue(False), Description("Indique si le bouton droit doit etre visible.")> _
    Public Property RbtnButtonVisible() As Boolean
        Get
            Return _RbtnVisible
        End Get
        Set(ByVal Value As Boolean)
            _RbtnVisible = Value
            _ImagesLoaded = False
            Invalidate()
        End Set
    End Property

    <Category("Boutons"), DefaultValue(True), Description("Indique si le bouton gauche doit etre Enabled.")> _
    Public Property LbtnButtonEnabled() As Boolean
        Get
            Return _LbtnEnabled
        End Get
        Set(ByVal Value As Boolean)
            ' The enabled flag changes hit testing at once in OnMouseDown and OnMouseMove;
            ' resetting _ImagesLoaded makes the next paint redraw the image in the matching state.
            _LbtnEnabled = Value
            _ImagesLoaded = False
            Invalidate()
        End Set
    End Property

    <Category("Boutons"), DefaultValue(True), Description("Indique si le bouton droit doit etre Enabled.")> _
    Public Property RbtnButtonEnabled() As Boolean
        Get
            Return _RbtnEnabled
        End Get
        Set(ByVal Value As Boolean)
            _RbtnEnabled = Value
            _ImagesLoaded = False
            Invalidate()
        End Set
    End Property

    <Category("Données"), DefaultValue(GetType(Object), Nothing), Description("La source de données que le controle utilisera pour charger la liste déroulante."), TypeConverter("System.Windows.Forms.Design.DataSourceConverter, System.Design")> _
    Public Property DataSource() As Object
        Get
            Return (cmb_Box.DataSource())
        End Get
        Set(ByVal value As Object)
            ' The caller's source is handed straight to cmb_Box; SelectedDisplayMember and
            ' SelectedValueMember additionally need it to be a DataTable.
            cmb_Box.DataSource = value
        End Set
    End Property

    <Category("Données"), DefaultValue(""), Description("La colonne que le controle affichera dans la liste déroulante."), Editor("System.Windows.Forms.Design.DataMemberListEditor, System.Design", GetType(UITypeEditor))> _
    Public Property DisplayMember() As String
        Get
            Return cmb_Box.DisplayMember
        End Get
        Set(ByVal value As String)
            cmb_Box.DisplayMember = value
        End Set
    End Property

    <Category("Données"), DefaultValue(""), Description("La colonne que le controle utilisera pour lier la liste déroulante avec le contexte de données du formulaire."), Editor("System.Windows.Forms.Design.DataMemberListEditor, System.Design", GetType(UITypeEditor))> _
    Public Property ValueMember() As String
        Get
            Return cmb_Box.ValueMember
        End Get
        Set(ByVal value As String)
            cmb_Box.ValueMember = value
        End Set
    End Property

    <Browsable(False), DefaultValue("-1")> _
    Public Property SelectedKey() As Object
        Get
            ' The key is looked up from the selected item object itself, so it is found only when
            ' that same item was added with AddKey.
            If Not _ColKey Is Nothing Then
                If Not cmb_Box.SelectedItem Is Nothing Then
                    Try
                        If _ColKey.ContainsKey(cmb_Box.SelectedItem) = True Then
                            Return (_ColKey(cmb_Box.SelectedItem()))
                        Else
                            Return Nothing
                        End If
                    Catch
                        ' Any error during the lookup yields Nothing instead of reaching the
                        ' caller.
                        Return Nothing
                    End Try
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Object)
            ' SelectKey takes its argument ByRef, but here it only receives a copy of Value, so
            ' the key written back when no match is found is discarded.
            SelectKey(Value)
        End Set
    End Property

    ''' <summary>
    ''' Default property. The getter returns -1 for an item with no image recorded. The setter
    ''' records the image and then pushes it to cmb_Box.
    ''' </summary>
    Default Public Property ItemImageIndex(ByVal p_ItemIndex) As Object
        Get
            Dim imageIndex As Integer = -1
            _ItemImageIndexes.TryGetValue(p_ItemIndex, imageIndex)
            Return imageIndex
        End Get
        Set(ByVal value As Object)
            ' An existing entry is overwritten, so an item can hold only one image index, the last
            ' one set.
            If (_ItemImageIndexes.ContainsKey(p_ItemIndex)) Then
                _ItemImageIndexes.Item(p_ItemIndex) = value
            Else
                _ItemImageIndexes.Add(p_ItemIndex, value)
            End If
            ' The recorded index is then copied to cmb_Box through its default property, which
            ' keeps both sides in step.
            cmb_Box(p_ItemIndex) = _ItemImageIndexes.Item(p_ItemIndex)
        End Set
    End Property

    ''' <summary>
    ''' Image indexes set through ItemImageIndex, keyed by list position rather than by item.
    ''' </summary>
    Private _ItemImageIndexes As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)()
#End Region

#Region "propriétés"

    Private Sub VSInitialisation_Composant()


        ' The control draws its own label and buttons; double buffering together with painting
        ' only in WM_PAINT avoids flicker when the whole layout is redrawn on each paint.
        SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, True)

        _LabelFormat = New StringFormat
        _LabelAlignment = StringAlignment.Near

        ' This first copy is made without setting _LabelFontOwned, so the Disposed handler and the
        ' LabelFont setter do not dispose it.
        _LabelFont = New Font(Me.Font, Me.Font.Style)

        With _LabelFormat
            ' Label text is vertically centred on one line and cut with an ellipsis when it is
            ' wider than the space left of the box.
            .Alignment = StringAlignment.Near
            .LineAlignment = StringAlignment.Center
            .Trimming = StringTrimming.EllipsisCharacter
            .FormatFlags = StringFormatFlags.NoWrap
        End With

        _LbtnBounds = New Rectangle(0, 0, 0, 0)
        _RbtnBounds = New Rectangle(0, 0, 0, 0)

        'Color
        _BoxBackColor = SystemColors.Window
        ' These defaults match the DefaultValue attributes of the colour properties, so the
        ' designer treats them as unchanged.
        _BoxForeColor = SystemColors.WindowText
        _BoxRoBackColor = Color.LemonChiffon
        _BoxRoForeColor = Color.Black

        cmb_Box.BackColor = _BoxBackColor
        cmb_Box.ForeColor = _BoxForeColor


        _DropDownAutoSize = False

        _ColorManager = New VSColorManager()
        _LineColor = SystemColors.Window

    End Sub

    Public Overloads Sub Dispose()
        ' Cleanup is done by VSComboBox_Disposed, which runs for both this overload and the
        ' disposal from the designer code.
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Runs however the control is disposed. Button images are disposed here even when a
    ''' caller supplied them, so the control owns any image assigned to LbtnImage or RbtnImage.
    ''' </summary>
    Private Sub VSComboBox_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        If Not _ColorManager Is Nothing Then
            ' Drawing helper created in VSInitialisation_Composant; its resources are released
            ' here.
            _ColorManager.Dispose()
        End If
        If Not _Binding Is Nothing Then
            RemoveHandler _Binding.Format, AddressOf Handle_BtxFormat
        End If
        If Not _LabelFormat Is Nothing Then
            _LabelFormat.Dispose()
        End If
        If Not _LbtnImage Is Nothing Then
            _LbtnImage.Dispose()
        End If
        If Not _RbtnImage Is Nothing Then
            _RbtnImage.Dispose()
        End If
        If Not _LabelFont Is Nothing Then
            If _LabelFontOwned = True Then
                _LabelFont.Dispose()
            End If
        End If
    End Sub

#End Region

#Region "prive"

    Private Sub SetVariable()
        ' Without a parent form or with empty dimensions no scaling is applied, so layout uses raw
        ' pixel values.
        If Me.ParentForm Is Nothing OrElse Me.ParentForm.CurrentAutoScaleDimensions.IsEmpty Then
            _ScaleX = 1.0F
            _ScaleY = 1.0F
            Return
        End If
        If Me.ParentForm.AutoScaleMode = AutoScaleMode.Font Then
            ' Example in Font mode: dimensions of 7 by 15 give _ScaleX = 7/6 ≈ 1.167 and _ScaleY =
            ' 15/13 ≈ 1.154.
            _ScaleX = Me.ParentForm.CurrentAutoScaleDimensions.Width / 6.0F
            _ScaleY = Me.ParentForm.CurrentAutoScaleDimensions.Height / 13.0F
        ElseIf Me.ParentForm.AutoScaleMode = AutoScaleMode.Dpi Then
            ' Example in Dpi mode: a form at 144 by 144 gives a scale of 1.5 on both axes.
            _ScaleX = Me.ParentForm.CurrentAutoScaleDimensions.Width / 96.0F
            _ScaleY = Me.ParentForm.CurrentAutoScaleDimensions.Height / 96.0F
        Else
            _ScaleX = 1.0F
            _ScaleY = 1.0F
        End If
    End Sub

    ''' <summary>
    ''' Runs once after any button property change. A visible button with no image gets one from the
    ''' embedded resources; a hidden button loses its image.
    ''' </summary>
    Private Sub LoadDefaultImages()
        Dim rm As System.Resources.ResourceManager = Nothing
        If _LbtnVisible Then
            If _LbtnImage Is Nothing Then
                ' The resource manager is created only when an image is actually missing, and the
                ' right button reuses it if the left one already created it.
                rm = New System.Resources.ResourceManager("VSCtl10.VSTimeText", Me.GetType().Assembly)

                Dim icon As System.Drawing.Icon = DirectCast(rm.GetObject("Cal"), System.Drawing.Icon)
                If icon Is Nothing Then
                    _LbtnImage = Nothing
                Else
                    ' The left image is stored as an icon, so it is turned into a bitmap and the
                    ' icon disposed; a missing resource leaves the button without an image.
                    _LbtnImage = icon.ToBitmap()
                    icon.Dispose()
                End If
            End If
        Else
            _LbtnImage = Nothing
        End If
        If _RbtnVisible Then
            If _RbtnImage Is Nothing Then
                If rm Is Nothing Then
                    rm = New System.Resources.ResourceManager("VSCtl10.VSTimeText", Me.GetType().Assembly)
                End If
                ' The right image resource is cast straight to Image, without the icon conversion
                ' used for the left one.
                _RbtnImage = DirectCast(rm.GetObject("Del"), Image)
            End If
        Else
            _RbtnImage = Nothing
        End If
        ' Marked as loaded even when a resource was missing, so the next paints do not try again
        ' until a button property changes.
        _ImagesLoaded = True
    End Sub


    Private Sub PositionControl()
        ' Box position and width are scaled here; the right button width comes from _RbtnBounds as
        ' left by the last SetButtons call, which runs later in OnPaint.
        Dim boxLeftScaled As Integer = CInt(_BoxLeft * _ScaleX)
        Dim boxWidthScaled As Integer = CInt(_BoxWidth * _ScaleX)

        Dim rightButtonWidth As Integer
        If Me._RbtnVisible Then
            rightButtonWidth = Me._RbtnBounds.Width + 3
        Else
            rightButtonWidth = 0
        End If

        Dim combo As VSImageComboBox = Me.cmb_Box

        combo.Font = Me.Font
        combo.Top = 0

        If _BoxLeft > -1 Then
            combo.Left = boxLeftScaled
            ' Example: Width 300, BoxLeft 120, BoxWidth 100, right button 16 wide gives 300 - 120
            ' - 19 = 161, so the width stays 100; a control only 200 wide would shrink it to 61.
            combo.Width = Math.Min(boxWidthScaled, Me.Width - boxLeftScaled - rightButtonWidth)
        Else
            ' Right-aligned case: Width 300, BoxWidth 100 and a visible 16-pixel right button put
            ' the box at 300 - 100 - 19 = 181.
            combo.Left = Me.Width - boxWidthScaled - rightButtonWidth
            combo.Width = boxWidthScaled
        End If
    End Sub


    Private Sub DrawLabel(ByVal vg As Graphics)
        Dim labelRect As Rectangle = New Rectangle()
        Dim brush As Brush
        ' A disabled control, which includes read-only mode, draws its caption in the system grey
        ' text colour.
        If Me.Enabled Then
            brush = New SolidBrush(Me.ForeColor)
        Else
            brush = New SolidBrush(SystemColors.GrayText)
        End If
        labelRect.X = 0
        labelRect.Y = 0
        If Me._LbtnVisible Then
            ' The caption ends where the left button starts: with the box at 120 and a 16-pixel
            ' button, the label is 120 - 16 - 3 = 101 pixels wide.
            labelRect.Width = Me.cmb_Box.Left - Me._LbtnBounds.Width - 3
        Else
            labelRect.Width = Me.cmb_Box.Left
        End If
        labelRect.Height = Me.Height
        Me._LabelFormat.Alignment = Me._LabelAlignment
        vg.DrawString(Me._LabelText, Me._LabelFont, brush, labelRect, Me._LabelFormat)
        If Me._LabelUnderLine Then
            ' The underline runs along the bottom pixel row, from the left edge to the end of the
            ' label area, and so stops before the left button.
            Dim pt1 As Point = New Point(0, Me.Height - 1)
            Dim pt2 As Point = New Point(labelRect.Width, Me.Height - 1)
            Using pen As Pen = New Pen(Me._LineColor)
                vg.DrawLine(pen, pt1, pt2)
            End Using
        End If
        brush.Dispose()
    End Sub


    Private Sub SetButtons()
        Dim sz As Size
        If Me._LbtnVisible Then
            If Me._LbtnImage Is Nothing Then
                ' Without an image the button is a square two pixels shorter than the control;
                ' with an image it takes the image size, and both are then scaled.
                sz = New Size(Me.Height - 2, Me.Height - 2)
            Else
                sz = Me._LbtnImage.Size
            End If
            sz.Width = CInt(sz.Width * _ScaleX)
            sz.Height = CInt(sz.Height * _ScaleY)
            ' The left button sits 3 pixels left of the box, so this must run after
            ' PositionControl has set cmb_Box.Left.
            Me._LbtnBounds.X = Me.cmb_Box.Left - sz.Width - 3
            ' Example: control height 22 and a 16-pixel image give Y = (22 - 16) \ 2 - 1 = 2,
            ' centred and raised by one pixel; the imageless 20-pixel square gives 0.
            Me._LbtnBounds.Y = ((Me.Height - sz.Height) \ 2) - 1
            Me._LbtnBounds.Width = sz.Width
            Me._LbtnBounds.Height = sz.Height
        Else
            Me._LbtnBounds = New Rectangle(0, 0, 0, 0)
        End If
        If Me._RbtnVisible Then
            If Me._RbtnImage Is Nothing Then
                sz = New Size(Me.Height - 2, Me.Height - 2)
            Else
                sz = Me._RbtnImage.Size
            End If
            sz.Width = CInt(sz.Width * _ScaleX)
            sz.Height = CInt(sz.Height * _ScaleY)
            If Me._BoxLeft > -1 Then
                Dim boxWidthScaled As Integer = CInt(Me._BoxWidth * _ScaleX)
                ' With a fixed box, the right button sits 3 pixels after the scaled box end, e.g.
                ' 120 + 100 + 3 = 223, whatever the control width.
                Me._RbtnBounds.X = CInt(Me._BoxLeft * _ScaleX) + boxWidthScaled + 3
            Else
                ' With a right-aligned box the button is flush with the right edge, matching the
                ' gap PositionControl left for it.
                Me._RbtnBounds.X = Me.Width - sz.Width
            End If
            Me._RbtnBounds.Y = ((Me.Height - sz.Height) \ 2) - 1
            Me._RbtnBounds.Width = sz.Width
            Me._RbtnBounds.Height = sz.Height
        Else
            Me._RbtnBounds = New Rectangle(0, 0, 0, 0)
        End If
    End Sub

    Private Sub DrawButtons(ByVal vg As Graphics)
        Dim pen As Pen

        If Me._LbtnVisible Then
            If Me._LbtnImage Is Nothing Then
                ' A button with no image is drawn as a plain black outline, with no pushed or
                ' disabled state.
                pen = New Pen(Color.Black, 1.0F)
                vg.DrawRectangle(pen, Me._LbtnBounds)
                pen.Dispose()
            Else
                If Me._LbtnPushed Then
                    ' The pushed highlight is drawn before the image so the image stays on top of
                    ' it.
                    Me._ColorManager.DrawButtonHighlight(vg, Me._LbtnBounds, False, VSColorManager.HighlightMode.Pushed)
                End If
                ' The image is drawn greyed when either the button or the whole control is
                ' disabled, blended against the control background.
                If Me._LbtnEnabled AndAlso Me.Enabled Then
                    vg.DrawImage(Me._LbtnImage, Me._LbtnBounds)
                Else
                    Me._ColorManager.DrawImageDisabled(vg, Me._LbtnImage, Me._LbtnBounds, Me.BackColor)
                End If
            End If
        End If

        If Me._RbtnVisible Then
            If Me._RbtnImage Is Nothing Then
                pen = New Pen(Color.Black, 1.0F)
                vg.DrawRectangle(pen, Me._RbtnBounds)
                pen.Dispose()
            Else
                If Me._RbtnPushed Then
                    Me._ColorManager.DrawButtonHighlight(vg, Me._RbtnBounds, False, VSColorManager.HighlightMode.Pushed)
                End If
                If Me._RbtnEnabled AndAlso Me.Enabled Then
                    vg.DrawImage(Me._RbtnImage, Me._RbtnBounds)
                Else
                    Me._ColorManager.DrawImageDisabled(vg, Me._RbtnImage, Me._RbtnBounds, Me.BackColor)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns a screen point where a popup of FormSize can open at the button's top-left corner,
    ''' pulled back so it stays inside the primary screen working area.
    ''' </summary>
    Public Function f_Calculer_PopUp_Location(ByVal FormSize As Size, ByVal BtnBounds As Rectangle) As Point

        Dim vp_Retour As New Point

        ' Calculer le point Top Left du bouton / controle
        Dim vp_ButtonScreenTopLeftLocation As Rectangle = Me.RectangleToScreen(BtnBounds)

        Dim workingArea As Rectangle = SystemInformation.WorkingArea

        ' Example: working area right edge 1920, button left at 1800 on screen and a
        ' 200-pixel-wide popup overflow, so X becomes 1920 - 200 = 1720.
        If (vp_ButtonScreenTopLeftLocation.Left + FormSize.Width) > workingArea.Right Then
            vp_Retour.X = workingArea.Right - FormSize.Width
        Else
            vp_Retour.X = vp_ButtonScreenTopLeftLocation.Left
        End If

        ' The same clamp is applied vertically, against the working area bottom.
        If (vp_ButtonScreenTopLeftLocation.Top + FormSize.Height) > workingArea.Bottom Then
            vp_Retour.Y = workingArea.Bottom - FormSize.Height
        Else
            vp_Retour.Y = vp_ButtonScreenTopLeftLocation.Top
        End If

        f_Calculer_PopUp_Location = vp_Retour
    End Function
#End Region

#Region "public"

    ' fonction
    Public Sub BindData(ByVal DataSource As Object, ByVal DataMember As String)
        ' Binds cmb_Box's SelectedValue. Handle_BtxFormat turns a DBNull into -1 when an Integer is
        ' expected. _Binding keeps only the latest binding made.
        _Binding = New Binding("SelectedValue", DataSource, DataMember)
        ' The binding is added to this control, so it goes through this control's SelectedValue
        ' property, which forwards to cmb_Box.
        Me.DataBindings.Add(_Binding)
        AddHandler _Binding.Format, AddressOf Handle_BtxFormat

    End Sub

    Public Sub BindData_Text(ByVal DataSource As Object, ByVal DataMember As String)
        ' Binds this control's Text property. Format turns a DBNull into an empty string, and
        ' Parse shortens the text to MaxLength on the way back to the source.
        _Binding = New Binding("Text", DataSource, DataMember)
        Me.DataBindings.Add(_Binding)
        AddHandler _Binding.Format, AddressOf Handle_BtxFormat_Text
        AddHandler _Binding.Parse, AddressOf Handle_BtxParse_Text

    End Sub

    Public Function Get_LeftPopUp_Location(ByVal FormSize As Size) As Point
        ' Uses the bounds from the last paint, so the control must have been painted for the popup
        ' to line up with the button.
        Get_LeftPopUp_Location = f_Calculer_PopUp_Location(FormSize, _LbtnBounds)
    End Function

    Public Function Get_RightPopUp_Location(ByVal FormSize As Size) As Point
        Get_RightPopUp_Location = f_Calculer_PopUp_Location(FormSize, _RbtnBounds)
    End Function

    ''' <summary>
    ''' Returns the position of the first item whose string form equals Item exactly, or -1 when
    ''' none does or the list is empty.
    ''' </summary>
    Public Function GetIndexOf(ByVal Item As String) As Integer
        Dim i As Integer

        GetIndexOf = -1
        For i = 0 To cmb_Box.Items.Count - 1
            ' Each item is converted to String for the comparison, so the list is expected to hold
            ' strings or values that convert to them.
            If CType(cmb_Box.Items.Item(i), String) = Item Then
                GetIndexOf = i
                Exit For
            End If
        Next
    End Function

    Public Sub ClearKeys()

        ' List and key map are cleared together so no key remains for an item that is gone.
        cmb_Box.Items.Clear()
        If _ColKey IsNot Nothing Then
            _ColKey.Clear()
        End If
    End Sub

    Public Function AddKey(ByVal Item As Object, ByVal Key As Object) As Object
        If _ColKey Is Nothing Then _ColKey = New Hashtable()
        ' The item is always added to the list, even when it or its key is already known, and its
        ' new position is returned.
        Dim i_Retour As Integer = cmb_Box.Items.Add(Item)
        ' Ajoute la clef à la collection seulement si l'élément
        ' et la valeur n'y sont pas déjà présents
        If Not _ColKey.ContainsKey(Item) And Not _ColKey.ContainsValue(Key) Then
            _ColKey.Add(Item, Key)
        End If
        Return i_Retour
    End Function

    Public Function SelectKey(ByRef Key As Object) As Boolean

        ' An empty list or a missing key map returns False and leaves both the selection and Key
        ' unchanged.
        If cmb_Box.Items.Count > 0 Then
            If Not _ColKey Is Nothing Then
                If _ColKey.ContainsValue(Key) = True Then
                    Dim ide As IDictionaryEnumerator = _ColKey.GetEnumerator()

                    ' Searches the map for the entry holding this key and selects its item; keys
                    ' are unique through AddKey, so at most one entry matches.
                    While (ide.MoveNext())
                        If ide.Value.Equals(Key) Then
                            cmb_Box.SelectedItem = ide.Key
                            Exit While
                        End If
                    End While
                    SelectKey = True
                Else
                    ' When the key is unknown the first item is selected and Key is replaced with
                    ' that item's key, or Nothing if it has none, so the caller learns what was
                    ' chosen.
                    SelectFirstItem()
                    Key = SelectedKey
                    SelectKey = False
                End If

            Else
                SelectKey = False
            End If
        Else
            SelectKey = False
        End If
    End Function

    Public Function SelectValue(ByVal Value As Object) As Boolean

        Try
            ' Goes through the SelectedValue property, so an exception from cmb_Box is caught here
            ' and the first item is selected instead.
            SelectedValue = Value
        Catch
            SelectFirstItem()
        End Try
        ' A value that does not match any entry can leave no selected value without throwing; that
        ' case also falls back to the first item.
        If Me.SelectedValue Is Nothing Then
            SelectFirstItem()
        End If
    End Function

    Public Function SelectIndex(ByVal Index As Integer) As Boolean
        ' Out-of-range indexes fall back to the first item: Index 5 with 3 items selects index 0,
        ' and any index on an empty list gives -1.
        If Index < 0 OrElse Index >= cmb_Box.Items.Count Then
            SelectFirstItem()
        Else
            Try
                cmb_Box.SelectedIndex = Index
            Catch
                SelectFirstItem()
            End Try
        End If
    End Function

    Public Sub SelectFirstItem()
        Try
            ' On an empty list index 0 throws, and the catch clears the selection instead.
            cmb_Box.SelectedIndex = 0
        Catch
            cmb_Box.SelectedIndex = -1
        End Try
    End Sub

    Public Sub SetNewWidth(ByVal p_Width As Integer)
        ' Scale is normally refreshed only in OnPaint, so it is read again here to turn p_Width
        ' into pixels: 200 at a scale of 1.5 gives 300.
        SetVariable()
        Width = CInt(p_Width * _ScaleX)
    End Sub

#End Region

#Region "events"

    ''' <summary>
    ''' Raised on mouse up after a press over the left or right button; see OnMouseUp.
    ''' </summary>
    Public Event LeftButtonClick As EventHandler
    Public Event RightButtonClick As EventHandler
    ''' <summary>
    ''' Raised after cmb_Box changes selection and focus has moved on, with this control as sender.
    ''' </summary>
    Public Event SelectedIndexChanged As EventHandler
    ''' <summary>
    ''' These Shadows events are raised from cmb_Box's events with this control as sender.
    ''' </summary>
    Public Shadows Event Validating As CancelEventHandler
    Public Shadows Event Validated As EventHandler
    Public Shadows Event GotFocus As EventHandler

    '*************************************************************
    '  
    ' Evénement DropDown
    ' Description: Déclencheur de l'ouverture de la liste
    '*************************************************************
    Public Event DropDown As System.EventHandler

    Private Sub cmb_Box_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_Box.GotFocus
        ' Stored before GotFocus is raised so handlers already see the index held on entry.
        _OriginalSelectedIndex = cmb_Box.SelectedIndex
        RaiseEvent GotFocus(Me, e)
    End Sub


    ''' <summary>
    ''' The same CancelEventArgs is passed on, so a handler that cancels also cancels cmb_Box's
    ''' validation.
    ''' </summary>
    Private Sub cmb_Box_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmb_Box.Validating
        RaiseEvent Validating(Me, e)
    End Sub


    Private Sub cmb_Box_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_Box.Validated
        RaiseEvent Validated(Me, e)
    End Sub


    Private Sub cmb_Box_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_Box.SelectedIndexChanged
        Try
            If Me.ParentForm IsNot Nothing Then
                ' Moves focus forward to the next tab stop on the form, wrapping round, and
                ' includes nested controls; this also runs when the selection is set from code,
                ' such as by SelectFirstItem.
                Me.ParentForm.SelectNextControl(Me, True, True, True, True)
                If Me.ParentForm.ActiveControl Is Nothing Then
                    Me.ParentForm.Focus()
                Else
                    Me.ParentForm.ActiveControl.Focus()
                End If
            End If
        Catch
        End Try
        RaiseEvent SelectedIndexChanged(Me, e)
    End Sub

    Private Sub cmb_Box_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Box.DropDown
        If Not _DropDownAutoSize Then
            ' Without auto size the list is at least as wide as the box, but a larger width set
            ' earlier is kept.
            cmb_Box.DropDownWidth = Math.Max(cmb_Box.DropDownWidth, cmb_Box.Width)
        Else
            Dim newDropDownWidth As Single
            Dim maxDropDownWidth As Single

            RaiseEvent DropDown(Me, e)

            Dim theGraphics As Graphics
            theGraphics = cmb_Box.CreateGraphics
            Dim colum As IEnumerator
            colum = cmb_Box.Items.GetEnumerator
            Try
                While colum.MoveNext


                    ' Each item is measured through its ToString with the box font, keeping the
                    ' widest.
                    newDropDownWidth = theGraphics.MeasureString(colum.Current.ToString, cmb_Box.Font).Width
                    If maxDropDownWidth < newDropDownWidth Then
                        maxDropDownWidth = newDropDownWidth
                    End If
                End While
                ' Example: a widest item of 87.4 pixels converts to 87, giving a list 92 pixels
                ' wide; with 10 items and MaxDropDownItems 8 it becomes 114.
                cmb_Box.DropDownWidth = CType(maxDropDownWidth, Integer) + 5


                If cmb_Box.Items.Count > cmb_Box.MaxDropDownItems Then
                    cmb_Box.DropDownWidth += 22
                End If
            Catch
            Finally
                theGraphics.Dispose()
            End Try

        End If
    End Sub

    Private Sub ImageList_RecreateHandle(ByVal sender As Object, ByVal e As EventArgs)
        ' Rebuilding the list's handle makes the next paint run LoadDefaultImages and redraw the
        ' buttons.
        _ImagesLoaded = False
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)
        ' Order matters here. Scale comes first, and images are loaded before button sizes are
        ' computed. PositionControl sets cmb_Box.Left, which DrawLabel and SetButtons both read.
        SetVariable()
        If _ImagesLoaded = False Then
            LoadDefaultImages()
        End If
        ' The inner box takes the full control height before it is placed.
        cmb_Box.Height = Me.Height


        PositionControl()
        DrawLabel(pe.Graphics)
        SetButtons()
        DrawButtons(pe.Graphics)
        MyBase.OnPaint(pe)
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        ' Layout is only computed during paint, so a resize must trigger one to move the box and
        ' buttons.
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)

        If Not DesignMode Then
            ' The left button is tested first and wins, so only one button can be pushed by a
            ' press. Hidden buttons have empty bounds and never match.
            If Me._LbtnBounds.Contains(e.X, e.Y) AndAlso Me._LbtnEnabled Then
                Me._LbtnPushed = True
                Me.Invalidate(Me._LbtnBounds)
                Return
            End If
            If Me._RbtnBounds.Contains(e.X, e.Y) AndAlso Me._RbtnEnabled Then
                Me._RbtnPushed = True
                ' Only the button area is repainted to show the pushed state.
                Me.Invalidate(Me._RbtnBounds)
            End If
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If Not DesignMode Then
            ' The click is raised on release wherever the pointer is, because only the pushed flag
            ' is checked, not the position.
            If Me._LbtnPushed Then
                Me._LbtnPushed = False
                Me.Invalidate(Me._LbtnBounds)
                RaiseEvent LeftButtonClick(Me, New EventArgs)
            ElseIf Me._RbtnPushed Then
                Me._RbtnPushed = False
                Me.Invalidate(Me._RbtnBounds)
                RaiseEvent RightButtonClick(Me, New EventArgs)
            End If
        End If
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        ' Only the left button changes the cursor to a hand; the right button keeps the default
        ' cursor.
        If Me._LbtnVisible AndAlso Me._LbtnEnabled AndAlso Me._LbtnBounds.Contains(e.X, e.Y) Then
            Me.Cursor = Cursors.Hand
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub

    '*************************************************************
    '  
    ' Fonction privée Handle_BtxFormat
    ' Description: permet de corriger l'erreur 'impossible de caster null (DBNull)'
    '*************************************************************
    Private Sub Handle_BtxFormat(ByVal sender As Object, _
         ByVal e As ConvertEventArgs)

        ' Example: a bound Integer column holding DBNull is shown as -1, which normally selects
        ' nothing instead of failing the conversion. Other types are left as they are.
        If e.DesiredType Is GetType(Integer) Then
            If IsDBNull(e.Value) Then
                e.Value = -1
            End If
        End If
    End Sub


    '*************************************************************
    '  
    ' Fonction privée Handle_BtxFormat_Text
    ' Description: permet de corriger l'erreur 'impossible de caster null (DBNull)' en string
    '*************************************************************
    Private Sub Handle_BtxFormat_Text(ByVal sender As Object, _
         ByVal e As ConvertEventArgs)

        ' Applies to any target type, so a null text column shows as an empty string.
        If IsDBNull(e.Value) Then
            e.Value = ""
        End If

    End Sub

    '*************************************************************
    '  
    ' Fonction privée Handle_BtxParse_Text
    ' Description: permet de tailler le texte s'il est plus grand que MaxLength
    '*************************************************************
    Private Sub Handle_BtxParse_Text(ByVal sender As Object, _
         ByVal e As ConvertEventArgs)
        ' Example: with MaxLength 5, typing Bonjour stores Bonjo in the data source.
        If e.Value.ToString.Length > _MaxLength Then
            e.Value = e.Value.ToString.Substring(0, _MaxLength)
        End If
    End Sub

    Private Sub VSComboBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus

    End Sub

    ''' <summary>
    ''' Stops the Enter keystroke from reaching cmb_Box.
    ''' </summary>
    Private Sub cmb_Box_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmb_Box.KeyDown

        If e.KeyCode = Keys.Enter Then
            ' SuppressKeyPress also sets Handled, so the inner box does not process Enter.
            e.SuppressKeyPress = True
        End If
    End Sub

#End Region

    ' -----*-----
    Private _ItemImageMethodSelection As eItemImageMethodSelection = eItemImageMethodSelection.Standard

    ''' <summary>
    ''' Stored here and forwarded to cmb_Box, which decides how item images are chosen.
    ''' </summary>
    Public Property ItemImageMethodSelection() As eItemImageMethodSelection
        Get
            Return _ItemImageMethodSelection
        End Get
        Set(ByVal Value As eItemImageMethodSelection)
            _ItemImageMethodSelection = Value
            cmb_Box.ItemImageMethodSelection = Value
        End Set
    End Property
    ' -----*-----

End Class
