Imports System.Globalization
Imports System.Text.RegularExpressions

''' <summary>
''' Labelled input box with a unit label on its right. The control paints the label and unit itself.
''' The value is kept as text in BoxText, checked on Validating and reformatted on Validated.
''' </summary>
Public Class VSUniteTextBox
    Inherits UserControl
#Region "Declaration"

#Region "Declaration Privée"
    Private m_objColorManager As VSColorManager     'Objet interne de gestion des couleurs
    Private m_nfiNumberFormat As NumberFormatInfo   'Objet interne de formatage des nombres
    Private m_intBoxWidth As Integer = 100          'Propriétés d'affichage 'Largeur de la boite de saisie pendant le design
    Private m_sizebxTextSize As SizeF               'Dimensions de la partie textbox
    Private m_CheckBoxVisible As Boolean            'Indique si la checkbox est affichée
    Private m_BoxHeight As Integer = 20             'Propriétés d'affichage 'Hauteur de la boite de saisie
    Private m_BoxLeft As Integer = -1               'Propriétés d'affichage 'Position gauche de la boite de saisie
    Private m_sLabelUnite As String = LMsg(21603) 'Proprietes du controle 'Texte de l'unité

    ''' <summary>
    ''' Holds minutes for durations. The Integer and Decimal display paths overwrite it with the
    ''' parsed Long or Decimal.
    ''' </summary>
    Private m_Valeur As Object       'Proprietes de saisie 'Valeur contenue dans le controle
    ''' <summary>
    ''' True locks the text box, since TextBox1.ReadOnly is m_ReadOnly Or this flag. It follows the
    ''' checkbox: a checked box means entry is allowed.
    ''' </summary>
    Private m_SaisieActive As Boolean   'Proprietes du controle 'Indique si la saisie est désactivée par la checkbox
    Private m_BadFormat As Boolean      'Indique un format de saisie incorrect
    Private m_CheckState As Boolean = False     'Proprietes du controle 'Valeur de la checkbox

    Private m_sSetDecimalPoint As Boolean = False      'Flag de remplissage invisible du . pour la virgule des décimaux'

    Private m_sFormatDecimal As String = ""     'Format d'affichage des valeurs numériques
    ''' <summary>
    ''' Only Init_DureeRegex fills this, and only for the Duree type. Duration validation reads
    ''' elements 0 to 3 and runs Init_DureeRegex first when the formats are not yet current.
    ''' </summary>
    Private m_DureeRegex() As Regex = New Regex(3) {}   'Objets Regex pour la saisie des durées
    Private m_DataEntryValidated As Boolean = True     'Variables de validation de saisie par le controle
    ''' <summary>
    ''' The raw value text exchanged with the binding. The text box shows a formatted form of it.
    ''' </summary>
    Protected _BoxText As String = ""                  'Variable interne stockant la valeur contenue dans la boite de saisie
    Private m_Text As String = ""      'Texte du libellé
    Private m_TextAlignment As StringAlignment      'Proprietes du libellé 'Alignement du libellé'
    Private m_sfTextLabelFormat As StringFormat     'Format du label
    Private m_Underline As Boolean = True   'Proprietes du libellé 'Indique si le texte du libellé est souligné
    Private m_TextFont As Font       'Proprietes du libellé 'Fonte du libellé'
    Private m_bLocalFont As Boolean    'Proprietes variées 'Flag indiquant si la fonte est créée en local (à disposer)
    Private m_BoxBackColor As Color     'Proprietes de la boite de saisie 'Couleur d'arrière plan
    Private m_BoxForeColor As Color     'Proprietes de la boite de saisie 'Couleur du texte de la valeur
    Private m_BoxRoBackColor As Color   'Proprietes de la boite de saisie 'Couleur d'arrière plan en lecture seule
    Private m_BoxRoForeColor As Color   'Proprietes de la boite de saisie 'Couleur du texte de la valeur en lecture seule
    Private m_LineColor As Color        'Proprietes de la ligne de libellé 'Couleur de la ligne'
    Private m_bIsRefreshing As Boolean = False  'Témoin de rafraîchissement de l'affichage
    Private m_enDataType As eUniteBoxDataType    'Proprietes de la boite de saisie 'Type de données de la boite de saisie
    Private m_iDecimalDigits As Integer 'Proprietes de la boite de saisie 'Nombre de chiffres aprés la virgule
    ''' <summary>
    ''' True once Init_DureeRegex has built the display format and the duration patterns for the
    ''' current settings.
    ''' </summary>
    Private m_ThousandsSeparatorReinit As Boolean = False   'Indique si les formats ont été initialisés
    Private m_iMinValue As Integer          'Valeur minimale de saisie
    Private m_iMaxValue As Integer          'Valeur maximale de saisie
    Private m_sChaineZero As eTextBoxZero       'Proprietes de la boite de saisie 'Comportement de la valeur lorsqu'elle est égale à zéro
    Private m_bThousandsVisible As Boolean = False     'Proprietes de la boite de saisie 'Indique si le séparateur de milliers doit être affiché dans le format par défaut'
    Private m_ToolTipText As System.Windows.Forms.ToolTip
    Private m_ToolTipFromNow As Boolean = False

    Private m_CtrEnter As Boolean = False          'Flag d'ajout de "." (numpad pour la virgule) pour la saisie des décimaux
    Private m_AutoScaling As Boolean = True   'mise à l'echelle
    Private m_ReadOnly As Boolean = False       'Lecture seule

    Private m_akitStrNum As List(Of Char)  'Liste des caractères autorisés pour la saisie des durées

    Private m_sbEcartBoutons As Integer = 6
    Private m_ReturnToValueAfterEscape As Boolean = True    'Flag permettant de remettre l'affichage à la valeur initiale en appuyant sur escape
    Private m_SelectOnFocus As Boolean = False         'Flag permettant de sélectionner la cellule lorsqu'elle possède le focus
    Private m_RaFx As Single = 1.0
    Private m_RaFy As Single = 1.0

    Private m_ContextMenuStrip As ContextMenuStrip
    Private m_StripDecimalDigits As Boolean     'Masque les 0 après la virgule
    Private m_arrondi As eArrondi               'Définit le type d'arrondi de la valeur décimale

    ''' <summary>
    ''' Shared by every instance, so setting one message changes it for all controls. An empty
    ''' string selects the LMsg default.
    ''' </summary>
    Shared m_Msg_IncorrectValue As String = ""  'Message indiquant que la valeur saisie est incorrecte
    Shared m_Msg_IncorrectDuree As String = ""  'Message indiquant que la durée saisie est incorrecte
    Shared m_Msg_MinMax As String = ""          'Message indiquant que la valeur saisie n'est pas comprise dans la plage min max
    Shared m_Msg_Copy As String = ""            'Message utilisé pour le menu contextuel du copier

#End Region

#End Region

#Region "Constructeur"
    Public Sub New()

        ' Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()

        'Initialisation des types de données du controle
        Init_Me()

    End Sub

#End Region

#Region "Méthodes"

#Region "Initialisations, Dispose"

    ''' <summary>
    ''' These defaults must be in place before the first paint, which builds the formats and
    ''' patterns from them.
    ''' </summary>
    Private Sub Init_Me()

        'Initialisations des propriétés
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, True)

        'Format du libellé
        m_sfTextLabelFormat = New StringFormat
        m_TextAlignment = StringAlignment.Near
        m_TextFont = New Font(Me.Font, Me.Font.Style)
        m_bLocalFont = True
        With m_sfTextLabelFormat
            .Alignment = StringAlignment.Near
            .LineAlignment = StringAlignment.Center
            .Trimming = StringTrimming.EllipsisCharacter
            .FormatFlags = StringFormatFlags.NoWrap
        End With

        'Couleurs
        m_BoxBackColor = System.Drawing.SystemColors.Window
        m_BoxForeColor = System.Drawing.SystemColors.WindowText
        m_BoxRoBackColor = Color.LemonChiffon
        m_BoxRoForeColor = Color.Black
        m_LineColor = System.Drawing.SystemColors.Window

        Me.TextBox1.BackColor = m_BoxBackColor 'Couleur d'arrière plan de la boite de saisie
        Me.TextBox1.ForeColor = m_BoxForeColor '
        Me.TextBox1.Multiline = False
        ' Defaults: duration type, zero hidden, two decimals and a range of 0 to Int32.MaxValue.
        m_enDataType = eUniteBoxDataType.Duree
        m_sChaineZero = eTextBoxZero.ZeroYesHide
        m_iDecimalDigits = 2 'Nombre de chiffres aprés la virgule
        m_iMinValue = 0             'Valeur minimale de saisie: Zéro
        m_iMaxValue = Int32.MaxValue 'Valeur maximale de saisie (integer)

        'Initialisation du color manager
        m_objColorManager = New VSColorManager

        'Initialisation des formats courants
        m_nfiNumberFormat = CultureInfo.CurrentCulture.NumberFormat

        'Initialisation de la liste des caracteres autorisés pour la durée (saisie): ajouter la séparation jour, la virgule pour le pavé numerique, et le deux points h:mn
        Dim arCarac() As Char = New Char(10) {"j", "J", "d", "D", "h", "H", "m", "M", ":", ",", "."}
        ' Durations accept both "," and "." as well as the day, hour and minute letters and ":".
        m_akitStrNum = New System.Collections.Generic.List(Of Char)(arCarac)
        m_ReadOnly = False
        m_StripDecimalDigits = False

    End Sub


    ''' <summary>
    ''' Disposes the control. Once it is disposed, the label format, the local font, the tooltip
    ''' and the binding handlers are released.
    ''' </summary>
    Public Overloads Sub Dispose()
        MyBase.Dispose()
    End Sub

    Private Sub VSUniteTextBox_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        'Libération des ressources
        If m_sfTextLabelFormat IsNot Nothing Then m_sfTextLabelFormat.Dispose()

        If m_objColorManager IsNot Nothing Then m_objColorManager.Dispose()

        ' The handlers removed are chosen by the current BoxDataType, which must be the same type
        ' as when BindData attached them. This Select has to stay in step with the one in
        ' BindData, including the dec Parse handler used for durations.
        If Not m_BindingUniteTextBox Is Nothing Then
            Select Case Me.BoxDataType
                Case eUniteBoxDataType.Integer
                    RemoveHandler m_BindingUniteTextBox.Format, AddressOf TextBox_int_Format
                    RemoveHandler m_BindingUniteTextBox.Parse, AddressOf TextBox_int_Parse
                Case eUniteBoxDataType.Decimal
                    RemoveHandler m_BindingUniteTextBox.Format, AddressOf TextBox_dec_Format
                    RemoveHandler m_BindingUniteTextBox.Parse, AddressOf TextBox_dec_Parse
                Case eUniteBoxDataType.Duree
                    RemoveHandler m_BindingUniteTextBox.Format, AddressOf TextBox_duree_Format
                    RemoveHandler m_BindingUniteTextBox.Parse, AddressOf TextBox_dec_Parse
                Case Else
                    RemoveHandler m_BindingUniteTextBox.Format, AddressOf TextBox_noformat_Format
                    RemoveHandler m_BindingUniteTextBox.Parse, AddressOf TextBox_noformat_Parse
            End Select
        End If

        If Not m_TextFont Is Nothing Then
            If m_bLocalFont Then
                m_TextFont.Dispose()
                m_TextFont = Nothing
            End If
        End If

        If m_ToolTipText IsNot Nothing Then
            m_ToolTipText.RemoveAll()
            m_ToolTipText.Dispose()
        End If

        If m_ContextMenuStrip IsNot Nothing Then m_ContextMenuStrip.Dispose()

        If m_objColorManager IsNot Nothing Then m_objColorManager.Dispose()

    End Sub

#End Region

#Region "Dimensionnement"

    'Calcul du coefficient applicable s'il y a dimensionnement automatique en fonction des dimensions
    'de mise à l'échelle du form parent (CurrentAutoScaleDimensions)
    Private Sub CalculRatioFont()

        ' With autoscaling off, the ratios go back to 1 so values from an earlier call are not
        ' reused.
        If Not m_AutoScaling Then m_RaFx = 1.0F : m_RaFy = 1.0F : Exit Sub

        If Not ParentForm Is Nothing AndAlso Not Me.ParentForm.CurrentAutoScaleDimensions.IsEmpty Then
            If ParentForm.AutoScaleMode = AutoScaleMode.Font Then
                ' Font scaling compares against a 6 x 13 base font size. A form with autoscale
                ' dimensions of 7 x 15 gives ratios of about 1.17 and 1.15.
                m_RaFx = Me.ParentForm.CurrentAutoScaleDimensions.Width / 6.0F
                m_RaFy = Me.ParentForm.CurrentAutoScaleDimensions.Height / 13.0F

            ElseIf Me.ParentForm.AutoScaleMode = AutoScaleMode.Dpi Then
                ' DPI scaling compares against 96 DPI, so 120 DPI gives 1.25 in both directions.
                m_RaFx = Me.ParentForm.CurrentAutoScaleDimensions.Width / 96.0F
                m_RaFy = Me.ParentForm.CurrentAutoScaleDimensions.Height / 96.0F
            Else
                m_RaFx = 1.0F
                m_RaFy = 1.0F
            End If
        Else
            m_RaFx = 1.0F
            m_RaFy = 1.0F
        End If

    End Sub

    'Mise a jour du témoin de rafraîchissement sur true
    Private Sub SetForeColor()

        m_bIsRefreshing = True

    End Sub

    'MAJ des proprietes de largeur étendue
    Private Sub BoxReSize(ByVal g As System.Drawing.Graphics)
        ' Design sizes are multiplied by the ratios from CalculRatioFont and rounded to Integer:
        ' BoxWidth 100 at 1.25 gives 125.
        Dim l_BoxLeft As Integer = m_BoxLeft * m_RaFx
        Dim l_BoxWidth As Integer = m_intBoxWidth * m_RaFx
        Dim l_UniteSpace As Integer = m_sbEcartBoutons * m_RaFx
        Dim m_SizeUnite As SizeF = g.MeasureString(m_sLabelUnite, m_TextFont)

        With TextBox1
            .Font = Font
            .Top = 0
            ' The test uses the unscaled BoxLeft, so the default of -1 keeps the box anchored on
            ' the right, just before the unit label.
            If m_BoxLeft > -1 Then
                .Left = l_BoxLeft
                ' Keeps the box inside the control when BoxLeft plus BoxWidth is wider than the
                ' control.
                .Width = Math.Min(l_BoxWidth, Width - l_BoxLeft)
            Else
                ' Right-anchored layout. A 393-pixel control, a 100-pixel box and a unit label
                ' measuring 20 pixels in the label font put the box at 393 - 100 - 20 - 2 = 271.
                .Left = Me.Width - l_BoxWidth - m_SizeUnite.Width - 2
                .Width = l_BoxWidth
            End If
        End With


    End Sub

#End Region

#Region "Manipulation de la checkbox"

    Private WithEvents m_CheckBox As CheckBox
    Private Sub CheckBoxSet()
        'Creation ou recyclage de controle si nécessaire
        If m_CheckBoxVisible Then
            If m_CheckBox Is Nothing Then
                m_CheckBox = New CheckBox
                Me.Controls.Add(m_CheckBox)
                ' AutoCheck is off so a click does not toggle the box by itself. The toggle and
                ' the text box lock are applied together in m_CheckBox_MouseUp.
                m_CheckBox.AutoCheck = False
                m_CheckBox.TabStop = True
                m_CheckBox.UseVisualStyleBackColor = True
                m_CheckBox.Checked = m_CheckState
            Else
                'Synchro avec la valeur de référence'
                If CType(m_CheckBox, CheckBox).Checked <> m_CheckState Then
                    CType(m_CheckBox, CheckBox).Checked = m_CheckState
                End If
            End If
            m_CheckBox.Text = String.Empty
            m_CheckBox.Width = 15 * m_RaFx
            m_CheckBox.Top = TextBox1.Top + (TextBox1.Height - m_CheckBox.Height) / 2
            ' At ratio 1 the checkbox is 15 pixels wide and its left edge sits 17 pixels left of
            ' the text box.
            m_CheckBox.Left = TextBox1.Left - 2 - (m_CheckBox.Width * (m_RaFx))
            m_CheckBox.Visible = True
        Else
            If Not m_CheckBox Is Nothing Then
                Me.Controls.Remove(m_CheckBox)
            End If
            ' Dropping the reference lets the next call with CheckBoxVisible True create a new
            ' checkbox.
            m_CheckBox = Nothing
        End If

    End Sub

#End Region

#Region "Courante"

    Private Sub GraphicDrawingManage(ByVal g As System.Drawing.Graphics)
        Dim l_Rect As New Rectangle

        Dim br As SolidBrush

        'Couleur du texte en fonction de l'etat de saisie'
        If Me.Enabled Then
            br = New System.Drawing.SolidBrush(Me.ForeColor)
        Else
            br = New System.Drawing.SolidBrush(System.Drawing.SystemColors.GrayText)
        End If

        'Définition des dimensions du libellé
        l_Rect.X = 0
        If TextBox1.Multiline Then
            l_Rect.Y = 2
        Else
            l_Rect.Y = 0
        End If
        If m_CheckBoxVisible Then
            ' Leaves about 20 pixels between the label and the text box for the checkbox.
            l_Rect.Width = TextBox1.Left - 2 - 20
        Else
            l_Rect.Width = TextBox1.Left - 4
        End If
        l_Rect.Height = Me.Height

        'Calcul de la taille du texte pour l'affichage'
        g.MeasureString(m_Text, m_TextFont)

        'Calcul de la position du texte(centrage vertical, alignement horizontal)
        m_sfTextLabelFormat.LineAlignment = StringAlignment.Center
        m_sfTextLabelFormat.Alignment = m_TextAlignment

        'Affichage du texte
        g.DrawString(m_Text, m_TextFont, br, l_Rect, m_sfTextLabelFormat)

        If m_Underline Then
            Dim aPen As Pen
            Dim l As Point
            Dim r As Point
            l = New Point(0, Me.Height - 1)
            r = New Point(l_Rect.Width, Me.Height - 1)
            aPen = New Pen(m_LineColor)
            g.DrawLine(aPen, l, r)
            aPen.Dispose()
        End If

        br.Dispose()
    End Sub

#End Region

#Region "Labels"

    Private Sub LabelDrawingManage(ByVal g As System.Drawing.Graphics)
        Dim l_Rect As New Rectangle

        Dim br As SolidBrush

        'Couleur du texte en fonction de l'etat de saisie'
        If Me.Enabled Then
            br = New System.Drawing.SolidBrush(Me.ForeColor)
        Else
            br = New System.Drawing.SolidBrush(System.Drawing.SystemColors.GrayText)
        End If

        'Définition des dimensions du libellé
        l_Rect.X = TextBox1.Right + 2
        If TextBox1.Multiline Then
            l_Rect.Y = 2
        Else
            l_Rect.Y = 0
        End If
        l_Rect.Width = Me.Width - TextBox1.Right - 2
        l_Rect.Height = Me.Height

        'Calcul de la position du texte(centrage vertical, alignement horizontal à gauche)
        m_sfTextLabelFormat.LineAlignment = StringAlignment.Center
        m_sfTextLabelFormat.Alignment = StringAlignment.Near

        'Affichage du texte
        g.DrawString(m_sLabelUnite, m_TextFont, br, l_Rect, m_sfTextLabelFormat)

        If m_Underline Then
            Dim aPen As Pen
            Dim l As Point
            Dim r As Point
            l = New Point(0, Me.Height - 1)
            r = New Point(l_Rect.Width, Me.Height - 1)
            aPen = New Pen(m_LineColor)
            g.DrawLine(aPen, l, r)
            aPen.Dispose()
        End If

        br.Dispose()

    End Sub

#End Region

#Region "RegEx pour la saisie"

    'Initialisation des formats d'affichage et des expressions regulieres de saisie'
    Private Sub Init_DureeRegex()

        Select Case m_enDataType
            Case eUniteBoxDataType.Integer
                m_DureeRegex = Nothing
                If m_bThousandsVisible Then
                    m_sFormatDecimal = LMsg(22162)
                Else
                    m_sFormatDecimal = LMsg(22361)
                End If
                m_sFormatDecimal &= LMsg(20714)

            Case eUniteBoxDataType.Decimal
                m_DureeRegex = Nothing
                If m_bThousandsVisible Then
                    ' PadRight pads only up to a total length, so the number of decimal zeros
                    ' depends on the length of the LMsg base string. With 2 decimal digits the
                    ' thousands pattern is padded to 6 characters and the plain one to 4.
                    m_sFormatDecimal = LMsg(20732).PadRight(m_iDecimalDigits + 4, "0"c)
                Else
                    m_sFormatDecimal = LMsg(20723).PadRight(m_iDecimalDigits + 2, "0"c)
                End If
                m_sFormatDecimal &= LMsg(20714)

            Case eUniteBoxDataType.Duree
                ' The Integer and Decimal branches set the array to Nothing, so switching back to
                ' Duree must create it again before the patterns are stored.
                If m_DureeRegex Is Nothing Then
                    m_DureeRegex = CType(Array.CreateInstance(GetType(Regex), 4), Regex())
                End If
                m_DureeRegex(0) = New Regex(LMsg(20724), RegexOptions.IgnoreCase)
                m_DureeRegex(1) = New Regex(LMsg(20537), RegexOptions.IgnoreCase)
                m_DureeRegex(2) = New Regex(LMsg(20493), RegexOptions.IgnoreCase)
                m_DureeRegex(3) = New Regex(LMsg(20507), RegexOptions.IgnoreCase)
                m_sFormatDecimal = ""

            Case Else
                m_DureeRegex = Nothing
                m_sFormatDecimal = ""
        End Select

        ' Marks the formats and patterns as current. The DecimalDigits, StripDecimalDigits and
        ' ThousandsVisible setters clear this flag, so the next paint or display call rebuilds
        ' them.
        m_ThousandsSeparatorReinit = True

    End Sub

#End Region

#End Region

#Region "Validation de saisie"


#Region "Conversion des valeurs"

    Private Function ConvertNumberToString(ByVal pValue As Long) As String
        Return pValue.ToString("D")
    End Function

    Private Function ConvertNumberToString(ByVal pValue As Double) As String
        ' Keeps at most four decimals and no trailing zeros: 1.23456 gives 1.2346 and 2.50 gives
        ' 2.5. The LMsg(20907) string is then replaced by the LMsg(20909) string.
        Return pValue.ToString("0.####").Replace(LMsg(20907), LMsg(20909))
    End Function

    'Conversion numbers to duree
    Private Function ConvertNumberToDuree(ByVal pValue As System.Int32) As String
        Return ConvertNumberToDuree(System.TimeSpan.FromMinutes(pValue))

    End Function

    Private Function ConvertNumberToDuree(ByVal pTimeSpan As TimeSpan) As String
        ' Days are folded into hours, so a duration over a day shows its total hours: 1590 minutes
        ' gives 26 hours and 30 minutes. Seconds are dropped.
        Return String.Format(LMsg(20911), pTimeSpan.Hours + (pTimeSpan.Days * 24), pTimeSpan.Minutes)

    End Function

    'Conversion str to Int64
    Private Function ConvertStringToInt64(ByVal pValue As String) As Long
        If pValue Is Nothing OrElse pValue.Length = 0 Then Return 0

        Try
            ' Parses as Decimal, then Math.Round rounds half to even: "2.5" gives 2 and "3.5"
            ' gives 4. Text that does not parse, or that overflows Int64, yields 0 without any
            ' error.
            Return Convert.ToInt64(Math.Round(ConvertStringToNumber(pValue)))
        Catch ex As Exception
            Return 0
        End Try
    End Function

    'Conversion str to Double
    Private Function ConvertStringToDouble(ByVal pValue As String) As Double
        If pValue Is Nothing OrElse pValue.Length = 0 Then Return 0

        Try
            ' m_nfiNumberFormat is the current culture's format, captured once in Init_Me, so
            ' later culture changes are not seen. A parse failure returns 0, which cannot be told
            ' apart from a real zero.
            Return Double.Parse(pValue, NumberStyles.AllowDecimalPoint Or NumberStyles.AllowLeadingSign Or NumberStyles.AllowThousands, m_nfiNumberFormat)
        Catch
            Return 0.0
        End Try
    End Function

    Private Function ConvertStringToNumber(ByVal pValue As String) As Decimal
        If pValue Is Nothing OrElse pValue.Length = 0 Then Return 0

        Try
            Return Decimal.Parse(pValue, NumberStyles.AllowDecimalPoint Or NumberStyles.AllowLeadingSign Or NumberStyles.AllowThousands, m_nfiNumberFormat)
        Catch
            Return 0.0
        End Try

    End Function

#End Region

#Region "Traitement de la valeur saisie"

    'Procedure lancée lors de la saisie du paramètre à l'interface utilisateur (MAJ de la valeur interne a partir du texte) ou set externe
    Private Sub Traiter_Saisie(ByVal pText As String)
        Select Case m_enDataType
            Case eUniteBoxDataType.Integer
                ' Numeric and duration text is trimmed first. String values keep their spaces.
                Ajuster_Int(pText.Trim)
            Case eUniteBoxDataType.Decimal
                Ajuster_Dec(pText.Trim)
            Case eUniteBoxDataType.Duree
                Ajuster_Str(pText.Trim)
            Case Else
                Ajuster_NoFormat(pText)
        End Select

    End Sub

    'Verif de la valeur numerique entiere'
    Private Sub Ajuster_Int(ByVal pText As String)

        Dim l_intValue As Long
        Dim l_Text As String

        If m_sChaineZero = eTextBoxZero.ZeroEmptyYes Then
            If pText.Length = 0 Then
                l_Text = ""
            Else
                l_intValue = ConvertStringToInt64(pText)
                l_Text = ConvertNumberToString(l_intValue)
            End If

        Else
            l_intValue = ConvertStringToInt64(pText)
            l_Text = ConvertNumberToString(l_intValue)

            'Si le texte affiché diffère de la valeur, réaffichage au format entier
            If Me.TextBox1.Text <> BoxText Then
                FormatDisp_Int()
            End If

        End If

        ' Assigning BoxText refreshes the display and writes to the bound source, so it happens
        ' only when the text changed.
        If _BoxText <> l_Text Then
            BoxText = l_Text
        End If

    End Sub

    'verif de la saisie string de la duree H:Mn 
    Private Sub Ajuster_Str(ByVal pText As String)

        Dim l_TimeSpan As TimeSpan
        Dim l_Text As String

        If m_sChaineZero = eTextBoxZero.ZeroEmptyYes Then
            If pText.Length = 0 Then
                l_Text = ""
            Else
                ' The duration text is built from m_Valeur, not from pText; pText is only tested
                ' for emptiness. A successful duration validation must therefore have run first.
                ' The Text setter and the Validating/Validated sequence both do this.
                l_TimeSpan = TimeSpan.FromMinutes(m_Valeur)
                l_Text = ConvertNumberToDuree(l_TimeSpan)
            End If

        Else
            If pText.Length = 0 Then
                l_TimeSpan = TimeSpan.Zero
            Else
                l_TimeSpan = TimeSpan.FromMinutes(m_Valeur)
            End If
            l_Text = ConvertNumberToDuree(l_TimeSpan)
        End If

        BoxText = l_Text

    End Sub


    'verif de la saisie numerique reelle'
    Private Sub Ajuster_Dec(ByVal pText As String)

        Dim l_dblValue As Double
        Dim l_Text As String

        If m_sChaineZero = eTextBoxZero.ZeroEmptyYes Then
            If pText.Length = 0 Then
                'La valeur est affichée comme une chaine vide (on ne modifie pas).'
                l_Text = ""
            Else
                l_dblValue = ConvertStringToDouble(pText)
                l_Text = ConvertNumberToString(CDbl(l_dblValue))
            End If

        Else
            l_dblValue = ConvertStringToDouble(pText)
            l_Text = ConvertNumberToString(l_dblValue)

            'Si le texte affiché diffère de la valeur, réaffichage au format décimal
            If Me.TextBox1.Text <> BoxText Then
                ' In this branch _BoxText and the data source are updated first, then the display
                ' and m_Valeur take the new value.
                If _BoxText <> l_Text Then BoxText = l_Text
                FormatDisp_Dec(CDec(l_dblValue))
                Exit Sub
            End If
        End If

        If _BoxText <> l_Text Then BoxText = l_Text
    End Sub

    'verif de la saisie string'
    Private Sub Ajuster_NoFormat(ByVal pText As String)
        'Saisie valide: Renvoi d'un string (pas de correction de saisie)'
        If _BoxText <> pText Then BoxText = pText
    End Sub

    'Raffraichissement de la representation de la valeur de la boite apres une saisie
    Protected Overridable Sub f_Afficher_Valeur()

        If IsDBNull(_BoxText) Then
            TextBox1.Text = ""
            Exit Sub
        End If
        ' Rebuilds TextBox1.Text from the stored value. Escape and Cancel use it to drop typed
        ' text.
        Select Case m_enDataType
            Case eUniteBoxDataType.Integer
                FormatDisp_Int()
            Case eUniteBoxDataType.Decimal
                FormatDisp_Dec()
            Case eUniteBoxDataType.Duree
                FormatDisp_Str()
            Case Else
                TextBox1.Text = _BoxText
        End Select

    End Sub

    'AFfichage du format entier
    Private Sub FormatDisp_Int()
        ' With ZeroEmptyYes, an empty value shows nothing but is held as 0.
        If m_sChaineZero = eTextBoxZero.ZeroEmptyYes AndAlso _BoxText.Length = 0 Then
            TextBox1.Text = ""
            m_Valeur = CLng(0)
        Else
            Dim lintValue As Long = ConvertStringToInt64(_BoxText)
            m_Valeur = lintValue
            If Not m_ThousandsSeparatorReinit Then Init_DureeRegex()

            ' ZeroYesHide shows zero as an empty box while m_Valeur keeps 0.
            If lintValue = 0L AndAlso m_sChaineZero = eTextBoxZero.ZeroYesHide Then
                TextBox1.Text = ""
            Else
                TextBox1.Text = Format(lintValue, m_sFormatDecimal)
            End If
        End If

    End Sub

    'Affichage du format décimal
    Private Sub FormatDisp_Dec(Optional ByVal p_NullDecimal As Nullable(Of Decimal) = Nothing)

        If m_sChaineZero = eTextBoxZero.ZeroEmptyYes AndAlso _BoxText.Length = 0 Then
            TextBox1.Text = ""
            Exit Sub
        End If

        Dim ldecValue As Decimal
        If p_NullDecimal.HasValue = False Then
            ldecValue = ConvertStringToNumber(_BoxText)
        Else
            ldecValue = p_NullDecimal.Value
        End If
        m_Valeur = ldecValue
        If Not m_ThousandsSeparatorReinit Then Init_DureeRegex()

        If ldecValue = 0 AndAlso m_sChaineZero = eTextBoxZero.ZeroYesHide Then
            TextBox1.Text = ""
            Exit Sub
        End If

        If m_StripDecimalDigits = False Then
            ' Without stripping, the full format from Init_DureeRegex is used and the suffix is
            ' always appended, whatever the alignment.
            Me.TextBox1.Text = ldecValue.ToString(m_sFormatDecimal) & LMsg(20870)
            Exit Sub
        End If

        Dim strResult As String
        Dim strEntier As String
        Dim strDecimale As String

        ' Rounds to DecimalDigits before the stripping below. With 2 digits, 1.237 gives 1.24
        ' (Normal), 1.23 (Inferieur) or 1.24 (Superieur). Any other eArrondi value leaves the
        ' value as it is.
        Select Case m_arrondi
            Case eArrondi.Normal
                ' Math.Round on a Decimal rounds half to even, so 2.345 gives 2.34 and 2.355 gives
                ' 2.36.
                ldecValue = Math.Round(ldecValue, DecimalDigits)

            Case eArrondi.Inferieur
                ' Floor goes toward negative infinity, so -1.231 gives -1.24. Passing through
                ' Double can lose digits beyond about 15 significant figures.
                Dim decInferieur As Decimal = CDec(Math.Floor(Convert.ToDouble(ldecValue) * 10 ^ DecimalDigits))
                decInferieur = CDec(Convert.ToDouble(decInferieur) / 10 ^ DecimalDigits)
                ldecValue = decInferieur

            Case eArrondi.Superieur
                ' Ceiling goes toward positive infinity, so 1.231 gives 1.24 and -1.239 gives
                ' -1.23.
                Dim decSuperieur As Decimal = CDec(Math.Ceiling(Convert.ToDouble(ldecValue) * 10 ^ DecimalDigits))
                decSuperieur = CDec(Convert.ToDouble(decSuperieur) / 10 ^ DecimalDigits)
                ldecValue = decSuperieur

        End Select

        strResult = ldecValue.ToString(m_sFormatDecimal)
        strEntier = String.Empty
        strDecimale = String.Empty

        'Virgule'
        Dim iDecimalIndex As Integer = strResult.IndexOf(m_nfiNumberFormat.NumberDecimalSeparator)

        'Un separateur decimal est present
        If iDecimalIndex >= 0 Then

            strEntier = strResult.Substring(0, iDecimalIndex)
            strDecimale = strResult.Substring(iDecimalIndex + 1)

            ' Cuts the decimal part to DecimalDigits characters when it is at least that long.
            ' With 2 digits, "5678" becomes "56".
            If strDecimale.Trim.Length >= m_iDecimalDigits Then strDecimale = strDecimale.Substring(0, m_iDecimalDigits)

            ' Drops trailing zeros one at a time: "50" becomes "5" and "00" becomes empty, so 2.00
            ' is shown as 2.
            For iLoop As Integer = strDecimale.Length - 1 To 0 Step -1
                If strDecimale.EndsWith(("0")) = False Then Exit For
                strDecimale = strDecimale.Remove(iLoop)

            Next
        Else
            strEntier = strResult
        End If

        'Il y a une partie entiere
        If strEntier.Trim.Length > 0 Then

            'Et elle est a 0
            If Integer.Parse(strEntier, NumberStyles.Integer Or NumberStyles.AllowThousands, m_nfiNumberFormat) = 0 Then

                'Il n'y a pas de partie decimal
                If strDecimale.Trim.Length = 0 OrElse Integer.Parse(strDecimale) = 0 Then
                    If m_sChaineZero = eTextBoxZero.ZeroEmptyYes AndAlso strEntier.Length = 0 Then
                        TextBox1.Text = ""
                    End If

                    'Il faut afficher 0 ou rien'
                    If Me.ZeroValue = eTextBoxZero.ZeroYesHide OrElse Me.ZeroValue = 0 Then
                        ' When both the integer part and the decimal part are zero, the box is
                        ' empty for ZeroYesHide and for the eTextBoxZero member with value 0, and
                        ' shows "0" otherwise. This overrides the assignment just above.
                        TextBox1.Text = ""
                    Else
                        TextBox1.Text = "0"
                    End If
                    GoTo Suffixe
                End If
            End If
        End If

        If strDecimale.Trim.Length = 0 OrElse Integer.Parse(strDecimale) = 0 Then
            Me.TextBox1.Text = strEntier.ToString
        Else
            Me.TextBox1.Text = strEntier.ToString & m_nfiNumberFormat.NumberDecimalSeparator & strDecimale
        End If

Suffixe:
        If Not String.IsNullOrEmpty(TextBox1.Text) Then
            ' In strip mode the LMsg(20870) suffix is added only for right-aligned text and never
            ' to an empty box.
            If Me.TextAlign = HorizontalAlignment.Right Then Me.TextBox1.Text &= LMsg(20870)
        End If

    End Sub


    'Affichage du format durée
    Private Sub FormatDisp_Str()

        If Not m_ThousandsSeparatorReinit Then Init_DureeRegex()

        ' The text is rebuilt from m_Valeur read as minutes, not from _BoxText.
        Dim l_TimeSpan As TimeSpan = System.TimeSpan.FromMinutes(m_Valeur)
        TextBox1.Text = String.Format(LMsg(20973), l_TimeSpan.Hours + (l_TimeSpan.Days * 24), l_TimeSpan.Minutes)

        TextBox1.Text &= LMsg(20779)
        m_BadFormat = False
    End Sub

#End Region

#Region "Validation de la saisie"

#Region "Sous-Fonctions"
    'Validation de la saisie
    'Si saisie valide: Validation et renvoie de la valeur saisie
    Protected Overridable Function f_Valider_Saisie(ByVal p_Text As String) As Boolean
        Return f_Valider_Saisie(p_Text, Nothing)
    End Function


    Protected Overridable Function f_Valider_Saisie(ByVal p_Text As String, ByRef p_Value As Object) As Boolean
        Select Case Me.BoxDataType
            Case eUniteBoxDataType.Integer
                ' Each type has its own parser and error message. The parsed value comes back
                ' through p_Value only on success.
                Return is_Int_Conv_Valid(p_Text.Trim, p_Value)
            Case eUniteBoxDataType.Decimal
                Return is_Dec_Conv_Valid(p_Text.Trim, p_Value)
            Case eUniteBoxDataType.Duree
                Return is_Str_Conv_Valid(p_Text.Trim, p_Value)
            Case Else
                Return is_NoFormat_Conv_Valid(p_Text, p_Value)
        End Select

    End Function

    Private Function is_Int_Conv_Valid(ByVal pText As String, ByRef pValue As Object) As Boolean
        Dim l_intValue As Long
        If pText.Length = 0 Then
            l_intValue = 0
        Else
            Try
                ' Parses with the current culture and allows only a sign and group separators.
                ' Text with a decimal point fails here and shows the min/max message (ID 1).
                l_intValue = Long.Parse(pText, NumberStyles.AllowLeadingSign Or NumberStyles.AllowThousands)
                'Exception si format incompatible avec le long (double par exemple)'
            Catch
                TextBox1.Select(0, TextBox1.Text.Length)

                While 9 > -69
                    Display_Message(1)
                    Return False
                End While
            End Try
        End If

        ' A zero entry skips MinValue and MaxValue. It is refused only when ZeroValue is the
        ' eTextBoxZero member with value 0. Example with MinValue 5: 0 is accepted, 3 is refused
        ' and 7 is accepted.
        If l_intValue = 0 Then
            'Si saisie à zéro, mais option Zero non autorisé, alors message.
            If m_sChaineZero = 0 Then
                TextBox1.Select(0, TextBox1.Text.Length)
                Display_Message(1)
                Return False
            End If

            'Verif valeur min max de la saisie
        ElseIf l_intValue < MinValue Or l_intValue > MaxValue Then
            TextBox1.Select(0, TextBox1.Text.Length)
            Display_Message(1)
            Return False
        End If

        pValue = l_intValue
        Return True
    End Function


    'Saisie du pavé numerique
    Private Function is_Dec_Conv_Valid(ByVal pText As String, ByRef pValue As Object) As Boolean

        Dim l_dblValue As Double 'On ne manipule qu'avec des Double'
        If pText.Length = 0 Then
            l_dblValue = 0.0
        Else
            Try
                ' Double.Parse with default styles and the current culture. Any parse failure
                ' shows the generic incorrect-value message (ID 0).
                l_dblValue = Double.Parse(pText)
            Catch ex As Exception
                While -69 < 15
                    TextBox1.Select(0, TextBox1.Text.Length)
                    Display_Message(0)
                    Return False
                End While
            End Try
        End If

        If l_dblValue = 0 Then
            'Si saisie à zéro, mais option Zero non autorisé, alors message.
            If m_sChaineZero = 0 Then
                TextBox1.Select(0, TextBox1.Text.Length)
                Display_Message(1)
                Return False
            End If

            'Verif valeur min max de la saisie
        ElseIf l_dblValue < MinValue Or l_dblValue > MaxValue Then
            ' The bounds are Integers, so with MaxValue 10 a decimal box accepts 10.0 but refuses
            ' 10.01.
            TextBox1.Select(0, TextBox1.Text.Length)
            Display_Message(1)
            Return False
        End If

        ' The value handed back is a Double, even when the bound column is Decimal.
        pValue = l_dblValue

        Return True

    End Function

    'Saisie de la durée
    Private Function is_Str_Conv_Valid(ByVal pText As String, ByRef pValue As Object) As Boolean

        'Valeur Text ""
        If pText.Length = 0 Then
            ' Empty text is not refused. It goes through ConvertDurationToValueText with the
            ' LMsg(20757) string for all three parts, so it still updates m_Valeur and still faces
            ' the min/max check.
            Return ConvertDurationToValueText(LMsg(20757), LMsg(20757), LMsg(20757), pValue)
        End If

        'Format heures et minutes
        If Not m_ThousandsSeparatorReinit Then Init_DureeRegex()
        Dim l_RegMatch As Match = m_DureeRegex(0).Match(pText)

        ' The four patterns are tried in a fixed order: hours and minutes, then minutes only, then
        ' hours only, then days and hours. The first match decides, so reordering them or editing
        ' one pattern changes how ambiguous text is read. A match is used only if it has enough
        ' groups.
        If l_RegMatch.Success Then
            If l_RegMatch.Groups.Count >= 3 Then
                Dim sMinutes As String = l_RegMatch.Groups(2).ToString
                ' A one-character minutes group is extended with the LMsg(20757) string before
                ' conversion, so one-character and two-character groups are not treated the same
                ' way.
                If sMinutes.Length = 1 Then sMinutes &= LMsg(20757)
                Return ConvertDurationToValueText(LMsg(20757), l_RegMatch.Groups(1).ToString, sMinutes, pValue)
            End If

        End If

        'Minutes seules
        l_RegMatch = m_DureeRegex(1).Match(pText)
        If l_RegMatch.Success Then
            If l_RegMatch.Groups.Count >= 2 Then
                Return ConvertDurationToValueText(LMsg(20757), LMsg(20757), l_RegMatch.Groups(1).ToString, pValue)
            End If
        End If

        'Heures seules
        l_RegMatch = m_DureeRegex(2).Match(pText)
        If l_RegMatch.Success Then
            If l_RegMatch.Groups.Count >= 2 Then
                Return ConvertDurationToValueText(LMsg(20757), l_RegMatch.Groups(1).ToString(), LMsg(20757), pValue)
            End If
        End If

        'Jours et heures
        l_RegMatch = m_DureeRegex(3).Match(pText)
        If l_RegMatch.Success Then
            If l_RegMatch.Groups.Count >= 3 Then
                Return ConvertDurationToValueText(l_RegMatch.Groups(1).ToString(), l_RegMatch.Groups(2).ToString(), LMsg(20757), pValue)
            End If
        End If

        'Display error text
        Display_Message(2) 'Incorrect values
        ' Reached when no pattern matched. m_Valeur keeps its previous value.
        Return False

    End Function

    'Conversion de l'unité duree vers la valeur en minutes'
    Private Function ConvertDurationToValueText(ByVal pStrDays As String, _
                                                ByVal pStrHours As String, _
                                                ByVal pStrMinutes As String, _
                                                ByRef pValue As Object) As Boolean
        ' Turns the day, hour and minute parts into a total in minutes, checks it against MinValue
        ' and MaxValue and, on success, also stores it in m_Valeur as an Integer. A blank part is
        ' replaced by the LMsg(20832) string before parsing. If any part does not parse as Int32,
        ' the duration error is shown and the function returns False.
        Dim lint64Buffer As Int64

        If pStrDays.Trim.Length = 0 Then pStrDays = LMsg(20832)
        If pStrHours.Trim.Length = 0 Then pStrHours = LMsg(20832)
        If pStrMinutes.Trim.Length = 0 Then pStrMinutes = LMsg(20832)

        Dim ldays, lhours As Integer

        ' The minutes part is parsed straight into the Int64 buffer, and the days and hours are
        ' then added on top of it.
        If Int32.TryParse(pStrDays, ldays) AndAlso Int32.TryParse(pStrHours, lhours) AndAlso Int32.TryParse(pStrMinutes, lint64Buffer) Then

            ' The Long literals make this Long arithmetic, so a large day count cannot overflow
            ' Integer here. Example: 1 day, 2 hours and 30 minutes gives 30 + 1440 + 120 = 1590
            ' minutes.
            lint64Buffer += (ldays * 1440L) + (lhours * 60L)

            'verif valeur min max de la saisie 
            If lint64Buffer < MinValue Or lint64Buffer > MaxValue Then
                Display_Message(3) 'value not between min and max
                Return False
            End If

            ' This keeps the CInt below from overflowing. A total above Int32.MaxValue minutes
            ' gets the duration min/max message.
            If lint64Buffer > Integer.MaxValue Then
                Display_Message(3) 'value not between min and max'
                Return False
            End If

            ' Validation has a side effect here: m_Valeur changes as soon as a duration validates,
            ' before Traiter_Saisie runs.
            m_Valeur = CInt(lint64Buffer) 'Conversion longue'

            pValue = CInt(lint64Buffer)
            Return True
        Else
            Display_Message(2) 'incorrect values
            Return False
        End If

    End Function

    'Str
    Private Function is_NoFormat_Conv_Valid(ByVal pText As String, ByRef pValue As Object) As Boolean
        pValue = pText
        Return True
    End Function

#End Region

#Region "Message"
    Private Sub Display_Message(ByVal pID As Integer)

        Dim sMessage As String
        Select Case pID

            Case 1 'valeur min max (numérique)
                ' Msg_MinMax is expected to hold the LMsg(20856) and LMsg(20861) markers, each
                ' replaced by its bound formatted with the current display format. Text without
                ' the markers is shown as it is.
                If Msg_MinMax.Length > 0 Then
                    sMessage = Msg_MinMax.Replace(LMsg(20856), m_iMinValue.ToString(m_sFormatDecimal))
                    sMessage = sMessage.Replace(LMsg(20861), m_iMaxValue.ToString(m_sFormatDecimal))
                Else
                    sMessage = LMsg(20862) & m_iMinValue.ToString(m_sFormatDecimal) _
                        & " et " & m_iMaxValue.ToString(m_sFormatDecimal) & LMsg(21160)
                End If

            Case 2

                If Msg_IncorrectDuree.Length > 0 Then
                    sMessage = Msg_IncorrectDuree
                Else
                    sMessage = LMsg(21040)
                End If

            Case 3 'valeur min max (durée)
                If Msg_MinMax.Length > 0 Then
                    ' Here the bounds are shown as durations, so a MaxValue of 600 reads as 10
                    ' hours and 0 minutes.
                    sMessage = Msg_MinMax.Replace(LMsg(20856), ConvertNumberToDuree(m_iMinValue))
                    sMessage = sMessage.Replace(LMsg(20861), ConvertNumberToDuree(m_iMaxValue))
                Else
                    sMessage = LMsg(20862) & ConvertNumberToDuree(m_iMinValue) _
                        & " et " & ConvertNumberToDuree(m_iMaxValue) & LMsg(21160)
                End If


            Case Else
                If Msg_IncorrectValue.Length > 0 Then
                    sMessage = Msg_IncorrectValue
                Else
                    sMessage = LMsg(21105)
                End If
        End Select

        ' The label text is the title. The box is modal, so validation waits for the user.
        MsgBox(sMessage, MsgBoxStyle.Exclamation, LabelText)

    End Sub
#End Region

    'Passage du focus au controle suivant
    Private Sub Back_Val2Tab()

        Try
            TextBox1.Select()
            ' Moves to the next tab stop within the parent. Any failure, such as having no parent,
            ' is ignored.
            Me.Parent.SelectNextControl(Me, True, True, True, True)
            Me.ParentForm.ActiveControl.Focus()
        Catch ex As Exception
        End Try

    End Sub

#End Region

#End Region

#Region "Propriétés"

    'On est obligé de redefinir la propriete Text du Control
    <System.ComponentModel.Browsable(False), _
        System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows Property Text() As String
        Get
            ' Returns the displayed text, with formatting and any suffix, not BoxText.
            Return TextBox1.Text

        End Get
        Set(ByVal Value As String)

            'Verif du text à modifier puis traitement de la saisie
            f_Valider_Saisie(Value)

            ' Traiter_Saisie runs whatever f_Valider_Saisie returned. The validation call must
            ' still come first: for durations it is what updates m_Valeur, which Ajuster_Str then
            ' formats. A refused value also shows its message box from here.
            Traiter_Saisie(Value)
        End Set

    End Property

#Region "Propriétés de la boite de saisie"

    ''' <summary>
    ''' La valeur contenue dans la boite de saisie
    ''' </summary>
    <System.ComponentModel.Bindable(True), _
    System.ComponentModel.Category("Box"), _
    System.ComponentModel.DefaultValue(""), _
    System.ComponentModel.Description("La valeur contenue dans ce controle.")> Public Property BoxText() As String
        Get
            Return _BoxText
        End Get
        Set(ByVal Value As String)
            _BoxText = Value
            'Modification du texte affiché si la valeur externe a changée
            f_Afficher_Valeur()

            If Not m_BindingUniteTextBox Is Nothing Then
                ' The binding is created with DataSourceUpdateMode.Never, so this WriteValue is
                ' the only place the data source receives a new value.
                m_BindingUniteTextBox.WriteValue()
            End If
        End Set

    End Property

    ''' <summary>
    ''' Largeur de la partie 'boite' du controle
    ''' </summary>
    <System.ComponentModel.Localizable(True), _
    System.ComponentModel.DefaultValue(100), _
    System.ComponentModel.Description("Largeur de la partie 'boite' du controle."), _
    System.ComponentModel.Category("Box")> Public Property BoxWidth() As Integer
        Get
            Return m_intBoxWidth
        End Get
        Set(ByVal Value As Integer)
            m_intBoxWidth = Value
            Me.Invalidate()
        End Set

    End Property

    ''' <summary>
    ''' Hauteur de la partie 'boite' du controle
    ''' </summary>
    <System.ComponentModel.Localizable(True), _
    System.ComponentModel.DefaultValue(20), _
    System.ComponentModel.Description("Hauteur de la partie 'boite' du controle."), _
    System.ComponentModel.Category("Box")> Public Property BoxHeight() As Integer
        Get
            Return m_BoxHeight
        End Get
        Set(ByVal Value As Integer)
            m_BoxHeight = Value
            Me.Invalidate()
        End Set

    End Property

    ''' <summary>
    ''' Position gauche de la partie 'boite' du controle
    ''' </summary>
    <System.ComponentModel.Localizable(True), _
    System.ComponentModel.DefaultValue(-1), _
    System.ComponentModel.Description("Position gauche de la partie 'boite' du controle."), _
    System.ComponentModel.Category("Box")> Public Property BoxLeft() As Integer
        Get
            Return m_BoxLeft
        End Get
        Set(ByVal Value As Integer)
            m_BoxLeft = Value
            Me.Invalidate()
        End Set

    End Property


    ''' <summary>
    ''' Mise à l'echelle automatique par rapport aux propriétés d'affichage de l'ordinateur
    ''' </summary>
    <System.ComponentModel.DefaultValue(False), _
    System.ComponentModel.Description("Active ou non la mise à l'échelle automatique par rapport aux propriétés d'affichage de l'ordinateur."), _
    System.ComponentModel.Category("Box")> Public Property Autoscaling() As Boolean
        Get
            Return m_AutoScaling
        End Get
        Set(ByVal Value As Boolean)
            m_AutoScaling = Value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Style de la bordure du controle
    ''' </summary>
    <System.ComponentModel.Category("Box"), _
    System.ComponentModel.DefaultValue(GetType(BorderStyle), "FixedSingle"), _
    System.ComponentModel.Description("Style de la bordure du controle.")> Public Shadows Property BorderStyle() As BorderStyle
        Get
            Return TextBox1.BorderStyle
        End Get
        Set(ByVal Value As BorderStyle)
            TextBox1.BorderStyle = Value
            Me.Invalidate()
        End Set
    End Property

    <System.ComponentModel.Browsable(False), _
        System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property SelectionStart() As Integer
        Get
            Return TextBox1.SelectionStart
        End Get
        Set(ByVal Value As Integer)
            TextBox1.SelectionStart = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), _
        System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property SelectionLength() As Integer
        Get
            Return TextBox1.SelectionLength
        End Get
        Set(ByVal Value As Integer)
            TextBox1.SelectionLength = Value
        End Set
    End Property


    <System.ComponentModel.Browsable(False), _
        System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property SelectedText() As String
        Get
            Return TextBox1.SelectedText
        End Get
        Set(ByVal Value As String)
            TextBox1.SelectedText = Value
            f_Valider_Saisie(Value)
        End Set
    End Property

    ''' <summary>
    ''' Alignement horizontal du texte
    ''' </summary>
    <System.ComponentModel.Category("Box"), _
    System.ComponentModel.DefaultValue(GetType(HorizontalAlignment), "Left"), _
    System.ComponentModel.Description("Alignement horizontal du texte.")> Public Property TextAlign() As HorizontalAlignment
        Get
            Return TextBox1.TextAlign
        End Get
        Set(ByVal Value As HorizontalAlignment)
            TextBox1.TextAlign = Value
            Me.Invalidate()
        End Set

    End Property

    ''' <summary>
    ''' Barres de défilement en multiligne
    ''' </summary>
    <System.ComponentModel.Category("Box"), _
    System.ComponentModel.DefaultValue(GetType(ScrollBars), "None"), _
    System.ComponentModel.Description("Barres de défilement en multiligne.")> Public Property Scrollbars() As ScrollBars
        Get
            Return TextBox1.ScrollBars
        End Get
        Set(ByVal Value As ScrollBars)
            TextBox1.ScrollBars = Value
        End Set
    End Property

    ''' <summary>
    ''' Caractere à afficher pour la saisie d'un mot de passe
    ''' </summary>
    <System.ComponentModel.Category("Box"), _
    System.ComponentModel.DefaultValue(ChrW(0)), _
    System.ComponentModel.Description("Caractère à afficher pour la saisie d'un mot de passe.")> Public Property PasswordChar() As Char
        Get
            Return TextBox1.PasswordChar
        End Get
        Set(ByVal Value As Char)
            TextBox1.PasswordChar = Value
            Me.Invalidate()
        End Set

    End Property

    ''' <summary>
    ''' Transformation automatique des caracteres en majuscules ou en minuscules
    ''' </summary>
    <System.ComponentModel.Category("Box"), _
    System.ComponentModel.DefaultValue(GetType(CharacterCasing), "Normal"), _
    System.ComponentModel.Description("Transformation automatique des caractères en majuscules ou en minuscules.")> Public Property CharacterCasing() As CharacterCasing
        Get
            Return TextBox1.CharacterCasing
        End Get
        Set(ByVal Value As CharacterCasing)
            TextBox1.CharacterCasing = Value
        End Set
    End Property

    ''' <summary>
    ''' Longueur maximale du texte saisi (tous types de données)
    ''' </summary>
    <System.ComponentModel.Category("Box"), _
    System.ComponentModel.DefaultValue(32767), _
    System.ComponentModel.Description("Longueur maximale du texte saisi (tous types de données).")> Public Property MaxLength() As Integer
        Get
            Return TextBox1.MaxLength
        End Get

        Set(ByVal Value As Integer)
            TextBox1.MaxLength = Value
        End Set
    End Property

    ''' <summary>
    ''' Nombre de chiffres après la virgule (type décimal)
    ''' </summary>
    <System.ComponentModel.Category("Box"), _
    System.ComponentModel.DefaultValue(2), _
    System.ComponentModel.Description("Nombre de chiffres après la virgule (type décimal).")> Public Property DecimalDigits() As Integer
        Get
            Return m_iDecimalDigits
        End Get
        Set(ByVal Value As Integer)

            ' An out-of-range value falls back to 0 instead of being clamped: 12 gives 0 decimals,
            ' while 10 is kept.
            If Value >= 0 And Value <= 10 Then
                m_iDecimalDigits = Value
            Else
                m_iDecimalDigits = 0
            End If

            ' Forces the decimal format to be rebuilt with the new digit count.
            m_ThousandsSeparatorReinit = False

        End Set
    End Property

    ''' <summary>
    ''' Supprimer les 0 après la virgule (sur valeur decimale arrondie)
    ''' </summary>
    <System.ComponentModel.Category("Box"), _
    System.ComponentModel.DefaultValue(False), _
    System.ComponentModel.Description("Masque les 0 après la virgule.")> Public Property StripDecimalDigits() As Boolean
        Get
            Return m_StripDecimalDigits
        End Get
        Set(ByVal Value As Boolean)
            m_StripDecimalDigits = Value
            m_ThousandsSeparatorReinit = False
        End Set
    End Property

    ''' <summary>
    ''' Comportement de la valeur lorsqu'elle est égale à zéro (type décimal ou entier)
    ''' </summary>
    <System.ComponentModel.Category("Box"), _
    System.ComponentModel.DefaultValue(GetType(eTextBoxZero), "ZeroYesHide"), _
    System.ComponentModel.Description("Indique le comportement de la valeur zéro (Type décimal ou entier).")> Public Property ZeroValue() As eTextBoxZero
        Get
            Return m_sChaineZero
        End Get
        Set(ByVal Value As eTextBoxZero)
            m_sChaineZero = Value
        End Set
    End Property

    ''' <summary>
    ''' Indique s'il faut afficher le caractère de séparation des milliers (Type décimal ou entier)
    ''' </summary>
    <System.ComponentModel.Category("Box"), _
    System.ComponentModel.DefaultValue(False), _
    System.ComponentModel.Description("Indique s'il faut afficher le caractère de séparation des milliers (Type décimal ou entier).")> Public Property ThousandsVisible() As Boolean
        Get
            Return m_bThousandsVisible
        End Get
        Set(ByVal Value As Boolean)
            m_bThousandsVisible = Value
            m_ThousandsSeparatorReinit = False
        End Set
    End Property

    ''' <summary>
    ''' Type de données de la valeur contenue dans ce controle
    ''' </summary>
    <System.ComponentModel.Category("Box"), _
    System.ComponentModel.DefaultValue(3), _
    System.ComponentModel.Description("Type de données de la valeur contenue dans ce controle.")> Public Property BoxDataType() As eUniteBoxDataType
        Get
            Return m_enDataType
        End Get
        Set(ByVal Value As eUniteBoxDataType)
            m_enDataType = Value
            Init_DureeRegex()
        End Set
    End Property

#End Region

#Region "Valeurs min max"

    ''' <summary> 
    ''' Valeur minimale autorisee en saisie (type decimal ou entier)
    ''' </summary>
    <System.ComponentModel.Category("Box"), _
    System.ComponentModel.DefaultValue(0), _
    System.ComponentModel.Description("Valeur minimale autorisée en saisie (type décimal ou entier).")> Public Property MinValue() As Integer
        Get
            Return m_iMinValue
        End Get
        Set(ByVal Value As Integer)
            m_iMinValue = Value
        End Set
    End Property


    ''' <summary>
    ''' Valeur maximale autorisée en saisie (type décimal ou entier).
    ''' </summary>
    <System.ComponentModel.Category("Box"), _
    System.ComponentModel.DefaultValue(Int32.MaxValue), _
    System.ComponentModel.Description("Valeur maximale autorisée en saisie (type décimal ou entier).")> _
    Public Property MaxValue() As Integer
        Get
            Return m_iMaxValue
        End Get
        Set(ByVal Value As Integer)
            m_iMaxValue = Value
        End Set
    End Property

#End Region

#Region "Propriétés de la 'checkbox'"

    ''' <summary>
    ''' Lit ou définit si le controle gère la checkbox de validation
    ''' </summary>
    <System.ComponentModel.Category("Controle"), _
    System.ComponentModel.DefaultValue(False), _
    System.ComponentModel.Description("Lit ou définit si le controle gère la checkbox de validation.")> Public Property CheckBoxVisible() As Boolean
        Get
            Return m_CheckBoxVisible
        End Get
        Set(ByVal Value As Boolean)
            m_CheckBoxVisible = Value
            If Value = False Then
                ' Hiding the checkbox unlocks entry. Showing it locks entry unless CheckState is
                ' True.
                m_SaisieActive = False
            Else
                m_SaisieActive = Not m_CheckState
            End If
            CheckBoxSet()

            If Not (m_CheckBox Is Nothing) Then
                m_CheckBox.Enabled = Value
            End If

            ' The text box stays read-only while ReadOnly is set or while the checkbox keeps entry
            ' locked. TabStop follows, so Tab skips locked boxes.
            TextBox1.ReadOnly = m_ReadOnly Or m_SaisieActive
            TextBox1.TabStop = Not TextBox1.ReadOnly
            Me.Invalidate()
            m_CheckBox_CheckChanged(Nothing, Nothing)

        End Set
    End Property

    ''' <summary>
    ''' Lit ou définit si la zone de saisie et active ou non
    ''' </summary>
    <System.ComponentModel.Category("Controle"), _
    System.ComponentModel.DefaultValue(True), _
    System.ComponentModel.Description("Lit ou définit si la zone de saisie et active ou non")> Public ReadOnly Property SaisieActive() As Boolean
        Get
            Return m_SaisieActive
        End Get

    End Property

    ''' <summary>
    ''' Lit ou définit l'état du controle checkbox
    ''' </summary>
    <System.ComponentModel.Category("Controle"), _
    System.ComponentModel.DefaultValue(False), _
    System.ComponentModel.Description("Lit ou définit l'état du controle checkbox")> Public Property CheckState() As Boolean
        Get
            Return m_CheckState
        End Get

        Set(ByVal Value As Boolean)
            m_CheckState = Value
            m_SaisieActive = Not m_CheckState
            ' Colours and the copy menu are refreshed through the ReadOnly setter only when the
            ' control is not read-only. TextBox1.ReadOnly below is updated in every case.
            If Not m_ReadOnly Then
                If m_CheckState = True And Not m_CheckBox Is Nothing Then m_CheckBox.Enabled = True
                Me.ReadOnly = m_ReadOnly
            End If
            TextBox1.ReadOnly = m_ReadOnly Or m_SaisieActive
            Me.Invalidate()

        End Set
    End Property

