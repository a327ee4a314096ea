Imports ToolsCS
Imports VSKernel10
Imports CalreVo.Kernel

Namespace ObvaLio.AppLayer

    Partial Public Class claAppPlanning
        Inherits claAppRoot

#Region "données privées"

#End Region

#Region "Public - Méthodes"

#Region "Recalcul des tâches (suivantes/précédentes)"

        Public Function RecalculAlerte_Tache(ByVal p_idTache As Long) As Boolean

            Dim blnRet As Boolean = False

            'Instanciation du mode tâche
            Dim oTache As New claAppGestionTache(_oBag, Me)

            'On charge la tâche
            If (claAppGestionTache.Factory(Me, p_idTache, oTache, True)) Then

                'La table des modification de tâches n'a pas été modifiée
                Dim blnModifMade As Boolean = False

                'DES ALERTES VONT ETRE AJOUTEES
                Dim oHistorique As claAppHistorique

                'Recalcul de la tâches suivante et tâches précédentes
                Dim oTacheCalc As claAppGestionTache
                Dim dtDebutPrecedente As Date


                'HERIARCHIE
                If Me.SysRegistre.Active_Alerte_Erreur_Tache_Amont AndAlso oTache.getDateDebutTachePrecedente(dtDebutPrecedente) > oTache.Date_Debut_Tache Then
                    ' The error check runs first and the notification check only when it fails, so
                    ' this first check never adds both alerts to one task. Only this block sets
                    ' blnRet; changes made below to the successor or predecessor do not affect the
                    ' return value.
                    If Ajoute_AlerteTache(oTache.Enregistrement, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0, True, False) Then
                        oHistorique = New claAppHistorique
                        ' Dernier_Ajouter must be read straight after the add so the history entry
                        ' points to the alert just created.
                        oHistorique.Initialiser(eTypeActionModification.Ajouter_Element, eTypeElementModification.Alertes, _oAlertes.Dernier_Ajouter.Enregistrement)
                        ' The history keeps the entry only when Ajouter_Element accepts it;
                        ' otherwise the entry is disposed here.
                        If Me.Historique.Ajouter_Element(oHistorique) = False Then : oHistorique.Dispose() : oHistorique = Nothing : End If
                        blnRet = True
                    End If
                ElseIf Me.SysRegistre.Active_Alerte_Notification_Tache_Amont AndAlso oTache.getDateFinTachePrecedente(dtDebutPrecedente) > oTache.Date_Debut_Tache Then
                    If Ajoute_AlerteTache(oTache.Enregistrement, eFamille_Alerte.Notifications_Incoherence, 0, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0, True, False) Then
                        oHistorique = New claAppHistorique
                        oHistorique.Initialiser(eTypeActionModification.Ajouter_Element, eTypeElementModification.Alertes, _oAlertes.Dernier_Ajouter.Enregistrement)
                        If Me.Historique.Ajouter_Element(oHistorique) = False Then : oHistorique.Dispose() : oHistorique = Nothing : End If
                        blnRet = True
                    End If
                End If

                'les tâches hors zones de liens
                Dim intPeriodeNonTravailleSuivante As Integer = 0
                Dim blnTacheAlerte As Boolean = False

                ' intPeriodeNonTravailleSuivante is passed to the lookup and then added to this
                ' task's end on the successor's calendar. A successor starting before that point
                ' gets a notification.
                oTacheCalc = oTache.GetTacheSuivanteGamme(intPeriodeNonTravailleSuivante)
                'On effectue le controle que la tache charger correspond à la tache de Gamme suivante
                If (Not oTacheCalc Is Nothing AndAlso oTacheCalc.EstCharger) Then
                    ' Alerts from this pass go on the successor: error if it starts before this
                    ' task starts, notification if it starts before this task's end plus the gap,
                    ' otherwise both are removed. Each branch removes the other alert, so at most
                    ' one of the two remains.
                    If Me.SysRegistre.Active_Alerte_Erreur_Tache_Amont AndAlso oTacheCalc.Date_Debut_Tache < oTache.Date_Debut_Tache Then
                        If Ajoute_AlerteTache(oTacheCalc.Enregistrement, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0, True, False) Then
                            oHistorique = New claAppHistorique
                            oHistorique.Initialiser(eTypeActionModification.Ajouter_Element, eTypeElementModification.Alertes, oTacheCalc.Alertes.Dernier_Ajouter.Enregistrement)
                            If Me.Historique.Ajouter_Element(oHistorique) = False Then : oHistorique.Dispose() : oHistorique = Nothing : End If
                            blnModifMade = True
                        End If
                        'on supprime les alertes de notification si elles existent
                        Supprime_AlerteTache(oTacheCalc.Enregistrement, eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0, True)
                    ElseIf Me.SysRegistre.Active_Alerte_Notification_Tache_Amont AndAlso oTacheCalc.Date_Debut_Tache < _oChronoDP.Calendrier_AddDuration(oTache.Date_Fin_Tache, intPeriodeNonTravailleSuivante, oTacheCalc.GetCodeCalendrier()) Then
                        If Ajoute_AlerteTache(oTacheCalc.Enregistrement, eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0, True, blnTacheAlerte) Then
                            oHistorique = New claAppHistorique
                            oHistorique.Initialiser(eTypeActionModification.Ajouter_Element, eTypeElementModification.Alertes, oTacheCalc.Alertes.Dernier_Ajouter.Enregistrement)
                            If Me.Historique.Ajouter_Element(oHistorique) = False Then : oHistorique.Dispose() : oHistorique = Nothing : End If
                            blnModifMade = True
                        ElseIf blnTacheAlerte Then
                            blnModifMade = True
                        End If
                        'on supprime les alertes d'erreur si elles existent
                        Supprime_AlerteTache(oTacheCalc.Enregistrement, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0, True)
                    Else
                        'on supprime les alertes de notification et erreur si elles existent
                        Supprime_AlerteTache(oTacheCalc.Enregistrement, eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0, True)
                        Supprime_AlerteTache(oTacheCalc.Enregistrement, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0, True)
                        ' Clearing always counts as a modification here, even when no alert
                        ' existed.
                        blnModifMade = True
                    End If
                    If blnModifMade Then
                        'on ajoute les tâches modifiés dans la tables
                        Dim oModifTache As New claModifTache(CInt(oTacheCalc.Identifiant))
                        oModifTache.ModifAlerte = True
                        Me.ColModifTache.Add(oModifTache)
                    End If
                    'Calcul des alertes TP, TR et Hors planning
                    oTacheCalc.Calcul_Alertes(True)
                    oTacheCalc.Decharger()
                Else 'on supprime l'alerte tache inco amont si elle existe et erreur si elle existe
                    Supprime_AlerteTache(oTache.Enregistrement, eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0, True)
                    Supprime_AlerteTache(oTache.Enregistrement, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0, True)
                End If

                ' Reset so a value left by the successor pass does not count for the predecessor.
                blnTacheAlerte = False

                ' The same variable is reused for the predecessor's gap. Here the alerts go on
                ' this task, checked against the predecessor's start and its end plus the gap.
                oTacheCalc = oTache.GetTachePrecedenteGamme(intPeriodeNonTravailleSuivante)
                'On effectue le controle que la tache charger correspond à la tache de Gamme precedente
                If (Not oTacheCalc Is Nothing AndAlso oTacheCalc.EstCharger) Then
                    If Me.SysRegistre.Active_Alerte_Erreur_Tache_Amont AndAlso oTacheCalc.Date_Debut_Tache > oTache.Date_Debut_Tache Then
                        If Ajoute_AlerteTache(oTache.Enregistrement, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0, True, False) Then
                            oHistorique = New claAppHistorique
                            oHistorique.Initialiser(eTypeActionModification.Ajouter_Element, eTypeElementModification.Alertes, oTache.Alertes.Dernier_Ajouter.Enregistrement)
                            If Me.Historique.Ajouter_Element(oHistorique) = False Then : oHistorique.Dispose() : oHistorique = Nothing : End If
                            blnModifMade = True
                        End If
                        'on supprime les alertes de notification si elles existent
                        Supprime_AlerteTache(oTache.Enregistrement, eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0, True)
                    ElseIf Me.SysRegistre.Active_Alerte_Notification_Tache_Amont AndAlso _oChronoDP.Calendrier_AddDuration(oTacheCalc.Date_Fin_Tache, intPeriodeNonTravailleSuivante, oTacheCalc.GetCodeCalendrier()) > oTache.Date_Debut_Tache Then
                        If Ajoute_AlerteTache(oTache.Enregistrement, eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0, True, blnTacheAlerte) Then
                            'on récupère ajouter
                            oHistorique = New claAppHistorique
                            oHistorique.Initialiser(eTypeActionModification.Ajouter_Element, eTypeElementModification.Alertes, oTache.Alertes.Dernier_Ajouter.Enregistrement)
                            If Me.Historique.Ajouter_Element(oHistorique) = False Then : oHistorique.Dispose() : oHistorique = Nothing : End If
                            blnModifMade = True
                        ElseIf blnTacheAlerte Then
                            blnModifMade = True
                        End If
                        'on supprime les alertes d'erreur si elles existent
                        Supprime_AlerteTache(oTache.Enregistrement, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0, True)
                    Else
                        'on supprime les alertes de erreur et notification si elles existent
                        Supprime_AlerteTache(oTache.Enregistrement, eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0, True)
                        Supprime_AlerteTache(oTache.Enregistrement, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0, True)
                    End If

                    ' The alerts changed here are this task's, so this task, not the predecessor,
                    ' is recorded in ColModifTache.
                    If blnModifMade Then
                        'on ajoute les tâches modifiés dans la tables
                        Dim oModifTache As New claModifTache(CInt(oTache.Identifiant))
                        oModifTache.ModifAlerte = True
                        Me.ColModifTache.Add(oModifTache)
                    End If
                    oTacheCalc.Decharger()
                Else
                    'on supprime l'alerte tache inco amont si elle existe et erreur si elle existe
                    Supprime_AlerteTache(oTache.Enregistrement, eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0, True)
                    Supprime_AlerteTache(oTache.Enregistrement, eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0, True)
                End If


                'Suppresion de alerte pour les taches suivante *************
                If (blnRet OrElse blnModifMade) Then
                    ' This task's alerts are recomputed only when something changed above.
                    oTache.Calcul_Alertes(True)
                End If

                'Suppressions des tâches temporaires
                oTache.Decharger()
            End If

            Return blnRet

        End Function


