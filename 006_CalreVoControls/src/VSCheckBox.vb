' Implements a composite check box control: an inner check box (chk_Box) sits at the left, a label
' is painted by hand beside it, and an optional clickable button can appear at the right edge.
' Each paint recomputes the label and button rectangles, places the inner box, and then draws the
' label, underline, focus rectangle and button. The mouse handlers hit-test against those same
' rectangles, so the layout from the last paint decides what a click means. A label click toggles
' the inner box, a right-button click raises RightButtonClick, and the inner box's change is
' passed on unless the control is read-only. Data binding targets Checked and translates On/Off
' strings; a small EventArgs type carrying a string code sits alongside.
Imports System.ComponentModel

Public Class VSCheckBox

    Public Sub New()
        MyBase.New()

		' This call is required by the Windows Form Designer.
		InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        __CreateObject()
    End Sub

#Region " Declaration des variables "


#Region " Controles "

#End Region

#Region " Private "

	''' <summary>
	''' Draws the pushed highlight and the disabled image of the right button; it is disposed in the
	''' Disposed handler.
	''' </summary>
	Private __ColorMgr As VSColorManager

	Private __LabelText As String = ""
	''' <summary>
	''' Copied into __StrFormat.Alignment at every paint, so LabelAlignment takes effect on the next
	''' redraw.
	''' </summary>
	Private __HorAlignment As StringAlignment
	''' <summary>
	''' One StringFormat is reused for every paint; __Draw_Libelle rewrites its alignment and flags
	''' each time, so values set elsewhere do not survive a paint.
	''' </summary>
	Private __StrFormat As StringFormat

	'Proprietes
	Private __LabelUnderLine As Boolean = True
	''' <summary>
	''' Recomputed at every paint by __Definir_Positions. It is used both for drawing and for mouse
	''' hit tests, so it stays empty until the first paint and clicks miss until then.
	''' </summary>
	Private __LabelZone As Rectangle
	''' <summary>
	''' Set on mouse down inside the label zone and consumed on mouse up, where it toggles the inner
	''' box.
	''' </summary>
	Private __ButtonLeftClic As Boolean = False
	Private __RightButtonImageList As ImageList
	''' <summary>
	''' False forces __GetGoImage to reload the button image on the next paint; every property
	''' touching the button clears it.
	''' </summary>
	Private __GoImagesInitialized As Boolean = False
	''' <summary>
	''' -1 means no ImageList entry is chosen, so the image embedded in the assembly resources is
	''' used instead.
	''' </summary>
	Private __GoImageIndex As Integer = -1
	Private __GoImage As Image
	Private __ButtonRightVisible As Boolean = False
	Private __ButtonRightEnabled As Boolean = True
	''' <summary>
	''' Hit-test and drawing rectangle of the right button; it is an empty rectangle while the
	''' button is hidden, so no point falls inside it.
	''' </summary>
	Private __PushButtonRight As Rectangle
	''' <summary>
	''' True between a mouse down on the enabled button and the following mouse up; while set, the
	''' button is drawn with the pushed highlight.
	''' </summary>
	Private __RightButtonPushed As Boolean = False
	Private __LineColor As Color
	''' <summary>
	''' Tracks whether the inner box has focus (via Enter and Leave); while true, a dotted focus
	''' rectangle is drawn around the label text.
	''' </summary>
	Private __GotControl As Boolean = False
	Private __ReadOnlyForeColor As Color
	Private __ReadOnly As Boolean = False

	''' <summary>
	''' Horizontal and vertical scale factors, written only by AdaptScale; a value of 1 means no
	''' scaling.
	''' </summary>
	Private __Scale As Single = 1
	Private __ScaleY As Single = 1

	Private __LabelAutoSize As Boolean = False

	Private __Check_Position As ContentAlignment

	' Data binding
	Private __Binding As Binding

	'*****EVENEMENTS
	' redefinition de click sur le bouton droite
	Public Delegate Sub RightButtonClickEventHandler()
	Public Event RightButtonClick As RightButtonClickEventHandler
	Public Event CheckedChanged As EventHandler