#End Region

#Region "Propriétés de la boite de saisie"

    ''' <summary>
    ''' indique si la valeur est en lecture seule (idem vs zone d'affichage de titres).
    ''' </summary>
    <System.ComponentModel.Category("Box"), _
    System.ComponentModel.DefaultValue(False), _
    System.ComponentModel.Description("indique si la valeur est en lecture seule.")> Public Property [ReadOnly]() As Boolean
        Get
            Return m_ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            m_ReadOnly = Value

            TextBox1_manageReadOnly()
            Me.Invalidate()
        End Set

    End Property

    ''' <summary>
    ''' Apllique le readonly à la textbox
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TextBox1_manageReadOnly()

        'Couleurs'
        If m_ReadOnly OrElse m_SaisieActive Then
            'Desactivation de la focusabilite si le controle est disabled'
            Me.SetStyle(ControlStyles.Selectable, False)
            ' A locked box uses the read-only colours and gets a one-item copy menu in place of
            ' the text box's default menu.
            TextBox1.BackColor = m_BoxRoBackColor
            TextBox1.ForeColor = m_BoxRoForeColor

            If m_ContextMenuStrip IsNot Nothing Then m_ContextMenuStrip.Dispose()
            m_ContextMenuStrip = New ContextMenuStrip

            If Msg_Copy.Length > 0 Then
                m_ContextMenuStrip.Items.Add(Msg_Copy, Nothing, AddressOf ContextMenuStrip1_DrawItemWrapper)
            Else
                m_ContextMenuStrip.Items.Add(LMsg(21377), Nothing, AddressOf ContextMenuStrip1_DrawItemWrapper)

            End If

            'Ajout d'un menu copy si la textbox est en read only
            TextBox1.ContextMenuStrip = m_ContextMenuStrip

        Else
            Me.SetStyle(ControlStyles.Selectable, True)
            TextBox1.BackColor = m_BoxBackColor
            TextBox1.ForeColor = m_BoxForeColor
            TextBox1.ContextMenuStrip = Nothing

        End If

        'Activation de la checkbox selon la lecture seule'
        If m_CheckBoxVisible AndAlso Not m_CheckBox Is Nothing Then m_CheckBox.Enabled = Not m_ReadOnly

    End Sub

#End Region

#Region "Proprietes du libellet"

    ''' <summary>
    ''' Texte de l'unité aprés la boite de saisie de la valeur
    ''' </summary>
    <System.ComponentModel.Category("Libellé"), _
      System.ComponentModel.Localizable(True), _
      System.ComponentModel.DefaultValue("h"), _
      System.ComponentModel.Description("Texte de l'unité aprés la boite de saisie de la valeur.")> _
    Public Property LabelUnite() As String
        Get
            Return m_sLabelUnite
        End Get
        Set(ByVal Value As String)
            m_sLabelUnite = Value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Valeur renvoyée par le controle
    ''' </summary>
    <System.ComponentModel.Category("Valeur"),
    System.ComponentModel.Localizable(False),
    System.ComponentModel.DefaultValue(""),
    System.ComponentModel.Description("Valeur de retour")>
    Public Property Valeur() As Object
        Get
            Return m_Valeur
        End Get
        Set(ByVal value As Object)
            m_Valeur = value
            ' Nothing leaves _BoxText as it was. This setter writes the field directly, so the
            ' bound data source is not updated.
            If Not m_Valeur Is Nothing Then
                _BoxText = m_Valeur.ToString

            End If
            ' For Integer and Decimal, the display is rebuilt from _BoxText and m_Valeur is
            ' overwritten with the parsed number. For Duree, m_Valeur is shown as minutes.
            f_Afficher_Valeur()
        End Set
    End Property

    ''' <summary>
    '''Texte du libellé devant la boite de saisie de la valeur
    ''' </summary>
    <System.ComponentModel.Category("Libellé"), _
    System.ComponentModel.Localizable(True), _
    System.ComponentModel.DefaultValue(""), _
    System.ComponentModel.Description("Texte du libellé devant la boite de saisie de la valeur.")> Public Property LabelText() As String
        Get
            Return m_Text
        End Get
        Set(ByVal Value As String)
            m_Text = Value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Indique si le libellé doit être souligné
    ''' </summary>
    <System.ComponentModel.Category("Libellé"), _
    System.ComponentModel.DefaultValue(True), _
    System.ComponentModel.Description("Indique si le libellé doit être souligné.")> Public Property LabelUnderLine() As Boolean
        Get
            Return m_Underline
        End Get
        Set(ByVal Value As Boolean)
            m_Underline = Value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Alignement horizontal du libellé
    ''' </summary>
    <System.ComponentModel.Category("Libellé"), _
    System.ComponentModel.DefaultValue(GetType(StringAlignment), "Near"), _
    System.ComponentModel.Description("Alignement horizontal du libellé.")> Public Property LabelAlignment() As StringAlignment
        Get
            Return m_TextAlignment

        End Get
        Set(ByVal Value As StringAlignment)
            m_TextAlignment = Value
            Me.Invalidate()
        End Set

    End Property

    ''' <summary>
    ''' Fonte du libellé.
    ''' </summary>
    <System.ComponentModel.Category("Libellé"), _
    System.ComponentModel.DefaultValue(""), _
    System.ComponentModel.Description("Fonte du libellé.")> _
    Public Property LabelFont() As Font
        Get
            Return m_TextFont
        End Get
        Set(ByVal Value As Font)
            'Disposer l'ancienne fonte si elle a été créée en local
            If Not m_TextFont Is Nothing AndAlso m_bLocalFont Then m_TextFont.Dispose()

            'Création d'une fonte locale au controle
            m_TextFont = New Font(Value, Value.Style)
            ' The font passed in is copied, so the caller can dispose its own. The copy is
            ' disposed in Dispose or when it is replaced.
            m_bLocalFont = True
            Me.Invalidate()
        End Set
    End Property
#End Region

#Region "Couleurs"

    ''' <summary>
    ''' Couleur d'arrière plan de la boite de saisie
    ''' </summary>
    <System.ComponentModel.Category("Couleurs"), _
   System.ComponentModel.DefaultValue(GetType(Color), "Window"), _
   System.ComponentModel.Description("Indique la couleur d'arrière-plan de la boite de saisie.")> Public Property BoxBackColor() As Color
        Get
            Return m_BoxBackColor

        End Get
        Set(ByVal Value As Color)
            m_BoxBackColor = Value
            ' The editable colours are always stored but applied only while the box is editable.
            ' TextBox1_manageReadOnly restores them on unlock.
            If Not m_ReadOnly And Not m_SaisieActive Then
                TextBox1.BackColor = Value
            End If
        End Set

    End Property

    ''' <summary>
    ''' Couleur du texte de la valeur dans la boite de saisie
    ''' </summary>
    <System.ComponentModel.Category("Couleurs"), _
    System.ComponentModel.DefaultValue(GetType(Color), "WindowText"), _
    System.ComponentModel.Description("Indique la couleur du texte de la valeur dans la boite de saisie.")> Public Property BoxForeColor() As Color
        Get
            Return m_BoxForeColor

        End Get
        Set(ByVal Value As Color)
            m_BoxForeColor = Value
            If Not m_ReadOnly And Not m_SaisieActive Then
                TextBox1.ForeColor = Value
            End If
        End Set

    End Property

    ''' <summary>
    ''' Couleur d'arrière plan de la boite de saisie lorsque le controle est en lecture seule
    ''' </summary>
    <System.ComponentModel.Category("Couleurs"), _
    System.ComponentModel.DefaultValue(GetType(Color), "LemonChiffon"), _
    System.ComponentModel.Description("Indique la couleur d'arrière-plan de la boite de saisie lorsque le controle est en lecture seule.")> Public Property BoxRoBackColor() As Color
        Get
            Return m_BoxRoBackColor

        End Get
        Set(ByVal Value As Color)
            m_BoxRoBackColor = Value
            If CBool(m_ReadOnly Or m_SaisieActive) Then
                TextBox1.BackColor = Value
            End If

        End Set

    End Property

    ''' <summary>
    '''Couleur du texte de la valeur dans la boite de saisie lorsque le controle est en lecture seule
    ''' </summary>
    <System.ComponentModel.Category("Couleurs"), _
    System.ComponentModel.DefaultValue(GetType(Color), "Black"), _
    System.ComponentModel.Description("Indique la couleur du texte de la valeur dans la boite de saisie lorsque le controle est en lecture seule.")> Public Property BoxRoForeColor() As Color
        Get
            Return m_BoxRoForeColor

        End Get
        Set(ByVal Value As Color)
            m_BoxRoForeColor = Value
            If CBool(m_ReadOnly Or m_SaisieActive) Then
                TextBox1.ForeColor = Value
            End If

        End Set

    End Property

    ''' <summary>
    ''' Couleur de la ligne sous le libellé
    ''' </summary>
    <System.ComponentModel.Category("Couleurs"), _
    System.ComponentModel.DefaultValue(GetType(Color), "Window"), _
    System.ComponentModel.Description("Indique la couleur de la ligne sous le libellé.")> Property LineColor() As Color
        Get
            Return m_LineColor

        End Get
        Set(ByVal Value As Color)
            m_LineColor = Value

        End Set

    End Property

#End Region

#Region "Proprietes pour l'affichage des boutons"

    ''' <summary>
    ''' Distance entre les deux boutons droits
    ''' </summary>
    <System.ComponentModel.Category("Boutons"), _
    System.ComponentModel.DefaultValue(6), _
    System.ComponentModel.Description("Distance entre les deux boutons droits.")> _
    Public Property SizeBetweenRightButtons() As Integer
        Get
            Return m_sbEcartBoutons

        End Get
        Set(ByVal Value As Integer)
            m_sbEcartBoutons = Value
            Me.Invalidate()
        End Set
    End Property

#End Region

#Region "ToolTip"

    ''' <summary>
    ''' Tooltip attachee au controle
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Overloads Property ToolTip() As System.Windows.Forms.ToolTip
        Get
            Return m_ToolTipText

        End Get
        Set(ByVal Value As System.Windows.Forms.ToolTip)
            m_ToolTipText = Value

        End Set
    End Property

#End Region

#Region "Propriétés de control (données remontées)"

    ''' <summary>
    ''' Lit la valeur indiquant si la saisie a été validé par l'utilisateur
    ''' </summary>
    <System.ComponentModel.Browsable(False), _
      System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public ReadOnly Property DataEntryValidated() As Boolean
        Get
            Return m_DataEntryValidated
        End Get

    End Property

    <System.ComponentModel.Browsable(False), _
      System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shared Property Msg_IncorrectValue() As String
        Get
            Return m_Msg_IncorrectValue
        End Get
        Set(ByVal Value As String)
            m_Msg_IncorrectValue = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), _
      System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shared Property Msg_IncorrectDuree() As String
        Get
            Return m_Msg_IncorrectDuree
        End Get
        Set(ByVal Value As String)
            m_Msg_IncorrectDuree = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), _
      System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shared Property Msg_MinMax() As String
        Get
            Return m_Msg_MinMax
        End Get
        Set(ByVal Value As String)
            m_Msg_MinMax = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), _
      System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shared Property Msg_Copy() As String
        Get
            Return m_Msg_Copy
        End Get
        Set(ByVal Value As String)
            m_Msg_Copy = Value
        End Set
    End Property

    ''' <summary>
    ''' Flag permettant de selectionner la cellule lorsqu'elle possède le focus
    ''' </summary>
    <System.ComponentModel.Category("Box"), _
    System.ComponentModel.DefaultValue(False), _
    System.ComponentModel.Description("Flag permettant de selectionner la cellule lorsqu'elle possède le focus.")> _
    Public Property SelectOnFocus() As Boolean
        Get
            Return m_SelectOnFocus
        End Get
        Set(ByVal Value As Boolean)
            m_SelectOnFocus = Value
        End Set
    End Property

    ''' <summary>
    ''' Flag permettant le choix d'arrondi valeur décimale
    ''' </summary>
    <System.ComponentModel.Category("Box"), _
    System.ComponentModel.DefaultValue(0), _
    System.ComponentModel.Description("Defini le type d'arrondi de la valeur décimale.")> _
    Public Property ArrondiDecimal() As eArrondi
        Get
            Return m_arrondi
        End Get
        Set(ByVal value As eArrondi)
            m_arrondi = value
        End Set
    End Property

