/*
 * Walks a graph of real routing nodes to compare paths, to measure how far a task lies downstream,
 * to derive boundary dates from neighbouring tasks, and to move predecessor tasks earlier. Each
 * node (sNoeudReel) holds incoming (Entrant) and outgoing (Sortant) neighbours plus a Durees map
 * of link lags in minutes. Most public methods first fill GammeReel through Recherche_Gamme_Reelle
 * when it is null, then find the node whose lngIdentifiant equals this task's Identifiant before
 * reading its neighbours. Dates are built from neighbours' start and end dates plus lags, using
 * the planning's Chrono calendar to add durations and to step out of non-working time.
 * Reporter_Parents sorts incoming nodes with f_TrieListeNoeudReelByDateRev and calls Reporter on
 * each predecessor, sharing a list of processed identifiers with those calls.
 */
using System;
using System.Collections.Generic;

namespace ObvaLio
{
    public partial class claAppGestionTache : claAppGestionRoot, IDisposable
    {
        #region Methode

        /// <summary>
        /// Takes one step along two paths stored in _lstChemin under the given keys. It returns a
        /// node id when the paths meet, -1 when both have ended on different nodes, and 0 when both
        /// were advanced and the caller should step again. Branches beyond the first outgoing node
        /// are forked into new _lstChemin entries, under keys taken from the shared counter
        /// _shtChemin.
        /// </summary>
        private long f_getTacheSuivanteCommune(ushort p_shtCheminSource, ushort p_shtCheminDestination)
        {
            sNoeudReel oNoeudSource = this._lstChemin[p_shtCheminSource];
            sNoeudReel oNoeudDestination = this._lstChemin[p_shtCheminDestination];

            // The first block handles cases where at least one path has reached an end node. It
            // checks whether the current nodes or an immediate successor already coincide.
            if (oNoeudSource.Sortant.Count == 0)
            {
                if (oNoeudDestination.Sortant.Count == 0)
                {
                    // Both paths are at end nodes, so they either sit on the same node or can
                    // never meet.
                    if (oNoeudSource.lngIdentifiant == oNoeudDestination.lngIdentifiant)
                        return oNoeudDestination.lngIdentifiant;
                    else
                        return -1;
                }
                else
                {
                    // Only the destination can still move on, so it is enough to check whether one
                    // of its direct successors is the source node.
                    foreach (sNoeudReel oNoeudSource2 in oNoeudDestination.Sortant)
                    {
                        if (oNoeudSource2.lngIdentifiant == oNoeudSource.lngIdentifiant)
                            return oNoeudSource2.lngIdentifiant;
                    }
                }
            }
            else
            {
                if (oNoeudDestination.Sortant.Count == 0)
                {
                    // Symmetric case: only the source can still move on, so its successors are
                    // checked against the destination node.
                    foreach (sNoeudReel oNoeudSource2 in oNoeudSource.Sortant)
                    {
                        if (oNoeudSource2.lngIdentifiant == oNoeudDestination.lngIdentifiant)
                            return oNoeudSource2.lngIdentifiant;
                    }
                }
                else
                {
                    // Both nodes have successors: they meet if they are the same node, or if their
                    // first successors are the same node.
                    if (oNoeudSource.lngIdentifiant == oNoeudDestination.lngIdentifiant)
                        return (oNoeudSource.lngIdentifiant);
                    if (oNoeudSource.Sortant[0].lngIdentifiant == oNoeudDestination.Sortant[0].lngIdentifiant)
                        return (oNoeudSource.Sortant[0].lngIdentifiant);
                }
            }

            // Every outgoing node from index 1 onward becomes a new path under the next free key,
            // so that the current entry only follows Sortant[0]. For example, a source with
            // successors [B, C, D] adds C and D under two new keys.
            for (int intSortant = 1; intSortant <= oNoeudSource.Sortant.Count - 1; intSortant++)
            {
                // -- ajout des sortants dans la liste
                _lstChemin.Add(_shtChemin, oNoeudSource.Sortant[intSortant]);
                // _shtChemin is the next free key. It must move forward after each Add, or the
                // next fork would reuse the same key and Add would throw.
                this._shtChemin++;
            }
            for (int intSortant = 1; intSortant <= oNoeudDestination.Sortant.Count - 1; intSortant++)
            {
                // -- ajout des sortants dans la liste
                _lstChemin.Add(_shtChemin, oNoeudDestination.Sortant[intSortant]);
                this._shtChemin++;
            }
            // If the source's first successor is the destination, the source path moves onto it
            // and the meeting node is reported.
            if (oNoeudSource.Sortant.Count > 0 && oNoeudSource.Sortant[0].lngIdentifiant == oNoeudDestination.lngIdentifiant)
            {
                _lstChemin[p_shtCheminSource] = oNoeudSource.Sortant[0];
                return (oNoeudDestination.lngIdentifiant);
            }
            // Mirror check: the destination's first successor is the source node itself.
            if (oNoeudDestination.Sortant.Count > 0 && oNoeudDestination.Sortant[0].lngIdentifiant == oNoeudSource.lngIdentifiant)
            {
                _lstChemin[p_shtCheminDestination] = oNoeudDestination.Sortant[0];
                return (oNoeudSource.lngIdentifiant);
            }
            // No meeting yet: each path that can move forward goes to its first successor. Its
            // other branches were already forked above.
            if (oNoeudSource.Sortant.Count > 0)
                _lstChemin[p_shtCheminSource] = oNoeudSource.Sortant[0];
            if (oNoeudDestination.Sortant.Count > 0)
                _lstChemin[p_shtCheminDestination] = oNoeudDestination.Sortant[0];
            // Zero tells the caller that neither a meeting nor a dead end was found in this step.
            return 0;
        }

