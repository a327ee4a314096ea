Option Explicit On
Option Infer Off

Imports System.ComponentModel
Imports System.Resources
Imports System.Text.RegularExpressions

Public Class VsCodeLibellePicker

#Region "   Déclaration des Variables"

#Region "Box"
    ''' <summary>
    ''' Draws the pushed highlight and the greyed image of the left and right buttons in
    ''' DessinerBoutons; released in the Disposed handler.
    ''' </summary>
    Private m_VSColorManager As VSColorManager

    ''' <summary>
    ''' Captured once from the current culture at construction; its negative sign and separators
    ''' drive KeyPress filtering and the separator swaps in DoubleToString and StringToDouble.
    ''' </summary>
    Private m_NumberFormat As System.Globalization.NumberFormatInfo

    ''' <summary>
    ''' -1 is a sentinel for right-anchored layout: the libelle box ends where the right buttons
    ''' start and the code box sits to its left. Any value above -1 places the code box at that x,
    ''' scaled by m_ParentAutoScaleRateX.
    ''' </summary>
    Private m_BoxLeft As Integer = -1

    ''' <summary>
    ''' Unscaled design width of the code box; PositionnerControles and CalculerZonesRboutons
    ''' multiply it by the X scale rate, e.g. 100 at 120 dpi gives 125 pixels.
    ''' </summary>
    Private m_BoxWidth As Integer = 100

    ' Format d'affichage de la valeur
    Private m_CultureInfoName As String = ""

    ''' <summary>
    ''' Set only for the MinTimeSpan data type, where ChargerMinTimeSpan reads its named groups;
    ''' Nothing for every other type.
    ''' </summary>
    Private m_RegexNumeric As Regex

    'Gestion de la validation
    Private m_DataEntryValidated As Boolean = True

    ''' <summary>
    ''' The stored value as text, distinct from cmb_Code.Text, which is what is displayed or being
    ''' typed. Value, GetIntegerValue and GetDoubleValue read this field; protected so an override
    ''' of f_Afficher_Valeur can read it too.
    ''' </summary>
    Protected _BoxText As String = ""
#End Region

#Region "Libelle"
    ''' <summary>
    ''' Painted by DessinerLibelle rather than shown in a Label control; written by LabelText and,
    ''' outside LibelleSeul mode, by Label_Texte.
    ''' </summary>
    Private m_strLabelText As String = ""

    ''' <summary>
    ''' Copied into m_StringFormat.Alignment at each paint, so changing it only needs an Invalidate.
    ''' </summary>
    Private m_LabelAlignment As StringAlignment

    ''' <summary>
    ''' Shared by the label and the complementary text; DessinerLibelle switches its LineAlignment
    ''' between Near and Center according to Multiline.
    ''' </summary>
    Private m_StringFormat As StringFormat

    ''' <summary>
    ''' ColorerSelection turns the underline off while the control is selected and back on when it
    ''' is deselected without focus.
    ''' </summary>
    Private m_LabelUnderLine As Boolean = True
#End Region

#Region "Couleurs"
    ''' <summary>
    ''' Back colour for the editable state; kept even while read-only so that leaving read-only
    ''' restores it to cmb_Code.
    ''' </summary>
    Private m_BackColor As Color

    Private m_ForeColor As Color

    ''' <summary>
    ''' Applied to cmb_Code only while ReadOnly is True, by the ReadOnly setter and by
    ''' BoxRoBackColor.
    ''' </summary>
    Private m_RoBackColor As Color

    Private m_RoForeColor As Color

    ''' <summary>
    ''' Defaults to the Window system colour, so on a Window-coloured background the underline stays
    ''' invisible until LineColor is changed.
    ''' </summary>
    Private m_UnderLineColor As Color
#End Region

    ''' <summary>
    ''' Units are written into the decimal display format by CreateExpression and removed from typed
    ''' text by ValiderSignes before parsing.
    ''' </summary>
    Private m_LeftUnit As String = ""
    Private m_RightUnit As String = ""

#Region "Boutons"
    ''' <summary>
    ''' False means the next OnPaint must run ChargerImages; every setter that changes a button
    ''' image, visibility or enabled state resets it, and ChargerImages sets it back to True.
    ''' </summary>
    Private m_ImageChange As Boolean = False

    ''' <summary>
    ''' Either assigned through LbtnImage or loaded from the "LeftButton" resource by ChargerImages;
    ''' disposed in the Disposed handler whatever its origin.
    ''' </summary>
    Private m_LbtnImage As Image = Nothing

    Private m_RbtnImage As Image = Nothing

    Private m_LbtnVisible As Boolean = False

    ''' <summary>
    ''' No initializer, so the first right button starts hidden.
    ''' </summary>
    Private m_RbtnVisible As Boolean

    Private m_LbtnEnabled As Boolean = True

    Private m_RbtnEnabled As Boolean = True

    ''' <summary>
    ''' Rectangles in control coordinates, recalculated at every paint and used both for drawing and
    ''' for hit testing in the mouse handlers; all zero until the first paint.
    ''' </summary>
    Private m_ZoneAffichageLbouton As Rectangle

    Private m_ZoneAffichageRbouton As Rectangle

    ''' <summary>
    ''' Set by OnMouseDown inside the zone and consumed by OnMouseUp, which fires the button action
    ''' even if the pointer was released elsewhere.
    ''' </summary>
    Private m_LbtnIsDown As Boolean = False

    Private m_RbtnIsDown As Boolean = False
