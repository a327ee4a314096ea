/*
 * Keeps a task's chain of linked tasks up to date, and checks and applies a change of the resource
 * a task runs on. The chain is held in GammeReel and _oListeGammeReelle and shared with the
 * planning through Liste_Gammes_Taches keyed by _lngIdGamme. Actualise_Gamme rebuilds that chain,
 * and Ajoute_Gamme_Lien and Supprime_Gamme_Lien edit its links and per-link durations on both
 * ends. Message_Change_Ressource and Message_Change_APlanifier only fill warning flags and return
 * whether none were raised, without touching the task record. ChangeCodeRessource does the change
 * itself: it decides whether planned setup and run durations are recomputed or kept as imposed,
 * reloads the resource, group and activity-resource objects, copies resource fields onto the
 * record, updates alerts and refreshes calculation handlers and display.
 */
using System;
using System.Data;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.ServiceProcess;
using System.Xml.Linq;
using CalreVo.Kernel;

namespace ObvaLio
{
    /// <summary>
    /// Gestion des tâches
    /// </summary>
    public partial class claAppGestionTache : claAppGestionRoot, IDisposable
    {
        /// <summary>
        /// Rebuilds the chain this task belongs to. p_lstDejaTraite collects the identifiers
        /// already handled, so a task listed there is cleared but not rebuilt a second time; pass
        /// null to start a fresh run.
        /// </summary>
        public void Actualise_Gamme(List<long> p_lstDejaTraite)
        {
            long lngIDTacheGamme = this._lngIdGamme;
            // A chain id of 0 means the task is in no chain, so nothing is reset.
            if (lngIDTacheGamme == 0)
                return;

            dynamic oGamme;

            // Every task of the current chain first loses its chain id, so tasks that have dropped
            // out of the chain do not keep a stale one.
            foreach (sNoeudReel Noeud in this.GammeReel)
            {
                Noeud.Tache.ResetGamme();
            }

            // The list is resolved at run time through dynamic, so Clear is bound only when this
            // line runs; it empties the planning's shared list for this chain id.
            oGamme = this._oPlanning.Liste_Gammes_Taches[lngIDTacheGamme];
            oGamme.Clear();

            // Dropping both cached lists makes the next lookup rebuild them from current data
            // instead of the old chain.
            this._oListeGammeReelle = null;
            this._oListeGamme = null;

            if (p_lstDejaTraite == null) p_lstDejaTraite = new List<long>();
            // The return comes after the reset on purpose: an already handled task still has its
            // shared list emptied, but is not searched again.
            if (p_lstDejaTraite.Contains(this.Identifiant))
                return;


            // The chain is searched again before the identifier is recorded, and each member other
            // than this task then receives this task's chain id.
            this.Recherche_Gamme_Reelle();
            p_lstDejaTraite.Add(this.Identifiant);
            // The upper bound is fixed once before the loop, so the Count test inside keeps an
            // index past a list that shrank during SetGamme from being read.
            for (int i = 0, loopTo = this.GammeReel.Count - 1; i <= loopTo; i++)
            {
                if (this.GammeReel.Count > i)
                {
                    sNoeudReel Noeud = this.GammeReel[i];
                    if (Noeud.lngIdentifiant != this.Identifiant)
                    {
                        Noeud.Tache.SetGamme(this._lngIdGamme);
                    }
                }
            }
        }

        /// <summary>
        /// Throws away the cached incoming links and rebuilds them through LiensEntrants(true); the
        /// list is cleared before the reference is dropped, so any holder of the old list sees it
        /// empty.
        /// </summary>
        public void Actualise_LiensEntrants()
        {
            if (this._otabLiensEntrant != null)
            {
                this._otabLiensEntrant.Clear();
                this._otabLiensEntrant = null;
            }
            this.LiensEntrants(true);
        }

        /// <summary>
        /// Adds a link in both directions between two tasks of the chain. The source gets the
        /// destination in Sortant and the destination gets the source in Entrant, and each node
        /// stores the duration under the other node's id. Example: source 10, destination 20,
        /// duration 30 gives node 10 Durees[20] = 30 and node 20 Durees[10] = 30.
        /// </summary>
        public void Ajoute_Gamme_Lien(long p_IdTacheSource, long p_IdTacheDest, int p_Duree)
        {

            // The chain is searched first so both ids are looked up in the current list.
            this.Recherche_Gamme_Reelle();

            sNoeudReel NoeudSource = this._oListeGammeReelle.Find(x => x.lngIdentifiant == p_IdTacheSource);
            sNoeudReel NoeudDest = this._oListeGammeReelle.Find(x => x.lngIdentifiant == p_IdTacheDest);

            // If either id is not in the chain, nothing is changed.
            if (NoeudSource != null & NoeudDest != null)
            {
                if (!NoeudSource.Sortant.Contains(NoeudDest))
                    NoeudSource.Sortant.Add(NoeudDest);

                // An existing duration for that neighbour is kept; calling again with another
                // duration does not overwrite it.
                if (!NoeudSource.Durees.ContainsKey(p_IdTacheDest))
                    NoeudSource.Durees.Add(p_IdTacheDest, p_Duree);

                if (!NoeudDest.Entrant.Contains(NoeudSource))
                    NoeudDest.Entrant.Add(NoeudSource);

                if (!NoeudDest.Durees.ContainsKey(p_IdTacheSource))
                    NoeudDest.Durees.Add(p_IdTacheSource, p_Duree);

            }
        }


