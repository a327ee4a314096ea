/*
 * Holds the configuration of a linked planning database, identified by a server name and a numeric
 * ID. The configuration is kept twice: as XML-serialisable lists and as dictionaries keyed by item
 * number or resource code. Lire_Configuration opens the planning through ClaAppPlanning, runs the
 * private loaders that fill each list and its dictionary together, reads general settings from the
 * planning registry, then closes it. After XML deserialisation only the lists are filled, so
 * Activer must be called to rebuild the dictionaries and activate the data dictionary. The link
 * methods open the planning on demand, make sure its data connection is open, then delegate to
 * ClaAppPlanning; _blnControlConnectionOpen records when this class opened that connection.
 */
using System;
using System.Collections.Generic;
using System.Data.Entity.ModelConfiguration.Configuration;
using System.Linq;
using System.Xml.Serialization;
using ObvaLio;
using ObvaLio.AppLayer;
using CalreVo.Tools;
using static System.Collections.Specialized.BitVector32;

namespace AppConnect.Classes
{
    /// <summary>
    /// Gère les infos d'un planning liée
    /// </summary>
    [XmlType("Planning_Lier")]
    public class claPlanningLier
    {
        #region Constructeurs
        /// <summary>
        /// Constructeur
        /// </summary>
        public claPlanningLier()
        {
            // Every collection starts empty so the getters never return null before loading. Each
            // dictionary mirrors the list of the same kind: entries are keyed by their Numero, or
            // by Code for resources.
            _colEntites = new Dictionary<short, sctEntite>();
            _colDonneeRef = new Dictionary<short, sctDonneeReference>();
            _colIP = new Dictionary<short, sctInformationProcess>();
            _colMarqueur = new Dictionary<short, sctMarqueur>();
            _colTECH = new Dictionary<short, sctElementTechnique>();
            _colRessource = new Dictionary<string, sctRessource>();
            _lstEntites = new List<sctEntite>();
            _lstDonneesRef = new List<sctDonneeReference>();
            _lstIP = new List<sctInformationProcess>();
            _lstMarqueurs = new List<sctMarqueur>();
            _lstTech = new List<sctElementTechnique>();
            _lstRessource = new List<sctRessource>();
            _ConfigTache = new sctTache();

            // No planning is open until Ouverture_Planning runs. _oBag stays null when only this
            // parameterless constructor is used, as happens during XML deserialisation, until
            // Activer supplies one.
            _oPlanning = null;
            _oBag = null;
            _typePlanning = eTypePlanning.Industrie;
            // This unbound dictionary is replaced by a bag-bound one in the parameterized
            // constructor, in RelireConfiguration and in Controle_Liaison.
            _DictionnaireDP = new claDictionnaireDonneesDP();
            _VersionPlanning = new Version();
            // False makes the next Lire_Configuration call open the database and run the loaders.
            _blnConfigurationChargee = false;
            _strRepertoire_Destination = string.Empty;
        }

        /// <summary>
        /// Constructeur
        /// </summary>
        /// <param name="p_Bag"></param>
        /// <param name="p_strServeur"></param>
        /// <param name="p_IDPlanning"></param>
        public claPlanningLier(claBag p_Bag, string p_strServeur, int p_IDPlanning)
            : this()  
        {
            // this() has already run, so all collections exist before the bag, ID and server are
            // stored.
            _oBag = p_Bag;
            _IDPlanningLie = p_IDPlanning;
            _strServeur = p_strServeur;
            // The data dictionary is rebuilt with the bag and a back-reference to this instance,
            // so it can reach the planning's settings.
            _DictionnaireDP = new claDictionnaireDonneesDP(p_Bag, this);
        }

        /// <summary>
        /// destructeur
        /// </summary>
        ~claPlanningLier()
        {
            // The finalizer closes any planning object and then closes the data connection, but
            // only if this class opened it.
            Fermeture_Planning();
            //tout doit être fermé à ce niveau
            if (_blnControlConnectionOpen)
            {
                f_Controle_Connexion_Planning_Fermee();
            }
        }
        #endregion

        #region Variables
        /// <summary>
        /// _IDPlanningLie names the database to open; zero or below means no planning is linked, as
        /// EstLier and ToString check.
        /// </summary>
        int _IDPlanningLie;
        string _strServeur;
        eTypePlanning _typePlanning;
        ClaAppPlanning _oPlanning;
        claBag _oBag;
        /// <summary>
        /// Set to true by Lire_Configuration and Activer. Reset only by RelireConfiguration, which
        /// is what forces a reload from the database.
        /// </summary>
        bool _blnConfigurationChargee;
        /// <summary>
        /// The three times are stored as TimeSpan and exposed to serialisation as minute counts
        /// through the Minutes_ properties.
        /// </summary>
        TimeSpan _heureDebutAuPlutTot;
        TimeSpan _heureFinAuplusTard;
        TimeSpan _heureDebutAuPlutTotReception;
        bool _blnMethodeSaisieDefaut;
        int _intMethodeSaisieDefaut;


        /// <summary>
        /// The dictionaries are excluded from XML. They are rebuilt from the lists below by
        /// Activer, or filled by the loaders alongside the lists.
        /// </summary>
        Dictionary<short, sctEntite> _colEntites;
        Dictionary<short, sctDonneeReference> _colDonneeRef;
        Dictionary<short, sctInformationProcess> _colIP;
        Dictionary<short, sctMarqueur> _colMarqueur;
        Dictionary<short, sctElementTechnique> _colTECH;
        Dictionary<string, sctRessource> _colRessource;
        sctTache _ConfigTache;