#End Region

#End Region


#Region " Constructeur - Destructeur "

    ''' <summary>
    ''' Turns on user painting with double buffering so the label and button drawn in OnPaint do not
    ''' flicker. It then prepares a single-line, vertically centred StringFormat that ends cut-off
    ''' text with an ellipsis. The height of 20 is applied last, after the rest of the state exists.
    ''' </summary>
    Private Sub __CreateObject()
		Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer Or ControlStyles.UserPaint, True)
        __StrFormat = New StringFormat
        __HorAlignment = StringAlignment.Near

        With __StrFormat
            .Alignment = StringAlignment.Near
            .LineAlignment = StringAlignment.Center
            .Trimming = StringTrimming.EllipsisCharacter
            .FormatFlags = StringFormatFlags.NoWrap
        End With
        __LabelZone = New Rectangle(0, 0, 0, 0)
        __PushButtonRight = New Rectangle(0, 0, 0, 0)

        __LineColor = SystemColors.Window
        __ReadOnlyForeColor = Color.Black

        __ColorMgr = New VSColorManager()
        __Check_Position = ContentAlignment.TopCenter

        'REGLEE  ************************************
		Me.Height = 20
    End Sub

    Public Overloads Sub Dispose()
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Frees the drawing objects and unhooks the Format and Parse handlers, but only from the
    ''' binding most recently created by BindData.
    ''' </summary>
    Private Sub VSCheckBox_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        If __ColorMgr IsNot Nothing Then
            __ColorMgr.Dispose()
        End If

        If Me.__StrFormat IsNot Nothing Then
            Me.__StrFormat.Dispose()
        End If

        If Not Me.__GoImage Is Nothing Then
            Me.__GoImage.Dispose()
        End If

        If (Not __Binding Is Nothing) Then
            RemoveHandler __Binding.Format, AddressOf Me.Binding_Convert
            RemoveHandler __Binding.Parse, AddressOf Me.Binding_Parse
        End If
    End Sub

#End Region


#Region " redimension "

    ''' <summary>
    ''' Derives scale factors from the parent form's current auto-scale dimensions, measured against
    ''' a 6x13 font base or a 96 DPI base. For example, Font mode at 7x15 gives 7/6 ≈ 1.17 and 15/13
    ''' ≈ 1.15, and Dpi mode at 120x120 gives 1.25 on both axes. With no parent form, empty
    ''' dimensions or any other mode, both factors reset to 1.
    ''' </summary>
    Private Sub AdaptScale()
        If ((Me.ParentForm Is Nothing) OrElse (Me.ParentForm.CurrentAutoScaleDimensions.IsEmpty)) Then
            __Scale = 1
            __ScaleY = 1
            Return
        End If

        If (Me.ParentForm.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font) Then
            __Scale = (Me.ParentForm.CurrentAutoScaleDimensions.Width / 6.0!)
            __ScaleY = (Me.ParentForm.CurrentAutoScaleDimensions.Height / 13.0!)
        ElseIf (Me.ParentForm.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi) Then
            __Scale = (Me.ParentForm.CurrentAutoScaleDimensions.Width / 96.0!)
            __ScaleY = (Me.ParentForm.CurrentAutoScaleDimensions.Height / 96.0!)
        Else
            __Scale = 1
            __ScaleY = 1
        End If
    End Sub
#End Region

#Region " Event Click"
#End Region

#Region " methodes private "

    ''' <summary>
    ''' Lays out the button and the label from the current size, before each paint. With Height 20
    ''' and Width 200 and no image, the button is 18x18 at X 182 and Y (20-18)\2-1 = 0, and the
    ''' label spans X 22 with width 200-18-25 = 157. Without the button, the label width is 200-22 =
    ''' 178.
    ''' </summary>
    Private Sub __Definir_Positions()
        Dim p_Size As Size

        If Me.__ButtonRightVisible Then
            If Me.__GoImage Is Nothing Then
                p_Size = New Size(Me.Height - 2, Me.Height - 2)
            Else
                p_Size = Me.__GoImage.Size
            End If

            ' la position du bouton droite
            Me.__PushButtonRight.X = Me.Width - p_Size.Width
            ' Integer division centres the button vertically, then the result is lifted by one
            ' pixel.
            Me.__PushButtonRight.Y = (Me.Height - p_Size.Height) \ 2 - 1
            Me.__PushButtonRight.Width = p_Size.Width
            Me.__PushButtonRight.Height = p_Size.Height
        Else
            Me.__PushButtonRight = New Rectangle(0, 0, 0, 0)
        End If

        'position de la zone libelle
        With Me.__LabelZone
            .X = 22
            .Y = 0
            If Me.__ButtonRightVisible Then
                .Width = Me.Width - Me.__PushButtonRight.Width - 25
            Else
                .Width = Me.Width - 22
            End If
            .Height = Me.Height
        End With
    End Sub
#End Region

#Region " gestion des images "

    Private Sub __GetGoImage()
        Dim p_RM As System.Resources.ResourceManager
        Dim p_Icon As Icon

        If Not Me.__GoImage Is Nothing Then
            Me.__GoImage.Dispose()
        End If

        If Me.__ButtonRightVisible Then
            If (Me.__RightButtonImageList Is Nothing) OrElse (Me.__GoImageIndex = -1) Then
                p_RM = New System.Resources.ResourceManager("CalreVo.Controls.VSCheckBox", Me.[GetType]().Assembly)
                p_Icon = CType(p_RM.GetObject("_Images_Go_Force_x10_ico"), Icon)
                ' A missing resource leaves no image, which makes __Draw_BtnRight fall back to a
                ' plain black outline.
                If (p_Icon Is Nothing) Then
                    Me.__GoImage = Nothing
                Else
                    Me.__GoImage = p_Icon.ToBitmap()
                    p_Icon.Dispose()
                End If
            Else
                Me.__GoImage = Me.__RightButtonImageList.Images(Me.__GoImageIndex)
            End If
        Else
            Me.__GoImage = Nothing
        End If
        ' Marked done even when no image was found, so the lookup is not repeated on every paint.
        Me.__GoImagesInitialized = True
    End Sub

    ''' <summary>
    ''' Places the inner box from the vertical part of its own CheckAlign; the horizontal part only
    ''' matters inside the box. With Height 30 and a box 17 high, Bottom gives 30-17-3 = 10, and
    ''' Middle gives CInt(6.5) = 6 because CInt rounds halves to even. Alignments not listed leave
    ''' the box where it is.
    ''' </summary>
    Private Sub __SelectCheckImage()
        Select Case Me.Check_Position
            Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight
                With Me.chk_Box
                    .Top = 1
                    .Left = 2
                    .Width = 20
                End With
            Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight
                With Me.chk_Box
                    .Top = Me.Height - .Height - 3
                    .Left = 2
                    .Width = 20
                End With
            Case ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight
                With Me.chk_Box
                    .Top = CInt((Me.Height - .Height) / 2)
                    .Left = 2
                    .Width = 20
                End With
        End Select
        Me.chk_Box.Font = Me.Font
    End Sub


#End Region


#Region " methodes graphiques "
    ''' <summary>
    ''' Paints the label text, the optional underline and the focus rectangle. The text brush is
    ''' chosen in order: gray when disabled, then the read-only colour, then ForeColor.
    ''' </summary>
    Private Sub __Draw_Libelle(ByVal g As Graphics)
        Dim p_ForeBrush As SolidBrush = Nothing
        Dim p_LinePen As Pen = Nothing

        'Brosse de texte
        If Not Me.Enabled Then
            p_ForeBrush = New SolidBrush(SystemColors.GrayText)
        ElseIf (__ReadOnly) Then
            p_ForeBrush = New SolidBrush(__ReadOnlyForeColor)
        Else
            p_ForeBrush = New SolidBrush(Me.ForeColor)
        End If

        'Dessin de la zone de texte
        __StrFormat.Alignment = __HorAlignment
        __StrFormat.LineAlignment = StringAlignment.Center

        'Auto taille
        If (__LabelAutoSize) Then
            __StrFormat.LineAlignment = StringAlignment.Near
            __StrFormat.FormatFlags = StringFormatFlags.NoClip
            __LabelZone.Y = 3
            __LabelZone.Height = Me.Height - 4
        Else
            __StrFormat.FormatFlags = StringFormatFlags.NoWrap
        End If

        Using v_Font As New Font(Me.Font, Me.Font.Style)
            g.DrawString(__LabelText, v_Font, p_ForeBrush, __LabelZone, __StrFormat)
        End Using

        'soulignement de la boite de saisie
        If __LabelUnderLine Then
            Dim v_StartPoint As Point
            Dim v_EndPoint As Point
            ' The underline runs along the bottom pixel row, from the left edge of the control to
            ' the right edge of the label zone, so it also passes under the check box.
            v_StartPoint = New Point(0, Me.Height - 1)
            v_EndPoint = New Point(__LabelZone.Right, Me.Height - 1)
            p_LinePen = New Pen(__LineColor)
            g.DrawLine(p_LinePen, v_StartPoint, v_EndPoint)
            p_LinePen.Dispose()
        End If

        If __GotControl Then
            p_LinePen = New Pen(p_ForeBrush)
            p_LinePen.DashStyle = Drawing2D.DashStyle.Dot
            ' The focus rectangle is sized to the measured text, not to the label zone, and is
            ' anchored at the zone's top-left corner.
            Dim v_SztText As SizeF = g.MeasureString(__LabelText, Me.Font)

            Dim p_RectDest As New Rectangle
            p_RectDest.X = __LabelZone.Left
            p_RectDest.Y = __LabelZone.Top

            p_RectDest.Width = CInt(v_SztText.Width)
            p_RectDest.Height = CInt(v_SztText.Height + 1)
            g.DrawRectangle(p_LinePen, p_RectDest)
            p_LinePen.Dispose()
        End If

        If p_ForeBrush IsNot Nothing Then
            p_ForeBrush.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Draws nothing while the button is hidden. Without an image it draws an outline of the button
    ''' rectangle; with an image it adds the pushed highlight when needed, then draws the image, or
    ''' its disabled rendering over the control's BackColor when the button is disabled.
    ''' </summary>
    Private Sub __Draw_BtnRight(ByVal g As Graphics)
        Dim p_BtnPen As Pen


        'dessiner le bouton droite
        If (Me.__ButtonRightVisible) Then
            If (__GoImage Is Nothing) Then
                p_BtnPen = New Pen(Color.Black, 1.0!)
                g.DrawRectangle(p_BtnPen, __PushButtonRight)
                p_BtnPen.Dispose()
            Else
                If (Me.__RightButtonPushed) Then
                    Me.__ColorMgr.DrawButtonHighlight(g, Me.__PushButtonRight, False, VSColorManager.HighlightMode.Pushed)
                End If

                If (Me.__ButtonRightEnabled) Then
                    g.DrawImage(__GoImage, Me.__PushButtonRight)
                Else
                    Me.__ColorMgr.DrawImageDisabled(g, Me.__GoImage, Me.__PushButtonRight, MyBase.BackColor)
                End If
            End If
        End If
    End Sub