#End Region

#End Region

#Region "A finir"

    Private m_BindingUniteTextBox As Binding



    Public Sub BindData(ByVal DataSource As Object, ByVal DataMember As String)

        ' Binds the BoxText property with formatting enabled, so the Format and Parse handlers
        ' below take part in every transfer. Values never flow back on their own; only the BoxText
        ' setter pushes them. The handler pair depends on BoxDataType at the time of the call, so
        ' set the type before calling this.
        m_BindingUniteTextBox = New Binding("BoxText", DataSource, DataMember, True, DataSourceUpdateMode.Never)
        Me.DataBindings.Add(m_BindingUniteTextBox)

        Select Case BoxDataType
            Case eUniteBoxDataType.Integer
                AddHandler m_BindingUniteTextBox.Format, AddressOf TextBox_int_Format
                AddHandler m_BindingUniteTextBox.Parse, AddressOf TextBox_int_Parse

            Case eUniteBoxDataType.Decimal
                AddHandler m_BindingUniteTextBox.Format, AddressOf TextBox_dec_Format
                AddHandler m_BindingUniteTextBox.Parse, AddressOf TextBox_dec_Parse

            Case eUniteBoxDataType.Duree
                AddHandler m_BindingUniteTextBox.Format, AddressOf TextBox_duree_Format
                AddHandler m_BindingUniteTextBox.Parse, AddressOf TextBox_dec_Parse
            Case Else
                AddHandler m_BindingUniteTextBox.Format, AddressOf TextBox_noformat_Format
                AddHandler m_BindingUniteTextBox.Parse, AddressOf TextBox_noformat_Parse
        End Select

    End Sub

