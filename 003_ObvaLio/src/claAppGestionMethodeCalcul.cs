/*
 * Manages one programmable formula (calculation method) of a planning: its label, type, active
 * flag, source and precompiled code, execution context and return type. These values live either
 * in a row of the METHODES_CALCUL table or, for volatile instances built by AjouterVolatile, in
 * private fields. The usual cycle is Ajouter or Charger to attach or create the row and open an
 * edit, then setters that flag changes, then Valider to check the data and set the valid flag, and
 * finally Enregistrer to commit the edit, add a new row to the table, refresh the owning
 * collection and reopen the edit. Each time the precompiled code is rescanned, the object rebuilds
 * the list of task, process, entity, resource and technical-element fields the code reads, and
 * notes whether it mentions the previous task. It also keeps the assignments that use the method
 * in step with the owning collection's list of active methods, and Valider refuses a deletion
 * while other planning data still refer to the formula.
 */
using ObvaLio.AppLayer;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using CalreVo.Kernel;

namespace ObvaLio
{
    /// <summary>
    /// Equality comes from IEquatable: two instances match only when both are loaded and share the
    /// same Identifiant (see Equals at the end).
    /// </summary>
    public class claAppGestionMethodeCalcul : claAppGestionRoot, IEquatable<claAppGestionMethodeCalcul>
    {
        #region Variables
        /// <summary>
        /// Fields read by the precompiled code. f_Recherche_ElementsUtilises clears and rebuilds
        /// this list on every code change, load and recompiling save.
        /// </summary>
        private List<sElementSource> _ListElementsUtilise;
        /// <summary>
        /// Backing values used only when _blnEnregistrable is false, that is for volatile
        /// instances; row-backed instances read and write the METHODES_CALCUL row instead.
        /// </summary>
        private eTypeMethodeCalcul _eType;
        private string _strLibelle;
        private bool _blnActif;
        private string _strCode;
        private string _strCodePrecompiler;
        private int _intIdentifiant;
        /// <summary>
        /// Set whenever the active flag or the code changes. Only RecompilationEffectue clears it,
        /// so Doit_Recompiler stays true until the caller reports that a compile was done.
        /// </summary>
        private bool _blnRecompiler;
        /// <summary>
        /// Chooses the storage mode: true once Ajouter or Charger attaches a row, false after
        /// AjouterVolatile. Most properties branch on it, and Valider, Enregistrer and the usage
        /// check return early when it is false.
        /// </summary>
        private bool _blnEnregistrable;
        /// <summary>
        /// Assignment keys that use this method, kept free of blanks and duplicates by
        /// AddAffectation; the static helpers at the end build and parse their two formats.
        /// </summary>
        private List<string> _lstAffectations;
        /// <summary>
        /// Owning collection. It is used for uniqueness and method-name checks, active-method
        /// tracking and the refresh after a save, so it must be set before any of those calls.
        /// </summary>
        private claAppGestionMethodesCalculCollection _oClasseMaitre;
        /// <summary>
        /// Deletion request set by Supprimer. Valider checks it to run the usage check, and
        /// Enregistrer checks it to delete the row instead of saving.
        /// </summary>
        private bool _blnSupprimer;
        private string _strNomMethode;
        /// <summary>
        /// True when the precompiled code contains the text TachePrecedente.
        /// </summary>
        private bool _blnPrecedence;
        private int _intOrdre;
        private string _strErreurExecution;
        private DPTypeCode _TypeRetour;

        /// <summary>
        /// Execution error counter, reset to 0 when Actif changes and when Enregistrer saves
        /// recompiled code.
        /// </summary>
        private int _nbErreurExecution;
        public int NB_Erreur_Execution { get => _nbErreurExecution; set => _nbErreurExecution = value; }

        /// <summary>
        /// Warning flag, cleared by Enregistrer after a save that involved recompilation.
        /// </summary>
        private bool _blnAvertissement;
        public bool Avertissement { get => _blnAvertissement; set => _blnAvertissement = value; }

        #endregion

        #region Propriétés
        /// <summary>
        /// Returns the row ID cast to int for row-backed instances, or the id given to
        /// AjouterVolatile otherwise. Valider rejects values of 0 or less.
        /// </summary>
        public int Identifiant
        {
            get
            {
                return _blnEnregistrable ? (int)this.Enregistrement.ID : _intIdentifiant;
            }
        }

        /// <summary>
        /// The setter treats null and empty as the same value, so assigning null over an empty
        /// label flags nothing. Only a real change sets _blnModifier, which the save path and the
        /// change check rely on.
        /// </summary>
        public string Libelle
        {
            get
            {
                return _blnEnregistrable ? this.Enregistrement.LIBELLE : _strLibelle;
            }
            set
            {
                if (_blnEnregistrable)
                {
                    if ((this.Enregistrement.LIBELLE ?? "") != (value ?? ""))
                    {
                        this.Enregistrement.LIBELLE = value;
                        _blnModifier = true;
                    }
                }
                else
                {
                    if ((_strLibelle ?? "") != (value ?? ""))
                    {
                        _strLibelle = value;
                        _blnModifier = true;
                    }
                }
            }
        }

        /// <summary>
        /// On a row-backed instance, a real change also marks the method for recompilation and asks
        /// the collection to recompute this method's assignments. It then empties the compiler's
        /// error entry stored under this Identifiant and resets the error count. A volatile
        /// instance only stores the value, flags the change and resets the counter.
        /// </summary>
        public bool Actif
        {
            get
            {
                return _blnEnregistrable ? this.Enregistrement.FLAG_ACTIF : _blnActif;
            }
            set
            {
                if (_blnEnregistrable)
                {
                    if (this.Enregistrement.FLAG_ACTIF != value)
                    {
                        this.Enregistrement.FLAG_ACTIF = value;
                        _blnModifier = true;
                        _blnRecompiler = true;

                        // The collection method takes a ref argument, and this cannot be passed by
                        // ref inside a class, so a local copy of the reference is passed instead.
                        claAppGestionMethodeCalcul oMethode = this;
                        ClasseMaitre.Recalcul_AffectationMethode(ref oMethode);

                        // The ContainsKey test ensures that only an existing error entry for this
                        // method is cleared.
                        if (_oPlanning.Compilateur.ErreurParMethodeTache.ContainsKey(this.Identifiant))
                        {
                            _oPlanning.Compilateur.ErreurParMethodeTache[this.Identifiant].Clear();
                        }
                        _nbErreurExecution = 0;
                    }
                }
                else
                {
                    if (_blnActif != value)
                    {
                        _blnActif = value;
                        _blnModifier = true;
                        _nbErreurExecution = 0;
                    }
                }
            }
        }

        /// <summary>
        /// Returns false when there is no row, or when TestRowState reports the row as Detached or
        /// Deleted, whatever _blnCharger holds; otherwise it returns _blnCharger. Equals depends on
        /// this result.
        /// </summary>
        public bool EstCharger
        {
            get
            {
                if (this.Enregistrement == null)
                {
                    return false;
                }
                else if (TestRowState(DataRowState.Detached | DataRowState.Deleted))
                {
                    return false;
                }
                else
                {
                    return _blnCharger;
                }
            }
            set 
            {
                _blnCharger = value;
            }
        }

