/*
 * Places tasks on one resource so that they do not overlap, then refreshes and saves each task's
 * alerts. The Traitement_TT, _TC, _TV and _TNC methods each take one task of the array by index.
 * They set its dates on the resource calendar and then run the overlap controls in repeated passes
 * until no control moves the task or a guard stops the loop. Each returns a date the caller can
 * use as the next reference end. Controle_PTT walks the resource's Ended list through the shared
 * cursor NumEnded and pushes the task past any ended task it overlaps. The controls also use the
 * NumStarted and NumDeadLine cursors, so a cursor left by one call is the starting point of the
 * next. Placement sets the flags blnAlerte, blnDeverrouiller, blnDeplanifier and NumPred, and the
 * alert pass reads blnAlerte and blnDeplanifier. The alert pass, MAJ_Alertes, loads every task
 * listed in w_tabModif, adds or removes its alerts, checks its routing neighbours, validates it
 * and saves it.
 */
using System;
using System.Collections.Generic;
using CalreVo.Kernel;


namespace ObvaLio.AppLayer
{
    public partial class ClaAppPlanning : claAppRoot
    {
        /// <summary>
        /// Chercher dans quelles tâches il y a un chevauchement de planification. Modifier les tâches déclarés en surcharge
        /// Travail à faire à un seul endroit pour garantir
        /// </summary>
        /// <param name="w_tabTaches"></param>
        /// <param name="w_ressource"></param>
        /// <param name="w_tabModif"></param>
        /// <param name="p_Alertes"></param>
        private void f_IndusTaches_NonChevauchement_MAJ_Alertes(ref TYPE_SURTACHE[] w_tabTaches, ref TYPE_SURRESSOURCE w_ressource, int[] w_tabModif, bool p_Alertes)
        {
            int i;
            int k;
            // Filled by claAppGestionTache.Factory for the task of the current position and reused
            // as the loaded task for the rest of that iteration.
            claAppGestionTache oAppTache = null;
            dsTache1.TACHERow row = null;
            claModifTache oModifTache = null;
            DateTime oDateDebutPrec;
            DateTime oDateDebutSuiv;
            DateTime oDateFinPrec;
            // Set when an alert on the routing successor or on the current task changes during the
            // routing checks; it decides whether an extra claModifTache with only ModifAlerte is
            // queued.
            bool bAddAlerte = false;
            // Set when any alert of the current task was removed or added; at the end of the
            // iteration it triggers Calcul_Alertes on the task.
            bool blnSuppresAlerte;

            // chercher les sur tâches
            for (i = 0; i <= w_ressource.NbTaches - 1; i++)
            {
                // w_tabModif maps a position on the resource to an index in w_tabTaches, and -1
                // means nothing to process at that position. For example, with w_tabModif = {3,
                // -1, 0} the loop handles w_tabTaches[3], skips position 1 and then handles
                // w_tabTaches[0].
                k = w_tabModif[i];
                if (k != -1)
                {
                    row = w_tabTaches[k].RowTache;
                    // When Factory returns false, the position is skipped entirely: no alerts
                    // change, nothing is queued and nothing is saved for that task.
                    if (claAppGestionTache.Factory(this, row.ID_TACHE, out oAppTache, true))
                    {
                        // The change record is keyed by the task identifier. ModifierTout marks
                        // every part of it as changed, but it is only added to ColModifTache
                        // later, and only if the task reports EstModifie.
                        oModifTache = new claModifTache(oAppTache.Identifiant);
                        // on modifie toujours la tâche
                        oModifTache.ModifierTout();
                        // Reset for each task, so an alert change on one task never triggers a
                        // recalculation on the next one.
                        blnSuppresAlerte = false;
                        // traitement des alertes
                        if (w_tabTaches[k].blnAlerte || w_tabTaches[k].Commencer /*Modif_Script */)
                        {
                            // maj alerte et maj flag verrou
                            if (w_tabTaches[k].Commencer /*Modif_Script */)
                            {
                                // Chargement des alertes de la tâche. 
                                oAppTache.Calcul_Alertes_Commencer_Terminer();
                                
                            }
                            else if (w_tabTaches[k].Verrouillee  || w_tabTaches[k].blChangementVerrou)
                            {
                                // Locked tasks, or tasks whose lock changed, always have their
                                // dates marked as modified. When the lock changed, the task is
                                // also unlocked and Sup_A_Controler is set to 1.0F before
                                // ModifierTout is called again.
                                oModifTache.ModifDates = true;
                                if (w_tabTaches[k].blChangementVerrou)
                                {
                                    oAppTache.Verrouiller = false;
                                    oAppTache.Sup_A_Controler = 1.0F;
                                }
                                oModifTache.ModifierTout();
                                // supprimer les alertes sauf pour les tâches concernées
                                blnSuppresAlerte = blnSuppresAlerte | oAppTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.NCT_Erreur_Task_Start_Declare, 0);
                                blnSuppresAlerte = blnSuppresAlerte | oAppTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.NCT_Erreur_Task_End_Declare, 0);
                                blnSuppresAlerte = blnSuppresAlerte | oAppTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.FONCT_Notification_Trop_Tot, 0);
                            }
                            else
                            {
                                // suppresion des alertes
                                if (oAppTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.NCT_Erreur_Task_Start_Declare, 0))
                                {
                                    blnSuppresAlerte = true;
                                }
                                if (oAppTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.NCT_Erreur_Task_End_Declare, 0))
                                {
                                    blnSuppresAlerte = true;
                                }
                                if (oAppTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.FONCT_Notification_Trop_Tot, 0))
                                {
                                    blnSuppresAlerte = true;
                                }
                                // The unlock notification is kept only for tasks listed in
                                // _lstTachesDeverrouillees, and the unplanned notification only
                                // for tasks in _lstTachesDeplanifiees; on any other task both are
                                // removed.
                                if (!_lstTachesDeverrouillees.Contains(row.ID_TACHE))
                                {
                                    if (oAppTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.NCT_Notification_Unlock, 0))
                                    {
                                        blnSuppresAlerte = true;
                                    }
                                }
                                if (!_lstTachesDeplanifiees.Contains(row.ID_TACHE))
                                {
                                    if (oAppTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.NCT_Notification_UnPlanif, 0))
                                    {
                                        blnSuppresAlerte = true;
                                    }
                                }
                            }
                        }
                        else
                        {
                            // suppresion des alertes
                            if (oAppTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.NCT_Erreur_Task_Start_Declare, 0))
                            {
                                blnSuppresAlerte = true;
                            }
                            if (oAppTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.NCT_Erreur_Task_End_Declare, 0))
                            {
                                blnSuppresAlerte = true;
                            }
                            if (oAppTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.FONCT_Notification_Trop_Tot, 0))
                            {
                                blnSuppresAlerte = true;
                            }
                        }
                        // blnDeplanifier is set by the TV and TNC placements. The unplanned
                        // notification covers the task's current start and end, and a successful
                        // add also counts as an alert change for the recalculation below.
                        if (w_tabTaches[k].blnDeplanifier)
                        {
                            bool blnAjouter = false;
                            if (oAppTache.Alertes.Ajouter_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.NCT_Notification_UnPlanif, 0, oAppTache.Date_Debut_Tache, oAppTache.Date_Fin_Tache, ref blnAjouter))
                            {
                                // Each successful alert add is recorded as an Ajout entry in
                                // Historique. If Historique refuses the element, the record is
                                // disposed at once so it is not kept in memory.
                                claAppHistorique oHistorique = new claAppHistorique();
                                oHistorique.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, oAppTache.Alertes.Dernier_Ajouter.Enregistrement);
                                if (!Historique.Ajouter_Element(oHistorique))
                                {
                                    oHistorique.Dispose();
                                    oHistorique = null;
                                }
                                blnSuppresAlerte = true;
                            }
                        }
                        // The routing checks run only outside planning-help mode and only when the
                        // caller asked for alerts with p_Alertes.
                        if (!SysRegistre.Mode_Aide_Planification && p_Alertes && oAppTache != null)
                        {
                            bool bModifAlerte = false;
                            // numTachePrec receives the link duration from each routing lookup.
                            int numTachePrec = 0;
                            oDateDebutPrec = default(DateTime);
                            oDateDebutSuiv = default(DateTime);
                            oDateFinPrec = default(DateTime);
                            // alerte sur tache antérieur: dates niveau de qualification
                            if (SysRegistre.Active_Alerte_Erreur_Tache_Amont && oAppTache.getDateDebutTachePrecedente(oDateDebutPrec) > oAppTache.Date_Debut_Tache)
                            {
                                bool blAjoutAlerte = false;
                                if (oAppTache.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0, oAppTache.Date_Debut_Tache, oAppTache.Date_Fin_Tache, ref blAjoutAlerte))
                                {
                                    claAppHistorique oHistorique = new claAppHistorique();
                                    oHistorique.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, oAppTache.Alertes.Dernier_Ajouter.Enregistrement);
                                    if (!Historique.Ajouter_Element(oHistorique))
                                    {
                                        oHistorique.Dispose();
                                        oHistorique = null;
                                    }
                                    blnSuppresAlerte = true;
                                }
                            }
                            else if (SysRegistre.Active_Alerte_Notification_Tache_Amont && oAppTache.getDateFinTachePrecedente(oDateFinPrec) > oAppTache.Date_Debut_Tache)
                            {
                                bool blAjoutAlerte = false;
                                if (oAppTache.Alertes.Ajouter_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0, oAppTache.Date_Debut_Tache, oAppTache.Date_Fin_Tache, ref blAjoutAlerte))
                                {
                                    claAppHistorique oHistorique = new claAppHistorique();
                                    oHistorique.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, oAppTache.Alertes.Dernier_Ajouter.Enregistrement);
                                    if (!Historique.Ajouter_Element(oHistorique))
                                    {
                                        oHistorique.Dispose();
                                        oHistorique = null;
                                    }
                                    blnSuppresAlerte = true;
                                }
                            }
                            // The counter is cleared before each routing lookup so that a duration
                            // from an earlier lookup is never reused.
                            numTachePrec = 0;
                            bAddAlerte = false;
                            // The successor is checked from its own side: the current task's new
                            // dates can now put the next routing step too early.
                            claAppGestionTache oTacheSui = oAppTache.GetTacheSuivanteGamme(ref numTachePrec);
                            if (oTacheSui != null && oTacheSui.EstCharger)
                            {
                                oDateDebutSuiv = oTacheSui.getDateDebutTachePrecedente(oDateDebutSuiv);
                                oTacheSui.getDateFinTachePrecedente(oDateFinPrec);
                                // When the successor starts before the date its own predecessor
                                // lookup returns, it gets the error alert and its notification is
                                // removed, so the two upstream alerts never coexist on it.
                                if (SysRegistre.Active_Alerte_Erreur_Tache_Amont && oTacheSui.Date_Debut_Tache < oDateDebutSuiv)
                                {
                                    bool blAjoutAlerte = false;
                                    if (oTacheSui.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0, oTacheSui.Date_Debut_Tache, oTacheSui.Date_Fin_Tache, ref blAjoutAlerte))
                                    {
                                        claAppHistorique oHistorique = new claAppHistorique();
                                        oHistorique.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, oTacheSui.Alertes.Dernier_Ajouter.Enregistrement);
                                        if (!Historique.Ajouter_Element(oHistorique))
                                        {
                                            oHistorique.Dispose();
                                            oHistorique = null;
                                        }
                                        bAddAlerte = true;
                                    }
                                    oTacheSui.Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0);
                                }
                                else
                                {
                                    if (SysRegistre.Active_Alerte_Notification_Tache_Amont)
                                    {
                                        // The notification applies only when the successor is on a
                                        // different resource, with a null code treated as an empty
                                        // string, and it starts before this task's end plus the
                                        // link duration on the successor's calendar. Tasks on the
                                        // same resource take the else branch, which clears both
                                        // alerts.
                                        if ((oTacheSui.Code_Ressource??"") != (oAppTache.Code_Ressource??"") && oTacheSui.Date_Debut_Tache < _oChronoDP.Calendrier_AddDuration(oAppTache.Date_Fin_Tache, numTachePrec, oTacheSui.GetCodeCalendrier()))
                                        {
                                            // Ajouter_Alerte may return false yet set bModifAlerte
                                            // through its ref argument; either outcome counts as
                                            // an alert change on the successor.
                                            if (oTacheSui.Alertes.Ajouter_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0, oTacheSui.Date_Debut_Tache, oTacheSui.Date_Fin_Tache, ref bModifAlerte))
                                            {
                                                claAppHistorique oHistorique = new claAppHistorique();
                                                oHistorique.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, oTacheSui.Alertes.Dernier_Ajouter.Enregistrement);
                                                if (!Historique.Ajouter_Element(oHistorique))
                                                {
                                                    oHistorique.Dispose();
                                                    oHistorique = null;
                                                }
                                                bAddAlerte = true;
                                            }
                                            else if (bModifAlerte)
                                            {
                                                bAddAlerte = true;
                                            }
                                            oTacheSui.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0);
                                        }
                                        else
                                        {
                                            // When no upstream condition holds, both alerts are
                                            // removed and bAddAlerte is set whether or not
                                            // anything was there to remove.
                                            oTacheSui.Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0);
                                            oTacheSui.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0);
                                            bAddAlerte = true;
                                        }
                                    }
                                    else
                                    {
                                        oTacheSui.Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0);
                                        oTacheSui.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0);
                                        bAddAlerte = true;
                                    }
                                }

                                // The successor is queued for saving with only its alert part
                                // marked, which is separate from the current task's full change
                                // record.
                                if (bAddAlerte == true)
                                {
                                    claModifTache oModifTacheSui = new claModifTache(oTacheSui.Identifiant);
                                    oModifTacheSui.ModifAlerte = true;
                                    ColModifTache.Add(oModifTacheSui);
                                }
                                // Alerts of the successor are recalculated while it is still
                                // loaded, and Decharger then releases it.
                                oTacheSui.Calcul_Alertes(true);
                                oTacheSui.Decharger();
                            }
                            else
                            {
                                // With no loaded successor, both upstream alerts are removed from
                                // the current task, and a removal counts as an alert change.
                                if (oAppTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0))
                                {
                                    bAddAlerte = true;
                                }
                                if (oAppTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0))
                                {
                                    bAddAlerte = true;
                                }
                            }
                            numTachePrec = 0;
                            bModifAlerte = false;
                            // The predecessor check works on the current task's own alerts, using
                            // its routing predecessor and the link duration returned through
                            // numTachePrec.
                            claAppGestionTache oTacheAnt = oAppTache.GetTachePrecedenteGamme(ref numTachePrec);
                            if (oTacheAnt != null && oTacheAnt.EstCharger)
                            {
                                // An error alert is raised when the predecessor starts after this
                                // task. The notification is removed at the same time so that only
                                // one upstream alert stays on the task.
                                if (SysRegistre.Active_Alerte_Erreur_Tache_Amont && oTacheAnt.Date_Debut_Tache > oAppTache.Date_Debut_Tache)
                                {
                                    bool blAjoutAlerte = false;
                                    if (oAppTache.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0, oAppTache.Date_Debut_Tache, oAppTache.Date_Fin_Tache, ref blAjoutAlerte))
                                    {
                                        claAppHistorique oHistorique = new claAppHistorique();
                                        oHistorique.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, oAppTache.Alertes.Dernier_Ajouter.Enregistrement);
                                        if (!Historique.Ajouter_Element(oHistorique))
                                        {
                                            oHistorique.Dispose();
                                            oHistorique = null;
                                        }
                                        bAddAlerte = true;
                                    }
                                    oAppTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0);
                                }
                                else if (SysRegistre.Active_Alerte_Notification_Tache_Amont && _oChronoDP.Calendrier_AddDuration(oTacheAnt.Date_Fin_Tache, numTachePrec, oTacheAnt.GetCodeCalendrier()) > oAppTache.Date_Debut_Tache)
                                {
                                    if (oAppTache.Alertes.Ajouter_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0, oAppTache.Date_Debut_Tache, oAppTache.Date_Fin_Tache, ref bModifAlerte))
                                    {
                                        claAppHistorique oHistorique = new claAppHistorique();
                                        oHistorique.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, oAppTache.Alertes.Dernier_Ajouter.Enregistrement);
                                        if (!Historique.Ajouter_Element(oHistorique))
                                        {
                                            oHistorique.Dispose();
                                            oHistorique = null;
                                        }
                                        bAddAlerte = true;
                                    }
                                    else if (bModifAlerte)
                                    {
                                        bAddAlerte = true;
                                    }
                                    oAppTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0);
                                }
                                else
                                {
                                    oAppTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0);
                                    oAppTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0);
                                }
                                
                                // The alerts changed here are the current task's, so it is the
                                // current task, not the previous one, that is queued for saving.
                                if (bAddAlerte == true)
                                {
                                    claModifTache oModifTacheAnt = new claModifTache(oAppTache.Identifiant);
                                    oModifTacheAnt.ModifAlerte = true;
                                    ColModifTache.Add(oModifTacheAnt);
                                }
                                // The predecessor was loaded only for this comparison and is
                                // released as soon as the check ends.
                                oTacheAnt.Decharger();
                            }
                            else
                            {
                                // With no loaded predecessor, both upstream alerts are cleared
                                // from the current task.
                                if (oAppTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0))
                                {
                                    bAddAlerte = true;
                                }
                                if (oAppTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0))
                                {
                                    bAddAlerte = true;
                                }
                            }
                            if (blnSuppresAlerte)
                            {
                                blnSuppresAlerte = true;
                            }
                        }
                        // mettre à jour les alertes
                        if (blnSuppresAlerte)
                        {
                            // Alerts are recalculated only when something was added or removed,
                            // which avoids a full recalculation for unchanged tasks.
                            oAppTache.Calcul_Alertes(true);
                        }
                        // pour info c est un noeud
                        if (oAppTache.EstModifie)
                        {
                            // The full change record is queued only when the loaded task reports a
                            // modification.
                            ColModifTache.Add(oModifTache);
                        }
                        // necessaire meme si rien a changer
                        int idErreur = -1;
                        if (oAppTache.Valider(ref idErreur))
                        {
                            oAppTache.EnregistrerFull(true, true);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Traitement TT à un seul endroit pour garantir uniformité quand une tâche se plannifie
        /// </summary>
        /// <param name="p_Ressource"></param>
        /// <param name="p_tabTaches"></param>
        /// <param name="p_NumTache"></param>
        private DateTime f_IndusTaches_NonChevauchement_Traitement_TT(ref TYPE_SURRESSOURCE p_Ressource, ref TYPE_SURTACHE[] p_tabTaches, int p_NumTache)
        {
            // Holds the result of the latest Controle_PTT pass; the loop repeats while that
            // control keeps moving the task.
            bool bTP = false;
            // Starts as the resource end date, so the result has a defined value even if no pass
            // moves the task.
            DateTime dtFinPlusTard = p_Ressource.DateFin;
            bool dtFinPlusTardInit = true;
            // Records the NumEnded cursor value seen after each pass. When a pass leaves the
            // cursor at a value already recorded, the loop stops. For example, cursors 2, 3, 3
            // stop the loop on the third pass even if it moved the task.
            List<int> lstTachesEndedInfinty = new List<int>();

            // Mise à jour date pour la tâche.
            p_tabTaches[p_NumTache].DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(p_tabTaches[p_NumTache].DateDebut, p_Ressource.Calendar);
            p_tabTaches[p_NumTache].DateFin = Chrono.Calendrier_CalculerDateFin(p_tabTaches[p_NumTache].DateDebut, p_tabTaches[p_NumTache].Duree, p_Ressource.Calendar);

            // chercher les chevauchements
            do
            {
                // TT
                bTP = f_IndusTaches_NonChevauchement_Controle_PTT(ref p_Ressource, ref p_tabTaches, p_NumTache);

                // On a move, the result becomes the later of the resource end and the task's new
                // end, and the task is flagged for the alert pass.
                if (bTP)
                {
                    dtFinPlusTard = p_tabTaches[p_NumTache].DateFin;
                    dtFinPlusTardInit = false;
                    dtFinPlusTard = DateTimeTools.GetMaxDate(p_Ressource.DateFin, p_tabTaches[p_NumTache].DateFin);
                    p_tabTaches[p_NumTache].blnAlerte = true;
                }
                if(lstTachesEndedInfinty.Contains(p_Ressource.NumEnded))
                {
                    break;
                }
                else
                {
                    lstTachesEndedInfinty.Add(p_Ressource.NumEnded);
                }
            }
            while (bTP);
            // When no pass moved the task, the result is still the later of the resource end and
            // the task's end.
            if (dtFinPlusTardInit)
            {
                // Evite le cas entrainant des problemes
                dtFinPlusTard = DateTimeTools.GetMaxDate(p_Ressource.DateFin, p_tabTaches[p_NumTache].DateFin);
            }
            return dtFinPlusTard;
        }

        /// <summary>
        /// TC à un seul endroit pour garantir uniformité quand une tâche se plannifie
        /// </summary>
        /// <param name="p_Ressource"></param>
        /// <param name="p_tabTaches"></param>
        /// <param name="p_NumTache"></param>
        private DateTime f_IndusTaches_NonChevauchement_Traitement_TC(ref TYPE_SURRESSOURCE p_Ressource, ref TYPE_SURTACHE[] p_tabTaches, int p_NumTache)
        {
            // bTP, bTC and bTV hold the outcomes of the PTT, PTC and PTV controls of the current
            // pass, and any of them keeps the loop going.
            bool bTP = false;
            bool bTC = false;
            bool bTV = false;

            bool dtFinPlusTardInit = true;

            // Mise à jour date pour la tâche.
            DateTime dtFinPlusTard = p_Ressource.DateFin;
            // Starts at DateTime.MinValue, so the first pass never stops on the unchanged-start
            // test unless the task's start is itself MinValue.
            DateTime dtDebutPrecedent = DateTime.MinValue;
            int iIncr = 0;

            p_tabTaches[p_NumTache].DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(p_tabTaches[p_NumTache].DateDebut, p_Ressource.Calendar);
            p_tabTaches[p_NumTache].DateFin = Chrono.Calendrier_CalculerDateFin(p_tabTaches[p_NumTache].DateDebut, p_tabTaches[p_NumTache].Duree, p_Ressource.Calendar);

            // chercher les chevauchements
            do
            {
                // TT
                bTP = f_IndusTaches_NonChevauchement_Controle_PTT(ref p_Ressource, ref p_tabTaches, p_NumTache);

                // TC
                bTC = f_IndusTaches_NonChevauchement_Controle_PTC(ref p_Ressource, ref p_tabTaches, p_NumTache);

                // TV
                bTV = f_IndusTaches_NonChevauchement_Controle_PTV(ref p_Ressource, ref p_tabTaches, p_NumTache);

                // After any move the result becomes the later of the resource end and the task
                // end. The alert flag is set only when the dates differ from DateDebutInit or
                // DateFinInit, so a task moved back to its initial place is not flagged.
                if (bTP || bTC || bTV)
                {
                    dtFinPlusTardInit = false;
                    dtFinPlusTard = DateTimeTools.GetMaxDate(p_Ressource.DateFin, p_tabTaches[p_NumTache].DateFin);
                    if (p_tabTaches[p_NumTache].DateDebutInit != p_tabTaches[p_NumTache].DateDebut || p_tabTaches[p_NumTache].DateFinInit != p_tabTaches[p_NumTache].DateFin)
                    {
                        p_tabTaches[p_NumTache].blnAlerte = true;
                    }
                }
                // The loop stops once a pass leaves the start where the previous pass left it,
                // even if a control still reports a change.
                if (dtDebutPrecedent == p_tabTaches[p_NumTache].DateDebut)
                {
                    break;
                }
                dtDebutPrecedent = p_tabTaches[p_NumTache].DateDebut;
                // The guard is checked before the increment, so the loop breaks on the 5002nd pass
                // at the latest.
                if (iIncr > 5000)
                {
                    // boucle rouge
                    break;
                }
                iIncr++;
            }
            while (bTP || bTC || bTV);
            if (dtFinPlusTardInit)
            {
                // Evite le cas entrainant des problemes
                dtFinPlusTard = DateTimeTools.GetMaxDate(p_Ressource.DateFin, p_tabTaches[p_NumTache].DateFin);
            }

            return dtFinPlusTard;
        }

        /// <summary>
        /// TV à un seul endroit pour garantir uniformité quand une tâche se plannifie
        /// </summary>
        /// <param name="p_Ressource"></param>
        /// <param name="p_tabTaches"></param>
        /// <param name="p_NumTache"></param>
        /// <returns></returns>
        private DateTime f_IndusTaches_NonChevauchement_Traitement_TV(ref TYPE_SURRESSOURCE p_Ressource, ref TYPE_SURTACHE[] p_tabTaches, int p_NumTache)
        {
            // The TV control runs only when the task is locked and already flagged. The loop test
            // uses only bTP and bTC, so a PTV result alone never starts another pass.
            bool bTP = false;
            bool bTC = false;
            bool bTV = false;
            bool dtFinPlusTardInit = true;

            // Mise à jour date pour la tâche.
            DateTime dtFinPlusTard = p_Ressource.DateFin;
            DateTime dtDebutPrecedent = DateTime.MinValue;
            int iIncr = 0;

            // Dates are computed by f_ReCalcul_Dates with false, rather than by calendar snapping
            // as in TT and TC.
            f_ReCalcul_Dates(ref p_Ressource, ref p_tabTaches, p_NumTache, false);

            // chercher les chevauchements
            do
            {
                // TP
                bTP = f_IndusTaches_NonChevauchement_Controle_PTT(ref p_Ressource, ref p_tabTaches, p_NumTache);

                // TC
                bTC = f_IndusTaches_NonChevauchement_Controle_PTC(ref p_Ressource, ref p_tabTaches, p_NumTache);

                // TV
                if (p_tabTaches[p_NumTache].Verrouillee && p_tabTaches[p_NumTache].blnAlerte)
                {
                    bTV = f_IndusTaches_NonChevauchement_Controle_PTV(ref p_Ressource, ref p_tabTaches, p_NumTache);
                }

                if (bTP || bTC || bTV)
                {
                    dtFinPlusTardInit = false;
                    int iNumTachBloquanteLocal = 0;
                    // The blocking task is the deadline entry just before the NumDeadLine cursor,
                    // or DeadLine[0] when the cursor is 0. After any conflict, that task's end
                    // becomes the provisional result.
                    if (p_Ressource.NumDeadLine > 0)
                    {
                        iNumTachBloquanteLocal = p_Ressource.DeadLine[p_Ressource.NumDeadLine - 1];
                    }
                    else
                    {
                        iNumTachBloquanteLocal = p_Ressource.DeadLine[p_Ressource.NumDeadLine];
                    }
                    dtFinPlusTard = p_tabTaches[iNumTachBloquanteLocal].DateFin;
                    // The task is flagged for alert and unlock when its start moved while its
                    // set-up duration DureeMontage is unchanged, or when its end moved. A start
                    // that moved only because DureeMontage changed, with the same end, sets no
                    // flag.
                    if ((p_tabTaches[p_NumTache].DateDebutInit != p_tabTaches[p_NumTache].DateDebut && p_tabTaches[p_NumTache].DureeMontage == p_tabTaches[p_NumTache].DureeMontageInit) || p_tabTaches[p_NumTache].DateFinInit != p_tabTaches[p_NumTache].DateFin)
                    {
                        p_tabTaches[p_NumTache].blnAlerte = true;
                        p_tabTaches[p_NumTache].blnDeverrouiller = true;
                    }
                    // The ended task just before the cursor, or Ended[0] when the cursor is 0,
                    // matters only if it starts no later than this task. Without
                    // Planification_Gestion_Sans_Deplanification, the task is unplanned and reset
                    // to its initial dates when its initial start is at or before that task's
                    // start. The loop then exits with that task's end as the result. With the
                    // setting on, the task gets that task as NumPred and the loop continues.
                    if (bTP)
                    {
                        int iNumTachEnded = 0;
                        if (p_Ressource.NumEnded > 0)
                        {
                            iNumTachEnded = p_Ressource.Ended[p_Ressource.NumEnded - 1];
                        }
                        else
                        {
                            iNumTachEnded = p_Ressource.Ended[p_Ressource.NumEnded];
                        }
                        if (p_tabTaches[iNumTachEnded].DateDebut <= p_tabTaches[p_NumTache].DateDebut)
                        {
                            if (!SysRegistre.Planification_Gestion_Sans_Deplanification)
                            {
                                if (p_tabTaches[p_NumTache].DateDebutInit <= p_tabTaches[iNumTachEnded].DateDebut)
                                {
                                    p_tabTaches[p_NumTache].blnDeplanifier = true;
                                    p_tabTaches[p_NumTache].DateDebut = p_tabTaches[p_NumTache].DateDebutInit;
                                    p_tabTaches[p_NumTache].DateFin = p_tabTaches[p_NumTache].DateFinInit;
                                }
                                dtDebutPrecedent = p_tabTaches[iNumTachEnded].DateFin;
                                dtFinPlusTard = dtDebutPrecedent;
                                break;
                            }
                            else
                            {
                                p_tabTaches[p_NumTache].NumPred = iNumTachEnded;
                            }
                        }
                    }
                    // The same rule is applied to the started task just before the NumStarted
                    // cursor. Here, when the setting is off, the initial dates are restored
                    // whether or not the task is marked for unplanning.
                    if (bTC)
                    {
                        int iNumTachStarted = 0;
                        if (p_Ressource.NumStarted > 0)
                        {
                            iNumTachStarted = p_Ressource.Started[p_Ressource.NumStarted - 1];
                        }
                        else
                        {
                            iNumTachStarted = p_Ressource.Started[p_Ressource.NumStarted];
                        }
                        if (p_tabTaches[iNumTachStarted].DateDebut <= p_tabTaches[p_NumTache].DateDebut)
                        {
                            if (!SysRegistre.Planification_Gestion_Sans_Deplanification)
                            {
                                if (p_tabTaches[p_NumTache].DateDebutInit <= p_tabTaches[iNumTachStarted].DateDebut)
                                {
                                    p_tabTaches[p_NumTache].blnDeplanifier = true;
                                }

                                p_tabTaches[p_NumTache].DateDebut = p_tabTaches[p_NumTache].DateDebutInit;
                                p_tabTaches[p_NumTache].DateFin = p_tabTaches[p_NumTache].DateFinInit;

                                dtDebutPrecedent = p_tabTaches[iNumTachStarted].DateFin;
                                dtFinPlusTard = dtDebutPrecedent;
                                break;
                            }
                            else
                            {
                                p_tabTaches[p_NumTache].NumPred = iNumTachStarted;
                            }
                        }
                    }
                    // For the deadline task, reaching NumPred requires the setting to be on,
                    // because the other path always leaves the loop with break.
                    if (bTV && p_tabTaches[iNumTachBloquanteLocal].DateDebut <= p_tabTaches[p_NumTache].DateDebut)
                    {
                        if (!SysRegistre.Planification_Gestion_Sans_Deplanification)
                        {
                            if (p_tabTaches[p_NumTache].DateDebutInit <= p_tabTaches[iNumTachBloquanteLocal].DateDebut)
                            {
                                p_tabTaches[p_NumTache].blnDeplanifier = true;
                            }

                            p_tabTaches[p_NumTache].DateDebut = p_tabTaches[p_NumTache].DateDebutInit;
                            p_tabTaches[p_NumTache].DateFin = p_tabTaches[p_NumTache].DateFinInit;
                            dtDebutPrecedent = p_tabTaches[iNumTachBloquanteLocal].DateFin;
                            dtFinPlusTard = dtDebutPrecedent;
                            break;
                        }
                        p_tabTaches[p_NumTache].NumPred = iNumTachBloquanteLocal;
                    }
                }
                else
                {
                    // With no conflict in this pass, the result is simply the task's current end.
                    dtFinPlusTard = p_tabTaches[p_NumTache].DateFin;
                }
                if (dtDebutPrecedent == p_tabTaches[p_NumTache].DateDebut)
                {
                    break;
                }
                // Keeps the latest start seen, so the test above stops the loop only when the
                // current start equals that latest start.
                dtDebutPrecedent = DateTimeTools.GetMaxDate(dtDebutPrecedent, p_tabTaches[p_NumTache].DateDebut);
                if (iIncr > 5000)
                {
                    // boucle rouge
                    break;
                }
                iIncr++;
            }
            while (bTP || bTC);
            // Only when no pass found a conflict is the result raised to at least the resource
            // end.
            if (dtFinPlusTardInit)
            {
                // Evite le cas entrainant des problemes
                dtFinPlusTard = DateTimeTools.GetMaxDate(p_Ressource.DateFin, dtFinPlusTard);
            }

            return dtFinPlusTard;
        }

        /// <summary>
        /// TNC à un seul endroit pour garantir uniformité quand une tâche se plannifie
        /// </summary>
        /// <param name="p_Ressource"></param>
        /// <param name="p_tabTaches"></param>
        /// <param name="p_NumTache"></param>
        /// <returns></returns>
        private DateTime f_IndusTaches_NonChevauchement_Traitement_TNC(ref TYPE_SURRESSOURCE p_Ressource, ref TYPE_SURTACHE[] p_tabTaches, int p_NumTache)
        {
            bool bTP = false;
            bool bTC = false;
            bool bTV = false;

            // Mise à jour date pour la tâche.
            DateTime dtDebutPrecedent = DateTime.MinValue;
            int iIncr = 0;

            // The deadline cursor is saved so that it can be put back when the task is unplanned
            // and the method returns early.
            int iDeadLine = p_Ressource.NumDeadLine;

            // chercher les chevauchements
            do
            {
                // Dates are recomputed with true at the top of every pass, so each control sees
                // the dates produced by the previous pass's changes.
                f_ReCalcul_Dates(ref p_Ressource, ref p_tabTaches, p_NumTache, true);

                // TP
                bTP = f_IndusTaches_NonChevauchement_Controle_PTT(ref p_Ressource, ref p_tabTaches, p_NumTache);

                // TC
                bTC = f_IndusTaches_NonChevauchement_Controle_PTC(ref p_Ressource, ref p_tabTaches, p_NumTache);

                // TV
                bTV = f_IndusTaches_NonChevauchement_Controle_PTV(ref p_Ressource, ref p_tabTaches, p_NumTache);

                if (bTP || bTC || bTV)
                {
                    // The task can be unplanned only on a TV conflict whose deadline task, the
                    // entry before the cursor, starts after this task's initial start. The task
                    // must also be unlocked and its row must not carry FLAG_TACHE_A_PLANIFIER.
                    if (bTV && p_tabTaches[p_Ressource.DeadLine[p_Ressource.NumDeadLine - 1]].DateDebut > p_tabTaches[p_NumTache].DateDebutInit && !p_tabTaches[p_NumTache].Verrouillee && !p_tabTaches[p_NumTache].RowTache.FLAG_TACHE_A_PLANIFIER)
                    {
                        if (!SysRegistre.Planification_Gestion_Sans_Deplanification)
                        {
                            p_tabTaches[p_NumTache].blnDeplanifier = true;
                            // The returned date is the next task's initial start when p_NumTache
                            // is below NbTaches, otherwise this task's initial end. The task's
                            // dates and the deadline cursor are restored before returning.
                            dtDebutPrecedent = p_tabTaches[p_NumTache].DateFinInit;
                            if (p_NumTache < p_Ressource.NbTaches)
                            {
                                dtDebutPrecedent = p_tabTaches[p_NumTache + 1].DateDebutInit;
                            }

                            p_tabTaches[p_NumTache].DateDebut = p_tabTaches[p_NumTache].DateDebutInit;
                            p_tabTaches[p_NumTache].DateFin = p_tabTaches[p_NumTache].DateFinInit;

                            if (bTV)
                            {
                                p_Ressource.NumDeadLine = iDeadLine;
                            }

                            return dtDebutPrecedent;
                        }
                        else
                        {
                            // With the setting on, the task and the deadline task swap places in
                            // the predecessor chain. For example, if task 7 has NumPred 5 and task
                            // 5 has NumPred 2, then 7 takes 2, its set-up time is recomputed, and
                            // 5 takes 7.
                            int iNumTachEnded = p_Ressource.DeadLine[p_Ressource.NumDeadLine - 1];
                            int iNumTachPred = p_tabTaches[p_NumTache].NumPred;
                            if (p_tabTaches[iNumTachEnded].NumPred == p_NumTache)
                            {
                                p_tabTaches[iNumTachEnded].NumPred = iNumTachPred;
                                f_Calcul_Temps_Reglage_Methode_Calcul(ref p_tabTaches, p_Ressource.DeadLine[p_Ressource.NumDeadLine - 1]);
                            }
                            p_tabTaches[p_NumTache].NumPred = iNumTachEnded;
                        }
                    }
                }
                // The loop stops when a pass did not move the start later than the previous pass.
                if (dtDebutPrecedent == p_tabTaches[p_NumTache].DateDebut || dtDebutPrecedent > p_tabTaches[p_NumTache].DateDebut)
                {
                    break;
                }
                dtDebutPrecedent = p_tabTaches[p_NumTache].DateDebut;
                if (iIncr > 5000)
                {
                    // boucle rouge
                    break;
                }
                iIncr++;
            }
            while (bTP || bTC || bTV);

            // Without an early unplan return, the result is the task's end after the last pass.
            return p_tabTaches[p_NumTache].DateFin;
        }

        private bool f_IndusTaches_NonChevauchement_Controle_PTT(ref TYPE_SURRESSOURCE p_Ressource, ref TYPE_SURTACHE[] p_tabTaches, int p_NumTache)
        {
            int NumTach;
            DateTime dtFin;
            bool bChevChange = false;
            bool bBoucle = false;

            // The cursor is moved back while the ended task just before it ends after this task's
            // start. For example, with Ended = {4, 9}, NumEnded = 2, task 9 ending at 12:00 and
            // this task starting at 10:00, the cursor drops to 1. If task 4 ends at 08:00, it
            // stays at 1.
            while (p_Ressource.NumEnded > 0 && p_tabTaches[p_Ressource.Ended[p_Ressource.NumEnded - 1]].DateFin > p_tabTaches[p_NumTache].DateDebut)
            {
                p_Ressource.NumEnded--;
            }
            // In this do-while, continue jumps straight to the while test. Because bBoucle was
            // reset to false, each continue ends the scan after at most one move. The caller's
            // outer loop then calls this control again.
            do
            {
                bBoucle = false;
                if (p_Ressource.NumEnded < p_Ressource.NbEnded)
                {
                    NumTach = p_Ressource.Ended[p_Ressource.NumEnded];
                    if (NumTach != p_NumTache)
                    {
                        // dtFin first holds the start of the task under the cursor and is
                        // overwritten with that task's row end only when this task is moved.
                        dtFin = p_tabTaches[NumTach].DateDebut;
                        if (!p_tabTaches[p_NumTache].Verrouillee)
                        {
                            // An unlocked task conflicts when the task under the cursor starts at
                            // or after the resource end, or when this task starts before that task
                            // ends.
                            if (dtFin >= p_Ressource.DateFin || p_tabTaches[p_NumTache].DateDebut < p_tabTaches[NumTach].DateFin)
                            {
                                if (p_NumTache != NumTach)
                                {
                                    // The move happens when this task ends after the other task's
                                    // start. A task marked Terminer moves only if it also starts
                                    // no later than the other task's end.
                                    if (p_tabTaches[p_NumTache].DateFin > dtFin && ((!p_tabTaches[p_NumTache].Terminer /* Modif_Script */) || (p_tabTaches[p_NumTache].Terminer /* Modif_Script */ && p_tabTaches[p_NumTache].DateDebut <= p_tabTaches[NumTach].DateFin)))
                                    {
                                        // The new start is the row's DATE_FIN_TACHE moved to the
                                        // next working time, and the end is recomputed from Duree.
                                        // The cursor then steps past the blocking task, and
                                        // f_Calcul_Nouvelles_Dates receives both indexes.
                                        dtFin = Convert.ToDateTime(p_tabTaches[NumTach].RowTache.DATE_FIN_TACHE);

                                        bChevChange = true;

                                        p_tabTaches[p_NumTache].DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(dtFin, p_Ressource.Calendar);
                                        p_tabTaches[p_NumTache].DateFin = Chrono.Calendrier_CalculerDateFin(p_tabTaches[p_NumTache].DateDebut, p_tabTaches[p_NumTache].Duree, p_Ressource.Calendar);

                                        p_Ressource.NumEnded++;

                                        f_Calcul_Nouvelles_Dates(ref p_Ressource, ref p_tabTaches, NumTach, p_NumTache);
                                        continue;
                                    }
                                    continue;
                                }
                                if (p_tabTaches[p_NumTache].DateDebut != dtFin)
                                {
                                    p_tabTaches[p_NumTache].DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(dtFin, p_Ressource.Calendar); 
                                    p_tabTaches[p_NumTache].DateFin = Chrono.Calendrier_CalculerDateFin(p_tabTaches[p_NumTache].DateDebut, p_tabTaches[p_NumTache].Duree, p_Ressource.Calendar);
                                }
                                continue;
                            }
                        }
                        if (p_tabTaches[p_NumTache].Verrouillee)
                        {
                            // A locked task is tested against the resource end, and the cursor
                            // advances only when the task's current end is at or after the
                            // blocking task's end.
                            if (dtFin >= p_Ressource.DateFin || p_tabTaches[p_NumTache].DateDebut < p_Ressource.DateFin)
                            {
                                if (p_NumTache != NumTach && p_tabTaches[p_NumTache].DateDebut < p_tabTaches[NumTach].DateFin && p_tabTaches[p_NumTache].DateFin > dtFin)
                                {
                                    dtFin = p_tabTaches[NumTach].RowTache.DATE_FIN_TACHE;
                                    bChevChange = true;
                                    if (p_tabTaches[p_NumTache].DateFin >= p_tabTaches[NumTach].DateFin)
                                    {
                                        p_Ressource.NumEnded++;
                                    }
                                    p_tabTaches[p_NumTache].DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(dtFin, p_Ressource.Calendar);
                                    p_tabTaches[p_NumTache].DateFin = Chrono.Calendrier_CalculerDateFin(p_tabTaches[p_NumTache].DateDebut, p_tabTaches[p_NumTache].Duree, p_Ressource.Calendar);

                                    f_Calcul_Nouvelles_Dates(ref p_Ressource, ref p_tabTaches, NumTach, p_NumTache);
                                    continue;
                                }
                                continue;
                            }
                        }
                        // With no conflict the cursor advances, and the scan continues only if the
                        // passed task ends at or before this task's start.
                        p_Ressource.NumEnded++;
                        if (p_tabTaches[NumTach].DateFin <= p_tabTaches[p_NumTache].DateDebut)
                        {
                            bBoucle = true;
                        }
                    }
                    else
                    {
                        // When the cursor points at this task itself, the scan goes on if its end
                        // is before its start. When its end equals its start, the cursor also
                        // steps past it.
                        if (p_tabTaches[NumTach].DateFin < p_tabTaches[p_NumTache].DateDebut)
                        {
                            bBoucle = true;
                        }
                        else if (p_tabTaches[NumTach].DateFin == p_tabTaches[p_NumTache].DateDebut)
                        {
                            p_Ressource.NumEnded++;
                            bBoucle = true;
                        }
                    }
                }
            }
            while (bBoucle);

            // True only when this call moved the task past a blocking ended task, in either the
            // locked or the unlocked branch.
            return bChevChange;
        }
    }
}