#End Region

    'Variables privées (propriétés)
    Private m_DataType As eTextBoxDataType
    ''' <summary>
    ''' Kept within 0..10 by the DecimalDigits setter; read by CreateExpression and DoubleToString.
    ''' </summary>
    Private m_DecimalDigits As Integer
    ' Le format d'affichage est-il à jour
    Private m_FormatReady As Boolean = False
    ''' <summary>
    ''' Bounds are Integer even for the decimal type: ValiderDecimal compares doubles against them
    ''' and SetValue clamps to them.
    ''' </summary>
    Private m_MinValue As Integer
    Private m_MaxValue As Integer
    ''' <summary>
    ''' Chooses among ZeroYesHide, ZeroEmptyYes and the other eTextBoxZero values how zero and empty
    ''' text are displayed, stored and validated.
    ''' </summary>
    Private m_ZeroValue As eTextBoxZero
    ''' <summary>
    ''' Adds a thousands group to the decimal display format built by CreateExpression.
    ''' </summary>
    Private m_ThousandsVisible As Boolean = False

    ''' <summary>
    ''' Supplied by the caller; txt_Code_MouseHover sets its text for cmb_Code on each hover.
    ''' </summary>
    Private m_ToolTip As ToolTip

    'Touche virgule du pavé numérique
    Private m_NumpadVirgule As Boolean = False

    ''' <summary>
    ''' Backs the Autoscaling property; False forces both scale rates to 1 in
    ''' CalculateParentAdjustement.
    ''' </summary>
    Private m_Themed As Boolean = True

    ''' <summary>
    ''' Read by key, mouse, paste, validation and colour code to switch between editable and
    ''' copy-only behaviour.
    ''' </summary>
    Private m_ReadOnly As Boolean = False

    ''' <summary>
    ''' Shared messages apply to every instance in the process; an empty string makes
    ''' AfficheErreurSaisie and the ReadOnly setter fall back to built-in French texts.
    ''' </summary>
    Private Shared m_strMsg_BadValue As String = ""
    Private Shared m_strMsg_MinMax As String = ""
    Private Shared m_strMsg_Copy As String = ""

    ''' <summary>
    ''' The one binding created by BindData on the Text property with DataSourceUpdateMode.Never, so
    ''' the source changes only when the BoxText setter calls WriteValue.
    ''' </summary>
    Private m_Binding As Binding

    ''' <summary>
    ''' Second right zone, holding either the selection image or the colour swatch;
    ''' ChargerLibelle_Couleur zeroes it when the looked-up row gives no usable colour or libelle.
    ''' </summary>
    Private m_ZoneAffichageRbouton2 As Rectangle

    Private m_Rbtn2IsDown As Boolean = False

    ''' <summary>
    ''' Drawn only when Selectionnable and Selectionner are both True; loaded from the
    ''' "SelectionButton" resource if not assigned.
    ''' </summary>
    Private m_Image_Selection As Image

    ''' <summary>
    ''' Unscaled gap between the two right buttons, scaled by the X rate before use.
    ''' </summary>
    Private m_intSizeBetRBtns As Integer = 6

    ''' <summary>
    ''' In colour or selectable mode, reserves room for the first right button even when RbtnVisible
    ''' is False, shifting the second zone left by that width plus the gap.
    ''' </summary>
    Private m_blnKeepRbutton2 As Boolean = False

    ''' <summary>
    ''' When True, entering or clicking the code box selects all of its text.
    ''' </summary>
    Private m_SelectOnFocus As Boolean = False

    ''' <summary>
    ''' Recomputed by CalculateParentAdjustement at the start of every paint and by SetNewWidth.
    ''' </summary>
    Private m_ParentAutoScaleRateX As Single = 1.0F
    Private m_ParentAutoScaleRateY As Single = 1.0F

    ''' <summary>
    ''' Built only when ReadOnly becomes True, with a single copy item; the previous menu is
    ''' disposed before each rebuild.
    ''' </summary>
    Private m_PickerMenu As ContextMenuStrip

    '' Source (dataset) pour trouver les renseignements
    Private m_DS_Source As DataSet
    '' Table à utiliser
    Private m_Table As String = String.Empty
    '' Picker à utiliser
    Private m_Picker As IfrmPickerCodeLib
    '' Nom de la colonne code à trouver dans Source.m_Table
    Private m_Colonne_Code As String = String.Empty
    '' Nom de la colonne libelle à trouver dans Source.m_Table
    Private m_Colonne_Libelle As String = String.Empty
    ''Colonne où sont stockées les couleurs
    Private m_Code_Couleur As String = String.Empty
    '' Table de localisation des couleurs et labels
    Private m_Code_Localisation As String = String.Empty
    ''Code ou sont stockés les libellés
    Private m_Code_Libelle As String = String.Empty
    '' Titre du Picker
    Private m_TitrePicker As String = String.Empty
    '' Filtre de base à utiliser avec le picker
    Private m_Filtre_Permanent As String = String.Empty
    '' Contrôle possède une zone cliquable
    Private m_blnSelectionnable As Boolean = False
    '' La boite du code a-t-elle le focus
    Private m_blnFocusCode As Boolean = False
    '' La boite du libellé a-t-elle le focus
    Private m_blnFocusLibelle As Boolean = False
    '' Le contrôle est-il cliqué ?
    Private m_blnSelectionner As Boolean = False
    '' Libellé seul sans les controles ?
    Private m_blnLibelleSeul As Boolean = False
    '' Gestion auto de la coche lors d'un changement
    Private m_blnAutoCheck As Boolean = False
    ''
    Private m_blnAffichage_Couleur As Boolean = False
    '' Liste des filtres additionnels
    Private m_Filtres As New SortedList(Of Integer, CodeLib)
    ''' <summary>
    ''' SortedList keyed by the filter code, so ChargerPicker hands the filters to the picker in
    ''' ascending code order; adding an existing code replaces the entry.
    ''' </summary>
    Private m_FiltresX As New SortedList(Of Integer, CodLibFilter)
    '' le controle est-il actif
    Private m_blnActive As Boolean = False
    ''
    Private blnRowExisteCodeLibelle As Boolean = False
    '' Image du bouton Selection
    Private m_Image_Defaut As Image = Nothing
    '' Zone ou s'affiche l'image
    Private m_longueur_LibelleBox As Integer = 150
    '' Couleur du champs
    Private m_Couleur As Color = Color.White
    '' Libellé du label
    Private m_Libelle_Texte As String = String.Empty
    '' Couleur d'arrière plan du control s'il est sélectionné
    Private m_BackColor_Selection As Color = Color.LightSkyBlue
    '' Couleur d'arrrière plan du control s'il n'est pas sélectionné ou s'il n'a pas le focus
    Private m_BackColor_NoFocus As Color = SystemColors.Control
    '' Zone dans laquelle le libellé sera affiché
    Private m_ZoneAffichageLibelleBox As Rectangle = New Rectangle(0, 2, 150, 18)
    'Code actuellement affiché
    Private m_strCode_Ancien As String = String.Empty
    '' L'état de sélection est en cours de modification
    Private m_blnIsModified As Boolean = False
    '' Le bouton radio a été cliqué
    Private m_blnRdbClicked As Boolean
    '' Libellé complémentaire pour mode libellé seul
    Private m_strLibelle_Complementaire As String

    ''' <summary>
    ''' Created from the control font at construction with a style given as a numeric FontStyle
    ''' value, so later Font changes do not reach it. The Disposed handler disposes whatever font is
    ''' held here, including one assigned through FontLibelleComplementaire.
    ''' </summary>
    Private m_fontLibComplementaire As Font

#End Region

#Region "   Constructeurs"

    ''' <summary>
    ''' Constructeur
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

        ' Must follow InitializeComponent because it assigns colours to cmb_Code, which has to
        ' exist by then.
        PersoInitializeComponent()

    End Sub

    Private Sub PersoInitializeComponent()

        ' UserPaint with AllPaintingInWmPaint lets OnPaint draw the label and buttons itself;
        ' double buffering matters because each paint also moves the child boxes.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer Or ControlStyles.UserPaint, True)
        ' NoWrap with EllipsisCharacter keeps the label on one line and cuts text longer than its
        ' zone with an ellipsis.
        m_StringFormat = New System.Drawing.StringFormat()
        m_LabelAlignment = StringAlignment.Near
        With m_StringFormat
            .Alignment = StringAlignment.Near
            .LineAlignment = StringAlignment.Center
            .Trimming = StringTrimming.EllipsisCharacter
            .FormatFlags = StringFormatFlags.NoWrap
        End With

        ' Empty zones make every Contains test in the mouse handlers fail until the first paint
        ' computes real rectangles.
        m_ZoneAffichageLbouton = New Rectangle(0, 0, 0, 0)
        m_ZoneAffichageRbouton = New Rectangle(0, 0, 0, 0)
        m_ZoneAffichageRbouton2 = New Rectangle(0, 0, 0, 0)

        ' couleurs par défaut
        m_BackColor = SystemColors.Window
        m_ForeColor = SystemColors.WindowText
        m_RoBackColor = Color.LemonChiffon
        m_RoForeColor = Color.Black
        m_UnderLineColor = SystemColors.Window

        ' Affectation des couleurs défaut de la box.
        cmb_Code.BackColor = m_BackColor
        ' Only the code box receives these colours; txt_Libelle keeps its own.
        cmb_Code.ForeColor = m_ForeColor

        ' With these defaults, a MinValue of 0 makes negative integers and decimals fail
        ' validation until MinValue is lowered.
        m_DataType = eTextBoxDataType.String
        m_ZeroValue = eTextBoxZero.ZeroYesHide
        m_DecimalDigits = 2
        m_MinValue = 0
        m_MaxValue = Integer.MaxValue

        m_VSColorManager = New VSColorManager()
        ' Captured once, so a culture change after construction is not seen by key filtering or
        ' number conversion.
        m_NumberFormat = System.Globalization.CultureInfo.CurrentCulture.NumberFormat

        m_ReadOnly = False
        ' Overrides the field's True initializer; ChargerLibelle_Couleur enables the left button
        ' only once a typed code matches a row.
        m_LbtnEnabled = False

        m_strLibelle_Complementaire = String.Empty
        ' Derived from the constructor-time font; DessinerLibelle uses it only for the
        ' complementary text in LibelleSeul mode.
        m_fontLibComplementaire = New Font(Me.Font, CType(16, FontStyle))

    End Sub

    ''' <summary>
    ''' Libération des ressources allouées
    ''' </summary>
    ''' <remarks></remarks>
    Public Overloads Sub Dispose()
        ' Only forwards to the base Dispose; resource cleanup happens in the Disposed handler
        ' below.
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Runs once the control is disposed and releases the images, filter lists, drawing helpers and
    ''' font, and detaches the binding handlers.
    ''' </summary>
    Private Sub VsCodeLibellePicker_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed

        ' This also disposes images that were assigned from outside through LbtnImage and
        ' RbtnImage.
        If (m_LbtnImage IsNot Nothing) Then
            m_LbtnImage.Dispose()
        End If

        If (m_RbtnImage IsNot Nothing) Then
            m_RbtnImage.Dispose()
        End If

        If (m_Filtres IsNot Nothing) Then
            m_Filtres.Clear()
            m_Filtres = Nothing
        End If

        If (m_FiltresX IsNot Nothing) Then
            m_FiltresX.Clear()
            m_FiltresX = Nothing
        End If

        If (m_VSColorManager IsNot Nothing) Then
            m_VSColorManager.Dispose()
        End If

        ' The Select mirrors the one in BindData, choosing the Format and Parse pair from the
        ' m_DataType current at disposal time.
        If m_Binding IsNot Nothing Then

            Select Case m_DataType

                Case eTextBoxDataType.Integer

                    RemoveHandler m_Binding.Format, AddressOf txt_Data_IntegerFormat

                    RemoveHandler m_Binding.Parse, AddressOf txt_Data_IntegerParse

                Case eTextBoxDataType.Decimal

                    RemoveHandler m_Binding.Format, AddressOf txt_Data_DoubleFormat

                    RemoveHandler m_Binding.Parse, AddressOf txt_Data_DoubleParse

                Case Else

                    RemoveHandler m_Binding.Format, AddressOf txt_Data_StringFormat

                    RemoveHandler m_Binding.Parse, AddressOf txt_Data_StringParse

            End Select

        End If

        If (m_VSColorManager IsNot Nothing) Then
            m_VSColorManager.Dispose()
        End If

        If (m_StringFormat IsNot Nothing) Then
            m_StringFormat.Dispose()
        End If

        If (m_fontLibComplementaire IsNot Nothing) Then
            m_fontLibComplementaire.Dispose()
        End If

    End Sub

#End Region

#Region "   Dessin du composant"

    ''' <summary>
    ''' Calcul des rapports d'adaptation par rapport au formulaire parent
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CalculateParentAdjustement()
        ' Gives the factors applied to every design-time pixel size (box left and width, libelle
        ' width, gaps, button images) so the layout follows the parent form's scaling; called at
        ' the start of each paint.
        If Not m_Themed Then
            m_ParentAutoScaleRateX = 1.0F
            m_ParentAutoScaleRateY = 1.0F
            Exit Sub
        End If

        ' Without a parent form, or before the form has scale dimensions, no scaling is applied.
        If Me.ParentForm Is Nothing OrElse Me.ParentForm.CurrentAutoScaleDimensions.IsEmpty Then
            m_ParentAutoScaleRateX = 1.0F
            m_ParentAutoScaleRateY = 1.0F
            Exit Sub
        End If

        ' Font mode divides the form's current font dimensions by a 6 by 13 base; dimensions of 7
        ' by 15 give X ≈ 1.167 and Y ≈ 1.154.
        If Me.ParentForm.AutoScaleMode = AutoScaleMode.Font Then
            m_ParentAutoScaleRateX = Me.ParentForm.CurrentAutoScaleDimensions.Width / 6.0F
            m_ParentAutoScaleRateY = Me.ParentForm.CurrentAutoScaleDimensions.Height / 13.0F
            Exit Sub
        End If

        ' Dpi mode divides by 96; a 120 dpi form gives 1.25 on both axes.
        If Me.ParentForm.AutoScaleMode = AutoScaleMode.Dpi Then
            m_ParentAutoScaleRateX = Me.ParentForm.CurrentAutoScaleDimensions.Width / 96.0F
            m_ParentAutoScaleRateY = Me.ParentForm.CurrentAutoScaleDimensions.Height / 96.0F
            Exit Sub
        End If

        ' Any other AutoScaleMode, such as None or Inherit, leaves the layout unscaled.
        m_ParentAutoScaleRateX = 1.0F
        m_ParentAutoScaleRateY = 1.0F
    End Sub

    ''' <summary>
    ''' Chargement des images par défaut des boutons
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChargerImages()
        ' ResourceManager is created lazily, at most once per call, and only when a visible button
        ' has no image yet; hidden buttons get their image reference set to Nothing without
        ' disposing it.
        Dim resManager As ResourceManager = Nothing

        If m_LbtnVisible Then
            If m_LbtnImage Is Nothing Then
                resManager = New ResourceManager("Resources", Me.GetType().Assembly)
                ' The left image is stored as an Icon and converted to a bitmap, after which the
                ' Icon is disposed; a missing resource leaves the left image Nothing, which
                ' DessinerBoutons draws as an outlined rectangle.
                Dim icoBouton As Icon = CType(resManager.GetObject("LeftButton"), Icon)
                If icoBouton Is Nothing Then
                    m_LbtnImage = Nothing
                Else
                    m_LbtnImage = icoBouton.ToBitmap()
                    icoBouton.Dispose()
                End If
            End If
        Else
            m_LbtnImage = Nothing
        End If

        ' The first right image is also needed when the colour swatch keeps the first button's
        ' space, because CalculerZonesRboutons sizes that space from it.
        If m_RbtnVisible OrElse (m_blnAffichage_Couleur AndAlso m_blnKeepRbutton2) Then
            If m_RbtnImage Is Nothing Then
                If resManager Is Nothing Then
                    resManager = New ResourceManager("Resources", Me.GetType().Assembly)
                End If
                m_RbtnImage = CType(resManager.GetObject("RightButton"), Image)
            End If
        Else
            m_RbtnImage = Nothing
        End If

        ' The selection image is only kept in selectable mode; otherwise it is cleared so
        ' CalculerZonesRboutons falls back to a square zone.
        If m_blnSelectionnable Then
            If m_Image_Selection Is Nothing Then
                If resManager Is Nothing Then
                    resManager = New ResourceManager("Resources", Me.GetType().Assembly)
                End If
                m_Image_Selection = CType(resManager.GetObject("SelectionButton"), Image)
            End If
        Else
            m_Image_Selection = Nothing
        End If

        ' Marks images as loaded so OnPaint skips this method until a property setter resets the
        ' flag.
        m_ImageChange = True
    End Sub

    ''' <summary>
    ''' Dessin du libellé
    ''' </summary>
    ''' <param name="g"></param>
    ''' <remarks></remarks>
    Private Sub DessinerLibelle(ByVal g As Graphics)
        ' Paints the label text in the area left of the code box, then in LibelleSeul mode the
        ' complementary text right after the measured label, then the optional underline on the
        ' bottom pixel row. It relies on cmb_Code.Left and m_ZoneAffichageLbouton already set
        ' earlier in the same paint.
        Dim pinceau As SolidBrush
        Dim stylo As Pen
        Dim ptDebut As Point
        Dim ptFin As Point
        ' A copy of the control font, disposed at the end of the method.
        Dim police As New Font(Me.Font, Me.Font.Style)

        If Me.Enabled Then
            pinceau = New SolidBrush(Me.ForeColor)
        Else
            pinceau = New SolidBrush(SystemColors.GrayText)
        End If

        Dim zoneComplement As Rectangle = Nothing

        ' In selectable mode the text starts at x = 20 to leave room for the radio button on the
        ' left.
        With m_ZoneAffichageLibelleBox
            If m_blnSelectionnable Then
                .X = 20
                .Y = 0
            Else
                .X = 0
                If cmb_Code.Multiline Then
                    .Y = 2
                Else
                    .Y = 0
                End If
            End If

            ' The label area ends at the code box, minus the left button and a 3 pixel gap when
            ' that button is shown: code box left 120 and a 16 pixel button give a width of 101.
            If m_LbtnVisible Then
                .Width = cmb_Code.Left - m_ZoneAffichageLbouton.Width - 3
            Else
                .Width = cmb_Code.Left
            End If
            .Height = Me.Height
        End With

        m_StringFormat.Alignment = m_LabelAlignment
        ' Multiline boxes align text to the top, single-line boxes centre it vertically.
        If cmb_Code.Multiline Then
            m_StringFormat.LineAlignment = StringAlignment.Near
        Else
            m_StringFormat.LineAlignment = StringAlignment.Center
        End If

        g.DrawString(m_strLabelText, police, pinceau, m_ZoneAffichageLibelleBox, m_StringFormat)
        pinceau.Dispose()

        ' The complementary text starts 10 pixels after the label's measured width: a label
        ' measuring 80.4 pixels with zone X of 20 places it at CInt(110.4) = 110, with a width of
        ' its own measured width plus 10.
        If m_blnLibelleSeul Then
            Dim tailleLibelle As SizeF = g.MeasureString(m_strLabelText, police, Me.Width)
            Dim tailleComplement As SizeF = g.MeasureString(m_strLibelle_Complementaire, police, Me.Width)

            If Me.Enabled Then
                pinceau = New SolidBrush(Me.ForeColor)
            Else
                pinceau = New SolidBrush(SystemColors.GrayText)
            End If

            zoneComplement = New Rectangle(CInt(tailleLibelle.Width + 10.0F + m_ZoneAffichageLibelleBox.X), 0, CInt(tailleComplement.Width + 10.0F), Me.Height)
            g.DrawString(m_strLibelle_Complementaire, m_fontLibComplementaire, pinceau, zoneComplement, m_StringFormat)
            pinceau.Dispose()
        End If

        ' The underline runs from the label zone's left edge to the right edge of the
        ' complementary text when one is shown, otherwise to the label zone's width, at y = Height
        ' - 1.
        If m_LabelUnderLine Then
            ptDebut = New Point(m_ZoneAffichageLibelleBox.Left, Me.Height - 1)
            If m_blnLibelleSeul AndAlso Not String.IsNullOrEmpty(m_strLibelle_Complementaire) Then
                ptFin = New Point(zoneComplement.Right, Me.Height - 1)
            Else
                ptFin = New Point(m_ZoneAffichageLibelleBox.Width, Me.Height - 1)
            End If
            stylo = New Pen(m_UnderLineColor)
            g.DrawLine(stylo, ptDebut, ptFin)
            stylo.Dispose()
        End If

        police.Dispose()
    End Sub

    ''' <summary>
    ''' Positionnement des boites de code et de libellé
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PositionnerControles()
        ' Places the radio button, code box and libelle box; runs after CalculerZonesRboutons
        ' because it reads the right zone widths to keep room for the buttons at the right edge.
        rdb_Affichage.Top = 0
        rdb_Affichage.Visible = m_blnSelectionnable

        ' LibelleSeul mode hides both boxes and clears the first right zone, leaving only the
        ' radio button, which the LibelleSeul setter widened to the whole control.
        If m_blnLibelleSeul Then
            rdb_Affichage.Text = String.Empty
            cmb_Code.Visible = False
            txt_Libelle.Visible = False
            m_ZoneAffichageRbouton = Rectangle.Empty
            Exit Sub
        End If

        rdb_Affichage.Text = String.Empty
        cmb_Code.Visible = True
        txt_Libelle.Visible = True
        ' The code box takes the control's font at every paint.
        cmb_Code.Font = Me.Font
        cmb_Code.Top = 0
        txt_Libelle.Top = 0

        Dim intLargeurBoutons As Integer
        ' All design sizes are scaled by the X rate; BoxWidth 100 with a 1.25 rate gives a 125
        ' pixel box.
        Dim intPosBox As Integer = CInt(m_BoxLeft * m_ParentAutoScaleRateX)
        Dim intLargeurBox As Integer = CInt(m_BoxWidth * m_ParentAutoScaleRateX)
        Dim intLargeurLibelle As Integer = CInt(m_longueur_LibelleBox * m_ParentAutoScaleRateX)
        Dim intEcartBoutons As Integer = CInt(m_intSizeBetRBtns * m_ParentAutoScaleRateX)
        ' Fixed 12 pixel gap between the code box and the libelle box, before scaling.
        Dim intEcart As Integer = CInt(12.0F * m_ParentAutoScaleRateX)

        ' The width reserved at the right follows the same branches as CalculerZonesRboutons: both
        ' right zones plus 3 pixels and the gap, only the second zone plus 3, only the first
        ' button plus 3, or nothing.
        If m_blnAffichage_Couleur OrElse m_blnSelectionnable Then
            If m_RbtnVisible OrElse m_blnKeepRbutton2 Then
                intLargeurBoutons = m_ZoneAffichageRbouton.Width + 3 + m_ZoneAffichageRbouton2.Width + intEcartBoutons
            Else
                intLargeurBoutons = m_ZoneAffichageRbouton2.Width + 3
            End If
        ElseIf m_RbtnVisible Then
            intLargeurBoutons = m_ZoneAffichageRbouton.Width + 3
        Else
            intLargeurBoutons = 0
        End If

        cmb_Code.Width = intLargeurBox

        ' Left-anchored layout: with Width 400, box at 10 and 100 wide, the libelle box starts at
        ' 122; with 40 pixels of buttons its width is Min(150, 400 - 122 - 40) = 150.
        If m_BoxLeft > -1 Then
            cmb_Code.Left = intPosBox
            txt_Libelle.Left = cmb_Code.Right + intEcart
            txt_Libelle.Width = Math.Min(intLargeurLibelle, Me.Width - txt_Libelle.Left - intLargeurBoutons)
            Exit Sub
        End If

        ' Right-anchored layout: with Width 400, libelle width 150 and 20 pixels of buttons, the
        ' libelle box starts at 230 and the code box at 230 - 100 - 12 = 118.
        txt_Libelle.Width = intLargeurLibelle
        txt_Libelle.Left = Me.Width - intLargeurLibelle - intLargeurBoutons
        cmb_Code.Left = txt_Libelle.Left - intLargeurBox - intEcart
    End Sub

    ''' <summary>
    ''' Calcul de la zone du bouton gauche
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CalculerZoneLbouton()
        ' The left button sits just left of the code box with a 3 pixel gap, sized from its image
        ' or as a square of Height - 2, scaled on each axis. Height 20 with a 16 pixel image gives
        ' Y = (20 - 16) \ 2 - 1 = 1.
        If m_LbtnVisible Then
            Dim taille As Size
            If m_LbtnImage Is Nothing Then
                taille = New Size(Me.Height - 2, Me.Height - 2)
            Else
                taille = m_LbtnImage.Size
            End If

            taille.Width = CInt(taille.Width * m_ParentAutoScaleRateX)
            taille.Height = CInt(taille.Height * m_ParentAutoScaleRateY)

            m_ZoneAffichageLbouton.X = cmb_Code.Left - taille.Width - 3
            If cmb_Code.Multiline Then
                m_ZoneAffichageLbouton.Y = 2
            Else
                m_ZoneAffichageLbouton.Y = (Me.Height - taille.Height) \ 2 - 1
            End If
            m_ZoneAffichageLbouton.Width = taille.Width
            m_ZoneAffichageLbouton.Height = taille.Height
            Exit Sub
        End If

        ' A hidden left button gets an empty zone, so hit tests against it fail.
        m_ZoneAffichageLbouton = New Rectangle(0, 0, 0, 0)
    End Sub

    ''' <summary>
    ''' Calcul des zones des boutons droits
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CalculerZonesRboutons()
        ' Computes the first right button zone and the second zone (selection image or colour
        ' swatch) in one of three layouts: colour or selectable mode with both zones, that mode
        ' with only the second zone, or a plain first button. Zones are placed either after the
        ' libelle box (BoxLeft set) or against the right edge.
        Dim tailleR1 As Size
        Dim tailleR2 As Size
        Dim intPosBox As Integer
        Dim intLargeurBox As Integer
        Dim intLargeurLibelle As Integer
        Dim intEcartBoutons As Integer
        Dim intEcart As Integer = CInt(12.0F * m_ParentAutoScaleRateX)
        Dim intLargeurBoutons As Integer

        If m_blnAffichage_Couleur OrElse m_blnSelectionnable Then
            If m_RbtnVisible OrElse m_blnKeepRbutton2 Then
                If m_RbtnImage Is Nothing Then
                    tailleR1 = New Size(Me.Height - 2, Me.Height - 2)
                Else
                    tailleR1 = m_RbtnImage.Size
                End If

                ' The selection image only sizes the second zone in selectable mode; otherwise a
                ' square of Height - 2 is used.
                If Not m_blnSelectionnable OrElse m_Image_Selection Is Nothing Then
                    tailleR2 = New Size(Me.Height - 2, Me.Height - 2)
                Else
                    tailleR2 = m_Image_Selection.Size
                End If

                tailleR1.Width = CInt(tailleR1.Width * m_ParentAutoScaleRateX)
                tailleR1.Height = CInt(tailleR1.Height * m_ParentAutoScaleRateY)
                tailleR2.Width = CInt(tailleR2.Width * m_ParentAutoScaleRateX)
                tailleR2.Height = CInt(tailleR2.Height * m_ParentAutoScaleRateY)

                intLargeurBox = CInt(m_BoxWidth * m_ParentAutoScaleRateX)
                intEcartBoutons = CInt(m_intSizeBetRBtns * m_ParentAutoScaleRateX)

                ' Left-anchored trace at scale 1: box at 10 and 100 wide, two 18 pixel zones and a
                ' gap of 6 make 45 pixels of buttons; with Width 400 the libelle is Min(150, 400 -
                ' 10 - 45 - 12 - 100) = 150, the first zone at 275 and the second at 275 + 18 + 6
                ' = 299.
                If m_BoxLeft > -1 Then
                    intPosBox = CInt(m_BoxLeft * m_ParentAutoScaleRateX)
                    intLargeurBoutons = tailleR1.Width + 3 + tailleR2.Width + intEcartBoutons
                    intLargeurLibelle = CInt(Math.Min(m_longueur_LibelleBox * m_ParentAutoScaleRateX, CSng(Me.Width - intPosBox - intLargeurBoutons - intEcart - intLargeurBox)))
                    m_ZoneAffichageRbouton.X = intPosBox + intLargeurBox + intEcart + intLargeurLibelle + 3
                    m_ZoneAffichageRbouton2.X = m_ZoneAffichageRbouton.X + tailleR1.Width + intEcartBoutons
                Else
                    ' Right-anchored trace: Width 400, two 18 pixel zones and a gap of 6 put the
                    ' first zone at 357 and the second at 381, one pixel from the edge.
                    m_ZoneAffichageRbouton.X = Me.Width - tailleR1.Width - tailleR2.Width - 1 - intEcartBoutons
                    m_ZoneAffichageRbouton2.X = Me.Width - tailleR2.Width - 1
                End If

                If cmb_Code.Multiline Then
                    m_ZoneAffichageRbouton.Y = 2
                    m_ZoneAffichageRbouton2.Y = 2
                Else
                    m_ZoneAffichageRbouton.Y = (Me.Height - tailleR1.Height) \ 2 - 1
                    m_ZoneAffichageRbouton2.Y = (Me.Height - tailleR2.Height) \ 2 - 1
                End If

                m_ZoneAffichageRbouton.Width = tailleR1.Width
                m_ZoneAffichageRbouton.Height = tailleR1.Height
                m_ZoneAffichageRbouton2.Width = tailleR2.Width
                m_ZoneAffichageRbouton2.Height = tailleR2.Height
                Exit Sub
            End If

            ' Without the first button, the second zone alone takes the position the first button
            ' would have had.
            If Not m_blnSelectionnable OrElse m_Image_Selection Is Nothing Then
                tailleR1 = New Size(Me.Height - 2, Me.Height - 2)
            Else
                tailleR1 = m_Image_Selection.Size
            End If

            tailleR1.Width = CInt(tailleR1.Width * m_ParentAutoScaleRateX)
            tailleR1.Height = CInt(tailleR1.Height * m_ParentAutoScaleRateY)

            intLargeurBox = CInt(m_BoxWidth * m_ParentAutoScaleRateX)

            If m_BoxLeft > -1 Then
                intPosBox = CInt(m_BoxLeft * m_ParentAutoScaleRateX)
                intLargeurBoutons = tailleR1.Width + 3
                intLargeurLibelle = CInt(Math.Min(m_longueur_LibelleBox * m_ParentAutoScaleRateX, CSng(Me.Width - intPosBox - intLargeurBoutons - intEcart - intLargeurBox)))
                m_ZoneAffichageRbouton2.X = intPosBox + intLargeurBox + intEcart + intLargeurLibelle + 3
            Else
                m_ZoneAffichageRbouton2.X = Me.Width - tailleR1.Width - 1
            End If

            If cmb_Code.Multiline Then
                m_ZoneAffichageRbouton2.Y = 2
            Else
                m_ZoneAffichageRbouton2.Y = (Me.Height - tailleR1.Height) \ 2 - 1
            End If

            m_ZoneAffichageRbouton2.Width = tailleR1.Width
            m_ZoneAffichageRbouton2.Height = tailleR1.Height
            Exit Sub
        End If

        ' A plain first right button with neither colour nor selection mode; the second zone is
        ' not touched in this branch.
        If m_RbtnVisible Then
            If m_RbtnImage Is Nothing Then
                tailleR1 = New Size(Me.Height - 2, Me.Height - 2)
            Else
                tailleR1 = m_RbtnImage.Size
            End If

            tailleR1.Width = CInt(tailleR1.Width * m_ParentAutoScaleRateX)
            tailleR1.Height = CInt(tailleR1.Height * m_ParentAutoScaleRateY)

            If m_BoxLeft > -1 Then
                intPosBox = CInt(m_BoxLeft * m_ParentAutoScaleRateX)
                intLargeurBoutons = tailleR1.Width + 3
                intLargeurBox = CInt(Math.Min(m_BoxWidth * m_ParentAutoScaleRateX, CSng(Me.Width - intPosBox - intLargeurBoutons)))
                intLargeurBoutons = tailleR1.Width + 3
                intLargeurLibelle = CInt(Math.Min(m_longueur_LibelleBox * m_ParentAutoScaleRateX, CSng(Me.Width - intPosBox - intLargeurBoutons - intEcart - intLargeurBox)))
                m_ZoneAffichageRbouton.X = intPosBox + intLargeurBox + intEcart + intLargeurLibelle + 3
            Else
                m_ZoneAffichageRbouton.X = Me.Width - tailleR1.Width - 1
            End If

            If cmb_Code.Multiline Then
                m_ZoneAffichageRbouton.Y = 2
            Else
                m_ZoneAffichageRbouton.Y = (Me.Height - tailleR1.Height) \ 2 - 1
            End If

            m_ZoneAffichageRbouton.Width = tailleR1.Width
            m_ZoneAffichageRbouton.Height = tailleR1.Height
            Exit Sub
        End If

        ' Neither mode nor a visible right button: both zones become empty so nothing is drawn or
        ' hit there.
        m_ZoneAffichageRbouton = New Rectangle(0, 0, 0, 0)
        m_ZoneAffichageRbouton2 = New Rectangle(0, 0, 0, 0)
    End Sub

    ''' <summary>
    ''' Dessin des boutons
    ''' </summary>
    ''' <param name="g"></param>
    ''' <remarks></remarks>
    Private Sub DessinerBoutons(ByVal g As Graphics)
        ' A button without an image is drawn as a black outline of its zone; with an image, the
        ' pushed highlight is drawn underneath and a disabled button is drawn greyed by the colour
        ' manager.
        Dim stylo As Pen

        If m_LbtnVisible Then
            If m_LbtnImage Is Nothing Then
                stylo = New Pen(Color.Black, 1.0F)
                g.DrawRectangle(stylo, m_ZoneAffichageLbouton)
                stylo.Dispose()
            Else
                If m_LbtnIsDown Then
                    m_VSColorManager.DrawButtonHighlight(g, m_ZoneAffichageLbouton, False, VSColorManager.HighlightMode.Pushed)
                End If
                If m_LbtnEnabled Then
                    g.DrawImage(m_LbtnImage, m_ZoneAffichageLbouton, New Rectangle(0, 0, m_LbtnImage.Width, m_LbtnImage.Height), GraphicsUnit.Pixel)
                Else
                    m_VSColorManager.DrawImageDisabled(g, m_LbtnImage, m_ZoneAffichageLbouton, Me.BackColor)
                End If
            End If
        End If

        If m_RbtnVisible Then
            If m_RbtnImage Is Nothing Then
                stylo = New Pen(Color.Black, 1.0F)
                g.DrawRectangle(stylo, m_ZoneAffichageRbouton)
                stylo.Dispose()
            Else
                If m_RbtnIsDown Then
                    m_VSColorManager.DrawButtonHighlight(g, m_ZoneAffichageRbouton, False, VSColorManager.HighlightMode.Pushed)
                End If
                If m_RbtnEnabled Then
                    g.DrawImage(m_RbtnImage, m_ZoneAffichageRbouton, New Rectangle(0, 0, m_RbtnImage.Width, m_RbtnImage.Height), GraphicsUnit.Pixel)
                Else
                    m_VSColorManager.DrawImageDisabled(g, m_RbtnImage, m_ZoneAffichageRbouton, Me.BackColor)
                End If
            End If
        End If

        ' The selection image takes the second zone and the method returns, so the colour swatch
        ' is never drawn while the control is selected.
        If m_blnSelectionnable AndAlso m_blnSelectionner Then
            If m_Image_Selection Is Nothing Then
                stylo = New Pen(Color.Black, 1.0F)
                g.DrawRectangle(stylo, m_ZoneAffichageRbouton2)
                stylo.Dispose()
                Exit Sub
            End If
            g.DrawImage(m_Image_Selection, m_ZoneAffichageRbouton2, New Rectangle(0, 0, m_Image_Selection.Width, m_Image_Selection.Height), GraphicsUnit.Pixel)
            Exit Sub
        End If

        ' White and Empty both mean no colour. The swatch is a fixed 20 by 20 square at the second
        ' zone's x minus 1, not scaled; the border is drawn at 19 by 19 so the one-pixel pen stays
        ' on the filled area.
        If m_blnAffichage_Couleur AndAlso Not (m_Couleur = Color.White) AndAlso Not (m_Couleur = Color.Empty) Then
            Dim pinceau As New SolidBrush(m_Couleur)
            Dim styloCadre As New Pen(Color.FromArgb(100, 100, 100))
            Dim zoneCouleur As Rectangle
            zoneCouleur = Nothing
            zoneCouleur.X = m_ZoneAffichageRbouton2.X - 1
            zoneCouleur.Y = 0
            zoneCouleur.Width = 20
            zoneCouleur.Height = 20
            g.FillRectangle(pinceau, zoneCouleur)
            zoneCouleur.Width = 19
            zoneCouleur.Height = 19
            g.DrawRectangle(styloCadre, zoneCouleur)
            pinceau.Dispose()
            styloCadre.Dispose()
        End If
    End Sub

#End Region

#Region "Methodes spécifiques"

    ''' <summary>
    ''' Runs from the BoxDataType setter and lazily whenever m_FormatReady is False, which the
    ''' DecimalDigits, ThousandsVisible and unit setters cause. The Integer case only clears the
    ''' regex and keeps m_CultureInfoName as it was.
    ''' </summary>
    Private Sub CreateExpression()
        ' Création de l'expression régulière suivant le type de la donnée
        Select Case m_DataType

            Case eTextBoxDataType.Integer
                m_RegexNumeric = Nothing

            Case eTextBoxDataType.Decimal
                m_RegexNumeric = Nothing

                ' With DecimalDigits = 2 the pattern is "#,##0.00" when ThousandsVisible is set,
                ' and "0.00" otherwise.
                If m_ThousandsVisible Then
                    m_CultureInfoName = "#,##0" & If(m_DecimalDigits > 0, "." & New String("0"c, m_DecimalDigits), "")
                Else
                    m_CultureInfoName = "0" & If(m_DecimalDigits > 0, "." & New String("0"c, m_DecimalDigits), "")
                End If

                ' Units are quoted so their characters are taken literally and not as format
                ' specifiers. RightUnit kg gives 0.00 "kg".
                If m_LeftUnit.Length > 0 Then
                    m_CultureInfoName = ControlChars.Quote & m_LeftUnit & ControlChars.Quote & " " & m_CultureInfoName
                End If

                If m_RightUnit.Length > 0 Then
                    m_CultureInfoName = m_CultureInfoName & " " & ControlChars.Quote & m_RightUnit & ControlChars.Quote
                End If

                ' The three sections are positive;negative;zero. An explicit negative section
                ' drops the automatic minus sign, so "-" is written in. Zero prints as 0
                ' without units. Example: 0.00 "kg";-0.00 "kg";0.
                m_CultureInfoName = m_CultureInfoName & ";-" & m_CultureInfoName & ";0"

            Case eTextBoxDataType.MinTimeSpan
                ' Every part of the pattern is optional: days as digits then J and a blank, hours
                ' as digits then H, minutes as digits then M, case-insensitive. "2j 3h15m" matches
                ' with d = 2, h = 3, m = 15.
                m_RegexNumeric = (New Regex("((?<d>[0-9]*)J\s)*((?<h>[0-9]*)H)*((?<m>[0-9]*)M)*", RegexOptions.IgnoreCase))
                m_CultureInfoName = ""

            Case Else
                m_RegexNumeric = Nothing
                m_CultureInfoName = ""

        End Select

        m_FormatReady = True

    End Sub

    ''' <summary>
    '''   Format an integer value and return it as a string
    ''' </summary>
    ''' <param name="Value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IntegerToString(ByVal Value As Long) As String
        ' "N0" uses the culture's group separator, e.g. 1234567 gives "1,234,567" in en-US;
        ' StringToInteger accepts that separator back through AllowThousands.
        Return Value.ToString("N0")
    End Function

    ''' <summary>
    '''   Format a double value and return it as a string
    ''' </summary>
    ''' <param name="Value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function DoubleToString(ByVal Value As Double) As String
        ' Group separators are turned into plain spaces, so 1234.5 with 2 digits gives "1,234.50"
        ' and then "1 234.50" in en-US; StringToDouble undoes the swap.
        Return Value.ToString("N" & DecimalDigits.ToString).Replace(m_NumberFormat.NumberGroupSeparator, " ")
    End Function

    ''' <summary>
    '''   Convert a string value to an integer
    ''' </summary>
    ''' <param name="TextValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function StringToInteger(ByVal TextValue As String) As Long

        ' Nothing and empty text give 0; a parse failure or Long overflow also gives 0, so bad
        ' text and "0" cannot be told apart here. No decimal point is allowed, so "12.5" gives 0.
        If TextValue Is Nothing Then
            Return 0

        ElseIf TextValue.Length = 0 Then
            Return 0

        Else

            Try
                Return Long.Parse(TextValue, Globalization.NumberStyles.AllowLeadingSign Or Globalization.NumberStyles.AllowThousands)
            Catch
                Return 0

            End Try

        End If

    End Function

    ''' <summary>
    '''   Convert a string value to a Double value
    ''' </summary>
    ''' <param name="TextValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function StringToDouble(ByVal TextValue As String) As Double

        If TextValue Is Nothing Then
            Return 0.0#

        ElseIf TextValue.Length = 0 Then
            Return 0.0#

        Else
            ' A double-quote character is read as the decimal separator, e.g. 12"5 becomes 12.5
            ' where the separator is a period.
            TextValue = TextValue.Replace(ControlChars.Quote, m_NumberFormat.NumberDecimalSeparator)
            ' Plain spaces written by DoubleToString are read as the group separator.
            TextValue = TextValue.Replace(" ", m_NumberFormat.NumberGroupSeparator)

            Try
                ' Any parse failure yields 0, the same as empty text.
                Return Double.Parse(TextValue, Globalization.NumberStyles.AllowLeadingSign Or Globalization.NumberStyles.AllowDecimalPoint Or Globalization.NumberStyles.AllowThousands)
            Catch
                Return 0.0#

            End Try

        End If

    End Function

    ''' <summary>
    '''   Transfert de données depuis le control vers la valeur de la donnée
    ''' </summary>
    ''' <param name="p_Text"></param>
    ''' <remarks></remarks>
    Private Sub CtrlToData(ByVal p_Text As String)
        ' Numeric types have their units removed before conversion; other types store the text as
        ' typed.
        Select Case m_DataType
            Case eTextBoxDataType.Integer
                CtrlToData_Integer(ValiderSignes(p_Text))

            Case eTextBoxDataType.Decimal
                CtrlToData_Double(ValiderSignes(p_Text))

            Case Else
                CtrlToData_String(p_Text)

        End Select
    End Sub

    ''' <summary>
    '''   Transfert d'une valeur entière depuis le control vers la donnée
    ''' </summary>
    ''' <param name="p_Text"></param>
    ''' <remarks></remarks>
    Private Sub CtrlToData_Integer(ByVal p_Text As String)
        ' Typed text is parsed and reformatted: with RightUnit kg, "1234 kg" becomes "1234", then
        ' 1234, then "1,234" in en-US. ZeroEmptyYes keeps empty as empty, every other zero mode
        ' turns empty into "0". BoxText is assigned only on change, so redisplay and binding
        ' writes follow real changes.
        Dim newInteger As Long
        Dim newString As String

        If m_ZeroValue = eTextBoxZero.ZeroEmptyYes Then
            If p_Text.Length = 0 Then
                newString = ""
            Else
                newInteger = StringToInteger(p_Text)
                newString = IntegerToString(newInteger)
            End If
        Else
            newInteger = StringToInteger(p_Text)
            newString = IntegerToString(newInteger)
        End If

        If _BoxText <> newString Then
            BoxText = newString
        End If
    End Sub

    ''' <summary>
    '''   Transfert d'une valeur double depuis le control vers la donnée
    ''' </summary>
    ''' <param name="p_Text"></param>
    ''' <remarks></remarks>
    Private Sub CtrlToData_Double(ByVal p_Text As String)
        ' Same normalisation for decimals: "1234.5" with 2 digits becomes "1 234.50" in en-US, the
        ' spaced form StringToDouble reads back.
        Dim newDouble As Double
        Dim newString As String

        If m_ZeroValue = eTextBoxZero.ZeroEmptyYes Then
            If p_Text.Length = 0 Then
                newString = ""
            Else
                newDouble = StringToDouble(p_Text)
                newString = DoubleToString(newDouble)
            End If
        Else
            newDouble = StringToDouble(p_Text)
            newString = DoubleToString(newDouble)
        End If

        If _BoxText <> newString Then
            BoxText = newString
        End If
    End Sub

    ''' <summary>
    '''   Affichage dans la boite
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CtrlToData_String(ByVal p_strTexte As String)
        ' Aucun formattage de la data valeur donnée
        If Not _BoxText = p_strTexte Then
            ' Assignation de la valeur vers le controle
            BoxText = p_strTexte
            ' Texte du libellé 
            txt_Libelle.Text = m_Libelle_Texte
        End If
    End Sub

    ''' <summary>
    '''   Validation spéciale pour les caractères spéciaux inhérents au type de donnée.
    '''   Retire de la valeur saisie tout caractère inadapté au type de données
    ''' </summary>
    ''' <param name="p_Text"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ValiderSignes(ByVal p_Text As String) As String
        ' Units are removed wherever they occur, then the text is trimmed: "kg 12 kg" becomes
        ' "12".
        If LeftUnit.Length > 0 Then p_Text = p_Text.Replace(LeftUnit, "")
        If RightUnit.Length > 0 Then p_Text = p_Text.Replace(RightUnit, "")

        p_Text = p_Text.Trim()
        Return p_Text
    End Function

