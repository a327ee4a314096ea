/*
 * Saves, validates, cancels and duplicates a planning task held as a typed TACHE row in the shared
 * planning dataset, together with its child collections (memos, alerts, information, markers,
 * needs and technical elements). Valider must succeed before EnregistrerFull, which checks
 * _blnValide and then deletes, inserts or updates the row. On the way it clamps outgoing links,
 * saves the children, unlocks queued tasks and propagates constraints, recording changes in the
 * planning history. Annuler rolls the task and its children back and reloads the related resource,
 * group and activity objects from the restored codes. Dupliquer copies another task into a fresh
 * row, and Subdiviser builds on it to give the copy a free ERP identifier of the form root#n,
 * which the subdivision helpers parse back.
 */
#region NameSpaces

using System;
using System.Data;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using CalreVo.Kernel;


#endregion

namespace ObvaLio
{
    /// <summary>
    /// Classe de gestion des actions pour les tâches
    /// </summary>
    /// <create>09/01/2007</create>
    /// <lastupdate>09/01/2007</lastupdate>
    public partial class claAppGestionTache : claAppGestionRoot, IDisposable
    {
        #region Methodes

        #region EnregistrerFull
        /// <summary>
        /// Methode d'enregistrement de l'objet
        /// </summary>
        /// <create>09/01/2007</create>
        /// <lastupdate>10/02/2011</lastupdate>
        /// <param name="p_blnSansPropagerMarqueur">Enregistrement sans propagation des contraintes de la tache sur les autres taches liées</param>
        public bool EnregistrerFull(bool p_blnSansPropagerMarqueur, bool p_blnSansPropagerContraintes)
        {
            // EnregistrerFull runs only after a successful Valider, which sets _blnValide. An
            // object that was never validated, or whose last save already cleared the flag, is
            // rejected here with the not-validated message.
            if (!_blnValide)
            {
                f_Message_Objet_Non_Valider();
                return false;
            }

            // Nothing is being edited, so there is nothing to write, and this counts as success
            // rather than failure.
            if (!_blnEdition)
            { return true; }

            // A task flagged by Supprimer skips all insert and update work, and f_supprimerTache
            // decides the result. Each catch in this method appends a stage number, (1) to (5), to
            // the exception text, so the reported message shows which block failed.
            try { if (_blnASupprimer) { return f_supprimerTache(); } }
            catch (Exception ex)
            {
                f_Message_Objet_Non_Enregistrer((string)(ex.Message + " (1)"));
                return false;
            }

            if (_blnNouveau)
            {
                // New task path: record an Ajout entry in the planning history, add the row to the
                // shared TACHE table, then push the row's ID_TACHE to every child collection
                // before the task is registered under its identifier.
                claAppHistorique _oHistorique = new claAppHistorique();
                try
                {
                    _oHistorique.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Tache, this.Enregistrement);
                    // When the history refuses the entry, the history object is disposed here. The
                    // same add-or-dispose pattern is repeated for every history entry in this
                    // file.
                    if (!_oPlanning.Historique.Ajouter_Element(_oHistorique))
                    {
                        _oHistorique.Dispose();
                        _oHistorique = null;
                    }

                    // The cast requires _rowDetail to be a dsTache1.TACHERow. Any other row type
                    // throws and ends in error (2).
                    _oPlanning.dsTache.TACHE.AddTACHERow((dsTache1.TACHERow)_rowDetail);

                    // ID_TACHE is read back from the row after it has been added to the table. The
                    // markers, technical elements, memos, information, alerts and needs are all
                    // re-keyed with that value, so they stay attached to the stored row.
                    this._oColGestionMarqueurs.Changer_Id_Tache(((long)this._rowDetail["ID_TACHE"]));

                    foreach (claAppGestionTacheElementTechnique _oTachetTechniqueRessource in this._oclaGestionElementTechnique.Values)
                    {
                        _oTachetTechniqueRessource.Enregistrement.ID_TACHE = ((long)this._rowDetail["ID_TACHE"]);
                    }

                    this._oTacheMemos.Change_Id_Tache(((long)this._rowDetail["ID_TACHE"]));
                    this._oTacheInformations.Change_Id_Tache(((long)this._rowDetail["ID_TACHE"]));
                    this._oTacheAlertes.Change_Id_Tache(((long)this._rowDetail["ID_TACHE"]));
                    this._ocolGestionBesoins.Change_Id_Tache(((long)this._rowDetail["ID_TACHE"]));
                    // Registration uses Identifiant, so it comes after the children are re-keyed.
                    // _blnNouveau is cleared only once every step above has succeeded.
                    this._oPlanning.Collection_Taches.Add(this.Identifiant, this);

                    _blnNouveau = false;

                    f_Ajoute_Action_Tache_Ajout();


                }
                catch (Exception ex)
                {
                    f_Message_Objet_Non_Enregistrer((string)(ex.Message + " (2)"));
                    return false;
                }
            }
            else
            {
                #region Mise à jour des dates au plus tard et au plus tot sur les tâches passées

                try
                {
                    // Update path: when propagation is allowed and no real latest end date is
                    // held, it is computed first so the comparison below can use it.
                    if (!p_blnSansPropagerContraintes && !this._dteFinPlusTardReelle.HasValue)
                    { this.f_Calcul_Date_Plus_Tard_Reelle(); }

                    // Only a date from XGANTT_DATE_NULLE up to, but excluding, DateTime.MaxValue
                    // is stored, and a missing or out-of-range value clears the column instead.
                    // The column is written only when it is null or differs, so an unchanged value
                    // leaves the row alone.
                    if (_dteFinPlusTardReelle.HasValue && (_dteFinPlusTardReelle.Value >= claGlobalInfo.XGANTT_DATE_NULLE && _dteFinPlusTardReelle.Value < DateTime.MaxValue))
                    {
                        if (!Enregistrement.IsDATE_FIN_AU_PLUS_TARD_REELLENull())
                        {
                            if (Enregistrement.DATE_FIN_AU_PLUS_TARD_REELLE != _dteFinPlusTardReelle.Value)
                            {
                                this.Enregistrement.DATE_FIN_AU_PLUS_TARD_REELLE = _dteFinPlusTardReelle.Value;
                            }
                        }
                        else
                        { this.Enregistrement.DATE_FIN_AU_PLUS_TARD_REELLE = _dteFinPlusTardReelle.Value; }
                    }
                    else if (!Enregistrement.IsDATE_FIN_AU_PLUS_TARD_REELLENull())
                    {
                        this.Enregistrement.SetDATE_FIN_AU_PLUS_TARD_REELLENull();
                    }

                    // The real earliest start follows the same rule: compute it if allowed and
                    // absent, store it if in range and different, otherwise null the column.
                    if (!p_blnSansPropagerContraintes && !this._dteDebutplusTotReelle.HasValue)
                    { this.f_Calcul_Date_Plus_Tot_Reelle(); }
                    if (_dteDebutplusTotReelle.HasValue && (_dteDebutplusTotReelle.Value >= claGlobalInfo.XGANTT_DATE_NULLE && _dteDebutplusTotReelle.Value < DateTime.MaxValue))
                    {
                        if (!Enregistrement.IsDATE_DEBUT_PLUS_TOT_REELLENull())
                        {
                            if (Enregistrement.DATE_DEBUT_PLUS_TOT_REELLE != _dteDebutplusTotReelle.Value)
                            {
                                Enregistrement.DATE_DEBUT_PLUS_TOT_REELLE = _dteDebutplusTotReelle.Value;
                            }
                        }

                        else
                        { this.Enregistrement.DATE_DEBUT_PLUS_TOT_REELLE = _dteDebutplusTotReelle.Value; }
                    }
                    else if (!Enregistrement.IsDATE_DEBUT_PLUS_TOT_REELLENull())
                    {
                        this.Enregistrement.SetDATE_DEBUT_PLUS_TOT_REELLENull();
                    }

                }
                catch (Exception ex)
                {
                    f_Message_Objet_Non_Enregistrer((string)(ex.Message + " (3)"));
                    return false;
                }

                #endregion

                #region Mise à jour des durées liens passé non sécable

                try
                {
                    // _blnActualise notes that the outgoing-link list holds a link that is
                    // unloaded, deleted or detached. The list is then rebuilt once, after the
                    // loop, rather than during the enumeration.
                    bool _blnActualise = false;
                    foreach (claAppGestionLien _oLien in this.LiensSortants(false))
                    {
                        if (_oLien.EstCharger && _oLien.Enregistrement.RowState != DataRowState.Deleted && _oLien.Enregistrement.RowState != DataRowState.Detached)
                        {
                            // A negative link duration may not have a larger magnitude than this
                            // task's planned run duration. Example: Duree -120 with
                            // Duree_Passage_Prevue 90 gives 120 > 90, so the link is set to -90.
                            // Duree -60 is left as it is.
                            if (_oLien.Duree < 0 && System.Math.Abs(_oLien.Duree) > this.Duree_Passage_Prevue) // the lien hav no more length
                            {
                                claAppHistorique _oHistorique = new claAppHistorique();
                                _oHistorique.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Lien, _oLien.Enregistrement);
                                if (!_oPlanning.Historique.Ajouter_Element(_oHistorique))
                                {
                                    _oHistorique.Dispose();
                                    _oHistorique = null;
                                }

                                // The history entry is initialised before the duration changes.
                                // The link is saved only if it validates, so a link that fails
                                // Valider keeps the new duration in memory without being saved.
                                _oLien.Duree = -this.Duree_Passage_Prevue;

                                int _intCodeErreur = -1;

                                if (_oLien.Valider(ref _intCodeErreur))
                                {
                                    _oLien.Enregistrer(true);
                                }
                            }
                        }
                        else
                        {
                            _blnActualise = true;
                        }
                    }

                    if (_blnActualise)
                    { this.Actualise_LiensSortants(); }

                }
                catch (Exception ex)
                {
                    f_Message_Objet_Non_Enregistrer((string)(ex.Message + " (4)"));
                    return false;
                }

