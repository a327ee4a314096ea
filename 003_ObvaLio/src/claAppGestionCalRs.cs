using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;


namespace ObvaLio
{
    /// <summary>
    /// Classe de gestion d'une ressource secondaire sur un calendrier de dispo
    /// </summary>
    public class claAppGestionCalRs : claAppGestionRoot, IComparer<claAppGestionCalRs>
     , IEqualityComparer<claAppGestionCalRs>, IEquatable<claAppGestionCalRs>
    {
        /// <summary>
        /// Set by Supprimer and cleared by annuler and f_SupprimerEnregistrement. While it is set,
        /// Valider skips its checks and Enregistrer deletes the row.
        /// </summary>
        private bool _blnSupprimer; // indique si la classe doit être supprimé

        /// <summary>
        /// Initialise une nouvelle instance de la classe DirectPlanning.claAppGestionCalRs
        /// </summary>
        /// <param name="p_oBag">Bag DirectPlanning</param>
        /// <param name="p_oPlanning">DirectPlanning</param>
        public claAppGestionCalRs(claBag p_oBag, AppLayer.ClaAppPlanning p_oPlanning)
            : base(p_oBag, p_oPlanning)
        {
        }
        /// <summary>
        /// Indique si l'instance doit être supprimé
        /// </summary>
        public bool EstSupprimer
        {
            get
            {
                return _blnSupprimer;
            }
        }
        #region Propriétés publiques

        /// <summary>
        /// Obtient l'enregistement du DataSet
        /// dsRessourceSecondaire.Calendrier_Ressource_SecondaireRow pour l'instance
        /// </summary>
        public dsRessourceSecondaire.Calendrier_Ressource_SecondaireRow Enregistrement
        {
            get
            {
                return (dsRessourceSecondaire.Calendrier_Ressource_SecondaireRow)_rowDetail;
            }
        }
        /// <summary>
        /// Obtient ou définit l'identifiant des calendriers de ressources
        /// </summary>
        public long IdCal
        {
            get
            {
                return Enregistrement.ID_CAL;
            }
            set
            {
                // Assigns only on a real change, so that rewriting the same value does not raise
                // _blnModifier. The date and resource setters follow the same rule.
                if (Enregistrement.ID_CAL != value)
                {
                    Enregistrement.ID_CAL = (int)value;
                    _blnModifier = true;
                }
            }
        }
        /// <summary>
        /// Obtient ou définit l'identifiant de la ressource secondaire
        /// </summary>
        public int Identifiant_Ressource_Secondaire
        {
            get
            {
                return Enregistrement.ID_RS;
            }
            set
            {
                if (Enregistrement.ID_RS != value)
                {
                    Enregistrement.ID_RS = value;
                    _blnModifier = true;
                }
            }
        }
        string _strLibelleResSec;
        /// <summary>
        /// Obtient le libelle de la ressource secondaire
        /// </summary>
        public string Libelle_Ressource_Secondaire
        {
            get
            {
                return _strLibelleResSec;
            }
        }
        /// <summary>
        ///  Obtient ou définit la date du début de la période
        /// </summary>
        public DateTime DATE_DEBUT
        {
            get
            {
                return Enregistrement.DATE_DEBUT;
            }
            set
            {
                if (Enregistrement.DATE_DEBUT != value)
                {
                    Enregistrement.DATE_DEBUT = value;
                    _blnModifier = true;
                }
            }
        }
        /// <summary>
        /// Obtient ou définit la date de fin de la période
        /// </summary>
        public DateTime DATE_FIN
        {
            get
            {
                return Enregistrement.DATE_FIN;
            }
            set
            {
                if (Enregistrement.DATE_FIN != value)
                {
                    Enregistrement.DATE_FIN = value;
                    _blnModifier = true;
                }
            }
        }
        /// <summary>
        /// Obtient ou définit la quantité disponible de la ressource en cette periode
        /// </summary>
        public double QTE_DISPONIBLE
        {
            get { return Enregistrement.QTE_DISPONIBLE; }
            set
            {
                // Unlike the other setters, marks the entry modified even when the same quantity
                // is assigned.
                Enregistrement.QTE_DISPONIBLE = value;
                _blnModifier = true;
            }
        }
        #endregion
        #region methodes publiques
        /// <summary>
        /// Applique une action sur les taches concernées
        /// </summary>
        /// <param name="p_intNumRessourceSec">Numéro ressource secondaire pour le filtre</param>
        /// <param name="p_Action">action à effectuer sur les taches</param>
        public bool Action_Gestion_Couleur(int p_intNumRessourceSec, eTypeActionCouleur p_Action)
        {
            // The filter is set before delegating to the one-argument overload and stays in
            // _strFiltreDefaut after the call.
            _strFiltreDefaut = "NUM_RESSOURCE_SEC = " + p_intNumRessourceSec.ToString();
            return Action_Gestion_Couleur(p_Action);
        }
        /// <summary>
        /// Purger les enregistrements dont validité dépassé
        /// </summary>
        public int Purger()
        {
            int intNbPurger = 0;
            // Only an entry opened for edition can be purged. Otherwise 0 is returned and the row
            // is not touched.
            if (!_blnEdition)
            {
                return intNbPurger;
            }
            // Messages are switched off only around the check and the deletion. The result is 1
            // when the row was deleted, otherwise 0.
            Active_Evenement_Message = false;
            if (f_Controle_Existe_Aucune_Donnee() && f_SupprimerEnregistrement())
            {
                intNbPurger = 1;
            }

            Active_Evenement_Message = true;
            return intNbPurger;
        }

        /// <summary>
        /// Clears a pending deletion mark before the base cancel, so the next Enregistrer saves the
        /// entry instead of deleting it.
        /// </summary>
        public bool annuler()
        {
            if (EstSupprimer)
            {
                _blnSupprimer = false;
            }
            return Annuler();
        }
        /// <summary>
        /// Refuses only when a row is already loaded. The new row is not in the table yet;
        /// _blnNouveau makes Enregistrer add it.
        /// </summary>
        public bool Ajouter(int p_intNumRessourceSec, DateTime p_DateDebut, DateTime p_DateFin, double p_Disponibilite)
        {
            if (Enregistrement != null && _blnCharger)
            {
                return false;
            }
            try
            {
                // The row must exist before the date and quantity setters run, because they write
                // through Enregistrement.
                _rowDetail = _oPlanning.dsRessourceSecondaire.Calendrier_Ressource_Secondaire.InitNewRow(p_intNumRessourceSec);
                DATE_DEBUT = p_DateDebut;
                DATE_FIN = p_DateFin;
                QTE_DISPONIBLE = p_Disponibilite;
                _rowDetail.BeginEdit();
                _blnCharger = true;
            }
            catch
            {
                f_Message_Objet_Non_Creer();
            }

            // Also reached after the catch, so the method returns true whenever no row was already
            // loaded.
            _blnNouveau = true;
            f_SauvegardeData();
            return true;
        }
        /// <summary>
        /// Non utilisé : renvoie toujours false
        /// </summary>
        public override bool Ajouter(string p_Code)
        {
            return false;
        }
        public bool Charger(int p_intNumRessourceSec, long p_idCalDisponibilite)
        {
            try
            {
                _blnNouveau = false;
                // The label is read first. An unknown secondary resource id yields a null row, and
                // the resulting exception ends in the generic loading error below.
                _strLibelleResSec = _oPlanning.dsRessourceSecondaire.Ressource_Secondaire.FindByID_RS(p_intNumRessourceSec).LIB_RS;
                _rowDetail = _oPlanning.dsRessourceSecondaire.Calendrier_Ressource_Secondaire.FindByID_CAL((int)p_idCalDisponibilite);
                if (Enregistrement == null)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1850", "La disponibilite de la ressource secondaire %1 n'existe pas", new string[] { p_intNumRessourceSec.ToString() + " - " + p_idCalDisponibilite.ToString() });
                    f_Message_Court(System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                    _blnCharger = false;
                    return false;
                }
                _blnCharger = true;
                _blnValide = false;
                // A row that already has a Proposed version is already in edit mode, so no second
                // BeginEdit is made and the instance stays non-editable. Purger then returns 0,
                // and Enregistrer returns true without writing.
                if (_blnLectureSeule || _rowDetail.HasVersion(DataRowVersion.Proposed) == true)
                {
                    _blnEdition = false;
                }
                else
                {
                    _blnEdition = true;
                    _rowDetail.BeginEdit();
                }
                f_SauvegardeData();
            }
            catch
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1851", "Erreur lors du chargement de la disponibilite de la ressource secondaire.");
                f_Message_Court(System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                _blnCharger = false;
                return false;
            }
            return true;
        }
        /// <summary>
        /// Same steps as the id overload, but the result is a boxed bool, true or false, typed as
        /// object.
        /// </summary>
        public object Charger(int p_intNumRessourceSec, DateTime p_dateDebut, DateTime p_DateFin)
        {
            try
            {
                _blnNouveau = false;
                _strLibelleResSec = _oPlanning.dsRessourceSecondaire.Ressource_Secondaire.FindByID_RS(p_intNumRessourceSec).LIB_RS;
                _rowDetail = _oPlanning.dsRessourceSecondaire.Calendrier_Ressource_Secondaire.FindByPeriode(p_intNumRessourceSec, p_dateDebut, p_DateFin);
                if (Enregistrement == null)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1852", "La disponibilité de la ressource secondaire %1 n'existe pas pour la période du %2 au %3", new string[] { p_intNumRessourceSec.ToString(), p_dateDebut.ToString(), p_DateFin.ToString() });
                    f_Message_Court(System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                    _blnCharger = false;
                    return false;
                }
                _blnCharger = true;
                _blnValide = false;
                if (_blnLectureSeule || _rowDetail.HasVersion(DataRowVersion.Proposed) == true)
                {
                    _blnEdition = false;
                }
                else
                {
                    _blnEdition = true;
                    _rowDetail.BeginEdit();
                }
                f_SauvegardeData();
            }
            catch
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1851", "Erreur lors du chargement de la disponibilite de la ressource secondaire.");
                f_Message_Court(System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                _blnCharger = false;
                return false;
            }
            return true;
        }
        /// <summary>
        /// Non utilisé : renvoie toujours false
        /// </summary>
        /// <param name="p_Code">Code de l'enregistrement</param>
        /// <returns>Renvoi false</returns>
        public override bool Charger(object p_Code)
        {
            return false;
        }
        /// <summary>
        /// Controle l'unicité de l'enregistrement p_Code et p_Libelle
        /// </summary>
        /// <param name="p_Code">Code de l'enregistrement</param>
        /// <param name="p_Libelle">Libelle de l'enregistrement</param>
        /// <returns>Renvoi toujours true</returns>
        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            return true;
        }
        /// <summary>
        /// Déchargement de l'enregistrement actif et annulation de modifications apporté si oui par l'utilisateur
        /// </summary>
        public override bool Decharger()
        {
            // Asks only when f_ControleDataModifiees reports changes. Answering No keeps the row
            // loaded and returns false. Unchanged rows in edit mode are cancelled without asking.
            if (Enregistrement != null)
            {
                if (f_ControleDataModifiees())
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1853", "La disponibilité de ressource secondaire a été modifiée, désirez-vous annuler les modifications en cours ?");
                    if (f_Message_Court(System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.Yes)
                    {
                        if (_blnEdition)
                        {
                            Enregistrement.CancelEdit();
                        }
                    }
                    else
                    {
                        return false;
                    }
                }
                else if (_blnEdition)
                {
                    Enregistrement.CancelEdit();
                }
            }
            _rowDetail = null;
            _blnCharger = false;
            _blnValide = false;
            return true;
        }
        /// <summary>
        /// Non utilisé : renvoie toujours false
        /// </summary>
        public bool Dupliquer(int p_NumRessourceSec, string p_strCodeRessourceSec)
        {
            return false;
        }
        /// <summary>
        /// Non utilisé : renvoie toujours false
        /// </summary>
        public override bool Dupliquer(object p_Code)
        {
            return false;
        }
        /// <summary>
        /// Sauvegarde l'enregistrement courant
        /// </summary>
        public override bool Enregistrer()
        {
            // Valider must have succeeded since the last load. A non-editable entry then saves
            // nothing and still returns true.
            if (!_blnValide)
            {
                f_Message_Objet_Non_Valider();
                return false;
            }
            if (!_blnEdition)
            {
                return true;
            }
            try
            {
                // A row marked by Supprimer is deleted here instead of being saved. EndEdit is not
                // called first.
                if ((this._blnSupprimer))
                {
                    return f_SupprimerEnregistrement();
                }

                  // EndEdit commits the edited values before a new row is added to the table.
                  // BeginEdit then reopens edit mode so that later changes can still be cancelled
                  // by Decharger.
                  Enregistrement.EndEdit();
                if (this._blnNouveau)
                {
                    _oPlanning.dsRessourceSecondaire.Calendrier_Ressource_Secondaire.AddCalendrier_Ressource_SecondaireRow(Enregistrement);
                    this._blnNouveau = false;
                }
                Enregistrement.BeginEdit();
                this._blnModifier = false;
            }
            catch
            {
                f_Message_Objet_Non_Enregistrer("");
                return false;
            }
            f_SauvegardeData();
            return true;
        }
        /// <summary>
        /// Marque l'enregistrement pour suppression
        /// </summary>
        public override bool Supprimer()
        {
            // Only marks the entry. The row is deleted by the next Enregistrer, after Valider,
            // which accepts a marked entry without any other checks.
            this._blnSupprimer = true;
            return true;
        }
        /// <summary>
        /// Controle si l'enregistrement est valide à l'enregistrement
        /// </summary>
        /// <param name="p_intCodeRetour">Indique 1 si l'enregistrement est corrigé</param>
        public override bool Valider(ref int p_intCodeRetour)
        {
            // Reset first so that any failed check leaves Enregistrer blocked.
            _blnValide = false;
            if (!_blnCharger)
            {
                return false;
            }
            if ((_blnSupprimer))
            {
                _blnValide = true;
                return true;
            }
            if ((Identifiant_Ressource_Secondaire <= 0))
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1854", "Le numéro de la ressource secondaire '%1' n'est pas valide", new string[] { this.Identifiant_Ressource_Secondaire.ToString() });
                f_Message_Court(System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                return false;
            }
            // Both dates must be after DATE_NULLE and before the year 2300. Neither bound is
            // itself accepted.
            if ((DATE_DEBUT <= claGlobalInfo.DATE_NULLE || DATE_DEBUT.Year >= 2300))
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1366", "La date de début  '%1' n'est pas valide", new string[] { this.DATE_DEBUT.ToString() });
                f_Message_Court(System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                return false;
            }

            if ((DATE_FIN <= claGlobalInfo.DATE_NULLE || DATE_FIN.Year >= 2300))
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1366", "La date de fin  '%1' n'est pas valide", new string[] { this.DATE_FIN.ToString() });
                f_Message_Court(System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
                return false;
            }
            _blnValide = true;
            return true;
        }