#End Region

#Region "   Méthodes Virtuelles"

    ''' <summary>
    '''   Affichage dans la boite par défaut
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub f_Afficher_Valeur()
        ' Redisplays the stored _BoxText in the code box according to the data type and copies
        ' m_Libelle_Texte into the libelle box, then forces an immediate repaint of the control
        ' and its children. Called by the BoxText setter, SetCode, SetLibelle, Cancel, Escape and
        ' after validation.
        If IsDBNull(Me._BoxText) Then
            cmb_Code.Text = String.Empty
            txt_Libelle.Text = String.Empty
        Else
            Select Case m_DataType
                Case eTextBoxDataType.Integer
                    ChargerEntier()

                Case eTextBoxDataType.Decimal
                    ChargerDecimal()

                Case eTextBoxDataType.MinTimeSpan
                    ChargerMinTimeSpan()

                ' Writing the same text back raises TextChanged for String data, where
                ' CtrlToData_String finds it equal to _BoxText and stops, which keeps the BoxText
                ' setter and TextChanged from looping.
                Case Else
                    cmb_Code.Text = Me._BoxText

            End Select
            txt_Libelle.Text = m_Libelle_Texte
        End If
        Invalidate(True)
        Refresh()
    End Sub

#Region "   Entier"
    ''' <summary>
    '''   Envois la valeur entière de la donnée vers le control
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChargerEntier()
        ' With ZeroEmptyYes an empty stored value stays empty instead of being shown as 0.
        If m_ZeroValue = eTextBoxZero.ZeroEmptyYes Then
            If _BoxText.Length = 0 Then
                ' Le contrôle est égal à vide."" (ou Null)
                cmb_Code.Text = ""
                Exit Sub
            End If
        End If
        ' Récupération de la valeur
        Dim newInteger As Long = StringToInteger(_BoxText)
        ' Reformattage du controle
        If Not m_FormatReady Then
            CreateExpression()
        End If

        If newInteger = 0 AndAlso m_ZeroValue = eTextBoxZero.ZeroYesHide Then
            cmb_Code.Text = ""
            Exit Sub
        End If
        ' m_CultureInfoName may still be empty for integers, in which case Format gives the
        ' number's general form.
        cmb_Code.Text = Format(newInteger, m_CultureInfoName)
    End Sub

#End Region

#Region "   Decimal"
    ''' <summary>
    '''   Transfert la valeur décimale de la donnée vers le controle
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChargerDecimal()
        ' _BoxText holds the spaced form from DoubleToString; StringToDouble turns "1 234.50" back
        ' into 1234.5, which the format "0.00" then shows as "1234.50".
        If m_ZeroValue = eTextBoxZero.ZeroEmptyYes Then
            If _BoxText.Length = 0 Then
                ' Le contrôle est égal à vide."" (ou Null)
                cmb_Code.Text = ""
                Exit Sub
            End If
        End If
        ' Récupération de la valeur
        Dim newDecimal As Double = StringToDouble(_BoxText)
        ' Reformattage du control
        If Not m_FormatReady Then
            CreateExpression()
        End If

        If newDecimal = 0.0# AndAlso m_ZeroValue = eTextBoxZero.ZeroYesHide Then
            cmb_Code.Text = ""
            Exit Sub
        End If
        ' With ThousandsVisible and RightUnit kg the format is #,##0.00 "kg";-#,##0.00 "kg";0, so
        ' 1234.5 shows as 1,234.50 kg and zero as a bare 0.
        cmb_Code.Text = Format(newDecimal, m_CultureInfoName)

    End Sub
#End Region

