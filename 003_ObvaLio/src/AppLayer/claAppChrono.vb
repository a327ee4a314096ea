' Keeps task rows of the planning dataset in step with working calendars. The Tache_ methods take
' a new start, end or duration for a TACHERow and usually move dates to working time. They raise
' the duration to DUREE_REGLAGE_PLANIFIEE when it is smaller, then rewrite the start, the end, the
' transition start and both durations. The Calendrier_ methods find a VcCalendar by code in
' CalendarCollection, which must be assigned before they are used. They then use either the
' calendar's worktime arithmetic or plain minute arithmetic, and most dates first pass through the
' HeureEte_ helpers, which move times inside the spring-forward hour one hour later.
Imports CalreVo.Kernel
Imports NETRONIC.XGantt

Namespace ObvaLio.AppLayer
    Public Class claAppChrono
        Inherits claAppRoot

#Region "Privates"

        ''' <summary>
        ''' Holds the named calendars, set from outside through CalendarCollection. Every
        ''' Calendrier_ lookup reads it, so it must be assigned before any date computation.
        ''' </summary>
        Private _CalendarCollection As VcCalendarCollection
        ''' <summary>
        ''' Planning object whose resource table Tache_GetCodCalendrier uses to find a resource's
        ''' calendar code.
        ''' </summary>
        Private _appPlanning As claAppPlanning

#End Region

#Region "Constructeur"
        ''' <summary>
        ''' p_oBag goes to the base class and p_oPlanning is kept for calendar-code lookups. The
        ''' calendar collection is not set here and has to be assigned separately.
        ''' </summary>
        Public Sub New(ByRef p_oBag As claBag, p_oPlanning As claAppPlanning)
            MyBase.New(p_oBag)
            _appPlanning = p_oPlanning
        End Sub
#End Region

#Region "Properties"

        Public Property CalendarCollection() As VcCalendarCollection
            Get
                Return _CalendarCollection
            End Get
            Set(ByVal Value As VcCalendarCollection)
                _CalendarCollection = Value
            End Set
        End Property

#End Region

