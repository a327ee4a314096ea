/*
 * Finds neighbouring tasks and reschedules a task within the planning held by _oPlanning. The two
 * ..._Ressource_Identique methods walk the routing graph (GammeReel nodes with Entrant and Sortant
 * lists) recursively to find the nearest earlier or later task on the same resource code.
 * GetTachePrecedente and GetTacheSuivante instead query the TACHE DataTable for the adjacent task
 * on the same resource and planning flag, ordered by start date. Reporter works out a target start
 * date, limits it by locked or started neighbours and by routing parents, then applies it. It then
 * recalculates the neighbouring tasks and cascades through Reporter_Enfants and Reporter_Parents,
 * sharing a list of already processed ids across the recursion.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using ObvaLio.AppLayer;
using CalreVo.Kernel;

namespace ObvaLio
{
    public partial class claAppGestionTache : claAppGestionRoot, IDisposable
    {
        /// <summary>
        /// Looks for the nearest routing predecessor on this task's resource. Each incoming branch
        /// is searched depth-first by the helper, which returns the first match and its depth. The
        /// match with the lowest depth wins. For example, if branch A matches at depth 2 and branch
        /// B at depth 1, B's task is returned. When two branches match at the same depth, the first
        /// one is kept. Returns null when no branch finds a match.
        /// </summary>
        public claAppGestionTache TachePrecedenteGamme_Ressource_Identique()
        {
            claAppGestionTache w_Result = null;
            long w_start = -1;
            long w_TemporaryResult = -1;
            int w_LevelResult = int.MaxValue;
            var w_Result_List = new Dictionary<int, claAppGestionTache>();
            // The routing is built lazily, so it must be loaded before its nodes are read.
            if (GammeReel is null)
            {
                Recherche_Gamme_Reelle();
            }

            // Finds this task's own node by matching the node identifier with Identifiant. w_start
            // keeps -1 if no node matches.
            for (int i = 0, loopTo = GammeReel.Count - 1; i <= loopTo; i++)
            {
                if (GammeReel[i].lngIdentifiant == Identifiant)
                {
                    w_start = i;
                    break;
                }
            }

            // Entrant holds the direct predecessors of this node. Each one is the root of a
            // separate search branch.
            foreach (sNoeudReel objTachReel in GammeReel[(int)w_start].Entrant)
            {
                // Depth is counted from 0, which stands for the direct predecessor itself.
                w_TemporaryResult = 0L;
                claAppGestionTache oWorkingResult = f_TachePrecedenteGamme_Ressource_Identique(objTachReel.Tache, Code_Ressource, ref w_TemporaryResult);
                if (oWorkingResult is not null)
                {
                    // A depth-0 match cannot be beaten, so the search stops at once. Key 0 cannot
                    // already be present, because it is only ever added here, right before the
                    // break.
                    if (w_TemporaryResult == 0L)
                    {
                        w_Result_List.Add((int)w_TemporaryResult, oWorkingResult);
                        break;
                    }

                    // The first branch to reach a given depth keeps it, so later equal-depth
                    // matches are ignored.
                    if (!w_Result_List.ContainsKey((int)w_TemporaryResult))
                    {
                        w_Result_List.Add((int)w_TemporaryResult, oWorkingResult);
                    }
                }
            }

            // Takes the smallest key. int.MaxValue acts as a sentinel meaning the dictionary
            // stayed empty.
            foreach (int Key in w_Result_List.Keys)
                w_LevelResult = Math.Min(Key, w_LevelResult);
            if (w_LevelResult < int.MaxValue)
            {
                w_Result = w_Result_List[w_LevelResult];
            }
            else
            {
                w_Result = null;
            }

            return w_Result;
        }

        /// <summary>
        /// Recursive step for the predecessor search. If p_oTacheRef has the reference resource
        /// code, it is returned as is. Otherwise each predecessor is searched with depth + 1. The
        /// first non-null result, in Entrant order, is returned, and its depth is written back
        /// through p_intNiveauRef. On failure, null is returned and the depth is left unchanged.
        /// For example, if the caller passes 0, X differs, and X's predecessor Y matches, then Y is
        /// returned and the depth becomes 1.
        /// </summary>
        private claAppGestionTache f_TachePrecedenteGamme_Ressource_Identique(claAppGestionTache p_oTacheRef, string p_strCodeRessourceRef, ref long p_intNiveauRef)
        {
            claAppGestionTache oResult = null;
            int i = -1;
            long w_TemporaryResult = -1;
            claAppGestionTache w_OwantResult = null;
            // The visited task's routing is loaded and its node found before the resource test,
            // even when the task itself turns out to match.
            if (p_oTacheRef.GammeReel is null)
            {
                p_oTacheRef.Recherche_Gamme_Reelle();
            }

            for (int j = 0, loopTo = p_oTacheRef.GammeReel.Count - 1; j <= loopTo; j++)
            {
                if (p_oTacheRef.GammeReel[j].lngIdentifiant == p_oTacheRef.Identifiant)
                {
                    i = j;
                    break;
                }
            }

            // Using ?? "" on both sides makes a null code and an empty code compare equal.
            if ((p_oTacheRef.Code_Ressource ?? "") == (p_strCodeRessourceRef ?? ""))
                return p_oTacheRef;
            foreach (sNoeudReel objTachReel in p_oTacheRef.GammeReel[i].Entrant)
            {
                // The depth goes through a separate variable, so a branch that finds nothing does
                // not alter the caller's depth.
                w_TemporaryResult = p_intNiveauRef + 1;
                w_OwantResult = f_TachePrecedenteGamme_Ressource_Identique(objTachReel.Tache, p_strCodeRessourceRef, ref w_TemporaryResult);
                if (w_OwantResult is not null)
                {
                    oResult = w_OwantResult;
                    // The long depth is narrowed to int because the public caller keys its
                    // dictionary by int.
                    p_intNiveauRef = (int)w_TemporaryResult;
                    break;
                }

                // Resetting here means that finishing the loop without a match returns null.
                oResult = null;
            }

            return oResult;
        }

        /// <summary>
        /// Mirror of the predecessor search, following successors (Sortant) instead. It returns the
        /// same-resource task with the smallest depth, stops early on a depth-0 match, keeps the
        /// first branch on ties, and returns null when nothing matches.
        /// </summary>
        public claAppGestionTache TacheSuivanteGamme_Ressource_Identique()
        {
            claAppGestionTache w_Result = null;
            long w_start = -1;
            long w_TemporaryResult = -1;
            int w_LevelResult = int.MaxValue;
            var w_Result_List = new Dictionary<int, claAppGestionTache>();
            if (GammeReel is null)
            {
                Recherche_Gamme_Reelle();
            }

            for (int i = 0, loopTo = GammeReel.Count - 1; i <= loopTo; i++)
            {
                if (GammeReel[i].lngIdentifiant == Identifiant)
                {
                    w_start = i;
                    break;
                }
            }

            // Sortant holds the direct successors of this node. Each one starts its own search
            // branch at depth 0.
            foreach (sNoeudReel objTachReel in GammeReel[(int)w_start].Sortant)
            {
                w_TemporaryResult = 0L;
                claAppGestionTache oWorkingResult = f_TacheSuivanteGamme_Ressource_Identique(objTachReel.Tache, Code_Ressource, ref w_TemporaryResult);
                if (oWorkingResult is not null)
                {
                    if (w_TemporaryResult == 0L)
                    {
                        w_Result_List.Add((int)w_TemporaryResult, oWorkingResult);
                        break;
                    }

                    if (!w_Result_List.ContainsKey((int)w_TemporaryResult))
                    {
                        w_Result_List.Add((int)w_TemporaryResult, oWorkingResult);
                    }
                }
            }

            // Smallest depth wins. int.MaxValue left unchanged means no branch produced a result.
            foreach (int Key in w_Result_List.Keys)
                w_LevelResult = Math.Min(Key, w_LevelResult);
            if (w_LevelResult < int.MaxValue)
            {
                w_Result = w_Result_List[w_LevelResult];
            }
            else
            {
                w_Result = null;
            }

            return w_Result;
        }

        /// <summary>
        /// Recursive step for the successor search. It returns the task itself when its resource
        /// code matches (null treated as empty). Otherwise it returns the first successor match,
        /// depth-first, and writes that match's depth back through p_intNiveauRef. The depth is
        /// only changed on success.
        /// </summary>
        private claAppGestionTache f_TacheSuivanteGamme_Ressource_Identique(claAppGestionTache p_oTacheRef, string p_strCodeRessourceRef, ref long p_intNiveauRef)
        {
            claAppGestionTache oResult = null;
            int i = -1;
            long w_TemporaryResult = -1;
            claAppGestionTache w_OwantResult = null;
            if (p_oTacheRef.GammeReel is null)
            {
                p_oTacheRef.Recherche_Gamme_Reelle();
            }

            for (int j = 0, loopTo = p_oTacheRef.GammeReel.Count - 1; j <= loopTo; j++)
            {
                if (p_oTacheRef.GammeReel[j].lngIdentifiant == p_oTacheRef.Identifiant)
                {
                    i = j;
                    break;
                }
            }

            if ((p_oTacheRef.Code_Ressource ?? "") == (p_strCodeRessourceRef ?? ""))
                return p_oTacheRef;
            foreach (sNoeudReel objTachReel in p_oTacheRef.GammeReel[i].Sortant)
            {
                // Each level down adds one to the depth. For example, a match two successors away
                // reports depth 1 to the public caller.
                w_TemporaryResult = p_intNiveauRef + 1;
                w_OwantResult = f_TacheSuivanteGamme_Ressource_Identique(objTachReel.Tache, p_strCodeRessourceRef, ref w_TemporaryResult);
                if (w_OwantResult is not null)
                {
                    oResult = w_OwantResult;
                    p_intNiveauRef = (int)w_TemporaryResult;
                    break;
                }

                oResult = null;
            }

            return oResult;
        }

        /// <summary>
        /// Returns null for an unloaded task. Otherwise the task's own start date is the reference
        /// for the query.
        /// </summary>
        public claAppGestionTache GetTachePrecedente()
        {
            if (!EstCharger)
            {
                return null;
            }

            return GetTachePrecedente(Enregistrement.DATE_DEBUT_TACHE);
        }

        /// <summary>
        /// Builds a row filter: same resource, same planning flag, start strictly before the given
        /// date, different id. Rows are sorted by start descending, so the first row is the closest
        /// earlier task. If no row matches, an empty instance is returned rather than null, so
        /// callers test EstCharger. Factory assigns the out variable, so the read-only flag set
        /// here only stays on that empty placeholder.
        /// </summary>
        public claAppGestionTache GetTachePrecedente(DateTime p_dteDateDebut)
        {
            var w_objTâche = new claAppGestionTache(_oBag, _oPlanning);
            w_objTâche.Lecture_Seule = true;

            string strFiltre = string.Empty;
            AddFiltreEgale(_oPlanning.dsTache.TACHE.COD_RESSOURCEColumn, ref strFiltre, Enregistrement.COD_RESSOURCE);
            AddFiltreEgale(_oPlanning.dsTache.TACHE.FLAG_TACHE_A_PLANIFIERColumn, ref strFiltre, Enregistrement.FLAG_TACHE_A_PLANIFIER);
            AddFiltreInferieur(_oPlanning.dsTache.TACHE.DATE_DEBUT_TACHEColumn, ref strFiltre, p_dteDateDebut);
            AddFiltreDifferent(_oPlanning.dsTache.TACHE.ID_TACHEColumn, ref strFiltre, Enregistrement.ID_TACHE);
            // DataViewRowState.CurrentRows excludes deleted rows. The result is cast to the typed
            // row array of the strongly typed dataset.
            dsTache1.TACHERow[] w_Rows = (dsTache1.TACHERow[])_oPlanning.dsTache.TACHE.Select(strFiltre, _oPlanning.dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName + " DESC", System.Data.DataViewRowState.CurrentRows);

            if (w_Rows.Length > 0)
            {
                Factory(_oPlanning, w_Rows[0].ID_TACHE, out w_objTâche);
            }

            return w_objTâche;
        }

        public claAppGestionTache GetTacheSuivante()
        {
            if (!EstCharger)
            {
                return null;
            }

            return GetTacheSuivante(Enregistrement.DATE_DEBUT_TACHE);
        }

        /// <summary>
        /// Same query as GetTachePrecedente, but start on or after the date, sorted ascending. Rows
        /// that are started and begin no later than one minute after the reference date are
        /// skipped. For example, with a reference of 08:00, a started task at 08:00 is skipped and
        /// a task at 08:30 is returned. If every row is skipped, the last row loaded is returned.
        /// </summary>
        public claAppGestionTache GetTacheSuivante(DateTime p_dateDebut)
        {
            var w_objTâche = new claAppGestionTache(_oBag, _oPlanning);
            w_objTâche.Lecture_Seule = true;

            string strFiltre = string.Empty;
            AddFiltreEgale(_oPlanning.dsTache.TACHE.COD_RESSOURCEColumn, ref strFiltre, Enregistrement.COD_RESSOURCE);
            AddFiltreEgale(_oPlanning.dsTache.TACHE.FLAG_TACHE_A_PLANIFIERColumn, ref strFiltre, Enregistrement.FLAG_TACHE_A_PLANIFIER);
            AddFiltreSuperieurEgale(_oPlanning.dsTache.TACHE.DATE_DEBUT_TACHEColumn, ref strFiltre, p_dateDebut);
            AddFiltreDifferent(_oPlanning.dsTache.TACHE.ID_TACHEColumn, ref strFiltre, Enregistrement.ID_TACHE);
            dsTache1.TACHERow[] w_Rows = (dsTache1.TACHERow[])_oPlanning.dsTache.TACHE.Select(strFiltre, _oPlanning.dsTache.TACHE.DATE_DEBUT_TACHEColumn.ColumnName + " ASC", System.Data.DataViewRowState.CurrentRows);

            if (w_Rows.Length > 0)
            {
                Factory(_oPlanning, w_Rows[0].ID_TACHE, out w_objTâche);
                int i = 0;
                // The non-short-circuit & evaluates both conditions on every loop pass.
                while (w_objTâche.Commencer & w_objTâche.Date_Debut_Tache <= p_dateDebut.AddMinutes(1d))
                {
                    i += 1;
                    // Stops at the end of the rows, leaving the last loaded task as the result.
                    if (i >= w_Rows.Length)
                    {
                        break;
                    }

                    Factory(_oPlanning, w_Rows[i].ID_TACHE, out w_objTâche);
                }
            }

            return w_objTâche;
        }

        /// <summary>
        /// Returns a fixed 21-slot array of technical element codes, indexed by
        /// NUM_ELEMENT_TECHNIQUE - 1. Slots with no loaded element stay null. For example, element
        /// number 3 goes to index 2. Element numbers must lie between 1 and 21.
        /// </summary>
        public string[] GetListeElementsTechniques()
        {
            string[] w_list = Array.Empty<string>();
            // Resizing the empty array gives 21 null entries.
            Array.Resize(ref w_list, 21);
            if (_oclaGestionElementTechnique is not null)
            {
                foreach (claAppGestionTacheElementTechnique clsElementCourant in _oclaGestionElementTechnique.Values)
                {
                    // Only loaded elements with a record are placed, so null or unloaded entries
                    // leave their slot null.
                    if (clsElementCourant is not null && clsElementCourant.EstCharger && clsElementCourant.Enregistrement is not null)
                    {
                        w_list[clsElementCourant.Enregistrement.NUM_ELEMENT_TECHNIQUE - 1] = clsElementCourant.Enregistrement.COD_ELEMENT_TECHNIQUE;
                    }
                }
            }

            return w_list;
        }

        /// <summary>
        /// Moves this task's start and cascades the change. The return is the list of tasks
        /// affected by the cascade, an empty list, or null. Null means this task is locked and was
        /// asked to move later, or a cascade call returned null. p_lstDejaTraiter is shared across
        /// recursive calls and stops each task from being handled twice. Omitted date limits
        /// default to this task's current end and start.
        /// </summary>
        public List<claAppGestionTache> Reporter(bool p_ReportEnfant, int p_SensReport, eTypeReport p_TypeReport, object p_oValeur, bool p_blnChevauchement = false, bool p_blnForcer = false, bool p_blnEnfants = false, bool p_blnParents = false, List<long> p_lstDejaTraiter = null, DateTime p_DateLimiteEnfants = default, DateTime p_DateLimiteParents = default, bool p_blnReportParents = true)
        {
            var w_TâchesAReporter = new List<claAppGestionTache>();
            var w_Tâches = new List<claAppGestionTache>();
            // The original start and end are kept to detect a no-op move and, later, a move that
            // is to be cancelled.
            DateTime w_dateInit = this.Date_Debut_Tache;
            DateTime w_dateInit2 = this.Date_Fin_Tache;
            DateTime w_dateDebutReportVoulue = default;
            var w_Historique = new claAppHistorique();
            DateTime w_dateMaxTacheParent = DateTime.MinValue;
            DateTime w_dateMinTacheEnfant = DateTime.MaxValue;
            long w_intIdentifiantTachePrecedente = 0L;
            long w_intIdentifiantTacheSuivante = 0L;
            claAppGestionTache w_oclaTacheEnfant = null;
            claAppGestionTache w_oclaTachePappa = null;
            bool w_blnTacheParentsRecu = false;
            // Snapshots this record into the planning history before any change. The snapshot is
            // disposed if Ajouter_Element refuses it.
            w_Historique.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, this.Enregistrement);
            if (!this._oPlanning.Historique.Ajouter_Element(w_Historique))
            {
                w_Historique.Dispose();
                w_Historique = null;
            }

            // The successor is captured before the move, so it can be recalculated afterwards even
            // if a different task becomes the next one.
            w_oclaTacheEnfant = GetTacheSuivante();
            // An omitted DateTime argument equals DateTime.MinValue. The children limit then falls
            // back to this task's end, and the parents limit to its start.
            if (p_DateLimiteEnfants == DateTime.MinValue)
            {
                p_DateLimiteEnfants = Date_Fin_Tache;
            }

            if (p_DateLimiteParents == DateTime.MinValue)
            {
                p_DateLimiteParents = Date_Debut_Tache;
            }

            // Returning here when the id is already listed is what ends recursion in the cascade.
            // The id is otherwise recorded before any processing.
            if (p_lstDejaTraiter is not null)
            {
                if (p_lstDejaTraiter.Contains(this.Identifiant))
                {
                    return w_Tâches;
                }
                else
                {
                    p_lstDejaTraiter.Add(this.Identifiant);
                }
            }

            // In Date mode p_oValeur must be a DateTime. Other modes need an int, long or double.
            // Any other type leaves the desired date at its default value, and a null p_oValeur
            // throws at GetType.
            if (p_TypeReport == eTypeReport.Date && p_oValeur.GetType() == typeof(DateTime))
                w_dateDebutReportVoulue = (DateTime)p_oValeur;
            else if ((p_TypeReport  != eTypeReport.Date) && (p_oValeur.GetType() == typeof(int) || p_oValeur.GetType() == typeof(long) || p_oValeur.GetType() == typeof(double)))
            {
                // The offset is measured from the current start. For example, Semaines with 2 adds
                // 14 days, Heures with 1.5 adds 90 minutes, and Immediat ignores the value and
                // adds one minute.
                double valDecimal = Convert.ToDouble(p_oValeur);
                switch (p_TypeReport)
                {
                    case eTypeReport.Heures:
                        w_dateDebutReportVoulue = Date_Debut_Tache.AddHours(valDecimal);
                        break;
                    case eTypeReport.Jours:
                        w_dateDebutReportVoulue = Date_Debut_Tache.AddDays(valDecimal);
                        break;
                    case eTypeReport.Semaines:
                        w_dateDebutReportVoulue = Date_Debut_Tache.AddDays(valDecimal * 7d);
                        break;
                    case eTypeReport.Immediat:
                        w_dateDebutReportVoulue = Date_Debut_Tache.AddMinutes(1d);
                        break;
                }
            }

            // The desired date goes through claAppChronoDP.HeureEte_ValideDate before any limits
            // are applied.
            w_dateDebutReportVoulue = claAppChronoDP.HeureEte_ValideDate(w_dateDebutReportVoulue);
            // When this call returns true, the desired start may not be earlier than
            // w_dateMaxTacheParent. That date also becomes the limit passed to the parents
            // cascade.
            if (GetTachePrecedenteCommencerVerrouillee(w_intIdentifiantTachePrecedente, w_dateMaxTacheParent))
            {
                p_DateLimiteParents = w_dateMaxTacheParent;
                if (w_dateDebutReportVoulue < w_dateMaxTacheParent)
                {
                    w_dateDebutReportVoulue = w_dateMaxTacheParent;
                }
            }
            // getDateDebutTacheSuivante gives the next task's start. When it is not MaxValue, this
            // task's duration is subtracted on its own calendar, so the task would finish exactly
            // when the next one begins. For example, a next start of 10:00 with two working hours
            // of duration caps the start at 08:00.
            DateTime w_dateTacheSuivante = default;
            w_dateTacheSuivante = getDateDebutTacheSuivante(w_dateTacheSuivante, p_lstDejaTraiter);
            if (w_dateTacheSuivante < DateTime.MaxValue)
            {
                w_dateTacheSuivante = _oPlanning.Chrono.Calendrier_AddDuration(w_dateTacheSuivante, -this.Duree_Tache, this.GetCodeCalendrier());
            }

            if (w_dateDebutReportVoulue > w_dateTacheSuivante)
            {
                w_dateDebutReportVoulue = w_dateTacheSuivante;
            }

            // A started or locked successor caps the start at its earliest start minus this task's
            // duration. It also becomes the children limit. MaxValue means no such successor date.
            if (GetTacheSuivanteCommencerVerrouillee(w_intIdentifiantTacheSuivante, w_dateMinTacheEnfant))
            {
                if (w_dateMinTacheEnfant != DateTime.MaxValue)
                {
                    p_DateLimiteEnfants = w_dateMinTacheEnfant;
                    DateTime w_dateCalculCible = _oPlanning.Chrono.Calendrier_AddDuration(w_dateMinTacheEnfant, -this.Duree_Tache, this.GetCodeCalendrier());
                    if (w_dateDebutReportVoulue > w_dateCalculCible)
                    {
                        w_dateDebutReportVoulue = w_dateCalculCible;
                    }
                }
            }

            // Only runs inside a cascade. For each predecessor already handled in this cascade,
            // and only when p_blnParents is set, the start is pushed to at least that parent's
            // end. It is then adjusted by the link coming from that parent.
            if (p_lstDejaTraiter is not null)
            {
                foreach (long Identifiant in getListeTachePrecedentes())
                {
                    if (p_lstDejaTraiter.Contains(Identifiant) & p_blnParents)
                    {
                        Factory(this._oPlanning, Identifiant, out w_oclaTachePappa);
                        w_dateDebutReportVoulue = w_dateDebutReportVoulue.GetMaxDate(w_oclaTachePappa.Date_Fin_Tache);
                        // Du coup Pour Tenir compte des condition de valeur d'erreur de duree de lien foireux mets le retour a date_fin_tache si ils sont différents
                        foreach (claAppGestionLien objLien in LiensEntrants(false))
                        {
                            if (objLien.EstCharger && objLien.Identifiant_Source == w_oclaTachePappa.Identifiant)
                            {
                                // A negative link duration means overlap, and it only applies when
                                // the parent is on a different resource. The start can then move
                                // back to the parent's end plus that negative duration, on the
                                // parent's calendar. w_blnTacheParentsRecu records this so the
                                // overlap search is skipped later.
                                if (objLien.Duree < 0)
                                {
                                    if ((w_oclaTachePappa.Code_Ressource ?? "") != (this.Code_Ressource ?? ""))
                                    {
                                        if ((w_dateDebutReportVoulue > _oPlanning.Chrono.Calendrier_AddDuration(w_oclaTachePappa.Date_Fin_Tache, objLien.Duree, w_oclaTachePappa.GetCodeCalendrier())))
                                        {
                                            w_dateDebutReportVoulue = _oPlanning.Chrono.Calendrier_AddDuration(w_oclaTachePappa.Date_Fin_Tache, objLien.Duree, w_oclaTachePappa.GetCodeCalendrier());
                                            w_blnTacheParentsRecu = true;
                                        }
                                    }

                                    break;
                                }
                                else if (objLien.Duree > 0)
                                {
                                    // A positive duration is added as plain minutes, not calendar
                                    // time. For example, a parent ending at 10:00 with Duree 30
                                    // means this task starts no earlier than 10:30.
                                    if ((w_dateDebutReportVoulue < w_oclaTachePappa.Date_Fin_Tache.AddMinutes(objLien.Duree)))
                                    {
                                        w_dateDebutReportVoulue = w_oclaTachePappa.Date_Fin_Tache.AddMinutes(objLien.Duree);
                                        w_blnTacheParentsRecu = true;
                                    }

                                    break;
                                }

                                // Only the first matching link from this parent counts. A zero
                                // duration leaves the date at the parent's end.
                                break;
                            }
                        }
                    }
                }
            }

            // The computed date equals the current start. Without p_blnForcer an empty list is
            // returned. With it, the requested cascades still run, and a null from them makes the
            // whole call return null.
            if (w_dateInit == w_dateDebutReportVoulue)
            {
                if (p_blnForcer)
                {
                    if (p_blnEnfants)
                    {
                        w_Tâches = Reporter_Enfants(p_blnForcer, p_lstDejaTraiter, p_SensReport, p_DateLimiteEnfants);
                    }

                    if (p_blnParents)
                    {
                        if (w_Tâches is null)
                        {
                            w_Tâches = Reporter_Parents(p_blnForcer, p_lstDejaTraiter, p_SensReport, p_DateLimiteParents, p_blnReportParents);
                        }
                        else
                        {
                            w_Tâches.AddRange(Reporter_Parents(p_blnForcer, p_lstDejaTraiter, p_SensReport, p_DateLimiteParents, p_blnReportParents));
                        }
                    }

                    if (w_Tâches is not null)
                    {
                        w_TâchesAReporter.AddRange(w_Tâches);
                    }
                    else
                    {
                        return null;
                    }
                }

                return w_TâchesAReporter;
            }

            // A locked task never moves. It reports an empty list when the desired date is
            // earlier, and null when the desired date is later, so the caller can tell it was
            // blocked.
            if (Verrouiller)
            {
                if (w_dateDebutReportVoulue <= w_dateInit)
                {
                    return w_TâchesAReporter;
                }

                return null;
            }

            // The start is changed only when the task is not started, or when it is started and
            // p_blnForcer is set. Otherwise the desired date falls back to the current start.
            if ((!Commencer && !Verrouiller) || (Commencer & p_blnForcer))
            {
                this.Date_Debut_Tache = w_dateDebutReportVoulue;
            }
            else
            {
                w_dateDebutReportVoulue = this.Date_Debut_Tache;
            }

            // If the start falls outside working time, the desired date moves to the next interval
            // border for direction 2, or the previous border for directions 0 and 1.
            // Date_Debut_Tache itself is only updated when the final assignment is made.
            if (!_oPlanning.Chrono.Calendrier_IsWorktime(this.Date_Debut_Tache, this.GetCodeCalendrier()))
            {
                if (p_SensReport == 2)
                {
                    w_dateDebutReportVoulue = _oPlanning.Chrono.Calendrier_GetNextIntervalBorder(this.Date_Debut_Tache, this.GetCodeCalendrier());
                }

                if (p_SensReport == 0 | p_SensReport == 1)
                {
                    w_dateDebutReportVoulue = _oPlanning.Chrono.Calendrier_GetPreviousIntervalBorder(this.Date_Debut_Tache, this.GetCodeCalendrier());
                }
            }

            // When the second before the start is non-working, the start sits at the opening of a
            // working interval. Another task on the same resource covering that instant, and
            // starting at exactly the same moment, is moved one minute later. Its history is
            // recorded.
            if (!_oPlanning.Chrono.Calendrier_IsWorktime(this.Date_Debut_Tache.AddSeconds(-1d), this.GetCodeCalendrier()))
            {
                long w_TâcheDeLaMême = Tache_Existe_A_Date(Date_Debut_Tache);
                if (w_TâcheDeLaMême > 0L)
                {
                    claAppGestionTache w_TâcheDeLaMêmeTache;
                    var w_HistoriqueDeLaMême = new claAppHistorique();
                    Factory(this._oPlanning, w_TâcheDeLaMême, out w_TâcheDeLaMêmeTache);
                    if (w_TâcheDeLaMêmeTache.Date_Debut_Tache == Date_Debut_Tache)
                    {
                        w_HistoriqueDeLaMême.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, w_TâcheDeLaMêmeTache.Enregistrement);
                        w_TâcheDeLaMêmeTache.Date_Debut_Tache = w_TâcheDeLaMêmeTache.Date_Debut_Tache.AddMinutes(1d);
                        if (!_oPlanning.Historique.Ajouter_Element(w_HistoriqueDeLaMême))
                        {
                            w_HistoriqueDeLaMême.Dispose();
                            w_HistoriqueDeLaMême = null;
                        }
                    }
                }
            }

            // Overlap with other tasks on the resource is resolved through Chevauchement, in the
            // children direction when p_ReportEnfant is set and the parents direction otherwise.
            // This is skipped when a link from a handled parent already fixed the date.
            if (p_blnChevauchement)
            {
                if (!w_blnTacheParentsRecu)
                {
                    if (p_ReportEnfant)
                    {
                        w_dateDebutReportVoulue = Chevauchement(true, false);
                    }
                    else
                    {
                        w_dateDebutReportVoulue = Chevauchement(false, true);
                    }
                }

                if (!Commencer && !Verrouiller)
                {
                    this.Date_Debut_Tache = w_dateDebutReportVoulue;
                }
                else
                {
                    w_dateDebutReportVoulue = this.Date_Debut_Tache;
                }

                if (p_blnParents)
                {
                    // If one calendar unit after the new start equals the original end, the
                    // original start is restored instead.
                    if (_oPlanning.Chrono.Calendrier_AddDuration(w_dateDebutReportVoulue, 1L, this.GetCodeCalendrier()) == w_dateInit2)
                    {
                        w_dateDebutReportVoulue = w_dateInit;
                    }
                    else if ((_oPlanning.SysRegistre.Mode_Aide_Planification && _oPlanning.SysRegistre.Mode_Calage_Gauche) || _oPlanning.SysRegistre.Mode_Calage_Droite)
                    {
                        // In left-alignment planning-aid mode or right-alignment mode, moving
                        // earlier snaps to the end of the previous task when it ends after the new
                        // start plus one unit and is not yet handled. Moving later applies the
                        // same previous-task check only for directions 0 and 1, and only when the
                        // next task ends after the new start.
                        claAppGestionTache w_Tâche;
                        if (w_dateInit > w_dateDebutReportVoulue)
                        {
                            w_Tâche = GetTachePrecedente();
                            if (w_Tâche is not null && w_Tâche.EstCharger && w_Tâche.Date_Fin_Tache > _oPlanning.Chrono.Calendrier_AddDuration(w_dateDebutReportVoulue, 1L, this.GetCodeCalendrier()) && (p_lstDejaTraiter is null || !p_lstDejaTraiter.Contains(w_Tâche.Identifiant)))
                            {
                                w_dateDebutReportVoulue = w_Tâche.Date_Fin_Tache;
                            }
                        }
                        else
                        {
                            w_Tâche = GetTacheSuivante();
                            if (w_Tâche is not null && w_Tâche.EstCharger && w_Tâche.Date_Fin_Tache > w_dateDebutReportVoulue && p_SensReport <= 1)
                            {
                                w_Tâche = GetTachePrecedente();
                                if (w_Tâche is not null && w_Tâche.EstCharger && w_Tâche.Date_Fin_Tache > _oPlanning.Chrono.Calendrier_AddDuration(w_dateDebutReportVoulue, 1L, this.GetCodeCalendrier()))
                                {
                                    w_dateDebutReportVoulue = w_Tâche.Date_Fin_Tache;
                                }
                            }
                        }
                    }
                }
            }

            // The final desired date is applied here unconditionally, after every earlier
            // adjustment.
            Date_Debut_Tache = w_dateDebutReportVoulue;

            // This is the successor after the move, which may differ from the one captured
            // beforehand.
            claAppGestionTache w_Tâche1 = GetTacheSuivante();
            var w_Historique1 = new claAppHistorique();
            var w_Historique2 = new claAppHistorique();
            // The successor captured before the move gets a history entry and recalculated setup
            // and passage times. It is then validated and saved, but only if those calculations
            // modified it.
            if (w_oclaTacheEnfant is not null && w_oclaTacheEnfant.EstCharger)
            {
                w_Historique1.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, w_oclaTacheEnfant.Enregistrement);
                if (!_oPlanning.Historique.Ajouter_Element(w_Historique1))
                {
                    w_Historique1.Dispose();
                    w_Historique1 = null;
                }

                w_oclaTacheEnfant.Calcul_Temps_Reglage_Prevu(false);
                w_oclaTacheEnfant.Calcul_Temps_Passage_Prevue(false);
                if (w_oclaTacheEnfant.EstModifie)
                {
                    int iErr = -1;
                    if (w_oclaTacheEnfant.Valider(ref iErr))
                    {
                        w_oclaTacheEnfant.EnregistrerFull(true, true);
                    }
                }
            }

            bool blnVerrouille = false;
            if (w_Tâche1 is not null && w_Tâche1.EstCharger)
            {
                w_Historique2.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, w_Tâche1.Enregistrement);
                if (!_oPlanning.Historique.Ajouter_Element(w_Historique2))
                {
                    w_Historique2.Dispose();
                    w_Historique2 = null;
                }

                w_Tâche1.Calcul_Temps_Reglage_Prevu(false);
                w_Tâche1.Calcul_Temps_Passage_Prevue(false);
                // A started or locked new successor stops the children limit from being extended
                // to the new end.
                blnVerrouille = w_Tâche1.Commencer | w_Tâche1.Verrouiller;
                if (w_Tâche1.EstModifie)
                {
                    int iErr = -1;
                    if (w_Tâche1.Valider(ref iErr))
                    {
                        w_Tâche1.EnregistrerFull(true, true);
                    }
                }
            }

            // This task's own times are recalculated. Position alerts are used in normal mode and
            // temporal alerts in planning-aid mode.
            Calcul_Temps_Reglage_Prevu(false);
            Calcul_Temps_Passage_Prevue(false);
            if (!_oPlanning.SysRegistre.Mode_Aide_Planification)
            {
                Calcul_Alertes_Position(true);
            }
            else
            {
                f_SetAlerte_Temporelles();
            }

            // The children limit grows to the new end, or always when forcing, unless the next
            // task is started or locked. The parents limit shrinks to the new start.
            if ((p_DateLimiteEnfants < this.Date_Fin_Tache | p_blnForcer) && !blnVerrouille)
            {
                p_DateLimiteEnfants = this.Date_Fin_Tache;
            }

            if (p_DateLimiteParents > this.Date_Debut_Tache | p_blnForcer)
            {
                p_DateLimiteParents = this.Date_Debut_Tache;
            }

            // New tasks return the empty list without cascading. When forced, children follow the
            // caller's flags, or else are still handled unforced in direction 2. Parents follow
            // p_blnParents, or else are handled unforced in direction 1. When the first parents
            // call is made with no list yet, false is passed for p_blnReportParents.
            if (!this._blnNouveau)
            {
                if (p_blnForcer)
                {
                    if (p_blnEnfants)
                    {
                        w_Tâches = Reporter_Enfants(p_blnForcer, p_lstDejaTraiter, p_SensReport, p_DateLimiteEnfants);
                    }
                    else
                    {
                        // Indispensable pour traiter les autres enfants utiliser par la tache initiale. 
                        w_Tâches = Reporter_Enfants(false, p_lstDejaTraiter, 2, p_DateLimiteEnfants);
                    }

                    if (p_blnParents)
                    {
                        if (w_Tâches is null)
                        {
                            w_Tâches = Reporter_Parents(p_blnForcer, p_lstDejaTraiter, p_SensReport, p_DateLimiteParents, false);
                        }
                        else
                        {
                            w_Tâches.AddRange(Reporter_Parents(p_blnForcer, p_lstDejaTraiter, p_SensReport, p_DateLimiteParents, p_blnReportParents));
                        }
                    }
                    else if (w_Tâches is null)
                    {
                        w_Tâches = Reporter_Parents(false, p_lstDejaTraiter, 1, p_DateLimiteParents, p_blnReportParents);
                    }
                    else
                    {
                        w_Tâches.AddRange(Reporter_Parents(false, p_lstDejaTraiter, 1, p_DateLimiteParents, p_blnReportParents));
                    }
                }
                else
                {
                    // Unforced moves cascade to children and parents with the caller's own
                    // direction and limits.
                    w_Tâches = Reporter_Enfants(p_blnForcer, p_lstDejaTraiter, p_SensReport, p_DateLimiteEnfants);
                    if (w_Tâches is null)
                    {
                        w_Tâches = Reporter_Parents(p_blnForcer, p_lstDejaTraiter, p_SensReport, p_DateLimiteParents, false);
                    }
                    else
                    {
                        w_Tâches.AddRange(Reporter_Parents(p_blnForcer, p_lstDejaTraiter, p_SensReport, p_DateLimiteParents, p_blnReportParents));
                    }
                }

                // A null from a cascade makes this whole call return null, rather than a partial
                // list.
                if (w_Tâches is not null)
                {
                    w_TâchesAReporter.AddRange(w_Tâches);
                }
                else
                {
                    return null;
                }
            }

            return w_TâchesAReporter;
        }

        /// <summary>
        /// Returns the id of another non-deleted task with the same planning flag and resource
        /// whose span covers the instant, bounds included. Rows are ordered by start descending and
        /// the loop keeps the last one, so the earliest-starting task wins. For example, tasks
        /// starting at 08:00 and 09:00 that both cover 09:30 yield the 08:00 task. Returns -1 when
        /// none match.
        /// </summary>
        public long Tache_Existe_A_Date(DateTime p_dteRecherche)
        {
            long w_temporary = -1L;
            var lstTracked = from l in _oPlanning.dsTache.TACHE.AsEnumerable().Where(r => r.RowState != System.Data.DataRowState.Deleted).OrderByDescending(i => i.DATE_DEBUT_TACHE)
                             where l.ID_TACHE != this.Identifiant
                             where l.FLAG_TACHE_A_PLANIFIER == this.A_Planifier && (l.COD_RESSOURCE ?? "") == (this.Code_Ressource ?? "")
                             where l.DATE_FIN_TACHE >= p_dteRecherche
                             where l.DATE_DEBUT_TACHE <= p_dteRecherche
                             select l;
            foreach (var i in lstTracked)
                w_temporary = i.ID_TACHE;
            return w_temporary;
        }

        /// <summary>
        /// Proposes a start date that avoids overlap with other tasks on the same resource and
        /// planning flag. A started task keeps its current start. Routing neighbours are ignored.
        /// At most two conflicting rows, taken by latest end first, decide the new date. It is
        /// placed one calendar unit before a row's start or end, depending on whether the parents
        /// or children direction is asked.
        /// </summary>
        public DateTime Chevauchement(bool p_blnEnfants, bool p_blnParents)
        {
            DateTime w_NewDate = this.Date_Debut_Tache;
            // Deleted rows are sorted with DateTime.MinValue, because reading fields of a deleted
            // DataRow throws. The where clause then drops them. The query runs lazily when the
            // loop enumerates it.
            var w_Tâches = from t in _oPlanning.dsTache.TACHE.AsEnumerable().OrderByDescending(x => x.RowState != System.Data.DataRowState.Deleted ? x.DATE_FIN_TACHE : DateTime.MinValue)
                           where (t.RowState != System.Data.DataRowState.Deleted && t.ID_TACHE != this.Identifiant) &&
                               t.FLAG_TACHE_A_PLANIFIER == this.A_Planifier && (t.COD_RESSOURCE ?? "") == (this.Code_Ressource ?? "") &&
                               ((t.DATE_FIN_TACHE >= w_NewDate && t.DATE_DEBUT_TACHE <= w_NewDate) |
                               (t.DATE_FIN_TACHE >= this.Date_Fin_Tache && t.DATE_DEBUT_TACHE <= this.Date_Fin_Tache) | t.DATE_DEBUT_TACHE <= w_NewDate)
                           select t;

            dsTache1.TACHERow w_Row1 = null;
            dsTache1.TACHERow w_Row2 = null;
            // i counts retained rows. A third retained row ends the loop.
            int i = 1;
            int w_NoeudEnCours = 0;
            if (Commencer)
            {
                return w_NewDate;
            }

            foreach (dsTache1.TACHERow w_Ligne in (System.Collections.IEnumerable)w_Tâches)
            {
                bool w_blnEnfant = false;
                if (GammeReel is null)
                {
                    Recherche_Gamme_Reelle();
                }

                // This task's node index is looked up again on every pass. It defaults to 0 if no
                // node matches.
                for (int j = 0, loopTo = GammeReel.Count - 1; j <= loopTo; j++)
                {
                    if (GammeReel[j].lngIdentifiant == Identifiant)
                    {
                        w_NoeudEnCours = j;
                        break;
                    }
                }

                // Direct successors and direct predecessors are both flagged, so neither is
                // treated as a conflict.
                foreach (sNoeudReel objTachReel in GammeReel[w_NoeudEnCours].Sortant)
                {
                    if (objTachReel.lngIdentifiant == w_Ligne.ID_TACHE)
                    {
                        w_blnEnfant = true;
                        break;
                    }
                }

                foreach (sNoeudReel objTachReel in GammeReel[w_NoeudEnCours].Entrant)
                {
                    if (objTachReel.lngIdentifiant == w_Ligne.ID_TACHE)
                    {
                        w_blnEnfant = true;
                        break;
                    }
                }

                if (!w_blnEnfant)
                {
                    // In the parents direction, any task anywhere in this routing is skipped, not
                    // only direct neighbours.
                    if (p_blnParents)
                    {
                        for (int j = 0, loopTo = GammeReel.Count - 1; j <= loopTo; j++)
                        {
                            if (GammeReel[j].lngIdentifiant == w_Ligne.ID_TACHE)
                            {
                                w_blnEnfant = true;
                                break;
                            }
                        }

                        if (w_blnEnfant)
                        {
                            continue;
                        }
                    }

                    // The children direction ignores rows ending before the start. The parents
                    // direction ignores rows ending before the start or starting after the end.
                    // With neither direction set, the current start is returned at the first row
                    // that is not a neighbour.
                    if (p_blnEnfants)
                    {
                        if (w_Ligne.DATE_FIN_TACHE < w_NewDate)
                        {
                            continue;
                        }
                    }
                    else if (p_blnParents)
                    {
                        if (w_Ligne.DATE_DEBUT_TACHE > w_NewDate && w_Ligne.DATE_DEBUT_TACHE > this.Date_Fin_Tache)
                        {
                            continue;
                        }
                        else if (w_Ligne.DATE_FIN_TACHE < w_NewDate)
                        {
                            continue;
                        }
                        else if (w_Ligne.DATE_DEBUT_TACHE > this.Date_Fin_Tache)
                        {
                            continue;
                        }
                    }
                    else
                    {
                        return w_NewDate;
                    }

                    bool w_blnExit = false;
                    // The first retained row, with the latest end, becomes w_Row1. The second
                    // becomes w_Row2.
                    switch (i)
                    {
                        case 1:
                            {
                                w_Row1 = w_Ligne;
                                break;
                            }

                        case 2:
                            {
                                w_Row2 = w_Ligne;
                                break;
                            }

                        default:
                            {
                                w_blnExit = true;
                                break;
                            }
                    }

                    if (w_blnExit)
                    {
                        break;
                    }

                    i += 1;
                }
            }

            if ((w_Row1 is not null) & p_blnParents)
            {
                // With two distinct rows and w_Row1 ending after the start, the new date goes one
                // unit before w_Row2's start if w_Row2 also reaches the start. If there is a gap
                // between w_Row2's end and w_Row1's start that is shorter than
                // Duree_Total_Planifie, it goes one unit before w_Row2's end. Otherwise the
                // passage and setup durations are subtracted from w_Row1's start, so the task
                // would end as w_Row1 begins.
                if ((w_Row2 is not null) && w_Row1.ID_TACHE != w_Row2.ID_TACHE)
                {
                    if (!(w_Row1.DATE_FIN_TACHE <= w_NewDate))
                    {
                        if (w_Row2.DATE_FIN_TACHE >= w_NewDate)
                        {
                            w_NewDate = _oPlanning.Chrono.Calendrier_AddDuration(w_Row2.DATE_DEBUT_TACHE, -1L, GetCodeCalendrier());
                        }
                        else if (w_Row1.DATE_DEBUT_TACHE > w_Row2.DATE_FIN_TACHE)
                        {
                            if (_oPlanning.Chrono.Calendrier_CalcDuration(w_Row2.DATE_FIN_TACHE, w_Row1.DATE_DEBUT_TACHE, GetCodeCalendrier()) < Duree_Total_Planifie)
                            {
                                w_NewDate = _oPlanning.Chrono.Calendrier_AddDuration(w_Row2.DATE_FIN_TACHE, -1L, GetCodeCalendrier());
                            }
                            else
                            {
                                w_NewDate = _oPlanning.Chrono.Calendrier_AddDuration(w_Row1.DATE_DEBUT_TACHE, -(Duree_Passage_Prevue + Duree_Reglage_Prevue), GetCodeCalendrier());
                            }
                        }
                        else if (w_Row1.DATE_DEBUT_TACHE == w_Row2.DATE_FIN_TACHE)
                        {
                            // When the two rows touch, the date goes one unit before w_Row1's
                            // start if that start is already at or before the current start.
                            // Otherwise it goes one unit before w_Row2's start, provided w_Row1
                            // starts within this task and w_Row2 reaches the start.
                            if (w_Row1.DATE_DEBUT_TACHE <= w_NewDate)
                            {
                                w_NewDate = _oPlanning.Chrono.Calendrier_AddDuration(w_Row1.DATE_DEBUT_TACHE, -1L, GetCodeCalendrier());
                            }
                            else if ((w_Row1.DATE_DEBUT_TACHE <= Date_Fin_Tache) && w_Row2.DATE_FIN_TACHE >= w_NewDate)
                            {
                                w_NewDate = _oPlanning.Chrono.Calendrier_AddDuration(w_Row2.DATE_DEBUT_TACHE, -1L, GetCodeCalendrier());
                            }
                        }
                    }
                }
                else if (w_Row1.DATE_FIN_TACHE >= w_NewDate)
                {
                    // With both directions set, the parents assignment just below overwrites this
                    // one, so the date ends one unit before w_Row1's start.
                    if (p_blnEnfants)
                    {
                        w_NewDate = _oPlanning.Chrono.Calendrier_AddDuration(w_Row1.DATE_FIN_TACHE, -1L, GetCodeCalendrier());
                    }

                    if (p_blnParents)
                    {
                        w_NewDate = _oPlanning.Chrono.Calendrier_AddDuration(w_Row1.DATE_DEBUT_TACHE, -1L, GetCodeCalendrier());
                    }
                }
            }
            else if ((w_Row1 is not null) & p_blnEnfants)
            {
                // In the children direction, if w_Row1 spans the start, the date goes one unit
                // before w_Row1's end. If w_Row1 starts at or after the start and w_Row2 reaches
                // it, the date goes one unit before w_Row2's end. With a single row starting at or
                // before the start, it goes one unit before that row's end.
                if (w_Row2 is not null)
                {
                    if (w_Row1.DATE_DEBUT_TACHE <= w_NewDate && w_Row1.DATE_FIN_TACHE > w_NewDate)
                    {
                        w_NewDate = _oPlanning.Chrono.Calendrier_AddDuration(w_Row1.DATE_FIN_TACHE, -1L, GetCodeCalendrier());
                    }
                    else if (w_Row1.DATE_DEBUT_TACHE >= w_NewDate && w_Row2.DATE_FIN_TACHE >= w_NewDate)
                    {
                        w_NewDate = _oPlanning.Chrono.Calendrier_AddDuration(w_Row2.DATE_FIN_TACHE, -1L, GetCodeCalendrier());
                    }
                }
                else if (w_Row1.DATE_DEBUT_TACHE <= w_NewDate)
                {
                    w_NewDate = _oPlanning.Chrono.Calendrier_AddDuration(w_Row1.DATE_FIN_TACHE, -1L, GetCodeCalendrier());
                }
            }

            // Returns the current start unchanged when no retained row met any of the rules above.
            return w_NewDate;
        }
    }
}