#Region "Clipboard Manage"

    Public Function Get_LeftPopUp_Location(ByVal FormSize As Size) As Point

    End Function

    Public Function Get_RightPopUp_Location(ByVal FormSize As Size) As Point

    End Function
    Public Sub SelectAll()
        If TextBox1.Text.Length > 0 Then
            TextBox1.SelectAll()
        End If
    End Sub

    Public Sub Copy()
        If TextBox1.SelectionLength > 0 Then
            TextBox1.Copy()
        End If
    End Sub

    Public Sub Cut()
        If TextBox1.SelectionLength > 0 Then
            TextBox1.Cut()
        End If
    End Sub

    Public Sub Paste()

        If Not m_ReadOnly Then
            If Not m_SaisieActive Then
                ' Pastes only when the box is editable and the clipboard holds text.
                If Clipboard.GetDataObject().GetDataPresent(DataFormats.Text) Then
                    TextBox1.Paste()
                End If
            End If
        End If
    End Sub

    Private Sub ContextMenuStrip1_DrawItemWrapper(ByVal sender As Object, ByVal e As EventArgs)
        ' Copies the selection if there is one, otherwise the whole text. An empty box leaves the
        ' clipboard untouched.
        If TextBox1.SelectionLength > 0 Then
            Clipboard.SetText(TextBox1.SelectedText)
        ElseIf TextBox1.TextLength > 0 Then
            Clipboard.SetText(TextBox1.Text)
        End If

    End Sub

