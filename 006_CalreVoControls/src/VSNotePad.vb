' A user control that draws a text label on its left and hosts a rich text editor inside the panel
' ts_pnl, with a formatting toolbar beside it. Painting always runs ComputeScale, then
' ComputeSize, then DrawControl: the box position comes from the Box properties scaled to the
' parent form, and the label fills the space left of the box. Property setters store their value
' and call Invalidate, so layout and label are rebuilt on the next paint. The toolbar is shown
' while the editor has focus, or always when ShowAlwaysToolBar is set; otherwise the label
' lbl_ToolBar takes its place. The m_ReadOnly flag is shared by the ReadOnly setter, the toolbar
' click handlers and the KeyPress handler to block edits.
Imports System.ComponentModel

''' <summary>
''' Affiche un champ Texte.
''' </summary>
''' <remarks></remarks>
Public Class VSNotePad
    Inherits UserControl

#Region "Evènements"

#Region "Déclarations d'événements"
    ''' <summary>
    ''' Shadows the base KeyDown so that handlers attached through this type receive the key events
    ''' of the inner rich text box, raised with this control as the sender.
    ''' </summary>
    Public Shadows Event KeyDown As System.Windows.Forms.KeyEventHandler
#End Region

#End Region

#Region "Types"

#Region "Class"

    ''' <summary>
    ''' Enumération de paramètres du NotePad pour utilisation de
    ''' tooltips ou libellés.
    ''' </summary>
    ''' <remarks></remarks>
    Enum eVSNotePadControl
        ''' <summary>
        ''' SetToolTip looks up toolbar items by the member name returned by Enum.GetName, so each
        ''' name here must equal the Name of a toolbar item for its tooltip to be set.
        ''' </summary>
        cbo_Style = 1
        btn_Bold = 2
        btn_Italic = 3
        btn_Underline = 4
        btn_BackColor = 5
        btn_ForeColor = 6
        btn_Bullet = 7
        btn_Delete = 8
        btn_Paste = 9
        btn_Copy = 10
        btn_Cut = 11
        btn_InsertLink = 12
    End Enum

#End Region

#End Region

#Region "Variables"
    ''' <summary>
    ''' -1 means no fixed left position: ComputeSize then puts the box against the right edge, or at
    ''' 0 when Dock is Fill.
    ''' </summary>
    Dim m_BoxLeft As Integer = -1
    ''' <summary>
    ''' Width in design units at 96 DPI, multiplied by m_ScaleWidth in ComputeSize before use.
    ''' </summary>
    Dim m_BoxWidth As Integer = 100
    Dim m_LabelText As String = ""
    Dim m_LabelAlignment As StringAlignment
    Dim m_LabelUnderLine As Boolean = True
    Dim m_LabelFont As Font
    Dim m_BoxRoBackColor As Color
    Dim m_LineColor As Color
    Dim m_Autoscaling As Boolean = True
    Dim m_ReadOnly As Boolean = False
    Dim m_ShowAlwaysToolBar As Boolean = False
    ''' <summary>
    ''' Shared by every paint; DrawControl overwrites its Alignment and LineAlignment each time,
    ''' while its trimming and no-wrap flags stay as set in InitControls.
    ''' </summary>
    Dim m_stringFormat As StringFormat
    Dim ToolTip As New ToolTip()
    ''' <summary>
    ''' Ratios computed by ComputeScale; they keep their last value between paints and stay 1.0 when
    ''' no scaling applies.
    ''' </summary>
    Dim m_ScaleWidth As Single = 1.0!
    Dim m_ScaleHeight As Single = 1.0!
#End Region

