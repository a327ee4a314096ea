/*
 * Wraps one row of the secondary resource family table in the planning's dataset and drives it
 * through the load, validate and save cycle inherited from claAppGestionRoot. Factory returns the
 * instance cached in the planning's family collection, or builds one, loads its row by id and
 * registers it; Ajouter prepares a new row instead. Property setters write into the row while an
 * edit is open and mark the instance modified only on a real change. Valider must run before
 * Enregistrer, which commits the edit and then does one of three things: adds a new row, copies a
 * changed label onto linked secondary resources, or deletes the row after Supprimer.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
/// <summary>
/// Classe de gestion d'une famille de ressource secondaire
/// </summary>

namespace ObvaLio
{

    public class claAppGestionFamilleRessourceSecondaire : claAppGestionRoot
    {
        /// <summary>
        /// Set only by Supprimer. Once true, Valider also requires that no secondary resource uses
        /// the family, and Enregistrer deletes the row instead of saving it.
        /// </summary>
        private bool _blnSupprimer;

        /// <summary>
        /// Typed view of _rowDetail. It is null until Charger or Ajouter succeeds and null again
        /// after a deletion, so the accessors below need a loaded row.
        /// </summary>
        public dsRessourceSecondaire.Famille_Ressource_SecondaireRow Enregistrement { get { return (dsRessourceSecondaire.Famille_Ressource_SecondaireRow)_rowDetail; } }

        public int Identifiant
        {
            get { return Enregistrement.ID_FAMILLE; }
            set
            {
                // Only a real change marks the instance modified, and that flag is what makes
                // Controle_Unicite check the label of an existing family.
                if (Enregistrement.ID_FAMILLE != value)
                {
                    Enregistrement.ID_FAMILLE = value;
                    _blnModifier = true;
                }
            }
        }

        public string Libelle
        {
            get { return Enregistrement.LIB_FAMILLE; }
            set {
                // Null and empty count as equal here, so assigning an empty label over a null one
                // does not mark the instance modified.
                if((Enregistrement.LIB_FAMILLE??"") != (value??""))
                {
                    Enregistrement.LIB_FAMILLE = value;
                    _blnModifier = true;
                }
            }
        }

        public int Ordre
        {
            get { return Enregistrement.ORDRE; }
            set
            {
                if (Enregistrement.ORDRE != value)
                {
                    Enregistrement.ORDRE = value;
                    _blnModifier = true;
                }
            }
        }

        /// <summary>
        /// Points the shared base machinery at the family table, with ID_FAMILLE as code column,
        /// LIB_FAMILLE as label column and no colour column. The title is localised only when a bag
        /// is present.
        /// </summary>
        public claAppGestionFamilleRessourceSecondaire(claBag p_oBag, AppLayer.ClaAppPlanning p_oPlanning) : base(p_oBag, p_oPlanning)
        {
            _dtSource = _oPlanning.dsRessourceSecondaire.Famille_Ressource_Secondaire;
            _strNomChampCouleur = "";
            _strNomChampCode = _oPlanning.dsRessourceSecondaire.Famille_Ressource_Secondaire.ID_FAMILLEColumn.ColumnName;
            _strNomChampLibelle = _oPlanning.dsRessourceSecondaire.Famille_Ressource_Secondaire.LIB_FAMILLEColumn.ColumnName;
            if (_oBag != null)
                _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#1855", "Contrôle de gestion des ressources secondaires");
            _blnSupprimer = false;
            _lstIDChampsNonAnnulable.Add(2);
        }

        /// <summary>
        /// Méthode de Factory
        /// </summary>
        /// <param name="p_oPlanning">L'objet Planning</param>
        /// <param name="p_IdFamille">L'identifiant de la famille Ressource Secondaire</param>
        /// <param name="p_claFamille">L'objet Ressource Secondaire déclaré en sortie</param>
        /// <param name="p_blnEnregistre">Si vrai, l'objet Ressource Secondaire est ajouté à la collection des Ressource Secondaire.</param>
        public static Boolean Factory(AppLayer.ClaAppPlanning p_oPlanning, int p_IdFamille, out claAppGestionFamilleRessourceSecondaire p_claFamille, bool p_blnEnregistre = true)
        {
            // When the collection yields an instance for the id, that instance is reused.
            // Otherwise a fresh instance is loaded and, on success, registered under the id.
            p_claFamille = (claAppGestionFamilleRessourceSecondaire)p_oPlanning.Collection_Familles_Ressources_Secondaires[p_IdFamille];
            if (p_claFamille == null)
            {
                p_claFamille = new claAppGestionFamilleRessourceSecondaire(p_oPlanning.Bag, p_oPlanning);
                if (p_claFamille.Charger(p_IdFamille))
                {
                    // Any exception from the registration is swallowed, so a loaded instance is
                    // still returned with true.
                    try
                    {
                        p_oPlanning.Collection_Familles_Ressources_Secondaires.Add(p_IdFamille, p_claFamille);
                    }
                    catch
                    {
                    }
                    // Enregistrer refuses unless the preceding Valider set the valid flag, so a
                    // family that fails validation is returned with true but not saved.
                    if (p_blnEnregistre)
                    {
                        int intCodeErreur = -1;
                        p_claFamille.Valider(ref intCodeErreur);
                        p_claFamille.Enregistrer();
                    }
                    return true;
                }
                else
                    return false;
            }
            else
            {
                // Ends the pending edit on the row of the instance already held, so its proposed
                // values become current, then reopens the edit when the instance is editable.
                if (p_claFamille.EstCharger == true)
                {
                    p_claFamille.Enregistrement.EndEdit();
                    if (p_claFamille._blnEdition)
                        p_claFamille.Enregistrement.BeginEdit();
                }
                return true;
            }
        }

        /// <summary>
        /// Finds the row by primary key; a missing id shows a message and returns false. An edit is
        /// opened only when the instance is not read-only and the row holds no Proposed version,
        /// meaning no edit is already pending on it. Otherwise _blnEdition stays false, and
        /// Enregistrer later returns true without writing anything.
        /// </summary>
        public bool Charger(int p_intIdentifiant)
        {
            try
            {
                _rowDetail = _oPlanning.dsRessourceSecondaire.Famille_Ressource_Secondaire.FindByID_FAMILLE(p_intIdentifiant);
                if (Enregistrement == null)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1856", "La famille de ressource secondaire %1 n'existe pas", p_intIdentifiant.ToString());
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                    _blnCharger = false;
                    return false;
                }
                _blnCharger = true;
                _blnValide = false;
                if (_blnLectureSeule || _rowDetail.HasVersion(DataRowVersion.Proposed))
                    _blnEdition = false;
                else
                {
                    _blnEdition = true;
                    _rowDetail.BeginEdit();
                }
                f_SauvegardeData();
            }
            catch
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1857", "Erreur lors du chargement de la famille de ressource secondaire.");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                _blnCharger = false;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Only a boxed int is accepted, so a long or a string holding 5 returns false without any
        /// lookup. A null code throws at GetType.
        /// </summary>
        public override bool Charger(object p_Code)
        {
            if (p_Code.GetType() != typeof(int))
                return false;
            return Charger((int)p_Code);
        }

        /// <summary>
        /// Does nothing and reports success. DechargerInt below is the method that reaches the base
        /// unloading, passing false.
        /// </summary>
        public override bool Decharger()
        {
            return true;
        }

        public bool DechargerInt()
        {
            return base.Decharger(false);
        }

        /// <summary>
        /// Resets the valid flag first, so any failed check leaves Enregistrer blocked. The
        /// emptiness check runs only for a pending deletion; then the label must be unique. The
        /// return code is not touched.
        /// </summary>
        public override bool Valider(ref int p_intCodeRetour)
        {
            _blnValide = false;
            if (_blnSupprimer)
                if (!f_Controle_Existe_Aucune_Donnee())
                    return false;
            if (!Controle_Unicite(Enregistrement.LIB_FAMILLE))
                return false;
            _blnValide = true;
            return true;
        }

        /// <summary>
        /// Refuses while a loaded row is held. The new row gets the label and is put in edit mode
        /// but is not added to the table here; Enregistrer adds it and registers the instance
        /// because _blnNouveau is set.
        /// </summary>
        public override bool Ajouter(string p_strLibelle)
        {
            if (Enregistrement != null && _blnCharger)
                return false;
            try
            {
                _rowDetail = _oPlanning.dsRessourceSecondaire.Famille_Ressource_Secondaire.InitNewRow();
                Enregistrement.LIB_FAMILLE = p_strLibelle;
                _rowDetail.BeginEdit();
                _blnCharger = true;
            }
            catch
            {
                f_Message_Objet_Non_Creer();
            }
            _blnNouveau = true;
            f_SauvegardeData();
            return true;
        }

        /// <summary>
        /// Deletion is deferred: Valider must then find the family empty, and Enregistrer performs
        /// the removal.
        /// </summary>
        public override bool Supprimer()
        {
            _blnSupprimer = true;
            return true;
        }

        /// <summary>
        /// Refused until Valider succeeds, and an instance loaded without an edit reports success
        /// without writing. EndEdit makes the pending values current. A new row is then added to
        /// the table and registered under its id, while an existing one pushes its label to linked
        /// secondary resources. BeginEdit reopens the edit so later setter changes stay pending
        /// until the next save.
        /// </summary>
        public override bool Enregistrer()
        {
            if (!_blnValide)
            {
                f_Message_Objet_Non_Valider();
                return false;
            }
            if (!_blnEdition)
                return true;
            try
            {
                if (_blnSupprimer)
                    return f_SupprimerEnregistrement();

                Enregistrement.EndEdit();
                if (_blnNouveau)
                {
                    _oPlanning.dsRessourceSecondaire.Famille_Ressource_Secondaire.AddFamille_Ressource_SecondaireRow(Enregistrement);
                    _oPlanning.Collection_Familles_Ressources_Secondaires.Add(Identifiant, this);
                    _blnNouveau = false;
                }
                else
                {
                    // Example: saving family 3 sets Sup_Lib_Famille to the current label on every
                    // secondary resource in the planning whose Identifiant_Famille is 3.
                    foreach (claAppGestionRessourceSecondaire w_claRessource in _oPlanning.Collection_Ressources_Secondaires.Values)
                    {
                        if (w_claRessource.Identifiant_Famille == Identifiant)
                            w_claRessource.Sup_Lib_Famille = Libelle;
                    }
                }
                Enregistrement.BeginEdit();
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
        /// Runs only for a new or modified family and selects current rows with a different id and
        /// the same label. Example: with families 1 'Outils' and 2 'Engins', renaming 2 to 'Outils'
        /// matches row 1, so a message is shown and false is returned. Keeping 'Engins' matches
        /// nothing.
        /// </summary>
        public Boolean Controle_Unicite(String p_strLibelle)
        {
            String w_Filtre = string.Empty;
            Active_Evenement_Message = true;

            if (_blnNouveau || _blnModifier)
            {
                AddFiltreDifferent(_oPlanning.dsRessourceSecondaire.Famille_Ressource_Secondaire.ID_FAMILLEColumn, ref w_Filtre, Enregistrement.ID_FAMILLE, false);
                AddFiltreEgale(_oPlanning.dsRessourceSecondaire.Famille_Ressource_Secondaire.LIB_FAMILLEColumn, ref w_Filtre, p_strLibelle, false);
                if (_oPlanning.dsRessourceSecondaire.Famille_Ressource_Secondaire.Select(w_Filtre, "", DataViewRowState.CurrentRows).Length != 0)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1858", "Le libellé de la famille de ressource secondaire \'%1\' n\'est pas unique.", p_strLibelle);
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return false;
                }
            }
            Active_Evenement_Message = false;
            return true;
        }

        /// <summary>A family is told apart by its label alone.</summary>
        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            return Controle_Unicite(p_Libelle);
        }

        public override bool Dupliquer(object p_Code)
        {
            return false;
        }

        /// <summary>
        /// Returns an empty list when the planning is null or not open. With an empty collection it
        /// tries Factory for id 0 without saving, which adds an item only if a row with that id
        /// exists. The result is sorted by ascending Ordre.
        /// </summary>
        public static List<claAppGestionFamilleRessourceSecondaire> get_Liste_Famille(claBag p_oBag, ref AppLayer.ClaAppPlanning p_oPlanning)
        {
            List<claAppGestionFamilleRessourceSecondaire> w_Liste = new List<claAppGestionFamilleRessourceSecondaire>();

            if (p_oPlanning != null && p_oPlanning.Est_Ouvert == true)
            {
                foreach (claAppGestionFamilleRessourceSecondaire w_claFamille in p_oPlanning.Collection_Familles_Ressources_Secondaires.Values)
                {
                    w_Liste.Add(w_claFamille);
                }
                if (w_Liste.Count == 0)
                {
                    claAppGestionFamilleRessourceSecondaire w_claFamille = null;

                    if (claAppGestionFamilleRessourceSecondaire.Factory(p_oPlanning, 0, out w_claFamille, false))
                        w_Liste.Add(w_claFamille);
                }
                w_Liste.Sort((x, y) => x.Ordre.CompareTo(y.Ordre));
            }

            return w_Liste;
        }

        /// <summary>
        /// Méthode privée permettant de contrôler que la famille est bien vide ( pas de ressource secondaire lié )
        /// </summary>
        /// <returns>Renvoi vrai si la famille est bien vide</returns>
        private Boolean f_Controle_Existe_Aucune_Donnee()
        {
            // The title and the message switch are saved, then replaced so the refusal is shown
            // under its own title, then put back.
            string w_strTitreSauve = _strTitre;
            //-- Controle d'existence pour ressource secondaire
            if(claAppGestionRessourceSecondaire.Existe_Famille(_oPlanning, Enregistrement.ID_FAMILLE))
            {
                bool w_blnMessageActif = Active_Evenement_Message;
                Active_Evenement_Message = true;
                _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#0324", "Suppression impossible");
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1859", "Une ressource secondaire est encore associée à la famille %1", Enregistrement.LIB_FAMILLE);
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                _strTitre = w_strTitreSauve;
                Active_Evenement_Message = w_blnMessageActif;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Removal from the collection comes before Delete and the nulling of _rowDetail, because
        /// Identifiant reads through Enregistrement, which is null afterwards. Per ADO.NET, Delete
        /// marks an unchanged or modified row Deleted.
        /// </summary>
        private Boolean f_SupprimerEnregistrement()
        {
            _blnCharger = false;
            _blnNouveau = false;
            _blnModifier = false;
            _blnEdition = false;

            _oPlanning.Collection_Familles_Ressources_Secondaires.Remove(Identifiant);
            _rowDetail.Delete();
            _rowDetail = null;
            return true;
        }
    }
}
