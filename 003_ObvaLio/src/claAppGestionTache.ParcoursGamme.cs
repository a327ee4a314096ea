using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using ClosedXML.Excel;

using CalreVo.Kernel;



namespace ObvaLio
{
    public partial class claAppGestionTache : claAppGestionRoot, IDisposable
    {
        /// <summary>
        /// Supprimer cette tâche et les informations associées de la base de données.
        /// </summary>
        /// <returns>True si la suppression a réussi</returns>
        private bool f_supprimerTache()
        {
            try
            {
                if (_blnCharger)
                {
                    // Eviter plusieurs suppressions en mm temps
                    if (w_blnSuppressionEnCours)
                    {
                        // Suppression en cours
                        return true;
                    }
                    // Raised before any work; the finally block always lowers it, so a nested call
                    // during this deletion reports success without doing anything.
                    w_blnSuppressionEnCours = true;

                    // Both link lists are refreshed first so the loops below work on the links
                    // currently in the dataset.
                    Actualise_LiensEntrants();
                    Actualise_LiensSortants();

                    string l_strFiltre;

                    List<claAppGestionLien> l_colLiens;
                    l_colLiens = LiensSortants(false);
                    for (int index = l_colLiens.Count - 1; index >= 0; index += -1)
                    {
                        claAppGestionLien oLien = l_colLiens[index];
                        if (oLien.EstCharger)
                        {
                            // The history entry is built before the link is deleted, while its
                            // record can still be read.
                            claAppHistorique oAppHistorique = new claAppHistorique();
                            oAppHistorique.Initialiser(ObvaLio.eTypeActionModification.Suppression, ObvaLio.eTypeElementModification.Lien, oLien.Enregistrement);
                            _oPlanning.Historique.Ajouter_Element(oAppHistorique);
                            // The destination id is kept beforehand for the same reason: after
                            // Supprimer the link is not read again.
                            var l_lngIdTacheDest = oLien.Identifiant_Destination;

                            oLien.Supprimer();
                            int intRetour = -1;
                            oLien.Valider(ref intRetour);
                            oLien.Enregistrer(false);

                                // le plan doit être recalculé
                                claAppGestionTache l_oTacheDest = null;
                                if (Factory(_oPlanning, l_lngIdTacheDest, out l_oTacheDest))
                                {
                                    // The destination task drops the deleted link from its
                                    // incoming list; a destination that Factory cannot provide is
                                    // skipped.
                                    l_oTacheDest.Actualise_LiensEntrants();
                            }

                        }
                    }
                    l_colLiens = LiensEntrants(false);
                    for (int index = l_colLiens.Count - 1; index >= 0; index += -1)
                    {
                        claAppGestionLien oLien = l_colLiens[index];
                        if (oLien.EstCharger)
                        {
                            claAppHistorique oAppHistorique = new claAppHistorique();
                            oAppHistorique.Initialiser(ObvaLio.eTypeActionModification.Suppression, ObvaLio.eTypeElementModification.Lien, oLien.Enregistrement);
                            _oPlanning.Historique.Ajouter_Element(oAppHistorique);
                            var l_lngIdTacheOrg = oLien.Identifiant_Source;
                            oLien.Supprimer();
                            int intRetour = -1;
                            oLien.Valider(ref intRetour);
                            oLien.Enregistrer(false);

                                // le plan doit être recalculé
                                claAppGestionTache TacheOrg = null;
                                if (Factory(_oPlanning, l_lngIdTacheOrg, out TacheOrg))
                                {
                                    // Mirror step: the source task drops the deleted link from its
                                    // outgoing list.
                                    TacheOrg.Actualise_LiensSortants();
                            }

                        }
                    }

                    // Technical elements of this task; only current rows are taken, so rows
                    // already deleted are not logged again.
                    l_strFiltre = "";
                    AddFiltreEgale(this._oPlanning.dsTache.TACHE_ELEMENT_TECHNIQUE.ID_TACHEColumn, ref l_strFiltre, this.Enregistrement.ID_TACHE);
                    foreach (dsTache.TACHE_ELEMENT_TECHNIQUERow drow in _oPlanning.dsTache.TACHE_ELEMENT_TECHNIQUE.Select(l_strFiltre, "", System.Data.DataViewRowState.CurrentRows))
                    {
                        claAppHistorique oAppHistorique = new claAppHistorique();
                        oAppHistorique.Initialiser(ObvaLio.eTypeActionModification.Suppression, ObvaLio.eTypeElementModification.ElementTechnique, drow);
                        // When the history does not accept the entry it is disposed; the row is
                        // deleted in both cases.
                        if (!_oPlanning.Historique.Ajouter_Element(oAppHistorique))
                        {
                            oAppHistorique.Dispose();
                            oAppHistorique = null;
                        }
                        drow.Delete();
                    }

                    // supprimé la tâche dans la gamme si besoin
                    List<sNoeudReel> l_oListeGammeReelle;
                    // This task's node leaves the list returned by GammeReel, then every reference
                    // to it in the other nodes' Entrant, Sortant and Durees, all keyed by this
                    // task's id.
                    l_oListeGammeReelle = GammeReel;
                    int gammeIdx = l_oListeGammeReelle.FindIndex(x => x.lngIdentifiant == this.Identifiant);
                    if (gammeIdx >= 0)
                    {
                        l_oListeGammeReelle.RemoveAt(gammeIdx);
                    }
                    foreach (sNoeudReel noeud in l_oListeGammeReelle)
                    {
                        sNoeudReel n1 = noeud.Entrant.Find(x => x.lngIdentifiant == this.Identifiant);
                        if (n1 != null)
                        {
                            var tId = n1.lngIdentifiant;
                            noeud.Entrant.Remove(n1);
                            noeud.Durees.Remove(tId);
                        }
                        n1 = noeud.Sortant.Find(x => x.lngIdentifiant == this.Identifiant);
                        if (n1 != null)
                        {
                            var tId = n1.lngIdentifiant;
                            noeud.Sortant.Remove(n1);
                            noeud.Durees.Remove(tId);
                        }
                    }

                    // Dependent collections are saved while the task row still exists, before it
                    // is deleted below.
                    this.ColGestionMarqueurs.Enregistrer();
                    this._oTacheAlertes.Enregistrer();
                    this._oTacheMemos.Enregistrer();
                    this._oTacheMemos.Enregistrer();
                    this._oTacheInformations.Enregistrer();
                    this._ocolGestionBesoins.Enregistrer();

                    _oPlanning.Collection_Taches.Remove(this.Identifiant);

                    // ***** Ajoute dans l'historique de l'ERP la suppression de la tâche ******
                    f_Ajoute_Action_Tache_Supprime();

                    // Deleted only after the ERP action above has read the task's identifiers and
                    // label.
                    this.Enregistrement.Delete();


                    // Resetting the state leaves the object unloaded, so a later call takes the
                    // false branch.
                    _rowDetail = null;
                    _blnCharger = false;
                    _blnEdition = false;
                    _blnASupprimer = false;
                }
                else
                {
                    // A task that is not loaded cannot be deleted.
                    return false;
                }
                return true;
            }
            catch
            {
                // Any exception gives false; the finally block still clears the guard.
                return false;
            }
            finally
            {
                w_blnSuppressionEnCours = false;
            }
        }