        List<sctEntite> _lstEntites;
        List<sctDonneeReference> _lstDonneesRef;
        List<sctInformationProcess> _lstIP;
        List<sctMarqueur> _lstMarqueurs;
        List<sctElementTechnique> _lstTech;
        List<sctRessource> _lstRessource;
        claDictionnaireDonneesDP _DictionnaireDP;
        Version _VersionPlanning;

        string _strRepertoire_Destination;
        /// <summary>
        /// True only while a data connection opened by f_Controle_Connexion_Planning_Ouverte is
        /// still open; this keeps a connection opened elsewhere from being closed here.
        /// </summary>
        bool _blnControlConnectionOpen;
        #endregion

        #region Proprietés
        /// <summary>
        /// Retourne le code de retour lors de l'ouverture du planning.
        /// La valeur -1 est retournée si aucun planning n'est ouvert
        /// </summary>
        public int Code_Erreur_Retour_Ouverture
        {
            get
            {
                // Returns -1 when Ouverture_Planning has never run; otherwise returns the code
                // from the last opening attempt, even after the planning is closed.
                if (_oPlanning != null)
                {
                    return _oPlanning.CodeRetourOuverture;
                }
                return -1;
            }
        }

        /// <summary>
        /// ID du planning liée
        /// </summary>
        [XmlElement("Identifiant")]
        public int IDPlanning
        {
            get { return _IDPlanningLie; }
            set { _IDPlanningLie = value; }
        }

        /// <summary>
        /// Serveur du planning lié
        /// </summary>
        public string Serveur
        {
            get { return _strServeur; }
            set { _strServeur = value; }
        }

        /// <summary>
        /// Type du planning lié
        /// </summary>
        public eTypePlanning Type_Planning
        {
            get { return _typePlanning; }
            set { _typePlanning = value; }
        }

        /// <summary>
        /// Configuration des tâche
        /// </summary>
        public sctTache Configuration_Taches
        {
            get { return _ConfigTache; }
            set { _ConfigTache = value; }
        }

        /// <summary>
        /// Collection des entites
        /// </summary>
        [XmlIgnore()]
        public Dictionary<short, sctEntite> ColEntites
        {
            // Returns the live dictionary, not a copy; it is empty after deserialisation until
            // Activer runs.
            get { return _colEntites; }
        }

        /// <summary>
        /// Collection des donnees de reference
        /// </summary>
        [XmlIgnore()]
        public Dictionary<short, sctDonneeReference> ColDonnees_Reference
        {
            get { return _colDonneeRef; }
        }

        /// <summary>
        /// Collection des Informations process
        /// </summary>
        [XmlIgnore()]
        public Dictionary<short, sctInformationProcess> ColInformation_Process
        {
            get { return _colIP; }
        }

        /// <summary>
        /// Collection des Marqueurs
        /// </summary>
        [XmlIgnore()]
        public Dictionary<short, sctMarqueur> ColMarqueurs
        {
            get { return _colMarqueur; }
        }

        /// <summary>
        /// Collection des elements techniques
        /// </summary>
        [XmlIgnore()]
        public Dictionary<short, sctElementTechnique> ColElements_Techniques
        {
            get { return _colTECH; }
        }

        /// <summary>
        /// Collection des ressources
        /// </summary>
        [XmlIgnore()]
        public Dictionary<string, sctRessource> ColRessources
        {
            get { return _colRessource; }
        }

        /// <summary>
        /// Liste des entites liées
        /// </summary>
        [XmlArray("Entites"), XmlArrayItem("Entite")]
        public List<sctEntite> Entites
        {
            // Assigning a new list does not update ColEntites; the dictionary is only
            // resynchronised by Activer. The same holds for the other list setters below.
            get { return _lstEntites; }
            set { _lstEntites = value; }
        }

        /// <summary>
        /// Liste des données de reference liées
        /// </summary>
        [XmlArray("Donnees_References"), XmlArrayItem("Donnee_Reference")]
        public List<sctDonneeReference> DonneesRef
        {
            get { return _lstDonneesRef; }
            set { _lstDonneesRef = value; }
        }

        /// <summary>
        /// Liste des Information process
        /// </summary>
        [XmlArray("Informations_Process"), XmlArrayItem("Information_Process")]
        public List<sctInformationProcess> IP
        {
            get { return _lstIP; }
            set { _lstIP = value; }
        }

        /// <summary>
        /// Liste des marqueurs
        /// </summary>
        [XmlArray("Marqueurs"), XmlArrayItem("Marqueur")]
        public List<sctMarqueur> Marqueurs
        {
            get { return _lstMarqueurs; }
            set { _lstMarqueurs = value; }
        }

        /// <summary>
        /// Liste des Elements Techniques
        /// </summary>
        [XmlArray("Elements_Techniques"), XmlArrayItem("Element_Technique")]
        public List<sctElementTechnique> Tech
        {
            get { return _lstTech; }
            set { _lstTech = value; }
        }

        /// <summary>
        /// Liste des ressources
        /// </summary>
        [XmlArray("Ressources"), XmlArrayItem("Ressource")]
        public List<sctRessource> Ressource
        {
            get { return _lstRessource; }
            set { _lstRessource = value; }
        }

        /// <summary>
        /// Contient les donnees pour le mapping
        /// </summary>
        public claDictionnaireDonneesDP Dictionnaire
        {
            get { return _DictionnaireDP; }
            set { _DictionnaireDP = value; }
        }