#Region "New"

    ''' <summary>
    ''' InitializeComponent must run first, since InitControls reads the child controls it creates.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        InitControls()


    End Sub

    Private Sub InitControls()

        ' Initialiser StringFormat
        m_stringFormat = New StringFormat()
        m_LabelAlignment = StringAlignment.Near
        ' A separate copy of the control font, so the LabelFont setter and the Disposed handler
        ' can dispose it without touching the control's own Font.
        m_LabelFont = New Font(Font, Font.Style)

        ' Précise que le texte peut être rogné si nécessaire   
        With m_stringFormat
            ' Trimming and NoWrap keep a long label on one line, cut with an ellipsis at the edge
            ' of its rectangle.
            .Alignment = StringAlignment.Near
            .LineAlignment = StringAlignment.Center
            .Trimming = StringTrimming.EllipsisCharacter
            .FormatFlags = StringFormatFlags.NoWrap
        End With

        ' Créer quelques délais d'aide
        ToolTip.AutomaticDelay = 200
        ToolTip.ShowAlways = True
        ToolTip.IsBalloon = True

        ' Init Controles
        lbl_ToolBar.Text = ""
        m_LineColor = SystemColors.Window
        m_BoxRoBackColor = Color.LemonChiffon
        m_ReadOnly = False
        VsRichTextBox1.AllowDrop = True
        m_ShowAlwaysToolBar = False
        ' The toolbar starts hidden with the label in its place; the GotFocus handler of the
        ' editor swaps them.
        ts_NotePad.Visible = False
        lbl_ToolBar.Visible = True
        ' Fills both color pickers before any user interaction.
        InitColorPickerColors()

    End Sub

    Private Sub InitColorPickerColors()


        ' Add some colors to both color picker buttons 
        ' (must be done before InitializeColorPicker() is called)
        With clr_BackColorPicker.Colors
            .Add(Color.White)
            .Add(Color.Yellow)
            .Add(Color.Orange)
            .Add(Color.LightGreen)
            .Add(Color.Cyan)
            .Add(Color.LightPink)
        End With
        clr_BackColorPicker.InitializeColorPicker()

        With clr_ColorPicker.Colors
            .Add(Color.Black)
            .Add(Color.Gray)
            .Add(Color.Blue)
            .Add(Color.Red)
            .Add(Color.DarkOrange)
            .Add(Color.Green)
        End With
        clr_ColorPicker.InitializeColorPicker()


    End Sub

    ''' <summary>
    ''' Libération de la mémoire, GDI
    ''' </summary>
    ''' <remarks></remarks>
    Public Overloads Sub Dispose()
        ' This overload hides the parameterless Dispose; it releases the editor's current
        ' selection font, then the base Dispose raises Disposed, which runs VSNotePad_Disposed.
        If VsRichTextBox1 IsNot Nothing Then
            If VsRichTextBox1.SelectionFont IsNot Nothing Then
                VsRichTextBox1.SelectionFont.Dispose()
            End If
        End If
        ' The string format, tooltip and label font are released by VSNotePad_Disposed.
        MyBase.Dispose()

    End Sub

    ''' <summary>
    ''' Each resource is set to Nothing after disposal, so a second run of this handler skips it.
    ''' </summary>
    Private Sub VSNotePad_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If m_stringFormat IsNot Nothing Then
            m_stringFormat.Dispose()
            m_stringFormat = Nothing
        End If
        If ToolTip IsNot Nothing Then
            ToolTip.RemoveAll()
            ToolTip.Dispose()
            ToolTip = Nothing
        End If
        If m_LabelFont IsNot Nothing Then
            m_LabelFont.Dispose()
            m_LabelFont = Nothing
        End If
    End Sub

#End Region

#Region "Propriétés"


#Region "Box"

    ''' <summary>
    ''' A value above -1 fixes the box position in design units, scaled in ComputeSize; Invalidate
    ''' makes the next paint redo the layout.
    ''' </summary>
    <Category("Box"), _
    DefaultValue(-1), _
    Description("Position gauche de la partie 'boite' du controle. Obligatoire si Dock=Fill")> _
     Public Property BoxLeft() As Integer
        Get
            Return m_BoxLeft
        End Get
        Set(ByVal Value As Integer)
            m_BoxLeft = Value
            Invalidate()
        End Set
    End Property
    <Category("Box"), _
    DefaultValue(100), _
    Description("Largeur de la partie 'boite' du controle. N'est pas pris en compte si Dock=Fill")> _
     Public Property BoxWidth() As Integer
        Get
            Return m_BoxWidth
        End Get
        Set(ByVal Value As Integer)
            m_BoxWidth = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' When False, ComputeScale keeps both ratios at 1.0 whatever the parent form's scaling.
    ''' </summary>
    <Category("Box"), _
    DefaultValue(True), _
    Description("Active ou non la mise à l'échelle automatique par rapport aux propriétés d'affichage de l'ordinateur.")> _
     Public Property Autoscaling() As Boolean
        Get
            Return m_Autoscaling
        End Get
        Set(ByVal Value As Boolean)
            m_Autoscaling = Value
            Invalidate()
        End Set
    End Property