#End Region

#Region " Propriétés Locales "
	''' <summary>
	''' This keeps the popup inside the working area. For example, with the button at screen X 1800,
	''' a form 300 wide and a working area 1920 wide, X becomes 1920 - 300 = 1620. Y is handled the
	''' same way against the bottom.
	''' </summary>
	Public Function f_Calculer_PopUp_Location(ByVal FormSize As Size, ByVal BtnBounds As Rectangle) As Point
		Dim p_Rect As Rectangle
		Dim p_ScreenSize As Rectangle
		Dim p_Location As Point

		' The button rectangle is turned into screen coordinates, so the popup opens aligned with
		' the button's top-left corner unless the screen edge pushes it back.
		p_Rect = Me.RectangleToScreen(Me.__PushButtonRight)
		p_ScreenSize = System.Windows.Forms.SystemInformation.WorkingArea
		p_Location = New Point()

		If p_Rect.Left + FormSize.Width > p_ScreenSize.Right Then
			p_Location.X = p_ScreenSize.Right - FormSize.Width
		Else
			p_Location.X = p_Rect.Left
		End If

		If p_Rect.Top + FormSize.Height > p_ScreenSize.Bottom Then
			p_Location.Y = p_ScreenSize.Bottom - FormSize.Height
		Else
			p_Location.Y = p_Rect.Top
		End If

		Return (p_Location)
	End Function

	''' <summary>
	''' Forwards to the inner box; Invalidate makes the next paint lay out the control again.
	''' </summary>
	Public Property Check_FlatStyle() As FlatStyle
		Get
			Return Me.chk_Box.FlatStyle
		End Get
		Set(ByVal Value As FlatStyle)
			Me.chk_Box.FlatStyle = Value
			Me.Invalidate()
		End Set
	End Property

	''' <summary>
	''' Reads and writes the inner box's CheckAlign, which __SelectCheckImage also uses at each
	''' paint to place the box vertically.
	''' </summary>
	Public Property Check_Position() As ContentAlignment
		Get
			Return (Me.chk_Box.CheckAlign)
		End Get
		Set(ByVal Value As ContentAlignment)
			Me.chk_Box.CheckAlign = Value
			Me.Invalidate()
		End Set
	End Property

   Public Property LabelAutoSize() As Boolean
		Get
			Return (Me.__LabelAutoSize)
		End Get
		Set(ByVal Value As Boolean)
			Me.__LabelAutoSize = Value
			Me.Invalidate()
		End Set
	End Property

	''' <summary>
	''' Hides the inherited Text from the designer and from serialization: reading gives Nothing and
	''' writes are ignored. Label text goes through LabelText instead.
	''' </summary>
	<Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
	Public Overloads Property Text() As String
		Get
			Return (Nothing)
		End Get
		Set(ByVal Value As String)
		End Set
	End Property