#Region "   Time"
    ''' <summary>
    ''' Transfert la donnée d'un type timespan vers le control
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChargerMinTimeSpan()
        ' The regex is built here if needed, since it exists only after CreateExpression has run
        ' for this type.
        If Not m_FormatReady Then
            CreateExpression()
        End If

        ' Récupération de la valeur
        Dim ts_Temps As System.TimeSpan
        Dim jourMatch As Integer
        Dim heureMatch As Integer
        Dim minMatch As Integer
        Dim minTimeAffich As Decimal

        ' ----------------------------
        ' On efface les extentions
        ' et convertit le tout en minutes
        ' ----------------------------
        Dim TimeVal As String = Me._BoxText.ToLower.Replace("jours", "j").Replace("jour", "j").Replace("heures", "h").Replace("heure", "h").Replace("minutes", "").Replace("minute", "")

        ' The long forms are mapped first, "jours" before "jour" so the plural does not leave a
        ' stray s. Match returns the first match, which can be empty at position 0: text starting
        ' with a blank, such as " 2h", yields zero.
        Dim Matchcollection As System.Text.RegularExpressions.Match = m_RegexNumeric.Match(TimeVal)

        ' Val returns 0 for an empty group, so a missing part counts as zero.
        jourMatch = CType(Val(Matchcollection.Groups("d").Value), Integer)

        heureMatch = CType(Val(Matchcollection.Groups("h").Value), Integer)

        minMatch = CType(Val(Matchcollection.Groups("m").Value), Integer)
        ' Everything is converted to minutes: "2j 3h15m" gives 2 × 1440 + 3 × 60 + 15 = 3075.
        minTimeAffich = (jourMatch * 1440) + (heureMatch * 60) + minMatch

        ' ------------------------------
        ' On traite selon si c'est zero
        ' ------------------------------
        If minTimeAffich = 0 AndAlso m_ZeroValue = eTextBoxZero.ZeroYesHide Then
            cmb_Code.Text = ""
            Exit Sub
        End If

        ' On range les minutes
        ts_Temps = TimeSpan.FromMinutes(minTimeAffich)
        ' Days are folded into hours and never shown: 3075 minutes give 51 hours and "51H15M", and
        ' 1500 minutes give "25H00M".
        heureMatch = (ts_Temps.Days * 24) + ts_Temps.Hours
        If heureMatch > 0 Then
            cmb_Code.Text = heureMatch & "H" & ts_Temps.Minutes.ToString.PadLeft(2, "0"c) & "M"
            Exit Sub
        End If
        ' Under one hour only minutes are shown, without padding: 45 gives "45M".
        cmb_Code.Text = ts_Temps.Minutes & "M"
    End Sub

#End Region

    ''' <summary>
    '''   Valide la saisie par défaut
    ''' </summary>
    ''' <param name="p_Text"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overridable Function f_Valider_Saisie(ByVal p_Text As String) As Boolean
        ' Returns False after showing a message box and selecting the faulty text; string and
        ' other types always pass because ValiderSigne accepts anything. Called from the Text and
        ' SelectedText setters, Enter, Validating and the button mouse-ups.
        Select Case m_DataType
            Case eTextBoxDataType.Integer

                Return ValiderEntier(ValiderSignes(p_Text))

            Case eTextBoxDataType.Decimal

                Return ValiderDecimal(ValiderSignes(p_Text))

            Case Else
                Return ValiderSigne(ValiderSignes(p_Text))

        End Select
    End Function

#End Region

#Region "   Validation De Saisie"

    ''' <summary>
    '''   Valide la saisie d'un entier
    ''' </summary>
    ''' <param name="p_Text"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ValiderEntier(ByVal p_Text As String) As Boolean
        ' Récupération de la valeur
        Dim newInteger As Long

        ' Empty text counts as zero and then follows the zero rule below.
        If p_Text.Length = 0 Then
            newInteger = 0

        Else
            ' Si le texte n'est pas un nombre entier...
            Try
                ' A failed parse reports through message 1, the same min/max message used for
                ' out-of-range values.
                newInteger = Long.Parse(p_Text, Globalization.NumberStyles.AllowLeadingSign Or Globalization.NumberStyles.AllowThousands)
            Catch
                ' Mettre en évidence le texte fautif
                cmb_Code.Select(0, cmb_Code.Text.Length)
                AfficheErreurSaisie(1)
                Return False
            End Try

        End If

        ' Under ZeroYesHide zero is refused, so with the default settings both "" and "0" fail
        ' integer validation. Under the other modes zero skips the range check, so MinValue 5
        ' still accepts 0.
        If newInteger = 0 Then
            If m_ZeroValue = eTextBoxZero.ZeroYesHide Then
                ' Mettre en évidence le texte fautif
                cmb_Code.Select(0, cmb_Code.Text.Length)
                AfficheErreurSaisie(1)
                Return False
            End If

            Return True
        End If

        ' Vérifie si la valeur est dans la plage
        If newInteger < m_MinValue Or newInteger > m_MaxValue Then
            ' Mettre en évidence le texte fautif
            cmb_Code.Select(0, cmb_Code.Text.Length)
            ' Bounds are inclusive: with MinValue 1 and MaxValue 100, both 1 and 100 pass and 101
            ' fails.
            AfficheErreurSaisie(1)
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    '''   Valide la saisie d'un décimal
    ''' </summary>
    ''' <param name="p_Text"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ValiderDecimal(ByVal p_Text As String) As Boolean
        ' Récupération de la valeur
        Dim newDouble As Double

        If p_Text.Length = 0 Then
            newDouble = 0.0#

        Else
            ' Si le texte n'est pas un nombre décimal...
            Try
                ' Same rules as ValiderEntier for decimals, parsed with the culture's decimal and
                ' group separators.
                newDouble = Double.Parse(p_Text, Globalization.NumberStyles.AllowLeadingSign Or Globalization.NumberStyles.AllowDecimalPoint Or Globalization.NumberStyles.AllowThousands)
            Catch
                ' Mettre en évidence le texte fautif
                cmb_Code.Select(0, cmb_Code.Text.Length)
                AfficheErreurSaisie(1)
                Return False
            End Try

        End If

        If newDouble = 0.0# Then
            If m_ZeroValue = eTextBoxZero.ZeroYesHide Then
                ' Mettre en évidence le texte fautif
                cmb_Code.Select(0, cmb_Code.Text.Length)
                AfficheErreurSaisie(1)
                Return False
            End If

            Return True
        End If

        ' Vérifie si la valeur est dans la plage
        If newDouble < m_MinValue Or newDouble > m_MaxValue Then
            ' Mettre en évidence le texte fautif
            cmb_Code.Select(0, cmb_Code.Text.Length)
            ' Doubles are compared to the Integer bounds, so with MaxValue 100 the value 100.5 is
            ' refused.
            AfficheErreurSaisie(1)
            Return False

        End If

        Return True

    End Function

    ''' <summary>
    '''   Valide la saisie
    ''' </summary>
    ''' <param name="p_Text"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ValiderSigne(ByVal p_Text As String) As Boolean

        ' Accepts any text for string and unlisted data types.
        Return True

    End Function

#Region "   Message d'erreur"
    ''' <summary>
    ''' Afficher les message d'erreurs
    ''' </summary>
    ''' <param name="p_intType"></param>
    ''' <remarks></remarks>
    Private Sub AfficheErreurSaisie(ByVal p_intType As Integer)
        Dim msg As String

        ' Code 1 fills the %2 and %3 placeholders of Msg_MinMax with the bounds formatted by
        ' m_CultureInfoName: with format 0.00;-0.00;0, MinValue 0 and MaxValue 100 give "0" and
        ' "100.00", since zero uses the third section. Other codes show Msg_IncorrectValue or the
        ' built-in text.
        Select Case p_intType

            Case 1
                ' Valeur hors plage ou incorrecte
                If m_strMsg_MinMax.Length > 0 Then
                    msg = m_strMsg_MinMax.Replace("%2", m_MinValue.ToString(m_CultureInfoName))
                    msg = msg.Replace("%3", m_MaxValue.ToString(m_CultureInfoName))
                Else
                    msg = "La valeur doit être comprise entre " & m_MinValue.ToString(m_CultureInfoName) & " et " & m_MaxValue.ToString(m_CultureInfoName) & "."
                End If

            Case Else
                If m_strMsg_BadValue.Length > 0 Then
                    msg = m_strMsg_BadValue
                Else
                    msg = "Cette valeur est incorrecte."
                End If

        End Select

        ' The message box title is the control's label text.
        MsgBox(msg, MsgBoxStyle.Exclamation, LabelText)

    End Sub

#End Region

#End Region

