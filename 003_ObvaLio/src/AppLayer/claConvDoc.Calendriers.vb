' Reads the calendar part of a sequential text document, field by field with Input on
' Me._FileNumber, into the dsCalendrier tables for day types, week types, calendar years and
' calendar weeks. The header is checked first, then each section begins with a marker line that
' must match before its records are read. Each calendar reads its year rows and then its weeks,
' and each week reads its exception days before its own row is built and linked to them by code
' prefix or date. Me._FileEnreg goes up by one per record read and is reset to 0 when the header
' is rejected. Failures are rethrown as claException tagged with the method name.
Option Strict Off
Option Explicit On

Imports CalreVo.Kernel

Namespace ObvaLio.AppLayer
Partial Public Class claConvDoc
	Inherits ObvaLio.AppLayer.claAppRoot

	''' <summary>
	''' Appended to the day codes built for categories 2 and 3, after the number or date part.
	''' </summary>
	Private Const SUFFIXE_JOUR_TYPE As String = "-JT"
	''' <summary>
	''' Appended to the week codes rebuilt for category 2 weeks, as key-yyyy-MM-dd-ST.
	''' </summary>
	Private Const SUFFIXE_SEMAINE_TYPE As String = "-ST"
	''' <summary>
	''' Must equal the first field of the file exactly; the comparison in f_ReadFile_entete is
	''' case-sensitive.
	''' </summary>
	Private Const ENTETE_DOC As String = "[Document DirectPlanning]"

	''' <summary>
	''' Reads one day-type record: code, label, a flag string, then five slot strings, always in
	''' that order. Chars 0 to 4 of the flag string turn slots 1 to 5 on, and char 5 set to "1"
	''' makes the day not deletable, so the flag string needs at least six characters or Chars
	''' throws. Category 1 keeps the code as read, while categories 2 and 3 rebuild it from p_key.
	''' </summary>
	Private Sub f_ajouterUnJourType(Optional ByVal p_categorie As Short = 1,
																		Optional ByVal p_key As String = "",
																		Optional ByVal p_dateDebutSemaine As Date = Nothing)
		Dim str_temp As String = ""
		Dim loc_oEnr As dsCalendrier.JOUR_TYPE_OLDRow
		Dim str_jours As String = ""
		Dim Libelle As String = ""
		Dim str_plage As String = ""
		Dim dte_Jour As Date
		Dim bln_ajouter As Boolean = True
		Try
			' Counts the whole record once, not each field read.
			Me._FileEnreg = Me._FileEnreg + 1
			Input(Me._FileNumber, str_jours)
			Select Case p_categorie
				Case 1
					' The holiday code is still read through to the end so the file stays aligned
					' for the next record; only the final Rows.Add is skipped.
					If str_jours = "JTFERIE" Then
						bln_ajouter = False
					End If
				Case 2
					' Day number from the file is zero-based and stored one-based: "J3" with key
					' "ABC-" (the caller adds the dash) becomes "ABC-4-JT".
					str_jours = p_key & (Integer.Parse(str_jours.Substring(2)) + 1).ToString
					str_jours &= SUFFIXE_JOUR_TYPE
				Case 3
					' The two-character prefix is dropped and the rest is a day offset from the
					' week start: "J2" on a Monday week start gives the Wednesday, and the code
					' becomes key-yyyy-MM-dd-JT. Unlike case 2, the dash after the key is added
					' here.
					dte_Jour = p_dateDebutSemaine.AddDays(Integer.Parse(str_jours.Substring(2)))
					str_jours = p_key & "-" & dte_Jour.ToString("yyyy-MM-dd")
					str_jours &= SUFFIXE_JOUR_TYPE
			End Select
			loc_oEnr = Me._oPlanning.dsCalendrier.JOUR_TYPE_OLD.InitNewRow(str_jours)
			loc_oEnr.CATEGORIE_JOUR_TYPE = p_categorie

			Input(Me._FileNumber, Libelle)
			' An empty label falls back to the built code.
			If String.IsNullOrEmpty(Libelle) Then
				loc_oEnr.LIB_JOUR_TYPE = str_jours
			Else
				loc_oEnr.LIB_JOUR_TYPE = Libelle
			End If

			Input(Me._FileNumber, str_temp)

			' Each slot is preset to "00:00" and its slot string is read even when the slot is
			' off, so the field order never shifts.
			loc_oEnr.FLAG_PLAGE_1_ACTIVE = IIf(str_temp.Chars(0) = "1", True, False)
			loc_oEnr.DP_PLAGE_1_DEBUT = "00:00"
			loc_oEnr.DP_PLAGE_1_FIN = "00:00"
			Input(Me._FileNumber, str_plage)
			If loc_oEnr.FLAG_PLAGE_1_ACTIVE Then
				' The slot string holds start and end at fixed positions: "08:00-12:00" gives
				' "08:00" from 0 to 4 and "12:00" from 6 to 10; char 5 is never read. Parsing
				' through TimeSpan and formatting as hh':'mm rejects text that is not a time.
				loc_oEnr.DP_PLAGE_1_DEBUT = TimeSpan.Parse(str_plage.Substring(0, 5)).ToString("hh':'mm")
				loc_oEnr.DP_PLAGE_1_FIN = TimeSpan.Parse(str_plage.Substring(6, 5)).ToString("hh':'mm")
			End If

			loc_oEnr.FLAG_PLAGE_2_ACTIVE = IIf(str_temp.Chars(1) = "1", True, False)
			loc_oEnr.DP_PLAGE_2_DEBUT = "00:00"
			loc_oEnr.DP_PLAGE_2_FIN = "00:00"
			Input(Me._FileNumber, str_plage)
			If loc_oEnr.FLAG_PLAGE_2_ACTIVE Then
				loc_oEnr.DP_PLAGE_2_DEBUT = TimeSpan.Parse(str_plage.Substring(0, 5)).ToString("hh':'mm")
				loc_oEnr.DP_PLAGE_2_FIN = TimeSpan.Parse(str_plage.Substring(6, 5)).ToString("hh':'mm")
			End If

			loc_oEnr.FLAG_PLAGE_3_ACTIVE = IIf(str_temp.Chars(2) = "1", True, False)
			loc_oEnr.DP_PLAGE_3_DEBUT = "00:00"
			loc_oEnr.DP_PLAGE_3_FIN = "00:00"
			Input(Me._FileNumber, str_plage)
			If loc_oEnr.FLAG_PLAGE_3_ACTIVE Then
				loc_oEnr.DP_PLAGE_3_DEBUT = TimeSpan.Parse(str_plage.Substring(0, 5)).ToString("hh':'mm")
				loc_oEnr.DP_PLAGE_3_FIN = TimeSpan.Parse(str_plage.Substring(6, 5)).ToString("hh':'mm")
			End If

			loc_oEnr.FLAG_PLAGE_4_ACTIVE = IIf(str_temp.Chars(3) = "1", True, False)
			loc_oEnr.DP_PLAGE_4_DEBUT = "00:00"
			loc_oEnr.DP_PLAGE_4_FIN = "00:00"
			Input(Me._FileNumber, str_plage)
			If loc_oEnr.FLAG_PLAGE_4_ACTIVE Then
				loc_oEnr.DP_PLAGE_4_DEBUT = TimeSpan.Parse(str_plage.Substring(0, 5)).ToString("hh':'mm")
				loc_oEnr.DP_PLAGE_4_FIN = TimeSpan.Parse(str_plage.Substring(6, 5)).ToString("hh':'mm")
			End If

			loc_oEnr.FLAG_PLAGE_5_ACTIVE = IIf(str_temp.Chars(4) = "1", True, False)
			loc_oEnr.DP_PLAGE_5_DEBUT = "00:00"
			loc_oEnr.DP_PLAGE_5_FIN = "00:00"
			Input(Me._FileNumber, str_plage)
			If loc_oEnr.FLAG_PLAGE_5_ACTIVE Then
				loc_oEnr.DP_PLAGE_5_DEBUT = TimeSpan.Parse(str_plage.Substring(0, 5)).ToString("hh':'mm")
				loc_oEnr.DP_PLAGE_5_FIN = TimeSpan.Parse(str_plage.Substring(6, 5)).ToString("hh':'mm")
			End If
			' The flag is inverted: "1" here means the day cannot be deleted.
			loc_oEnr.FLAG_SUPPRIMABLE = IIf(str_temp.Chars(5) = "1", False, True)
		Catch ex As Exception
			' Any read or parse failure leaves the method before the row is added below.
			Throw New claException(ex, "f_ajouterUnJourType")
		End Try
		' The row is added only after every field has been read and set.
		If (bln_ajouter) Then
			Me._oPlanning.dsCalendrier.JOUR_TYPE_OLD.Rows.Add(loc_oEnr)
		End If
	End Sub

	''' <summary>
	''' With an empty header nothing is read, not even the marker. Otherwise the marker is compared
	''' case-sensitively and p_NbElements weeks are read with the default category 1.
	''' </summary>
	Private Sub f_lectureSemainesTypes(ByVal p_NbElements As Short,
																		 Optional ByRef p_Entete As String = "")
		Dim str_enreg As String
		Dim i As Integer
		str_enreg = ""
		If (p_Entete.Length > 0) Then
			Me._FileEnreg = Me._FileEnreg + 1
			Input(Me._FileNumber, str_enreg)
			If str_enreg <> p_Entete Then
				Throw New claException(Me._oLocal.GetText(My.Resources.ID_RES, "_#1074", "Lecture incorrecte des Données %1", p_Entete), "f_lectureSemainesTypes")
			End If
			For i = 1 To p_NbElements
				Me.f_ajouterUneSemaineType()
			Next
		End If
	End Sub

	''' <summary>
	''' Reads one week-type record: code, label, exception-day count, week date, a planned-day
	''' count, a weekly week code, and seven weekday codes. Category 1 is a named week; category 2
	''' is a dated week of the calendar p_key, which also gets a CALENDRIER_SEMAINE row.
	''' </summary>
	Private Sub f_ajouterUneSemaineType(Optional ByVal p_categorie As Short = 1,
																			Optional ByVal p_key As String = "")
		Dim i As Integer
		Dim k As Integer
		Dim loc_oEnr As dsCalendrier.SEMAINE_TYPERow
		Dim loc_oJourType As dsCalendrier.JOUR_TYPE_OLDRow = Nothing
		Dim loc_oSem As dsCalendrier.CALENDRIER_SEMAINERow
		Dim cod_semaine_type As String = ""
		Dim lib_semaine_type As String = ""
		Dim NB_JOUR_EXCEPTIONS As Short = 0
		Dim date_semaine As String = ""
		Dim NB_JOUR_PREVUS As Short = 0
		Dim cod_semaine_type_hebdo As String = ""
		Dim tab_cod_jour_type(6) As String
		Dim dte_semaine As Date
		Dim bln_JourType As Boolean
		Dim str_jourtype As String = ""
		Dim tab_jour_type() As dsCalendrier.JOUR_TYPE_OLDRow
		Dim str_num_jour As String
		Dim dte_JourType As Date
		Dim bln_search As Boolean

		Try
			Me._FileEnreg = Me._FileEnreg + 1
			Input(Me._FileNumber, cod_semaine_type)
			Input(Me._FileNumber, lib_semaine_type)
			Input(Me._FileNumber, NB_JOUR_EXCEPTIONS)
			Input(Me._FileNumber, date_semaine)
			Input(Me._FileNumber, NB_JOUR_PREVUS)
			Input(Me._FileNumber, cod_semaine_type_hebdo)
			bln_JourType = False
			i = 0
			' Exactly seven codes are read, index 0 to 6 for J1 to J7; bln_JourType records
			' whether any of them is non-empty.
			Do
				Input(Me._FileNumber, tab_cod_jour_type(i))
				If tab_cod_jour_type(i) <> "" Then
					bln_JourType = True
				End If
				i = i + 1
			Loop Until i > 6

			' CDate follows the current culture's date format.
			dte_semaine = CDate(date_semaine)
			Select Case p_categorie
				Case 1
					' The exception days follow the week record in the file and are read here,
					' before the week code is rebuilt at the next case, so category 1 keys them
					' with the code as read and category 2 with the calendar key and the week
					' date.
					Me.f_lectureJoursTypes(NB_JOUR_EXCEPTIONS, str_jourtype, 2, cod_semaine_type, Date.MinValue)
				Case 2
					Me.f_lectureJoursTypes(NB_JOUR_EXCEPTIONS, str_jourtype, 3, p_key, dte_semaine)
					cod_semaine_type = p_key & "-" & dte_semaine.ToString("yyyy-MM-dd")
					cod_semaine_type &= SUFFIXE_SEMAINE_TYPE
			End Select

			loc_oEnr = Me._oPlanning.dsCalendrier.SEMAINE_TYPE.InitNewRow(cod_semaine_type)
			loc_oEnr.CATEGORIE_SEMAINE_TYPE = p_categorie
			' A blank label becomes the code in brackets, e.g. "[WK1]".
			If lib_semaine_type.Trim.Length = 0 Then
				loc_oEnr.LIB_SEMAINE_TYPE = "[" & cod_semaine_type & "]"
			Else
				loc_oEnr.LIB_SEMAINE_TYPE = lib_semaine_type
			End If
			'Lecture des jours type
			If (p_categorie = 1) Then
				k = 0
				' Picks category 2 day rows whose code starts with the week code plus a dash,
				' sorted by code; single quotes in the code are doubled for the filter literal.
				tab_jour_type = CType(Me._oPlanning.dsCalendrier.JOUR_TYPE_OLD.Select("CATEGORIE_JOUR_TYPE = 2 AND SUBSTRING(COD_JOUR_TYPE,1," &
																											CStr(Len(cod_semaine_type & "-")) _
																											& ") = '".ToLowerInvariant() & cod_semaine_type.Replace("'", "''") & "-'",
																											"COD_JOUR_TYPE".ToLowerInvariant()),
															 dsCalendrier.JOUR_TYPE_OLDRow())

				' The first NB_JOUR_EXCEPTIONS matches are taken by index; fewer matches raise an
				' index error that is wrapped below.
				For i = 0 To (NB_JOUR_EXCEPTIONS - 1)
					loc_oJourType = tab_jour_type(i)
					If loc_oJourType.COD_JOUR_TYPE.StartsWith(cod_semaine_type & "-") Then
						' The one character after the dash picks the slot: "WK1-3-JT" gives "3"
						' and sets J3. Digits outside 1 to 7 set nothing.
						str_num_jour = loc_oJourType.COD_JOUR_TYPE.Substring(cod_semaine_type.Length + 1, 1)
						If str_num_jour = CStr(1) Then
							loc_oEnr.J1_COD_JOUR_TYPE = Me.f_convertit_Jour_Type(loc_oJourType.COD_JOUR_TYPE)
							loc_oEnr.FLAG_J1_HORAIRE_EXCEPTIONNEL_ACTIF = True
						ElseIf str_num_jour = CStr(2) Then
							loc_oEnr.J2_COD_JOUR_TYPE = Me.f_convertit_Jour_Type(loc_oJourType.COD_JOUR_TYPE)
							loc_oEnr.FLAG_J2_HORAIRE_EXCEPTIONNEL_ACTIF = True
						ElseIf str_num_jour = CStr(3) Then
							loc_oEnr.J3_COD_JOUR_TYPE = Me.f_convertit_Jour_Type(loc_oJourType.COD_JOUR_TYPE)
							loc_oEnr.FLAG_J3_HORAIRE_EXCEPTIONNEL_ACTIF = True
						ElseIf str_num_jour = CStr(4) Then
							loc_oEnr.J4_COD_JOUR_TYPE = Me.f_convertit_Jour_Type(loc_oJourType.COD_JOUR_TYPE)
							loc_oEnr.FLAG_J4_HORAIRE_EXCEPTIONNEL_ACTIF = True
						ElseIf str_num_jour = CStr(5) Then
							loc_oEnr.J5_COD_JOUR_TYPE = Me.f_convertit_Jour_Type(loc_oJourType.COD_JOUR_TYPE)
							loc_oEnr.FLAG_J5_HORAIRE_EXCEPTIONNEL_ACTIF = True
						ElseIf str_num_jour = CStr(6) Then
							loc_oEnr.J6_COD_JOUR_TYPE = Me.f_convertit_Jour_Type(loc_oJourType.COD_JOUR_TYPE)
							loc_oEnr.FLAG_J6_HORAIRE_EXCEPTIONNEL_ACTIF = True
						ElseIf str_num_jour = CStr(7) Then
							loc_oEnr.J7_COD_JOUR_TYPE = Me.f_convertit_Jour_Type(loc_oJourType.COD_JOUR_TYPE)
							loc_oEnr.FLAG_J7_HORAIRE_EXCEPTIONNEL_ACTIF = True
						End If
					End If
				Next
			ElseIf (p_categorie = 2) Then
				k = 0
				' Picks category 3 day rows of this calendar, with no sort order.
				tab_jour_type = CType(Me._oPlanning.dsCalendrier.JOUR_TYPE_OLD.Select("CATEGORIE_JOUR_TYPE = 3 AND SUBSTRING(COD_JOUR_TYPE,1,".ToLowerInvariant() & CStr(Len(p_key & "-")) _
																									& ") = '" & p_key.Replace("'", "''") & "-'",
																									""),
																									dsCalendrier.JOUR_TYPE_OLDRow())
				For i = 0 To (NB_JOUR_EXCEPTIONS - 1)
					bln_search = True
					' k is not reset between exceptions, so each search resumes after the row last
					' taken and stops at the first row dated inside the seven days from the week
					' start.
					Do While (bln_search) AndAlso k < tab_jour_type.Length
						loc_oJourType = tab_jour_type(k)
						' The date is cut from fixed offsets after key plus dash, matching the
						' yyyy-MM-dd part written for category 3 codes.
						dte_JourType = New Date(CInt(loc_oJourType.COD_JOUR_TYPE.Substring(p_key.Length + 1, 4)),
																		CInt(loc_oJourType.COD_JOUR_TYPE.Substring(p_key.Length + 6, 2)),
																		CInt(loc_oJourType.COD_JOUR_TYPE.Substring(p_key.Length + 9, 2)))

						If dte_JourType >= dte_semaine AndAlso dte_JourType < dte_semaine.AddDays(7) Then
							bln_search = False
						End If
						k = k + 1
					Loop

					' The slot comes from the actual weekday, Monday as J1 through Sunday as J7,
					' not from the offset from the week start.
					Select Case dte_JourType.DayOfWeek
						Case DayOfWeek.Monday
							loc_oEnr.J1_COD_JOUR_TYPE = Me.f_convertit_Jour_Type(loc_oJourType.COD_JOUR_TYPE)
							loc_oEnr.FLAG_J1_HORAIRE_EXCEPTIONNEL_ACTIF = True

						Case DayOfWeek.Tuesday
							loc_oEnr.J2_COD_JOUR_TYPE = Me.f_convertit_Jour_Type(loc_oJourType.COD_JOUR_TYPE)
							loc_oEnr.FLAG_J2_HORAIRE_EXCEPTIONNEL_ACTIF = True

						Case DayOfWeek.Wednesday
							loc_oEnr.J3_COD_JOUR_TYPE = Me.f_convertit_Jour_Type(loc_oJourType.COD_JOUR_TYPE)
							loc_oEnr.FLAG_J3_HORAIRE_EXCEPTIONNEL_ACTIF = True

						Case DayOfWeek.Thursday
							loc_oEnr.J4_COD_JOUR_TYPE = Me.f_convertit_Jour_Type(loc_oJourType.COD_JOUR_TYPE)
							loc_oEnr.FLAG_J4_HORAIRE_EXCEPTIONNEL_ACTIF = True

						Case DayOfWeek.Friday
							loc_oEnr.J5_COD_JOUR_TYPE = Me.f_convertit_Jour_Type(loc_oJourType.COD_JOUR_TYPE)
							loc_oEnr.FLAG_J5_HORAIRE_EXCEPTIONNEL_ACTIF = True

						Case DayOfWeek.Saturday
							loc_oEnr.J6_COD_JOUR_TYPE = Me.f_convertit_Jour_Type(loc_oJourType.COD_JOUR_TYPE)
							loc_oEnr.FLAG_J6_HORAIRE_EXCEPTIONNEL_ACTIF = True

						Case DayOfWeek.Sunday
							loc_oEnr.J7_COD_JOUR_TYPE = Me.f_convertit_Jour_Type(loc_oJourType.COD_JOUR_TYPE)
							loc_oEnr.FLAG_J7_HORAIRE_EXCEPTIONNEL_ACTIF = True
					End Select
				Next
				' One calendar-week row per category 2 week, keyed by calendar and week date.
				loc_oSem = Me._oPlanning.dsCalendrier.CALENDRIER_SEMAINE.InitNewRow(p_key, dte_semaine)
				If cod_semaine_type_hebdo <> "" Then
					loc_oSem.COD_SEMAINE_TYPE_HEBDO = cod_semaine_type_hebdo
					loc_oSem.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE = True
				Else
					loc_oSem.COD_SEMAINE_TYPE_HEBDO = ""
					loc_oSem.FLAG_SEMAINE_TYPE_HEBDO_ACTIVE = False
				End If
				' The week counts as exceptional when it has exception days or any weekday code,
				' and then points at the rebuilt week code.
				If NB_JOUR_EXCEPTIONS > 0 OrElse bln_JourType Then
					loc_oSem.COD_SEMAINE_EXCEPTIONNELLE = loc_oEnr.COD_SEMAINE_TYPE
					loc_oSem.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE = True
				Else
					loc_oSem.COD_SEMAINE_EXCEPTIONNELLE = ""
					loc_oSem.FLAG_SEMAINE_EXCEPTIONNELLE_ACTIVE = False
				End If
				Me._oPlanning.dsCalendrier.CALENDRIER_SEMAINE.Rows.Add(loc_oSem)
			End If

			' Weekday codes are applied after the exceptions, so a non-empty code from the file
			' replaces a code set from an exception day while both flags stay set.
			If tab_cod_jour_type(0) <> "" Then
				loc_oEnr.J1_COD_JOUR_TYPE = Me.f_convertit_Jour_Type(tab_cod_jour_type(0))
				loc_oEnr.FLAG_J1_JOUR_TYPE_ACTIF = True
			End If
			If tab_cod_jour_type(1) <> "" Then
				loc_oEnr.J2_COD_JOUR_TYPE = Me.f_convertit_Jour_Type(tab_cod_jour_type(1))
				loc_oEnr.FLAG_J2_JOUR_TYPE_ACTIF = True
			End If
			If tab_cod_jour_type(2) <> "" Then
				loc_oEnr.J3_COD_JOUR_TYPE = Me.f_convertit_Jour_Type(tab_cod_jour_type(2))
				loc_oEnr.FLAG_J3_JOUR_TYPE_ACTIF = True
			End If
			If tab_cod_jour_type(3) <> "" Then
				loc_oEnr.J4_COD_JOUR_TYPE = Me.f_convertit_Jour_Type(tab_cod_jour_type(3))
				loc_oEnr.FLAG_J4_JOUR_TYPE_ACTIF = True
			End If
			If tab_cod_jour_type(4) <> "" Then
				loc_oEnr.J5_COD_JOUR_TYPE = Me.f_convertit_Jour_Type(tab_cod_jour_type(4))
				loc_oEnr.FLAG_J5_JOUR_TYPE_ACTIF = True
			End If
			If tab_cod_jour_type(5) <> "" Then
				loc_oEnr.J6_COD_JOUR_TYPE = Me.f_convertit_Jour_Type(tab_cod_jour_type(5))
				loc_oEnr.FLAG_J6_JOUR_TYPE_ACTIF = True
			End If
			If tab_cod_jour_type(6) <> "" Then
				loc_oEnr.J7_COD_JOUR_TYPE = Me.f_convertit_Jour_Type(tab_cod_jour_type(6))
				loc_oEnr.FLAG_J7_JOUR_TYPE_ACTIF = True
			End If
			Me._oPlanning.dsCalendrier.SEMAINE_TYPE.Rows.Add(loc_oEnr)

		Catch ex As Exception
			Throw New claException(ex, "f_ajouterUneSemaineType")
		End Try
	End Sub

	''' <summary>
	''' Maps the holiday code, in any case, to "JT_FERIE"; every other code is returned unchanged.
	''' </summary>
	Private Function f_convertit_Jour_Type(ByVal p_str As String) As String
		If (p_str.ToLowerInvariant() = "JTFERIE".ToLowerInvariant()) Then
			Return "JT_FERIE".ToLowerInvariant().ToUpperInvariant()
		End If
		Return p_str
	End Function

	Private Sub f_lectureCalendrier()
		Dim str_calendrier As String
		Dim i As Integer
		str_calendrier = ""
		Me._FileEnreg = Me._FileEnreg + 1
		Input(Me._FileNumber, str_calendrier)

		' Unlike the other markers, this one is compared case-insensitively.
		If (str_calendrier.ToLowerInvariant() <> "[Calendriers]".ToLowerInvariant()) Then
			Throw New claException(Me._oLocal.GetText(My.Resources.ID_RES, "_#1075", "Lecture incorrecte des Données Calendriers"), "f_lectureCalendrier")
		End If

		' Me._NbCalendriers must already be set before this section is read.
		For i = 1 To Me._NbCalendriers
			Me.f_ajouterUnCalendrier()
		Next

	End Sub
	''' <summary>
	''' Reads one calendar header (label, a skipped field, an id whose first character is tested, a
	''' number, the year count, the week count) and then its year records followed by its weeks. The
	''' scale calendar's label is replaced by "BaseCalendar", which then keys both its years and its
	''' weeks.
	''' </summary>
	Private Sub f_ajouterUnCalendrier()
		Dim str_calendarId As String = "0"
		Dim LibCalendrier As String = ""
		Dim str_temp As String = ""
		Dim NumStagiaire As Short
		Dim NbEnreg As Integer
		Dim NbSem As Integer
		Dim i As Integer
		Dim bln_calendrier_biene As Boolean

		Try
			Me._FileEnreg = Me._FileEnreg + 1
			Input(Me._FileNumber, LibCalendrier)
			Input(Me._FileNumber, str_temp)
			Input(Me._FileNumber, str_calendarId)
			Input(Me._FileNumber, NumStagiaire)
			Input(Me._FileNumber, NbEnreg)
			Input(Me._FileNumber, NbSem)

			bln_calendrier_biene = IIf(str_calendarId.Chars(0) = "1", True, False)
			If LibCalendrier = CALENDRIER_ECHELLE Then
				LibCalendrier = "BaseCalendar"
			End If
			' Lecture des semaines type annuelles
			f_chargeAnnees(CShort(NbEnreg), LibCalendrier)

			For i = 1 To NbSem
				f_ajouterUneSemaineType(2, LibCalendrier)
			Next i

		Catch ex As claException
			Throw
		Catch ex As Exception
			Throw New claException(ex, "f_ajouterUnCalendrier")
		End Try

	End Sub
	''' <summary>
	''' Reads p_NbElements pairs of year and annual week code, one calendar-year row each; the year
	''' must fit a Short or the parse fails.
	''' </summary>
	Private Sub f_chargeAnnees(ByVal p_NbElements As Short, ByVal p_codCalendrier As String)
		Dim str_annee As String = ""
		Dim str_semaine_type_annuelle As String = ""
		Dim ii As Integer
		Dim loc_oEnr1 As dsCalendrier.CALENDRIER_ANNEERow
		Try
			For ii = 1 To p_NbElements
				Me._FileEnreg = Me._FileEnreg + 1
				Input(Me._FileNumber, str_annee)
				Input(Me._FileNumber, str_semaine_type_annuelle)

				loc_oEnr1 = Me._oPlanning.dsCalendrier.CALENDRIER_ANNEE.InitNewRow(p_codCalendrier, Short.Parse(str_annee))
				loc_oEnr1.COD_SEMAINE_TYPE_ANNUELLE = str_semaine_type_annuelle
				Me._oPlanning.dsCalendrier.CALENDRIER_ANNEE.Rows.Add(loc_oEnr1)
			Next ii
		Catch ex As Exception
			Throw New claException(ex, "f_chargeAnnees")
		End Try

	End Sub
	''' <summary>
	''' Nodes are read before links, in that fixed order.
	''' </summary>
	Private Sub f_ReadFile_Part_2()

		Me.f_ReadFile_Node_v1()
		Me.f_ReadFile_Link_v1()

	End Sub

	''' <summary>
	''' The first record must be the document header; the second holds the text "Version" and the
	''' version number. A different label does not stop the read and only stores Err.Description,
	''' while a version above 6 or one rejected by f_Controle_Validite_Version raises an error after
	''' resetting the record count to 0.
	''' </summary>
	Private Sub f_ReadFile_entete()

		Dim str_texte As String = ""

		Me._FileEnreg = Me._FileEnreg + 1
		Input(Me._FileNumber, str_texte)

		If str_texte <> ENTETE_DOC Then
			Me._FileEnreg = 0
			Throw New claException(Me._oLocal.GetText(My.Resources.ID_RES, "_#1076", "Ce fichier n'est pas un document %1", TITRE_APPLI), "f_ReadFile_entete")
		Else
			Me._FileEnreg = Me._FileEnreg + 1
			Input(Me._FileNumber, str_texte)
			Input(Me._FileNumber, Me._Version)

			If str_texte <> "Version" Then
				Me._FileDescription = Err.Description
			ElseIf Me._Version > 6 Then
				Me._FileEnreg = 0
				Throw New claException(Me._oLocal.GetText(My.Resources.ID_RES, "_#1078", "La version du fichier est trop récente"), "f_ReadFile_entete")
			ElseIf Me.f_Controle_Validite_Version = False Then
				Me._FileEnreg = 0
				Throw New claException(Me._oLocal.GetText(My.Resources.ID_RES, "_#1079", "La version du fichier est obsolète et non supportée"), "f_ReadFile_entete")
			End If
		End If

	End Sub
	''' <summary>
	''' Only version 0 is refused; any other value, negatives included, passes, and values above 6
	''' are stopped earlier by the caller.
	''' </summary>
	Private Function f_Controle_Validite_Version() As Boolean
		Select Case Me._Version
			Case 0
				Return False
			Case Else
				Return True
		End Select
	End Function

End Class
End Namespace