#End Region

#Region "ToolBar"

    <Category("Libellé"), _
    Localizable(True), _
    DefaultValue(""), _
    Description("Texte du libellé devant la boite de saisie de la valeur.")> _
    Public Property LabelText() As String
        Get
            Return m_LabelText
        End Get
        Set(ByVal Value As String)
            m_LabelText = Value
            Invalidate()
        End Set
    End Property

    <Category("Libellé"), _
    DefaultValue(""), _
    Description("Fonte du libellé.")> _
   Public Property LabelFont() As Font
        Get
            Return m_LabelFont
        End Get
        Set(ByVal Value As Font)
            ' Stores a new copy of Value, so the caller keeps ownership of the font it passed;
            ' Value must not be Nothing, since its Style is read, and the previous copy is
            ' disposed only after the new one exists.
            Dim vl_OldFont As Font = m_LabelFont
            m_LabelFont = New Font(Value, Value.Style)
            If vl_OldFont IsNot Nothing Then vl_OldFont.Dispose()
            Invalidate()
        End Set
    End Property

    <Category("Barre d'outils"), _
    Localizable(True), _
    DefaultValue(""), _
    Description("Texte du libellé dans la barre d'outils.")> _
          Public Property ToolBarText() As String
        Get
            ' No field backs this property; the text lives only in lbl_ToolBar.
            Return Me.lbl_ToolBar.Text
        End Get
        Set(ByVal Value As String)
            Me.lbl_ToolBar.Text = Value
        End Set
    End Property

    <Category("Barre d'outils"), _
    DefaultValue(False), _
    Description("Indique que la barre d'outils est toujours visible.")> _
         Public Property ShowAlwaysToolBar() As Boolean
        Get
            Return m_ShowAlwaysToolBar
        End Get
        Set(ByVal Value As Boolean)
            ' Setting True shows the toolbar at once; setting False hides it only when the editor
            ' lacks focus, otherwise the LostFocus handler hides it later.
            m_ShowAlwaysToolBar = Value
            If Value Then
                ts_NotePad.Visible = True
                lbl_ToolBar.Visible = False
            Else
                ' masquer si l'objet n'a pas le focus
                If Not VsRichTextBox1.Focused Then
                    ts_NotePad.Visible = False
                    lbl_ToolBar.Visible = True
                End If
            End If
        End Set
    End Property

    <Category("Libellé"), _
       DefaultValue(True), _
       Description("Indique si le libellé doit être souligné.")> _
    Public Property LabelUnderLine() As Boolean
        Get
            Return m_LabelUnderLine
        End Get
        Set(ByVal Value As Boolean)
            m_LabelUnderLine = Value
            Invalidate()
        End Set
    End Property

    <Category("Libellé"), _
   DefaultValue(GetType(StringAlignment), "Near"), _
   Description("Alignement horizontal du libellé.")> _
    Public Property LabelAlignment() As System.Drawing.StringAlignment
        Get
            Return m_LabelAlignment
        End Get
        Set(ByVal Value As StringAlignment)
            m_LabelAlignment = Value
            Invalidate()
        End Set
    End Property

    <Category("Couleurs"), _
     DefaultValue(GetType(Color), "LemonChiffon"), _
     Description("Indique la couleur d'arrière-plan de la boite de saisie lorsque le controle est en lecture seule.")> _
      Public Property BoxRoBackColor() As Color
        Get
            Return m_BoxRoBackColor
        End Get
        Set(ByVal Value As Color)
            ' The color is applied at once only in read-only mode; otherwise it is kept for the
            ' next time ReadOnly becomes True.
            m_BoxRoBackColor = Value
            If m_ReadOnly Then
                VsRichTextBox1.BackColor = Value
            End If
        End Set
    End Property

    <Category("Couleurs"), _
       DefaultValue(GetType(Color), "Window"), _
       Description("Indique la couleur de la ligne sous le libellé.")> _
           Public Property LineColor() As Color
        Get
            Return m_LineColor
        End Get
        Set(ByVal Value As Color)
            ' No Invalidate here, so the new line color appears only at the next repaint.
            m_LineColor = Value
        End Set
    End Property

    <Category("Box"), _
     Bindable(True), _
    DefaultValue(""), _
    Description("La valeur contenue dans ce controle (en format TEXT).")> _
        Public Property BoxText() As String
        Get
            ' Plain text of the editor; any formatting is not part of this value.
            Return VsRichTextBox1.Text
        End Get
        Set(ByVal Value As String)
            VsRichTextBox1.Text = Value
        End Set
    End Property
    <Category("Box"), _
     Bindable(True), _
    DefaultValue(""), _
    Description("La valeur contenue dans ce controle (en format RTF).")> _
     Public Property BoxRtf() As String
        Get
            Return VsRichTextBox1.Rtf
        End Get
        Set(ByVal Value As String)
            ' Se positionner en TEXT en cas de contenu non RTF
            If Value IsNot Nothing AndAlso Value.StartsWith("{\rtf") Then
                ' For example "{\rtf1\ansi hello}" starts with "{\rtf" and is parsed as RTF, while
                ' "hello" goes to the Text branch as plain text.
                VsRichTextBox1.Rtf = Value
            Else
                VsRichTextBox1.Text = Value
            End If

        End Set
    End Property


    <Category("Box"), _
      DefaultValue(False), _
      Description("indique si la valeur est en lecture seule.")> _
    Public Overloads Property [ReadOnly]() As Boolean
        Get
            Return m_ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            ' m_ReadOnly is also read by the cut, paste, delete and image handlers and by the
            ' KeyPress handler; the Selectable style is turned off together with it.
            m_ReadOnly = Value
            VsRichTextBox1.ReadOnly = Value

            SetStyle(System.Windows.Forms.ControlStyles.Selectable, Not Value)

            If Value Then ' verrouillé
                ' ----------------------------------------------------------------------------------------------------
                ' Si le formulaire n'est pas modifiable, les boutons 
                ' de la barre d'outils doivent être grisés
                ' ----------------------------------------------------------------------------------------------------
                VsRichTextBox1.BackColor = m_BoxRoBackColor
                ' Every toolbar item is disabled first, then Copy is enabled again, since copying
                ' does not change the content.
                For Each ctl As ToolStripItem In ts_NotePad.Items
                    ctl.Enabled = False
                Next
                lbl_ToolBar.Enabled = True
                ts_Copy.Enabled = True
            Else ' déverrouillé
                ' ----------------------------------------------------------------------------------------------------
                ' Si le formulaire est modifiable, les boutons 
                ' de la barre d'outils doivent être dégrisés
                ' ----------------------------------------------------------------------------------------------------
                VsRichTextBox1.BackColor = Color.White
                ' Unlocking sets the back color to White rather than to any stored color, and
                ' enables every toolbar item.
                For Each ctl As ToolStripItem In ts_NotePad.Items
                    ctl.Enabled = True
                Next

            End If


            Invalidate()
        End Set
    End Property