#Region "Custom Properties"
#Region "   Box"
    ''' <summary>
    ''' Gets or sets the current text in the TextBox.
    ''' </summary>
    ''' <value></value>
    ''' <remarks>
    ''' Note this hides the base class definition
    ''' </remarks>
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public Overloads Property Text() As String
        Get
            ' Returns the displayed text of the code box, not the stored _BoxText. The setter runs
            ' f_Valider_Saisie, which can show a message box, then CtrlToData normalises and
            ' stores the value; data binding assigns through this setter too.
            Return cmb_Code.Text
        End Get
        Set(ByVal Value As String)
            f_Valider_Saisie(Value)
            CtrlToData(Value)
        End Set
    End Property

    ''' <summary>
    ''' Contiens la valeur présentée dans le composé.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Bindable(True), Category("Box"), DefaultValue(""), Description("La valeur contenue dans ce controle.")> _
    Public Property BoxText() As String
        Get
            Return _BoxText
        End Get
        Set(ByVal Value As String)
            ' The binding uses DataSourceUpdateMode.Never, so this WriteValue is the only path by
            ' which a new value reaches the data source.
            _BoxText = Value
            f_Afficher_Valeur()
            If m_Binding IsNot Nothing Then
                m_Binding.WriteValue()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the Position Left du control .
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("Box"), DefaultValue(-1), Description("Position gauche de la partie 'boite' du controle.")> _
    Public Property BoxLeft() As Integer
        Get
            Return m_BoxLeft
        End Get
        Set(ByVal Value As Integer)
            ' No layout work happens here; the next OnPaint recomputes positions from this value.
            m_BoxLeft = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    '''   Gets or sets the largeur de la boite.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("Box"), DefaultValue(100), Description("Largeur de la partie 'boite' du controle.")> _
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
    ''' Retourne ou définit la longueur du libelle.
    ''' </summary>
    ''' <value>valeur integer</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue(150)> _
    Public Property LibelleBoxText_Width() As Integer
        Get
            ' Unscaled width of the libelle box; the left-anchored layout may shrink it to fit
            ' before the right buttons.
            Return m_longueur_LibelleBox
        End Get
        Set(ByVal Value As Integer)
            m_longueur_LibelleBox = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Retourne ou définit l'état de l'autoscaling
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("Box"), DefaultValue(True), Description("Active ou non la mise à l'échelle automatique par rapport aux propriétés d'affichage de l'ordinateur.")> _
    Public Property Autoscaling() As Boolean
        Get
            Return m_Themed
        End Get
        Set(ByVal Value As Boolean)
            m_Themed = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the current type de la bordure.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <Category("Box"), DefaultValue(GetType(BorderStyle), "FixedSingle"), Description("Style de la bordure du controle.")> _
    Public Overloads Property BorderStyle() As BorderStyle
        Get
            ' Applies to both boxes; the getter reports the code box only.
            Return cmb_Code.BorderStyle
        End Get
        Set(ByVal Value As BorderStyle)
            cmb_Code.BorderStyle = Value
            txt_Libelle.BorderStyle = Value
            Invalidate()
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public Property SelectionStart() As Integer
        Get
            Return cmb_Code.SelectionStart
        End Get
        Set(ByVal value As Integer)
            cmb_Code.SelectionStart = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public Property SelectionLength() As Integer
        Get
            Return cmb_Code.SelectionLength
        End Get
        Set(ByVal value As Integer)
            cmb_Code.SelectionLength = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public Property SelectedText() As String
        Get
            Return cmb_Code.SelectedText
        End Get
        Set(ByVal Value As String)
            ' f_Valider_Saisie receives the inserted fragment Value, not the resulting full text
            ' of the box.
            cmb_Code.SelectedText = Value
            f_Valider_Saisie(Value)
        End Set
    End Property

    <Category("Box"), DefaultValue(GetType(HorizontalAlignment), "Left"), Description("Alignement horizontal du texte.")> _
    Public Property TextAlign() As HorizontalAlignment
        Get
            Return cmb_Code.TextAlign
        End Get
        Set(ByVal value As HorizontalAlignment)
            cmb_Code.TextAlign = value
            Invalidate()
        End Set
    End Property

    <Category("Box"), DefaultValue(False), Description("Autorise ou non la saisie d'un texte sur plusieurs lignes.")> _
    Public Property Multiline() As Boolean
        Get
            ' When True the code box is stretched to the control height at each paint and the
            ' label and buttons align to the top; when False the control height snaps to the box
            ' height.
            Return cmb_Code.Multiline
        End Get
        Set(ByVal Value As Boolean)
            cmb_Code.Multiline = Value
            Invalidate()
        End Set
    End Property

    <Category("Box"), DefaultValue(GetType(ScrollBars), "None"), Description("Barres de défilement en multiligne.")> _
    Public Property Scrollbars() As ScrollBars
        Get
            Return cmb_Code.ScrollBars
        End Get
        Set(ByVal Value As ScrollBars)
            cmb_Code.ScrollBars = Value
        End Set
    End Property

    <Category("Box"), DefaultValue(ControlChars.NullChar), Description("Caractère à afficher pour la saisie d'un mot de passe.")> _
    Public Property PasswordChar() As Char
        Get
            Return cmb_Code.PasswordChar
        End Get
        Set(ByVal Value As Char)
            cmb_Code.PasswordChar = Value
            Invalidate()
        End Set
    End Property

    <Category("Box"), DefaultValue(GetType(CharacterCasing), "Normal"), Description("Transformation automatique des caractères en majuscules ou en minuscules.")> _
    Public Property CharacterCasing() As CharacterCasing
        Get
            Return Me.cmb_Code.CharacterCasing
        End Get
        Set(ByVal Value As CharacterCasing)
            cmb_Code.CharacterCasing = Value
        End Set
    End Property

    <Category("Box"), DefaultValue(32767), Description("Longueur maximale du texte saisi (tous types de données).")> _
    Public Property MaxLength() As Integer
        Get
            Return Me.cmb_Code.MaxLength
        End Get
        Set(ByVal value As Integer)
            Me.cmb_Code.MaxLength = value
        End Set
    End Property

    <Category("Box"), DefaultValue(2), Description("Nombre de chiffres après la virgule (type décimal).")> _
    Public Property DecimalDigits() As Integer
        Get
            Return m_DecimalDigits
        End Get
        Set(ByVal Value As Integer)
            ' Values outside 0..10 become 0: assigning 12 gives 0 decimals. Resetting
            ' m_FormatReady makes the next paint rebuild the display format.
            If Value >= 0 And Value <= 10 Then
                m_DecimalDigits = Value
            Else
                m_DecimalDigits = 0
            End If
            m_FormatReady = False
        End Set
    End Property

    <Category("Box"), DefaultValue(GetType(eTextBoxZero), "ZeroYesHide"), Description("Indique le comportement de la valeur zéro (Type décimal ou entier).")> _
    Public Property ZeroValue() As eTextBoxZero
        Get
            Return m_ZeroValue
        End Get
        Set(ByVal Value As eTextBoxZero)
            ' Takes effect at the next display or validation; the display format does not depend
            ' on it.
            m_ZeroValue = Value
        End Set
    End Property

    <Category("Box"), DefaultValue(False), Description("Indique s'il faut afficher le caractère de séparation des milliers (Type décimal ou entier).")> _
    Public Property ThousandsVisible() As Boolean
        Get
            Return m_ThousandsVisible
        End Get
        Set(ByVal Value As Boolean)
            ' Changes the decimal display format, rebuilt at the next paint or display.
            m_ThousandsVisible = Value
            m_FormatReady = False
        End Set
    End Property

    <Category("Box"), Localizable(True), DefaultValue(""), Description("Texte de l'unité à ajouter à gauche de la valeur (Type décimal ou entier.")> _
    Public Property LeftUnit() As String
        Get
            Return m_LeftUnit
        End Get
        Set(ByVal Value As String)
            ' Changes both the display format and what ValiderSignes removes before parsing.
            m_LeftUnit = Value
            m_FormatReady = False
        End Set
    End Property

    <Category("Box"), Localizable(True), DefaultValue(""), Description("Texte de l'unité à ajouter à droite de la valeur (Type décimal ou entier.")> _
    Public Property RightUnit() As String
        Get
            Return m_RightUnit
        End Get
        Set(ByVal Value As String)
            m_RightUnit = Value
            m_FormatReady = False
        End Set
    End Property

    <Category("Box"), DefaultValue(GetType(eTextBoxDataType), "String"), Description("Type de données de la valeur contenue dans ce controle.")> _
    Public Property BoxDataType() As eTextBoxDataType
        Get
            Return m_DataType
        End Get
        Set(ByVal Value As eTextBoxDataType)
            ' The format and regex are rebuilt at once. BindData reads m_DataType, so the type in
            ' force when BindData is called decides which Format and Parse handlers are attached.
            m_DataType = Value
            CreateExpression()
        End Set
    End Property

    <Category("Box"), DefaultValue(0), Description("Valeur minimale autorisée en saisie (type décimal ou entier).")> _
    Public Property MinValue() As Integer
        Get
            Return m_MinValue
        End Get
        Set(ByVal Value As Integer)
            ' Used by validation as an inclusive lower bound and by SetValue as a clamp for
            ' non-zero values.
            m_MinValue = Value
        End Set
    End Property

    <Category("Box"), DefaultValue(2147483647), Description("Valeur maximale autorisée en saisie (type décimal ou entier).")> _
    Public Property MaxValue() As Integer
        Get
            Return m_MaxValue
        End Get
        Set(ByVal Value As Integer)
            m_MaxValue = Value
        End Set
    End Property

    <Category("Box"), DefaultValue(False), Description("indique si la valeur est en lecture seule.")> _
    Public Property [ReadOnly]() As Boolean
        Get
            Return m_ReadOnly
        End Get
        Set(ByVal value As Boolean)
            ' Read-only removes the control from tab selection, swaps to the read-only colours and
            ' attaches a copy-only context menu labelled with Msg_Copy or "Copier "; each True
            ' assignment disposes the previous menu and builds a new one. False restores the
            ' editable colours and removes the menu.
            m_ReadOnly = value
            ' Rendre le control sélectionnable
            SetStyle(ControlStyles.Selectable, Not value)
            If value Then
                ' Control maintenant en lecture seule
                cmb_Code.BackColor = m_RoBackColor
                cmb_Code.ForeColor = m_RoForeColor
                If m_PickerMenu IsNot Nothing Then
                    m_PickerMenu.Dispose()
                End If
                m_PickerMenu = New ContextMenuStrip
                If m_strMsg_Copy.Length > 0 Then
                    m_PickerMenu.Items.Add(m_strMsg_Copy, Nothing, AddressOf intCopyText)
                Else
                    m_PickerMenu.Items.Add("Copier ", Nothing, AddressOf intCopyText)
                End If

                cmb_Code.ContextMenuStrip = m_PickerMenu
            Else
                ' control maintenant modifiable
                cmb_Code.BackColor = m_BackColor
                cmb_Code.ForeColor = m_ForeColor
                cmb_Code.ContextMenuStrip = Nothing
            End If
        End Set
    End Property
#End Region

#Region "   Libellé"
    ''' <summary>
    ''' Gets or sets the Chaine du texte affichée dans le libelle.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("Libellé"), Localizable(True), DefaultValue(""), Description("Texte du libellé devant la boite de saisie de la valeur.")> _
    Public Property LabelText() As String
        Get
            Return m_strLabelText
        End Get
        Set(ByVal Value As String)
            ' The label is painted, not hosted in a child control, so an Invalidate is enough.
            m_strLabelText = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the soulignement ou non du Label.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("Libellé"), DefaultValue(True), Description("Indique si le libellé doit être souligné.")> _
    Public Property LabelUnderLine() As Boolean
        Get
            Return m_LabelUnderLine
        End Get
        Set(ByVal Value As Boolean)
            m_LabelUnderLine = Value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the Alignement du Text dans le label.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("Libellé"), DefaultValue(GetType(StringAlignment), "Near"), Description("Alignement horizontal du libellé.")> _
    Public Property LabelAlignment() As StringAlignment
        Get
            Return m_LabelAlignment
        End Get
        Set(ByVal Value As StringAlignment)
            m_LabelAlignment = Value
            Invalidate()
        End Set
    End Property

#End Region

#Region "   Couleurs"
    ''' <summary>
    ''' Couleur d'arrière-plan de la boite de saisie.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <Category("Couleurs"), DefaultValue(GetType(Color), "Window"), Description("Indique la couleur d'arrière-plan de la boite de saisie.")> _
    Public Property BoxBackColor() As Color
        Get
            Return m_BackColor
        End Get
        Set(ByVal Value As Color)
            ' Stored in every case, but applied to the box only when editable;
            ' ChargerLibelle_Couleur also assigns Salmon or White here, overriding a designer
            ' colour after each lookup.
            m_BackColor = Value
            If m_ReadOnly = True Then
                Exit Property
            End If
            cmb_Code.BackColor = Value
        End Set
    End Property

    <Category("Couleurs"), DefaultValue(GetType(Color), "WindowText"), Description("Indique la couleur du texte de la valeur dans la boite de saisie.")>
    Public Property BoxForeColor() As Color
        Get
            Return m_ForeColor
        End Get
        Set(ByVal Value As Color)
            ' Stored always, applied only while editable; leaving read-only restores it.
            m_ForeColor = Value
            If m_ReadOnly = True Then
                Exit Property
            End If
            cmb_Code.ForeColor = Value
        End Set
    End Property

    <Category("Couleurs"), DefaultValue(GetType(Color), "LemonChiffon"), Description("Indique la couleur d'arrière-plan de la boite de saisie lorsque le controle est en lecture seule.")>
    Public Property BoxRoBackColor() As Color
        Get
            Return m_RoBackColor
        End Get
        Set(ByVal Value As Color)
            ' Applied at once only while the control is read-only; otherwise kept for the next
            ' switch.
            m_RoBackColor = Value
            If m_ReadOnly = True Then
                cmb_Code.BackColor = Value
            End If
        End Set
    End Property

    <Category("Couleurs"), DefaultValue(GetType(Color), "Black"), Description("Indique la couleur du texte de la valeur dans la boite de saisie lorsque le controle est en lecture seule.")>
    Public Property BoxRoForeColor() As Color
        Get
            Return m_RoForeColor
        End Get
        Set(ByVal Value As Color)
            m_RoForeColor = Value
            If m_ReadOnly = True Then
                cmb_Code.ForeColor = Value
            End If
        End Set
    End Property

    <Category("Couleurs"), DefaultValue(GetType(Color), "Window"), Description("Indique la couleur de la ligne sous le libellé.")> _
    Public Property LineColor() As Color
        Get
            Return m_UnderLineColor
        End Get
        Set(ByVal Value As Color)
            m_UnderLineColor = Value
            Invalidate()
        End Set
    End Property

#End Region

#Region "   Boutons"

    ''' <summary>
    ''' Donne ou retourne l'image associée au bouton gauche
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <Category("Boutons"), DefaultValue(GetType(Image), "nothing"), Description("Image du bouton gauche.")> _
    Public Property LbtnImage() As Image
        Get
            Return m_LbtnImage
        End Get
        Set(ByVal Value As Image)
            ' ChargerImages keeps an assigned image but replaces it with Nothing while LbtnVisible
            ' is False, so an image set on a hidden button is dropped at the next paint.
            m_LbtnImage = Value
            m_ImageChange = False
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Donne ou retourne l'image associée au bouton droit
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <Category("Boutons"), DefaultValue(GetType(Image), "nothing"), Description("Image du bouton droit.")> _
    Public Property RbtnImage() As Image
        Get
            Return m_RbtnImage
        End Get
        Set(ByVal Value As Image)
            ' Kept at the next paint only if RbtnVisible is True, or colour display with
            ' KeepRbtnSpace is on; otherwise ChargerImages clears it.
            m_RbtnImage = Value
            m_ImageChange = False
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Conserve l'espace du premier bouton droit
    ''' cela permet un décalage de la position du deuxième bouton droit
    ''' </summary>
    ''' <value>Détermine si l'on conserve l'espace du bouton ou non</value>
    ''' <remarks></remarks>
    <Category("Boutons"), DefaultValue(False), Description("Indique si l'espace du premier bouton droit est conservé.")> _
    Public Property KeepRbtnSpace() As Boolean
        Get
            Return m_blnKeepRbutton2
        End Get
        Set(ByVal Value As Boolean)
            ' Affects both the reserved width in PositionnerControles and the zone computation in
            ' CalculerZonesRboutons.
            m_blnKeepRbutton2 = Value
            m_ImageChange = False
            Invalidate()
        End Set
    End Property

    <Category("Boutons"), DefaultValue(False), Description("Indique si le bouton gauche doit etre visible.")> _
    Public Property LbtnVisible() As Boolean
        Get
            Return m_LbtnVisible
        End Get
        Set(ByVal Value As Boolean)
            m_LbtnVisible = Value
            m_ImageChange = False
            Invalidate()
        End Set
    End Property

    <Category("Boutons"), DefaultValue(False), Description("Indique si le bouton droit doit etre visible.")> _
    Public Property RbtnVisible() As Boolean
        Get
            Return m_RbtnVisible
        End Get
        Set(ByVal Value As Boolean)
            m_RbtnVisible = Value
            m_ImageChange = False
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Retourne ou définit la distance entre les 2 boutons droits
    ''' </summary>
    ''' <value>Valeur integer</value>
    ''' <returns></returns>
    ''' <remarks>la valeur par defaut est de 6</remarks>
    <Category("Boutons"), DefaultValue(6), Description("Distance entre les deux boutons droits.")> _
    Public Property SizeBetweenRightButtons() As Integer
        Get
            Return m_intSizeBetRBtns
        End Get
        Set(ByVal Value As Integer)
            m_intSizeBetRBtns = Value
            Invalidate()
        End Set
    End Property

    <Category("Boutons"), DefaultValue(True), Description("Indique si le bouton gauche doit etre Enabled.")> _
    Public Property LbtnEnabled() As Boolean
        Get
            Return m_LbtnEnabled
        End Get
        Set(ByVal Value As Boolean)
            ' ChargerLibelle_Couleur also writes the field directly, so the next code lookup
            ' overrides a value set here.
            m_LbtnEnabled = Value
            m_ImageChange = False
            Invalidate()
        End Set
    End Property

    <Category("Boutons"), DefaultValue(True), Description("Indique si le bouton droit doit etre Enabled.")> _
    Public Property RbtnEnabled() As Boolean
        Get
            Return m_RbtnEnabled
        End Get
        Set(ByVal Value As Boolean)
            m_RbtnEnabled = Value
            m_ImageChange = False
            Invalidate()
        End Set
    End Property

#End Region

    ''' <summary>
    ''' permet de gérer le tooltip
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public Property ToolTip() As ToolTip
        Get
            Return m_ToolTip
        End Get
        Set(ByVal Value As ToolTip)
            m_ToolTip = Value
        End Set
    End Property

    ''' <summary>
    '''   Determine if the data entry has passed validation checks
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>
    ''' This can be used to obtain the current status of the data entry validation at the 
    '''   time it is called.   No events are tied to this attribute and the status is automatically 
    '''   maintained by the control.
    ''' </remarks>
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property DataEntryValidated() As Boolean
        Get
            ' Becomes False when validation of the code box starts and True only in Validated, so
            ' it stays False after a cancelled validation.
            Return m_DataEntryValidated
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the Message d'erreur lorsque la valeur entrée n'est pas du type attendu
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public Shared Property Msg_IncorrectValue() As String
        Get
            Return m_strMsg_BadValue
        End Get
        Set(ByVal Value As String)
            ' Shared by all instances; an empty string selects the built-in French text.
            m_strMsg_BadValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the message donnée lorsque la valeur entrée n'est pas comprise entre minim et maxim
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public Shared Property Msg_MinMax() As String
        Get
            Return m_strMsg_MinMax
        End Get
        Set(ByVal Value As String)
            m_strMsg_MinMax = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the Nom du menu contextuel de copie
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public Shared Property Msg_Copy() As String
        Get
            Return m_strMsg_Copy
        End Get
        Set(ByVal Value As String)
            ' Read only when ReadOnly becomes True, so existing copy menus keep the text they were
            ' built with.
            m_strMsg_Copy = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the SelectOnFocus
    ''' Flag permettant de contrôler ou pas la sélection des données lors de la prise du focus.
    ''' </summary>
    ''' <value></value>
    ''' <remarks>defaut false</remarks>
    <Category("Box"), DefaultValue(False), Description("Flag permettant de selectionner la cellule lorsqu'elle possède le focus.")> _
    Public Property SelectOnFocus() As Boolean
        Get
            Return m_SelectOnFocus
        End Get
        Set(ByVal Value As Boolean)
            m_SelectOnFocus = Value
        End Set
    End Property

#Region "   Picker"

    <Browsable(False), DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public Property Value() As [Object]
        Get
            ' The getter returns an Integer, a Decimal or the raw _BoxText string according to the
            ' data type; the setter converts through the private SetValue(Object).
            Return ConstruireValeur()
        End Get
        Set(ByVal Value As [Object])
            SetValue(Value)
        End Set
    End Property

#Region "   Données"

    ''' <summary>
    ''' Retourne ou définit la source des données (includes tables)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Source() As DataSet
        Get
            Return m_DS_Source
        End Get
        Set(ByVal value As DataSet)
            ' The DataSet searched by ChargerLibelle_Couleur and handed to the picker as its list
            ' of codes.
            m_DS_Source = value
        End Set
    End Property

    ''' <summary>
    ''' Retourne ou défini le nom de la table contenant les données
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue("")>
    Public Property Table() As String
        Get
            Return m_Table
        End Get
        Set(ByVal value As String)
            ' Name passed to Tables(...) for the lookup and to the picker as the table name.
            m_Table = value
        End Set
    End Property

    ''' <summary>
    ''' Retourne ou définit le nom de la colonne du code
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue("")>
    Public Property Colonne_Code() As String
        Get
            Return m_Colonne_Code
        End Get
        Set(ByVal value As String)
            ' Inserted unquoted into the DataTable.Select expression built by
            ' ChargerLibelle_Couleur.
            m_Colonne_Code = value
        End Set
    End Property

    ''' <summary>
    ''' Retourne ou définit le nom de la colonne du libellé
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue("")>
    Public Property Colonne_Libelle() As String
        Get
            Return m_Colonne_Libelle
        End Get
        Set(ByVal value As String)
            ' When blank, a successful lookup leaves the libelle text unchanged.
            m_Colonne_Libelle = value
        End Set
    End Property

    ''' <summary>
    ''' Retourne ou définit le code de localisation
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DefaultValue("_#0000")>
    Public Property Code_Localisation() As String
        Get
            Return m_Code_Localisation
        End Get
        Set(ByVal value As String)
            m_Code_Localisation = value
        End Set
    End Property

#End Region

#Region "   Libellé"

    ''' <summary>
    ''' Retourne ou définit le libellé à afficher à gauche de la box
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Label_Texte() As String
        Get
            Return m_strLabelText
        End Get
        Set(ByVal value As String)
            ' In LibelleSeul mode the text goes to the radio button instead of the painted label;
            ' the getter always returns the painted label text.
            If m_blnLibelleSeul Then
                Me.rdb_Affichage.Text = value
            Else
                m_strLabelText = value
            End If
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Retourne ou définit le picker
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Picker() As IfrmPickerCodeLib
        Get
            Return m_Picker
        End Get
        Set(ByVal value As IfrmPickerCodeLib)
            ' The same picker object serves every call of ChargerPicker, which feeds it the
            ' options and filters again each time.
            m_Picker = value
        End Set
    End Property

    ''' <summary>
    ''' Retourne ou définit le titre du picker
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TitrePicker() As String
        Get
            Return m_TitrePicker
        End Get
        Set(ByVal value As String)
            m_TitrePicker = value
        End Set
    End Property

    ''' <summary>
    ''' Retourne ou définit le filtre permanent du picker 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Filtre_Permanent() As String
        Get
            Return m_Filtre_Permanent
        End Get
        Set(ByVal value As String)
            ' A DataTable.Select expression ANDed before the code condition in the lookup and used
            ' as the picker's base grid filter.
            m_Filtre_Permanent = value
        End Set
    End Property

    ''' <summary>
    ''' Retourne ou définit si le picker possède une zone cliquable
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Selectionnable() As Boolean
        Get
            Return m_blnSelectionnable
        End Get
        Set(ByVal value As Boolean)
            ' Shows the radio button at the next paint, shifts the label to x = 20 and lets the
            ' selection image take the second right zone.
            m_blnSelectionnable = value
            Me.m_ImageChange = False
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Retourne ou définit la coche automatique lors de la prise du focus
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AutoCheck() As Boolean
        Get
            Return m_blnAutoCheck
        End Get
        Set(ByVal value As Boolean)
            ' When True, focusing or clicking either box, or releasing the mouse over the label,
            ' checks the radio button and so selects this control.
            m_blnAutoCheck = value
        End Set
    End Property

    ''' <summary>
    ''' Retourne ou définit si le picker est sélectionné
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Selectionner() As Boolean
        Get
            Return m_blnSelectionner
        End Get
        Set(ByVal value As Boolean)
            ' Ignored unless Selectionnable is True, and acts only on an actual change; selecting
            ' also deselects VsCodeLibellePicker siblings.
            If m_blnSelectionnable Then
                If m_blnSelectionner <> value Then
                    SelectionnerControl(value)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Retourne ou définit l'image associée au deuxième bouton droit
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <Category("Boutons"), DefaultValue(GetType(Image), "nothing"), Description("Image du deuxième bouton droit.")> _
    Public Property Image_Selection() As Image
        Get
            Return Me.m_Image_Selection
        End Get
        Set(ByVal value As Image)
            m_Image_Selection = value
            Me.m_ImageChange = False
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Retourne ou définit la police de caractère pour libellé complémentaire
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Cela permet de spécifier la police de caractère du libellé complémentaire</remarks>
    <Category("Libellé"), DefaultValue(""), Description("Police de caractère du libellé complémentaire")> _
    Public Property FontLibelleComplementaire() As Font
        Get
            Return Me.m_fontLibComplementaire
        End Get
        Set(ByVal value As Font)
            ' The previous font is not disposed here; the one held at disposal time is disposed by
            ' the Disposed handler.
            m_fontLibComplementaire = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Retourne ou définit si le controle picker affiche uniquement le libellé
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Cela permet d'utiliser le control comme un radio agrandi</remarks>
    Public Property LibelleSeul() As Boolean
        Get
            Return m_blnLibelleSeul
        End Get
        Set(ByVal value As Boolean)
            ' True widens the radio button to the control width minus 3 and the next paint hides
            ' both boxes; False shrinks it back to 13 pixels at the top.
            m_blnLibelleSeul = value
            If value Then
                Me.rdb_Affichage.Width = Me.Width - 3
            Else
                Me.rdb_Affichage.Top = 0
                Me.rdb_Affichage.Width = 13
            End If
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Retourne ou définit le libellé complémentaire qui sera affiché uniquement en mode libellé seul
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Category("Libellé"), DefaultValue(""), Description("Libellé complémentaire affiché uniquement avec le mode libellé seul")> _
    Public Property Label_Complementaire() As String
        Get
            Return m_strLibelle_Complementaire
        End Get
        Set(ByVal value As String)
            ' Drawn only in LibelleSeul mode, in m_fontLibComplementaire, after the measured
            ' label.
            m_strLibelle_Complementaire = value

            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Retourne ou définit si la box est colorée
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Affiche_Couleur() As Boolean
        Get
            Return m_blnAffichage_Couleur
        End Get
        Set(ByVal value As Boolean)
            ' Changes which layout CalculerZonesRboutons and PositionnerControles use and enables
            ' the swatch in DessinerBoutons.
            m_blnAffichage_Couleur = value

            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Retourne ou définit la couleur d'affichage
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Couleur() As Color
        Get
            Return m_Couleur
        End Get
        Set(ByVal value As Color)
            ' White and Empty draw no swatch; the next code lookup overwrites this value.
            m_Couleur = value
            Me.Invalidate()
        End Set
    End Property

    Public Property Couleur_Selection() As Color
        Get
            Return m_BackColor_Selection
        End Get
        Set(ByVal value As Color)
            ' Applied by ColorerSelection as the whole control's back colour while selected.
            m_BackColor_Selection = value
            Me.Invalidate()
        End Set
    End Property

    Public Property Couleur_Fond() As Color
        Get
            Return m_BackColor_NoFocus
        End Get
        Set(ByVal value As Color)
            ' Applied by ColorerSelection on deselection when neither box has focus; there is no
            ' Invalidate because it only takes effect then.
            m_BackColor_NoFocus = value
        End Set
    End Property

    Public Property Nom_Colonne_Couleur() As String
        Get
            ' Column whose value is converted to Int32 and read as ARGB by Color.FromArgb: -65536
            ' gives opaque red (A 255, R 255, G 0, B 0).
            Return Me.m_Code_Couleur
        End Get
        Set(ByVal value As String)
            Me.m_Code_Couleur = value
        End Set
    End Property

#End Region

#End Region
#End Region

#Region "Custom Methods"
#Region "   Methodes Publiques"

    ''' <summary>
    '''   Liaison de données sur la valeur du contrôle
    ''' </summary>
    ''' <param name="DataSource"></param>
    ''' <param name="DataMember"></param>
    ''' <remarks></remarks>
    Public Sub BindData(ByVal DataSource As Object, ByVal DataMember As String)
        ' Binds the Text property with formatting enabled and DataSourceUpdateMode.Never, so the
        ' source is written only by the BoxText setter. A second call throws, since DataBindings
        ' rejects two bindings on the same property.
        m_Binding = New Binding("Text", DataSource, DataMember, True, DataSourceUpdateMode.Never)
        Me.DataBindings.Add(m_Binding)
        ' Handlers are chosen from the data type at this moment, and the Disposed handler removes
        ' them by the same rule.
        Select Case m_DataType
            Case eTextBoxDataType.Integer
                AddHandler m_Binding.Format, AddressOf txt_Data_IntegerFormat
                AddHandler m_Binding.Parse, AddressOf txt_Data_IntegerParse
            Case eTextBoxDataType.Decimal
                AddHandler m_Binding.Format, AddressOf txt_Data_DoubleFormat
                AddHandler m_Binding.Parse, AddressOf txt_Data_DoubleParse
            Case Else
                AddHandler m_Binding.Format, AddressOf txt_Data_StringFormat
                AddHandler m_Binding.Parse, AddressOf txt_Data_StringParse
        End Select
    End Sub

    ''' <summary>
    ''' Sélectionner tout le texte
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SelectAll()
        ' Does nothing on an empty box.
        If cmb_Code.Text.Length > 0 Then
            cmb_Code.SelectAll()
        End If
    End Sub

    ''' <summary>
    '''   Copier le texte sélectionné vers le presse papier
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Copy()
        If cmb_Code.SelectionLength > 0 Then
            cmb_Code.Copy()
        End If
    End Sub

    ''' <summary>
    '''   Couper le texte sélectionné et le déplacer dans le presse-papier
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Cut()
        If cmb_Code.SelectionLength > 0 Then
            cmb_Code.Cut()
        End If
    End Sub

    ''' <summary>
    '''   Coller le texte du presse-papier dans la box
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Paste()
        ' Pastes only text data and only while editable; pasted text skips the KeyPress filter, so
        ' numeric checks happen at validation.
        If Not m_ReadOnly Then
            ' La box n'est pas en lecture seule.
            ' Si les données dans le presse-papier sont au format texte
            If Clipboard.GetDataObject().GetDataPresent(DataFormats.Text) Then
                cmb_Code.Paste()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copie du texte depuis le menu contextuel en lecture seule
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub intCopyText(ByVal sender As Object, ByVal e As EventArgs)
        ' Copies the selection if any, otherwise the whole text; an empty box copies nothing,
        ' which also avoids Clipboard.SetText refusing an empty string.
        If cmb_Code.SelectionLength > 0 Then
            Clipboard.SetText(cmb_Code.SelectedText)
            Exit Sub
        End If
        If cmb_Code.TextLength > 0 Then
            Clipboard.SetText(cmb_Code.Text)
        End If
    End Sub

    ''' <summary>
    ''' Annuler la modification en cours et réactiver l'ancienne valeur
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Cancel()
        ' Redisplays the stored value over whatever was typed; the stored value itself is left
        ' unchanged.
        f_Afficher_Valeur()
    End Sub

    ''' <summary>
    ''' Redefinition of the new width of the control (inluding all composite controls)
    ''' </summary>
    ''' <param name="p_Width"></param>
    ''' <remarks></remarks>
    Public Sub SetNewWidth(ByVal p_Width As Integer)
        ' Récupération des rapports d'adaptation 
        CalculateParentAdjustement()
        ' Assignation de la largeur
        Me.Width = CInt(p_Width * m_ParentAutoScaleRateX)
    End Sub