        /// <summary>
        /// A real change flags modification and recompilation, then reruns the precedence and
        /// element scans. Both scans read Code_Precompiler, not this value, so the element list
        /// follows the source only once the precompiled code is set, for example when Valider
        /// copies the source into a blank precompiled code.
        /// </summary>
        public string Code_Source
        {
            get
            {
                return _blnEnregistrable ? this.Enregistrement.CODE : _strCode;
            }
            set
            {
                if (_blnEnregistrable)
                {
                    if ((this.Enregistrement.CODE ?? "") != (value ?? ""))
                    {
                        this.Enregistrement.CODE = value;
                        _blnModifier = true;
                        _blnRecompiler = true;
                        f_Recherche_Precedence();
                        f_Recherche_ElementsUtilises();
                    }
                }
                else
                {
                    if ((_strCode ?? "") != (value ?? ""))
                    {
                        _strCode = value;
                        _blnModifier = true;
                        _blnRecompiler = true;
                        f_Recherche_Precedence();
                        f_Recherche_ElementsUtilises();
                    }
                }
            }
        }
        
        /// <summary>
        /// Change handling is the same as for Code_Source. This is the text the precedence and
        /// element scans actually read.
        /// </summary>
        public string Code_Precompiler
        {
            get
            {
                return _blnEnregistrable ? this.Enregistrement.CODE_PRECOMPILER : _strCodePrecompiler;
            }
            set
            {
                if (_blnEnregistrable)
                {
                    if ((this.Enregistrement.CODE_PRECOMPILER ?? "") != (value ?? ""))
                    {
                        this.Enregistrement.CODE_PRECOMPILER = value;
                        _blnModifier = true;
                        _blnRecompiler = true;
                        f_Recherche_Precedence();
                        f_Recherche_ElementsUtilises();
                    }
                }
                else
                {
                    if ((_strCodePrecompiler ?? "") != (value ?? ""))
                    {
                        _strCodePrecompiler = value;
                        _blnModifier = true;
                        _blnRecompiler = true;
                        f_Recherche_Precedence();
                        f_Recherche_ElementsUtilises();
                    }
                }
            }
        }

        /// <summary>
        /// Stored in the row as an sbyte, so enum values must fit that range. Valider rejects
        /// values of 0 or less.
        /// </summary>
        public eTypeMethodeCalcul Type
        {
            get
            {
                return _blnEnregistrable?(eTypeMethodeCalcul)this.Enregistrement.TYPE:_eType;
            }
            set
            {
                if (_blnEnregistrable)
                {
                    if (this.Enregistrement.TYPE != (int)value)
                    {  
                        this.Enregistrement.TYPE = (sbyte)value;
                        _blnModifier = true;
                    }
                }
                else
                {
                    if (_eType != value)
                    {
                        _eType = value;
                        _blnModifier = true;
                    }
                }
            }
        }

        public List<sElementSource> Liste_Elements_Utilises
        {
            get { return _ListElementsUtilise; }
        }

        public List<string> Affectations
        {
            get { return _lstAffectations; }
        }

        /// <summary>
        /// Read by the compiling side; RecompilationEffectue resets it after a compile.
        /// </summary>
        public bool Doit_Recompiler
        {
           get { return _blnRecompiler; }
        }

        /// <summary>
        /// ValideNomMethode generates a new name only while this value is blank.
        /// </summary>
        public string NomMethode
        {
            get { return _blnEnregistrable ? this.Enregistrement.NOM_INTERNE : this._strNomMethode; }
        }

        public int Ordre
        {
            get { return _blnEnregistrable ? (int)this.Enregistrement.ORDRE : this._intOrdre; }
        }

        public bool Utilise_Precedence
        {
            get { return _blnPrecedence; }
        }

        public claAppGestionMethodesCalculCollection ClasseMaitre
        {
            get { return _oClasseMaitre; }
            set { _oClasseMaitre = value; }
        }

        /// <summary>
        /// Typed view of the base class's _rowDetail. It is null until Ajouter or Charger attaches
        /// a row, and becomes null again after Decharger or a deletion.
        /// </summary>
        public dsMethodesCalcul.METHODES_CALCULRow Enregistrement
        {
            get { return (dsMethodesCalcul.METHODES_CALCULRow)this._rowDetail; }
        }
        public string Erreur_Execution
        {
            get { return _strErreurExecution; }
            set { _strErreurExecution = value; }
        }

        /// <summary>
        /// Reads and writes the row directly, with no volatile fallback, so a row must be attached.
        /// The setter writes only when the value really changes.
        /// </summary>
        public bool EnErreur
        {
            get
            {
                return Enregistrement.SUP_FLAG_EN_ERREUR;
            }
            set
            {
                if (Enregistrement.SUP_FLAG_EN_ERREUR != value)
                {
                    Enregistrement.SUP_FLAG_EN_ERREUR = value;
                }
            }
        }

        /// <summary>
        /// Reads the row directly. A change to the context also refreshes the localized context
        /// label stored in the row's SUP_LIBELLE_CONTEXTE column.
        /// </summary>
        public eContexteExecution Contexte
        {
            get
            {
                return (eContexteExecution)Enregistrement.CONTEXTE;
            }
            set
            {
                if (Enregistrement.CONTEXTE != (int)value)
                {
                    Enregistrement.CONTEXTE = (sbyte)value;
                    f_Actualise_Libelle_Contexte();
                }
            }
        }

        /// <summary>
        /// Reads the row directly. A change to the return type also refreshes the localized label
        /// in SUP_TYPE_RETOUR.
        /// </summary>
        public DPTypeCode Type_Retour
        {
            get
            {
                return (DPTypeCode)Enregistrement.TYPE_RETOUR;
            }
            set
            {
                if (Enregistrement.TYPE_RETOUR != (int)value)
                {
                    Enregistrement.TYPE_RETOUR = (sbyte)value;
                    f_Actualise_Libelle_Type_Retour();
                }
            }
        }
        #endregion

        #region Constructeur
        /// <summary>
        /// Starts with empty element and assignment lists, no deletion request, no precedence, no
        /// errors and no warnings. The storage mode is chosen later by Ajouter, Charger or
        /// AjouterVolatile.
        /// </summary>
        public claAppGestionMethodeCalcul(claBag _obag, ClaAppPlanning _oPlanning):base(_obag, _oPlanning)
        {
            _ListElementsUtilise = new List<sElementSource>();
            _lstAffectations = new List<string>();
            _blnSupprimer = false;
            _blnPrecedence = false;
            _intOrdre = 0;
            _nbErreurExecution = 0;
            _blnAvertissement = false;
        }

        /// <summary>
        /// Also records the owning collection, which the validation, save and assignment paths
        /// need.
        /// </summary>
        public claAppGestionMethodeCalcul(claBag _obag, ClaAppPlanning _oPlanning, claAppGestionMethodesCalculCollection p_ClasseMaitre) : this(_obag, _oPlanning)
        {
            _oClasseMaitre = p_ClasseMaitre;
        }
        #endregion

        #region Méthodes protégés
        /// <summary>
        /// The label-only overload always refuses, because creation needs a type; callers use the
        /// typed overload below.
        /// </summary>
        public override bool Ajouter(string p_Libelle)
        {
            return false;
        }