        /// <summary>
        /// Removes a link in both directions. Each side's duration entry is removed only when that
        /// side actually held the link, so a one-sided link is cleaned up on the side that has it.
        /// </summary>
        public void Supprime_Gamme_Lien(long p_IdTacheSource, long p_IdTacheDest)
        {

            this.Recherche_Gamme_Reelle();

            sNoeudReel NoeudSource = this._oListeGammeReelle.Find(x => x.lngIdentifiant == p_IdTacheSource);
            sNoeudReel NoeudDest = this._oListeGammeReelle.Find(x => x.lngIdentifiant == p_IdTacheDest);

            if (NoeudSource != null & NoeudDest != null)
            {
                if (NoeudSource.Sortant.Contains(NoeudDest))
                {
                    NoeudSource.Sortant.Remove(NoeudDest);
                    NoeudSource.Durees.Remove(p_IdTacheDest);
                }

                if (NoeudDest.Entrant.Contains(NoeudSource))
                {
                    NoeudDest.Entrant.Remove(NoeudSource);
                    NoeudDest.Durees.Remove(p_IdTacheSource);
                }
            }
        }

        /// <summary>
        /// Only the reference in _oTacheAlertes is dropped; no alert record is deleted here.
        /// </summary>
        public void ReinitialiseAlertes()
        {
            this._oTacheAlertes = null;
        }

        /// <summary>
        /// Détermine si le changement de méthode de saisie du temps effectué est autorisé.
        /// </summary>
        /// <param name="p_intNewMethode">La nouvelle méthode de la saisie du temps</param>
        /// <returns>True, le changement est autorisé</returns>
        public bool Autorise_Changement_Methode_Saisie_Temps(int p_intNewMethode)
        {
            // Keeping the current method is always allowed.
            if (p_intNewMethode == this.Methode_Saisie_Temps)
            {
                return true;
            }
            else if (p_intNewMethode == 0 && this.Duree_Total_Realise > 0)
            {
                // The only refusal is a switch to method 0 once some time has been recorded.
                // Example: realised total 45 and new method 0 gives false, while new method 2
                // gives true.
                return false;
            }
            return true;
        }

        public static bool isDateValide(DateTime p_Date)
        {
            // A date counts as valid only if it matches neither of the two null-date values and is
            // strictly later than DateTime.MinValue.
            return ((p_Date != claGlobalInfo.DATE_NULLE) && (p_Date != claGlobalInfo.XGANTT_DATE_NULLE) && (p_Date > DateTime.MinValue));
        }

        /// <summary>
        /// Loads the task whose ERP id equals p_Code. The code is quoted through
        /// SqlTools.PrepareString before it goes into the DataTable filter, and when several rows
        /// match, the first one is used.
        /// </summary>
        public bool ChargerParIDErp(string p_Code, bool p_blnCalculInitial)
        {
            DataRow[] rows = _oPlanning.dsTache.TACHE.Select(_oPlanning.dsTache.TACHE.ID_TACHE_ERPColumn.ColumnName + " = " + SqlTools.PrepareString(p_Code, true));
            if (rows.Length > 0)
                _rowDetail = rows[0];
            else
                _rowDetail = null;

            if (_rowDetail == null)
            {
                // On no match the message names the code, _blnCharger is set to false and the
                // method returns false without loading anything.
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0393", "La tâche %1 n'existe pas", p_Code);
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                _blnCharger = false;
                return false;
            }

            // Loading continues through Charger with the row's ID_TACHE and true as second
            // argument.
            return Charger(_rowDetail["ID_TACHE"], true);
        }

        ///<summary>
        ///Retourne une estimation de la durée du temps restant avant la fin de la tache
        ///</summary>
        ///<param name="p_shtType">
        ///<para>1 = Prend en compte la durée réalisée par rapport au pourcentage d'avancement</para>
        ///<para>2 = Soustrait le pourcentage d'avancement au temps total prevu</para>
        ///</param>
        ///<returns>Durée en minutes</returns>
        public int Estime_Duree_Restante(short p_shtType)
        {
            // Any type other than 1 or 2 returns 0.
            int intDuree = 0;

            switch (p_shtType)
            {
                case 1:
                    // A progress of 0 leaves the result at 0, which also keeps the division below
                    // from dividing by zero.
                    if (Etat_Avancement > 0)
                    {
                        // Extrapolates from the rate so far: (100 - progress) × (realised run time
                        // − realised stops) / progress, rounded. Example: progress 40, run 120,
                        // stops 20 gives 60 × 100 / 40 = 150 minutes.
                        intDuree = (int)Math.Round((double)((100 - (int)Etat_Avancement) * (Enregistrement.DUREE_PASSAGE_REALISEE - (Enregistrement.DUREE_ARRETS_REALISEE))) / (int)Etat_Avancement);
                    }
                    break;
                case 2:
                    // Takes the remaining share of the planned run time: (100 - progress) ×
                    // planned / 100. Example: progress 40, planned 200 gives 60 × 2 = 120 minutes.
                    intDuree = (int)Math.Round((double)(((100 - (int)Etat_Avancement) * (Enregistrement.DUREE_PASSAGE_PREVUE / 100d))));
                    break;
            }

            return intDuree;
        }

