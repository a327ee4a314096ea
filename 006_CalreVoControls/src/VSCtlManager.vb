' Prints a tree of form controls onto a print page, and separately checks text entry across a
' container. Imprimer_Controles_DataBox is the entry point for printing. It stores the page event
' arguments in m_e, then f_Imprimer_Collection_Controles_DataBox walks the collection. That walk
' sends each visible VSTextBox, VSDateTimeBox, VSComboBox or VSCheckBox to its own drawing method,
' and recurses into other containers with a shifted origin. Every drawing method takes its
' Graphics from m_e, so they rely on the entry point having set that field first.
' Valider_Saisie_VSTextBox walks the same kind of tree on its own and reports whether each
' VSTextBox has validated entry.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Windows.Forms.ControlPaint

''' <summary>
''' Objet qui rassemble différentes procédure de traitement
''' des contrôles de la bibliothèque qui relèvent de manipulation complexes
''' (Vérification de saisie, impression de la collection des contrôles d'une conteneur,...).
''' </summary>
Public Class VSCtlManager

    ' Procédures privées ---------------------------------------------------------------------------------------------

    Private m_e As PrintPageEventArgs

    ''' <summary>
    ''' Walks one level of controls in collection order, and skips a hidden control together with
    ''' all its children. The type tests come before the HasChildren test, so a recognised control
    ''' that has children is printed as a single field and its children are never visited. p_Origine
    ''' is the page position of the parent of p_Controls.
    ''' </summary>
    Public Sub f_Imprimer_Collection_Controles_DataBox(ByVal p_Controls As Control.ControlCollection, ByVal p_Origine As Point)
        Dim iUnControl As Control
        Dim iUneOrigine As Point
        For Each iUnControl In p_Controls
            If iUnControl.Visible = True Then
                If TypeOf iUnControl Is VSTextBox Then
                    Me.Imprimer_Controle_VSTextBox(iUnControl, p_Origine)
                ElseIf TypeOf iUnControl Is VSDateTimeBox Then
                    Me.Imprimer_Controle_VSDataDateTimeBox(iUnControl, p_Origine)
                ElseIf TypeOf iUnControl Is VSComboBox Then
                    Me.Imprimer_Controle_VSDataComboBox(iUnControl, p_Origine)
                ElseIf TypeOf iUnControl Is VSCheckBox Then
                    Me.Imprimer_Controle_VSDataCheckBox(iUnControl, p_Origine)
                ElseIf iUnControl.HasChildren = True Then
                    ' Appel récursif
                    iUneOrigine = New Point(p_Origine.X + iUnControl.Left, p_Origine.Y + iUnControl.Top)
                    ' Children are positioned relative to their container, so the container's Left
                    ' and Top are added to the origin. For example, a panel at (10,20) under an
                    ' origin of (50,50) gives its children an origin of (60,70).
                    f_Imprimer_Collection_Controles_DataBox(iUnControl.Controls, iUneOrigine)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Imprime un contrôle VSTextBox sur un graohics d'impression 
    ''' </summary>
    ''' <param name="p_TextBox">Contrôle à traiter</param>
    ''' <param name="p_Origine">Position absolue de la TextBox dans le graphics</param>
    ''' <remarks>Le graphics récupéré d'un contrôle VSTextBox</remarks>
    Public Sub Imprimer_Controle_VSTextBox(ByVal p_TextBox As VSTextBox, ByVal p_Origine As Point)
        Dim iPrintRect As New Rectangle
        Dim iBrush As New SolidBrush(p_TextBox.ForeColor)
        Dim iFormat As New StringFormat()
        Dim iPen As Pen
        Dim iUnPt, iAutrePt As Point
        ' The control is split horizontally into a label zone on the left and an entry box
        ' BoxWidth wide on the right. With Width 200 and BoxWidth 120 the label zone is 80 px. A
        ' result of zero or less means there is no label zone, and the label, underline and marker
        ' are then not drawn.
        Dim iLabelWidth As Integer = p_TextBox.Width - p_TextBox.BoxWidth
        iPrintRect.X = p_Origine.X + p_TextBox.Left
        iPrintRect.Y = p_Origine.Y + p_TextBox.Top
        iPrintRect.Width = iLabelWidth
        iPrintRect.Height = p_TextBox.Height
        ' One StringFormat serves all three drawings and is changed between them. The label must
        ' therefore be drawn before Alignment is switched to Near for the marker, and then to
        ' TextAlign for the text.
        With iFormat
            .Trimming = StringTrimming.EllipsisCharacter
            .FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
            .Alignment = p_TextBox.LabelAlignment
            ' A multiline box prints its label against the top edge instead of centred on the
            ' control's full height.
            If p_TextBox.Multiline = True Then
                .LineAlignment = StringAlignment.Near
            Else
                .LineAlignment = StringAlignment.Center
            End If
        End With
        ' Dessiner du label de la texbox ----------------------------------------------------
        If iLabelWidth > 0 And (p_TextBox.LabelText.Length > 0) Then
            m_e.Graphics.DrawString(p_TextBox.LabelText, p_TextBox.Font, iBrush, iPrintRect, iFormat)
        End If
        ' Dessiner du soulignement du label de la texbox ------------------------------------
        If p_TextBox.LabelUnderLine Then
            ' The underline runs 2 px above the bottom of the control and spans only the label
            ' zone.
            iUnPt = New Point(iPrintRect.X, iPrintRect.Y + p_TextBox.Height - 2)
            iAutrePt = New Point(iUnPt.X + iLabelWidth, iUnPt.Y)
            iPen = New Pen(iBrush)
            If iLabelWidth > 0 Then
                m_e.Graphics.DrawLine(iPen, iUnPt, iAutrePt)
            End If
            iPen.Dispose()
        End If
        ' Afficher la marque de saisie verrouillée ------------------------------------------
        If p_TextBox.LabelText.Length > 0 Then
            ' The marker glyph goes in a 4 px column that ends 2 px before the box. With an 80 px
            ' label zone it starts at Left+74 and ends at Left+78.
            iPrintRect.X = p_Origine.X + p_TextBox.Left + iLabelWidth - 6
            iPrintRect.Width = 4
            iFormat.Alignment = StringAlignment.Near
            If iLabelWidth > 0 And (p_TextBox.LabelText.Length > 0) Then
                m_e.Graphics.DrawString("-", p_TextBox.Font, iBrush, iPrintRect, iFormat)
            End If
        End If
        ' Dessiner du text de la textbox ----------------------------------------------------
        iPrintRect.X = p_Origine.X + p_TextBox.Left + iLabelWidth
        ' The text rectangle starts where the label zone ends and reaches 20 px past BoxWidth.
        ' With the example sizes it runs from Left+80 over 140 px.
        iPrintRect.Width = p_TextBox.BoxWidth + 20
        ' TextAlign is converted to a StringAlignment by its numeric value.
        iFormat.Alignment = CType(p_TextBox.TextAlign, StringAlignment)
        ' Multiline text drops NoWrap and ellipsis trimming, so it wraps inside the rectangle, and
        ' LineLimit keeps only the lines that fit fully in the control's height.
        If p_TextBox.Multiline = True Then
            iFormat.Trimming = StringTrimming.None
            iFormat.FormatFlags = StringFormatFlags.LineLimit Or StringFormatFlags.NoClip
        End If
        m_e.Graphics.DrawString(p_TextBox.Text, p_TextBox.Font, iBrush, iPrintRect, iFormat)
        ' The brush and the format are created on each call and released here. Each pen is
        ' released in the block that creates it.
        iBrush.Dispose()
        iFormat.Dispose()
    End Sub

    ''' <summary>
    ''' Uses the same label, underline and marker layout as the text box, with the label always
    ''' centred vertically and a different marker glyph. The value is built from BoxDate instead of
    ''' being taken from Text.
    ''' </summary>
    Public Sub Imprimer_Controle_VSDataDateTimeBox(ByVal p_DateTimeBox As VSDateTimeBox, ByVal p_Origine As Point)
        Dim iPrintRect As New Rectangle
        Dim iBrush As New SolidBrush(p_DateTimeBox.ForeColor)
        Dim iFormat As New StringFormat()
        Dim iPen As Pen
        Dim iUnPt, iAutrePt As Point
        Dim iLabelWidth As Integer = p_DateTimeBox.Width - p_DateTimeBox.BoxWidth
        Dim iValue As String

        iPrintRect.X = p_Origine.X + p_DateTimeBox.Left
        iPrintRect.Y = p_Origine.Y + p_DateTimeBox.Top
        iPrintRect.Width = iLabelWidth
        iPrintRect.Height = p_DateTimeBox.Height
        iFormat.Trimming = StringTrimming.EllipsisCharacter
        iFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
        iFormat.Alignment = p_DateTimeBox.LabelAlignment
        iFormat.LineAlignment = StringAlignment.Center

        ' Dessiner du label de la texbox ----------------------------------------------------
        If iLabelWidth > 0 And (p_DateTimeBox.LabelText.Length > 0) Then
            m_e.Graphics.DrawString(p_DateTimeBox.LabelText, p_DateTimeBox.Font, iBrush, iPrintRect, iFormat)
        End If
        ' Dessiner du soulignement du label de la texbox ------------------------------------
        If p_DateTimeBox.LabelUnderLine Then
            iUnPt = New Point(iPrintRect.X, iPrintRect.Y + p_DateTimeBox.Height - 2)
            iAutrePt = New Point(iUnPt.X + iLabelWidth, iUnPt.Y)
            iPen = New Pen(iBrush)
            If iLabelWidth > 0 Then
                m_e.Graphics.DrawLine(iPen, iUnPt, iAutrePt)
            End If
            iPen.Dispose()
        End If
        ' Afficher la marque de saisie verrouillée ------------------------------------------
        If p_DateTimeBox.LabelText.Length > 0 Then
            iPrintRect.X = p_Origine.X + p_DateTimeBox.Left + iLabelWidth - 6
            iPrintRect.Width = 4
            iFormat.Alignment = StringAlignment.Near
            If iLabelWidth > 0 And (p_DateTimeBox.LabelText.Length > 0) Then
                m_e.Graphics.DrawString("~", p_DateTimeBox.Font, iBrush, iPrintRect, iFormat)
            End If
        End If
        ' A null date leaves the box area blank, so only the label, underline and marker are
        ' printed.
        If Not p_DateTimeBox.IsNullDate() Then
            ' Dessiner du text de la textbox ----------------------------------------------------
            iPrintRect.X = p_Origine.X + p_DateTimeBox.Left + iLabelWidth
            ' Unlike the text box, the value rectangle is exactly BoxWidth wide, with no extra 20
            ' px.
            iPrintRect.Width = p_DateTimeBox.BoxWidth
            iFormat.Alignment = CType(p_DateTimeBox.TextAlign, StringAlignment)
            iValue = ""
            ' The value is built from optional parts. With DayNameVisible and the Date type it
            ' becomes the full day name, a space, then the short date, all in the current
            ' culture's format.
            If p_DateTimeBox.DayNameVisible Then
                iValue &= p_DateTimeBox.BoxDate.ToString("dddd") & " "
            End If
            Select Case p_DateTimeBox.BoxDataType
                Case eDateTimeBoxDataType.Date
                    iValue &= p_DateTimeBox.BoxDate.ToShortDateString
                Case eDateTimeBoxDataType.Time
                    iValue &= p_DateTimeBox.BoxDate.ToShortTimeString
                ' Any data type other than Date or Time prints the short date and the short time,
                ' separated by a space.
                Case Else
                    iValue &= p_DateTimeBox.BoxDate.ToShortDateString & " " & p_DateTimeBox.BoxDate.ToShortTimeString
            End Select
            m_e.Graphics.DrawString(iValue, p_DateTimeBox.Font, iBrush, iPrintRect, iFormat)
        End If
        iBrush.Dispose()
        iFormat.Dispose()
    End Sub

    ''' <summary>
    ''' Uses the same label, underline and marker layout as the text box. The box area shows the
    ''' selected display member as plain text, always left-aligned and single-line.
    ''' </summary>
    Public Sub Imprimer_Controle_VSDataComboBox(ByVal p_ComboBox As VSComboBox, ByVal p_Origine As Point)
        Dim iPrintRect As New Rectangle
        Dim iBrush As New SolidBrush(p_ComboBox.ForeColor)
        Dim iFormat As New StringFormat()
        Dim iPen As Pen
        Dim iUnPt, iAutrePt As Point
        Dim iLabelWidth As Integer = p_ComboBox.Width - p_ComboBox.BoxWidth

        iPrintRect.X = p_Origine.X + p_ComboBox.Left
        iPrintRect.Y = p_Origine.Y + p_ComboBox.Top
        iPrintRect.Width = iLabelWidth
        iPrintRect.Height = p_ComboBox.Height
        iFormat.Trimming = StringTrimming.EllipsisCharacter
        iFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
        iFormat.Alignment = p_ComboBox.LabelAlignment
        iFormat.LineAlignment = StringAlignment.Center

        ' Dessiner du label de la texbox ----------------------------------------------------
        If iLabelWidth > 0 And (p_ComboBox.LabelText.Length > 0) Then
            m_e.Graphics.DrawString(p_ComboBox.LabelText, p_ComboBox.Font, iBrush, iPrintRect, iFormat)
        End If
        ' Dessiner du soulignement du label de la texbox ------------------------------------
        If p_ComboBox.LabelUnderLine Then
            iUnPt = New Point(iPrintRect.X, iPrintRect.Y + p_ComboBox.Height - 2)
            iAutrePt = New Point(iUnPt.X + iLabelWidth, iUnPt.Y)
            iPen = New Pen(iBrush)
            If iLabelWidth > 0 Then
                m_e.Graphics.DrawLine(iPen, iUnPt, iAutrePt)
            End If
            iPen.Dispose()
        End If
        ' Afficher la marque de saisie verrouillée ------------------------------------------
        If p_ComboBox.LabelText.Length > 0 Then
            iPrintRect.X = p_Origine.X + p_ComboBox.Left + iLabelWidth - 6
            iPrintRect.Width = 4
            iFormat.Alignment = StringAlignment.Near
            If iLabelWidth > 0 And (p_ComboBox.LabelText.Length > 0) Then
                m_e.Graphics.DrawString("-", p_ComboBox.Font, iBrush, iPrintRect, iFormat)
            End If
        End If
        ' Dessiner du selected item de la ComboBox ----------------------------------------------------
        iPrintRect.X = p_Origine.X + p_ComboBox.Left + iLabelWidth
        iPrintRect.Width = p_ComboBox.BoxWidth
        iFormat.Alignment = StringAlignment.Near
        ' SelectedDisplayMember is converted with CStr, so its string form is what appears on the
        ' page.
        m_e.Graphics.DrawString(CStr(p_ComboBox.SelectedDisplayMember), p_ComboBox.Font, iBrush, iPrintRect, iFormat)
        iBrush.Dispose()
        iFormat.Dispose()

    End Sub

    ''' <summary>
    ''' Draws a 20 px check glyph at the control's left edge, then the label across the remaining
    ''' width starting 22 px in. No BoxWidth split applies here, and the label is drawn even when it
    ''' is empty.
    ''' </summary>
    Public Sub Imprimer_Controle_VSDataCheckBox(ByVal p_CheckBox As VSCheckBox, ByVal p_Origine As Point)
        Dim iPrintRect, iPrintRectTxt As New Rectangle
        Dim iBrush As New SolidBrush(p_CheckBox.ForeColor)
        Dim iFormat As New StringFormat()
        Dim iPen As Pen
        Dim iUnPt, iAutrePt As Point

        ' Dessiner de la checkbox control
        iPrintRect.X = p_Origine.X + p_CheckBox.Left
        ' The glyph is shifted 1 px down compared with the label rectangle.
        iPrintRect.Y = p_Origine.Y + p_CheckBox.Top + 1
        iPrintRect.Width = 20
        iPrintRect.Height = p_CheckBox.Height
        ' An unchecked box is drawn with ButtonState.Inactive instead of Normal, so ControlPaint
        ' renders it as inactive.
        If p_CheckBox.Checked Then
            ControlPaint.DrawCheckBox(m_e.Graphics, iPrintRect, System.Windows.Forms.ButtonState.Checked)
        Else
            ControlPaint.DrawCheckBox(m_e.Graphics, iPrintRect, System.Windows.Forms.ButtonState.Inactive)
        End If
        ' Dessiner du label de la checkbox
        iPrintRectTxt.X = p_Origine.X + p_CheckBox.Left + 22
        iPrintRectTxt.Y = p_Origine.Y + p_CheckBox.Top
        iPrintRectTxt.Width = p_CheckBox.Width - 22
        iPrintRectTxt.Height = p_CheckBox.Height
        iFormat.Trimming = StringTrimming.EllipsisCharacter
        iFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
        iFormat.Alignment = p_CheckBox.LabelAlignment
        iFormat.LineAlignment = StringAlignment.Center
        m_e.Graphics.DrawString(p_CheckBox.LabelText, p_CheckBox.Font, iBrush, iPrintRectTxt, iFormat)

        ' Dessiner du soulignement du label de la checkbox ----------------------------------
        If p_CheckBox.LabelUnderLine Then
            ' The underline sits 1 px below the control's bottom edge and spans the full label
            ' width, Width - 22.
            iUnPt = New Point(iPrintRectTxt.X, iPrintRectTxt.Y + p_CheckBox.Height + 1)
            iAutrePt = New Point(iUnPt.X + iPrintRectTxt.Width, iUnPt.Y)
            iPen = New Pen(iBrush)
            m_e.Graphics.DrawLine(iPen, iUnPt, iAutrePt)
            iPen.Dispose()
        End If
        iBrush.Dispose()
        iFormat.Dispose()
    End Sub
    ' Fonctions public -----------------------------------------------------------------------------------------------------

    ''' <summary>
    ''' Fonction qui contrôle la saisie de tous les textbox contenus dans le
    ''' conteneur concerné, y compris ses sous-conteneurs.
    ''' Elle renvoie True si tous les contrôles du conteneur
    ''' sont saisie correctement et False sinon
    ''' </summary>
    ''' <param name="p_Controls">Collection de controle de la form ou dela panel à contrôler.</param>
    ''' <returns>Revoie True si tous les textbox contenus dans le panel sont correctment renseignés, false sinon.</returns>
    Public Function Valider_Saisie_VSTextBox(ByVal p_Controls As Control.ControlCollection) As Boolean
        Dim iUnControl As Control
        ' The result starts as True, so an empty collection, or one with no VSTextBox at any
        ' depth, counts as valid.
        Dim iValeur As Boolean = True

        For Each iUnControl In p_Controls
            ' Each VSTextBox is judged only by its own DataEntryValidated flag and is never
            ' searched for children. Any other control that has children is checked recursively.
            If TypeOf iUnControl Is VSTextBox Then
                If Not CType(iUnControl, VSTextBox).DataEntryValidated Then
                    iValeur = False
                    ' The first failing box, at any depth, ends the walk, and the controls after
                    ' it are not checked.
                    Exit For
                End If
            ElseIf iUnControl.HasChildren Then
                If Not Valider_Saisie_VSTextBox(iUnControl.Controls) Then
                    iValeur = False
                    Exit For
                End If
            End If
        Next iUnControl

        Valider_Saisie_VSTextBox = iValeur
    End Function

    ''' <summary>
    ''' Entry point for printing a page. It keeps e in m_e for the drawing methods, then starts the
    ''' walk. p_Origine is where the top-left corner of the collection's parent lands on the page.
    ''' </summary>
    Public Sub Imprimer_Controles_DataBox(ByVal e As PrintPageEventArgs, ByVal p_Controls As Control.ControlCollection, ByVal p_Origine As Point)
        m_e = e
        f_Imprimer_Collection_Controles_DataBox(p_Controls, p_Origine)
    End Sub

End Class