        /// <summary>
        /// Returns the minutes from p_noeud down to the node p_lngIdNoeudSuiv, or -1 when no path
        /// was found or a needed lag is missing. The result adds, at each level, the lag stored in
        /// Durees under the previous node's id and that node's Duree_Total_Planifie. For example,
        /// lag 10 and planned duration 60, plus a result of 5 from the child, gives 75.
        /// </summary>
        private int f_TacheEstdansGammeSuivante(sNoeudReel p_noeud, long p_lngTacheSuiv,
                                                long p_lngIdNoeudSuiv)
        {
            // Stays -1 unless a path is found and the lag key exists.
            int intIndex = -1;
            // -- on recupere le noeud qui doit suivre
            if (p_noeud.lngIdentifiant == p_lngIdNoeudSuiv)
            {
                // -- on recupere la liste des durées de son noeud rentrant
                if (p_noeud.Durees.ContainsKey(p_lngTacheSuiv))
                    intIndex = p_noeud.Durees[p_lngTacheSuiv];
                // At the target node only its own lag is returned. Its planned duration is not
                // added, because the measure ends where this node begins.
                return intIndex;
            }
            // -- on parcourt la liste des suivants du noeud courant
            foreach (sNoeudReel oNoeudSortant in p_noeud.Sortant)
            {
                // -- on verifie si un des suivant est bien un noeud suivant
                if (oNoeudSortant.lngIdentifiant == p_lngIdNoeudSuiv)
                {
                    // A direct successor matches, so this node's lag plus its planned duration is
                    // the distance. The loop stops at the first match even when the lag key is
                    // missing, so the result stays -1 in that case.
                    if (p_noeud.Durees.ContainsKey(p_lngTacheSuiv))
                        intIndex = p_noeud.Durees[p_lngTacheSuiv] + p_noeud.Tache.Duree_Total_Planifie;
                    break;
                }

                // -- on appel récursivement la fonction pour tous les sortants
                int intSuivant = f_TacheEstdansGammeSuivante(oNoeudSortant, p_noeud.lngIdentifiant, p_lngIdNoeudSuiv);
                // The first branch that reaches the target wins; later branches are not explored.
                if (intSuivant >= 0)
                {
                    if (p_noeud.Durees.ContainsKey(p_lngTacheSuiv))
                        intIndex = p_noeud.Durees[p_lngTacheSuiv] + p_noeud.Tache.Duree_Total_Planifie + intSuivant;
                    break;
                }
            }
            return intIndex;
        }

        /// <summary>
        /// Recherche la date de fin la plus éloignée des taches précedentes et renvoi cette date
        /// </summary>  
        /// <returns></returns>
        public DateTime DateFin_TachePrecedentes()
        {
            // Index of this task's node in GammeReel. It stays -1 when the task is not in the
            // routing, and then DateTime.MinValue is returned.
            int inIndNoeudReel = -1;
            if (this.GammeReel == null)
                this.Recherche_Gamme_Reelle();
            // Running maximum of the dates after each predecessor; it starts at MinValue so that
            // any real date replaces it.
            DateTime p_maxDate = DateTime.MinValue;
            int l_NbMinDuree;

            for (int intCompteur = 0; intCompteur <= this.GammeReel.Count - 1; intCompteur++)
            {
                if (this.GammeReel[intCompteur].lngIdentifiant == this.Identifiant)
                {
                    inIndNoeudReel = intCompteur;
                    break;
                }
            }

            if (inIndNoeudReel != -1)
            {
                // Only incoming links matter here. A self-link is skipped so that the task does
                // not constrain itself.
                foreach (sNoeudReel oNoeudReel in this.GammeReel[inIndNoeudReel].Entrant)
                {
                    if (oNoeudReel.lngIdentifiant != this.Identifiant)
                    {
                        var oTacheCourante = oNoeudReel.Tache;
                        // Here the lag is read from the predecessor's own Durees, keyed by this
                        // task's id. getDateFinTachePrecedente reads it from the current node,
                        // keyed by the predecessor.
                        if (oNoeudReel.Durees.ContainsKey(this.Identifiant))
                        {
                            l_NbMinDuree = oNoeudReel.Durees[this.Identifiant];
                            //L'axe est orienté, les durées sont négatives si l'arc est entrant
                            if (l_NbMinDuree < 0)
                            {
                                // A negative lag is applied through the predecessor's calendar, so
                                // that working hours are respected when moving from its end date.
                                p_maxDate = CalreVo.Kernel.DateTimeTools.GetMaxDate(p_maxDate, this._oPlanning.Chrono.Calendrier_AddDuration(oTacheCourante.Date_Fin_Tache, l_NbMinDuree, oTacheCourante.GetCodeCalendrier()));
                            }
                            else
                            {
                                // A positive lag is added in plain minutes, then the non-working
                                // check below corrects the result. For example, an end of 17:50
                                // plus a lag of 20 gives 18:10.
                                p_maxDate = CalreVo.Kernel.DateTimeTools.GetMaxDate(oTacheCourante.Date_Fin_Tache.AddMinutes(l_NbMinDuree), p_maxDate);

                                // The check runs on the running maximum, against this task's own
                                // calendar rather than the predecessor's.
                                if (!this._oPlanning.Chrono.Calendrier_IsWorktime(p_maxDate, this.GetCodeCalendrier()))
                                {
                                    // La borne suivante n'est pas forcement dans la nuit
                                    p_maxDate = CalreVo.Kernel.DateTimeTools.GetMaxDate(p_maxDate, this._oPlanning.Chrono.Calendrier_GetNextIntervalBorder(p_maxDate, this.GetCodeCalendrier()));
                                }
                            }
                        }
                        else
                        {
                            // A predecessor with no stored lag constrains by its end date alone.
                            p_maxDate = CalreVo.Kernel.DateTimeTools.GetMaxDate(oTacheCourante.Date_Fin_Tache, p_maxDate);
                        }
                    }
                }
            }

            return p_maxDate;

        }