        /// <summary>
        /// Avant de changer la ressource sur laquel porte la tache, la methode, va générer une liste de messages 
        /// pour se rendre compte des changements afin de les communiquer a l'utilisateur pour que celui-ci valide le changement ou non
        /// </summary>
        /// <param name="p_strCodeRessource"></param>
        /// <param name="p_tabMessage">tableau de boolean qui indique les messages a affichier sous forme de liste</param>
        /// <param name="p_strMessageContrainte">retourne la liste des contraintes si il y en a </param>
        /// <returns>True si aucun changement n'est à signaler</returns>
        /// <remarks></remarks>
        public bool Message_Change_Ressource(string p_strCodeRessource, ref bool[] p_tabMessage, ref string p_strMessageContrainte)
        {
            // oRessource is a separate instance of the target resource used only for comparison;
            // it is unloaded before the normal return.
            claAppGestionRessource oRessource = null;
            bool blnChange = false;

            // Choosing the resource already in use reports no change at once, and the flag array
            // is left untouched.
            if (string.Equals(_oclaGestionRessource.Enregistrement.COD_RESSOURCE, p_strCodeRessource))
                return true;

            // A null text is turned into an empty string so the constraint check can add to it.
            if (string.IsNullOrEmpty(p_strMessageContrainte))
                p_strMessageContrainte = string.Empty;

            // A false return here means the resource does not exist, which the caller cannot tell
            // apart from "changes to report" except by the message shown.
            if (claAppGestionRessource.Factory(_oPlanning, p_strCodeRessource, out oRessource, false) == false)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0358", "La ressource n'existe pas");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            //Tableau qui stoque tous les messages de la fenêtre de changement d'affectation
            if ((p_tabMessage == null) || p_tabMessage.Length < 10)
            {
                // Because the array is passed by ref, the caller gets this new 10-entry array. A
                // new bool array is already all false, while an array of 10 or more entries is
                // reused as passed, so entries already true stay true.
                p_tabMessage = (bool[])Array.CreateInstance(typeof(bool), 10);
                p_tabMessage.Initialize();
            }

            //Determine quel calcul est lancé (par opération, par ressources ou sans calcul)
            short shtMode = f_Determine_Mode_Changement_Ressource(p_strCodeRessource);

            // The activity and unit checks run only outside service mode and when the target
            // resource calculates automatically; the group, start-state and constraint checks
            // below run in every case.
            if ((!(_oPlanning.Mode_Service) && oRessource.Calcul_Automatique))
            {
                if (_oclaGestionActivite.EstCharger)
                {

                    // Entry 0: the loaded activity does not list the target resource. Entry 5 is
                    // checked only when the resource is listed.
                    if (!_oclaGestionActivite.ActiviteRessource.ListeActiviteRessource().Contains(p_strCodeRessource))
                    {
                        p_tabMessage[0] = true;
                        blnChange = true;
                    }
                    else if ((((shtMode == 2) | (shtMode == 4)) && ModeCalculAutomatique == false))
                    {
                        p_tabMessage[5] = true;
                        blnChange = true;
                    }

                    // Entry 2: the current resource has a unit code but the target has none.
                    if (_oclaGestionRessource.Enregistrement.COD_UNITE_OEUVRE.Trim().Length > 0)
                    {
                        if ((oRessource.Enregistrement.COD_UNITE_OEUVRE.Trim().Length <= 0))
                        {
                            p_tabMessage[2] = true;
                            blnChange = true;
                        }
                    }

                }
                else
                {
                    // Without a loaded activity, entry 5 is raised in mode 2 when the stored setup
                    // or run duration differs from what would be calculated or is marked imposed;
                    // the run difference counts only when the current resource has a positive
                    // average cadence.
                    if (shtMode == 2)
                    {
                        if ((Calcul_Temps_Reglage_Automatique(0L) != Enregistrement.DUREE_REGLAGE_PREVUE) || (Enregistrement.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE) || (((Calcul_Temps_Passage_Automatique() != Enregistrement.DUREE_PASSAGE_PREVUE) && (_oclaGestionRessource.Enregistrement.CADENCE_MOYENNE > 0)) || (Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE)))
                        {
                            p_tabMessage[5] = true;
                            blnChange = true;
                        }
                    }

                    if (_oclaGestionRessource.EstCharger)
                    {
                        if (_oclaGestionRessource.Enregistrement.COD_UNITE_OEUVRE.Trim().Length > 0)
                        {
                            // Entry 3: both resources define units but the codes differ.
                            if (string.Equals(oRessource.Enregistrement.COD_UNITE_OEUVRE, _oclaGestionRessource.Enregistrement.COD_UNITE_OEUVRE) == false)
                            {
                                p_tabMessage[3] = true;
                                blnChange = true;
                            }
                        }
                    }
                }
                // Entry 1 covers a target with no unit code while the current one has one, and it
                // clears entry 3 so only one unit warning is shown. Example: units differ and the
                // target has none, so entry 3 is set then reset and entry 1 remains.
                if (_oclaGestionRessource.Enregistrement.COD_UNITE_OEUVRE.Trim().Length > 0)
                {
                    if ((oRessource.Enregistrement.COD_UNITE_OEUVRE.Trim().Length <= 0))
                    {
                        p_tabMessage[1] = true;
                        blnChange = true;
                        p_tabMessage[3] = false;
                    }
                }
            }

            if (_oclaGestionRessource.EstCharger)
            {
                // Entry 4: the group codes differ, with null treated as empty.
                if ((oRessource.Enregistrement.COD_GROUPE_RESSOURCE ?? "") != (_oclaGestionRessource.Enregistrement.COD_GROUPE_RESSOURCE ?? ""))
                {
                    p_tabMessage[4] = true;
                    blnChange = true;
                }
            }
            // Entries 6 to 8 grade a started task: 8 if finished, 7 if it has realised setup or
            // run time, otherwise 6.
            if (Commencer)
            {
                if (Terminer)
                {
                    p_tabMessage[8] = true;
                    blnChange = true;
                }
                else if ((Duree_Reglage_Realise > 0) || (Duree_Passage_Realise > 0))
                {
                    p_tabMessage[7] = true;
                    blnChange = true;
                }
                else
                {
                    p_tabMessage[6] = true;
                    blnChange = true;
                }
            }

            // The compatibility check can itself set blnChange and add text to
            // p_strMessageContrainte through ref; entry 9 is raised only when it returns false.
            if (oRessource.Est_Tache_Compatible(this, ref p_strMessageContrainte, ref blnChange) == false)
            {
                p_tabMessage[9] = true;
                blnChange = true;
            }

            oRessource.Decharger();
            // True only if no flag raised blnChange.
            return !(blnChange);
        }
        /// <summary>
        /// Permet de verifier si la tache peut être replanifier, on evalue donc si la tache a été commancé ou non pour etablir les alertes
        /// </summary>
        /// <param name="p_tabMessage"></param>
        /// <returns></returns>
        public bool Message_Change_APlanifier(bool[] p_tabMessage)
        {
            // Uses the same grading of entries 6 to 8 as Message_Change_Ressource.
            bool blnChange = false;

            // The array is not passed by ref, so a replacement created here stays local; a caller
            // passing null or fewer than 9 entries gets only the return value.
            if ((p_tabMessage == null) || p_tabMessage.Length < 9)
            {
                p_tabMessage = (bool[])Array.CreateInstance(typeof(bool), 9);
                p_tabMessage.Initialize();
            }

            if (Commencer)
            {
                if (Terminer)
                {
                    p_tabMessage[8] = true;
                    blnChange = true;
                }
                else if ((Duree_Reglage_Realise > 0) || (Duree_Passage_Realise > 0))
                {
                    p_tabMessage[7] = true;
                    blnChange = true;
                }
                else
                {
                    p_tabMessage[6] = true;
                    blnChange = true;
                }
            }

            return (blnChange == false);
        }