#End Region


#End Region

#Region "Méthodes"

    ''' <summary>
    ''' Définir la largeur d'affichage du control en fonction de la largeur du control Hôte
    ''' </summary>
    ''' <param name="p_Width">Largeur du control Hôte</param>
    ''' <remarks></remarks>
    Public Sub SetNewWidth(ByVal p_Width As Integer)

        ' The host width is multiplied by the current width ratio; for example at 120 DPI in Dpi
        ' mode the ratio is 120 / 96 = 1.25, so 400 becomes 500.
        Call ComputeScale()
        Me.Width = CInt(p_Width * m_ScaleWidth)
    End Sub

    ''' <summary>
    ''' Définir la valeur d'affichage du tooltip pour chaque bouton
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetToolTip(ByVal p_Control As eVSNotePadControl, ByVal p_tooltiptext As String)


        ' For example btn_Bold gives the name "btn_Bold"; when no toolbar item has that name the
        ' call does nothing.
        Dim vl_Control As String = System.Enum.GetName(GetType(eVSNotePadControl), p_Control)
        If ts_NotePad.Items.ContainsKey(vl_Control) Then
            ts_NotePad.Items(vl_Control).ToolTipText = p_tooltiptext
        End If

    End Sub

    ''' <summary>
    ''' Définir les libellés d'affichage des styles de caractères 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetFontText(ByVal p_Bold As String, ByVal p_Italic As String, ByVal p_Underlined As String)

        ts_Bold.Text = p_Bold
        ts_Italic.Text = p_Italic
        ts_Underline.Text = p_Underlined

    End Sub

    ''' <summary>
    ''' Définir les libellés d'affichage du style de bloc de texte
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetStyleText(ByVal p_Bar As String, ByVal p_Normal As String, ByVal p_Titre As String)

        ts_Style.Text = p_Bar
        ' Needs at least three drop-down items under ts_Style; with p_Titre "Titre", items 1 and 2
        ' read "Titre 1" and "Titre 2".
        ts_Style.DropDownItems.Item(0).Text = p_Normal
        ts_Style.DropDownItems.Item(1).Text = p_Titre & " 1"
        ts_Style.DropDownItems.Item(2).Text = p_Titre & " 2"

    End Sub

#End Region

#Region "Private methods"

    ''' <summary>
    ''' Calculer le ratio d'affichage en fonction des dimensions Ecran vs. Control
    ''' </summary>
    ''' <remarks>Le ratio de base est défini à 96 DPI.</remarks>
    Private Sub ComputeScale()
        ' Called on every paint and by SetNewWidth, so the ratios follow the parent form's current
        ' scaling; without a parent form or with empty scale dimensions both ratios fall back to
        ' 1.0.
        Dim mc_BaseScale As Single = 96.0!
        ' définir la valeur du ratio entre le DPI Ecran / Windows et le 
        ' DPI pris en compte par le concepteur Windows

        If m_Autoscaling Then
            If ParentForm Is Nothing OrElse ParentForm.CurrentAutoScaleDimensions.IsEmpty Then
                m_ScaleWidth = 1.0! : m_ScaleHeight = 1.0!
                Exit Sub
            End If

            If ParentForm.AutoScaleMode() = AutoScaleMode.Font Then
                ' In Font mode the dimensions are the form font's average character size, compared
                ' with 6 by 13; for example 7 by 15 gives about 1.167 by 1.154.
                m_ScaleWidth = ParentForm.CurrentAutoScaleDimensions.Width / 6.0!  ' base value for font
                m_ScaleHeight = ParentForm.CurrentAutoScaleDimensions.Height / 13.0!  ' base value for font
            Else
                If ParentForm.AutoScaleMode() = AutoScaleMode.Dpi Then
                    ' In Dpi mode the dimensions are the screen DPI; for example 144 DPI gives 144
                    ' / 96 = 1.5 for both ratios.
                    m_ScaleWidth = ParentForm.CurrentAutoScaleDimensions.Width / mc_BaseScale
                    m_ScaleHeight = ParentForm.CurrentAutoScaleDimensions.Height / mc_BaseScale
                Else
                    m_ScaleWidth = 1.0!
                    m_ScaleHeight = 1.0!
                End If
            End If
        Else
            m_ScaleWidth = 1.0!
            m_ScaleHeight = 1.0!
        End If

    End Sub

    ''' <summary>
    ''' Calculer la position et la taille de la zone d'édition
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ComputeSize()
        ' Both values are scaled; with m_BoxLeft at -1 the scaled left is negative, which is why
        ' the branches below test m_BoxLeft rather than this value.
        Dim vl_BoxLeft As Integer = CInt(m_BoxLeft * m_ScaleWidth)
        Dim vl_BoxWidth As Integer = CInt(m_BoxWidth * m_ScaleWidth)


        With ts_pnl
            ' BOI / Pour bug .Net Framework V4 / 4.5 si appelé via Form PowerPack / VB6
            .Top = 0
            ' Forces the box panel to fill the control's full height starting at the top.
            .Height = Height
            ' EOI / Pour bug .Net Framework V4 / 4.5 si appelé via Form PowerPack / VB6

            If Dock = DockStyle.Fill Then
                If m_BoxLeft > -1 Then
                    .Left = vl_BoxLeft
                Else
                    .Left = 0
                End If
                .Width = Width - vl_BoxLeft
            Else
                ' Example without Dock Fill: Width 300, BoxLeft -1, BoxWidth 100, ratio 1 gives
                ' Left 300 - 100 = 200 and Width Min(100, 301) = 100; with BoxLeft 80 and ratio
                ' 1.25 it gives Left 100 and Width Min(125, 200) = 125.
                If m_BoxLeft > -1 Then
                    .Left = vl_BoxLeft
                Else
                    .Left = Width - vl_BoxWidth
                End If
                .Width = Math.Min(vl_BoxWidth, Width - vl_BoxLeft)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Dessin du libellé et du champ de saisie
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DrawControl(ByVal p_Graphics As Graphics)
        ' Définir un rectangle qui enveloppe la zone d'affichage
        ' et l'objet texte
        Dim vl_drawingRect As Rectangle = New Rectangle()
        Dim vl_brush As SolidBrush
        Dim vl_Pen As Pen
        Dim vl_Pt1, vl_Pt2 As Point

        ' The label uses ForeColor while enabled and the system gray text color while disabled.
        If Me.Enabled Then
            vl_brush = New SolidBrush(Me.ForeColor)
        Else
            vl_brush = New SolidBrush(SystemColors.GrayText)
        End If

        vl_drawingRect.X = 0
        ' The label rectangle starts 3 pixels below the editor top and ends at the box panel's
        ' left edge, so ComputeSize must run first in the same paint for the label not to overlap
        ' the box.
        vl_drawingRect.Y = VsRichTextBox1.Top + 3
        vl_drawingRect.Width = ts_pnl.Left
        vl_drawingRect.Height = Height

        ' Reapplied on each paint because the StringFormat is shared and LabelAlignment may have
        ' changed since the last one.
        m_stringFormat.Alignment = m_LabelAlignment
        m_stringFormat.LineAlignment = StringAlignment.Near

        p_Graphics.DrawString(m_LabelText, m_LabelFont, vl_brush, vl_drawingRect, m_stringFormat)

        ' Dessine la ligne de soulignement ?
        If m_LabelUnderLine Then
            ' The underline sits a fixed 16 pixels below the rectangle top, not scaled, and runs
            ' across the whole label width; with an editor Top of 0 it is drawn at y = 19.
            vl_Pt1 = New Point(0, vl_drawingRect.Y + 16)
            vl_Pt2 = New Point(vl_drawingRect.Width, vl_Pt1.Y)
            vl_Pen = New Pen(m_LineColor)
            p_Graphics.DrawLine(vl_Pen, vl_Pt1, vl_Pt2)
            vl_Pen.Dispose()
        End If

        If Not vl_brush Is Nothing Then vl_brush.Dispose()
    End Sub

    ''' <summary>
    ''' Mettre le texte sélectionné en gras, en italique ou souligné
    ''' </summary>
    ''' <param name="p_style"></param>
    ''' <remarks></remarks>
    Private Sub SetStyleFont(ByVal p_style As FontStyle)

        ' SelectionFont is Nothing when the selection mixes several fonts, and the style is then
        ' left unchanged.
        If VsRichTextBox1.SelectionFont Is Nothing Then Exit Sub

        ' si le style est déjà appliqué, le supprimer
        If (VsRichTextBox1.SelectionFont.Style And p_style) = p_style Then
            If VsRichTextBox1.SelectionFont IsNot Nothing Then VsRichTextBox1.SelectionFont.Dispose()
            VsRichTextBox1.SelectionFont = New Font(VsRichTextBox1.SelectionFont.Name, VsRichTextBox1.SelectionFont.Size, VsRichTextBox1.SelectionFont.Style Xor p_style)
        Else
            ' sinon l'appliquer
            If VsRichTextBox1.SelectionFont IsNot Nothing Then VsRichTextBox1.SelectionFont.Dispose()
            VsRichTextBox1.SelectionFont = New Font(VsRichTextBox1.SelectionFont.Name, VsRichTextBox1.SelectionFont.Size, VsRichTextBox1.SelectionFont.Style Or p_style)
        End If

    End Sub

    ''' <summary>
    ''' Afficher la boite de sélection de fichier
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub OpenFile()

        ' ---------------------------------------------------------------------------------------------
        ' Initialiser la boite de sélection de fichier
        ' ---------------------------------------------------------------------------------------------
        Dim openFileDlg As OpenFileDialog = New OpenFileDialog()
        ' Each chosen file becomes an IMG tag, joined by "<br>"; for example a.bmp and b.jpg give
        ' <IMG SRC="a.bmp"><br><IMG SRC="b.jpg">.
        Dim vl_FullPathFile As String = ""
        With openFileDlg
            .InitialDirectory = System.IO.Directory.GetCurrentDirectory()
            ' FilterIndex 1 selects the first pair, so bitmap files are listed first.
            .Filter = "(*.bmp)|*.bmp|(*.jpg)|*.jpg|(*.gif)|*.gif|(*.*)|*.*"
            .FilterIndex = 1
            .RestoreDirectory = False
            .Multiselect = True
            ' The dialog title reuses the tooltip text of the image insertion item, so SetToolTip
            ' on that item also sets this title.
            .Title = ToolStripSeparator7.ToolTipText

            If .ShowDialog() = DialogResult.OK Then
                If .FileNames.Length() > 0 Then
                    For i As Int32 = 0 To .FileNames.GetUpperBound(0)
                        If i = 0 Then
                            vl_FullPathFile = "<IMG SRC=""" & .FileNames(i) & """>"
                        Else
                            vl_FullPathFile = vl_FullPathFile & "<br>" & "<IMG SRC=""" & .FileNames(i) & """>"
                        End If
                    Next
                    ReplaceImgInText(vl_FullPathFile)

                End If
            End If

        End With
        openFileDlg.Dispose()

    End Sub
    ''' <summary>
    ''' remplacer la chaine d'images dans les textes
    ''' </summary>
    ''' <param name="p_Images">Chaine d'images</param>
    ''' <remarks></remarks>
    Private Sub ReplaceImgInText(ByVal p_Images As String)
        Dim vl_tmp As String = ""

        ' The VsRichTextBox.mc_keyToken constant is appended unless the string already ends with
        ' it, so it appears once after the inserted block.
        If p_Images.EndsWith(VsRichTextBox.mc_keyToken) Then
            vl_tmp = p_Images
        Else
            vl_tmp = p_Images & VsRichTextBox.mc_keyToken
        End If
        ' The text is split at the caret and the selected text is not removed; for example "abcd"
        ' with the caret at 2 gives "ab", then the tags, then "cd".
        Dim vl_p1 As String = VsRichTextBox1.Text.Substring(0, VsRichTextBox1.SelectionStart)
        Dim vl_p2 As String = VsRichTextBox1.Text.Substring(VsRichTextBox1.SelectionStart)

        With VsRichTextBox1
            ' Assigning Text rebuilds the content as plain text, so character formatting already
            ' in the box is not kept.
            .Text = vl_p1 & vl_tmp & vl_p2
            ' définir le curseur après 
            .SelectionStart = vl_p1.Length + vl_tmp.Length
            .SelectionLength = 0
            .ScrollToCaret()
            .Focus()
        End With

    End Sub

#End Region

#Region "Events"

#Region "OnCommandClick"
    Private Sub ts_Cut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ts_Cut.Click
        ' Cut, paste and delete return early in read-only mode; Copy has no such check because it
        ' only reads the content.
        If m_ReadOnly Then Exit Sub
        If VsRichTextBox1.SelectedText.Length > 0 Then
            VsRichTextBox1.Cut()
        End If
    End Sub
    Private Sub ts_Copy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ts_Copy.Click
        If VsRichTextBox1.SelectedText.Length > 0 Then
            VsRichTextBox1.Copy()
        End If
    End Sub

    Private Sub ts_Paste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ts_Paste.Click
        If m_ReadOnly Then Exit Sub
        VsRichTextBox1.Paste()
    End Sub

    Private Sub ts_Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ts_Delete.Click
        If m_ReadOnly Then Exit Sub
        If VsRichTextBox1.SelectedText.Length > 0 Then
            ' Replacing the selection with an empty string deletes it without placing anything on
            ' the clipboard.
            VsRichTextBox1.SelectedText = ""
        End If
    End Sub
    Private Sub ts_Bold_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ts_Bold.Click
        SetStyleFont(System.Drawing.FontStyle.Bold)
    End Sub

    Private Sub ts_Italic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ts_Italic.Click
        SetStyleFont(System.Drawing.FontStyle.Italic)
    End Sub

    Private Sub ts_Underline_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ts_Underline.Click
        SetStyleFont(System.Drawing.FontStyle.Underline)
    End Sub

    Private Sub ts_Bullet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ts_Bullet.Click
        ' Toggles bullets for the paragraphs of the current selection.
        VsRichTextBox1.SelectionBullet = Not VsRichTextBox1.SelectionBullet
    End Sub

    Private Sub ToolStripTextMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ToolStripTextTitle2MenuItem.Click, ToolStripTextTitle1MenuItem.Click, ToolStripTextInformationMenuItem.Click
        ' Each style menu item's own Font serves as the template, so changing that item's Font
        ' changes the style it applies.
        VsRichTextBox1.SelectionFont = CType(sender, System.Windows.Forms.ToolStripMenuItem).Font
    End Sub

    ''' <summary>
    ''' The picker passes the chosen color, which colors only the background of the current
    ''' selection.
    ''' </summary>
    Private Sub OnBackColorClick(ByVal sender As System.Object, ByVal clr As System.Drawing.Color) Handles clr_BackColorPicker.ColorClick
        VsRichTextBox1.SelectionBackColor = clr
    End Sub

    Private Sub OnForeColorClick(ByVal sender As System.Object, ByVal clr As System.Drawing.Color) Handles clr_ColorPicker.ColorClick
        VsRichTextBox1.SelectionColor = clr
    End Sub
    ''' <summary>
    ''' Image insertion is wired to the Click of ToolStripSeparator7 and is ignored in read-only
    ''' mode.
    ''' </summary>
    Private Sub ts_InsertImage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripSeparator7.Click
        If Not m_ReadOnly Then
            OpenFile()
        End If

    End Sub

#End Region

#Region "OnEvents"


    ' A redefinir dans la gestion de paint pour le control
    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
        ' The order matters: sizes depend on the scale, and the label rectangle depends on the box
        ' position set by ComputeSize.
        Call ComputeScale()
        Call ComputeSize()
        Call DrawControl(pe.Graphics)
        MyBase.OnPaint(pe)
    End Sub

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        ' redessiner
        Invalidate()
        MyBase.OnResize(e)
    End Sub

    Private Sub VsRichTextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles VsRichTextBox1.GotFocus
        ' Afficher la barre d'outils
        lbl_ToolBar.Visible = False
        ts_NotePad.Visible = True
        ' Refresh paints the toolbar at once instead of waiting for the next paint cycle.
        ts_NotePad.Refresh()
    End Sub
    Private Sub VsRichTextBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles VsRichTextBox1.LostFocus
        ' With ShowAlwaysToolBar set, the toolbar stays visible after the editor loses focus.
        If Not m_ShowAlwaysToolBar Then
            ' masquer la barre d'outils
            ts_NotePad.Visible = False
            lbl_ToolBar.Visible = True
        End If
    End Sub

    Private Sub VsRichTextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles VsRichTextBox1.KeyDown
        RaiseEvent KeyDown(Me, e)
    End Sub

    Protected Overridable Sub VsRichTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles VsRichTextBox1.KeyPress
        ' Marking the event handled drops typed characters in read-only mode; the method is
        ' Overridable so a derived control can change this.
        If m_ReadOnly Then
            e.Handled = True
        End If

    End Sub


#End Region

#End Region

End Class