        /// <summary>
        /// Contient la version du planning
        /// </summary>
        [XmlIgnore()]
        public Version Version_Planning
        {
            get
            {
                // Not serialised; the value travels through the Planning_Version string instead.
                return _VersionPlanning;
            }
        }

        /// <summary>
        /// retourne ou stocke la version du planning
        /// </summary>
        public string Planning_Version
        {
            get
            {
                // A Version built with no arguments prints as "0.0", so an unloaded planning
                // serialises that value.
                return _VersionPlanning.ToString();
            }
            set
            {
                try
                {
                    // Version.Parse needs at least major.minor: "5.2.1" gives 5.2.1. A null, empty
                    // or single-number string throws and falls back to 0.0 in the catch.
                    _VersionPlanning = Version.Parse(value);
                }
                catch (Exception ex)
                {
                    _VersionPlanning = new Version();
                }
            }
        }

        /// <summary>
        /// stocke le repertoire de destination
        /// </summary>
        public string Repertoire_Destination
        {
            get
            {
                return _strRepertoire_Destination;
            }
            set
            {
                _strRepertoire_Destination = value;
            }
        }

        /// <summary>
        /// retourne ou stocke l'heure de début au plus tot, utilisé par défaut
        /// </summary>
        [XmlIgnore()]
        public TimeSpan HeureDebutAuPlusTot
        {
            get
            {
                return _heureDebutAuPlutTot;
            }
            set
            {
                _heureDebutAuPlutTot = value;
            }
        }

        /// <summary>
        /// retourne ou stocke le nombre de minutes de décallage
        /// </summary>
        public double Minutes_HeureDebutAuPlusTot
        {
            get
            {
                // The minute count is total minutes from midnight-style offsets: 07:30 gives 450.
                return HeureDebutAuPlusTot.TotalMinutes;
            }
            set
            {
                // TimeSpan.FromMinutes(450) restores 07:30:00; fractional values keep their
                // seconds.
                _heureDebutAuPlutTot = TimeSpan.FromMinutes(value);
            }
        }

        /// <summary>
        /// retourne ou stocke l'heure de fin au plus tard, utilisé par défaut
        /// </summary>
        [XmlIgnore()]
        public TimeSpan HeureFinAuPlusTard
        {
            get
            {
                return _heureFinAuplusTard;
            }
            set
            {
                _heureFinAuplusTard = value;
            }
        }

        /// <summary>
        /// retourne ou stocke le nombre de minutes de décallage
        /// </summary>
        public double Minutes_HeureFinAuPlusTard
        {
            get
            {
                return _heureFinAuplusTard.TotalMinutes;
            }
            set
            {
                _heureFinAuplusTard = TimeSpan.FromMinutes(value);
            }
        }

        /// <summary>
        /// retourne ou stocke l'heure de début au plus tot pour les receptions, utilisé par défaut
        /// </summary>
        public TimeSpan HeureDebutAuPlusTotReception
        {
            get
            {
                return _heureDebutAuPlutTotReception;
            }
            set
            {
                _heureDebutAuPlutTotReception = value;
            }
        }

        /// <summary>
        /// retourne ou stocke le nombre de minutes de décallage pour les receptions
        /// </summary>
        public double Minutes_HeureDebutAuPlusTotReception
        {
            get
            {
                return _heureDebutAuPlutTotReception.TotalMinutes;
            }
            set
            {
                _heureDebutAuPlutTotReception = TimeSpan.FromMinutes(value);
            }
        }

        /// <summary>
        /// retourne ou stocke la méthode de saisie par défaut activée
        /// </summary>
        public bool MethodeSaisieDefautActive
        {
            get
            {
                return _blnMethodeSaisieDefaut;
            }
            set
            {
                _blnMethodeSaisieDefaut = value;
            }
        }

        /// <summary>
        /// retourne ou stocke la methode de saisie par déaut
        /// </summary>
        public int MethodeSaisieDefaut
        {
            get
            {
                return _intMethodeSaisieDefaut;
            }
            set
            {
                _intMethodeSaisieDefaut = value;
            }
        }
        #endregion

        #region Fonctions
        /// <summary>
        /// Affichage du planning associé
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            // With server "SRV.FR" and ID 12 this returns "SRV.FR/12"; an ID of zero or below
            // shows the missing-planning text instead.
            if (_IDPlanningLie > 0)
            {
                return _strServeur + @"/" + _IDPlanningLie.ToString();
            }
            return @"Planning manquant";
        }

        /// <summary>
        /// renvoie le libelle de l'entite passée en paramètre
        /// </summary>
        /// <param name="numero"></param>
        /// <returns></returns>
        public string getLibelleEntite(short numero)
        {
            string strResult = string.Empty;
            // The search uses the list, not the dictionary, so it works straight after
            // deserialisation before Activer. It returns the first match, or an empty string when
            // nothing matches.
            sctEntite entite = this._lstEntites.Find(s => s.Numero == numero);
            if (entite != null)
            {
                strResult = entite.Libelle;
            }
            return strResult;
        }

        /// <summary>
        /// Renvoie le libellé de l'IP passé en paramètre
        /// </summary>
        /// <param name="numero"></param>
        /// <returns></returns>
        public string getLibelleIP(short numero)
        {
            string strResult = string.Empty;
            // Same list-based lookup as getLibelleEntite, over the process information items.
            sctInformationProcess ip = this._lstIP.Find(s => s.Numero == numero);
            if (ip != null)
            {
                strResult = ip.Libelle;
            }
            return strResult;
        }