        /// <summary>
        /// Indique si other est égal à this
        /// </summary>
        /// <param name="other">Objet à comparer</param>
        public bool Equals(claAppGestionCalRs other)
        {
            // An unloaded other never counts as equal. Otherwise equality follows Compare: same
            // start and same end, whatever the quantities.
            if (!other.EstCharger)
            {
                return false;
            }
            if (Compare(this, other) == 0)
            {
                return true;
            }
            return false;
        }
        /// <summary>
        /// Creér une chaine de caractère representant this
        /// </summary>
        public override string ToString()
        {
            // Deleted entries are prefixed, for example "SUP -- dd/MM/yyyy HH:mm - dd/MM/yyyy
            // HH:mm(2.5)". The quantity is written in the current culture format.
            string strStatut = string.Empty;
            if (_blnSupprimer)
            {
                strStatut = "SUP -- ";
            }
            strStatut = strStatut + DATE_DEBUT.ToString("dd/MM/yyyy HH:mm") + " - " + DATE_FIN.ToString("dd/MM/yyyy HH:mm");
            strStatut = strStatut + "(" + QTE_DISPONIBLE.ToString() + ")";
            return strStatut;
        }

        /// <summary>
        /// Orders periods by start and end together. It returns 0 only when both dates match. It
        /// returns 1 when x starts and ends after y, or when x starts before y and ends after it.
        /// It also returns 1 when x ends after y with the same start, or ends with y and starts
        /// after it; a null argument sorts first. Every other case returns -1. Example: x 1 to 10 against y 3
        /// to 5 gives 1, swapped gives -1, and x 1 to 5 against y 1 to 10 gives -1.
        /// </summary>
        public int Compare(claAppGestionCalRs x, claAppGestionCalRs y)
        {
            //  -1 If x is less than y 
            //  0 If x equals y 
            //  1 If x is greater than y
            if (x == null || y == null)
            {
                return (x == null ? 0 : 1) - (y == null ? 0 : 1);
            }
            if (x.DATE_DEBUT == y.DATE_DEBUT && x.DATE_FIN == y.DATE_FIN)
            {
                return 0;
            }
            if (x.DATE_DEBUT < y.DATE_DEBUT && x.DATE_FIN < y.DATE_FIN)
            {
                return -1;
            }
            if (x.DATE_DEBUT > y.DATE_DEBUT && x.DATE_FIN > y.DATE_FIN)
            {
                return 1;
            }
            if (x.DATE_DEBUT < y.DATE_DEBUT && x.DATE_FIN > y.DATE_FIN)
            {
                return 1;
            }
            if (x.DATE_DEBUT > y.DATE_DEBUT)
            {
                if (x.DATE_FIN < y.DATE_FIN)
                {
                    return -1;
                }
                else
                {
                    return 1;
                }
            }
            return x.DATE_DEBUT == y.DATE_DEBUT && x.DATE_FIN > y.DATE_FIN ? 1 : -1;
        }
        #endregion