                #endregion
            }
            #region Enregistrement gestion marqueurs, éléments techniques et  memos

            try
            {

                // Children are saved in this order. The first failing memo or alert save sets
                // _strMessage from the resource text and stops the save, with the task row still
                // in edit.
                if (!this._oTacheMemos.Enregistrer())
                {
                    this._strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1524", "Impossible d'enregistrer les commentaires sur cette tâche.");
                    return false;
                }

                if (!this._oTacheAlertes.Enregistrer())
                {
                    this._strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1227", "Impossible d'enregistrer les alertes sur cette tâche.");
                    return false;
                }


                // When markers are modified: check whether a constraint date changed, save the
                // markers with the caller's propagation flag, recompute the earliest start from
                // them, clear the marker alerts and mark the task modified. Unmodified markers are
                // still saved, but the result of that call is ignored.
                if (this._oColGestionMarqueurs.Contient_Marqueur_Modifie())
                {

                    this.f_Controle_Date_Contraite_Modifiee();

                    if (!this._oColGestionMarqueurs.EnregistrerFull(p_blnSansPropagerMarqueur))
                    {
                        this._strMessage = this._oColGestionMarqueurs.Dernier_Message;
                        return false;
                    }
                    Calcul_Date_Plus_Tot_Marqueurs();
                    this._oColGestionMarqueurs.SetAlerte_Marqueurs(false);

                    this.setModified = true;

                }
                else
                {
                    this._oColGestionMarqueurs.EnregistrerFull(p_blnSansPropagerMarqueur);
                }

                // Technical elements that are null, not loaded or not valid are skipped. A valid
                // element is saved, as Ajout or Modification in the history, only while the task's
                // resource row is neither detached nor deleted and the resource reports that
                // element number as active. Otherwise it is deleted with a Suppression history
                // entry.
                foreach (claAppGestionTacheElementTechnique _oTachetTechniqueRessource in this._oclaGestionElementTechnique.Values)
                {
                    int _intCodeErreur = -1;
                    if (_oTachetTechniqueRessource != null && _oTachetTechniqueRessource.EstCharger && _oTachetTechniqueRessource.Valider(ref _intCodeErreur))
                    {
                        if (this._oclaGestionRessource.Enregistrement.RowState != DataRowState.Detached && this._oclaGestionRessource.Enregistrement.RowState != DataRowState.Deleted && this._oclaGestionRessource.Test_Element_Technique_Actif(_oTachetTechniqueRessource.Enregistrement.NUM_ELEMENT_TECHNIQUE))
                        {
                            claAppHistorique _oHistorique = new claAppHistorique();
                            if (_oTachetTechniqueRessource.EstNouveau)
                            {
                                _oHistorique.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.ElementTechnique, _oTachetTechniqueRessource.Enregistrement);
                            }
                            else
                            {
                                _oHistorique.Initialiser(eTypeActionModification.Modification, eTypeElementModification.ElementTechnique, _oTachetTechniqueRessource.Enregistrement);
                            }

                            if (!_oPlanning.Historique.Ajouter_Element(_oHistorique))
                            {
                                _oHistorique.Dispose();
                                _oHistorique = null;
                            }

                            _oTachetTechniqueRessource.Enregistrer();
                        }
                        else
                        {
                            claAppHistorique _oHistorique = new claAppHistorique();
                            _oHistorique.Initialiser(eTypeActionModification.Suppression, eTypeElementModification.ElementTechnique, _oTachetTechniqueRessource.Enregistrement);
                            if (!_oPlanning.Historique.Ajouter_Element(_oHistorique))
                            {
                                _oHistorique.Dispose();
                                _oHistorique = null;
                            }

                            _oTachetTechniqueRessource.Supprimer();
                        }
                    }

                }