        /// <summary>
        /// Refuses when a loaded row is already attached. Otherwise it gets a new row from
        /// InitNewRow and marks the object as loaded, new, in edition and row-backed. Because
        /// _blnNouveau is set here, Enregistrer adds the row to the table later.
        /// </summary>
        public bool Ajouter(eTypeMethodeCalcul p_Type, string p_Libelle)
        {
            if (this.Enregistrement != null && _blnCharger)
            {
                return false;
            }

            try
            {
                _rowDetail = _oPlanning.dsMethodesCalcul.METHODES_CALCUL.InitNewRow(p_Libelle, p_Type);
                _blnCharger = true;
                _blnNouveau = true;
                _blnEdition = true;
                _blnEnregistrable = true;
                _blnSupprimer = false;
                f_SauvegardeData();
            }
            catch
            {
                // Unlike Charger, no message box is shown here; the caller reads the prepared
                // message and title after the false return.
                _strMessage=_oBag.Local.GetText(Asy.Id_Res,"_#1403","Impossible de créer la formule programmable");
                _strTitre=_oBag.Local.GetText(Asy.Id_Res,"_#1404","Contrôle de gestion des formules programmables");
                return false;
            }

            return true;
        }

        /// <summary>
        /// Accepts an int directly, or any value whose text parses as an int: the string "42" loads
        /// ID 42. Input that does not parse returns false without showing a message.
        /// </summary>
        public override bool Charger(object p_Code)
        {
            int p_Numero=-1;            
            if (p_Code.GetType() != typeof(int))
            {
               if( !int.TryParse(p_Code.ToString(), out p_Numero))
               { return false; }
            }
            else
            {
                p_Numero = (int)p_Code;
            }

            return this.Charger(p_Numero);
        }