#End Region

#Region " Propriétés Microsoft "
    '*****BOITE DE SAISIE
    <Category("Box"), Description("Indique si la case est cochée ou n'est pas cochée."), Bindable(True), DefaultValue(False)> _
    Public Property Checked() As Boolean
        Get
            ' The checked state lives only in the inner box, so data binding and the
            ' CheckedChanged relay both go through it.
            Return Me.chk_Box.Checked
        End Get
        Set(ByVal Value As Boolean)
            Me.chk_Box.Checked = Value
        End Set
    End Property

    <Category("Box"), Description("indique si la case est en lecture seule."), DefaultValue(False)> _
    Public Property [ReadOnly]() As Boolean
        Get
            Return __ReadOnly
        End Get
        Set(ByVal value As Boolean)
            Me.__ReadOnly = value
            ' Removing Selectable keeps a read-only control from taking focus, and disabling the
            ' inner box stops user toggling. OnMouseUp also checks the flag, so label clicks do
            ' nothing while read-only.
            Me.SetStyle(ControlStyles.Selectable, Not value)
            Me.chk_Box.Enabled = (Not __ReadOnly)
            Me.Invalidate()
        End Set
    End Property

	<Category("Libellé"), Description("Texte du libellé devant la boite de saisie de la valeur."), DefaultValue(""), Localizable(True)> _