                // With the unlock-notification setting on, each task id queued in _otabSuppVerrou
                // is loaded, given an unlock notification alert, unlocked, validated and saved
                // through this same method with the same flags. It is then recorded as fully
                // modified in ColModifTache. ToList iterates a copy, and the queue is emptied
                // afterwards so the ids are not processed twice.
                if (_oPlanning.SysRegistre.Active_Alerte_Notification_Verrou_Tache_Commencee)
                {
                    foreach (int _intIdTache in _otabSuppVerrou.ToList())
                    {
                        claAppGestionTache _oTache = null;
                        if (Factory(_oPlanning, _intIdTache, out _oTache, true))
                        {
                            claAppHistorique _oHistoriqueErreur = new claAppHistorique();
                            bool _blnNouvelleAlerte = false;

                            // on met les alertes
                            if (_oTache.Alertes.Ajouter_Alerte(eFamille_Alerte.Notifications_Incoherence, eClasse_Alerte.Notification, eNumero_Alerte.NCT_Notification_Unlock_Start, 0, _oTache.Date_Debut_Tache, _oTache.Date_Fin_Tache, ref _blnNouvelleAlerte))
                            {
                                // The history entry is initialised from the alert just added, and
                                // only when Ajouter_Alerte reports success.
                                _oHistoriqueErreur.Initialiser(eTypeActionModification.Ajout, eTypeElementModification.Alertes, _oTache.Alertes.Dernier_Ajouter.Enregistrement);
                            }
                            if (!_oPlanning.Historique.Ajouter_Element(_oHistoriqueErreur))
                            {
                                _oHistoriqueErreur.Dispose();
                                _oHistoriqueErreur = null;
                            }



                            // A second history entry records the task row as a Modification. It is
                            // initialised before Verrouiller is cleared and added to the history
                            // after the recursive save.
                            _oHistoriqueErreur = new claAppHistorique();
                            _oHistoriqueErreur.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, _oTache.Enregistrement);
                            _oTache.Verrouiller = false;
                            int _intCodeErreur = -1;
                            if (_oTache.Valider(ref _intCodeErreur))
                            {
                                // Recursive save: the unlocked task runs its own EnregistrerFull,
                                // including its own queue of tasks to unlock. Its result is not
                                // checked here.
                                _oTache.EnregistrerFull(p_blnSansPropagerMarqueur, p_blnSansPropagerContraintes);
                            }


                            if (!_oPlanning.Historique.Ajouter_Element(_oHistoriqueErreur))
                            {
                                _oHistoriqueErreur.Dispose();
                                _oHistoriqueErreur = null;
                            }

                            claModifTache _oModifTache = new claModifTache(_intIdTache);
                            _oModifTache.ModifierTout();
                            _oPlanning.ColModifTache.Add(_oModifTache);
                        }
                        _oTache.Decharger();
                    }
                    _otabSuppVerrou.Clear();
                }

                // Alerts are saved again after the unlock loop, and a failure here stops the save
                // with the same message as before.
                if (!this._oTacheAlertes.Enregistrer())
                {
                    this._strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1227", "Impossible d'enregistrer les alertes sur cette tâche.");
                    return false;
                }

                // A failed information or needs save returns false without setting _strMessage in
                // this method.
                if (!this._oTacheInformations.Enregistrer())
                {
                    return false;
                }

                // && binds tighter than ||, so this reads as (propagation allowed and constraint
                // date modified) or duration modified. A changed duration therefore propagates
                // constraints even when p_blnSansPropagerContraintes is true. Only the duration
                // flag is reset here; the constraint-date flag is reset at the end of a successful
                // save.
                if (!p_blnSansPropagerContraintes && this._blnDateContrainteModifiee || this._blnDureeModifiee)
                {
                    PropagerContraintes(true);
                    this._blnDureeModifiee = false;
                }

                if (!this._ocolGestionBesoins.Enregistrer())
                {
                    return false;
                }

                // Date_MAJ is stamped only when the task itself was modified. EndEdit then commits
                // the row's pending edit, and the modified flag is cleared.
                if (this._blnModifier) { this.Date_MAJ = DateTime.Now; }

                this._rowDetail.EndEdit();
                this.setModified = false;
            }
            catch (Exception ex)
            {
                f_Message_Objet_Non_Enregistrer((string)(ex.Message + " (5)"));
                return false;
            }

            #endregion

            // After success _blnValide is cleared, so the next save needs a new Valider. The data
            // snapshot and the history are then saved, the constraint-date flag is cleared and
            // Initialise_Tests is called.
            this._blnValide = false;
            this.f_SauvegardeData();
            this.Enregistre_Historique();
            _blnDateContrainteModifiee = false;
            this.Initialise_Tests();

            return true;
        }

        #endregion

        #region Supprimer

        /// <summary>
        /// Supprimer only flags the task and its child collections for deletion, and it always
        /// returns true. The row is removed when EnregistrerFull reaches f_supprimerTache. Null
        /// children are skipped.
        /// </summary>
        public override bool Supprimer()
        {
            this._blnASupprimer = true;
            if (this._oTacheAlertes != null) { this._oTacheAlertes.Supprimer(); }
            if (this._oTacheMemos != null) { this._oTacheMemos.Supprimer(); }
            if (this._oTacheInformations != null) { this._oTacheInformations.Supprimer(); }
            if (this.ColGestionMarqueurs != null) { this.ColGestionMarqueurs.Supprimer(); }
            if (this._ocolGestionBesoins != null) { _ocolGestionBesoins.Supprimer(); }
            return true;
        }

        #endregion

        #region Valider

        /// <summary>
        /// Methode de validation de l'objet
        /// </summary>
        /// <create>09/01/2007</create>
        /// <lastupdate>25/11/2010</lastupdate>
        /// <param name="p_intCodeRetour">Code retour de la validation</param>
        /// <returns>True : Si l'objet est valide</returns>
        public override bool Valider(ref int p_intCodeRetour)
        {
            // A task flagged for deletion is valid without further checks, so EnregistrerFull can
            // go on to the deletion.
            if (this._blnASupprimer)
            {
                this._blnValide = true;
                return true;
            }
            // _blnValide starts false and is set true only at the end. Any failed check, an
            // unloaded task or an exception leaves it false, and EnregistrerFull then refuses to
            // save. Every failure except the unloaded case also sets _strMessage.
            this._blnValide = false;

            if (!this.EstCharger)
            { return false; }
            // Checks run in a fixed order and the first failure supplies the message. They cover:
            // a start date equal to XGANTT_DATE_NULLE, a blank resource code, zero setup plus zero
            // run duration, stop times larger than realised times, a start not before the end,
            // inconsistent declared dates, and a non-conforming quantity above the realised
            // quantity.
            try
            {
                // Controles hors-mode

                if (this.Enregistrement.DATE_DEBUT_TACHE == claGlobalInfo.XGANTT_DATE_NULLE)
                {
                    this._strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0396", "La date de début de la tâche n'est pas valide.");
                    return false;
                }

                // A blank resource code is refused. The message names a machine for industrial
                // plannings and otherwise uses the resource label read from the system registry.
                if (this.Enregistrement.COD_RESSOURCE.Trim().Length == 0)
                {
                    if (_oPlanning.Type_Planning == eTypePlanning.Industrie)
                    {
                        this._strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0397", "Vous devez obligatoirement saisir une machine");
                    }
                    else
                    {
                        this._strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0398", "Vous devez obligatoirement saisir une %1", (string)this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Ressource, eCleSysRegistre_Ressource.Label_Ressource));
                    }
                    return false;
                }

                // The two planned durations may not both be zero, but either one alone may be
                // zero.
                if (this.Enregistrement.DUREE_REGLAGE_PREVUE == 0 & this.Enregistrement.DUREE_PASSAGE_PREVUE == 0)
                {
                    this._strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0399", "Impossible de valider une tâche avec une durée nulle");
                    return false;
                }

                if (this.Enregistrement.DUREE_PASSAGE_REALISEE < this.Enregistrement.DUREE_ARRETS_REALISEE)
                {
                    this._strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0400", "La durée des arrêts ne peut être plus grande que la durée de passage réalisée.");
                    return false;
                }

                if (this.Enregistrement.DUREE_ARRETS_REGLAGE_REALISEE > this.Enregistrement.DUREE_REGLAGE_REALISEE)
                {
                    this._strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1228", "Le durée des arrêts de réglage ne peut pas être plus grande que la durée de réglage réalisé.");
                    return false;
                }

                if (this.Enregistrement.DUREE_REGLAGE_REALISEE < this.Enregistrement.DUREE_ARRETS_REGLAGE_REALISEE)
                {
                    this._strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1229", "La durée des arrêts ne peut être plus grande que la durée de réglage réalisée.");
                    return false;
                }

                // Equal start and end dates are refused as well, so a valid task always has a
                // positive length.
                if (this.Enregistrement.DATE_DEBUT_TACHE >= this.Enregistrement.DATE_FIN_TACHE)
                {
                    this._strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0401", "La date de début ne peut pas être égale ou postérieure à la date de fin.");
                    return false;
                }

                // Declared dates are checked only when both are set, and equality is allowed. When
                // the declared start is later than the declared end, this is an error only if that
                // start falls in working time on the task's calendar. Otherwise the declared end
                // is recomputed instead.
                if (!Enregistrement.IsDATE_DEBUT_TACHE_DECLAREENull() && !Enregistrement.IsDATE_FIN_TACHE_DECLAREENull())
                {
                    if (Enregistrement.DATE_DEBUT_TACHE_DECLAREE > Enregistrement.DATE_FIN_TACHE_DECLAREE)
                    {
                        if (_oPlanning.Chrono.Calendrier_IsWorktime(this.Enregistrement.DATE_DEBUT_TACHE_DECLAREE, GetCodeCalendrier()))
                        {
                            this._strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1448", "La date de début déclarée ne peut pas être égale ou supérieure la date de fin déclarée.");
                            return false;
                        }
                        else this.Calcul_Date_Fin_Tache_Declaree();
                    }
                }

                // A calculation method of 0 is replaced by the default from the system registry,
                // so Valider can change the row as well as check it.
                if (this.Enregistrement.METHODE_CALC_DUREE_RESTANTE == 0) { this.Enregistrement.METHODE_CALC_DUREE_RESTANTE = (short)this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Methode_Calcul_Temps_Restant); }

                if (this.Enregistrement.QTE_REALISEE < this.Enregistrement.QTE_NON_CONFORME)
                {
                    this._strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1230", "La quantité non conforme ne peut pas être supérieure à la quantité réalisée.");
                    return false;
                }

                int _intCodeErreur = -1;

                if (_oPlanning.Type_Planning == eTypePlanning.Industrie)
                {
                    // Industrial plannings truncate the variable waste percentage to one decimal
                    // with Math.Floor. Example: 12.37 gives 123.7, floored to 123, so 12.3; a
                    // negative value rounds down, so -1.25 becomes -1.3. The field is rewritten
                    // only when the result differs.
                    double _dblResult = (double)(Math.Floor(Enregistrement.POURC_GACHE_VARIABLE * 10) / 10);
                    if (_dblResult != (double)Enregistrement.POURC_GACHE_VARIABLE)
                    {
                        this.Enregistrement.POURC_GACHE_VARIABLE = (decimal)((Math.Floor(Enregistrement.POURC_GACHE_VARIABLE * 10)) / 10);
                    }

                    // The two per-operation ratios are truncated to three decimals the same way,
                    // so 2.34567 becomes 2.345. A value of zero or less is replaced by 1.
                    _dblResult = (double)(Math.Floor(Enregistrement.NB_UAPR_PAR_UOPE * 1000) / 1000);
                    if (Enregistrement.NB_UAPR_PAR_UOPE > 0)
                    {
                        if (_dblResult != (double)Enregistrement.NB_UAPR_PAR_UOPE)
                        { Enregistrement.NB_UAPR_PAR_UOPE = (decimal)_dblResult; }
                    }
                    else
                    {
                        Enregistrement.NB_UAPR_PAR_UOPE = 1;
                    }

                    _dblResult = (double)(Math.Floor(Enregistrement.NB_UCAD_PAR_UOPE * 1000) / 1000);
                    if (Enregistrement.NB_UCAD_PAR_UOPE > 0)
                    {
                        if (_dblResult != (double)Enregistrement.NB_UCAD_PAR_UOPE)
                        { Enregistrement.NB_UCAD_PAR_UOPE = (decimal)_dblResult; }
                    }
                    else
                    {
                        Enregistrement.NB_UCAD_PAR_UOPE = 1;
                    }
                }

                _intCodeErreur = -1;
                // Child collections are validated in the order markers, memos, alerts,
                // information, needs. The first failure copies that child's Dernier_Message.
                if (!this._oColGestionMarqueurs.Valider(ref _intCodeErreur))
                {
                    this._strMessage = this._oColGestionMarqueurs.Dernier_Message;
                    return false;
                }

                _intCodeErreur = -1;
                if (!this._oTacheMemos.Valider(ref _intCodeErreur))
                {
                    this._strMessage = this._oTacheMemos.Dernier_Message;
                    return false;
                }

                long _lngIdTache = Identifiant;

                _intCodeErreur = -1;

                if (!this.Alertes.Valider(ref _intCodeErreur))
                {
                    this._strMessage = this._oTacheAlertes.Dernier_Message;
                    return false;
                }
                _intCodeErreur = -1;
                if (!this._oTacheInformations.Valider(ref _intCodeErreur))
                {
                    this._strMessage = this._oTacheInformations.Dernier_Message;
                    return false;
                }

                _intCodeErreur = -1;
                if (!this._ocolGestionBesoins.Valider(ref _intCodeErreur))
                {
                    this._strMessage = this._ocolGestionBesoins.Dernier_Message;
                    return false;
                }

                // The alert number is recomputed only when a start date is set and the planning is
                // not importing or exporting.
                if (!this.Date_Debut_Tache.Equals(DateTime.MinValue))
                {
                    if (this._oPlanning.Statut != eStatutPlanning.ImportExportEnCours)
                    { this.f_Calcul_Num_Alerte(false, false); }
                }



            }
            catch (Exception ex)
            {
                // Any exception becomes a failed validation, with the exception text as the
                // message.
                this._strMessage = ex.Message;
                return false;
            }


            // Fin des controles hors-mode

            this._blnValide = true;
            return true;
        }

        #endregion

        #region Annuler

        /// <summary>
        /// Methode d'annulation des modifications d'une tâche
        /// </summary>
        /// <create>09/01/2007</create>
        public override bool Annuler()
        {
            // While a save is in progress, Annuler does nothing and reports success.
            if (_blnEnregistrementEnCours)
            { return true; }

            if (!this.EstCharger)
            { return true; }

            // The two manual-date modification flags are cleared first. Every child is then rolled
            // back before the task row itself.
            setModifiedDateDebutPlusTotSaisie = false;
            setModifiedDateFinPlusTardSaisie = false;

            foreach (claAppGestionTacheElementTechnique _oTachetTechniqueRessource in this._oclaGestionElementTechnique.Values)
            {
                _oTachetTechniqueRessource.Annuler();
            }

            this._oTacheMemos.Annuler();
            this._oColGestionMarqueurs.Annuler();
            if (this._oTacheAlertes != null) { this._oTacheAlertes.Annuler(); }
            this._oTacheInformations.Annuler();
            this._ocolGestionBesoins.Annuler();

            // CancelEdit drops the pending edit, and base.Annuler runs next; its result is what
            // Annuler returns.
            this.Enregistrement.CancelEdit();

            bool _blnResult = base.Annuler();

            if (Enregistrement != null)
            {
                // For an existing task with a valid saved snapshot, the row's values are restored
                // from _ItemArray and committed with EndEdit. New tasks are not restored from the
                // snapshot.
                if (!this.EstNouveau && _blnItemArrayValide)
                {
                    this.Enregistrement.ItemArray = this._ItemArray;
                }
                this.Enregistrement.EndEdit();
                // The resource, resource group, activity and activity-resource objects are
                // unloaded and reloaded from the restored codes, so they match the rolled-back row
                // rather than the cancelled edits.
                this._oclaGestionRessource.Decharger();
                claAppGestionRessource.Factory(_oPlanning, Enregistrement.COD_RESSOURCE, out _oclaGestionRessource, false);
                this._oclaGestionGroupeRessource.Decharger();
                claAppGestionGroupeRessource.Factory(_oPlanning, Enregistrement.COD_GROUPE_RESSOURCE, out _oclaGestionGroupeRessource, false);

                this._oclaGestionActivite.Decharger();
                this._oclaGestionActivite.Charger(this.Enregistrement.COD_ACTIVITE);

                this._oclaActiviteRessource.Decharger();
                claAppGestionActiviteRessource.Factory(_oPlanning, Enregistrement.COD_ACTIVITE, Enregistrement.COD_RESSOURCE, out _oclaActiviteRessource, true);


                // Calculations, alerts, the technical element slots 1 to 20 and the process
                // information are then refreshed from the restored values.
                this.ReinitCalcul(false);

                this.Alertes.Recharger();
                this.Calcul_Alertes(false);
                for (int i = 1; i <= 20; i++) { this.Recharger_Element_Technique(i); }

                this.InformationsProcess.Actualise();
            }

            // setModified is cleared even when base.Annuler returns false.
            this.setModified = false;
            return _blnResult;
        }

        #endregion

        #region Gestion des subdivisions

        /// <summary>
        /// Subdiviser makes this object a copy of the task with id p_Code, then gives it a free ERP
        /// identifier of the form root#n in the planning's TACHE table. The copy is marked not
        /// started. Event messages are switched off around that change and then restored to their
        /// previous state.
        /// </summary>
        public bool Subdiviser(object p_Code, string p_IdentifiantSource)
        {
            if (!this.Dupliquer(p_Code))
            { return false; }
            else
            {

                string _strRequest;
                string _strEL;
                bool active_msg = Active_Evenement_Message;
                Active_Evenement_Message = false;
                Commencer = false;
                Active_Evenement_Message = active_msg;

                // Nothing is renumbered when the source ERP id is blank or "0". In that case the
                // copy keeps the "0" set by Dupliquer.
                if (_IdERP_Origine.Trim().Length > 0 && _IdERP_Origine.Trim() != "0")
                {
                    // The source id is split into a root and a trailing number, so "OF12#3" gives
                    // root "OF12" and number 3. The regex is anchored and greedy, so "A#B#2" gives
                    // root "A#B".
                    Regex _oRegExpress = new Regex(@"^(.+)#(\d+)$");
                    Match _oMatch;
                    int intPlusGrand = 0;
                    _oMatch = _oRegExpress.Match(_IdERP_Origine);
                    if (_oMatch.Success)
                    {
                        _strEL = _oMatch.Groups[1].Value;
                        // All current rows whose ERP id starts with root# are scanned for the
                        // highest number. Single quotes in the root are doubled for the filter
                        // expression.
                        _strRequest = "ID_TACHE_ERP LIKE '" + _oMatch.Groups[1].Value.Replace("'", "''") + "#%'";

                        foreach (dsTache1.TACHERow _oTachesSelectionnees in _oPlanning.dsTache.TACHE.Select(_strRequest, "", DataViewRowState.CurrentRows))
                        {
                            _oMatch = _oRegExpress.Match(_oTachesSelectionnees.ID_TACHE_ERP);
                            // \d+ guarantees digits, but a number beyond the Int32 range makes
                            // int.Parse throw an OverflowException, which propagates out of
                            // Subdiviser.
                            if (_oMatch.Success && int.Parse(_oMatch.Groups[2].Value) > intPlusGrand)
                            {
                                intPlusGrand = int.Parse(_oMatch.Groups[2].Value);
                            }
                        }

                        // Numbering continues after the highest number and skips any id already
                        // used. Example: rows OF12#1 and OF12#3 give a maximum of 3, so the copy
                        // becomes OF12#4 unless that id exists.
                        do
                        {
                            intPlusGrand++;
                            Identifiant_ERP = _strEL + "#" + intPlusGrand.ToString();
                            _strRequest = _oPlanning.dsTache.TACHE.ID_TACHE_ERPColumn.ColumnName + " = " + SqlTools.PrepareString(Identifiant_ERP, true);
                        }
                        while (_oPlanning.dsTache.TACHE.Select(_strRequest, "", DataViewRowState.CurrentRows).Length != 0);
                    }
                    else
                    {
                        // A source id without a trailing #number is treated as the root itself.
                        // The first free root#n is stored in p_IdentifiantSource, then counting
                        // continues so the copy gets a later free number. Example: with no
                        // existing OF12 subdivisions, p_IdentifiantSource becomes OF12#1 and the
                        // copy OF12#2.
                        do
                        {
                            intPlusGrand++;
                            p_IdentifiantSource = _IdERP_Origine + "#" + intPlusGrand.ToString();
                            _strRequest = _oPlanning.dsTache.TACHE.ID_TACHE_ERPColumn.ColumnName + " = " + SqlTools.PrepareString(p_IdentifiantSource, true);
                        }
                        while (_oPlanning.dsTache.TACHE.Select(_strRequest, "", DataViewRowState.CurrentRows).Length != 0);

                        do
                        {
                            intPlusGrand++;
                            Identifiant_ERP = _IdERP_Origine + "#" + intPlusGrand.ToString();
                            _strRequest = _oPlanning.dsTache.TACHE.ID_TACHE_ERPColumn.ColumnName + " = " + SqlTools.PrepareString(Identifiant_ERP, true);
                        }
                        while (_oPlanning.dsTache.TACHE.Select(_strRequest, "", DataViewRowState.CurrentRows).Length != 0);
                    }
                }
            }
            return true;
        }

        #endregion

        #region Duplication

        /// <summary>
        /// Methode de duplication de l'objet
        /// </summary>
        /// <create>09/01/2007</create>
        /// <lastupdate>25/11/2010</lastupdate>
        /// <param name="p_Code">code de la tache à dupliquer</param>
        /// <returns>True si l'objet est dupliqué</returns>
        public override bool Dupliquer(object p_Code)
        {
            // (long)p_Code unboxes, so p_Code must be a boxed long; a boxed int throws
            // InvalidCastException here, before the try. A source that cannot be loaded sets the
            // not-loaded message.
            claAppGestionTache _oTacheDup = null;
            if (!claAppGestionTache.Factory(_oPlanning, (long)p_Code, out _oTacheDup, true))
            {
                this.f_Message_Objet_Non_Charger();
                return false;
            }
            try
            {
                // Ajouter creates a new row with its own id. Copying the whole ItemArray
                // overwrites that id, so the id is saved first and written back afterwards.
                this.Ajouter("");
                long _lngId = this.Identifiant;
                this.Enregistrement.ItemArray = _oTacheDup.Enregistrement.ItemArray;
                this.Enregistrement.ID_TACHE = _lngId;
                // The source ERP id is kept in _IdERP_Origine for Subdiviser, and the copy's id is
                // set to "0". All calculated and real earliest and latest dates are cleared so
                // they are worked out again for the copy.
                _IdERP_Origine = this.Enregistrement.ID_TACHE_ERP;
                this.Enregistrement.ID_TACHE_ERP = "0";
                this.Enregistrement.SetDATE_DEBUT_PLUS_TOT_CALCULEENull();
                this.Enregistrement.SetDATE_FIN_PLUS_TARD_CALCULEENull();
                this.Enregistrement.SetDATE_FIN_AU_PLUS_TARD_REELLENull();
                this.Enregistrement.SetDATE_DEBUT_PLUS_TOT_REELLENull();

                // Related resource, group and activity objects are loaded only for non-blank
                // codes, and any load failure makes Dupliquer return false.
                if (this.Enregistrement.COD_RESSOURCE.Trim().Length > 0)
                {
                    if (!claAppGestionRessource.Factory(this._oPlanning, this.Enregistrement.COD_RESSOURCE, out this._oclaGestionRessource, false))
                    { return false; }
                }

                if (this.Enregistrement.COD_GROUPE_RESSOURCE.Trim().Length > 0)
                {
                    if (!claAppGestionGroupeRessource.Factory(this._oPlanning, this.Enregistrement.COD_GROUPE_RESSOURCE, out this._oclaGestionGroupeRessource, false))
                    { return false; }
                }

                // The copy starts unlocked and not started. When event messages are on, they are
                // switched off around these two changes and then switched back on.
                if (Active_Evenement_Message)
                {
                    this.Active_Evenement_Message = false;
                    this.Verrouiller = false;
                    this.Commencer = false;
                    this.Active_Evenement_Message = true;
                }
                else
                {
                    this.Verrouiller = false;
                    this.Commencer = false;
                }

                if (this.Enregistrement.COD_ACTIVITE.Trim().Length > 0)
                {
                    if (!this._oclaGestionActivite.Charger(this.Enregistrement.COD_ACTIVITE))
                    { return false; }
                }

                this.Actualise_Formule_Calcul();
                // Technical element codes are read from the source's list at indexes 0 to 19 and
                // set in slots 1 to 20. Null or blank codes are skipped.
                string[] _Els = _oTacheDup.GetListeElementsTechniques();
                for (int i = 0; i <= 19; i++)
                {

                    if (_Els[i] != null && _Els[i].Trim().Length > 0)
                    {
                        this.set_Code_Element_Technique(i + 1, _Els[i]);
                    }
                }

                this.InformationsProcess.Charger(this.Identifiant, _oTacheDup.InformationsProcess);


                // Only loaded markers are copied, each onto this task's marker with the same
                // NUM_MARQUEUR.
                foreach (claAppGestionTacheMarqueur _oMarqueur in _oTacheDup.ColGestionMarqueurs.Collection)
                {
                    if (_oMarqueur.EstCharger)
                    {
                        dsTache1.TACHE_MARQUEURRow m_datarow = this.ColGestionMarqueurs.GetObjetGestionMarqueur(_oMarqueur.Enregistrement.NUM_MARQUEUR).Enregistrement;
                        _oMarqueur.Copier_Vers(m_datarow);
                    }
                }

                // The source's comments are loaded before copying. Each loaded comment becomes a
                // new comment on the copy with the same user, login, text, alert date, update date
                // and alert flag.
                _oTacheDup.Commentaires.Charger(_oTacheDup.Identifiant);

                foreach (claAppGestionTacheCommentaire _oCommentaireARecopier in _oTacheDup.Commentaires.Commentaires.Values)
                {
                    if (_oCommentaireARecopier.EstCharger)
                    {
                        claAppGestionTacheCommentaire _oCommentaireCopie = this.Commentaires.Ajouter(_oCommentaireARecopier.ID_USER);
                        _oCommentaireCopie.Commentaire = _oCommentaireARecopier.Commentaire;
                        _oCommentaireCopie.LOGIN_USER = _oCommentaireARecopier.LOGIN_USER;
                        _oCommentaireCopie.Date_Alerte = _oCommentaireARecopier.Date_Alerte;
                        _oCommentaireCopie.Date_MAJ = _oCommentaireARecopier.Date_MAJ;
                        _oCommentaireCopie.Alerter = _oCommentaireARecopier.Alerter;
                    }
                }

                // A new alert collection is created for the copy's identifier. Real dates, the
                // alert number (skipped during import or export) and the mode are then computed,
                // with cadences and gamme dates taken from the source.
                this._oTacheAlertes = (claAppGestionTacheAlertesCollection.Factory(this._oBag, this._oPlanning, Identifiant));



                this.f_Calcul_Date_Plus_Tard_Reelle();
                this.f_Calcul_Date_Plus_Tot_Reelle();
                if (this._oPlanning.Statut != eStatutPlanning.ImportExportEnCours)
                { this.f_Calcul_Num_Alerte(true, false); }
                this._intCadencePrevue = _oTacheDup.Cadence_Prevue;
                this._intCadenceRealisee = (decimal)_oTacheDup.Cadence_Realisee;

                this._dteDebutplusTotGamme = _oTacheDup.Date_Debut_Plus_Tot_Gamme;
                this._dteFinPlusTardGamme = _oTacheDup.Date_Fin_Plus_Tard_Gamme;
                this.f_CalculMode();


                // The copy counts as loaded only once every step has run. Any exception returns
                // false without a message.
                this._blnCharger = true;

            }
            catch
            {
                return false;
            }
            return true;
        }

        #endregion

        #region ControlleUnicité

        /// <summary>
        /// Always returns false, whatever the code and label.
        /// </summary>
        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            return false;
        }

        #endregion

        #region Controller si la tache a été modifié

        /// <summary>
        /// A read-only task never reports changes. Otherwise the task flag, the technical elements
        /// (modified or new), markers, memos, alerts, information and needs are checked in turn,
        /// and the first one found changed returns true. f_ControleDataModifiees decides when none
        /// of them has changed.
        /// </summary>
        public bool Controle_Modifications()
        {
            if (Lecture_Seule) { return false; }

            if (_blnModifier) { return true; }

            foreach (claAppGestionTacheElementTechnique _oTachetTechniqueRessource in this._oclaGestionElementTechnique.Values)
            {
                if (_oTachetTechniqueRessource.EstModifie | _oTachetTechniqueRessource.EstNouveau)
                { return true; }
            }

            if (this._oColGestionMarqueurs.Contient_Marqueur_Modifie())
            { return true; }

            if (this._oTacheMemos.Commentaire_Modifier()) { return true; }

            if (this._oTacheAlertes != null && this._oTacheAlertes.EstModifie) { return true; }

            if (this._oTacheInformations.EstModifie) { return true; }

            if (this._ocolGestionBesoins.EstModifie) { return true; }

            return f_ControleDataModifiees();
        }

        #endregion

        #region Méthodes de gestion des subdiciovions

        /// <summary>
        /// Replaces the ERP id by its root, so an id with no '#' becomes empty.
        /// </summary>
        public void SupprimeNumeroSubdivision()
        {
            this.Identifiant_ERP = this.get_Racine_Subdivision();
        }

        /// <summary>
        /// Counts rows whose ERP id starts with the root, including a row that carries the root
        /// without a number. The prefix match is not limited to root#, so OF123 is counted with the
        /// root OF12.
        /// </summary>
        public int getNBsubivisions()
        {
            string _strRoot = this.get_Racine_Subdivision();
            string _strRequest = string.Empty;

            _strRequest = _oPlanning.dsTache.TACHE.ID_TACHE_ERPColumn.ColumnName + " LIKE '" + _strRoot.Replace("'", "''") + "%'";
            return _oPlanning.dsTache.TACHE.Select(_strRequest).Length;
        }

        public string get_Racine_Subdivision()
        {
            // The pattern is unanchored and greedy, so "OF12#3" gives root "OF12" and "A#B#2"
            // gives "A#B". With no '#' there is no match, and an empty string is returned.
            Regex _oRegExpress = new Regex(@"(.*)#([0-9]*)");
            Match _oMatches;
            string _strReturn = string.Empty;

            _oMatches = _oRegExpress.Match(this.Identifiant_ERP);
            if (_oMatches.Success)
            {
                _strReturn = _oMatches.Groups[1].Value;
            }

            return _strReturn;
        }

        public int get_Numero_Subdivision()
        {
            int intNumero = 0;
            // Returns the digits after the last '#', so "OF12#3" gives 3. An id with no '#', with
            // no digits right after it, or with a number out of Int32 range gives 0.
            Regex _oRegExpress = new Regex(@"(.*)#([0-9]*)");
            Match _oMatches;
            int _intRetour = 0;

            _oMatches = _oRegExpress.Match(this.Identifiant_ERP);
            if (_oMatches.Success)
            {
                if (!int.TryParse(_oMatches.Groups[2].Value, out intNumero)) { return 0; }
                _intRetour = int.Parse(_oMatches.Groups[2].Value);
            }

            return _intRetour;
        }

        /// <summary>
        /// Stamps DATE_MISE_A_JOUR with the current time, and saves through Enregistrer only when
        /// the task is not already marked modified.
        /// </summary>
        public void Change_Date_Modification()
        {
            this.Enregistrement.DATE_MISE_A_JOUR = System.DateTime.Now;
            if (!this._blnModifier)
            {
                this.Enregistrer();
            }
        }
        #endregion

        #region Actualise les liens sortants

        /// <summary>
        /// Drops the held outgoing links and rebuilds them with LiensSortants(true). The two gamme
        /// lists are reset to null.
        /// </summary>
        public void Actualise_LiensSortants()
        {
            if (_otabLiensSortant != null)
            {
                _otabLiensSortant.Clear();
                _otabLiensSortant = null;
            }

            LiensSortants(true);

            this._oListeGammeReelle = null;
            this._oListeGamme = null;
        }
        #endregion

        #region Gestion de ID_Gamme

        /// <summary>
        /// After ResetGamme _lngIdGamme is 0, and SetGamme stores the id exactly as given.
        /// </summary>
        public void ResetGamme()
        {
            this._lngIdGamme = 0;
        }

        public void SetGamme(long p_idGamme)
        {
            this._lngIdGamme = p_idGamme;
        }
        #endregion
        #endregion
    }
}