        #region methodes privées

        /// <summary>
        /// Contrôle préalable à la purge (toujours vrai)
        /// </summary>
        private bool f_Controle_Existe_Aucune_Donnee()
        {
            return true;
        }
        /// <summary>
        /// Supprime la ligne correspondante dans la datatable
        /// </summary>
        private bool f_SupprimerEnregistrement()
        {
            // Flags are cleared so the instance reads as unloaded afterwards. Delete removes a row
            // added since the last AcceptChanges; any other row is marked Deleted until changes
            // are accepted.
            _blnCharger = false;
            _blnNouveau = false;
            _blnModifier = false;
            _blnEdition = false;
            _blnSupprimer = false;
            if (_rowDetail != null)
            {
                _rowDetail.Delete();
            }
            _rowDetail = null;
            return true;
        }
        #endregion
        /// <summary>
        /// Definit si pour le comparateur this l'objet x = y
        /// </summary>
        /// <param name="x">objet x</param>
        /// <param name="y">objet y</param>
        /// <returns>true si x et y sont egaux (suivant this), false sinon</returns>
        public bool Equals(claAppGestionCalRs x, claAppGestionCalRs y)
        {
            if (Compare(x, y) == 0)
            {
                return true;
            }
            return false;
        }
        /// <summary>
        /// Creér un code condensé suivant le comparateur this
        /// </summary>
        /// <param name="obj">objet</param>
        /// <returns>Code condensé</returns>
        public int GetHashCode(claAppGestionCalRs obj)
        {
            return (obj.DATE_FIN.Ticks + obj.DATE_DEBUT.Ticks).GetHashCode();
        }
    }
}