#Region "   Gestion Valeurs"
#Region "   Set Value"

    ''' <summary>
    ''' Définition de la valeur du controle selon son type
    ''' </summary>
    ''' <param name="Value"></param>
    ''' <remarks></remarks>
    Private Sub SetValue(ByVal Value As Object)
        ' A conversion failure stores zero: "abc" makes CInt throw and SetValue(0) runs. CInt
        ' rounds halves to even, so 2.5 gives 2; other data types store Value.ToString as is.
        Select Case m_DataType
            Case eTextBoxDataType.Integer

                Try
                    SetValue(CInt(Value))
                Catch
                    SetValue(0)
                End Try

            Case eTextBoxDataType.Decimal

                Try
                    SetValue(CDbl(Value))
                Catch
                    SetValue(0.0)
                End Try

            Case Else
                BoxText = Value.ToString
        End Select

    End Sub

    ''' <summary>
    ''' Définition de la valeur du controle pour le type Integer
    ''' </summary>
    ''' <param name="Value"></param>
    ''' <remarks></remarks>
    Public Sub SetValue(ByVal Value As Integer)
        ' Zero becomes "" under ZeroEmptyYes and "0" otherwise; other values are clamped to
        ' [MinValue, MaxValue] first. With MinValue 0, -5 is clamped to 0 and stored as "0" even
        ' under ZeroEmptyYes, and with MaxValue 100, 150 is stored as "100".
        Dim newTextBoxText As String

        If Value = 0 Then
            If m_ZeroValue = eTextBoxZero.ZeroEmptyYes Then
                newTextBoxText = ""
            Else
                newTextBoxText = IntegerToString(0)
            End If
        Else
            If Value < m_MinValue Then
                Value = m_MinValue

            ElseIf Value > m_MaxValue Then
                Value = m_MaxValue

            End If

            newTextBoxText = IntegerToString(Value)

        End If

        ' Assigning only on change avoids a redisplay and a binding write when the value is the
        ' same.
        If BoxText <> newTextBoxText Then

            BoxText = newTextBoxText

        End If

    End Sub

    ''' <summary>
    ''' Définition de la valeur du controle pour le type décimal
    ''' </summary>
    ''' <param name="Value"></param>
    ''' <remarks></remarks>
    Public Sub SetValue(ByVal Value As Decimal)
        ' Routes through the Double overload, so the same zero, clamping and formatting rules
        ' apply.
        SetValue(Decimal.ToDouble(Value))
    End Sub

    ''' <summary>
    ''' Définition de la valeur du controle pour le type Double
    ''' </summary>
    ''' <param name="Value"></param>
    ''' <remarks></remarks>
    Public Sub SetValue(ByVal Value As Double)
        ' Same rules as the Integer overload: 1234.567 with 2 digits and a large enough MaxValue
        ' is stored as "1 234.57" in en-US.
        Dim newTextBoxText As String

        If Value = 0.0 Then
            If m_ZeroValue = eTextBoxZero.ZeroEmptyYes Then
                newTextBoxText = ""
            Else
                newTextBoxText = DoubleToString(0.0#)
            End If

        Else
            If Value < m_MinValue Then
                Value = m_MinValue

            ElseIf Value > m_MaxValue Then
                Value = m_MaxValue

            End If

            newTextBoxText = DoubleToString(Value)

        End If

        If BoxText <> newTextBoxText Then

            BoxText = newTextBoxText

        End If

    End Sub

#End Region

#Region "   Get Value"

    ''' <summary>
    ''' Retourne la valeur du control selon son type
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ConstruireValeur() As [Object]
        ' String and other data types return the stored text unchanged.
        Select Case m_DataType
            Case eTextBoxDataType.Integer

                Return GetIntegerValue()

            Case eTextBoxDataType.Decimal

                Return GetDecimalValue()

            Case Else

                Return _BoxText

        End Select
    End Function

    ''' <summary>
    ''' Retourne la valeur du control de type Integer
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetIntegerValue() As Integer
        ' Parses as Integer with thousands separators, so "1,234" gives 1234 in en-US; invalid
        ' text or a value beyond the Integer range gives 0.
        If _BoxText Is Nothing Then
            Return 0

        ElseIf _BoxText.Length = 0 Then
            Return 0

        Else

            Try
                Return Integer.Parse(_BoxText, Globalization.NumberStyles.AllowLeadingSign Or Globalization.NumberStyles.AllowThousands)
            Catch
                Return 0

            End Try

        End If

    End Function

    ''' <summary>
    ''' Retourne la valeur du control de type Decimal
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDecimalValue() As Decimal
        ' Only the upper side is clamped: a double above Decimal.MaxValue returns
        ' Decimal.MaxValue.
        Dim newDouble As Double = GetDoubleValue()

        If newDouble > Decimal.MaxValue Then
            Return Decimal.MaxValue
        Else
            Return CDec(newDouble)
        End If

    End Function

    ''' <summary>
    ''' Retourne la valeur du control de type Double
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDoubleValue() As Double
        Return StringToDouble(_BoxText)
    End Function

#End Region

#End Region

#Region "   Methodes Publiques Picker"

    ''' <summary>
    ''' Definir le code du control
    ''' </summary>
    ''' <param name="p_strCode">Valeur du code à definir</param>
    ''' <remarks></remarks>
    Public Sub SetCode(ByVal p_strCode As String)
        ' The stored value, the last-seen code and the box text are set together, so
        ' ChargerLibelle_Couleur sees no change and does not raise Changement_Code for a code set
        ' from code. The lookup runs before the redisplay so the libelle is ready when the boxes
        ' are refreshed.
        If String.IsNullOrEmpty(p_strCode) Then
            'S'il n'y a pas de code donné, remet à zéro tout le control
            Me._BoxText = String.Empty
            m_strCode_Ancien = String.Empty
            Me.cmb_Code.Text = String.Empty
        Else
            ' Sinon, donne le code pour le filtrage
            Me._BoxText = p_strCode
            m_strCode_Ancien = p_strCode
            Me.cmb_Code.Text = p_strCode
        End If

        ChargerLibelle_Couleur()
        f_Afficher_Valeur()
    End Sub

    ''' <summary>
    ''' Retourne le code du control
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCode() As String
        ' Returns the displayed text, which can be typing not yet validated.
        Return Me.cmb_Code.Text
    End Function

    ''' <summary>
    ''' Retourne le libellé
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetLibelle() As String
        Return Me.txt_Libelle.Text
    End Function

    ''' <summary>
    ''' Affiche le libellé correspondant au code
    ''' </summary>
    ''' <param name="p_strlibelle">libelle</param>
    ''' <remarks></remarks>
    Public Sub SetLibelle(ByVal p_strlibelle As String)
        ' A later lookup in ChargerLibelle_Couleur overwrites this text: it clears it when no row
        ' matches and replaces it when Colonne_Libelle is set.
        m_Libelle_Texte = p_strlibelle
        f_Afficher_Valeur()
    End Sub

    ''' <summary>
    ''' Sélectionner le radio si utilisation de AutoCheck = False
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetCheck()
        ' Raises CheckedChanged, which runs SelectionnerControl(True) and so deselects sibling
        ' pickers.
        Me.rdb_Affichage.Checked = True
    End Sub

    ''' <summary>
    ''' Colore manuellement le petit carré
    ''' </summary>
    ''' <param name="p_Couleur">couleur à utiliser</param>
    ''' <remarks></remarks>
    Public Sub SetCouleur(ByVal p_Couleur As Color)
        ' Applies only in colour mode without selection; Refresh repaints immediately, and the
        ' next lookup replaces the colour.
        If Me.m_blnAffichage_Couleur And Not Me.m_blnSelectionnable Then
            m_Couleur = p_Couleur
            Me.Refresh()
        End If
    End Sub

#Region "   Options"
    ''' <summary>
    ''' Ajoute un filtre optionnel dans la liste d'option accessible via le bouton picker
    ''' </summary>
    ''' <param name="p_intCode">Index de l'option</param>
    ''' <param name="p_strLabel">Label à utiliser comme descriptif</param>
    ''' <param name="p_blnEtat">Etat initial de coche de l'option</param>
    ''' <param name="p_strFiltre">Filtre à utiliser sur la grille</param>
    ''' <param name="p_strRelationFiltreLier">Type de relation entre ce control et les autres contrôles</param>
    ''' <param name="p_strColonneLier">Nom de la colonne liée</param>
    ''' <param name="p_strFiltreLier">Filtre lié</param>
    ''' <returns>retourne si l'ajout a réussi</returns>
    ''' <remarks></remarks>
    Public Function Ajoute_Option(ByVal p_intCode As Integer, ByVal p_strLabel As String, ByVal p_blnEtat As Boolean, Optional ByVal p_strFiltre As String = "", Optional ByVal p_strRelationFiltreLier As String = "", Optional ByVal p_strColonneLier As String = "", Optional ByVal p_strFiltreLier As String = "") As Boolean
        ' An option with an existing code replaces it, and the function always returns True.
        ' Options reach the picker only when ChargerPicker runs.
        Dim str_Filtre As CodeLib

        str_Filtre = New CodeLib
        str_Filtre.Code = p_intCode
        str_Filtre.Etat = p_blnEtat
        str_Filtre.Filtre = p_strFiltre
        str_Filtre.Libelle = p_strLabel
        str_Filtre.Relation = p_strRelationFiltreLier
        str_Filtre.Colonne = p_strColonneLier
        str_Filtre.Liaison = p_strFiltreLier

        If m_Filtres.ContainsKey(p_intCode) Then
            m_Filtres.Remove(p_intCode)
        End If

        m_Filtres.Add(p_intCode, str_Filtre)

        Return True
    End Function

    ''' <summary>
    ''' Supprimer un ou tous les filtres
    ''' </summary>
    ''' <param name="p_intCode"></param>
    ''' <remarks></remarks>
    Public Sub SupprimmeOption(ByVal p_intCode As Integer)
        ' -1 clears every option, so an option registered under code -1 can only be removed by
        ' clearing all; an unknown code is ignored.
        If p_intCode = -1 Then
            m_Filtres.Clear()
        Else
            If m_Filtres.ContainsKey(p_intCode) Then
                m_Filtres.Remove(p_intCode)
            End If
        End If

    End Sub

#End Region

#Region "   Filtres External"
    ''' <summary>
    ''' Ajoute un filtre optionnel de code / libellé
    ''' </summary>
    ''' <param name="p_intCode">index du filtre</param>
    ''' <param name="p_strLabel">label à utiliser comme descriptif</param>
    ''' <param name="p_strNomChampCodeFiltrage">colonne à utiliser comme code de filtrage</param>
    ''' <param name="p_strNomChampLibFiltrage">colonne à utiliser comme libellé de filtrage</param>
    ''' <param name="p_strLibelleChampCode">nom du code à afficher sur le picker</param>
    ''' <param name="p_strLibelleChampLibelle">nom du libellé à utiliser sur le picker</param>
    ''' <param name="p_strFiltreCodeDefaut">filtre de code à utiliser dès le départ</param>
    ''' <param name="p_strFiltreLibelleDefaut">filtre de libellé à utiliser dès le départ</param>
    ''' <param name="p_strFiltreOptionnel">filtre optionnel à utiliser dès le départ</param>
    ''' <returns>retourne si l'ajout a réussi</returns>
    ''' <remarks></remarks>
    Public Function Ajoute_Filtre_Code_Libelle(ByVal p_intCode As Integer, ByVal p_strLabel As String, ByVal p_strNomChampCodeFiltrage As String, ByVal p_strNomChampLibFiltrage As String, ByVal p_strLibelleChampCode As String, ByVal p_strLibelleChampLibelle As String, Optional ByVal p_strFiltreCodeDefaut As String = "", Optional ByVal p_strFiltreLibelleDefaut As String = "", Optional ByVal p_strFiltreOptionnel As String = "") As Boolean
        ' Same keyed replacement as Ajoute_Option; always returns True, and the filter is passed
        ' to the picker at the next ChargerPicker.
        Dim str_Filtre As CodLibFilter

        str_Filtre = New CodLibFilter
        str_Filtre.Code = p_intCode
        str_Filtre.Libelle = p_strLabel
        str_Filtre.ColonneCodeFiltrage = p_strNomChampCodeFiltrage
        str_Filtre.ColonneLibelleFiltrage = p_strNomChampLibFiltrage
        str_Filtre.CodeDescriptif = p_strLibelleChampCode
        str_Filtre.LibelleDescriptif = p_strLibelleChampLibelle
        str_Filtre.FiltreCodeDefaut = p_strFiltreCodeDefaut
        str_Filtre.FiltreLibelleDefaut = p_strFiltreLibelleDefaut
        str_Filtre.FiltreOptionnel = p_strFiltreOptionnel

        If m_FiltresX.ContainsKey(p_intCode) Then
            m_FiltresX.Remove(p_intCode)
        End If

        m_FiltresX.Add(p_intCode, str_Filtre)

        Return True
    End Function

    ''' <summary>
    ''' -1 clears every filter; an unknown code is ignored.
    ''' </summary>
    Public Sub SupprimmeFiltre(ByVal p_intCode As Integer)
        If p_intCode = -1 Then
            m_FiltresX.Clear()
        Else
            If m_FiltresX.ContainsKey(p_intCode) Then
                m_FiltresX.Remove(p_intCode)
            End If

        End If

    End Sub

#End Region

#End Region

#End Region

#Region "   Methodes Privées Picker"

    ''' <summary>
    ''' Chargement du Libellé et / ou de la couleur du contrôle
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChargerLibelle_Couleur()
        ' Looks up the displayed code and sets from the result the box back colour, libelle,
        ' swatch colour, left button state and blnRowExisteCodeLibelle, which txt_Code_Validating
        ' reads to accept or cancel. It raises Changement_Code on an accepted change and repaints.
        ' Called from validation, every mouse-up, SetCode and after a picker choice.
        Dim ligne() As Data.DataRow
        Dim col As String

        'Si un code est passé, chercher la ligne dans la dataTable définie, utiliser le nom de colonne défini pour code et libellé
        If Me.cmb_Code.Text.Trim.Length > 0 AndAlso Not m_DS_Source Is Nothing Then
            'Création du filtre pour tenter de récupérer des données
            col = String.Empty
            ' With Filtre_Permanent "ACTIF = 1" and Colonne_Code "CODE", the expression is "ACTIF
            ' = 1 AND CODE = " followed by PrepareString of the trimmed typed code.
            If m_Filtre_Permanent.Trim.Length > 0 Then
                col = m_Filtre_Permanent & " AND "
            End If
            col = col & m_Colonne_Code & " = " & PrepareString(Me.cmb_Code.Text.Trim)

            'Tentative de récupération des données
            ligne = Me.m_DS_Source.Tables(m_Table).Select(col)
            ' An unknown code turns the box Salmon, clears libelle, swatch and second zone,
            ' disables the left button, and makes Validating cancel so focus stays in the box.
            ' When several rows match, only the first is used.
            If ligne.Length = 0 Then
                'Le cas ou aucune données ne possèdent le code
                Me.blnRowExisteCodeLibelle = False
                Me.BoxBackColor = Drawing.Color.Salmon
                Me.m_Libelle_Texte = String.Empty
                Me.txt_Libelle.Text = String.Empty
                Me.m_LbtnEnabled = False
                Me.m_Couleur = Color.Empty
                Me.m_ZoneAffichageRbouton2 = New Rectangle(0, 0, 0, 0)
            Else
                'tente de récupérer la couleur
                Try
                    ' Any failure while reading the colour falls back to Black: a DBNull cell, a
                    ' missing column, or an empty Nom_Colonne_Couleur.
                    m_Couleur = Color.FromArgb(Convert.ToInt32(ligne(0).Item(m_Code_Couleur)))
                Catch ex As Exception
                    m_Couleur = Drawing.Color.Black
                End Try

                'tente de récuperer le libellé
                If m_Colonne_Libelle.Trim.Length > 0 Then
                    Me.m_Libelle_Texte = Convert.ToString(ligne(0).Item(m_Colonne_Libelle))
                    Me.txt_Libelle.Text = Me.m_Libelle_Texte
                End If

                'Dans le cas où il n'y a ni libellé ni couleur, annuler le bouton
                If String.IsNullOrWhiteSpace(Me.m_Libelle_Texte) OrElse Me.m_Couleur = Color.Empty OrElse Me.m_Couleur = Color.White Then
                    ' Black is kept as a swatch, but a blank libelle or a White or Empty colour
                    ' removes the swatch and its zone.
                    Me.m_Couleur = Color.Empty
                    Me.m_ZoneAffichageRbouton2 = New Rectangle(0, 0, 0, 0)
                End If
                ' Goes through BoxBackColor, so in read-only mode White is only stored for later.
                Me.BoxBackColor = Drawing.Color.White
                Me.blnRowExisteCodeLibelle = True
                Me.m_LbtnEnabled = True

            End If
        Else
            ' Empty text or no Source counts as acceptable while editable; in read-only mode the
            ' row flag keeps its previous value.
            If Not m_ReadOnly Then
                Me.BoxBackColor = Drawing.Color.White
                Me.blnRowExisteCodeLibelle = True
            End If
            Me.m_Libelle_Texte = String.Empty
            Me.txt_Libelle.Text = String.Empty
            Me.m_LbtnEnabled = False
            Me.m_Couleur = Color.Empty
            Me.m_ZoneAffichageRbouton2 = New Rectangle(0, 0, 0, 0)
        End If

        ' Raised only when the code differs from the last one seen and was accepted; the last-seen
        ' code is updated either way. Typing unknown "X" raises nothing, but returning to the
        ' previous valid "A" then raises the event since "A" differs from "X".
        If Me.m_strCode_Ancien <> Me.cmb_Code.Text AndAlso Me.blnRowExisteCodeLibelle Then
            RaiseEvent Changement_Code(Me, EventArgs.Empty)
        End If
        Me.m_strCode_Ancien = Me.cmb_Code.Text

        ' Refresh forces the painted parts to update before control returns.
        Me.Invalidate()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Appel le Picker selon le mode choisi puis met le composant en mode normal
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChargerPicker()
        ' NouveauCodeLibellePicker is raised even when no picker is set, so handlers can assign
        ' one just in time. Demande_Filtrage then lets handlers write an extra filter into the
        ' event argument, which is ANDed after Filtre_Permanent.
        Dim r_Picker As Rectangle
        Dim myInterface As New eventCodeLibelleFiltrage

        'Exécute un evenement permettant de donner les info de base avant filtrage
        RaiseEvent NouveauCodeLibellePicker(Me, EventArgs.Empty)

        If Not m_Picker Is Nothing Then

            ' Evènement si des filtres complémentaires doivent être ajoutés via l'interface
            RaiseEvent Demande_Filtrage(Me, myInterface)
            m_Picker.FiltreGrille = m_Filtre_Permanent
            If myInterface.Filtre.Trim.Length > 0 Then
                m_Picker.FiltreGrille = m_Picker.FiltreGrille & " AND " & myInterface.Filtre
            End If

            ' Affectation des valeurs
            m_Picker.ds_ListeCodes = m_DS_Source
            m_Picker.Nom_DataTable = m_Table
            m_Picker.Nom_Colonne_Code = m_Colonne_Code
            m_Picker.Nom_Colonne_Libelle = m_Colonne_Libelle
            m_Picker.Code_Initial = Me.cmb_Code.Text
            ' The options panel stays hidden unless at least one option or code/libelle filter has
            ' been registered.
            m_Picker.Options_Visible = False

            ' Ajoute les filtres optionnels
            If m_Filtres.Count > 0 Then
                m_Picker.Options_Visible = True
                ' Every registered option is passed again on each call, in ascending code order.
                For Each strFiltre As CodeLib In m_Filtres.Values
                    m_Picker.Ajoute_Option(strFiltre.Code, strFiltre.Libelle, strFiltre.Etat, strFiltre.Filtre, strFiltre.Relation, strFiltre.Colonne, strFiltre.Liaison)
                Next
            End If

            If m_FiltresX.Count > 0 Then
                m_Picker.Options_Visible = True
                For Each strFiltre As CodLibFilter In m_FiltresX.Values
                    m_Picker.Ajoute_Filtre_Code_Libelle(strFiltre.Code, strFiltre.Libelle, strFiltre.ColonneCodeFiltrage, strFiltre.ColonneLibelleFiltrage, strFiltre.CodeDescriptif, strFiltre.LibelleDescriptif, strFiltre.FiltreCodeDefaut, strFiltre.FiltreLibelleDefaut, strFiltre.FiltreOptionnel)
                Next
            End If

            m_Picker.Titre = m_TitrePicker

            ' Called after every setting above, so configuration sees the final titles, filters
            ' and options.
            m_Picker.Formulaire_Configurer()

            'Calcule la position du picker 
            r_Picker = Me.RectangleToScreen(m_ZoneAffichageRbouton)
            'Controle que la position du picker n'est pas sortie de l'écran
            If m_Picker.GetType.BaseType Is GetType(Form) Then
                ' Positioning only runs when the picker's direct base type is Form. A picker
                ' narrower than the button's right edge is right-aligned on that edge: control at
                ' screen x 100, 400 wide, button right at 380, picker 300 wide gives x = 480 - 300
                ' = 180; a 500 wide picker gets x = 100, the control's left edge.
                If (CType(m_Picker, Form).Width + (Me.Width - m_ZoneAffichageRbouton.Right)) < Me.Width Then
                    r_Picker.X = r_Picker.Right - CType(m_Picker, Form).Width
                Else
                    r_Picker.X = r_Picker.Right - Me.Width + (Me.Width - m_ZoneAffichageRbouton.Right)
                End If

                Dim o_scr As Screen = Screen.FromRectangle(r_Picker)

                ' When the picker would pass the bottom of the screen's working area, its top
                ' moves up by the control height plus the picker height: button top 700 and height
                ' 18, control 20 and picker 300 high give 380, and the final top 380 + 18 = 398
                ' leaves the picker ending just above the button. Otherwise the picker opens just
                ' below the button.
                If r_Picker.Bottom + m_Picker.Height > o_scr.WorkingArea.Bottom Then
                    r_Picker.Y = r_Picker.Y - (Me.Height + m_Picker.Height)
                End If

            End If

            'Déplacer à la nouvelle position
            r_Picker.Y = r_Picker.Bottom
            ' Codes_Filtrer_Liste runs after positioning and before ShowDialog, with the parent
            ' form as owner of the dialog.
            m_Picker.Location = r_Picker.Location

            ' Execute pour renseigner les colonnes couleurs / Libellé
            m_Picker.Codes_Filtrer_Liste()

            ' Affiche le picker
            If m_Picker.ShowDialog(Me.ParentForm) = DialogResult.OK AndAlso m_Picker.Code_Choisi.Length > 0 Then

                ' The constructor copies CancelType into the public blnCancel field, so a handler
                ' cancels by setting e.blnCancel, which is the value read below. Only the first
                ' chosen code and libelle are used.
                Dim CancelType As Boolean = False
                Dim myCancel As New eventCancelCodeLibelle(m_Picker.Code_Choisi(0), m_Picker.Libelle_Choisi(0), CancelType)

                RaiseEvent Avant_Changement_Code(Me, myCancel)

                ' Not cancelled: the code text is set (for String data TextChanged stores it), the
                ' libelle is taken from the picker, then the lookup may replace it from
                ' Colonne_Libelle and raise Changement_Code before the redisplay.
                If Not myCancel.blnCancel Then
                    Me.cmb_Code.Text = m_Picker.Code_Choisi(0)
                    Me.m_Libelle_Texte = m_Picker.Libelle_Choisi(0)
                    ChargerLibelle_Couleur()
                    f_Afficher_Valeur()
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Colore le contrôle selon son état de sélection
    ''' </summary>
    ''' <param name="p_blnEtat">nouvel état de sélection</param>
    ''' <remarks></remarks>
    Private Sub ColorerSelection(ByVal p_blnEtat As Boolean)

        ' Has effect only in selectable mode. The underline flag changes without an Invalidate;
        ' the caller's Invalidate repaints it.
        If Me.m_blnSelectionnable Then
            If p_blnEtat Then
                ' Coloriage de la ligne
                Me.BackColor = Me.m_BackColor_Selection
                Me.m_LabelUnderLine = False
                Exit Sub
            End If
            'Couleur du dessous
            If Not (Me.m_blnFocusCode Or Me.m_blnFocusLibelle) Then
                Me.BackColor = Me.m_BackColor_NoFocus
                Me.m_LabelUnderLine = True
            End If
        End If

    End Sub

    ''' <summary>
    '''   Sélectionne le contrôle et désélectionne les autres contrôles du parent
    ''' </summary>
    ''' <param name="p_blnEtat"></param>
    ''' <remarks></remarks>
    Private Sub SelectionnerControl(ByVal p_blnEtat As Boolean)
        ' m_blnIsModified blocks re-entry: checking the radio below raises CheckedChanged, which
        ' calls this method again and is ignored while the flag is set. Nothing happens without a
        ' parent.
        If Not m_blnIsModified Then
            If Not Parent Is Nothing Then
                Me.m_blnIsModified = True
                Me.m_blnSelectionner = p_blnEtat

                ColorerSelection(p_blnEtat)

                'Déselectionner tous les autres contrôles
                If m_blnSelectionner Then
                    For Each ctrl As Control In Me.Parent.Controls
                        ' Only siblings of exactly this type are deselected, skipping any whose
                        ' Name equals this one, including unnamed controls when this one is
                        ' unnamed too; each goes through its Selectionner setter and so its own
                        ' SelectionnerControl(False).
                        If ctrl.GetType Is GetType(VsCodeLibellePicker) AndAlso ctrl.Name <> Me.Name Then
                            CType(ctrl, VsCodeLibellePicker).Selectionner = False
                        End If
                    Next

                    If Me.m_blnSelectionnable Then
                        ' Selection is raised before the radio is checked.
                        RaiseEvent Selection(Me, New EventArgs)
                        Me.rdb_Affichage.Checked = True
                    End If
                Else
                    Me.rdb_Affichage.Checked = False
                End If

                m_blnIsModified = False
                Me.Invalidate()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Encadre une chaîne de ses quotes
    ''' </summary>
    ''' <param name="p_String">String à préparer</param>
    ''' <returns>Retourne la chaîne encadrée de ses quotes</returns>
    ''' <remarks></remarks>
    Public Shared Function PrepareString(ByVal p_String As String) As String
        ' The returned text is appended directly after " = " in the DataTable.Select filter of
        ' ChargerLibelle_Couleur.
        Return CalreVo.Kernel.SqlTools.PrepareString(p_String)
    End Function

#End Region

#Region "   Evènements"

#Region "   Control"
    ''' <summary>
    ''' LeftButtonClick is raised on a left button mouse-up, together with Affiche_Code.
    ''' </summary>
    Public Event LeftButtonClick As EventHandler
    Public Event RightButtonClick As EventHandler
    Public Event RightButton2Click()

    ''' <summary>
    ''' These events re-raise the code box's own events with this control as sender; the base events
    ''' of the same names are shadowed.
    ''' </summary>
    Public Shadows Event KeyPress As System.Windows.Forms.KeyPressEventHandler
    Public Shadows Event KeyDown As System.Windows.Forms.KeyEventHandler
    Public Shadows Event KeyUp As System.Windows.Forms.KeyEventHandler

    ''' <summary>
    ''' Raised only after the typed code passed validation and matched a row; handlers can still
    ''' cancel.
    ''' </summary>
    Public Shadows Event Validating As CancelEventHandler
    Public Shadows Event Validated As EventHandler

    Public Shadows Event TextChanged As EventHandler

#End Region

    ''' <summary>
    ''' Affiche_Code carries the current code and libelle and is raised by the left button or F8.
    ''' </summary>
    Public Event Affiche_Code(ByRef sender As Object, ByVal e As eventCodeLibelle)
    Public Event Demande_Filtrage(ByRef sender As Object, ByRef e As eventCodeLibelleFiltrage)
    Public Event Changement_Code(ByRef sender As Object, ByRef e As EventArgs)
    ''' <summary>
    ''' Raised before a picker choice is applied; a handler keeps the current code by setting
    ''' e.blnCancel to True.
    ''' </summary>
    Public Event Avant_Changement_Code(ByRef sender As Object, ByRef e As eventCancelCodeLibelle)
    Public Event Selection(ByRef sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Raised at the start of every ChargerPicker, before any filtering.
    ''' </summary>
    Public Event NouveauCodeLibellePicker(ByRef sender As Object, ByVal e As EventArgs)

#End Region

#Region "   Gestion du dessin et de la souris"

    ''' <summary>
    ''' Forces ChargerImages to run at the next paint.
    ''' </summary>
    Private Sub ReinitialiserImages(ByVal sender As Object, ByVal e As EventArgs)
        m_ImageChange = False
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Builds the whole layout at each paint: scale rates, images if flagged, the format if stale,
    ''' then the height rule.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)
        CalculateParentAdjustement()
        If Not m_ImageChange Then
            ChargerImages()
        End If
        If Not m_FormatReady Then
            CreateExpression()
        End If

        If cmb_Code.Multiline Then
            cmb_Code.Height = Me.Height
        Else
            ' When the height changes here, OnResize invalidates again, so the next paint runs
            ' with the snapped height.
            Me.Height = cmb_Code.Height
        End If

        ' Right zones come first because PositionnerControles reads their widths, and the left
        ' zone after it because it reads cmb_Code.Left; drawing comes last.
        CalculerZonesRboutons()
        PositionnerControles()
        CalculerZoneLbouton()
        DessinerLibelle(pe.Graphics)
        DessinerBoutons(pe.Graphics)
        MyBase.OnPaint(pe)
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        ' Layout depends on Width and Height, so any resize requests a full repaint.
        MyBase.OnResize(e)
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Acts only at run time and while one of the child controls is active. Zones are tested left
    ''' button, first right, second right, and the first hit wins; both right zones are ignored
    ''' while read-only, and the second one only reacts in colour mode.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If Not Me.DesignMode Then
            If Me.ActiveControl IsNot Nothing Then
                If m_ZoneAffichageLbouton.Contains(e.X, e.Y) AndAlso m_LbtnVisible AndAlso m_LbtnEnabled Then
                    m_LbtnIsDown = True
                    Me.Invalidate(m_ZoneAffichageLbouton)
                    Exit Sub
                End If

                If m_ZoneAffichageRbouton.Contains(e.X, e.Y) AndAlso m_RbtnVisible AndAlso m_RbtnEnabled AndAlso Not m_ReadOnly Then
                    m_RbtnIsDown = True
                    Me.Invalidate(m_ZoneAffichageRbouton)
                    Exit Sub
                End If

                If m_ZoneAffichageRbouton2.Contains(e.X, e.Y) AndAlso m_blnAffichage_Couleur AndAlso Not m_ReadOnly Then
                    m_Rbtn2IsDown = True
                    Me.Invalidate(m_ZoneAffichageRbouton2)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every mouse-up first reruns the code lookup, then checks the radio when the label area is
    ''' clicked with AutoCheck, then fires at most one button action. Editable mode validates and
    ''' stores the typed text before the action and returns focus to the box on failure; read-only
    ''' skips both.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If Not Me.DesignMode Then
            If Me.ActiveControl IsNot Nothing Then
                ChargerLibelle_Couleur()

                If m_ZoneAffichageLibelleBox.Contains(e.Location) And m_blnAutoCheck Then
                    rdb_Affichage.Checked = True
                    ColorerSelection(True)
                End If

                If m_LbtnIsDown Then
                    m_LbtnIsDown = False
                    Me.Invalidate(m_ZoneAffichageLbouton)
                    If m_ReadOnly Then
                        RaiseEvent LeftButtonClick(Me, New EventArgs())
                        RaiseEvent Affiche_Code(Me, New eventCodeLibelle(GetCode(), GetLibelle()))
                    ElseIf f_Valider_Saisie(cmb_Code.Text) Then
                        CtrlToData(cmb_Code.Text)
                        RaiseEvent LeftButtonClick(Me, New EventArgs())
                        RaiseEvent Affiche_Code(Me, New eventCodeLibelle(GetCode(), GetLibelle()))
                    Else
                        cmb_Code.Focus()
                    End If
                ElseIf m_RbtnIsDown Then
                    m_RbtnIsDown = False
                    Me.Invalidate(m_ZoneAffichageRbouton)
                    If m_ReadOnly Then
                        ChargerPicker()
                    ElseIf f_Valider_Saisie(cmb_Code.Text) Then
                        CtrlToData(cmb_Code.Text)
                        ChargerPicker()
                    Else
                        cmb_Code.Focus()
                    End If
                ElseIf m_Rbtn2IsDown Then
                    m_Rbtn2IsDown = False
                    Me.Invalidate(m_ZoneAffichageRbouton2)
                    If m_ReadOnly Then
                        RaiseEvent RightButton2Click()
                    ElseIf f_Valider_Saisie(cmb_Code.Text) Then
                        CtrlToData(cmb_Code.Text)
                        RaiseEvent RightButton2Click()
                    Else
                        cmb_Code.Focus()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The hand cursor marks enabled visible left and right buttons; the second right zone keeps
    ''' the default cursor.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If m_LbtnVisible AndAlso m_LbtnEnabled Then
            If m_ZoneAffichageLbouton.Contains(e.X, e.Y) Then
                Me.Cursor = Cursors.Hand
                Exit Sub
            End If
        End If

        If m_RbtnVisible AndAlso m_RbtnEnabled AndAlso m_ZoneAffichageRbouton.Contains(e.X, e.Y) Then
            Me.Cursor = Cursors.Hand
            Exit Sub
        End If

        Me.Cursor = Cursors.Default
    End Sub