        public bool Ressource_Compatible(string p_strCodeRessource)
        {
            // Outside service mode and for a non-blank code, the result depends on the loaded
            // activity listing the code in upper case; every other case returns false.
            if ((!(_oPlanning.Mode_Service) && (p_strCodeRessource.Trim().Length > 0)))
            {
                if (((_oclaGestionActivite.EstCharger && _oclaGestionActivite.ActiviteRessource.ListeActiviteRessource().Contains(p_strCodeRessource.ToUpper()))))
                {
                    return true;
                }
            }
            return false;
        }

        public bool Activite_Compatible(string p_strCodeActivite)
        {
            // A separate activity object is loaded here, so the task's own activity is not
            // replaced.
            claAppGestionActivite oActivite = new claAppGestionActivite(this._oBag, this._oPlanning);
            bool blnRet = false;

            // Charger runs only when the first two tests pass, so in service mode or for a blank
            // code the activity stays unloaded and the result is false.
            if (!_oPlanning.Mode_Service && (p_strCodeActivite.Trim().Length > 0) && (oActivite.Charger(p_strCodeActivite) == false))
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0402", "L'opération n'existe pas.");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                blnRet = false;
            }

            if ((_oclaGestionRessource.EstCharger & (oActivite.EstCharger)))
            {
                // The result is true only when the activity lists the task's current resource
                // code.
                blnRet = oActivite.ActiviteRessource.ListeActiviteRessource().Contains(_oclaGestionRessource.Enregistrement.COD_RESSOURCE);
            }

            return blnRet;
        }

