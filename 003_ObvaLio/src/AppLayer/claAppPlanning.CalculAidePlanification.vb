' Computes an automatic schedule for the loaded tasks and writes the result back to them,
' optionally keeping each task inside a day or week window around its original dates. Helper
' functions first build the resource, task and link arrays and each resource's deadline order. A
' queue of task indices in DateDispo then drives a forward pass: a task is placed once all its
' predecessors and the previous task on its resource are placed, and later deadline tasks are
' moved ahead of it where they could otherwise miss their deadline. In right-alignment mode, two
' backward sweeps over the same queue push tasks as late as their successors and due dates allow.
' The final dates are then pushed into task objects through claAppGestionTache, with alerts,
' history entries and modification records, and tasks taken out of the plan are reported in one
' message.
Imports System.Windows.Forms
Imports CalreVo.DirectPlanning.Data
Imports CalreVo.DirectPlanning.Kernel
Imports CalreVo.Kernel

Namespace ObvaLio.AppLayer
Partial Public Class claAppPlanning
    Inherits claAppRoot

#Region "Méthodes_Privées"

#Region "Aide à la planification"

    ''' <summary>
    ''' Returns the nonzero code of the first building helper that fails, otherwise 0. Errors caught
    ''' in the scheduling or update phases are logged and shown, and the function then also returns
    ''' 0. p_Alertes, p_Histo and p_ActivationManuelle are passed on to the non-overlap call in the
    ''' cycle case. p_Histo also decides whether the task's first-modification history entry is
    ''' offered a second time after saving.
    ''' </summary>
    Private Function f_IndusTache_CalculAidePlanification_Limite(
                ByVal p_CalageAGauche As Boolean,
                ByRef p_TacheRef As dsTache1.TACHERow,
                ByVal p_Alertes As Boolean,
                ByVal p_Histo As Boolean,
                ByVal p_ActivationManuelle As Boolean,
                Optional p_NonChevauchement As Boolean = True) As Integer
        ' Across the passes, i is the task being handled, j its resource index and x a second task
        ' index (a deadline task, a successor, a predecessor or a resource neighbour). nj and nt
        ' are the read and write positions in the DateDispo queue. ns and k count successors and
        ' predecessors.
        Dim x, i, j, nj, nt, ns, k, nbTaches As Integer
        Dim y, numPR, numP As Integer
        Dim dateFin, dateDeb As Date
        ' Filled ByRef by the resource builder and then read by every later step. Each entry
        ' carries the resource's availability, its ordered task list Ordo, its deadline task list
        ' DeadLine and the NextDeadLine pointer into that list.
        Dim Ressources() As TYPE_SURRESSOURCE = Nothing
        Dim nbRes As Integer = 0
        ' Filled ByRef by the task builder. Tasks refer to each other by their index in this array
        ' (NumPred, NumSucc, Successeur, Predecesseur, Ordo), so the array order must stay fixed
        ' for the whole run.
        Dim Taches() As TYPE_SURTACHE = Nothing
        Dim nbTach As Integer = 0
        Dim res As Integer
        Dim NomCal As String
        ' Queue of task indices. Entries 0 to nt-1 have been released, and the forward pass
        ' consumes them from nj. The right-alignment sweeps walk the same entries backwards. They
        ' rely on the order in which tasks were released, where each task comes after its
        ' predecessors and after the previous task on its resource.
        Dim DateDispo() As Integer
        Dim rowCurrentTask As dsTache1.TACHERow
        Dim cModif As claModifTache
        Dim tache As claAppGestionTache = Nothing
        Dim oWatch As Stopwatch = Nothing
        Dim oHistorique As claAppHistorique
        Dim oHistoriquePosition As claAppHistorique
        Dim oHistoriqueAlerte As claAppHistorique
        Dim duree_precedence As Integer
        ' Becomes True in the update phase when a task's start or end changed. Only such tasks get
        ' a modification record, alert recalculation and a save.
        Dim Modif_successeur As Boolean
        Dim date_aide_plan_debut As Date
        Dim date_aide_plan_fin As Date
        ' Controls the outer Do loop. It is set before the loop and cleared at the end of the loop
        ' body.
        Dim flag_calcul_complement As Boolean
        ' Latest allowed date coming from a task's successors, as returned by
        ' f_get_Date_Limite_Successeurs. It starts at MaxValue so that no limit applies until one
        ' is computed.
        Dim date_limite_succ As Date
        Dim date_deb_tache_init As Date
        Dim col_taches_err As Microsoft.VisualBasic.Collection
        Dim flg As Boolean
        Dim date_limite_pred As Date
        ' Together with date_fin_plus_tard_DueDate, drives the swap loop. The first holds the
        ' earliest end of the next deadline task if that task stays behind the current task. The
        ' second holds that task's deadline, or MaxValue when there is no conflict.
        Dim date_fin_plus_tot As Date
        Dim date_fin_plus_tard_DueDate As Date
        Dim duree_chev As Integer
        Dim histo As claAppHistorique = Nothing
        ' Start of the working day in minutes after midnight. The window rules compare it with
        ' TimeOfDay.TotalMinutes and add it with AddMinutes; for example, 480 stands for 08:00.
        Dim H0 As Integer
        Dim type_calcul As Integer

        ' Both lists are recreated on every run. The first collects tasks flagged with a
        ' predecessor cycle. The second collects tasks whose position alerts are computed again
        ' after all updates are saved.
        _colTachesCycle = New System.Collections.Generic.List(Of Long)
        _colTacheCalculAlertePosition = New System.Collections.Generic.List(Of Long)

        ' In trace mode a single stopwatch measures the whole run. It is stopped, logged and
        ' restarted at each milestone, and because Stop does not reset it, every logged time is
        ' the total since this start.
        If claGlobalInfo.ModeTrace Then
            oWatch = New Stopwatch()
            oWatch.Start()
            _oBag.AjouterJournalEtTrace("Aide à la planification : Début de traitement", 0)
        End If

        date_aide_plan_debut = SysRegistre.Date_Debut_Aide_Planification

        ' Drops the seconds of the start date before the resources are built from it; for example,
        ' 08:00:45 becomes 08:00:00.
        date_aide_plan_debut = date_aide_plan_debut.Subtract(TimeSpan.FromSeconds(date_aide_plan_debut.Second))
        ''''''''''''''''''''
        ''' Fonction de création des ressources
        ''''''''''''''''''''
        res = f_IndusTache_CAP_CreerRessources(Ressources, nbRes, date_aide_plan_debut)

        ' The list of tasks taken out of the plan lives on the instance but is emptied at each
        ' run, so the closing message lists only this run's tasks.
        If _lstTachesDeplanifiees Is Nothing Then
            _lstTachesDeplanifiees = New List(Of Long)
        Else : _lstTachesDeplanifiees.Clear()
        End If

        ' A nonzero code from a builder is returned unchanged and the rest of the computation is
        ' skipped.
        If res <> 0 Then
            Return res
        Else

            ''''''''''''''''''''''
            ''' Fonction de création des tâches
            ''''''''''''''''''''''

            res = f_IndusTache_CAP_CreerTaches(Taches, nbTach, Ressources, nbRes, date_aide_plan_debut, SysRegistre.Mode_Calage_Gauche)

            If res <> 0 Then
                Return res
            Else

                ''''''''''''''''''''
                ''' Fonction de création du liens
                ''''''''''''''''''''
                res = f_IndusTache_CAP_CreerLiens(Taches, nbTach)

                If res <> 0 Then
                    Return res
                Else

                    ''''''''''''''''''''
                    ''' Fonction calcul des séquences
                    ''''''''''''''''''''
                    f_IndusTache_CAP_CalculerSequences(Ressources, nbRes, Taches, nbTach)

                    ''''''''''''''''''
                    ''' Fonction calcul des dates limites
                    ''''''''''''''''''
                    res = f_IndusTache_CAP_CalculerDeadLines(Ressources, nbRes, Taches, nbTach, nbTaches)

                    ' First trace milestone: loading the elements is finished.
                    If claGlobalInfo.ModeTrace Then
                        oWatch.Stop()
                        _oBag.AjouterJournalEtTrace("Aide à la planification : Chargement des éléments " + oWatch.Elapsed.ToString, 0)
                        oWatch.Start()
                    End If

                    ' The window bounds are read again from the registry for the scheduling
                    ' passes. In the day and week modes date_aide_plan_fin is then replaced by a
                    ' one- or seven-day span from this start, capped at the configured end.
                    date_aide_plan_debut = SysRegistre.Date_Debut_Aide_Planification
                    date_aide_plan_fin = SysRegistre.Date_Fin_Aide_Planification
                    ' The outer loop repeats only while this flag is set, and the loop body clears
                    ' it at its end, so the body runs once per call.
                    flag_calcul_complement = True
                    type_calcul = 0
                    ''-------------- Jour en Heure
                    H0 = SysRegistre.Heure_Debut_Journee
                    date_limite_succ = Date.MaxValue

                    ' type_calcul takes the window option of whichever alignment is active, and
                    ' left alignment is checked first. With neither alignment active it stays 0,
                    ' and the Select below compares that value with the cTypeLimite constants.
                    If SysRegistre.Mode_Calage_Gauche Then
                        type_calcul = SysRegistre.Option_Calage_Gauche
                    ElseIf SysRegistre.Mode_Calage_Droite Then
                        type_calcul = SysRegistre.Option_Calage_Droite
                    End If

                    Try

                        Do
                            ' The queue gets one slot per task plus one. The release rules below
                            ' write each task index at most once: the initial release, the release
                            ' when a task's predecessor count reaches zero, and the resource-order
                            ' release, which checks for an existing entry.
                            ReDim DateDispo(0 To nbTach)
                            Select Case type_calcul

                                Case Constantes.cTypeLimite.PasDeLimite

                                    ' Queue read and write positions restart at zero, so the queue
                                    ' is empty before the first ready tasks are added.
                                    nj = 0

                                    nt = 0
                                    ' Resets each task's remaining-predecessor counter from its
                                    ' total. Only the first task in each resource's order is
                                    ' marked machine-available. A task is queued now only if it is
                                    ' first on its resource and has no predecessors; the others
                                    ' are released as the forward pass goes on.
                                    For i = 0 To nbTach - 1 ''pour chaque tâche
                                        Taches(i).NbPred = Taches(i).NbPredecesseurs
                                        Taches(i).DispoMachine = False
                                        If Taches(i).Position = 0 Then
                                            Taches(i).DispoMachine = True
                                            If Taches(i).NbPred = 0 Then
                                                DateDispo(nt) = i
                                                nt = nt + 1
                                            End If
                                        End If
                                    Next i

                                ' Same start-up as the unlimited case, limited to tasks with a
                                ' nonzero IdXgantt. It adds the per-task window bounds:
                                ' ReleaseTime_Limite, the earliest start in left alignment, and
                                ' DueDate_Limite, the latest due date in right alignment.
                                Case Constantes.cTypeLimite.LimiteSemaine, Constantes.cTypeLimite.LimiteJour
                                    nj = 0

                                    nt = 0

                                    ''-------------------- calcul de la date limite pour chaque tâche ---------------------------

                                    If type_calcul = Constantes.cTypeLimite.LimiteSemaine Then
                                        ' The week window ends seven days after the start and the
                                        ' day window one day after, never later than the
                                        ' configured end. The value is used again only when right
                                        ' alignment resets resource availability to it.
                                        date_aide_plan_fin = date_aide_plan_debut.AddDays(7)
                                        If date_aide_plan_fin >= SysRegistre.Date_Fin_Aide_Planification Then
                                            date_aide_plan_fin = SysRegistre.Date_Fin_Aide_Planification
                                        End If
                                    Else
                                        date_aide_plan_fin = date_aide_plan_debut.AddDays(1)
                                        If date_aide_plan_fin >= SysRegistre.Date_Fin_Aide_Planification Then
                                            date_aide_plan_fin = SysRegistre.Date_Fin_Aide_Planification
                                        End If
                                    End If

                                    ' Each task with a nonzero IdXgantt gets the same counter and
                                    ' queue set-up as in the unlimited case before its window is
                                    ' computed.
                                    For i = 0 To nbTach - 1 ''pour chaque tâche

                                        If Taches(i).IdXgantt <> 0 Then
                                            Taches(i).NbPred = Taches(i).NbPredecesseurs
                                            Taches(i).DispoMachine = False
                                            If Taches(i).Position = 0 Then
                                                Taches(i).DispoMachine = True
                                                If Taches(i).NbPred = 0 Then
                                                    DateDispo(nt) = i
                                                    nt = nt + 1
                                                End If
                                            End If


                                            ''-------------------------- #1417 ---------------------------

                                            If Taches(i).Calendar <> "BaseCalendar" Then
                                                ' Locked tasks on a non-base calendar keep whatever
                                                ' window bounds they already had. Only unlocked ones
                                                ' get new bounds here.
                                                If Taches(i).Verrouillee = False Then
                                                    Taches(i).ReleaseTime_Limite = Date.MaxValue

                                                    If SysRegistre.Mode_Calage_Gauche = True Then

                                                        If type_calcul = Constantes.cTypeLimite.LimiteSemaine Then

                                                            ' A start before H0 counts as part of the previous
                                                            ' working day, so one day is subtracted before
                                                            ' looking up the first day of the week. For example,
                                                            ' a start at 06:30 on the first day of a week
                                                            ' selects the previous week, while 09:00 on the same
                                                            ' day selects the current week; H0 minutes are then
                                                            ' added to that first day.
                                                            If Taches(i).DateDebutTacheInit.TimeOfDay.TotalMinutes < H0 Then
                                                                Taches(i).ReleaseTime_Limite = DateTimeTools.GetFirstDayOfWeek(Taches(i).DateDebutTacheInit.AddDays(-1)).AddMinutes(H0)
                                                                ' Moves the bound back by the seconds of the task's
                                                                ' ReleaseTime; for example, by 30 seconds when
                                                                ' ReleaseTime ends in :30.
                                                                Taches(i).ReleaseTime_Limite = Taches(i).ReleaseTime_Limite.AddSeconds(-Taches(i).ReleaseTime.Second)
                                                            Else
                                                                Taches(i).ReleaseTime_Limite = DateTimeTools.GetFirstDayOfWeek(Taches(i).DateDebutTacheInit).AddMinutes(H0)
                                                                Taches(i).ReleaseTime_Limite = Taches(i).ReleaseTime_Limite.AddSeconds(-Taches(i).ReleaseTime.Second)
                                                            End If

                                                            ''*** Date Limite des Successeurs ***
                                                            date_limite_succ = f_get_Date_Limite_Successeurs(type_calcul, Taches, i, i)

                                                            ' If a successor's limit falls before this bound,
                                                            ' the bound is computed again from that limit with
                                                            ' the same before-H0 rule, which pulls the task's
                                                            ' window back to the successor's week.
                                                            If date_limite_succ < Taches(i).ReleaseTime_Limite Then
                                                                If date_limite_succ.TimeOfDay.TotalMinutes < H0 Then
                                                                    Taches(i).ReleaseTime_Limite = DateTimeTools.GetFirstDayOfWeek(date_limite_succ.AddDays(-1)).AddMinutes(H0)
                                                                    Taches(i).ReleaseTime_Limite = Taches(i).ReleaseTime_Limite.AddSeconds(-Taches(i).ReleaseTime.Second)
                                                                Else
                                                                    Taches(i).ReleaseTime_Limite = DateTimeTools.GetFirstDayOfWeek(date_limite_succ).AddMinutes(H0)
                                                                    Taches(i).ReleaseTime_Limite = Taches(i).ReleaseTime_Limite.AddSeconds(-Taches(i).ReleaseTime.Second)
                                                                End If

                                                            End If


                                                        ElseIf type_calcul = Constantes.cTypeLimite.LimiteJour Then

                                                            ' Day window: the bound is H0 on the start's
                                                            ' calendar day, or on the previous day when the
                                                            ' start is before H0. With H0 = 480, a start at
                                                            ' 06:30 gives the previous day at 08:00 and a start
                                                            ' at 14:00 gives the same day at 08:00.
                                                            If Taches(i).DateDebutTacheInit.TimeOfDay.TotalMinutes < H0 Then
                                                                Taches(i).ReleaseTime_Limite = New Date(Taches(i).DateDebutTacheInit.Year, Taches(i).DateDebutTacheInit.Month, Taches(i).DateDebutTacheInit.Day)
                                                                Taches(i).ReleaseTime_Limite = Taches(i).ReleaseTime_Limite.AddDays(-1)
                                                                Taches(i).ReleaseTime_Limite = Taches(i).ReleaseTime_Limite.AddMinutes(H0)
                                                            Else
                                                                Taches(i).ReleaseTime_Limite = New Date(Taches(i).DateDebutTacheInit.Year, Taches(i).DateDebutTacheInit.Month, Taches(i).DateDebutTacheInit.Day)
                                                                Taches(i).ReleaseTime_Limite = Taches(i).ReleaseTime_Limite.AddMinutes(H0)
                                                            End If

                                                            ''*** Date Limite des Successeurs ***
                                                            date_limite_succ = f_get_Date_Limite_Successeurs(type_calcul, Taches, i, i)

                                                            ' A successor limit earlier than that bound moves
                                                            ' the bound to H0 on the day of that limit, or on
                                                            ' the day before when the limit is itself before H0.
                                                            If date_limite_succ < Taches(i).ReleaseTime_Limite Then
                                                                If date_limite_succ.TimeOfDay.TotalMinutes < H0 Then
                                                                    Taches(i).ReleaseTime_Limite = date_limite_succ.Date
                                                                    Taches(i).ReleaseTime_Limite = Taches(i).ReleaseTime_Limite.AddDays(-1)
                                                                    Taches(i).ReleaseTime_Limite = Taches(i).ReleaseTime_Limite.AddMinutes(H0)
                                                                Else
                                                                    Taches(i).ReleaseTime_Limite = date_limite_succ.Date
                                                                    Taches(i).ReleaseTime_Limite = Taches(i).ReleaseTime_Limite.AddMinutes(H0)
                                                                End If
                                                            End If

                                                        Else
                                                            ' For any other option value, left alignment gets no
                                                            ' lower bound.
                                                            Taches(i).ReleaseTime_Limite = Date.MinValue
                                                        End If

                                                    Else
                                                        ' In right alignment there is no lower bound. The
                                                        ' upper bound DueDate_Limite starts open and is
                                                        ' narrowed below by the week or day rule.
                                                        Taches(i).ReleaseTime_Limite = Date.MinValue
                                                        Taches(i).DueDate_Limite = Date.MaxValue

                                                        ''--------------- DueDate_Limite -------------''
                                                        If type_calcul = Constantes.cTypeLimite.LimiteSemaine Then

                                                            ' An end at or before H0 uses the week that contains
                                                            ' the end date plus six days; a later end uses the
                                                            ' end date plus seven days. H0 minutes are added to
                                                            ' the first day of that week. This test uses <=
                                                            ' where the start rule uses <, so an end exactly at
                                                            ' H0 still counts in its own day.
                                                            If Taches(i).DateFinInit.TimeOfDay.TotalMinutes <= H0 Then
                                                                Taches(i).DueDate_Limite = New Date(Taches(i).DateFinInit.Year, Taches(i).DateFinInit.Month, Taches(i).DateFinInit.Day)
                                                                Taches(i).DueDate_Limite = DateTimeTools.GetFirstDayOfWeek(Taches(i).DueDate_Limite.AddDays(6)).AddMinutes(H0)
                                                            Else
                                                                Taches(i).DueDate_Limite = New Date(Taches(i).DateFinInit.Year, Taches(i).DateFinInit.Month, Taches(i).DateFinInit.Day)
                                                                Taches(i).DueDate_Limite = DateTimeTools.GetFirstDayOfWeek(Taches(i).DueDate_Limite.AddDays(7)).AddMinutes(H0)
                                                            End If

                                                            ''*** Date Limite des Successeurs ***
                                                            date_limite_succ = f_get_Date_Limite_Successeurs(type_calcul, Taches, i, i)

                                                            If date_limite_succ < Taches(i).ReleaseTime_Limite Then
                                                                If Taches(x).DateDebutInit.Hour < (H0 / 60) Then
                                                                    Taches(i).DueDate_Limite = DateTimeTools.GetFirstDayOfWeek(Taches(x).DateFinInit.Date.AddDays(6)).AddMinutes(H0)
                                                                Else
                                                                    Taches(i).DueDate_Limite = DateTimeTools.GetFirstDayOfWeek(Taches(x).DateFinInit.Date.AddDays(7)).AddMinutes(H0)
                                                                End If
                                                            End If

                                                        ElseIf type_calcul = Constantes.cTypeLimite.LimiteJour Then

                                                            ' Day window upper bound: H0 on the end's day when
                                                            ' the end is at or before H0, otherwise H0 on the
                                                            ' next day. With H0 = 480, an end at 07:30 gives
                                                            ' 08:00 the same day and an end at 17:00 gives 08:00
                                                            ' the next morning.
                                                            If Taches(i).DateFinInit.TimeOfDay.TotalMinutes <= H0 Then
                                                                Taches(i).DueDate_Limite = New Date(Taches(i).DateFinInit.Year, Taches(i).DateFinInit.Month, Taches(i).DateFinInit.Day)
                                                                Taches(i).DueDate_Limite = Taches(i).DueDate_Limite.AddMinutes(H0)
                                                            Else
                                                                Taches(i).DueDate_Limite = New Date(Taches(i).DateFinInit.Year, Taches(i).DateFinInit.Month, Taches(i).DateFinInit.Day)
                                                                Taches(i).DueDate_Limite = Taches(i).DueDate_Limite.AddDays(1)
                                                                Taches(i).DueDate_Limite = Taches(i).DueDate_Limite.AddMinutes(H0)
                                                            End If

                                                            ''*** Date Limite des Successeurs ***
                                                            date_limite_succ = f_get_Date_Limite_Successeurs(type_calcul, Taches, i, i)

                                                            If date_limite_succ < Taches(i).ReleaseTime_Limite Then
                                                                If Taches(x).DateDebutInit.TimeOfDay.TotalMinutes < H0 Then
                                                                    Taches(i).DueDate_Limite = Taches(x).DateFinInit.Date
                                                                    Taches(i).DueDate_Limite = Taches(i).DueDate_Limite.AddMinutes(H0)
                                                                Else
                                                                    Taches(i).DueDate_Limite = Taches(i).DateFinInit.Date
                                                                    Taches(i).DueDate_Limite = Taches(i).DueDate_Limite.AddDays(1)
                                                                    Taches(i).DueDate_Limite = Taches(i).DueDate_Limite.AddMinutes(H0)
                                                                End If
                                                            End If

                                                        End If
                                                    End If

                                                End If

                                            Else : Taches(i).ReleaseTime_Limite = Date.MinValue
                                                ' Tasks on BaseCalendar get an open window on both
                                                ' sides, so the day and week limits never restrict
                                                ' them.
                                                Taches(i).DueDate_Limite = Date.MaxValue
                                            End If

                                        End If

                                    Next i
                                ' For any other option value nothing is queued, since nj and nt
                                ' keep their initial zero, and the forward pass below places no
                                ' task.
                                Case Else
                            End Select

                            ' Second trace milestone: the window bounds are computed.
                            If claGlobalInfo.ModeTrace Then
                                oWatch.Stop()
                                _oBag.AjouterJournalEtTrace("Aide à la planification -  Temps de recherche des limites   : " + oWatch.Elapsed.ToString, 0)
                                oWatch.Start()
                            End If

                            ''*************************************** BOUCLE_TACHE *********************************************
                            ''''''''''''
                            Do While nj < nt

                                ' Takes the next ready task. Its resource index and calendar name
                                ' are used for all date arithmetic on it during this step.
                                i = DateDispo(nj)
                                j = Taches(i).Ressource
                                NomCal = Taches(i).Calendar
                                nj = nj + 1

                                ' A task with IdXgantt 0 ends the whole forward pass, not just
                                ' this task: entries still queued after it are not placed.
                                If Taches(i).IdXgantt = 0 Then Exit Do

                                ' Tasks with TestDeadLine False are placed from resource
                                ' availability and release time, and later deadline tasks on the
                                ' same resource may be moved ahead of them. The other branch
                                ' handles tasks placed with fixed-date checks.
                                If Taches(i).TestDeadLine = False Then
                                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                    ''''''' Taches sans date Due ''''''''
                                    ''  Fonction de calcul de la date de début de la tâche
                                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                                    date_deb_tache_init = Ressources(j).DateDispo
                                    ' NumPred is the task just before this one in the resource's
                                    ' chain, and a negative value means there is none. The task
                                    ' can start neither before that task ends nor before the
                                    ' resource is available.
                                    If Taches(i).NumPred >= 0 Then
                                        date_deb_tache_init = DateTimeTools.GetMaxDate(date_deb_tache_init, Taches(Taches(i).NumPred).DateFin)
                                    End If

                                    duree_precedence = 0
                                    ' With neither alignment active, an unlocked task starts at
                                    ' the later of its release time and its original start, and a
                                    ' locked task at its original start.
                                    If SysRegistre.Mode_Calage_Droite = False And SysRegistre.Mode_Calage_Gauche = False Then
                                        'Avant d'optimiser, trouver l'origine de ce calcul
                                        If Taches(i).Verrouillee = False AndAlso Taches(i).ReleaseTime > Taches(i).DateDebutInit Then
                                            dateDeb = Taches(i).ReleaseTime
                                        Else
                                            dateDeb = Taches(i).DateDebutInit
                                        End If
                                    ElseIf Taches(i).Calendar = "BaseCalendar" Then
                                        dateDeb = Taches(i).DateDebutInit

                                        ''---------------- Addd ReleaseTime ------------------''
                                        dateDeb = DateTimeTools.GetMaxDate(Taches(i).ReleaseTime_Limite, Taches(i).ReleaseTime)
                                    Else
                                        ' Tasks on other calendars start from their release time.
                                        ' For unlocked tasks in the day or week modes, that start
                                        ' is raised to the window's lower bound.
                                        dateDeb = Taches(i).ReleaseTime


                                        If Taches(i).Verrouillee = False Then
                                            If type_calcul = Constantes.cTypeLimite.LimiteJour OrElse
                                                type_calcul = Constantes.cTypeLimite.LimiteSemaine Then

                                                '' Limite date début tache >= ReleaseTime_Limite
                                                dateDeb = DateTimeTools.GetMaxDate(Taches(i).ReleaseTime_Limite, Taches(i).ReleaseTime)

                                            End If
                                        End If

                                    End If

                                    If duree_precedence > 0 Then
                                        dateDeb = Chrono.Calendrier_CalculerDateDebut(dateDeb, duree_precedence, NomCal)
                                    End If

                                    ''***Ajout de la contrainte de date début Max
                                    '' ATTENTION il faut que la date de début minimum soit < 'à la date de fin Max
                                    If Taches(i).Verrouillee = False Then

                                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                        ''''   Calcul de la date du prochain jour travaillé
                                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                                        dateDeb = DateTimeTools.GetMaxDate(dateDeb, date_deb_tache_init)
                                        ' The start is first raised to the resource and
                                        ' predecessor date, then snapped to the next working
                                        ' instant of the task's calendar. The end is counted in
                                        ' working time from that start, so a start that falls
                                        ' outside working hours moves to the next opening before
                                        ' the duration is added.
                                        dateDeb = Chrono.Calendrier_GetStartOfNextWorktime(dateDeb, NomCal)

                                        dateFin = Chrono.Calendrier_CalculerDateFin(dateDeb, duree_precedence + Taches(i).Duree, NomCal)

                                    End If


''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
''''''''' Verification : Si les taches passent avant d'autres taches qui leur avions été affecté
'''   Taches sans date DUE -  déplacement à droite
''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                                    '' Recherche d'une cohérence entre la présente tache et les tâches suivantes

                                    If Ressources(j).NextDeadLine < Ressources(j).NbDeadLines Then
                                        ' Ressources(j).DeadLine lists the indices of the
                                        ' resource's deadline tasks in order, and NextDeadLine
                                        ' points at the first one not yet dealt with. x is that
                                        ' task.
                                        x = Ressources(j).DeadLine(Ressources(j).NextDeadLine)
                                        duree_chev = 0

                                        ' A conflict is possible only when this task would end
                                        ' after x's original start. In that case the earliest end
                                        ' of x, if it stays behind this task, is this start plus
                                        ' both durations in working time, and it is compared with
                                        ' x's deadline. Otherwise MaxValue as the limit keeps the
                                        ' swap loop from running.
                                        If dateFin > Taches(x).DateDebutInit Then
                                            date_fin_plus_tot = Chrono.Calendrier_CalculerDateFin(dateDeb, duree_precedence + Taches(i).Duree + duree_chev + Taches(x).Duree, NomCal)
                                            date_fin_plus_tard_DueDate = Taches(x).DeadLine
                                        Else
                                            date_fin_plus_tot = dateFin
                                            date_fin_plus_tard_DueDate = Date.MaxValue
                                        End If
                                    Else
                                        date_fin_plus_tot = dateFin
                                        date_fin_plus_tard_DueDate = Date.MaxValue
                                    End If

                                    '' Permutation des taches suivantes et de la présente tache
                                    Do While date_fin_plus_tot > date_fin_plus_tard_DueDate

                                        ' Swap: x is moved in front of task i in the resource's
                                        ' doubly linked chain. y, numPR and numP keep x's
                                        ' successor, i's predecessor and x's predecessor before
                                        ' the links change. For P, I, B, X, Y the result is P, X,
                                        ' I, B, Y. When X directly follows I (so numP is I), the
                                        ' result is P, X, I, Y.
                                        y = Taches(x).NumSucc
                                        numPR = Taches(i).NumPred
                                        numP = Taches(x).NumPred

                                        If numPR >= 0 Then Taches(numPR).NumSucc = x

                                        Taches(x).NumPred = numPR

                                        If numPR >= 0 Then
                                            ' Moving x gives it a new predecessor, so its duration
                                            ' is computed again from the new neighbour's IdXgantt
                                            ' and its setup duration. -1 is passed when x becomes
                                            ' first on the resource.
                                            Taches(x).Duree = f_IndusTache_Calcul_Duree_Tache_Prec(Taches(x).IdXgantt, Taches(numPR).IdXgantt, Taches(x).Duree, Taches(x).DureeReglage)
                                        Else
                                            Taches(x).Duree = f_IndusTache_Calcul_Duree_Tache_Prec(Taches(x).IdXgantt, -1, Taches(x).Duree, Taches(x).DureeReglage)
                                        End If
                                        f_IndusTache_Calcul_Date_Fin(Taches, Ressources, x)

                                        ' x's deadline is replaced by its new end. That value
                                        ' becomes the limit for the loop condition and the
                                        ' earliest start of task i below.
                                        Taches(x).DeadLine = Taches(x).DateFin
                                        date_fin_plus_tard_DueDate = Taches(x).DeadLine
                                        Taches(x).NumSucc = i
                                        Taches(i).NumPred = x

                                        Taches(i).Duree = f_IndusTache_Calcul_Duree_Tache_Prec(Taches(i).IdXgantt, Taches(x).IdXgantt, Taches(i).Duree, Taches(i).DureeReglage)

                                        ' Task i now follows x, so its duration is computed again
                                        ' against x and it starts at x's new end.
                                        Taches(i).DateDebut = Taches(x).DateFin
                                        f_IndusTache_Calcul_Date_Fin(Taches, Ressources, i)

                                        ' Closes the gap left by x: its old predecessor now links
                                        ' to its old successor, whose duration and dates are
                                        ' computed again from that predecessor's end.
                                        If numP >= 0 Then Taches(numP).NumSucc = y

                                        If y >= 0 AndAlso numP >= 0 Then
                                            Taches(y).NumPred = numP
                                            Taches(y).Duree = f_IndusTache_Calcul_Duree_Tache_Prec(Taches(y).IdXgantt, Taches(x).IdXgantt, Taches(y).Duree, Taches(y).DureeReglage)
                                            Taches(y).DateDebut = Taches(numP).DateFin
                                            f_IndusTache_Calcul_Date_Fin(Taches, Ressources, y)
                                        End If

                                        ' x has been placed, so the pointer moves to the
                                        ' resource's next deadline task.
                                        Ressources(j).NextDeadLine += 1

                                        duree_precedence = 0

                                        ' Task i is placed again behind x: the later of its window
                                        ' bound and its release time, not before x's new end, then
                                        ' snapped to working time.
                                        dateDeb = DateTimeTools.GetMaxDate(Taches(i).ReleaseTime_Limite, Taches(i).ReleaseTime)
                                        If duree_precedence > 0 Then
                                            dateDeb = Chrono.Calendrier_CalculerDateDebut(dateDeb, duree_precedence, NomCal)
                                        End If

                                        ''***Ajout de la contrainte de date début Max
                                        '' ATTENTION il faut que la date de début minimum soit < 'à la date de fin Max
                                        dateDeb = DateTimeTools.GetMaxDate(dateDeb, Taches(x).DeadLine)
                                        dateDeb = Chrono.Calendrier_GetStartOfNextWorktime(dateDeb, NomCal)

                                        dateFin = Chrono.Calendrier_CalculerDateFin(dateDeb, duree_precedence + Taches(i).Duree, NomCal)

                                        ' The next deadline task is checked the same way. The loop
                                        ' repeats while that task still could not finish by its
                                        ' deadline behind i, and stops on MaxValue once the
                                        ' resource has no deadline tasks left.
                                        If Ressources(j).NextDeadLine < Ressources(j).NbDeadLines Then
                                            x = Ressources(j).DeadLine(Ressources(j).NextDeadLine)
                                            duree_chev = 0
                                            date_fin_plus_tot = Chrono.Calendrier_CalculerDateFin(dateDeb, duree_precedence + Taches(i).Duree + duree_chev + Taches(x).Duree, NomCal)
                                            date_fin_plus_tard_DueDate = Taches(x).DeadLine
                                        Else
                                            date_fin_plus_tot = dateFin
                                            date_fin_plus_tard_DueDate = Date.MaxValue
                                        End If

                                    Loop

                                    ''''''''''''''''''''''''''''''''''''''''''''''''
                                    ''Fin de l'affectation des Taches sans date DUE
                                    ''''''''''''''''''''''''''''''''''''''''''''''''

                                    If dateDeb.Second > 0 Then
                                        dateDeb = dateDeb.AddSeconds(-dateDeb.Second)
                                        dateDeb = dateDeb.AddMinutes(1)
                                    End If

                                    ' The placed start also becomes the resource and predecessor
                                    ' reference for the next task in the chain, through DateFin
                                    ' below.
                                    Taches(i).DateDebut = dateDeb

                                    Taches(i).Duree += duree_precedence

                                    ' The end is computed again from the rounded start and the
                                    ' final duration, which replaces the value computed before
                                    ' rounding.
                                    Taches(i).DateFin = dateFin
                                    dateFin = Chrono.Calendrier_CalculerDateFin(dateDeb, Taches(i).Duree, NomCal)
                                    Taches(i).DateFin = dateFin

                                Else

                                    ''****************************************************************
                                    ''   Taches avec SPLIT (commencées) + Tâches verrouillées
                                    ''****************************************************************

                                    'Avant d'optimiser, trouver l'origine de ce calcul
                                    date_deb_tache_init = Ressources(j).DateDispo
                                    ' Earliest possible start: resource availability or the
                                    ' previous task's end, whichever is later, snapped to working
                                    ' time.
                                    If Taches(i).NumPred >= 0 Then
                                        date_deb_tache_init = DateTimeTools.GetMaxDate(date_deb_tache_init, Taches(Taches(i).NumPred).DateFin)
                                    End If
                                    date_deb_tache_init = Chrono.Calendrier_GetStartOfNextWorktime(date_deb_tache_init, NomCal)

                                    ' For a started task, ReleaseTim2 is reset to ReleaseTime and
                                    ' both are raised to the earliest start, so they are equal
                                    ' afterwards.
                                    If Taches(i).Commencer = True Then

                                        Taches(i).ReleaseTim2 = Taches(i).ReleaseTime

                                        If date_deb_tache_init > Taches(i).ReleaseTime Then
                                            Taches(i).ReleaseTime = date_deb_tache_init
                                        End If

                                        If date_deb_tache_init > Taches(i).ReleaseTim2 Then
                                            Taches(i).ReleaseTim2 = date_deb_tache_init
                                        End If

                                    End If

                                    ' For a locked task the reference is its original start
                                    ' instead of the computed earliest start.
                                    If Taches(i).Verrouillee = True Then
                                        date_deb_tache_init = Taches(i).DateDebutInit
                                    End If

                                    ' ReleaseTim2 and ReleaseTime may differ by up to three
                                    ' minutes. ReleaseTim2 at 10:00 with ReleaseTime at 10:02 goes
                                    ' to the else branch and is aligned. ReleaseTime at 10:05
                                    ' takes this branch, as does any reference start later than
                                    ' ReleaseTim2.
                                    If date_deb_tache_init > Taches(i).ReleaseTim2 OrElse Taches(i).ReleaseTim2.AddMinutes(3) < Taches(i).ReleaseTime Then

                                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                        ''' Fonction de détection des déplacements impossibles
                                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                                        flg = False
                                        ''''''''''''''''''''''''''''''''''''''''''''''''
                                        ''' * CORRECTION BUG 6075
                                        ''' Si une prédécesseur de la présente tache est situé à droite vers
                                        ''' cette dernière , il faut empêcher la déplanification liée à sa présente tache qui la précède
                                        ''' sinon on aura un cycle
                                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                        For Each numPred As Integer In Taches(i).Predecesseur

                                            ' flg is set when a predecessor with a positive index
                                            ' on the same resource currently starts after this
                                            ' task. Only then are the impossible moves collected
                                            ' and alerted.
                                            If numPred > 0 AndAlso Taches(numPred).Ressource = Taches(i).Ressource Then


                                                If Taches(numPred).DateDebut > Taches(i).DateDebut Then

                                                    flg = True

                                                End If

                                            End If

                                        Next

                                        If flg = True Then

                                            ' The helper returns the task rows involved. The
                                            ' non-overlap pass then runs on the key of this task's
                                            ' resource, with the caller's alert, history and
                                            ' manual flags and False as last argument.
                                            col_taches_err = f_IndusTache_CAP_DetecterDeplacementImpossible(Ressources, nbRes, Taches, nbTach, i, date_deb_tache_init)

                                            f_IndusTaches_NonChevauchement_ALL(Ressources(Taches(i).Ressource).Key, Nothing, p_Alertes, p_Histo, p_ActivationManuelle, False)

                                            ' Each returned row gets the cycle alert, a
                                            ' modification record marked for alerts and one entry
                                            ' in _colTachesCycle. A history entry is made only
                                            ' when the alert was actually added.
                                            For Each rowCurrentTask In col_taches_err
                                                If Ajoute_AlerteTache(rowCurrentTask, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Pred_Depl_Droit, 0, True, False) Then
                                                    oHistorique = New claAppHistorique
                                                    oHistorique.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alerte, _oAlertes.Dernier_Ajouter.Enregistrement)
                                                    ' An entry the history refuses is disposed at once.
                                                    If Historique.Ajouter_Element(oHistorique) = False Then oHistorique.Dispose() : oHistorique = Nothing
                                                End If

                                                cModif = New claModifTache(rowCurrentTask.ID_TACHE)
                                                cModif.ModifAlerte = True
                                                ColModifTache.Add(cModif)
                                                If _colTachesCycle.Contains(rowCurrentTask.ID_TACHE) = False Then _colTachesCycle.Add(rowCurrentTask.ID_TACHE)
                                            Next

                                            col_taches_err = Nothing

                                            ' Both release times are set to the reference start,
                                            ' which the start selection below then uses.
                                            Taches(i).ReleaseTim2 = date_deb_tache_init
                                            Taches(i).ReleaseTime = date_deb_tache_init
                                        End If


                                    Else

                                        ''''''''''''''''''''''''''''''''''''''''''''
                                        '' Correction erreur si incohérence des dates 
                                        ''''''''''''''''''''''''''''''''''''''''''''''''

                                        If Taches(i).ReleaseTim2 < Taches(i).ReleaseTime Then

                                            ' A gap of three minutes or less is treated as a
                                            ' rounding difference and closed.
                                            If Taches(i).ReleaseTim2.AddMinutes(3) >= Taches(i).ReleaseTime Then
                                                Taches(i).ReleaseTim2 = Taches(i).ReleaseTime
                                            End If
                                        End If

                                        ''''''''''''''''''''''''''''''''''''''''''''
                                        '' Fonction qui signale l'erreur 
                                        ''''''''''''''''''''''''''''''''''''''''''''

                                        Activer_AlerteTache(Taches(i).RowTache, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0, False, True)

                                    End If

                                    duree_precedence = 0

                                    ''''''''''''''''''''''''''''''''''''''''''
                                    ''  Modification de la date début de tache
                                    ''''''''''''''''''''''''''''''''''''''''''

                                    If Taches(i).Verrouillee = False AndAlso
                                        (type_calcul = Constantes.cTypeLimite.LimiteJour OrElse
                                         type_calcul = Constantes.cTypeLimite.LimiteSemaine) Then
                                        '' Limite date début tache >= (ReleaseTime_Limite)

                                        dateDeb = DateTimeTools.GetMaxDate(Taches(i).ReleaseTime_Limite, Taches(i).ReleaseTime)

                                    ElseIf Taches(i).Verrouillee = False AndAlso Taches(i).Commencer = False Then

                                        ' An unlocked, not-started task with neither alignment
                                        ' active takes the later of its release time and its
                                        ' original start.
                                        If SysRegistre.Mode_Calage_Droite = False And SysRegistre.Mode_Calage_Gauche = False Then

                                            If Taches(i).ReleaseTime > Taches(i).DateDebutInit Then
                                                dateDeb = Taches(i).ReleaseTime
                                            Else
                                                dateDeb = Taches(i).DateDebutInit
                                            End If

                                        Else
                                            ' With an alignment active, it takes the later of its
                                            ' release time and the reference start.
                                            dateDeb = DateTimeTools.GetMaxDate(Taches(i).ReleaseTime, date_deb_tache_init)

                                        End If

                                    Else
                                        ' Started and locked tasks outside the day and week modes
                                        ' keep their original start. Every case is then raised to
                                        ' the reference start below.
                                        dateDeb = Taches(i).DateDebutInit
                                    End If

                                    If duree_precedence > 0 Then
                                        dateDeb = Chrono.Calendrier_CalculerDateDebut(dateDeb, duree_precedence, NomCal)
                                    End If

                                    ''***Ajout de la contrainte de date début Max
                                    ''ATTENTION il faut que la date de début minimum soit < 'à la date de fin Max

                                    dateDeb = DateTimeTools.GetMaxDate(dateDeb, date_deb_tache_init)

                                    f_SupprimerSecondes(dateDeb)
                                    ' The start is snapped to working time and the end is counted
                                    ' in working time from it, with the task's current duration.
                                    dateDeb = Chrono.Calendrier_GetStartOfNextWorktime(dateDeb, NomCal)

                                    dateFin = Chrono.Calendrier_CalculerDateFin(dateDeb, Taches(i).Duree, NomCal)

                                    Taches(i).DateFin = dateFin
                                    Taches(i).DateDebut = dateDeb
                                    Taches(i).Duree = Taches(i).Duree + duree_precedence
                                    Taches(i).DateFin = dateFin

                                    ' When this task is the one the resource's deadline pointer
                                    ' designates, the pointer moves on, so later tasks without a
                                    ' due date are compared with the next deadline task.
                                    x = Ressources(j).NextDeadLine

                                    If x < Ressources(j).DeadLine.Length Then
                                        If Ressources(j).DeadLine(x) = i Then
                                            Ressources(j).NextDeadLine += 1
                                        End If
                                    End If
                                End If

                                ' Releases each successor. Its earliest start becomes this task's
                                ' end plus the link delay, counted in clock minutes for a
                                ' non-negative delay: an end at 16:00 with a delay of 30 gives
                                ' 16:30. In the day and week modes the result is not earlier than
                                ' the successor's window bound.
                                For ns = 0 To Taches(i).NbSuccesseurs - 1
                                    x = Taches(i).Successeur(ns)
                                    If Taches(i).DureeLienS(ns) >= 0 Then
                                        dateDeb = Taches(i).DateFin.AddMinutes(Taches(i).DureeLienS(ns))

                                        Select Case type_calcul

                                            Case Constantes.cTypeLimite.PasDeLimite
                                            Case Constantes.cTypeLimite.LimiteSemaine
                                                If dateDeb < Taches(x).ReleaseTime_Limite Then dateDeb = Taches(x).ReleaseTime_Limite
                                            Case Constantes.cTypeLimite.LimiteJour
                                                If dateDeb < Taches(x).ReleaseTime_Limite Then dateDeb = Taches(x).ReleaseTime_Limite
                                            Case Else

                                        End Select

                                    Else

                                        ''--------------------------- Calcul date debut successeurs d'une tache prédécesseur------------------''

                                        Call claAppChronoDP.HeureEte_ValideDateByRef(Taches(i).DateFin)

                                        ' A negative delay is applied through the task's calendar
                                        ' instead of clock minutes, after the end date is passed
                                        ' ByRef to HeureEte_ValideDateByRef.
                                        dateDeb = Chrono.Calendrier_AddDuration(Taches(i).DateFin, Taches(i).DureeLienS(ns), Taches(i).Calendar)

                                    End If

                                    ' A started successor keeps its release time. The others keep
                                    ' the latest of all their predecessors' contributions.
                                    If Taches(x).Commencer = False Then
                                        Taches(x).ReleaseTime = DateTimeTools.GetMaxDate(Taches(x).ReleaseTime, dateDeb)
                                    End If

                                    Taches(x).NbPred -= 1
                                    '' 17/04/2015 Correction bug N°1463
                                    If Taches(x).IdXgantt > 0 AndAlso Taches(x).NbPred = 0 AndAlso Taches(x).DispoMachine Then
                                        DateDispo(nt) = x
                                        nt = nt + 1
                                    End If

                                Next ns

                                '' 17/04/2015 Correction bug N°1463
                                If Taches(i).Position < Ressources(Taches(i).Ressource).NbTaches - 1 Then
                                    ' The next task in the resource order becomes
                                    ' machine-available. It is queued now if it has no pending
                                    ' predecessors. The check over the nt queued entries stops it
                                    ' being queued a second time, since the successor loop above
                                    ' may already have queued it.
                                    x = Ressources(Taches(i).Ressource).Ordo(Taches(i).Position + 1)
                                    ''Assigner tâche suivante à l'ordo
                                    Taches(x).DispoMachine = True

                                    If Taches(x).IdXgantt > 0 AndAlso Taches(x).NbPred = 0 Then
                                        If Array.IndexOf(DateDispo, x, 0, nt) < 0 Then
                                            DateDispo(nt) = x
                                            nt = nt + 1
                                        End If
                                    Else
                                        ' Not ready yet: if any predecessor on the same resource
                                        ' currently starts after this task, the task gets the
                                        ' cycle alert, with history only when the alert was added,
                                        ' and joins _colTachesCycle once.
                                        For Each p As Integer In Taches(x).Predecesseur

                                            If Taches(p).Ressource = Taches(x).Ressource Then
                                                If (Taches(p).DateDebut > Taches(x).DateDebut) Then
                                                    If Ajoute_AlerteTache(Taches(x).RowTache, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Pred_Depl_Droit, 0, True, False) Then
                                                        oHistoriquePosition = New claAppHistorique
                                                        oHistoriquePosition.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alerte, _oAlertes.Dernier_Ajouter.Enregistrement)
                                                        If Historique.Ajouter_Element(oHistoriquePosition) = False Then oHistoriquePosition.Dispose() : oHistoriquePosition = Nothing
                                                    End If
                                                    If _colTachesCycle.Contains(Taches(x).RowTache.ID_TACHE) = False Then _colTachesCycle.Add(Taches(x).RowTache.ID_TACHE)
                                                End If
                                            End If

                                        Next p
                                    End If

                                End If

                            Loop
                            ''**********************************************************************************************

                            If SysRegistre.Mode_Calage_Droite Then ''mode à droite

                                ' First backward sweep over the queue in reverse order, so every
                                ' task is handled after all its successors. Each predecessor's
                                ' DueDate is pulled to this task's DueDate minus its duration and
                                ' the link delay, in clock minutes: a DueDate of 18:00, a duration
                                ' of 120 and a delay of 30 give 15:30.
                                nj = nt - 1   '' nb de taches

                                Do While nj >= 0
                                    i = DateDispo(nj)   '' Id de la tache
                                    j = Taches(i).Ressource
                                    NomCal = Taches(i).Calendar
                                    nj = nj - 1

                                    For k = 0 To Taches(i).NbPredecesseurs - 1
                                        x = Taches(i).Predecesseur(k)
                                        '' Calcul de la date au plus tard de la tache et de ses prédécesseurs = DueDate
                                        date_limite_pred = Taches(i).DueDate.AddMinutes(-(Taches(i).Duree + Taches(i).DureeLienP(k)))  ''* DueDate

                                        If date_limite_pred < Taches(x).DueDate Then
                                            Taches(x).DueDate = date_limite_pred
                                        End If

                                    Next k

                                    If Taches(i).TestDeadLine = False Then

                                        ' The latest end starts as the later of the end and
                                        ' DueDate for tasks without a deadline, and as the
                                        ' deadline otherwise.
                                        Taches(i).dateFinPlusTard = DateTimeTools.GetMaxDate(Taches(i).DateFin, Taches(i).DueDate)

                                    Else
                                        ''****************************************
                                        ''   Comptage à droite
                                        ''****************************************
                                        Taches(i).dateFinPlusTard = Taches(i).DeadLine
                                    End If

                                Loop

                                ' Every resource's availability is reset to the window end. The
                                ' last task in each resource's order gets its latest end and
                                ' latest start from the later of its end and its DueDate.
                                For j = 0 To nbRes - 1 ''pour chaque ressource
                                    Ressources(j).DateDispo = date_aide_plan_fin  ''* end time

                                    If Ressources(j).NbTaches > 0 Then ''si au moins une tâche
                                        i = Ressources(j).Ordo(Ressources(j).NbTaches - 1)
                                        dateFin = DateTimeTools.GetMaxDate(Taches(i).DateFin, Taches(i).DueDate) ''* Date Fin plus tard

                                        ' When that date is exactly the configured end, the latest
                                        ' end stays the configured end but dateFin is moved back
                                        ' by one duration, so the latest start is computed one
                                        ' duration earlier still.
                                        If dateFin = SysRegistre.Date_Fin_Aide_Planification Then
                                            ''''''''''''''''''''''''''''''''''''''''''
                                            ''  Bug de la date des tâches non 
                                            ''  planifié avec le mode de calage 
                                            ''  à droite (1 mois)
                                            ''''''''''''''''''''''''''''''''''''''''''
                                            dateFin = Chrono.Calendrier_CalculerDateDebut(dateFin, Taches(i).Duree, Taches(i).Calendar)
                                            Taches(i).dateFinPlusTard = SysRegistre.Date_Fin_Aide_Planification
                                        Else
                                            Taches(i).dateFinPlusTard = dateFin
                                        End If

                                        ''Debut plus tard = La tâche n'est pas commencée, plus tard elle doit débuter à
                                        ''Fin plus tard - durée
                                        Taches(i).dateDebutPlusTard = Chrono.Calendrier_CalculerDateDebut(dateFin, Taches(i).Duree, Taches(i).Calendar)

                                    End If
                                Next j


                                ' Second backward sweep, again from the last released task to the
                                ' first, which moves unlocked, not-started tasks as late as
                                ' allowed.
                                nj = nt - 1

                                ''**********************************************  BOUCLE à droite :*****************************************
                                ''''''''''''''''''''''''''''''''''''''''
                                Do While nj >= 0
                                    i = DateDispo(nj)
                                    j = Taches(i).Ressource
                                    NomCal = Taches(i).Calendar
                                    nj = nj - 1

                                    If Taches(i).Verrouillee = False AndAlso Taches(i).Commencer = False Then

                                        '' Calcul la date la plus tard possible de la tâche, au plus tard une tâche doit être terminée 
                                        '' si elle bute sur un prédécesseur
                                        If Taches(i).TestDeadLine = False Then

                                            ' DueDate is lowered to the latest end, and in the day
                                            ' or week modes also to DueDate_Limite. The end
                                            ' becomes the later of the current end and that
                                            ' DueDate, so a task never ends before its
                                            ' forward-pass end. For example, an end of 10:00 with
                                            ' a DueDate of 15:00 gives 15:00, and with a DueDate
                                            ' of 09:00 the end stays 10:00.
                                            Taches(i).DueDate = DateTimeTools.GetMinDate(Taches(i).DueDate, Taches(i).dateFinPlusTard)

                                            Select Case type_calcul

                                                Case Constantes.cTypeLimite.LimiteSemaine
                                                    Taches(i).DueDate = DateTimeTools.GetMinDate(Taches(i).DueDate, Taches(i).DueDate_Limite)
                                                Case Constantes.cTypeLimite.LimiteJour
                                                    Taches(i).DueDate = DateTimeTools.GetMinDate(Taches(i).DueDate, Taches(i).DueDate_Limite)
                                                Case Constantes.cTypeLimite.PasDeLimite
                                                Case Else
                                            End Select

                                            Taches(i).DateFin = DateTimeTools.GetMaxDate(Taches(i).DateFin, Taches(i).DueDate)
                                            ' Both start fields are derived backwards from the new
                                            ' end in working time.
                                            Taches(i).DateDebut = Chrono.Calendrier_CalculerDateDebut(Taches(i).DateFin, Taches(i).Duree, NomCal)
                                            Taches(i).DateDebutTache = Chrono.Calendrier_CalculerDateDebut(Taches(i).DateFin, Taches(i).Duree, NomCal)
                                        Else

                                            ' Same rule for tasks with a deadline, where the
                                            ' deadline takes the place of the latest end.
                                            Taches(i).DueDate = DateTimeTools.GetMinDate(Taches(i).DueDate, Taches(i).DeadLine)

                                            Select Case type_calcul

                                                Case Constantes.cTypeLimite.LimiteSemaine
                                                    Taches(i).DueDate = DateTimeTools.GetMinDate(Taches(i).DueDate, Taches(i).DueDate_Limite)
                                                Case Constantes.cTypeLimite.LimiteJour
                                                    Taches(i).DueDate = DateTimeTools.GetMinDate(Taches(i).DueDate, Taches(i).DueDate_Limite)
                                                Case Constantes.cTypeLimite.PasDeLimite
                                                Case Else
                                            End Select

                                            Taches(i).DateFin = DateTimeTools.GetMaxDate(Taches(i).DateFin, Taches(i).DueDate)
                                            Taches(i).DateDebut = Chrono.Calendrier_CalculerDateDebut(Taches(i).DateFin, Taches(i).Duree, NomCal)
                                            Taches(i).DateDebutTache = Chrono.Calendrier_CalculerDateDebut(Taches(i).DateFin, Taches(i).Duree, NomCal)
                                        End If

                                    End If

                                    ''remplir la date la plus tard au
                                    ''plus tard des prédécesseurs 
                                    ''=> Date_fin_plus_tard(pred) = Date debut de la tache - délai préc.

                                    For k = 0 To Taches(i).NbPredecesseurs - 1

                                        ' Each predecessor's latest end is lowered to this task's
                                        ' start minus the link delay. A non-negative delay is
                                        ' counted in clock minutes and a negative one through the
                                        ' calendar.
                                        x = Taches(i).Predecesseur(k)

                                        If Taches(i).DureeLienP(k) >= 0 Then
                                            dateFin = Taches(i).DateDebutTache.AddMinutes(-Taches(i).DureeLienP(k))
                                        Else
                                            Call claAppChronoDP.HeureEte_ValideDateByRef(Taches(i).DateDebutTache)
                                            dateFin = Chrono.Calendrier_AddDuration(Taches(i).DateDebutTache, -Taches(i).DureeLienP(k), Taches(i).Calendar)
                                        End If

                                        '' Correction du 17-06-2015
                                        '' Forcer le calcul par jours ouvrés
                                        If Chrono.Calendrier_IsWorktime(dateFin, Taches(x).Calendar) = False Then
                                            ' A latest end that lands outside the predecessor's
                                            ' working time moves back to the previous interval
                                            ' border of the predecessor's calendar.
                                            dateFin = Chrono.Calendrier_GetPreviousIntervalBorder(dateFin, Taches(x).Calendar)
                                        End If

                                        Taches(x).dateFinPlusTard = DateTimeTools.GetMinDate(Taches(x).dateFinPlusTard, dateFin)

                                    Next

                                    ' The previous task on the resource must also end by this
                                    ' task's start, which keeps the resource order when tasks are
                                    ' pushed right.
                                    If Taches(i).Position > 0 Then
                                        x = Ressources(Taches(i).Ressource).Ordo(Taches(i).Position - 1)
                                        dateFin = DateTimeTools.GetMinDate(Taches(x).dateFinPlusTard, Taches(i).DateDebut)
                                        Taches(x).dateFinPlusTard = dateFin
                                    End If

                                Loop
                            End If

                            flag_calcul_complement = False

                        Loop While flag_calcul_complement

                    Catch ex As Exception
                        ' An exception in the scheduling passes is logged and shown with its
                        ' message. The function then returns 0 before any task object is updated.
                        _oBag.AjouterJournalEtTrace(_oBag.Local.GetText(My.Resources.Resources.ID_RES, "_#1688", "Aide à la planification -  Erreur lors de l'initialisation  : %/%1", New String() {ex.Message}), 0)
                        f_Afficher_Message_Erreur(_oBag.Local.GetText(My.Resources.Resources.ID_RES, "_#1688", "Aide à la planification -  Erreur lors de l'initialisation  : %/%1", New String() {ex.Message}))
                        Return 0
                    End Try

                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    ''' Fin de la boucle : for résource  - for tâche'
                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                    ''--------------------------------------------------------------
                    ''       Interface de mise à jour
                    ''--------------------------------------------------------------

                    If claGlobalInfo.ModeTrace Then
                        oWatch.Stop()
                        _oBag.AjouterJournalEtTrace("Aide à la planification -  Temps de traitement des tâches  : " + oWatch.Elapsed.ToString, 0)
                        oWatch.Start()
                    End If

                    Try

                        ' Writes the results back task by task, skipping entries without a data
                        ' row. Factory fills tache for the row's ID, and a first-modification
                        ' history entry is recorded before any change is made.
                        For i = 0 To nbTach - 1

                            rowCurrentTask = Taches(i).RowTache
                            If rowCurrentTask Is Nothing Then Continue For

                            Call claAppGestionTache.Factory(Me, rowCurrentTask.ID_TACHE, tache, True)

                            histo = New claAppHistorique
                            Call histo.Initialiser(eTypeActionModification.PremiereModif, eTypeElementModification.TacheMo, rowCurrentTask)
                            If Historique.Ajouter_Element(histo) = False Then histo.Dispose() : histo = Nothing

                            Modif_successeur = False

                            ' A changed start is applied and counts as a change. The end is
                            ' written separately only when the start did not change: for locked
                            ' tasks only when automatic calculation is on, and for unlocked tasks
                            ' through Change_Date_Fin.
                            If Taches(i).DateDebut <> Date.MinValue AndAlso Taches(i).DateDebutInit <> Taches(i).DateDebut Then
                                tache.Date_Debut_Tache = Taches(i).DateDebut

                                Modif_successeur = True
                            End If

                            ' A changed setup duration is written regardless of whether the dates
                            ' moved.
                            If Taches(i).DureeReglageInit <> Taches(i).DureeReglage Then
                                tache.Duree_Reglage_Prevue = Taches(i).DureeReglage
                            End If

                            If Modif_successeur = False Then

                                If Taches(i).DateFin <> Date.MinValue AndAlso Taches(i).DateFinInit <> Taches(i).DateFin Then

                                    If Taches(i).Verrouillee = True Then
                                        If tache.Calcul_Automatique = True Then
                                            tache.Date_Fin_Tache = Taches(i).DateFin
                                        End If
                                    Else
                                        tache.Change_Date_Fin(Taches(i).DateFin)
                                    End If

                                    Modif_successeur = True
                                End If
                            End If
                            Dim ind_err As Boolean = False
                            ' If the task object's duration differs from the computed one, its
                            ' setup and passage times are computed again.
                            If tache.Duree_Tache <> Taches(i).Duree Then
                                tache.Calcul_Temps_Reglage_Prevu(False, -1, 0L)
                                tache.Calcul_Temps_Passage_Prevue(False, -1D)
                            End If

                            ' Only changed tasks get a date modification record, alert
                            ' recalculation, a place in the later position pass, validation, a
                            ' save, and their record added to ColModifTache.
                            If Modif_successeur Then

                                NomCal = Taches(i).Calendar

                                cModif = New claModifTache(rowCurrentTask.ID_TACHE)
                                cModif.ModifDates = True

                                If ind_err = True Then
                                    cModif.ModifLignes = True
                                End If

                                ' A task marked for removal is taken out of the plan, gets an
                                ' information alert with history, and marks everything as
                                ' modified. It is added to both removal lists only if the per-run
                                ' list does not hold it yet.
                                If Taches(i).blnDeplanifier = True Then
                                    tache.Non_Planifier()
                                    tache.Alertes.Ajouter_Alerte(eFamille_Alerte.Calcul_Automatique, eClasse_Alerte.Information, eNumero_Alerte.Cal_Automatique_Tache_Deplanifiee, 0, tache.Date_Debut_Tache, tache.Date_Fin_Tache, False)

                                    oHistoriqueAlerte = New claAppHistorique
                                    oHistoriqueAlerte.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alerte, tache.Alertes.Dernier_Ajouter.Enregistrement)

                                    If Historique.Ajouter_Element(oHistoriqueAlerte) = False Then oHistoriqueAlerte.Dispose() : oHistoriqueAlerte = Nothing

                                    cModif.ModifierTout()

                                    ''---------------- dévellopé d'autres failles par le calcul de la tache en amont doit êre 
                                    ''---------------    stocké afin que la tache en amont ne soit plus recalculé une deuxième fois (Cycle)

                                    If _lstTachesDeplanifiees.Contains(tache.Identifiant) = False Then
                                        _lstTachesDeplanifiees.Add(tache.Identifiant)
                                        _lstTachesDeplanifieesFull.Add(tache.Identifiant)
                                    End If

                                End If

                                ' Each of the three alert recalculations may mark the record as
                                ' having alert changes. All three run, since each is a separate
                                ' If.
                                If tache.Calcul_Alertes_Position(True) Then
                                    cModif.ModifAlerte = True
                                End If

                                If tache.Calcul_Alertes(False) Then
                                    cModif.ModifAlerte = True
                                End If

                                If tache.Calcul_Alertes_Commencer_Terminer() Then
                                    cModif.ModifAlerte = True
                                End If

                                If _colTacheCalculAlertePosition.Contains(tache.Identifiant) = False Then
                                    _colTacheCalculAlertePosition.Add(tache.Identifiant)
                                End If

                                Call tache.Valider(-1)
                                tache.EnregistrerFull(True, True)
                                ColModifTache.Add(cModif)

                                ' With p_Histo set, the first-modification entry is offered to the
                                ' history again after saving. A refused entry is disposed.
                                If p_Histo = True Then
                                    If Historique.Ajouter_Element(histo) = False Then
                                        If Not histo Is Nothing Then histo.Dispose() : histo = Nothing
                                    End If
                                End If

                            End If

                            ' A task stays in _colTachesCycle only while no routing predecessor on
                            ' its resource starts before it. The first such predecessor found
                            ' removes it.
                            If _colTachesCycle.Contains(tache.Identifiant) Then

                                For Each idtache As Long In tache.getListeTachePrecedentesGamme
                                    Dim tachePred As claAppGestionTache = tache.getTache(idtache)

                                    If tachePred Is Nothing Then Continue For

                                    If tachePred.Code_Ressource = tache.Code_Ressource Then
                                        If tachePred.Date_Debut_Tache < tache.Date_Debut_Tache Then
                                            _colTachesCycle.Remove(tache.Identifiant)
                                        End If
                                    End If

                                Next

                            End If

                        Next

                    Catch ex As Exception
                        ' Errors during the updates are logged and shown. The position alert pass
                        ' and the removal report are then skipped and 0 is returned.
                        _oBag.AjouterJournalEtTrace(_oBag.Local.GetText(My.Resources.Resources.ID_RES, "_#1689", "Aide à la planification -  Erreur lors de la mise à jour des tâches  : %/%2", New String() {ex.Message}), 0)
                        f_Afficher_Message_Erreur(_oBag.Local.GetText(My.Resources.Resources.ID_RES, "_#1690", "Aide à la planification -  Erreur lors de la mise à jour tâches  : %/%1", New String() {ex.Message}))
                        Return 0
                    End Try

                    If claGlobalInfo.ModeTrace Then
                        oWatch.Stop()
                        _oBag.AjouterJournalEtTrace("Aide à la planification -  Temps de mise à jour  : " + oWatch.Elapsed.ToString, 0)
                        oWatch.Start()
                    End If

                    Dim tache_align As claAppGestionTache = Nothing
                    ' Position alerts are computed again for every collected task once the update
                    ' loop has saved all tasks. A task is saved again only when Valider returns
                    ' True.
                    For Each id_tache As Long In _colTacheCalculAlertePosition
                        If claAppGestionTache.Factory(Me, id_tache, tache_align, True) = True Then
                            tache_align.Calcul_Alertes_Position(False)
                            If tache_align.Valider(-1) = True Then
                                tache_align.EnregistrerFull(True, True)
                            End If
                        End If
                    Next

                    If claGlobalInfo.ModeTrace Then
                        oWatch.Stop()
                        _oBag.AjouterJournalEtTrace("Aide à la planification -  Mise à jour des alertes de position : " + oWatch.Elapsed.ToString, 0)
                        oWatch.Start()
                    End If

                    If claGlobalInfo.ModeTrace Then
                        oWatch.Stop()
                        _oBag.AjouterJournalEtTrace("Aide à la planification -  Fin de la procédure " + oWatch.Elapsed.ToString, 0)
                        oWatch.Start()
                    End If


                    ' The header text is added only for the first removed task found. Each task
                    ' then adds one line with its number, its external identifier in parentheses
                    ' when it has one, and its start as the short date pattern plus HH:mm.
                    Dim Flg_Evo_5128 As Boolean = False
                    Dim msgTacheDeplanifies As String = String.Empty

                    If _lstTachesDeplanifiees IsNot Nothing Then

                        For Each _id_tache As Long In _lstTachesDeplanifiees

                            If claAppGestionTache.Factory(Me, _id_tache, tache, True) = True Then

                                Dim histoDep As New claAppHistorique

                                If Flg_Evo_5128 = False Then
                                    Flg_Evo_5128 = True
                                    If Not String.IsNullOrWhiteSpace(msgTacheDeplanifies) Then
                                        msgTacheDeplanifies += Environment.NewLine
                                    End If
                                    msgTacheDeplanifies += _oBag.Local.GetText(My.Resources.Resources.ID_RES, "_#1568", "Des tâches ont été déplanifiées car elles chevauchaient une tâche commencée ou verrouillée :", New String() {})
                                    msgTacheDeplanifies += Environment.NewLine
                                End If

                                ' The removal alert is added here only when the registry option is
                                ' on, and history is recorded only when the alert was added.
                                If SysRegistre.Active_Alerte_Notification_Tache_Deplanifiee Then

                                    If tache.Alertes.Ajouter_Alerte(eFamille_Alerte.Calcul_Automatique, eClasse_Alerte.Information, eNumero_Alerte.Cal_Automatique_Tache_Deplanifiee, 0, tache.Date_Debut_Tache, tache.Date_Fin_Tache, False) Then

                                        histoDep.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alerte, tache.Alertes.Dernier_Ajouter.Enregistrement)

                                        If Historique.Ajouter_Element(histoDep) = False Then histoDep.Dispose() : histoDep = Nothing

                                    End If

                                End If

                                msgTacheDeplanifies += _oBag.Local.GetText(My.Resources.Resources.ID_RES, "_#0113", "Tâche", New String() {}) + " : #" + tache.Identifiant.ToString

                                ' A blank or whitespace external identifier is left out, and a
                                ' single space takes its place.
                                If Not String.IsNullOrWhiteSpace(tache.Identifiant_ERP) Then
                                    msgTacheDeplanifies += " ( ID ERP : " + tache.Identifiant_ERP.ToString + " ) "
                                Else
                                    msgTacheDeplanifies += " "
                                End If

                                msgTacheDeplanifies += _oBag.Local.GetText(My.Resources.Resources.ID_RES, "_#1281", "à", New String() {}) + " " + tache.Date_Debut_Tache.ToString(System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern + " HH':'mm") + Environment.NewLine

                            End If

                        Next

                        ' A non-empty message is shown once as information, and _blnAControler is
                        ' set.
                        If String.IsNullOrEmpty(msgTacheDeplanifies) = False Then
                            Dim message = String.Empty
                            Call f_Afficher_Message(message + Environment.NewLine + msgTacheDeplanifies, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            _blnAControler = True
                        End If
                    End If

                    ' The queue is released before returning.
                    DateDispo = Nothing

                    ' Every phase has completed at this point, and 0 is returned.
                    Return 0
                End If
            End If
        End If

    End Function

#End Region

#End Region

End Class
End Namespace