#End Region

#Region "   Gestion des événements de la boite"

    ''' <summary>
    ''' The re-raised KeyDown comes first, and a handler that sets e.Handled skips all built-in
    ''' handling below.
    ''' </summary>
    Private Sub txt_Code_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles cmb_Code.KeyDown
        RaiseEvent KeyDown(Me, e)

        If Not e.Handled Then
            ' Reset on each key so the numpad flag only covers the KeyPress of that same key.
            m_NumpadVirgule = False

            ' Read-only swallows keys except Enter, which moves to the next control, and Ctrl+A
            ' and Ctrl+C, which select and copy.
            If m_ReadOnly Then
                Select Case e.KeyValue
                    Case Keys.Control

                    Case Keys.Enter
                        Me.ParentForm.SelectNextControl(Me, True, True, True, True)
                        e.Handled = True

                    Case Keys.A
                        If e.Control Then
                            cmb_Code.SelectAll()
                        End If
                        e.Handled = True

                    Case Keys.C
                        If e.Control Then
                            cmb_Code.Copy()
                        End If
                        e.Handled = True

                    Case Else
                        e.Handled = True

                End Select
                Exit Sub
            End If

            ' Editable: Escape redisplays the stored value, dropping what was typed; single-line
            ' Enter validates and moves on, or stays in the box on failure; multiline Enter is
            ' left to the box.
            Select Case e.KeyValue
                Case Keys.Escape
                    f_Afficher_Valeur()
                    cmb_Code.SelectionLength = 0
                    e.Handled = True

                Case Keys.Enter
                    If Not cmb_Code.Multiline Then
                        If f_Valider_Saisie(cmb_Code.Text) Then
                            Me.ParentForm.SelectNextControl(Me, True, True, True, True)
                        Else
                            cmb_Code.Focus()
                        End If
                        e.Handled = True
                    End If

                ' Flags the numpad decimal key so KeyPress can replace its character with the
                ' culture's decimal separator.
                Case Keys.Decimal
                    m_NumpadVirgule = True

                Case Keys.A
                    If e.Control Then
                        cmb_Code.SelectAll()
                        e.Handled = True
                    End If

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Read-only blocks all typed characters. Integer accepts digits, the negative sign, the group
    ''' separator and control characters such as backspace; Decimal also accepts the decimal
    ''' separator. A refused character returns before KeyPress is re-raised, so outer handlers only
    ''' see accepted ones.
    ''' </summary>
    Protected Overridable Sub txt_Code_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles cmb_Code.KeyPress
        If m_ReadOnly Then
            e.Handled = True
            Exit Sub
        End If

        Select Case m_DataType
            Case eTextBoxDataType.Integer
                If Not Char.IsDigit(e.KeyChar) Then
                    If e.KeyChar <> m_NumberFormat.NegativeSign AndAlso e.KeyChar <> m_NumberFormat.NumberGroupSeparator AndAlso Not Char.IsControl(e.KeyChar) Then
                        e.Handled = True
                        Exit Sub
                    End If
                End If

            Case eTextBoxDataType.Decimal
                If Not (Char.IsDigit(e.KeyChar) OrElse e.KeyChar = m_NumberFormat.NegativeSign OrElse e.KeyChar = m_NumberFormat.NumberDecimalSeparator OrElse e.KeyChar = m_NumberFormat.NumberGroupSeparator OrElse Char.IsControl(e.KeyChar)) Then
                    ' The numpad decimal key becomes the culture's separator: where the separator
                    ' is a comma, a period from the numpad is turned into a comma.
                    If m_NumpadVirgule Then
                        e.KeyChar = CChar(m_NumberFormat.NumberDecimalSeparator)
                    Else
                        e.Handled = True
                        Exit Sub
                    End If
                End If

            Case eTextBoxDataType.String

            Case Else

        End Select

        RaiseEvent KeyPress(Me, e)
    End Sub

    ''' <summary>
    ''' Up and Down are swallowed and not re-raised, so outer KeyUp handlers never see them.
    ''' </summary>
    Private Sub txt_Code_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles cmb_Code.KeyUp
        Select Case e.KeyValue
            Case Keys.Up
                e.Handled = True
                Exit Sub
            Case Keys.Down
                e.Handled = True
                Exit Sub
        End Select

        RaiseEvent KeyUp(Me, e)
    End Sub

    ''' <summary>
    ''' In read-only mode nothing is checked and the outer Validating is not raised. Editable: a
    ''' failed check cancels with a message, an unknown code cancels silently with the Salmon
    ''' colour, and only an accepted code reaches the outer handlers.
    ''' </summary>
    Private Sub txt_Code_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles cmb_Code.Validating
        m_DataEntryValidated = False
        If Not m_ReadOnly Then
            If f_Valider_Saisie(cmb_Code.Text) Then
                ChargerLibelle_Couleur()
                If blnRowExisteCodeLibelle Then
                    RaiseEvent Validating(Me, e)
                Else
                    e.Cancel = True
                End If
            Else
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub txt_Code_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_Code.Validated
        ' Marks the entry as validated before the value is stored and the outer Validated is
        ' raised.
        m_DataEntryValidated = True
        ' The typed value is stored first, then redisplayed in its formatted form.
        CtrlToData(cmb_Code.Text)
        f_Afficher_Valeur()
        RaiseEvent Validated(Me, e)
    End Sub

    ''' <summary>
    ''' An empty box shows its units as the tooltip, e.g. " kg" with only a right unit; otherwise
    ''' the full text, useful when it is cut off.
    ''' </summary>
    Private Sub txt_Code_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_Code.MouseHover
        If m_ToolTip IsNot Nothing Then
            If cmb_Code.Text.Length = 0 Then
                m_ToolTip.SetToolTip(cmb_Code, m_LeftUnit & " " & m_RightUnit)
                Exit Sub
            End If
            m_ToolTip.SetToolTip(cmb_Code, cmb_Code.Text)
        End If
    End Sub

    ''' <summary>
    ''' AutoCheck sets the selected flag then checks the radio, whose CheckedChanged runs
    ''' SelectionnerControl. For String data the caret goes to the end with nothing selected.
    ''' </summary>
    Private Sub txt_Code_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_Code.GotFocus
        m_blnFocusCode = True
        If m_blnAutoCheck Then
            m_blnSelectionner = True
            rdb_Affichage.Checked = True
        End If
        If m_DataType = eTextBoxDataType.String Then
            cmb_Code.SelectionStart = cmb_Code.Text.Length
            cmb_Code.SelectionLength = 0
        End If
    End Sub

    ''' <summary>
    ''' Overridable entry behaviour: optional select-all, focus flag and auto-check.
    ''' </summary>
    Protected Overridable Sub txt_Code_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_Code.Enter
        If m_SelectOnFocus Then
            SelectAll()
        End If
        m_blnFocusCode = True
        If m_blnAutoCheck Then
            m_blnSelectionner = True
            rdb_Affichage.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' With SelectOnFocus every click reselects all the text; otherwise the click is forwarded as
    ''' this control's own Click.
    ''' </summary>
    Protected Overridable Sub txt_Code_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_Code.Click
        If m_SelectOnFocus Then
            SelectAll()
        Else
            Me.OnClick(e)
        End If
        m_blnFocusCode = True
        If m_blnAutoCheck Then
            m_blnSelectionner = True
            rdb_Affichage.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Only String data follows each keystroke: the text is stored through CtrlToData_String, which
    ''' writes the binding on change, and TextChanged is re-raised. Numeric types wait for
    ''' Validated.
    ''' </summary>
    Private Sub txt_Code_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_Code.TextChanged
        If m_DataType = eTextBoxDataType.String Then
            CtrlToData_String(cmb_Code.Text)
            RaiseEvent TextChanged(Me, e)
        End If
    End Sub

    Private Sub txt_Code_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_Code.Leave
        ' Cleared so ColorerSelection can restore the normal colour once neither box has focus.
        m_blnFocusCode = False
    End Sub

    ''' <summary>
    ''' Libelle box focus counts like code box focus for ColorerSelection and AutoCheck.
    ''' </summary>
    Private Sub txt_Libelle_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txt_Libelle.GotFocus
        m_blnFocusLibelle = True
        If m_blnAutoCheck Then
            m_blnSelectionner = True
            rdb_Affichage.Checked = True
        End If
    End Sub

    Private Sub txt_Libelle_Click(ByVal sender As Object, ByVal e As EventArgs) Handles txt_Libelle.Click
        m_blnFocusLibelle = True
        If m_blnAutoCheck Then
            m_blnSelectionner = True
            rdb_Affichage.Checked = True
        End If
    End Sub

    Private Sub txt_Libelle_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txt_Libelle.Leave
        m_blnFocusLibelle = False
    End Sub

    ''' <summary>
    ''' F7 opens the picker and F8 raises Affiche_Code from either box; unlike the mouse path in
    ''' OnMouseUp, no validation or storing runs first, and read-only mode does not block them.
    ''' </summary>
    Private Sub Box_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles cmb_Code.KeyDown, txt_Libelle.KeyDown
        Select Case e.KeyCode
            Case Keys.F7
                f_Action_RbtnClic()
                e.Handled = True
            Case Keys.F8
                f_Action_LbtnClic()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Raises only Affiche_Code, not LeftButtonClick.
    ''' </summary>
    Protected Sub f_Action_LbtnClic()
        If m_LbtnVisible Then
            If m_LbtnEnabled Then
                RaiseEvent Affiche_Code(Me, New eventCodeLibelle(GetCode(), GetLibelle()))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the picker only when the first right button is visible and enabled.
    ''' </summary>
    Protected Sub f_Action_RbtnClic()
        If m_RbtnVisible Then
            If m_RbtnEnabled Then
                ChargerPicker()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both the user's check and an uncheck caused by a sibling's selection flow into
    ''' SelectionnerControl.
    ''' </summary>
    Private Sub rdb_Affichage_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rdb_Affichage.CheckedChanged
        SelectionnerControl(rdb_Affichage.Checked)
    End Sub

    ''' <summary>
    ''' In selectable mode a press on the radio arms m_blnRdbClicked, and the matching MouseUp
    ''' forces Checked to True.
    ''' </summary>
    Private Sub rdb_Affichage_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles rdb_Affichage.MouseDown
        If m_blnSelectionnable Then
            If Not m_blnActive Then
                m_blnRdbClicked = True
            End If
        End If
    End Sub

    Private Sub rdb_Affichage_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles rdb_Affichage.MouseUp
        If m_blnRdbClicked Then
            m_blnRdbClicked = False
            rdb_Affichage.Checked = True
        End If
    End Sub

#End Region

#Region "   Liaison de données"

    Private Sub txt_Data_StringFormat(ByVal sender As Object, ByVal e As ConvertEventArgs)
        ' A null field shows as empty text.
        If IsDBNull(e.Value) Then
            e.Value = ""
        End If
    End Sub

    Private Sub txt_Data_StringParse(ByVal sender As Object, ByVal e As ConvertEventArgs)
    End Sub

    ''' <summary>
    ''' DBNull gives 0; integral types convert directly; Decimal and Double go through Int, which
    ''' rounds down, so -2.7 gives -3; other values go through Val. The "N0" text then reaches the
    ''' Text setter, so it passes through f_Valider_Saisie and CtrlToData like typed input.
    ''' </summary>
    Private Sub txt_Data_IntegerFormat(ByVal sender As Object, ByVal e As ConvertEventArgs)
        Dim newLong As Long = 0
        If IsDBNull(e.Value) Then
            newLong = 0
        ElseIf TypeOf e.Value Is Integer OrElse (TypeOf e.Value Is Short OrElse TypeOf e.Value Is Long) Then
            newLong = CLng(e.Value)
        ElseIf TypeOf e.Value Is Decimal OrElse TypeOf e.Value Is Double Then
            newLong = CLng(Int(e.Value))
        Else
            newLong = CLng(Val(e.Value))
        End If
        e.Value = IntegerToString(newLong)
    End Sub

    ''' <summary>
    ''' Empty text is written back as 0; for non-string targets Val converts the text.
    ''' </summary>
    Private Sub txt_Data_IntegerParse(ByVal sender As Object, ByVal e As ConvertEventArgs)
        If e.Value = "" Then
            e.Value = 0
            Exit Sub
        End If
        If e.DesiredType IsNot GetType(String) Then
            e.Value = Val(e.Value)
        End If
    End Sub

    ''' <summary>
    ''' Numeric types convert with CDbl, anything else through Val; the result uses DoubleToString,
    ''' e.g. 1234.5 with 2 digits gives "1 234.50" in en-US.
    ''' </summary>
    Private Sub txt_Data_DoubleFormat(ByVal sender As Object, ByVal e As ConvertEventArgs)
        Dim newDouble As Double
        If IsDBNull(e.Value) Then
            newDouble = 0.0#
        ElseIf TypeOf e.Value Is Decimal OrElse TypeOf e.Value Is Double OrElse (TypeOf e.Value Is Integer OrElse TypeOf e.Value Is Short OrElse TypeOf e.Value Is Long) Then
            newDouble = CDbl(e.Value)
        Else
            newDouble = Val(e.Value)
        End If
        e.Value = DoubleToString(newDouble)
    End Sub

    ''' <summary>
    ''' Val skips blanks and always reads a period as the decimal point, so "1 234.50" gives 1234.5.
    ''' </summary>
    Private Sub txt_Data_DoubleParse(ByVal sender As Object, ByVal e As ConvertEventArgs)
        If e.Value = "" Then
            e.Value = 0
            Exit Sub
        End If
        If e.DesiredType IsNot GetType(String) Then
            e.Value = Val(e.Value)
        End If
    End Sub