        /// <summary>
        /// Renvoie le libellé de la donnee de reference passé en paramètre
        /// </summary>
        /// <param name="numero"></param>
        /// <returns></returns>
        public string getLibelleDREF(short numero)
        {
            string strResult = string.Empty;
            // Same list-based lookup, over the reference data items.
            sctDonneeReference dref = this._lstDonneesRef.Find(s => s.Numero == numero);
            if (dref != null)
            {
                strResult = dref.Libelle;
            }
            return strResult;
        }

        /// <summary>
        /// Dit si on est bien lié
        /// </summary>
        /// <returns></returns>
        public bool EstLier()
        {
            // Checks only the stored server and ID, with no database access; Est_Lier instead asks
            // the planning database itself.
            return !string.IsNullOrWhiteSpace(_strServeur) && _IDPlanningLie > 0;
        }

        /// <summary>
        /// Reports only whether the planning at the stored server and ID can be opened; on success
        /// the planning is left open.
        /// </summary>
        public bool Tester(string p_strUser, string p_strPassowrd)
        {
            return this.Ouverture_Planning(_IDPlanningLie);
        }

        /// <summary>
        /// Nécessiare pour resous le problème de serialization au niveau du dictionnaire
        /// Renseigne le dictionnaire et charge les listes
        /// </summary>
        public void Activer(claBagDPC p_Bag)
        {
            //renseigne le Bag
            _oBag = p_Bag;
            
            //reset les variables
            _colEntites = new Dictionary<short, sctEntite>();
            // Fresh dictionaries make repeated calls rebuild rather than append. Duplicate numbers
            // or codes in a list make Add throw ArgumentException, which stops the rebuild midway.
            _colDonneeRef = new Dictionary<short, sctDonneeReference>();
            _colIP = new Dictionary<short, sctInformationProcess>();
            _colRessource = new Dictionary<string, sctRessource>();
            _colMarqueur = new Dictionary<short, sctMarqueur>();
            _colTECH = new Dictionary<short, sctElementTechnique>();

            //charge les entites
            foreach (sctEntite enti in _lstEntites)
            {
                _colEntites.Add(enti.Numero, enti);
            }

            //charges les donnees ref
            foreach (sctDonneeReference dref in _lstDonneesRef)
            {
                _colDonneeRef.Add(dref.Numero, dref);
            }

            //charges les IP
            foreach (sctInformationProcess ip in _lstIP)
            {
                _colIP.Add(ip.Numero, ip);
            }

            //charges les marqueurs
            foreach (sctMarqueur mqr in _lstMarqueurs)
            {
                _colMarqueur.Add(mqr.Numero, mqr);
            }

            //charges les elements techniques
            foreach (sctElementTechnique tec in _lstTech)
            {
                _colTECH.Add(tec.Numero, tec);
            }

            //charges les ressources
            foreach (sctRessource res in _lstRessource)
            {
                // Keys are stored with the code as it appears in the list; Tester_IP_Ressource
                // looks keys up in upper case.
                _colRessource.Add(res.Code, res);
            }
            
            // Marks the configuration as loaded so a later Lire_Configuration does not reopen the
            // database and overwrite the deserialised lists.
            _blnConfigurationChargee = true;

            //charge le dictionnaire de donnes propre à ce planning
            this._DictionnaireDP.Activer();
        }

        /// <summary>
        /// Scans only the first group of the data dictionary for an exact label match. Returns null
        /// when there are no groups or no field carries that label.
        /// </summary>
        public Donnees_Dictionnaire Find_Ressource()
        {
            if (this.Dictionnaire.Groupes.Count > 0)
            {
                foreach (Donnees_Dictionnaire m in this.Dictionnaire.Groupes[0].Liste_Donnees)
                {
                    if (m.Libelle_Champs == "Code Ressource")
                    {
                        return m;
                    }
                }
            }

            return null;
        }

        /// <summary>
        /// Same scan as Find_Ressource, for the field labelled IDErp.
        /// </summary>
        public Donnees_Dictionnaire Find_IDErp()
        {
            if (this.Dictionnaire.Groupes.Count > 0)
            {
                foreach (Donnees_Dictionnaire m in this.Dictionnaire.Groupes[0].Liste_Donnees)
                {
                    if (m.Libelle_Champs == "IDErp")
                    {
                        return m;
                    }
                }
            }

            return null;
        }

        /// <summary>
        /// Same scan as Find_Ressource, for the variable scrap field.
        /// </summary>
        public Donnees_Dictionnaire Find_GV()
        {
            if (this.Dictionnaire.Groupes.Count > 0)
            {
                foreach (Donnees_Dictionnaire m in this.Dictionnaire.Groupes[0].Liste_Donnees)
                {
                    if (m.Libelle_Champs == "Gachette Variable")
                    {
                        return m;
                    }
                }
            }

            return null;
        }

        /// <summary>
        /// Same scan as Find_Ressource, for the operation field.
        /// </summary>
        public Donnees_Dictionnaire Find_Operation()
        {
            if (this.Dictionnaire.Groupes.Count > 0)
            {
                foreach (Donnees_Dictionnaire m in this.Dictionnaire.Groupes[0].Liste_Donnees)
                {
                    if (m.Libelle_Champs == "Operation")
                    {
                        return m;
                    }
                }
            }

            return null;
        }