        /// <summary>
        /// Lors du changement de la ressource a laquel la tache pointe, c'est cette methode qui s'occupe du changement de code de ressource, 
        /// mais également des prévisionelles en cas de calcul automatique
        /// </summary>
        /// <param name="p_strCodeRessource">code de la ressoiurce vers lequel sera redirigé la ressource</param>
        /// <param name="p_blnAfficherMessage">message a afficher ou pas à l'utilisateur</param>
        /// <param name="p_dlgResult">Est-ce-que l'utilisateur a confirmé ou pas vis à vis du calcul automatique</param>
        /// <param name="p_blnAvecTestContrainte"></param>
        /// <returns>True si la ressource est modifiée sous celle indiqué</returns>
        public bool ChangeCodeRessource(string p_strCodeRessource, bool p_blnAfficherMessage = true, DialogResult p_dlgResult = DialogResult.No, bool p_blnAvecTestContrainte = true)
        {
            // bool_OK ends true when the task is incompatible with the target resource's
            // constraints; it drives the extra message text and the incompatibility alert near the
            // end.
            claAppGestionRessource oRessource = null;
            bool blnChangeDureesReglage = false, blnChangeDureesPassage = false, blnChangeDureesReglageImpose = false;
            bool blnChangeDureesPassageImpose = false;
            short shtAncienMode, shtNouveauMode;
            DialogResult dlgRes;
            string strMessageContrainte = string.Empty;
            bool bool_OK = false;

            // Trailing spaces are removed so they do not count as a change; a null current code is
            // compared as empty.
            p_strCodeRessource = p_strCodeRessource.TrimEnd();

            if (string.Equals(p_strCodeRessource, Code_Ressource ?? string.Empty))
                return true;

            // The old mode is kept before anything changes because the default-activity step below
            // depends on it, while the new mode is derived from the target code.
            shtAncienMode = this.Mode;
            shtNouveauMode = this.f_Determine_Mode_Changement_Ressource(p_strCodeRessource);

            // If the target resource cannot be obtained, the method returns false with nothing
            // changed and no message.
            if (claAppGestionRessource.Factory(_oPlanning, p_strCodeRessource, out oRessource, true) == false)
                return false;

            // The compatibility test can be skipped with p_blnAvecTestContrainte; then bool_OK
            // stays false and the alert step below leaves any existing incompatibility alert as it
            // is.
            if (p_blnAvecTestContrainte && oRessource.EstCharger)
            {
                if (oRessource.Est_Tache_Compatible(this, ref strMessageContrainte, ref bool_OK) == false)
                {
                    bool_OK = true;
                }
            }

            // Only the industry planning type decides between recomputing and keeping durations;
            // for other types the else branch leaves every flag false.
            if (_oPlanning.Type_Planning == eTypePlanning.Industrie)
            {
                // The interactive branch runs only when messages are wanted and the task already
                // has a resource; otherwise p_dlgResult stands in for the user's answer.
                if (p_blnAfficherMessage && !string.IsNullOrWhiteSpace(Code_Ressource))
                {
                    switch (shtNouveauMode)
                    {
                        // New mode 1 recomputes nothing and marks the operation as not compatible.
                        case 1:
                            blnChangeDureesReglage = false;
                            blnChangeDureesPassage = false;
                            blnChangeDureesReglageImpose = false;
                            blnChangeDureesPassageImpose = false;
                            _blnOperationCompatible = false;
                            break;
                        case 2:
                        case 4:
                            // When automatic calculation is off, the user chooses: Yes recomputes
                            // both durations, No keeps what the current mode protects, Cancel
                            // leaves the task untouched.
                            if ((!ModeCalculAutomatique))
                            {
                                //Message d'info sur le recalcul auto possible
                                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0403", @"Ce changement de machine rend possible un calcul automatique de la durée de la tâche.%/Voulez-vous calculer automatiquement la durée de la tâche ?%/%/Oui : Calculer automatiquement la durée de la tâche.%/Non : Conserver les durées forcées.");
                                if (bool_OK == true)
                                {
                                    // The constraint warning is added to the same text, so one
                                    // Yes/No/Cancel answer covers both points.
                                    _strMessage += Environment.NewLine;
                                    //Message d'info sur les contraintes techniques
                                    _strMessage += _oBag.Local.GetText(Asy.Id_Res, "_#1577", "Les contraintes techniques de la machine sont incompatibles avec les caractéristiques de la tâche.%/ %1 %/Voulez-vous continuez ?", strMessageContrainte);
                                }
                                // When _shtMode is 0, no question is shown and the answer is taken
                                // as Yes.
                                if (_shtMode != 0)
                                    dlgRes = f_Message_Court(MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question);
                                else
                                    dlgRes = DialogResult.Yes;

                                if (dlgRes == DialogResult.Cancel)
                                    return false;
                                else if (dlgRes == DialogResult.No)
                                {
                                    switch (Mode)
                                    {
                                        case 2:
                                            // In mode 2 a duration is kept and marked imposed when
                                            // it already differs from the calculated value or is
                                            // imposed; otherwise it is recomputed.
                                            if ((Calcul_Temps_Reglage_Automatique(0L) != Enregistrement.DUREE_REGLAGE_PREVUE) || (Enregistrement.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE))
                                            {
                                                blnChangeDureesReglage = false;
                                                blnChangeDureesReglageImpose = true;
                                            }
                                            else
                                            {
                                                blnChangeDureesReglage = true;
                                                blnChangeDureesReglageImpose = false;
                                            }
                                            if ((Calcul_Temps_Passage_Automatique() != Enregistrement.DUREE_PASSAGE_PREVUE) || (Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE))
                                            {
                                                blnChangeDureesPassage = false;
                                                // A kept run duration is marked imposed only if the
                                                // target resource has a non-zero average cadence.
                                                if ((oRessource.Enregistrement.CADENCE_MOYENNE == 0))
                                                {
                                                    blnChangeDureesPassageImpose = false;
                                                }
                                                else
                                                {
                                                    blnChangeDureesPassageImpose = true;
                                                }
                                            }
                                            else
                                            {
                                                blnChangeDureesPassage = true;
                                                blnChangeDureesPassageImpose = false;
                                            }
                                            break;
                                        // Mode 3 keeps both durations and marks both imposed.
                                        case 3:
                                            blnChangeDureesReglage = false;
                                            blnChangeDureesPassage = false;
                                            blnChangeDureesReglageImpose = true;
                                            blnChangeDureesPassageImpose = true;
                                            break;
                                        case 4:
                                            // Mode 4 recomputes only the durations that are not
                                            // imposed and leaves the imposed flags as they are.
                                            blnChangeDureesReglage = !(Enregistrement.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE);
                                            blnChangeDureesPassage = !(Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE);
                                            blnChangeDureesReglageImpose = Enregistrement.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE;
                                            blnChangeDureesPassageImpose = Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE;
                                            break;
                                    }
                                }
                                else
                                {
                                    // Yes recomputes both durations and clears both imposed flags.
                                    blnChangeDureesReglage = true;
                                    blnChangeDureesPassage = true;
                                    blnChangeDureesReglageImpose = false;
                                    blnChangeDureesPassageImpose = false;
                                }
                            }
                            else if (_oPlanning.Type_Planning == eTypePlanning.Industrie)
                            {
                                // With automatic calculation already on, both durations are
                                // recomputed without asking.
                                blnChangeDureesReglage = true;
                                blnChangeDureesPassage = true;
                                blnChangeDureesReglageImpose = false;
                                blnChangeDureesPassageImpose = false;
                            }
                            else
                            {
                                blnChangeDureesReglage = false;
                                blnChangeDureesPassage = false;
                                blnChangeDureesReglageImpose = true;
                                blnChangeDureesPassageImpose = true;
                            }
                            _blnOperationCompatible = true;
                            break;
                        case 3:
                            // Moving to mode 3 from mode 2 or 4 asks for confirmation; No aborts
                            // with nothing changed, and Yes keeps the durations without marking
                            // them imposed.
                            if ((((Mode == 4) | (Mode == 2))))
                            {
                                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0404", "Vous allez déplacer une tâche sur une machine NON compatible avec l'opération courante. La durée de la tâche sera conservée.%/%/Confirmez-vous la modification ?");
                                dlgRes = f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation);
                                if (dlgRes == DialogResult.Yes)
                                {
                                    blnChangeDureesReglage = false;
                                    blnChangeDureesPassage = false;
                                    blnChangeDureesReglageImpose = false;
                                    blnChangeDureesPassageImpose = false;
                                }
                                else
                                    return false;
                            }
                            _blnOperationCompatible = false;
                            break;
                    }
                }
                else
                {
                    // Without a dialog, p_dlgResult No applies the same keep-or-recompute rules as
                    // a No answer.
                    if (p_dlgResult == DialogResult.No)
                    {
                        switch (Mode)
                        {
                            case 2:
                                if ((!(string.IsNullOrEmpty(p_strCodeRessource))))
                                {
                                    // In mode 2, a target with a different unit code keeps both
                                    // durations and marks both imposed, since the current values
                                    // cannot simply be recomputed.
                                    if ((oRessource.Enregistrement.COD_UNITE_OEUVRE ?? "") != (_oclaGestionRessource.Enregistrement.COD_UNITE_OEUVRE ?? ""))
                                    {
                                        blnChangeDureesReglage = false;
                                        blnChangeDureesReglageImpose = true;
                                        blnChangeDureesPassage = false;
                                        blnChangeDureesPassageImpose = true;
                                    }
                                    else
                                    {
                                        if ((Calcul_Temps_Reglage_Automatique(0L) != Enregistrement.DUREE_REGLAGE_PREVUE) || (Enregistrement.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE))
                                        {
                                            blnChangeDureesReglage = false;
                                            blnChangeDureesReglageImpose = true;
                                        }
                                        else
                                        {
                                            blnChangeDureesReglage = true;
                                            blnChangeDureesReglageImpose = false;
                                        }
                                        if ((Calcul_Temps_Passage_Automatique() != Enregistrement.DUREE_PASSAGE_PREVUE) || (Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE))
                                        {
                                            blnChangeDureesPassage = false;
                                            if ((oRessource.Enregistrement.CADENCE_MOYENNE == 0))
                                            {
                                                blnChangeDureesPassageImpose = false;
                                            }
                                            else
                                            {
                                                blnChangeDureesPassageImpose = true;
                                            }
                                        }
                                        else
                                        {
                                            blnChangeDureesPassage = true;
                                            blnChangeDureesPassageImpose = false;
                                        }
                                    }
                                }
                                else
                                {
                                    // An empty target code in mode 2 recomputes both durations.
                                    if (_oPlanning.Type_Planning == eTypePlanning.Industrie)
                                    {
                                        blnChangeDureesReglage = true;
                                        blnChangeDureesReglageImpose = false;
                                        blnChangeDureesPassage = true;
                                        blnChangeDureesPassageImpose = false;
                                    }
                                    else
                                    {
                                        blnChangeDureesReglage = false;
                                        blnChangeDureesReglageImpose = true;
                                        blnChangeDureesPassage = false;
                                        blnChangeDureesPassageImpose = true;
                                    }
                                }
                                break;
                            case 3:
                            case 4:
                                // Current mode 3 or 4 moving to mode 3 or 4 recomputes only what
                                // is not imposed; any other new mode leaves all four flags false.
                                switch (shtNouveauMode)
                                {
                                    case 3:
                                        blnChangeDureesReglage = !(Enregistrement.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE);
                                        blnChangeDureesPassage = !(Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE);
                                        blnChangeDureesReglageImpose = Enregistrement.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE;
                                        blnChangeDureesPassageImpose = Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE;
                                        break;
                                    case 4:
                                        blnChangeDureesReglage = !(Enregistrement.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE);
                                        blnChangeDureesPassage = !(Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE);
                                        blnChangeDureesReglageImpose = Enregistrement.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE;
                                        blnChangeDureesPassageImpose = Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE;
                                        break;
                                }
                                break;
                            // Current mode 1 keeps both durations and marks both imposed.
                            case 1:
                                blnChangeDureesReglage = false;
                                blnChangeDureesReglageImpose = true;
                                blnChangeDureesPassage = false;
                                blnChangeDureesPassageImpose = true;
                                break;
                        }
                    }
                    else
                    {
                        // Any p_dlgResult other than No acts as consent: new modes 2 and 4
                        // recompute both durations, modes 1 and 3 recompute neither.
                        switch (shtNouveauMode)
                        {
                            case 1:
                            case 3:
                                blnChangeDureesReglage = false;
                                blnChangeDureesPassage = false;
                                blnChangeDureesReglageImpose = false;
                                blnChangeDureesPassageImpose = false;
                                break;
                            case 2:
                            case 4:
                                blnChangeDureesReglage = true;
                                blnChangeDureesPassage = true;
                                blnChangeDureesReglageImpose = false;
                                blnChangeDureesPassageImpose = false;
                                break;
                        }
                    }
                }

            }
            else
            {
                // Other planning types recompute nothing and clear both imposed flags, which are
                // written back further down.
                dlgRes = DialogResult.No;
                blnChangeDureesReglage = false;
                blnChangeDureesPassage = false;
                blnChangeDureesReglageImpose = false;
                blnChangeDureesPassageImpose = false;
            }