#End Region

#End Region

#Region "Public"

    Public Sub Cancel()
        f_Afficher_Valeur()
    End Sub

    ''' <summary>
    ''' The width is given in design pixels and scaled, so 200 at ratio 1.25 gives 250.
    ''' </summary>
    Public Sub SetNewWidth(ByVal p_Width As Integer)
        CalculRatioFont()

        'Largeur du controle mise à l'échelle'
        Width = p_Width * m_RaFx
    End Sub

    Public Sub SetValue(ByVal Value As Integer)
        Dim s As String
        If Value = 0 Then
            If m_sChaineZero = eTextBoxZero.ZeroEmptyYes Then
                s = ""
            Else
                s = ConvertNumberToString(0L)
            End If
        Else
            ' Non-zero values are clamped, so with MinValue 10, SetValue(3) stores 10. Zero is
            ' never clamped: it becomes "" for ZeroEmptyYes and "0" otherwise.
            If Value < m_iMinValue Then
                Value = m_iMinValue
            ElseIf Value > m_iMaxValue Then
                Value = m_iMaxValue
            End If
            s = ConvertNumberToString(CLng(Value))
        End If

        ' Assigning only on change avoids an extra display refresh and WriteValue.
        If _BoxText <> s Then BoxText = s
    End Sub
    Public Sub SetValue(ByVal Value As Decimal)
        ' Goes through Double, so digits beyond Double precision are lost.
        Me.SetValue(Convert.ToDouble(Value))
    End Sub

    Public Sub SetValue(ByVal Value As Double)
        Dim s As String
        If Value = 0 Then
            If m_sChaineZero = eTextBoxZero.ZeroEmptyYes Then
                s = ""
            Else
                s = ConvertNumberToString(0.0)
            End If
        Else
            If Value < m_iMinValue Then
                Value = m_iMinValue
            ElseIf Value > m_iMaxValue Then
                Value = m_iMaxValue
            End If
            s = ConvertNumberToString(Value)
        End If

        If _BoxText <> s Then BoxText = s
    End Sub
    'Masque la textbox
    <System.ComponentModel.Bindable(True), _
   System.ComponentModel.Category("Box"), _
   System.ComponentModel.DefaultValue(True), _
   System.ComponentModel.Description("Affiche ou non le contrôle de saisie.")> _
   Public Property BoxVisible() As String
        Get
            Return TextBox1.Visible

        End Get
        Set(ByVal Value As String)
            TextBox1.Visible = Value
        End Set
    End Property

    'Tooltips
    Public Sub SetToolTip(ByVal p_strTooltip As String)
        ' Created on first use and disposed in Dispose.
        If m_ToolTipText Is Nothing Then m_ToolTipText = New ToolTip

        ' Marks the tooltip as fixed, so the hover handler stops overwriting it.
        m_ToolTipFromNow = True
        m_ToolTipText.SetToolTip(TextBox1, p_strTooltip)
        m_ToolTipText.SetToolTip(Me, p_strTooltip)
    End Sub

    Public Sub RemoveToolTip()
        ' The ToolTip instance is kept, so hovering shows the current text again.
        m_ToolTipFromNow = False
        If m_ToolTipText IsNot Nothing Then m_ToolTipText.RemoveAll()
    End Sub


    Public Function GetIntegerValue() As Integer
        If _BoxText Is Nothing Then Return 0
        If _BoxText.Length = 0 Then Return 0
        Try
            ' Integer.Parse with the current culture refuses a decimal point, so a decimal BoxText
            ' returns 0. Any other failure also returns 0.
            Return Integer.Parse(_BoxText, NumberStyles.AllowLeadingSign Or NumberStyles.AllowThousands)
        Catch
            Return 0
        End Try
    End Function

    Public Function GetDecimalValue() As Decimal

        Dim d As Double = GetDoubleValue()
        ' A value above Decimal.MaxValue is returned as Decimal.MaxValue instead of overflowing in
        ' CDec.
        If d > Decimal.MaxValue Then
            Return Decimal.MaxValue
        End If
        Return CDec(d)
    End Function
    Public Function GetDoubleValue() As Double
        Return ConvertStringToDouble(_BoxText)
    End Function

#End Region

#Region "Events"

#Region "Declaration"

    Public Event LeftButtonClick As EventHandler

    Public Event RightButtonClick As EventHandler

    Public Event RightButton2Click()

    Public Event CheckChange(ByRef sender As Object, ByVal e As System.EventArgs)

    Public Shadows Event KeyPress As System.Windows.Forms.KeyPressEventHandler

    Public Shadows Event KeyDown As System.Windows.Forms.KeyEventHandler
    Public Shadows Event KeyUp As System.Windows.Forms.KeyEventHandler

    Public Shadows Event Validating As System.ComponentModel.CancelEventHandler

    'Retour de la saisie vers l'exterieur '
    Public Event ValidatingValue As VSCancelEventHandler
    Public Shadows Event Validated As System.EventHandler
    Public Shadows Event TextChanged As System.EventHandler

#End Region

#Region "Gestion de la mise à jour des couleurs"

    Private Sub DBG_Me_UpdateStyle(ByVal Sender As Object, ByVal e As System.EventArgs)
        m_bIsRefreshing = False
        Invalidate()
    End Sub

#End Region

#Region "Gestion de l'affichage"

    'Evènement de mise en forme de l'affichage du controle
    Protected Overrides Sub OnPaint(ByVal pe As System.Windows.Forms.PaintEventArgs)

        'Calcul des valeurs de dimensions utilisées
        CalculRatioFont()

        If Not m_bIsRefreshing Then SetForeColor()

        'Reconstruction des formats si nécessaire'
        If Not m_ThousandsSeparatorReinit Then Init_DureeRegex()

        ' The control height always follows the inner text box, so any other Height is undone on
        ' the next paint.
        Me.Height = Me.TextBox1.Height

        ' Order matters here. CalculRatioFont must run before BoxReSize and CheckBoxSet, and
        ' BoxReSize must run before the rest because the checkbox and both label rectangles are
        ' placed from TextBox1.Left and Right.
        BoxReSize(pe.Graphics)
        CheckBoxSet()
        GraphicDrawingManage(pe.Graphics)
        ' The unit label is drawn only while the text box is visible.
        If TextBox1.Visible Then LabelDrawingManage(pe.Graphics)
        MyBase.OnPaint(pe)

    End Sub

    'Evènement de modification des dimensions du control'
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)

        MyBase.OnMouseDown(e)

        Dim blDesignMode As Boolean = Me.DesignMode

    End Sub

#End Region

#Region "TextBox"

#Region "Gestion de la saisie"

    Private Sub m_TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown

        'Diffusion de l'evenement vers l'exterieur
        RaiseEvent KeyDown(Me, e)
        If e.Handled Then
            If e.KeyCode = Keys.Enter Then
                ' Even when an outside handler took the key, Enter is suppressed so no character
                ' reaches the single-line text box.
                e.SuppressKeyPress = True
            End If

            Exit Sub
        End If

        ' Reset on every key, so only the KeyPress that directly follows a keypad decimal key gets
        ' rewritten.
        m_CtrEnter = False
        m_BadFormat = False

        ' When locked, every key except Ctrl is swallowed. Enter moves focus on, and Ctrl+A and
        ' Ctrl+C still work.
        If m_ReadOnly Or m_SaisieActive Then

            Select Case e.KeyValue

                Case Keys.Control

                Case Keys.Enter
                    Back_Val2Tab()
                    e.Handled = True
                    If e.KeyCode = Keys.Enter Then
                        e.SuppressKeyPress = True
                    End If

                Case Keys.A
                    'Selection de tout le texte par <CTRL>a
                    If e.Control Then TextBox1.SelectAll()
                    e.Handled = True

                Case Keys.C
                    'Copie
                    If e.Control Then TextBox1.Copy()
                    e.Handled = True

                Case Else
                    e.Handled = True
            End Select

        Else

            Select Case e.KeyValue

                Case Keys.Escape
                    'Annulation
                    f_Afficher_Valeur()
                    ' Escape redisplays the value held in _BoxText and drops what was typed.
                    TextBox1.SelectionLength = 0
                    e.Handled = True

                Case Keys.Enter
                    'Validation de la saisie au return du TextBox (Multiline = False)
                    If TextBox1.Multiline Then
                    Else
                        'Validation de la saisie et passage au controle suivant'
                        If f_Valider_Saisie(TextBox1.Text) Then
                            ' Focus moves on only after a successful validation. Otherwise it
                            ' stays, and the validation message has already been shown.
                            Back_Val2Tab()
                        Else
                            TextBox1.Focus()
                        End If

                        e.Handled = True

                        If e.KeyCode = Keys.Enter Then
                            e.SuppressKeyPress = True
                        End If
                    End If


                ' 110 is Keys.Decimal, the numeric keypad point. For Decimal boxes, KeyPress then
                ' replaces its character with the culture's decimal separator.
                Case 110
                    'Touche point du pavé numérique
                    m_CtrEnter = True


                Case Keys.A
                    'Selection de tout le texte par <CTRL>a
                    If e.Control Then
                        TextBox1.SelectAll()
                        e.Handled = True
                    End If

            End Select
        End If


    End Sub

    'Evenement de saisie en cours vers le controle: filtrage des caracteres selon le type de donnée
    Protected Overridable Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox1.KeyPress

        ' A locked box accepts no character and raises no KeyPress.
        If m_ReadOnly Or m_SaisieActive Then e.Handled = True : Exit Sub

        'Saisie du pavé numerique'
        Select Case m_enDataType
            Case eUniteBoxDataType.Integer
                'saisie de chiffres
                If Char.IsDigit(e.KeyChar) Then
                    'Propagation de l'evenement de saisie de caractère autorisé vers l'exterieur
                    GoTo M_ENd

                Else
                    ' Integer boxes do not refuse every non-digit: CaracRefus still lets the
                    ' negative sign, the group separator and control keys such as Backspace
                    ' through.
                    GoTo CaracRefus
                End If

            Case eUniteBoxDataType.Decimal
                'saisie de chiffres, signe, ou virgule)
                If Char.IsDigit(e.KeyChar) _
                    OrElse e.KeyChar = m_nfiNumberFormat.NegativeSign _
                    OrElse e.KeyChar = m_nfiNumberFormat.NumberDecimalSeparator _
                    OrElse e.KeyChar = m_nfiNumberFormat.NumberGroupSeparator Then
                    GoTo M_ENd

                ElseIf Char.IsControl(e.KeyChar) Then
                    GoTo M_ENd

                    'Ajout automatique du separateur decimal si le point du pavé numerique est utilisé
                ElseIf m_CtrEnter Then
                    ' Reached only for characters that are not digits, sign, separators or control
                    ' keys. In a culture with a comma separator, the keypad point becomes a comma.
                    e.KeyChar = m_nfiNumberFormat.NumberDecimalSeparator
                    GoTo M_ENd

                Else
                    e.Handled = True
                    Exit Sub
                End If

            Case eUniteBoxDataType.Duree
                'Seules les touches numeriques + jhm: sont autorisées
                If Char.IsDigit(e.KeyChar) OrElse Char.IsControl(e.KeyChar) OrElse m_akitStrNum.Contains(e.KeyChar) Then
                    ' Durations accept digits, control keys and the characters listed in
                    ' m_akitStrNum.
                    GoTo M_ENd
                Else
                    e.Handled = True
                    Exit Sub

                End If

            Case eUniteBoxDataType.String


        End Select
        ' Any other type, String included, accepts every character.
        GoTo M_ENd

CaracRefus:
        If Not e.KeyChar = m_nfiNumberFormat.NegativeSign AndAlso
            Not e.KeyChar = m_nfiNumberFormat.NumberGroupSeparator AndAlso
            Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
            Exit Sub
        End If


M_ENd:
        RaiseEvent KeyPress(Me, e)

    End Sub

    Private Sub m_TextBox1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyUp

        Select Case e.KeyValue

            Case Keys.Up
                ' Up and Down are consumed and not forwarded as KeyUp.
                e.Handled = True
                Exit Sub

            Case Keys.Down
                e.Handled = True
                Exit Sub
        End Select

        RaiseEvent KeyUp(Me, e)
    End Sub

#End Region

#Region "Validating"

    Private Sub m_TextBox1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox1.Validating
        Dim l_value As Object = Nothing

        ' Cleared on entry and set again only in Validated, so it stays False after a refused
        ' entry.
        m_DataEntryValidated = False

        ' ReadOnly skips validation entirely. A box locked by the checkbox is still validated.
        If Not m_ReadOnly Then
            If f_Valider_Saisie(TextBox1.Text, l_value) = True Then

                'Déclenchement des evenements vers l'exterieur'
                RaiseEvent Validating(sender, e)

                ' Outside Validating handlers run first. ValidatingValue follows only if none of
                ' them cancelled, and it receives the parsed value: a Long, a Double, minutes as
                ' Integer, or the text.
                If Not e.Cancel Then

                    Dim e3 As New VSCancelEventArgs(e.Cancel, l_value)
                    RaiseEvent ValidatingValue(Me, e3)

                    ' A ValidatingValue handler can veto the entry through its Cancel flag.
                    e.Cancel = e3.Cancel

                End If

            Else
                ' Cancelling keeps focus in the box after a refused entry.
                e.Cancel = True
            End If
        End If

    End Sub

#End Region

#Region "Validateds"

    Private Sub m_TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        If Not m_ReadOnly Then
            ' Runs only after Validating was not cancelled. Traiter_Saisie therefore sees text
            ' that passed validation, with m_Valeur already updated for durations.
            m_DataEntryValidated = True

            'Traitement de la saisie
            Traiter_Saisie(TextBox1.Text)
            RaiseEvent Validated(Me, e)

        End If

    End Sub


#End Region

#End Region

#Region "Binding"

    Private Sub TextBox_noformat_Format(ByVal sender As Object, ByVal e As ConvertEventArgs)
        ' DBNull is shown as an empty string. Other values pass through unchanged.
        If IsDBNull(e.Value) Then
            e.Value = ""
        End If
    End Sub

    Private Sub TextBox_noformat_Parse(ByVal sender As Object, ByVal e As ConvertEventArgs)

    End Sub

    Private Sub TextBox_int_Format(ByVal sender As Object, ByVal e As ConvertEventArgs)

        Dim l_Long As Int64 = 0

        ' DBNull is shown as "0", not as an empty box.
        If IsDBNull(e.Value) Then
            l_Long = 0
        ElseIf TypeOf e.Value Is Integer OrElse TypeOf e.Value Is Int16 OrElse TypeOf e.Value Is Int64 Then
            ' Whole numbers are used as they are. Decimal and Double values are cut with Int,
            ' which rounds down: 2.7 gives 2 and -2.7 gives -3.
            l_Long = e.Value
        ElseIf TypeOf e.Value Is Decimal OrElse TypeOf e.Value Is Double Then
            l_Long = Int(e.Value)
        Else
            ' Val reads leading digits with a "." decimal point and stops at the first other
            ' character, so "12 h" gives 12 and "1,5" gives 1.
            l_Long = Val(e.Value)
        End If

        e.Value = ConvertNumberToString(l_Long)

    End Sub

    'Binding vers la donnee (databound)'
    Private Sub TextBox_duree_Format(ByVal sender As Object, ByVal e As ConvertEventArgs)

        Dim ld_TimeSpan As System.TimeSpan = System.TimeSpan.Zero
        If IsDBNull(e.Value) Then
            ld_TimeSpan = System.TimeSpan.Zero
        ElseIf TypeOf e.Value Is Integer OrElse TypeOf e.Value Is Int16 OrElse TypeOf e.Value Is Int64 Then
            ld_TimeSpan = System.TimeSpan.FromMinutes(e.Value)
        ElseIf TypeOf e.Value Is Decimal OrElse TypeOf e.Value Is Double Then
            ld_TimeSpan = System.TimeSpan.FromMinutes(Int(e.Value))
        Else'Autres cas
            ld_TimeSpan = System.TimeSpan.FromMinutes(Val(e.Value))
        End If

        ' Passes on the total in minutes as a Double. Fractions of a minute are removed for
        ' Decimal and Double sources.
        e.Value = ld_TimeSpan.TotalMinutes

    End Sub

    'Binding BoxText <-- Value
    Private Sub TextBox_int_Parse(ByVal sender As Object, ByVal e As ConvertEventArgs)
        ' Empty text is written to the source as 0, not as DBNull.
        If e.Value = "" Then
            e.Value = 0
            Exit Sub
        End If
        If Not e.DesiredType Is GetType(String) Then
            'Valeur de echange avec la textbox
            e.Value = Val(e.Value)
        End If

    End Sub

    'Binding BoxText <-- Value
    Private Sub TextBox_duree_Parse(ByVal sender As Object, ByVal e As ConvertEventArgs)
        If e.Value = "" Then
            e.Value = 0
            Exit Sub
        End If
        If Not e.DesiredType Is GetType(String) Then
            'Valeur de echange avec la textbox
            e.Value = Val(e.Value)
        End If

    End Sub

    Private Sub TextBox_dec_Format(ByVal sender As Object, ByVal e As ConvertEventArgs)

        Dim l_ddecValue As Double

        If IsDBNull(e.Value) Then
            l_ddecValue = 0
        ElseIf TypeOf e.Value Is Decimal OrElse TypeOf e.Value Is Double OrElse TypeOf e.Value Is Integer OrElse TypeOf e.Value Is Int16 OrElse TypeOf e.Value Is Int64 Then
            l_ddecValue = e.Value
        Else'Autres cas
            l_ddecValue = Val(e.Value)
        End If
        e.Value = ConvertNumberToString(l_ddecValue)

    End Sub

    'Binding BoxText <-- Value
    Private Sub TextBox_dec_Parse(ByVal sender As Object, ByVal e As ConvertEventArgs)
        If e.Value = "" Then
            e.Value = 0
            Exit Sub
        End If
        ' Val makes the result a Double and ignores the culture, so "1,5" is written as 1.
        If Not e.DesiredType Is GetType(String) Then
            'Valeur de echange avec la textbox
            e.Value = Val(e.Value)
        End If
    End Sub

#End Region

#Region "Others"

    Private Sub ControleTextBox_MouseHover(ByVal Sender As Object, ByVal e As System.EventArgs) Handles TextBox1.MouseHover

        'Tooltip automatique avec le texte saisi si aucun tooltip fixe n'est défini'
        If Not m_ToolTipText Is Nothing Then
            ' Hovering shows the current text only while no fixed tooltip has been set through
            ' SetToolTip.
            If Not m_ToolTipFromNow Then
                m_ToolTipText.SetToolTip(Me.TextBox1, Me.TextBox1.Text)
            End If
        End If

    End Sub

#Region "events pour MDI parent"

    Private Sub VSUniteTextBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        If m_ReadOnly Then Back_Val2Tab()
    End Sub

    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus

        ' A locked box passes focus straight on, so keyboard users skip it.
        If m_ReadOnly OrElse m_SaisieActive Then

            'En lecture seule le focus passe au controle suivant
            Back_Val2Tab()

        Else
            ' For the eUniteBoxDataType member with value 0, the caret goes to the end instead of
            ' selecting text.
            If m_enDataType = 0 Then
                Me.TextBox1.SelectionStart = Me.TextBox1.Text.Length
                Me.TextBox1.SelectionLength = 0

            End If
        End If


    End Sub

    Protected Overridable Sub TextBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Enter

        If Me.SelectOnFocus Then
            SelectAll()
        End If

    End Sub


    Protected Overridable Sub TextBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Click

        If Me.SelectOnFocus Then
            SelectAll()
        Else
            ' Forwarding raises this control's Click, which moves focus on when ReadOnly is set.
            Me.OnClick(e)
        End If

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

        m_BadFormat = False

        RaiseEvent TextChanged(Me, e)

    End Sub

#End Region

#Region "Checkbox"

    Private Sub m_CheckBox_CheckChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_CheckBox.CheckedChanged

    End Sub

    Private Sub m_CheckBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_CheckBox.Click

    End Sub

    Private Sub m_CheckBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_CheckBox.GotFocus

    End Sub

    Private Sub m_CheckBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles m_CheckBox.KeyDown
        'Barre d'espace sans modificateur: bascule de la checkbox
        If Not (e.Alt Or e.Control Or e.Shift) Then
            If e.KeyCode = Keys.Space Then
                ' Space goes through the MouseUp handler so keyboard and mouse toggles follow the
                ' same path. Its arguments are Nothing, so CheckChange then receives Nothing as
                ' its EventArgs.
                m_CheckBox_MouseUp(Nothing, Nothing)
            End If
        End If
    End Sub

    Private Sub m_CheckBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles m_CheckBox.MouseDown

    End Sub

    Private Sub m_CheckBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles m_CheckBox.MouseUp
        Dim bAncienEtat As Boolean = m_CheckState

        'Bascule de l'état de la checkbox
        If m_CheckBox IsNot Nothing AndAlso Me.ActiveControl IsNot Nothing Then
            ' Toggles only when a child of this control is active. Otherwise the existing checked
            ' state is just applied below.
            m_CheckState = Not m_CheckState
            m_CheckBox.Checked = m_CheckState
        End If

        If m_CheckBoxVisible AndAlso m_CheckBox IsNot Nothing Then
            ' Checked means entry is allowed. The colours, the lock flag and TextBox1.ReadOnly are
            ' set together, and focus goes to the box.
            If m_CheckBox.Checked Then
                'Activation de la saisie
                m_SaisieActive = False
                TextBox1.BackColor = m_BoxBackColor
                TextBox1.ForeColor = m_BoxForeColor
                m_CheckState = True
                TextBox1.ReadOnly = m_ReadOnly
                TextBox1.Focus()
            Else
                'Désactivation de la saisie
                TextBox1.BackColor = m_BoxRoBackColor
                TextBox1.ForeColor = m_BoxRoForeColor
                m_SaisieActive = True
                m_CheckState = False
                TextBox1.ReadOnly = True
            End If

            If bAncienEtat <> m_CheckState Then
                ' Raised only when the state really changed.
                RaiseEvent CheckChange(Me, e)
            End If
        End If
    End Sub

#End Region

#End Region


#End Region

End Class