#Region "Tache"

        ''' <summary>
        ''' Applies a start, an end and a duration given together. The end is kept only when the
        ''' duration reaches DUREE_REGLAGE_PLANIFIEE; otherwise the duration is raised to that
        ''' minimum and the end is recomputed on the task's calendar. The start is not moved to
        ''' working time here. Calendrier_CalculerDateFin takes the start by reference, so in the
        ''' raised branch the stored start is the daylight-saving-adjusted value with its seconds
        ''' dropped.
        ''' </summary>
        Public Sub Tache_Modifier_DateDebut_DateFin_Duree(ByVal p_rowTache As dsTache1.TACHERow, ByVal p_Date_Debut_Tache As Date, ByVal p_Date_Fin_Tache As Date, ByVal p_Duree As Long)
            Dim dateFin As Date
            Dim duree As Long

            'Recherche de la durée ininterrompye 
            '=> Si la somme des durées des interristices inclues dans la tache est inférieure à la durrée de la tache,
            '<=> la différence entre la date debut et fin de la tache est supérieure à la *durée de la tache
            '=> la valeur de la durée de la tache passée en paramètre est nulle  
            duree = p_Duree
            If duree < p_rowTache.DUREE_REGLAGE_PLANIFIEE Then
                duree = p_rowTache.DUREE_REGLAGE_PLANIFIEE
                dateFin = Calendrier_CalculerDateFin(p_Date_Debut_Tache, duree, Me.Tache_GetCodCalendrier(p_rowTache))
            Else
                dateFin = p_Date_Fin_Tache
            End If
            With p_rowTache

                .DATE_DEBUT_TACHE = p_Date_Debut_Tache
                .DATE_FIN_TACHE = dateFin
                ' The transition comes before the task: start 10:00 with DUREE_TRANSITION 15 gives
                ' a transition start of 09:45, and a duration of 120 gives a marked-up duration of
                ' 135.
                .DATE_DEBUT_TRANSITION = (.DATE_DEBUT_TACHE.AddMinutes(-.DUREE_TRANSITION))
                .DUREE_TACHE_PLANIFIEE = CInt(duree)
                .DUREE_TACHE_PLANIFIEE_MAJOREE = CInt(duree + .DUREE_TRANSITION)

            End With
        End Sub

        ''' <summary>
        ''' Moves a task to a new start and keeps its planned duration. The start is pushed to the
        ''' next working moment, then the end is recomputed from DUREE_TACHE_PLANIFIEE on the task's
        ''' calendar; neither duration field changes.
        ''' </summary>
        Public Sub Tache_Modifier_DateDebut(ByVal p_rowTache As dsTache1.TACHERow, ByVal p_Date_Debut_Tache As Date)
            Dim cod_Calendrier As String

            cod_Calendrier = Me.Tache_GetCodCalendrier(p_rowTache)
            ' Determiner la date de début de travail qui succede à la date de début passée en paramètre.
            p_Date_Debut_Tache = Me.Calendrier_GetStartOfNextWorktime(p_Date_Debut_Tache, cod_Calendrier)

            With p_rowTache
                ' The row's start is written before Calendrier_CalculerDateFin adjusts the local
                ' start by reference. The stored start therefore keeps its seconds, while the end
                ' is computed from the truncated value; Tache_Modifier_DateDebut_Duree uses the
                ' same order.
                .DATE_DEBUT_TACHE = p_Date_Debut_Tache
                .DATE_FIN_TACHE = Calendrier_CalculerDateFin(p_Date_Debut_Tache, .DUREE_TACHE_PLANIFIEE, cod_Calendrier)
                .DATE_DEBUT_TRANSITION = .DATE_DEBUT_TACHE.AddMinutes(-.DUREE_TRANSITION)
            End With
        End Sub

        ''' <summary>
        ''' Sets start and duration together. The start is moved to working time, the duration is
        ''' raised to DUREE_REGLAGE_PLANIFIEE if smaller, and the end follows from the calendar.
        ''' </summary>
        Public Sub Tache_Modifier_DateDebut_Duree(ByVal p_rowTache As dsTache1.TACHERow, ByVal p_Date_Debut_Tache As Date, ByVal p_Duree As Long)
            Dim cod_Calendrier As String

            cod_Calendrier = Me.Tache_GetCodCalendrier(p_rowTache)
            ' Determiner la date de début de travail qui succede à la date de début passée en paramètre.
            p_Date_Debut_Tache = Me.Calendrier_GetStartOfNextWorktime(p_Date_Debut_Tache, cod_Calendrier)

            ' A duration below the planned setup duration is not accepted: a request for 20
            ' minutes with a setup of 30 becomes 30.
            If p_Duree < p_rowTache.DUREE_REGLAGE_PLANIFIEE Then
                p_Duree = p_rowTache.DUREE_REGLAGE_PLANIFIEE
            End If

            With p_rowTache

                .DATE_DEBUT_TACHE = p_Date_Debut_Tache
                .DATE_FIN_TACHE = Calendrier_CalculerDateFin(p_Date_Debut_Tache, p_Duree, cod_Calendrier)
                .DATE_DEBUT_TRANSITION = .DATE_DEBUT_TACHE.AddMinutes(-.DUREE_TRANSITION)
                .DUREE_TACHE_PLANIFIEE = CInt(p_Duree)
                .DUREE_TACHE_PLANIFIEE_MAJOREE = CInt(p_Duree + .DUREE_TRANSITION)

            End With
        End Sub

        ''' <summary>
        ''' Sets start and end together. Both are moved to working time, and the duration becomes
        ''' the calendar's working time between them, so it can be shorter than the raw gap between
        ''' the dates.
        ''' </summary>
        Public Sub Tache_Modifier_DateDebut_DateFin(ByVal p_rowTache As dsTache1.TACHERow, ByVal p_Date_Debut_Tache As Date, p_Date_Fin_Tache As Date)
            Dim duree As Long
            Dim cod_Calendrier As String

            cod_Calendrier = Me.Tache_GetCodCalendrier(p_rowTache)
            ' Determiner la date de début de travail qui succede à la date de début passée en paramètre.
            p_Date_Debut_Tache = Me.Calendrier_GetStartOfNextWorktime(p_Date_Debut_Tache, cod_Calendrier)
            ' Determiner la date de début de travail qui succede à la date de fin passée en paramètre
            p_Date_Fin_Tache = Me.Calendrier_GetStartOfNextWorktime(p_Date_Fin_Tache, cod_Calendrier)

            'Recherche de la durée ininterrompye 
            '=> Si la somme des durées des interristices inclues dans la tache est inférieure à la durrée de la tache,
            '<=> la différence entre la date debut et fin de la tache est supérieure à la *durée de la tache
            '=> la valeur de la durée de la tache passée en paramètre est nulle
            duree = Calendrier_CalcDuration(p_Date_Debut_Tache, p_Date_Fin_Tache, cod_Calendrier)
            ' When the working time between the dates is shorter than the setup duration, the
            ' given end is dropped and recomputed from the start plus the setup duration. The
            ' start adjusted by reference in that call is the value stored.
            If duree < p_rowTache.DUREE_REGLAGE_PLANIFIEE Then
                duree = p_rowTache.DUREE_REGLAGE_PLANIFIEE
                p_Date_Fin_Tache = Calendrier_CalculerDateFin(p_Date_Debut_Tache, duree, cod_Calendrier)
            End If
            With p_rowTache
                .DATE_DEBUT_TACHE = p_Date_Debut_Tache
                .DATE_FIN_TACHE = p_Date_Fin_Tache
                .DATE_DEBUT_TRANSITION = p_Date_Debut_Tache.AddMinutes(-.DUREE_TRANSITION)
                .DUREE_TACHE_PLANIFIEE = CInt(duree)
                .DUREE_TACHE_PLANIFIEE_MAJOREE = CInt(duree + .DUREE_TRANSITION)
            End With
        End Sub


        ''' <summary>
        ''' Anchors a task on its end by counting the duration, raised to the setup minimum if
        ''' needed, backwards on the calendar to get the start. The end is not moved to working
        ''' time, but Calendrier_CalculerDateDebut shifts it out of the spring-forward hour by
        ''' reference before it is stored.
        ''' </summary>
        Public Sub Tache_Modifier_DateFin_Duree(ByVal p_rowTache As dsTache1.TACHERow, ByVal p_Date_Fin_Tache As Date, ByVal p_Duree As Long)
            Dim cod_Calendrier As String

            cod_Calendrier = Me.Tache_GetCodCalendrier(p_rowTache)

            If p_Duree < p_rowTache.DUREE_REGLAGE_PLANIFIEE Then
                p_Duree = p_rowTache.DUREE_REGLAGE_PLANIFIEE
            End If
            With p_rowTache
                .DATE_DEBUT_TACHE = Calendrier_CalculerDateDebut(p_Date_Fin_Tache, p_Duree, cod_Calendrier)
                .DATE_FIN_TACHE = p_Date_Fin_Tache
                .DATE_DEBUT_TRANSITION = .DATE_DEBUT_TACHE.AddMinutes(-.DUREE_TRANSITION)
                .DUREE_TACHE_PLANIFIEE = CInt(p_Duree)
                .DUREE_TACHE_PLANIFIEE_MAJOREE = CInt(p_Duree + .DUREE_TRANSITION)
            End With
        End Sub

        ''' <summary>
        ''' Tasks flagged as still to plan use the fixed calendar CLD_G. Other tasks use the
        ''' calendar of their resource, looked up by COD_RESSOURCE in the planning's resource table.
        ''' </summary>
        Public Function Tache_GetCodCalendrier(ByVal p_rowTache As dsTache1.TACHERow) As String
            If p_rowTache.FLAG_TACHE_A_PLANIFIER Then
                Return ("CLD_G")

            Else
                Return (_appPlanning.dsRessource.RESSOURCE.GetCodCalendrier(p_rowTache.COD_RESSOURCE))
            End If
        End Function