        /// <summary>
        /// Renvoie le libellé de l'entité recherchée.
        /// </summary>
        /// <param name="p_intNumEntite">Numéro de l'entité recherchée</param>
        /// <returns>Le libellé de l'entité recherchée</returns>
        private string f_getLibelleEntite(int p_intNumEntite)
        {
            string l_strValue;
            l_strValue = string.Empty;

            string l_strCode = Enregistrement.get_COD_ENTITE(p_intNumEntite);
            // A blank code means no entity at this number, and the empty string is returned. The
            // number is cast to short for the lookup key, so it must fit that range.
            if (l_strCode.Trim().Length > 0)
            {
                dsEntite.ENTITERow l_oRowEntite;
                l_oRowEntite = _oPlanning.dsEntite.ENTITE.FindByNUM_ENTITECOD_ENTITE((short)p_intNumEntite, l_strCode);
                if (l_oRowEntite != null)
                {
                    l_strValue = l_oRowEntite.LIB_ENTITE;
                }
            }

            return l_strValue;
        }

        /// <summary>
        /// Renvoie le libellé de l'élément technique recherché.
        /// </summary>
        /// <param name="p_intNumElement">Numéro de l'élément technique recherché</param>
        /// <returns>Le libellé de l'élément technique recherché</returns>
        private string f_getLibelleElement_Technique(int p_intNumElement)
        {
            string l_strValue;
            l_strValue = string.Empty;

            string l_strCode = Enregistrement.get_COD_ELEMENT_TECHNIQUE(p_intNumElement);
            // Same rules as for entities: a blank code or an unknown element gives the empty
            // string.
            if (l_strCode.Trim().Length > 0)
            {
                dsElementTechnique.ELEMENT_TECHNIQUERow l_oRowElement_Technique;
                l_oRowElement_Technique = _oPlanning.dsElementTechnique.ELEMENT_TECHNIQUE.FindByNUM_ELEMENT_TECHNIQUECOD_ELEMENT_TECHNIQUE((short)p_intNumElement, l_strCode);
                if (l_oRowElement_Technique != null)
                {
                    l_strValue = l_oRowElement_Technique.LIB_ELEMENT_TECHNIQUE;
                }
            }

            return l_strValue;
        }

        /// <summary>
        /// Renvoie le valeur de l'zone configurable demandée de l'entité passée en paramètre.
        /// </summary>
        /// <param name="p_intNumZone">Numéro de la zone configurable recherché</param>
        /// <param name="p_intNumEntite">Numéro de l'entité recherché</param>
        /// <returns>La valeur de l'élément demandée</returns>
        private string f_getZoneConfigurableEntite(int p_intNumZone, int p_intNumEntite)
        {
            string l_strValue;
            l_strValue = string.Empty;

            string l_strCode = Enregistrement.get_COD_ENTITE(p_intNumEntite);
            // Same rules as for the entity label; the zone number is passed as is to
            // get_DONNEE_PARAM.
            if (l_strCode.Trim().Length > 0)
            {
                dsEntite.ENTITERow l_oRowEntite;
                l_oRowEntite = _oPlanning.dsEntite.ENTITE.FindByNUM_ENTITECOD_ENTITE((short)p_intNumEntite, l_strCode);
                if (l_oRowEntite != null)
                {
                    l_strValue = l_oRowEntite.get_DONNEE_PARAM(p_intNumZone);
                }
            }

            return l_strValue;
        }

        /// <summary>
        /// Controle si une tâche non verrouillée et non commencé est au même moment que la tâche à commencer ou verrouiller.
        /// </summary>
        /// <returns>True si il existe une tâche où il n'est pas possible d'effectuer l'action.</returns>
        private bool f_Controle_Tache_Verrouillees()
        {
            string l_FiltreTaches = string.Empty;

            // Si l'utilisateur est affecté à une ressource, ils ne sont pas rappatriés les tâches autre que les tâches de sa ressource
            if (_oclaGestionRessource.EstCharger)
            {
                // Overlap test against other locked tasks on the same resource with the same
                // A_Planifier value: the other task starts inside this one, ends inside it, or
                // covers it entirely. Example: this task 08:00–12:00 clashes with 10:00–14:00
                // (start inside). Comparisons are strict, so a task ending at 08:00 or starting at
                // 12:00 only touches it and is not a clash. Placeholder {8} sits first in the text
                // but is the last argument.
                l_FiltreTaches = string.Format("FLAG_TACHE_VERROUILLEE AND  FLAG_TACHE_A_PLANIFIER = {8} AND ID_TACHE <> {0} AND COD_RESSOURCE = {1} AND " +
                                           " (( Date_Debut_Tache > {2} AND Date_Debut_Tache < {3} ) OR ( DATE_FIN_TACHE > {4} AND DATE_FIN_TACHE < {5} ) OR ( Date_Debut_Tache < {6} AND DATE_FIN_TACHE > {7} ))",
                                           Identifiant, SqlTools.PrepareString(Code_Ressource), SqlTools.PrepareDateTime(Date_Debut_Tache), SqlTools.PrepareDateTime(Date_Fin_Tache),
                                           SqlTools.PrepareDateTime(Date_Debut_Tache), SqlTools.PrepareDateTime(Date_Fin_Tache), SqlTools.PrepareDateTime(Date_Debut_Tache),
                                           SqlTools.PrepareDateTime(Date_Fin_Tache), A_Planifier
                                          );

                dsTache.TACHERow[] l_oTacheRows = (dsTache.TACHERow[])_oPlanning.dsTache.TACHE.Select(l_FiltreTaches, "Date_Debut_Tache", DataViewRowState.CurrentRows);

                // Only the existence of a match matters; the sort order has no effect on the
                // result.
                if (l_oTacheRows.Length > 0)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0994", "Il n'est pas possible de verrouiller cette tâche, car une autre tâche est elle aussi verrouillée à la même position.");
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return true;
                }
            }

