using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing.Design;
using System.Linq;
using CalreVo.Kernel;
using CalreVo.Controls;

namespace ObvaLio
{
    public partial class claAppGestionTache : claAppGestionRoot, IDisposable
    {

        /// <summary>
        /// definir la plus tot des date possible de la tache en fonction de ces predecesseurs
        /// </summary>
        /// <returns></returns>
        public bool CalculerDateDebutAuPlusTot(sNoeudReel p_Noeud = null, List<sNoeudReel> p_Gamme = null)
        {
            DateTime dteDate;
            bool blnCalcul, blnModif;
            DateTime dteDatemax = DateTime.MinValue;
            blnModif = false;
            blnCalcul = false;
            // The real earliest start is captured before the loop, so the comparison at the end
            // only detects a change made by this call.
            DateTime? dteDebutMax = _dteDebutplusTotReelle;

            // When the routing is not loaded yet, it comes from the caller's list if one is given,
            // so a recursive pass shares one list instead of searching again for each task.
            if (GammeReel == null)
            {
                if (p_Gamme == null)
                    Recherche_Gamme_Reelle();
                else
                    _oListeGammeReelle = p_Gamme;
            }

            if (p_Noeud == null)
            {
                p_Noeud = f_getNoeudGammeReelle((int)Identifiant);
                // A task no longer in the real routing is skipped and reports no change.
                if (p_Noeud == null)
                {
                    //la tache n'est plus dans la gamme Reel les modifications ne sont plus à envisager
                    return false;
                }
            }

            blnCalcul = false;
            w_blnCalculInitDtePlusTot = true;
            // Only predecessors that have a task, a calendar code and a non-null earliest start
            // contribute to the latest-date search.
            foreach (sNoeudReel oNoeud in p_Noeud.Entrant)
            {
                if (oNoeud.Tache != null)
                {
                    string calCode = oNoeud.Tache?.GetCodeCalendrier();
                    if (!String.IsNullOrWhiteSpace(calCode))
                    {
                        if (oNoeud.Tache.Date_Debut_Au_plus_Tot_Reelle != claGlobalInfo.XGANTT_DATE_NULLE)
                        {
                            dteDate = oNoeud.Tache.Date_Debut_Au_plus_Tot_Reelle; //Plus Tard

                            //ajouter la duree de la tache predecesseur
                            dteDate = _oPlanning.Chrono.Calendrier_AddDuration(dteDate, oNoeud.Tache.Duree_Total_Planifie, calCode);

                            //ajouter la duree de l'ecart entre les deux si il ya un ecart
                            if (oNoeud.Durees.ContainsKey(Identifiant))
                            {
                                // A negative gap is counted in working time on the predecessor's
                                // calendar. A positive gap is added as raw clock minutes, even
                                // across non-working time. For example, 120 minutes after 17:00
                                // gives 19:00 even if the shop is closed; the check below then
                                // moves that date to the next working border.
                                if (oNoeud.Durees[Identifiant] < 0)
                                    dteDate = _oPlanning.Chrono.Calendrier_AddDuration(dteDate, oNoeud.Durees[Identifiant], oNoeud.Tache.GetCodeCalendrier());
                                else dteDate = dteDate.AddMinutes(oNoeud.Durees[Identifiant]);
                            }

                            //si on est en plein milieu de la periode de non travail, on va voir la fin de cette periode
                            if (!_oPlanning.Chrono.Calendrier_IsWorktime(dteDate, GetCodeCalendrier()))
                                dteDate = _oPlanning.Chrono.Calendrier_GetNextIntervalBorder(dteDate, GetCodeCalendrier());

                            //conserver la tache la plus tardive
                            if (!blnCalcul)
                            {
                                // The first contributing predecessor seeds the maximum. After
                                // that, the latest date wins.
                                dteDatemax = dteDate;
                                blnCalcul = true;
                            }
                            else dteDatemax = dteDatemax.GetMaxDate(dteDate);
                        }

                        //si la date trouvé est meilleure que la saisie, alors on la conserve
                        _dteDebutplusTotPredecesseurs = dteDatemax;

                        //réinitialiser la date plus tot calculé par les marqueurs
                        _dteDebutplusTotMarqueur = _oColGestionMarqueurs.GetDateDebutPlusTot();
                        // The stored marker column is cleared or written only when it differs, so
                        // setModified flips only on a real change.
                        if(_dteDebutplusTotMarqueur == claGlobalInfo.XGANTT_DATE_NULLE)
                        {
                            if (!Enregistrement.IsDATE_DEBUT_PLUS_TOT_MARQUEURSNull())
                            {
                                Enregistrement.SetDATE_DEBUT_PLUS_TOT_MARQUEURSNull();
                                setModified = true;
                            }
                        }
                        else if(Enregistrement.IsDATE_DEBUT_PLUS_TOT_MARQUEURSNull() || Enregistrement.DATE_DEBUT_PLUS_TOT_MARQUEURS != _dteDebutplusTotMarqueur.Value)
                        {
                            Enregistrement.DATE_DEBUT_PLUS_TOT_MARQUEURS = _dteDebutplusTotMarqueur.Value;
                            setModified = true;
                        }
                        //On prend la plus recente entre les saisies + contrainte gamme et les dates issues du precdesseurs
                        _dteDebutplusTotReelle = Date_Debut_Plus_Tot_Saisie.GetMaxDate(_dteDebutplusTotPredecesseurs.Value);
                        //On prend la plus recente entre les saisies + contrainte gamme et les dates issues des marqueurs
                        _dteDebutplusTotReelle = _dteDebutplusTotReelle.Value.GetMaxDate(_dteDebutplusTotMarqueur.Value);
                        // The combined date is moved forward to the next working border when it
                        // falls in non-working time on this task's calendar.
                        if (!_oPlanning.Chrono.Calendrier_IsWorktime(_dteDebutplusTotReelle.Value, GetCodeCalendrier()))
                            _dteDebutplusTotReelle = _oPlanning.Chrono.Calendrier_GetNextIntervalBorder(_dteDebutplusTotReelle.Value, GetCodeCalendrier());
                    }
                }
            }
            //aucune predecesseurs
            if (p_Noeud.Entrant.Count == 0)
            {
                // With no predecessors the loop never runs. The current real earliest start is
                // reported instead, or MinValue when none is set.
                dteDatemax = _dteDebutplusTotReelle == null ? DateTime.MinValue : _dteDebutplusTotReelle.Value;
            }
            // A comparison of nullable values, so a change from null to a date also counts as a
            // change.
            if (dteDebutMax != _dteDebutplusTotReelle)
            {
                Date_Debut_Plus_Tot_Calculee = dteDatemax;
                blnModif = true;
            }

            if (blnModif)
            {
                // Alerts are recomputed and a line and date modification is queued only when the
                // date changed.
                Calcul_Alertes(false);
                claModifTache oModif = new claModifTache((int)Identifiant);
                oModif.ModifLignes = true;
                oModif.ModifDates = true;
                _oPlanning.ColModifTache.Add(oModif);
            }
            return blnModif;
        }