#End Region

#Region "Chrono Methods"

        ''' <summary>
        ''' Counts p_Duree backwards from p_DateFin by adding a negative duration on the named
        ''' calendar. p_DateFin is shifted out of the spring-forward hour in the caller's variable.
        ''' There is no plain-minute branch here and seconds are kept.
        ''' </summary>
        Public Function Calendrier_CalculerDateDebut(ByRef p_DateFin As Date, ByVal p_Duree As Long, ByVal p_Cod_Calendrier As String) As Date
            Dim oCalendar As VcCalendar
            oCalendar = Me.CalendarCollection.CalendarByName(p_Cod_Calendrier)
            If oCalendar Is Nothing Then
                Throw New claException("Le calendrier n'existe pas dans la collection des calendriers : " & p_Cod_Calendrier, My.Resources.STR_TITLE)
            End If
            Me.HeureEte_ValideDateByRef(p_DateFin)
            Return (oCalendar.AddDuration(p_DateFin, CInt(-p_Duree)))
        End Function


        ''' <summary>
        ''' Computes an end from a start and a duration; a missing collection and an unknown code
        ''' both raise claException with the same message. The caller's start variable is changed:
        ''' it is moved out of the spring-forward hour and cut to the whole minute, so 08:15:42
        ''' becomes 08:15:00.
        ''' </summary>
        Public Function Calendrier_CalculerDateFin(ByRef p_DateDebut As Date, ByVal p_Duree As Long, ByVal p_Cod_Calendrier As String) As Date
            Dim dateFin As Date
            Dim oCalendar As VcCalendar
            If CalendarCollection Is Nothing Then
                Throw New claException("Le calendrier n'existe pas dans la collection des calendriers : " & p_Cod_Calendrier, My.Resources.STR_TITLE)
            End If
            oCalendar = CalendarCollection.CalendarByName(p_Cod_Calendrier)
            If oCalendar Is Nothing Then
                Throw New claException("Le calendrier n'existe pas dans la collection des calendriers : " & p_Cod_Calendrier, My.Resources.STR_TITLE)
            End If
            Me.HeureEte_ValideDateByRef(p_DateDebut)
            p_DateDebut = p_DateDebut.AddSeconds(-p_DateDebut.Second)
            ' Si la date de début ne correspond pas au debut d'une périodes de travail Alors
            If oCalendar.GetStartOfInterval(p_DateDebut) > p_DateDebut Then
                ' Alors la date de fin = date de debut + durée. WARNING : Cette méthode comporte un effet de bord
                ' à savoir que dans le cas où la durée comporte une interruption, la date de fin déterminée est fausse.
                ' Pour palier ce problème, lorsque cette configuration survient, il faut incrémenter la durée pour
                ' qu'elle prenne en compte l'interruption.
                dateFin = p_DateDebut.AddMinutes(p_Duree)
            Else
                ' Sinon la date de fin = addDuration
                dateFin = (oCalendar.AddDuration(p_DateDebut, CInt(p_Duree)))
            End If
            Return (dateFin)
        End Function

        ''' <summary>
        ''' Returns the date itself, after the daylight-saving shift, when the calendar reports an
        ''' interval starting after it or when the date is working time. Otherwise it asks the
        ''' calendar for the start of the next working period.
        ''' </summary>
        Public Function Calendrier_GetStartOfNextWorktime(ByVal p_Date As Date, ByVal p_Cod_Calendrier As String) As Date
            Dim oCalendar As VcCalendar
            Dim dateBis As Date
            Dim resultat As Date

            oCalendar = CalendarCollection.CalendarByName(p_Cod_Calendrier)
            If oCalendar Is Nothing Then
                Throw New claException("Le calendrier n'existe pas dans la collection des calendriers : " & p_Cod_Calendrier, My.Resources.STR_TITLE)
            End If
            dateBis = Me.HeureEte_ValideDate(p_Date)
            If oCalendar.GetStartOfInterval(dateBis) > dateBis Then
                resultat = dateBis
            Else
                '  If the date that as passed in parameter is according to a period of work then the result of this function is this date
                '  Else The search for the next period of work is occured
                If oCalendar.IsWorktime(dateBis) Then
                    resultat = dateBis
                Else
                    ' Midnight counts as working when the minute after it does. A period starting
                    ' at 00:00 then keeps a 00:00 date instead of jumping to a later period,
                    ' because the check looks one minute inside the period.
                    If dateBis.Hour = 0 AndAlso dateBis.Minute = 0 Then
                        If oCalendar.IsWorktime(dateBis.AddMinutes(1)) Then
                            resultat = dateBis
                        Else
                            resultat = oCalendar.GetStartOfNextWorktime(dateBis)
                        End If
                    Else
                        resultat = oCalendar.GetStartOfNextWorktime(dateBis)
                    End If
                End If
            End If
            Return (resultat)
        End Function

        ''' <summary>
        ''' Adds a duration with the same split as Calendrier_CalculerDateFin, but drops no seconds
        ''' and leaves the caller's date unchanged. The interval check uses the date as given, while
        ''' the addition uses the daylight-saving-adjusted date.
        ''' </summary>
        Public Function Calendrier_AddDuration(ByVal p_Date As Date, ByVal p_Duree As Long, ByVal p_Cod_Calendrier As String) As Date
            Dim oCalendar As VcCalendar
            oCalendar = CalendarCollection.CalendarByName(p_Cod_Calendrier)
            If oCalendar Is Nothing Then
                Throw New claException("Le calendrier n'existe pas dans la collection des calendriers : " & p_Cod_Calendrier, My.Resources.STR_TITLE)
            End If
            If oCalendar.GetStartOfInterval(p_Date) > p_Date Then
                Return (Me.HeureEte_ValideDate(p_Date).AddMinutes(p_Duree))
            Else
                Return (oCalendar.AddDuration(Me.HeureEte_ValideDate(p_Date), CInt(p_Duree)))
            End If
        End Function

        ''' <summary>
        ''' Returns plain elapsed minutes when the calendar reports an interval starting after
        ''' p_Date1, and the calendar's worktime duration otherwise. Both dates are shifted out of
        ''' the spring-forward hour first, and the result is narrowed to Integer.
        ''' </summary>
        Public Function Calendrier_CalcDuration(ByVal p_Date1 As Date, ByVal p_Date2 As Date, ByVal p_Cod_Calendrier As String) As Integer
            Dim oCalendar As VcCalendar
            oCalendar = CalendarCollection.CalendarByName(p_Cod_Calendrier)
            If oCalendar Is Nothing Then
                Throw New claException("Le calendrier n'existe pas dans la collection des calendriers : " & p_Cod_Calendrier, My.Resources.STR_TITLE)
            End If
            If oCalendar.GetStartOfInterval(p_Date1) > p_Date1 Then
                Return (CInt(DateDiff(DateInterval.Minute, Me.HeureEte_ValideDate(p_Date1), Me.HeureEte_ValideDate(p_Date2))))
            Else
                Return (oCalendar.CalcDuration(Me.HeureEte_ValideDate(p_Date1), Me.HeureEte_ValideDate(p_Date2)))
            End If
        End Function

        ''' <summary>
        ''' This and the next two methods resolve the calendar by code, shift the date out of the
        ''' spring-forward hour and pass it to the matching VcCalendar call.
        ''' </summary>
        Public Function Calendrier_GetNextIntervalBorder(ByVal p_date As Date, ByVal p_cod_Calendrier As String) As Date
            Dim oCalendar As VcCalendar
            oCalendar = CalendarCollection.CalendarByName(p_cod_Calendrier)
            If oCalendar Is Nothing Then
                Throw New claException("Le calendrier n'existe pas dans la collection des calendriers : " & p_cod_Calendrier, My.Resources.STR_TITLE)
            End If
            Return (oCalendar.GetNextIntervalBorder(Me.HeureEte_ValideDate(p_date)))
        End Function

        Public Function Calendrier_GetPreviousIntervalBorder(ByVal p_date As Date, ByVal p_cod_Calendrier As String) As Date
            Dim oCalendar As VcCalendar
            oCalendar = CalendarCollection.CalendarByName(p_cod_Calendrier)
            If oCalendar Is Nothing Then
                Throw New claException("Le calendrier n'exist pas dans la collection des calendriers.", My.Resources.STR_TITLE)
            End If
            Return (oCalendar.GetPreviousIntervalBorder(Me.HeureEte_ValideDate(p_date)))
        End Function

        Public Function Calendrier_IsWorktime(ByVal p_date As Date, ByVal p_cod_Calendrier As String) As Boolean
            Dim oCalendar As VcCalendar
            oCalendar = CalendarCollection.CalendarByName(p_cod_Calendrier)
            If oCalendar Is Nothing Then
                Throw New claException("Le calendrier n'exist pas dans la collection des calendriers.", My.Resources.STR_TITLE)
            End If
            Return (oCalendar.IsWorktime(Me.HeureEte_ValideDate(p_date)))
        End Function

        ''' <summary>
        ''' Returns a date half a span away from p_DateDebut. The span in minutes goes back through
        ''' p_duree, and half of it (integer division) is subtracted when p_Precedent is set and
        ''' added otherwise. 08:00 to 10:00 gives 120, so the result is 07:00 or 09:00, then shifted
        ''' out of the spring-forward hour.
        ''' </summary>
        Public Shared Function GetDateDemiEcran(ByVal p_DateDebut As Date, ByVal p_DateFin As Date, ByVal p_Precedent As Boolean, Optional ByRef p_duree As Integer = 0) As Date
            Dim nbSeconde As Integer

            nbSeconde = CInt(DateDiff(DateInterval.Minute, p_DateDebut, p_DateFin))
            p_duree = nbSeconde
            If p_Precedent Then
                GetDateDemiEcran = DateAdd(DateInterval.Minute, -(p_duree \ 2), p_DateDebut)
            Else
                GetDateDemiEcran = DateAdd(DateInterval.Minute, p_duree \ 2, p_DateDebut)
            End If
            claAppChrono.HeureEte_ValideDateByRef(GetDateDemiEcran)

        End Function

