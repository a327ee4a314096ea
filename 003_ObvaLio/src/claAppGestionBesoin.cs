/*
 * Wraps one row of the BESOIN table in the planning's dsRessourceSecondaire dataset as an editable
 * object, together with a child collection of linked secondary resources, and caches each instance
 * in the planning's Collection_Besoins by id. Factory or Charger finds the row, loads the children
 * and opens an edit on the row. The property setters write to the row and raise the modified flag.
 * Valider sets _blnValide, and Enregistrer will not write without it: it commits the edit, adds a
 * new row, saves the children, refreshes the two count columns and reopens the edit. Supprimer
 * only marks the need for deletion, and the next Valider and Enregistrer pair carries it out.
 * Failures are shown in message boxes and reported as false returns.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using System.Drawing;
using ObvaLio.AppLayer;

namespace ObvaLio
{
    public struct sOptionsCopie
    {
        public bool blnActif;
        public bool blnSemaineAnnuelle;
        public bool blnSemaineHebdo;
        public bool blnJoursExceptionnels;
        public bool blnJoursFeries;
        /// <summary>
        /// default(sOptionsCopie) leaves every flag false; Defaut switches all five on.
        /// </summary>
        public void Defaut()
        {
            this.blnActif = true;
            this.blnSemaineAnnuelle = true;
            this.blnSemaineHebdo = true;
            this.blnJoursExceptionnels = true;
            this.blnJoursFeries = true;
        }
    }

    public class claAppGestionBesoin : claAppGestionRoot, ISelectionListe
    {
        #region Attributs Privées
        /// <summary>
        /// Set by Supprimer. It sends Valider down the deletion checks and makes Enregistrer delete
        /// the row instead of committing it. Valider puts it back to false when links to resources
        /// block the deletion.
        /// </summary>
        private bool _blnSupprimer;
        /// <summary>
        /// Owns the need's links to secondary resources. It is loaded, validated, saved, cancelled
        /// and unloaded in step with this object, and it knows this object through ClasseMaitre.
        /// </summary>
        private claAppGestionBesoinRessourcesSecondairesCollection _oclaBesoinRessourcesSecondairesCollection;
        #endregion

        #region Constructeur

        /// <summary>
        /// Binds the base class to the BESOIN table, giving it the column names for label, colour
        /// and id and a default sort on ORDRE_BESOIN. The localized title is only set when a bag is
        /// given.
        /// </summary>
        public claAppGestionBesoin(claBag p_oBag, ClaAppPlanning p_oPlanning)
            : base(p_oBag, p_oPlanning)
        {
            _dtSource = _oPlanning.dsRessourceSecondaire.BESOIN;
            _oclaBesoinRessourcesSecondairesCollection = new claAppGestionBesoinRessourcesSecondairesCollection(_oBag, _oPlanning);
            _oclaBesoinRessourcesSecondairesCollection.ClasseMaitre = this;
            _strNomChampLibelle = "LIB_BESOIN";
            _strNomChampCouleur = "COULEUR";
            _strNomChampCode = "ID_BESOIN";
            _strTriDefaut = _oPlanning.dsRessourceSecondaire.BESOIN.ORDRE_BESOINColumn.ColumnName;
            if (_oBag != null)
            {
                _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#1836", "Gestion des besoins");
            }
            _lstIDChampsNonAnnulable.Add(2);
        }
        #endregion

        #region Methodes Statiques

        /// <summary>
        /// Returns the cached instance for the id when there is one. Otherwise it builds a new one,
        /// loads it and caches it. Any exception from the cache insert is swallowed, so the loaded
        /// instance is still returned. With p_blnEnregistre true, Valider then Enregistrer run
        /// straight away. Valider's result is not checked, but Enregistrer writes only when Valider
        /// left _blnValide set. On failure p_claBesion still holds the unloaded new instance.
        /// </summary>
        public static bool Factory(ClaAppPlanning p_oPlanning, int p_IdBesoin, out claAppGestionBesoin p_claBesion, bool p_blnEnregistre = true)
        {
            p_claBesion = (claAppGestionBesoin)p_oPlanning.Collection_Besoins[p_IdBesoin];
            if (p_claBesion == null)
            {
                p_claBesion = new claAppGestionBesoin(p_oPlanning.Bag, p_oPlanning);
                if (p_claBesion.Charger(p_IdBesoin) == true)
                {
                    try
                    {
                        p_oPlanning.Collection_Besoins.Add(p_IdBesoin, p_claBesion);
                    }
                    catch { }
                    if (p_blnEnregistre)
                    {
                        int codeRetour = -1;
                        p_claBesion.Valider(ref codeRetour);
                        p_claBesion.Enregistrer();
                    }
                    return (true);
                }
                else
                {
                    return (false);
                }
            }
            else
            {
                // A cached, loaded instance gets EndEdit, which commits its pending edit. It is
                // not reloaded.
                if (p_claBesion.EstCharger == true)
                {
                    p_claBesion.Enregistrement.EndEdit();
                }
                return (true);
            }
        }
        #endregion

        #region Propriétés Publiques

        /// <summary>
        /// Typed view of _rowDetail. It is null after DechargerInt, and any property that reads it
        /// then throws NullReferenceException.
        /// </summary>
        public dsRessourceSecondaire.BESOINRow Enregistrement
        {
            get
            {
                return ((dsRessourceSecondaire.BESOINRow)_rowDetail);
            }
        }

        public int Identifiant
        {
            get
            {
                return (Enregistrement.ID_BESOIN);
            }
            set
            {
                // The row is written and _blnModifier raised only on a real change, so assigning
                // the current value leaves EstModifie as it was.
                if (Enregistrement.ID_BESOIN != value)
                {
                    Enregistrement.ID_BESOIN = value;
                    _blnModifier = true;
                }
            }
        }

        public string Libelle
        {
            get
            {
                return (Enregistrement.LIB_BESOIN);
            }
            set
            {
                if (Enregistrement.LIB_BESOIN != value)
                {
                    Enregistrement.LIB_BESOIN = value;
                    _blnModifier = true;
                }
            }
        }

        public int Ordre
        {
            get
            {
                return Enregistrement.ORDRE_BESOIN;
            }

            set
            {
                if (Enregistrement.ORDRE_BESOIN != value)
                {
                    Enregistrement.ORDRE_BESOIN = value;
                    _blnModifier = true;
                }
            }
        }

        /// <summary>
        /// Stored as a packed ARGB int. For example, Color.Red is saved as -65536 and read back as
        /// an unnamed colour with the same ARGB value. Because the comparison is on ARGB, a named
        /// and an unnamed colour with equal components count as no change.
        /// </summary>
        public System.Drawing.Color Couleur
        {
            get
            {
                return (Color.FromArgb(Enregistrement.COULEUR));
            }
            set
            {
                if (Enregistrement.COULEUR != value.ToArgb())
                {
                    Enregistrement.COULEUR = value.ToArgb();
                    _blnModifier = true;
                }
            }
        }

        /// <summary>
        /// Pushes the flag down to the child collection so both sides agree. Charger reads it to
        /// decide whether to open an edit on the row.
        /// </summary>
        public bool Lecture_Seule
        {
            get
            {
                return (_blnLectureSeule);
            }
            set
            {
                _blnLectureSeule = value;
                _oclaBesoinRessourcesSecondairesCollection.Lecture_Seule = value;
            }
        }
        #endregion

        #region Proprietes

        public claAppGestionBesoinRessourcesSecondairesCollection RessourcesAssociees
        {
            get { return _oclaBesoinRessourcesSecondairesCollection; }
        }

        #endregion

        #region Parties de ISelectionneur

        public string Affichage_Liste
        {
            get { return this.Libelle; }
        }

        public object Valeur_Liste
        {
            get { return this.Identifiant; }
        }

        /// <summary>
        /// Exposed only through the explicit ISelectionListe implementation below, so callers must
        /// go through the interface.
        /// </summary>
        private int Ordre_Liste
        {
            get
            {
                return this.Ordre;
            }
        }
        int ISelectionListe.Ordre_Liste
        {
            get { return Ordre_Liste; }
        }

        /// <summary>
        /// The non-short-circuit | evaluates both sides. The result is true when either this need's
        /// fields or its resource links have changed.
        /// </summary>
        public bool EstModifie
        {
            get
            {
                return _blnModifier | _oclaBesoinRessourcesSecondairesCollection.EstModifie;
            }
        }

        public string Libelle_Famille
        {
            get { return string.Empty; }
        }
        /// <summary>
        /// Resets the default sort to ORDRE_BESOIN, then passes the work to the base overload that
        /// takes only the action.
        /// </summary>
        public bool Action_Gestion_Couleur(int p_intIDBesoin, eTypeActionCouleur p_Action)
        {
            _strTriDefaut = _oPlanning.dsRessourceSecondaire.BESOIN.ORDRE_BESOINColumn.ColumnName;
            return this.Action_Gestion_Couleur(p_Action);
        }

        #endregion

        #region Méthodes Publiques

        /// <summary>
        /// Only moving a resource down does anything. It swaps Ordre with the resource that
        /// RechercheSuivant returns for the current order. Example: if the resource is at 3 and the
        /// returned one is at 5, this one gets 5 and the other gets 3. The method always returns a
        /// boxed true, even when nothing moved.
        /// </summary>
        public object ChangeOrdreRessource(bool p_blnDescendre, int p_idRessource)
        {
            if (p_blnDescendre)
            {
                int inum = this.RessourcesAssociees.getOrdre(p_idRessource);
                claAppGestionBesoinRessourceSecondaire oclaRessource = this.RessourcesAssociees.RechercheSuivant(inum);
                if (oclaRessource != null)
                {
                    int inumAutre = oclaRessource.Ordre;
                    oclaRessource.Ordre = inum;
                    this.RessourcesAssociees[p_idRessource].Ordre = inumAutre;
                }
            }
            return true;
        }

        /// <summary>
        /// Checks every resource in the planning and returns true at the first one whose associated
        /// needs include this id. Null and unloaded resources are skipped, so links held only by
        /// unloaded resources are not seen.
        /// </summary>
        public bool EstAffecterMachine()
        {
            foreach (claAppGestionRessource itrRessource in _oPlanning.Collection_Ressources.Values)
            {
                if (itrRessource != null)
                {
                    if (itrRessource.EstCharger)
                    {
                        if (itrRessource.Liste_Besoins_Associes().Find(x => x.Identifiant == this.Identifiant) != null)
                        {
                            return true;
                        }
                    }
                }
            }
            return false;
        }


        /// <summary>
        /// Refuses when a row is already loaded. The new row gets the next colour and an open edit.
        /// It joins the BESOIN table only in Enregistrer, through AddBESOINRow, because _blnNouveau
        /// is set.
        /// </summary>
        public bool Ajouter()
        {
            if (Enregistrement != null && _blnCharger == true)
            {
                return (false);
            }
            try
            {
                _rowDetail = (DataRow)_oPlanning.dsRessourceSecondaire.BESOIN.InitNewRow();
                Enregistrement.COULEUR = Get_Prochaine_Couleur();
                _rowDetail.BeginEdit();
                _blnCharger = true;
            }
            catch
            {
                f_Message_Objet_Non_Creer();
            }
            _blnNouveau = true;
            f_SauvegardeData();
            return (true);
        }

        /// <summary>
        /// Need ids are ints, so creating a need from a string code is not supported here.
        /// </summary>
        public override bool Ajouter(string p_Code)
        {
            return (false);
        }

        /// <summary>
        /// Loads in this order: unload any previous children, find the row, load the children,
        /// choose the edit mode, then bring the stored counts in line. Each failure shows a
        /// message, clears _blnCharger and returns false.
        /// </summary>
        public bool Charger(int p_intIDBesoin)
        {
            try
            {
                _blnNouveau = false;
                if (_oclaBesoinRessourcesSecondairesCollection.EstCharger)
                {
                    _oclaBesoinRessourcesSecondairesCollection.Decharger();
                }
                _rowDetail = (DataRow)_oPlanning.dsRessourceSecondaire.BESOIN.FindByID_BESOIN(p_intIDBesoin);
                if (Enregistrement == null)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1837", "Le besoin %1 n'existe pas", p_intIDBesoin.ToString());
                    f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                    _blnCharger = false;
                    return (false);
                }
                _blnCharger = true;
                if (!_oclaBesoinRessourcesSecondairesCollection.Charger(p_intIDBesoin))
                {
                    _blnCharger = false;
                    return (false);
                }
                _blnValide = false;
                // A row that already has a Proposed version is in the middle of an edit, so no
                // second BeginEdit is opened. With _blnEdition false, Enregistrer later returns
                // true without writing.
                if (_blnLectureSeule || Enregistrement.HasVersion(DataRowVersion.Proposed))
                {
                    _blnEdition = false;
                }
                else
                {
                    _blnEdition = true;
                    _rowDetail.BeginEdit();
                }
                // Brings the stored count in line with the loaded children. Example: 3 children
                // against a stored 2 writes 3. While an edit is open this goes into the proposed
                // values, and CancelEdit in DechargerInt discards it.
                if (this._oclaBesoinRessourcesSecondairesCollection.EstCharger &&
                    Enregistrement.SUP_NB_RS_AFFECTES != this._oclaBesoinRessourcesSecondairesCollection.Count)
                {
                    Enregistrement.SUP_NB_RS_AFFECTES = this._oclaBesoinRessourcesSecondairesCollection.Count;
                }

                // The filter reads like "ID_BESOIN = 7". Select with only a filter searches
                // current rows, so deleted links are not counted.
                DataRow[] drlst = _oPlanning.dsRessourceSecondaire.Ressource_Besoin.Select(_oPlanning.dsRessourceSecondaire.Ressource_Besoin.ID_BESOINColumn.ColumnName + " = " + p_intIDBesoin.ToString());
                if (this._oclaBesoinRessourcesSecondairesCollection.EstCharger &&
                    Enregistrement.SUP_NB_MACHINE_ASSOCIEES != drlst.Length)
                {
                    Enregistrement.SUP_NB_MACHINE_ASSOCIEES = drlst.Length;
                }
                f_SauvegardeData();
            }
            catch
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1838", "Erreur lors du chargement des besoins.");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                _blnCharger = false;
                return (false);
            }
            return (true);
        }

        /// <summary>
        /// Only a boxed Int32 or Int64 is accepted, and any other type returns false. A null p_Code
        /// throws at GetType. An Int64 outside the int range makes Convert.ToInt32 throw
        /// OverflowException.
        /// </summary>
        public override bool Charger(object p_Code)
        {
            if ((p_Code.GetType() == typeof(System.Int64)) || (p_Code.GetType() == typeof(System.Int32)))
            {
                return (this.Charger(Convert.ToInt32(p_Code)));
            }
            return (false);
        }

        /// <summary>
        /// The children are cancelled only when the base cancel succeeds, so a failed cancel leaves
        /// both sides untouched.
        /// </summary>
        public override bool Annuler()
        {
            if (base.Annuler())
            {
                _oclaBesoinRessourcesSecondairesCollection.Annuler();
                return (true);
            }
            return (false);
        }

        /// <summary>
        /// Matches rows with the same label and a different id. When one is found it shows its own
        /// message, and Valider then shows a second, more specific one.
        /// </summary>
        public bool Controle_Unicite(int p_intIDBesoin, string p_Libelle)
        {
            string strFiltre = string.Empty;
            AddFiltreEgale(_oPlanning.dsRessourceSecondaire.BESOIN.LIB_BESOINColumn, ref strFiltre, p_Libelle, false);
            AddFiltreDifferent(_oPlanning.dsRessourceSecondaire.BESOIN.ID_BESOINColumn, ref strFiltre, p_intIDBesoin, false);
            // ModifiedCurrent matches modified rows by their current values, so a label another
            // need has just been renamed to counts as taken. Deleted rows are not matched.
            // The row being edited is left out by the id filter.
            DataRow[] Lignes = _oPlanning.dsRessourceSecondaire.BESOIN.Select(strFiltre, "", DataViewRowState.Unchanged | DataViewRowState.Added | DataViewRowState.ModifiedCurrent);
            if (Lignes.Length > 0)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#0600", "Le libellé '%1' n'est pas unique.", p_Libelle);
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return (false);
            }
            return (true);
        }

        /// <summary>
        /// Same check as the int overload, with the id given as a string and a different message
        /// text.
        /// </summary>
        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            string strFiltre = string.Empty;
            AddFiltreEgale(_oPlanning.dsRessourceSecondaire.BESOIN.LIB_BESOINColumn, ref strFiltre, p_Libelle, false);
            AddFiltreDifferent(_oPlanning.dsRessourceSecondaire.BESOIN.ID_BESOINColumn, ref strFiltre, p_Code, false);
            // As in the int overload, CurrentRows matches modified rows by their current values.
            DataRow[] Lignes = _oPlanning.dsRessourceSecondaire.BESOIN.Select(strFiltre, "", DataViewRowState.CurrentRows);
            if (Lignes.Length > 0)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1839", "Le libellé du besoin '%1' n'est pas unique.", p_Libelle);
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return (false);
            }
            return (true);
        }

        /// <summary>
        /// The base unload entry point does nothing here. DechargerInt does the real release.
        /// </summary>
        public override bool Decharger()
        {
            return (true);
        }

        /// <summary>
        /// When the data has changed, the user is asked whether to drop the changes. Answering No
        /// keeps everything loaded and returns false. Answering Yes, or having no changes, cancels
        /// any open edit. The children, the row reference and the flags are then cleared.
        /// </summary>
        public bool DechargerInt()
        {
            if (EstCharger && Enregistrement != null)
            {
                if (f_ControleDataModifiees())
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1840", "Le besoin a été modifié, désirez-vous annuler les modifications en cours ?");
                    if (f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                    {
                        if (_blnEdition)
                        {
                            Enregistrement.CancelEdit();
                        }
                    }
                    else
                    {
                        return (false);
                    }
                }
                else if (_blnEdition)
                {
                    Enregistrement.CancelEdit();
                }
            }
            _oclaBesoinRessourcesSecondairesCollection.Decharger();
            _rowDetail = null;
            _blnCharger = false;
            _blnValide = false;
            return (true);
        }

        public bool Dupliquer(int p_NumRessourceSec, string p_strCodeRessourceSec)
        {
            return (false);
        }

        public override bool Dupliquer(object p_Code)
        {
            return (false);
        }

        /// <summary>
        /// Needs a successful Valider first. Without an open edit it returns true and writes
        /// nothing. When deleting, the children are saved first, and their failure stops the
        /// deletion.
        /// </summary>
        public override bool Enregistrer()
        {
            if (!_blnValide)
            {
                f_Message_Objet_Non_Valider();
                return (false);
            }
            if (!_blnEdition)
            {
                return (true);
            }
            try
            {
                if (_blnSupprimer)
                {
                    if (!_oclaBesoinRessourcesSecondairesCollection.Enregistrer())
                    {
                        return (false);
                    }
                    return (f_SupprimerEnregistrement());
                }
                // EndEdit commits the proposed values. A new row is then added to the table and
                // cached under its id, and _blnNouveau is cleared so the next save does not add it
                // again.
                Enregistrement.EndEdit();
                if (_blnNouveau)
                {
                    _oPlanning.dsRessourceSecondaire.BESOIN.AddBESOINRow(Enregistrement);
                    _oPlanning.Collection_Besoins.Add(Identifiant, this);
                    _blnNouveau = false;
                }
                if (!_oclaBesoinRessourcesSecondairesCollection.Enregistrer())
                {
                    return (false);
                }
                // These count updates happen after EndEdit, so they go straight into the current
                // values. BeginEdit then reopens editing for the next round of changes.
                this.Enregistrement.SUP_NB_RS_AFFECTES = this._oclaBesoinRessourcesSecondairesCollection.Count;
                DataRow[] drlst = _oPlanning.dsRessourceSecondaire.Ressource_Besoin.Select(_oPlanning.dsRessourceSecondaire.Ressource_Besoin.ID_BESOINColumn.ColumnName + " = " + Identifiant.ToString());
                if (Enregistrement.SUP_NB_MACHINE_ASSOCIEES != drlst.Length)
                {
                    Enregistrement.SUP_NB_MACHINE_ASSOCIEES = drlst.Length;
                }
                Enregistrement.BeginEdit();
            }
            catch
            {
                f_Message_Objet_Non_Enregistrer("");
                return (false);
            }
            f_SauvegardeData();
            return (true);
        }

        /// <summary>
        /// Nothing is removed yet. The need and its children are only marked, and the deletion
        /// happens at the next Valider followed by Enregistrer.
        /// </summary>
        public override bool Supprimer()
        {
            _blnSupprimer = true;
            _oclaBesoinRessourcesSecondairesCollection.Supprimer();
            return (true);
        }

        /// <summary>
        /// _blnValide is cleared first, so any failure leaves Enregistrer blocked. Checks run in
        /// order: loaded, at least one linked resource unless deleting, the deletion path, then a
        /// non-empty label, a unique label and valid children.
        /// </summary>
        public override bool Valider(ref int p_intCodeRetour)
        {
            _blnValide = false;
            if (!_blnCharger)
            {
                return (false);
            }
            // Only loaded children count toward the required linked resource. The
            // non-short-circuit & builds the list even when deleting.
            if (Liste_Ressources_Associees().Count == 0 & !_blnSupprimer)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1841", "Il doit y avoir au moins une ressource affectée à ce besoin");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return (false);
            }
            // Deletion is refused while Ressource_Besoin rows still point at this need, and the
            // flag is reset so the need stays as it is. The children's validation result is not
            // checked on this path.
            if (_blnSupprimer)
            {
                if (!f_Controle_Existe_Aucune_Donnee())
                {
                    _blnSupprimer = false;
                    return (false);
                }
                int intCodeRetour = -1;
                _oclaBesoinRessourcesSecondairesCollection.Valider(ref intCodeRetour);
                _blnValide = true;
                return true;
            }
            if (string.IsNullOrEmpty(Libelle))
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1842", "Le Libellé du besoin n'est pas renseigné");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return (false);
            }
            if (!Controle_Unicite(Identifiant, Libelle))
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1843", "Le Libellé du besoin doit être unique");
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return (false);
            }
            int intCodeRetourRessource = -1;
            if (!_oclaBesoinRessourcesSecondairesCollection.Valider(ref intCodeRetourRessource))
            {
                _strMessage = _oclaBesoinRessourcesSecondairesCollection.Dernier_Message;
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return (false);
            }
            _blnValide = true;
            return (true);
        }

        /// <summary>
        /// Renvoie la liste des besoins
        /// </summary>
        /// <param name="p_oBag"></param>
        /// <param name="p_oPlanning"></param>
        /// <returns></returns>
        public static List<claAppGestionBesoin> getListeBesoins(claBag p_oBag, ClaAppPlanning p_oPlanning)
        {
            // Returns an empty list when the planning is null or closed, or when the bag is null.
            List<claAppGestionBesoin> oListRetour = new List<claAppGestionBesoin>();
            if (p_oPlanning == null) { return oListRetour; }
            if (!p_oPlanning.Est_Ouvert) { return oListRetour; }
            if (p_oBag == null) { return oListRetour; }
            foreach (dsRessourceSecondaire.BESOINRow rowBesoin in p_oPlanning.dsRessourceSecondaire.BESOIN.Rows)
            {
                if (rowBesoin.RowState != DataRowState.Detached && rowBesoin.RowState != DataRowState.Deleted)
                {
                    claAppGestionBesoin oBesoin = null;
                    // Save is off, so listing writes nothing. Cached instances still get EndEdit
                    // inside Factory. Rows that fail to load are left out after Charger has shown
                    // its message.
                    if (claAppGestionBesoin.Factory(p_oPlanning, rowBesoin.ID_BESOIN, out oBesoin, false))
                    {
                        oListRetour.Add(oBesoin);
                    }
                }
            }
            return (oListRetour);
        }

        /// <summary>
        /// Récupérer la liste des ressources associée
        /// </summary>
        /// <returns></returns>
        public List<claAppGestionBesoinRessourceSecondaire> Liste_Ressources_Associees()
        {
            // Empty when the need is not loaded. Only loaded children are kept, sorted by
            // ascending Ordre, and OrderBy keeps collection order when two Ordre values are equal.
            List<claAppGestionBesoinRessourceSecondaire> oList = new List<claAppGestionBesoinRessourceSecondaire>();
            if (EstCharger == true)
            {
                foreach (claAppGestionBesoinRessourceSecondaire oBesoinRS in _oclaBesoinRessourcesSecondairesCollection.Values)
                {
                    if (oBesoinRS.EstCharger)
                    {
                        oList.Add(oBesoinRS);
                    }
                }
                oList = oList.OrderBy(x => x.Ordre).ToList();
            }
            return oList;
        }

        /// <summary>
        /// Récupérer la liste des ressources disponible
        /// </summary>
        /// <returns></returns>
        public List<claAppGestionRessourceSecondaire> Liste_Ressources_Disponibles()
        {
            List<claAppGestionRessourceSecondaire> opp;
            List<claAppGestionRessourceSecondaire> listRessourceSec = claAppGestionRessourceSecondaire.getListeRessourcesSecondaires(_oBag, _oPlanning);
            if (EstCharger == true)
            {

                // Keeps the secondary resources not yet linked to this need, sorted by Ordre. The
                // associated list is rebuilt for every candidate inside the lambda.
                opp = listRessourceSec.Where(y => !Liste_Ressources_Associees().Where(x => y.Identifiant == x.Identifiant_Ressource_Secondaire).Any()).OrderBy(x => x.Ordre).ToList();
            }
            else
            {
                opp = new List<claAppGestionRessourceSecondaire>();
            }

            return opp;
        }

        /// <summary>
        /// Ajoute une ressrouce associée
        /// </summary>
        /// <param name="p_intIdentifiant"></param>
        /// <returns></returns>
        public bool Ajoute_Ressource_Secondaire(int p_intIdentifiant)
        {
            // Links the resource through the child collection only when a row is loaded. An
            // exception shows the creation-failure message and returns false.
            if (Enregistrement == null || _blnCharger == false)
            {
                return (false);
            }
            try
            {
                return this._oclaBesoinRessourcesSecondairesCollection.Ajouter(p_intIdentifiant);
            }
            catch
            {
                f_Message_Objet_Non_Creer();
            }
            return (false);
        }

        /// <summary>
        /// Ajoute une ressrouce associée
        /// </summary>
        /// <param name="p_intIdentifiant"></param>
        /// <returns></returns>
        public bool Insere_Ressource_Secondaire(int p_intIdentifiant, int p_idAfter)
        {
            // Like Ajoute_Ressource_Secondaire, but the child collection places the new link
            // relative to p_idAfter.
            if (Enregistrement == null || _blnCharger == false)
            {
                return (false);
            }
            try
            {
                return this._oclaBesoinRessourcesSecondairesCollection.Inserer(p_intIdentifiant, p_idAfter);
            }
            catch
            {
                f_Message_Objet_Non_Creer();
            }
            return (false);
        }

        /// <summary>
        /// Retire une ressrouce associée
        /// </summary>
        /// <param name="p_intIdentifiant"></param>
        /// <returns></returns>
        public bool Retire_Ressource_Secondaire(int p_intIdentifiant)
        {
            // The list of removed links that Retirer fills through the ref argument is discarded.
            // An exception here also shows the creation-failure message.
            if (Enregistrement == null || _blnCharger == false)
            {
                return (false);
            }
            try
            {
                List<claAppGestionBesoinRessourceSecondaire> lsSuppr = null;
                return this._oclaBesoinRessourcesSecondairesCollection.Retirer(p_intIdentifiant, ref lsSuppr);

            }
            catch
            {
                f_Message_Objet_Non_Creer();
            }
            return (false);
        }

        #endregion

        #region Methodes Privées

        /// <summary>
        /// Blocks deletion when Ressource_Besoin rows exist for this need. The message lists the
        /// code and label of each linked resource, found by scanning Collection_Ressources_Besoins
        /// for this id.
        /// </summary>
        private bool f_Controle_Existe_Aucune_Donnee()
        {
            if (Existe_Relation_Ressource(_oPlanning, Enregistrement.ID_BESOIN) == true)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1844", "Il existe des relations avec des ressources%/");
                foreach (claAppGestionRessourceBesoin itrRessource in _oPlanning.Collection_Ressources_Besoins.Values)
                {
                    if (itrRessource.Identifiant_Besoin == Identifiant)
                    {
                        claAppGestionRessource oRessource = (claAppGestionRessource)_oPlanning.Collection_Ressources[itrRessource.Code_Ressource];
                        _strMessage += _oBag.Local.GetText(Asy.Id_Res, "_#1905", "- Ressource : %1 - %2%/", oRessource.Code_Ressource, oRessource.Libelle);
                    }
                }
                f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return (false);
            }
            return (true);
        }

        /// <summary>
        /// Contrôle s'il y a des liens avec des ressources secondaires
        /// </summary>
        /// <param name="p_oPlanning"></param>
        /// <param name="p_intiDBESOIN"></param>
        /// <returns></returns>
        public static bool Existe_Relation_Ressource_Secondaire(ClaAppPlanning p_oPlanning, int p_intiDBESOIN)
        {
            // Returns false when the planning is null or closed. Otherwise it is true when
            // Besoin_Ressource_Secondaire holds any row for the id.
            if (p_oPlanning != null && p_oPlanning.Est_Ouvert == true)
            {
                if (p_oPlanning.dsRessourceSecondaire.Besoin_Ressource_Secondaire.FindByID_BESOIN(p_intiDBESOIN).Length > 0)
                {
                    return (true);
                }
            }
            return (false);
        }

        /// <summary>
        /// Contrôle s'il y a des liens avec des ressources
        /// </summary>
        /// <param name="p_oPlanning"></param>
        /// <param name="p_intiDBESOIN"></param>
        /// <returns></returns>
        public static bool Existe_Relation_Ressource(ClaAppPlanning p_oPlanning, int p_intiDBESOIN)
        {
            // Same check against Ressource_Besoin, the table whose rows block deletion in
            // f_Controle_Existe_Aucune_Donnee.
            if (p_oPlanning != null && p_oPlanning.Est_Ouvert == true)
            {
                if (p_oPlanning.dsRessourceSecondaire.Ressource_Besoin.FindByID_BESOIN(p_intiDBESOIN).Length > 0)
                {
                    return (true);
                }
            }
            return (false);
        }

        /// <summary>
        /// The cache entry is removed before Delete because Identifiant reads the row, and the
        /// current values of a deleted row cannot be read. Delete removes an Added row outright and
        /// otherwise marks the row Deleted until AcceptChanges.
        /// </summary>
        private bool f_SupprimerEnregistrement()
        {
            _blnCharger = false;
            _blnNouveau = false;
            _blnModifier = false;
            _blnEdition = false;
            _oPlanning.Collection_Besoins.Remove((int)Identifiant);
            _rowDetail.Delete();
            _rowDetail = null;
            return (true);
        }

        #endregion
    }
}