Public Property LabelText() As String
		Get
			Return __LabelText
		End Get
		Set(ByVal Value As String)
			__LabelText = Value
			Me.Invalidate()
		End Set
	End Property

	<Category("Libellé"), Description("Indique si le libellé doit être souligné."), DefaultValue(True)> _
	Public Property LabelUnderLine() As Boolean
		Get
			Return __LabelUnderLine
		End Get
		Set(ByVal Value As Boolean)
			__LabelUnderLine = Value
			Me.Invalidate()
		End Set
	End Property

	<Category("Libellé"), Description("Alignement horizontal du libellé."), DefaultValue(GetType(StringAlignment), "Near")> _
	Public Property LabelAlignment() As StringAlignment
		' Valeur de la propriété LabelAlignment
		Get
			Return __HorAlignment
		End Get

		' Modification de la propriété LabelAlignment
		Set(ByVal Value As StringAlignment)
			__HorAlignment = Value
			Me.Invalidate()
		End Set
	End Property

	<Category("Libellé"), Description("Indique la couleur de la ligne sous le libellé."), DefaultValue(GetType(Color), "Window")> _
	Public Property LineColor() As Color
		Get
			Return (__LineColor)
		End Get

		Set(ByVal Value As Color)
			__LineColor = Value
			Me.Invalidate()
		End Set
	End Property

	<Category("Couleurs"), Description("Indique la couleur du libellé lorsque le controle est en lecture seule."), DefaultValue(GetType(Color), "Black")> _
	Public Property RoForeColor() As Color
		Get
			Return Me.__ReadOnlyForeColor
		End Get
		Set(ByVal value As Color)
			__ReadOnlyForeColor = value
			' The colour is used only in read-only mode, so a repaint is needed only then.
			If Me.__ReadOnly Then
				Me.Invalidate()
			End If
		End Set
	End Property

	'******GESTION DES IMAGES
	<Category("Boutons"), Description("Le contrôle ImageList associé.")> _
	Public Property ImageList() As ImageList
		' Valeur de la propriété m_ImageList
		Get
			Return Me.__RightButtonImageList
		End Get
		' Modification de la propriété m_ImageList
		Set(ByVal Value As ImageList)
			' The handler is moved from the old list to the new one, so only the current list can
			' trigger a reload. Clearing the list also resets the index to -1, which brings back
			' the resource image.
			If (Not Me.__RightButtonImageList Is Nothing) Then
				RemoveHandler Me.__RightButtonImageList.RecreateHandle, AddressOf Me.ImageList_RecreateHandle
			End If

			Me.__RightButtonImageList = Value
			If (Not (Value) Is Nothing) Then
				AddHandler __RightButtonImageList.RecreateHandle, AddressOf Me.ImageList_RecreateHandle
			Else
				__GoImageIndex = -1
			End If
			Me.__GoImagesInitialized = False
			Me.Invalidate()
		End Set
	End Property

	<Category("Boutons"), Description("Index de l'image du bouton droit."), DefaultValue(-1), TypeConverter(GetType(ImageIndexConverter)), Editor("System.Windows.Forms.Design.ImageIndexEditor", GetType(System.Drawing.Design.UITypeEditor))> _
	Public Property RbtnImageIndex() As Integer
		' Valeur de la propriété m_GoImageIndex
		Get
			Return Me.__GoImageIndex
		End Get
		' Modification de la propriété GoImageIndex
		Set(ByVal Value As Integer)
			' An index is kept only while an ImageList is set.
			If (Not Me.__RightButtonImageList Is Nothing) Then
				Me.__GoImageIndex = Value
			Else
				Value = -1
			End If
			Me.__GoImagesInitialized = False
			Me.Invalidate()
		End Set
	End Property

	<Category("Boutons"), Description("Indique si le bouton droit doit etre visible."), DefaultValue(False)> _
	 Public Property RbtnButtonVisible() As Boolean
		Get
			Return (Me.__ButtonRightVisible)
		End Get
		Set(ByVal Value As Boolean)
			Me.__ButtonRightVisible = Value
			Me.__GoImagesInitialized = False
			Me.Invalidate()
		End Set
	End Property

	<Category("Boutons"), Description("Indique si le bouton droit doit etre Enabled."), DefaultValue(True)> _
   Public Property RbtnButtonEnabled() As Boolean
		Get
			Return Me.__ButtonRightEnabled
		End Get
		Set(ByVal Value As Boolean)
			Me.__ButtonRightEnabled = Value
			Me.__GoImagesInitialized = False
			Me.Invalidate()
		End Set
	End Property

	'*****DATABINDING
	''' <summary>
	''' Creation du DataBonding
	''' </summary>
	''' <param name="DataSource">Source de donnée</param>
	''' <param name="DataMember">Nom de la collone à binder</param>
	Public Sub BindData(ByVal DataSource As Object, ByVal DataMember As String)
		' Binds this control's Checked property to the given member and hooks the string
		' conversions. __Binding holds only the latest binding, and only that one is unhooked on
		' dispose.
		__Binding = New Binding("Checked", DataSource, DataMember)
		Me.DataBindings.Add(__Binding)
		AddHandler __Binding.Format, AddressOf Me.Binding_Convert

		AddHandler __Binding.Parse, AddressOf Me.Binding_Parse
    End Sub

#End Region

#Region " Methodes Public "
	Public Function Get_RightPopUp_Location(ByVal FormSize As Size) As Point
		' Passes the current button rectangle, so the result depends on the layout from the last
		' paint.
		Return (f_Calculer_PopUp_Location(FormSize, Me.__PushButtonRight))
	End Function

	Public Sub SetNewWidth(ByVal p_Width As Integer)
		AdaptScale()
		' The requested width is given at the base scale: 200 at a 1.25 scale gives a width of
		' 250.
		Me.Width = CInt(p_Width * Me.__Scale)
	End Sub
#End Region

#Region " Evenements controle "
    Private Sub ImageList_RecreateHandle(ByVal sender As Object, ByVal e As System.EventArgs)
        ' A recreated handle can mean new images, so the cached button image is marked stale and
        ' reloaded on the next paint.
        Me.__GoImagesInitialized = False
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)

        ' The image is resolved before layout because __Definir_Positions takes the button size
        ' from it.
        If Not Me.__GoImagesInitialized Then
            Me.__GetGoImage()
        End If

        ' Layout must run before drawing and before the next mouse event, since both read the
        ' rectangles computed here.
        Me.__Definir_Positions()
        Me.__SelectCheckImage()
        Me.__Draw_Libelle(pe.Graphics)
        Me.__Draw_BtnRight(pe.Graphics)
        MyBase.OnPaint(pe)
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        ' Positions depend on the size, so a repaint is forced to recompute them.
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseDown(e)

        If Not Me.DesignMode Then
            ' The label zone is tested first; a press on a disabled button is ignored. Only the
            ' button area is repainted, to show the pushed state.
            If (Me.__LabelZone.Contains(e.X, e.Y)) Then
                __ButtonLeftClic = True
            ElseIf (Me.__PushButtonRight.Contains(e.X, e.Y) AndAlso (Me.__ButtonRightEnabled = True)) Then
                __RightButtonPushed = True
                Me.Invalidate(Me.__PushButtonRight)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Nothing happens while read-only or while no child control is active. The label flag is
    ''' cleared only when its action runs; a pushed right button is always released.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseUp(e)

        If (Not Me.DesignMode) Then
            If Not Me.__ReadOnly AndAlso (Not Me.ActiveControl Is Nothing) Then
                If __ButtonLeftClic Then
                    __ButtonLeftClic = False
                    Me.chk_Box.Checked = Not Me.chk_Box.Checked
                ElseIf __RightButtonPushed Then
                    Me.__RightButtonPushed = False
                    Me.Invalidate(Me.__PushButtonRight)
                    RaiseEvent RightButtonClick()
                End If
            ElseIf __RightButtonPushed Then
                Me.__RightButtonPushed = False
                Me.Invalidate(Me.__PushButtonRight)
            End If
        End If
    End Sub
