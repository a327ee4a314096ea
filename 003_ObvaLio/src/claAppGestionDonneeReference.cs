using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace ObvaLio
{
    /// <summary>
    /// Fonctions en charge de la gestion des Données de référence
    /// </summary>
    public class claAppGestionDonneeReference : ObvaLio.claAppGestionRoot
    {
        #region DECLARATION DES VARIABLES
        /// <summary>
        /// Numéro de la donnée de référence en cours.
        /// </summary>
        private int _intNumDonneeRef;

        /// <summary>
        /// Configuration de la donnée de référence en cours.
        /// </summary>
        private claAppGestionConfigDonneeReference _oConfigDonneeRef;

        /// <summary>
        /// Indique que l'enregistrement est marqué pour suppression.
        /// </summary>
        private Boolean _blnSupprimer;


        #endregion     

        #region CONSTRUCTEUR
        /// <summary>
        /// Constructeur.
        /// <param name="p_oBag">Instance de l'objet global de l'application.</param>
        /// <param name="p_oPlanning">Instance de l'objet des fonctions de l'application partagé pour l'instance.</param>  
        /// <remarks>
        /// Crée la table de travail sur la table des données de référence.
        /// </remarks>
        /// </summary>
        public claAppGestionDonneeReference(ObvaLio.claBag p_oBag, ObvaLio.AppLayer.ClaAppPlanning p_oPlanning)
            : base(p_oBag, p_oPlanning)
        {
            // The working table is bound only when a planning instance is given. Without one,
            // _dtSource keeps whatever value the base set.
            if (_oPlanning != null)
                _dtSource = _oPlanning.dsDonneesReference.DONNEE_REF;
            // The title is localised through the bag. With no bag, the base value of _strTitre is
            // kept.
            if (_oBag != null)
                // Contrôle de gestion des données de référence
                _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#1389", "Contrôle de gestion des données de référence");
            // These column names go to the base: rows sort by NUM_DONNEE_REF by default, and the
            // entry colour is held in COULEUR.
            _strTriDefaut = "NUM_DONNEE_REF";
            _strNomChampCouleur = "COULEUR";

            // The configuration of the reference number is only read here, for its
            // LABEL_DONNEE_REF in messages, so it is opened read-only.
            _oConfigDonneeRef = new claAppGestionConfigDonneeReference(_oBag, _oPlanning);
            _oConfigDonneeRef.Lecture_Seule = true;

            // No deletion is pending on a fresh instance. Supprimer sets this flag and Enregistrer
            // acts on it.
            _blnSupprimer = false;
        }
        #endregion

        #region ACCESSEURS

        /// <summary>
        /// Accède à la donnée de référence en cours.
        /// </summary>
        public ObvaLio.dsDonneesReference.DONNEE_REFRow Enregistrement
        {
            get
            {
                // Null when nothing is loaded, after Decharger, and after a deletion.
                return (ObvaLio.dsDonneesReference.DONNEE_REFRow)_rowDetail;
            }
        }

        /// <summary>
        /// Accède le numero de la donnée.
        /// </summary>
        public Int16 Numero_Donnee
        {
            get
            {
                return this.Enregistrement.NUM_DONNEE_REF;
            }
            set
            {
                // _blnModifier is raised only on a real change, so writing the same number leaves
                // the entry unmodified.
                if (this.Enregistrement.NUM_DONNEE_REF != value)
                {
                    this.Enregistrement.NUM_DONNEE_REF = value;
                    _blnModifier = true;
                }
            }
        }
        /// <summary>
        /// Accède le code, utiliser pour une donnée de référence.
        /// </summary>
        public string Code
        {
            get
            {
                return this.Enregistrement.COD_DONNEE_REF;
            }
            set
            {
                // Null and empty count as equal, so replacing one with the other is not a change.
                if ((this.Enregistrement.COD_DONNEE_REF ?? "") != (value ?? ""))
                {
                    // Codes are cut to 50 characters. A 60-character value keeps only its first
                    // 50.
                    if (value.Length > 50)
                        this.Enregistrement.COD_DONNEE_REF = value.Substring(0, 50);
                    else
                        this.Enregistrement.COD_DONNEE_REF = value;
                    _blnModifier = true;
                }
            }
        }

        /// <summary>
        /// Accède le libellé, utiliser pour une donnée de référence.
        /// </summary>
        public string libelle
        {
            get
            {
                return this.Enregistrement.LIB_DONNEE_REF;
            }
            set
            {
                if ((this.Enregistrement.LIB_DONNEE_REF ?? "") != (value ?? ""))
                {
                    // Labels are cut to 100 characters before being stored.
                    if (value.Length > 100)
                        this.Enregistrement.LIB_DONNEE_REF = value.Substring(0, 100);
                    else
                        this.Enregistrement.LIB_DONNEE_REF = value;
                    _blnModifier = true;
                }
            }
        }

        /// <summary>
        /// Accède la couleur, utiliser pour une donnée de référence.
        /// </summary>
        public System.Drawing.Color Couleur
        {
            get
            {
                // COULEUR holds the packed ARGB integer. For example, opaque red is stored as
                // -65536 (0xFFFF0000) and reads back with the same ARGB.
                return System.Drawing.Color.FromArgb((int)this.Enregistrement.COULEUR);
            }
            set
            {
                // The comparison is on the ARGB value, so a named colour and an unnamed one with
                // the same components do not count as a change.
                if (this.Enregistrement.COULEUR != value.ToArgb())
                {
                    this.Enregistrement.COULEUR = value.ToArgb();
                    _blnModifier = true;
                }
            }
        }

        /// <summary>
        /// Accède s'il est marquer comme supprimer
        /// </summary>
        public Boolean EstSupprimer
        {
            get
            {
                // This is only a flag. Nothing is removed until Enregistrer runs after a
                // successful Valider.
                return _blnSupprimer;
            }
            set
            {
                _blnSupprimer = value;
            }
        }

        #endregion

        #region METHODES


        /// <summary>Gérer les actions en lien avec la gestion de la couleur</summary>
        ///<param name="p_intNumDonneeRef">Numéro de la donnée</param>
        ///<param name="p_Action">Action à faire</param>
        /// <returns>Retourne vrai ou faux suivant le resultat de l'action</returns>
        public bool Action_Gestion_Couleur(int p_intNumDonneeRef, eTypeActionCouleur p_Action)
        {
            // The default filter limits the base colour action to entries of this reference
            // number.
            _strFiltreDefaut = "NUM_DONNEE_REF = " + p_intNumDonneeRef.ToString();
            return this.Action_Gestion_Couleur(p_Action);
        }



        /// <summary>Purger la donnée</summary>
        /// <returns>Retourne le nombre d'enregistrement marquer pour être supprimer</returns>
        public int Purger()
        {
            int ret = 0;
            // Nothing is purged unless the entry is open for editing. The result 0 then means
            // nothing was deleted.
            if (!_blnEdition) return ret;


            // Message events are switched off for the usage check and the deletion, and switched
            // back on afterwards.
            Active_Evenement_Message = false;

            // Returns 1 only when the entry is used nowhere and its row was deleted.
            if (f_Controle_Existe_Aucune_Donnee())
                if (f_SupprimerEnregistrement()) ret = 1;


            Active_Evenement_Message = true;

            return ret;
        }



        /// <summary>
        /// Ajoute une donnée de référence vide.
        /// </summary>
        /// <param name="p_intNumDonneeRef">Numéro de la donnée</param>
        /// <param name="p_CodeDonneeRef">Code de la donnée</param>
        /// <returns>True si l'ajout c'est déroule avec succé.</returns>
        public bool Ajouter(int p_intNumDonneeRef, string p_CodeDonneeRef)
        {
            // Refuses to add over an entry that is already loaded. Call Decharger first.
            if (this.Enregistrement != null && _blnCharger)
                return false;

            try
            {
                // Without a configuration for this number, no entry is created.
                if (!_oConfigDonneeRef.Charger(p_intNumDonneeRef))
                {
                    f_Message_Objet_Non_Creer();
                    return false;
                }

                _strFiltreDefaut = "NUM_DONNEE_REF = " + p_intNumDonneeRef.ToString();

                // Enregistrer adds this row to DONNEE_REF while _blnNouveau is still set.
                _rowDetail = _oPlanning.dsDonneesReference.DONNEE_REF.InitNewRow(p_intNumDonneeRef, p_CodeDonneeRef);
                // Each new entry starts with the next colour from the base. Dupliquer then
                // overwrites it with the source colour.
                this.Enregistrement.COULEUR = Get_Prochaine_Couleur();


                _intNumDonneeRef = p_intNumDonneeRef;

                _rowDetail.BeginEdit();
                _blnEdition = true;
                _blnCharger = true;
            }
            catch
            {
                f_Message_Objet_Non_Creer();
                return false;
            }

            // _blnNouveau makes Controle_Unicite check the code and makes Enregistrer add the row
            // to the table.
            _blnNouveau = true;
            f_SauvegardeData();
            return true;
        }



        /// <summary>
        /// Ajoute une donnée si elle n'existe pas
        /// </summary>
        /// <param name="p_intNumDonneeRef">Numéro de la donnée</param>
        /// <param name="p_CodeDonneeRef">Code de la donnée</param>
        /// <returns>Retourne Vrai si l'operation s'est bien déroulée</returns>
        public bool Ajouter_Si_n_existe_Pas(int p_intNumDonneeRef, string p_CodeDonneeRef)
        {
            // A blank code means there is nothing to add, and this counts as success.
            if (String.IsNullOrWhiteSpace(p_CodeDonneeRef))
                return true;

            // The lookup replaces any loaded row. When no match is found, _rowDetail becomes null,
            // which lets Ajouter pass its guard.
            _rowDetail = _oPlanning.dsDonneesReference.DONNEE_REF.FindByNUM_DONNEE_REFCOD_DONNEE_REF((Int16)p_intNumDonneeRef, p_CodeDonneeRef);
            // An existing entry is left loaded and untouched.
            if (this.Enregistrement != null)
                return true;

            if (!Ajouter(p_intNumDonneeRef, p_CodeDonneeRef))
                return false;

            int intNum = 1;
            string strFiltre = String.Empty;

            // The label starts as the code and gets a numeric suffix until no current row of the
            // same number carries it. If "ABC" and "ABC (2)" exist, the label becomes "ABC (3)".
            Enregistrement.LIB_DONNEE_REF = p_CodeDonneeRef;

            AddFiltreEgale(_oPlanning.dsDonneesReference.DONNEE_REF.NUM_DONNEE_REFColumn, ref strFiltre, p_intNumDonneeRef);
            AddFiltreEgale(_oPlanning.dsDonneesReference.DONNEE_REF.LIB_DONNEE_REFColumn, ref strFiltre, Enregistrement.LIB_DONNEE_REF);

            while (_oPlanning.dsDonneesReference.DONNEE_REF.Select(strFiltre, "", DataViewRowState.CurrentRows).Length != 0)
            {
                intNum++;
                Enregistrement.LIB_DONNEE_REF = p_CodeDonneeRef + " (" + intNum.ToString() + ")";
                // The filter is rebuilt from empty because AddFiltreEgale appends to the string it
                // receives.
                strFiltre = String.Empty;

                AddFiltreEgale(_oPlanning.dsDonneesReference.DONNEE_REF.NUM_DONNEE_REFColumn, ref strFiltre, p_intNumDonneeRef);
                AddFiltreEgale(_oPlanning.dsDonneesReference.DONNEE_REF.LIB_DONNEE_REFColumn, ref strFiltre, Enregistrement.LIB_DONNEE_REF);
            }

            // Valider sets _blnValide, and Enregistrer refuses to save without it.
            int intCodeRetour = -1;
            if (!Valider(ref intCodeRetour))
                return false;

            return this.Enregistrer();
        }

        /// <summary>
        /// Ajout par code seul non pris en charge, utiliser Ajouter(int, string).
        /// </summary>
        /// <param name="p_Code">Code de la donnée.</param> 
        /// <returns>Toujours False.</returns>
        public override bool Ajouter(string p_Code)
        {
            return false;
        }


        /// <summary>
        /// Charge une Donnée de référence existante par son Code.
        /// </summary>
        /// <param name="p_intNumDonneeRef">Numéro de la donnée.</param>
        /// <param name="p_CodeDonneeRef">Code de la donnée.</param>
        /// <returns>True si le chargement c'est déroule avec succé.</returns>
        public bool Charger(int p_intNumDonneeRef, string p_CodeDonneeRef)
        {
            try
            {
                // The configuration is reopened for the requested number, even if another one was
                // loaded.
                if (_oConfigDonneeRef.EstCharger)
                    _oConfigDonneeRef.Decharger();
                _oConfigDonneeRef.Charger(p_intNumDonneeRef);

                _blnNouveau = false;

                // Looks up the (number, code) key. The number is passed as Int16.
                _rowDetail = _oPlanning.dsDonneesReference.DONNEE_REF.FindByNUM_DONNEE_REFCOD_DONNEE_REF((Int16)p_intNumDonneeRef, p_CodeDonneeRef);

                if (this.Enregistrement == null)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1390", "La donnée de référence %1 n'existe pas", (p_intNumDonneeRef.ToString() + " - " + p_CodeDonneeRef));
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                    _blnCharger = false;
                    return false;
                }

                _blnCharger = true;
                _strFiltreDefaut = "NUM_DONNEE_REF = " + p_intNumDonneeRef.ToString();

                // Any earlier validation is dropped, so Enregistrer needs a new Valider.
                _blnValide = false;
                _intNumDonneeRef = p_intNumDonneeRef;



                // A row that already has a Proposed version is already being edited, so it is
                // opened without editing, as in read-only mode. Otherwise BeginEdit holds changes
                // until EndEdit or CancelEdit.
                if (_blnLectureSeule || this.Enregistrement.HasVersion(DataRowVersion.Proposed))
                    _blnEdition = false;
                else
                {
                    _blnEdition = true;
                    Enregistrement.BeginEdit();
                }


                f_SauvegardeData();
            }
            catch
            {
                // Any exception while loading is reported and leaves the entry marked as not
                // loaded.
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1391", "Erreur lors du chargement de la donnée de référence.");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                _blnCharger = false;
                return false;
            }
            return true;
        }
        /// <summary>
        /// Chargement par code seul non pris en charge, utiliser Charger(int, string).
        /// </summary>
        /// <param name="p_Code">Code de la donnée.</param>
        /// <returns>Toujours False.</returns>
        public override bool Charger(object p_Code)
        {
            return false;
        }


        /// <summary>
        /// Controler l'unicité du codE/Libellé.
        /// </summary>
        /// <param name="p_Code">Code pour la recherche</param>
        /// <param name="p_Libelle">Libellé pour le recherche</param>
        /// <returns>True si l'information est unique.</returns>
        public override Boolean Controle_Unicite(string p_Code, string p_Libelle)
        {
            String strFiltre = String.Empty;

            // Without a current reference number nothing can be checked, so the entry is treated
            // as not unique.
            if (_intNumDonneeRef <= 0)
            {
                return false;
            }

            // The code is checked only for new entries. The row states searched include the
            // original values of modified rows and exclude deleted rows. So a code changed in
            // memory still blocks its old value, and the code of a deleted row can be reused.
            if (_blnNouveau)
            {
                AddFiltreEgale(_oPlanning.dsDonneesReference.DONNEE_REF.COD_DONNEE_REFColumn, ref strFiltre, p_Code);
                AddFiltreEgale(_oPlanning.dsDonneesReference.DONNEE_REF.NUM_DONNEE_REFColumn, ref strFiltre, _intNumDonneeRef);

                if (_oPlanning.dsDonneesReference.DONNEE_REF.Select(strFiltre, "", DataViewRowState.Added | DataViewRowState.Unchanged | DataViewRowState.ModifiedOriginal).Length != 0)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1392", "Le code de la donnée de référence '%1' n'est pas unique.", _oConfigDonneeRef.Enregistrement.LABEL_DONNEE_REF + " - " + p_Code);
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return false;
                }
            }



            // Labels must be unique among entries of the same number. Rows with the same code are
            // excluded, so the entry does not clash with itself.
            strFiltre = String.Empty;
            AddFiltreEgale(_oPlanning.dsDonneesReference.DONNEE_REF.LIB_DONNEE_REFColumn, ref strFiltre, p_Libelle);
            AddFiltreEgale(_oPlanning.dsDonneesReference.DONNEE_REF.NUM_DONNEE_REFColumn, ref strFiltre, _intNumDonneeRef);
            AddFiltreDifferent(_oPlanning.dsDonneesReference.DONNEE_REF.COD_DONNEE_REFColumn, ref strFiltre, p_Code);

            if (_oPlanning.dsDonneesReference.DONNEE_REF.Select(strFiltre, "", DataViewRowState.CurrentRows).Length != 0)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1393", "Le libellé de la donnée de référence '%1' n'est pas unique.", _oConfigDonneeRef.Enregistrement.LABEL_DONNEE_REF + " - " + p_Code);
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            return true;
        }
        /// <summary>
        /// Décharge la donnée existante.
        /// </summary>
        /// <returns>True si le déchargement c'est déroule avec succé.</returns>
        public override Boolean Decharger()
        {
            if (Enregistrement != null)
            {
                // With pending changes the user decides. Yes discards them; No keeps the entry
                // loaded and returns false.
                if (f_ControleDataModifiees())
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1394", "La donnée de référence a été modifiée, désirez-vous annuler les modifications en cours ?");
                    if (f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                    {
                        if (_blnEdition)
                            Enregistrement.CancelEdit();

                    }
                    else
                        return false;
                }
                else if (_blnEdition)
                    Enregistrement.CancelEdit();

            }

            // Reached after a discard or when there were no changes. The entry is unloaded here in
            // both cases.
            _rowDetail = null;
            _blnCharger = false;
            _blnValide = false;

            return true;
        }
        /// <summary>
        /// Duplication de la donnée de reference
        /// </summary>
        /// <param name="p_NumDonneeRef">Numéro de donnée</param>
        /// <param name="p_strCodeDonneeRef">Code de la donnée</param>
        /// <returns>Retourne vrai si la donnée a été duppliqué</returns>
        public bool Dupliquer(int p_NumDonneeRef, string p_strCodeDonneeRef)
        {
            string strCodeDataDup;
            string strLibDataDup;

            // Set first, because Controle_Unicite uses _intNumDonneeRef and refuses when it is not
            // positive.
            _intNumDonneeRef = p_NumDonneeRef;

            dsDonneesReference.DONNEE_REFRow rwDataDup = this._oPlanning.dsDonneesReference.DONNEE_REF.FindByNUM_DONNEE_REFCOD_DONNEE_REF((Int16)p_NumDonneeRef, p_strCodeDonneeRef);
            if (rwDataDup == null)
            {
                return false;
            }


            // Starts from the source code and label. Dupliquer_Code receives them by reference and
            // returns the values for the copy.
            strCodeDataDup = rwDataDup.COD_DONNEE_REF;
            strLibDataDup = rwDataDup.LIB_DONNEE_REF;

            // Set before Dupliquer_Code, since Controle_Unicite checks the code only for new
            // entries.
            _blnNouveau = true;



            if (!Dupliquer_Code(ref strCodeDataDup, ref strLibDataDup))
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0306", "Erreur lors de la duplication");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }


            // Ajouter assigns the next colour. The source label and colour are copied over it
            // afterwards.
            if (!Ajouter(p_NumDonneeRef, strCodeDataDup))
                return false;

            // Keeps the source code in _strCodeDupliquer.
            _strCodeDupliquer = rwDataDup.COD_DONNEE_REF;

            Enregistrement.LIB_DONNEE_REF = strLibDataDup;
            Enregistrement.COULEUR = rwDataDup.COULEUR;
            f_SauvegardeData();
            return true;

        }

        /// <summary>
        /// Duplication par code seul non prise en charge, utiliser Dupliquer(int, string).
        /// </summary>
        /// <param name="p_Code">Code pour la duplication.</param>
        /// <returns>Toujours False.</returns>
        public override Boolean Dupliquer(object p_Code)
        {
            return false;
        }

        /// <summary>
        /// Enregistrer les modifications sur la donnée.
        /// </summary>
        /// <returns>True si l'enregistrement c'est déroule avec succé.</returns>
        public override Boolean Enregistrer()
        {
            // Saving requires that Valider succeeded since the last Charger or Decharger.
            if (!_blnValide)
            {
                f_Message_Objet_Non_Valider();
                return false;
            }

            // An entry not open for editing has nothing to write, so this reports success.
            if (!_blnEdition)
                return true;

            try
            {
                // A pending deletion replaces the save. The row is deleted without EndEdit.
                if (_blnSupprimer)
                    return f_SupprimerEnregistrement();

                // EndEdit commits the proposed values before a new row is added to the table.
                Enregistrement.EndEdit();

                if (_blnNouveau)
                {
                    _oPlanning.dsDonneesReference.DONNEE_REF.AddDONNEE_REFRow(Enregistrement);
                    _blnNouveau = false;
                }
                // Editing is reopened at once, so later changes stay pending and Decharger can
                // still cancel them.
                Enregistrement.BeginEdit();
            }
            catch
            {
                f_Message_Objet_Non_Enregistrer();
                return false;
            }

            f_SauvegardeData();


            return true;
        }
        /// <summary>
        /// Marque la donnée de référence pour suppression lors de l'enregistrement.
        /// </summary>
        /// <returns>True.</returns>
        public override Boolean Supprimer()
        {
            // Only marks the entry. The usage check runs in Valider and the deletion in
            // Enregistrer.
            _blnSupprimer = true;
            return true;
        }
        /// <summary>
        /// Valide les données de la donnée de référence en cours.
        /// </summary>
        /// <param name="p_intCodeRetour">Code retour</param>
        /// <returns>True si les données sont valide.</returns>
        public override Boolean Valider(ref int p_intCodeRetour)
        {
            // Any earlier success is cleared before the checks run, so a failing check leaves
            // Enregistrer blocked.
            _blnValide = false;

            if (!_blnCharger)
                return false;

            // Controler_Code may rewrite the code through its ref parameter. The returned value is
            // written back to the row.
            bool localControler_Code()
            {
                string strCode = this.Enregistrement.COD_DONNEE_REF;
                bool blnRet = ObvaLio.AppLayer.claAppDonnee.Controler_Code(ref strCode);
                this.Enregistrement.COD_DONNEE_REF = strCode;
                return blnRet;
            }

            // A deletion needs only the usage check; all other rules are skipped.
            if (_blnSupprimer)
            {
                if (!f_Controle_Existe_Aucune_Donnee())
                {
                    return false;
                }

                _blnValide = true;
                return true;
            }


            // The row must belong to the reference number this instance was opened with.
            if (Enregistrement.NUM_DONNEE_REF != _intNumDonneeRef)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1366", "Le numéro de données de référence '%1' n'est pas valide", this.Enregistrement.NUM_DONNEE_REF.ToString());                
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }


            if (this.Enregistrement.COD_DONNEE_REF.Trim().Length == 0)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1395", "Le nom de la donnée de référence '%1' n'est pas renseigné", _oConfigDonneeRef.Enregistrement.LABEL_DONNEE_REF);
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }


            if (!localControler_Code())
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0219", "Le code n'est pas conforme.");
                return false;
            }



            if (Enregistrement.LIB_DONNEE_REF.Trim().Length == 0)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1396", "Le libellé de la donnée de référence '%1' n'est pas renseigné", _oConfigDonneeRef.Enregistrement.LABEL_DONNEE_REF);
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
            if (Enregistrement.LIB_DONNEE_REF.Trim().Length > 200)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1397", "Le libellé de la donnée de référence '%1' ne doit pas dépasser %2 caractères", _oConfigDonneeRef.Enregistrement.LABEL_DONNEE_REF, 200.ToString());
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }



            // Uniqueness is checked last, after Controler_Code has normalised the code.
            if (!Controle_Unicite(Enregistrement.COD_DONNEE_REF, Enregistrement.LIB_DONNEE_REF))
            {
                return false;
            }


            _blnValide = true;
            return true;
        }

        /// <summary>Controle que la donnée de référence n'est utilisée nulle part</summary>
        /// <returns>Retour vrai si l'id de la donnée est utilisé dans aucune autre table</returns> 
        private bool f_Controle_Existe_Aucune_Donnee()
        {
            // Usage is checked in entities, resources, tasks and task process information, in that
            // order. The first hit shows its message and ends the check with false.
            if (claAppGestionEntite.Existe_Donnee_ZP_Donnee_Reference(_oPlanning, Enregistrement.NUM_DONNEE_REF, Enregistrement.COD_DONNEE_REF))
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1398", "La donnée de référence '%1' est utilisée dans les entités", Enregistrement.COD_DONNEE_REF);
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            if (claAppGestionRessource.Existe_Donnee_ZP_Donnee_Reference(_oPlanning, Enregistrement.NUM_DONNEE_REF, Enregistrement.COD_DONNEE_REF))
            {
                string str;
                // In service mode the message names resources; otherwise it names machines.
                if (_oPlanning.Mode_Service)
                    //La donnée de référence '%1' est utilisée dans les ressources
                    str = _oBag.Local.GetText(Asy.Id_Res, "_#1399", "La donnée de référence '%1' est utilisée dans les ressources", Enregistrement.COD_DONNEE_REF);
                else
                    //La donnée de référence '%1' est utilisée dans les machines
                    str = _oBag.Local.GetText(Asy.Id_Res, "_#1400", "La donnée de référence '%1' est utilisée dans les machines", Enregistrement.COD_DONNEE_REF);
                _strMessage = str;
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            if (claAppGestionTache.Existe_Donnee_ZP_Donnee_Reference(_oPlanning, Enregistrement.NUM_DONNEE_REF, Enregistrement.COD_DONNEE_REF))
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1401", "La donnée de référence '%1' est utilisée dans les tâches", Enregistrement.COD_DONNEE_REF);
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            if (claAppGestionTacheInformationProcess.Existe_Donnee_ZP_Donnee_Reference(_oPlanning, Enregistrement.NUM_DONNEE_REF, Enregistrement.COD_DONNEE_REF))
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1402", "La donnée de référence '%1' est utilisée dans les informations process des tâches", Enregistrement.COD_DONNEE_REF);
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            return true;
        }

        /// <summary>Permet de supprimé une donnée de référence</summary>
        /// <returns>Retourne vrai si l'information a bien été supprimée</returns>
        private bool f_SupprimerEnregistrement()
        {
            // All state flags are cleared before the row goes, so the instance reads as unloaded.
            _blnCharger = false;
            _blnNouveau = false;
            _blnModifier = false;
            _blnEdition = false;
            _blnSupprimer = false;

            //Mets l'enregistrement hors réference
            _rowDetail.Delete();
            // In ADO.NET, Delete removes a row that was only added, and marks any other row as
            // Deleted until changes are accepted. The reference is dropped in both cases.
            _rowDetail = null;
            return true;
        }
        #endregion
    }
}