        /// <summary>
        /// Relit la configuration du planning
        /// </summary>
        /// <returns></returns>
        public bool RelireConfiguration()
        {
            // Clearing the flag is what makes Lire_Configuration reopen the database below instead
            // of returning at once.
            _blnConfigurationChargee = false;

            //reset les variables
            _colEntites = new Dictionary<short, sctEntite>();
            _colDonneeRef = new Dictionary<short, sctDonneeReference>();
            _colIP = new Dictionary<short, sctInformationProcess>();
            // These three are emptied in place rather than replaced, so any caller holding them
            // through the Col properties sees them emptied too.
            _colMarqueur.Clear();
            _colTECH.Clear();
            _colRessource.Clear();

            // The task configuration is replaced so items active in the previous read do not
            // survive the reload.
            _ConfigTache = new sctTache();

            _lstDonneesRef.Clear();
            _lstEntites.Clear();
            _lstIP.Clear();
            _lstMarqueurs.Clear();
            _lstTech.Clear();
            _lstRessource.Clear();

            // A new bag-bound dictionary discards the mappings tied to the previous configuration.
            _DictionnaireDP = new claDictionnaireDonneesDP(this._oBag, this);

            // If the planning cannot be opened, this returns false with every collection left
            // empty. On success the dictionary is loaded for the version that
            // f_Chargement_Infos_Generales just read.
            if (!Lire_Configuration())
            {
                return false;
            }

            //charge le dictionnaire
            _DictionnaireDP.Charger_Dictionnaire(_VersionPlanning);

            return true;
        }

        /// <summary>
        /// Loads only once per flag reset. When the configuration is already loaded, it returns
        /// true without touching the database.
        /// </summary>
        public bool Lire_Configuration()
        {
            if (_blnConfigurationChargee == false)
            {
                if (!Ouverture_Planning(_IDPlanningLie))
                {
                    return false;
                }

                // Every loader reads from the open _oPlanning, so closing must come after them.
                // f_Chargement_Infos_Generales sets _VersionPlanning, which callers pass to
                // Charger_Dictionnaire afterwards.
                f_Chargement_Entites();
                f_Chargement_DREF();
                f_Chargement_IP();
                f_Chargement_Marqueurs();
                f_Chargement_TECH();
                f_Chargement_ZCTache();
                f_Chargement_Ressource_IP();
                f_Chargement_Infos_Generales();

                //ferme le planning
                Fermeture_Planning();

                // Progress reporting only exists outside batch mode; _oBag must be non-null here,
                // as with the bag-based constructors.
                if (!claGlobalInfo.ModeBatch)
                {
                    this._oBag.Progression.Stop();
                }
                // If a loader throws, this line is skipped and the flag stays false, so the next
                // call retries from a partly filled state.
                _blnConfigurationChargee = true;
            }

            return true;
        }
        /// <summary>
        /// Opens the planning, reads only the general settings (version, import folder, default
        /// times, default entry method), then closes it; the collections are not touched.
        /// </summary>
        public void Charger_Informations_Generales()
        {
            Ouverture_Planning(_IDPlanningLie);

            f_Chargement_Infos_Generales();

            //ferme le planning
            Fermeture_Planning();
        }