            if (p_strCodeRessource.Trim().Length > 0)
            {
                // The target is looked up again to confirm it exists; the error message is shown
                // only if p_blnAfficherMessage is true.
                if ((claAppGestionRessource.Factory(_oPlanning, p_strCodeRessource, out oRessource, false) == false))
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0405", "Le code '%1' n'existe pas", p_strCodeRessource);
                    if (p_blnAfficherMessage)
                        f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return false;
                }
                oRessource.Decharger();

                // The task's own resource object is replaced, then the group object is loaded from
                // the new resource's group code.
                _oclaGestionRessource.Decharger();
                claAppGestionRessource.Factory(_oPlanning, p_strCodeRessource, out _oclaGestionRessource, false);

                _oclaGestionGroupeRessource.Decharger();
                claAppGestionGroupeRessource.Factory(_oPlanning, _oclaGestionRessource.Enregistrement.COD_GROUPE_RESSOURCE, out _oclaGestionGroupeRessource, false);

                // Resource requirements built for the old resource are reset.
                this._ocolGestionBesoins.Reinitialise();

                this._oclaActiviteRessource.Decharger();
                // The activity-resource link is rebuilt, with its cadence and setup data, only
                // when an activity is loaded and the link exists for the new resource.
                if (((this._oclaGestionActivite != null) && (this._oclaGestionActivite.EstCharger)) &&
                    (claAppGestionActiviteRessource.Factory(this._oPlanning, this._oclaGestionActivite.Code_Activite, this._oclaGestionRessource.Code_Ressource, out this._oclaActiviteRessource, true) == true))
                {
                    this._oclaActiviteRessource.Charger_RessourceCadence();
                    this._oclaActiviteRessource.Charger_RessourceReglage();
                }
            }
            else
            {
                // A blank target code unloads the activity and its link.
                _oclaGestionActivite.Decharger();
                _oclaActiviteRessource.Decharger();
            }

            if (_oclaGestionRessource.EstCharger)
            {
                // The task record takes the new resource's code, group, calendar and variable
                // waste percentage.
                Enregistrement.COD_RESSOURCE = _oclaGestionRessource.Enregistrement.COD_RESSOURCE;
                Enregistrement.COD_GROUPE_RESSOURCE = _oclaGestionRessource.Enregistrement.COD_GROUPE_RESSOURCE;
                Enregistrement.SUP_COD_CALENDRIER = _oclaGestionRessource.Enregistrement.COD_CALENDRIER;
                Enregistrement.POURC_GACHE_VARIABLE = _oclaGestionRessource.Pourcentage_Gache_Variable;
                this.f_Determine_Operation_Compatible();
                // A resource without a unit code cannot carry an activity, so the activity and
                // both quantities are cleared.
                if (_oclaGestionRessource.Enregistrement.COD_UNITE_OEUVRE.Trim().Length == 0)
                {
                    _oclaGestionActivite.Decharger();
                    Enregistrement.COD_ACTIVITE = string.Empty;
                    Quantite_Prevue = 0;
                    Quantite_Realisee = 0;
                }
                else
                {
                    // Defaults apply when the task had mode 0 before, or when automatic
                    // calculation is on and no activity is set.
                    if (((shtAncienMode == 0) || (this.ModeCalculAutomatique & (Enregistrement.COD_ACTIVITE.Trim().Length == 0))))
                    {
                        // A task moving from mode 0 takes the resource's default activity when one
                        // exists, and both durations are then recomputed whatever was decided
                        // above.
                        if (((shtAncienMode == 0) && (_oclaGestionRessource.Enregistrement.COD_ACTIVITE_DEFAUT.Trim().Length > 0)))
                        {
                            if (_oclaGestionRessource.Enregistrement.COD_ACTIVITE_DEFAUT.Trim().Length > 0)
                            {
                                _oclaGestionActivite.Decharger();
                                _oclaGestionActivite.Charger(this._oclaGestionRessource.Enregistrement.COD_ACTIVITE_DEFAUT);
                            }
                            else
                                _oclaGestionActivite.Decharger();
                            if (_oclaGestionActivite.EstCharger)
                                Enregistrement.COD_ACTIVITE = _oclaGestionActivite.Enregistrement.COD_ACTIVITE;
                            else
                                Enregistrement.COD_ACTIVITE = string.Empty;
                            this.f_Determine_Operation_Compatible();
                            blnChangeDureesReglage = true;
                            blnChangeDureesPassage = true;
                        }
                        // Only positive values from the resource replace the planned setup time
                        // and cadence; zero keeps the task's own values.
                        if (_oclaGestionRessource.Enregistrement.DUREE_REGLAGE > 0)
                            Duree_Reglage_Prevue = this._oclaGestionRessource.Enregistrement.DUREE_REGLAGE;
                        if (_oclaGestionRessource.Enregistrement.CADENCE_MOYENNE > 0)
                        {
                            this._intCadencePrevue = (decimal)_oclaGestionRessource.Enregistrement.CADENCE_MOYENNE;

                        }
                    }
                    if (blnChangeDureesReglage)
                    {
                        // The imposed flag is written before the recalculation runs, so it is
                        // already set while the duration is recomputed.
                        Enregistrement.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE = blnChangeDureesReglageImpose;
                        Calcul_Temps_Reglage_Prevu(true, -1, 0L);
                    }

                    if (blnChangeDureesPassage)
                    {
                        Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE = blnChangeDureesPassageImpose;
                        Calcul_Temps_Passage_Prevue(true, -1m);
                    }
                    // Both imposed flags end as decided even when nothing was recomputed. Example:
                    // p_dlgResult No in mode 3 leaves both durations as they were and marks both
                    // imposed.
                    this.Enregistrement.FLAG_DUREE_REGLAGE_PREVUE_IMPOSEE = blnChangeDureesReglageImpose;
                    this.Enregistrement.FLAG_IMPOSE_DUREE_PASSAGE_PREVUE = blnChangeDureesPassageImpose;
                }
            }
            else
            {
                // With no resource loaded, all codes and quantities are cleared and both durations
                // are recomputed.
                Enregistrement.COD_RESSOURCE = string.Empty;
                Enregistrement.COD_GROUPE_RESSOURCE = string.Empty;
                Enregistrement.SUP_COD_CALENDRIER = string.Empty;
                Enregistrement.COD_ACTIVITE = string.Empty;
                Quantite_Prevue = 0;
                Quantite_Realisee = 0;
                Calcul_Temps_Reglage_Prevu(true, -1, 0L);
                Calcul_Temps_Passage_Prevue(true, -1m);
            }

            if (bool_OK == true)
            {
                bool blnAjout = false;
                // The incompatibility alert spans the task's current start and end dates; blnAjout
                // receives the outcome of the add.
                this.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.FONCT_Tache_Incompatible, 0, this.Date_Debut_Tache, this.Date_Fin_Tache, ref blnAjout);
            }
            else if (p_blnAvecTestContrainte)
            {
                // The alert is removed only when the constraint test actually ran, so skipping the
                // test leaves an existing alert in place.
                this.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.FONCT_Tache_Incompatible, 0);
            }

            //ne pas supprimer les alertes en double
            if (shtNouveauMode == 3)
            {
                bool blnAjout = false;
                // A history entry is recorded only when Ajouter_Alerte returns true; if the
                // history does not take it, the entry is disposed here.
                if (this.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.FONCT_Tache_Operation_Incompatible, 0, this.Date_Debut_Tache, this.Date_Fin_Tache, ref blnAjout))
                {
                    claAppHistorique oRapportAjout = new claAppHistorique();
                    oRapportAjout.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, this.Alertes.Dernier_Ajouter.Enregistrement);
                    if (!this._oPlanning.Historique.Ajouter_Element(oRapportAjout))
                    {
                        oRapportAjout.Dispose();
                        oRapportAjout = null;
                    }
                }
            }
            else
                this.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Incoherence, eClasse_Alerte.Erreur, eNumero_Alerte.FONCT_Tache_Operation_Incompatible, 0);

            //recharger la relation des ressource avec les opération dans le cas ou la tache change sa ressource associée
            _oclaActiviteRessource.Decharger();
            // The link is reloaded from the record's current activity and resource codes, which
            // may differ from the ones used above after the default activity or a cleared
            // activity.
            claAppGestionActiviteRessource.Factory(_oPlanning, this.Code_Activite, this.Code_Ressource, out _oclaActiviteRessource, true);
            //on remet a jour explicitement les ressource et opération associé a la tache
            _lstProprietesCalcul.Clear();
            // The calculation property list is emptied before the handlers are set up again, so
            // they are built for the new resource and activity.
            f_InitHandlersMethodesCalcul();
            f_Actualise_Affichage(eTypeActualisation.Tout);
            // Every path that gets this far reports success, whichever durations were kept or
            // recomputed.
            return true;
        }
    }
}