        /// <summary>
        /// Recherche la date de fin la plus éloignée de la tache precedente et renvoi la date et la durée entre les deux
        /// </summary>
        /// <param name="p_DateDebut"></param>
        /// <returns></returns>
        public DateTime getDateFinTachePrecedente(DateTime p_DateDebut, List<long> p_lstDejaTraiter)
        {
            // default(DateTime) equals DateTime.MinValue, so GetMaxDate lets the first predecessor
            // date replace it.
            DateTime oDateMax=default;
            DateTime oDateTache=default;

            sNoeudReel oNoeudReelCourant = null;

            p_DateDebut = DateTime.MinValue;
            if (this.GammeReel == null)
                this.Recherche_Gamme_Reelle();

            // The lookup walks _oListeGammeReelle, while the null check above is on GammeReel.
            foreach (sNoeudReel oNoeudReel in this._oListeGammeReelle)
            {
                if (oNoeudReel.lngIdentifiant== this.Identifiant)
                {
                    oNoeudReelCourant = oNoeudReel;
                    break; ;
                }
            }

            // When the task has no node, its own start date is returned in place of a computed
            // bound.
            if (oNoeudReelCourant == null)//cas ne devrait pas arriver!!!
            {
                return this.Date_Debut_Tache;
            }


            foreach (sNoeudReel aNoeudReel in oNoeudReelCourant.Entrant)
            {
                // Only predecessors whose ids are already in p_lstDejaTraiter are counted, so
                // unprocessed predecessors do not bound the result.
                if (aNoeudReel.lngIdentifiant != this.Identifiant && p_lstDejaTraiter.Contains(aNoeudReel.lngIdentifiant))
                {
                    if (oNoeudReelCourant.Durees.ContainsKey(aNoeudReel.lngIdentifiant))
                    {
                        // The lag comes from the current node's Durees, keyed by the predecessor's
                        // id.
                        int intDureeReseau = oNoeudReelCourant.Durees[aNoeudReel.lngIdentifiant];
                        //L'axe est orienté, les durées sont négative si l'arc est entrant
                        if (intDureeReseau < 0)
                        {
                            // A negative lag is added through the predecessor's calendar, starting
                            // from its end date.
                            oDateTache = this._oPlanning.Chrono.Calendrier_AddDuration(aNoeudReel.Tache.Date_Fin_Tache, intDureeReseau, aNoeudReel.Tache.GetCodeCalendrier());
                        }
                        else
                        {
                            // A positive lag is added in plain minutes. A result that falls in
                            // non-working time is then moved to the next interval border of this
                            // task's calendar.
                            oDateTache = aNoeudReel.Tache.Date_Fin_Tache.AddMinutes(intDureeReseau);
                            if (!this._oPlanning.Chrono.Calendrier_IsWorktime(oDateTache, this.GetCodeCalendrier()))
                            {
                                // la tache suivante ne commence pas forcement sur une fin de nuit calculée avec la tache courante
                                // recherche la prochaine borne legale calculée avec la tache suivante
                               oDateTache = this._oPlanning.Chrono.Calendrier_GetNextIntervalBorder(oDateTache, this.GetCodeCalendrier());
                            }
                        }
                    }
                    else
                    {
                        // Without a stored lag the predecessor's end date is used as is.
                        oDateTache = aNoeudReel.Tache.Date_Fin_Tache;
                    }
                    oDateMax = CalreVo.Kernel.DateTimeTools.GetMaxDate(oDateMax, oDateTache);
                    p_DateDebut = CalreVo.Kernel.DateTimeTools.GetMaxDate(oDateMax, p_DateDebut);
                }
            }
            // Returns MinValue when no counted predecessor exists.
            return oDateMax;
        }

