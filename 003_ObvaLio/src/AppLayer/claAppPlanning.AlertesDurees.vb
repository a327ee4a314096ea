' Maintains task alerts for the planning. Actualise_Toutes_Alertes rebuilds the alert set of every
' current task row from a given date onward, and Acquitter_Toutes_Alertes acknowledges alerts on
' tasks starting up to a date. Private helpers apply cycle, predecessor and date-window rules to
' one task. Each bulk pass loads a task or its alert collection, changes it, validates, saves,
' then queues a claModifTache flagged ModifAlerte in ColModifTache. Cached collections in
' _oTabAlerteTaches are unloaded by Decharge_AlerteTache before a full refresh and after each
' cycle check. The remaining methods compute trial durations on another resource, output rate,
' resource compatibility and successor date limits.
Imports System.Data
Imports CalreVo.Kernel
Imports CalreVo.Kernel.DateTimeTools
Imports DirectPlanning.WindowsObjects

Namespace ObvaLio.AppLayer
    Partial Public Class claAppPlanning
        Inherits claAppRoot


        ''' <summary>
        ''' Rebuilds alerts for each current task starting at or after p_Date. p_blnNotTerminer True
        ''' skips finished tasks, and p_blnNotAcquitter True keeps permanently acknowledged alerts
        ''' during the purge. It returns False and stops at the first alert collection that fails to
        ''' validate, leaving later tasks untouched. A task that fails its own final validation is
        ''' skipped without saving, and the loop goes on.
        ''' </summary>
        Public Function Actualise_Toutes_Alertes(ByVal p_Date As Date, ByVal p_blnNotTerminer As Boolean, ByVal p_blnNotAcquitter As Boolean) As Boolean
            Dim l_booProgression As Boolean = False
            Dim l_intNumeroEnreg As Integer = 0
            Dim l_intCompteur As Integer = 0
            Dim l_oColAlertes As claAppGestionTacheAlertesCollection = Nothing


            Dim l_oTache As claAppGestionTache = Nothing
            Dim l_oModif As claModifTache
            Dim l_rowTache As dsTache.TACHERow

            Dim l_strErr As String
            Dim l_blnMessage As Boolean

            Dim l_booChangement As Boolean
            Dim l_rowTacheReference As dsTache.TACHE_MEMORow
            Dim l_oTacheWork As claAppGestionTache
            Dim l_oLien As claAppGestionLien

            ' The progress bar is driven only if it is already shown, so the caller controls
            ' whether progress is displayed.
            If _oBag.Progression.Visible Then
                l_booProgression = True
            End If

            'DISPOSE LES ANCIENNES ALERTES
            Decharge_AlerteTache()

            'Mise à jour des alertes pour toutes les tâches
            'Ajout des alertes
            l_intNumeroEnreg = 0
            ' Total used as the progress denominator. With 12 current rows and 3 processed tasks
            ' the bar shows CShort(3 / 12 * 100) = 25.
            l_intNumeroEnreg = dsTache.TACHE.GetCurrentRowsCount
            For Each l_rowTache In dsTache.TACHE.Select("", "", DataViewRowState.CurrentRows)
                ' Rows in these states are counted toward progress but never loaded.
                If l_rowTache.RowState = DataRowState.Deleted OrElse l_rowTache.RowState = DataRowState.Detached Then
                    l_intCompteur += 1
                    Continue For
                End If

                ' Factory fills l_oTache by reference. When the task cannot be loaded the row is
                ' skipped and does not advance the counter.
                If claAppGestionTache.Factory(Me, l_rowTache.ID_TACHE, l_oTache, True) = True Then

                    l_booChangement = False

                    ' Only tasks that start on or after p_Date are refreshed. A task starting
                    ' before p_Date keeps its existing alerts.
                    If p_Date <= l_oTache.Date_Debut_Tache Then
                        If p_blnNotTerminer = False OrElse l_oTache.Terminer = False Then

                            ' The reset comes before reading Alertes, so the collection purged
                            ' below reflects the current stored state of the task.
                            l_oTache.ReinitialiseAlertes()

                            l_oColAlertes = l_oTache.Alertes

                            If IsNothing(l_oColAlertes) = False Then
                                If l_oColAlertes.EstCharger Then
                                    ' Without p_blnNotAcquitter the whole collection is deleted.
                                    ' Otherwise only alerts not permanently acknowledged are
                                    ' deleted, so those acknowledgements survive the rebuild.
                                    If p_blnNotAcquitter = False Then
                                        l_oColAlertes.Supprimer()
                                    Else
                                        For Each l_oAlerte As claAppGestionTacheAlerte In l_oColAlertes
                                            If IsNothing(l_oAlerte) = False Then
                                                If l_oAlerte.EstCharger Then
                                                    If l_oAlerte.Alerte_Acquittee_Permanent = False Then
                                                        l_oAlerte.Supprimer()
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If

                                    ' The deletions must validate before they are saved. A failure
                                    ' aborts the whole refresh with an error naming the task
                                    ' identifier.
                                    If l_oColAlertes.Valider(-1) = False Then
                                        f_Afficher_Message_Erreur(_oBag.Local.GetText(My.Resources.Resources.ID_RES, "_#1199", "Impossible de supprimer les alertes de la tâche : %1 .", CStr(l_oTache.Identifiant)))
                                        Actualise_Toutes_Alertes = False
                                        Exit Function
                                    Else
                                        l_oColAlertes.Enregistrer()
                                        l_booChangement = True
                                    End If
                                End If
                            End If


                            ' The modification record is created here but is queued only if
                            ' l_booChangement is still True after all the checks below.
                            l_oModif = New claModifTache(CInt(l_oTache.Identifiant))
                            l_intCompteur += 1
                            If l_booProgression Then
                                _oBag.Progression.ModifierProgression2(CShort(l_intCompteur / l_intNumeroEnreg * 100), _oBag.Local.GetText(My.Resources.Resources.ID_RES, "_#1279", "Actualisation des alertes"))
                            End If

                            l_oTache.ReinitialiseAlertes()

                            'TACHE
                            l_oTache.Calcul_Alertes(False)
                            ' Results of this first Calcul_Alertes pass and the position pass are
                            ' not kept. Only the final Calcul_Alertes call near the end decides a
                            ' change.
                            l_oTache.Calcul_Alertes_Position(False)

                            'Alerte manuelle
                            If l_oTache.Lib_Alerte_Manuelle.Trim.Length > 0 Then
                                ' A non-blank manual label raises the manual notification over the
                                ' task's planned window. A blank label passes the same alert to
                                ' Activer_Alerte with False, the pattern this file uses when a
                                ' condition no longer holds.
                                If l_oTache.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.MAN_Notification_Alerte_Manuelle, 0, l_oTache.Date_Debut_Tache, l_oTache.Date_Fin_Tache, False) Then
                                    l_booChangement = True
                                End If
                            Else
                                If l_oTache.Alertes.Activer_Alerte(eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.MAN_Notification_Alerte_Manuelle, 0, False) Then
                                    l_booChangement = True
                                End If
                            End If

                            'Cycle : réinitialisation du numéro de tache du cycle 
                            l_oTache.Num_Alerte_Cycle = 0

                            'Alerte Erreurs d'incohérences
                            l_oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0)
                            ' All three cycle errors are removed unconditionally, together with
                            ' the Num_Alerte_Cycle reset above. Cycle detection elsewhere can
                            ' raise them again.
                            l_oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Cycle_Detecter, 0)
                            l_oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Cycle, 0)

                            'Alerte tache devant celle qui la precede
                            l_booChangement = True
                            ' From here l_booChangement is already True, so every task that
                            ' reaches this point is queued in ColModifTache. Each incoming link
                            ' whose source task is on the same resource and starts later than this
                            ' task raises AP_Ressource_Deborde_Sur. Example: a predecessor at
                            ' 10:00 and this task at 09:00 on the same resource raise the alert.
                            For Each l_oLien In l_oTache.LiensEntrants(False)
                                If Not l_oLien.EstCharger Then Continue For
                                ' Links that are not loaded, or whose source task cannot be built,
                                ' are ignored rather than failing the refresh.
                                If claAppGestionTache.Factory(Me, l_oLien.Identifiant_Source, l_oTacheWork, False) = False Then Continue For
                                If l_oTacheWork.Code_Ressource = l_oTache.Code_Ressource Then
                                    If l_oTacheWork.Date_Debut_Tache > l_oTache.Date_Debut_Tache Then
                                        If l_oTache.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Ressource_Deborde_Sur, 0, l_oTache.Date_Debut_Tache, l_oTache.Date_Fin_Tache, False) Then
                                            l_booChangement = True
                                        End If
                                    End If
                                End If
                            Next l_oLien

                            'Alerte : Notification pour l'opérateur
                            For Each l_rowTacheReference In l_oTache.Enregistrement.GetTACHE_MEMORows
                                ' Each flagged memo row adds one operator notification keyed by
                                ' the memo's ID_USER, so several users can each hold their own
                                ' notification on the same task.
                                If l_rowTacheReference.FLAG_ALERTE Then
                                    If l_oTache.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.MAN_Notification_Pour_Operateur, l_rowTacheReference.ID_USER, l_oTache.Date_Debut_Tache, l_oTache.Date_Fin_Tache, False) Then
                                        l_booChangement = True
                                    End If
                                End If
                            Next
                            'Alerte : Non Compatiblité des marqueurs
                            If l_oTache.ColGestionMarqueurs.SetAlerte_Marqueurs(True) Then
                                l_booChangement = True
                            End If

                            'Alerte : La ressource n'est pas compatible                        
                            l_strErr = String.Empty
                            ' l_strErr and l_blnMessage are reset before the call because
                            ' Est_Tache_Compatible receives them and may fill them. Only its
                            ' Boolean result is used here.
                            l_blnMessage = False
                            If l_oTache.Ressource.Est_Tache_Compatible(l_oTache, l_strErr, l_blnMessage) = False Then
                                If l_oTache.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.Ressource_Non_Compatible, 0, l_oTache.Date_Debut_Tache, l_oTache.Date_Fin_Tache, False) Then
                                    l_booChangement = True
                                End If
                            End If

                            'Alerte : Tache Non Planifié
                            If l_oTache.Mode = eModeTraitementTache_Read.Non_Planifie Then
                                If l_oTache.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.Tache_En_Non_Planifie, 0, l_oTache.Date_Debut_Tache, l_oTache.Date_Fin_Tache, False) Then
                                    l_booChangement = True
                                End If
                            End If

                            ' The final calculation pass. Its result counts as a change, unlike
                            ' the discarded pass above.
                            If l_oTache.Calcul_Alertes(False) Then
                                l_booChangement = True
                            End If

                            If l_booChangement Then
                                ' The task's modification record is flagged as an alert change and
                                ' queued in ColModifTache.
                                l_oTache.Enregistrement.HasVersion(DataRowVersion.Proposed)
                                l_oModif.ModifAlerte = True
                                ColModifTache.Add(l_oModif)
                            End If

                            If IsNothing(l_oTache.Alertes) Then
                                If l_oTache.EstCharger Then
                                End If
                            End If
                            ' A task that validates is saved with EnregistrerFull. A task that
                            ' does not validate is skipped silently, with no error message and no
                            ' early return.
                            If l_oTache.Valider(-1) Then l_oTache.EnregistrerFull(True, True)
                        End If
                    End If
                End If
            Next

            ' Reached only when no alert collection failed to validate.
            Actualise_Toutes_Alertes = True
        End Function

        ''' <summary>
        ''' Acknowledges every active alert of tasks starting at or before p_Date, the opposite date
        ''' test from the refresh. Only current rows are iterated, and it stops with False at the first
        ''' collection that fails to validate.
        ''' </summary>
        Public Function Acquitter_Toutes_Alertes(ByVal p_Date As Date) As Boolean
            ' Mirrors the refresh setup: progress is shown only when the bar is visible, and its
            ' total is the count of current task rows.
            Dim l_booProgression As Boolean = False
            Dim l_intNumeroEnreg As Integer = 0
            Dim l_intCompteur As Integer = 0
            Dim l_oColAlertes As claAppGestionTacheAlertesCollection = Nothing

            Dim l_oModif As claModifTache
            Dim l_rowTache As dsTache.TACHERow

            Dim l_booChangement As Boolean

            If _oBag.Progression.Visible Then
                l_booProgression = True
            End If

            'Mise à jour des alertes pour toutes les tâches
            'Ajout des alertes
            l_intNumeroEnreg = 0
            l_intNumeroEnreg = dsTache.TACHE.GetCurrentRowsCount
            For Each l_rowTache In dsTache.TACHE.Select("", "", DataViewRowState.CurrentRows)
                l_booChangement = False
                ' Tasks starting after p_Date are skipped entirely: they are neither counted nor
                ' acknowledged.
                If p_Date >= l_rowTache.DATE_DEBUT_TACHE Then
                    ' The collection is built straight from the task identifier without loading
                    ' the whole task object, so only the alerts are touched here.
                    l_oColAlertes = claAppGestionTacheAlertesCollection.Factory(_oBag, Me, l_rowTache.ID_TACHE)
                    If IsNothing(l_oColAlertes) = False Then

                        For Each l_oAlerte As claAppGestionTacheAlerte In l_oColAlertes
                            If IsNothing(l_oAlerte) = False Then
                                ' Only active alerts are acknowledged. Inactive ones keep their
                                ' state.
                                If l_oAlerte.Active Then
                                    l_oAlerte.Alerte_Acquittee = True
                                End If
                            End If
                        Next

                        ' A validation failure ends the method at once with False. Tasks already
                        ' processed stay saved.
                        If l_oColAlertes.Valider(-1) = False Then
                            f_Afficher_Message_Erreur(_oBag.Local.GetText(My.Resources.Resources.ID_RES, "_#1344", "Impossible d'acquitter les alertes de la tache < %1 >.", CStr(l_rowTache.ID_TACHE)))
                            Acquitter_Toutes_Alertes = False
                            Exit Function
                        Else
                            l_oColAlertes.Enregistrer()
                            l_booChangement = True
                        End If
                    End If

                    l_oModif = New claModifTache(l_rowTache.ID_TACHE)
                    ' Only tasks passing the date test advance the counter, while the total is
                    ' every current row, so the bar stops below 100 when later tasks exist.
                    l_intCompteur += 1
                    If l_booProgression Then
                        _oBag.Progression.ModifierProgression2(CShort(l_intCompteur / l_intNumeroEnreg * 100), _oBag.Local.GetText(My.Resources.Resources.ID_RES, "_#1279", "Actualisation des alertes"))
                    End If

                    If l_booChangement Then
                        ' The stored priority number is read from the planning-level _oAlertes
                        ' rather than from l_oColAlertes.
                        l_rowTache.NUM_ALERTE_TACHE = CType(_oAlertes.getAlertePrioritaire, Short)
                        l_oModif.ModifAlerte = True
                        ColModifTache.Add(l_oModif)
                    End If
                End If
            Next

            Acquitter_Toutes_Alertes = True
        End Function

        ''' <summary>
        ''' Unloads each cached alert collection and empties the cache, then resets alert state on
        ''' every task held in Collection_Taches. The refresh calls it before rebuilding, and the
        ''' cycle check calls it after each update.
        ''' </summary>
        Public Sub Decharge_AlerteTache()
            Dim l_oAlertAccess As claAppGestionTacheAlertesCollection
            Dim l_oTache As claAppGestionTache

            ' The cache may not exist yet. In that case only the task reset below runs.
            If IsNothing(_oTabAlerteTaches) = False Then
                For Each l_oAlertAccess In _oTabAlerteTaches.Values
                    l_oAlertAccess.Decharger()
                Next
                _oTabAlerteTaches.Clear()
            End If

            For Each l_oTache In Collection_Taches.Values
                l_oTache.ReinitialiseAlertes()
            Next
        End Sub

        ''' <summary>
        ''' Sets or clears the cycle error on one task row and returns True when the row's alerts
        ''' changed. When the registry option is on and NUM_ALERTE_CYCLE is 1, 2 or 3, the value
        ''' becomes 3 and CYCL_Erreur_Cycle is added. Any other non-zero value, or any non-zero
        ''' value when the option is off, is reset to 0 and the three cycle alerts are removed. Zero
        ''' changes nothing and returns False.
        ''' </summary>
        Private Function f_IndusTache_SetAlerte_Cycle(ByRef p_rowTache As dsTache.TACHERow) As Boolean
            Dim l_AjoutNouvelleAlerte As Boolean = False

            If _oSysRegistre.Active_Alerte_Erreur_Cycle = True Then
                If p_rowTache.NUM_ALERTE_CYCLE = 1 OrElse p_rowTache.NUM_ALERTE_CYCLE = 2 OrElse p_rowTache.NUM_ALERTE_CYCLE = 3 Then
                    p_rowTache.NUM_ALERTE_CYCLE = 3
                    Ajoute_AlerteTache(p_rowTache, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Cycle, 0, True, False)
                    l_AjoutNouvelleAlerte = True
                    ' Jumps past the clearing block so a freshly raised cycle error is not removed
                    ' in the same call.
                    GoTo FIN
                End If
            End If

            If p_rowTache.NUM_ALERTE_CYCLE <> 0 Then
                p_rowTache.NUM_ALERTE_CYCLE = 0
                Supprime_AlerteTache(p_rowTache, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Cycle, 0, True)
                Supprime_AlerteTache(p_rowTache, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Cycle_Detecter, 0, True)
                Supprime_AlerteTache(p_rowTache, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0, True)
                l_AjoutNouvelleAlerte = True
            End If
