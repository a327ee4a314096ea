/*
 * Holds one configuration: a numbered, labelled set of sources taken from an environment, the
 * mappings from source columns to destinations, and optional script methods run around data
 * reading. Linked sources are kept twice: `_lstSourceLiees` (serialized numbers, one flagged
 * principal) and `_colSources` (dictionary by number, not serialized). `Activer` rebuilds the
 * dictionary from the list against an environment, while `Lier_Source` and
 * `Supprimer_Liaison_Source` update both. `Lire_Donnees` runs the pre-read method, rereads each
 * source, then runs the post-read method, stopping at the first failure with its message in
 * `LastError`. An environment must be set, through the constructor, `setEnvironnement` or
 * `Activer`, before the reading and mapping checks run.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Serialization;
using CalreVo.Tools;
using AppConnect.Sources;
using AppConnect.Interfaces;
using ObvaLio;
using System.Windows;
using Calrevo.Controls;

namespace AppConnect.Classes
{
    /// <summary>
    /// Serialized under the XML type name "Configuration", so renaming the class does not change
    /// the stored element name.
    /// </summary>
    [XmlType("Configuration")]
    [VSScriptAttrAttribute(eVSScriptElement.estClasse, 0, true, false)]
    [VSScriptAttrAttribute(eVSScriptElement.estClasse, 1, true, true)]
    [VSScriptAttrAttribute(eVSScriptElement.estClasse, 2, true, true)]
    [VSScriptAttrAttribute(eVSScriptElement.estClasse, 3, true, true)]
    [VSScriptClassAttr("Configuration")]
    public class claConfiguration : IConfiguration
    {
        #region Variables

        /// <summary>
        /// Linked sources keyed by source number; exposed through `Items`, which is `XmlIgnore`, so
        /// after deserialization it is empty until `Activer` refills it from `_lstSourceLiees`.
        /// </summary>
        Dictionary<short, AppConnect.Sources.claSource> _colSources;

        /// <summary>
        /// Persisted list of linked source numbers; `Lier_Source` flags the first entry added as
        /// principal and every later one as not principal.
        /// </summary>
        List<claSourceLiee> _lstSourceLiees;

        /// <summary>
        /// Set to 1.0 by the default constructor.
        /// </summary>
        System.Version _version;

        // Numero de la configuration
        private short _shtNumero;

        // Libelle de la configuration
        private string _strLibelle;


        // Indicateur de type de configuration (info, relation, etc.)
        private eTypeConfiguration _Type;

        /// <summary>
        /// Null after the default constructor; `Lire_Donnees`, `Controle_Mappage` and
        /// `Verifie_Mappages` dereference it without a null check.
        /// </summary>
        private claEnvironnement _oEnvironnement;

        /// <summary>
        /// Script methods to run at given steps; null means no method for that step. Only the two
        /// reading methods are executed in this class.
        /// </summary>
        private claMethodeCalcul _MethodeAvantLectureDonnees;
        private claMethodeCalcul _MethodeApresLectureDonnees;
        private claMethodeCalcul _MethodeAvantTraitement;
        private claMethodeCalcul _MethodeGamme;
        private claMethodeCalcul _MethodeLiens;

        private Mappage _oMappage;
        /// <summary>
        /// Empty by default; the name constructors set it to the configuration label.
        /// </summary>
        private string _strSuffixeFichier;
        private bool _blnHorodate;

        private claOptionGamme _oGammes;
        private claOptionLien _oLiens;

        /// <summary>
        /// Written only when `Lire_Donnees` fails; it is not cleared on success, so it can hold the
        /// message of an earlier failure.
        /// </summary>
        private string _strLastError;

        /// <summary>
        /// Indique si la configuration est valide ou non.
        /// </summary>
        private bool _blnValide;
        /// <summary>
        /// All four flags start false except `_blnSuppressionSansErreur`, which the constructor
        /// sets to true.
        /// </summary>
        private bool _blnCreationSansErreur;
        private bool _blnCreationSansWarning;
        private bool _blnSuppressionSansErreur;
        private bool _blnSuppressionSansWarning;

        /// <summary>
        /// Indique la méthode d'annulation des données.
        /// </summary>
        private eMethode_Annulation _eMethodeAnnulation;
        #endregion

        #region Propriétés

        public bool CreationSansErreur
        {
            get { return _blnCreationSansErreur; }
            set { _blnCreationSansErreur = value; }
        }
        public bool CreationSansWarning
        {
            get { return _blnCreationSansWarning; }
            set { _blnCreationSansWarning = value; }
        }
        public bool SuppressionSansErreur
        {
            get { return _blnSuppressionSansErreur; }
            set { _blnSuppressionSansErreur = value; }
        }
        public bool SuppressionSansWarning
        {
            get { return _blnSuppressionSansWarning; }
            set { _blnSuppressionSansWarning = value; }
        }

        /// <summary>
        /// Read-only and excluded from XML, so the last error is never persisted.
        /// </summary>
        [XmlIgnore]
        public string LastError
        {
            get { return _strLastError; }
        }

        public string SuffixeFichier
        {
            get { return _strSuffixeFichier; }
            set { _strSuffixeFichier = value; }
        }

        public bool Horodate
        {
            get { return _blnHorodate; }
            set { _blnHorodate = value; }
        }

        public eTypeConfiguration Type
        {
            get { return _Type; }
            set { _Type = value; }
        }

        public claMethodeCalcul MethodeAvantLectureDonnees
        {
            get { return this._MethodeAvantLectureDonnees; }
            set { this._MethodeAvantLectureDonnees = value; }
        }
        public claMethodeCalcul MethodeApresLectureDonnees
        {
            get { return this._MethodeApresLectureDonnees; }
            set { this._MethodeApresLectureDonnees = value; }
        }
        public claMethodeCalcul MethodeAvantTraitement
        {
            get { return this._MethodeAvantTraitement; }
            set { this._MethodeAvantTraitement = value; }
        }
        public claMethodeCalcul MethodeGamme
        {
            get { return _MethodeGamme; }
            set { _MethodeGamme = value; }
        }
        public claMethodeCalcul MethodeLiens
        {
            get { return _MethodeLiens; }
            set { _MethodeLiens = value; }
        }

        [VSScriptAttrAttribute(eVSScriptElement.estPropriete, 0, true)]
        public short Numero
        {
            get { return _shtNumero; }
            set { _shtNumero = value; }
        }

        [VSScriptAttrAttribute(eVSScriptElement.estPropriete, 0, true)]
        public string Libelle
        {
            get { return _strLibelle; }
            set { _strLibelle = value; }
        }

        [VSScriptAttrAttribute(eVSScriptElement.estPropriete, 0, true)]
        public System.Version Version
        {
            get { return _version; }
            set { _version = value; }
        }

        /// <summary>
        /// Excluded from XML; the persisted view of the sources is `Liste_Sources_Liees`.
        /// </summary>
        [VSScriptAttrAttribute(eVSScriptElement.estPropriete, 0, true)]
        [XmlIgnore]
        public Dictionary<short, claSource> Items
        {
            get { return _colSources; }
            set { _colSources = value; }
        }

        [VSScriptAttrAttribute(eVSScriptElement.estPropriete, 0, true)]
        public AppConnect.Sources.Mappage Mappage
        {
            get { return _oMappage; }
            set { _oMappage = value; }
        }

        /// <summary>
        /// Returns null for an unknown index instead of throwing, unlike the dictionary indexer.
        /// </summary>
        [VSScriptAttrAttribute(eVSScriptElement.estPropriete, 0, true)]
        public claSource Sources(short index)
        {
            claSource oSource = null;


            if (_colSources.ContainsKey(index))
            {
                oSource = _colSources[index];
            }

            return oSource;
        }

        public List<AppConnect.Classes.claSourceLiee> Liste_Sources_Liees
        {
            get { return _lstSourceLiees; }
            set { _lstSourceLiees = value; }
        }

        public claOptionGamme Gammes
        {
            get { return _oGammes; }
            set { _oGammes = value; }
        }

        public claOptionLien Liens
        {
            get { return _oLiens; }
            set { _oLiens = value; }
        }

        /// <summary>
        /// Indique si la configuration est valide ou non.
        /// En vue de son utilisation
        /// </summary>
        public bool Valide
        {
            get { return _blnValide; }
            set { _blnValide = value; }
        }

        public eMethode_Annulation Methode_Annulation
        {
            get { return _eMethodeAnnulation; }
            set { _eMethodeAnnulation = value; }
        }

        #endregion

        #region Constructeurs

        /// <summary>
        /// `Numero` starts at -1, `Horodate` and `Valide` start true, and the cancellation method
        /// starts as `Non_Defini`, so `Test_Methode_Annulation` returns false until it is set.
        /// </summary>
        public claConfiguration()
        {
            _version = new Version(1, 0);
            _colSources = new Dictionary<short, AppConnect.Sources.claSource>();
            this._strLibelle = string.Empty;
            this._shtNumero = -1;
            _oEnvironnement = null;

            _lstSourceLiees = new List<AppConnect.Classes.claSourceLiee>();

            _oMappage = new Mappage();

            this._strSuffixeFichier = string.Empty;
            this._blnHorodate = true;
            this._oGammes = new claOptionGamme();
            this._oLiens = new claOptionLien();
            this._strLastError = string.Empty;
            this._blnValide = true;
            this._eMethodeAnnulation = eMethode_Annulation.Non_Defini;
            this._blnSuppressionSansErreur = true;
        }


        /// <summary>
        /// Uses the name as both the label and the file suffix.
        /// </summary>
        public claConfiguration(string p_Nom)
            : this()
        {
            _strLibelle = p_Nom;
            _strSuffixeFichier = _strLibelle;
        }

        /// <summary>
        /// Runs both earlier constructors first, then attaches the environment.
        /// </summary>
        public claConfiguration(claEnvironnement p_Env, string p_Nom)
            : this(p_Nom)
        {
            _oEnvironnement = p_Env;
        }

        #endregion

        #region Méthodes


        public override string ToString()
        {
            // Concatenates the number, a resource separator string and the label.
            return this.Numero.ToString() + cc.oj("", 60309) + this.Libelle;
        }

        /// <summary>
        /// Test si la méthode d'annulation passée en paramètre correspond à la méthode du projet.
        /// </summary>
        /// <param name="p_eMethode">eMethode_Annulation, methode d'annulation à comparer avec celle du projet</param>
        /// <returns>Booléen, Vrai si les méthodes concordent.</returns>
        public bool Test_Methode_Annulation(eMethode_Annulation p_eMethode)
        {
            // Both 0 and `Non_Defini` count as no method, so the result is false whatever is
            // asked.
            if (this.Methode_Annulation == 0 || this.Methode_Annulation == eMethode_Annulation.Non_Defini)
            {
                return false;
            }
            else
            {
                // Flag test: if the configuration holds A|B, asking for A gives (A|B)&A == A, so
                // true; asking for A|C gives A, which is not A|C, so false. Asking for 0 gives
                // true here.
                return (this.Methode_Annulation & p_eMethode) == p_eMethode;
            }
        }

        /// <summary>
        /// Controle la validité des mappages d'une source par rapport au paramétrage du DBSelect.
        /// </summary>
        /// <param name="p_shtNumSource">Numéro de la source concernée.</param>
        /// <returns>Booléen, faux si erreur de mappage.</returns>
        public bool Controle_Mappage(short p_shtNumSource)
        {
            claSource oSource = null;
            List<AppConnect.Sources.claMappageLien> lstNonUtilises = new List<AppConnect.Sources.claMappageLien>();
            bool blnErreur = false;

            // The source is looked up in the environment, not in this configuration's own
            // `_colSources`.
            oSource = this.getEnvironnement().Sources(p_shtNumSource);

            // A source number the environment does not know passes the check.
            if (oSource == null) return true;

            // Every mapping of the source gets its `Valide` flag refreshed; the loop does not stop
            // at the first bad column, so all failing mappings are marked.
            foreach (AppConnect.Sources.claMappageLien oMappage in this._oMappage.Mappages)
            {
                if (oMappage.Numero_Source == p_shtNumSource)
                {
                    if (oSource.Contient_Colonne(oMappage.Source))
                    {
                        oMappage.Valide = true;
                    }
                    else
                    {
                        oMappage.Valide = false;
                        blnErreur = true;
                    }
                }
            }

            return !blnErreur;
        }

        /// <summary>
        /// Exact, case-sensitive comparison on the relation name of each mapping.
        /// </summary>
        public bool Relation_Utilisee(string p_nomRelation)
        {
            foreach (AppConnect.Sources.claMappageLien oMappage in this._oMappage.Mappages)
            {
                if (oMappage.Relation == p_nomRelation)
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Only clears the relation name; the mappings themselves stay in the list.
        /// </summary>
        public void Supprime_Relation(string p_nomRelation)
        {
            foreach (AppConnect.Sources.claMappageLien oMappage in this._oMappage.Mappages)
            {
                if (oMappage.Relation == p_nomRelation)
                {
                    oMappage.Relation = string.Empty;
                }
            }
        }
        /// <summary>
        /// Changement de nom d'une Relation.
        /// </summary>
        /// <param name="p_strAncienNom">Ancien nom.</param>
        /// <param name="p_strNouveauNom">Nouveau nom.</param>
        /// <returns></returns>
        public bool Change_Nom_Relation(string p_strAncienNom, string p_strNouveauNom)
        {
            // Renames every matching mapping and returns true if at least one was changed.
            bool blnRenomme = false;
            foreach (AppConnect.Sources.claMappageLien oMappage in this._oMappage.Mappages)
            {
                if (oMappage.Relation == p_strAncienNom)
                {
                    oMappage.Relation = p_strNouveauNom;
                    blnRenomme = true;
                }
            }

            return blnRenomme;
        }

        /// <summary>
        /// Only the reference is stored; the `ref` lets the caller's variable be passed but it is
        /// not reassigned here.
        /// </summary>
        public void setEnvironnement(ref claEnvironnement p_Env)
        {
            this._oEnvironnement = p_Env;
        }

        public claEnvironnement getEnvironnement()
        {
            return this._oEnvironnement;
        }


        /// <summary>
        /// Unloads every linked source and resets its three formula-executed flags, so a later read
        /// treats their formulas as not yet run.
        /// </summary>
        public void Decharger_Donnees()
        {
            foreach (claSource oSource in this._colSources.Values)
            {
                oSource.Decharger_Donnees(false);
                oSource.Est_Formules_Avant_Executees = false;
                oSource.Est_Formules_Apres_Executees = false;
                oSource.Est_Formules_Calculees_Executees = false;
            }
        }

        public bool Lire_Donnees()
        {
            if (!claGlobalInfo.ModeBatch)
            {
                // Progress is shown at 0 before reading and at 100 after, only outside batch mode;
                // an early return skips the 100 update.
                this._oEnvironnement.Bag.Progression.ModifierProgression2(0, _oEnvironnement.Bag.Local.GetText(Asy.IdRes, cc.oj("", 61693), cc.oj("", 63235)));
            }
            //////////////////////////////////////////////////////////////////////////////////////
            // On vérifie si l'on doit exécuter une macro en pré-lecture
            if (this.MethodeAvantLectureDonnees != null)
            {
                bool blnRetour = false;
                // The method receives the environment, this configuration and a false flag. Its
                // return value, cast to bool, decides success, so it must return a bool.
                object[] aParams = { this.getEnvironnement(), this, blnRetour };
                blnRetour = (bool)this.getEnvironnement().Compilateur.ExecuteMethode(this.MethodeAvantLectureDonnees.ID, ref aParams);
                // On a une erreur lors de l'appel de la macro, donc on sort en erreur
                if (!blnRetour)
                {
                    _strLastError = _oEnvironnement.Bag.Local.GetText(Asy.IdRes, cc.oj("", 60720), cc.oj("", 63435), MethodeAvantLectureDonnees.Libelle);
                    return false;
                }
            }
            /////////////////////////////////////////////////////////////////////////////////////

            foreach (claSource oSource in this._colSources.Values)
            {
                // Sources are reread in dictionary enumeration order; the first failure stops the
                // loop and names that source in `LastError`, leaving later sources unread.
                if (!oSource.Relire_Donnee(false))
                {
                    this._strLastError = _oEnvironnement.Bag.Local.GetText(Asy.IdRes, cc.oj("", 61588), cc.oj("", 61038), oSource.Libelle);
                    return false;
                }
            }


            /////////////////////////////////////////////////////////////////////////////////////
            // On vérifie si l'on doit exécuter une macro en post-lecture
            if (this.MethodeApresLectureDonnees != null)
            {
                bool blnRetour = false;
                object[] aParams = { this.getEnvironnement(), this, blnRetour };
                // Same contract as the pre-read call; a false return aborts after all sources have
                // already been reread.
                blnRetour = (bool)this.getEnvironnement().Compilateur.ExecuteMethode(this.MethodeApresLectureDonnees.ID, ref aParams);
                // On a une erreur lors de l'appel de la macro, donc on sort en erreur
                if (!blnRetour)
                {
                    _strLastError = _oEnvironnement.Bag.Local.GetText(Asy.IdRes, cc.oj("", 60720), cc.oj("", 63435), MethodeApresLectureDonnees.Libelle);
                    return false;
                }
            }
            /////////////////////////////////////////////////////////////////////////////////////
            if (!claGlobalInfo.ModeBatch)
            {
                this._oEnvironnement.Bag.Progression.ModifierProgression2(100, _oEnvironnement.Bag.Local.GetText(Asy.IdRes, cc.oj("", 61693), cc.oj("", 63235)));
            }

            return true;
        }

        public bool Lancer_Traitement()
        {
            return true;
        }

        /// <summary>
        /// Replaces the environment and rebuilds `_colSources` from the linked list, keyed by the
        /// `Numero` of the source the environment returns; a repeated key makes `Dictionary.Add`
        /// throw.
        /// </summary>
        public void Activer(claEnvironnement p_Env)
        {
            this._oEnvironnement = p_Env;

            this._colSources.Clear();

            foreach (AppConnect.Classes.claSourceLiee oSLiee in this._lstSourceLiees)
            {
                this._colSources.Add(p_Env.Sources(oSLiee.Numero).Numero, p_Env.Sources(oSLiee.Numero));
            }
        }

        public bool Charger(string p_strConfig)
        {
            return true;
        }

        #region Gestion des sources
        /// <summary>
        /// Adds a source to both collections and returns true in every path, including when the
        /// number is already linked, in which case nothing changes.
        /// </summary>
        public bool Lier_Source(AppConnect.Sources.ISource p_Source)
        {
            if (p_Source.Numero <= 0)
            {
                // A number of 0 or below is replaced on the caller's source object by the next
                // free number, e.g. sources 2 and 5 linked gives 6.
                p_Source.Numero = this.getMextSourceNumber();
            }

            if (_colSources.ContainsKey(p_Source.Numero))
            {
                return true;
            }

            // The cast requires the concrete `claSource` type and throws `InvalidCastException`
            // for any other `ISource` implementation.
            _colSources.Add(p_Source.Numero, (AppConnect.Sources.claSource)p_Source);

            // The first source linked becomes the principal one.
            if (this._lstSourceLiees.Count == 0)
                this._lstSourceLiees.Add(new claSourceLiee(p_Source.Numero, true));
            else
                this._lstSourceLiees.Add(new claSourceLiee(p_Source.Numero, false));

            return true;
        }

        /// <summary>
        /// Unlinks a source from both collections; returns false for numbers of 0 or below or
        /// numbers not in the linked list.
        /// </summary>
        public bool Supprimer_Liaison_Source(short p_shtNumero)
        {
            claSourceLiee oSrcLiee = null;

            if (p_shtNumero <= 0) return false;

            oSrcLiee = this._lstSourceLiees.Find(x => x.Numero == p_shtNumero);

            if (oSrcLiee != null)
            {
                // Removing a missing key from the dictionary is a no-op, so the two collections
                // can be out of step without an exception here.
                this._colSources.Remove(p_shtNumero);
                this._lstSourceLiees.Remove(oSrcLiee);
                return true;
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// When nothing matches, a new default `claSourceLiee` is returned rather than null, so
        /// callers cannot detect "not found" by a null check.
        /// </summary>
        public claSourceLiee getSourceLiee(short p_shtNumero)
        {
            foreach (claSourceLiee oSourceLiee in this.Liste_Sources_Liees)
            {
                if (oSourceLiee.Numero == p_shtNumero)
                {
                    return oSourceLiee;
                }
            }

            return new claSourceLiee();
        }

        /// <summary>
        /// Returns the first entry flagged principal, or a new default `claSourceLiee` if none is.
        /// </summary>
        public claSourceLiee getSourceLieePrincipale()
        {
            foreach (claSourceLiee oSourceLiee in this.Liste_Sources_Liees)
            {
                if (oSourceLiee.Principale)
                {
                    return oSourceLiee;
                }
            }

            return new claSourceLiee();
        }

        /// <summary>
        /// Highest linked number plus one: no sources gives 1, and sources 3 and 7 give 8. In the
        /// default unchecked context a maximum of 32767 wraps to -32768.
        /// </summary>
        public short getMextSourceNumber()
        {
            short shtMax = 0;

            foreach (AppConnect.Sources.claSource oSource in this._colSources.Values)
            {
                shtMax = (short)Math.Max(oSource.Numero, shtMax);
            }

            return ((short)(shtMax + 1));
        }


        public bool Supprimer_Source(int p_numSource)
        {

            return true;
        }

        public bool Modifier_Source(int p_numSource)
        {
            return true;
        }

        #endregion
        #region Gestion sources principales

        /// <summary>
        /// -1 is ignored. Otherwise the matching entries become principal and every other entry is
        /// cleared, so an unknown number leaves no principal source.
        /// </summary>
        public void Change_Source_Principale(short p_shtNumero)
        {
            if (p_shtNumero == -1) return;

            foreach (AppConnect.Classes.claSourceLiee oSourceLiee in this._lstSourceLiees)
            {
                if (oSourceLiee.Numero == p_shtNumero)
                {
                    oSourceLiee.Principale = true;
                }
                else
                {
                    oSourceLiee.Principale = false;
                }
            }
        }

        #endregion

        /// <summary>
        /// Removes each mapping whose destination the linked planning dictionary does not find,
        /// logging each one, and returns true when at least one was removed.
        /// </summary>
        public bool Verifie_Mappages()
        {
            System.Collections.Generic.List<claMappageLien> lstSupp = new System.Collections.Generic.List<claMappageLien>();
            claEnvironnement oEnv = this.getEnvironnement();
            bool blnOk = false;
            foreach (claMappageLien oLien in this.Mappage.Mappages)
            {
                if (!oEnv.PlanningLier.Dictionnaire.Find(oLien.Destination))
                {
                    lstSupp.Add(oLien);
                    blnOk = true;
                    oEnv.Application.AjouterJournalApplication(cc.oj("", 61742) + oLien.ToString(), false);
                }
            }

            // Removal happens after the scan because changing the collection while it is being
            // enumerated would break the `foreach`.
            foreach (claMappageLien oTest in lstSupp)
            {
                this.Mappage.Mappages.Remove(oTest);
            }

            return blnOk;
        }

        #region Méthodes internes


        private void f_Supprime_Source(int p_intNumSource)
        {

        }

        private void f_Deplace_Source(int p_intNumOrg, int p_intNumDest)
        {
        }

        #endregion

        #endregion
    }
}