        /// <summary>
        /// Checks the planning against the given environment code. On success it re-reads the
        /// version, the configuration and the data dictionary; on failure it returns false and
        /// leaves the planning open.
        /// </summary>
        public bool Controle_Liaison(string p_strCodeEnvironnement)
        {
            // The planning is reopened only when no planning object exists or it has been closed.
            if (_oPlanning == null || !_oPlanning.Est_Ouvert)
            {
                if (!claGlobalInfo.ModeBatch)
                {
                    this._oBag.Progression.ModifierProgression2(0, _oBag.Local.GetText(Asy.IdRes, "Migrate_646"));
                }
                if (!Ouverture_Planning(_IDPlanningLie))
                {
                    return false;
                }
            }

            // The data connection must be ready before ClaAppPlanning is queried; it is opened
            // here if needed.
            f_Controle_Connexion_Planning_Ouverte();

            if (_oPlanning.Controle_Liaison_Environnement(p_strCodeEnvironnement))
            {
                _DictionnaireDP = new claDictionnaireDonneesDP(this._oBag, this);
                // Version.Parse throws if the planning reports a malformed version string, so that
                // case does not reach the return below.
                Version vVersionAnalysee = Version.Parse(_oPlanning.getVersion_Planning());
                _VersionPlanning = vVersionAnalysee;

                if (!claGlobalInfo.ModeBatch)
                {
                    //relit la configuration du planning
                    _oBag.Progression.ModifierProgression2(50, _oBag.Local.GetText(Asy.IdRes, "Migrate_455"));
                }

                // If the configuration flag is already set, nothing is reread here; only the
                // version and the data dictionary are refreshed.
                Lire_Configuration();

                //charge le dictionnaire
                if (!claGlobalInfo.ModeBatch)
                {
                    this._oBag.Progression.ModifierProgression2(75, _oBag.Local.GetText(Asy.IdRes, "Migrate_646"));
                }

                _DictionnaireDP.Charger_Dictionnaire(vVersionAnalysee);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Asks the database whether the planning is linked to any environment, opening it if
        /// needed; returns false when it cannot be opened.
        /// </summary>
        public bool Est_Lier()
        {
            if (_oPlanning == null || !_oPlanning.Est_Ouvert)
            {
                if (!claGlobalInfo.ModeBatch)
                {
                    this._oBag.Progression.ModifierProgression2(0, _oBag.Local.GetText(Asy.IdRes, "Migrate_837"));
                }
                if (!Ouverture_Planning(_IDPlanningLie))
                {
                    return false;
                }
            }

            f_Controle_Connexion_Planning_Ouverte();
            return _oPlanning.Est_Lier_Environnement();
        }

        /// <summary>
        /// Returns the environment code stored in the planning, or an empty string when the
        /// planning cannot be opened.
        /// </summary>
        public string Get_Code_Liaison()
        {
            if (_oPlanning == null || !_oPlanning.Est_Ouvert)
            {
                if (!claGlobalInfo.ModeBatch)
                {
                    this._oBag.Progression.ModifierProgression2(0, _oBag.Local.GetText(Asy.IdRes, "Migrate_762"));
                }
                if (!Ouverture_Planning(_IDPlanningLie))
                {
                    return string.Empty;
                }
            }

            f_Controle_Connexion_Planning_Ouverte();
            return _oPlanning.get_Code_Environnement_Lier();
        }

        /// <summary>
        /// teste si une ressource a l'ip en paramètre
        /// </summary>
        /// <param name="p_strRessource"></param>
        /// <param name="p_intNumeroIP"></param>
        /// <returns></returns>
        public bool Tester_IP_Ressource(string p_strRessource, int p_intNumeroIP)
        {
            // Null, empty or blank codes return false. Other codes are upper-cased before lookup,
            // so "abc" is looked up as "ABC".
            if (string.IsNullOrWhiteSpace(p_strRessource))
            {
                return false;
            }
            if (_colRessource.ContainsKey(p_strRessource.ToUpper()))
            {
                // True only if the resource's set of active process information numbers contains
                // the requested number.
                return _colRessource[p_strRessource.ToUpper()].IP_Actif.Contains(p_intNumeroIP);
            }
            return false;
        }

        /// <summary>
        /// A planning must already have been opened by an earlier call, since _oPlanning is used
        /// without a null check. The planning counts as available when it is not linked to any
        /// environment.
        /// </summary>
        public bool Planning_Disponible()
        {
            f_Controle_Connexion_Planning_Ouverte();
            return !_oPlanning.Est_Lier_Environnement();
        }
        private void f_Controle_Connexion_Planning_Ouverte()
        {
            // The connection is opened only when it is not ready, and the flag records that this
            // class opened it.
            if (!_oPlanning.DataConnection.IsReady())
            {
                _blnControlConnectionOpen = true;
                _oPlanning.DataConnection.Open();
            }
        }

        private void f_Controle_Connexion_Planning_Fermee()
        {
            // The connection is closed only when this class opened it; the flag is reset in every
            // case.
            if (_blnControlConnectionOpen == true)
            {
                if (_oPlanning != null)
                {
                    if (_oPlanning.DataConnection != null)
                    {
                        _oPlanning.DataConnection.Close();
                    }
                }
            }
            _blnControlConnectionOpen = false;
        }


        /// <summary>
        /// Enregistre la liaison avec le planning
        /// </summary>
        /// <returns></returns>
        public bool Enregistre_Liaison(string p_strCodeEnvironnement)
        {
            // The version is read whatever the link result, and the data dictionary is reloaded
            // only when linking succeeded.
            if (_oPlanning == null || !_oPlanning.Est_Ouvert)
            {
                Ouverture_Planning(_IDPlanningLie);
            }

            f_Controle_Connexion_Planning_Ouverte();
            bool blnResult = _oPlanning.Lier_Environnement(p_strCodeEnvironnement);

            Version vVersionAnalysee = Version.Parse(_oPlanning.getVersion_Planning());

            if (blnResult)
            {
                _DictionnaireDP.Charger_Dictionnaire(vVersionAnalysee);
            }
            return blnResult;
        }

        /// <summary>
        /// Removes the link for the given environment code and forgets the stored server and ID.
        /// </summary>
        public bool Supprime_Liaison(string p_strCodeEnvironnement)
        {
            if (_oPlanning == null || !_oPlanning.Est_Ouvert)
            {
                // When the planning cannot be opened, the link fields are still cleared and true
                // is returned.
                if (!Ouverture_Planning(_IDPlanningLie))
                {
                    this._IDPlanningLie = 0;
                    this._strServeur = string.Empty;
                    return true;
                }
            }

            f_Controle_Connexion_Planning_Ouverte();

            // The stored link is cleared before the database call, so it is dropped locally even
            // when Supprime_Environnement returns false.
            this._IDPlanningLie = 0;
            this._strServeur = string.Empty;

            return _oPlanning.Supprime_Environnement(p_strCodeEnvironnement);
        }

        /// <summary>
        /// libère la liaison avec le planning
        /// </summary>
        /// <returns></returns>
        public bool Liberer_Planning()
        {
            // Unlike Supprime_Liaison, a planning that cannot be opened returns true with the
            // server and ID left unchanged.
            if (_oPlanning == null || !_oPlanning.Est_Ouvert)
            {
                if (!Ouverture_Planning(_IDPlanningLie))
                {
                    return true;
                }
            }

            f_Controle_Connexion_Planning_Ouverte();

            this._IDPlanningLie = 0;
            this._strServeur = string.Empty;

            // Removes whatever environment code the database currently holds, rather than a code
            // given by the caller.
            return _oPlanning.Supprime_Environnement(_oPlanning.get_Code_Environnement_Lier());
        }

        /// <summary>
        /// Ouverture du planning
        /// </summary>
        /// <param name="p_ID"></param>
        /// <returns></returns>
        private bool Ouverture_Planning(int p_ID)
        {
            // The form stays null, so ClaAppPlanning.Ouvrir receives no owner form.
            System.Windows.Forms.Form form = null;
            var oFileInfo = new claFileInfo();
            // Each call creates a new ClaAppPlanning and replaces the previous _oPlanning
            // reference.
            _oPlanning = new ClaAppPlanning(this._oBag, false);

            // The suffix is added when ".FR" appears nowhere in the name, ignoring case: "srv"
            // becomes "srv.FR". The field itself is changed, so ToString shows the suffix. A null
            // server throws here.
            if (!_strServeur.ToUpper().Contains(@".FR"))
            {
                this._strServeur += @".FR";
            }
            oFileInfo.HostName = _strServeur;
            // The database name and file path both come from the ID: ID 12 gives
            // "DirectPlanning_12".
            oFileInfo.DataBaseName = @"DirectPlanning_" + p_ID.ToString();
            oFileInfo.Login = @"sa";
            oFileInfo.Password = @"<password>";
            oFileInfo.FilePath = @"DirectPlanning_" + p_ID.ToString();

            return _oPlanning.Ouvrir(oFileInfo, form, true);
        }

        /// <summary>
        /// Fermeture du planning
        /// </summary>
        /// <returns></returns>
        private bool Fermeture_Planning()
        {
            // Does nothing when no planning object exists and always returns true. Progress is
            // stopped only when a bag with a progress object exists and not in batch mode.
            if (_oPlanning != null)
            {
                _oPlanning.Fermer(false);
                if (_oBag != null)
                {
                    if (_oBag.Progression != null)
                    {
                        if (!claGlobalInfo.ModeBatch)
                        {                        
                            _oBag.Progression.Stop();
                        }
                    }
                }
            }
            return true;
        }

        private void f_Chargement_Entites()
        {
            sctEntite s = null;

            claAppGestionConfigEntite cm = new claAppGestionConfigEntite(this._oBag, _oPlanning);
            cm.Lecture_Seule = true;

            // Entity slots 1 to 10 are probed. Only those that load are added, each keyed by its
            // slot number in both the dictionary and the list.
            for (short i = 1; i <= 10; i++)
            {
                if (cm.Charger(i))
                {
                    s = new sctEntite();
                    s.Numero = i;
                    s.Libelle = cm.Enregistrement.LABEL_ENTITE;

                    for (short j = 1; j <= 10; j++)
                    {
                        if (cm.get_Param_Actif(j) == true)
                        {
                            s.Items[j] = new sctZoneParametrable();
                            s.Items[j].Numero = j;
                            // The parameter number is appended to the label, so parameter 3
                            // labelled "Poids" becomes "Poids (3)".
                            s.Items[j].Libelle = cm.get_Libelle_Parametre(j) + " (" + (j).ToString() + ")";
                            s.Items[j].Type_Zone = cm.get_Type_Parametre(j);
                        }
                    }

                    // The link loop covers numbers 1 to 9 and sets only the active ones to true.
                    for (short x = 1; x < 10; x++)
                    {
                        if (cm.get_Liaison_Active(x))
                        {
                            s.Liaisons[x] = true;
                        }
                    }

                    this._colEntites.Add(i, s);
                    this._lstEntites.Add(s);
                }

                // The record is unloaded after every slot, whether or not it loaded, before the
                // next number is tried.
                cm.Decharger();
            }
        }

        private void f_Chargement_IP()
        {
            sctInformationProcess i = null;

            claAppGestionConfigInformationProcess mcip = new claAppGestionConfigInformationProcess(this._oBag, _oPlanning);
            mcip.Lecture_Seule = true;

            // Process information numbers 1 to 999 are probed. Unlike entities, parameter labels
            // are kept without a number suffix.
            for (short n = 1; n <= 999; n++)
            {
                if (mcip.Charger(n))
                {
                    i = new sctInformationProcess();
                    i.Numero = n;
                    i.Libelle = mcip.Libelle;

                    for (short m = 1; m <= 10; m++)
                    {
                        if (mcip.get_Param_Actif(m) == true)
                        {
                            i.Items[m] = new sctZoneParametrable();
                            i.Items[m].Numero = m;
                            i.Items[m].Libelle = mcip.get_Libelle_Param(m);
                            // The parameter type passes through Int64 before the enum cast, so any
                            // numeric or numeric-string value is accepted.
                            i.Items[m].Type_Zone = (eNumTypeZone)Convert.ToInt64(mcip.get_Type_Parametre(m));
                        }
                    }

                    this._colIP.Add(n, i);
                    this._lstIP.Add(i);
                }

                mcip.Decharger();
            }
        }

        private void f_Chargement_DREF()
        {
            sctDonneeReference dr = null;

            claAppGestionConfigDonneeReference mdr = new claAppGestionConfigDonneeReference(this._oBag, _oPlanning);
            mdr.Lecture_Seule = true;

            // Reference data numbers 1 to 999 are probed. Only the number and label are kept, with
            // no parameter zones.
            for (short n = 1; n <= 999; n++)
            {
                if (mdr.Charger(n))
                {
                    dr = new sctDonneeReference();
                    dr.Numero = n;
                    dr.Libelle = mdr.Libelle_Donnee;

                    this._colDonneeRef.Add(n, dr);
                    this._lstDonneesRef.Add(dr);
                }
            }
        }

        private void f_Chargement_Marqueurs()
        {
            sctMarqueur k = null;

            claAppgestionConfigMarqueur cmqr = new claAppgestionConfigMarqueur(this._oBag, _oPlanning);
            cmqr.Lecture_Seule = true;

            // Markers 1 to 10 are probed. A zone is kept when its label is not blank, since
            // markers expose no separate active flag.
            for (short i = 1; i <= 10; i++)
            {
                if (cmqr.Charger(i))
                {
                    k = new sctMarqueur();
                    k.Numero = i;
                    k.Libelle = cmqr.Libelle;

                    for (short j = 1; j <= 10; j++)
                    {
                        if (!string.IsNullOrWhiteSpace(cmqr.get_Libelle_Zone_Parametrable(j).ToString()))
                        {
                            k.Items[j] = new sctZoneParametrable();
                            k.Items[j].Numero = j;
                            k.Items[j].Libelle = cmqr.get_Libelle_Zone_Parametrable(j).ToString();
                            k.Items[j].Type_Zone = (eNumTypeZone)Convert.ToInt64(cmqr.get_Type_Zone_Parametrable(j));
                        }
                    }

                    this._colMarqueur.Add(i, k);
                    this._lstMarqueurs.Add(k);
                }

                cmqr.Decharger();
            }
        }

        private void f_Chargement_ZCTache()
        {
            claAppGestionConfigTache m = new claAppGestionConfigTache(this._oBag, _oPlanning);
            m.Lecture_Seule = true;

            // The task configuration is loaded with an empty key; when that fails, _ConfigTache
            // stays as RelireConfiguration or the constructor left it.
            if (m.Charger(""))
            {
                for (short i = 1; i <= 10; i++)
                {
                    if (m.Parametre_Actif(i))
                    {
                        _ConfigTache.Items[i] = new sctZoneParametrable();
                        _ConfigTache.Items[i].Numero = i;
                        // Labels carry a "p" prefix on the number: parameter 4 labelled "Lot"
                        // becomes "Lot (p4)".
                        _ConfigTache.Items[i].Libelle = m.Label_Parametre(i) + " (p" + i.ToString() + ")";
                        _ConfigTache.Items[i].Type_Zone = m.Type_Parametre(i);
                    }
                }
            }
        }

        private void f_Chargement_TECH()
        {
            sctElementTechnique s = null;

            claAppGestionConfigElementTechnique mel = new claAppGestionConfigElementTechnique(this._oBag, _oPlanning);
            mel.Lecture_Seule = true;

            // Technical elements use slots 1 to 20, twice the range of entities and markers.
            for (short i = 1; i <= 20; i++)
            {
                if (mel.Charger(i))
                {
                    s = new sctElementTechnique();
                    s.Numero = i;
                    s.Libelle = mel.Enregistrement.LABEL_ELEMENT_TECHNIQUE;

                    this._colTECH.Add(i, s);
                    this._lstTech.Add(s);
                }

                mel.Decharger();
            }
        }

        private void f_Chargement_Ressource_IP()
        {
            sctRessource s = null;

            dsRessource0.RESSOURCERow row;

            // Walks the resource rows already present in the open planning's dataset, with a fresh
            // read-only manager for each row.
            for (int i = 0; i < this._oPlanning.dsRessource.RESSOURCE.Rows.Count; i++)
            {
                row = (dsRessource0.RESSOURCERow)this._oPlanning.dsRessource.RESSOURCE.Rows[i];
                var manccen = new claAppGestionRessource(this._oBag, this._oPlanning);
                manccen.Lecture_Seule = true;

                if (manccen.Charger(row.COD_RESSOURCE))
                {
                    s = new sctRessource();
                    s.Code = manccen.Code_Ressource;
                    s.Libelle = manccen.Libelle;
                    s.GV = manccen.Pourcentage_Gache_Variable;

                    // Each active process information row contributes its number, which
                    // Tester_IP_Ressource then checks against.
                    foreach (dsConfigInfoProcess.CONFIG_INFO_PROCESSRow r in manccen.Informations_Process_Actifs())
                    {
                        s.IP_Actif.Add(r.NUM_INFO_PROCESS);
                    }

                    // Resources are keyed by the code returned by the manager; a code repeated
                    // across rows makes Add throw.
                    this._colRessource.Add(s.Code, s);
                    this._lstRessource.Add(s);
                }
            }
        }

        /// <summary>
        /// The version goes through the Planning_Version setter, so an unparsable value becomes 0.0
        /// instead of throwing. The import folder is stored as the registry value's text.
        /// </summary>
        private void f_Chargement_Infos_Generales()
        {
            //chapitre general
            //version de planning
            this.Planning_Version = _oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Version_Base).ToString();

            //repertoire import
            this._strRepertoire_Destination = _oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Dossier_Import).ToString();

            //chapitre taches
            //heure debut au plus tot
            this._heureDebutAuPlutTot = TimeSpan.FromMinutes(Convert.ToDouble(_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Heure_defaut_debut_au_plus_tot)));
            this._heureFinAuplusTard = TimeSpan.FromMinutes(Convert.ToDouble(_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Heure_defaut_fin_au_plus_tard)));
            this._heureDebutAuPlutTotReception = TimeSpan.FromMinutes(Convert.ToDouble(_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Heure_defaut_reception_prevue)));
            // These direct unboxing casts require the registry values to be a boxed bool and a
            // boxed int exactly; any other stored type throws InvalidCastException.
            this._blnMethodeSaisieDefaut = (bool)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Activer_Methode_Saisie_Temps_Defaut);
            this._intMethodeSaisieDefaut = (int)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Taches, eCleSysRegistre_Taches.Methode_Saisie_Temps_Defaut);

        }
        #endregion
    }
}