            // tache d'une gamme
            Recherche_Gamme_Reelle();
            sNoeudReel noeudOrg = null;
            sNoeudReel gammeCurrent = null;
            // Both walks start from this task's node in the gamme refreshed just above. The
            // descending check only runs when the ascending one finds nothing, and either conflict
            // shows the same message.
            if ((f_Controle_Tache_Commencee_Gamme_Sur_Verrouillage_Montant(noeudOrg) || f_Controle_Tache_Commencee_Gamme_Sur_Verrouillage_Descendant(gammeCurrent)))
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1237", "Il n'est pas possible de verrouiller cette tâche, car une tâche commencée ou verrouillée sur la gamme l'en empêche.");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return true;
            }

            return false;
        }


        /// <summary>
        /// Controle si une tâche, sur la gamme, commencée est avant la date de fin de la tâche organisatrice, si non cela veut dire que la tâche commencée est sur la même selection.
        /// </summary>
        /// <param name="p_DateRef">Date de fin de la tâche parent</param>
        /// <param name="p_noeudOrg">Noeud de la tâche organisatrice</param>
        /// <returns>True si il existe une tâche où il n'est pas possible d'effectuer l'action.</returns>
        private bool f_Controle_Tache_Commencee_Gamme_Sur_Verrouillage_Montant(sNoeudReel p_noeudOrg = default(sNoeudReel), DateTime p_DateRef = default(DateTime))
        {

            sNoeudReel noeudCurrent = null;
            bool EstVerrouillee = false;

            // A null node marks the top-level call: the search starts from this task's node in
            // _oListeGammeReelle, filled by Recherche_Gamme_Reelle.
            if (p_noeudOrg == null)
            {
                foreach (sNoeudReel noeud in _oListeGammeReelle)
                {
                    if (noeud.lngIdentifiant == this.Identifiant)
                    {
                        noeudCurrent = noeud;
                        break;
                    }
                }
            }
            else
            {
                noeudCurrent = p_noeudOrg;
            }


            if (noeudCurrent == null)
            {
                // A task absent from the gamme has no chain to clash with.
                return false;
            }
            DateTime dtTmpOrg;
            DateTime dtTmpCurrent;
            // si la date de référence n'a pas été passée, on prend la date de début
            if (p_DateRef == DateTime.MinValue)
            {
                dtTmpOrg = this.Date_Debut_Tache;
            }
            else
            {
                dtTmpOrg = p_DateRef;
            }


            // At the top level the reference is this task's own start, which is the latest end
            // allowed for its predecessors. Deeper down, the reference is the latest end of the
            // node being visited, so its planned duration is taken off on its calendar to get its
            // latest start. Example: a latest end of 12:00 with 2 h planned gives 10:00, if the
            // calendar has those hours open.
            if (p_noeudOrg == null)
            {
                dtTmpCurrent = dtTmpOrg;
            }
            else
            {
                // entre la tâche parente et la tache courante on considère qu'il y a un lien de durée 0 pour calculer la date max
                // ce qui donne la date max de fin de la tâche en cours
                dtTmpCurrent = this._oPlanning.Chrono.Calendrier_AddDuration(dtTmpOrg, -p_noeudOrg.Tache.Duree_Total_Planifie, p_noeudOrg.Tache.GetCodeCalendrier());
            }

            foreach (sNoeudReel noeudEntrant in noeudCurrent.Entrant)
            {
                DateTime dtTmpLien = dtTmpCurrent;

                // Ajouter la durée propre au lien
                if (noeudCurrent.Durees.ContainsKey(noeudEntrant.lngIdentifiant))
                {
                    // The link's own duration is taken off as well, counted on the predecessor's
                    // calendar.
                    dtTmpLien = this._oPlanning.Chrono.Calendrier_AddDuration(dtTmpCurrent, -noeudCurrent.Durees[noeudEntrant.lngIdentifiant], noeudEntrant.Tache.GetCodeCalendrier());
                }

                if (noeudEntrant.Tache.Commencer || noeudEntrant.Tache.Verrouiller)
                {
                    // A started or locked predecessor that ends after this latest end would have
                    // to move, so the lock is refused. Example: latest end 10:00, started
                    // predecessor ending 10:30.
                    if (noeudEntrant.Tache.Date_Fin_Tache > dtTmpLien)
                    {
                        EstVerrouillee = true;
                        break;
                    }
                }
                // The search goes on up the chain from the date reached here; it stops at nodes
                // without Entrant, and the first conflict found deeper returns true at once.
                if (f_Controle_Tache_Commencee_Gamme_Sur_Verrouillage_Montant(noeudEntrant, dtTmpLien))
                {
                    return true;
                }
            }
            return EstVerrouillee;
        }


        /// <summary>
        /// Controle si une tâche, sur la gamme, commencée est après la date de début de la tâche organisatrice, si non cela veut dire que la tâche commencée est sur la même selection.
        /// </summary>
        /// <param name="p_DateRef">Date de fin de la tâche parent</param>
        /// <param name="p_noeudOrg">Noeud de la tâche organisatrice</param>
        /// <returns>True si il existe une tâche où il n'est pas possible d'effectuer l'action.</returns>
        private bool f_Controle_Tache_Commencee_Gamme_Sur_Verrouillage_Descendant(sNoeudReel p_noeudOrg = default(sNoeudReel), DateTime p_DateRef = default(DateTime))
        {

            sNoeudReel noeudCurrent = null;
            claAppGestionTache oTacheTmp;
            bool EstVerrouillee = false;

            if (p_noeudOrg == null)
            {
                foreach (sNoeudReel noeud in _oListeGammeReelle)
                {
                    if (noeud.lngIdentifiant == this.Identifiant)
                    {
                        noeudCurrent = noeud;
                        break;
                    }
                }
            }
            else
            {
                noeudCurrent = p_noeudOrg;
            }


            if (noeudCurrent == null)
            {
                return false;
            }


            DateTime dtTmpOrg;
            DateTime dtTmpCurrent;
            // si la date de référence n'a pas été passée, on prend la date de début
            if (p_DateRef == DateTime.MinValue)
            {
                dtTmpOrg = this.Date_Debut_Tache;
            }
            else
            {
                dtTmpOrg = p_DateRef;
            }

            // calcule de la date de début minimum de la gamme
            if (p_noeudOrg == null)
            {
                // At the top level, this task's start plus its planned duration on its own
                // calendar gives its end, the earliest start allowed for successors. Example: a
                // start of 08:00 with 3 h planned gives 11:00 on an open calendar.
                dtTmpCurrent = this._oPlanning.Chrono.Calendrier_AddDuration(dtTmpOrg, this.Duree_Total_Planifie, this.GetCodeCalendrier());
            }
            else
            {
                oTacheTmp = new claAppGestionTache(this._oBag, this._oPlanning);
                oTacheTmp.Lecture_Seule = true;
                dtTmpCurrent = this._oPlanning.Chrono.Calendrier_AddDuration(dtTmpOrg, p_noeudOrg.Tache.Duree_Total_Planifie, p_noeudOrg.Tache.GetCodeCalendrier());

            }

            foreach (sNoeudReel noeudSortant in noeudCurrent.Sortant)
            {
                DateTime dtTmpLien = dtTmpCurrent;
                // Ajouter la durée propre au lien
                if (noeudCurrent.Durees.ContainsKey(noeudSortant.lngIdentifiant))
                {
                    // The link's own duration is added, counted on the successor's calendar.
                    dtTmpLien = this._oPlanning.Chrono.Calendrier_AddDuration(dtTmpCurrent, noeudCurrent.Durees[noeudSortant.lngIdentifiant], noeudSortant.Tache.GetCodeCalendrier());
                }

                if (noeudSortant.Tache.Commencer || noeudSortant.Tache.Verrouiller)
                {
                    // A started or locked successor that starts before this earliest start would
                    // overlap the chain, so the lock is refused.
                    if (noeudSortant.Tache.Date_Debut_Tache < dtTmpLien)
                    {
                        EstVerrouillee = true;
                        break;
                    }
                }

                // Same descent through the successors, from the date reached here.
                if (f_Controle_Tache_Commencee_Gamme_Sur_Verrouillage_Descendant(noeudSortant, dtTmpLien))
                {
                    return true;
                }
            }

            return EstVerrouillee;
        }

        /// <summary>
        /// Recherche la position de la tache dans la gamme, avant d'être chargée.
        /// </summary>
        /// <returns>Le numéro de l'élément trouvé</returns>
        public int Determine_Position_Gamme(bool p_blnInitialise = true)
        {
            f_Determine_Position_Ressource();

            // The gamme is rebuilt when asked or when none exists yet; otherwise the list from the
            // last build is searched, and -1 is returned when this task is not in it.
            if (p_blnInitialise || _oListeGamme == null)
            {
                f_Recherche_Gamme();
            }

            int lngBcl;
            for (lngBcl = 0; lngBcl <= _oListeGamme.Count - 1; lngBcl++)
            {
                if (_oListeGamme[lngBcl].lngIdentifiant == this.Identifiant)
                {
                    return lngBcl;
                }
            }

            return -1;
        }

        /// <summary>
        /// Ajoute une action dans l'historique de l'ERP afin de notifier la création d'une tâche.
        /// </summary>
        private void f_Ajoute_Action_Tache_Ajout()
        {
            dsTache.TACHE_ACTIONRow rowActionTache = _oPlanning.dsTache.TACHE_ACTION.InitNewRow();
            rowActionTache.ID_TACHE = this.Identifiant;
            rowActionTache.ID_TACHE_ERP = this.Identifiant_ERP;
            rowActionTache.LIB_TACHE = this.Libelle;
            // TYPE is plain text; creation, deletion and restoration rows share every other
            // column. The row is only added to the dataset here.
            rowActionTache.TYPE = "Création";
            // Local time of the machine running the tool.
            rowActionTache.DATE_ACTION = DateTime.Now;
            rowActionTache.ID_USER = _oPlanning.Utilisateur_Courant.Identifiant;
            _oPlanning.dsTache.TACHE_ACTION.Rows.Add(rowActionTache);
        }

        /// <summary>
        /// Ajoute une action dans l'historique de l'ERP afin de notifier la suppression d'une tâche.
        /// </summary>
        private void f_Ajoute_Action_Tache_Supprime()
        {
            dsTache.TACHE_ACTIONRow rowActionTache = _oPlanning.dsTache.TACHE_ACTION.InitNewRow();
            rowActionTache.ID_TACHE = this.Identifiant;
            rowActionTache.ID_TACHE_ERP = this.Identifiant_ERP;
            rowActionTache.LIB_TACHE = this.Libelle;
            rowActionTache.TYPE = "Suppression";
            rowActionTache.DATE_ACTION = DateTime.Now;
            rowActionTache.ID_USER = _oPlanning.Utilisateur_Courant.Identifiant;
            _oPlanning.dsTache.TACHE_ACTION.Rows.Add(rowActionTache);
        }

        /// <summary>
        /// Ajoute une action dans l'historique de l'ERP afin de notifier la restauration d'une tâche.
        /// </summary>
        public void Restauration(string p_strType)
        {
            dsTache.TACHE_ACTIONRow rowActionTache = _oPlanning.dsTache.TACHE_ACTION.InitNewRow();
            rowActionTache.ID_TACHE = this.Identifiant;
            rowActionTache.ID_TACHE_ERP = this.Identifiant_ERP;
            rowActionTache.LIB_TACHE = this.Libelle;
            // The restoration kind follows the word and a space.
            rowActionTache.TYPE = "Restauration " + p_strType;
            rowActionTache.DATE_ACTION = DateTime.Now;
            rowActionTache.ID_USER = _oPlanning.Utilisateur_Courant.Identifiant;
            _oPlanning.dsTache.TACHE_ACTION.Rows.Add(rowActionTache);
        }

        /// <summary>
        /// Recherche la tache prédécesseur de la tâche la plus proche dans le temps sur la gamme.
        /// </summary>
        /// <returns>La tâche sur la gamme.</returns>
        public claAppGestionTache GetTachePrecedenteGamme(ref int p_IntDureeLien)
        {
            string l_strSelection;
            claAppGestionTache l_oTache = null;
            dsTache.TACHERow l_rowTache;
            l_strSelection = "";
            DateTime l_dtFin = DateTime.MinValue;
            long l_lngIdOrg = -1;
            p_IntDureeLien = 0;

            // Recherche de la date appartenant au lien en filtrant dessus.
            AddFiltreEgale(_oPlanning.dsLien.LIEN.ID_TACHE_DESTINATIONColumn, ref l_strSelection, Identifiant);
            foreach (dsLien.LIENRow drow in _oPlanning.dsLien.LIEN.Select(l_strSelection, "", DataViewRowState.CurrentRows))
            {
                l_rowTache = _oPlanning.dsTache.TACHE.FindByID_TACHE(drow.ID_TACHE_SOURCE);
                if (l_rowTache != null)
                {
                    // Keeps the source with the latest end; starting from MinValue any real date
                    // wins, and on equal ends the first one read stays.
                    if (l_rowTache.DATE_FIN_TACHE > l_dtFin)
                    {
                        l_dtFin = l_rowTache.DATE_FIN_TACHE;
                        l_lngIdOrg = drow.ID_TACHE_SOURCE;
                        p_IntDureeLien = drow.DUREE_LIEN;
                    }
                }

            }
            // -1 means no link with an existing source row was found, and null is returned.
            if (l_lngIdOrg > -1)
            {
                Factory(_oPlanning, l_lngIdOrg, out l_oTache);
                return l_oTache;
            }
            return null;
        }

        /// <summary>
        /// Recherche la tache successeur de la tâche la plus proche dans le temps sur la gamme.
        /// </summary>
        /// <returns>La tâche sur la gamme.</returns>
        public claAppGestionTache GetTacheSuivanteGamme(ref int p_IntDureeLien)
        {
            string l_strSelection;
            claAppGestionTache l_oTache = null;
            dsTache.TACHERow l_rowTache;
            l_strSelection = "";
            DateTime l_dtFin = DateTime.MaxValue;
            long l_lngIdOrg = -1;
            p_IntDureeLien = 0;

            // Recherche de la date appartenant au lien en filtrant dessus.
            AddFiltreEgale(_oPlanning.dsLien.LIEN.ID_TACHE_SOURCEColumn, ref l_strSelection, Identifiant);
            foreach (dsLien.LIENRow drow in _oPlanning.dsLien.LIEN.Select(l_strSelection, "", DataViewRowState.CurrentRows))
            {
                l_rowTache = _oPlanning.dsTache.TACHE.FindByID_TACHE(drow.ID_TACHE_DESTINATION);
                if (l_rowTache != null)
                {
                    // Keeps the destination with the earliest start; starting from MaxValue any
                    // real date wins, and on equal starts the first one read stays.
                    if (l_rowTache.DATE_DEBUT_TACHE < l_dtFin)
                    {
                        l_dtFin = l_rowTache.DATE_DEBUT_TACHE;
                        l_lngIdOrg = drow.ID_TACHE_DESTINATION;
                        p_IntDureeLien = drow.DUREE_LIEN;
                    }
                }

            }
            if (l_lngIdOrg > -1)
            {
                Factory(_oPlanning, l_lngIdOrg, out l_oTache);
                return l_oTache;
            }
            return null;
        }


        /// <summary>
        /// Met à jour la collection Gamme
        /// </summary>
        private void f_Recherche_Gamme()
        {
            sNoeud l_oNoeud = new sNoeud();
            l_oNoeud.lngIdentifiant = this.Identifiant;
            l_oNoeud.dteDateDebut = this.Date_Debut_Tache;
            l_oNoeud.Commencer = this.Commencer;
            l_oNoeud.Terminer = this.Terminer;

            // A fresh list and a fresh exclusion list on every call; this task is the first node
            // and the two walks add the rest in start date order.
            _oListeGamme = null;
            _oListeGamme = new List<sNoeud>();

            _oListeGammeExclue = new List<sNoeud>();

            _oListeGamme.Add(l_oNoeud);           

            f_Parcours_Gamme_Haut(this.Identifiant);
            f_Parcours_Gamme_Bas(this.Identifiant);
        }

        /// <summary>
        /// Recherche les noeud liée à l'identifiant de la tâche et les ajoute sur la gammme de façon récursive
        /// </summary>
        /// <param name="p_Identifiant">Identifiant de la tache</param>
        private void f_Parcours_Gamme_Haut(long p_Identifiant)
        {            
            string l_strSelection;
            claAppGestionTache l_oTache;
            l_oTache = new claAppGestionTache(_oBag, _oPlanning);
            l_strSelection = "";

            AddFiltreEgale(_oPlanning.dsLien.LIEN.ID_TACHE_DESTINATIONColumn, ref l_strSelection, p_Identifiant);
            foreach (dsLien.LIENRow drow in _oPlanning.dsLien.LIEN.Select(l_strSelection, "", DataViewRowState.CurrentRows))
            {
                sNoeud l_oNoeud = new sNoeud();
                l_oNoeud.lngIdentifiant = drow.ID_TACHE_SOURCE;
                
                // A source already placed or already excluded is skipped, which stops the
                // recursion when links form a loop.
                if (!f_Noeud_Existe(l_oNoeud.lngIdentifiant) & !f_Noeud_Exclue_Existe(l_oNoeud.lngIdentifiant))
                {

                    dsTache.TACHERow l_rowTache = _oPlanning.dsTache.TACHE.FindByID_TACHE(drow.ID_TACHE_SOURCE);

                    if (l_rowTache != null)
                    {
                        l_oNoeud.dteDateDebut = l_rowTache.DATE_DEBUT_TACHE;
                        l_oNoeud.Commencer = l_rowTache.FLAG_TACHE_COMMENCEE;
                        l_oNoeud.Terminer = l_rowTache.FLAG_TACHE_TERMINEE;

                        // Tasks hidden by the restrictions go to the exclusion list but are still
                        // walked, so visible tasks beyond them are reached.
                        if (_oRectrictions.EstVisible(l_rowTache.COD_GROUPE_RESSOURCE, l_rowTache.COD_RESSOURCE, l_rowTache.DATE_DEBUT_TACHE, l_rowTache.FLAG_TACHE_A_PLANIFIER))
                        {

                            int intEmplacement = f_Recherche_Noeud_Liste(l_oNoeud.dteDateDebut);

                            // On a found slot, the new node goes right after it and is spliced
                            // between that node and its former Sortant.
                            if (intEmplacement >= 0)
                            {
                                if (_oListeGamme[intEmplacement] != null)
                                {
                                    if (_oListeGamme[intEmplacement].Sortant != null)
                                    {
                                        sNoeud l_oNoeudTemporaire = _oListeGamme[intEmplacement].Sortant;
                                        l_oNoeudTemporaire.Entrant = l_oNoeud;
                                        l_oNoeud.Sortant = l_oNoeudTemporaire;
                                    }

                                    _oListeGamme[intEmplacement].Sortant = l_oNoeud;
                                    l_oNoeud.Entrant = _oListeGamme[intEmplacement];
                                }

                                _oListeGamme.Insert(intEmplacement + 1, l_oNoeud);
                            }
                            // tache anterieure
                            else if (intEmplacement == -1)
                            {
                                if (_oListeGamme.Count > 0)
                                {
                                    _oListeGamme[0].Entrant = l_oNoeud;
                                    l_oNoeud.Sortant = _oListeGamme[0];
                                }

                                _oListeGamme.Insert(0, l_oNoeud);
                            }
                            // tache posterieure
                            else if (intEmplacement == -2)
                            {
                                if (_oListeGamme.Count > 0)
                                {
                                    _oListeGamme[_oListeGamme.Count - 1].Sortant = l_oNoeud;
                                    l_oNoeud.Entrant = _oListeGamme[_oListeGamme.Count - 1];
                                }

                                _oListeGamme.Insert(_oListeGamme.Count, l_oNoeud);
                            }
                        }
                        else
                        {                            
                            _oListeGammeExclue.Add(l_oNoeud);
                        }

                        // Each new task is walked both up and down, so branches reached through it
                        // join the same gamme.
                        f_Parcours_Gamme_Haut(l_oNoeud.lngIdentifiant);
                        f_Parcours_Gamme_Bas(l_oNoeud.lngIdentifiant);
                    }
                }
            }
        }

        /// <summary>
        /// Recherche les noeud liée à l'identifiant de la tâche et les ajoute sur la gammme de façon récursive
        /// </summary>
        /// <param name="p_Identifiant">Identifiant de la tache</param>
        private void f_Parcours_Gamme_Bas(long p_Identifiant)
        {            
            string l_strSelection;
            claAppGestionTache l_oTache;
            l_oTache = new claAppGestionTache(_oBag, _oPlanning);

            l_strSelection = "";

            AddFiltreEgale(_oPlanning.dsLien.LIEN.ID_TACHE_SOURCEColumn, ref l_strSelection, p_Identifiant);
            foreach (dsLien.LIENRow drow in _oPlanning.dsLien.LIEN.Select(l_strSelection, "", DataViewRowState.CurrentRows))
            {
                sNoeud l_oNoeud = new sNoeud();
                l_oNoeud.lngIdentifiant = drow.ID_TACHE_DESTINATION;

                if (!f_Noeud_Existe(l_oNoeud.lngIdentifiant))
                {

                    dsTache.TACHERow l_rowTache = _oPlanning.dsTache.TACHE.FindByID_TACHE(drow.ID_TACHE_DESTINATION);

                    if (l_rowTache != null)
                    {
                        l_oNoeud.dteDateDebut = l_rowTache.DATE_DEBUT_TACHE;
                        l_oNoeud.Commencer = l_rowTache.FLAG_TACHE_COMMENCEE;
                        l_oNoeud.Terminer = l_rowTache.FLAG_TACHE_TERMINEE;

                        // Placement follows the same rules as in the upward walk.
                        if (_oRectrictions.EstVisible(l_rowTache.COD_GROUPE_RESSOURCE, l_rowTache.COD_RESSOURCE, l_rowTache.DATE_DEBUT_TACHE, l_rowTache.FLAG_TACHE_A_PLANIFIER))
                        {
                            int intEmplacement = f_Recherche_Noeud_Liste(l_oNoeud.dteDateDebut);

                            if (intEmplacement >= 0)
                            {
                                if (_oListeGamme[intEmplacement] != null)
                                {
                                    if (_oListeGamme[intEmplacement].Sortant != null)
                                    {
                                        sNoeud l_oNoeudTemporaire = _oListeGamme[intEmplacement].Sortant;
                                        l_oNoeudTemporaire.Entrant = l_oNoeud;
                                        l_oNoeud.Sortant = l_oNoeudTemporaire;
                                    }

                                    _oListeGamme[intEmplacement].Sortant = l_oNoeud;
                                    l_oNoeud.Entrant = _oListeGamme[intEmplacement];
                                }

                                _oListeGamme.Insert(intEmplacement + 1, l_oNoeud);
                            }
                            // tache anterieure
                            else if (intEmplacement == -1)
                            {
                                if (_oListeGamme.Count > 0)
                                {
                                    _oListeGamme[0].Entrant = l_oNoeud;
                                    l_oNoeud.Sortant = _oListeGamme[0];
                                }

                                _oListeGamme.Insert(0, l_oNoeud);
                            }
                            // tache posterieure
                            else if (intEmplacement == -2)
                            {
                                if (_oListeGamme.Count > 0)
                                {
                                    _oListeGamme[_oListeGamme.Count - 1].Sortant = l_oNoeud;
                                    l_oNoeud.Entrant = _oListeGamme[_oListeGamme.Count - 1];
                                }

                                _oListeGamme.Insert(_oListeGamme.Count, l_oNoeud);
                            }
                        }
                        else
                        {
                            _oListeGammeExclue.Add(l_oNoeud);
                        }

                        f_Parcours_Gamme_Haut(l_oNoeud.lngIdentifiant);
                        f_Parcours_Gamme_Bas(l_oNoeud.lngIdentifiant);
                    }
                }
            }
        }

        /// <summary>
        /// Verifie si le noeud existe déjà.
        /// </summary>
        /// <param name="p_lngIdentifiant">Identifiant du noeud.</param>
        /// <returns>True si le noeud existe déjà.</returns>
        private bool f_Noeud_Existe(long p_lngIdentifiant)
        {
            for (int index = 0; index <= _oListeGamme.Count - 1; index++)
            {
                if (_oListeGamme[index].lngIdentifiant == p_lngIdentifiant)
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Verifie si le noeud exclue déjà.
        /// </summary>
        /// <param name="p_lngIdentifiant">Identifiant du noeud.</param>
        /// <returns>True si le noeud existe déjà.</returns>
        private bool f_Noeud_Exclue_Existe(long p_lngIdentifiant)
        {
            for (int index = 0; index <= _oListeGammeExclue.Count - 1; index++)
            {
                if (_oListeGammeExclue[index].lngIdentifiant == p_lngIdentifiant)
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Recherche l'emplacement du noeud dans la liste des noeuds.
        /// </summary>
        /// <param name="p_dteNoeud">Date de début du noeud recherché</param>
        /// <returns>Renvoie l'emplacement du noeud ou un entier similaire au cas ci-dessous
        /// -1 : liste vide ou section antérieure à la liste
        /// -2 : section postérieure à la liste
        /// </returns>
        private int f_Recherche_Noeud_Liste(DateTime p_dteNoeud)
        {
            if (_oListeGamme.Count >= 1)
            {
                int intPosition;
                int intLimiteBasse = -1;
                int intLimiteHaute = -1;

                // Starts in the middle and moves one slot per turn towards the date. This relies
                // on _oListeGamme staying sorted by dteDateDebut, which the inserts in the walks
                // keep. Example with start dates 08:00, 10:00, 12:00 and 11:00 sought: position 1
                // (10:00 is earlier) moves to 2, 12:00 is later so it moves back to 1, the bounds
                // become 1 and 2 and 1 is returned, so the caller inserts at 2, between 10:00 and
                // 12:00.
                intPosition = (int)Math.Round(Math.Truncate(_oListeGamme.Count / 2.0));

                do
                {
                    // An equal start date returns that node at once, so the caller inserts the new
                    // one right after it.
                    if (_oListeGamme[intPosition].dteDateDebut == p_dteNoeud)
                    {
                        return intPosition;
                    }

                    if (_oListeGamme[intPosition].dteDateDebut < p_dteNoeud)
                    {
                        if (intPosition < (_oListeGamme.Count - 1))
                        {
                            intPosition += 1;
                            intLimiteHaute = intPosition;
                        }
                        else
                        {
                            // section postérieure à la liste
                            return -2;
                        }
                    }
                    else if (_oListeGamme[intPosition].dteDateDebut > p_dteNoeud)
                    {
                        if (intPosition > 0)
                        {
                            intPosition--;
                            intLimiteBasse = intPosition;
                        }
                        else
                        {
                            // section antérieure à la liste
                            return -1;
                        }
                    }
                } while (intLimiteBasse != (intLimiteHaute - 1));

                // Index of the last node starting before the date sought, once the two bounds are
                // adjacent.
                return intLimiteBasse;
            }

            return -1;
        }

        /// <summary>
        /// Recherche de l'emplacement du noeud dans la liste grâce à son Identifiant.
        /// </summary>
        /// <param name="p_idNoeud">Identiant de la tâche recherchée</param>
        /// <returns>L'emplacement de la tâche dans la liste ou -1 si non trouvé</returns>
        private int f_Recherche_Noeud_Liste(int p_idNoeud)
        {

            for (int index = 0; index <= _oListeGamme.Count - 1; index++)
            {
                if (_oListeGamme[index].lngIdentifiant == p_idNoeud)
                {
                    return index;
                }
            }

            return -1;
        }

        /// <summary>
        /// Change la gamme de la tâche
        /// </summary>
        /// <param name="p_IDGamme">Numéro de la nouvelle gamme de la tâche</param>
        public void ChangeGamme(long p_IDGamme)
        {
            _lngIdGamme = p_IDGamme;
            // Id 0 means no gamme; any other id selects the list the planning holds for that
            // gamme, so its nodes are shared with the other tasks of the gamme.
            if (_lngIdGamme != 0)
            {
                _oListeGammeReelle = (List<sNoeudReel>)_oPlanning.Liste_Gammes_Taches[_lngIdGamme];
            }
            else
            {
                _oListeGammeReelle = null;
            }
        }

        /// <summary>
        /// recherche la gamme de la tache
        /// </summary>
        public void Recherche_Gamme_Reelle()
        {
            if (_lngIdGamme != 0)
            {
                _oListeGammeReelle = (List<sNoeudReel>)_oPlanning.Liste_Gammes_Taches[_lngIdGamme];
            }

            // A missing list falls back to an empty list with id 0.
            if (_oListeGammeReelle == null)
            {
                _lngIdGamme = 0;
                _oListeGammeReelle = new List<sNoeudReel>();
            }

            // This task's node is added before the walks, which look up the origin node in the
            // list.
            f_AddNoeudToGamme();
            f_Parcours_Gamme_Haut_Reel(this.Identifiant);
            f_Parcours_Gamme_Bas_Reel(this.Identifiant);

            // si les noeuds sont seuls on créé une gamme pour la tâche
            // Attention on ne crée pas de gamme tant qu'il n'y a pas d'intervention utilisateur pour ne pas surcharger la base de donnée de gamme seule
            // on la créé si c'est l'identifiant passé en paramètre qui doit être mis à jour.
            // dans tous les cas un seul identifiant possède une gamme vierge.
            if (_lngIdGamme == 0 && LiensEntrants(false).Count == 0 && LiensSortants(false).Count == 0)
            {
                this.f_InitialiseGamme();
            }
        }

        private void f_InitialiseGamme()
        {
            // Asks the planning for a new gamme id and adopts its list; the node is then added to
            // that list.
            this._lngIdGamme = this._oPlanning.Initialise_Nuvelle_Gamme();
            this._oListeGammeReelle = (List<sNoeudReel>)_oPlanning.Liste_Gammes_Taches[_lngIdGamme];
            f_AddNoeudToGamme();
        }

        private void f_AddNoeudToGamme()
        {
            // Ajout du noeud central
            if (_oListeGammeReelle.Find(x => x.lngIdentifiant == this.Identifiant) == null)
            {
                // Added once only: a node with this id already in the list is left as it is.
                sNoeudReel l_oNoeud = new sNoeudReel();
                l_oNoeud.lngIdentifiant = this.Identifiant;
                l_oNoeud.Tache = this;
                _oListeGammeReelle.Add(l_oNoeud);
            }
        }

        /// <summary>
        /// Recherche les noeuds liée à l'identifiant de la tâche et les ajoute sur la gammme de façon récursive
        /// </summary>
        /// <param name="p_Identifiant">Identifiant de la tache</param>
        private void f_Parcours_Gamme_Haut_Reel(long p_Identifiant)
        {
            string l_strSelection;
            l_strSelection = "";
            sNoeudReel l_oNoeudOrg = null;
            bool l_blnEstCree = false;


            AddFiltreEgale(_oPlanning.dsLien.LIEN.ID_TACHE_DESTINATIONColumn, ref l_strSelection, p_Identifiant);
            foreach (dsLien.LIENRow drow in _oPlanning.dsLien.LIEN.Select(l_strSelection, "", DataViewRowState.CurrentRows))
            {
                l_blnEstCree = false;

                // Gamme reconciliation with each source task: with no gamme here, this task takes
                // the source's; with no gamme on either side, one is created here and handed to
                // the source; a source without a gamme takes this one; two different gammes are
                // merged through Associe_Gamme, called with the link's source first, its
                // destination second, and the link duration.
                claAppGestionTache l_oTache = null;

                // on recupère la tache de la gamme
                if ((Factory(_oPlanning, drow.ID_TACHE_SOURCE, out l_oTache)))
                {
                    // changement de gamme
                    if (l_oTache.IDGamme != 0 && this._lngIdGamme == 0) // la tache actuelle n'a pas de gamme
                    {
                        this._oListeGammeReelle = (List<sNoeudReel>)this._oPlanning.Liste_Gammes_Taches[l_oTache.IDGamme];
                        this._lngIdGamme = l_oTache.IDGamme;
                        f_AddNoeudToGamme();
                    }
                    else if (l_oTache.IDGamme == 0 && this._lngIdGamme == 0) // ni l'une ni l'autre n'en possède on initialise la gamme de la tâche actuelle
                    {
                        f_InitialiseGamme();
                        l_oTache.ChangeGamme(_lngIdGamme);
                    }
                    else if (l_oTache.IDGamme != _lngIdGamme) // la tâche parente en possède une on vérifie la gamme de la tâche actuelle
                    {
                        // Reached only when this task already has a gamme, since both cases with
                        // _lngIdGamme at 0 are handled above. Here l_oTache is the source of the
                        // link.
                        if (l_oTache.IDGamme == 0) // la tâche actuelle n'en n'a pas on lui accorde la gamme de la tâche parente
                        {
                            l_oTache.ChangeGamme(_lngIdGamme);
                        }
                        else // la tâche actuelle en possède une autre, on va fusionner les deux gammes
                        {
                            claAppGestionTache cTache = this;
                            _oPlanning.Associe_Gamme(l_oTache, cTache, drow.DUREE_LIEN);
                        }

                    }

                    if (l_oNoeudOrg == null)
                    {
                        // The origin node is looked up once, after any gamme change above, so it
                        // comes from the list now in use.
                        l_oNoeudOrg = f_getNoeudGammeReelle((int)p_Identifiant);
                    }

                    sNoeudReel l_oNoeud;
                    l_oNoeud = f_getNoeudGammeReelle(drow.ID_TACHE_SOURCE);
                    if (l_oNoeud == null)
                    {
                        l_oNoeud = new sNoeudReel();
                        l_oNoeud.lngIdentifiant = drow.ID_TACHE_SOURCE;
                        l_blnEstCree = true;
                    }

                    if (l_oTache != null)
                    {
                        // on ajoute cette durée au noeud
                        l_oNoeud.Tache = l_oTache;
                        try
                        {
                            l_oNoeudOrg.AddDureeLien(l_oNoeud.lngIdentifiant, drow.DUREE_LIEN);
                        }
                        catch
                        {

                        }


                        // Only visible source tasks are linked and added to the list; the link
                        // duration is recorded either way.
                        if (_oRectrictions.EstVisible(l_oTache.COD_SECTION, l_oTache.COD_RESSOURCE, l_oTache.Date_Debut_Tache, l_oTache.A_Planifier))
                        {
                            l_oNoeudOrg.AddEntrant(l_oNoeud);

                            l_oNoeud.AddSortant(l_oNoeudOrg);

                            if (l_blnEstCree)
                            {
                                f_addNoeudGammeRelle(l_oNoeud);
                            }
                        }

                    }

                    // Only a node created in this call is walked on, so nodes already in the list
                    // are not revisited.
                    if (l_blnEstCree)
                    {
                        f_Parcours_Gamme_Haut_Reel(l_oNoeud.lngIdentifiant);
                        f_Parcours_Gamme_Bas_Reel(l_oNoeud.lngIdentifiant);
                    }

                }
            }
        }

        /// <summary>
        /// Recherche les noeud liée à l'identifiant de la tâche et les ajoute sur la gammme de façon récursive
        /// </summary>
        /// <param name="p_Identifiant">Identifiant de la tache</param>
        private void f_Parcours_Gamme_Bas_Reel(long p_Identifiant)
        {
            string l_strSelection;
            l_strSelection = "";
            sNoeudReel l_oNoeudOrg = null;
            bool l_blnEstCree = false;

            AddFiltreEgale(_oPlanning.dsLien.LIEN.ID_TACHE_SOURCEColumn, ref l_strSelection, p_Identifiant);
            foreach (dsLien.LIENRow drow in _oPlanning.dsLien.LIEN.Select(l_strSelection, "", DataViewRowState.CurrentRows))
            {
                claAppGestionTache l_oTache = null;

                if (Factory(_oPlanning, drow.ID_TACHE_DESTINATION, out l_oTache))
                {
                    // changement de gamme
                    if (l_oTache.IDGamme != 0 && this._lngIdGamme == 0) // la tache actuelle n'a pas de gamme
                    {
                        this._oListeGammeReelle = (List<sNoeudReel>)this._oPlanning.Liste_Gammes_Taches[l_oTache.IDGamme];
                        this._lngIdGamme = l_oTache.IDGamme;
                        f_AddNoeudToGamme();
                    }
                    else if (l_oTache.IDGamme == 0 && this._lngIdGamme == 0) // ni l'une ni l'autre n'en possède on initialise la gamme de la tâche actuelle
                    {
                        f_InitialiseGamme();
                        l_oTache.ChangeGamme(_lngIdGamme);
                    }
                    else if (l_oTache.IDGamme != _lngIdGamme) // la tâche parente en possède une on vérifie la gamme de la tâche actuelle
                    {
                        if (l_oTache.IDGamme == 0) // la tâche actuelle n'en n'a pas on lui accorde la gamme de la tâche parente
                        {
                            l_oTache.ChangeGamme(_lngIdGamme);
                        }
                        else // la tâche actuelle en possède une autre, on va fusionner les deux gammes
                        {
                            // Merged with this task as source and the successor as destination,
                            // the same order as in the upward walk.
                            _oPlanning.Associe_Gamme(this, l_oTache, drow.DUREE_LIEN);
                        }
                    }

                    if (l_oNoeudOrg == null)
                    {
                        l_oNoeudOrg = f_getNoeudGammeReelle((int)p_Identifiant);
                    }

                    l_blnEstCree = false;

                    sNoeudReel l_oNoeud;
                    l_oNoeud = f_getNoeudGammeReelle(drow.ID_TACHE_DESTINATION);
                    if (l_oNoeud == null)
                    {
                        l_oNoeud = new sNoeudReel();
                        l_oNoeud.lngIdentifiant = drow.ID_TACHE_DESTINATION;
                        l_blnEstCree = true;
                    }
                    // Durees of a node holds both its predecessors and its successors, keyed by
                    // their task id; the lock checks read it in both directions.
                    l_oNoeudOrg.AddDureeLien(l_oNoeud.lngIdentifiant, drow.DUREE_LIEN);

                    if (l_oTache != null)
                    {
                        l_oNoeud.Tache = l_oTache;

                        if (_oRectrictions.EstVisible(l_oTache.COD_SECTION, l_oTache.COD_RESSOURCE, l_oTache.Date_Debut_Tache, l_oTache.A_Planifier))
                        {
                            l_oNoeudOrg.AddSortant(l_oNoeud);

                            l_oNoeud.AddEntrant(l_oNoeudOrg);

                            if (l_blnEstCree)
                            {
                                f_addNoeudGammeRelle(l_oNoeud);
                            }
                        }
                    }
                    if (l_blnEstCree)
                    {
                        f_Parcours_Gamme_Haut_Reel(l_oNoeud.lngIdentifiant);
                        f_Parcours_Gamme_Bas_Reel(l_oNoeud.lngIdentifiant);
                    }

                }

            }
        }
    }
}
