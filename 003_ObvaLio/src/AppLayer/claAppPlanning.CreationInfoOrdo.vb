' Turns the resource, task and link datasets into the scheduler's in-memory resource and task
' tables, then derives release times, deadlines and machine order for them. Each resource row
' becomes two resource entries: one for fixed tasks and a " [*]" twin for tasks flagged to plan.
' Tasks are filed under one of these entries, in start-date order. Links then fill predecessor and
' successor arrays, or push release times when the predecessor is outside the table. The calls
' must run in that order, since tasks need the resource keys and links need the task indices. The
' last pass walks backwards through links and machine order to set each task's deadline and latest
' start.
Option Strict Off
Option Explicit On

Imports CalreVo.Ordo

Imports CalreVo.Kernel
Imports CalreVo.OrdoLib

Namespace ObvaLio.AppLayer

Partial Public Class claAppPlanning
    Inherits ObvaLio.AppLayer.claAppRoot


#Region "Constantes"

#End Region

#Region "Attributs privés"

#End Region

#Region "Attributs Gestion fonctionnelle"
    ' Couche data
#End Region

#Region "fonctions Création info ordo Modele indus classique"

    ''' <summary>
    ''' Fills p_SRessource with two entries per live resource row: the row's own code and calendar,
    ''' then a " [*]" twin on "BaseCalendar". Each entry gets p_DateRef as availability, empty
    ''' technical elements, and Ordo/DeadLine arrays big enough to index every task. Always returns
    ''' 0.
    ''' </summary>
    Private Function f_IndusTache_CAP_CreerRessources(ByRef p_SRessource() As TYPE_SURRESSOURCE, _
                                                ByRef p_NbSRessources As Integer, _
                                                ByRef p_DateRef As Date) As Integer

        ' The count is doubled because every resource row yields a normal entry and a " [*]"
        ' entry, filled in pairs below.
        p_NbSRessources = DatasetTools.GetRowCount(_dsRessource.RESSOURCE) * 2

        ' ReDim takes an upper bound, so this allocates p_NbSRessources + 1 slots; only the first
        ' numRessource slots are filled by the loop.
        ReDim p_SRessource(p_NbSRessources)
        Dim NbMaxTaches As Integer = Me.Collection_Taches.Count

        Dim numRessource As Integer = 0
        Dim ii As Integer
        Dim ROW_RESSOURCE As dsRessource0.RESSOURCERow
        For Each ROW_RESSOURCE In _dsRessource.RESSOURCE.Rows
            ' Deleted rows are skipped, so the filled slots stay contiguous while p_NbSRessources
            ' still reflects the doubled row count.
            If ROW_RESSOURCE.RowState <> DataRowState.Deleted Then
                p_SRessource(numRessource).Key = ROW_RESSOURCE.COD_RESSOURCE
                p_SRessource(numRessource).NbTaches = 0
                p_SRessource(numRessource).DateDispo = p_DateRef
                p_SRessource(numRessource).Calendar = ROW_RESSOURCE.COD_CALENDRIER
                p_SRessource(numRessource).DateRef = DateTime.MinValue

                ' Both technical-element arrays hold _NBMAXELEMENT strings, each reset to empty;
                ' CalculerDeadLines later copies task elements into ElementTech.
                ReDim p_SRessource(numRessource).ElementTechInit(_NBMAXELEMENT - 1)
                ReDim p_SRessource(numRessource).ElementTech(_NBMAXELEMENT - 1)
                For ii = 0 To _NBMAXELEMENT - 1
                    p_SRessource(numRessource).ElementTechInit(ii) = ""
                    p_SRessource(numRessource).ElementTech(ii) = ""
                Next

                ' Sized with the task count as upper bound, so a resource can hold every task in
                ' its Ordo sequence and deadline list without overflowing.
                ReDim p_SRessource(numRessource).Ordo(NbMaxTaches)
                ReDim p_SRessource(numRessource).DeadLine(NbMaxTaches)

                numRessource += 1

                ' The twin entry is matched by CreerTaches for rows with FLAG_TACHE_A_PLANIFIER
                ' set, which append " [*]" to the resource code before the lookup.
                p_SRessource(numRessource).Key = ROW_RESSOURCE.COD_RESSOURCE & " [*]"
                p_SRessource(numRessource).NbTaches = 0
                p_SRessource(numRessource).DateDispo = p_DateRef
                ' The twin uses the fixed calendar "BaseCalendar" rather than the resource's own
                ' calendar, and tasks filed under it inherit that calendar.
                p_SRessource(numRessource).Calendar = "BaseCalendar"
                p_SRessource(numRessource).DateRef = DateTime.MinValue

                ReDim p_SRessource(numRessource).ElementTechInit(_NBMAXELEMENT - 1)
                ReDim p_SRessource(numRessource).ElementTech(_NBMAXELEMENT - 1)
                For ii = 0 To _NBMAXELEMENT - 1
                    p_SRessource(numRessource).ElementTechInit(ii) = ""
                    p_SRessource(numRessource).ElementTech(ii) = ""
                Next
                ReDim p_SRessource(numRessource).Ordo(NbMaxTaches)
                ReDim p_SRessource(numRessource).DeadLine(NbMaxTaches)
                numRessource += 1
            End If
        Next

        Return 0

    End Function

    ''' <summary>
    ''' Rounds p_Date up to the next whole minute, in place. Milliseconds are carried first, so the
    ''' second that carry may add is counted too. Example: 10:15:30.250 gains 750 ms to 10:15:31,
    ''' then 29 s to 10:16:00. A date already on a whole minute is left unchanged.
    ''' </summary>
    Private Sub f_SupprimerSecondes(ByRef p_Date As DateTime)

        Dim diffSeconds As Integer
        Dim diffMilliSeconds As Integer
        If IsNothing(p_Date) = False Then
            If p_Date.Millisecond > 0 Then
                diffMilliSeconds = 1000 - p_Date.Millisecond
                p_Date = p_Date.AddMilliseconds(diffMilliSeconds)
            End If
            If p_Date.Second > 0 Then
                diffSeconds = 60 - p_Date.Second
                p_Date = p_Date.AddSeconds(diffSeconds)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds p_tabTaches from task rows that end after p_DateRef, ordered by start date. Each task
    ''' is linked to its resource entry and gets its release time, its reference date (ReleaseTim2),
    ''' due date and empty link arrays. Tasks that started before p_DateRef are not added; they only
    ''' push back their resource's DateDispo. Returns -100, with p_NbSTaches set to the tasks built
    ''' so far, when a task's resource key is absent; otherwise returns 0.
    ''' </summary>
    Private Function f_IndusTache_CAP_CreerTaches(ByRef p_tabTaches() As TYPE_SURTACHE, _
                                            ByRef p_NbSTaches As Integer, _
                                            ByRef p_SRessource() As TYPE_SURRESSOURCE, _
                                            ByRef p_NbSRessources As Integer, _
                                            ByRef p_DateRef As Date, _
                                            ByRef p_CalageAGauche As Boolean) As Integer

        Dim num As Integer
        Dim numRess As Integer
        Dim row_Tache As dsTache1.TACHERow
        Dim DateRefArrondieJour As Date
        Dim date_DebutCalcule As Date
        Dim date_DebutRow As Date
        Dim date_FinRow As Date
        Dim keyRessource As String
        Dim releaseTimeStricte As Boolean

        ' Tasks whose planned end is on or before this date are treated as strict below. The same
        ' date also caps due dates.
        Dim param_DateDebutStrict As Date = Me.SysRegistre.Date_Fin_Aide_Planification

        p_NbSTaches = Me.Collection_Taches.Count
        ' Sized to every task in the collection, with one spare slot from the ReDim upper bound;
        ' p_NbSTaches is overwritten with the real count at the end.
        ReDim p_tabTaches(p_NbSTaches)

        num = 0
        ' Deleted and detached rows are given a fixed early sort key instead of reading their
        ' start date. Tasks therefore reach each resource's Ordo in ascending start-date order.
        For Each row_Tache In _dsTache.TACHE.OrderBy(Function(c As dsTache1.TACHERow) If(c.RowState <> DataRowState.Deleted AndAlso c.RowState <> DataRowState.Detached, c.DATE_DEBUT_TACHE, #12/31/1899#))
            If row_Tache.RowState <> DataRowState.Deleted Then
                date_FinRow = row_Tache.DATE_FIN_TACHE
                ' Tasks that finish on or before p_DateRef play no part in the plan and are
                ' skipped entirely.
                If date_FinRow > p_DateRef Then

                    ' Tasks flagged to plan are filed under the resource's " [*]" twin, others
                    ' under the plain code, matching the pairs built by CreerRessources.
                    keyRessource = row_Tache.COD_RESSOURCE
                    If row_Tache.FLAG_TACHE_A_PLANIFIER = True Then
                        keyRessource &= " [*]"
                    End If
                    ' releaseTimeStricte serves here as the "resource found" flag; numRess keeps
                    ' the matching index after Exit For.
                    releaseTimeStricte = False
                    For numRess = 0 To p_NbSRessources - 1
                        If p_SRessource(numRess).Key = keyRessource Then
                            releaseTimeStricte = True
                            Exit For
                        End If
                    Next
                    ' A task whose resource key matches no entry aborts the whole build with -100,
                    ' leaving p_NbSTaches at the number of tasks already stored.
                    If releaseTimeStricte = False Then
                        p_NbSTaches = num
                        f_IndusTache_CAP_CreerTaches = -100
                        Exit Function
                    End If

                    date_DebutRow = row_Tache.DATE_DEBUT_TACHE
                    ' Only tasks starting at or after p_DateRef enter the table. A task that
                    ' straddles p_DateRef instead raises its resource's DateDispo to the later of
                    ' DateDispo and the task's end, counting it as initial load.
                    If date_DebutRow >= p_DateRef Then

                        p_tabTaches(num).Ressource = numRess
                        p_tabTaches(num).IdXgantt = row_Tache.ID_TACHE
                        p_tabTaches(num).RowTache = row_Tache
                        p_tabTaches(num).Ressource = numRess
                        p_tabTaches(num).Calendar = p_SRessource(numRess).Calendar
                        p_tabTaches(num).DateDebutInit = row_Tache.DATE_DEBUT_TACHE
                        p_tabTaches(num).DateFinInit = date_FinRow
                        p_tabTaches(num).DureeInit = row_Tache.DUREE_TACHE_PLANIFIEE
                        p_tabTaches(num).DateDebut = row_Tache.DATE_DEBUT_TACHE
                        p_tabTaches(num).DateDebutTache = p_tabTaches(num).DateDebut
                        p_tabTaches(num).DateDebutTacheInit = row_Tache.DATE_DEBUT_TACHE
                        ' The task is appended to its resource's Ordo, and its Position records
                        ' the slot. Because rows arrive sorted by start, Position reflects start
                        ' order on the machine.
                        p_tabTaches(num).Position = p_SRessource(numRess).NbTaches
                        p_SRessource(numRess).Ordo(p_SRessource(numRess).NbTaches) = num
                        p_SRessource(numRess).NbTaches += 1

                        p_tabTaches(num).DureePassage = row_Tache.DUREE_PASSAGE_PREVUE
                        p_tabTaches(num).DureeReglage = row_Tache.DUREE_REGLAGE_PREVUE
                        p_tabTaches(num).DureeReglageInit = row_Tache.DUREE_REGLAGE_PREVUE

                        ' recherche au plus tot

                        date_DebutCalcule = Date.MinValue

                        ' Gestion du plus tot AutoGantt
                        ' On ne prend en compte que les PAT non commencé
                        ' (pour les pat commence le plus tot est deja pris en compte dans la date de planif)
                        If row_Tache.FLAG_TACHE_COMMENCEE = False Then
                            ' For unstarted tasks not flagged to plan, the earliest start is the
                            ' later of the user-entered earliest date and the marker date,
                            ' whichever are present. If neither is present it stays Date.MinValue.
                            If row_Tache.FLAG_TACHE_A_PLANIFIER = False Then
                                ' Pat non planifiée

                                ' calcul du plus tot

                                ' Plus tot = 
                                ' + Plus tot saisie de l'utilisateur si non vide
                                '                 + plus grand entre la Plus tot saisie de l'utilisateur et les Marqueurs TYPE_MARQUEUR_PlusTotDatetime si tot pas vide
                                ' + Plus tot calculé des derniers marqueur de type TYPE_MARQUEUR_PlusTotCalcule si non vide
                                ' Ces règles n'ont pas été appliqué dans le CAP c'est un oublé lors de la spec V5
                                If row_Tache.IsDATE_DEBUT_PLUS_TOT_SAISIENull = False Then
                                    date_DebutCalcule = row_Tache.DATE_DEBUT_PLUS_TOT_SAISIE
                                End If

                                If row_Tache.IsDATE_DEBUT_PLUS_TOT_MARQUEURSNull = False Then
                                    If date_DebutCalcule <> System.DateTime.MinValue Then
                                        If date_DebutCalcule < row_Tache.DATE_DEBUT_PLUS_TOT_MARQUEURS Then
                                            date_DebutCalcule = row_Tache.DATE_DEBUT_PLUS_TOT_MARQUEURS
                                        End If
                                    Else
                                        date_DebutCalcule = row_Tache.DATE_DEBUT_PLUS_TOT_MARQUEURS
                                    End If
                                End If

                                ' When an earliest start exists and claAppGestionTache reports the
                                ' task as locked, the earlier of that start and the tentative date
                                ' replaces it.
                                If date_DebutCalcule <> System.DateTime.MinValue Then
                                    Dim GTache As claAppGestionTache = Nothing
                                    If claAppGestionTache.Factory(Me, p_tabTaches(num).IdXgantt, GTache, True) Then
                                        Dim verrouillee As Boolean = False
                                        Dim dateTentative As Date = GTache.GetDate_TacheVerrouilleCommencee(True, verrouillee, True)
                                        If verrouillee Then
                                            date_DebutCalcule = DateTimeTools.GetMinDate(dateTentative, date_DebutCalcule)
                                        End If
                                    End If
                                End If
                            Else ' Tache à planifier

                                ' Gestion du plus tot AutoGantt
                                date_DebutCalcule = row_Tache.DATE_DEBUT_TACHE

                                ' Si date de début souhaitée est renseigné on l'applique
                                If row_Tache.IsDATE_DEBUT_PLUS_TOT_SAISIENull = False Then
                                    'Application du plus tot, sauf si cette option a été demandée à la planification
                                    'et que l'utilisateur a demandé explicitement de passer outre le PLZ
                                    date_DebutCalcule = DateTimeTools.GetMaxDate(date_DebutCalcule, row_Tache.DATE_DEBUT_PLUS_TOT_SAISIE)
                                End If

                                ' Si le début de la tache depssait suite a un décalage amont
                                ' on utilise la date demandée
                                If row_Tache.IsDATE_DEBUT_PLUS_TOT_MARQUEURSNull = False Then
                                    If date_DebutCalcule < row_Tache.DATE_DEBUT_PLUS_TOT_MARQUEURS Then
                                        date_DebutCalcule = DateTimeTools.GetMaxDate(date_DebutCalcule, row_Tache.DATE_DEBUT_PLUS_TOT_MARQUEURS)
                                    End If
                                End If
                            End If

                            ' Si tache verrouillée, celle ci restera bloquée a cette date
                            If row_Tache.FLAG_TACHE_VERROUILLEE Then
                                ' A locked unstarted task keeps its current start as release time,
                                ' overriding every earliest-start rule above.
                                date_DebutCalcule = row_Tache.DATE_DEBUT_TACHE
                            End If
                        Else
                            ' For started tasks, left-anchoring keeps the earlier of declared and
                            ' current start, and right-anchoring keeps the later. Example:
                            ' declared 08:00 and current 09:00 give 08:00 on the left and 09:00 on
                            ' the right. A null declared start always yields the current start.
                            If Me.SysRegistre.Mode_Calage_Gauche Then
                                If row_Tache.IsDATE_DEBUT_TACHE_DECLAREENull OrElse row_Tache.DATE_DEBUT_TACHE_DECLAREE > row_Tache.DATE_DEBUT_TACHE Then
                                    date_DebutCalcule = row_Tache.DATE_DEBUT_TACHE
                                Else
                                    date_DebutCalcule = row_Tache.DATE_DEBUT_TACHE_DECLAREE
                                End If
                            ElseIf Me.SysRegistre.Mode_Calage_Droite Then
                                If row_Tache.IsDATE_DEBUT_TACHE_DECLAREENull OrElse row_Tache.DATE_DEBUT_TACHE_DECLAREE < row_Tache.DATE_DEBUT_TACHE Then
                                    date_DebutCalcule = row_Tache.DATE_DEBUT_TACHE
                                Else
                                    date_DebutCalcule = row_Tache.DATE_DEBUT_TACHE_DECLAREE
                                End If
                            Else
                                date_DebutCalcule = row_Tache.DATE_DEBUT_TACHE
                            End If
                        End If

                        ' The chosen release time is stored, then rounded up to a whole minute in
                        ' place through the ByRef array-element field.
                        p_tabTaches(num).ReleaseTime = date_DebutCalcule
                        f_SupprimerSecondes(p_tabTaches(num).ReleaseTime)

                        releaseTimeStricte = False
                        ' A task is strict when its planned end falls on or before
                        ' Date_Fin_Aide_Planification.
                        If p_tabTaches(num).DateFinInit <= param_DateDebutStrict Then
                            releaseTimeStricte = True
                        End If

                        ' DateRefArrondieJour is p_DateRef only for strict tasks not flagged to
                        ' plan under an anchoring mode or SUP_TACHE_A_CALER. In every other case
                        ' it is the task's own initial start.
                        If Me.SysRegistre.Mode_Calage_Gauche _
                                OrElse row_Tache.SUP_TACHE_A_CALER _
                                OrElse Me.SysRegistre.Mode_Calage_Droite Then
                            If releaseTimeStricte = True Then
                                ' Tache planifiable

                                ' On utilise la date de debut effective (calcul au plus tot)

                                If row_Tache.FLAG_TACHE_A_PLANIFIER Then
                                    DateRefArrondieJour = p_tabTaches(num).DateDebutInit

                                Else
                                    DateRefArrondieJour = p_DateRef
                                End If
                            Else
                                ' Tache non planifiable
                                ' Acces Concurrentiel ou Manuel ou Optimum
                                ' Calcul à la date demandée
                                DateRefArrondieJour = p_tabTaches(num).DateDebutInit
                            End If
                        Else
                            DateRefArrondieJour = p_tabTaches(num).DateDebutInit
                        End If

                        ' ReleaseTim2 takes the release time when that is earlier than the
                        ' reference date. Otherwise it takes the reference date, or the current
                        ' start for a locked task. Example: release 08:00 with reference 09:00
                        ' gives 08:00, while release 10:00 on an unlocked task gives 09:00.
                        If p_tabTaches(num).ReleaseTime <> DateTime.MinValue Then
                            If p_tabTaches(num).ReleaseTime < DateRefArrondieJour Then
                                p_tabTaches(num).ReleaseTim2 = p_tabTaches(num).ReleaseTime
                            Else
                                If row_Tache.FLAG_TACHE_VERROUILLEE Then
                                    p_tabTaches(num).ReleaseTim2 = row_Tache.DATE_DEBUT_TACHE
                                Else
                                    p_tabTaches(num).ReleaseTim2 = DateRefArrondieJour
                                End If
                            End If
                        Else
                            If row_Tache.FLAG_TACHE_VERROUILLEE Then
                                p_tabTaches(num).ReleaseTim2 = row_Tache.DATE_DEBUT_TACHE
                            Else
                                p_tabTaches(num).ReleaseTim2 = DateRefArrondieJour
                            End If
                        End If


                        p_tabTaches(num).Duree = p_tabTaches(num).DureeInit

                        ' ReleaseTim2Init keeps the reference date alone, unaffected by the
                        ' release-time comparison above.
                        p_tabTaches(num).ReleaseTim2Init = DateRefArrondieJour

                        p_tabTaches(num).Verrouillee = False

                        ' Started tasks count as locked too. CalculerDeadLines relies on
                        ' Verrouillee to pin their deadline to their planned end.
                        If row_Tache.FLAG_TACHE_VERROUILLEE OrElse row_Tache.FLAG_TACHE_COMMENCEE Then
                            p_tabTaches(num).Verrouillee = True
                        End If

                        p_tabTaches(num).Commencer = row_Tache.FLAG_TACHE_COMMENCEE

                        p_tabTaches(num).Terminer = row_Tache.FLAG_TACHE_TERMINEE

                        p_tabTaches(num).TestDeadLine = False
                        p_tabTaches(num).NbPredecesseurs = 0
                        ' Link arrays have upper bound 1000, so each task can store up to 1001
                        ' predecessors and 1001 successors; NbPredecesseurs and NbSuccesseurs
                        ' count the filled slots.
                        ReDim p_tabTaches(num).Predecesseur(1000)
                        ReDim p_tabTaches(num).DureeLienP(1000)
                        p_tabTaches(num).NbPred = 0
                        p_tabTaches(num).NbSuccesseurs = 0
                        ReDim p_tabTaches(num).Successeur(1000)
                        ReDim p_tabTaches(num).DureeLienS(1000)
                        p_tabTaches(num).NbSucc = 0

                        Dim ii As Integer
                        ReDim p_tabTaches(num).ElementTech(_NBMAXELEMENT - 1)
                        For ii = 0 To _NBMAXELEMENT - 1
                            p_tabTaches(num).ElementTech(ii) = ""
                        Next

                        p_tabTaches(num).Cycle = False

                        p_tabTaches(num).TestDueDate = False
                        ' Tasks flagged to plan are due at their current end. Other tasks use the
                        ' user-entered latest end, capped at Date_Fin_Aide_Planification. When no
                        ' latest end is entered, they default to that date.
                        If row_Tache.FLAG_TACHE_A_PLANIFIER = True Then
                            p_tabTaches(num).TestDueDate = True
                            p_tabTaches(num).DueDate = row_Tache.DATE_FIN_TACHE
                        Else
                            If row_Tache.IsDATE_FIN_PLUS_TARD_SAISIENull = False Then
                                p_tabTaches(num).TestDueDate = True
                                p_tabTaches(num).DueDate = row_Tache.DATE_FIN_PLUS_TARD_SAISIE
                            End If

                            If (p_tabTaches(num).TestDueDate = False) _
                                    OrElse (p_tabTaches(num).DueDate > Me.SysRegistre.Date_Fin_Aide_Planification) Then
                                p_tabTaches(num).TestDueDate = True
                                p_tabTaches(num).DueDate = Me.SysRegistre.Date_Fin_Aide_Planification
                            End If
                        End If
                        p_tabTaches(num).dateFinPlusTard = Date.MinValue

                        ' TacheRef ends up as the first stored task of each resource, which is its
                        ' earliest-starting task given the sort order.
                        If p_SRessource(numRess).TacheRef Is Nothing Then
                            p_SRessource(numRess).TacheRef = row_Tache

                        End If

                        num += 1
                    Else
                        ' Prise en compte des taches planifiées dans la charge initiale de la ressource
                        ' - dans la date dispo calculée pour chaque ressource
                        ' - si la date de début de la tache est antérieur au depart
                        p_SRessource(numRess).DateDispo = DateTimeTools.GetMaxDate(p_SRessource(numRess).DateDispo, date_FinRow)

                    End If
                End If
            End If
        Next

        ' The returned count covers only the tasks actually stored, not the initial collection
        ' size.
        p_NbSTaches = num

        Return 0

    End Function

    ''' <summary>
    ''' Reads every live link row and records it on both tasks when both are in the table. When only
    ''' the successor is present, the predecessor's row end plus lag raises the successor's release
    ''' time. Unstarted successors that start before their predecessor's end are queued by resource
    ''' index in _tabAtraiter. Always returns 0: a link that raises any exception is simply dropped
    ''' by the Catch.
    ''' </summary>
    Private Function f_IndusTache_CAP_CreerLiens(ByRef p_tabTache() As TYPE_SURTACHE, ByRef p_NbTaches As Integer) As Integer

        ' Initialisation du dictionnaire des tâches à traiter ulterieuremnt par la méthode de surplanif
        _tabAtraiter = New Dictionary(Of Integer, List(Of Long))

        Dim num As Integer
        Dim numSuccesseur As Integer
        Dim numPredecesseur As Integer
        Dim numIdXganttPredecesseur As Integer
        Dim numIdXganttSuccesseur As Integer
        Dim lag As Integer
        Dim relationTrouve As Boolean

        Dim row_Lien As dsLien0.LIENRow
        Dim row_Tache As dsTache1.TACHERow
        Dim dateRef As Date
        Dim codeCalendar As String

        For Each row_Lien In _dsLien.LIEN.Rows
            If row_Lien.RowState <> DataRowState.Deleted _
                    AndAlso row_Lien.RowState <> DataRowState.Detached Then
                Try
                    ' Detection des liens a prendre en compte
                    numIdXganttSuccesseur = row_Lien.ID_TACHE_DESTINATION
                    relationTrouve = False
                    ' Links whose destination task is not in p_tabTache are ignored; the search is
                    ' linear over the stored tasks.
                    For num = 0 To p_NbTaches - 1
                        If p_tabTache(num).IdXgantt = numIdXganttSuccesseur Then
                            numSuccesseur = num
                            relationTrouve = True
                            Exit For
                        End If
                    Next
                    If relationTrouve = True Then
                        ' Recherche du predecesseur
                        numIdXganttPredecesseur = row_Lien.ID_TACHE_SOURCE
                        relationTrouve = False
                        For num = 0 To p_NbTaches - 1
                            If p_tabTache(num).IdXgantt = numIdXganttPredecesseur Then
                                numPredecesseur = num
                                relationTrouve = True
                                Exit For
                            End If
                        Next

                        ' DUREE_LIEN is used as a number of minutes; negative values mean overlap
                        ' and are handled through the calendar below.
                        lag = row_Lien.DUREE_LIEN

                        If relationTrouve = True Then
                            ' The link is stored twice, as a predecessor of the successor and as a
                            ' successor of the predecessor, each with the same lag. This keeps
                            ' both directions in step for the backward deadline pass.
                            p_tabTache(numSuccesseur).Predecesseur(p_tabTache(numSuccesseur).NbPredecesseurs) = numPredecesseur
                            p_tabTache(numSuccesseur).DureeLienP(p_tabTache(numSuccesseur).NbPredecesseurs) = lag
                            p_tabTache(numSuccesseur).NbPredecesseurs += 1
                            p_tabTache(numPredecesseur).Successeur(p_tabTache(numPredecesseur).NbSuccesseurs) = numSuccesseur
                            p_tabTache(numPredecesseur).DureeLienS(p_tabTache(numPredecesseur).NbSuccesseurs) = lag
                            p_tabTache(numPredecesseur).NbSuccesseurs += 1

                            ' Initialisation du dictionnaire des tâches à traiter ulterieuremnt par la méthode de surplanif
                            If p_tabTache(numSuccesseur).Commencer = False AndAlso p_tabTache(numSuccesseur).DateDebutInit < p_tabTache(numPredecesseur).DateFinInit Then
                                ' Reached only when the successor is unstarted and starts before
                                ' its predecessor's initial end. The successor's index is appended
                                ' to the list for its resource, and the list is created on first
                                ' use.
                                If Me._tabAtraiter.ContainsKey(p_tabTache(numSuccesseur).Ressource) = False Then
                                    Me._tabAtraiter.Add(p_tabTache(numSuccesseur).Ressource, New List(Of Long))
                                End If
                                Me._tabAtraiter(p_tabTache(numSuccesseur).Ressource).Add(numSuccesseur)
                            End If
                        Else
                            ' The predecessor is outside the table, because it ends before
                            ' p_DateRef or was filtered out. Its dataset row, if present, still
                            ' constrains the successor.
                            row_Tache = _dsTache.TACHE.FindByID_TACHE(numIdXganttPredecesseur)
                            If row_Tache Is Nothing = False Then
                                ' La tache est soit hors horizon , soit filtrée
                                ' dans les deux cas on affecte comme releasetime
                                ' la date de fin du predecesseur

                                Dim row_Ressource As dsRessource0.RESSOURCERow = _dsRessource.RESSOURCE.FindByCOD_RESSOURCE(row_Tache.COD_RESSOURCE)
                                If row_Ressource Is Nothing Then
                                    ' This exception is absorbed by the Catch around the loop, so
                                    ' the link is dropped without further effect.
                                    Throw New claException("Internal error : Unknow resource.", "fa_Tache_CAP_CreerLiens")
                                End If
                                codeCalendar = row_Ressource.COD_CALENDRIER

                                ' Start from the predecessor's end. A non-negative lag adds plain
                                ' minutes, while a negative lag is applied through the predecessor
                                ' resource's calendar.
                                dateRef = row_Tache.DATE_FIN_TACHE

                                ' Duree du lien entre les taches
                                If lag >= 0 Then
                                    ' Ajout de la duree pour obtenir la date credo
                                    dateRef = dateRef.AddMinutes(lag)
                                Else
                                    ' Si duree négative soustraction
                                    dateRef = Chrono.Calendrier_AddDuration(dateRef, lag, codeCalendar)

                                End If

                                'arrondir la date credo
                                codeCalendar = p_tabTache(numSuccesseur).Calendar
                                ' The result is moved by Chrono to a working-time start in the
                                ' successor's calendar before use.
                                dateRef = Chrono.Calendrier_GetStartOfNextWorktime(dateRef, codeCalendar)

                                ' Test calage à gauche
                                If p_tabTache(numSuccesseur).Commencer = False Then

                                    ' Only unstarted successors get their release time raised. It
                                    ' never moves earlier, since the later date is kept.
                                    p_tabTache(numSuccesseur).ReleaseTime = DateTimeTools.GetMaxDate(p_tabTache(numSuccesseur).ReleaseTime, dateRef)
                                    ' An overlap with the external predecessor's end also queues
                                    ' the successor for the later over-planning step.
                                    If p_tabTache(numSuccesseur).DateDebutInit < row_Tache.DATE_FIN_TACHE Then
                                        ' Initialisation du dictionnaire des tâches à traiter ulterieuremnt par la méthode de surplanif
                                        If Me._tabAtraiter.ContainsKey(p_tabTache(numSuccesseur).Ressource) = False Then
                                            Me._tabAtraiter.Add(p_tabTache(numSuccesseur).Ressource, New List(Of Long))
                                        End If
                                        Me._tabAtraiter(p_tabTache(numSuccesseur).Ressource).Add(numSuccesseur)
                                    End If
                                End If

                            End If
                        End If

                    End If
                Catch ex As Exception

                End Try
            End If
        Next

        Return 0

    End Function

#End Region

#Region "fonctions Création info ordo Modele indus classique"

    ''' <summary>
    ''' Walks each resource's Ordo forward to record every task's Position and NumPred (the previous
    ''' task on the machine, or -1). It then walks backwards to set NumSucc (the next task, or -1).
    ''' </summary>
    Private Sub f_IndusTache_CAP_CalculerSequences(ByRef p_SRessource() As TYPE_SURRESSOURCE, _
                                                    ByRef p_NbSRessources As Integer, _
                                                    ByRef p_tabTache() As TYPE_SURTACHE, _
                                                    ByRef p_NbTaches As Integer)

        Dim numTache As Integer
        Dim numTacheCourante As Integer
        Dim numTacheSuiv As Integer
        Dim num As Integer
        Dim numRess As Integer
        Dim numPrecedent As Integer

        For numRess = 0 To p_NbSRessources - 1
            numPrecedent = -1
            For num = 0 To p_SRessource(numRess).NbTaches - 1
                ' numTacheSuiv equals num, so the exchange writes each Ordo slot back to itself.
                ' The pass's effect is to reassert Position and chain NumPred.
                numTacheSuiv = num
                numTache = p_SRessource(numRess).Ordo(numTacheSuiv)
                numTacheCourante = p_SRessource(numRess).Ordo(num)
                p_SRessource(numRess).Ordo(numTacheSuiv) = numTacheCourante
                p_tabTache(numTacheCourante).Position = numTacheSuiv
                p_SRessource(numRess).Ordo(num) = numTache
                p_tabTache(numTache).Position = num
                ' Example: Ordo [4, 7, 2] gives NumPred -1 for 4, 4 for 7 and 7 for 2. The
                ' backward loop then gives NumSucc 7 for 4, 2 for 7 and -1 for 2.
                p_tabTache(numTache).NumPred = numPrecedent
                numPrecedent = numTache
            Next

            Dim numSuivant As Integer = -1

            For num = p_SRessource(numRess).NbTaches - 1 To 0 Step -1
                numTache = p_SRessource(numRess).Ordo(num)
                p_tabTache(numTache).NumSucc = numSuivant
                numSuivant = numTache
            Next
        Next

    End Sub

    ''' <summary>
    ''' Propagates deadlines and latest starts backwards, from tasks with no remaining successors
    ''' towards their predecessors. It combines link order with machine order from Ordo and
    ''' Position. Returns -2 with p_numTacheErr set when a locked, unstarted task cannot finish by
    ''' its deadline. Returns -1 when some tasks are never reached. Otherwise it builds each
    ''' resource's deadline list and returns 0.
    ''' </summary>
    Private Function f_IndusTache_CAP_CalculerDeadLines(ByRef p_SRessource() As TYPE_SURRESSOURCE, _
                                                    ByRef p_NbSRessources As Integer, _
                                                    ByRef p_tabTache() As TYPE_SURTACHE, _
                                                    ByRef p_NbTaches As Integer, _
                                                    ByRef p_numTacheErr As Integer) As Integer

        Dim numRess As Integer
        Dim numTache As Integer
        Dim numTachePred As Integer
        Dim num As Integer
        Dim ii As Integer
        Dim ll As Integer

        Dim date_credo As Date
        Dim date_Ref As Date
        Dim cal As String
        Dim calPred As String
        Dim nbDeadLinesTraites As Integer

        ' Selection des taches arrivants en fin de sequences
        Dim tabATraiter(p_NbTaches) As Integer
        Dim tailleAtraiter As Integer
        Dim dureeMontage As Integer

        ' MAJ Le 30/10/2005
        ' Calcul de la manière suivante :
        ' du successeur vers le predecesseur en +
        '   * deadline = min ( min ( successeur.deadLine - successeur.Duree, successeur.dateFin), successeur.releasetime )
        '   * releasetime = min( successeur.releasetime, successeur.dateFin + Lag )
        ' du predecesseur vers le successeur en +
        '   * deadline = min( precedent.deadLine , precedent.dateFin + lag )

        ' Calcul des derniers predecesseurs dans tabAtraiter
        For numRess = 0 To p_NbSRessources - 1
            ' Resource technical elements are cleared and DateFin is set to MaxValue, meaning no
            ' later task on the machine has been processed yet.
            For ii = 0 To _NBMAXELEMENT - 1
                p_SRessource(numRess).ElementTech(ii) = ""
            Next
            p_SRessource(numRess).DateFin = DateTime.MaxValue
        Next

        tailleAtraiter = 0
        nbDeadLinesTraites = 0

        For ii = 0 To p_NbTaches - 1
            numRess = p_tabTache(ii).Ressource
            ' NbSucc is a working copy of the successor count, decremented as successors are
            ' processed, so NbSuccesseurs stays intact.
            p_tabTache(ii).NbSucc = p_tabTache(ii).NbSuccesseurs
            p_tabTache(ii).DispoMachine = False
            p_tabTache(ii).Cycle = False
            ' DispoMachine marks a task whose machine successor is done. The last task on each
            ' resource starts that way, and is queued at once if it has no link successors.
            If p_tabTache(ii).Position = p_SRessource(numRess).NbTaches - 1 Then
                p_tabTache(ii).DispoMachine = True
                If p_tabTache(ii).NbSucc = 0 Then
                    tabATraiter(tailleAtraiter) = ii
                    tailleAtraiter += 1
                End If
            End If
        Next

        ' Propagation des deadlines min, des releasetimes max en remontant les predecesseurs
        ii = 0
        ' tabATraiter is a queue that grows while it is read. A task enters once both its link
        ' successors and its machine successor are processed.
        While ii < tailleAtraiter

            numTache = tabATraiter(ii)
            numRess = p_tabTache(numTache).Ressource
            ii += 1

            ' Only locked, started or already-deadlined tasks tighten constraints. Other tasks
            ' merely merge ReleaseTim2 into ReleaseTime and pass through.
            If p_tabTache(numTache).Verrouillee _
                    OrElse p_tabTache(numTache).Commencer _
                    OrElse p_tabTache(numTache).TestDeadLine Then

                cal = p_tabTache(numTache).Calendar

                ' Locked or started tasks must end by their planned end. The deadline becomes that
                ' end, or the earlier of it and an existing deadline.
                If p_tabTache(numTache).Verrouillee _
                        OrElse p_tabTache(numTache).Commencer Then
                    If p_tabTache(numTache).TestDeadLine Then
                        ' MAJ 200112 Mise à la date Min
                        p_tabTache(numTache).DeadLine = DateTimeTools.GetMinDate(p_tabTache(numTache).DeadLine, p_tabTache(numTache).DateFinInit)
                    Else
                        p_tabTache(numTache).DeadLine = p_tabTache(numTache).DateFinInit
                        p_tabTache(numTache).TestDeadLine = True
                    End If
                End If

                date_Ref = DateTime.MaxValue

                ' Once a later task on this machine has been processed, DateFin holds its latest
                ' start. Anchoring modes bound this task's deadline by it, while other modes use
                ' the task's own planned end.
                If p_SRessource(numRess).DateFin < DateTime.MaxValue Then

                    num = 0
                    If Me.SysRegistre.Mode_Calage_Gauche OrElse Me.SysRegistre.Mode_Calage_Droite Then
                        date_Ref = p_SRessource(numRess).DateFin
                    Else
                        date_Ref = p_tabTache(numTache).DateFinInit
                    End If

                End If

                p_tabTache(numTache).VerrouDeadline = -1

                p_tabTache(numTache).DeadLine = DateTimeTools.GetMinDate(p_tabTache(numTache).DeadLine, date_Ref)

                ' A locked but unstarted task whose deadline falls before its fixed end cannot be
                ' placed, and aborts with -2.
                If p_tabTache(numTache).Verrouillee = True _
                        And p_tabTache(numTache).Commencer = False _
                        And p_tabTache(numTache).DeadLine < p_tabTache(numTache).DateFinInit Then
                    p_numTacheErr = numTache
                    Return -2
                End If

                ' date_Ref becomes the start Chrono derives from the deadline and initial duration
                ' in the task's calendar: the latest start.
                date_Ref = Chrono.Calendrier_CalculerDateDebut(p_tabTache(numTache).DeadLine, p_tabTache(numTache).DureeInit, cal)

                ' Started tasks take the earlier of release time and latest start. Locked ones
                ' take the later of ReleaseTim2 and latest start, and others the earlier of
                ' ReleaseTim2 and latest start.
                If p_tabTache(numTache).Commencer = True Then
                    p_tabTache(numTache).ReleaseTim2 = DateTimeTools.GetMinDate(p_tabTache(numTache).ReleaseTime, date_Ref)
                Else
                    If p_tabTache(numTache).Verrouillee Then
                        p_tabTache(numTache).ReleaseTim2 = DateTimeTools.GetMaxDate(p_tabTache(numTache).ReleaseTim2, date_Ref)
                    Else
                        p_tabTache(numTache).ReleaseTim2 = DateTimeTools.GetMinDate(p_tabTache(numTache).ReleaseTim2, date_Ref)
                    End If

                End If

                p_tabTache(numTache).ReleaseTime = DateTimeTools.GetMaxDate(p_tabTache(numTache).ReleaseTime, p_tabTache(numTache).ReleaseTim2)

                ' After being merged into ReleaseTime, ReleaseTim2 is reused to hold the latest
                ' start.
                p_tabTache(numTache).ReleaseTim2 = date_Ref

                ' The latest start becomes the deadline bound for the previous task on this
                ' machine, read when that task is processed.
                p_SRessource(numRess).DateFin = date_Ref

                ' The resource takes this task's technical elements, so the resource ends up with
                ' those of the last such task processed on it.
                For ll = 0 To _NBMAXELEMENT - 1
                    p_SRessource(numRess).ElementTech(ll) = p_tabTache(numTache).ElementTech(ll)
                Next

                dureeMontage = p_tabTache(numTache).DureeMontage
                ' For links, the latest start also subtracts DureeMontage, so predecessors must
                ' finish before setup begins.
                date_Ref = Chrono.Calendrier_CalculerDateDebut(p_tabTache(numTache).DeadLine, p_tabTache(numTache).DureeInit + dureeMontage, cal)

                For num = 0 To p_tabTache(numTache).NbPredecesseurs - 1
                    numTachePred = p_tabTache(numTache).Predecesseur(num)
                    calPred = p_tabTache(numTachePred).Calendar

                    ' A positive lag moves the predecessor's limit earlier. Example: latest start
                    ' 14:00 with lag 30 gives 13:30, then a working-time start in the
                    ' predecessor's calendar. A negative lag is added back through that calendar
                    ' after rounding.
                    If p_tabTache(numTache).DureeLienP(num) >= 0 Then
                        ' Ajout de la duree du lien pour obtenir la date credo
                        date_credo = date_Ref.AddMinutes(-1 * p_tabTache(numTache).DureeLienP(num))

                        'arrondir la date credo
                        date_credo = Chrono.Calendrier_GetStartOfNextWorktime(date_credo, calPred)
                    Else
                        'arrondir la date credo
                        date_credo = Chrono.Calendrier_GetStartOfNextWorktime(date_Ref, calPred)

                        ' Si duree négative soustraction
                        date_credo = Chrono.Calendrier_CalculerDateFin(date_credo, -1 * p_tabTache(numTache).DureeLienP(num), calPred)
                    End If

                    ' Unstarted predecessors get the earlier of their deadline and the link limit.
                    ' Started predecessors keep at least their planned end, because the later date
                    ' is taken.
                    If p_tabTache(numTachePred).Commencer = False Then
                        If p_tabTache(numTachePred).TestDeadLine Then
                            p_tabTache(numTachePred).DeadLine = DateTimeTools.GetMinDate(p_tabTache(numTachePred).DeadLine, date_credo)
                        Else
                            p_tabTache(numTachePred).DeadLine = date_credo
                            p_tabTache(numTachePred).TestDeadLine = True
                        End If
                    ElseIf p_tabTache(numTache).Commencer OrElse p_tabTache(numTachePred).Verrouillee Then
                        ' Si s'il est commencé, ou si il précéde une succession de tâches verrouillées,
                        ' son deadline doit respecter la date de fin de tâche
                        ' MAJ 20041111 à cause des Dead Lines Dures
                        If p_tabTache(numTachePred).TestDeadLine Then
                            p_tabTache(numTachePred).DeadLine = DateTimeTools.GetMaxDate(p_tabTache(numTachePred).DeadLine, p_tabTache(numTachePred).DateFinInit)
                        Else
                            p_tabTache(numTachePred).DeadLine = p_tabTache(numTachePred).DateFinInit
                            p_tabTache(numTachePred).TestDeadLine = True
                        End If
                        ' Records which successor pinned the started predecessor's deadline; the
                        ' value was reset to -1 for every processed constrained task.
                        p_tabTache(numTachePred).VerrouDeadline = numTache
                    Else
                        If p_tabTache(numTachePred).TestDeadLine Then
                            p_tabTache(numTachePred).DeadLine = DateTimeTools.GetMaxDate(p_tabTache(numTachePred).DeadLine, p_tabTache(numTachePred).DateFinInit)
                        Else
                            p_tabTache(numTachePred).DeadLine = p_tabTache(numTachePred).DateFinInit
                            p_tabTache(numTachePred).TestDeadLine = True
                        End If
                    End If

                Next
            Else
                p_tabTache(numTache).ReleaseTime = DateTimeTools.GetMaxDate(p_tabTache(numTache).ReleaseTime, p_tabTache(numTache).ReleaseTim2)
            End If

            For num = 0 To p_tabTache(numTache).NbPredecesseurs - 1
                numTachePred = p_tabTache(numTache).Predecesseur(num)
                ' Each processed task releases one successor count on each link predecessor. The
                ' predecessor is queued when the count reaches zero and its machine successor is
                ' done.
                p_tabTache(numTachePred).NbSucc -= 1
                If p_tabTache(numTachePred).NbSucc = 0 _
                        AndAlso p_tabTache(numTachePred).DispoMachine Then
                    tabATraiter(tailleAtraiter) = numTachePred
                    tailleAtraiter += 1
                End If
            Next

            ' The previous task on the machine becomes DispoMachine. It is queued here if its link
            ' successors are already done; otherwise the count above queues it later.
            If p_tabTache(numTache).Position > 0 Then
                numTachePred = p_SRessource(numRess).Ordo(p_tabTache(numTache).Position - 1)
                p_tabTache(numTachePred).DispoMachine = True
                If p_tabTache(numTachePred).NbSucc = 0 Then
                    tabATraiter(tailleAtraiter) = numTachePred
                    tailleAtraiter += 1
                End If
            End If

            nbDeadLinesTraites += 1

        End While

        ' A short count means some tasks never became ready, as happens when links and machine
        ' order form a cycle.
        If nbDeadLinesTraites <> p_NbTaches Then
            Return -1
        End If

        ' Il n'y a pas d'erreur on cree pour chaque Ressource
        ' la List des taches ayant au moins un deadline
        '  (au final NbDeadLine <= NbTaches)

        For numRess = 0 To p_NbSRessources - 1
            ' Each resource's DeadLine array lists, in machine order, the indices of tasks that
            ' received a deadline.
            p_SRessource(numRess).NbDeadLines = 0
            For num = 0 To p_SRessource(numRess).NbTaches - 1
                ll = p_SRessource(numRess).Ordo(num)
                If p_tabTache(ll).TestDeadLine Then
                    p_SRessource(numRess).DeadLine(p_SRessource(numRess).NbDeadLines) = ll
                    p_SRessource(numRess).NbDeadLines += 1
                End If
            Next
            ' Both deadline cursors start at the first entry of the freshly built list.
            p_SRessource(numRess).NumDeadLine = 0
            p_SRessource(numRess).NextDeadLine = 0
        Next

        tabATraiter = Nothing

        Return 0

    End Function

#End Region

End Class

End Namespace
