Option Explicit On 

Imports System.ComponentModel
Imports System.Drawing.Drawing2D

''' <summary>
''' Controle de saisie de duree
''' </summary>
''' <remarks></remarks>
Public Class VSDurationBox
	Inherits UserControl

	Private mintBoxValue As Integer					'valeur de la duree en minutes
	Private mintUnite As eDurationBoxUnit		'Type de donnees
	Private mstrLabel As String = ""							'Texte du Memo a gauche
	Private mpilLabelAlignment As StringAlignment	'Alignement du texte du memo
	Private mblnLabelUnderLine As Boolean = True				'Ligne sous le Label ?
	Private mcolBoxColor As Color						'Couleur d'arriere plan de la fenetre de donnees
	Private mcolBoxForeColor As Color					'Couleur d'ecriture de la fenetre de donnees
	Private mcolBoxRoColor As Color					'Couleur d'arriere plan de la fenetre de donnees - mode RO
	Private mcolBoxRoForeColor As Color			'Couleur d'ecriture de la fenetre de donnees - mode RO
	Private mcolLineColor As Color						'Couleur de la ligne sous le label
	Private mstrUnit1Label As String = ""					'Unite sous le Memo de gauche
	Private mstrUnit2Label As String = ""					'Unite sous le Memo de droite
	Private mintUnit1LabelWidth As Integer = 50			'Largeur du Memo 1 d'unite
	Private mintUnit2LabelWidth As Integer = 50			'Largeur du Memo 2 d'unite
	Private mintBox1Width As Integer = 80					'Largeur du bloc 1 de saisie
	Private mintBox2Width As Integer = 40					'Largeur du bloc 2 de saisie
	Private mblnReadOnly As Boolean = False					'Mode ReadOnly
	Private mintMinValue As Integer					'valeur minimale du controle
	Private mintMaxValue As Integer					'valeur maximale du controle
	Private mpsfFormat As StringFormat				'Alignement du libelle
	Private mblnBox2Visible As Boolean = False				'2eme boite visible
	Private mblnBoxWMDataUpdate As Boolean = False		'pour eviter l'imbrication d'appel des procedures On?Change ou la conversion en minutes
	''' <summary>
	''' Set in OnPaint before layout; until the first paint they stay 1.
	''' </summary>
	Private mfltAutoScaleDimWidth As Single = 1		'Facteurs de conversion de position directe 
	Private mfltAutoScaleDimHeight As Single = 1		'Facteurs de conversion de position directe 
	Private mbdgBindingSource As Binding			'Fournisseur de donnees

    Public Event LeftButtonClick As EventHandler

    ''' <summary>
    ''' These hide the UserControl events, so subscribers receive the inner boxes' key and
    ''' validation events with this control as sender.
    ''' </summary>
    Shadows Event KeyPress As KeyPressEventHandler
    Shadows Event KeyDown As KeyEventHandler
    Shadows Event KeyUp As KeyEventHandler
    Shadows Event Validating As CancelEventHandler
    Shadows Event Validated As EventHandler


#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        'Initialisations diverses
        PreparerDrawString()

    End Sub

#End Region
    '
    ' MESSAGES Windows ============================================
    '
    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)
        ' Determiner les ratios de changement de taille de la boite de dialogue
        ' et calculer la largeur et le placement de la bouite.
        If Me.ParentForm Is Nothing OrElse Me.ParentForm.CurrentAutoScaleDimensions.IsEmpty Then
            ' Without a parent form, no scaling is applied.
            mfltAutoScaleDimWidth = 1
            mfltAutoScaleDimHeight = 1
        ElseIf Me.ParentForm.AutoScaleMode = Windows.Forms.AutoScaleMode.Font Then
            ' Scale factors are recomputed on every paint. In Font mode the current dimensions are
            ' divided by 6 and 13, so a form at 7 x 15 gives a width factor of 7/6 ≈ 1.17 and a
            ' height factor of 15/13 ≈ 1.15.
            mfltAutoScaleDimWidth = Me.ParentForm.CurrentAutoScaleDimensions.Width / 6
            mfltAutoScaleDimHeight = Me.ParentForm.CurrentAutoScaleDimensions.Height / 13
        ElseIf Me.ParentForm.AutoScaleMode = Windows.Forms.AutoScaleMode.Dpi Then
            ' Dpi mode is relative to 96 dpi, so a form at 144 dpi gives a factor of 1.5.
            mfltAutoScaleDimWidth = Me.ParentForm.CurrentAutoScaleDimensions.Width / 96
            mfltAutoScaleDimHeight = Me.ParentForm.CurrentAutoScaleDimensions.Height / 96
        Else
            mfltAutoScaleDimWidth = 1
            mfltAutoScaleDimHeight = 1
        End If

        'Initialisation hauteur
        Height = UpDownBox1.Height

        ' Positionne et dimensionne les Boxs
        PositionnerBoxs()
        ' Dessined le titre
        DrawTitle(pe.Graphics)
        MyBase.OnPaint(pe)

    End Sub
    ''' <summary>
    ''' Redimensionnement
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        ' trace a nouveau mon control
        MyBase.OnResize(e)
        Invalidate()
    End Sub

    '
    ' Gestion des EVENEMENTS INTERNES ===========================================
    '
    Private Sub OnKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles UpDownBox1.KeyDown, UpDownBox2.KeyDown
        ' Traitement des touches
        RaiseEvent KeyDown(Me, e)
        If Not e.Handled Then
            ' Outer KeyDown subscribers run first and can set Handled to suppress the Escape,
            ' Enter and Ctrl+A handling.
            Select Case e.KeyValue
                ' Escape discards typed but unvalidated digits by rewriting the boxes from the
                ' stored minutes.
                Case System.Windows.Forms.Keys.Escape
                    ' Restaure la valeur initiale de la valeur du Box
                    MettreAJourBoxs()
                    e.Handled = True
                Case System.Windows.Forms.Keys.Enter
                    'NumTele, change de case : selectionne la superieure
                    If MettreAJourBoxWMDataAvecValidation() Then
                        ' ParentForm is used without a check, so Enter requires the control to sit
                        ' on a form.
                        Me.ParentForm.SelectNextControl(Me, True, True, True, True)
                    Else
                        UpDownBox1.Focus()
                    End If
                    e.Handled = True
                Case Keys.A 'Selectionne le contenu de la case
                    If e.Control Then
                        ' sender is late bound; the inner boxes expose Select(start, length), so
                        ' this selects all of their text.
                        sender.Select(0, sender.Text.ToString.Length)
                        e.Handled = True
                    End If
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Gere le change de case en validant la valeur
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub OnValidating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles UpDownBox1.Validating, UpDownBox2.Validating
        ' Traite le changement de champ avec validation de la saisie
        ' Valider la validite de la plage
        If MettreAJourBoxWMDataAvecValidation() Then
            ' The outer Validating is raised only after the boxes are converted, so its handlers
            ' already read the new BoxDuration. Setting Cancel there keeps focus in the box.
            RaiseEvent Validating(Me, e)
        Else
            e.Cancel = True
        End If
    End Sub
    Private Sub OnBoxKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles UpDownBox1.KeyPress, UpDownBox2.KeyPress
        RaiseEvent KeyPress(Me, e)
    End Sub
    Private Sub OnBoxKeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles UpDownBox1.KeyUp, UpDownBox2.KeyUp
        RaiseEvent KeyUp(Me, e)
    End Sub
    Private Sub OnValidated(ByVal sender As Object, ByVal e As EventArgs) Handles UpDownBox1.Validated, UpDownBox2.Validated
        ' Traite le changement de champ
        RaiseEvent Validated(Me, e)
    End Sub
    ' rien a faire sur le lecteur associe aux boites de donnees - c'est seulement pour les dates quelconques
    Private Sub ParsingDuree(ByVal sender As Object, ByVal e As ConvertEventArgs)
    End Sub
    ' Si la valeur est nulle on met le = 0 sinon il n'y aura pas de modif, donc de validation
    Private Sub FormattingDuree(ByVal sender As Object, ByVal e As ConvertEventArgs)
        If IsDBNull(e.Value) Then e.Value = 0
    End Sub
    ' Arrivee du focus sur une case de saisie : selectionne son contenu
    Private Sub OnEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownBox1.GotFocus, UpDownBox2.GotFocus
        ' In read-only mode focus is pushed on to the next control. The empty Catch covers a
        ' missing parent form or active control.
        If UpDownBox1.ReadOnly Then
            Try
                ' On saute le read only ... 
                Me.ParentForm.SelectNextControl(Me, True, True, True, True)
                Me.ParentForm.ActiveControl.Focus()
            Catch
            End Try
        Else
            ' Selecting the whole text lets typing replace the old value.
            sender.Select(0, sender.Text.ToString.Length)
        End If
    End Sub
    ' passe sur la case suivante si on est en readonly
    Private Sub OnBox1Entered(ByVal sender As Object, ByVal e As EventArgs) Handles MemoBox1.GotFocus, MemoBox2.GotFocus
        Try
            ' The memo boxes never keep focus, so tabbing through a read-only control passes on.
            Me.ParentForm.SelectNextControl(Me, True, True, True, True)
            Me.ParentForm.ActiveControl.Focus()
        Catch
        End Try
    End Sub
    '
    ' Gestion BOX ===============================================================
    '
    Private Sub PositionnerBoxs()
        ' Tronquer les libelles (unites) si le memo est trop petit pour les contenir
        ' Por modités d'arrangement ecran, l'unite est un box d'affichage
        ' dont la longueur change avec le memo
        Dim lngBox1Width As Integer = CType(mintBox1Width * mfltAutoScaleDimWidth, Integer)
        Dim lngLibre As Integer   'possibilite de placement des boites
        Dim lngBox2Width As Integer = CType(mintBox2Width * mfltAutoScaleDimWidth, Integer)

        ' cas d'une valeur en 2 cases : heures et minutes
        If mintUnite = eDurationBoxUnit.HourMinute Then
            ' Only the hour/minute unit shows the second box and its unit label.
            mblnBox2Visible = True
        Else
            mblnBox2Visible = False
        End If

        'toujours limite par la largeur totale, de droite a gauche
        lngLibre = Me.Width - lngBox1Width - mintUnit1LabelWidth
        ' Boxes are packed against the right edge. With Width 332, factor 1 and the default
        ' widths, box 1 starts at 332 - 80 - 50 = 202, or at 202 - (40 + 50) = 112 when box 2 is
        ' shown. A control narrower than its boxes gives a negative left. Only box widths are
        ' scaled; label widths are used as they are.
        If mblnBox2Visible Then
            lngLibre = lngLibre - (lngBox2Width + mintUnit2LabelWidth)
        End If
        ' Verifie que la box ne chevauche pas le Memo
        ' pas d'adaptation de longueur, calage a droite
        With MemoBox1
            .Visible = mblnReadOnly
            .Top = 0
            .Width = lngBox1Width
            .Left = lngLibre
            ' Font utilise par la DurationBox
            .Font = Me.Font
        End With
        With UpDownBox1
            .Visible = Not (mblnReadOnly)
            .Top = 0
            .Width = lngBox1Width
            .Left = lngLibre
            ' Font utilise par la DurationBox
            .Font = Me.Font
        End With

        If mblnBox2Visible Then
            'Iterations sur la deuxieme fenetre - etirement et collage 
            With MemoBox2
                .Visible = mblnReadOnly
                .Top = 0
                ' Box 2 follows box 1 plus the unscaled unit 1 label width. The memo and up-down
                ' pairs use the same arithmetic, so they overlap exactly and ReadOnly only swaps
                ' which pair is visible.
                .Left = MemoBox1.Left + MemoBox1.Width + Unit1LabelWidth
                .Width = lngBox2Width
                ' Font utilise par la DurationBox
                .Font = Me.Font
            End With
            With UpDownBox2
                .Visible = Not (mblnReadOnly)
                .Top = 0
                .Left = UpDownBox1.Left + UpDownBox1.Width + Unit1LabelWidth
                .Width = lngBox2Width
                ' Font utilise par la DurationBox
                .Font = Me.Font
            End With
        Else
            UpDownBox2.Visible = False
            MemoBox2.Visible = False
        End If
    End Sub

    Private Sub DrawTitle(ByVal objGraphics As System.Drawing.Graphics)
        ' Tronquer le memo en fonction de la largeur de la DurationBox
        Dim rctControl As New System.Drawing.Rectangle
        Dim brsForeColor As SolidBrush

        If Enabled Then
            brsForeColor = New SolidBrush(Me.ForeColor)
        Else
            ' A disabled control draws its caption and unit labels in GrayText.
            brsForeColor = New SolidBrush(SystemColors.GrayText)
        End If

        rctControl.X = 0
        rctControl.Y = 0
        ' The caption gets everything left of box 1 and is cut with an ellipsis when it is too
        ' long.
        rctControl.Width = MemoBox1.Left
        rctControl.Height = Me.Height

        ' alignement du libelle, centre verticalement
        mpsfFormat.Alignment = mpilLabelAlignment
        mpsfFormat.LineAlignment = StringAlignment.Center
        objGraphics.DrawString(mstrLabel, Me.Font, brsForeColor, rctControl, mpsfFormat)
        ' Ligne sous-jacente
        If mblnLabelUnderLine Then
            Dim penLigne As Pen
            ' Drawn at Height - 1, the last pixel row still inside the control.
            Dim ptStart As New Point(0, Me.Height - 1)
            Dim ptEnd As New Point(rctControl.Width, Me.Height - 1)

            penLigne = New Pen(mcolLineColor)
            objGraphics.DrawLine(penLigne, ptStart, ptEnd)
            penLigne.Dispose()
        End If

        ' Titre de la Unite1
        rctControl.X = MemoBox1.Left + MemoBox1.Width + 2
        rctControl.Y = 0
        ' Shifting by 2 and narrowing by 4 leaves a 2-pixel gap on each side of the unit label.
        rctControl.Width = mintUnit1LabelWidth - 4
        rctControl.Height = Me.Height

        ' mpsfFormat is shared, so this overwrites the caption alignment; the caption alignment is
        ' set again at the start of each DrawTitle.
        mpsfFormat.Alignment = StringAlignment.Near  'alignement a GAUCHE pour la Unite
        mpsfFormat.LineAlignment = StringAlignment.Center
        objGraphics.DrawString(mstrUnit1Label, Me.Font, brsForeColor, rctControl, mpsfFormat)

        ' Titre de la Unite2
        If mblnBox2Visible Then
            rctControl.X = MemoBox2.Left + MemoBox2.Width + 2
            rctControl.Y = 0
            rctControl.Width = mintUnit2LabelWidth - 4
            rctControl.Height = Me.Height

            mpsfFormat.Alignment = StringAlignment.Near  'alignement a GAUCHE pour la Unite
            mpsfFormat.LineAlignment = StringAlignment.Center
            objGraphics.DrawString(mstrUnit2Label, Me.Font, brsForeColor, rctControl, mpsfFormat)
        End If

        ' Cleanup
        brsForeColor.Dispose()
    End Sub

    Private Sub PreparerDrawString()
        ' Minimize flicker
        SetStyle(ControlStyles.AllPaintingInWmPaint _
            Or ControlStyles.DoubleBuffer _
            Or ControlStyles.UserPaint, True)

        ' DrawTitle relies on this instance; it is created once and released in Dispose.
        mpsfFormat = New StringFormat
        mpilLabelAlignment = StringAlignment.Near

        With mpsfFormat
            .Alignment = StringAlignment.Near   'alignement par defaut (libelle) a GAUCHE
            .LineAlignment = StringAlignment.Center
            ' NoWrap with an ellipsis keeps the caption on a single line in the space left of the
            ' boxes.
            .Trimming = StringTrimming.EllipsisCharacter
            .FormatFlags = StringFormatFlags.NoWrap
        End With

        ' Couleurs par defaut
        mblnReadOnly = False
        mcolBoxColor = SystemColors.Window
        mcolBoxForeColor = SystemColors.WindowText

        mcolBoxRoColor = System.Drawing.Color.LemonChiffon
        mcolBoxRoForeColor = System.Drawing.Color.Black
        mcolLineColor = SystemColors.Window

        ' Un memo en moins
        UpDownBox1.BackColor = mcolBoxColor
        UpDownBox1.ForeColor = mcolBoxForeColor
        UpDownBox2.BackColor = mcolBoxColor
        UpDownBox2.ForeColor = mcolBoxForeColor

        UpDownBox1.Visible = True
        UpDownBox2.Visible = True

        MemoBox1.BackColor = mcolBoxRoColor
        MemoBox1.ForeColor = mcolBoxRoForeColor
        MemoBox2.BackColor = mcolBoxRoColor
        MemoBox2.ForeColor = mcolBoxRoForeColor

        MemoBox1.Visible = False
        MemoBox2.Visible = False

        'Default UpDownBox initialization
        mintUnite = eDurationBoxUnit.HourMinute
        mintMinValue = 0
        ' 60 * 24 * 366 = 527040 minutes, the same span as the 366-day and 8784-hour box caps.
        mintMaxValue = 60 * 24 * 366

    End Sub

    ''' <summary>
    ''' Libere les ressources propres au controle
    ''' </summary>
    Public Overloads Sub Dispose()
        MyBase.Dispose()
    End Sub

    Private Sub VSDurationBox_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        If mbdgBindingSource IsNot Nothing Then
            ' RemoveHandler with a new delegate still detaches the one added in BindData, because
            ' delegates on the same method and instance compare equal.
            RemoveHandler mbdgBindingSource.Format, New ConvertEventHandler(AddressOf FormattingDuree)
            RemoveHandler mbdgBindingSource.Parse, New ConvertEventHandler(AddressOf ParsingDuree)
        End If
        If mpsfFormat IsNot Nothing Then
            ' StringFormat holds a GDI+ resource; DrawTitle must not run after this.
            mpsfFormat.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Converts the boxes into minutes: 2 hours 30 gives 150, and 3 days gives 4320. The result
    ''' goes straight into mintBoxValue, not through BoxDuration, so mintMinValue and mintMaxValue
    ''' are not applied on this path; only the caps below bound it.
    ''' </summary>
    Private Function MettreAJourBoxWMDataAvecValidation() As Boolean
        ' Analyser la valeur du contenu des bo
        Dim lngValeur As Integer
        Dim intEntierHeuresJours As Integer '1ere Box
        Dim intEntierMinutes As Integer		'2eme Box
        Dim blnBoxValuerChanged As Boolean

        blnBoxValuerChanged = False

        mblnBoxWMDataUpdate = True

        ' Lecture des valeurs entieres dans les 2 cases
        intEntierHeuresJours = Convert.ToInt32(UpDownBox1.Value)
        intEntierMinutes = Convert.ToInt32(UpDownBox2.Value)

        ' MAJ des valeurs en Minutes suivant l'unite inter
        ' avec limites en entier
        ' Si depassement des limites : rearmer l'interface
        Select Case mintUnite
            Case eDurationBoxUnit.HourMinute
                ' Verifier les limites
                If intEntierHeuresJours > 366 * 24 Then
                    intEntierHeuresJours = 366 * 24
                    blnBoxValuerChanged = True
                End If
                If intEntierMinutes > 59 Then
                    intEntierMinutes = 59
                    blnBoxValuerChanged = True
                End If
                ' Multiplier l'unite comme il faut, mais NE PAS changer les valeurs des boites
                lngValeur = intEntierHeuresJours * 60 + intEntierMinutes
            ' Day mode ignores box 2, so any minutes left in it are dropped from the stored value.
            Case eDurationBoxUnit.Day
                ' Verifier les limites
                If intEntierHeuresJours > 366 Then
                    intEntierHeuresJours = 366
                    blnBoxValuerChanged = True
                End If
                ' Passage des jours aux minutes
                lngValeur = intEntierHeuresJours * 60 * 24
            Case Else
                lngValeur = 0
        End Select

        If lngValeur <> mintBoxValue Then
            mintBoxValue = lngValeur
        End If

        ' After capping, the boxes are rewritten from the stored minutes so they show the capped
        ' value; 70 typed minutes come back as 59.
        If blnBoxValuerChanged = True Then MettreAJourBoxs()

        ' Forcer l'affichage d'une valeur binaire valide
        MemoBox1.Text = CStr(intEntierHeuresJours)
        MemoBox2.Text = CStr(intEntierMinutes)

        mblnBoxWMDataUpdate = False
        Return True
    End Function

    Private Sub MettreAJourBoxs()
        ' Afficher la duree courante correctement en fonction de l'unite
        Dim intValeurHeureJour As Integer
        Dim intValeurMinute As Integer

        ' Bloquer l'OnChange des que possible car ce code provoquait lors de
        ' la notation des valeurs 0 sur la case des heures ( mais PAS pour celle des minutes) 
        ' un bug ou une boucle sans fin -(
        mblnBoxWMDataUpdate = True

        ' Deux fenetres : preparer les valeurs entieres
        Select Case mintUnite
            Case eDurationBoxUnit.HourMinute
                intValeurHeureJour = CInt(mintBoxValue \ 60)
                intValeurMinute = CInt(mintBoxValue Mod 60)
                ' NumericUpDown.Value throws when set outside Minimum..Maximum, and Maximum
                ' defaults to 100, so the maximum must be raised before the value is written
                ' below. 8784 is 366 * 24 hours, matching the one-year cap.
                UpDownBox1.Maximum = 8784
                UpDownBox2.Maximum = 60 - 1
            Case eDurationBoxUnit.Day
                ' Whole days only: 1500 minutes show as 1 day, and a later validation of the boxes
                ' stores 1440.
                intValeurHeureJour = CInt(mintBoxValue \ (60 * 24))
                intValeurMinute = 0             'masquage une deuxieme partie
                UpDownBox1.Maximum = 366
            Case Else
                intValeurHeureJour = 0
                intValeurMinute = 0
        End Select

        'Inscrire
        UpDownBox1.Value = CDec(intValeurHeureJour)
        UpDownBox2.Value = CDec(intValeurMinute)

        'memo de tri
        MemoBox1.Text = CStr(intValeurHeureJour)
        MemoBox2.Text = CStr(intValeurMinute)

        ' Redessiner la case modifie
        Me.Invalidate()

        ' Debloquer l'acces OnLeave
        mblnBoxWMDataUpdate = False
    End Sub

    Sub BindData(ByVal DataSource As Object, ByVal DataMember As String)
        ' Creates the data bindings to the specified target.
        mbdgBindingSource = New Binding("BoxDuration", DataSource, DataMember)
        Me.DataBindings.Add(mbdgBindingSource)
        ' Ajoute une delegation d'appel pour assurer la conversion de format
        AddHandler mbdgBindingSource.Format, New ConvertEventHandler(AddressOf FormattingDuree)
        AddHandler mbdgBindingSource.Parse, New ConvertEventHandler(AddressOf ParsingDuree)
    End Sub

    ' ================================================
    ' *** LES PROPRIETES PUBLIQUES DU CONTROLE ***
    ' ================================================

    '
    'Poignee en lecture seule
    '
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Text() As String
        Get
            ' Always empty; the value is read through BoxDuration.
            Return ""
        End Get
    End Property

    ''' <summary>
    '''  la valeur de la duree
    ''' </summary>
    <Browsable(False), DefaultValue(0)> _
    Public Property BoxDuration() As Integer
        Get
            ' On renvoie la duree (valeur entiere) en minutes
            Return mintBoxValue
        End Get
        Set(ByVal Value As Integer)
            ' On impose la duree (valeur initiale) en minutes
            ' Verifier le domaine de la valeur saisie : mis en minutes forcement
            If Value < mintMinValue Then
                ' Out-of-range values are clamped, not rejected: -5 becomes 0 and 600000 becomes
                ' 527040.
                Value = mintMinValue
            ElseIf Value > mintMaxValue Then
                Value = mintMaxValue
            End If
            mintBoxValue = Value
            'Reecriture des valeurs saisies en minutes dans la zone de descriptio
            MettreAJourBoxs()
        End Set
    End Property
    ''' <summary>
    ''' la type de duree
    ''' </summary>
    <Category("Box"), DefaultValue(GetType(eDurationBoxUnit), "HourMinute"), _
     Description("Unité de durée en saisie.")> _
    Public Property BoxUnit() As eDurationBoxUnit
        Get
            Return mintUnite
        End Get
        Set(ByVal Value As eDurationBoxUnit)
            ' Only the field changes here. The box values and maxima follow the new unit the next
            ' time MettreAJourBoxs runs, and the layout follows on the next paint, so set BoxUnit
            ' before BoxDuration.
            mintUnite = Value
        End Set
    End Property

    '
    ' Proprietes Box
    '
    ''' <summary>
    ''' Bordure de la duration box
    ''' </summary>
    <Category("Box"), DefaultValue(GetType(BorderStyle), "Fixed3D"), _
     Description("Style de la bordure du controle.")> _
    Public Property BorderStyle() As BorderStyle
        Get
            ' Les deux bordures sont parametrees en meme temps
            Return UpDownBox1.BorderStyle
        End Get
        ' Ajustement de la bordure des boutes
        Set(ByVal Value As BorderStyle)
            ' Initialisation des cases
            UpDownBox1.BorderStyle = Value
            UpDownBox2.BorderStyle = Value
            MemoBox1.BorderStyle = Value
            MemoBox2.BorderStyle = Value
            ' Declenche un nouveau Paint
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Largeur du bloc 1 de saisie - cas heure / minutes
    ''' </summary>
    <Category("Box"), Localizable(True), DefaultValue(80), _
     Description("Largeur de la partie 'Unité 1' du controle.")> _
     Public Property Box1Width() As Integer
        Get
            Return mintBox1Width
        End Get
        Set(ByVal Value As Integer)
            ' Layout happens only in OnPaint, so the size and text setters invalidate to apply the
            ' change.
            mintBox1Width = Value
            Invalidate()
        End Set
    End Property


    ''' <summary>
    ''' Largeur du bloc 2 de saisie
    ''' </summary>
    <Category("Box"), Localizable(True), DefaultValue(40), _
    Description("Largeur de la partie 'Unité 2' du controle.")> _
    Public Property Box2Width() As Integer
        Get
            Return mintBox2Width
        End Get
        Set(ByVal Value As Integer)
            mintBox2Width = Value
            Invalidate()
        End Set
    End Property


    ''' <summary>
    ''' Texte attache à la boite de saisie - en general, exteriorisation
    ''' </summary>
    <Category("Libellé"), Localizable(True), DefaultValue(""), _
    Description("Texte du libellé devant la boite de saisie de la valeur.")> _
    Public Property LabelText() As String
        Get
            Return mstrLabel
        End Get
        Set(ByVal Value As String)
            mstrLabel = Value
            ' Declenche un nouveau Paint
            Invalidate()
        End Set
    End Property


    <Category("Libellé"), Localizable(True), DefaultValue(""), _
    Description("Texte du libellé derrière la boite de saisie 1.")> _
    Public Property Unit1LabelText() As String
        Get
            Return mstrUnit1Label
        End Get
        Set(ByVal Value As String)
            mstrUnit1Label = Value
            ' Declenche un nouveau Paint
            Invalidate()
        End Set
    End Property


    <Category("Libellé"), Localizable(True), DefaultValue(""), _
    Description("Texte du libellé derrière la boite de saisie 2.")> _
    Public Property Unit2LabelText() As String
        Get
            Return mstrUnit2Label
        End Get
        Set(ByVal Value As String)
            mstrUnit2Label = Value
            ' Declenche un nouveau Paint
            Invalidate()
        End Set
    End Property


    ''' <summary>
    ''' Souligner le titre devant le bloc de saisie ?
    ''' </summary>
    <Category("Libellé"), DefaultValue(True), _
    Description("Indique si le libellé doit être souligné.")> _
    Public Property LabelUnderLine() As Boolean
        Get
            Return mblnLabelUnderLine
        End Get
        Set(ByVal Value As Boolean)
            mblnLabelUnderLine = Value
            ' Declenche un nouveau Paint
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Texte de la Box (coupure pour eviter qu'elle chevauche le memo) : interieur
    ''' </summary>
    <Category("Libellé"), Localizable(True), DefaultValue(50), _
    Description("Largeur de la partie 'libellé Unité 1' du controle.")> _
    Public Property Unit1LabelWidth() As Integer
        Get
            Return mintUnit1LabelWidth
        End Get
        Set(ByVal Value As Integer)
            mintUnit1LabelWidth = Value
            ' Declenche un nouveau Paint
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' longueur du libelle : garder la place
    ''' </summary>
    <Category("Libellé"), Localizable(True), DefaultValue(50), _
    Description("Largeur de la partie 'libellé Unité 2' du controle.")> _
    Public Property Unit2LabelWidth() As Integer
        Get
            Return mintUnit2LabelWidth
        End Get
        Set(ByVal Value As Integer)
            mintUnit2LabelWidth = Value
            ' Declenche un nouveau Paint
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Alignement horizontal du texte attache à la boite de saisie - en general, interiorisation
    ''' </summary>
    <Category("Libellé"), DefaultValue(GetType(StringAlignment), "Near"), _
     Description("Alignement horizontal du libellé.")> _
     Public Property LabelAlignment() As StringAlignment
        Get
            Return mpilLabelAlignment
        End Get
        Set(ByVal Value As StringAlignment)
            mpilLabelAlignment = Value
            ' Declenche un nouveau Paint
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Couleur d'arriere plan du controle de saisie (InputBox) 
    ''' </summary>
    <Category("Couleurs"), DefaultValue(GetType(System.Drawing.Color), "Window"), _
     Description("Indique la couleur d'arrière-plan de la boite de saisie.")> _
     Public Property BoxBackColor() As System.Drawing.Color
        Get
            Return mcolBoxColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mcolBoxColor = Value
            ' Colors go straight to the child boxes: the up-down pair uses the normal colors and
            ' the memo pair the read-only ones.
            UpDownBox1.BackColor = Value
            UpDownBox2.BackColor = Value
        End Set
    End Property
    ''' <summary>
    ''' Couleur d'ecriture du controle de saisie (InputBox)
    ''' </summary>
    <Category("Couleurs"), DefaultValue(GetType(System.Drawing.Color), "WindowText"), _
     Description("Indique la couleur du texte de la valeur dans la boite de saisie.")> _
     Public Property BoxForeColor() As System.Drawing.Color
        Get
            Return mcolBoxForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mcolBoxForeColor = Value
            UpDownBox1.ForeColor = Value
            UpDownBox2.ForeColor = Value
        End Set
    End Property


    ''' <summary>
    ''' Couleur d'arriere plan du controle de saisie (InputBox) en mode ReadOnly 
    ''' </summary>
    <Category("Couleurs"), DefaultValue(GetType(System.Drawing.Color), "LemonChiffon"), _
    Description("Indique la couleur d'arrière-plan de la boite de saisie lorsque le controle est en lecture seule.")> _
    Public Property BoxRoBackColor() As System.Drawing.Color
        Get
            Return mcolBoxRoColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mcolBoxRoColor = Value
            MemoBox1.BackColor = Value
            MemoBox2.BackColor = Value
        End Set
    End Property
    ''' <summary>
    ''' Couleur d'ecriture du controle de saisie (InputBox) en mode ReadOnly
    ''' </summary>
    <Category("Couleurs"), DefaultValue(GetType(System.Drawing.Color), "Black"), _
    Description("Indique la couleur du texte de la valeur dans la boite de saisie lorsque le controle est en lecture seule.")> _
    Public Property BoxRoForeColor() As System.Drawing.Color
        Get
            Return mcolBoxRoForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            mcolBoxRoForeColor = Value
            MemoBox1.ForeColor = Value
            MemoBox2.ForeColor = Value
        End Set
    End Property

    <Category("Couleurs"), DefaultValue(GetType(System.Drawing.Color), "Window"), _
     Description("Indique la couleur de la ligne sous le libellé.")> _
     Public Property LineColor() As System.Drawing.Color
        Get
            Return (mcolLineColor)
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' There is no Invalidate here, so the new line color appears on the next paint.
            mcolLineColor = Value
        End Set
    End Property

    ''' <summary>
    ''' si readonly = true, utilise mcolBoxRoColor et mcolBoxRoForeColor
    ''' et ne prend pas de focus, comme une validite
    ''' </summary>
    <Category("Box"), DefaultValue(False), _
    Description("indique si la valeur est en lecture seule.")> _
    Public Shadows Property [ReadOnly]() As Boolean
        Get
            Return mblnReadOnly
        End Get
        Set(ByVal Value As Boolean)
            ' PositionnerBoxs sets the same visibility from mblnReadOnly on each paint, so the two
            ' must agree.
            mblnReadOnly = Value
            MemoBox1.Visible = Value
            MemoBox2.Visible = Value
            UpDownBox1.Visible = Not Value
            UpDownBox2.Visible = Not Value
            ' ne prend pas le focus si ReadOnly
            SetStyle(ControlStyles.Selectable, Not Value)
        End Set
    End Property

End Class