        /// <summary>
        /// definir la plus tard des date possible de la tache en fonction de ces succesuers
        /// </summary>
        /// <returns></returns>
        public bool CalculerDateFinAuPlusTard(sNoeudReel p_Noeud = null, List<sNoeudReel> p_Gamme = null)
        {
            DateTime dteTmp;
            bool blnCalcul, blnModif;
            DateTime dteDatemin = default;
            DateTime dteDatetmp = default;
            blnModif = false;
            DateTime dteFinMin = Date_Fin_Au_Plus_Tard_Reelle;


            if (GammeReel == null)
            {
                if (p_Gamme == null)
                    Recherche_Gamme_Reelle();
                else
                    _oListeGammeReelle = p_Gamme;
            }

            if (p_Noeud == null)
            {
                p_Noeud = f_getNoeudGammeReelle((int)Identifiant);
                if (p_Noeud == null)
                {
                    //la tache n'est plus dans la gamme Reel les modifications ne sont plus à envisager
                    return false;
                }
            }
            blnCalcul = false;
            foreach (sNoeudReel oNoeud in p_Noeud.Sortant)
            {
                // Self-loops, missing tasks and successors without a latest finish are ignored.
                if (oNoeud.lngIdentifiant != Identifiant && oNoeud.Tache != null && oNoeud.Tache?.Date_Fin_Au_Plus_Tard_Reelle != claGlobalInfo.XGANTT_DATE_NULLE)
                {
                    dteTmp = oNoeud.Tache.Date_Fin_Plus_Tard; //Plus tard
                    // If the calendar subtraction throws, dteDatetmp keeps the value from the
                    // previous successor, or default on the first one.
                    try
                    {
                        //enlever la duree de la tache precedente
                        dteDatetmp = _oPlanning.Chrono.Calendrier_AddDuration(dteTmp, -oNoeud.Tache.Duree_Total_Planifie, oNoeud.Tache.GetCodeCalendrier());
                    }
                    catch
                    {
                    }
                    //enlever la duree de l'ecart entre les deux si il ya un ecart
                    if (oNoeud.Durees.ContainsKey(p_Noeud.lngIdentifiant))
                    {
                        //en db c'est une durée en jour, il faut la convertir en minute
                        if (oNoeud.Durees[p_Noeud.lngIdentifiant] >= 0)
                            dteDatetmp = dteDatetmp.AddMinutes(-oNoeud.Durees[p_Noeud.lngIdentifiant]);
                        else
                        {
                            dteDatetmp = _oPlanning.Chrono.Calendrier_AddDuration(dteDatetmp, -oNoeud.Durees[p_Noeud.lngIdentifiant], oNoeud.Tache.GetCodeCalendrier());
                            if (dteDatetmp > dteTmp)
                                dteDatetmp = dteTmp;
                        }
                    }

                    // When the successor's latest finish falls outside this task's working time,
                    // the result is moved back to the previous working border.
                    if (!_oPlanning.Chrono.Calendrier_IsWorktime(dteTmp, GetCodeCalendrier()))
                        dteDatetmp = _oPlanning.Chrono.Calendrier_GetPreviousIntervalBorder(dteDatetmp, GetCodeCalendrier());
                    //conserver la date la plus tôt
                    if (!blnCalcul)
                    {
                        dteDatemin = dteDatetmp;
                        blnCalcul = true;
                    }
                    else dteDatemin = dteDatemin.GetMinDate(dteDatetmp);
                }
            }

            // dteDatemin starts at default, which equals DateTime.MinValue, so this also catches
            // the case where no successor contributed a date. The entered latest finish is then
            // used instead.
            if (p_Noeud.Sortant.Count == 0 || dteDatemin == DateTime.MinValue)
            {
                dteDatemin = Date_Fin_Plus_Tard_Saisie; //Plus Tard
            }

            blnModif = false;
            // The baseline is the real latest finish. The successor cache is cleared before the
            // real date is recomputed, so the new calculated value is taken into account.
            if (dteFinMin != dteDatemin)
            {
                //si la date trouvé est meilleure que la saisie, alors on la conserve
                Date_Fin_Plus_Tard_Calculee = dteDatemin;
                _dteFinPlusTardSucesseurs = null;
                f_Calcul_Date_Plus_Tard_Reelle();
                blnModif = true;
            }
            if (blnModif)
            {
                Calcul_Alertes(false);
                claModifTache oModif = new claModifTache((int)Identifiant);
                oModif.ModifLignes = true;
                oModif.ModifDates = true;
                _oPlanning.ColModifTache.Add(oModif);
            }
            // This flag is set on every call that reaches here, whether or not a date changed.
            w_blnCalculInitDtePlusTart = true;
            return blnModif;
        }


