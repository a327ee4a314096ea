' Removes overlaps between the tasks planned on one resource. It walks the tasks in start-date
' order and lets the f_IndusTaches_NonChevauchement_ helpers compute each task's dates from the
' resource's running end date (DateFin). A first pass fills the working arrays, treats finished,
' started, locked and other tasks in separate branches, recomputes setup times and saves every
' row. If any save reported a change, a second pass repeats the placement, up to ten rounds while
' _Decalage stays set. Tasks gathered in _lstTachesDeverrouillees and _lstTachesDeplanifiees are
' then reloaded, alerted and saved, pending history in _tabHistoModifNCT is flushed, and one
' summary message is shown.
Option Strict Off
Option Explicit On

Imports My.Resources.Resources
Imports CalreVo.Kernel

Namespace ObvaLio.AppLayer

    Partial Public Class claAppPlanning
        Inherits claAppRoot


        ''' <summary>
        ''' Procédure de non chevauchement des tâches ET anticipation
        ''' </summary>
        Private Function f_IndusTaches_NonChevauchement_ALL(p_RessourceID As String,
                                                          ByRef p_tacheRef As dsTache1.TACHERow,
                                                          p_Alertes As Boolean,
                                                          p_Histo As Boolean,
                                                          p_ActivationManuelle As Boolean,
                                                          Optional p_verifLock As Boolean = False) As Integer

            Dim l_Tache As Integer
            Dim l_Ressource As TYPE_SURRESSOURCE
            Dim l_SurTaches() As TYPE_SURTACHE
            Dim l_Taches() As dsTache1.TACHERow
            Dim l_RessourceRow As dsRessource0.RESSOURCERow
            Dim l_NbTaches As Integer
            Dim l_objAppGestionTache As claAppGestionTache = Nothing
            Dim l_NumTache As Integer
            Dim l_TacheCourante As Integer
            ' Ordo position of the first task whose save call reported a change, or -1 while
            ' nothing has changed. A value above -1 after the first pass is what starts the second
            ' pass.
            Dim l_intNumTacheModifiee As Integer = -1

            Dim l_datPlanifDebut As Date
            Dim l_datAnciennePlaniDebutVarie1 As Date
            Dim l_datAnciennePlaniDebutVarie2 As Date

            Dim l_datPlanifFin As Date
            Dim l_intNumPred As Integer = -1

            Dim l_strFiltre As String
            Dim l_Calendrier As String
            ' Indexes of the tasks already saved as modified, in the order they were recorded.
            ' Every slot is set to -1 first, so used slots can be told apart from free ones.
            ' f_IndusTaches_NonChevauchement_MAJ_Alertes reads this array, and the second pass
            ' reads it to force a setup-time recalculation.
            Dim l_tabTachesModifiees() As Integer
            Dim l_strMessageAlerteModifErrone As String
            Dim l_TabTachesModifieesIndex As Integer = 0

            ' Both lists start empty on each run. They are only read after the passes, so anything
            ' in them was added by the helpers called during this run.
            _lstTachesDeverrouillees = New List(Of Long)
            _lstTachesDeplanifiees = New List(Of Long)

            ' Last task index appended to l_tabTachesModifiees, which gives a cheap guard against
            ' appending the same task twice in a row.
            Dim l_intDernTacheModifiDansTab As Integer = -1

            'Chronometres Total
            Dim crTotal As Stopwatch = Nothing
            Dim crCalculs As Stopwatch = Nothing
            Dim crMisesAJour As Stopwatch = Nothing
            ' The stopwatches exist only in trace mode. Every later Stop/Start/Reset on them is
            ' likewise guarded by ModeTrace, so outside trace mode they stay Nothing and are never
            ' touched.
            If ModeTrace Then
                crTotal = New Stopwatch()
                crCalculs = New Stopwatch()
                crMisesAJour = New Stopwatch()
                _oBag.AjouterJournalEtTrace("Non chevauchement - Début de la procédure pour la ressource : " + p_RessourceID, 0)
            End If
            ' Shared flag, cleared before the helpers run so an earlier call cannot leak its value
            ' into this one.
            _blnTacheDeplanifier = False
            l_NbTaches = Collection_Taches.Count
            ' VB ReDim takes an upper bound, so each array gets l_NbTaches + 1 slots. The loop
            ' below sets only indexes 0 to l_NbTaches - 1 to -1, so the extra last slot keeps the
            ' Integer default 0.
            ReDim l_tabTachesModifiees(l_NbTaches)
            ReDim l_Ressource.Ordo(l_NbTaches)
            ReDim l_Ressource.DeadLine(l_NbTaches)
            For l_tmp As Integer = 0 To l_NbTaches - 1
                l_tabTachesModifiees(l_tmp) = -1
            Next

            l_Ressource.NbTaches = 0
            ReDim l_SurTaches(l_NbTaches)

            l_strMessageAlerteModifErrone = String.Empty

            ' A " [*]" suffix selects a different mode. The code is looked up without the suffix
            ' and scheduled on "BaseCalendar" instead of the resource's own calendar. For example,
            ' "M01 [*]" looks up "M01".
            If p_RessourceID.EndsWith(" [*]") Then
                l_RessourceRow = dsRessource.RESSOURCE.FindByCOD_RESSOURCE(p_RessourceID.Replace(" [*]", ""))
                l_Calendrier = "BaseCalendar"
            Else
                l_RessourceRow = dsRessource.RESSOURCE.FindByCOD_RESSOURCE(p_RessourceID)
                l_Calendrier = l_RessourceRow.COD_CALENDRIER
            End If
            l_Ressource.strCode = l_RessourceRow.COD_RESSOURCE
            l_Ressource.strLibelle = l_RessourceRow.LIB_RESSOURCE
            l_Ressource.Calendar = l_Calendrier

            ' Without a reference task the planning start falls back to DateTime.MinValue, and it
            ' also seeds l_datAnciennePlaniDebutVarie1 below.
            If p_tacheRef IsNot Nothing Then
                l_datPlanifDebut = p_tacheRef.DATE_DEBUT_TACHE
            Else
                l_datPlanifDebut = DateTime.MinValue
            End If
            l_datAnciennePlaniDebutVarie1 = l_datPlanifDebut

            l_Ressource.NbTaches = 0
            ' -------------------------------- On sélectionne toutes les taches sur la machine  ------------------------------   

            If (p_RessourceID.EndsWith(" [*]")) Then
                ' Filter on the resource code. With the " [*]" suffix it keeps rows whose
                ' FLAG_TACHE_A_PLANIFIER is 1; without it, rows where that flag is 0. The code is
                ' passed through SqlTools.PrepareString before it goes into the DataTable
                ' expression.
                l_strFiltre = dsTache.TACHE.COD_RESSOURCEColumn.ColumnName
                l_strFiltre = l_strFiltre + " = " + SqlTools.PrepareString(p_RessourceID.Remove(p_RessourceID.Length - " [*]".Length()), True) + " "
                l_strFiltre = l_strFiltre + " AND " + dsTache.TACHE.FLAG_TACHE_A_PLANIFIERColumn.ColumnName + " = 1 "
            Else
                l_strFiltre = dsTache.TACHE.COD_RESSOURCEColumn.ColumnName
                l_strFiltre = l_strFiltre + " = " + SqlTools.PrepareString(p_RessourceID, True) + " "
                l_strFiltre = l_strFiltre + " AND " + dsTache.TACHE.FLAG_TACHE_A_PLANIFIERColumn.ColumnName + " = 0 "

            End If
            ' Date de debut de planification
            Dim l_datDebutPlanif As DateTime = DateTime.MinValue

            ' In planning-help mode the lower bound of the window is combined with
            ' Date_Debut_Aide_Planification and the reference task's start.
            If Mode_Aide_Planification Then
                l_datDebutPlanif = DateTimeTools.GetMinDate(Date_Debut_Aide_Planification,
                                                            l_datAnciennePlaniDebutVarie1)
            End If

            ' Not-started tasks across the whole table, sorted by DATE_DEBUT_TACHE ascending, so
            ' element 0 carries the earliest start. That start is folded into the lower bound
            ' below; both branches make the same call.
            Dim l_tabTachesBidonHisto() As dsTache1.TACHERow = dsTache.TACHE.Select(dsTache.TACHE.FLAG_TACHE_COMMENCEEColumn.ColumnName + " = 0", dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName, DataViewRowState.CurrentRows)
            If l_tabTachesBidonHisto.Length > 0 Then
                If Mode_Aide_Planification Then
                    l_datDebutPlanif = DateTimeTools.GetMinDate(l_datDebutPlanif,
                                                                l_tabTachesBidonHisto(0).DATE_DEBUT_TACHE)
                Else
                    l_datDebutPlanif = DateTimeTools.GetMinDate(l_datDebutPlanif,
                                                               l_tabTachesBidonHisto(0).DATE_DEBUT_TACHE)
                End If
            End If

            ' Only tasks ending at or after the computed lower bound are kept. This filter is
            ' reused, and sometimes narrowed further, in every round of the second pass.
            l_strFiltre = l_strFiltre + " AND " + dsTache.TACHE.DATE_FIN_TACHEColumn.ColumnName + " >= " + SqlTools.PrepareDateTime(l_datDebutPlanif)

            ' Sorting by DATE_DEBUT_TACHE gives the left-to-right order that both placement loops
            ' rely on.
            l_Taches = dsTache.TACHE.Select(l_strFiltre, dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName, DataViewRowState.CurrentRows)

            ' The arrays are resized to the number of selected rows (plus the extra ReDim slot),
            ' replacing the earlier sizing based on the whole task collection.
            ReDim l_Ressource.Ordo(l_Taches.Length())
            ReDim l_SurTaches(l_Taches.Length())
            ReDim l_Ressource.DeadLine(l_Taches.Length())
            ReDim l_Ressource.Ended(l_Taches.Length())
            ReDim l_Ressource.Started(l_Taches.Length())

            'Chacune des taches de la machine

            Chaine = New List(Of ChaineTache)

            ' The helper fills l_Ressource (Ordo, NbTaches and related counters) and l_SurTaches
            ' from the selected rows, then returns the date used as the resource's starting end
            ' date.
            l_datPlanifDebut = f_IndusTaches_NonChevauchement_Remplit_Tableau_Taches(l_Ressource,
                                                             l_Taches,
                                                             l_SurTaches,
                                                             p_Histo,
                                                             l_datPlanifDebut)

            ' With no task to place, nothing is saved, no message is shown and the lists stay
            ' empty.
            If l_Ressource.NbTaches = 0 Then
                Return 0
            Else
                'Controle si la tache est  verrouillee
                f_IndusTaches_NonChevauchement_Controle_Taches_Verrouillees(l_Ressource,
                                                                            l_SurTaches,
                                                                            p_verifLock)

                'Mise à jour des tableaux spéciaux de la ressource pour les Terminées/DeadLine/Commencées (Ended/DeadLine/Started)
                f_IndusTaches_NonChevauchement_Remplit_Tableaux_Speciaux(l_Ressource,
                                                                 l_SurTaches)

                ' DateFin is the running end of the resource. Each branch below reads it as the
                ' earliest free instant and replaces it with the end of the task just placed.
                l_Ressource.DateFin = l_datPlanifDebut

                l_Ressource.NumDeadLine = 0
                l_Ressource.NumEnded = 0
                l_Ressource.NumStarted = 0

                ' These flags are read by the helpers. _blnPasseDeux tells them this is the first
                ' pass, and _Decalage is raised by them when a shift needs another round.
                _blnPasseDeux = False
                _Decalage = False

                If ModeTrace Then
                    crTotal.Stop()
                    _oBag.AjouterJournalEtTrace("Non chevauchement - Chargement des objets " + crTotal.Elapsed.ToString(), 0)
                    crTotal.Start()
                End If

                ' -------------------------------- On place les taches au plus tot =========================================			
                ' ----  Le tableau des taches est trié par ordre croissant de date de début : la première tache est la plus à gauche
                For l_TacheCourante = 0 To l_Ressource.NbTaches - 1

                    ' Ordo maps a position in start-date order to an index in l_SurTaches, so
                    ' l_TacheCourante is a rank and l_NumTache is a task slot.
                    l_NumTache = l_Ressource.Ordo(l_TacheCourante)
                    ' Fast path, tried only while no helper has raised _Decalage. It leaves a task
                    ' where it is when it already fits between its neighbours.
                    If Not _Decalage AndAlso l_Ressource.Ordo.Length > (l_TacheCourante + 1) Then
                        Dim l_TacheSuivante As Integer = l_Ressource.Ordo(l_TacheCourante + 1)
                        ' The task keeps its place when four things hold: it is first or starts at
                        ' or after the previous task's end, the next task starts at or after its
                        ' end, and both the next start and its own end fall in working time on the
                        ' resource calendar.
                        If (l_TacheCourante <= 0 OrElse CDate(l_SurTaches(l_Ressource.Ordo(l_TacheCourante - 1)).DateFin) <= CDate(l_SurTaches(l_NumTache).DateDebut)) _
                                 AndAlso CDate(l_SurTaches(l_TacheSuivante).DateDebut) >= CDate(l_SurTaches(l_NumTache).DateFin) _
                                 AndAlso Chrono.Calendrier_IsWorktime(l_SurTaches(l_TacheSuivante).DateDebut, l_Ressource.Calendar) _
                                 AndAlso Chrono.Calendrier_IsWorktime(l_SurTaches(l_NumTache).DateFin, l_Ressource.Calendar) Then
                            ' Starts carrying seconds are rounded up to the next whole minute. For
                            ' example, 08:15:30 loses 30 s to become 08:15:00, then gains a minute
                            ' to become 08:16:00.
                            If CDate(l_SurTaches(l_NumTache).DateDebut).Second() > 0 Then
                                If l_SurTaches(l_NumTache).DureeMontageInit > 0 Then
                                    l_SurTaches(l_NumTache).DateDebut = CDate(l_SurTaches(l_NumTache).DateDebut).AddSeconds(-1 * (CDate(l_SurTaches(l_NumTache).DateDebut)).Second).AddMinutes(1)

                                    ' When DureeMontageInit is positive, the end is computed from
                                    ' the rounded start over Duree minus DureeMontageInit, on the
                                    ' task's own calendar.
                                    l_SurTaches(l_NumTache).DateFin = Chrono.Calendrier_CalculerDateFin(l_SurTaches(l_NumTache).DateDebut, l_SurTaches(l_NumTache).Duree - l_SurTaches(l_NumTache).DureeMontageInit, l_SurTaches(l_NumTache).Calendar)
                                    ' The change is saved at once. A True result marks the task as
                                    ' modified, so it joins l_tabTachesModifiees and can trigger
                                    ' the second pass.
                                    If f_IndusTaches_NonChevauchement_Mise_A_Jour_Enregistrement(l_Ressource,
                                                                               l_SurTaches,
                                                                               l_NumTache,
                                                                               p_verifLock,
                                                                               p_Alertes) Then
                                        If l_intNumTacheModifiee = -1 Then
                                            l_intNumTacheModifiee = l_TacheCourante
                                        End If
                                        ' FirstOrDefault gives the Integer default 0 when no slot
                                        ' holds l_NumTache, so this test appends a task only when
                                        ' that search returns 0 and the task is not the one
                                        ' appended last.
                                        If l_NumTache <> l_intDernTacheModifiDansTab AndAlso
                                            l_tabTachesModifiees.FirstOrDefault(Function(x As Integer) x = l_NumTache) = 0 Then
                                            l_intDernTacheModifiDansTab = l_NumTache
                                            l_tabTachesModifiees(l_TabTachesModifieesIndex) = l_NumTache
                                            l_TabTachesModifieesIndex = l_TabTachesModifieesIndex + 1
                                        End If
                                    End If
                                Else
                                    ' Without an initial setup duration, the start is rounded the
                                    ' same way and the full Duree is rescheduled. This branch does
                                    ' not call the save method.
                                    l_SurTaches(l_NumTache).DateDebut = CDate(l_SurTaches(l_NumTache).DateDebut).AddSeconds(-1 * (CDate(l_SurTaches(l_NumTache).DateDebut)).Second()).AddMinutes(1)
                                    l_SurTaches(l_NumTache).DateFin = Chrono.Calendrier_CalculerDateFin(l_SurTaches(l_NumTache).DateDebut, l_SurTaches(l_NumTache).Duree, l_SurTaches(l_NumTache).Calendar)
                                End If
                            End If

                            ' The resource end moves to this task's end, and the loop goes on to
                            ' the next task without running any helper.
                            l_Ressource.DateFin = l_SurTaches(l_NumTache).DateFin

                            Continue For
                        End If
                        If ModeTrace Then
                            crTotal.Stop()
                            _oBag.AjouterJournalEtTrace("Non chevauchement - Positionnement à la première tache " + crTotal.Elapsed.ToString(), 0)
                            crTotal.Start()
                        End If
                    End If

                    ' The predecessor is kept so the code can tell afterwards whether the
                    ' placement helpers changed it. A change forces a setup-time recalculation.
                    l_intNumPred = l_SurTaches(l_NumTache).NumPred

                    ' Same minute rounding as the fast path, using the full Duree on the task's
                    ' calendar.
                    If CDate(l_SurTaches(l_NumTache).DateDebut).Second() > 0 Then
                        l_SurTaches(l_NumTache).DateDebut = CDate(l_SurTaches(l_NumTache).DateDebut).AddSeconds(-1 * (CDate(l_SurTaches(l_NumTache).DateDebut)).Second()).AddMinutes(1)
                        l_SurTaches(l_NumTache).DateFin = Chrono.Calendrier_CalculerDateFin(l_SurTaches(l_NumTache).DateDebut, l_SurTaches(l_NumTache).Duree, l_SurTaches(l_NumTache).Calendar)
                    End If

                    If l_SurTaches(l_NumTache).Terminer Then

                        ' For a finished task, DateFin is pulled back to the task's start if it
                        ' ran past it, the helper places the task, and the result is then raised
                        ' again to the saved end. That way the resource end never moves backward
                        ' because of a finished task.
                        l_datAnciennePlaniDebutVarie1 = l_Ressource.DateFin
                        If l_Ressource.DateFin > l_SurTaches(l_NumTache).DateDebut Then
                            l_Ressource.DateFin = l_SurTaches(l_NumTache).DateDebut
                        End If

                        l_Ressource.DateFin = f_IndusTaches_NonChevauchement_Traitement_TT(l_Ressource,
                                                  l_SurTaches,
                                                  l_NumTache)

                        ' The end of the last finished task is kept on the resource as
                        ' dteFinTerminee.
                        l_Ressource.dteFinTerminee = l_Ressource.DateFin

                        l_Ressource.DateFin = DateTimeTools.GetMaxDate(l_Ressource.DateFin, l_datAnciennePlaniDebutVarie1)

                    ElseIf l_SurTaches(l_NumTache).Commencer Then
                        ' Started tasks follow the same save, clamp, place and take-the-later
                        ' pattern through _Traitement_TC, and their end is kept as
                        ' dteFinCommencee.
                        l_datAnciennePlaniDebutVarie2 = l_Ressource.DateFin
                        If l_Ressource.DateFin > l_SurTaches(l_NumTache).DateDebut Then
                            l_Ressource.DateFin = l_SurTaches(l_NumTache).DateDebut
                        End If

                        l_Ressource.DateFin = f_IndusTaches_NonChevauchement_Traitement_TC(l_Ressource,
                                                     l_SurTaches,
                                                     l_NumTache)


                        l_Ressource.dteFinCommencee = l_Ressource.DateFin

                        l_Ressource.DateFin = DateTimeTools.GetMaxDate(l_Ressource.DateFin, l_datAnciennePlaniDebutVarie2)
                    ElseIf l_SurTaches(l_NumTache).Verrouillee Then

                        ' A locked task starting before the end of the previous locked task is
                        ' flagged with blnAlerte. The second pass reads this flag to choose its
                        ' branch.
                        If CDate(l_SurTaches(l_NumTache).DateDebut) < CDate(l_Ressource.dteFinVerrouillee) Then
                            l_SurTaches(l_NumTache).blnAlerte = True
                        End If

                        ' The _Traitement_TV result comes back typed loosely, and CDate converts
                        ' it before it becomes the resource end.
                        l_Ressource.DateFin = CDate(f_IndusTaches_NonChevauchement_Traitement_TV(l_Ressource,
                                                     l_SurTaches,
                                                     l_NumTache))

                        ' Looks up this task's position in the resource's DeadLine list and stores
                        ' it in NumDeadLine. If the task is not in that list, NumDeadLine keeps
                        ' its earlier value.
                        For l_Tache = 0 To l_Ressource.NbDeadLines - 1
                            If l_Ressource.DeadLine(l_Tache) = l_NumTache Then
                                l_Ressource.NumDeadLine = l_Tache
                                Exit For
                            End If
                        Next

                        ' When f_Controle_Tache_Verrouillee_Suivante returns True, the locked task
                        ' is re-placed like an ordinary one and marked both to be unplanned and to
                        ' be unlocked.
                        If f_Controle_Tache_Verrouillee_Suivante(l_Ressource, l_SurTaches, l_NumTache) Then
                            l_Ressource.DateFin = f_IndusTaches_NonChevauchement_Traitement_TNC(l_Ressource,
                                                                                                l_SurTaches,
                                                                                                l_NumTache)
                            l_SurTaches(l_NumTache).blnDeplanifier = True
                            l_SurTaches(l_NumTache).blnDeverrouiller = True

                        End If
                        ' dteFinVerrouillee is updated after either outcome, so the overlap test
                        ' above always compares against the latest locked task placed.
                        l_Ressource.dteFinVerrouillee = l_Ressource.DateFin
                    Else
                        ' Tasks that are neither finished, started nor locked are placed by
                        ' _Traitement_TNC starting from the current resource end.
                        l_Ressource.DateFin = f_IndusTaches_NonChevauchement_Traitement_TNC(l_Ressource,
                                                                                                l_SurTaches,
                                                                                                l_NumTache)
                    End If

                    ' Il ne faut pas que numpred puisse pointer sur une même tache
                    ' Cela crée une boucle infinie sur la boucle de calcul de reglage
                    If l_SurTaches(l_NumTache).NumPred = l_NumTache Then
                        l_SurTaches(l_NumTache).NumPred = -1
                    End If

                    ' ---------------------------------------- CALCUL DU TEMPS DE REGLAGE ------------------------------------------
                    If ModeTrace Then
                        crMisesAJour.Start()
                    End If

                    ' Every task that reaches this point is saved, whether or not a branch moved
                    ' it. A True result is recorded the same way as in the fast path.
                    If f_IndusTaches_NonChevauchement_Mise_A_Jour_Enregistrement(l_Ressource,
                                                                               l_SurTaches,
                                                                               l_NumTache,
                                                                               p_verifLock,
                                                                               p_Alertes) Then
                        If l_intNumTacheModifiee = -1 Then
                            l_intNumTacheModifiee = l_TacheCourante
                        End If
                        If l_NumTache <> l_intDernTacheModifiDansTab AndAlso
                            l_tabTachesModifiees.FirstOrDefault(Function(x As Integer) x = l_NumTache) = 0 Then
                            l_intDernTacheModifiDansTab = l_NumTache
                            l_tabTachesModifiees(l_TabTachesModifieesIndex) = l_NumTache
                            l_TabTachesModifieesIndex = l_TabTachesModifieesIndex + 1
                        End If
                    End If


                    If ModeTrace Then

                        crMisesAJour.Stop()
                    End If

                    ' The setup time is recalculated when the predecessor changed, when the task
                    ' was marked to be unplanned, or always outside planning-help mode.
                    If l_intNumPred <> l_SurTaches(l_NumTache).NumPred OrElse
                        l_SurTaches(l_NumTache).blnDeplanifier OrElse
                        Not Mode_Aide_Planification Then

                        If ModeTrace Then
                            crCalculs.Start()
                        End If

                        ' A True result means the setup duration changed, so the end is recomputed
                        ' from the current start and Duree on the resource calendar. That new end
                        ' becomes the resource end as well.
                        If f_Calcul_Temps_Reglage_Methode_Calcul(l_SurTaches, l_NumTache) Then

                            l_datPlanifFin = Chrono.Calendrier_CalculerDateFin(l_SurTaches(l_NumTache).DateDebut,
                                                                                           l_SurTaches(l_NumTache).Duree,
                                                                                           l_Ressource.Calendar)
                            l_SurTaches(l_NumTache).DateFin = l_datPlanifFin
                            l_Ressource.DateFin = l_datPlanifFin

                        End If
                        If ModeTrace Then
                            crCalculs.Stop()
                        End If
                    End If

                Next l_TacheCourante

                ' On effectue une seconde boucle globale si des tâches ont été modifiées
                If ModeTrace Then
                    crTotal.Stop()
                    _oBag.AjouterJournalEtTrace("Non chevauchement - Première boucle " & crTotal.Elapsed.ToString(), 0)
                    _oBag.AjouterJournalEtTrace("Non chevauchement - Dont temps de mise à jour  " & crMisesAJour.Elapsed.ToString(), 0)
                    _oBag.AjouterJournalEtTrace("Non chevauchement - Dont temps de calculs " & crCalculs.Elapsed.ToString(), 0)
                    crTotal.Start()
                End If
                ' Alerts are refreshed once after the first pass from the list of modified tasks,
                ' and again after the second pass.
                f_IndusTaches_NonChevauchement_MAJ_Alertes(l_SurTaches,
                                                          l_Ressource,
                                                          l_tabTachesModifiees,
                                                          p_Alertes)

                If ModeTrace Then
                    crTotal.Stop()
                    _oBag.AjouterJournalEtTrace("Non chevauchement - Mise à jour des alertes " + crTotal.Elapsed.ToString(), 0)
                    crTotal.Start()
                    crCalculs.Reset()
                    crMisesAJour.Reset()
                End If

                ' l_intCptDecalages counts the second-pass rounds. l_datModMini stays
                ' DateTime.MinValue unless it is set when the first change is recorded inside the
                ' loop.
                Dim l_intCptDecalages As Integer = 0
                Dim l_datModMini As DateTime = DateTime.MinValue
                If l_intNumTacheModifiee > -1 Then
                    ' Each round runs at least once. It repeats only while a helper raises
                    ' _Decalage, and l_intCptDecalages caps it at 10 rounds.
                    Do
                        l_intCptDecalages += 1
                        _Decalage = False

                        ' Counters are zeroed and the arrays resized to the full task count,
                        ' because the fill helper rebuilds them from the newly selected rows.
                        l_Ressource.NbTaches = 0
                        l_Ressource.NbEnded = 0
                        l_Ressource.NbDeadLines = 0
                        l_Ressource.NbStarted = 0
                        ReDim l_Ressource.Ordo(l_NbTaches)
                        ReDim l_Ressource.DeadLine(l_NbTaches)
                        ReDim l_Ressource.Started(l_NbTaches)
                        ReDim l_Ressource.Ended(l_NbTaches)

                        ' -------------------------------- On sélectionne toutes les taches sur la machine  ------------------------------   
                        If l_intCptDecalages = 0 Then
                            l_Taches = dsTache.TACHE.Select(l_strFiltre, dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName, DataViewRowState.CurrentRows)
                        Else
                            ' The shared filter is narrowed to tasks starting at or after
                            ' l_datModMini, formatted through SqlTools.PrepareDate.
                            Dim l_strFiltreDecalage As String = l_strFiltre
                            l_strFiltreDecalage = l_strFiltreDecalage + " AND " + dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName + " >=  " + SqlTools.PrepareDate(l_datModMini)
                            l_Taches = dsTache.TACHE.Select(l_strFiltreDecalage, dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName, DataViewRowState.CurrentRows)
                        End If

                        ' The planning start returned by the previous fill call is fed back in,
                        ' and the helper returns the new value.
                        l_datPlanifDebut = f_IndusTaches_NonChevauchement_Remplit_Tableau_Taches(l_Ressource,
                                                                 l_Taches,
                                                                 l_SurTaches,
                                                                 p_Histo,
                                                                 l_datPlanifDebut)
                        ' If the narrowed selection is empty, the method ends at once. Unlocked or
                        ' unplanned tasks collected so far are then not processed, and no message
                        ' is shown.
                        If l_Ressource.NbTaches = 0 Then
                            Return 0
                        End If

                        'Controle si la tache est  verrouillee
                        f_IndusTaches_NonChevauchement_Controle_Taches_Verrouillees(l_Ressource,
                                                                                    l_SurTaches,
                                                                                    p_verifLock)

                        'Mise à jour des tableaux spéciaux de la ressource pour les Terminées/DeadLine/Commencées (Ended/DeadLine/Started)
                        f_IndusTaches_NonChevauchement_Remplit_Tableaux_Speciaux(l_Ressource,
                                                                         l_SurTaches)

                        ' The second pass clears the unlock flag and every per-category end date,
                        ' so finished, started and locked tasks are measured from scratch in each
                        ' round.
                        _blnTachedeverrouillee = False
                        l_Ressource.DateFin = l_datPlanifDebut

                        l_Ressource.NumDeadLine = 0
                        l_Ressource.NumEnded = 0
                        l_Ressource.NumStarted = 0
                        l_Ressource.dteFinTerminee = DateTime.MinValue
                        l_Ressource.dteFinCommencee = DateTime.MinValue
                        l_Ressource.dteFinVerrouillee = DateTime.MinValue

                        ' Helpers can read _blnPasseDeux to tell the second pass from the first.
                        _blnPasseDeux = True

                        ' -------------------------------- On place les taches au plus tot =========================================
                        ' ------------- Le tableau des taches est trié par ordre croissant de date de début

                        For l_TacheCourante = 0 To l_Ressource.NbTaches - 1
                            l_NumTache = l_Ressource.Ordo(l_TacheCourante)

                            ' The second-pass fast path is looser. It checks only that the next
                            ' task starts at or after this task's end, and does no working-time or
                            ' previous-task test.
                            If Not _Decalage AndAlso l_Ressource.Ordo.Length > (l_TacheCourante + 1) Then
                                Dim l_TacheSuivante As Integer = l_Ressource.Ordo(l_TacheCourante + 1)
                                If CDate(l_SurTaches(l_TacheSuivante).DateDebut) >= CDate(l_SurTaches(l_NumTache).DateFin) Then

                                    l_Ressource.DateFin = l_SurTaches(l_NumTache).DateFin
                                    Continue For

                                End If
                            End If

                            l_intNumPred = l_SurTaches(l_NumTache).NumPred

                            ' Same minute rounding as in the first pass, with the end rescheduled
                            ' on the task's calendar.
                            If CDate(l_SurTaches(l_NumTache).DateDebut).Second() > 0 Then
                                l_SurTaches(l_NumTache).DateDebut = CDate(l_SurTaches(l_NumTache).DateDebut).AddSeconds(-1 * (CDate(l_SurTaches(l_NumTache).DateDebut)).Second()).AddMinutes(1)
                                l_SurTaches(l_NumTache).DateFin = Chrono.Calendrier_CalculerDateFin(l_SurTaches(l_NumTache).DateDebut, l_SurTaches(l_NumTache).Duree, l_SurTaches(l_NumTache).Calendar)
                            End If

                            ' ---------------------- Cas des Taches Terminées----------------------------
                            If l_SurTaches(l_NumTache).Terminer Then
                                ' Unlike the first pass, the result of _Traitement_TT is taken as
                                ' is, with no clamp and no comparison to the earlier resource end.
                                l_Ressource.DateFin = f_IndusTaches_NonChevauchement_Traitement_TT(l_Ressource,
                                                          l_SurTaches,
                                                          l_NumTache)
                                l_Ressource.dteFinTerminee = l_Ressource.DateFin

                                ' ---------------------- Cas des Taches Commencées-----------------------            
                            ElseIf l_SurTaches(l_NumTache).Commencer Then
                                l_Ressource.DateFin = f_IndusTaches_NonChevauchement_Traitement_TC(l_Ressource,
                                                              l_SurTaches,
                                                              l_NumTache)
                                l_Ressource.dteFinCommencee = l_Ressource.DateFin

                                ' ---------------------- Cas des Taches Verrouillees-----------------------
                            ElseIf l_SurTaches(l_NumTache).Verrouillee AndAlso Not l_SurTaches(l_NumTache).blnAlerte Then
                                ' Locked tasks without an alert are placed by _Traitement_TV, and
                                ' their end becomes the new dteFinVerrouillee.
                                l_Ressource.DateFin = CDate(f_IndusTaches_NonChevauchement_Traitement_TV(l_Ressource,
                                                              l_SurTaches,
                                                              l_NumTache))
                                l_Ressource.dteFinVerrouillee = l_Ressource.DateFin
                            ElseIf l_SurTaches(l_NumTache).Verrouillee AndAlso l_SurTaches(l_NumTache).blnAlerte Then
                                ' A locked task flagged in the first pass is re-placed as ordinary
                                ' when f_Controle_Tache_Verrouillee_Suivante returns True.
                                ' Otherwise it stays locked, and its end updates
                                ' dteFinVerrouillee.
                                If f_Controle_Tache_Verrouillee_Suivante(l_Ressource, l_SurTaches, l_NumTache) Then
                                    l_Ressource.DateFin = f_IndusTaches_NonChevauchement_Traitement_TNC(l_Ressource,
                                                                                                        l_SurTaches,
                                                                                                        l_NumTache)
                                Else
                                    l_Ressource.DateFin = CDate(f_IndusTaches_NonChevauchement_Traitement_TV(l_Ressource,
                                                              l_SurTaches,
                                                              l_NumTache))
                                    l_Ressource.dteFinVerrouillee = l_Ressource.DateFin
                                End If

                                ' ---------------------- Cas des Taches à ne pas changer
                            Else
                                ' For ordinary tasks the later of the helper's end and the current
                                ' resource end is kept, so DateFin can only grow here.
                                l_Ressource.DateFin = DateTimeTools.GetMaxDate(f_IndusTaches_NonChevauchement_Traitement_TNC(l_Ressource,
                                                                                                        l_SurTaches,
                                                                                                        l_NumTache),
                                                                               l_Ressource.DateFin)
                            End If

                            ' Il ne faut pas que numpred puisse pointer sur une même tache
                            ' Cela crée une boucle infinie sur la boucle de calcul de reglage
                            If l_SurTaches(l_NumTache).NumPred = l_NumTache Then
                                l_SurTaches(l_NumTache).NumPred = -1
                            End If

                            ' ---------------------------------------- CALCUL DU TEMPS DE REGLAGE ------------------------------------------
                            If l_SurTaches(l_NumTache).NumPred = -1 Then
                                ' A task with no predecessor gets its dates recomputed by
                                ' f_Calcul_Nouvelles_Dates, with 0 as the last argument.
                                f_Calcul_Nouvelles_Dates(l_Ressource, l_SurTaches, l_NumTache, 0)
                            End If
                            ' In addition to the first pass's conditions, the setup time is also
                            ' recalculated for any task already recorded as modified.
                            If l_intNumPred <> l_SurTaches(l_NumTache).NumPred OrElse
                                Not Mode_Aide_Planification OrElse
                                l_tabTachesModifiees.Contains(l_NumTache) Then
                                If ModeTrace Then
                                    crCalculs.Start()
                                End If

                                If f_Calcul_Temps_Reglage_Methode_Calcul(l_SurTaches, l_NumTache) Then

                                    l_datPlanifFin = Chrono.Calendrier_CalculerDateFin(l_SurTaches(l_NumTache).DateDebut,
                                                                                           l_SurTaches(l_NumTache).Duree,
                                                                                           l_Ressource.Calendar)

                                    l_SurTaches(l_NumTache).DateFin = l_datPlanifFin
                                    l_Ressource.DateFin = l_datPlanifFin
                                    ' A changed setup time counts as a modification even before
                                    ' the save, so the task is appended to l_tabTachesModifiees
                                    ' right away.
                                    If l_NumTache <> l_intDernTacheModifiDansTab AndAlso
                                        l_tabTachesModifiees.FirstOrDefault(Function(x As Integer) x = l_NumTache) = 0 Then


                                        l_intDernTacheModifiDansTab = l_NumTache
                                        l_tabTachesModifiees(l_TabTachesModifieesIndex) = l_NumTache
                                        l_TabTachesModifieesIndex = l_TabTachesModifieesIndex + 1

                                    End If
                                End If
                                If ModeTrace Then
                                    crCalculs.Stop()
                                End If
                            End If

                            ' -------------------------------------------------------------------------------------------------------------------

                            If ModeTrace Then
                                crMisesAJour.Start()
                            End If

                            ' The save runs for every task reached in the round. A True result
                            ' records the task as modified, and it also sets l_datModMini if this
                            ' is the first change overall.
                            If f_IndusTaches_NonChevauchement_Mise_A_Jour_Enregistrement(l_Ressource,
                                                                               l_SurTaches,
                                                                               l_NumTache,
                                                                               p_verifLock,
                                                                               p_Alertes) Then
                                If l_intNumTacheModifiee = -1 Then
                                    l_intNumTacheModifiee = l_TacheCourante
                                    l_datModMini = l_SurTaches(l_TacheCourante).DateDebut
                                End If
                                If l_NumTache <> l_intDernTacheModifiDansTab AndAlso
                                    l_tabTachesModifiees.FirstOrDefault(Function(x As Integer) x = l_NumTache) = 0 Then
                                    l_intDernTacheModifiDansTab = l_NumTache
                                    l_tabTachesModifiees(l_TabTachesModifieesIndex) = l_NumTache
                                    l_TabTachesModifieesIndex = l_TabTachesModifieesIndex + 1

                                End If
                            End If
                            If ModeTrace Then
                                crMisesAJour.Stop()
                            End If

                        Next l_TacheCourante

                    Loop While _Decalage AndAlso l_intCptDecalages < 10

                End If
                If ModeTrace Then
                    crTotal.Stop()
                    _oBag.AjouterJournalEtTrace("Non chevauchement - nombre boucles : " & l_intCptDecalages.ToString(), 0)

                    _oBag.AjouterJournalEtTrace("Non chevauchement - Deuxième boucle " & crTotal.Elapsed.ToString(), 0)
                    _oBag.AjouterJournalEtTrace("Non chevauchement - Dont temps de mise à jour  " & crMisesAJour.Elapsed.ToString(), 0)
                    _oBag.AjouterJournalEtTrace("Non chevauchement - Dont temps de calculs " & crCalculs.Elapsed.ToString(), 0)
                    crTotal.Start()
                End If
                ' From here l_intNumTacheModifiee is only raised from -1 to 0; the calls below do
                ' not read it.
                If l_intNumTacheModifiee = -1 Then
                    l_intNumTacheModifiee = 0
                End If

                ' Alerts are refreshed again with the modified-task list built over both passes.
                f_IndusTaches_NonChevauchement_MAJ_Alertes(l_SurTaches,
                                                          l_Ressource,
                                                          l_tabTachesModifiees,
                                                          p_Alertes)
                If ModeTrace Then
                    crTotal.Stop()
                    _oBag.AjouterJournalEtTrace("Non chevauchement - Mise à jour des alertes " + crTotal.Elapsed.ToString(), 0)
                    crTotal.Start()
                End If

                ' ------------------ MAJ des Enregistrements-----------------
                Dim l_blnPresenceErreur As Boolean = False

                ' Each task in _lstTachesDeverrouillees is reloaded through
                ' claAppGestionTache.Factory and handled only if the load returns True. Tasks that
                ' fail to load are skipped and left out of the message.
                For Each l_objTacheDeverrouillee In _lstTachesDeverrouillees
                    If claAppGestionTache.Factory(Me, l_objTacheDeverrouillee, l_objAppGestionTache, True) Then
                        If Not l_blnPresenceErreur Then
                            l_blnPresenceErreur = True
                            ' The section heading is added once, before the first unlocked task
                            ' listed.
                            l_strMessageAlerteModifErrone &= _oBag.Local.GetText(ID_RES, "_#1567", "Des tâches ont été déverrouillées car elles chevauchaient une tâche commencée ou verrouillée :") & System.Environment.NewLine
                        End If
                        Dim l_altHisto As claAppHistorique
                        l_altHisto = New claAppHistorique()
                        ' The information alert is added only when unlock notifications are
                        ' enabled. The new alert record is then logged in the history, and a
                        ' history entry the log refuses is disposed.
                        If Active_Alerte_Notification_Verou_Chevauchement Then

                            If l_objAppGestionTache.Alertes.Ajouter_Alerte(eFamille_Alerte.ServeurPlanif,
                                                                         eClasse_Alerte.Information,
                                                                         eNumero_Alerte.TacheDeverrouillee,
                                                                         0,
                                                                         l_objAppGestionTache.Date_Debut_Tache,
                                                                         l_objAppGestionTache.Date_Fin_Tache) Then

                                l_altHisto.Initialiser(eTypeActionModification.Ajout,
                                                      eTypeElementModification.AlerteTache,
                                                      l_objAppGestionTache.Alertes.Dernier_Ajouter.Enregistrement)

                                If Not Historique.Ajouter_Element(l_altHisto) Then
                                    l_altHisto.Dispose()
                                    l_altHisto = Nothing
                                End If

                            End If
                        End If


                        ' Each line reads "Task : #id", then the ERP id in brackets when it is not
                        ' blank, then "at" and the task start as the culture's short date followed
                        ' by HH:mm.
                        l_strMessageAlerteModifErrone &= _oBag.Local.GetText(ID_RES, "_#0113", "Tâche") + " :" & " #" & l_objAppGestionTache.Identifiant.ToString()
                        If Not String.IsNullOrWhiteSpace(l_objAppGestionTache.Identifiant_ERP) Then
                            l_strMessageAlerteModifErrone &= " ( ID ERP : " & l_objAppGestionTache.Identifiant_ERP.ToString() & " ) "
                        Else
                            l_strMessageAlerteModifErrone &= " "
                        End If

                        l_strMessageAlerteModifErrone &= _oBag.Local.GetText(ID_RES, "_#1281", "à") + " " +
                                                     l_objAppGestionTache.Date_Debut_Tache.ToString(System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern +
                                                                                                     " HH':'mm") + System.Environment.NewLine

                        ' The task is written back through EnregistrerFull only if Valider accepts
                        ' it. The line above was already added to the message either way.
                        If l_objAppGestionTache.Valider() Then
                            l_objAppGestionTache.EnregistrerFull(True, True)
                        End If
                    End If
                Next

                l_blnPresenceErreur = False
                ' Unplanned tasks follow the same pattern with their own heading, and
                ' l_blnPresenceErreur is reset first so that heading is written once.
                For Each l_objTachedeplanifiee In _lstTachesDeplanifiees
                    If claAppGestionTache.Factory(Me, l_objTachedeplanifiee, l_objAppGestionTache, True) Then
                        Dim l_altHisto As claAppHistorique
                        l_altHisto = New claAppHistorique()
                        If Not l_blnPresenceErreur Then
                            l_blnPresenceErreur = True
                            ' A blank line goes between the unlock section and the unplanned
                            ' section when the first one has text.
                            If Not String.IsNullOrWhiteSpace(l_strMessageAlerteModifErrone) Then
                                l_strMessageAlerteModifErrone &= System.Environment.NewLine
                            End If
                            l_strMessageAlerteModifErrone &= _oBag.Local.GetText(ID_RES, "_#1568", "Des tâches ont été déplanifiées car elles chevauchaient une tâche commencée ou verrouillée :") & System.Environment.NewLine

                        End If

                        ' Unplanned tasks raise the TacheSansContraintes alert, and only when that
                        ' notification is enabled.
                        If Active_Alerte_Notification_Tache_Deplanifiee Then
                            If l_objAppGestionTache.Alertes.Ajouter_Alerte(eFamille_Alerte.ServeurPlanif,
                                                                     eClasse_Alerte.Information,
                                                                     eNumero_Alerte.TacheSansContraintes,
                                                                     0,
                                                                     l_objAppGestionTache.Date_Debut_Tache,
                                                                     l_objAppGestionTache.Date_Fin_Tache) Then

                                l_altHisto.Initialiser(eTypeActionModification.Ajout,
                                                      eTypeElementModification.AlerteTache,
                                                      l_objAppGestionTache.Alertes.Dernier_Ajouter.Enregistrement)
                                If Not Historique.Ajouter_Element(l_altHisto) Then
                                    l_altHisto.Dispose()
                                    l_altHisto = Nothing
                                End If
                            End If
                        End If

                        ' The line has the same layout as for unlocked tasks: id, optional ERP id,
                        ' then start date and time.
                        l_strMessageAlerteModifErrone &= _oBag.Local.GetText(ID_RES, "_#0113", "Tâche") + " :" & " #" + l_objAppGestionTache.Identifiant.ToString()
                        If Not String.IsNullOrWhiteSpace(l_objAppGestionTache.Identifiant_ERP) Then
                            l_strMessageAlerteModifErrone &= " ( ID ERP : " & l_objAppGestionTache.Identifiant_ERP.ToString() & " ) "
                        Else
                            l_strMessageAlerteModifErrone &= " "
                        End If

                        l_strMessageAlerteModifErrone &= _oBag.Local.GetText(ID_RES, "_#1281", "à") + " " +
                                                           l_objAppGestionTache.Date_Debut_Tache.ToString(System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern +
                                                                                                           " HH':'mm") + System.Environment.NewLine

                        ' Saving depends on Valider, exactly as for unlocked tasks.
                        If l_objAppGestionTache.Valider() Then
                            l_objAppGestionTache.EnregistrerFull(True, True)
                        End If

                    End If
                Next
                If ModeTrace Then
                    crTotal.Stop()
                    _oBag.AjouterJournalEtTrace("Non chevauchement - Mise à jour " + crTotal.Elapsed.ToString(), 0)
                    crTotal.Start()
                End If

                ' On ajoute les modifs à l'historique

                For Each l_HistoAjouterModif As claAppHistorique In _tabHistoModifNCT.Values()
                    ' Each pending modification in _tabHistoModifNCT is offered to the history.
                    ' Entries it refuses are disposed, and the dictionary is cleared further down.
                    If Not Historique.Ajouter_Element(l_HistoAjouterModif) AndAlso l_HistoAjouterModif IsNot Nothing Then
                        l_HistoAjouterModif.Dispose()
                        l_HistoAjouterModif = Nothing
                    End If
                Next

                ' The message is shown only if at least one unlocked or unplanned task was listed.
                If Not String.IsNullOrEmpty(l_strMessageAlerteModifErrone) Then

                    Dim l_strMessage As String = String.Empty
                    ' The heading says "machine" for industrial plannings and "resource"
                    ' otherwise, followed by the resource code and label.
                    If Type_Planning = eTypePlanning.Industrie Then
                        l_strMessage = _oBag.Local.GetText(ID_RES, "_#1569", "Sur la machine : %1", {l_RessourceRow.COD_RESSOURCE & " - " & l_RessourceRow.LIB_RESSOURCE}) & System.Environment.NewLine
                    Else
                        l_strMessage = _oBag.Local.GetText(ID_RES, "_#1570", "Sur la ressource : %1", {l_RessourceRow.COD_RESSOURCE & " - " & l_RessourceRow.LIB_RESSOURCE}) & System.Environment.NewLine
                    End If
                    ' The heading, a blank line and the collected lines are shown in one
                    ' information box. _blnAControler is then raised for other code of the class
                    ' to read.
                    f_Afficher_Message(l_strMessage & System.Environment.NewLine & l_strMessageAlerteModifErrone, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    _blnAControler = True
                End If

                ' Clearing here keeps this run's history entries from being offered again by a
                ' later call.
                _tabHistoModifNCT.Clear()
                If ModeTrace Then
                    crTotal.Stop()
                    _oBag.AjouterJournalEtTrace("Non chevauchement - Fin de la procédure " + crTotal.Elapsed.ToString(), 0)
                    _oBag.AjouterJournalEtTrace("---------", 0)
                End If
                ' Every exit returns 0, so callers learn nothing from the return value; the
                ' results live in the dataset rows, the alerts and the history.
                Return 0

            End If


        End Function

    End Class


End Namespace