#End Region

#Region "   Classes d'événements"

    ''' <summary>
    ''' Event data for Affiche_Code; the one-argument constructor leaves the libelle empty.
    ''' </summary>
    Public Class eventCodeLibelle
        Inherits EventArgs
        Private m_code As String

        Private m_libelle As String

        Public ReadOnly Property Code() As String
            Get
                Return m_code
            End Get
        End Property

        Public ReadOnly Property Libelle() As String
            Get
                Return m_libelle
            End Get
        End Property

        Public Sub New(ByVal p_strCode As String)
            m_code = p_strCode
            m_libelle = String.Empty
        End Sub

        Public Sub New(ByVal p_strCode As String, ByVal p_strLibelle As String)
            m_code = p_strCode
            m_libelle = p_strLibelle
        End Sub
    End Class

    ''' <summary>
    ''' Event data for Avant_Changement_Code; handlers cancel through the public blnCancel field.
    ''' </summary>
    Public Class eventCancelCodeLibelle
        Inherits EventArgs

        Private m_code As String
        Private m_libelle As String

        Public ReadOnly Property Code() As String
            Get
                Return m_code
            End Get
        End Property

        Public ReadOnly Property Libelle() As String
            Get
                Return m_libelle
            End Get
        End Property

        Public blnCancel As Boolean

        ''' <summary>
        ''' The ByRef argument is copied once; later changes to the caller's variable do not reach
        ''' blnCancel.
        ''' </summary>
        Public Sub New(ByVal p_strCode As String, ByVal p_strLibelle As String, ByRef p_blnCancel As Boolean)
            m_code = p_strCode
            m_libelle = p_strLibelle
            blnCancel = p_blnCancel
        End Sub
    End Class

    ''' <summary>
    ''' Event data for Demande_Filtrage; the empty default lets ChargerPicker trim it without a null
    ''' check.
    ''' </summary>
    Public Class eventCodeLibelleFiltrage
        Inherits EventArgs
        Private m_strFiltre As String = String.Empty

        Public Property Filtre As String
            Get
                Return m_strFiltre
            End Get
            Set(value As String)
                m_strFiltre = value
            End Set
        End Property
    End Class

#End Region

#Region "   Structures"
    '' Definition d'une option
    Private Structure CodeLib
        ''' <summary>
        ''' Value type stored in m_Filtres; its fields mirror the arguments of Ajoute_Option and are
        ''' passed back to the picker in the same order.
        ''' </summary>
        Public Code As Integer
        Public Libelle As String
        Public Etat As Boolean
        Public Filtre As String
        Public Relation As String
        Public Colonne As String
        Public Liaison As String
    End Structure

    '' Definition d'un filtre code / libellé
    Private Structure CodLibFilter
        ''' <summary>
        ''' Value type stored in m_FiltresX; its fields mirror the arguments of
        ''' Ajoute_Filtre_Code_Libelle in the same order.
        ''' </summary>
        Public Code As Integer
        Public Libelle As String
        Public ColonneCodeFiltrage As String
        Public ColonneLibelleFiltrage As String
        Public CodeDescriptif As String
        Public LibelleDescriptif As String
        Public FiltreCodeDefaut As String
        Public FiltreLibelleDefaut As String
        Public FiltreOptionnel As String
    End Structure
#End Region
#End Region

End Class
