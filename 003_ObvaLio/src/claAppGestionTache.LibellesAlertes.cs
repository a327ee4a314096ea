/*
 * Computes and formats the alerts of a planning task. Configurable parameter labels are read from
 * the system registry, and the bound a task may take is derived from locked or started neighbours
 * in its real routing. Time-based alerts (late, risk of lateness, too early) are evaluated, and
 * each addition is recorded in the planning history. Stored alert numbers are then turned into
 * localized labels and colors. f_Calcul_Num_Alerte drives the computation: it lazily builds the
 * alert collection, runs the temporal and marker checks, and stores the result of
 * getAlertePrioritaire in Num_Alerte_Tache. The display methods read the cycle, task, marker and
 * manual numbers kept on Enregistrement and map them through the GetLibAlerte_* and
 * GetCouleurAlerte_* helpers.
 */
using System;
using System.Collections;
using Microsoft.VisualBasic.CompilerServices;
using CalreVo.Kernel;

namespace ObvaLio
{
    public partial class claAppGestionTache : claAppGestionRoot, IDisposable
    {

        // ------------------------------------------
        // paramaters
        // ------------------------------------------
        #region "Paramatrage"

        public string Parametre_Nom(int p_intNumParam)
        {
            // Stays empty for any number outside 1 to 10, because no case of the switch matches
            // and there is no default branch.
            string p_Parametre_Nom = string.Empty;
            switch (p_intNumParam)
            {
                // Each case n reads registry key Label_Parametrable_n under Configuration_General
                // / Taches. For example, 3 gives the label stored for the third configurable
                // parameter. The direct string cast returns null if the registry gives back null,
                // and throws if it gives back a non-string value.
                case 1:
                    {
                        p_Parametre_Nom = (string)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Label_Parametrable_1);
                        break;
                    }

                case 2:
                    {
                        p_Parametre_Nom = (string)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Label_Parametrable_2);
                        break;
                    }

                case 3:
                    {
                        p_Parametre_Nom = (string)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Label_Parametrable_3);
                        break;
                    }

