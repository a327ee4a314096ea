/*
 * Manages the links between a besoin and its secondary resources, each link being one row of the
 * Besoin_Ressource_Secondaire table in the planning's dataset.
 * claAppGestionBesoinRessourceSecondaire wraps one row: it creates or loads it, keeps it in edit
 * mode, validates it, and on Enregistrer commits, adds or deletes it while keeping the shared
 * ORDRE numbering compact. Every saved or loaded link is registered in the planning's
 * Collection_Besoins_Ressources_Secondaires under a "besoin/ressource" key, and Factory reuses
 * that registry before loading anew. claAppGestionBesoinRessourcesSecondairesCollection holds the
 * links of one besoin keyed by resource id, parks removed links until Enregistrer or Annuler, and
 * shifts ORDRE values when links are added, inserted or removed.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Runtime.InteropServices;

using System.Windows.Forms;


using ObvaLio.AppLayer;

namespace ObvaLio
{
    /// <summary>
    /// Wraps one besoin to secondary resource row; callers must run Valider before Enregistrer,
    /// because Enregistrer refuses to save while _blnValide is false.
    /// </summary>
    public class claAppGestionBesoinRessourceSecondaire : claAppGestionRoot, ObvaLio.ISelectionListe
    {
        /// <summary>
        /// Set by Supprimer; while true, Enregistrer deletes the row instead of committing it.
        /// </summary>
        private bool _blnSupprimer;
        private bool _blnInserer;
        /// <summary>
        /// Insertion position given to Ajouter and exposed through OrdreInsertion; -1 means no
        /// position was given.
        /// </summary>
        private int _intOrdreInsertion;
        /// <summary>
        /// Cached secondary resource object, filled by Ajouter or lazily by the RessourceSecondaire
        /// getter.
        /// </summary>
        private claAppGestionRessourceSecondaire _oclaResssourceSecondaire;
        private claAppGestionBesoin _oclaBesoin;


        public claAppGestionBesoinRessourceSecondaire(claBag p_oBag, AppLayer.ClaAppPlanning p_oPlanning)
            : base(p_oBag, p_oPlanning)
        {
            _oclaResssourceSecondaire = null;
            _oclaBesoin = null;
            _blnInserer = false;
            _intOrdreInsertion = -1;
        }

        #region Propriétés

        public claAppGestionRessourceSecondaire RessourceSecondaire
        {
            get
            {
                // When the cache is empty and Factory cannot supply the resource, a new empty
                // object is returned without being stored, so the next read tries Factory again.
                if (_oclaResssourceSecondaire == null && !claAppGestionRessourceSecondaire.Factory(_oPlanning, this.Enregistrement.ID_RS, out _oclaResssourceSecondaire, true))
                    return new claAppGestionRessourceSecondaire(_oBag, _oPlanning);
                return _oclaResssourceSecondaire;
            }
        }

        public claAppGestionBesoin Besoin
        {
            get
            {
                // Same lazy pattern as RessourceSecondaire: a failed Factory gives a fresh unsaved
                // besoin object that is not kept in _oclaBesoin.
                if (_oclaBesoin == null && !claAppGestionBesoin.Factory(_oPlanning, this.Enregistrement.ID_BESOIN, out _oclaBesoin, true))
                    return new claAppGestionBesoin(_oBag, _oPlanning);
                return _oclaBesoin;
            }
        }        
                
        /// <summary>
        /// The base class row cast to the typed row; it is null until Ajouter or Charger has set
        /// _rowDetail and again after DechargerInt or a deletion.
        /// </summary>
        public dsRessourceSecondaire.Besoin_Ressource_SecondaireRow Enregistrement
        {
            get { return (dsRessourceSecondaire.Besoin_Ressource_SecondaireRow)_rowDetail; }
        }
        
        public int Identifiant_Ressource_Secondaire
        {
            get { return this.Enregistrement.ID_RS; }
            set
            {
                // Only a real change marks the object modified, so assigning the current value
                // leaves _blnModifier untouched.
                if (this.Enregistrement.ID_RS != value)
                {
                    this.Enregistrement.ID_RS = value;
                    _blnModifier = true;
                }
            }
        }
        
        public int Identifiant_Besoin
        {
            get { return this.Enregistrement.ID_BESOIN; }
            set
            {
                if (this.Enregistrement.ID_BESOIN != value)
                {
                    this.Enregistrement.ID_BESOIN = value;
                    _blnModifier = true;
                }
            }
        }
        
        public int Ordre
        {
            get { return this.Enregistrement.ORDRE; }
            set
            {
                if (this.Enregistrement.ORDRE != value)
                {
                    this.Enregistrement.ORDRE = value;
                    _blnModifier = true;
                }
            }
        }

        public bool EstInserer { get { return _blnInserer; } set { _blnInserer = value; } }

        public int OrdreInsertion { get { return _intOrdreInsertion; } set { _intOrdreInsertion = value; } }


        #endregion

        #region Methode ISelection liste
        /// <summary>
        /// Display text for selection lists, taken from the linked secondary resource rather than
        /// from this row.
        /// </summary>
        public string Affichage_Liste { get { if(this.RessourceSecondaire != null) return this.RessourceSecondaire.Libelle; return String.Empty; } }
        
        public object Valeur_Liste { get { if (this.RessourceSecondaire != null) return this.RessourceSecondaire.Identifiant; return string.Empty; } }

        public int Ordre_Liste { get { if (this.RessourceSecondaire != null) return this.RessourceSecondaire.Ordre; return 0; } }

        /// <summary>
        /// Private, and exposed to ISelectionListe through the explicit implementation below.
        /// </summary>
        private string Libelle_Famille
        {
            get
            {
                if (this.RessourceSecondaire != null) return this.RessourceSecondaire.Libelle_Famille; return string.Empty;
            }
        }
        string ISelectionListe.Libelle_Famille { get { return this.Libelle_Famille; } }

        #endregion

        #region Methode à surcharger dans les objets
        /// <summary>
        /// Creates a new link row for the besoin and resource and opens it for editing; the row is
        /// only added to the table later, by Enregistrer.
        /// </summary>
        public bool Ajouter(int p_intBesoin, int p_intRessourceSecondaire, bool p_blnInserer = false, int p_intOrdreInsertion = -1)
        {
            // An object that already holds a loaded row cannot be reused to create another one.
            if (this.Enregistrement != null && _blnCharger)
                return false;

            try
            {
                // The table key is the besoin and resource pair, so a pair already present in the
                // table is refused here; f_AjouteItem then falls back to Charger.
                if (_oPlanning.dsRessourceSecondaire.Besoin_Ressource_Secondaire.FindByID_BESOINID_RS(p_intBesoin, p_intRessourceSecondaire) != null)
                    return false;

                _rowDetail = _oPlanning.dsRessourceSecondaire.Besoin_Ressource_Secondaire.InitNewRow(p_intBesoin,p_intRessourceSecondaire);
                // The secondary resource must exist for the link to be created, while a besoin
                // that cannot be found just leaves _oclaBesoin null.
                if (!claAppGestionRessourceSecondaire.Factory(_oPlanning, p_intRessourceSecondaire, out _oclaResssourceSecondaire, true))
                    return false;

                if (!claAppGestionBesoin.Factory(_oPlanning, p_intBesoin, out _oclaBesoin, true))
                    _oclaBesoin = null;

                _rowDetail.BeginEdit();                
                // Placeholder order; Enregistrer replaces it with MAX(ORDRE)+1 when it saves a new
                // row.
                Ordre = (-1);                
                _blnInserer = p_blnInserer;
                _intOrdreInsertion = p_intOrdreInsertion;
                // The row is in edit mode from here on, so Enregistrer will end the edit and
                // commit it.
                _blnEdition = true;

                _blnCharger = true;
            }
            catch
            {
                this.f_Message_Objet_Non_Creer();
            }
            _blnNouveau = true;
            f_SauvegardeData();
            return true;
        }


        public override bool Ajouter(string p_Code)
        {
            return false;
        }

        /// <summary>
        /// Loads the existing row for the pair and opens it for editing unless this is impossible;
        /// on failure a message is shown and _blnCharger stays false.
        /// </summary>
        public bool Charger(int p_intBesoin, int p_intRessourceSecondaire)
        {
            try
            {
                _blnNouveau = false;
                _rowDetail = _oPlanning.dsRessourceSecondaire.Besoin_Ressource_Secondaire.FindByID_BESOINID_RS(p_intBesoin, p_intRessourceSecondaire);
                if (this.Enregistrement == null)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1845", "L'enregistrement pour le besoin %1 et ressource secondaire %2 n'existe pas", new string[] { p_intBesoin.ToString(), p_intRessourceSecondaire.ToString() });
                    this.f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);

                    _blnCharger = false;
                    return false;
                }

                _blnCharger = true;
                // A freshly loaded row must go through Valider again before Enregistrer accepts
                // it.
                _blnValide = false;
                // A row that already carries a Proposed version is being edited elsewhere, so this
                // object keeps read access only and does not call BeginEdit a second time.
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
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1846", "Erreur lors du chargement de la liaison Besoin - ressource secondaire.", new string[] {  });
                this.f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                _blnCharger = false;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Loading by a single code is not supported for a link, which needs two ids; use
        /// Charger(int, int).
        /// </summary>
        public override bool Charger(object p_Code)
        {
            return false;
        }

        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            return true;
        }

        /// <summary>
        /// Returns true with no other effect; DechargerInt does the real unloading, and the
        /// collection's Decharger calls this override.
        /// </summary>
        public override bool Decharger()
        {
            return true;
        }
        /// <summary>
        /// Unloads the row, asking first if there are pending changes; answering No keeps
        /// everything loaded and returns false.
        /// </summary>
        public bool DechargerInt()
        {
            if (this.Enregistrement != null)
            {
                if (this.f_ControleDataModifiees() == true)
                {
                    _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1847", "La ressource secondaire a été modifiée, désirez-vous annuler les modifications en cours ?", new string[] { });
                    if (this.f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                    { if (_blnEdition == true) this.Enregistrement.CancelEdit(); }
                    else return false;
                }
                else if (_blnEdition == true) this.Enregistrement.CancelEdit();
            }

            // The cached resource object is unloaded as well, though the field keeps its
            // reference.
            if (_oclaResssourceSecondaire != null) _oclaResssourceSecondaire.Decharger();
            _rowDetail = null;
            _blnCharger = false;
            _blnValide = false;

            return true;
        }
    

        public bool Dupliquer(int p_NumRessourceSec, string p_strCodeRessourceSec)
        {
            return false;
        }

        public override bool Dupliquer(object p_Code)
        {
            return false;
        }

        /// <summary>
        /// Commits the row: deletes it if flagged, otherwise ends the edit, adds a new row to the
        /// table with the next free global order and registers it, then reopens the edit.
        /// </summary>
        public override bool Enregistrer()
        {
            if (_blnValide == false)
            {
                this.f_Message_Objet_Non_Valider();
                return false;
            }
            // A read-only object has nothing to commit, so it reports success.
            if (_blnEdition == false) return true;
            try
            {
                if (_blnSupprimer) return f_SupprimerEnregistrement();

                this.Enregistrement.EndEdit();
                if (this._blnNouveau)
                {
                    // The maximum is taken over the whole table, every besoin included, so orders
                    // are unique across the planning; for example a current maximum of 4 gives
                    // this row 5, and an empty table gives DBNull and so 1.
                    object oTest = _oPlanning.dsRessourceSecondaire.Besoin_Ressource_Secondaire.Compute("MAX(ORDRE)".ToUpperInvariant(), "");
                    if (oTest is DBNull)
                        this.Ordre = 1;
                    else
                        this.Ordre = ((int)oTest) + 1;
                    // The row is detached until here; after this it is visible to Select, Compute
                    // and the other Find calls.
                    _oPlanning.dsRessourceSecondaire.Besoin_Ressource_Secondaire.AddBesoin_Ressource_SecondaireRow(this.Enregistrement);
                    this.Enregistrement.EndEdit();                                                
                    
                    _blnNouveau = false;
                    // Registers the saved link so Factory and RechercheSuivant can find it under
                    // the "besoin/ressource" key.
                    _oPlanning.Collection_Besoins_Ressources_Secondaires.Add(this.Identifiant_Besoin.ToString() + "/" + this.Identifiant_Ressource_Secondaire.ToString(), this);
                }
                // Reopens edit mode so later property changes stay pending until the next
                // Enregistrer or a cancel.
                this.Enregistrement.BeginEdit();
                _blnModifier = false;
            }
            catch
            {
                this.f_Message_Objet_Non_Enregistrer();
                return false;
            }
            f_SauvegardeData();
            return true;
        }

        /// <summary>
        /// Only flags the deletion; the row is removed when Enregistrer runs after a Valider.
        /// </summary>
        public override bool Supprimer()
        {
            _blnSupprimer = true;
            return true;
        }

        /// <summary>
        /// Sets _blnValide, which Enregistrer checks; p_intCodeRetour is not assigned here.
        /// </summary>
        public override bool Valider(ref int p_intCodeRetour)
        {
            _blnValide = false;
            // An object with no loaded row, or one flagged for deletion, passes without checks.
            if (!this._blnCharger)
            {
                _blnValide = true;
                return true;
            }

            if (_blnSupprimer)
            {
                _blnValide = true;
                return true;
            }

            // Ids of zero or less count as missing; on failure the message is shown and _blnValide
            // stays false.
            if (this.Enregistrement.ID_BESOIN <= 0)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1848", "L'identifiant du besoin n'est pas renseigné", new string[] { });
                this.f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            if (this.Enregistrement.ID_RS <= 0)
            {
                _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1849", "L'identifiant de la ressource secondaire n'est pas renseigné", new string[] { });
                this.f_Message_Court(MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            _blnValide = true;
            return true;
        }

        #endregion


        private bool f_Controle_Existe_Aucune_Donnee()
        {
            return true;
        }

        /// <summary>
        /// Deletes the row, unregisters the link and, if no other row keeps the freed order, closes
        /// the gap in the numbering.
        /// </summary>
        private bool f_SupprimerEnregistrement()
        {
            // Clearing the flags first leaves the object unloaded, so a later Valider passes at
            // once and collection code sees EstCharger as false.
            this._blnCharger = false;
            this._blnNouveau = false;
            this._blnModifier = false;
            this._blnEdition = false;
            // Read before Delete, because after deletion the row's current values can no longer be
            // read.
            int intOldOrdre = this.Ordre;

            _oPlanning.Collection_Besoins_Ressources_Secondaires.Remove(this.Identifiant_Besoin.ToString() + "/" + this.Identifiant_Ressource_Secondaire.ToString());
            _rowDetail.Delete();
            // Select with a filter only looks at current rows, so the deleted row itself is not
            // counted.
            if (_oPlanning.dsRessourceSecondaire.Besoin_Ressource_Secondaire.Select("ORDRE = " + intOldOrdre.ToString()).Length == 0)
                ChangeOrdre(intOldOrdre, false);
            _rowDetail = null;

            return true;
        }

        /// <summary>
        /// Renumbers the rows that follow a start order into a consecutive run; for a deletion
        /// (p_blnInsertion false) and a freed order of 3, rows at 4, 5 and 7 become 3, 4 and 5.
        /// </summary>
        private void ChangeOrdre(int p_intOrdreDepart, bool p_blnInsertion)
        {
            int intOrdre;
            if (p_blnInsertion) intOrdre = p_intOrdreDepart + 1;
            else intOrdre = p_intOrdreDepart;
            
            // The filter covers the whole table, all besoins included, and rows are taken in
            // ascending order so the numbering keeps their relative order.
            foreach (dsRessourceSecondaire.Besoin_Ressource_SecondaireRow rowCriteres in (dsRessourceSecondaire.Besoin_Ressource_SecondaireRow[])this._oPlanning.dsRessourceSecondaire.Besoin_Ressource_Secondaire.Select("ordre > " + intOrdre.ToString(), "Ordre", DataViewRowState.CurrentRows))
            {
                if (rowCriteres.RowState != DataRowState.Deleted)
                {
                    // A row in edit mode keeps the new value as a pending change; any other row
                    // gets it directly, and EndEdit makes sure it is committed.
                    if (rowCriteres.HasVersion(DataRowVersion.Proposed))
                    {
                        rowCriteres.ORDRE = intOrdre;
                    }
                    else
                    {
                        rowCriteres.ORDRE = intOrdre;
                        rowCriteres.EndEdit();
                    }
                    intOrdre++;
                }
            }
           
        }
        #region Factory

        /// <summary>
        /// Cre un Objet claAppGestionBesoinRessourceSecondaire .
        /// </summary>
        /// <param name="p_oPlanning">Planning d'appartenace des besoins</param>
        /// <param name="p_IdBesoin">Identifiant du besoin à controler</param>
        /// <param name="p_IdRessource">Identifiant du ressource secondaire à controler</param>
        /// <param name="p_claBRS">Object en retour (qui peut être le nouvel ou un précédément charger</param>
        /// <param name="p_blnEnregistre">Vrai si la classe doit être déja enregistrée sinon faux</param>
        /// <returns>Retourne un booléen indiquant si l'opération c'est bien déroulé</returns>
        static public bool Factory(AppLayer.ClaAppPlanning p_oPlanning, int p_IdBesoin, int p_IdRessource, out claAppGestionBesoinRessourceSecondaire p_claBRS, bool p_blnEnregistre = true)
        {
            // Looks up the shared registry first; a null result means the pair has not been
            // registered yet.
            p_claBRS = (claAppGestionBesoinRessourceSecondaire)p_oPlanning.Collection_Besoins_Ressources_Secondaires[p_IdBesoin.ToString() + "/" + p_IdRessource.ToString()];
            if (p_claBRS == null)
            {
                p_claBRS = new claAppGestionBesoinRessourceSecondaire(p_oPlanning.Bag, p_oPlanning);
                // Only a row that already exists can be loaded; Factory creates no new rows.
                if (p_claBRS.Charger(p_IdBesoin, p_IdRessource))
                {
                    try
                    {
                        // A failed Add, for example because the key is already there, is ignored
                        // and the loaded object is still returned.
                        p_oPlanning.Collection_Besoins_Ressources_Secondaires.Add(p_IdBesoin.ToString() + "/" + p_IdRessource.ToString(), p_claBRS);
                    }
                    catch
                    { }
                    // With p_blnEnregistre the object is validated and saved at once, which ends
                    // its first edit and opens a new one.
                    if (p_blnEnregistre)
                    {
                        int intCodeRetour = -1;
                        p_claBRS.Valider(ref intCodeRetour);
                        p_claBRS.Enregistrer();
                    }
                    return true;
                }
                return false;
            }
            else
            {
                // For an already registered object, any edit in progress is ended, which commits
                // its pending changes to the table; callers such as RechercheSuivant trigger this
                // as a side effect.
                if (p_claBRS.EstCharger) p_claBRS.Enregistrement.EndEdit();
                return true;
            }
        }
        #endregion
    }
    
    /// <summary>
    /// Holds the links of one besoin (ClasseMaitre), keyed by secondary resource id. Removed links
    /// are parked in a second dictionary so they can be restored by Ajouter, Inserer or Annuler, or
    /// deleted by Enregistrer.
    /// </summary>
    public class claAppGestionBesoinRessourcesSecondairesCollection : claAppGestionRoot, IDictionary<int, claAppGestionBesoinRessourceSecondaire>
    {
        private Dictionary<int, claAppGestionBesoinRessourceSecondaire> _oDicBessoinRessourcesSecondaires;
        /// <summary>
        /// Links removed through Retirer, keyed by resource id, kept until Enregistrer deletes them
        /// or Annuler or a new Ajouter or Inserer restores them.
        /// </summary>
        private Dictionary <int, claAppGestionBesoinRessourceSecondaire> _oDicBessoinRessourcesSecondairesSupprime;        
        /// <summary>
        /// The besoin that owns these links; its Identifiant is used to create or load links, so it
        /// must be set before Ajouter or Inserer is called.
        /// </summary>
        private claAppGestionBesoin _oClasseMaitre;
        
        #region Constructeurs
        public claAppGestionBesoinRessourcesSecondairesCollection(claBag p_oBag, AppLayer.ClaAppPlanning p_oPlanning)
            : base(p_oBag, p_oPlanning)
        {
            _oDicBessoinRessourcesSecondaires = new Dictionary<int, claAppGestionBesoinRessourceSecondaire>();
            _oDicBessoinRessourcesSecondairesSupprime = new Dictionary<int, claAppGestionBesoinRessourceSecondaire>();
            _oClasseMaitre = null;
        }
        #endregion

        #region Propriétés
        public dsRessourceSecondaire.Besoin_Ressource_SecondaireRow Enregistrement
        {
            get { return (dsRessourceSecondaire.Besoin_Ressource_SecondaireRow)_rowDetail; }
        }

        public claAppGestionBesoin ClasseMaitre
        {
            get { return _oClasseMaitre; }
            set { _oClasseMaitre = value; }
        }
        #endregion

        #region Methode Propreité d'iDictionary
        public claAppGestionBesoinRessourceSecondaire this[int key]
        {
            get
            {
                return ((IDictionary<int, claAppGestionBesoinRessourceSecondaire>)_oDicBessoinRessourcesSecondaires)[key];
            }
            set
            {
                ((IDictionary<int, claAppGestionBesoinRessourceSecondaire>)_oDicBessoinRessourcesSecondaires)[key] = value;
            }
        }

        public ICollection<int> Keys
        {
            get { return ((IDictionary<int, claAppGestionBesoinRessourceSecondaire>)_oDicBessoinRessourcesSecondaires).Keys; }
        }

        public ICollection<claAppGestionBesoinRessourceSecondaire> Values
        {
            get { return ((IDictionary<int, claAppGestionBesoinRessourceSecondaire>)_oDicBessoinRessourcesSecondaires).Values; }
        }

        public int Count
        {
            get { return ((ICollection<KeyValuePair<int, claAppGestionBesoinRessourceSecondaire>>)_oDicBessoinRessourcesSecondaires).Count; }
        }

        public bool IsReadOnly
        {
            get { return ((ICollection<KeyValuePair<int, claAppGestionBesoinRessourceSecondaire>>)_oDicBessoinRessourcesSecondaires).IsReadOnly; }
        }

        public void Add(int key, claAppGestionBesoinRessourceSecondaire value)
        {
            ((IDictionary<int, claAppGestionBesoinRessourceSecondaire>)_oDicBessoinRessourcesSecondaires).Add(key, value);
        }

        public void Add(KeyValuePair<int, claAppGestionBesoinRessourceSecondaire> item)
        {
            ((ICollection<KeyValuePair<int, claAppGestionBesoinRessourceSecondaire>>)_oDicBessoinRessourcesSecondaires).Add(item);
        }

        public void Clear()
        {
            ((ICollection<KeyValuePair<int, claAppGestionBesoinRessourceSecondaire>>)_oDicBessoinRessourcesSecondaires).Clear();
        }

        public void CopyTo(KeyValuePair<int, claAppGestionBesoinRessourceSecondaire>[] array, int arrayIndex)
        {
            ((ICollection<KeyValuePair<int, claAppGestionBesoinRessourceSecondaire>>)_oDicBessoinRessourcesSecondaires).CopyTo(array, arrayIndex);
        }
        #endregion

        #region Methode
        /// <summary>
        /// Returns the order of the link for a resource, or -1 when this collection holds no such
        /// link.
        /// </summary>
        public int getOrdre(int p_intRessource)
        {
            int intRetour = -1;
            claAppGestionBesoinRessourceSecondaire oclaRSB = null;

            if (this.TryGetValue(p_intRessource, out oclaRSB))            
                intRetour = oclaRSB.Ordre;
            
            return intRetour;
        }

        /// <summary>
        /// Finds the link with the smallest ORDRE greater than p_intOrdre, searching every current
        /// row of the table and not only this besoin's links; returns null when none is found.
        /// </summary>
        public claAppGestionBesoinRessourceSecondaire RechercheSuivant(int p_intOrdre)
        {
            int intOrdre = int.MaxValue;
            
            dsRessourceSecondaire.Besoin_Ressource_SecondaireRow [] oRows = (dsRessourceSecondaire.Besoin_Ressource_SecondaireRow[])_oPlanning.dsRessourceSecondaire.Besoin_Ressource_Secondaire.Select("ORDRE > " + p_intOrdre.ToString(), "ORDRE ASC", DataViewRowState.CurrentRows);
            claAppGestionBesoinRessourceSecondaire oclaBRS = null;
            
            foreach (dsRessourceSecondaire.Besoin_Ressource_SecondaireRow rowBRS in oRows )
            {               
                claAppGestionBesoinRessourceSecondaire oclaTrouve;
                // Only links already in the planning registry are considered; for an int,
                // GetHashCode returns the value itself, so the key has the usual
                // "besoin/ressource" form. Because the key is known to exist, Factory takes its
                // reuse branch and ends any edit open on that row.
                if (_oPlanning.Collection_Besoins_Ressources_Secondaires.ContainsKey(rowBRS.ID_BESOIN + "/" + rowBRS.ID_RS.GetHashCode() )
                    && claAppGestionBesoinRessourceSecondaire.Factory(_oPlanning, rowBRS.ID_BESOIN, rowBRS.ID_RS, out oclaTrouve, false )
                    && rowBRS.ORDRE > p_intOrdre && rowBRS.ORDRE < intOrdre)
                {
                    intOrdre = rowBRS.ORDRE;
                    oclaBRS = oclaTrouve;
                }
            }
            
            return oclaBRS;
        }

        /// <summary>
        /// Finds the link with the greatest Ordre below p_intOrdre, searching only this
        /// collection's links; returns null when none is lower.
        /// </summary>
        public claAppGestionBesoinRessourceSecondaire RecherchePrecedent(int p_intOrdre)
        {
            int intOrdre = int.MinValue;            
            claAppGestionBesoinRessourceSecondaire oclaBRS = null;
            
            foreach(claAppGestionBesoinRessourceSecondaire objBRS in this.Values)
            {
                if (objBRS.Ordre < p_intOrdre && objBRS.Ordre > intOrdre)
                {
                    oclaBRS = objBRS;
                    intOrdre = objBRS.Ordre;
                }
            }

            return oclaBRS;
        }

        /// <summary>
        /// Highest ORDRE in the whole table, or 0 when the table is empty or the maximum is DBNull.
        /// </summary>
        public int GetMaxOrdreGlobal()
        {
            if (_oPlanning.dsRessourceSecondaire.Besoin_Ressource_Secondaire.Rows.Count == 0) return 0;

            object oMax = _oPlanning.dsRessourceSecondaire.Besoin_Ressource_Secondaire.Compute("MAX(ORDRE)", "");
            if (oMax is DBNull) return 0;
            return (int)oMax;
        }
        #endregion

        #region Methode métier à surcharger lors de l'utilisation de l'objet

        /// <summary>
        /// Accepts any code whose text is an integer besoin id; other text returns false.
        /// </summary>
        public override bool Charger(object p_Code)
        {
            int intBesoin;
            if (!Int32.TryParse(p_Code.ToString(), out intBesoin))
                return false;

            return Charger(intBesoin);
        }

        /// <summary>
        /// Fills the collection with the besoin's existing, non-deleted links without saving them;
        /// it returns true even when the besoin has none.
        /// </summary>
        public bool Charger(int p_numero)
        {
            foreach (dsRessourceSecondaire.Besoin_Ressource_SecondaireRow rowBRS in _oPlanning.dsRessourceSecondaire.Besoin_Ressource_Secondaire.FindByID_BESOIN(p_numero))
            {
                if (rowBRS.RowState != DataRowState.Deleted && rowBRS.RowState != DataRowState.Detached)
                {
                    claAppGestionBesoinRessourceSecondaire objBRS;
                    // The ContainsKey check keeps a link that is already in the collection, with
                    // its pending state, instead of replacing it.
                    if (claAppGestionBesoinRessourceSecondaire.Factory(_oPlanning, rowBRS.ID_BESOIN, rowBRS.ID_RS, out objBRS, false) && !this.ContainsKey(rowBRS.ID_RS))
                        this.Add(rowBRS.ID_RS, objBRS);
                }
            }
            this._blnCharger = true;
            this._blnModifier = false;
            return true;
        }

        /// <summary>
        /// Calls Decharger on each link and then empties the collection; the link override returns
        /// true without cancelling edits, and parked removed links are left as they are.
        /// </summary>
        public override bool Decharger()
        {
            foreach (claAppGestionBesoinRessourceSecondaire objBRS in this.Values)
                objBRS.Decharger();
            this.Clear();
            return true;
        }

        /// <summary>
        /// Validates only the loaded links and stops at the first failure.
        /// </summary>
        public override bool Valider(ref int p_intCodeRetour)
        {
            foreach (claAppGestionBesoinRessourceSecondaire objBRS in this.Values)
            {
                if(objBRS.EstCharger)
                {
                    int intRetour = -1;
                    if (!objBRS.Valider(ref intRetour)) return false;
                }
            }
            return true;
        }

        public override bool Ajouter(string p_Code)
        {
            return false;
        }

        /// <summary>
        /// Undoes pending changes: parked links that are still loaded go back into the collection,
        /// then each link is cancelled, and links left unloaded are removed from the collection.
        /// </summary>
        public override bool Annuler()
        {
            List<claAppGestionBesoinRessourceSecondaire> list = new List<claAppGestionBesoinRessourceSecondaire>();

            foreach (claAppGestionBesoinRessourceSecondaire objBRS in _oDicBessoinRessourcesSecondairesSupprime.Values)
            {
                // Only loaded links are restored, and a link already in the collection keeps its
                // place.
                if (objBRS.EstCharger && !this.ContainsKey(objBRS.Identifiant_Ressource_Secondaire))
                    this.Add(objBRS.Identifiant_Ressource_Secondaire, objBRS);
            }
            _oDicBessoinRessourcesSecondairesSupprime.Clear();
            
            foreach (claAppGestionBesoinRessourceSecondaire objBRS in this.Values)
            {
                if (objBRS.EstCharger)
                {
                    int intIdRS = objBRS.Identifiant_Ressource_Secondaire;
                    // The link's own Annuler is not shown here; a link it leaves unloaded, such as
                    // one never saved, is removed afterwards.
                    if (!objBRS.Annuler()) return false;
                    if (!objBRS.EstCharger)
                        this.Retirer(intIdRS, ref list);
                }
                else
                    list.Add(objBRS);
            }

            // Removal is keyed by the secondary resource's Identifiant, which should match the key
            // the link was added under.
            foreach (claAppGestionBesoinRessourceSecondaire objBRS in list)
            {
                if (objBRS.RessourceSecondaire != null)
                    this.Remove(objBRS.RessourceSecondaire.Identifiant);
            }
            
            _blnModifier = false;
            
            return true;
        }
        #endregion

        /// <summary>
        /// Adds the link for a resource to this besoin, reusing a parked removed link when it is
        /// still loaded; a resource already present is a no-op that returns true.
        /// </summary>
        public bool Ajouter(int p_IdRessourceSec)
        {
            if (this.Lecture_Seule) return false;

            if(!this.ContainsKey(p_IdRessourceSec))
            {
                if(this._oDicBessoinRessourcesSecondairesSupprime.ContainsKey(p_IdRessourceSec))
                {
                    if(this._oDicBessoinRessourcesSecondairesSupprime[p_IdRessourceSec].EstCharger)
                    {
                        this.Add(p_IdRessourceSec , _oDicBessoinRessourcesSecondairesSupprime[p_IdRessourceSec]);
                        this._oDicBessoinRessourcesSecondairesSupprime.Remove(p_IdRessourceSec);
                    }
                    else
                    {
                        // A parked link that is no longer loaded cannot be restored, so it is
                        // dropped and a fresh link is created or loaded instead.
                        this._oDicBessoinRessourcesSecondairesSupprime.Remove(p_IdRessourceSec);
                        if (!f_AjouteItem(p_IdRessourceSec)) return false;
                    }
                }
                else
                {
                    if (!f_AjouteItem(p_IdRessourceSec)) return false;
                }
                // Places the link after every order in the whole table; for example a table
                // maximum of 6 gives 7. For a link that has never been saved, Enregistrer sets the
                // order again when it saves it.
                this[p_IdRessourceSec].Ordre = this.GetMaxOrdreGlobal()+1;
                this._blnModifier = true;
            }
            return true;            
        }

        /// <summary>
        /// Creates the link, or loads it when Ajouter refuses because the pair is already in the
        /// table, and adds it under the resource id; returns false only when both fail.
        /// </summary>
        private bool f_AjouteItem(int p_IdRessourceSec)
        {
            claAppGestionBesoinRessourceSecondaire oclaBRS = new claAppGestionBesoinRessourceSecondaire(_oBag, _oPlanning);
            if (!oclaBRS.Ajouter(this.ClasseMaitre.Identifiant, p_IdRessourceSec) && !oclaBRS.Charger(this.ClasseMaitre.Identifiant, p_IdRessourceSec))
                    return false;
            this.Add(p_IdRessourceSec, oclaBRS);
            return true;
        }

        /// <summary>
        /// Highest Ordre among this collection's loaded links other than the given resource, or 0
        /// when none qualify.
        /// </summary>
        private int f_getMaxOrdre(int p_IdRessourceSec)
        {
            int intOrdre = 0;
            foreach (claAppGestionBesoinRessourceSecondaire objBRS in this.Values)
            {
                if (objBRS.EstCharger && p_IdRessourceSec != objBRS.Identifiant_Ressource_Secondaire)
                    intOrdre = Math.Max(intOrdre, objBRS.Ordre);
            }
            return intOrdre;
        }

        /// <summary>
        /// Makes sure the resource's link is in the collection, then, if p_idApres names a link
        /// already present, moves orders forward from that link onwards; -1 means no anchor.
        /// </summary>
        public bool Inserer(int p_IdRessourceSec, int p_idApres)
        {
            if (this.Lecture_Seule) return false;

            if (!this.ContainsKey(p_IdRessourceSec))
            {
                if (this._oDicBessoinRessourcesSecondairesSupprime.ContainsKey(p_IdRessourceSec))
                {
                    // Unlike Ajouter, a parked link is restored here whether or not it is still
                    // loaded.
                    this.Add(p_IdRessourceSec, _oDicBessoinRessourcesSecondairesSupprime[p_IdRessourceSec]);
                    this._oDicBessoinRessourcesSecondairesSupprime.Remove(p_IdRessourceSec);
                }
                else
                { 
                    claAppGestionBesoinRessourceSecondaire oclaBRS = new claAppGestionBesoinRessourceSecondaire(_oBag, _oPlanning);
                    
                    if (!oclaBRS.Ajouter(this.ClasseMaitre.Identifiant, p_IdRessourceSec) && !oclaBRS.Charger(this.ClasseMaitre.Identifiant, p_IdRessourceSec))
                        return false;
                    
                    this.Add(p_IdRessourceSec, oclaBRS);
                }
            }

            if (p_idApres != -1)
            {
                if (this.ContainsKey(p_idApres))
                {
                    claAppGestionBesoinRessourceSecondaire oBRSSuiv;

                    // Each pass finds the link following the anchor, lets f_DescendreOrdre shift
                    // the links after it, gives the anchor that link's former order and continues
                    // from that link, until RechercheSuivant finds nothing.
                    do
                    {
                        oBRSSuiv = this.RechercheSuivant(this[p_idApres].Ordre);
                        if (oBRSSuiv != null)
                        {
                            int intOrd = oBRSSuiv.Ordre;
                            f_DescendreOrdre(oBRSSuiv.Ordre);
                            this[p_idApres].Ordre = intOrd;
                            p_idApres = oBRSSuiv.Identifiant_Ressource_Secondaire;
                        }
                    } while (oBRSSuiv != null);
                }

                this._blnModifier = true;

            }
            
            return true;
        }

        /// <summary>
        /// Takes a resource's link out of the collection: a loaded link is parked for deletion and
        /// the orders after it move up one place. With a list the link is queued for the caller to
        /// remove instead of being removed now.
        /// </summary>
        public bool Retirer(int p_IdRessourceSec, [System.Runtime.InteropServices.Optional] ref List<claAppGestionBesoinRessourceSecondaire> p_lstRemove)
        {
            if (this.Lecture_Seule) return false;

            if(this.ContainsKey(p_IdRessourceSec))
            {
                // Parking only loaded links means Enregistrer deletes rows that really exist; a
                // link already parked is not added twice.
                if (this[p_IdRessourceSec].EstCharger && !this._oDicBessoinRessourcesSecondairesSupprime.ContainsKey(p_IdRessourceSec))
                    this._oDicBessoinRessourcesSecondairesSupprime.Add(p_IdRessourceSec, this[p_IdRessourceSec]);
                if(this[p_IdRessourceSec].EstCharger)
                    this.f_RemonteOrdre(this[p_IdRessourceSec].Ordre);
                if(p_lstRemove == null)
                    this.Remove(p_IdRessourceSec);
                else
                    p_lstRemove.Add(this[p_IdRessourceSec]);
                this._blnModifier = true;
            }
            return true;
        }

        /// <summary>
        /// Flags every link in the collection for deletion; rows are removed by the Valider and
        /// Enregistrer calls that follow.
        /// </summary>
        public override bool Supprimer()
        {
            foreach (claAppGestionBesoinRessourceSecondaire objBRS in this.Values)
            {
                if (!objBRS.Supprimer()) return false;                
            }
            return true;
        }

        /// <summary>
        /// Saves every link, then deletes each parked link that is still loaded and forgets parked
        /// links that no longer are; stops at the first failure.
        /// </summary>
        public override bool Enregistrer()
        {
            foreach (claAppGestionBesoinRessourceSecondaire objBRS in this.Values)
            {
                if (!objBRS.Enregistrer()) return false;
            }
            List<int> listDel = new List<int>();

            foreach (int intID in this._oDicBessoinRessourcesSecondairesSupprime.Keys)
            {
                claAppGestionBesoinRessourceSecondaire objBRS = this._oDicBessoinRessourcesSecondairesSupprime[intID];
                if (!objBRS.EstCharger)
                    listDel.Add(intID);
                else
                {
                    // Flagging first makes Valider pass at once and makes Enregistrer delete the
                    // row.
                    objBRS.Supprimer();
                    int intRetour = -1;
                    if (objBRS.Valider(ref intRetour))
                    {
                        // After the deletion the link is no longer loaded, so it stays in the
                        // parked dictionary until a later Enregistrer drops it through the branch
                        // above.
                        if (objBRS.Enregistrer()) continue;
                        return false;
                    }
                    return false;
                }
            }

            foreach (int intID in listDel)
                _oDicBessoinRessourcesSecondairesSupprime.Remove(intID);

            _blnModifier = false;
            return true;
        }

        public override bool Dupliquer(object p_Code)
        {
            return false;
        }

        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            return false;
        }

        #region Méthode iDictionary

        public bool ContainsKey(int key)
        {
            return ((IDictionary<int, claAppGestionBesoinRessourceSecondaire>)_oDicBessoinRessourcesSecondaires).ContainsKey(key);
        }

        public bool Remove(int key)
        {
            return ((IDictionary<int, claAppGestionBesoinRessourceSecondaire>)_oDicBessoinRessourcesSecondaires).Remove(key);
        }

        public bool Remove(KeyValuePair<int, claAppGestionBesoinRessourceSecondaire> item)
        {
            return ((ICollection<KeyValuePair<int, claAppGestionBesoinRessourceSecondaire>>)_oDicBessoinRessourcesSecondaires).Remove(item);
        }

        public bool TryGetValue(int key, out claAppGestionBesoinRessourceSecondaire value)
        {
            return ((IDictionary<int, claAppGestionBesoinRessourceSecondaire>)_oDicBessoinRessourcesSecondaires).TryGetValue(key, out value);
        }

        public bool Contains(KeyValuePair<int, claAppGestionBesoinRessourceSecondaire> item)
        {
            return ((ICollection<KeyValuePair<int, claAppGestionBesoinRessourceSecondaire>>)_oDicBessoinRessourcesSecondaires).Contains(item);
        }

        public IEnumerator<KeyValuePair<int, claAppGestionBesoinRessourceSecondaire>> GetEnumerator()
        {
            return ((IEnumerable<KeyValuePair<int, claAppGestionBesoinRessourceSecondaire>>)_oDicBessoinRessourcesSecondaires).GetEnumerator(); 
        }

        private IEnumerator IEnumerable_GetEnumerator()
        {
            return ((IEnumerable)_oDicBessoinRessourcesSecondaires).GetEnumerator(); 
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return IEnumerable_GetEnumerator();
        }
        #endregion
                
        /// <summary>
        /// Moves each following link one place up; for example, after removing the link at order 2
        /// with others at 3 and 5, the link at 3 becomes 2, and the one at 5 becomes 3.
        /// </summary>
        private void f_RemonteOrdre(int p_intOrdreDepart)
        {
            claAppGestionBesoinRessourceSecondaire oBRSSuiv = null;
            do
            {
                oBRSSuiv = this.RechercheSuivant(p_intOrdreDepart);                
                if (oBRSSuiv != null)
                {
                    int intOrd = oBRSSuiv.Ordre;
                    oBRSSuiv.Ordre = p_intOrdreDepart;
                    p_intOrdreDepart = intOrd;
                }
            } while (oBRSSuiv != null);
        }

        /// <summary>
        /// Walks forward from an order: for each following link it gives the closest lower link in
        /// this collection the next order, gives the following link that same value, and continues
        /// from the following link's former order.
        /// </summary>
        private void f_DescendreOrdre(int p_intOrdreDepart)
        {
            claAppGestionBesoinRessourceSecondaire oBRSSuiv = null;
            do
            {
                oBRSSuiv = this.RechercheSuivant(p_intOrdreDepart);
                if (oBRSSuiv != null)
                {
                    claAppGestionBesoinRessourceSecondaire oBRSPrec = this.RecherchePrecedent(oBRSSuiv.Ordre);
                    oBRSPrec.Ordre = p_intOrdreDepart + 1;
                    p_intOrdreDepart = oBRSPrec.Ordre;
                    
                    if (oBRSSuiv != null)
                    {
                        int intOrd = oBRSSuiv.Ordre;
                        oBRSSuiv.Ordre = p_intOrdreDepart;
                        p_intOrdreDepart = intOrd;
                    }
                }
            } while (oBRSSuiv != null);
        }

    }
}