        /// <summary>
        /// Same latest-predecessor-end search without the processed-list filter. It only runs when
        /// planning help mode is on, and it returns MinValue otherwise.
        /// </summary>
        public DateTime getDateFinTachePrecedente(DateTime p_DateDebut)
        {
            DateTime oDateMax=default;
            DateTime oDateTache=default;

            sNoeudReel oNoeudReelCourant = null;

            p_DateDebut = DateTime.MinValue;
            // MinValue tells the caller there is no constraint when planning help mode is off.
            if (this._oPlanning.SysRegistre.Mode_Aide_Planification == false)
                return p_DateDebut;

            if (this.GammeReel == null)
                this.Recherche_Gamme_Reelle();

            foreach (sNoeudReel aNoeudReel in this._oListeGammeReelle)
            {
                if (aNoeudReel.lngIdentifiant == this.Identifiant)
                {
                    oNoeudReelCourant = aNoeudReel;
                    break; ;
                }
            }

            // A task with no node falls back to its own start date.
            if (oNoeudReelCourant == null)//cas ne devrait pas arriver!!!
            {
                return this.Date_Debut_Tache;
            }


            // Every incoming node except the task itself is counted.
            foreach (sNoeudReel oNoeudReel in oNoeudReelCourant.Entrant)
            {
                if (oNoeudReel.lngIdentifiant != this.Identifiant)
                {
                    if (oNoeudReelCourant.Durees.ContainsKey(oNoeudReel.lngIdentifiant))
                    {
                        // Negative lags go through the predecessor's calendar; other lags are
                        // added in plain minutes.
                        int intDureeReseau = oNoeudReelCourant.Durees[oNoeudReel.lngIdentifiant];
                        //L'axe est orienté, les durées sont entre negative si l'arc est entrant
                        if (intDureeReseau < 0)
                        {
                            oDateTache = this._oPlanning.Chrono.Calendrier_AddDuration(oNoeudReel.Tache.Date_Fin_Tache, intDureeReseau, oNoeudReel.Tache.GetCodeCalendrier());
                        }
                        else
                        {
                            oDateTache = oNoeudReel.Tache.Date_Fin_Tache.AddMinutes(intDureeReseau);
                        }
                    }
                    else
                    {
                        oDateTache = oNoeudReel.Tache.Date_Fin_Tache;

                    }
                    // Unlike the filtered overload, the non-working check runs for every candidate
                    // date, including those without a lag or with a negative lag.
                    if (!this._oPlanning.Chrono.Calendrier_IsWorktime(oDateTache, this.GetCodeCalendrier()))
                    {
                        // la tache suivante ne commence pas forcement sur une fin de nuit calculée avec la tache courante
                        // recherche la prochaine borne legale calculée avec la tache suivante
                        oDateTache = this._oPlanning.Chrono.Calendrier_GetNextIntervalBorder(oDateTache, this.GetCodeCalendrier());
                    }
                    oDateMax = CalreVo.Kernel.DateTimeTools.GetMaxDate(oDateMax, oDateTache);
                    p_DateDebut = CalreVo.Kernel.DateTimeTools.GetMaxDate(oDateMax, p_DateDebut);
                }
            }
            // The latest adjusted predecessor end, or MinValue when there is no predecessor.
            return oDateMax;
        }

        /// <summary>
        /// Conserve la tache precedente la plus proche dans la gamme.
        /// </summary>
        /// <param name="p_DateDebut"></param>
        /// <returns></returns>
        public DateTime getDateDebutTachePrecedente(DateTime p_DateDebut)
        {
            sNoeudReel oNoeudReelCourant = null;

            p_DateDebut = DateTime.MinValue;
            if (this.GammeReel == null)
                this.Recherche_Gamme_Reelle();

            foreach (sNoeudReel oNoeudReel in this._oListeGammeReelle)
            {
                if (oNoeudReel.lngIdentifiant == this.Identifiant)
                {
                    oNoeudReelCourant = oNoeudReel;
                    break; ;
                }
            }
            //Cas ne devrait pas arrivé
            if (oNoeudReelCourant == null)
            {
                return this.Date_Debut_Tache;
            }


            foreach (sNoeudReel PNoeudReel in oNoeudReelCourant.Entrant)
            {
                if (PNoeudReel.lngIdentifiant != this.Identifiant)
                {
                    var oTacheCourante = PNoeudReel.Tache;
                    // GetMaxDate keeps the later of the two dates, so the result is the most
                    // recent predecessor start.
                    p_DateDebut = CalreVo.Kernel.DateTimeTools.GetMaxDate(oTacheCourante.Date_Debut_Tache, p_DateDebut);
                }
            }
            return p_DateDebut;
        }