        /// <summary>
        /// Finds the row by ID. A missing row shows an error and leaves the object unloaded. On
        /// success the row is attached, an edit may be opened, and scans, labels and the data
        /// snapshot are refreshed. Any exception shows a load error and returns false.
        /// </summary>
        public bool Charger(int p_Numero)
        {
            try
            {
                _rowDetail = _oPlanning.dsMethodesCalcul.METHODES_CALCUL.FindByID(p_Numero);

                if (_rowDetail == null)
                {
                    _strMessage=_oBag.Local.GetText(Asy.Id_Res,"_#1405","La formule programmable n'existe pas.");
                    _strTitre=_oBag.Local.GetText(Asy.Id_Res,"_#1404","Contrôle de gestion des formules programmables");
                    f_Message_Court(MessageBoxButtons.OK,MessageBoxIcon.Error);
                    _blnCharger = false;
                    return false;
                }
                else
                {
                    _blnCharger = true;

                    // An edit is opened only when writing is allowed and the row has no Proposed
                    // version. A Proposed version means an edit is already open on that row, so
                    // this object leaves _blnEdition false, and Enregistrer will then return
                    // without saving.
                    if (!Lecture_Seule)
                    {
                        if (!_rowDetail.HasVersion(DataRowVersion.Proposed))
                        {
                            _blnEdition = true;
                            this.Enregistrement.BeginEdit();
                        }
                        else
                        {
                            _blnEdition = false;
                        }
                    }
                    else
                    {
                        _blnEdition = false;
                    }

                    _blnEnregistrable = true;
                    _blnSupprimer = false;
                    // The rescans and label refreshes come after the row is attached because they
                    // read the row through the properties.
                    f_Recherche_Precedence();
                    f_Recherche_ElementsUtilises();
                    f_Actualise_Libelle_Contexte();
                    f_Actualise_Libelle_Type_Retour();
                    f_SauvegardeData();
                }
 
            }
            catch (Exception)
            {
                _strMessage=_oBag.Local.GetText(Asy.Id_Res,"_#1619","Erreur lors du chargement de la formule programmable");
                _strTitre=_oBag.Local.GetText(Asy.Id_Res,"_#1404","Contrôle de gestion des formules programmables");
                f_Message_Court(MessageBoxButtons.OK,MessageBoxIcon.Error);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Always false here; Valider uses the owning collection's uniqueness check instead.
        /// </summary>
        public override bool Controle_Unicite(string p_Code, string p_Libelle)
        {
            return false;
        }

        /// <summary>
        /// When an edit is open with pending changes, the user is asked whether to discard them; an
        /// open edit without changes is cancelled silently. The row is then detached and the load,
        /// validity and new-row flags are reset.
        /// </summary>
        public override bool Decharger()
        {
            if (this.Enregistrement != null)
            {
                if (this._blnEdition)
                {
                    if (f_ControleDataModifiees())
                    {
                        _strMessage = _oBag.Local.GetText(Asy.Id_Res, "_#1406", "La formule programmable a été modifiée, désirez-vous annuler les modifications en cours ?");
                        _strTitre = _oBag.Local.GetText(Asy.Id_Res, "_#1404", "Contrôle de gestion des formules programmables");

                        // Answering No keeps the object loaded and returns false, so callers must
                        // not assume it was unloaded.
                        if (this.f_Message_Court(MessageBoxButtons.YesNo, MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.Yes)
                        {
                            this.Enregistrement.CancelEdit();
                        }
                        else
                        {
                            return false;
                        }
                    }
                    else
                    {
                        this.Enregistrement.CancelEdit();
                    }
                }
            }

            // Detaching the row here makes EstCharger report false from now on.
            this._rowDetail = null;

            _blnCharger = false;
            _blnValide = false;
            _blnNouveau = false;

            return true;
        }

        public override bool Dupliquer(object p_Code)
        {
            return true;
        }

        /// <summary>
        /// Must follow a successful Valider, because only Valider sets _blnValide. Volatile objects
        /// and objects without an open edit return true without saving anything.
        /// </summary>
        public override bool Enregistrer()
        {
            //Si enregistrable = faux on ne gère pas la sauvegarde
            if (!_blnEnregistrable)
            {
                return true;
            }

            //Si l'objet n'est pas valide, on ne fait rien.
            if (!_blnValide)
            {
                f_Message_Objet_Non_Valider();
                return false;
            }

            //Si l'objet n'est pas en édition on ne fait rien
            if (!_blnEdition)
            {
                return true;
            }

            // A validated deletion request removes the method instead of saving it.
            if (_blnSupprimer)
            {
                this.f_Supprime_Methode_Calcul();
                return true;
            }
            else
            {
                //On valide les modifications sur la ligne
                this.Enregistrement.EndEdit();

                // A new row gets its labels filled and is added to the table only at this point.
                // Clearing _blnNouveau prevents a second add on the next save.
                if (_blnNouveau)
                {
                    f_Actualise_Libelle_Contexte();
                    f_Actualise_Libelle_Type_Retour();
                    _oPlanning.dsMethodesCalcul.METHODES_CALCUL.AddMETHODES_CALCULRow(Enregistrement);
                    _blnNouveau = false;
                }

                //On recalcule les objets dépendant de la méthode de calcul si le code métier a été modifier
                if (_blnModifier && this._blnRecompiler)
                {
                    f_Recherche_Precedence();
                    f_Recherche_ElementsUtilises();
                    claAppGestionMethodeCalcul oMethode = this;
                    _oClasseMaitre.Actualise(ref oMethode);
                    _blnAvertissement = false;
                    _nbErreurExecution = 0;
                }

                //On remet l'indicateur de modification à faux
                _blnModifier = false;

                //Sauvegarde de la DataRow dans le collection
                f_SauvegardeData();

                //On met la méthode en édition
                this.Enregistrement.BeginEdit();
            }

            return true;
        }

        /// <summary>
        /// Only records the request. Nothing is removed until Valider confirms that nothing uses
        /// the method and Enregistrer then runs.
        /// </summary>
        public override bool Supprimer()
        {
            _blnSupprimer=true;
            return true;
        }

        /// <summary>
        /// p_intCodeRetour is set to 1 on every path, so only the boolean result tells success from
        /// failure.
        /// </summary>
        public override bool Valider(ref int p_intCodeRetour)
        {
            string strMessage=string.Empty;

            if(_oBag!=null)
            {
                _strTitre=_oBag.Local.GetText(Asy.Id_Res,"_#1407","Validation d'une formule programmable");
            }

            p_intCodeRetour = 1;

            if (!_blnEnregistrable)
            {
                return true;
            }

            // Cleared before any check so that any failure leaves the object invalid, and
            // Enregistrer then refuses it.
            _blnValide = false;

            if (_blnSupprimer)
            {
                // A deletion is valid only when nothing refers to the method. The referring items
                // gathered by the check are inserted into the error message.
                if (!f_Controle_Existe_Aucune_Donnee(ref strMessage))
                {
                    if (_oBag != null)
                    {
                        _strMessage=_oBag.Local.GetText(Asy.Id_Res,"_#1408","La formule programmable est encore utilisée dans :%/%1",new string[]{strMessage});
                        _strTitre=_oBag.Local.GetText(Asy.Id_Res,"_#1404","Contrôle de gestion des formules programmables");
                        f_Message_Court(MessageBoxButtons.OK,MessageBoxIcon.Error);                
                    }
                    return false;
                }

                _blnValide = true;
                return true;
            }
            else
            {
                // For a normal save the checks run in this order and stop at the first failure:
                // positive id, positive type, non-blank label, label unique in the collection,
                // non-blank source code.
                if (this.Identifiant <= 0)
                {
                    if (_oBag != null)
                    {
                        _strMessage=_oBag.Local.GetText(Asy.Id_Res,"_#1409","L'indentifiant n'est pas valide.",this.Identifiant.ToString());
                        _strTitre=_oBag.Local.GetText(Asy.Id_Res,"_#1404","Contrôle de gestion des formules programmables");
                        f_Message_Court(MessageBoxButtons.OK,MessageBoxIcon.Error);                
                    }
                    return false;
                }

                if (this.Type <= 0)
                {
                    if (_oBag != null)
                    {
                        _strMessage=_oBag.Local.GetText(Asy.Id_Res,"_#1410", "Le type de la formule programmable n'est pas renseigné.",this.Identifiant.ToString());
                        _strTitre=_oBag.Local.GetText(Asy.Id_Res,"_#1404","Contrôle de gestion des formules programmables");
                        f_Message_Court(MessageBoxButtons.OK,MessageBoxIcon.Error);                
                    }
                    return false;
                }

                if (this.Libelle.Trim().Length == 0)
                {
                    if (_oBag != null)
                    {
                        _strMessage=_oBag.Local.GetText(Asy.Id_Res,"_#1411","Le nom de la formule programmable n'est pas renseigné.",this.Identifiant.ToString());
                        _strTitre=_oBag.Local.GetText(Asy.Id_Res,"_#1404","Contrôle de gestion des formules programmables");
                        f_Message_Court(MessageBoxButtons.OK,MessageBoxIcon.Error);                
                    }
                    return false;
                }

                // The collection decides uniqueness from the identifier, passed as text, and the
                // label.
                if (!_oClasseMaitre.Controle_Unicite(this.Identifiant.ToString(),this.Libelle))
                {
                    _strMessage=_oBag.Local.GetText(Asy.Id_Res,"_#1412","Une formule programmable portant ce nom existe déjà.",this.Identifiant.ToString());
                    _strTitre=_oBag.Local.GetText(Asy.Id_Res,"_#1404","Contrôle de gestion des formules programmables");
                    f_Message_Court(MessageBoxButtons.OK,MessageBoxIcon.Error);                
                    return false;
                }

                if (this.Code_Source.Trim().Length == 0)
                {
                    if (_oBag != null)
                    {
                        _strMessage=_oBag.Local.GetText(Asy.Id_Res,"_#1413","La formule programmable n'a aucun code associé.");
                        _strTitre=_oBag.Local.GetText(Asy.Id_Res,"_#1404","Contrôle de gestion des formules programmables");
                        f_Message_Court(MessageBoxButtons.OK,MessageBoxIcon.Error);                
                    }
                    return false;
                }

                // A blank precompiled code is filled from the source through the property setter.
                // The setter also flags recompilation and reruns both scans, so the element list
                // matches the code before the save.
                if (this.Code_Precompiler.Trim().Length == 0)
                {
                    this.Code_Precompiler = this.Code_Source;
                }


                _blnValide = true;
                return true;
            }
        }
        #endregion

        #region Méthodes
        /// <summary>
        /// A method that was never saved is also removed from the owning collection before the base
        /// class cancels.
        /// </summary>
        public override bool Annuler()
        {
            if (_blnNouveau)
            {
                ClasseMaitre?.Annuler_Enfant(this);
            }

            return base.Annuler();
        }

        /// <summary>
        /// Blank keys are ignored and duplicates are not added. Each new key makes sure the method
        /// is in the collection's active list, so a method with at least one assignment is listed
        /// as active.
        /// </summary>
        public void AddAffectation(string p_strAffectation)
        {
            if (string.IsNullOrWhiteSpace(p_strAffectation))
            {
                return;
            }

            if (!_lstAffectations.Contains(p_strAffectation))
            {
                _lstAffectations.Add(p_strAffectation);
                if (!this.ClasseMaitre.Liste_MethodesActives.Contains(this))
                    this.ClasseMaitre.Liste_MethodesActives.Add(this);
            }            
        }

        /// <summary>
        /// Removing a key that is absent does nothing. When the last key goes, the method leaves
        /// the collection's active list, which keeps that list matching the methods that still have
        /// assignments.
        /// </summary>
        public void RemoveAffectation(string p_strAffectation)
        {
            if (string.IsNullOrWhiteSpace(p_strAffectation))
            {
                return;
            }

            if (_lstAffectations.Contains(p_strAffectation))
            {
                _lstAffectations.Remove(p_strAffectation);
                if (_lstAffectations.Count == 0)
                {
                    this.ClasseMaitre.Liste_MethodesActives.Remove(this);
                }
            }      
        }

        /// <summary>
        /// Lowercase name, so it does not override object.ToString; an identifier 12 with label
        /// Cadence gives "12 - Cadence".
        /// </summary>
        public string toString()
        { 
            return this.Identifiant + " - " + this.Libelle;
        }

        /// <summary>
        /// Called once compilation has been done, so that Doit_Recompiler turns false until the
        /// next code or activation change.
        /// </summary>
        public void RecompilationEffectue()
        {
            _blnRecompiler=false;
        }

        /// <summary>
        /// Returns an empty string when a method name already exists. Otherwise it builds "f_" plus
        /// the label with special characters replaced, then appends _1, _2 and so on until the
        /// collection accepts the name.
        /// </summary>
        public string ValideNomMethode()
        {
            string strnewNom;
            string strFinal = string.Empty;
            Int32 qte = 0;

            if (string.IsNullOrEmpty(this.NomMethode) || string.IsNullOrWhiteSpace(this.NomMethode))
            {
                strnewNom = "f_" + f_ReplaceCaracteresSpeciaux(this.Libelle);

                strFinal = strnewNom;
                // The label "Cadence 2" gives f_Cadence_2, because the space becomes an
                // underscore; if the collection rejects that name, the next try is f_Cadence_2_1,
                // then f_Cadence_2_2.
                while (!_oClasseMaitre.ValideNomMethode(strFinal))
                {
                    qte += 1;
                    strFinal = strnewNom + "_" + qte.ToString();
                }
            }

            return strFinal;
        }

        /// <summary>
        /// Builds an in-memory, read-only, active instance with no row behind it, holding only an
        /// id, a label and a type; it always returns true.
        /// </summary>
        public bool AjouterVolatile(int p_Id,string p_strLibelle,eTypeMethodeCalcul p_Type)
        {
            // The storage flag is cleared first so that the Libelle and Code_Source setters below
            // write into fields rather than into a row.
            _blnLectureSeule = true;
            _blnEdition = false;
            _blnEnregistrable = false;

            _intIdentifiant = p_Id;
            this.Libelle = p_strLibelle;
            // While _strCode is still null, the setter sees no change (null and empty compare
            // equal), so no scan runs.
            this.Code_Source = string.Empty;
            _eType = p_Type;
            _blnActif = true;
            _blnCharger = true;
            return true;
        }
        #endregion

        #region Fonctions privées
        /// <summary>
        /// Writes the localized context label into the row. It does nothing without _oBag, and a
        /// context outside the three listed cases leaves the label unchanged.
        /// </summary>
        private void f_Actualise_Libelle_Contexte()
        {
            if (_oBag == null)
            {
                return;
            }

            switch ((eContexteExecution)Enregistrement.CONTEXTE)
            {
                case eContexteExecution.Tache:
                    Enregistrement.SUP_LIBELLE_CONTEXTE=_oBag.Local.GetText(Asy.Id_Res, "_#0543", "Tâches");
                    break;
                case eContexteExecution.Entite:
                    Enregistrement.SUP_LIBELLE_CONTEXTE=_oBag.Local.GetText(Asy.Id_Res, "_#0455", "Entités");
                    break;
                case eContexteExecution.Ressource:
                    // The resource context is labelled Machines for industry plannings and
                    // Ressources for the other planning types.
                    if(_oPlanning.Type_Planning==eTypePlanning.Industrie)
                    {
                        Enregistrement.SUP_LIBELLE_CONTEXTE = _oBag.Local.GetText(Asy.Id_Res, "_#1648", "Machines");
                    }
                    else
                    {
                        Enregistrement.SUP_LIBELLE_CONTEXTE = _oBag.Local.GetText(Asy.Id_Res, "_#1649", "Ressources");
                    }
                    break;
            }
        }

        /// <summary>
        /// Writes the localized return type label into the row. It does nothing without _oBag.
        /// </summary>
        private void f_Actualise_Libelle_Type_Retour()
        {
            if (_oBag == null)
            {
                return;
            }

            switch ((DPTypeCode)Enregistrement.TYPE_RETOUR)
            {
                case DPTypeCode.Boolean:
                    Enregistrement.SUP_TYPE_RETOUR=_oBag.Local.GetText(Asy.Id_Res, "_#1650", "Binaire (O/N)");
                    break;
                case DPTypeCode.DateTime:
                    Enregistrement.SUP_TYPE_RETOUR=_oBag.Local.GetText(Asy.Id_Res, "_#0966", "Date et heure");
                    break;
                case DPTypeCode.Date:
                    Enregistrement.SUP_TYPE_RETOUR=_oBag.Local.GetText(Asy.Id_Res, "_#0965", "Date");
                    break;
                case DPTypeCode.Decimal:
                    Enregistrement.SUP_TYPE_RETOUR=_oBag.Local.GetText(Asy.Id_Res, "_#1651", "Décimale a 3 digits");
                    break;
                case DPTypeCode.Decimal2:
                    Enregistrement.SUP_TYPE_RETOUR=_oBag.Local.GetText(Asy.Id_Res, "_#1652", "Décimale a 2 digits");
                    break;
                case DPTypeCode.String:
                    Enregistrement.SUP_TYPE_RETOUR=_oBag.Local.GetText(Asy.Id_Res, "_#1653", "Chaîne");
                    break;
                case DPTypeCode.Int64:
                    Enregistrement.SUP_TYPE_RETOUR=_oBag.Local.GetText(Asy.Id_Res, "_#1654", "Entier");
                    break;
                // Any type not listed, including an undefined value, falls back to the string
                // label.
                default:
                    Enregistrement.SUP_TYPE_RETOUR=_oBag.Local.GetText(Asy.Id_Res, "_#1653", "Chaîne");
                    break;
            }
        }

        /// <summary>
        /// Returns true when no planning data refer to the method. Otherwise it returns false and
        /// fills p_strMessage with one localized line per referring item. Volatile instances and
        /// types not listed below always pass.
        /// </summary>
        private bool f_Controle_Existe_Aucune_Donnee(ref string p_strMessage)
        {
            string strFiltre = string.Empty;
            bool blnReponse = true;

            p_strMessage = string.Empty;

            if (!_blnEnregistrable)
            {
                return true;
            }

            switch (this.Type)
            {
                // CalculReglageExpert falls through to CalculCadenceExpert, so both kinds are
                // looked for in the expert cadence and expert setting columns of
                // ACTIVITE_RESSOURCE.
                case eTypeMethodeCalcul.CalculReglageExpert:

                case eTypeMethodeCalcul.CalculCadenceExpert:
                    strFiltre=string.Empty;
                    claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.ID_METHODE_CALCUL_EXPERT_CADENCEColumn, ref strFiltre,this.Identifiant, false);
                    claAppGestionRoot.AddFiltreEgale(_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.ID_METHODE_CALCUL_EXPERT_REGLAGEColumn, ref strFiltre, this.Identifiant, true);

                    dsActiviteRessource.ACTIVITE_RESSOURCERow[] rows = (dsActiviteRessource.ACTIVITE_RESSOURCERow[])_oPlanning.dsActiviteRessource.ACTIVITE_RESSOURCE.Select(strFiltre, "");
                    if (rows.Length > 0)
                    {
                        foreach (dsActiviteRessource.ACTIVITE_RESSOURCERow rowActiviteRessource in rows)
                        {
                            p_strMessage = p_strMessage + _oBag.Local.GetText(Asy.Id_Res, "_#1655", "- Opération : %1 - Machine : %2 %/", rowActiviteRessource.COD_ACTIVITE, rowActiviteRessource.COD_RESSOURCE);
                        }
                        blnReponse = false;
                    }
                    break;

                case eTypeMethodeCalcul.CouleurProgrammable:
                    // Display modes refer to a formula by the text METHODE_CALCUL_ followed by the
                    // row ID, for example METHODE_CALCUL_7. The filter compares the colour zone
                    // columns of layers 1 to 5 and of the task with that text.
                    string strIdFormule = "METHODE_CALCUL_" + this.Enregistrement.ID.ToString();
                    strFiltre = string.Empty;
                    claAppGestionRoot.AddFiltreEgale(_oPlanning.dsModeAffichage.MODE_AFFICHAGE.ZONE_COULEUR_LAYER_1Column, ref strFiltre, strIdFormule, false);
                    claAppGestionRoot.AddFiltreEgale(_oPlanning.dsModeAffichage.MODE_AFFICHAGE.ZONE_COULEUR_LAYER_2Column, ref strFiltre, strIdFormule, true);
                    claAppGestionRoot.AddFiltreEgale(_oPlanning.dsModeAffichage.MODE_AFFICHAGE.ZONE_COULEUR_LAYER_3Column, ref strFiltre, strIdFormule, true);
                    claAppGestionRoot.AddFiltreEgale(_oPlanning.dsModeAffichage.MODE_AFFICHAGE.ZONE_COULEUR_LAYER_4Column, ref strFiltre, strIdFormule, true);
                    claAppGestionRoot.AddFiltreEgale(_oPlanning.dsModeAffichage.MODE_AFFICHAGE.ZONE_COULEUR_LAYER_5Column, ref strFiltre, strIdFormule, true);
                    claAppGestionRoot.AddFiltreEgale(_oPlanning.dsModeAffichage.MODE_AFFICHAGE.ZONE_COULEUR_TACHEColumn, ref strFiltre, strIdFormule, true);

                    dsModeAffichage.MODE_AFFICHAGERow[] rows2 = (dsModeAffichage.MODE_AFFICHAGERow[])_oPlanning.dsModeAffichage.MODE_AFFICHAGE.Select(strFiltre, "");
                    if (rows2.Length > 0)
                    {
                        foreach (dsModeAffichage.MODE_AFFICHAGERow rowModeAffichage in rows2)
                        {
                            p_strMessage = p_strMessage + _oBag.Local.GetText(Asy.Id_Res, "_#1656", "- Mode d'affichage : %1 %/", rowModeAffichage.LIB_MODE_AFFICHAGE);
                        }
                        blnReponse = false;
                    }
                    break;
                // Uses the same reference text, checked in the fifteen layer zone columns, A to C
                // for each of layers 1 to 5.
                case eTypeMethodeCalcul.DonneeProgrammable:
                    strIdFormule = "METHODE_CALCUL_" + this.Enregistrement.ID.ToString();
                    strFiltre = string.Empty;
                    claAppGestionRoot.AddFiltreEgale(_oPlanning.dsModeAffichage.MODE_AFFICHAGE.ZONE_LAYER_1_AColumn, ref strFiltre, strIdFormule, false);
                    claAppGestionRoot.AddFiltreEgale(_oPlanning.dsModeAffichage.MODE_AFFICHAGE.ZONE_LAYER_2_AColumn, ref strFiltre, strIdFormule, true);
                    claAppGestionRoot.AddFiltreEgale(_oPlanning.dsModeAffichage.MODE_AFFICHAGE.ZONE_LAYER_3_AColumn, ref strFiltre, strIdFormule, true);
                    claAppGestionRoot.AddFiltreEgale(_oPlanning.dsModeAffichage.MODE_AFFICHAGE.ZONE_LAYER_4_AColumn, ref strFiltre, strIdFormule, true);
                    claAppGestionRoot.AddFiltreEgale(_oPlanning.dsModeAffichage.MODE_AFFICHAGE.ZONE_LAYER_5_AColumn, ref strFiltre, strIdFormule, true);
                    claAppGestionRoot.AddFiltreEgale(_oPlanning.dsModeAffichage.MODE_AFFICHAGE.ZONE_LAYER_1_BColumn, ref strFiltre, strIdFormule, true);
                    claAppGestionRoot.AddFiltreEgale(_oPlanning.dsModeAffichage.MODE_AFFICHAGE.ZONE_LAYER_2_BColumn, ref strFiltre, strIdFormule, true);
                    claAppGestionRoot.AddFiltreEgale(_oPlanning.dsModeAffichage.MODE_AFFICHAGE.ZONE_LAYER_3_BColumn, ref strFiltre, strIdFormule, true);
                    claAppGestionRoot.AddFiltreEgale(_oPlanning.dsModeAffichage.MODE_AFFICHAGE.ZONE_LAYER_4_BColumn, ref strFiltre, strIdFormule, true);
                    claAppGestionRoot.AddFiltreEgale(_oPlanning.dsModeAffichage.MODE_AFFICHAGE.ZONE_LAYER_5_BColumn, ref strFiltre, strIdFormule, true);
                    claAppGestionRoot.AddFiltreEgale(_oPlanning.dsModeAffichage.MODE_AFFICHAGE.ZONE_LAYER_1_CColumn, ref strFiltre, strIdFormule, true);
                    claAppGestionRoot.AddFiltreEgale(_oPlanning.dsModeAffichage.MODE_AFFICHAGE.ZONE_LAYER_2_CColumn, ref strFiltre, strIdFormule, true);
                    claAppGestionRoot.AddFiltreEgale(_oPlanning.dsModeAffichage.MODE_AFFICHAGE.ZONE_LAYER_3_CColumn, ref strFiltre, strIdFormule, true);
                    claAppGestionRoot.AddFiltreEgale(_oPlanning.dsModeAffichage.MODE_AFFICHAGE.ZONE_LAYER_4_CColumn, ref strFiltre, strIdFormule, true);
                    claAppGestionRoot.AddFiltreEgale(_oPlanning.dsModeAffichage.MODE_AFFICHAGE.ZONE_LAYER_5_CColumn, ref strFiltre, strIdFormule, true);

                    dsModeAffichage.MODE_AFFICHAGERow[] rows3 = (dsModeAffichage.MODE_AFFICHAGERow[])_oPlanning.dsModeAffichage.MODE_AFFICHAGE.Select(strFiltre, "");
                    if (rows3.Length > 0)
                    {
                        foreach (dsModeAffichage.MODE_AFFICHAGERow rowModeAffichage in rows3)
                        {
                            p_strMessage = p_strMessage + _oBag.Local.GetText(Asy.Id_Res, "_#1656", "- Mode d'affichage : %1 %/", rowModeAffichage.LIB_MODE_AFFICHAGE);
                        }
                        blnReponse = false;
                    }

                    // Parametrable lists keep their settings as serialized text, so a reference is
                    // found by searching that text. Deleted and detached rows are skipped because
                    // their current values can no longer be read.
                    foreach (dsListeParametrable.LISTE_PARAMETRABLERow row in _oPlanning.dsListeParametrable.LISTE_PARAMETRABLE.Rows)
                    {
                        if (row != null && row.RowState != DataRowState.Deleted && row.RowState != DataRowState.Detached)
                        {
                            if (row.SERIALIZE.Contains(strIdFormule))
                            {
                                p_strMessage = p_strMessage + _oBag.Local.GetText(Asy.Id_Res, "_#1657", "- Liste paramétrable : %1 %/", row.LIB_LISTE_PARAMETRABLE);
                                blnReponse = false;
                            }
                        }
                    }

                    break;
                // Technical constraint formulas are referenced from the expert constraint column
                // of RESSOURCE, matched on the numeric identifier.
                case eTypeMethodeCalcul.ContraintesTechniques:
                    strFiltre = string.Empty;
                    claAppGestionRoot.AddFiltreEgale(_oPlanning.dsRessource.RESSOURCE.ID_METHODE_CALCUL_EXPERT_CONTRAINTEColumn, ref strFiltre, this.Identifiant, false);
                    dsRessource.RESSOURCERow[] rows4 = (dsRessource.RESSOURCERow[])_oPlanning.dsRessource.RESSOURCE.Select(strFiltre, "");
                    if (rows4.Length > 0)
                    {
                        foreach (dsRessource.RESSOURCERow rowRessource in rows4)
                        {
                            p_strMessage = p_strMessage + _oBag.Local.GetText(Asy.Id_Res, "_#1658", "- Ressource : %1%/", rowRessource.LIB_RESSOURCE);
                        }
                        blnReponse = false;
                    }
                    break;

                // Quantity-need formulas are found by walking the loaded resource needs whose
                // formula identifier equals this one; needs that are null or not loaded are
                // ignored.
                case eTypeMethodeCalcul.QuantiteBesoin:
                    foreach (claAppGestionRessourceBesoin _oRessourceBesoin in _oPlanning.Collection_Ressources_Besoins.Values)
                    {
                        if (_oRessourceBesoin != null && _oRessourceBesoin.EstCharger)
                        {
                            if (Identifiant == _oRessourceBesoin.Identifiant_Formule)
                            {
                                // The resource label comes from Collection_Ressources, looked up
                                // by the need's resource code.
                                string strLibRessource = ((claAppGestionRessource)_oPlanning.Collection_Ressources[_oRessourceBesoin.Code_Ressource]).Libelle;
                                p_strMessage = p_strMessage + _oBag.Local.GetText(Asy.Id_Res, "_#1905", "- Ressource : %1 - %2%/", _oRessourceBesoin.Code_Ressource,strLibRessource);
                                blnReponse = false;
                            }
                        }
                    }
                    break;

                default:
                    break;
            }

            return blnReponse;
        }

        /// <summary>
        /// Unloads the object and removes it from the owning collection. It marks the row deleted
        /// only when the row had already been saved, then drops the row reference.
        /// </summary>
        private void f_Supprime_Methode_Calcul()
        {
            _blnCharger = false;
            _blnEdition = false;
            ClasseMaitre.Annuler_Enfant(this);
            if (!_blnNouveau)
            {
                // A new row was never added to the table, so only saved rows are marked deleted.
                _rowDetail.Delete();
            }
            _blnNouveau = false;
            _rowDetail = null;
        }

        /// <summary>
        /// Converts the name one character at a time, so the result has the same length as the
        /// input.
        /// </summary>
        private string f_ReplaceCaracteresSpeciaux(string p_strNom)
        {
            string strFinal = string.Empty;

            for (int qte = 0; qte <= p_strNom.Length - 1; qte++)
            {
                strFinal = strFinal + f_Converti_Caractere(p_strNom.Substring(qte, 1));
            }

            return strFinal;
        }

        /// <summary>
        /// Maps a one-character string to a safe replacement; callers always pass exactly one
        /// character.
        /// </summary>
        private string f_Converti_Caractere(string p_Char)
        {
            Int32 ValueChar = p_Char.ToCharArray()[0];


            // ASCII digits (48 to 57) and letters (65 to 90 and 97 to 122) fall through to the end
            // and are returned unchanged.
            if ((ValueChar < 48) || (ValueChar > 57))
            {
                if ((ValueChar < 65) || (ValueChar > 90))
                {
                    if ((ValueChar < 97) || (ValueChar > 122))
                    {
                        if ((ValueChar == 128) || (ValueChar == 135))
                        {
                            return "c";
                        }
                        else if ((ValueChar >= 131) && (ValueChar <= 134))
                        {
                            return "a";
                        }
                        else if ((ValueChar >= 136) && (ValueChar <= 138))
                        {
                            return "e";
                        }
                        else if ((ValueChar >= 139) && (ValueChar <= 141))
                        {
                            return "i";
                        }
                        else if ((ValueChar == 142) || (ValueChar == 143))
                        {
                            return "A";
                        }
                        else if (ValueChar == 144)
                        {
                            return "e";
                        }
                        else if ((ValueChar >= 147) && (ValueChar <= 149))
                        {
                            return "o";
                        }
                        else if ((ValueChar >= 150) && (ValueChar < 151))
                        {
                            return "u";
                        }
                        else if (ValueChar == 152)
                        {
                            return "y";
                        }
                        else if (ValueChar == 153)
                        {
                            return "O";
                        }
                        else if (ValueChar == 154)
                        {
                            return "U";
                        }
                        else
                        {
                            // Any other character, such as a space or punctuation, becomes an
                            // underscore.
                            return "_";
                        }
                    }
                }
            }

            return p_Char;
        }

        /// <summary>
        /// Rebuilds the list of fields the precompiled code reads. Each regex match is turned into
        /// one element, duplicates are skipped, and a match that raises an exception is dropped
        /// silently.
        /// </summary>
        private void f_Recherche_ElementsUtilises()
        {
            _ListElementsUtilise.Clear();

            // Matches Tache or TachePrecedente, then a dot and a property name, an optional
            // identifier in parentheses, and an optional second dot and method name, ignoring
            // case. For example, Tache.Entite(3).Zone_Configurable_5 gives Propriete Entite,
            // Identifiant 3 and Methode Zone_Configurable_5.
            Regex reg = new Regex(@"(?<Objet>Tache|TachePrecedente)\s*\.\s*(?<Propriete>[\w]*)\s*(?:\((?<Identifiant>[0-9\s]*)\))?(?:\s*\.\s*(?<Methode>[\w]*))?", RegexOptions.IgnoreCase | RegexOptions.Multiline);
            MatchCollection res = reg.Matches(Code_Precompiler);
            foreach (Match m in res)
            {
                try
                {
                    sElementSource objElement = new sElementSource();

                    // The property name is compared in lowercase, so Entite, ENTITE and entite all
                    // select the same case.
                    switch (m.Groups["Propriete"].Value.ToLower())
                    {
                        #region Sources
                        case "information_process":
                            objElement.eTypeSource = eTypeElementSource.Information_Process;
                            if (!string.IsNullOrWhiteSpace(m.Groups["Identifiant"].Value))
                            {
                                objElement.NumSource = Convert.ToInt32(m.Groups["Identifiant"].Value.Trim());
                                // "zone_configurable_" is 18 characters long, so Substring(18)
                                // leaves the zone number: Zone_Configurable_5 gives 5, and a
                                // remainder that does not parse gives -1.
                                if (m.Groups["Methode"].Value.ToLower().StartsWith("zone_configurable_"))
                                {
                                    if (!int.TryParse(m.Groups["Methode"].Value.Substring(18).Trim(), out objElement.Num_Zone_ZP))
                                    {
                                        objElement.Num_Zone_ZP = -1;
                                    }
                                }
                                else if (m.Groups["Methode"].Value.ToLower().StartsWith("zone_configurable"))
                                {
                                    // A bare zone_configurable without a number is recorded as
                                    // zone -1.
                                    objElement.Num_Zone_ZP = -1;
                                }
                                else
                                {
                                    objElement.Num_Zone_ZP = 0;
                                    // Named fields get zone number 0 and a zone name translated by
                                    // f_Traduits_Methode.
                                    objElement.Nom_Zone = f_Traduits_Methode(eTypeElementSource.Information_Process, m.Groups["Methode"].Value);
                                }
                            }
                            else
                            {
                                // A process reference without an identifier is skipped; continue
                                // moves on to the next match.
                                continue;
                            }
                            break;
                        case "entite":
                            objElement.eTypeSource = eTypeElementSource.Entite;
                            if (!string.IsNullOrWhiteSpace(m.Groups["Identifiant"].Value))
                            {
                                objElement.NumSource = Convert.ToInt32(m.Groups["Identifiant"].Value);
                                if (m.Groups["Methode"].Value.ToLower().StartsWith("zone_configurable_"))
                                {
                                    if (!int.TryParse(m.Groups["Methode"].Value.Substring(18).Trim(), out objElement.Num_Zone_ZP))
                                    {
                                        objElement.Num_Zone_ZP = -1;
                                    }
                                }
                                else
                                {
                                    objElement.Num_Zone_ZP = 0;
                                    objElement.Nom_Zone = f_Traduits_Methode(eTypeElementSource.Entite, m.Groups["Methode"].Value);
                                }
                            }
                            else
                            {
                                continue;
                            }
                            break;
                        case "ressource":
                            objElement.eTypeSource = eTypeElementSource.Ressource;
                            // Resource matches record only a configurable zone number; any other
                            // method leaves the element's default values.
                            if (m.Groups["Methode"].Value.ToLower().StartsWith("zone_configurable_"))
                            {
                                if (!int.TryParse(m.Groups["Methode"].Value.Substring(18).Trim(), out objElement.Num_Zone_ZP))
                                {
                                    objElement.Num_Zone_ZP = -1;
                                }
                            }
                            break;
                        case "code_element_technique":
                            objElement.eTypeSource = eTypeElementSource.Element_Technique;
                            // An empty identifier, or one with inner spaces such as "1 2", makes
                            // Convert.ToInt32 throw, and the catch below drops the match.
                            objElement.NumSource = Convert.ToInt32(m.Groups["Identifiant"].Value.Trim());
                            objElement.Num_Zone_ZP = 0;
                            objElement.Nom_Zone = "Code_Element_Technique";
                            break;
                        #endregion
                        #region Tache
                        default:
                            // Any other property is a task field. Tache.Zone_Configurable_4 gives
                            // zone 4, and Tache.Quantite_Hors_Gache gives zone 0 with the name
                            // Quantite_Operatoire_HG.
                            if (m.Groups["Propriete"].Value.ToLower().StartsWith("zone_configurable_"))
                            {
                                objElement.eTypeSource = eTypeElementSource.Tache;
                                if (!int.TryParse(m.Groups["Propriete"].Value.Substring(18).Trim(), out objElement.Num_Zone_ZP))
                                {
                                    objElement.Num_Zone_ZP = -1;
                                }
                            }
                            else
                            {
                                objElement.eTypeSource = eTypeElementSource.Tache;
                                objElement.Num_Zone_ZP = 0;
                                objElement.Nom_Zone = f_Traduits_Methode(eTypeElementSource.Tache, m.Groups["Propriete"].Value);
                            }
                            break;
                        #endregion
                    }

                    // Contains uses sElementSource equality, so a field read twice in the code
                    // appears only once.
                    if (!_ListElementsUtilise.Contains(objElement))
                    {
                        _ListElementsUtilise.Add(objElement);
                    }
                }
                catch
                {

                }
            }
        }

        /// <summary>
        /// The search is case-sensitive on the precompiled code; an empty code gives false.
        /// </summary>
        private void f_Recherche_Precedence()
        {
            _blnPrecedence = (this.Code_Precompiler.IndexOf("TachePrecedente") >= 0);
        }

        /// <summary>
        /// Starts from the method name with its first letter upper-cased by FirstLetterToUpper,
        /// then replaces a few names with their internal field names for the given source. For
        /// example, libelle_ressource on a task becomes Ressource.Libelle.
        /// </summary>
        private string f_Traduits_Methode(eTypeElementSource p_Source, string p_Methode)
        {
            string strNomZone = (p_Methode).FirstLetterToUpper();
            switch (p_Source)
            {
                case eTypeElementSource.Tache:
                    switch (p_Methode.ToLower())
                    {
                        case "code_operation":
                            strNomZone = "Code_Activite";
                            break;
                        case "code_unite_oeuvre_operatoire":
                            strNomZone = "Code_Unite_Oeuvre";
                            break;
                        case "libelle_ressource":
                            strNomZone = "Ressource.Libelle";
                            break;
                        case "quantite_hors_gache":
                            strNomZone = "Quantite_Operatoire_HG";
                            break;
                        case "quantite_gache_variable_comprise":
                            strNomZone = "Quantite_Operatoire_GVC";
                            break;
                    }
                    break;
                case eTypeElementSource.Information_Process:
                    switch (p_Methode.ToLower())
                    {
                        case "numero":
                            strNomZone = "Numero_Info_Process";
                            break;
                        case "tache":
                            strNomZone = "Id_Tache";
                            break;
                    }
                    break;
                case eTypeElementSource.Ressource:
                    switch (p_Methode.ToLower())
                    {
                        case "code":
                            strNomZone = "Code_Ressource";
                            break;
                        case "cadence_par_defaut":
                            strNomZone = "Cadence_Moyenne_Defaut";
                            break;
                        case "reglage_par_defaut":
                            strNomZone = "Reglage_Defaut";
                            break;
                    }
                    break;
                case eTypeElementSource.Element_Technique:
                    break;
            }

            return strNomZone;
        }

        /// <summary>
        /// Splits an activity-resource key on '-' and succeeds only when there are exactly two
        /// parts: "OP10-M3" gives OP10 and M3, while "OP-10-M3" returns false. Both outputs are
        /// reset to empty first, so they stay empty on failure.
        /// </summary>
        public static bool GetActiviteRessourceFromAffectation(string p_strAffectation, ref string p_strCodeActivite, ref string p_strCodeRessource)
        {
            p_strCodeActivite = string.Empty;
            p_strCodeRessource = string.Empty;

            if (string.IsNullOrEmpty(p_strAffectation) || string.IsNullOrWhiteSpace(p_strAffectation))
            {
                return false;
            }

            string[] strDecoupe = p_strAffectation.Split(new char[] { '-' });
            if (strDecoupe.Length == 2)
            {
                p_strCodeActivite = strDecoupe[0];
                p_strCodeRessource = strDecoupe[1];
            }
            else
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Inverse of the split above: it joins the two codes with a hyphen.
        /// </summary>
        public static string getAffectationFromActiviteRessource(string p_strCodeActivite, string p_strCodeRessource)
        {
            return p_strCodeActivite + "-" + p_strCodeRessource;
        }

        /// <summary>
        /// A display-mode key is just the mode ID written as text, such as "5".
        /// </summary>
        public static string getAffectationFromModeAffichage(int p_intIDModeAffichage)
        {
            return p_intIDModeAffichage.ToString();
        }

        /// <summary>
        /// Blank input returns false and leaves -1. When parsing fails, TryParse itself sets the
        /// output to 0.
        /// </summary>
        public static bool GetModeAffichageFromAffectation(string p_strAffectation, ref int p_intIDModeAffichage)
        {
            p_intIDModeAffichage = -1;

            if (string.IsNullOrEmpty(p_strAffectation) || string.IsNullOrWhiteSpace(p_strAffectation))
            {
                return false;
            }

            if (int.TryParse(p_strAffectation, out p_intIDModeAffichage))
            {
                return true;
            }

            return false;
        }

        #endregion

        #region Equals
        /// <summary>
        /// Two instances are equal only when both are loaded and have the same Identifiant. An
        /// unloaded instance equals nothing, not even itself, and collections that compare through
        /// IEquatable, such as List&lt;T&gt;.Contains, follow this rule.
        /// </summary>
        public bool Equals(claAppGestionMethodeCalcul other)
        {
            if (other != null && this.EstCharger && other.EstCharger)
            {
                if (this.Identifiant == other.Identifiant)
                {
                    return true;
                }
            }

            return false;
        }

        #endregion
    }
}