FIN:
            ' Runs on every path, so cached alert collections never outlive a cycle update.
            Me.Decharge_AlerteTache()

            Return l_AjoutNouvelleAlerte
        End Function

        ''' <summary>
        ''' Compares a task with its predecessor when either upstream registry option is on.
        ''' Starting before the predecessor's start raises the upstream error. When no error
        ''' applies, ending of the predecessor after this task's start raises the upstream
        ''' notification. Example: a predecessor from 08:00 to 12:00 and a task starting at 10:00
        ''' give no error but a notification. The same task at 07:00 gives the error instead. With
        ''' both options off it returns False and touches nothing.
        ''' </summary>
        Private Function f_IndusTache_SetAlerte_Tache(ByRef p_Tache As claAppGestionTache, Optional ByVal p_ForceEnregistrement As Boolean = True) As Boolean
            Dim l_AjoutNouvelleAlerte As Boolean = False
            Dim l_Date_Debut_Precedente As Date
            Dim l_Date_Fin_Precedente As Date
            Dim l_Erreur_Tache_Precedente As Boolean = False
            Dim l_AjoutNouvelleAlerteNotifTachePrec As Boolean

            'Date planning tache précédente
            If _oSysRegistre.Active_Alerte_Erreur_Tache_Amont OrElse _oSysRegistre.Active_Alerte_Notification_Tache_Amont Then
                'alerte tache amont déclenché sur la précedente ?

                l_Date_Fin_Precedente = p_Tache.getDateFinTachePrecedente(l_Date_Debut_Precedente)

                ' The same variable is passed to both getters by reference and is then overwritten
                ' with the start date, so the end date is read first.
                l_Date_Debut_Precedente = p_Tache.getDateDebutTachePrecedente(l_Date_Debut_Precedente)

                If _oSysRegistre.Active_Alerte_Erreur_Tache_Amont AndAlso p_Tache.Date_Debut_Tache < l_Date_Debut_Precedente Then
                    'ALERTE Erreur
                    If Ajoute_AlerteTache(p_Tache.Enregistrement, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0, p_ForceEnregistrement, l_AjoutNouvelleAlerteNotifTachePrec) Then
                        l_AjoutNouvelleAlerte = True
                        l_Erreur_Tache_Precedente = True
                    ElseIf l_AjoutNouvelleAlerteNotifTachePrec = True Then
                        l_Erreur_Tache_Precedente = True
                    End If
                Else
                    ' When the error condition does not hold, the error alert is passed to
                    ' Activer_AlerteTache with False.
                    If Activer_AlerteTache(p_Tache.Enregistrement, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0, False, p_ForceEnregistrement) Then l_AjoutNouvelleAlerte = True
                End If

                'Notification : Message envoyé
                If l_Erreur_Tache_Precedente = False AndAlso _oSysRegistre.Active_Alerte_Notification_Tache_Amont AndAlso l_Date_Fin_Precedente > p_Tache.Date_Debut_Tache Then
                    If Ajoute_AlerteTache(p_Tache.Enregistrement, eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0, p_ForceEnregistrement, False) Then l_AjoutNouvelleAlerte = True
                Else
                    If Activer_AlerteTache(p_Tache.Enregistrement, eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0, False, p_ForceEnregistrement) Then l_AjoutNouvelleAlerte = True
                End If
            End If

            Return l_AjoutNouvelleAlerte
        End Function

        ''' <summary>
        ''' Applies date-window alerts to one row: too late, risk of too late, and too early, each
        ''' gated by its registry switch and by a bound later than the sentinel #12/31/1899#. It
        ''' then stores the chosen priority alert number on the row and returns True if any alert or
        ''' that number changed. Each newly added alert also goes into the history.
        ''' </summary>
        Private Function f_IndusTache_SetAlerte_Tache(ByRef p_rowTache As dsTache.TACHERow, ByVal p_Date_PlusTot As Date, ByVal p_Date_PlusTard As Date, ByVal p_Date_Debut As Date, ByVal p_Date_Fin As Date, Optional ByVal p_ForceEnregistrement As Boolean = True) As Boolean
            Dim l_Changement As Boolean = False
            Dim l_DateExterne As Date
            Dim l_NumAlertePrioritaire As Short = 0

            Dim l_numAlerteTropTot As Integer = 0
            Dim l_numAlerteTropTard As Integer = 0
            Dim l_numAlerteRisqueTropTard As Integer = 0

            Dim l_rowRessource As dsRessource.RESSOURCERow
            Dim l_Duree As Integer
            Dim l_oHistorique As claAppHistorique

            'Alerte retard sur la tache
            If SysRegistre.Alerte_Trop_Tard Then
                If p_Date_PlusTard > #12/31/1899# Then
                    ' Too late means the planned end exceeds the latest end plus the tolerance.
                    ' Example: a latest end of 16:00 with a delta of 30 gives 16:30, so an end at
                    ' 16:45 raises the notification.
                    l_DateExterne = p_Date_PlusTard.AddMinutes(SysRegistre.Delta_Alerte_Trop_Tard)
                    If p_Date_Fin > l_DateExterne Then
                        ' The number is recorded before Ajoute is called, so an alert that already
                        ' exists (Ajoute returning False) still counts as current and is not
                        ' deactivated below.
                        l_numAlerteTropTard = eNumero_Alerte.FONCT_Notification_Trop_Tard
                        If Ajoute_AlerteTache(p_rowTache, eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.FONCT_Notification_Trop_Tard, 0, p_ForceEnregistrement, False) Then
                            l_Changement = True
                            l_oHistorique = New claAppHistorique
                            l_oHistorique.Initialiser(eTypeActionModification.eReplanificationTache, eTypeElementModification.eAlerte, _oAlertes.Dernier_Ajouter.Enregistrement)
                            ' If the history refuses the entry, the entry is disposed of here
                            ' because nothing else holds it.
                            If Historique.Ajouter_Element(l_oHistorique) = False Then l_oHistorique.Dispose() : l_oHistorique = Nothing
                        End If
                    End If
                End If
            End If

            If l_numAlerteTropTard = 0 Then
                If Activer_AlerteTache(p_rowTache, eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.FONCT_Notification_Trop_Tard, 0, False, p_ForceEnregistrement) Then l_Changement = True
            End If

            'Alerte risque retard sur la tache
            If SysRegistre.Alerte_Risque_Trop_Tard AndAlso l_numAlerteTropTard = 0 Then
                If p_Date_PlusTard > #12/31/1899# Then
                    l_DateExterne = p_Date_PlusTard.AddMinutes(-SysRegistre.Delta_Alerte_Risque_Trop_Tard)
                    If p_Date_Fin > l_DateExterne Then
                        l_numAlerteRisqueTropTard = eNumero_Alerte.FONCT_Notification_Risk_Trop_Tard
                        If Ajoute_AlerteTache(p_rowTache, eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.FONCT_Notification_Risk_Trop_Tard, 0, p_ForceEnregistrement, False) Then
                            l_Changement = True
                            l_oHistorique = New claAppHistorique
                            l_oHistorique.Initialiser(eTypeActionModification.eReplanificationTache, eTypeElementModification.eAlerte, _oAlertes.Dernier_Ajouter.Enregistrement)
                            If Historique.Ajouter_Element(l_oHistorique) = False Then l_oHistorique.Dispose() : l_oHistorique = Nothing
                        End If
                    End If
                End If
            End If

            If l_numAlerteRisqueTropTard = 0 Then
                If Activer_AlerteTache(p_rowTache, eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.FONCT_Notification_Risk_Trop_Tard, 0, False, p_ForceEnregistrement) Then l_Changement = True
            End If

            'Alerte tache trop tot
            If SysRegistre.Active_Alerte_Erreur_Trop_Tot Then
                If p_Date_PlusTot > #12/31/1899# Then
                    ' Too early compares the start rebuilt from the end, not p_Date_Debut. The
                    ' planned duration is taken back from p_Date_Fin along the resource calendar
                    ' after a summer-time adjustment of that local copy. The result is then tested
                    ' against the earliest start minus the tolerance.
                    l_DateExterne = p_Date_PlusTot.AddMinutes(-SysRegistre.Delta_Alerte_Trop_Tot)
                    l_rowRessource = _dsRessource.RESSOURCE.FindByCOD_RESSOURCE(p_rowTache.COD_RESSOURCE)
                    l_Duree = p_rowTache.DUREE_TACHE_PLANIFIEE
                    claAppChronoDP.HeureEte_ValideDateByRef(p_Date_Fin)
                    ' Example: an earliest start of 08:00 with a delta of 15 gives 07:45. A
                    ' rebuilt start of 07:30 raises the too-early error.
                    If Chrono.Calendrier_AddDuration(p_Date_Fin, -l_Duree, l_rowRessource.COD_CALENDRIER) < l_DateExterne Then
                        l_numAlerteTropTot = eNumero_Alerte.FONCT_Erreur_Trop_Tot
                        If Ajoute_AlerteTache(p_rowTache, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.FONCT_Erreur_Trop_Tot, 0, p_ForceEnregistrement, False) Then
                            l_Changement = True
                            l_oHistorique = New claAppHistorique
                            l_oHistorique.Initialiser(eTypeActionModification.eReplanificationTache, eTypeElementModification.eAlerte, _oAlertes.Dernier_Ajouter.Enregistrement)
                            If Historique.Ajouter_Element(l_oHistorique) = False Then l_oHistorique.Dispose() : l_oHistorique = Nothing
                        End If
                    End If
                End If
            End If

            If l_numAlerteTropTot = 0 Then
                If Activer_AlerteTache(p_rowTache, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.FONCT_Erreur_Trop_Tot, 0, False, p_ForceEnregistrement) Then l_Changement = True
            End If

            ' Priority order is too late, then risk, then too early. Zero means no date alert
            ' applies.
            If l_numAlerteTropTard <> 0 Then
                l_NumAlertePrioritaire = CShort(l_numAlerteTropTard)
            ElseIf l_numAlerteRisqueTropTard <> 0 Then
                l_NumAlertePrioritaire = CShort(l_numAlerteRisqueTropTard)
            ElseIf l_numAlerteTropTot <> 0 Then
                l_NumAlertePrioritaire = CShort(l_numAlerteTropTot)
            Else
                l_NumAlertePrioritaire = 0
            End If
            ' When the stored number differs from _oAlertes.getAlertePrioritaire, the row receives
            ' the locally chosen number and the call counts as a change.
            If p_rowTache.NUM_ALERTE_TACHE <> _oAlertes.getAlertePrioritaire Then
                p_rowTache.NUM_ALERTE_TACHE = l_NumAlertePrioritaire
                l_Changement = True
            End If

            Return l_Changement
        End Function

        ''' <summary>
        ''' Returns the latest of the non-null earliest-start dates (entered, calculated, markers),
        ''' so the most restrictive bound wins. Example: entered 08:00 and calculated 09:30 give
        ''' 09:30. With none set it returns the #12/31/1899# sentinel that callers test against.
        ''' </summary>
        Private Function f_IndusTache_GetDateDebutPlusTotReelle(ByVal p_rowTache As dsTache.TACHERow) As Date
            Dim l_DateDebutPlusTot As Date = Date.MinValue
            If p_rowTache.IsDATE_DEBUT_PLUS_TOT_SAISIENull = False Then
                l_DateDebutPlusTot = p_rowTache.DATE_DEBUT_PLUS_TOT_SAISIE
            End If
            If p_rowTache.IsDATE_DEBUT_PLUS_TOT_CALCULEENull = False Then
                l_DateDebutPlusTot = GetMaxDate(l_DateDebutPlusTot, p_rowTache.DATE_DEBUT_PLUS_TOT_CALCULEE)
            End If
            If p_rowTache.IsDATE_DEBUT_PLUS_TOT_MARQUEURSNull = False Then
                l_DateDebutPlusTot = GetMaxDate(l_DateDebutPlusTot, p_rowTache.DATE_DEBUT_PLUS_TOT_MARQUEURS)
            End If
            If l_DateDebutPlusTot = Date.MinValue Then
                Return #12/31/1899#
            Else
                Return l_DateDebutPlusTot
            End If
        End Function

        ''' <summary>
        ''' Returns the earlier of the entered and calculated latest-end dates, the tighter bound.
        ''' With neither set it returns the #12/31/1899# sentinel.
        ''' </summary>
        Private Function f_IndusTache_GetDateFinPlusTardReelle(ByVal p_rowTache As dsTache.TACHERow) As Date
            Dim l_DateFinPlusTard As Date = Date.MaxValue
            If p_rowTache.IsDATE_FIN_PLUS_TARD_SAISIENull = False Then
                l_DateFinPlusTard = p_rowTache.DATE_FIN_PLUS_TARD_SAISIE
            End If
            If p_rowTache.IsDATE_FIN_PLUS_TARD_CALCULEENull = False Then
                l_DateFinPlusTard = GetMinDate(l_DateFinPlusTard, p_rowTache.DATE_FIN_PLUS_TARD_CALCULEE)
            End If
            If l_DateFinPlusTard = Date.MaxValue Then
                Return #12/31/1899#
            Else
                Return l_DateFinPlusTard
            End If
        End Function

        ''' <summary>
        ''' Walks successors of p_NumTacheCur recursively and returns the earliest start that blocks
        ''' the origin task. A locked successor starting before the origin's ReleaseTime_Limite
        ''' contributes its DateDebutInit and stops the descent on that branch. Any other successor
        ''' is searched further down. No successors gives Date.MaxValue. Example: A to B (unlocked)
        ''' to C (locked at 10:00, origin limit 12:00) returns 10:00.
        ''' </summary>
        Private Function f_get_Date_Limite_Successeurs(ByVal p_Type_Aide_Planification As Short, ByRef p_STache() As claAppPlanning.TYPE_SURTACHE, ByVal p_NumTacheOrg As Integer, ByVal p_NumTacheCur As Integer) As Date
            Dim l_dateLimite As Date = Date.MaxValue
            Dim l_intNumSucc As Integer
            For l_intI As Integer = 0 To p_STache(p_NumTacheCur).NbSuccesseurs - 1
                l_intNumSucc = p_STache(p_NumTacheCur).Successeur(l_intI)
                If p_STache(l_intNumSucc).Verrouillee = True AndAlso p_STache(l_intNumSucc).DateDebutInit < p_STache(p_NumTacheOrg).ReleaseTime_Limite Then
                    l_dateLimite = GetMinDate(l_dateLimite, p_STache(l_intNumSucc).DateDebutInit)
                Else
                    l_dateLimite = GetMinDate(l_dateLimite, f_get_Date_Limite_Successeurs(p_Type_Aide_Planification, p_STache, p_NumTacheOrg, l_intNumSucc))
                End If
            Next
            Return l_dateLimite
        End Function

        ''' <summary>
        ''' Total duration on the destination resource: passage plus setup. This overload also
        ''' returns both parts through its ByRef arguments.
        ''' </summary>
        Public Function IndusTache_CalculerDuree(ByRef p_rowTache As dsTache.TACHERow, ByRef p_rowResOrigine As dsRessource.RESSOURCERow, ByRef p_rowResDestination As dsRessource.RESSOURCERow, ByRef p_DureePassage As Integer, ByRef p_DureeReglage As Integer) As Integer
            p_DureePassage = IndusTache_getDureeVariable(p_rowTache, p_rowResOrigine, p_rowResDestination)
            p_DureeReglage = IndusTache_getDureeReglage(p_rowTache, p_rowResOrigine, p_rowResDestination)

            Return p_DureePassage + p_DureeReglage
        End Function

        ''' <summary>
        ''' Same total as the overload above, for callers that do not need the two parts.
        ''' </summary>
        Public Function IndusTache_CalculerDuree(ByRef p_rowTache As dsTache.TACHERow, ByRef p_rowResOrigine As dsRessource.RESSOURCERow, ByRef p_rowResDestination As dsRessource.RESSOURCERow) As Integer
            Dim l_iDureeReglage As Integer = 0
            Dim l_iDureePassage As Integer = IndusTache_getDureeVariable(p_rowTache, p_rowResOrigine, p_rowResDestination)
            l_iDureeReglage = IndusTache_getDureeReglage(p_rowTache, p_rowResOrigine, p_rowResDestination)

            Return l_iDureePassage + l_iDureeReglage
        End Function

        ''' <summary>
        ''' Returns the passage duration the task would take on p_rowResDestination. An imposed
        ''' duration is kept as is. Otherwise the resource change is tried and the automatic time is
        ''' computed, falling back to the planned value when the change is refused. Returns 0 if the
        ''' task cannot be loaded.
        ''' </summary>
        Public Function IndusTache_getDureeVariable(ByRef p_rowTache As dsTache.TACHERow, ByRef p_rowResOrigine As dsRessource.RESSOURCERow, ByRef p_rowResDestination As dsRessource.RESSOURCERow) As Integer
            Dim l_oTache As New claAppGestionTache(_oBag, Me)
            Dim l_iDureePassage As Integer = 0

            If claAppGestionTache.Factory(Me, p_rowTache.ID_TACHE, l_oTache, True) = True Then
                If l_oTache.Imposer_Duree_Passage_Prevue Then
                    l_iDureePassage = l_oTache.Duree_Passage_Prevue
                Else
                    l_iDureePassage = l_oTache.Duree_Passage_Prevue
                    If l_oTache.ChangeCodeRessource(p_rowResDestination.COD_RESSOURCE, False, DialogResult.No, True) Then
                        l_iDureePassage = l_oTache.Calcul_Temps_Passage_Automatique
                    End If
                End If
            End If

            ' The trial resource change is cancelled and the object unloaded, so computing a
            ' duration leaves the task unchanged.
            l_oTache.Annuler()
            l_oTache.Decharger()

            Return l_iDureePassage
        End Function

        ''' <summary>
        ''' Setup counterpart of IndusTache_getDureeVariable: the same imposed, trial-change and
        ''' fallback rules, with the automatic setup computed by
        ''' Calcul_Temps_Reglage_Automatique(0). The trial change is cancelled afterwards.
        ''' </summary>
        Public Function IndusTache_getDureeReglage(ByRef p_rowTache As dsTache.TACHERow, ByRef p_rowResOrigine As dsRessource.RESSOURCERow, ByRef p_rowResDestination As dsRessource.RESSOURCERow) As Integer
            Dim l_oTache As New claAppGestionTache(_oBag, Me)
            Dim l_oTacheOrigine As New claAppGestionTache(_oBag, Me)
            Dim l_iDureeReglage As Integer = 0

            If claAppGestionTache.Factory(Me, p_rowTache.ID_TACHE, l_oTache, True) = True Then
                If l_oTache.Imposer_Duree_Reglage_Prevue Then
                    l_iDureeReglage = l_oTache.Duree_Reglage_Prevue
                Else
                    l_iDureeReglage = l_oTache.Duree_Reglage_Prevue
                    If l_oTache.ChangeCodeRessource(p_rowResDestination.COD_RESSOURCE, False, DialogResult.No, True) Then
                        l_iDureeReglage = l_oTache.Calcul_Temps_Reglage_Automatique(0)
                    End If
                End If
            End If

            l_oTache.Annuler()
            l_oTache.Decharger()

            Return l_iDureeReglage
        End Function

        Public Function IndusTache_getCadence(ByRef p_rowTache As dsTache.TACHERow) As Double
            ' The rate is planned quantity over planned duration minus setup, times 60. Example:
            ' 120 units, duration 90 and setup 30 give 120 / 60 * 60 = 120. The division is
            ' floating-point, so a zero denominator yields Infinity or NaN rather than an
            ' exception.
            Dim i As Double = CDbl(p_rowTache.QTE_PREVUE) / (p_rowTache.DUREE_TACHE_PLANIFIEE - p_rowTache.DUREE_REGLAGE_PLANIFIEE) * 60.0
            Return i
        End Function

        Public Function IndusTache_isRessourceCompatible(ByRef p_rowTache As ObvaLio.dsTache.TACHERow, ByRef p_rowRessource As ObvaLio.dsRessource.RESSOURCERow) As Boolean
            ' Compatible only when the task has a non-blank activity code and an activity-resource
            ' row exists for that pair. A blank activity is never compatible.
            If (p_rowTache.COD_ACTIVITE.Trim.Length > 0 AndAlso dsActiviteRessource.ACTIVITE_RESSOURCE.FindByCOD_ACTIVITECOD_RESSOURCE(p_rowTache.COD_ACTIVITE, p_rowRessource.COD_RESSOURCE) IsNot Nothing) Then
                IndusTache_isRessourceCompatible = True
            Else
                IndusTache_isRessourceCompatible = False
            End If

        End Function

        ''' <summary>
        ''' Searches the tasks returned by Recherche_Liste_Taches for p_Date, the row's resource and
        ''' its to-plan flag, looking for another started task whose end differs from p_Date. On the
        ''' first match it returns True and moves p_Date, passed by reference, to that task's end,
        ''' giving the caller the date to continue from.
        ''' </summary>
        Public Function Est_Tache_Commencee_A_Date(ByRef p_rowTache As dsTache.TACHERow, ByRef p_Date As Date) As Boolean
            Dim l_blnCommencee As Boolean = False
            Dim l_lstTaches As Generic.List(Of dsTache.TACHERow) = Recherche_Liste_Taches(p_Date, p_rowTache.COD_RESSOURCE, p_rowTache.FLAG_TACHE_A_PLANIFIER)

            For Each l_rowTache As dsTache.TACHERow In l_lstTaches
                If p_rowTache.ID_TACHE <> l_rowTache.ID_TACHE AndAlso l_rowTache.FLAG_TACHE_COMMENCEE AndAlso l_rowTache.DATE_FIN_TACHE <> p_Date Then
                    l_blnCommencee = True
                    p_Date = l_rowTache.DATE_FIN_TACHE
                    Exit For
                End If
            Next

            Return l_blnCommencee
        End Function

    End Class
End Namespace
