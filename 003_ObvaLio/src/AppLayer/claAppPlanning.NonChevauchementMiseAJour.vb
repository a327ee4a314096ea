' Writes planning changes back for industrial tasks on a resource where tasks must not overlap,
' refreshes the alerts of the tasks that changed, and places one task by repeating overlap
' controls until its dates settle. The methods work on TYPE_SURTACHE array entries, which carry
' both proposed dates and initial dates, and compare the two to decide what to save. They share
' the partial class's state: the Historique undo log, the ColModifTache change queue, the lists of
' unlocked and unplanned task identifiers, and flags such as _Decalage and _blnPasseDeux. The
' unlock and unplan lists filled by the save method are read by the alert method, so the alert
' pass only sees unlocks and unplans recorded before it runs.
Imports Microsoft.VisualBasic.FileIO

Imports System.Data.SqlClient

Imports CalreVo.Kernel
Imports CalreVo.Kernel.ClassTools
Imports CalreVo.Kernel.DateTimeTools
Imports CalreVo.Kernel.IntegerTools

Imports DirectPlanning.VSData



Namespace ObvaLio.AppLayer
Partial Public Class claAppPlanning : Inherits claAppRoot

    ' ============================== Propriétés Privées ==============================


    Private Function f_IndusTaches_NonChevauchement_Mise_A_Jour_Enregistrement(ByRef p_ressource As TYPE_SURRESSOURCE, ByRef p_tabTaches() As TYPE_SURTACHE, _
                                                                            ByVal p_numTache As Integer, ByVal p_verifLock As Boolean, ByVal p_Alertes As Boolean) As Object
        ' Result flag. It stays False on every early exit, and also when the entry has neither
        ' changed dates nor an unlock or unplan request, so callers can tell whether anything was
        ' written.
        Dim blnModif As Boolean = False
        Dim oTacheNew As claAppGestionTache = Nothing
        Dim oTachePRED As claAppGestionTache = Nothing
        Dim oTacheSUIV As claAppGestionTache = Nothing
        ' Three guards: an entry with no task row, a task not present in Collection_Taches, or a
        ' failed Factory load each return False before any history entry or database write is
        ' made.
        If p_tabTaches(p_numTache).RowTache Is Nothing Then Return blnModif
        If Not Collection_Taches.ContainsKey(CLng(p_tabTaches(p_numTache).RowTache.ID_TACHE)) Then
            Return blnModif
        Else
            If Not claAppGestionTache.Factory(Me, p_tabTaches(p_numTache).RowTache.ID_TACHE, oTacheNew, True) Then
                Return blnModif
            End If
        End If
        ' The history snapshot is taken from the task record before any field is changed, so the
        ' undo log holds the pre-modification state. If Historique refuses the element, the object
        ' is disposed here because nothing else keeps a reference to it.
        Dim oAppHistoModif As New claAppHistorique
        oAppHistoModif.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, oTacheNew.Enregistrement)
        If Not Historique.Ajouter_Element(oAppHistoModif) Then
            oAppHistoModif.Dispose()
            oAppHistoModif = Nothing
        End If
        ' Work only happens when a date moved away from its initial value or an unlock or unplan
        ' was requested. For example, DateDebut 08:00 with DateDebutInit 08:00, equal end dates
        ' and both flags False skips everything and returns False.
        If (p_tabTaches(p_numTache).DateDebut <> p_tabTaches(p_numTache).DateDebutInit) OrElse _
            (p_tabTaches(p_numTache).DateFin <> p_tabTaches(p_numTache).DateFinInit) OrElse _
            (p_tabTaches(p_numTache).blnDeverrouiller) OrElse _
            (p_tabTaches(p_numTache).blnDeplanifier) Then
            ' Change descriptor keyed by the task identifier. The flags set on it (dates, state,
            ' alert) say which parts of the task the display must refresh, and it is queued into
            ' ColModifTache further down.
            Dim oColModifTache As New claModifTache(CInt(oTacheNew.Identifiant))
            oColModifTache.ModifDates = True
            ' The reference returned by GetTacheSuivante is captured here, before Non_Planifier
            ' runs. It is later compared by reference with oTacheSUIV to decide which neighbour
            ' gets recalculated.
            oTachePRED = oTacheNew.GetTacheSuivante

            ' Unplanning puts the array entry back on its initial dates and marks it for alerting.
            ' The identifier is added to both unplanned lists only when the first list does not
            ' already hold it, so repeated passes do not create duplicates there.
            If (p_tabTaches(p_numTache).blnDeplanifier) Then
                _blnTacheDeplanifier = True
                oTacheNew.Non_Planifier()
                p_tabTaches(p_numTache).DateDebut = p_tabTaches(p_numTache).DateDebutInit
                p_tabTaches(p_numTache).DateFin = p_tabTaches(p_numTache).DateFinInit
                p_tabTaches(p_numTache).blnAlerte = True
                If Not _lstTachesDeplanifiees.Contains(oTacheNew.Identifiant) Then
                    _lstTachesDeplanifiees.Add(oTacheNew.Identifiant)
                    _lstTachesDeplanifieesFull.Add(oTacheNew.Identifiant)
                End If
                ' Sup_A_Controler = 1 together with the state and alert flags marks the task for a
                ' later check after an unplan. The same three settings are repeated in the unlock
                ' branch below.
                oTacheNew.Sup_A_Controler = 1
                oColModifTache.ModifEtat = True
                oColModifTache.ModifAlerte = True
            End If

            ' Déplanif -> Tache suivant est déplanifié, mais la tache en cours reste planifié
            '----------------------------------------------------------------------------------
            f_InitTacheModifiee(p_tabTaches(p_numTache).IdXgantt, oTacheNew.Enregistrement)

            ' A plain task takes the array start as is. For a task with transactions, the saved
            ' start is moved back by DureeMontage on the task's own calendar, so the setup time
            ' ends at the planned production start. For example, DateDebut Tuesday 08:00 minus the
            ' setup duration gives a start that many working units earlier, with non-working time
            ' skipped.
            If Not p_ressource.TransActif Then
                ' Rem - Une Vraie Tache Start & End
                ' ---------------------------------
                oTacheNew.Date_Debut_Tache = p_tabTaches(p_numTache).DateDebut
            Else
                ' Rem - Des Transactions : Start Production = Start + Montage
                ' -----------------------------------------------------------
                oTacheNew.Date_Debut_Tache = p_tabTaches(p_numTache).DateDebut
                oTacheNew.Date_Debut_Tache = Me.Chrono.Calendrier_AddDuration(p_tabTaches(p_numTache).DateDebut, -p_tabTaches(p_numTache).DureeMontage, oTacheNew.GetCodeCalendrier)
            End If
            ' An unlock clears Verrouiller on the task and sets blChangementVerrou on the entry.
            ' The alert method later reads blChangementVerrou to clear the lock again and purge
            ' the date-declaration alerts. The identifier is recorded once in
            ' _lstTachesDeverrouillees.
            If (p_tabTaches(p_numTache).blnDeverrouiller) Then
                oTacheNew.Verrouiller = False
                p_tabTaches(p_numTache).blChangementVerrou = True
                p_tabTaches(p_numTache).blnAlerte = True
                If Not _lstTachesDeverrouillees.Contains(oTacheNew.Identifiant) Then
                    _lstTachesDeverrouillees.Add(oTacheNew.Identifiant)
                End If
                oTacheNew.Sup_A_Controler = 1
                oColModifTache.ModifEtat = True
                oColModifTache.ModifAlerte = True
            End If
            ' The descriptor is queued after both the unplan and the unlock flags have been
            ' applied, so it carries every change made in this branch.
            Me.ColModifTache.Add(oColModifTache)
            ' Utilisation des dates de la tache planifiée
            If _IndusDateMaxNodeImpacte < p_tabTaches(p_numTache).DateDebut Then _IndusDateMaxNodeImpacte = p_tabTaches(p_numTache).DateDebut
            ' In the second pass the unlock request is consumed. A later call on the same entry
            ' then no longer meets the unlock condition and does not unlock again.
            If _blnPasseDeux Then
                p_tabTaches(p_numTache).blnDeverrouiller = False
            End If
            ' The bound check keeps p_numTache + 1 inside the resource's NbTaches entries.
            ' _Decalage is raised when the next entry starts before this one ends, for example
            ' this one ending at 10:00 while the next starts at 09:30.
            If p_numTache < p_ressource.NbTaches - 1 Then
                If p_tabTaches(p_numTache + 1).DateDebut < p_tabTaches(p_numTache).DateFin Then
                    _Decalage = True
                End If
            End If
            blnModif = True
            ' Alerts are recalculated before Valider, so the saved record already holds them. The
            ' position check receives the planning-aid mode flag from SysRegistre.
            If p_Alertes Then
                oTacheNew.Calcul_Alertes(False)
                oTacheNew.Calcul_Alertes_Position(IIf(SysRegistre.Mode_Aide_Planification = True, True, False))
            End If
            ' EnregistrerFull only runs when Valider(-1) accepts the task. On rejection nothing is
            ' persisted, but blnModif stays True and the descriptor stays queued.
            If oTacheNew.Valider(-1) Then
                oTacheNew.EnregistrerFull(True, True)
            End If
            ' Both history objects are created up front. Each one is only initialised and offered
            ' to Historique if its neighbour is loaded and actually saved.
            Dim OAppHistoModifTachePRED As New claAppHistorique
            Dim OAppHistoModifTacheSUIV As New claAppHistorique

            ' For a task that stays planned, the neighbour comes from the array: TacheSuivante is
            ' an index into p_tabTaches, -1 means none, and the task is loaded through that
            ' entry's IdXgantt. For an unplanned task the neighbour is asked for again after
            ' Non_Planifier, so it can differ from the reference captured earlier.
            If Not p_tabTaches(p_numTache).blnDeplanifier Then
                If p_tabTaches(p_numTache).TacheSuivante > -1 Then
                    ' Recupère la tache suivande de la tache courante qui est supprimé et 
                    ' réaffecte la nouvelle chainage
                    ' ------------------------------------------------------------------------
                    If Not claAppGestionTache.Factory(Me, p_tabTaches(p_tabTaches(p_numTache).TacheSuivante).IdXgantt, oTacheSUIV, True) Then
                    End If
                Else
                    oTacheSUIV = Nothing
                End If
            Else
                oTacheSUIV = oTacheNew.GetTacheSuivante
            End If
            ' Comparison by reference. When the freshly obtained neighbour is a different object
            ' from the one captured before the change, both are recalculated. Otherwise the Else
            ' branch recalculates the current task itself.
            If oTacheSUIV IsNot oTachePRED Then
                ' The earlier-captured neighbour gets its setup time (third argument 0) and run
                ' time recomputed. It is saved, logged and queued with every part flagged only
                ' when the recomputation changed it and Valider accepts it. A locked neighbour
                ' that changed also flags the current entry for alerting.
                If Not oTachePRED Is Nothing AndAlso oTachePRED.EstCharger Then
                    OAppHistoModifTachePRED.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, oTachePRED.Enregistrement)
                    oTachePRED.Calcul_Temps_Reglage_Prevu(False, -1, 0)
                    oTachePRED.Calcul_Temps_Passage_Prevue(False, -1D)
                    If oTachePRED.EstModifie Then
                        If oTachePRED.Verrouiller Then
                            p_tabTaches(p_numTache).blnAlerte = True
                        End If
                        If oTachePRED.Valider(-1) Then
                            oTachePRED.EnregistrerFull(True, True)
                            If Not Me.Historique.Ajouter_Element(OAppHistoModifTachePRED) Then
                                OAppHistoModifTachePRED.Dispose()
                                OAppHistoModifTachePRED = Nothing
                            End If
                            ' Modif de la tache Précédente
                            Dim oColModifTachePRED As New claModifTache(CInt(oTachePRED.Identifiant))
                            oColModifTachePRED.ModifierTout()
                            Me.ColModifTache.Add(oColModifTachePRED)
                        End If
                    End If
                    ' After an unplan, the following array entry inherits the predecessor link of
                    ' the removed one. The removed entry's link is reset to 0 unless it is the
                    ' first entry, and the following entry takes its end date and duration from
                    ' the recomputed neighbour. This keeps the array chain consistent with the
                    ' database chain.
                    If p_tabTaches(p_numTache).blnDeplanifier Then
                        If p_numTache < p_ressource.NbTaches - 1 Then
                            p_tabTaches(p_numTache + 1).NumPred = p_tabTaches(p_numTache).NumPred
                            If p_numTache > 0 Then p_tabTaches(p_numTache).NumPred = 0
                            p_tabTaches(p_numTache + 1).DateFin = oTachePRED.Date_Fin_Tache
                            p_tabTaches(p_numTache + 1).Duree = oTachePRED.Duree_Tache
                            p_tabTaches(p_numTache + 1).blnAlerte = True
                        End If
                    End If
                End If
                If Not oTacheSUIV Is Nothing AndAlso oTacheSUIV.EstCharger Then
                    OAppHistoModifTacheSUIV.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, oTacheSUIV.Enregistrement)
                    ' AndAlso binds tighter than OrElse, so this reads (current started and
                    ' neighbour not started) or (current finished and neighbour not finished). For
                    ' example, a current task marked Commencer with a neighbour not yet started
                    ' triggers the recalculation.
                    If p_tabTaches(p_numTache).Commencer AndAlso Not oTacheSUIV.Commencer OrElse p_tabTaches(p_numTache).Terminer AndAlso Not oTacheSUIV.Terminer Then
                        ' Unlike the other neighbour, the setup time is computed with the current
                        ' task's IdXgantt as third argument, so the setup depends on the task that
                        ' precedes it on the resource.
                        oTacheSUIV.Calcul_Temps_Reglage_Prevu(False, -1, p_tabTaches(p_numTache).IdXgantt)
                        oTacheSUIV.Calcul_Temps_Passage_Prevue(False, -1D)
                        If oTacheSUIV.EstModifie Then
                            If oTacheSUIV.Valider(-1) Then
                                oTacheSUIV.EnregistrerFull(True, True)
                                If Not Me.Historique.Ajouter_Element(OAppHistoModifTacheSUIV) Then
                                    OAppHistoModifTacheSUIV.Dispose()
                                    OAppHistoModifTacheSUIV = Nothing
                                End If
                                Dim oColModifTacheSUIV As New claModifTache(CInt(oTacheSUIV.Identifiant))
                                oColModifTacheSUIV.ModifierTout()
                                Me.ColModifTache.Add(oColModifTacheSUIV)
                            End If
                        End If
                    End If
                End If
            Else
                ' Branch where both neighbour references are the same object, including both
                ' Nothing. The current task's setup and run times are recomputed, alerts are
                ' optionally recalculated, and the task is saved again when Valider accepts it.
                oTacheNew.Calcul_Temps_Reglage_Prevu(False, -1, 0)
                oTacheNew.Calcul_Temps_Passage_Prevue(False, -1D)

                If p_Alertes Then
                    oTacheNew.Calcul_Alertes(False)
                End If

                If oTacheNew.Valider(-1) Then
                    oTacheNew.EnregistrerFull(True, True)
                End If
                If Not oTacheSUIV Is Nothing AndAlso oTacheSUIV.EstCharger AndAlso oTacheSUIV IsNot oTachePRED Then
                    OAppHistoModifTacheSUIV.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, oTacheSUIV.Enregistrement)
                    oTacheSUIV.Calcul_Temps_Reglage_Prevu(False, -1, p_tabTaches(p_numTache).IdXgantt)
                    oTacheSUIV.Calcul_Temps_Passage_Prevue(False, -1D)
                    If oTacheSUIV.EstModifie Then
                        If oTacheSUIV.Valider(-1) Then
                            oTacheSUIV.EnregistrerFull(True, True)
                            If Not Me.Historique.Ajouter_Element(OAppHistoModifTacheSUIV) Then
                                OAppHistoModifTacheSUIV.Dispose()
                                OAppHistoModifTacheSUIV = Nothing
                            End If
                            Dim oColModifTacheSUIV As New claModifTache(CInt(oTacheSUIV.Identifiant))
                            oColModifTacheSUIV.ModifierTout()
                            Me.ColModifTache.Add(oColModifTacheSUIV)
                        End If
                    End If
                End If
            End If
        End If
        Return blnModif
    End Function


    ''' <summary>
    ''' Second stage of the update. For every resource slot whose w_tabModif entry is not -1, it
    ''' reloads the task, fixes its lock and date-declaration alerts, adds an unplan notification
    ''' when requested, and, outside planning-aid mode, checks the routing neighbours on both sides
    ''' for start inconsistencies. Each task is then queued and saved. w_tabModif maps slot
    ''' positions to indexes in w_tabTaches.
    ''' </summary>
    Private Sub f_IndusTaches_NonChevauchement_MAJ_Alertes(ByRef w_tabTaches() As TYPE_SURTACHE, _
                                                           ByRef w_ressource As TYPE_SURRESSOURCE, _
                                                           ByRef w_tabModif() As Integer, _
                                                           ByVal p_Alertes As Boolean)

        Dim i As Integer
        Dim numTache As Integer
        Dim oTache As claAppGestionTache = Nothing
        Dim oSurTache As dsTache1.TACHERow
        Dim oColModifTache As claModifTache = Nothing
        Dim blnModif As Boolean
        ' The loop runs over NbTaches positions of w_tabModif, so that array must hold at least
        ' that many entries. The value -1 marks a position with nothing to refresh.
        For i = 0 To w_ressource.NbTaches - 1
            numTache = w_tabModif(i)
            If numTache <> -1 Then
                oSurTache = w_tabTaches(numTache).RowTache
                ' A failed load skips the entry entirely: no alert change, no queueing and no
                ' save.
                If claAppGestionTache.Factory(Me, oSurTache.ID_TACHE, oTache, True) Then
                    oColModifTache = New claModifTache(CInt(oTache.Identifiant))
                    oColModifTache.ModifierTout()
                    ' blnModif is reset for each task. It decides whether Calcul_Alertes(True)
                    ' runs at the end of the iteration.
                    blnModif = False

                    ' 06.05.2008 les alertes ne deverrouillage, dates différentes souhaités 
                    ' ne sont plus utiles => suppression
                    ' -----------------------------
                    If w_tabTaches(numTache).blnAlerte OrElse w_tabTaches(numTache).Commencer Then
                        ' A started task only gets its start and finish alerts recalculated. The
                        ' lock and declaration cleanup below applies to entries flagged for
                        ' alerting that are not started.
                        If w_tabTaches(numTache).Commencer Then
                            oTache.Calcul_Alertes_Commencer_Terminer()
                        ElseIf w_tabTaches(numTache).Verrouillee OrElse (w_tabTaches(numTache).blChangementVerrou) Then
                            oColModifTache.ModifDates = True
                            If w_tabTaches(numTache).blChangementVerrou Then
                                oTache.Verrouiller = False
                                oTache.Sup_A_Controler = 1
                            End If
                            oColModifTache.ModifierTout()
                            ' Or rather than OrElse is used on purpose, so all three
                            ' Supprimer_Alerte calls run even after an earlier one returns True.
                            ' blnModif ends up True if any one of them removed something.
                            blnModif = blnModif Or oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.NCT_Erreur_Task_Start_Declare, 0)
                            blnModif = blnModif Or oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.NCT_Erreur_Task_End_Declare, 0)
                            blnModif = blnModif Or oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.FONCT_Notification_Trop_Tot, 0)
                        Else
                            If oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.NCT_Erreur_Task_Start_Declare, 0) Then
                                blnModif = True
                            End If
                            If oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.NCT_Erreur_Task_End_Declare, 0) Then
                                blnModif = True
                            End If
                            If oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.FONCT_Notification_Trop_Tot, 0) Then
                                blnModif = True
                            End If
                            ' The unlock notification is kept only for tasks unlocked during this
                            ' processing. The same holds for the unplan notification with the
                            ' unplanned list. Tasks not in those lists lose any such notification
                            ' left over from before.
                            If Not _lstTachesDeverrouillees.Contains(oSurTache.ID_TACHE) Then
                                If oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.NCT_Notification_Unlock, 0) Then
                                    blnModif = True
                                End If
                            End If
                            If Not _lstTachesDeplanifiees.Contains(oSurTache.ID_TACHE) Then
                                If oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.NCT_Notification_UnPlanif, 0) Then
                                    blnModif = True
                                End If
                            End If
                        End If
                    Else
                        ' Entries neither flagged for alerting nor started still lose their
                        ' declared start and end errors and the too-early notification.
                        If oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.NCT_Erreur_Task_Start_Declare, 0) Then
                            blnModif = True
                        End If
                        If oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.NCT_Erreur_Task_End_Declare, 0) Then
                            blnModif = True
                        End If
                        If oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.FONCT_Notification_Trop_Tot, 0) Then
                            blnModif = True
                        End If
                    End If
                    ' Every user unplan adds an unplan notification dated on the task's current
                    ' start and end. Only when Ajouter_Alerte reports an addition is a creation
                    ' entry, built from the last alert added, logged to Historique.
                    If w_tabTaches(numTache).blnDeplanifier Then
                        If oTache.Alertes.Ajouter_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, _
                                                             eNumero_Alerte.NCT_Notification_UnPlanif_par_user, 0, oTache.Date_Debut_Tache, oTache.Date_Fin_Tache, False) Then
                            Dim oAppHistorique As New claAppHistorique
                            oAppHistorique.Initialiser(eTypeActionModification.Creation, eTypeElementModification.Alerte, oTache.Alertes.Dernier_Ajouter.Enregistrement)
                            If Not Historique.Ajouter_Element(oAppHistorique) Then
                                oAppHistorique.Dispose()
                                oAppHistorique = Nothing
                            End If
                            blnModif = True
                        End If
                    End If
                    ' The routing-neighbour checks run only outside planning-aid mode and only
                    ' when the caller asked for alerts.
                    If Not SysRegistre.Mode_Aide_Planification Then
                        If p_Alertes Then
                            If Not oTache Is Nothing Then
                                Dim blnModifTacheAmont As Boolean = False
                                Dim dteTachePrecedente As Date
                                'Alerte Progression des tâches AMONT <-> AVAL
                                '--------------------------------------------
                                If SysRegistre.Active_Alerte_Erreur_Tache_Amont AndAlso (oTache.getDateDebutTachePrecedente(dteTachePrecedente) > oTache.Date_Debut_Tache) Then
                                    If oTache.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, _
                                                        eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0, _
                                                        oTache.Date_Debut_Tache, oTache.Date_Fin_Tache, False) Then
                                        Dim oAppHistorique As New claAppHistorique
                                        oAppHistorique.Initialiser(eTypeActionModification.Creation, eTypeElementModification.Alerte, oTache.Alertes.Dernier_Ajouter.Enregistrement)
                                        If Not Historique.Ajouter_Element(oAppHistorique) Then
                                            oAppHistorique.Dispose()
                                            oAppHistorique = Nothing
                                        End If
                                        blnModif = True
                                    End If
                                ElseIf SysRegistre.Active_Alerte_Notification_Tache_Amont AndAlso (oTache.getDateFinTachePrecedente(dteTachePrecedente) > oTache.Date_Debut_Tache) Then
                                    If oTache.Alertes.Ajouter_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, _
                                                  eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0, _
                                                  oTache.Date_Debut_Tache, oTache.Date_Fin_Tache, False) Then
                                        Dim oAppHistorique As New claAppHistorique
                                        oAppHistorique.Initialiser(eTypeActionModification.Creation, eTypeElementModification.Alerte, oTache.Alertes.Dernier_Ajouter.Enregistrement)
                                        If Not Historique.Ajouter_Element(oAppHistorique) Then
                                            oAppHistorique.Dispose()
                                            oAppHistorique = Nothing
                                        End If
                                        blnModif = True
                                    End If
                                End If
                                'Alerte Progression des tâches AVAL <-> Amont
                                '---------------------------------------------
                                Dim duree As Integer = 0
                                Dim blnAjout As Boolean = False
                                ' The neighbour returned by GetTacheSuivanteGamme is checked with
                                ' duree supplied to the call. It is only examined when it is
                                ' loaded, and it is unloaded again with Decharger once its alerts
                                ' are recomputed.
                                Dim oTachePrecedente = oTache.GetTacheSuivanteGamme(duree)
                                If Not oTachePrecedente Is Nothing AndAlso oTachePrecedente.EstCharger Then
                                    Dim dteStartSuivant, dteEndSuivant As Date
                                    dteStartSuivant = oTachePrecedente.getDateDebutTachePrecedente(dteStartSuivant)
                                    oTachePrecedente.getDateFinTachePrecedente(dteEndSuivant)
                                    ' An error is added to the neighbour when it starts before the
                                    ' date returned by its own getDateDebutTachePrecedente, and
                                    ' its inconsistency notification is then removed, so the two
                                    ' alert kinds do not coexist on it.
                                    If SysRegistre.Active_Alerte_Erreur_Tache_Amont AndAlso (oTachePrecedente.Date_Debut_Tache < dteStartSuivant) Then
                                        If oTachePrecedente.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, _
                                                            eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0, _
                                                            oTachePrecedente.Date_Debut_Tache, oTachePrecedente.Date_Fin_Tache, False) Then
                                            Dim oAppHistorique As New claAppHistorique
                                            oAppHistorique.Initialiser(eTypeActionModification.Creation, eTypeElementModification.Alerte, oTachePrecedente.Alertes.Dernier_Ajouter.Enregistrement)
                                            If Not Historique.Ajouter_Element(oAppHistorique) Then
                                                oAppHistorique.Dispose()
                                                oAppHistorique = Nothing
                                            End If
                                            blnModifTacheAmont = True
                                        End If
                                        oTachePrecedente.Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0)
                                    ElseIf SysRegistre.Active_Alerte_Notification_Tache_Amont AndAlso (oTachePrecedente.Code_Ressource <> oTache.Code_Ressource) AndAlso _
                                        (oTachePrecedente.Date_Debut_Tache < Me._oChronoDP.Calendrier_AddDuration(oTache.Date_Fin_Tache, duree, oTachePrecedente.GetCodeCalendrier)) Then
                                        If oTachePrecedente.Alertes.Ajouter_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, _
                                                      eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0, _
                                                      oTachePrecedente.Date_Debut_Tache, oTachePrecedente.Date_Fin_Tache, blnAjout) Then
                                            Dim oAppHistorique As New claAppHistorique
                                            oAppHistorique.Initialiser(eTypeActionModification.Creation, eTypeElementModification.Alerte, oTachePrecedente.Alertes.Dernier_Ajouter.Enregistrement)
                                            If Not Historique.Ajouter_Element(oAppHistorique) Then
                                                oAppHistorique.Dispose()
                                                oAppHistorique = Nothing
                                            End If
                                            blnModifTacheAmont = True
                                        Else
                                            ' When Ajouter_Alerte returns False, blnAjout is still
                                            ' checked, so a True value there counts as a change to
                                            ' this neighbour even though no history entry is
                                            ' written.
                                            If blnAjout Then
                                                blnModifTacheAmont = True
                                            End If
                                        End If
                                        oTachePrecedente.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0)
                                    Else
                                        oTachePrecedente.Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0)
                                        oTachePrecedente.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0)
                                        blnModifTacheAmont = True
                                    End If
                                    If blnModifTacheAmont Then
                                        Dim oColModifTacheAmont As New claModifTache(CInt(oTachePrecedente.Identifiant))
                                        oColModifTacheAmont.ModifAlerte = True
                                        Me.ColModifTache.Add(oColModifTacheAmont)
                                    End If
                                    ' The neighbour's alerts are recomputed before Decharger
                                    ' releases it. Its alert change descriptor was queued just
                                    ' above when something moved.
                                    oTachePrecedente.Calcul_Alertes(True)
                                    oTachePrecedente.Decharger()
                                Else
                                    ' With no loaded neighbour on this side, any leftover
                                    ' inconsistency alerts are removed from this task instead.
                                    If oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0) Then
                                        blnModifTacheAmont = True
                                    End If
                                    If oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0) Then
                                        blnModifTacheAmont = True
                                    End If

                                End If

                                ' blnAjout is cleared so a value set during the first neighbour
                                ' check cannot leak into the second one.
                                blnAjout = False
                                ' The neighbour returned by GetTachePrecedenteGamme is checked
                                ' against this task: it starting after us is an error, and its end
                                ' plus duree on its calendar passing our start is a notification.
                                ' Here the alerts are placed on this task, not on the neighbour.
                                Dim oTacheSuivante = oTache.GetTachePrecedenteGamme(duree)
                                If Not oTacheSuivante Is Nothing AndAlso oTacheSuivante.EstCharger Then
                                    If Me.SysRegistre.Active_Alerte_Erreur_Tache_Amont AndAlso (oTacheSuivante.Date_Debut_Tache > oTache.Date_Debut_Tache) Then
                                        If oTache.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, _
                                                            eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0, _
                                                            oTache.Date_Debut_Tache, oTache.Date_Fin_Tache, False) Then
                                            Dim oAppHistorique As New claAppHistorique
                                            oAppHistorique.Initialiser(eTypeActionModification.Creation, eTypeElementModification.Alerte, oTache.Alertes.Dernier_Ajouter.Enregistrement)
                                            If Not Historique.Ajouter_Element(oAppHistorique) Then
                                                oAppHistorique.Dispose()
                                                oAppHistorique = Nothing
                                            End If
                                            blnModifTacheAmont = True
                                        End If

                                        oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0)
                                    ElseIf Me.SysRegistre.Active_Alerte_Notification_Tache_Amont AndAlso (Me._oChronoDP.Calendrier_AddDuration(oTacheSuivante.Date_Fin_Tache, duree, oTacheSuivante.GetCodeCalendrier) > oTache.Date_Debut_Tache) Then
                                        If oTache.Alertes.Ajouter_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, _
                                                        eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0, _
                                                        oTache.Date_Debut_Tache, oTache.Date_Fin_Tache, blnAjout) Then
                                            Dim oAppHistorique As New claAppHistorique
                                            oAppHistorique.Initialiser(eTypeActionModification.Creation, eTypeElementModification.Alerte, oTache.Alertes.Dernier_Ajouter.Enregistrement)
                                            If Not Historique.Ajouter_Element(oAppHistorique) Then
                                                oAppHistorique.Dispose()
                                                oAppHistorique = Nothing
                                            End If
                                            blnModifTacheAmont = True
                                        Else
                                            If blnAjout Then
                                                blnModifTacheAmont = True
                                            End If
                                        End If
                                        oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0)
                                    Else
                                        oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0)
                                        oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0)
                                    End If
                                    ' Here the descriptor is keyed by this task's identifier,
                                    ' because the alert changes in this block were made on this
                                    ' task.
                                    If blnModifTacheAmont Then
                                        Dim oColModifTacheAmont As New claModifTache(CInt(oTache.Identifiant))
                                        oColModifTacheAmont.ModifAlerte = True
                                        Me.ColModifTache.Add(oColModifTacheAmont)
                                    End If
                                    oTacheSuivante.Decharger()
                                Else
                                    If oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0) Then
                                        blnModifTacheAmont = True
                                    End If
                                    If oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0) Then
                                        blnModifTacheAmont = True
                                    End If
                                End If

                                ' Changes collected on either neighbour also mark this task as
                                ' modified, so its alerts are recomputed below.
                                If blnModifTacheAmont Then
                                    blnModif = True
                                End If
                            End If
                        End If
                    End If

                    ' The full alert recalculation runs only when some alert was added or removed,
                    ' to avoid a save for unchanged tasks.
                    If blnModif Then
                        oTache.Calcul_Alertes(True)
                    End If

                    ' The descriptor built at the start of the iteration is queued only when the
                    ' task reports a modification. Valider still gates the write on its own.
                    If oTache.EstModifie Then
                        Me.ColModifTache.Add(oColModifTache)
                    End If
                    If oTache.Valider(-1) Then
                        oTache.EnregistrerFull(True, True)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Ordonnance sans gestion des chevauchements simultanés
    ''' </summary>
    ''' <param name="p_Ressource"></param>
    ''' <param name="p_tabTaches"></param>
    ''' <param name="p_NumTache"></param>
    ''' <remarks>
    ''' </remarks>
    Private Function f_IndusTaches_NonChevauchement_Traitement_TT(ByRef p_Ressource As TYPE_SURRESSOURCE, ByRef p_tabTaches() As TYPE_SURTACHE, ByVal p_NumTache As Integer) As Date
        ' Places one entry on the resource's calendar, then repeats the overlap control until it
        ' changes nothing. It returns the later of the resource's end date and the entry's end
        ' date. For example, resource end 12:00 and task end 14:00 give 14:00.
        Dim blnTacheModifie As Boolean = False
        Dim datMaxFinTache As Date = p_Ressource.DateFin
        Dim blnDateFinTT As Boolean = True
        ' Records the NumEnded value seen after each control pass. Seeing a value again ends the
        ' loop, which stops an endless cycle where the control keeps moving the task between the
        ' same positions.
        Dim lstTachesItinerantes As New List(Of Integer)

        ' Recadre les bornes sur le calendrier de la ressource
        '-----------------------------------------------------
        p_tabTaches(p_NumTache).DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(p_tabTaches(p_NumTache).DateDebut, p_Ressource.Calendar)
        p_tabTaches(p_NumTache).DateFin = Chrono.Calendrier_CalculerDateFin(p_tabTaches(p_NumTache).DateDebut, p_tabTaches(p_NumTache).Duree, p_Ressource.Calendar)

        Do
            ' Controle_PTT works on the same array entry and resource by reference. Its result is
            ' converted to Boolean and means the entry's dates were moved.
            blnTacheModifie = CBool(f_IndusTaches_NonChevauchement_Controle_PTT(p_Ressource, p_tabTaches, p_NumTache))
            If blnTacheModifie Then
                datMaxFinTache = p_tabTaches(p_NumTache).DateFin
                blnDateFinTT = False
                datMaxFinTache = DateTimeTools.GetMaxDate(p_Ressource.DateFin, p_tabTaches(p_NumTache).DateFin)
                ' A task pushed by the control is always flagged for alerting here, even if it
                ' ends up back on its initial dates.
                p_tabTaches(p_NumTache).blnAlerte = True
            End If
            If lstTachesItinerantes.Contains(p_Ressource.NumEnded) Then
                Exit Do
            Else
                lstTachesItinerantes.Add(p_Ressource.NumEnded)
            End If
        Loop While blnTacheModifie

        ' Nothing was moved: the result is still the later of the resource end and the task end,
        ' computed once after the loop.
        If blnDateFinTT Then
            datMaxFinTache = DateTimeTools.GetMaxDate(p_Ressource.DateFin, p_tabTaches(p_NumTache).DateFin)
        End If
        Return datMaxFinTache
    End Function


    ''' <summary>
    ''' Ordonnance sans gestion des chevauchements simultanés
    ''' </summary>
    ''' <param name="p_Ressource"></param>
    ''' <param name="p_tabTaches"></param>
    ''' <param name="p_NumTache"></param>
    ''' <remarks>
    ''' </remarks>
    Private Function f_IndusTaches_NonChevauchement_Traitement_TC(ByRef p_Ressource As TYPE_SURRESSOURCE, ByRef p_tabTaches() As TYPE_SURTACHE, ByVal p_NumTache As Integer) As Date
        ' Places one entry and runs three controls on each pass, in the order PTT, PTC, PTV, until
        ' none of them changes the entry. It returns the later of the resource end and the entry
        ' end.
        Dim blnTacheModifiee As Boolean = False

        Dim blnTacheModifieeControlTC As Boolean = False
        Dim blnTacheModifieeControlTV As Boolean = False
        Dim blnActionDateFinTC As Boolean = True

        Dim datMaxFinTache As Date = p_Ressource.DateFin
        ' Nothing gives Date.MinValue here, so the first pass only exits early if the task itself
        ' starts at that minimum value.
        Dim dateDebutPreced As Date = Nothing
        ' Despite its name this is an Integer pass counter used as a safety limit.
        Dim blnTacheBoucle As Integer = 0

        ' Recadre les bornes sur le calendrier de la ressource
        '-----------------------------------------------------
        p_tabTaches(p_NumTache).DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(p_tabTaches(p_NumTache).DateDebut, p_Ressource.Calendar)
        p_tabTaches(p_NumTache).DateFin = Chrono.Calendrier_CalculerDateFin(p_tabTaches(p_NumTache).DateDebut, p_tabTaches(p_NumTache).Duree, p_Ressource.Calendar)

        Do
            ' All three controls run on every pass whatever the earlier ones returned. A move made
            ' by PTT is therefore seen by PTC and PTV within the same pass.
            blnTacheModifiee = CBool(f_IndusTaches_NonChevauchement_Controle_PTT(p_Ressource, p_tabTaches, p_NumTache))
            blnTacheModifieeControlTC = CBool(f_IndusTaches_NonChevauchement_Controle_PTC(p_Ressource, p_tabTaches, p_NumTache))
            blnTacheModifieeControlTV = CBool(f_IndusTaches_NonChevauchement_Controle_PTV(p_Ressource, p_tabTaches, p_NumTache))
            If blnTacheModifiee OrElse blnTacheModifieeControlTC OrElse blnTacheModifieeControlTV Then
                blnActionDateFinTC = False
                datMaxFinTache = DateTimeTools.GetMaxDate(p_Ressource.DateFin, p_tabTaches(p_NumTache).DateFin)
                ' Unlike the TT variant, the alert flag is only set when the start or end actually
                ' differs from the initial value. A control that moves the task and then brings it
                ' back leaves the flag alone.
                If p_tabTaches(p_NumTache).DateDebutInit <> p_tabTaches(p_NumTache).DateDebut OrElse _
                    p_tabTaches(p_NumTache).DateFinInit <> p_tabTaches(p_NumTache).DateFin Then
                    p_tabTaches(p_NumTache).blnAlerte = True
                End If
            End If
            ' The loop stops once a pass leaves the start date where the previous pass put it,
            ' even if a control still reports a change, since the end follows from the start and
            ' duration.
            If dateDebutPreced = p_tabTaches(p_NumTache).DateDebut Then
                Exit Do
            Else
                dateDebutPreced = p_tabTaches(p_NumTache).DateDebut
            End If
            ' The counter is tested before it is incremented, so the loop stops after at most 5002
            ' passes. Otherwise alternating controls could keep shifting the task forever.
            If blnTacheBoucle > 5000 Then
                Exit Do
            End If
            blnTacheBoucle += 1
        Loop While blnTacheModifiee OrElse blnTacheModifieeControlTC OrElse blnTacheModifieeControlTV
        ' When no control ever moved the task, the returned date is taken from the
        ' calendar-aligned dates set before the loop.
        If blnActionDateFinTC Then
            datMaxFinTache = DateTimeTools.GetMaxDate(p_Ressource.DateFin, p_tabTaches(p_NumTache).DateFin)
        End If
        Return datMaxFinTache
    End Function

End Class
End Namespace
