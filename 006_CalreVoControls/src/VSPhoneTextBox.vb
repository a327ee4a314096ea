' A phone-number text box built on VSTextBox. Once a country table is assigned, it splits typed
' text into a dialing code, a number and an extension, then redisplays the number using the
' matching country's template. Assigning CountryTable enables the right button, which opens a
' modal country list; the chosen row sets the current-country fields through Set_Current_Country,
' and Reformat_PhoneBox then rewrites the display. f_Afficher_Valeur, also reachable through
' Format, runs ExtractIndicatiFromPhoneTextBox, which can itself switch the current country. It
' then fills the template and turns the text red when the digit count falls outside the country's
' limits. LoadCountryTable builds a suitable keyed table from an XML file.
Imports System.ComponentModel

Public Class VSPhoneTextBox
    Inherits VSTextBox
    ''' <summary>
    ''' Country used when parsing finds no leading dialing code. The DefaultCountryCode setter
    ''' replaces a null or empty value with SharedWord(19638).
    ''' </summary>
    Private _DefaultCountryCode As String = SharedWord(19637)
    ''' <summary>
    ''' This field and the four below hold the current country. Only Set_Current_Country and
    ''' Set_Country_From_Indicatif_Code fill them, and both clear all five first through
    ''' Reset_Current_Country. A zero length means no bound in the colour check of
    ''' f_Afficher_Valeur.
    ''' </summary>
    Private _CountryCode As String = ""
    Private _IndicatifCode As String = ""
    Private _Phone As String = ""
    Private _MinNumberLength As Integer = 0
    Private _MaxNumberLength As Integer = 0
    Private _CountryTable As DataTable
    ''' <summary>
    ''' Mirrors whether CountryTable is non-null. Every lookup, parse and popup path checks it
    ''' before touching _CountryTable.
    ''' </summary>
    Private IsCountryTable As Boolean = False
    ''' <summary>
    ''' The popup form is replaced on each f_Choix_Indicatif call. End_Choix_Code and the key
    ''' handler close it by setting its DialogResult, which ends the modal ShowDialog.
    ''' </summary>
    Private C_Lst_Countries As New Form

    ''' <summary>
    ''' Shared, so the popup title is the same for every instance of the control.
    ''' </summary>
    Private Shared _Txt_Indicatifs As String = SharedWord(19622)

    ''' <summary>
    ''' The right button stays off until a country table is assigned. MaxLength also caps the
    ''' formatted text built in f_Afficher_Valeur and Reformat_PhoneBox.
    ''' </summary>
    Public Sub New()
        Me.RbtnEnabled = False
        Me.MaxLength = 25
    End Sub

    ''' <summary>
    ''' Hidden from the designer and shared, so setting it at runtime changes the popup title of
    ''' every instance.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shared Property Txt_Indicatifs As String
        Get
            Return _Txt_Indicatifs
        End Get
        Set(value As String)
            _Txt_Indicatifs = value
        End Set
    End Property
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property CountryTable As DataTable
        Set(value As DataTable)
            Me._CountryTable = value
            Me.IsCountryTable = (value IsNot Nothing)
            Me.RbtnEnabled = (value IsNot Nothing)
        End Set
        Get
            Return _CountryTable
        End Get
    End Property
    <Category("Box")>
    <DefaultValue("FR")>
    <Description("Code pays par défaut si le champ est vide.")>
    Public Property DefaultCountryCode As String
        Set(value As String)
            ' Set_Current_Country runs at once, but it finds nothing while no table is assigned.
            ' If this property is set before CountryTable, the current country stays empty until
            ' f_Afficher_Valeur falls back to the default.
            If String.IsNullOrEmpty(value) Then
                _DefaultCountryCode = SharedWord(19638)
            Else
                _DefaultCountryCode = value
            End If

            Set_Current_Country(_DefaultCountryCode)

        End Set
        Get
            Return _DefaultCountryCode
        End Get
    End Property
    ''' <summary>
    ''' Active un listbox pour choisir un pays
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub f_Choix_Indicatif()
        ' Holds the index returned by Items.Add, so the matching row can be preselected.
        Dim Region_Index As Integer
        If IsCountryTable Then
            ' The list is filled from this sorted view in order, so a list index equals a view
            ' index. The lookup after ShowDialog depends on that.
            Dim countries As New DataView(_CountryTable)
            countries.Sort = SharedWord(19587)
            Dim lst_Countries As New ListBox
            With lst_Countries

                .Dock = DockStyle.Fill
                .BorderStyle = BorderStyle.None
                .BackColor = Drawing.Color.LightYellow

                For Each drv As DataRowView In countries
                    Region_Index = .Items.Add(drv.Row(SharedWord(19587)) & SharedWord(19497) & drv.Row(SharedWord(19489)) & SharedWord(19515))
                    ' Only the first matching row is selected. Preselection also needs both stored
                    ' text and a current dialing code.
                    If .SelectedIndex = -1 Then
                        'Afficher l'indicatif
                        If Not String.IsNullOrEmpty(Me._BoxText) AndAlso _
                          (Not String.IsNullOrEmpty(Me._IndicatifCode)) AndAlso _
                          drv.Row(SharedWord(19489)) = Me._IndicatifCode Then

                            .SelectedIndex = Region_Index
                        End If
                    End If
                Next
            End With

            ' A double-click sets DialogResult to OK, which closes the modal form with the
            ' highlighted row.
            AddHandler lst_Countries.DoubleClick, New EventHandler(AddressOf Me.End_Choix_Code)
            C_Lst_Countries = New Form

            With C_Lst_Countries
                .Text = Txt_Indicatifs
                .ShowInTaskbar = False
                .StartPosition = FormStartPosition.Manual
                .FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
                ' KeyPreview lets Escape, Return and Space reach the form's KeyDown handler while
                ' the list has focus.
                .KeyPreview = True
                .BackColor = Drawing.Color.LightYellow

                .Controls.Add(lst_Countries)


                ' Fixing the client size and then using the resulting outer size as MaximumSize
                ' stops the popup growing. Get_RightPopUp_Location positions it from that size.
                .ClientSize = New Drawing.Size(199, 155)
                .MaximumSize = .Size
                .Location = Get_RightPopUp_Location(.Size)

                AddHandler C_Lst_Countries.KeyDown, _
                     New KeyEventHandler(AddressOf Me.Fenetre_popup_liste_Key_Down_Browse)

                ' ShowDialog blocks until a handler sets DialogResult. OK with nothing selected
                ' changes nothing.
                If .ShowDialog = DialogResult.OK AndAlso lst_Countries.SelectedIndex > -1 Then
                    ' Reads column SharedWord(19517) of the view row at the selected index.
                    ' Set_Current_Country then finds the table row by that primary-key value.
                    Set_Current_Country(CStr(countries.Item(lst_Countries.SelectedIndex).Row.Item(SharedWord(19517))))

                    ' Rewrites the display with the newly chosen dialing code before the caret is
                    ' moved to the end.
                    Me.Reformat_PhoneBox()


                    If Me._BoxText.Length > 0 Then Me.Validate()


                    Me.txt_Box.Focus()
                    Me.txt_Box.SelectionStart = txt_Box.Text.Length
                    Me.txt_Box.SelectionLength = 0
                End If
                ' Both the list and the form are disposed after every showing; the next call
                ' builds fresh ones.
                lst_Countries.Dispose()
                .Dispose()
            End With
        End If
    End Sub
    Private Sub End_Choix_Code(ByVal sender As Object, ByVal e As EventArgs)
        ' Closes the popup with OK; the selected index is read after ShowDialog returns.
        C_Lst_Countries.DialogResult = DialogResult.OK
    End Sub
    Private Sub Fenetre_popup_liste_Key_Down_Browse(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' Escape cancels, Return or Space accepts, and all other keys pass to the list unchanged.
        If e.KeyCode = Keys.Escape Then
            C_Lst_Countries.DialogResult = DialogResult.Cancel
        ElseIf e.KeyCode = Keys.Return OrElse e.KeyCode = Keys.Space Then
            C_Lst_Countries.DialogResult = DialogResult.OK
        End If
    End Sub
    Private Sub Reset_Current_Country()
        ' Clearing all five fields first means a failed lookup leaves no stale country from an
        ' earlier match.
        Me._CountryCode = ""
        Me._IndicatifCode = ""
        Me._Phone = ""
        Me._MinNumberLength = 0
        Me._MaxNumberLength = 0
    End Sub
    Private Sub Set_Current_Country(ByVal value As String)
        ' The lookup goes through Rows.Find, so the table needs a primary key, as LoadCountryTable
        ' sets. An unknown or empty code, or no table, leaves every field reset.
        Reset_Current_Country()
        If IsCountryTable Then
            If Not String.IsNullOrEmpty(value) Then
                Dim dr As DataRow = _CountryTable.Rows.Find(value)
                If dr IsNot Nothing Then
                    Me._CountryCode = value
                    Me._IndicatifCode = CStr(dr.Item(SharedWord(19466)))
                    Me._Phone = CStr(dr.Item(SharedWord(19566)))
                    Me._MinNumberLength = CInt(dr.Item(SharedWord(19538)))
                    Me._MaxNumberLength = CInt(dr.Item(SharedWord(19872)))
                End If
            End If
        End If
    End Sub
    Private Function Set_Country_From_Indicatif_Code(ByVal PhoneIndicatif As String) As Boolean
        ' Scans every row. A match with a non-empty template returns True at once; otherwise the
        ' last matching row stays loaded. For example, if two rows share a code and only the
        ' second has a template, the second wins. No match returns False with the fields reset.
        Dim gotIt As Boolean = False
        Reset_Current_Country()
        If Not IsCountryTable OrElse String.IsNullOrEmpty(PhoneIndicatif) Then Return False

        For Each countryRow As DataRow In _CountryTable.Rows
            If countryRow.Item(SharedWord(19845)) = PhoneIndicatif Then
                Me._CountryCode = CStr(countryRow.Item(SharedWord(19862)))
                Me._IndicatifCode = CStr(countryRow.Item(SharedWord(19845)))
                Me._Phone = CStr(countryRow.Item(SharedWord(19963)))
                Me._MinNumberLength = CInt(countryRow.Item(SharedWord(19952)))
                Me._MaxNumberLength = CInt(countryRow.Item(SharedWord(19918)))
                gotIt = True

                If Not String.IsNullOrEmpty(Me._Phone) Then
                    Return True
                End If
            End If
        Next

        Return gotIt

    End Function

    'Iranien : 98:21- 8888888
    'Belge : 32:2 - 777-77-77
    'Ukraine 380 93 111 1111
    'Nouvelle Zélande : 64:21- 888888
    'Israel   972:38888888
    Private Function ExtractIndicatiFromPhoneTextBox(ByVal PhoneBox As String, ByRef Vindicatif As String, ByRef Vnumber As String, ByRef Vextension As String) As Boolean
        ' Splits the trimmed text into the ByRef code, number and extension. It returns False for
        ' empty input, for text equal to either marker, or when the cleaned text starts with
        ' neither SharedWord(19729) nor the current code; otherwise it returns True, even when no
        ' country matched. Each lookup it runs resets and may replace the current-country fields.
        Dim AllDigits As String = ""
        Dim NumberLength As Integer
        Dim EndIndicatifCode As Integer

        Vindicatif = ""
        Vnumber = ""
        Vextension = ""

        PhoneBox = PhoneBox.Trim()
        If String.IsNullOrEmpty(PhoneBox) Then Return False

        ' The last slash starts the extension, and only digits after it are kept. For example,
        ' "0612/ 34x5" gives extension "345" and leaves "0612" to parse. A slash at the very end
        ' is simply dropped.
        EndIndicatifCode = PhoneBox.LastIndexOf("/"c)
        If EndIndicatifCode = PhoneBox.Length - 1 Then
            'ignorer un slash à la fin
            PhoneBox = PhoneBox.Substring(0, EndIndicatifCode).Trim
        ElseIf EndIndicatifCode > -1 Then
            'récupérer le ext après le slash
            For ext_Index As Integer = EndIndicatifCode + 1 To PhoneBox.Length - 1
                If Char.IsDigit(PhoneBox.Chars(ext_Index)) Then Vextension &= PhoneBox.Chars(ext_Index)
            Next
            PhoneBox = PhoneBox.Substring(0, EndIndicatifCode).Trim
        End If

        '006 pays de reference non spécifié
        If PhoneBox = SharedWord(19729) OrElse PhoneBox = SharedWord(19731) Then
            ' Input that is only one of the two markers yields empty outputs and False.
            Return False
        End If

        '006 (pays de reference non spécifié) de cette forme est equivalent à 6 (pays de reference)
        If PhoneBox.StartsWith(SharedWord(19732)) AndAlso _
              Not PhoneBox.StartsWith(SharedWord(19734)) AndAlso _
              PhoneBox.Length > 1 Then PhoneBox = SharedWord(19729) & PhoneBox.Substring(1)

        '00800 ou en cours de saisie de cette forme
        If PhoneBox.StartsWith(SharedWord(19731)) AndAlso PhoneBox.Length > 3 Then
            ' Keeps the text from index 2 when the third character is a digit, otherwise from
            ' index 3, then adds the SharedWord(19729) prefix.
            If Char.IsDigit(PhoneBox.Chars(2)) Then PhoneBox = SharedWord(19729) & PhoneBox.Substring(2) Else PhoneBox = SharedWord(19729) & PhoneBox.Substring(3)
        End If

        'nettoyage du numéro d'appel
        NumberLength = 0
        AllDigits = ""
        ' Digits and the SharedWord(19729) character are kept, and a non-digit at index 0 is
        ' dropped. A later separator is kept once more than three digits have been seen. Otherwise
        ' marker SharedWord(19818) is appended, followed by the untouched rest of the text, and
        ' the loop stops. For example, two digits, a separator and more text give the two digits,
        ' the marker and the remainder.
        For i As Integer = 0 To PhoneBox.Length - 1
            If Char.IsDigit(PhoneBox.Chars(i)) Then
                'OK les chiffres sont certains
                AllDigits &= PhoneBox.Chars(i)
                NumberLength += 1
            ElseIf PhoneBox.Chars(i) = SharedWord(19729) Then
                AllDigits &= PhoneBox.Chars(i)
            ElseIf i > 0 Then
                If NumberLength > 3 Then
                    AllDigits &= PhoneBox.Chars(i)
                Else
                    'caractères non tolèrés vu leur nombre insuffisant
                    AllDigits &= SharedWord(19818)
                    If i + 1 < PhoneBox.Length Then
                        AllDigits &= PhoneBox.Substring(i + 1)
                    End If
                    Exit For
                End If
            End If
        Next

        'verifier les signes en tete apres nettoyage
        If AllDigits.StartsWith(SharedWord(19729)) Then
            ' Only a leading SharedWord(19729) leads on to the table search below. Text starting
            ' with the current code is split there and returns True without any lookup. Anything
            ' else is treated as a number with no code and returns False, and the caller then
            ' falls back to the default country.
            AllDigits = AllDigits.Substring(1).TrimStart()
        ElseIf Me._IndicatifCode.Length > 0 AndAlso AllDigits.StartsWith(Me._IndicatifCode) Then
            'indicatif avoisinant non formaté
            Vindicatif = Me._IndicatifCode
            Vnumber = AllDigits.Substring(Me._IndicatifCode.Length)
            Return True
        Else
            'pays de reference étranger : Ne plus rechercher un indicatif
            Vindicatif = ""
            Vnumber = AllDigits
            Return False
        End If

        EndIndicatifCode = AllDigits.IndexOf(SharedWord(19818))
        If EndIndicatifCode > -1 Then
            ' The code is the text before the marker; the number starts at the marker, which it
            ' keeps. An unknown code is retried with its first 1, 2 and then 3 characters, and the
            ' rest moves into the number. For example, for "3312", if "3" fails and "33" matches,
            ' the code is "33" and "12" goes in front of the number.
            Vindicatif = AllDigits.Substring(0, EndIndicatifCode)
            Vnumber = AllDigits.Substring(EndIndicatifCode).TrimStart()

            If Not Me.Set_Country_From_Indicatif_Code(Vindicatif) Then
                If Vindicatif.Length > 1 AndAlso Me.Set_Country_From_Indicatif_Code(Vindicatif.Substring(0, 1)) Then
                    Vnumber = Vindicatif.Substring(1) & Vnumber
                    Vindicatif = Vindicatif.Substring(0, 1)
                ElseIf Vindicatif.Length > 2 AndAlso Me.Set_Country_From_Indicatif_Code(Vindicatif.Substring(0, 2)) Then
                    Vnumber = Vindicatif.Substring(2) & Vnumber
                    Vindicatif = Vindicatif.Substring(0, 2)
                ElseIf Vindicatif.Length > 3 AndAlso Me.Set_Country_From_Indicatif_Code(Vindicatif.Substring(0, 3)) Then
                    Vnumber = Vindicatif.Substring(3) & Vnumber
                    Vindicatif = Vindicatif.Substring(0, 3)
                Else
                    ' No prefix matched, so the code is empty and the number is all of the cleaned
                    ' text.
                    Vindicatif = ""
                    Vnumber = AllDigits
                End If
            End If
        Else
            'pas d'indicatif 
            If AllDigits.Length < 5 Then
                ' Fewer than five characters with no marker count as a code being typed. The empty
                ' number then makes f_Afficher_Valeur clear the box.
                Vindicatif = AllDigits
                Vnumber = ""
            ElseIf Me.Set_Country_From_Indicatif_Code(AllDigits.Substring(0, 1)) Then
                Vindicatif = AllDigits.Substring(0, 1)
                Vnumber = AllDigits.Substring(1)
            ElseIf Me.Set_Country_From_Indicatif_Code(AllDigits.Substring(0, 2)) Then
                Vindicatif = AllDigits.Substring(0, 2)
                Vnumber = AllDigits.Substring(2)
            ElseIf Me.Set_Country_From_Indicatif_Code(AllDigits.Substring(0, 3)) Then
                Vindicatif = AllDigits.Substring(0, 3)
                Vnumber = AllDigits.Substring(3)
            Else
                Vindicatif = ""
                Vnumber = AllDigits
            End If
        End If
        Return True
    End Function
    Private Sub Reformat_PhoneBox()
        Dim indicatif As String = ""
        Dim number As String = ""
        Dim Extension As String = ""
        Dim formatted As String = ""

        If Me._BoxText Is Nothing Then Exit Sub
        If IsDBNull(Me._BoxText) Then Me._BoxText = ""

        ' The parse below may change _IndicatifCode itself, so the comparison uses the value left
        ' after parsing. With blank stored text the parse returns empty outputs, and the display
        ' becomes just the prefix, the current code and SharedWord(20105), which offers the code
        ' to the user.
        If Me._IndicatifCode.Length > 0 AndAlso Not Me._IndicatifCode = SharedWord(20155) Then

            ExtractIndicatiFromPhoneTextBox(Me._BoxText, indicatif, number, Extension)

            If Not indicatif = Me._IndicatifCode Then
                formatted = SharedWord(20151) & Me._IndicatifCode & SharedWord(20105) & number
                ' The text is truncated before the extension is added, so the extension can take
                ' it past MaxLength. Only txt_Box.Text changes here, not BoxText.
                If formatted.Length > MaxLength Then formatted = formatted.Remove(MaxLength)
                If Extension.Length > 0 Then formatted &= SharedWord(20108) & Extension
                Me.txt_Box.Text = formatted
            End If
        End If
    End Sub
    ''' <summary>
    ''' Formater le numero de telephone avec un ( ) l'indicatif et - le numero.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub f_Afficher_Valeur()
        ' Re-entrancy guard, kept per instance because the method is not Shared. Setting txt_Box.Text
        ' and BoxText below can call back into this method. Every exit path sets it back to False;
        ' an exit that skips the reset would stop all later formatting.
        Static C_en_cours As Boolean = False
        Dim formatted As String = ""
        Dim CountryIndicatifCode As String = ""
        Dim Extension As String = ""
        Dim PhoneNumber As String = ""
        Dim mNumber As String = ""

        ' Parses the stored value and settles the current country, then builds the display by one
        ' of three routes: no template, the SharedWord(20253) template, or filling a slot
        ' template. It then appends the extension, sets the colour, truncates, and stores the
        ' result.
        If Not C_en_cours Then
            C_en_cours = True

            If String.IsNullOrEmpty(Me._BoxText) OrElse IsDBNull(Me._BoxText) Then
                ' An empty stored value clears only the display; BoxText is not written.
                txt_Box.Text = ""
                BoxForeColor = Drawing.Color.Black
                C_en_cours = False
                Exit Sub
            End If

            If Not IsCountryTable Then
                'option standard
                txt_Box.Text = Me._BoxText
                Me.BoxForeColor = Drawing.Color.Black
                C_en_cours = False
                Exit Sub
            ElseIf Not ExtractIndicatiFromPhoneTextBox(_BoxText, CountryIndicatifCode, PhoneNumber, Extension) Then
                'aucune extension en tete
                If Not _CountryCode = _DefaultCountryCode Then
                    ' No leading code was recognised, so the default country applies and its
                    ' dialing code becomes the display prefix. PhoneNumber then holds all of the
                    ' cleaned text, or nothing when the parse returned early.
                    Set_Current_Country(_DefaultCountryCode)
                End If
                CountryIndicatifCode = Me._IndicatifCode
            Else
                If CountryIndicatifCode.Length > 0 AndAlso Not CountryIndicatifCode = Me._IndicatifCode Then
                    ' Usually the parse has already loaded this country; this covers the case
                    ' where the current fields do not match the parsed code yet.
                    Me.Set_Country_From_Indicatif_Code(CountryIndicatifCode)
                End If
            End If

            If String.IsNullOrEmpty(PhoneNumber) Then
                ' An empty number clears both the display and the stored value, for example after
                ' a short code-only entry.
                txt_Box.Text = ""
                Me.BoxText = ""
                Me.BoxForeColor = Drawing.Color.Black
                C_en_cours = False
                Exit Sub
            End If


            If String.IsNullOrEmpty(Me._Phone) Then
                If Not String.IsNullOrEmpty(CountryIndicatifCode) Then
                    ' Countries without a template keep the digits and the SharedWord(20052) and
                    ' SharedWord(20054) characters. SharedWord(20392) is kept only at index 0, and
                    ' then only the first SharedWord(20394) after it; everything else is dropped.
                    ' This route skips the length colouring, MaxLength truncation and the BoxText
                    ' update.
                    formatted = SharedWord(20064) & CountryIndicatifCode & SharedWord(20052)
                End If
                'Conserver tous les chiffres et les separateurs
                Dim occurOfPlus As Boolean = False
                For Indicatif_Index As Integer = 0 To PhoneNumber.Length - 1

                    If Char.IsDigit(PhoneNumber.Chars(Indicatif_Index)) OrElse _
                        PhoneNumber.Chars(Indicatif_Index) = SharedWord(20052) OrElse _
                        PhoneNumber.Chars(Indicatif_Index) = SharedWord(20054) Then
                        formatted &= PhoneNumber.Chars(Indicatif_Index)
                    ElseIf PhoneNumber.Chars(Indicatif_Index) = SharedWord(20392) And Indicatif_Index = 0 Then
                        formatted &= PhoneNumber.Chars(Indicatif_Index)
                        occurOfPlus = True

                    ElseIf PhoneNumber.Chars(Indicatif_Index) = SharedWord(20394) Then
                        If occurOfPlus Then
                            formatted &= PhoneNumber.Chars(Indicatif_Index)
                            occurOfPlus = False
                        End If
                    End If
                Next
                If Extension.Length > 0 Then
                    formatted = formatted & SharedWord(20396) & Extension
                End If
                txt_Box.Text = formatted
                Me.BoxForeColor = Drawing.Color.Black
                C_en_cours = False
                Exit Sub
            End If


            If Not String.IsNullOrEmpty(CountryIndicatifCode) Then
                formatted = SharedWord(20064) & CountryIndicatifCode & SharedWord(20052)
            End If

            'Nettoyage de la valeur du champ
            For numcounter As Integer = 0 To PhoneNumber.Length - 1
                ' mNumber holds digits only. It feeds the template slots and the min/max length
                ' check; extension digits are not counted.
                If Char.IsDigit(PhoneNumber.Chars(numcounter)) Then _
                     mNumber &= PhoneNumber.Chars(numcounter)
            Next

            If Me._Phone.Trim = SharedWord(20253) Then
                If PhoneNumber.StartsWith(SharedWord(20253)) Then
                    ' Drops three leading characters for a SharedWord(20253) start, or one for
                    ' SharedWord(18860), before writing SharedWord(20253) once and copying the
                    ' digits and separators.
                    PhoneNumber = PhoneNumber.Substring(3).Trim
                ElseIf PhoneNumber.StartsWith(SharedWord(18860)) Then
                    PhoneNumber = PhoneNumber.Substring(1).Trim
                End If
                formatted &= SharedWord(20253)
                'Conserver tous les chiffres et les separateurs
                For Indicatif_Index As Integer = 0 To PhoneNumber.Length - 1
                    If Char.IsDigit(PhoneNumber.Chars(Indicatif_Index)) OrElse _
                         PhoneNumber.Chars(Indicatif_Index) = SharedWord(20052) OrElse _
                         PhoneNumber.Chars(Indicatif_Index) = SharedWord(20054) Then

                        formatted &= PhoneNumber.Chars(Indicatif_Index)
                    End If
                Next

            Else
                ' Pointeur_extension is the index of the last digit used, starting at -1. Each
                ' SharedWord(18935) slot takes the next digit, if any. A literal template digit is
                ' always written, and it consumes the next digit when they are equal, so a digit
                ' the user typed is not doubled. For example, a template of "0" plus four slots
                ' with "01234567" gives 0, 1, 2, 3, 4, and "567" follows SharedWord(20052).
                Dim Pointeur_extension As Integer = -1
                Dim length As Integer = mNumber.Length
                For Indicatif_Counter As Integer = 0 To Me._Phone.Length - 1

                    If CStr(Me._Phone.Chars(Indicatif_Counter)) = SharedWord(18935) Then
                        If Pointeur_extension < length - 1 Then
                            Pointeur_extension += 1
                            formatted &= mNumber.Chars(Pointeur_extension)
                        End If
                    ElseIf Char.IsDigit(Me._Phone.Chars(Indicatif_Counter)) Then
                        If Pointeur_extension < length - 1 AndAlso _
                             mNumber.Chars(Pointeur_extension + 1) = Me._Phone.Chars(Indicatif_Counter) Then

                            Pointeur_extension += 1
                        End If
                        formatted &= Me._Phone.Chars(Indicatif_Counter)
                    Else
                        formatted &= Me._Phone.Chars(Indicatif_Counter)
                    End If
                Next
                ' Digits beyond the template's slots are kept after a separator instead of being
                ' lost. When digits run out, empty slots print nothing, but literal characters are
                ' still written.
                If Pointeur_extension < length - 1 Then
                    formatted = formatted & SharedWord(20052) & mNumber.Substring(Pointeur_extension + 1)
                End If
            End If

            If Extension.Length > 0 Then
                ' The extension follows SharedWord(20396) and is included in the MaxLength
                ' truncation below.
                formatted = formatted & SharedWord(20396) & Extension
            End If

            ' Red marks a digit count outside the country's range, and zero means no bound. For
            ' example, with a minimum of 9 and a maximum of 10, eight digits show red.
            If (Me._MinNumberLength = 0 OrElse mNumber.Length >= Me._MinNumberLength) AndAlso _
                 (Me._MaxNumberLength = 0 OrElse mNumber.Length <= Me._MaxNumberLength) Then

                BoxForeColor = Drawing.Color.Black
            Else
                BoxForeColor = Drawing.Color.Red
            End If

            If formatted.Length > MaxLength Then formatted = formatted.Remove(MaxLength)

            txt_Box.Text = formatted
            ' The formatted text becomes the stored value, so later parses and Reformat_PhoneBox
            ' work on this form rather than on the raw input.
            Me.BoxText = formatted
            C_en_cours = False
        End If
    End Sub

    Public Shared Function LoadCountryTable(ByVal p_Path As String) As DataTable
        'Recherche les pays dans le fichier xml
        Dim zcountrytable As New DataTable(SharedWord(19119))
        With zcountrytable
            .Columns.Add(SharedWord(19131), GetType(String))
            .Columns.Add(SharedWord(19122), GetType(String))
            .Columns.Add(SharedWord(19085), GetType(String))
            .Columns.Add(SharedWord(19055), GetType(String))
            .Columns.Add(SharedWord(19066), GetType(Integer))
            .Columns.Add(SharedWord(19016), GetType(Integer))
            .PrimaryKey = New DataColumn() {.Columns(0)}
        End With

        If My.Computer.FileSystem.FileExists(p_Path) Then
            Try
                zcountrytable.ReadXml(p_Path)
                Return zcountrytable
            Catch
            End Try
        End If
        Return Nothing
    End Function
    Public Sub Format()
        ' Public entry point that reruns the display formatting on the current stored value.
        Me.f_Afficher_Valeur()
    End Sub

    Protected Overrides Sub TextBox1_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles txt_Box.Enter
        ' Entering a blank box with a country table runs Reformat_PhoneBox, which fills the
        ' display with the current dialing-code prefix and puts the caret after it. Only the
        ' display changes, and base Enter handling runs afterwards in every case.
        If Me.IsCountryTable Then
            If Not Me._BoxText Is Nothing Then
                If IsDBNull(Me._BoxText) Then Me._BoxText = ""
                If Me._BoxText.Trim.Length = 0 Then
                    'Proposer d'afficher une valeur à l'utilisateur
                    Me.Reformat_PhoneBox()
                    Me.txt_Box.SelectionStart = txt_Box.Text.Length
                    Me.txt_Box.SelectionLength = 0
                End If
            End If
        End If
        MyBase.TextBox1_Enter(sender, e)

    End Sub
    Protected Overrides Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txt_Box.KeyPress
        ' Only digits, the listed separators and control characters get through; any other typed
        ' character is swallowed before the base handler sees it.
        If Not (Char.IsDigit(e.KeyChar) OrElse _
                 e.KeyChar = " "c OrElse _
                 e.KeyChar = "("c OrElse _
                 e.KeyChar = ")"c OrElse _
                 e.KeyChar = "+"c OrElse _
                 e.KeyChar = "."c OrElse _
                 e.KeyChar = "-"c OrElse _
                 e.KeyChar = "/"c OrElse _
                 Char.IsControl(e.KeyChar)) Then

            e.Handled = True
            Exit Sub
        End If

        MyBase.TextBox1_KeyPress(sender, e)

    End Sub

    ''' <summary>
    ''' The empty override keeps the base TextChanged logic from running, so typing never reformats.
    ''' Formatting happens only through f_Afficher_Valeur, Format and Reformat_PhoneBox.
    ''' </summary>
    Protected Overrides Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txt_Box.TextChanged
    End Sub

    Private Sub Button_Text_Right_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Me.RightButtonClick
        ' Validate runs on the current entry before the country list opens.
        Me.Validate()
        Me.f_Choix_Indicatif()
    End Sub
End Class