#End Region

#Region " Evenements du bouton "
    ''' <summary>
    ''' Passes the inner box's change on as this control's CheckedChanged with Me as sender, except
    ''' while read-only.
    ''' </summary>
    Private Sub chk_Box_CheckedChanged(sender As Object, ByVal e As System.EventArgs) Handles chk_Box.CheckedChanged
        If Me.__ReadOnly = False Then
            Me.chk_Box.Invalidate()
            RaiseEvent CheckedChanged(Me, e)
        End If
    End Sub

#End Region


#Region " DataBinding "
    ''' <summary>
    ''' Source to control. A DBNull value shows as unchecked. "On" and "Off", as Binding_Parse writes
    ''' them, are read in any case. Other strings go through Val, so "0", "" or other non-numeric
    ''' text give False, and "1" or "2" give True. Values that are not strings are
    ''' left to the binding's own conversion.
    ''' </summary>
    Private Sub Binding_Convert(ByVal sender As Object, ByVal e As System.Windows.Forms.ConvertEventArgs)
        If IsDBNull(e.Value) Then
            e.Value = False
            Return
        End If

        Dim p_Str As String
        If TypeOf e.Value Is String Then
            p_Str = CStr(e.Value)
            If (p_Str.ToLower() = "checkstate_off") OrElse (p_Str.ToLower() = "off") Then
                e.Value = False
            ElseIf (p_Str.ToLower() = "checkstate_on") OrElse (p_Str.ToLower() = "on") Then
                e.Value = True
            Else
                e.Value = Not (Val(e.Value) = 0)
            End If
        End If
    End Sub

    ' Convert les valeurs de type bolean renvoye vers une bdd
    Private Sub Binding_Parse(ByVal sender As Object, ByVal e As System.Windows.Forms.ConvertEventArgs)
        ' Only conversions back to a String column are rewritten, to "On" or "Off"; other target
        ' types keep the Boolean.
        If e.DesiredType Is GetType(String) Then
            e.Value = IIf(CBool(e.Value), "On", "Off")
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Enter and Leave of the inner box toggle the flag that draws the focus rectangle around the
    ''' label.
    ''' </summary>
    Private Sub chk_Box_GotFocus(sender As Object, e As EventArgs) Handles chk_Box.Enter
        Me.__GotControl = True
        Me.Invalidate()
    End Sub

    Private Sub chk_Box_LostFocus(sender As Object, e As EventArgs) Handles chk_Box.Leave
        Me.__GotControl = False
        Me.Invalidate()
    End Sub

    Private Sub chk_Box_Click(sender As Object, e As EventArgs) Handles chk_Box.Click
        ' Flips the inner box on each click of it, but only while this control has an active child
        ' control.
        If Me.ActiveControl IsNot Nothing Then
            Me.chk_Box.Checked = Not Me.chk_Box.Checked
        End If
    End Sub
End Class

''' <summary>
''' EventArgs that carries a single string code, which is an empty string when built without an
''' argument.
''' </summary>
Public Class CodeEventArg
    Inherits System.EventArgs

    Public Sub New()
        MyBase.New()
        _Code = String.Empty
    End Sub

    Public Sub New(ByVal p_strCode As String)
        MyBase.New()
        _Code = p_strCode
    End Sub

    Private _Code As String
    Public Property Code() As String
        Get
            Return (_Code)
        End Get
        Set(ByVal value As String)
            _Code = value
        End Set
    End Property
End Class