        /// <summary>
        /// Conserve la tache suivant la plus proche dans la gamme.
        /// </summary>
        /// <param name="p_DateDebut"></param>
        /// <returns></returns>
        public DateTime getDateDebutTacheSuivante(DateTime p_DateDebut, List<long> p_lstDejaTraiter)
        {
            sNoeudReel oNoeudSortant = null;

            DateTime oDateAux;
            // MaxValue is the starting point for the minimum search, so any real date replaces it.
            p_DateDebut = DateTime.MaxValue;
            if (this.GammeReel == null)
                this.Recherche_Gamme_Reelle();

            foreach (sNoeudReel oNoeudReel in this._oListeGammeReelle)
            {
                if (oNoeudReel.lngIdentifiant == this.Identifiant)
                {
                    oNoeudSortant = oNoeudReel;
                    break; ;
                }
            }

            // A task with no node returns its own start date.
            if (oNoeudSortant == null)//cas ne devrait pas arrivé
            {
                return this.Date_Debut_Tache;
            }

            foreach (sNoeudReel oNoeudSortant2 in oNoeudSortant.Sortant)
            {
                if (oNoeudSortant2.lngIdentifiant != this.Identifiant && p_lstDejaTraiter != null && p_lstDejaTraiter.Contains(oNoeudSortant2.lngIdentifiant))
                {
                    // The lag key is the successor task's Identifiant, looked up in this node's
                    // Durees.
                    if (oNoeudSortant.Durees.ContainsKey(oNoeudSortant2.Tache.Identifiant))
                    {
                        // The lag is subtracted from the successor's start. For example, a start
                        // of 10:00 with a lag of 30 gives 09:30. No calendar correction is applied
                        // here.
                        oDateAux = oNoeudSortant2.Tache.Date_Debut_Tache.AddMinutes(-oNoeudSortant.Durees[oNoeudSortant2.Tache.Identifiant]);
                    }
                    else
                    {
                        oDateAux = oNoeudSortant2.Tache.Date_Debut_Tache;

                    }

                    // Keeps the smallest candidate, the tightest successor constraint.
                    if (oDateAux < p_DateDebut)
                        p_DateDebut = oDateAux;
                }
            }

            return p_DateDebut;
        }

