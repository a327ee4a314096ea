/*
 * Recomputes a task's alerts and keeps the related planning state in step. It raises, reactivates
 * or removes alerts for gaps between declared and planned dates, and for overlaps or margin
 * overruns with the next and previous tasks of the real routing (GammeReel). Each alert that is
 * actually added is logged to _oPlanning.Historique, and every task whose alerts or dates changed
 * is queued in _oPlanning.ColModifTache. The same partial class also handles per-user comments
 * through _oTacheMemos and static lookups of the ten parametrable ZP columns in the system
 * registry and the task DataSet. It provides factory lookups over the shared Collection_Taches
 * cache, a pending history entry (_Histo), and constraint propagation guarded by re-entrance
 * flags.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using ObvaLio.AppLayer;
using CalreVo.Kernel;

namespace ObvaLio
{
    public partial class claAppGestionTache : claAppGestionRoot, IDisposable
    {
        /// <summary>
        /// Maintains two error alerts on this task: one for the declared start date and one for the
        /// declared end date. Returns true when any Alertes call reported a change, and in that
        /// case refreshes Num_Alerte_Tache.
        /// </summary>
        public bool Calcul_Alertes_Commencer_Terminer()
        {
            // estmodifie collects every reported change. alerterreurdebut records that a
            // start-date alert was added during this call, so the end-date alert is not raised on
            // top of it.
            bool estmodifie = false;
            bool alerterreurdebut = false;

            // A task that has not started (Commencer false) has its start-date alert removed.
            if (Commencer)
            {
                // The mismatch is only reported when the registry switch
                // Active_Alerte_Erreur_Date_Debut is on. When the dates match, or the switch is
                // off, the existing alert is passed to Activer_Alerte with false instead.
                if (Date_Debut_Declaree != Date_Debut_Tache && _oPlanning.SysRegistre.Active_Alerte_Erreur_Date_Debut)
                {
                    bool estajouter = false;
                    // Ajouter_Alerte returning true means a new alert record exists in
                    // Alertes.Dernier_Ajouter, and that record is what the history entry below
                    // describes. The estajouter out-value is not used in this method.
                    if (Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                        eNumero_Alerte.NCT_Erreur_Task_Start_Declare, 0, Date_Debut_Tache, Date_Fin_Tache, ref estajouter))
                    {
                        // History pattern used throughout this file: build an Ajout entry for the
                        // new alert record and hand it to the planning history. If Ajouter_Element
                        // refuses the entry, it is disposed here because nothing else holds it.
                        var oHisto = new claAppHistorique();
                        oHisto.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, Alertes.Dernier_Ajouter.Enregistrement);
                        if (!_oPlanning.Historique.Ajouter_Element(oHisto))
                        {
                            oHisto.Dispose();
                            oHisto = null;
                        }
                        estmodifie = true;
                        alerterreurdebut = true;
                    }
                }
                else if (Alertes.Activer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                    eNumero_Alerte.NCT_Erreur_Task_Start_Declare, 0, false))
                    estmodifie = true;
            }
            else if (Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                eNumero_Alerte.NCT_Erreur_Task_Start_Declare, 0))
                estmodifie = true;
            // The end check is gated by the same start-date switch, and also needs FixeFin time
            // entry and no start alert added in this call. Whenever this combined condition fails,
            // the end alert is removed. Example: Commencer and Terminer are both true and both
            // dates are off. The start alert is added, alerterreurdebut becomes true, and the end
            // alert is then deleted rather than raised.
            if (Terminer && _oPlanning.SysRegistre.Active_Alerte_Erreur_Date_Debut && !alerterreurdebut && Methode_Saisie_Temps == (int)eMethodeSaisieTemps.FixeFin)
            {
                if (Date_Fin_Declaree != Date_Fin_Tache)
                {
                    bool estajouter = false;
                    if (Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                        eNumero_Alerte.NCT_Erreur_Task_End_Declare, 0, Date_Debut_Tache, Date_Fin_Tache, ref estajouter))
                    {
                        estmodifie = true;
                        var oHisto = new claAppHistorique();
                        oHisto.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, Alertes.Dernier_Ajouter.Enregistrement);
                        if (!_oPlanning.Historique.Ajouter_Element(oHisto))
                        {
                            oHisto.Dispose();
                            oHisto = null;
                        }
                    }
                }
                else if (Alertes.Activer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                    eNumero_Alerte.NCT_Erreur_Task_End_Declare, 0, false))
                    estmodifie = true;
            }
            else if (Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                eNumero_Alerte.NCT_Erreur_Task_End_Declare, 0))
                estmodifie = true;
            // The priority alert number is only recomputed when something changed, and the enum
            // value is narrowed to short for storage.
            if (estmodifie)
            {   
                Num_Alerte_Tache = (short)Alertes.getAlertePrioritaire();
            }
            return estmodifie;
        }

        /// <summary>
        /// For every node of the real routing except this task, recomputes that task's position
        /// alerts (both neighbours). It saves the task when Valider accepts it and queues it for an
        /// alert refresh. Each other node is queued, whether or not its alerts changed.
        /// </summary>
        public void Calcul_Alertes_Position_Gamme()
        {
            // GammeReel is built on demand, so this call works on a task whose routing has not
            // been searched yet.
            if (GammeReel == null)
                Recherche_Gamme_Reelle();
            claModifTache oModifier;
            foreach (var oNoeud in GammeReel)
            {
                if (oNoeud.lngIdentifiant != Identifiant)
                {
                    oNoeud.Tache.Calcul_Alertes_Position(false);
                    // Valider receives Nbr by reference. The value it sets is not read here.
                    int Nbr = -1;
                    if (oNoeud.Tache.Valider(ref Nbr))
                        oNoeud.Tache.Enregistrer();
                    oModifier = new claModifTache((long)oNoeud.lngIdentifiant);
                    oModifier.ModifAlerte = true;
                    _oPlanning.ColModifTache.Add(oModifier);
                }
            }
        }

        /// <summary>
        /// Checks this task against its neighbours in the real routing. Part one (skipped when
        /// p_blnVerificationTacheCouranteUniquement is true) puts alerts on the next task. Part two
        /// puts alerts on this task about the previous one. Both parts share estmodifie, so a
        /// change found in part one also queues the previous task at the end of part two. Returns
        /// true, after Calcul_Alertes(true), when anything changed.
        /// </summary>
        public bool Calcul_Alertes_Position(bool p_blnVerificationTacheCouranteUniquement = false)
        {
            var estmodifie = false;
            var estmodifieapres = false;
            claModifTache oModifier;
            // iMarge is filled by reference by the neighbour getters, in minutes. The
            // previous-task getter overwrites the value used for the next task.
            int iMarge = 0;
            // estAJouter is set by Ajouter_Alerte and counts as a change even when the call
            // returns false. It is reset only between the two parts.
            bool estAJouter = false;
            if (!p_blnVerificationTacheCouranteUniquement)
            {
                // The getter returns the following task and its margin. Only a loaded task is
                // examined, and it is unloaded again once its alerts are recomputed.
                var oTacheSuivante = GetTacheSuivanteGamme(ref iMarge); //position mini
                if (oTacheSuivante != null)
                {
                    if (oTacheSuivante.EstCharger)
                    {
                        DateTime dteTacheSuivante = default(DateTime);
                        // The reference date for overlap comes from the next task's
                        // getDateDebutTachePrecedente, seeded with DateTime's default value.
                        dteTacheSuivante = oTacheSuivante.getDateDebutTachePrecedente(dteTacheSuivante);
                        DateTime dteTachecouranteFin = default(DateTime);
                        oTacheSuivante.getDateFinTachePrecedente(dteTachecouranteFin);
                        // Overlap case: the next task starts before its reference date. Sharing a
                        // resource (null code compared as "") while also ending before that date
                        // makes the move impossible.
                        if (oTacheSuivante.Date_Debut_Tache < dteTacheSuivante)
                        {
                            //Il y a du chevauchement
                            if ((oTacheSuivante.Code_Ressource ?? "") == (Code_Ressource ?? "")
                                && oTacheSuivante.Date_Fin_Tache < dteTacheSuivante)
                            {
                                // The impossible-move error goes on the next task's alerts,
                                // stamped with this task's start and end dates.
                                if (oTacheSuivante.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                                   eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0, Date_Debut_Tache, Date_Fin_Tache, ref estAJouter))
                                {
                                    var oHistosuivante = new claAppHistorique();
                                    oHistosuivante.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, oTacheSuivante.Alertes.Dernier_Ajouter.Enregistrement);
                                    if (!_oPlanning.Historique.Ajouter_Element(oHistosuivante))
                                    {
                                        oHistosuivante.Dispose();
                                        oHistosuivante = null;
                                    }
                                    estmodifie = true;
                                }   //if (Alertes.Ajouter_Alerte
                                else if (estAJouter) estmodifie = true;
                            }   //if ((oTacheSuivante.Date_Fin
                            else if (_oPlanning.SysRegistre.Active_Alerte_Erreur_Tache_Amont)
                            {
                                // With a different resource and the upstream-error switch on, the
                                // next task gets the upstream inconsistency error, and any
                                // impossible-move error is cleared from it.
                                if (oTacheSuivante.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                                       eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0, Date_Debut_Tache, Date_Fin_Tache, ref estAJouter))
                                {
                                    var oHistosuivante = new claAppHistorique();
                                    oHistosuivante.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, oTacheSuivante.Alertes.Dernier_Ajouter.Enregistrement);
                                    if (!_oPlanning.Historique.Ajouter_Element(oHistosuivante))
                                    {
                                        oHistosuivante.Dispose();
                                        oHistosuivante = null;
                                    }
                                    estmodifie = true;
                                }   //if (Alertes.Ajouter_Alerte
                                else if (estAJouter) estmodifie = true;
                                if (oTacheSuivante.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                                       eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0))
                                    estmodifie = true;
                            }   //if (_oPlanning.SysRegistre.Active_Alerte_Erreur_Tache_Amont)
                            else
                            {
                                // With the upstream-error switch off, both error kinds are cleared
                                // from the next task.
                                if (oTacheSuivante.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                                       eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0))
                                    estmodifie = true;
                                if (oTacheSuivante.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                                       eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0))
                                    estmodifie = true;
                            }   //if (Alertes.Ajouter_Alerte
                            // In every overlap case the upstream notification is removed, because
                            // the error supersedes it. This removal is not counted as a change.
                            oTacheSuivante.Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification,
                                       eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0);
                        }   //if (oTacheSuivante.Date_Debut_Tache < dteTacheSuivante)
                        else if ((iMarge >= 0 && oTacheSuivante.Date_Debut_Tache < Date_Fin_Tache.AddMinutes(iMarge))
                            || (iMarge < 0 && oTacheSuivante.Date_Debut_Tache < _oPlanning.Chrono.Calendrier_AddDuration(Date_Fin_Tache, iMarge, GetCodeCalendrier())))
                        {
                            //Il y a depacement de marge
                            bool blnCycleRejoint = false;
                            // Same resource and the next task ending before this end plus iMarge
                            // (plain minutes, even when negative) counts as a joined cycle. That
                            // case gets CYCL_Erreur_Cycle, and blnCycleRejoint keeps the
                            // notification branches below from running.
                            if ((oTacheSuivante.Code_Ressource ?? "") == (Code_Ressource ?? ""))
                            {
                                if (oTacheSuivante.Date_Fin_Tache < Date_Fin_Tache.AddMinutes(iMarge))
                                {
                                    if (oTacheSuivante.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                                  eNumero_Alerte.CYCL_Erreur_Cycle, 0, Date_Debut_Tache, Date_Fin_Tache, ref estAJouter))
                                    {
                                        var oHistosuivante = new claAppHistorique();
                                        oHistosuivante.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, oTacheSuivante.Alertes.Dernier_Ajouter.Enregistrement);
                                        if (!_oPlanning.Historique.Ajouter_Element(oHistosuivante))
                                        {
                                            oHistosuivante.Dispose();
                                            oHistosuivante = null;
                                        }
                                        estmodifie = true;
                                    }   //if (oTacheSuivante.Alertes.Ajouter_Alerte
                                    else if (estAJouter) estmodifie = true;
                                    blnCycleRejoint = true;

                                }   //if (oTacheSuivante.Date_Fin_Tache
                            }   //if ((oTacheSuivante.Code_Ressource
                            // Without a joined cycle and with the notification switch on, the next
                            // task gets the upstream notification, and the impossible-move error
                            // is cleared.
                            if (!blnCycleRejoint && _oPlanning.SysRegistre.Active_Alerte_Notification_Tache_Amont)
                            {
                                if (oTacheSuivante.Alertes.Ajouter_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification,
                                  eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0, Date_Debut_Tache, Date_Fin_Tache, ref estAJouter))
                                {
                                    var oHistosuivante = new claAppHistorique();
                                    oHistosuivante.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, oTacheSuivante.Alertes.Dernier_Ajouter.Enregistrement);
                                    if (!_oPlanning.Historique.Ajouter_Element(oHistosuivante))
                                    {
                                        oHistosuivante.Dispose();
                                        oHistosuivante = null;
                                    }
                                    estmodifie = true;
                                }   //if (Alertes.Ajouter_Alerte
                                else if (estAJouter) estmodifie = true;
                                if (oTacheSuivante.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                                       eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0))
                                    estmodifie = true;
                            }   //if (_oPlanning.SysRegistre.Active_Alerte_Notification_Tache_Amont
                            else if (!blnCycleRejoint)
                            {
                                // Without a joined cycle and with the switch off, both the
                                // notification and the impossible-move error are cleared.
                                if (oTacheSuivante.Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification,
                                     eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0))
                                    estmodifie = true;
                                if (oTacheSuivante.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                                       eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0))
                                    estmodifie = true;
                            }   //if (_oPlanning.SysRegistre.Active_Alerte_Notification_Tache_Amont
                            // A margin overrun is never an overlap, so the upstream error is
                            // cleared from the next task in every margin case.
                            if (oTacheSuivante.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                                     eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0))
                                estmodifie = true;
                        }   // else if ((iMarge >= 0 && oTacheSuivante.Date_Debut_Tache < Date_Fin_Tache.AddMinutes(iMarge))
                        else
                        {
                            // No overlap and margin respected: clear everything. Because ||
                            // short-circuits, the upstream error removal runs only when removing
                            // the notification returned false.
                            if (oTacheSuivante.Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification,
                               eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0)
                                || oTacheSuivante.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                                    eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0))
                                estmodifie = true;
                            if (oTacheSuivante.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                                      eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0))
                                estmodifie = true;
                        }   // else 
                        // The next task is queued for an alert refresh only when this part changed
                        // something.
                        if (estmodifie)
                        {
                            oModifier = new claModifTache((long)oTacheSuivante.Identifiant);
                            oModifier.ModifAlerte = true;
                            _oPlanning.ColModifTache.Add(oModifier);
                        }
                        // The next task's own alerts are recomputed with true before it is
                        // unloaded, so its priority alert reflects the changes above.
                        oTacheSuivante.Calcul_Alertes(true);
                        oTacheSuivante.Decharger();
                    }   //if (oTacheSuivante.EstCharger)
                }   //if (oTacheSuivante != null)
            }   //if (!p_blnVerificationTacheCouranteUniquement)
            // Fresh flag for the previous-task checks.
            estAJouter = false;

            //Verif Tache precedente
            var oTachePrecedente = GetTachePrecedenteGamme(ref iMarge); //position maxi
            // No previous task means this task is first in the routing. The else branch at the end
            // then clears both upstream alerts from this task.
            if (oTachePrecedente != null)
            {
                if (oTachePrecedente.EstCharger)
                {
                    // Overlap case for this task: the previous task starts after it. Alerts now go
                    // on this task's own Alertes.
                    if (oTachePrecedente.Date_Debut_Tache > Date_Debut_Tache)
                    {
                        //Il y a du chevauchement
                        if ((oTachePrecedente.Code_Ressource ?? "") == (Code_Ressource ?? ""))
                        {
                            // Same resource on both tasks: this task gets the impossible-move
                            // error.
                            if (Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                               eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0, Date_Debut_Tache, Date_Fin_Tache, ref estAJouter))
                            {
                                var oHistoprecedente = new claAppHistorique();
                                oHistoprecedente.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, Alertes.Dernier_Ajouter.Enregistrement);
                                if (!_oPlanning.Historique.Ajouter_Element(oHistoprecedente))
                                {
                                    oHistoprecedente.Dispose();
                                    oHistoprecedente = null;
                                }
                                estmodifie = true;
                            }   //if (Alertes.Ajouter_Alerte(
                            else if (estAJouter) estmodifie = true;
                        }//if ((oTachePrecedente.Code_Ressource
                        else if (_oPlanning.SysRegistre.Active_Alerte_Erreur_Tache_Amont)
                        {

                            // Different resource with the upstream-error switch on: upstream error
                            // on this task, and any impossible-move error cleared.
                            if (Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                               eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0, Date_Debut_Tache, Date_Fin_Tache, ref estAJouter))
                            {
                                var oHistoprecedente = new claAppHistorique();
                                oHistoprecedente.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, Alertes.Dernier_Ajouter.Enregistrement);
                                if (!_oPlanning.Historique.Ajouter_Element(oHistoprecedente))
                                {
                                    oHistoprecedente.Dispose();
                                    oHistoprecedente = null;
                                }
                                estmodifie = true;
                            }   //if (Alertes.Ajouter_Alerte(
                            else if (estAJouter) estmodifie = true;
                            if (Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                     eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0))
                                estmodifie = true;

                        }//if (_oPlanning.SysRegistre.Active_Alerte_Erreur_Tache_Amont)
                        else
                        {
                            // Different resource with the switch off: only the impossible-move
                            // error is cleared. An existing upstream error is left untouched on
                            // this path.
                            if (Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                                      eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0))
                                estmodifie = true;

                        }   //if (Alertes.Ajouter_Alerte(
                        // An overlap always drops the upstream notification from this task, and
                        // this removal does count as a change.
                        if (Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification,
                                     eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0))
                            estmodifie = true;
                    }   //if (oTachePrecedente.Date_Debut_Tache > Date_Debut_Tache)
                    else
                    {
                        // Margin overrun when the previous end plus iMarge falls more than one
                        // minute after this start. Example: iMarge = 0, previous ends 10:00, this
                        // starts 10:00; 10:00 > 10:01 is false, so no alert. A previous end of
                        // 10:02 triggers it. A negative margin uses the previous task's calendar.
                        if ((iMarge >= 0 && (oTachePrecedente.Date_Fin_Tache.AddMinutes(iMarge) > Date_Debut_Tache.AddMinutes(1)))
                            || (iMarge < 0 && _oPlanning.Chrono.Calendrier_AddDuration(oTachePrecedente.Date_Fin_Tache, iMarge, oTachePrecedente.GetCodeCalendrier()) > Date_Debut_Tache.AddMinutes(1)))
                        {
                            //Il y a depacement de marge
                            if ((oTachePrecedente.Code_Ressource ?? "") == (Code_Ressource ?? "")
                                && oTachePrecedente.Date_Debut_Tache > Date_Debut_Tache)
                            {
                                //Cycle rejoint
                                if (Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                                    eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0, Date_Debut_Tache, Date_Fin_Tache, ref estAJouter))
                                {
                                    var oHistoprecedente = new claAppHistorique();
                                    oHistoprecedente.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, Alertes.Dernier_Ajouter.Enregistrement);
                                    if (!_oPlanning.Historique.Ajouter_Element(oHistoprecedente))
                                    {
                                        oHistoprecedente.Dispose();
                                        oHistoprecedente = null;
                                    }
                                    estmodifie = true;
                                }   //if(Alertes.Ajouter_Alerte(
                                else if (estAJouter) estmodifie = true;
                            }   //if ((oTachePrecedente.Code_Ressource
                            else if (_oPlanning.SysRegistre.Active_Alerte_Notification_Tache_Amont)
                            {
                                // With the notification switch on, this task gets the upstream
                                // notification for the margin overrun, and the impossible-move
                                // error is cleared.
                                if (Alertes.Ajouter_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification,
                                    eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0, Date_Debut_Tache, Date_Fin_Tache, ref estAJouter))
                                {
                                    var oHistoprecedente = new claAppHistorique();
                                    oHistoprecedente.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, Alertes.Dernier_Ajouter.Enregistrement);
                                    if (!_oPlanning.Historique.Ajouter_Element(oHistoprecedente))
                                    {
                                        oHistoprecedente.Dispose();
                                        oHistoprecedente = null;
                                    }
                                    estmodifie = true;
                                }   //if(Alertes.Ajouter_Alerte(
                                else if (estAJouter) estmodifie = true;
                                if (Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                                                         eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0))
                                    estmodifie = true;
                            }   //if (_oPlanning.SysRegistre.Active_Alerte_Notification_Tache_Amont
                            else
                            {
                                // With the notification switch off, only the impossible-move error
                                // is cleared.
                                if (Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                                                         eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0))
                                    estmodifie = true;
                            }   //if (oTachePrecedente.Code_Ressource
                            // A margin overrun is not an overlap, so the upstream error is always
                            // cleared here.
                            if (Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                                                       eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0))
                                estmodifie = true;
                        }   //if (oTachePrecedente.Date_Fin_Tache
                        else
                        {
                            // Margin respected: clear both upstream alerts (the second removal
                            // runs only when the first returned false) and the impossible-move
                            // error.
                            if (Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification,
                                                         eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0)
                                || Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                                                         eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0))
                                estmodifie = true;
                            if (Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                                                         eNumero_Alerte.CYCL_Erreur_Deplacement_Impossible, 0))
                                estmodifie = true;
                        }   //if (oTachePrecedente.Date_Fin_Tache
                    }   //else if (oTachePrecedente.Date_Debut_Tache > Date_Debut_Tache)
                    // Unlike the next task, the previous task is queued and unloaded without its
                    // alerts being recomputed.
                    if (estmodifie)
                    {
                        oModifier = new claModifTache((long)oTachePrecedente.Identifiant);
                        oModifier.ModifAlerte = true;
                        _oPlanning.ColModifTache.Add(oModifier);
                    }
                    oTachePrecedente.Decharger();
                }   //if (oTachePrecedente.EstCharger)
            }   //if (oTachePrecedente != null)
            else
            {
                if (Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification,
                                    eNumero_Alerte.AP_Notification_Inco_Tache_Amont, 0))
                    estmodifie = true;
                if (Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur,
                                         eNumero_Alerte.AP_Erreur_Inco_Tache_Amont, 0))
                    estmodifie = true;
            }   //else if (oTachePrecedente != null)
            // Any change triggers a full alert recomputation on this task before returning true.
            if (estmodifieapres || estmodifie)
            {
                Calcul_Alertes(true);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Loads the memo set keyed by this task's ID_TACHE into _oTacheMemos. The comment methods
        /// below all work on that set.
        /// </summary>
        public bool Charger_Memos()
        {
            return _oTacheMemos.Charger(Enregistrement.ID_TACHE);
        }

        public bool Commentaire_Present()
        {
            return _oTacheMemos.Est_CommentairePresent(Enregistrement.ID_TACHE);
        }

        public string Get_Commentaire_Utilisateur(int p_IdUser)
        {
            // Looks up the given user's comment in the memo set. A missing entry yields an empty
            // string instead of null.
            var oCommentaire = _oTacheMemos.Get_Commentaire(p_IdUser, true);
            if (oCommentaire != null)
                return oCommentaire.Commentaire;
            return string.Empty;
        }

        /// <summary>
        /// Returns false only when no comment record exists for the user. Otherwise returns true,
        /// whether or not the text changed. Null and "" compare equal, so changing one to the other
        /// does nothing.
        /// </summary>
        public bool Set_Commentaire_Utilisateur(int p_IdUSer, string p_strCommentaire)
        {
            var oCommentaire = _oTacheMemos.Get_Commentaire(p_IdUSer, true);
            if (oCommentaire == null)
                return false;
            if ((oCommentaire.Commentaire ?? "") != (p_strCommentaire ?? ""))
            {
                var oHisto = new claAppHistorique();
                // Whitespace-only or empty text deletes the comment. The deletion history entry is
                // built from the record before the text is overwritten and the record removed.
                if (string.IsNullOrWhiteSpace(p_strCommentaire))
                {
                    oHisto.Initialiser(eTypeActionModification.Suppression, eTypeElementModification.Commentaire, oCommentaire.Enregistrement);
                    if (!_oPlanning.Historique.Ajouter_Element(oHisto))
                    {
                        oHisto.Dispose();
                        oHisto = null;
                    }
                    oCommentaire.Commentaire = p_strCommentaire;
                    oCommentaire.Supprimer();
                }
                else
                {
                    // Non-blank text is a modification. Here too the history entry is initialized
                    // before the new text is assigned.
                    oHisto.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Commentaire, oCommentaire.Enregistrement);
                    if (!_oPlanning.Historique.Ajouter_Element(oHisto))
                    {
                        oHisto.Dispose();
                        oHisto = null;
                    }
                    oCommentaire.Commentaire = p_strCommentaire;
                }
            }
            return true;
        }

        public bool Valide_Commentaires()
        {
            // The count returned by reference from Valider is not used.
            int nbr = -1;
            return _oTacheMemos.Valider(ref nbr);
        }
        public bool Enregistre_Commentaires()
        {
            return _oTacheMemos.Enregistrer();
        }
        public bool Decharge_Commentaires()
        {
            return _oTacheMemos.Decharger();
        }
        /// <summary>
        /// Permet de savoir si le type de paramètre est affecté à l'une des colonnes ZP des taches
        /// </summary>
        /// <param name="p_oPlanning"></param>
        /// <param name="p_intType_Param"></param>
        /// <returns></returns>
        public static bool Existe_ZP(ClaAppPlanning p_oPlanning, long p_intType_Param)
        {
            //Recherche des régles de colonnes identiques
            for (int i = 1; i <= 10; i++)
            {

                // Type_Parametrable_1 to 10 must be consecutive enum values. For example, i = 3
                // reads Type_Parametrable_1 + 2.
                eCleSysRegistre_Taches clé = (eCleSysRegistre_Taches)((int)eCleSysRegistre_Taches.Type_Parametrable_1 + i - 1);
                // Reads the type stored for column key i and unboxes it as a long, then compares
                // it with the requested type. The first matching column returns true, and false is
                // returned after all ten are checked.
                long val = (long)p_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, clé);
                if (val == p_intType_Param)
                    return true;
            }
            return false;
        }

        public static bool Existe_ZP_Donnee_Reference(ClaAppPlanning p_oPlanning, int p_Num_Donnee_Ref)
        {
            // Maps reference data number n to eTypeParamZP.Donnee_Param_1 + (n - 1). For example,
            // n = 3 checks Donnee_Param_1 + 2.
            return Existe_ZP(p_oPlanning, (int)(eTypeParamZP.Donnee_Param_1) + (p_Num_Donnee_Ref - 1));
        }

        /// <summary>
        /// Checks one ZP column (1 to 10). It is true only if that column is configured with the
        /// given type and at least one current task row holds the given code in the matching data
        /// column.
        /// </summary>
        public static bool Existe_Donnee_ZP_1_Colonne(ClaAppPlanning p_oPlanning, int p_intNumColonne, int p_intType_Param, string p_strCode_Param)
        {
            eCleSysRegistre_Taches clé = (eCleSysRegistre_Taches)((int)eCleSysRegistre_Taches.Type_Parametrable_1 + p_intNumColonne - 1);
            object val = p_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, clé);
            // The types are compared as strings, so the registry value only needs to print the
            // same as the integer.
            if ((val.ToString() ?? "") == (p_intType_Param.ToString() ?? ""))
            {
                //Recherche des informations dans la table des taches
                string strNomChampRecherche = p_oPlanning.dsTache.TACHE.DONNEE_PARAM_1Column.ColumnName.Replace_Format_LastInt(p_intNumColonne.ToString());
                // The code is quoted with SqlTools.PrepareString for the DataTable filter
                // expression. CurrentRows leaves deleted rows out of the search.
                var oResultat = p_oPlanning.dsTache.TACHE.Select(strNomChampRecherche + @" = " + SqlTools.PrepareString(p_strCode_Param, true), "", System.Data.DataViewRowState.CurrentRows);
                if (oResultat.Length > 0)
                {
                    return true;
                }
            }
            return false;
        }

        public static bool Existe_Donnee_ZP(ClaAppPlanning p_oPlanning, int p_intType_Param, string p_strCode_Param)
        {
            //Recherche des régles de colonnes identiques
            for (int i = 1; i <= 10; i++)
            {
                // Tries columns 1 to 10 in order and stops at the first column that matches both
                // type and data.
                if (Existe_Donnee_ZP_1_Colonne(p_oPlanning, i, p_intType_Param, p_strCode_Param))
                    return true;
            }
            return false;
        }

        public static bool Existe_Donnee_ZP_Donnee_Reference(ClaAppPlanning p_oPlanning, int p_Num_Donnee_Ref, string p_strCode_Param)
        {
            // Same reference-number mapping as Existe_ZP_Donnee_Reference, but also requires a
            // task row holding the code.
            return Existe_Donnee_ZP(p_oPlanning, (int)(eTypeParamZP.Donnee_Param_1) + (p_Num_Donnee_Ref - 1), p_strCode_Param);
        }
        #region "FAB"
        public static bool Factory(ClaAppPlanning p_oPlanning, long p_Id, out claAppGestionTache p_claTache, bool p_blnEnregistre = true)
        {
            // First looks in the shared cache. A null result from the lookup is treated as "not
            // cached yet".
            p_claTache = (claAppGestionTache)p_oPlanning.Collection_Taches[p_Id];
            if (p_claTache == null)
            {
                var bag = p_oPlanning.Bag;
                // A new instance shares the planning's Bag and is only cached if Charger succeeds.
                p_claTache = new claAppGestionTache(bag, p_oPlanning);
                if (p_claTache.Charger(p_Id))
                {
                    try
                    {
                        // If the id was cached between the lookup and this point, the cached
                        // instance wins and the freshly loaded one is dropped. Only a newly added
                        // task is validated and fully saved, and only when p_blnEnregistre is
                        // true.
                        if (!p_oPlanning.Collection_Taches.ContainsKey(p_Id))
                        {
                            p_oPlanning.Collection_Taches.Add(p_Id, p_claTache);
                            if (p_blnEnregistre)
                            {
                                int NbrMemo = -1;
                                p_claTache.Valider(ref NbrMemo);
                                p_claTache.EnregistrerFull(true, true);
                            }
                        }
                        else
                        {
                            p_claTache = (claAppGestionTache)p_oPlanning.Collection_Taches[p_Id];
                        }
                    }
                    catch
                    {
                    }
                    // Exceptions from caching or saving are swallowed, and the load still counts
                    // as success.
                    return true;
                }
                // On load failure p_claTache still refers to the new unloaded instance, so callers
                // must test the return value.
                return false;
            }
            // A cached, loaded task has any pending edit on its row ended before it is handed
            // back.
            if (p_claTache.EstCharger) p_claTache.Enregistrement.EndEdit();
            return true;
        }
        public static bool FactoryIDERP(ClaAppPlanning p_oPlanning, string p_IdERP, out claAppGestionTache p_claTache)
        {
            p_claTache = null;
            var _with1 = p_oPlanning;
            // Finds task rows whose ERP id equals the given code exactly. Only the first row is
            // used.
            var oResultat = _with1.dsTache.TACHE.Select(p_oPlanning.dsTache.TACHE.ID_TACHE_ERPColumn.ColumnName +
                @" = " + SqlTools.PrepareString(p_IdERP, true), "", System.Data.DataViewRowState.CurrentRows);
            if (oResultat.Length > 0)
            {
                long iIdTache = (long)oResultat[0][p_oPlanning.dsTache.TACHE.ID_TACHEColumn.ColumnName];
                // The task is only looked up in Collection_Taches. Unlike Factory, nothing is
                // loaded from storage here.
                p_claTache = (claAppGestionTache)p_oPlanning.Collection_Taches[iIdTache];
            }
            if (p_claTache == null)
            {
                var bag = p_oPlanning.Bag;
                // When the task is not found, p_claTache is a fresh, unloaded instance rather than
                // null, and false signals that it is not a real task.
                p_claTache = new claAppGestionTache(bag, p_oPlanning);
                return false;
            }
            return true;
        }

        public static List<claAppGestionTache> RechercheTacheSubdivisees(ClaAppPlanning p_oPlanning, string p_IdERP)
        {
            var retour = new List<claAppGestionTache>();
            var _with2 = p_oPlanning;
            // Matches ERP ids that start with the code followed by '#', ordered by start date. For
            // example, "A12" finds "A12#1" and "A12#2" but not "A12" itself.
            var oResultat = _with2.dsTache.TACHE.Select(p_oPlanning.dsTache.TACHE.ID_TACHE_ERPColumn.ColumnName +
                @" LIKE " + SqlTools.PrepareString(p_IdERP + "#%", true), p_oPlanning.dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName, System.Data.DataViewRowState.CurrentRows);

            foreach (var cole in oResultat)
            {
                long iIdTache = (long)cole[p_oPlanning.dsTache.TACHE.ID_TACHEColumn.ColumnName];
                // Each matching id is read straight from Collection_Taches, without going through
                // Factory.
                retour.Add((claAppGestionTache)p_oPlanning.Collection_Taches[iIdTache]);
            }
            return retour;
        }

        public static List<claAppGestionTache> RecherchePremiereSubdivision(ClaAppPlanning p_oPlanning, string p_IdERP)
        {
            var listeTachesSub = new List<claAppGestionTache>();
            //Récupère toutes les taches subdivisées à partir du codeERP d'origine
            foreach (var oTacheSub in RechercheTacheSubdivisees(p_oPlanning, p_IdERP))
            {
                foreach (var oLienSortant in oTacheSub.LiensSortants(false))
                {
                    if (oLienSortant.EstCharger)
                    {
                    }
                }
            }

            return listeTachesSub;
        }
        #endregion
        public void Initialise_Historique()
        {
            // _Histo is created once per edit cycle. A new task records an addition, and an
            // existing one records a modification. Later calls keep the first entry until
            // Enregistre_Historique clears it.
            if (_Histo == null)
            {
                _Histo = new claAppHistorique();
                if (EstNouveau)
                    _Histo.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Tache, Enregistrement);
                else
                    _Histo.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, Enregistrement);
            }
        }
        public void Initialise_Tests()
        {
            // Clears the two flags that record whether the earliest start or latest end entry was
            // changed.
            setModifiedDateDebutPlusTotSaisie = false;
            setModifiedDateFinPlusTardSaisie = false;
        }
        public claAppHistorique Historique
        {
            get { return _Histo; }
        }
        public void Enregistre_Historique()
        {
            // Hands the pending entry to the planning history, and disposes it if the history
            // refuses it.
            if (_Histo != null)
            {
                if (!_oPlanning.Historique.Ajouter_Element(_Histo))
                {
                    _Histo.Dispose();
                    _Histo = null;
                }
            }
            // _Histo is always cleared, so the next Initialise_Historique starts a new entry.
            _Histo = null;
        }

        /// <summary>
        /// Declared with new, so it hides object.ToString. A call through a base or object
        /// reference does not reach it. A loaded task gives "id-start - end", and an unloaded one
        /// gives an empty string.
        /// </summary>
        public new string ToString()
        {
            if (EstCharger)
                return Enregistrement.ID_TACHE + "-"
                    + Enregistrement.DATE_DEBUT_TACHE
                    + " - " + Enregistrement.DATE_FIN_TACHE;
            return string.Empty;
        }
        public static List<claAppGestionTache> Select(ClaAppPlanning p_oplanning, string p_strCodRessource, bool p_blnAPlanifier, DateTime p_dteDateMin, DateTime p_dteDateMax)
        {
            var lstRetour = new List<claAppGestionTache>();
            // A missing planning or an empty cache gives an empty list, never null.
            if (p_oplanning == null)
                return new List<claAppGestionTache>();
            if (p_oplanning.Collection_Taches == null || p_oplanning.Collection_Taches.Count == 0)
                return new List<claAppGestionTache>();

            // Filters cached tasks by resource code (null compared as ""), by the A_Planifier
            // flag, and by a start date within the inclusive range. OfType skips cache entries of
            // other types.
            var Reqlin = from t in p_oplanning.Collection_Taches.Values.OfType<claAppGestionTache>()
                         where (t.Ressource.Code_Ressource ?? "") == (p_strCodRessource ?? "")
                             && t.A_Planifier == p_blnAPlanifier
                             && t.Date_Debut_Tache >= p_dteDateMin
                             && t.Date_Debut_Tache <= p_dteDateMax
                         select t;

            lstRetour.AddRange(Reqlin);

            return lstRetour;
        }

        public claAppGestionTache getTache(long p_lngIdTache)
        {
            claAppGestionTache oTache = null;
            // Factory runs with its default p_blnEnregistre = true, so a task loaded here for the
            // first time is also validated and saved. Null means the load failed.
            if (claAppGestionTache.Factory(_oPlanning, p_lngIdTache, out oTache))
                return oTache;
            else return null;
        }

        /// <summary>
        /// Recomputes the earliest start and latest end of this task from its real routing node and
        /// pushes them along the routing, then recomputes alerts. Any exception is swallowed. An
        /// unloaded task returns at once.
        /// </summary>
        public void PropagerContraintes(bool p_blnForcer = false)
        {
            var listePropagationDate = new List<sPropagation>();
            var listePropagationDateTard = new List<sPropagation>();
            bool estmodifie = false;
            bool estmodifieTard = false;

            if (!EstCharger)
                return;
            var oHisto = new claAppHistorique();
            claModifTache oModifier = null;
            try
            {
                if (EstCharger)
                {
                    // A modification entry for the task is logged before any date is recomputed.
                    oHisto.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, Enregistrement);
                    if (!_oPlanning.Historique.Ajouter_Element(oHisto))
                    {
                        oHisto.Dispose();
                        oHisto = null;
                    }

                    if (GammeReel == null)
                        Recherche_Gamme_Reelle();
                    // The node is looked up with the identifier narrowed to int. If no node is
                    // found, only the history entry above remains.
                    sNoeudReel oNoeudReel = f_getNoeudGammeReelle((int)Identifiant);
                    if (oNoeudReel != null)
                    {
                        // Both computations always run, and either one can mark the dates as
                        // changed.
                        estmodifie = CalculerDateDebutAuPlusTot(oNoeudReel, null);
                        estmodifieTard = CalculerDateFinAuPlusTard(oNoeudReel, null);
                        // A change in either date, or a user-entered change, queues this task for
                        // both a date refresh and an alert refresh.
                        if ((estmodifie || Date_Debut_Au_Plus_Tot_Saisie_Modifiee) || estmodifieTard || Date_Fin_Au_Plus_Tard_Saisie_Modifiee)
                        {
                            oModifier = new claModifTache((long)Identifiant);
                            oModifier.ModifDates = true;
                            oModifier.ModifAlerte = true;
                            _oPlanning.ColModifTache.Add(oModifier);
                        }
                        // The entered-date flags are folded in, so the propagation tests below
                        // also react to a date the user typed.
                        estmodifieTard = estmodifieTard || Date_Fin_Au_Plus_Tard_Saisie_Modifiee;
                        estmodifie = estmodifie || Date_Debut_Au_Plus_Tot_Saisie_Modifiee;
                        if (p_blnForcer || estmodifie || Date_Debut_Au_Plus_Tot_Saisie_Modifiee || _blnDateContrainteModifiee)
                        {
                            // Re-entrance guard: a nested call made while forward propagation is
                            // running returns here. It then skips the latest-end propagation and
                            // Calcul_Alertes. The finally block resets the flag even if
                            // propagation throws.
                            if (w_blnPropogerContrainteTotEnCours)
                                return;
                            w_blnPropogerContrainteTotEnCours = true;
                            try
                            {
                                // Propagates Date_Debut_Plus_Tot from this node through GammeReel,
                                // collecting the affected nodes in listePropagationDate. The
                                // routing-level pass then follows.
                                PropagerContrainte_DateDebutAuPlusTot(ref listePropagationDate, oNoeudReel, GammeReel,
                                                                      Date_Debut_Plus_Tot, p_blnForcer);
                                PropagerContrainte_DateDebutAuPlusTotGamme();
                            }
                            finally
                            {
                                w_blnPropogerContrainteTotEnCours = false;
                            }
                        }

                        if (p_blnForcer || estmodifieTard || Date_Fin_Au_Plus_Tard_Saisie_Modifiee)
                        {
                            // Same guard for the latest-end propagation, with its own flag, so the
                            // two directions can nest inside each other.
                            if (w_blnPropogerContrainteTardEnCours)
                                return;
                            w_blnPropogerContrainteTardEnCours = true;
                            try
                            {
                                _ = GammeReel;
                                PropagerContrainte_DateFinAuPlusTard(ref listePropagationDateTard, oNoeudReel, GammeReel,
                                                                     Date_Fin_Plus_Tard, p_blnForcer);
                                PropagerContrainte_DateFinAuPlusTardGamme();
                            }
                            finally
                            {
                                w_blnPropogerContrainteTardEnCours = false;
                            }
                        }
                        // Alerts are recomputed only when neither guard returned early.
                        Calcul_Alertes();
                    }
                }
            }
            catch
            {
            }
            finally
            {
                listePropagationDate = null;
                listePropagationDateTard = null;
            }
        }
    }
}