                case 4:
                    {
                        p_Parametre_Nom = (string)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Label_Parametrable_4);
                        break;
                    }

                case 5:
                    {
                        p_Parametre_Nom = (string)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Label_Parametrable_5);
                        break;
                    }

                case 6:
                    {
                        p_Parametre_Nom = (string)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Label_Parametrable_6);
                        break;
                    }

                case 7:
                    {
                        p_Parametre_Nom = (string)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Label_Parametrable_7);
                        break;
                    }

                case 8:
                    {
                        p_Parametre_Nom = (string)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Label_Parametrable_8);
                        break;
                    }

                case 9:
                    {
                        p_Parametre_Nom = (string)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Label_Parametrable_9);
                        break;
                    }

                case 10:
                    {
                        p_Parametre_Nom = (string)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Label_Parametrable_10);
                        break;
                    }
            }
            return p_Parametre_Nom;
        }

        #endregion

        // ------------------------------------------
        // functions
        // ------------------------------------------
        #region "Methodes"

        // Prend la date de la tache bloquée pour pouvoir calculer celle de la tache en cours.
        public System.DateTime GetDate_TacheVerrouilleCommencee(bool p_blnTacheAval, bool p_blnTacheVerrouillee, bool p_blnFirst = true)
        {
            // Holds the running bound. It starts at DateTime.MaxValue when searching downstream (a
            // minimum is kept) and at DateTime.MinValue when searching upstream (a maximum is
            // kept). An unchanged sentinel therefore means that no constraint was found.
            System.DateTime culcule;
            // Bound found through the recursive search of neighbours. It is used only when no
            // direct neighbour is locked or started, and it starts at the same sentinel as
            // culcule.
            System.DateTime max;
            int intIndice = -1;
            // Becomes true as soon as one direct neighbour other than this task is locked or
            // started. In that case the recursive search further along the routing is skipped.
            bool blnTacheAvecLock = false;

            if (p_blnTacheAval)
            {
                culcule = System.DateTime.MaxValue;
                max = System.DateTime.MaxValue;
            }
            else
            {
                culcule = System.DateTime.MinValue;
                max = System.DateTime.MinValue;
            }

            // On est bien en mode Aide a la planification.
            if (_oPlanning.SysRegistre.Mode_Aide_Planification == false)
                return culcule;

            // On cherche si la tache en cours a une gamme reel associe et si elle est bloque
            if (GammeReel == null)
            {
                Recherche_Gamme_Reelle();
            }

            // Finds the position of this task's own node in the routing by matching its
            // identifier. The first match wins.
            for (int intActionsCpt = 0, loopTo = GammeReel.Count - 1; intActionsCpt <= loopTo; intActionsCpt++)
            {
                if (GammeReel[intActionsCpt].lngIdentifiant == Identifiant)
                {
                    intIndice = intActionsCpt;
                    break;
                }
            }

            if (intIndice == -1)
            //La tache de la ressource n'est pas dans la gamme reel, retour comme
            // si elle n'est pas verrouillee
            {
                p_blnTacheVerrouillee = false;
                return culcule;
            }

            System.DateTime dteTemp;
            // Downstream search: for each outgoing neighbour, the latest start this task may have
            // is that neighbour's start, shifted by the offset stored in this node's Durees for
            // that neighbour. The earliest of these dates is kept.
            if (p_blnTacheAval) // Calcul de la tache au plus tard. On cherche le process avec le date la + tot 
                                // et on recup ca date de début
            {

                // On récupère la gamme en descendant
                foreach (sNoeudReel q in GammeReel[intIndice].Sortant)
                {
                    // Skips a link back to this same task, so a self-reference cannot set the
                    // bound.
                    if (q.lngIdentifiant != Identifiant)
                    {
                        if (q.Verrouiller)
                        {
                            blnTacheAvecLock = true;
                            // Durees is keyed by the neighbour identifier; without an entry the
                            // neighbour start is taken unchanged.
                            if (GammeReel[intIndice].Durees.ContainsKey(q.lngIdentifiant))
                            {
                                // A negative offset is passed as it is to the calendar-aware
                                // Calendrier_AddDuration with this task's calendar code. A
                                // non-negative one is subtracted as raw minutes. For example, a
                                // neighbour starting at 10:00 with an offset of 30 gives 09:30.
                                if (GammeReel[intIndice].Durees[q.lngIdentifiant] < 0)
                                {
                                    dteTemp = _oPlanning.Chrono.Calendrier_AddDuration(q.dteDateDebut, GammeReel[intIndice].Durees[q.lngIdentifiant], GetCodeCalendrier());
                                }
                                else
                                {
                                    dteTemp = q.dteDateDebut.AddMinutes(-(double)GammeReel[intIndice].Durees[q.lngIdentifiant]);
                                }

                            }
                            else
                            {
                                dteTemp = q.dteDateDebut;
                            }

                            if (dteTemp < culcule)
                            {
                                culcule = dteTemp;
                                p_blnTacheVerrouillee = true;
                            }
                        }
                        else if (q.Commencer)
                        {
                            blnTacheAvecLock = true;
                            if (GammeReel[intIndice].Durees.ContainsKey(q.lngIdentifiant))
                            {
                                if (GammeReel[intIndice].Durees[q.lngIdentifiant] < 0)
                                {
                                    dteTemp = _oPlanning.Chrono.Calendrier_AddDuration(q.dteDateDebut, GammeReel[intIndice].Durees[q.lngIdentifiant], GetCodeCalendrier());
                                }
                                else
                                {
                                    dteTemp = q.dteDateDebut.AddMinutes(-(double)GammeReel[intIndice].Durees[q.lngIdentifiant]);
                                }

                            }
                            else
                            {
                                dteTemp = q.dteDateDebut;
                            }

                            if (dteTemp < culcule)
                            {
                                culcule = dteTemp;
                                p_blnTacheVerrouillee = true;
                            }
                        }
                    }
                }

                // No direct neighbour is locked or started, so the search recurses into each
                // successor with p_blnFirst false and keeps the earliest date returned. The
                // recursion ends at nodes without successors, which return the MaxValue sentinel.
                if (!blnTacheAvecLock)
                {
                    bool booTacheVerrouillee = false;
                    foreach (sNoeudReel q in GammeReel[intIndice].Sortant)
                    {
                        dteTemp = q.Tache.GetDate_TacheVerrouilleCommencee(p_blnTacheAval, booTacheVerrouillee, false);
                        if (dteTemp < max)
                        {
                            max = dteTemp;
                            p_blnTacheVerrouillee = booTacheVerrouillee;
                        }
                    }

                    // The combined minimum is converted with Calendrier_CalculerDateDebut using
                    // Duree_Total_Planifie. A latest end is thereby turned into a start date on
                    // this task's calendar. The conversion runs only when the value is a real date
                    // and not a sentinel.
                    culcule = DateTimeTools.GetMinDate(max, culcule);
                    if (culcule > System.DateTime.MinValue && culcule < System.DateTime.MaxValue)
                    {
                        culcule = _oPlanning.Chrono.Calendrier_CalculerDateDebut(culcule, Duree_Total_Planifie, GetCodeCalendrier());
                    }
                }
            }
            else // Calcul de la tache au plus tot. On cherche le process avec le date la + tard
            {
                // et on recup ca date de fin
                foreach (sNoeudReel p in GammeReel[intIndice].Entrant)
                {
                    // Upstream search: each incoming neighbour that is locked or started
                    // contributes its end date, shifted by the Durees offset. The latest of these
                    // dates is kept as the earliest possible start.
                    if (p.lngIdentifiant != Identifiant)
                    {
                        if (p.Verrouiller || p.Commencer)
                        {
                            blnTacheAvecLock = true;
                            if (p.Verrouiller)
                                p_blnTacheVerrouillee = true;
                            if (GammeReel[intIndice].Durees.ContainsKey(p.lngIdentifiant))
                            {
                                // A negative offset goes through the calendar call, while a
                                // non-negative one is added as raw minutes. For example, a
                                // predecessor ending at 14:00 with offset 60 gives 15:00.
                                // GetMaxDate then keeps the later of this and the running value.
                                if (GammeReel[intIndice].Durees[p.lngIdentifiant] < 0)
                                {
                                    culcule = DateTimeTools.GetMaxDate(_oPlanning.Chrono.Calendrier_AddDuration(p.Tache.Date_Fin_Tache, GammeReel[intIndice].Durees[p.lngIdentifiant], GetCodeCalendrier()), culcule);
                                }
                                else
                                {
                                    culcule = DateTimeTools.GetMaxDate(p.Tache.Date_Fin_Tache.AddMinutes(GammeReel[intIndice].Durees[p.lngIdentifiant]), culcule);
                                }
                            }
                            else
                            {
                                culcule = DateTimeTools.GetMaxDate(p.Tache.Date_Fin_Tache, culcule);
                            }
                        }
                    }
                }

                // Without a locked or started predecessor, the search recurses into every
                // predecessor and keeps the latest date returned. That date is converted the same
                // way as in the downstream branch.
                if (!blnTacheAvecLock)
                {
                    bool booTacheVerrouillee = false;
                    foreach (sNoeudReel p in GammeReel[intIndice].Entrant)
                    {
                        dteTemp = p.Tache.GetDate_TacheVerrouilleCommencee(p_blnTacheAval, booTacheVerrouillee, false);
                        max = DateTimeTools.GetMaxDate(dteTemp, max);
                    }

                    culcule = DateTimeTools.GetMaxDate(max, culcule);
                    if (culcule > System.DateTime.MinValue && culcule < System.DateTime.MaxValue)
                    {
                        culcule = _oPlanning.Chrono.Calendrier_CalculerDateDebut(culcule, Duree_Total_Planifie, GetCodeCalendrier());
                    }
                }
            }
            return culcule;
        }

        //Fonction qui calcul le numero de l'alerte la plus prioritaire de la tache
        // attention : uniquement avec les alertes "fonctionnelles" (càd eClasse_Alerte.Notification ou eClasse_Alerte.Erreur)
        // retourne True seulement si une alerte a changé ou a été crée/annulée.
        private bool f_Calcul_Num_Alerte(bool p_blnAlerteFonctionnelles = true, bool p_blnForcerEnregistrement = false)
        {
            bool blnAlerteChangee = false;
            // A task with no start date is treated as not planned. No alert is computed, false is
            // returned, and Num_Alerte_Tache is left untouched.
            if (Date_Debut_Tache == System.DateTime.MinValue)
            {
                return blnAlerteChangee;
            }

            // Stays 0 when the alert collection is not loaded. The comparison below then resets
            // Num_Alerte_Tache to 0.
            var intNumAlertePrio = 0;
            if (_oTacheAlertes == null)
            {
                _oTacheAlertes = claAppGestionTacheAlertesCollection.Factory(_oBag, _oPlanning, Identifiant);
            }

            // Alert work is done only on a loaded collection. The manual alert is added first,
            // then the temporal and marker alerts, and only then is the priority computed, so that
            // it sees every alert added here.
            if (_oTacheAlertes.EstCharger == true)
            {
                if ((!string.IsNullOrWhiteSpace(Lib_Alerte_Manuelle)))
                {
                    // The change flag from adding the manual alert is not folded into the return
                    // value. Only the temporal check decides whether true is returned.
                    bool currentBlnChangement = false;
                    _oTacheAlertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.MAN_Notification_Alerte_Manuelle, 0, Date_Debut_Tache, Date_Fin_Tache, ref currentBlnChangement);
                }

                if (p_blnAlerteFonctionnelles)
                {
                    // The returned flag comes solely from f_SetAlerte_Temporelles. Marker alerts
                    // are refreshed afterwards, but they do not affect it.
                    blnAlerteChangee = f_SetAlerte_Temporelles(); // Ici le travail d'alertage est fait.
                    Marqueurs.SetAlerte_Marqueurs(true);    // Gestion des alertes associées aux marqueurs
                }

                intNumAlertePrio = _oTacheAlertes.getAlertePrioritaire(); // Calcul de l'alerte la plus prioritaire      
                _ = _oTacheAlertes.Id_Reference_Prioritaire;
            }

            // Assigns only on change and narrows the number to short. Alert numbers in use here,
            // such as 110 to 180, fit easily.
            if (Num_Alerte_Tache != intNumAlertePrio)
            {
                Num_Alerte_Tache = (short)intNumAlertePrio;
            }

            return blnAlerteChangee;
        }

        // Calcul des alertes ...
        private bool f_SetAlerte_Temporelles()
        {
            System.DateTime dteTemp;
            bool blnAlerteChangee = false;
            // These three hold 0, or the alert code just raised: 120 late, 140 too early, 110 risk
            // of lateness. They decide both whether the matching alert is removed afterwards and,
            // for the risk check, whether it runs at all.
            int intCalculeFin = 0;
            int intCalculeDebut = 0;
            int intCalculeRisque = 0;

            // The late check runs only when enabled in the registry and when a real latest end
            // exists, meaning one above XGANTT_DATE_NULLE.
            if (_oPlanning.SysRegistre.Alerte_Trop_Tard && Date_Fin_Au_Plus_Tard_Reelle > claGlobalInfo.XGANTT_DATE_NULLE)
            {
                // Dates within 100 years of DateTime.MaxValue are skipped, so that AddMinutes with
                // the configured delta cannot go past MaxValue and throw.
                if (Date_Fin_Au_Plus_Tard_Reelle < System.DateTime.MaxValue.AddYears(-100))
                {
                    // For example, a latest end of 10:00 with Delta_Alerte_Trop_Tard of 30 gives a
                    // threshold of 10:30. A task ending at 10:45 then raises alert 120.
                    dteTemp = Date_Fin_Au_Plus_Tard_Reelle.AddMinutes(_oPlanning.SysRegistre.Delta_Alerte_Trop_Tard);
                    if (Date_Fin_Tache > dteTemp)
                    {
                        intCalculeFin = 120;

                        bool currentBlnChangement = false;
                        // Ajouter_Alerte returns true only when an alert is actually added. Only
                        // then is a history entry built from Dernier_Ajouter, the record just
                        // added.
                        if (Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.FONCT_Notification_Trop_Tard, 0, Date_Debut_Tache, Date_Fin_Tache, ref currentBlnChangement))
                        {
                            blnAlerteChangee = true;
                            claAppHistorique oHist = new claAppHistorique();
                            oHist.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, this.Alertes.Dernier_Ajouter.Enregistrement);
                            // If the history does not accept the entry, the entry is disposed
                            // here, since nothing else holds it.
                            if ((this._oPlanning.Historique.Ajouter_Element(oHist) == false))
                            {
                                oHist.Dispose();
                                oHist = null;
                            }

                        }
                    }
                }
            }

            // The late alert is removed whenever the condition no longer holds. A removal also
            // counts as a change.
            if (intCalculeFin == 0 && Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.FONCT_Notification_Trop_Tard, 0))
            {
                blnAlerteChangee = true;
            }

            // The risk check is skipped once the task is already late, so at most one of codes 120
            // and 110 applies.
            if (_oPlanning.SysRegistre.Alerte_Risque_Trop_Tard && intCalculeFin == 0)
            {
                if (Date_Fin_Au_Plus_Tard_Reelle > claGlobalInfo.XGANTT_DATE_NULLE)
                {
                    // The delta is subtracted, so the warning starts before the deadline. With a
                    // latest end of 10:00 and a delta of 60, a task ending after 09:00 raises
                    // alert 110.
                    dteTemp = Date_Fin_Au_Plus_Tard_Reelle.AddMinutes(-_oPlanning.SysRegistre.Delta_Alerte_Risque_Trop_Tard);
                    if (Date_Fin_Tache > dteTemp)
                    {
                        intCalculeRisque = 110; // danger de retard
                        bool currentBlnChangement = false;
                        if (Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.FONCT_Notification_Risk_Trop_Tard, 0, Date_Debut_Tache, Date_Fin_Tache, ref currentBlnChangement))
                        {
                            blnAlerteChangee = true;
                            claAppHistorique oHist = new claAppHistorique();
                            oHist.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, this.Alertes.Dernier_Ajouter.Enregistrement);
                            if ((this._oPlanning.Historique.Ajouter_Element(oHist) == false))
                            {
                                oHist.Dispose();
                                oHist = null;
                            }

                        }
                    }
                }
            }

            // As with the late alert, the risk alert is dropped when not raised in this pass.
            if (intCalculeRisque == 0 && Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.FONCT_Notification_Risk_Trop_Tard, 0))
            {
                blnAlerteChangee = true;
            }

            // Independent of the two end checks: the start is compared with the earliest real
            // start, minus Delta_Alerte_Trop_Tot.
            if (_oPlanning.SysRegistre.Active_Alerte_Erreur_Trop_Tot && Date_Debut_Au_plus_Tot_Reelle > claGlobalInfo.XGANTT_DATE_NULLE)
            {
                // With an earliest start of 08:00 and a delta of 15, the threshold is 07:45. A
                // task starting at 07:30 gets alert 140, which is filed as an inconsistency error
                // and not as a notification.
                dteTemp = Date_Debut_Au_plus_Tot_Reelle.AddMinutes(-_oPlanning.SysRegistre.Delta_Alerte_Trop_Tot);

                if (Date_Debut_Tache < dteTemp)
                {
                    intCalculeDebut = 140;      // TROP TOT 
                    bool currentBlnChangement = false;
                    if (Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.FONCT_Erreur_Trop_Tot, 0, Date_Debut_Tache, Date_Fin_Tache, ref currentBlnChangement))
                    {
                        blnAlerteChangee = true;
                        claAppHistorique oHist = new claAppHistorique();
                        oHist.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, this.Alertes.Dernier_Ajouter.Enregistrement);
                        if ((this._oPlanning.Historique.Ajouter_Element(oHist) == false))
                        {
                            oHist.Dispose();
                            oHist = null;
                        }

                    }
                }
            }

            // The too-early alert is removed when not raised, so every run leaves each of the
            // three alerts matching the current dates.
            if (intCalculeDebut == 0 && Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.FONCT_Erreur_Trop_Tot, 0))
            {
                blnAlerteChangee = true;
            }

            return blnAlerteChangee;
        }

        // Recupere le libelle de l'alerte de deplacement pour la tache
        public string Libelle_Alerte_Deplacement()
        {
            // Always returns an empty string.
            return string.Empty;
        }

        // Recupere le libelle de l'alerte pour incoherence avec les taches precedentes (chevauchement + etat)
        public string Libelle_Alerte_Etat()
        {
            // The label stays empty unless the task is started and the link type and predecessor
            // state match one of the two cases below.
            string p_Libelle_Alerte_Etat = string.Empty;
            // Computed before the Commencer test, so predecessors are loaded and unloaded even
            // when the result is not used.
            eEtatTache intTestEtat = f_Test_Etat_Tache_Precedente_Gamme();
            eTypeLien intTestLien;
            if (Commencer == true) // On cherche une alerte d'etat que si la tache en cours est commencee
            {
                eTypeLien currentIntTestLien = f_Type_lien_Precedent();
                intTestLien = currentIntTestLien;

                switch (intTestLien)
                {
                    case eTypeLien.Aucun:
                        {
                            break;
                        }

                    // With a direct link, any predecessor state other than Terminee gives the "not
                    // finished" message. This includes Aucun, the value left when no predecessor
                    // could be loaded.
                    case eTypeLien.Direct:
                        {
                            if (intTestEtat != eEtatTache.Terminee)
                            {
                                p_Libelle_Alerte_Etat = _oBag.Local.GetText(Asy.Id_Res, "_#1234", "Attention : une tâche précédente de la gamme n'est pas terminée.");
                            }

                            break;
                        }

                    // With an overlapping link a started predecessor is accepted, and only a
                    // not-started one gives the "not started" message.
                    case eTypeLien.Chevauchement:
                        {
                            if (intTestEtat == eEtatTache.Non_Commencee)
                            {
                                p_Libelle_Alerte_Etat = _oBag.Local.GetText(Asy.Id_Res, "_#1233", "Attention : une tâche précédente de la gamme n'est pas commencée.");
                            }

                            break;
                        }

                    default:
                        {
                            break;
                        }
                }
            }

            return p_Libelle_Alerte_Etat;
        }

        // Recupere le libelle le plus etat de la gamme en cours pour la tache
        private eEtatTache f_Test_Etat_Tache_Precedente_Gamme()
        {
            // Each loaded predecessor overwrites the result, so the state returned is that of the
            // last one enumerated, not a combination of all of them.
            eEtatTache f_Test_Etat_Tache_Precedente_Gamme = eEtatTache.Aucun;
            claAppGestionTache oTache = null;
            if (EstCharger)
            {
                foreach (claAppGestionLien oLien in LiensEntrants(false))
                {
                    if (oLien.EstCharger)
                    {
                        // Each predecessor task is built through Factory from the link source. It
                        // is unloaded after its state has been read.
                        if (Factory(this._oPlanning, oLien.Identifiant_Source, out oTache, true))
                        {
                            if (oTache.Commencer == false)
                            {
                                f_Test_Etat_Tache_Precedente_Gamme = eEtatTache.Non_Commencee;
                            }
                            else if (oTache.Terminer == false)
                            {
                                f_Test_Etat_Tache_Precedente_Gamme = eEtatTache.Commencee;
                            }
                            else if (oTache.Terminer == true)
                            {
                                f_Test_Etat_Tache_Precedente_Gamme = eEtatTache.Terminee;
                            }
                        }

                        oTache.Decharger();
                    }
                }
            }

            return f_Test_Etat_Tache_Precedente_Gamme;
        }

        // Recupere le type le plus fort dans la gamme en cours pour la tache, retourne eTypeLien.Aucun si aucun lien a la tache en cours.
        private eTypeLien f_Type_lien_Precedent()
        {
            // The first loaded link sets Direct. A later link with Duree above 0 turns Direct into
            // Chevauchement, and any other later link sets Direct again. For example, durations 0
            // then 5 give Chevauchement, while 5 then 0 give Direct.
            eTypeLien f_Type_lien_Precedent = eTypeLien.Aucun;
            if (EstCharger)
            {
                foreach (claAppGestionLien oLien in LiensEntrants(false))
                {
                    if (oLien.EstCharger)
                    {
                        // Both operands of this non-short-circuit & are evaluated, which only
                        // reads values here.
                        if (oLien.Duree > 0 & f_Type_lien_Precedent == eTypeLien.Direct)
                        {
                            f_Type_lien_Precedent = eTypeLien.Chevauchement;
                        }
                        else
                        {
                            f_Type_lien_Precedent = eTypeLien.Direct;
                        }
                    }
                }
            }

            return f_Type_lien_Precedent;
        }
        // Recupere le libelle de l'alerte fonctionnelle la plus prioritaire de la tache
        public string Libelle_Alerte_Tache
        {
            get
            {
                // Only positive numbers map to a label; 0 or a negative value yields an empty
                // string.
                if (Enregistrement.NUM_ALERTE_TACHE > 0)
                    return GetLibAlerte_Tache(Enregistrement.NUM_ALERTE_TACHE);
                else
                    return string.Empty;
            }
        }

        // Recupere le numero de l'alerte de cycle pour la tache
        public string Libelle_Alerte_Cycle()
        {
            // A positive cycle number goes through GetLibAlerte_Cycle, which knows only 2 and 3.
            // Other numbers give an empty string.
            if (Enregistrement.NUM_ALERTE_CYCLE > 0)
                return GetLibAlerte_Cycle(Enregistrement.NUM_ALERTE_CYCLE);
            else
                return string.Empty;
        }

        // Recupere le numero de l'alerte de marqueur pour la tache
        public string Libelle_Alerte_Marqueur()
        {
            // GetLibAlerte_Marqueur knows only number 1; any other positive value returns an empty
            // string.
            if (Enregistrement.NUM_ALERTE_MARQUEURS > 0)
                return GetLibAlerte_Marqueur(Enregistrement.NUM_ALERTE_MARQUEURS);
            else
                return string.Empty;
        }

        // Recupere le libelle de l'etat d'avancement de la tache
        public string Libelle_Etat_Avancement()
        {
            // The order of the tests sets the precedence: "to plan" over "finished" over
            // "started". A finished task that is also to plan shows "A planifier".
            if (A_Planifier)
            {
                return _oBag.Local.GetText(Asy.Id_Res, "_#1553", "A planifier"); // A_PLANIFIER
            }
            else if (Terminer)
            {
                return _oBag.Local.GetText(Asy.Id_Res, "_#1554", "Terminé"); // TERMINEE
            }
            else if (Commencer)
            {
                return _oBag.Local.GetText(Asy.Id_Res, "_#1555", "Commencé"); // COMMENCEE
            }
            else
            {
                return _oBag.Local.GetText(Asy.Id_Res, "_#1556", "Non commencé"); // NON_COMMENCEE
            }
        }

        /// <summary>
        /// Walks every active alert that is loaded and not acknowledged, temporarily or
        /// permanently. It returns the label of the last one whose number is among the five
        /// inconsistency or unlock codes, or an empty string if none matches.
        /// </summary>
        public string Libelle_Alerte_Incoherence()
        {
            string p_Libelle_Alerte_Etat = string.Empty;

            int intParam = -1;

            foreach (claAppGestionTacheAlerte oTacheAlerte in Alertes)
            {
                if (oTacheAlerte.EstCharger && oTacheAlerte.Active && !oTacheAlerte.Alerte_Acquittee && !oTacheAlerte.Alerte_Acquittee_Permanent)
                {
                    if (oTacheAlerte.Numero_Alerte == eNumero_Alerte.FONCT_Notification_Trop_Tot)
                    {
                        // intParam is passed by reference and shared by every call in the loop,
                        // starting at -1.
                        p_Libelle_Alerte_Etat = Alertes.GetLibAlerte_Tache((int)oTacheAlerte.Numero_Alerte, oTacheAlerte.Id_Reference, ref intParam, true, (int)Identifiant);
                    }
                    else if (oTacheAlerte.Numero_Alerte == eNumero_Alerte.AP_Notification_Inco_Tache_Amont)
                    {
                        p_Libelle_Alerte_Etat = Alertes.GetLibAlerte_Tache((int)oTacheAlerte.Numero_Alerte, oTacheAlerte.Id_Reference, ref intParam, true, (int)Identifiant);
                    }
                    else if (oTacheAlerte.Numero_Alerte == eNumero_Alerte.NCT_Notification_Unlock)
                    {
                        p_Libelle_Alerte_Etat = Alertes.GetLibAlerte_Tache((int)oTacheAlerte.Numero_Alerte, oTacheAlerte.Id_Reference, ref intParam, true, (int)Identifiant);
                    }
                    else if (oTacheAlerte.Numero_Alerte == eNumero_Alerte.NCT_Notification_Unlock_Start)
                    {
                        p_Libelle_Alerte_Etat = Alertes.GetLibAlerte_Tache((int)oTacheAlerte.Numero_Alerte, oTacheAlerte.Id_Reference, ref intParam, true, (int)Identifiant);
                    }
                    else if (oTacheAlerte.Numero_Alerte == eNumero_Alerte.NCT_Notification_UnPlanif)
                    {
                        p_Libelle_Alerte_Etat = Alertes.GetLibAlerte_Tache((int)oTacheAlerte.Numero_Alerte, oTacheAlerte.Id_Reference, ref intParam, true, (int)Identifiant);
                    }
                }
            }

            return p_Libelle_Alerte_Etat;
        }
        /// <summary>
        /// Returns the largest numeric alert value among active, loaded, unacknowledged alerts of
        /// any number, or 0 when there are none.
        /// </summary>
        public int Num_Alerte_Incoherence()
        {
            int p_num_alerte = 0;

            foreach (claAppGestionTacheAlerte oTacheAlerte in Alertes)
            {
                if (oTacheAlerte.EstCharger && oTacheAlerte.Active && !oTacheAlerte.Alerte_Acquittee && !oTacheAlerte.Alerte_Acquittee_Permanent)
                {
                    p_num_alerte = Math.Max(p_num_alerte, (int)oTacheAlerte.Numero_Alerte);
                }
            }

            return p_num_alerte;
        }

        // Recupere le libelle de l'alerte utilisateur de la tache
        public string Libelle_Alerte_Utilisateur()
        {
            // Counts active, unacknowledged memo alerts. One gives that alert's own label, two or
            // more give the generic "several alerts" text.
            int i_nb = 0;
            string p_Libelle_Alerte_Etat = string.Empty;
            int intParam = -1;

            foreach (claAppGestionTacheAlerte oTacheAlerte in Alertes)
            {
                if (oTacheAlerte.EstCharger && oTacheAlerte.Active && !oTacheAlerte.Alerte_Acquittee && !oTacheAlerte.Alerte_Acquittee_Permanent)
                {
                    if (oTacheAlerte.Numero_Alerte == eNumero_Alerte.MEMO_Notification_Alerte)
                    {
                        i_nb += 1;

                        if (i_nb == 1)
                        {
                            p_Libelle_Alerte_Etat = Alertes.GetLibAlerte_Tache((int)oTacheAlerte.Numero_Alerte, oTacheAlerte.Id_Reference, ref intParam, true, (int)Identifiant);
                        }
                        else
                        {
                            p_Libelle_Alerte_Etat = _oBag.Local.GetText(Asy.Id_Res, "_#1299", "Plusieurs alertes");
                        }
                    }
                }
            }

            return p_Libelle_Alerte_Etat;
        }

        // Recupere la couleur de l'alerte de tache la plus prioritaire pour la tache, -1 si aucune
        public int Couleur_Alerte_Tache()
        {
            // Returns -1 when no task alert is stored, so callers can tell "no color" from a real
            // color value.
            if (Enregistrement.NUM_ALERTE_TACHE > 0)
                return GetCouleurAlerte_Tache(Enregistrement.NUM_ALERTE_TACHE);
            return -1;
        }

        // Recupere la couleur de l'alerte du cycle pour la tache, -1 si aucune
        public int Couleur_Alerte_Cycle()
        {
            // All cycle alerts share one registry color; the cycle number itself only gates the
            // lookup.
            if (Enregistrement.NUM_ALERTE_CYCLE > 0)
                return (int)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Erreur_Cycle);
            return -1;
        }

        // Recupere la couleur de l'alerte du marqueur pour la tache, -1 si aucune
        public int Couleur_Alerte_Marqueur()
        {
            if (Enregistrement.NUM_ALERTE_MARQUEURS > 0)
                return GetCouleurAlerte_Marqueur(Enregistrement.NUM_ALERTE_MARQUEURS);
            return -1;
        }

        // Recupere la couleur de l'alerte manuelle
        public object Couleur_Alerte_Manuelle()
        {
            // Returns object: either the registry value as stored, or a boxed -1 when there is no
            // manual alert.
            if (Enregistrement.NUM_ALERTE_MANUELLE > 0)
                return _oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Manuelle);
            return -1;
        }

        // Recupere le libelle et l'alerte la plus prioritaire de la tache
        // Si p_alerte_systeme_seulement est a true, seulement les alertes systemes sont testees
        public int GetAlertePrioritaire(bool p_alerte_systeme_seulement, ref string p_lib_alerte, ref int p_couleur_alerte, ref bool p_alerte_forcee)
        {
            // The outputs are reset first, so callers get an empty label, color -1 and not forced
            // when no alert is found.
            p_lib_alerte = "";
            p_couleur_alerte = -1;
            p_alerte_forcee = false;
            int intNbAlerte = 0;
            // The priority order is cycle, task alert, markers, then manual. Label and color come
            // from the first one present, but every alert present is counted. For example, a cycle
            // and a manual alert give the cycle label and a return of 2.
            if (Enregistrement.NUM_ALERTE_CYCLE > 0)
            {
                p_lib_alerte = GetLibAlerte_Cycle(Enregistrement.NUM_ALERTE_CYCLE);
                p_couleur_alerte = (int)
                            _oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Erreur_Cycle);
                // Only a cycle alert sets the forced flag.
                p_alerte_forcee = true;
                intNbAlerte += 1;
            }

            if (Enregistrement.NUM_ALERTE_TACHE > 0)
            {
                if (intNbAlerte == 0)
                {
                    p_lib_alerte = GetLibAlerte_Tache(Enregistrement.NUM_ALERTE_TACHE);
                    p_couleur_alerte = GetCouleurAlerte_Tache(Enregistrement.NUM_ALERTE_TACHE);
                }

                intNbAlerte += 1;
            }

            // When only system alerts are requested, marker and manual alerts are neither shown
            // nor counted.
            if (!p_alerte_systeme_seulement)
            {
                if (Enregistrement.NUM_ALERTE_MARQUEURS > 0)
                {
                    dsTache1.TACHE_MARQUEURRow dr;
                    foreach (claAppGestionTacheMarqueur oTacheMarqueur in _oColGestionMarqueurs.Collection)
                    {
                        if (oTacheMarqueur.EstCharger)
                        {
                            dr = oTacheMarqueur.Enregistrement;
                            // A marker counts only when its row exists, carries an alert number,
                            // and its marker configuration loads. The configuration is opened
                            // read-only and unloaded after use.
                            if (dr is object && dr.NUM_ALERTE_MARQUEUR > 0)
                            {
                                var oMarqueur = new claAppgestionConfigMarqueur(_oBag, _oPlanning);
                                oMarqueur.Lecture_Seule = true;
                                if (oMarqueur.Charger(dr.NUM_MARQUEUR))
                                {
                                    if (intNbAlerte == 0)
                                    {
                                        p_lib_alerte = GetLibAlerte_Marqueur(dr.NUM_ALERTE_MARQUEUR);
                                        // The marker label is appended in parentheses. The color
                                        // is looked up by the marker number, while the label uses
                                        // the alert number.
                                        p_lib_alerte = p_lib_alerte + " (" + _oBag.Local.GetText(Asy.Id_Res, "_#0109", "Marqueur « %1 »", oMarqueur.Enregistrement.LABEL_MARQUEUR) + ")";
                                        p_couleur_alerte = GetCouleurAlerte_Marqueur(dr.NUM_MARQUEUR);
                                    }

                                    intNbAlerte += 1;
                                }

                                oMarqueur.Decharger();
                            }
                        }
                    }
                }

                if (Enregistrement.NUM_ALERTE_MANUELLE > 0)
                {
                    if (intNbAlerte == 0)
                    {
                        // The manual alert text comes straight from the record, not from the alert
                        // catalogue.
                        p_lib_alerte = Enregistrement.LIB_ALERTE_MANUELLE;
                        p_couleur_alerte = (int)
                                _oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Manuelle);
                    }

                    intNbAlerte += 1;
                }
            }

            return intNbAlerte;
        }

        // Recupere la liste des alertes de la tache
        public int GetListeAlertes(ArrayList p_tab_lib_alerte, ArrayList p_tab_couleur_alerte)
        {
            // The label list must be non-null because it is cleared at once. The color list is
            // optional, and when null only labels are collected.
            p_tab_lib_alerte.Clear();
            if (p_tab_couleur_alerte is object)
            {
                p_tab_couleur_alerte.Clear();
            }

            // Alerts are appended in the same order as in GetAlertePrioritaire. When a color list
            // is given, index i of both lists describes the same alert.
            if (Enregistrement.NUM_ALERTE_CYCLE > 0)
            {
                p_tab_lib_alerte.Add(GetLibAlerte_Cycle(Enregistrement.NUM_ALERTE_CYCLE));
                if (p_tab_couleur_alerte is object)
                {
                    p_tab_couleur_alerte.Add(_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Erreur_Cycle));
                }
            }

            if (Enregistrement.NUM_ALERTE_TACHE > 0)
            {
                p_tab_lib_alerte.Add(GetLibAlerte_Tache(Enregistrement.NUM_ALERTE_TACHE));
                if (p_tab_couleur_alerte is object)
                {
                    p_tab_couleur_alerte.Add(GetCouleurAlerte_Tache(Enregistrement.NUM_ALERTE_TACHE));
                }
            }

            if (Enregistrement.NUM_ALERTE_MARQUEURS > 0)
            {
                dsTache1.TACHE_MARQUEURRow dr;
                string str;
                foreach (claAppGestionTacheMarqueur oTacheMarqueur in _oColGestionMarqueurs.Collection)
                {
                    dr = oTacheMarqueur.Enregistrement;
                    // Every marker row with an alert is listed. The suffix shows the marker number
                    // instead of its label.
                    if (dr.NUM_ALERTE_MARQUEUR > 0)
                    {
                        str = GetLibAlerte_Marqueur(dr.NUM_ALERTE_MARQUEUR);
                        str = str + " (" + _oBag.Local.GetText(Asy.Id_Res, "_#0411", "Marqueur %1", dr.NUM_MARQUEUR.ToString()) + ")";
                        p_tab_lib_alerte.Add(str);
                        if (p_tab_couleur_alerte is object)
                        {
                            p_tab_couleur_alerte.Add(GetCouleurAlerte_Marqueur(dr.NUM_MARQUEUR));
                        }
                    }
                }
            }

            if (Enregistrement.NUM_ALERTE_MANUELLE > 0)
            {
                p_tab_lib_alerte.Add(Enregistrement.LIB_ALERTE_MANUELLE);
                if (p_tab_couleur_alerte is object)
                {
                    p_tab_couleur_alerte.Add(_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Alertes, eCleSysRegistre_Alertes.Couleur_Alerte_Manuelle));
                }
            }

            // The count of labels equals the number of alerts listed.
            return p_tab_lib_alerte.Count;
        }

        // Recupere le libelle de l'alerte manuelle pour la tache
        public string GetLibAlerte_Tache(int p_NumAlerte)
        {
            // Maps task alert codes to text: 110 risk of lateness, 120 late, 140 too early, 150
            // manual, 130 marker, 180 competence, 179 incompatible machine. Any other code gives
            // an empty string.
            switch (p_NumAlerte)
            {
                case 110:
                    {
                        return _oBag.Local.GetText(Asy.Id_Res, "_#1000", "La tâche risque d'être en retard");
                    }

                case 120:
                    {
                        // _intDureeRetard is a delay in minutes. For example, 1570 minutes is 1
                        // day, 2 hours and 10 minutes, shown as "01 jours, 02 heures et 10
                        // minutes". Each part is padded to two digits.
                        if (_intDureeRetard > 0)
                        {
                            var currentTs = TimeSpan.FromMinutes(_intDureeRetard);
                            int intDays;
                            int intHours;
                            int intMinutes;
                            intDays = System.Convert.ToInt32(currentTs.Days);
                            intHours = Conversions.ToInteger(currentTs.Hours);
                            intMinutes = Conversions.ToInteger(currentTs.Minutes);
                            if (intDays > 0)
                            {
                                return _oBag.Local.GetText(Asy.Id_Res, "_#1235", "La tâche est en retard de %1 jours, %2 heures et %3 minutes.", string.Format("{0:d2}", intDays), string.Format("{0:d2}", intHours), string.Format("{0:d2}", intMinutes));
                            }

                            // Below one day, hours and minutes are shown when both are non-zero.
                            // For example, 90 minutes gives "01 heures et 30 minutes" and 120
                            // gives "02 heures". Under an hour, 45 gives "45 minutes".
                            if (intHours > 0)
                            {
                                if (intMinutes > 0)
                                {
                                    return _oBag.Local.GetText(Asy.Id_Res, "_#1003", "La tâche est en retard de %1 heures et %2 minutes.", string.Format("{0:d2}", intHours), string.Format("{0:d2}", intMinutes));
                                }
                                else
                                {
                                    return _oBag.Local.GetText(Asy.Id_Res, "_#1004", "La tâche est en retard de %1 heures.", string.Format("{0:d2}", intHours));
                                }
                            }
                            else
                            {
                                return _oBag.Local.GetText(Asy.Id_Res, "_#1005", "La tâche est en retard de %1 minutes.", string.Format("{0:d2}", intMinutes));
                            }
                        }
                        else
                        {
                            return _oBag.Local.GetText(Asy.Id_Res, "_#1001", "La tâche est en retard");
                        }
                    }

                case 140:
                    {
                        return _oBag.Local.GetText(Asy.Id_Res, "_#1002", "La tâche débute trop tôt");
                    }

                case 150:
                    {
                        return Lib_Alerte_Manuelle;
                    }

                case 130:
                    {
                        return Libelle_Alerte_Marqueur();
                    }

                case 180:
                    {
                        // Alerte de compétence
                        string sMessage = string.Empty;
                        bool blnBlocage = false;
                        // The message is filled by Est_Tache_Compatible. When the task is
                        // compatible the switch breaks out and an empty string is returned.
                        if (Ressource.Est_Tache_Compatible(this, ref sMessage, ref blnBlocage) == false)
                        {
                            return sMessage;
                        }

                        break;
                    }
                case 179:
                    {
                        return _oBag.Local.GetText(Asy.Id_Res, "_#1588", "L'opération n'est pas compatible avec cette machine");
                    }

                default:
                    {
                        return "";
                    }
            }
            return string.Empty;
        }

        // Recupere le libelle de l'alerte de cycle pour la tache
        public string GetLibAlerte_Cycle(int p_NumAlerte)
        {
            // Only cycle codes 2 (cycle detected) and 3 (move impossible) have text; all others
            // give an empty string.
            switch (p_NumAlerte)
            {
                case 2:
                    {
                        return _oBag.Local.GetText(Asy.Id_Res, "_#1034", "Cycle détecté");
                    }

                case 3:
                    {
                        return _oBag.Local.GetText(Asy.Id_Res, "_#1035", "Déplacement impossible");
                    }

                default:
                    {
                        return "";
                    }
            }
        }

        // Recupere le libelle de l'alerte de marqueur pour la tache
        public string GetLibAlerte_Marqueur(int p_NumAlerte)
        {
            // Only marker alert 1, a reception delay, has a label.
            if (p_NumAlerte == 1)
            {
                return _oBag.Local.GetText(Asy.Id_Res, "_#0111", "Retard en réception détecté");
            }

            return "";
        }

        // Retourne le libelle de la fin de la tache formaté
        public string GetLibelleFinTache()
        {
            string strDateFin;

            // A task ending on its start day shows only the end time. A multi-day task may add the
            // day offset in parentheses.
            if (Date_Debut_Tache.Date != Date_Fin_Tache.Date)
            {
                // OPT1 : << Fin de l'OT 16:16 (+1) >>

                if (Date_Fin_Tache.TimeOfDay.TotalMinutes < _oPlanning.SysRegistre.Heure_Debut_Journee)
                {
                    strDateFin = Date_Fin_Tache.ToString("HH':'mm");
                }
                else
                {
                    // The day offset is the difference between calendar dates. For example, a
                    // start on day 1 at 08:00 and an end on day 3 at 16:16 give "16:16 (+2)".
                    int intPasJour = System.Convert.ToInt32((Date_Fin_Tache.Date - Date_Debut_Tache.Date).TotalDays);
                    strDateFin = Date_Fin_Tache.ToString("HH':'mm") + " (+" + intPasJour.ToString() + ")";
                }
            }
            else
            {
                strDateFin = Date_Fin_Tache.ToString("HH':'mm");
            }

            return strDateFin;
        }

        #endregion

    }
}