        /// <summary>
        /// Linear search of GammeReel for a node whose lngIdentifiant equals p_idTache.
        /// </summary>
        public bool Est_Dans_Gamme(int p_idTache)
        {
            if (this.GammeReel == null)
                this.Recherche_Gamme_Reelle();
            for (int intCompteur = 0; intCompteur <= this.GammeReel.Count - 1; intCompteur++)
            {
                if (this.GammeReel[intCompteur].lngIdentifiant == p_idTache)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Index of this task's node in GammeReel, or -1 when it is absent.
        /// </summary>
        public int getPositionDansGamme()
        {
            if (this.GammeReel == null)
                this.Recherche_Gamme_Reelle();
            for (int intCompteur = 0; intCompteur <= this.GammeReel.Count - 1; intCompteur++)
            {
                if (this.GammeReel[intCompteur].lngIdentifiant == this.Identifiant)
                {
                    return intCompteur;
                }
            }
            return -1;
        }

        /// <summary>
        /// Comparison for List.Sort that orders nodes by dteDateDebut from latest to earliest and
        /// puts null entries last. For example, 10:00 comes before 09:00, because comparing Y with
        /// X reverses the natural order.
        /// </summary>
        private int f_TrieListeNoeudReelByDateRev(sNoeudReel p_X, sNoeudReel p_Y)
        {
            if (p_X == null)
            {
                if (p_Y == null)
                    return 0;
                else
                    return 1;
            }
            if (p_Y == null)
                return -1;

            // The arguments are swapped to get descending order.
            return DateTime.Compare(p_Y.dteDateDebut, p_X.dteDateDebut);

        }



        /// <summary>
        /// Moves the predecessors of this task earlier so that they end before it starts, honouring
        /// link lags and calendars. It returns every task it changed. It returns an empty list when
        /// nothing applies, and null when a nested Reporter call returns null. p_SensReport chooses
        /// which Reporter variant is called (0, 1 or 2). p_DateLimite caps the new dates, and
        /// p_blnReporterParent lets predecessors move without p_blnForcer.
        /// </summary>
        public List<claAppGestionTache> Reporter_Parents(bool p_blnForcer = false, List<long> p_lstDejaTraiter = null,
                                                                        int p_SensReport = -1, DateTime p_DateLimite = default(DateTime), bool p_blnReporterParent = false)
        {
            // Accumulates the moved tasks, including those returned by nested Reporter calls and
            // the recalculated neighbour tasks.
            List<claAppGestionTache> oTachesReportées = new List<claAppGestionTache>();
            List<claAppGestionTache> lstParentReporté = new List<claAppGestionTache>();
            DateTime oDateReport;
            int intTacheCourante = -1;
            claAppGestionTache oOperationPrecedente = null;
            claAppGestionTache oOperationSuivante = null;
            // Declared outside the loop, so when the lag is zero or below, a predecessor keeps the
            // value set for the previous one.
            bool blnReporter = false;
            // A default DateTime equals MinValue, so an omitted limit becomes this task's current
            // start. No predecessor is then placed later than that start.
            if (p_DateLimite == DateTime.MinValue) //Si pas de date pour la date de report, prend date actuelle de la tache.
                p_DateLimite = this.Date_Debut_Tache;
            if (p_SensReport == -1)//Assure que le sens soit toujours compris entrer 0 et 1. 
                p_SensReport = 1;

            if (this.GammeReel == null)
                this.Recherche_Gamme_Reelle();

            for (int intCompteur = 0; intCompteur <= this.GammeReel.Count - 1; intCompteur++)
            {
                if (this.GammeReel[intCompteur].lngIdentifiant == this.Identifiant)
                {
                    intTacheCourante = intCompteur;
                    break;
                }
            }
            // Nothing is moved unless planning help mode is on or the caller forces it.
            if (!(this._oPlanning.SysRegistre.Mode_Aide_Planification || p_blnForcer))
            {
                return oTachesReportées;
            }
            if (intTacheCourante == -1)
                return oTachesReportées;

            // -- tri des sliens entrants par date de debut de tache decroissant
            GammeReel[intTacheCourante].Entrant.Sort(new Comparison<sNoeudReel>(f_TrieListeNoeudReelByDateRev));
            // creation  d'une liste de taches avec meme ressource et meme debut

            var lstTache = new Dictionary<string, List<sNoeudReel>>();

            // The processing order comes from DescendingComparerEntrant over the lag, duration and
            // id key. SortedDictionary.Add throws if that comparer reports two keys as equal.
            SortedDictionary<sNoeudTri, sNoeudReel> oDicoparTriDate = new SortedDictionary<sNoeudTri, sNoeudReel>(new DescendingComparerEntrant(this._oPlanning));

            foreach (sNoeudReel oNoeudRentrant in GammeReel[intTacheCourante].Entrant)
            {
                var oAux = new sNoeudTri();
                if (GammeReel[intTacheCourante].Durees.ContainsKey(oNoeudRentrant.lngIdentifiant))
                {
                    // The lag is taken from the current node's Durees; a missing entry is treated
                    // as zero for ordering.
                    oAux.Dureelien = GammeReel[intTacheCourante].Durees[oNoeudRentrant.lngIdentifiant];
                }
                else
                {
                    oAux.Dureelien = 0;
                }

                oAux.DureeTache = oNoeudRentrant.Tache.Duree_Tache;
                oAux.identifiant = oNoeudRentrant.lngIdentifiant;
                oDicoparTriDate.Add(oAux, oNoeudRentrant);
            }

            int intMinBalTec;

            // Predecessors are taken in the comparer's order, so earlier moves can influence later
            // ones through lstTache.
            foreach (sNoeudReel PNoeudReel in oDicoparTriDate.Values)
            {
                var oTacheCourante = PNoeudReel.Tache;
                if (PNoeudReel.lngIdentifiant != this.Identifiant)
                {
                    //Date de report de la tâche.
                    oDateReport = this.Date_Debut_Tache;
                    claAppHistorique oNouvHistoTache = new claAppHistorique();
                    // Predecessors already in the processed list are skipped, which keeps nested
                    // Reporter calls from handling the same task again.
                    if (p_lstDejaTraiter == null || !p_lstDejaTraiter.Contains(PNoeudReel.lngIdentifiant))
                    {
                        if (p_lstDejaTraiter == null)
                        {
                            // The list is created here and then passed to every Reporter call, so
                            // the ids added there stay visible to this loop.
                            p_lstDejaTraiter = new List<long>();
                            p_lstDejaTraiter.Add(this.Identifiant);
                        }
                        else
                        {
                            p_lstDejaTraiter.Add(this.Identifiant);
                        }
                        //Si conserve une date la plus lointaine on s'arrete à celle de avant la tâche précédente.
                        // ajout du test sur la calendrier pour eviter pb dans AddMinutes() ex: si la date = 08/02/2008 13:50:00 alors date - 10 min = 08/02 à 33:40:00 
                        var oOperationPrecedente2 = PNoeudReel.Tache;
                        int intTacheDansGamme;
                        // When another predecessor on the same resource was already handled, the
                        // target is capped at that task's start.
                        if (!lstTache.ContainsKey(oOperationPrecedente2.Code_Ressource))
                        {
                            lstTache.Add(oOperationPrecedente2.Code_Ressource, new List<sNoeudReel>());
                        }
                        else if (lstTache[oOperationPrecedente2.Code_Ressource].Count > 0)
                        {
                            intTacheDansGamme = lstTache[oOperationPrecedente2.Code_Ressource].Count - 1;
                            sNoeudReel PnoeudReelPrec = lstTache[oOperationPrecedente2.Code_Ressource][intTacheDansGamme];
                            var oTacheRessource = PnoeudReelPrec.Tache;
                            oDateReport = CalreVo.Kernel.DateTimeTools.GetMinDate(oDateReport, oTacheRessource.Date_Debut_Tache);

                        }

                        //Ajout de la tache dans l'historique***
                        oNouvHistoTache.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, oOperationPrecedente2.Enregistrement);
                        // A history entry that the planning history refuses is disposed, so no
                        // unregistered entry is left alive.
                        if (!this._oPlanning.Historique.Ajouter_Element(oNouvHistoTache))
                        {
                            oNouvHistoTache.Dispose();
                            oNouvHistoTache = null;
                        }

                        //Récupération des tâches suivante et precedente et calcul de leurs temps prevu a partir de celui ci.
                        oOperationPrecedente = oOperationPrecedente2.GetTacheSuivante();
                        // Without a lag entry, the lag-based trigger is off for this predecessor.
                        if (!GammeReel[intTacheCourante].Durees.ContainsKey(PNoeudReel.lngIdentifiant))
                        {
                            blnReporter = false;
                        }
                        else if (GammeReel[intTacheCourante].Durees[PNoeudReel.lngIdentifiant] > 0)
                        {
                            DateTime dateRecule0;
                            // calcule nombre de minute du calendrier pour determiner si repo et si date maj
                            dateRecule0 = this.Date_Debut_Tache;
                            // Moves back from this task's start by the positive lag. The calendar
                            // check below snaps the result to an earlier interval border when it
                            // falls in non-working time.
                            dateRecule0 = dateRecule0.AddMinutes(-GammeReel[intTacheCourante].Durees[PNoeudReel.lngIdentifiant]);
                            if (!this._oPlanning.Chrono.Calendrier_IsWorktime(dateRecule0, oOperationPrecedente2.GetCodeCalendrier()))
                            {
                                dateRecule0 = this._oPlanning.Chrono.Calendrier_GetPreviousIntervalBorder(dateRecule0, oOperationPrecedente2.GetCodeCalendrier());
                            }

                            // The trigger only fires when the caller allowed parent moves through
                            // p_blnReporterParent.
                            if ((this.Date_Debut_Tache > dateRecule0))
                            {
                                if (p_blnReporterParent)
                                {
                                    blnReporter = true;
                                }
                            }
                        }

                        // A move happens when it is forced, when the lag trigger fired, or when
                        // parent moves are allowed and the predecessor ends after this task
                        // starts.
                        if (p_blnForcer || blnReporter || (p_blnReporterParent && oOperationPrecedente2.Date_Fin_Tache > this.Date_Debut_Tache))
                        {
                            oDateReport = this.Date_Debut_Tache;
                            if (GammeReel[intTacheCourante].Durees.ContainsKey(PNoeudReel.lngIdentifiant))
                            {
                                if (GammeReel[intTacheCourante].Durees[PNoeudReel.lngIdentifiant] >= 0)
                                {
                                    // A non-negative lag is subtracted in plain minutes, then
                                    // snapped back to the previous working border of the
                                    // predecessor's calendar.
                                    oDateReport = oDateReport.AddMinutes(-GammeReel[intTacheCourante].Durees[PNoeudReel.lngIdentifiant]);
                                    if (!this._oPlanning.Chrono.Calendrier_IsWorktime(oDateReport, oOperationPrecedente2.GetCodeCalendrier()))
                                    {
                                        oDateReport = this._oPlanning.Chrono.Calendrier_GetPreviousIntervalBorder(oDateReport, oOperationPrecedente2.GetCodeCalendrier());
                                    }
                                }
                                else
                                {
                                    // A negative lag is negated into a positive calendar duration,
                                    // which pushes the target later than this task's start.
                                    oDateReport = this._oPlanning.Chrono.Calendrier_AddDuration(oDateReport, -GammeReel[intTacheCourante].Durees[PNoeudReel.lngIdentifiant], oOperationPrecedente2.GetCodeCalendrier());
                                }
                            }

                            //si la tache qui preceed fait partie de la ressource courante, on fait on reculer la date
                            if ((oOperationPrecedente2.Code_Ressource ?? "") == (this.Code_Ressource ?? ""))
                            {
                                // On the same resource the target steps back one more minute, so
                                // that the two tasks do not touch. Null resource codes compare as
                                // empty strings.
                                oDateReport = oDateReport.AddMinutes(-1);
                            }

                            //ne unjecte pas la tache si verouillée ou commence au plus tot, 
                            if (oTacheCourante.Verrouiller || oTacheCourante.Commencer)
                            {
                                if (oTacheCourante.Date_Fin_Tache >= oDateReport)
                                {
                                    return oTachesReportées;
                                }
                                break;
                            }

                            // Subtracts setup and run time on the predecessor's calendar to turn
                            // the target end into a target start. For example, a target of 09:29
                            // with 60 plus 15 minutes gives 08:14 when all of that time is working
                            // time.
                            oDateReport = this._oPlanning.Chrono.Calendrier_AddDuration(oDateReport, -(oTacheCourante.Duree_Passage_Prevue + oTacheCourante.Duree_Reglage_Prevue), oTacheCourante.GetCodeCalendrier());
                            // The start is capped at p_DateLimite, so a predecessor is never
                            // placed later than the limit.
                            if (oDateReport > p_DateLimite)
                                oDateReport = p_DateLimite;
                            switch (p_SensReport)
                            {
                                case 1:
                                    // report sur date sur duree
                                    if (!p_blnForcer && oTacheCourante.Date_Debut_Tache.CompareTo(oDateReport.AddMinutes(1)) <= 0)
                                    {
                                        continue;
                                    }
                                    else
                                    {
                                        // Mode 1 passes this task's end and start dates to
                                        // Reporter as extra bounds. The three mode calls differ in
                                        // the seventh and eighth boolean flags and in the date
                                        // bounds.
                                        lstParentReporté = oTacheCourante.Reporter(false, p_SensReport, eTypeReport.Date, oDateReport, true, p_blnForcer, false, true, p_lstDejaTraiter, Date_Fin_Tache, Date_Debut_Tache, true);
                                    }
                                    break;

                                case 0:
                                    //report sur date debut (AVANT)

                                    if (!p_blnForcer)
                                    {
                                        // Mode 0 skips the move only when both the end and the
                                        // start of the predecessor are already at or before the
                                        // target plus one minute.
                                        if (oTacheCourante.Date_Fin_Tache <= oDateReport.AddMinutes(1) && oTacheCourante.Date_Debut_Tache <= oDateReport.AddMinutes(1))
                                        {
                                            continue;
                                        }
                                    }
                                    lstParentReporté = oTacheCourante.Reporter(false, p_SensReport, eTypeReport.Date, oDateReport, true, p_blnForcer, true, true, p_lstDejaTraiter, new DateTime(), new DateTime(), true);
                                    break;

                                case 2:
                                    //report sur date debut	
                                    if (!p_blnForcer && oTacheCourante.Date_Debut_Tache.CompareTo(oDateReport.AddMinutes(1)) <= 0)
                                    {
                                        continue;
                                    }
                                    else
                                    {
                                        lstParentReporté = oTacheCourante.Reporter(false, p_SensReport, eTypeReport.Date, oDateReport, true, p_blnForcer, true, false, p_lstDejaTraiter, new DateTime(), new DateTime(), true);
                                    }
                                    break;

                            }

                            // A null result marks a failed nested move. The method then returns
                            // null, and the collected tasks are dropped.
                            if (lstParentReporté != null)
                            {
                                oTachesReportées.AddRange(lstParentReporté);
                            }
                            else // erreur
                            {
                                oTachesReportées = null;
                                break;
                            }

                            //Pour que le report de la tache étudiée ne soit pas modifié
                            int iCode = -1;
                            // After a valid move the predecessor is recorded, unless it is locked.
                            // Each same-resource task handled before it is then set to start one
                            // second before its new end, revalidated and saved.
                            if (oTacheCourante.Valider(ref iCode))
                            {
                                if (!oTacheCourante.Verrouiller)
                                {
                                    oTachesReportées.Add(oTacheCourante);
                                }
                                for (int i = lstTache[oTacheCourante.Code_Ressource].Count - 1; i >= 0; i--)
                                {
                                    sNoeudReel PnoeudReelPrec = lstTache[oTacheCourante.Code_Ressource][i];
                                    var oTacheRessource = PnoeudReelPrec.Tache;
                                    oTacheRessource.Date_Debut_Tache = oTacheCourante.Date_Fin_Tache.AddSeconds(-1);
                                    int iCode2 = -1;
                                    if (PnoeudReelPrec.Tache.Valider(ref iCode2))
                                    {
                                        PnoeudReelPrec.Tache.EnregistrerFull(true, true);
                                    }
                                }
                            }
                        }
                        // The predecessor is recorded under its resource whether or not it moved,
                        // so later same-resource predecessors are capped by it.
                        lstTache[oTacheCourante.Code_Ressource].Add(PNoeudReel);
                        //Récupération des tâches suivante et precedente et calcul de leurs temps prevu a partir de celui ci.
                        oOperationSuivante = oTacheCourante.GetTacheSuivante();
                        //Ajout de la tache dans l'historique***
                        claAppHistorique oHistoTachePrec = new claAppHistorique();
                        claAppHistorique oHistoTacheSuiv = new claAppHistorique();
                        if (oOperationPrecedente != null)
                        {
                            if (oOperationPrecedente.EstCharger)
                            {
                                oHistoTachePrec.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, oOperationPrecedente.Enregistrement);
                                if (!this._oPlanning.Historique.Ajouter_Element(oHistoTachePrec))
                                {
                                    oHistoTachePrec.Dispose();
                                    oHistoTachePrec = null;
                                }

                                // Setup and run times of the task read before the move are
                                // recalculated. It is saved and reported only if that changed it
                                // and validation passes.
                                oOperationPrecedente.Calcul_Temps_Reglage_Prevu(false);
                                oOperationPrecedente.Calcul_Temps_Passage_Prevue(false);
                                if (oOperationPrecedente.EstModifie)
                                {
                                    int iCode = -1;
                                    if (oOperationPrecedente.Valider(ref iCode))
                                    {
                                        oOperationPrecedente.EnregistrerFull(true, true);
                                        oTachesReportées.Add(oOperationPrecedente);
                                    }
                                }
                            }
                        }
                        if (oOperationSuivante != null)
                        {
                            if (oOperationSuivante.EstCharger)
                            {
                                oHistoTacheSuiv.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, oOperationSuivante.Enregistrement);
                                if (!this._oPlanning.Historique.Ajouter_Element(oHistoTacheSuiv))
                                {
                                    oHistoTacheSuiv.Dispose();
                                    oHistoTacheSuiv = null;
                                }

                                // Same recalculation, save and reporting for the task read after
                                // the move.
                                oOperationSuivante.Calcul_Temps_Reglage_Prevu(false);
                                oOperationSuivante.Calcul_Temps_Passage_Prevue(false);
                                if (oOperationSuivante.EstModifie)
                                {
                                    int iCode = -1;
                                    if (oOperationSuivante.Valider(ref iCode))
                                    {
                                        oOperationSuivante.EnregistrerFull(true, true);
                                        oTachesReportées.Add(oOperationSuivante);
                                    }
                                }
                            }
                        }

                        intMinBalTec = -1;
                        // The predecessor itself is validated and saved last, after its neighbours
                        // were recalculated.
                        if (oTacheCourante.Valider(ref intMinBalTec))
                        {
                            oTacheCourante.EnregistrerFull(true, true);
                        }
                    }
                }
            }
            // May list a task more than once when it was both moved and recalculated.
            return oTachesReportées;
        }

        #endregion Methode
    }
}
