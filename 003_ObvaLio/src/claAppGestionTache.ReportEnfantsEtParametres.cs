/*
 * Manages the scheduling side of a task in a production plan. When the task's end date moves,
 * Reporter_Enfants moves the task's successors in its routing. It builds a start date for each
 * successor from the link duration and the calendars, then calls Reporter on the successor.
 * Afterwards it recomputes and saves the task that follows on the resource, both before and after
 * the move. The other methods switch the task between planned and unplanned, compute automatic run
 * and setup times, and load and cache the incoming and outgoing links from the link dataset. They
 * also read and write up to ten configurable parameter slots, whose type and label come from the
 * planning's SysRegistre. The instance holds some shared state: the link caches, _strMessage for
 * user-facing errors, _oclaActiviteRessource, and _lngIdTachePrededenteCalcul.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Microsoft.Win32;
using CalreVo.Kernel;
using VSOrdo3;
using ObvaLio.AppLayer;

namespace ObvaLio
{
    public partial class claAppGestionTache : claAppGestionRoot, IDisposable
    {
        /// <summary>
        /// Pushes each successor of this task later (or earlier) to follow this task's end. Returns
        /// every task it changed, with no duplicates from the Reporter results. Returns an empty
        /// list when planning-assist mode is off and p_blnForcer is false, or when this task is not
        /// in its routing. Returns null when a nested Reporter call fails, and the tasks already
        /// collected are then dropped. p_lstDejaTraiter is shared with the nested Reporter calls so
        /// that a chain of moves does not revisit the same task.
        /// </summary>
        public List<claAppGestionTache> Reporter_Enfants(
          [Optional, DefaultParameterValue(false)] bool p_blnForcer,
          [Optional] List<long> p_lstDejaTraiter,
          int p_SensReport = -1,
          DateTime p_DateLimite = default(DateTime))
        {
            List<claAppGestionTache> w_lstTachesModifiees = new List<claAppGestionTache>();
            List<claAppGestionTache> w_lstTachesReportees = new List<claAppGestionTache>();
            int indexDansGamme = -1;
            claAppGestionTache oTacheSuivanteAvant = (claAppGestionTache)null;
            claAppGestionTache oTacheSuivanteApres = (claAppGestionTache)null;
            // A direction of -1 means "not given" and becomes 2. Later this makes the start date
            // the later of the computed date and the limit date.
            if (p_SensReport == -1)
                p_SensReport = 2;
            // The default limit is this task's end. It is reset to that end again for each
            // successor further down.
            if (p_DateLimite == DateTime.MinValue)
                p_DateLimite = this.Date_Fin_Tache;
            // The routing is loaded lazily on first use. The search below relies on it being
            // non-null afterwards.
            if (this.GammeReel == null)
                this.Recherche_Gamme_Reelle();
            // Finds this task's position in the routing. The index stays -1 when no node has this
            // task's identifier.
            for (int i = 0; i <= this.GammeReel.Count - 1; ++i)
            {
                if (this.GammeReel[i].lngIdentifiant == this.Identifiant)
                {
                    indexDansGamme = i;
                    break;
                }
            }
            // The non-short-circuit & evaluates both operands. Either the planning-assist mode or
            // p_blnForcer is enough to continue.
            if (!this._oPlanning.SysRegistre.Mode_Aide_Planification & !p_blnForcer)
                return w_lstTachesModifiees;
            if (indexDansGamme == -1)
                return w_lstTachesModifiees;
            // Successors are collected into a sorted dictionary so they are handled in the order
            // set by DescendingComparerSortant. Add throws if that comparer reports two keys as
            // equal.
            SortedDictionary<sNoeudTri, sNoeudReel> sortedDictionary = new SortedDictionary<sNoeudTri, sNoeudReel>((IComparer<sNoeudTri>)new DescendingComparerSortant(this._oPlanning));
            foreach (sNoeudReel oNoeud in this.GammeReel[indexDansGamme].Sortant)
            {
                sNoeudTri key = new sNoeudTri();
                // A successor with no entry in Durees is sorted as if its link duration were 0.
                if (this.GammeReel[indexDansGamme].Durees.ContainsKey(oNoeud.lngIdentifiant))
                    key.Dureelien = this.GammeReel[indexDansGamme].Durees[oNoeud.lngIdentifiant];
                else
                    key.Dureelien = 0;
                key.DureeTache = oNoeud.Tache.Duree_Tache;
                key.identifiant = oNoeud.lngIdentifiant;
                sortedDictionary.Add(key, oNoeud);
            }
            // Walks the successors in comparer order. A self-link back to this task is skipped.
            foreach (sNoeudReel w_noeudCur in sortedDictionary.Values)
            {
                if (w_noeudCur.lngIdentifiant != this.Identifiant)
                {
                    claAppGestionTache w_Tache = new claAppGestionTache(this._oBag, this._oPlanning);
                    claAppHistorique historique = new claAppHistorique();
                    // A successor already handled earlier in the chain is handled again only if it
                    // is on the same resource and currently starts before this task. Its id is
                    // then removed from the list so Reporter may move it once more. Null resource
                    // codes compare as empty strings.
                    if (p_lstDejaTraiter != null && p_lstDejaTraiter.Contains(w_noeudCur.lngIdentifiant))
                    {
                        w_Tache = this.getTache(w_noeudCur.lngIdentifiant);
                        if (w_Tache == null)
                            continue;
                        if ((w_Tache.Code_Ressource ?? "") != (this.Code_Ressource ?? "") || !(w_Tache.Date_Debut_Tache < this.Date_Debut_Tache))
                            continue;
                        p_lstDejaTraiter.RemoveAll(x => x == w_noeudCur.lngIdentifiant);
                    }
                    // On the first call in a chain, the shared list is created and seeded with
                    // this task's own id. That list is passed to every Reporter call below.
                    if (p_lstDejaTraiter == null)
                    {
                        p_lstDejaTraiter = new List<long>();
                        p_lstDejaTraiter.Add(this.Identifiant);
                    }
                    // Successors that cannot be loaded, or that are started or locked, are left
                    // alone.
                    if (claAppGestionTache.Factory(this._oPlanning, w_noeudCur.lngIdentifiant, out w_Tache, true) && !w_Tache.Commencer && !w_Tache.Verrouiller)
                    {
                        // Computes the start date the successor must not precede. With no link
                        // duration it is one second before this task's end. For example, an end of
                        // 10:00:00 gives 09:59:59.
                        DateTime uneCalibration = this.Date_Fin_Tache;
                        p_DateLimite = this.Date_Fin_Tache;
                        // With a negative duration on the same resource, the result is also end
                        // minus one second. On another resource, the duration is added through
                        // this task's calendar and then moved to the next interval border if it
                        // lands outside the successor's working time.
                        if (!this.GammeReel[indexDansGamme].Durees.ContainsKey(w_noeudCur.lngIdentifiant))
                            uneCalibration = this.Date_Fin_Tache.AddSeconds(-1.0);
                        else if (this.GammeReel[indexDansGamme].Durees[w_noeudCur.lngIdentifiant] < 0)
                        {
                            if ((w_Tache.Code_Ressource ?? "") == (this.Code_Ressource ?? ""))
                            {
                                uneCalibration = this.Date_Fin_Tache.AddSeconds(-1.0);
                            }
                            else
                            {
                                uneCalibration = this._oPlanning.Chrono.Calendrier_AddDuration(uneCalibration, this.GammeReel[indexDansGamme].Durees[w_noeudCur.lngIdentifiant], this.GetCodeCalendrier());
                                if (!this._oPlanning.Chrono.Calendrier_IsWorktime(uneCalibration, w_Tache.GetCodeCalendrier()))
                                    uneCalibration = this._oPlanning.Chrono.Calendrier_GetNextIntervalBorder(uneCalibration, w_Tache.GetCodeCalendrier());
                                p_DateLimite = this._oPlanning.Chrono.Calendrier_AddDuration(p_DateLimite, this.GammeReel[indexDansGamme].Durees[w_noeudCur.lngIdentifiant], this.GetCodeCalendrier());
                                if (!this._oPlanning.Chrono.Calendrier_IsWorktime(p_DateLimite, w_Tache.GetCodeCalendrier()))
                                    p_DateLimite = this._oPlanning.Chrono.Calendrier_GetNextIntervalBorder(p_DateLimite, w_Tache.GetCodeCalendrier());
                            }
                        }
                        else
                        {
                            // A zero or positive duration is added as plain minutes, not calendar
                            // time. For example, an end of 16:45 plus 30 gives 17:15. If 17:15 is
                            // not working time in the successor's calendar, it moves to the next
                            // interval border. The limit date follows the same steps.
                            uneCalibration = uneCalibration.AddMinutes((double)this.GammeReel[indexDansGamme].Durees[w_noeudCur.lngIdentifiant]);
                            if (!this._oPlanning.Chrono.Calendrier_IsWorktime(uneCalibration, w_Tache.GetCodeCalendrier()))
                                uneCalibration = this._oPlanning.Chrono.Calendrier_GetNextIntervalBorder(uneCalibration, w_Tache.GetCodeCalendrier());
                            p_DateLimite = p_DateLimite.AddMinutes((double)this.GammeReel[indexDansGamme].Durees[w_noeudCur.lngIdentifiant]);
                            if (!this._oPlanning.Chrono.Calendrier_IsWorktime(p_DateLimite, w_Tache.GetCodeCalendrier()))
                                p_DateLimite = this._oPlanning.Chrono.Calendrier_GetNextIntervalBorder(p_DateLimite, w_Tache.GetCodeCalendrier());
                        }
                        // Remembers the task that follows the successor on its resource before the
                        // move, so that it can be recomputed afterwards.
                        oTacheSuivanteAvant = w_Tache.GetTacheSuivante();
                        // The successor moves only when forced or when it starts before the
                        // computed date. A successor that already starts later is not moved.
                        if (p_blnForcer || w_Tache.Date_Debut_Tache < uneCalibration)
                        {
                            // The successor's state is added to the planning history before it
                            // changes. If the history refuses the entry, the entry is disposed.
                            historique.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, w_Tache.Enregistrement);
                            if (!this._oPlanning.Historique.Ajouter_Element(historique))
                            {
                                historique.Dispose();
                                historique = (claAppHistorique)null;
                            }
                            // On the same resource, one more minute is taken off. A successor with
                            // no link duration thus aims at end minus 1 min 1 s, for example
                            // 09:58:59 for an end of 10:00:00.
                            if ((w_Tache.Code_Ressource ?? "") == (this.Code_Ressource ?? ""))
                                uneCalibration = uneCalibration.AddMinutes(-1.0);
                            // If the successor is locked or started at this point, it is not
                            // moved. Null is returned when it starts before the computed date.
                            // Otherwise the list built so far is returned.
                            if (w_Tache.Verrouiller || w_Tache.Commencer)
                            {
                                if (w_Tache.Date_Debut_Tache < uneCalibration)
                                    return null;
                                return w_lstTachesModifiees;
                            }
                            // Direction 1 keeps the earlier of the computed date and the limit,
                            // and direction 2 keeps the later one. Direction 0 uses the computed
                            // date as it is.
                            if (p_SensReport != 0)
                            {
                                if (p_SensReport == 1)
                                    uneCalibration = DateTimeTools.GetMinDate(uneCalibration, p_DateLimite);
                                else if (p_SensReport == 2)
                                    uneCalibration = DateTimeTools.GetMaxDate(uneCalibration, p_DateLimite);
                            }
                            // Each direction calls Reporter with the computed date and the shared
                            // p_lstDejaTraiter list. The only differences are the seventh and
                            // eighth flags: 0 passes true, true; 1 passes false, true; 2 passes
                            // true, false.
                            if (p_SensReport == 0)
                                w_lstTachesReportees = w_Tache.Reporter(true, p_SensReport, eTypeReport.Date, (object)uneCalibration, true, p_blnForcer, true, true, p_lstDejaTraiter, new DateTime(), new DateTime(), true);
                            else if (p_SensReport == 1)
                                w_lstTachesReportees = w_Tache.Reporter(true, p_SensReport, eTypeReport.Date, (object)uneCalibration, true, p_blnForcer, false, true, p_lstDejaTraiter, new DateTime(), new DateTime(), true);
                            else if (p_SensReport == 2)
                                w_lstTachesReportees = w_Tache.Reporter(true, p_SensReport, eTypeReport.Date, (object)uneCalibration, true, p_blnForcer, true, false, p_lstDejaTraiter, new DateTime(), new DateTime(), true);
                            // Tasks moved by Reporter are merged in without duplicates. A null
                            // result aborts the whole method with null.
                            if (w_lstTachesReportees != null)
                            {
                                foreach (claAppGestionTache oTacheReportee in w_lstTachesReportees)
                                {
                                    if (!w_lstTachesModifiees.Contains(oTacheReportee))
                                        w_lstTachesModifiees.Add(oTacheReportee);
                                }
                            }
                            else
                                return null;
                            // Alerts are recomputed before validation. The successor joins the
                            // result only if Valider succeeds and the successor is not locked.
                            w_Tache.Calcul_Alertes(false);
                            int intCodeRetour = -1;
                            if (w_Tache.Valider(ref intCodeRetour) && !w_Tache.Verrouiller)
                                w_lstTachesModifiees.Add(w_Tache);
                            // The task that follows the successor may have changed with the move.
                            // So both the old and the new follower get their setup and run times
                            // recomputed, and each is saved only if that changed it and it
                            // validates.
                            oTacheSuivanteApres = w_Tache.GetTacheSuivante();
                            claAppHistorique oHistoSuivanteAvant = new claAppHistorique();
                            claAppHistorique oHistoSuivanteApres = new claAppHistorique();
                            // The old follower is handled only if it was loaded. A history entry
                            // is made before its times are recomputed, as for the successor.
                            if (oTacheSuivanteAvant != null && oTacheSuivanteAvant.EstCharger)
                            {
                                oHistoSuivanteAvant.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, oTacheSuivanteAvant.Enregistrement);
                                if (!this._oPlanning.Historique.Ajouter_Element(oHistoSuivanteAvant))
                                {
                                    oHistoSuivanteAvant.Dispose();
                                    oHistoSuivanteAvant = (claAppHistorique)null;
                                }
                                oTacheSuivanteAvant.Calcul_Temps_Reglage_Prevu(false);
                                oTacheSuivanteAvant.Calcul_Temps_Passage_Prevue(false);
                                if (oTacheSuivanteAvant.EstModifie)
                                {
                                    int p_iReponse = -1;
                                    if (oTacheSuivanteAvant.Valider(ref p_iReponse))
                                    {
                                        oTacheSuivanteAvant.EnregistrerFull(true, true);
                                        w_lstTachesModifiees.Add(oTacheSuivanteAvant);
                                    }
                                }
                            }
                            // The new follower gets the same treatment as the old one. If both are
                            // the same task, it is processed twice and may be added twice.
                            if (oTacheSuivanteApres != null && oTacheSuivanteApres.EstCharger)
                            {
                                oHistoSuivanteApres.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, oTacheSuivanteApres.Enregistrement);
                                if (!this._oPlanning.Historique.Ajouter_Element(oHistoSuivanteApres))
                                {
                                    oHistoSuivanteApres.Dispose();
                                    oHistoSuivanteApres = (claAppHistorique)null;
                                }
                                oTacheSuivanteApres.Calcul_Temps_Reglage_Prevu(false);
                                oTacheSuivanteApres.Calcul_Temps_Passage_Prevue(false);
                                if (oTacheSuivanteApres.EstModifie)
                                {
                                    int p_iReponse = -1;
                                    if (oTacheSuivanteApres.Valider(ref p_iReponse))
                                    {
                                        oTacheSuivanteApres.EnregistrerFull(true, true);
                                        w_lstTachesModifiees.Add(oTacheSuivanteApres);
                                    }
                                }
                            }
                        }
                    }
                }
            }
            return w_lstTachesModifiees;
        }

        /// <summary>
        /// Applies only to a started task. Its planned start is aligned to the declared start when
        /// the two differ. Returns true only when the date was changed.
        /// </summary>
        public bool Repositionne_Date_Debut_Declaree()
        {
            if (!this.Commencer || !(this.Date_Debut_Declaree != this.Date_Debut_Tache))
                return false;
            this.Date_Debut_Tache = this.Date_Debut_Declaree;
            return true;
        }

        public void Non_Terminer()
        {
            this.Terminer = false;
        }

        /// <summary>
        /// Moves an unplanned task into the plan and returns false if it is already planned. The
        /// task takes its resource's calendar, then setup time, run time and end date are
        /// recomputed in that order. The unplanned notification alert is removed, the Gantt is
        /// refreshed, and the task is marked modified.
        /// </summary>
        public bool Planifier()
        {
            if (!this.Enregistrement.FLAG_TACHE_A_PLANIFIER)
                return false;
            this.Enregistrement.SetField<bool>("FLAG_TACHE_A_PLANIFIER", false);
            this.Enregistrement.SetField<string>("SUP_COD_CALENDRIER", this.Ressource.Calendrier.CodeCalendrier);
            this.Calcul_Temps_Reglage_Prevu(false);
            this.Calcul_Temps_Passage_Prevue(false);
            this.Calcul_Date_Fin_Tache();
            this.Alertes.Supprimer_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.NCT_Notification_UnPlanif, 0);
            this.f_Actualise_Affichage(eTypeActualisation.Maj_Gantt_Tache | eTypeActualisation.Maj_Gantt_Echange_Besoin_OF | eTypeActualisation.Rafraichir_Tous_Les_Graphiques_Impliques);
            this.setModified = true;
            return true;
        }

        /// <summary>
        /// Takes a planned task out of the plan. Returns false if it is already unplanned, or if
        /// the user declines after being warned that the task is started. In that case the display
        /// is still refreshed, including the load statistics.
        /// </summary>
        public bool Non_Planifier()
        {
            if (this.Enregistrement.FLAG_TACHE_A_PLANIFIER)
                return false;
            if (this.Commencer)
            {
                this._strMessage = this._oBag.Local.GetText(Asy.Id_Res, "_#1232", "Cette tâche est déjà commencée, êtes-vous sûr de vouloir la déplanifier ?", new string[0]);
                if (this.f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
                {
                    this.f_Actualise_Affichage(eTypeActualisation.Maj_Gantt_Tache | eTypeActualisation.Maj_Gantt_Echange_Besoin_OF | eTypeActualisation.Rafraichir_Stat_Charge | eTypeActualisation.Rafraichir_Tous_Les_Graphiques_Impliques);
                    return false;
                }
            }
            // An unplanned task is put on "BaseCalendar". Unlike Planifier, this recomputes the
            // cadence instead of the run time before setup time and the end date.
            this.Enregistrement.SetField<bool>("FLAG_TACHE_A_PLANIFIER", true);
            this.Enregistrement.SetField<string>("SUP_COD_CALENDRIER", "BaseCalendar");
            this.Calcul_Cadence_Prevue(false);
            this.Calcul_Temps_Reglage_Prevu(false);
            this.Calcul_Date_Fin_Tache();
            this.f_Actualise_Affichage(eTypeActualisation.Maj_Gantt_Tache | eTypeActualisation.Maj_Gantt_Echange_Besoin_OF | eTypeActualisation.Rafraichir_Tous_Les_Graphiques_Impliques);
            this.setModified = true;
            return true;
        }

        /// <summary>
        /// Derives the run time from the operational quantity and a cadence, rounded up. For
        /// example, a quantity of 100 at a cadence of 45 gives ceil(133.33) = 134. Returns 0 while
        /// automatic calculations are blocked.
        /// </summary>
        public int Calcul_Temps_Passage_Automatique()
        {
            decimal decCadence = 0;
            int intTempsPassage = 0;
            bool blnCadenceMoyenne = false;
            if (_blnBloqueCalculAutomatiques)
                return 0;
            // The planned cadence is used only for a compatible operation with a positive
            // quantity. Otherwise the resource's average cadence is tried, and it is applied
            // without any unit conversion.
            if (this.Operation_Compatible && this.Quantite_Operatoire_GVC > 0)
            {
                decCadence = this.Calcul_Cadence_Prevue(true);
                if (decCadence > 0)
                {
                    // When the resource counts cadence in a different unit from the operation, the
                    // quantity is first converted with Nombre_UO_Cadence_UO_Operatoire. For
                    // example, 100 units × 2 at a cadence of 50 gives 240.
                    if (this.Ressource != null && this.Ressource.EstCharger && (this.Ressource.Code_Unite_Oeuvre_Cadence ?? "") != (this.Ressource.Code_Unite_Oeuvre_Operatoire ?? ""))
                        intTempsPassage = (int)Math.Round(Math.Ceiling((Decimal)this.Quantite_Operatoire_GVC * this.Nombre_UO_Cadence_UO_Operatoire / decCadence * 60M));
                    else
                        intTempsPassage = (int)Math.Round(Math.Ceiling((Decimal)this.Quantite_Operatoire_GVC / decCadence * 60M));
                }
                else if ((int)this.Mode == 2 || (int)this.Mode == 4)
                    intTempsPassage = 0;
            }
            else if (this._oclaGestionRessource.EstCharger)
            {
                decCadence = (Decimal)this._oclaGestionRessource.Enregistrement.CADENCE_MOYENNE;
                if (decCadence > 0)
                {
                    intTempsPassage = (int)Math.Round(Math.Ceiling((Decimal)this.Quantite_Operatoire_GVC / decCadence * 60M));
                    blnCadenceMoyenne = true;
                }
                else
                    blnCadenceMoyenne = false;
            }
            // Whenever the cadence is exactly zero at this point, the stored planned run duration
            // is returned instead. This also applies on the mode 2 and 4 path. A negative cadence
            // returns 0.
            if (decCadence == 0 && blnCadenceMoyenne)
                decCadence = (Decimal)((double)this.Quantite_Operatoire_GVC / ((double)intTempsPassage / 60.0));
            else if (decCadence == 0 && !blnCadenceMoyenne)
                intTempsPassage = (int)this.Enregistrement.DUREE_PASSAGE_PREVUE;
            return intTempsPassage;
        }

        /// <summary>
        /// Chooses the setup time from the resource, the activity-resource pair or an expert
        /// calculation. Returns 0 while automatic calculations are blocked. As a side effect it
        /// reloads _oclaActiviteRessource for the current activity and resource codes.
        /// </summary>
        public int Calcul_Temps_Reglage_Automatique(long p_idTachePrecedente = 0)
        {
            int intTempsReglage = 0;
            if (_blnBloqueCalculAutomatiques)
                return 0;
            claAppGestionActiviteRessource.Factory(this._oPlanning, this.Enregistrement.COD_ACTIVITE, this.Enregistrement.COD_RESSOURCE, out this._oclaActiviteRessource, true);
            // A loaded resource with automatic calculation turned off keeps the setup time already
            // stored on the task.
            if (this._oclaGestionRessource.EstCharger && !this._oclaGestionRessource.Calcul_Automatique)
            {
                intTempsReglage = (int)this.Enregistrement.DUREE_REGLAGE_PREVUE;
            }
            else
            {
                if (this.Operation_Compatible)
                {
                    intTempsReglage = 0;
                    if (this._oclaActiviteRessource != null && this._oclaActiviteRessource.EstCharger)
                    {
                        // The activity-resource setup duration is the starting value. It is kept
                        // when the imposition type is not 0 to 3.
                        intTempsReglage = (int)this._oclaActiviteRessource.Enregistrement.DUREE_REGLAGE;
                        this._oclaActiviteRessource.Charger_RessourceReglage();
                        // A null imposition type is written back as 0, so the switch below falls
                        // back to the resource's default setup.
                        if (this._oclaActiviteRessource.Enregistrement.IsNull("TYPE_IMPOSITION_DUREE_REGLAGE"))
                            this._oclaActiviteRessource.Enregistrement.TYPE_IMPOSITION_DUREE_REGLAGE = (short)0;
                        switch (this._oclaActiviteRessource.Enregistrement.TYPE_IMPOSITION_DUREE_REGLAGE)
                        {
                            case 0:
                                intTempsReglage = this._oclaGestionRessource.Reglage_Defaut;
                                break;
                            case 1:
                                intTempsReglage = (int)this._oclaActiviteRessource.Enregistrement.DUREE_REGLAGE;
                                break;
                            case 2:
                                intTempsReglage = f_getValeurReglageAutomatique(this._oclaActiviteRessource, intTempsReglage);
                                break;
                            case 3:
                                intTempsReglage = f_getValeurReglageAutomatique(this._oclaActiviteRessource, intTempsReglage);
                                break;
                        }
                        // The previous task id is stored on the instance before the expert methods
                        // run, so it is in place when they are invoked. Their result is clamped at
                        // zero. For example, -5 becomes 0, and a null result keeps the value
                        // chosen above.
                        this._lngIdTachePrededenteCalcul = p_idTachePrecedente;
                        int? intReglageExpert = (int?)this.Lance_Recalcul_MethodesByType(AppLayer.eTypeMethodeCalcul.CalculReglageExpert, (object)intTempsReglage);
                        if (intReglageExpert.HasValue)
                            intTempsReglage = Math.Max(intReglageExpert.Value, 0);
                    }
                    else
                    {
                        // Without an activity-resource pair, the resource's own setup duration is
                        // used only in mode 2 with no activity code and a loaded resource.
                        // Otherwise the result is 0.
                        if ((int)this.Mode != 2 || this.Enregistrement.COD_ACTIVITE.Trim().Length != 0 || !this._oclaGestionRessource.EstCharger)
                            return intTempsReglage;
                        intTempsReglage = this._oclaGestionRessource.Enregistrement.DUREE_REGLAGE;
                        return intTempsReglage;
                    }
                    return intTempsReglage;
                }
                // For an incompatible operation, the resource's setup duration is used only when
                // there is no activity code, the resource is loaded, and the mode is 2 or the
                // stored planned setup is 0.
                if (this.Enregistrement.COD_ACTIVITE.Trim().Length == 0 && this._oclaGestionRessource.EstCharger && ((int)this.Mode == 2 || (int)this.Enregistrement.DUREE_REGLAGE_PREVUE == 0))
                    intTempsReglage = this._oclaGestionRessource.Enregistrement.DUREE_REGLAGE;
            }
            return intTempsReglage;
        }

        /// <summary>
        /// Returns the links leaving this task, built once from the link table and then cached.
        /// Pass p_Force after links are added or removed, because the cache is never cleared here.
        /// </summary>
        public List<claAppGestionLien> LiensSortants(bool p_Force = false)
        {
            string empty = string.Empty;
            if (this._otabLiensSortant == null || p_Force)
            {
                this._otabLiensSortant = new List<claAppGestionLien>();
                // AddFiltreEgale appends the condition "source = this task's id" to the filter
                // string. Select then returns current rows sorted on the source column.
                claAppGestionRoot.AddFiltreEgale(this._oPlanning.dsLien.LIEN.ID_TACHE_SOURCEColumn, ref empty, this.Enregistrement.ID_TACHE, false);
                foreach (dsLien0.LIENRow row in this._oPlanning.dsLien.LIEN.Select(empty, this._oPlanning.dsLien.LIEN.ID_TACHE_SOURCEColumn.ColumnName, DataViewRowState.CurrentRows))
                {
                    claAppGestionLien appGestionLien = (claAppGestionLien)null;
                    // Rows that are deleted or detached, or for which no link object can be built,
                    // are left out of the list.
                    if (row.RowState != DataRowState.Deleted && row.RowState != DataRowState.Detached && claAppGestionLien.Factory(this._oPlanning, row.ID_TACHE_SOURCE, row.ID_TACHE_DESTINATION, row.TYPE_LIEN, out appGestionLien))
                        this._otabLiensSortant.Add(appGestionLien);
                }
            }
            return this._otabLiensSortant;
        }

        /// <summary>
        /// Mirror of LiensSortants that matches on the destination column, with its own separate
        /// cache.
        /// </summary>
        public List<claAppGestionLien> LiensEntrants(bool p_Force = false)
        {
            string empty = string.Empty;
            if (this._otabLiensEntrant == null || p_Force)
            {
                this._otabLiensEntrant = new List<claAppGestionLien>();
                claAppGestionRoot.AddFiltreEgale(this._oPlanning.dsLien.LIEN.ID_TACHE_DESTINATIONColumn, ref empty, this.Enregistrement.ID_TACHE, false);
                foreach (dsLien0.LIENRow row in this._oPlanning.dsLien.LIEN.Select(empty, this._oPlanning.dsLien.LIEN.ID_TACHE_DESTINATIONColumn.ColumnName, DataViewRowState.CurrentRows))
                {
                    claAppGestionLien appGestionLien = (claAppGestionLien)null;
                    if (row.RowState != DataRowState.Deleted && row.RowState != DataRowState.Detached && claAppGestionLien.Factory(this._oPlanning, row.ID_TACHE_SOURCE, row.ID_TACHE_DESTINATION, row.TYPE_LIEN, out appGestionLien))
                        this._otabLiensEntrant.Add(appGestionLien);
                }
            }
            return this._otabLiensEntrant;
        }

        /// <summary>
        /// Stores one configurable parameter after converting it for its slot type. Returns false
        /// when a reference-data value is unknown, with the reason in _strMessage. Also returns
        /// false when any exception is thrown, or after the over-length warning. For reference
        /// types, a blank value is accepted without lookup.
        /// </summary>
        public bool set_Parametre(int p_intNumParam, object p_oData)
        {
            bool blnSansAvertissement = true;
            eNumTypeZone typeParametre = eNumTypeZone.Texte;

            _strMessage = "";
            typeParametre = this.get_Type_Parametre((object)p_intNumParam);
            if (claDataZoneParametrable.GetTypeZone((int)typeParametre) == eNumTypeZone.Donnees_Reference)
            {
                int numDonnee = claDataZoneParametrable.GetNumDonnee((int)typeParametre);
                if (this._oPlanning.dsDonneesReference.DONNEE_REF.FindByNUM_DONNEE_REFCOD_DONNEE_REF((short)numDonnee, p_oData.ToString()) == null && !string.IsNullOrWhiteSpace(p_oData.ToString()))
                {
                    dsDonneesReference.CONFIG_DONNEE_REFRow configDonneeRefRow = this._oPlanning.dsDonneesReference.CONFIG_DONNEE_REF.FindByNUM_DONNEE_REF((short)numDonnee);
                    // The message names the reference data by its configured label when one
                    // exists, and by its number otherwise.
                    this._strMessage = this._oBag.Local.GetText(Asy.Id_Res, "_#1450", "La donnée de référence %1 %2 n'existe pas", configDonneeRefRow != null ? configDonneeRefRow.LABEL_DONNEE_REF : numDonnee.ToString(), p_oData.ToString());
                    return false;
                }
            }
            try
            {
                string p_strValeurEnregistree = claDataZoneParametrable.SetData(typeParametre, p_oData);
                // A value longer than 200 characters after trimming gets a warning box. It is
                // still stored, and the method returns false. For example, a 250-character text is
                // saved but the call reports false.
                if (p_oData != null && p_oData.ToString().Trim().Length > 200)
                {
                    ClaLocalisation local = this._oBag.Local;
                    int id_Res = Asy.Id_Res;
                    string id = "_#1613";
                    string defaultValue = "La valeur de la zone configurable %1 excède la longeur maximale de %2 caractères.%/Elle sera tronquée.";
                    string[] strArray = new string[2];
                    strArray[0] = p_intNumParam.ToString();
                    short longueurMax = 200;
                    strArray[1] = longueurMax.ToString();
                    this.f_Message_Court(local.GetText(id_Res, id, defaultValue, strArray), this._oBag.Local.GetText(Asy.Id_Res, "_#1345", "Attention"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    blnSansAvertissement = false;
                }
                this.Enregistrement.set_DONNEE_PARAM(p_intNumParam, p_strValeurEnregistree);
            }
            catch
            {
                return false;
            }
            return blnSansAvertissement;
        }

        /// <summary>
        /// Maps a slot number to its configured zone type read from SysRegistre. Only a boxed int
        /// from 1 to 10 is looked up. A long, 0 or 11 falls back to Texte. The registry value must
        /// be a boxed long for the unboxing cast to succeed.
        /// </summary>
        public eNumTypeZone get_Type_Parametre(object p_intNumParam)
        {
            eNumTypeZone typeParametre = eNumTypeZone.Texte;
            if (p_intNumParam is int)
            {
                switch ((int)p_intNumParam)
                {
                    case 1:
                        return (eNumTypeZone)(long)this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, (Enum)eSousChapitreSysRegistre_General.Taches, (Enum)eCleSysRegistre_Taches.Type_Parametrable_1);
                    case 2:
                        return (eNumTypeZone)(long)this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, (Enum)eSousChapitreSysRegistre_General.Taches, (Enum)eCleSysRegistre_Taches.Type_Parametrable_2);
                    case 3:
                        return (eNumTypeZone)(long)this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, (Enum)eSousChapitreSysRegistre_General.Taches, (Enum)eCleSysRegistre_Taches.Type_Parametrable_3);
                    case 4:
                        return (eNumTypeZone)(long)this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, (Enum)eSousChapitreSysRegistre_General.Taches, (Enum)eCleSysRegistre_Taches.Type_Parametrable_4);
                    case 5:
                        return (eNumTypeZone)(long)this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, (Enum)eSousChapitreSysRegistre_General.Taches, (Enum)eCleSysRegistre_Taches.Type_Parametrable_5);
                    case 6:
                        return (eNumTypeZone)(long)this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, (Enum)eSousChapitreSysRegistre_General.Taches, (Enum)eCleSysRegistre_Taches.Type_Parametrable_6);
                    case 7:
                        return (eNumTypeZone)(long)this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, (Enum)eSousChapitreSysRegistre_General.Taches, (Enum)eCleSysRegistre_Taches.Type_Parametrable_7);
                    case 8:
                        return (eNumTypeZone)(long)this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, (Enum)eSousChapitreSysRegistre_General.Taches, (Enum)eCleSysRegistre_Taches.Type_Parametrable_8);
                    case 9:
                        return (eNumTypeZone)(long)this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, (Enum)eSousChapitreSysRegistre_General.Taches, (Enum)eCleSysRegistre_Taches.Type_Parametrable_9);
                    case 10:
                        return (eNumTypeZone)(long)this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, (Enum)eSousChapitreSysRegistre_General.Taches, (Enum)eCleSysRegistre_Taches.Type_Parametrable_10);
                }
            }
            return typeParametre;
        }

        /// <summary>
        /// Reads the parameter with the p_NoNothing flag off, while get_Donnee_Param_Value passes
        /// it on.
        /// </summary>
        public object get_Objet_Parametre(int p_intNumParam)
        {
            return this.get_Parametre(p_intNumParam, false);
        }

        /// <summary>
        /// The boolean result of set_Parametre is discarded here. Callers that need the reason must
        /// read _strMessage.
        /// </summary>
        public void set_Objet_Parametre(int p_intNumParam, object value)
        {
            this.set_Parametre(p_intNumParam, value);
        }

        public object get_Donnee_Param_Value(int p_intNumParam)
        {
            return this.get_Parametre(p_intNumParam, true);
        }

        /// <summary>
        /// A programmable slot with a function number is computed on each read by the planning's
        /// compiler. The compiler receives this task, the previous task and the slot's default data
        /// converted from an empty string. Other slots convert the stored value. Any exception is
        /// turned into a boxed false.
        /// </summary>
        private object get_Parametre(int p_intNumParam, bool p_NoNothing = false)
        {
            eNumTypeZone typeParametre = this.get_Type_Parametre((object)p_intNumParam);
            try
            {
                claTypeParamComplexe oTypeComplexe = new claTypeParamComplexe((long)typeParametre);
                if (oTypeComplexe.NumFonction > 0 && oTypeComplexe.TypeZone == eNumTypeZone.Donnee_Programmable)
                    return this._oPlanning.Compilateur.ExecuteMethode(oTypeComplexe.NumFonction, new object[] { this, this.GetTachePrecedente(), claDataZoneParametrable.GetData(this.get_Type_Parametre((object)p_intNumParam), "", false) });
                else
                    return claDataZoneParametrable.GetData(typeParametre, this.get_Valeur_Parametrable(p_intNumParam), p_NoNothing);
            }
            catch
            {
                return (object)false;
            }
        }

        /// <summary>
        /// Sets the code of technical element p_intNumElement. A blank code clears the slot and
        /// succeeds. Past that check, the code is kept only if the technical element with this
        /// number and code can be loaded. Otherwise it returns false and nothing changes.
        /// </summary>
        public bool set_ElementTechnique(int p_intNumElement, string p_strCodeElement)
        {
            claAppGestionElementTechnique gestionElementTechnique = new claAppGestionElementTechnique(this._oBag, this._oPlanning);
            claAppGestionConfigElementTechnique gestionConfigElementTechnique = new claAppGestionConfigElementTechnique(this._oBag, this._oPlanning);
            gestionConfigElementTechnique.Lecture_Seule = true;
            if (string.IsNullOrWhiteSpace(p_strCodeElement))
            {
                this.set_Code_Element_Technique(p_intNumElement, string.Empty);
                return true;
            }
            if (!(string.IsNullOrWhiteSpace(p_strCodeElement) && gestionConfigElementTechnique.Charger((object)p_intNumElement)) && !gestionElementTechnique.Charger(p_intNumElement, p_strCodeElement))
                return false;
            this.set_Code_Element_Technique(p_intNumElement, p_strCodeElement);
            return true;
        }

        /// <summary>
        /// A slot is active when its label in SysRegistre is neither null nor empty. Numbers
        /// outside 1 to 10 are always inactive.
        /// </summary>
        public bool Parametre_Actif(int p_intNumParam)
        {
            string strLabel;
            switch (p_intNumParam)
            {
                case 1:
                    strLabel = (string)this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, (Enum)eSousChapitreSysRegistre_General.Taches, (Enum)eCleSysRegistre_Taches.Label_Parametrable_1);
                    break;
                case 2:
                    strLabel = (string)this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, (Enum)eSousChapitreSysRegistre_General.Taches, (Enum)eCleSysRegistre_Taches.Label_Parametrable_2);
                    break;
                case 3:
                    strLabel = (string)this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, (Enum)eSousChapitreSysRegistre_General.Taches, (Enum)eCleSysRegistre_Taches.Label_Parametrable_3);
                    break;
                case 4:
                    strLabel = (string)this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, (Enum)eSousChapitreSysRegistre_General.Taches, (Enum)eCleSysRegistre_Taches.Label_Parametrable_4);
                    break;
                case 5:
                    strLabel = (string)this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, (Enum)eSousChapitreSysRegistre_General.Taches, (Enum)eCleSysRegistre_Taches.Label_Parametrable_5);
                    break;
                case 6:
                    strLabel = (string)this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, (Enum)eSousChapitreSysRegistre_General.Taches, (Enum)eCleSysRegistre_Taches.Label_Parametrable_6);
                    break;
                case 7:
                    strLabel = (string)this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, (Enum)eSousChapitreSysRegistre_General.Taches, (Enum)eCleSysRegistre_Taches.Label_Parametrable_7);
                    break;
                case 8:
                    strLabel = (string)this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, (Enum)eSousChapitreSysRegistre_General.Taches, (Enum)eCleSysRegistre_Taches.Label_Parametrable_8);
                    break;
                case 9:
                    strLabel = (string)this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, (Enum)eSousChapitreSysRegistre_General.Taches, (Enum)eCleSysRegistre_Taches.Label_Parametrable_9);
                    break;
                case 10:
                    strLabel = (string)this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, (Enum)eSousChapitreSysRegistre_General.Taches, (Enum)eCleSysRegistre_Taches.Label_Parametrable_10);
                    break;
                default:
                    strLabel = "";
                    break;
            }
            return !string.IsNullOrEmpty(strLabel);
        }
    }
}