        /// <summary>
        /// RECURSIVE Propaguer les dates en partant du début vers la fin
        /// Avec gestion du non déplacement du marqueur en option
        /// </summary>
        public bool PropagerContrainte_DateDebutAuPlusTot(ref List<sPropagation> p_ListDejaTraite, sNoeudReel p_Noeud = null, List<sNoeudReel> p_Gamme = null, DateTime? p_dteDebutPlusTot = null, bool p_blnForcer = false)
        {
            sPropagation oPropagation = new sPropagation();
            claModifTache oModif = null;
            List<long> oListModif = new List<long>();

            //déclarer les variables de travail
            DateTime dteDebutPlusTot = Date_Debut_Plus_Tot_Calculee;

            // MinValue stands for no incoming floor, so GetMaxDate below always has a value.
            if (p_dteDebutPlusTot == null)
                p_dteDebutPlusTot = DateTime.MinValue;

            //reloader le bon calcul du plus tot reel
            if (GammeReel == null)
            {
                if (p_Gamme == null)
                    Recherche_Gamme_Reelle();
                else
                    _oListeGammeReelle = p_Gamme;
            }

            if (p_Noeud == null)
            {
                p_Noeud = f_getNoeudGammeReelle((int)Identifiant);
                if (p_Noeud == null)
                {
                    //la tache n'est plus dans la gamme Reel les modifications ne sont plus à envisager
                    return false;
                }
            }
            //verifier que ce noeud est une seul fois dans la propagation, sinon on a une boucle infinie
            if (p_ListDejaTraite == null)
            {
                //a l'appel, il faut initier la collection
                p_ListDejaTraite = new List<sPropagation>();
            }
            else if (p_ListDejaTraite.Find(x => x.lngIdentifiant == Identifiant) != null)
            {
                return false;
            }

            // The cached dates are cleared before recomputing, so that
            // f_Calcul_Date_Plus_Tot_Reelle works from fresh predecessor and routing values rather
            // than values from an earlier pass.
            _dteDebutplusTotReelle = null;
            _dteDebutplusTotPredecesseurs = null;
            _dteDebutplusTotMarqueur = null;
            _dteDebutplusTotGamme = null;
            _dteDebutplusTotPredecesseurs = GetDateDebutPlusTot_Precedentes();
            // The incoming floor is applied only when some predecessor produced a real date. With
            // no predecessors, the MinValue result is left as it is.
            if (_dteDebutplusTotPredecesseurs > DateTime.MinValue)
                _dteDebutplusTotPredecesseurs = _dteDebutplusTotPredecesseurs.Value.GetMaxDate(p_dteDebutPlusTot.Value);
            _dteDebutplusTotGamme = GetDateContrainte(eTypeContrainte.Debut_Gamme, -1);

            f_Calcul_Date_Plus_Tot_Reelle();
            f_Calcul_Num_Alerte(true, false);
            

            //marquer une modif s'il faut
            if (dteDebutPlusTot != Date_Debut_Plus_Tot_Calculee)
            {
                oModif = new claModifTache((int)Identifiant);
                oModif.ModifAlerte = true;
                oModif.ModifDates = true;
                _oPlanning.ColModifTache.Add(oModif);
            }

            //rajouter la tache a la liste des boucles
            oPropagation = new sPropagation();
            oPropagation.lngIdentifiant = Identifiant;
            oPropagation.dteDebutPlusTot = Date_Debut_Au_plus_Tot_Reelle;
            oPropagation.dteFinPlusTard = Date_Fin_Au_Plus_Tard_Reelle;
            p_ListDejaTraite.Add(oPropagation);

            //on traite ensuite les succs
            foreach (sNoeudReel oNoeudSortant in p_Noeud.Sortant)
            {
                // Self-loops are skipped.
                if (oNoeudSortant.lngIdentifiant != Identifiant && oNoeudSortant.Tache != null)
                {
                    // A history entry is opened before the successor can change. When the history
                    // does not take the entry, the entry is disposed.
                    claAppHistorique oHistorique = new claAppHistorique();
                    oHistorique.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, oNoeudSortant.Tache.Enregistrement);
                    if (!_oPlanning.Historique.Ajouter_Element(oHistorique))
                    {
                        //pat d'historique à gérer pour cette modification, Dispose l'objet
                        oHistorique.Dispose();
                        oHistorique = null;
                    }
                    // A successor is recursed into only when its earliest start actually moved,
                    // unless p_blnForcer is set. Its own new real earliest start is passed down as
                    // the floor. It is saved only when Valider accepts it.
                    if (oNoeudSortant.Tache.CalculerDateDebutAuPlusTot(oNoeudSortant, GammeReel) || p_blnForcer)
                    {
                        oListModif.Add(oNoeudSortant.Tache.Identifiant);
                        oNoeudSortant.Tache.PropagerContrainte_DateDebutAuPlusTot(ref p_ListDejaTraite, oNoeudSortant, GammeReel, oNoeudSortant.Tache.Date_Debut_Au_plus_Tot_Reelle, p_blnForcer);
                        int val = -1;
                        if (oNoeudSortant.Tache.Valider(ref val))
                            oNoeudSortant.Tache.EnregistrerFull(true, true);
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// // Retourner la plus grande des date de debut au plus tot -2 -3
        /// </summary>
        /// <returns></returns>
        public DateTime GetDateDebutPlusTot_Precedentes()
        {
            // Returns MinValue when no predecessor has an earliest start, and the null date when
            // the task is not in the routing.
            DateTime dateResult = DateTime.MinValue;
            DateTime dateTmp = DateTime.MinValue;
            claAppGestionTache cache = null;

            if (GammeReel == null)
                Recherche_Gamme_Reelle();

            //recherche de la noeud de la tache en cours d'analyse
            sNoeudReel oNoeud = f_getNoeudGammeReelle((int)Identifiant);
            if (oNoeud == null)
                return claGlobalInfo.XGANTT_DATE_NULLE;

            //boucler sur les tâches prédecesseur réelle pour cacluler fin au plus tard
            foreach (long idenpre in getListeTachePrecedentes())
            {
                if (Factory(_oPlanning, idenpre, out cache, true))
                {
                    //prendre en compte que la tâche prédecesseur peut être dans la periode non travaillée, a ce stade le calcul sur la dériètre journée de cet prédecesseur pose problème, il faut egalement rechercher une autre date sur le jour suivant de démarrage du prédecesseur
                    if (cache.Date_Debut_Au_plus_Tot_Reelle > claGlobalInfo.XGANTT_DATE_NULLE)
                    {
                        //retrancher la duree de la tache
                        if (oNoeud.Durees.ContainsKey(cache.Identifiant))
                        {
                            //prendre en compte la durée de l'ecart (toujours en jour type de gamme en TEXT stocké en db, floatté a l'ovverture)
                            if (oNoeud.Durees[cache.Identifiant] >= 0)
                            {
                                //conversion pour eviter le passage en périodes non travaillés
                                dateTmp = _oPlanning.Chrono.Calendrier_AddDuration(cache.Date_Debut_Plus_Tot, cache.Duree_Total_Planifie, cache.GetCodeCalendrier()).AddMinutes((long)oNoeud.Durees[cache.Identifiant]);
                            }
                            else
                            {
                                dateTmp = _oPlanning.Chrono.Calendrier_AddDuration(cache.Date_Debut_Plus_Tot, (long)oNoeud.Durees[cache.Identifiant] + (long)cache.Duree_Total_Planifie, cache.GetCodeCalendrier());
                            }
                        }
                        else
                        {
                            dateTmp = _oPlanning.Chrono.Calendrier_AddDuration(cache.Date_Debut_Plus_Tot, cache.Duree_Total_Planifie, cache.GetCodeCalendrier());
                        }

                        //si diff de gamme 
                        //conserver la tache la plus grande

                        dateResult = dateTmp.GetMaxDate(dateResult);

                    }
                }
            }

            return dateResult;
        }

        /// <summary>
        /// retourner la plus petite des date et debut date de fin plus tard
        /// </summary>
        /// <returns></returns>
        public DateTime GetDateFinPlusTard_Suivantes()
        {
            // Starts at MaxValue so that GetMinDate keeps the earliest successor-derived date.
            DateTime dateResult = DateTime.MaxValue;
            DateTime dateTmp = DateTime.MaxValue;
            claAppGestionTache cache = null;

            if (GammeReel == null)
                Recherche_Gamme_Reelle();

            //recherche de la noeud de la tache en cours d'analyse
            sNoeudReel oNoeud = f_getNoeudGammeReelle((int)Identifiant);
            if (oNoeud == null)
                return claGlobalInfo.XGANTT_DATE_NULLE;

            List<long> idenpres = getListeTacheSuivantes();
            if (idenpres.Count > 0)
            {
                //boucler sur les tâches prédecesseur réelle pour cacluler fin au plus tard
                foreach (long idenpre in idenpres)
                {
                    if (Factory(_oPlanning, idenpre, out cache, true))
                    {
                        //si la tache suivante a une date de fin au plus tot qui
                        //ne dépend pas de cette tache la date sera anterieur ou égale à sa date plus tard
                        //cette condition devient forcément egale lors de la prochaine interration car une tache ne peux pas avoir
                        //une date au plus tard inferieur à sa date au plus tot
                        if (cache.Date_Fin_Plus_Tard > claGlobalInfo.XGANTT_DATE_NULLE)
                        {
                            if (oNoeud.Durees.ContainsKey(cache.Identifiant))
                            {
                                // With a zero gap, only the successor's duration is removed, in
                                // the successor's working time.
                                if (oNoeud.Durees[cache.Identifiant] == 0)
                                {
                                    dateTmp = _oPlanning.Chrono.Calendrier_AddDuration(cache.Date_Fin_Plus_Tard, -cache.Duree_Total_Planifie, cache.GetCodeCalendrier());
                                }
                                else if (oNoeud.Durees[cache.Identifiant] >= 0)
                                {
                                    dateTmp = _oPlanning.Chrono.Calendrier_AddDuration(cache.Date_Fin_Plus_Tard, -cache.Duree_Total_Planifie, cache.GetCodeCalendrier());
                                    if (oNoeud.Durees[cache.Identifiant] > 0)
                                        dateTmp = dateTmp.AddMinutes(-oNoeud.Durees[cache.Identifiant]);
                                }
                                else
                                {
                                    //pour decompter les jours depuis le calendrier de declenchement des durées sur poste ouvré
                                    dateTmp = _oPlanning.Chrono.Calendrier_AddDuration(cache.Date_Fin_Plus_Tard, -(oNoeud.Durees[cache.Identifiant] + cache.Duree_Total_Planifie), cache.GetCodeCalendrier());
                                }
                            }
                            else
                            {
                                dateTmp = _oPlanning.Chrono.Calendrier_AddDuration(cache.Date_Fin_Plus_Tard, -cache.Duree_Total_Planifie, cache.GetCodeCalendrier());
                            }

                            dateResult = dateTmp.GetMinDate(dateResult);
                        }
                    }
                }

                // MaxValue means that no successor had a usable latest finish, so the null date is
                // returned instead.
                if (dateResult == DateTime.MaxValue) dateResult = claGlobalInfo.XGANTT_DATE_NULLE;
            }
            else
            {
                //La tâche n'a aucun successeurs, pas de contraintes calculable à ce stade
                dateResult = claGlobalInfo.XGANTT_DATE_NULLE;
            }

            return dateResult;
        }



        /// <summary>
        /// RECURSIVE Propaguer les dates en partant de la fin vers le début
        /// Avec gestion du non déplacement du marqueur en option
        /// </summary>
        public bool PropagerContrainte_DateFinAuPlusTard(ref List<sPropagation> p_ListDejaTraite, sNoeudReel p_Noeud = null, List<sNoeudReel> p_Gamme = null, DateTime? p_dteFinPlusTard = null, bool p_blnForcer = false)
        {
            sPropagation oPropagation = new sPropagation();
            claModifTache oModif = null;
            List<long> oListModif = new List<long>();

            //déclarer les variables de travail
            DateTime dteFinPlusTard = Date_Fin_Plus_Tard_Calculee; 

            //reloader le bon calcul du plus tard reel
            if (GammeReel == null)
            {
                if (p_Gamme == null)
                    Recherche_Gamme_Reelle();
                else
                    _oListeGammeReelle = p_Gamme;
            }

            if (p_Noeud == null)
            {
                p_Noeud = f_getNoeudGammeReelle((int)Identifiant);
                if (p_Noeud == null)
                {
                    //la tache n'est plus dans la gamme Reel les modifications ne sont plus à envisager
                    return false;
                }
            }
            //verifier que ce noeud est une seul fois dans la propagation, sinon on a une boucle infinie
            if (p_ListDejaTraite == null)
            {
                //a l'appel, il faut initier la collection
                p_ListDejaTraite = new List<sPropagation>();
            }
            else if (p_ListDejaTraite.Find(x => x.lngIdentifiant == Identifiant) != null)
            {
                return false;
            }

            //marquer une modif s'il faut
            if (dteFinPlusTard != Date_Fin_Plus_Tard_Calculee)
            {
                oModif = new claModifTache((int)Identifiant);
                oModif.ModifAlerte = true;
                oModif.ModifDates = true;
                _oPlanning.ColModifTache.Add(oModif);
            }

            foreach (sPropagation oProp in p_ListDejaTraite)
            {
                foreach (sNoeudReel oNoeud in p_Noeud.Sortant)
                {
                    // For every already processed task that is a successor of this node, the
                    // latest finish is rebuilt from the finish recorded in the guard list. Later
                    // matches overwrite earlier ones, so the last match in list order wins, not
                    // the minimum. For example, a recorded finish of 17:00 with a gap of 30 and a
                    // duration of 60 gives 15:30.
                    if (oNoeud.lngIdentifiant == oProp.lngIdentifiant)
                    {
                        //conversion pour eviter le passage en périodes non travaillés
                        //retrancher la duree de la tache
                        if (p_Noeud.Durees.ContainsKey(oProp.lngIdentifiant))
                        {
                            //prendre en compte la durée de l'ecart, (toujours en jour type de gamme en TEXT stocké en db, floatté a l'ovverture)
                            if (p_Noeud.Durees[oProp.lngIdentifiant] > 0)
                            {
                                Date_Fin_Plus_Tard_Calculee = oProp.dteFinPlusTard.AddMinutes(-p_Noeud.Durees[oProp.lngIdentifiant] - oNoeud.Tache.Duree_Total_Planifie);
                            }
                            else
                            {
                                Date_Fin_Plus_Tard_Calculee = _oPlanning.Chrono.Calendrier_AddDuration(oProp.dteFinPlusTard, -(p_Noeud.Durees[oProp.lngIdentifiant] + oNoeud.Tache.Duree_Total_Planifie), oNoeud.Tache.GetCodeCalendrier());
                                if (oProp.dteFinPlusTard < Date_Fin_Plus_Tard_Calculee)
                                    Date_Fin_Plus_Tard_Calculee = oProp.dteFinPlusTard;
                            }
                        }
                        else
                        {
                            Date_Fin_Plus_Tard_Calculee = oProp.dteFinPlusTard.AddMinutes(-oNoeud.Tache.Duree_Total_Planifie);
                        }
                    }
                }
            }
            // The cached dates are cleared before recomputing. The successor minimum is capped by
            // the incoming latest finish only when one is given and the minimum is a real date
            // below MaxValue.
            _dteFinPlusTardSucesseurs = null;
            _dteFinPlusTardReelle = null;
            _dteFinPlusTardGamme = null;
            _dteFinPlusTardSucesseurs = GetDateFinPlusTard_Suivantes();
            if (_dteFinPlusTardSucesseurs != null)
            {
                if (_dteFinPlusTardSucesseurs < DateTime.MaxValue)
                {
                    if (p_dteFinPlusTard != null)
                        _dteFinPlusTardSucesseurs = _dteFinPlusTardSucesseurs.Value.GetMinDate(p_dteFinPlusTard.Value);
                }
            }

            f_Calcul_Date_Plus_Tard_Reelle();
            _dteFinPlusTardGamme = GetDateContrainte(eTypeContrainte.Fin_Gamme, -1);
            //marquer les alertes
            f_Calcul_Num_Alerte(true, false);
            //rajouter la tache à la liste des propagation déjà traité
            oPropagation = new sPropagation();
            oPropagation.lngIdentifiant = Identifiant;
            oPropagation.dteDebutPlusTot = Date_Debut_Au_plus_Tot_Reelle;
            oPropagation.dteFinPlusTard = Date_Fin_Au_Plus_Tard_Reelle;
            p_ListDejaTraite.Add(oPropagation);


            //propager la modif sur les tâches predecesseurs
            foreach (sNoeudReel oNoeudEntrant in p_Noeud.Entrant)
            {
                if (oNoeudEntrant.Tache == null)
                    continue;
                claAppHistorique oHistorique = new claAppHistorique();
                oHistorique.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, oNoeudEntrant.Tache.Enregistrement);
                if (!_oPlanning.Historique.Ajouter_Element(oHistorique))
                {
                    //pat d'historique à gérer pour cette modification, Dispose l'objet
                    oHistorique.Dispose();
                    oHistorique = null;
                }
                // A predecessor is recomputed a second time after the recursive call, so that it
                // reflects dates moved by the propagation below before it is validated and saved.
                if (oNoeudEntrant.Tache.CalculerDateFinAuPlusTard(oNoeudEntrant, GammeReel) || p_blnForcer)
                {
                    oListModif.Add(oNoeudEntrant.Tache.Identifiant);
                    oNoeudEntrant.Tache.PropagerContrainte_DateFinAuPlusTard(ref p_ListDejaTraite, oNoeudEntrant, GammeReel, oNoeudEntrant.Tache.Date_Fin_Plus_Tard, p_blnForcer);
                    oNoeudEntrant.Tache.CalculerDateFinAuPlusTard(oNoeudEntrant, GammeReel);
                    int val = -1;
                    if (oNoeudEntrant.Tache.Valider(ref val))
                        oNoeudEntrant.Tache.EnregistrerFull(true, true);
                    Calcul_Alertes(false);
                }
            }
            //on traite ensuite les succs  notamment pour les alertes
            foreach (sNoeudReel oNoeudSort in p_Noeud.Sortant)
            {
                // Only successors whose id was collected in the predecessor loop above are
                // propagated again. The guard list still stops any of them that were already
                // processed.
                if (oListModif.Contains(oNoeudSort.lngIdentifiant))
                {
                    oNoeudSort.Tache.PropagerContrainte_DateFinAuPlusTard(ref p_ListDejaTraite, oNoeudSort, GammeReel, oNoeudSort.Tache.Date_Fin_Plus_Tard, p_blnForcer);
                }
            }
            return true;
        }

        /// <summary>
        /// Propager les fins plus tard à toute les tâches de la gamme apartir de la date de fin de la gamme
        /// </summary>
        protected internal void PropagerContrainte_DateFinAuPlusTardGamme()
        {

            //reloader le bon calcul du plus tard reel
            if (GammeReel == null)
            {
                Recherche_Gamme_Reelle();
            }

            _dteFinPlusTardGamme = f_getDateFinPlusTardGamme();

            // The routing latest finish is pushed to every node of the routing, including this
            // task itself.
            foreach (sNoeudReel oNoeudEntrant in _oListeGammeReelle)
            {
                oNoeudEntrant.Tache.Reinitialise_DateFinAuPlusTardGamme(_dteFinPlusTardGamme.Value);
            }
        }

        /// <summary>
        /// Propager le crocheage au plus tot
        /// </summary>
        protected internal void PropagerContrainte_DateDebutAuPlusTotGamme()
        {
            //reloader le bon calcul du plus tard reel
            if (GammeReel == null)
            {
                Recherche_Gamme_Reelle();
            }

            _dteDebutplusTotGamme = f_getDateDebutPlusTotGamme(null);

            // The routing earliest start is pushed to every node of the routing, including this
            // task itself.
            foreach (sNoeudReel oNoeudEntrant in _oListeGammeReelle)
            {
                oNoeudEntrant.Tache.Reinitialise_DateDebutAuPlusTotGamme(_dteDebutplusTotGamme.Value);
            }
        }

        /// <summary>
        /// Définie la contrainte gamme comme étant la dernier date de la gamme
        /// </summary>
        /// <param name="p_dteFinGamme"></param>
        protected internal void Reinitialise_DateFinAuPlusTardGamme(DateTime p_dteFinGamme)
        {
            _dteFinPlusTardGamme = p_dteFinGamme;
        }

        /// <summary>
        /// Définie la contrainte gamme comme étant la première date de la gamme
        /// </summary>
        /// <param name="p_dteDebutGamme"></param>
        protected internal void Reinitialise_DateDebutAuPlusTotGamme(DateTime p_dteDebutGamme)
        {
            _dteDebutplusTotGamme = p_dteDebutGamme;
        }

        /// <summary>
        /// Collecter les alertes
        /// </summary>
        /// <returns></returns>
        public bool SetAlerte_Marqueurs()
        {
            if (_oColGestionMarqueurs.SetAlerte_Marqueurs(true))
                return true;

            return false;
        }

        /// <summary>
        /// Collecter les alertes
        /// </summary>
        /// <returns></returns>
        public bool SetAlerte()
        {
            claModifTache oModif;
            bool blnModif = false;
            // Both alert kinds are always evaluated; there is no short-circuit between them.
            if (f_SetAlerte_Temporelles())
                blnModif = true;
            if (SetAlerte_Marqueurs())
                blnModif = true;

            if (blnModif)
            {
                oModif = new claModifTache((int)Identifiant);
                oModif.ModifAlerte = true;
                _oPlanning.ColModifTache.Add(oModif);
            }
            return blnModif;
        }

        #region Verification de dates saisies par le formulaire Structure
        public claAppGestionTacheElementTechnique claAppGestionTacheElementTechnique { get => null; set { } }
        #region IDisposable membres
        /// <summary>
        /// destructor of the class
        /// </summary>
        ~claAppGestionTache()
        {
            return;
        }
        #endregion

        #endregion
    }
}