#End Region

#Region "Lancement parallèle"

        ''' <summary>
        ''' Evalue la durée de reglage prévu par rapport à la méthode de calcul du reglage
        ''' </summary>
        ''' <param name="p_NTache"></param>
        ''' <remarks>Cette Méthode ne calcul la durée que si la tache est utilise_precedence
        ''' la méthode de calcul du reglage prend en compte l'ordre d'execution de la tache
        ''' </remarks>
        Private Function f_Calcul_Temps_Reglage_Methode_Calcul(ByRef p_tabTaches() As TYPE_SURTACHE, ByVal p_NTache As Integer) As Boolean

            Dim blnRet As Boolean = False
            ' A setup duration imposed on the row is never recomputed.
            If p_tabTaches(p_NTache).RowTache.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE = False Then


                Dim oMethode As claAppGestionMethodeCalcul = Me.GetMethodeCalculReglage(p_tabTaches(p_NTache))
                'Cette Méthode ne calcul la durée que si la tache est utilise_precedence
                'la méthode de calcul du reglage prend en compte l'ordre d'execution de la tache
                If (Not oMethode Is Nothing AndAlso oMethode.Utilise_Precedence AndAlso p_tabTaches(p_NTache).NumPred <> -1) Then
                    Dim oTache As New claAppGestionTache(_oBag, Me)
                    Dim oTachePred As New claAppGestionTache(_oBag, Me)

                    ' Both the task and its predecessor must be in Collection_Taches; otherwise
                    ' nothing is recomputed and False is returned.
                    If ((Not Collection_Taches.ContainsKey(CLng(p_tabTaches(p_NTache).RowTache.ID_TACHE))) OrElse (Not Collection_Taches.ContainsKey(CLng(p_tabTaches(p_tabTaches(p_NTache).NumPred).RowTache.ID_TACHE)))) Then
                        Return False
                    End If

                    If (claAppGestionTache.Factory(Me, p_tabTaches(p_NTache).RowTache.ID_TACHE, oTache, False) _
                        AndAlso claAppGestionTache.Factory(Me, p_tabTaches(p_tabTaches(p_NTache).NumPred).RowTache.ID_TACHE, oTachePred, False)) Then

                        ' Setup duration before recomputation, used to detect a change.
                        Dim dble As Integer = oTache.Duree_Reglage_Prevue

                        'Le controle c'est fait au niveau intermédiaire, on le pose a false 
                        oTache.Calcul_Temps_Reglage_Prevu(False, -1, oTachePred.Identifiant)
                        ' Updates when the duration changed, or when the table entry already
                        ' differed from the task.
                        If (dble <> oTache.Duree_Reglage_Prevue OrElse p_tabTaches(p_NTache).DureeReglage <> oTache.Duree_Reglage_Prevue) Then
                            ' The task is saved only if it validates, but the table entry takes
                            ' the new durations either way.
                            If oTache.Valider(-1) Then
                                oTache.EnregistrerFull(True, True)
                            End If
                            p_tabTaches(p_NTache).DureeReglage = oTache.Duree_Reglage_Prevue
                            ' Total duration follows the new setup time so later placement uses
                            ' the new length.
                            p_tabTaches(p_NTache).Duree = CInt(oTache.Duree_Total_Planifie)

                            blnRet = True
                        End If
                    End If
                    oTache.Decharger()
                    oTachePred.Decharger()
                End If
            End If

            Return blnRet
        End Function

        ''' <summary>
        ''' Cherche s'il existe une tâche suivante également déjà verrouillée et à chevauchement avec la tâche à déplacer 
        ''' </summary>
        ''' <param name="p_Ressource"></param>
        ''' <param name="p_tabTaches"></param>
        ''' <param name="p_NumTache"></param>
        ''' <returns></returns>
        Private Function f_Controle_Tache_Verrouillee_Suivante(ByRef p_Ressource As TYPE_SURRESSOURCE, ByRef p_tabTaches() As TYPE_SURTACHE, ByVal p_NumTache As Integer) As Boolean
            Dim blnRet As Boolean = False

            Dim intNumDeadLine As Integer
            Dim intNumTache2 As Integer

            intNumDeadLine = p_Ressource.NumDeadLine
            intNumTache2 = 0

            ' There must be at least one deadline after the current one, otherwise False is
            ' returned. If the current deadline is the task being moved, the next one is tested;
            ' otherwise the current one is.
            If intNumDeadLine < (p_Ressource.NbDeadLines - 1) Then 'On est sur la première tâche
                If (p_Ressource.DeadLine(intNumDeadLine) = p_NumTache) Then
                    intNumDeadLine += 1
                End If
            Else
                Return False
            End If

            intNumTache2 = p_Ressource.DeadLine(intNumDeadLine)

            'on test la tache suivante
            If (p_tabTaches(intNumTache2).Verrouillee) Then
                'on verifie qu'elle se chevauche pas
                If ((p_tabTaches(p_NumTache).DateDebut <= p_tabTaches(intNumTache2).DateDebut AndAlso p_tabTaches(p_NumTache).DateFin > p_tabTaches(intNumTache2).DateDebut) _
                OrElse
                    (p_tabTaches(p_NumTache).DateDebut >= p_tabTaches(intNumTache2).DateDebut AndAlso p_tabTaches(p_NumTache).DateDebut < p_tabTaches(intNumTache2).DateFin) _
                OrElse
                    (p_tabTaches(p_NumTache).DateDebut >= p_tabTaches(intNumTache2).DateDebut AndAlso p_tabTaches(p_NumTache).DateFin <= p_tabTaches(intNumTache2).DateFin)) Then
                    blnRet = True
                End If
            End If
            Return blnRet
        End Function


        Private Function f_IndusTaches_NonChevauchement_Remplit_Tableau_Taches(ByRef p_Ressource As TYPE_SURRESSOURCE, ByRef p_tabRowTaches() As dsTache1.TACHERow, ByRef p_tabTaches() As TYPE_SURTACHE, ByVal p_Histo As Boolean, ByVal p_TacheRefDateDebut As Date) As Date

            Dim rowTache As dsTache1.TACHERow
            Dim intNumTachePred As Integer = -1, blnNewLot As Boolean = True, blnNewInLot As Boolean = True
            Dim rowLast As dsTache1.TACHERow = Nothing
            Dim lngIdParent As Long = 0

            For Each rowTache In p_tabRowTaches

                ' A row is kept if it starts or ends on or after the reference date, or if the row
                ' before it ends after that date.
                If rowTache.DATE_DEBUT_TACHE >= p_TacheRefDateDebut OrElse rowTache.DATE_FIN_TACHE >= p_TacheRefDateDebut OrElse (Not rowLast Is Nothing AndAlso rowLast.DATE_FIN_TACHE > p_TacheRefDateDebut) Then

                    'Une tâche est rajoutée au début du tableau si elle à une tâche [racine - lot]

                    If (blnNewInLot) Then

                        Dim oLot As claAppGestionTache
                        If (claAppGestionTache.Factory(Me, rowTache.ID_TACHE, oLot, False)) Then

                            'on ajoute la tache de lot seulement si il n'y a pas de tâche parent
                            Dim oTachePred As claAppGestionTache = oLot.GetTachePrecedente

                            If Not oTachePred Is Nothing AndAlso oTachePred.EstCharger Then
                                f_InitTache(p_Ressource, p_tabTaches(p_Ressource.NbTaches), oTachePred.Enregistrement)

                                p_Ressource.Ordo(p_Ressource.NbTaches) = p_Ressource.NbTaches
                                p_Ressource.NbTaches += 1

                                ' Index 0 assumes the table was empty on entry, so the predecessor
                                ' just added is the first entry and the next task chains to it.
                                intNumTachePred = 0
                                If Not rowLast Is Nothing Then
                                    p_TacheRefDateDebut = DateTimeTools.GetMinDate(p_TacheRefDateDebut, rowLast.DATE_DEBUT_TACHE)
                                End If

                                lngIdParent = oTachePred.Identifiant
                            End If
                        End If
                        blnNewInLot = False
                    End If


                    'on ajoute la tâche *COMMENCER avant les autres tâche si la ressource est dans une transition 

                    If (blnNewLot And p_Ressource.TransActif) Then

                        ' While the resource is in transition, the row just before the first kept
                        ' row is added ahead of it, unless it is the task already added as the lot
                        ' predecessor.
                        If Not rowLast Is Nothing AndAlso Not rowLast Is rowTache AndAlso lngIdParent <> rowLast.ID_TACHE Then

                            f_InitTache(p_Ressource, p_tabTaches(p_Ressource.NbTaches), rowLast)
                            p_Ressource.Ordo(p_Ressource.NbTaches) = p_Ressource.NbTaches
                            p_Ressource.NbTaches += 1

                            intNumTachePred = 0

                            p_TacheRefDateDebut = DateTimeTools.GetMinDate(p_TacheRefDateDebut, rowLast.DATE_DEBUT_TACHE)
                        End If
                        blnNewLot = False
                    End If

                    f_InitTache(p_Ressource, p_tabTaches(p_Ressource.NbTaches), rowTache)

                    'on rajoute des caractérisques
                    p_tabTaches(p_Ressource.NbTaches).NumPred = intNumTachePred

                    If intNumTachePred >= 0 Then
                        p_tabTaches(intNumTachePred).TacheSuivante = p_Ressource.NbTaches
                    End If

                    ' The reference date only moves earlier. The returned date is the earliest
                    ' start among the tasks added, or the incoming date if that is earlier.
                    p_TacheRefDateDebut = DateTimeTools.GetMinDate(p_TacheRefDateDebut, rowTache.DATE_DEBUT_TACHE)

                    ' Ordo starts as the identity; Remplit_Tableaux_Speciaux later sorts it by
                    ' start date.
                    p_Ressource.Ordo(p_Ressource.NbTaches) = p_Ressource.NbTaches

                    intNumTachePred = p_Ressource.NbTaches
                    p_Ressource.NbTaches += 1
                End If
                rowLast = rowTache
            Next
            Return p_TacheRefDateDebut
        End Function

        Private Sub f_InitTache(ByRef p_Ressource As TYPE_SURRESSOURCE, ByRef p_tabTaches As TYPE_SURTACHE, ByRef p_rowTache As dsTache1.TACHERow)


            p_tabTaches.RowTache = p_rowTache
            p_tabTaches.Duree = p_rowTache.DUREE_TACHE_PLANIFIEE
            p_tabTaches.DateDebutInit = p_rowTache.DATE_DEBUT_TACHE
            f_SupprimerSecondes(p_tabTaches.DateDebutInit)

            ' DateDebut is copied after f_SupprimerSecondes runs on DateDebutInit, so both start
            ' values match; end dates are taken from the row unchanged.
            p_tabTaches.DateDebut = p_tabTaches.DateDebutInit
            p_tabTaches.DateFinInit = p_rowTache.DATE_FIN_TACHE
            p_tabTaches.DateFin = p_rowTache.DATE_FIN_TACHE

            p_tabTaches.DureeInit = p_rowTache.DUREE_TACHE_PLANIFIEE
            p_tabTaches.DureeMontage = 0
            p_tabTaches.DureeMontageInit = 0
            p_tabTaches.DureePassage = p_rowTache.DUREE_PASSAGE_PREVUE
            p_tabTaches.DureeReglage = p_rowTache.DUREE_REGLAGE_PREVUE

            p_tabTaches.IdXgantt = p_rowTache.ID_TACHE

            p_tabTaches.Verrouillee = p_rowTache.FLAG_TACHE_VERROUILLEE
            p_tabTaches.Terminer = p_rowTache.FLAG_TACHE_TERMINEE
            p_tabTaches.Commencer = p_rowTache.FLAG_TACHE_COMMENCEE
            ' -1 means no successor until the table builder links one.
            p_tabTaches.TacheSuivante = -1

            p_tabTaches.blnAlerte = False

            p_tabTaches.blnDeverrouiller = False
            p_tabTaches.blnDeplanifier = False


        End Sub
        ''' <summary>
        ''' Cette method est appéler que lors d'un controle de cohérence (rappel de se qui est lock n'est pas en chevauchement)
        ''' Vérifie si les tâches verrouillées ne chevauchent pas une période d'inactivité 
        ''' => soit suite à une modification des inactivités depuis le calendrier
        ''' => soit suite à un import dans DirectPlanning de tâches verrouillées auxquelles ont affecte une ressource en duplication 
        ''' </summary>
        ''' <param name="p_Ressource"></param>
        ''' <param name="p_tabTaches"></param>
        ''' <returns></returns>
        Private Function f_IndusTaches_NonChevauchement_Controle_Taches_Verrouillees(ByRef p_Ressource As TYPE_SURRESSOURCE, ByRef p_tabTaches() As TYPE_SURTACHE, ByVal p_verifLock As Boolean) As Boolean

            Dim I As Integer
            Dim j As Integer
            Dim X As Integer
            Dim str As String = String.Empty
            Dim blnErreur As Boolean
            Dim intNbModification As Integer = 0

            If (p_verifLock) Then
                Dim lstTachesVerrouillee As New Collection

                For I = 0 To p_Ressource.NbTaches - 1
                    If (p_tabTaches(I).Verrouillee) Then
                        'La date calculé est différente de la date stocké
                        'Suite a modif du calendrier on déverouille les tâches verrouillées qui chevauche maintenant une période non travailler
                        If Chrono.Calendrier_CalculerDateFin(p_tabTaches(I).DateDebutInit, p_tabTaches(I).Duree, p_Ressource.Calendar) <> p_tabTaches(I).DateFinInit Then
                            ' Only the in-memory table entry is unlocked here; this method does
                            ' not write it back to the row.
                            p_tabTaches(I).Verrouillee = False
                            str = str & _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0581", "La tâche n° %1 a été déverrouillée car elle chevauchait une période d'inactivité", CStr(p_tabTaches(I).RowTache.ID_TACHE)) & Environment.NewLine
                            blnErreur = True
                            intNbModification += 1
                        Else
                            'collection des taches verrouillée pour savoir si elles se chevauche
                            lstTachesVerrouillee.Add(item:=I, key:=I.ToString)
                        End If
                    End If
                Next

                I = 1
                While I < lstTachesVerrouillee.Count
                    j = CInt(lstTachesVerrouillee(I))
                    X = CInt(lstTachesVerrouillee(I + 1))

                    ' Comparisons are strict, so two tasks that only touch, one ending exactly
                    ' when the other starts, are not counted as overlapping. Only the later entry
                    ' X loses its lock; j keeps it.
                    If ((p_tabTaches(j).DateDebutInit > p_tabTaches(X).DateDebutInit AndAlso p_tabTaches(j).DateDebutInit < p_tabTaches(X).DateFinInit) _
                        OrElse
                        (p_tabTaches(j).DateFinInit > p_tabTaches(X).DateDebutInit AndAlso p_tabTaches(j).DateFinInit < p_tabTaches(X).DateFinInit) _
                        OrElse
                        (p_tabTaches(j).DateDebutInit > p_tabTaches(X).DateDebutInit AndAlso p_tabTaches(j).DateFinInit < p_tabTaches(X).DateFinInit) _
                        OrElse
                        (p_tabTaches(j).DateDebutInit < p_tabTaches(X).DateDebutInit AndAlso p_tabTaches(j).DateFinInit > p_tabTaches(X).DateFinInit)) Then
                        p_tabTaches(X).Verrouillee = False
                        lstTachesVerrouillee.Remove(X.ToString)
                        str = str & _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0582", "La tâche n° %1 a été déverrouillée car elle chevauchait une autre tâche verrouillée", CStr(p_tabTaches(X).RowTache.ID_TACHE)) & Environment.NewLine
                        blnErreur = True
                        intNbModification += 1
                    Else
                        I = I + 1
                    End If
                End While
            End If

            If (blnErreur = True) Then
                ' The count covers both kinds of unlock, for idle time and for overlap. The
                ' summary text replaces the per-task lines gathered in str, so the message box
                ' shows only the resource and the count.
                If (intNbModification = 1) Then
                    str = _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0583", "Sur la ressource « %1 - %2 », suite à une modification du calendrier, une tâche a été déverrouillée car elle chevauchait une zone d'inactivité." & "%/%/" & "Utilisez la fonction de mise en évidence pour visualiser et contrôler cette tâche. ", p_Ressource.strCode, p_Ressource.strLibelle, CStr(intNbModification))
                Else
                    str = _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0584", "Sur la ressource « %1 - %2 », suite à une modification du calendrier, un ensemble de %3 tâches ont été déverrouillées car elles chevauchaient une zone d'inactivité." & "%/%/" & "Utilisez la fonction de mise en évidence pour visualiser et contrôler ces tâches. ", p_Ressource.strCode, p_Ressource.strLibelle, CStr(intNbModification))
                End If

                System.Windows.Forms.MessageBox.Show(str, "DirectPlanning : " & _oLocal.GetText(CInt(My.Resources.ID_RES), "_#0030", "Contrôle de cohérence"), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)

            End If

            ' Always returns True whether or not tasks were unlocked; callers see changes only
            ' through the Verrouillee flags.
            Return True

        End Function
        ''' <summary>
        ''' There just copy and paste of older function for orderer this function.
        ''' </summary>
        ''' <param name="p_Ressource"></param>
        ''' <param name="p_tabTaches"></param>
        ''' <returns></returns>
        Private Function f_IndusTaches_NonChevauchement_Remplit_Tableaux_Speciaux(ByRef p_Ressource As TYPE_SURRESSOURCE, ByRef p_tabTaches() As TYPE_SURTACHE)

            Dim I As Integer
            Dim Y As Integer

            Dim intNumX As Integer                  'index de la première tache - la plus petite date debut
            Dim intOrdoX As Integer                 'Index réel - première tache
            Dim intOrdoY As Integer


            'Pour chaque tâche
            'Ordonnancement dans l'ordre des dates de début
            'Remplissage de la liste des deadlines (rappel)

            p_Ressource.NbDeadLines = 0

            For I = 0 To p_Ressource.NbTaches - 1
                intNumX = I                                 'Index de la tache avec la plus petite date debut
                intOrdoX = p_Ressource.Ordo(intNumX)        'Index réel

                For Y = I + 1 To p_Ressource.NbTaches - 1     'On balaye entre I et NbTache-1
                    intOrdoY = p_Ressource.Ordo(Y)
                    ' Selection sort of Ordo by initial start date. Strict < means an equal date
                    ' never replaces the current minimum.
                    If p_tabTaches(intOrdoY).DateDebutInit < p_tabTaches(intOrdoX).DateDebutInit Then
                        intNumX = Y
                        intOrdoX = intOrdoY
                    End If
                Next
                If intNumX <> I Then
                    intOrdoY = p_Ressource.Ordo(intNumX)
                    p_Ressource.Ordo(intNumX) = p_Ressource.Ordo(I)
                    p_Ressource.Ordo(I) = intOrdoY
                End If

                'Contruction des tableaux speciaux
                If p_tabTaches(p_Ressource.Ordo(I)).Verrouillee Then
                    p_Ressource.DeadLine(p_Ressource.NbDeadLines) = p_Ressource.Ordo(I)
                    p_Ressource.NbDeadLines += 1
                ElseIf p_tabTaches(p_Ressource.Ordo(I)).Terminer Then
                    p_Ressource.Ended(p_Ressource.NbEnded) = p_Ressource.Ordo(I)
                    p_Ressource.NbEnded += 1
                ElseIf p_tabTaches(p_Ressource.Ordo(I)).Commencer Then
                    p_Ressource.Started(p_Ressource.NbStarted) = p_Ressource.Ordo(I)
                    p_Ressource.NbStarted += 1
                End If
            Next

            Return True
        End Function
#End Region

#End Region

    End Class
End Namespace