#End Region

#Region "Privates"

#Region "Conversion heure été"

        ''' <summary>
        ''' Returns False only for times inside the hour that starts at 02:00 on the last Sunday of
        ''' March, the hour skipped when clocks go forward. Every other date counts as valid.
        ''' </summary>
        Public Shared Function HeureEte_IsDateValide(ByVal p_date As Date) As Boolean
            Dim dateCHangementheureEte As Date

            If p_date.Month = 3 Then
                ' The last Sunday of March always falls between the 25th and the 31st, so earlier
                ' days need no check.
                If p_date.Day > 24 Then
                    dateCHangementheureEte = New Date(p_date.Year, 3, 31, 2, 0, 0)
                    ' Steps back from 31 March 02:00 to the last Sunday. If the 31st is a
                    ' Wednesday, three steps give Sunday the 28th at 02:00; 02:30 that day is then
                    ' invalid and 03:00 is valid.
                    While (dateCHangementheureEte.DayOfWeek <> DayOfWeek.Sunday)
                        dateCHangementheureEte = dateCHangementheureEte.AddDays(-1)
                    End While
                    If p_date >= dateCHangementheureEte Then
                        If p_date < dateCHangementheureEte.AddHours(1) Then
                            Return (False)
                        End If
                        Return True
                    End If

                End If
            End If
            Return (True)
        End Function

        ''' <summary>
        ''' An invalid time is pushed one hour later, so 02:30 on that Sunday becomes 03:30; valid
        ''' dates pass through unchanged.
        ''' </summary>
        Public Shared Function HeureEte_ValideDate(ByVal p_date As Date) As Date

            If HeureEte_IsDateValide(p_date) Then
                Return (p_date)
            Else
                Return (p_date.AddHours(1))
            End If
        End Function


        Public Shared Sub HeureEte_ValideDateByRef(ByRef p_date_by_ref As Date)

            p_date_by_ref = HeureEte_ValideDate(p_date_by_ref)
        End Sub

        ''' <summary>
        ''' Returns True only when both dates were already valid. An invalid start shifts both dates
        ''' by an hour, even a valid end, so the span is kept; otherwise only an invalid end is
        ''' shifted.
        ''' </summary>
        Public Shared Function HeureEte_ValidDatesByRef(ByRef p_date_debut As Date, ByRef p_date_fin As Date) As Boolean
            If Not HeureEte_IsDateValide(p_date_debut) Then
                p_date_debut = p_date_debut.AddHours(1)
                p_date_fin = p_date_fin.AddHours(1)
                Return False
            End If
            If HeureEte_IsDateValide(p_date_fin) Then
                Return True
            Else
                p_date_fin = p_date_fin.AddHours(1)
            End If
            Return False
        End Function

        ''' <summary>
        ''' Applies the same cascade to three dates. The first invalid date shifts itself and every
        ''' later date by one hour, and the method returns False without checking the later ones;
        ''' True means nothing was changed.
        ''' </summary>
        Public Shared Function HeureEte_ValidTripleDatesByRef(ByRef p_date_debutSSD As Date, ByRef p_date_debutTache As Date, ByRef p_date_finTache As Date) As Boolean

            If Not HeureEte_IsDateValide(p_date_debutSSD) Then
                p_date_debutSSD = p_date_debutSSD.AddHours(1)
                p_date_debutTache = p_date_debutTache.AddHours(1)
                p_date_finTache = p_date_finTache.AddHours(1)
                Return False
            End If
            If Not HeureEte_IsDateValide(p_date_debutTache) Then
                p_date_debutTache = p_date_debutTache.AddHours(1)
                p_date_finTache = p_date_finTache.AddHours(1)
                Return False
            End If
            If Not HeureEte_IsDateValide(p_date_finTache) Then
                p_date_finTache = p_date_finTache.AddHours(1)
            Else
                Return True
            End If
            Return False
        End Function


#End Region

#End Region
    End Class

End Namespace
