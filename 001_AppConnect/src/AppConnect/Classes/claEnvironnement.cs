/*
 * Holds one numbered processing environment: its sources, configurations, relations between source
 * tables, compiled formula methods, planning link and history files. The persistable part
 * round-trips through XmlSerializer. Loading runs setConfiguration, which deserializes a fresh
 * instance, activates it, copies it into this object and then activates this object. Activation
 * points sources and configurations back at this environment, registers their code with the
 * compiler and reads the history files. The DataSet named METIER holds the environment's tables,
 * and Active_Relations rebuilds its DataRelation set from the declared relation list whenever
 * relations change. Lancer_Traitement takes an application lock keyed by Numero, runs the
 * treatment per configuration and then releases the lock.
 */
using System;
using System.Xml.Serialization;
using System.Collections.Generic;
using System.IO;
using System.Data;
using System.Threading;
using System.Windows.Forms;
using Calrevo.Controls;
using AppConnect.Sources;
using AppConnect.Historiques;
using AppConnect.Interfaces;

namespace AppConnect.Classes
{
    /// <summary>
    /// Serialized under the element name Environnement. Members marked XmlIgnore (error state, bag,
    /// histories, dataset, planning Version object, compiler, application, treatment) are rebuilt
    /// at runtime, not persisted. getConfiguration therefore writes only the settings, sources,
    /// configurations, relations and planning link.
    /// </summary>
    [System.Xml.Serialization.XmlType("Environnement")]
    [VSScriptClassAttr("Environnement")]
    [VSScriptAttr(eVSScriptElement.Classe, 0, true, true)]
    [VSScriptAttr(eVSScriptElement.Classe, 1, true, true)]
    [VSScriptAttr(eVSScriptElement.Classe, 2, true, true)]
    [VSScriptAttr(eVSScriptElement.Classe, 3, true, true)]
    public class claEnvironnement : IXML_Configuration
    {
        #region Attributs

        //Informations pour un environnement
        private claBagDPC _oBag;

        /// <summary>
        /// Created in the constructor with this environment as owner. CopyFrom merges into it with
        /// AddRange rather than replacing it.
        /// </summary>
        private claConfigurations _colConfigurations;
        private claPlanningLier _PlanningLier;
        private eMethode_Annulation _eMethodeAnnulation;
        /// <summary>
        /// Starts at -1 in the parameterless constructor. Any other value comes from XML, the
        /// setter or CopyFrom.
        /// </summary>
        private short _versionConf;
        private string _strLibelle;
        private string _strCode;
        private short _shtNumero;
        /// <summary>
        /// Changed only through the Planning_Version setter, Lier_Planning, the two
        /// Supprimer_Lier_Planning overloads and CopyFrom. Version_Planning exposes it read-only.
        /// </summary>
        private Version _VersionPlanning;
        private CompilateurDPC _oCompilateur;
        private string _strRepertoire_Destination;
        private string _strSuffixe_Fichier;
        private claSources _colSources;
        private List<claDataRelation> _lstRelations;
        /// <summary>
        /// Named METIER. Active_Relations finds each source's table here through its
        /// NomTableEnvironnement, and Supprimer_Table removes tables from it.
        /// </summary>
        private DataSet _dsPrincipal;
        private claHistoriques _oHistoriques;
        private claEnvironnements _oEnvironnements;
        private claAppConnect _oApplication;

        /// <summary>
        /// Error flag and message, set by Recharger_Fonctions_Compilateur when recompilation
        /// returns no assembly. Nothing shown here clears them.
        /// </summary>
        private bool _blnEnErreur;
        private string _strErreur;
        private claTraitement _oTraitement;
        /// <summary>
        /// Defaults to "|" in the constructor and can be overridden from XML through
        /// Caractere_Separation_ID_ERP.
        /// </summary>
        private string _strCodeSeparateur_ID_ERP;
        #endregion Attributs

        #region Proprietes

        [XmlIgnore]
        public bool EnErreur
        {
            get
            {
                return _blnEnErreur;
            }
            set
            {
                _blnEnErreur = value;
            }
        }

        [XmlIgnore]
        public string Erreur
        {
            get
            {
                return _strErreur;
            }
            set
            {
                _strErreur = value;
            }
        }

        [System.Xml.Serialization.XmlIgnore]
        public claBagDPC Bag
        {
            get { return _oBag; }
            set { _oBag = value; }
        }

        [System.Xml.Serialization.XmlIgnore]
        public claHistoriques Historiques
        {
            get { return _oHistoriques; }
            set { _oHistoriques = value; }
        }

        [System.Xml.Serialization.XmlIgnore]
        public DataSet Dataset
        {
            get { return _dsPrincipal; }
        }

        /// <summary>
        /// Write-only counterpart of Dataset, limited to the assembly and derived classes, so
        /// outside code can read the DataSet but not swap it.
        /// </summary>
        protected internal DataSet setDataset
        {
            set { _dsPrincipal = value; }
        }
        #region Propriétés de Classe        
        //Repertoire de Destination des fichiers
        public string Repertoire_Destination
        {
            get { return _strRepertoire_Destination; }
            set { _strRepertoire_Destination = value; }
        }

        //Fichier suffixe pour création des fichiers
        public string Suffixe_Fichiers
        {
            get { return _strSuffixe_Fichier; }
            set { _strSuffixe_Fichier = value; }
        }

        //Numero de version des variables de Configuration
        public short Version
        {
            get { return _versionConf; }
            set { _versionConf = value; }
        }

        //Numéro de la configuration
        [VSScriptAttr(eVSScriptElement.Propriete, 0, true)]
        public short Numero
        {
            get { return _shtNumero; }
            // Setting the number rebuilds Code from the machine name, so machine PC01 with number
            // 3 gives "PC01_3". A Code assigned after Numero, for example by CopyFrom, overrides
            // this derived value.
            set
            {
                _shtNumero = value;
                _strCode = Environment.MachineName + "_" + _shtNumero.ToString();
            }
        }

        //Libelle de la configuration
        [VSScriptAttr(eVSScriptElement.Propriete, 0, true)]
        public string Libelle
        {
            get { return _strLibelle; }
            set { _strLibelle = value; }
        }

        //Code de la configuration
        [VSScriptAttr(eVSScriptElement.Propriete, 0, true)]
        public string Code
        {
            get { return _strCode; }
            set { _strCode = value; }
        }

        [VSScriptAttr(eVSScriptElement.Propriete, 0, true)]
        public eMethode_Annulation Methode_Annulation
        {
            get { return _eMethodeAnnulation; }
            set { _eMethodeAnnulation = value; }
        }

		public string Caractere_Separation_ID_ERP
		{
			get { return _strCodeSeparateur_ID_ERP; }
			set {  _strCodeSeparateur_ID_ERP = value; }
		}

		//Les plannings
		[VSScriptAttr(eVSScriptElement.Propriete, 0, true)]
        public claConfigurations Configurations
        {
            get { return _colConfigurations; }
            set { _colConfigurations = value; }
        }

        //Les plannings Liéré Principal
        [VSScriptAttr(eVSScriptElement.Propriete, 0, true)]
        public claPlanningLier PlanningLier
        {
            get { return _PlanningLier; }
            set { _PlanningLier = value; }
        }

        //La version du Planning a utiliser pour compiler les requetes
        [System.Xml.Serialization.XmlIgnore]
        [VSScriptAttr(eVSScriptElement.Propriete, 0, true)]
        public Version Version_Planning
        {
            get { return _VersionPlanning; }
        }
        /// <summary>
        /// Persisted string form of the planning version, because Version_Planning is get-only and
        /// XmlIgnore. A value Version.Parse rejects, such as "abc", empty or null, is caught and
        /// becomes new Version(), which prints as "0.0".
        /// </summary>
        [VSScriptAttr(eVSScriptElement.Propriete, 0, false)]
        public string Planning_Version
        {
            get { return _VersionPlanning.ToString(); }
            set
            {
                try
                {
                    _VersionPlanning = System.Version.Parse(value);
                }
                catch
                {
                    _VersionPlanning = new Version();
                }
            }
        }

        //Liste des sources de la configuration
        public claSources Liste_Sources
        {
            get { return _colSources; }
            set { _colSources = value; }
        }

        //Liste des relations
        public List<claDataRelation> Liste_Relations
        {
            get { return _lstRelations; }
            set { _lstRelations = value; }
        }

        //Le compilateur
        [System.Xml.Serialization.XmlIgnore]
        public CompilateurDPC Compilateur
        {
            get { return _oCompilateur; }
            set { _oCompilateur = value; }
        }
        [System.Xml.Serialization.XmlIgnore]
        [VSScriptAttr(eVSScriptElement.Proprietereference, 0, true)]
        public claAppConnect Application
        {
            get { return _oApplication; }
            set { _oApplication = value; }
        }

        #endregion Propriétés de Classe

        [XmlIgnore]
        public claTraitement Traitement
        {
            get { return _oTraitement; }
        }
        #endregion Proprietes

        /// <summary>
        /// Allocates every collection, the compiler, the DataSet, the histories and the treatment,
        /// so none of them is null afterwards. Bag, application and destination folder stay unset
        /// until later calls. XmlSerializer needs this public parameterless constructor to build
        /// instances during setConfiguration.
        /// </summary>
        public claEnvironnement()
        {
            _colConfigurations = new claConfigurations(this);
            _PlanningLier = new claPlanningLier();
            _versionConf = -1;
            _shtNumero = 0;
            _strCode = string.Empty;
            _strLibelle = string.Empty;
            _VersionPlanning = new Version();
            _oCompilateur = new CompilateurDPC();
            _colSources = new claSources();
            _dsPrincipal = new DataSet("METIER");
            _lstRelations = new List<claDataRelation>();
            _oHistoriques = new claHistoriques(this);
            // Links the sources collection back to this environment so sources can reach the
            // shared DataSet and compiler.
            _colSources.Environnement = this;
            _strCodeSeparateur_ID_ERP = "|";
            _oTraitement = new claTraitement(this);
		}

        /// <summary>
        /// Number-only constructor for a new environment. Both Code and Libelle take the
        /// machine-based code, so number 2 on PC01 gives Code and Libelle "PC01_2".
        /// </summary>
        public claEnvironnement(short p_shtNumero)
            : this()
        {
            _shtNumero = p_shtNumero;
            _strCode = Environment.MachineName + "_" + _shtNumero.ToString();
            _strLibelle = _strCode;
        }

        /// <summary>
        /// Builds the object with defaults, then replaces its content from the XML.
        /// setConfiguration logs and swallows failures, so a bad document leaves a default-looking
        /// environment rather than throwing.
        /// </summary>
        public claEnvironnement(string p_XMLConfiguration, claBagDPC p_Bag) : this()
        {
            _oBag = p_Bag;
            setConfiguration(p_XMLConfiguration, _oBag);
        }

        /// <summary>
        /// Display form "number-label", for example Numero 2 and Libelle "Prod" give "2-Prod".
        /// </summary>
        public override string ToString()
        {
            return (Numero.ToString() + @"-" +
                    Libelle);
        }

        /// <summary>
        /// Rebuilds Code from the current machine name and number, discarding any Code loaded from
        /// XML or copied in. An environment read on another machine therefore gets that machine's
        /// name after this call.
        /// </summary>
        public void Recalcul_Code()
        {
            _strCode = Environment.MachineName + "_" + _shtNumero.ToString();
        }
        public void setEnvironnements(claEnvironnements p_Environnements)
        {
            _oEnvironnements = p_Environnements;
        }

        /// <summary>
        /// Looks up a source by number in the sources collection. The relation code calls it
        /// several times per relation.
        /// </summary>
        public claSource Sources(short p_Numero)
        {
            return _colSources.Sources(p_Numero);
        }
        /// <summary>
        /// Adds an empty configuration to the collection and returns it for the caller to fill in.
        /// </summary>
        public claConfiguration Ajoute_Configuration()
        {
            claConfiguration oConfiguration = null;

            oConfiguration = new claConfiguration();
            _colConfigurations.Add(oConfiguration);
            return oConfiguration;
        }

        /// <summary>
        /// Returns false both when the number is absent and when the collection's Remove reports
        /// failure. It returns true only when an existing entry was removed.
        /// </summary>
        public bool Supprime_Configuration(short p_shtNumero)
        {
            if (_colConfigurations.ContainsKey(p_shtNumero))
            {
                if (!_colConfigurations.Remove(p_shtNumero))
                    return false;
                return true;
            }
            return false;
        }

        /// <summary>
        /// Needs Application to find the folder and returns false without it. It deletes every file
        /// directly in the history folder, not subfolders, then asks each loaded history to clear
        /// itself. It returns true once that is done.
        /// </summary>
        public bool Supprimer_Historiques()
        {
            if (_oApplication == null)
                return false;
            string strRepertoire = _oApplication.getRepertoire_Historique(Numero);
            if (Directory.Exists(strRepertoire))
            {
                string[] strFichiers = Directory.GetFiles(strRepertoire);
                foreach (string strFichier in strFichiers)
                    File.Delete(strFichier);
            }
            foreach (claHistorique oHistorique in _oHistoriques.Values)
            {
                oHistorique.Supprimer_Historiques();
            }

            return true;
        }


        public claConfiguration Modifie_Configuration(short p_shtNumero)
        {
            return null;
        }

        public bool Enregistrer()
        {
            return true;
        }
        //Fonction de copy
        public void CopyFrom(claEnvironnement p_From)
        {
            // Merges configurations, compiler methods and relations into the existing collections.
            // Planning link, cancel method, planning version, configuration version, number, code,
            // label and sources replace the current values. Number is copied through the field, so
            // the setter's code rebuild is skipped and the explicit Code copy keeps the source's
            // code.
            _colConfigurations.AddRange(p_From.Configurations);
            _PlanningLier = p_From.PlanningLier;
            _eMethodeAnnulation = p_From.Methode_Annulation;
            _VersionPlanning = p_From.Version_Planning;
            _versionConf = p_From.Version;
            _shtNumero = p_From._shtNumero;
            _strCode = p_From.Code;
            _strLibelle = p_From.Libelle;
            _colSources = p_From.Liste_Sources;
            foreach (claMethodeCalcul oMethode in p_From.Compilateur.Methodes.Values)
            {
                _oCompilateur.AjouteMethode(oMethode);
            }
            foreach (claDataRelation oRel in p_From.Liste_Relations)
            {
                _lstRelations.Add(oRel);
            }
        }

        /// <summary>
        /// Links this environment to a planning on a server. A blank server or an id of zero or
        /// less returns false before anything changes.
        /// </summary>
        public bool Lier_Planning(claBagDPC p_Bag, string p_strServeur, int p_IdPlanning)
        {
            if (string.IsNullOrWhiteSpace(p_strServeur) || p_IdPlanning <= 0)
                return false;

            // The new link object replaces the old one at once, so it stays in place even when a
            // later check makes this method return false.
            _PlanningLier = new claPlanningLier(p_Bag, p_strServeur, p_IdPlanning);

            // With no recorded link for this Code, the planning must be available and the link
            // must be recorded first. Either failure returns false before version and destination
            // folder are read.
            if (!_PlanningLier.Controle_Liaison(_strCode))
            {
                if (_PlanningLier.Planning_Disponible())
                {
                    if (!_PlanningLier.Enregistre_Liaison(_strCode))
                        return false;
                }
                else
                    return false;
            }
            // On success, version and destination folder are taken from the planning's
            // configuration, so Version_Planning and Repertoire_Destination follow the linked
            // planning.
            _PlanningLier.Lire_Configuration();
            _VersionPlanning = _PlanningLier.Version_Planning;
            _strRepertoire_Destination = _PlanningLier.Repertoire_Destination;
            return true;
        }

        /// <summary>
        /// Removes the recorded link for this Code on the given server and planning. If removal
        /// fails it returns false, keeping the temporary link object but the old version and
        /// folder.
        /// </summary>
        public bool Supprimer_Lier_Planning(claBagDPC p_Bag, string p_strServeur, int p_IdPlanning)
        {
            _PlanningLier = new claPlanningLier(p_Bag, p_strServeur, p_IdPlanning);

            if (!_PlanningLier.Supprime_Liaison(_strCode))
                return false;
            // After a removal, link, planning version (0.0) and destination folder go back to
            // their defaults.
            _PlanningLier = new claPlanningLier();
            _VersionPlanning = new Version();
            _strRepertoire_Destination = string.Empty;
            return true;
        }
        /// <summary>
        /// Resets only the local link state to defaults and always returns true, with no call to
        /// the planning side.
        /// </summary>
        public bool Supprimer_Lier_Planning()
        {
            _PlanningLier = new claPlanningLier();
            _VersionPlanning = new Version();
            _strRepertoire_Destination = string.Empty;
            return true;
        }

        /// <summary>
        /// Wires runtime state after construction or deserialization, and the order matters.
        /// Sources and configurations are activated before the compiler is filled, because
        /// f_Charger_Fonctions_Compilateur reads their methods and calculated columns. The planning
        /// link is activated before its destination folder is copied.
        /// </summary>
        public void Activer(claBagDPC p_Bag)
        {
            _oBag = p_Bag;
            _colSources.Activer(this);
            _colConfigurations.Activer(this);
            _PlanningLier.Activer(p_Bag);
            _strRepertoire_Destination = _PlanningLier.Repertoire_Destination;
            // Registers source and configuration code with the compiler, then reads history files.
            // The history read returns early if Application is not set.
            f_Charger_Fonctions_Compilateur();
            f_Charger_Historiques();
        }

        /// <summary>
        /// Runs the treatment with the environment locked. No arguments, or the single value -1,
        /// means all configurations at once. Otherwise each listed number runs separately.
        /// </summary>
        public void Lancer_Traitement(params short[] p_NumConfigurations)
        {
            bool blnFin;
            DateTime dtmTmp = DateTime.Now;
            // Polls the application lock every ten seconds. The time check follows each sleep, so
            // it gives up on the first check past five minutes, about thirty sleeps in. It then
            // logs a message, shows it unless in batch mode, and returns without running anything
            // or releasing the lock it never took.
            while (!Application.getLockEnvironnement(Numero))
            {
                Thread.Sleep(10000);
                if (dtmTmp.AddMinutes(5) < DateTime.Now)
                {
                    Application.AjouterJournalApplication(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.MsgAppConnect_00043, Asy.TypeMessage_Information), false);
                    if (!ObvaLio.claGlobalInfo.ModeBatch)
                        System.Windows.Forms.MessageBox.Show(System.Windows.Forms.Application.OpenForms[0], claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.MsgAppConnect_00043, Asy.TypeMessage_Information), claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.Titres_00008, Asy.TypeMessage_Information), MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    return;
                }
            }
            if (p_NumConfigurations.Length == 0
                || (p_NumConfigurations.Length == 1 && p_NumConfigurations[0] == -1))
            {
                // A null list asks the treatment to process every configuration in one call. A
                // false result is reported to the user outside batch mode only.
                blnFin = _oTraitement.Lancer_Traitement(null);
                if (!blnFin)
                {
                    if (!ObvaLio.claGlobalInfo.ModeBatch)
                        MessageBox.Show(System.Windows.Forms.Application.OpenForms[0], claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.MsgAppConnect_00046, Asy.TypeMessage_Information),
                                                                   claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.Titres_00008, Asy.TypeMessage_Information),
                                                                   MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }

            }
            else
            {
                // One call per configuration number. A failure shows a message but does not stop
                // the remaining numbers, so the input 1, 2, 5 always makes three calls.
                foreach (short numConfiguration in p_NumConfigurations)
                {
                    blnFin = _oTraitement.Lancer_Traitement(new List<short>() { numConfiguration });
                    if (!blnFin)
                    {
                        if (!ObvaLio.claGlobalInfo.ModeBatch)
                            MessageBox.Show(System.Windows.Forms.Application.OpenForms[0], claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.MsgAppConnect_00046, Asy.TypeMessage_Information),
                                                                       claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.Titres_00008, Asy.TypeMessage_Information),
                                                                       MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    }
                }
            }
            // Releases the lock after all runs. This line is reached only after the lock was
            // obtained.
            Application.letLockEnvironnement(Numero, false);
        }
        /// <summary>
        /// Reads up to seven history files from the application's history folder, one per history
        /// type, and passes each text to the matching history. Missing files are skipped, and the
        /// method returns false only when Application is unset.
        /// </summary>
        public bool Charger_Historique_From_File()
        {
            string strRepertoire;

            string strHistorique;
            if (_oApplication == null)
                return false;

            _oApplication.Bag.Progression.ModifierProgression1(0, _oApplication.Bag.Local.GetText(Asy.IdRes, Asy.Progression_00002, Asy.TypeMessage_Texte));
            strRepertoire = _oApplication.getRepertoire_Historique(Numero);
            // Names are a seven-character prefix plus the number padded to four digits, so
            // environment 7 reads "HTACHE0007.OTH". Shorter prefixes are padded with an
            // underscore, as in "HLIENS_" and "HGAMME_".
            if (File.Exists(Path.Combine(strRepertoire, "HTACHE" + Numero.ToString("0000") + ".OTH")))
            {
                strHistorique = File.ReadAllText(Path.Combine(strRepertoire, "HTACHE" + Numero.ToString("0000") + ".OTH"));
                _oHistoriques.Charger_Historique(strHistorique, eTypeHistorique.Tache);
            }
            if (File.Exists(Path.Combine(strRepertoire, "HPROCES" + Numero.ToString("0000") + ".OTH")))
            {
                strHistorique = File.ReadAllText(Path.Combine(strRepertoire, "HPROCES" + Numero.ToString("0000") + ".OTH"));
                _oHistoriques.Charger_Historique(strHistorique, eTypeHistorique.Information_Process);
            }
            if (File.Exists(Path.Combine(strRepertoire, "HENTITE" + Numero.ToString("0000") + ".OTH")))
            {
                strHistorique = File.ReadAllText(Path.Combine(strRepertoire, "HENTITE" + Numero.ToString("0000") + ".OTH"));
                _oHistoriques.Charger_Historique(strHistorique, eTypeHistorique.Entite);
            }
            if (File.Exists(Path.Combine(strRepertoire, "HREFERE" + Numero.ToString("0000") + ".OTH")))
            {
                strHistorique = File.ReadAllText(Path.Combine(strRepertoire, "HREFERE" + Numero.ToString("0000") + ".OTH"));
                _oHistoriques.Charger_Historique(strHistorique, eTypeHistorique.Donnee_Reference);
            }
            if (File.Exists(Path.Combine(strRepertoire, "HLIENS_" + Numero.ToString("0000") + ".OTH")))
            {
                strHistorique = File.ReadAllText(Path.Combine(strRepertoire, "HLIENS_" + Numero.ToString("0000") + ".OTH"));
                _oHistoriques.Charger_Historique(strHistorique, eTypeHistorique.Lien);
            }
            if (File.Exists(Path.Combine(strRepertoire, "HGAMME_" + Numero.ToString("0000") + ".OTH")))
            {
                strHistorique = File.ReadAllText(Path.Combine(strRepertoire, "HGAMME_" + Numero.ToString("0000") + ".OTH"));
                _oHistoriques.Charger_Historique(strHistorique, eTypeHistorique.Gamme);
            }
            if (File.Exists(Path.Combine(strRepertoire, "HCALEND" + Numero.ToString("0000") + ".OTH")))
            {
                strHistorique = File.ReadAllText(Path.Combine(strRepertoire, "HCALEND" + Numero.ToString("0000") + ".OTH"));
                _oHistoriques.Charger_Historique(strHistorique, eTypeHistorique.Calendrier);
            }
            return true;
        }

        /// <summary>
        /// Collects the paths of the history files that exist with the "I_" prefix, in the same
        /// seven-type order as the loader. It uses Application for the folder, so Application must
        /// be set before calling.
        /// </summary>
        public List<string> Liste_Fichiers_Historiques()
        {
            List<string> ret = new List<string>();
            string strRepertoire;

            strRepertoire = _oApplication.getRepertoire_Historique(Numero);
            if (File.Exists(Path.Combine(strRepertoire, "I_HTACHE" + Numero.ToString("0000") + ".OTH")))
            {
                ret.Add(Path.Combine(strRepertoire, "I_HTACHE" + Numero.ToString("0000") + ".OTH"));
            }
            if (File.Exists(Path.Combine(strRepertoire, "I_HPROCES" + Numero.ToString("0000") + ".OTH")))
            {
                ret.Add(Path.Combine(strRepertoire, "I_HPROCES" + Numero.ToString("0000") + ".OTH"));
            }
            if (File.Exists(Path.Combine(strRepertoire, "I_HENTITE" + Numero.ToString("0000") + ".OTH")))
            {
                ret.Add(Path.Combine(strRepertoire, "I_HENTITE" + Numero.ToString("0000") + ".OTH"));
            }
            if (File.Exists(Path.Combine(strRepertoire, "I_HREFERE" + Numero.ToString("0000") + ".OTH")))
            {
                ret.Add(Path.Combine(strRepertoire, "I_HREFERE" + Numero.ToString("0000") + ".OTH"));
            }
            if (File.Exists(Path.Combine(strRepertoire, "I_HLIENS_" + Numero.ToString("0000") + ".OTH")))
            {
                ret.Add(Path.Combine(strRepertoire, "I_HLIENS_" + Numero.ToString("0000") + ".OTH"));
            }
            if (File.Exists(Path.Combine(strRepertoire, "I_HGAMME_" + Numero.ToString("0000") + ".OTH")))
            {
                ret.Add(Path.Combine(strRepertoire, "I_HGAMME_" + Numero.ToString("0000") + ".OTH"));
            }
            if (File.Exists(Path.Combine(strRepertoire, "I_HCALEND" + Numero.ToString("0000") + ".OTH")))
            {
                ret.Add(Path.Combine(strRepertoire, "I_HCALEND" + Numero.ToString("0000") + ".OTH"));
            }
            return ret;
        }

        /// <summary>
        /// Writes only the histories whose EstModifier reports a change, into the folder the caller
        /// gives, using the same names the loader reads. Unchanged types keep their existing file,
        /// and the method always returns true.
        /// </summary>
        public bool Sauvegarder_Historique_To_File(string p_strRepertoire)
        {
            string strHistorique = string.Empty;
            if (_oHistoriques[eTypeHistorique.Tache].EstModifier())
            {
                // The old file is deleted before the new text is written, so the file holds only
                // the freshly serialized history for that type.
                if (File.Exists(Path.Combine(p_strRepertoire, "HTACHE" + Numero.ToString("0000") + ".OTH")))
                {
                    File.Delete(Path.Combine(p_strRepertoire, "HTACHE" + Numero.ToString("0000") + ".OTH"));
                }
                strHistorique = _oHistoriques.Sauvegarder_Historique(eTypeHistorique.Tache);
                File.WriteAllText(Path.Combine(p_strRepertoire, "HTACHE" + Numero.ToString("0000") + ".OTH"), strHistorique);
            }
            if (_oHistoriques[eTypeHistorique.Information_Process].EstModifier())
            {
                if (File.Exists(Path.Combine(p_strRepertoire, "HPROCES" + Numero.ToString("0000") + ".OTH")))
                {
                    File.Delete(Path.Combine(p_strRepertoire, "HPROCES" + Numero.ToString("0000") + ".OTH"));
                }
                strHistorique = _oHistoriques.Sauvegarder_Historique(eTypeHistorique.Information_Process);
                File.WriteAllText(Path.Combine(p_strRepertoire, "HPROCES" + Numero.ToString("0000") + ".OTH"), strHistorique);
            }
            if (_oHistoriques[eTypeHistorique.Entite].EstModifier())
            {
                if (File.Exists(Path.Combine(p_strRepertoire, "HENTITE" + Numero.ToString("0000") + ".OTH")))
                {
                    File.Delete(Path.Combine(p_strRepertoire, "HENTITE" + Numero.ToString("0000") + ".OTH"));
                }
                strHistorique = _oHistoriques.Sauvegarder_Historique(eTypeHistorique.Entite);
                File.WriteAllText(Path.Combine(p_strRepertoire, "HENTITE" + Numero.ToString("0000") + ".OTH"), strHistorique);
            }
            if (_oHistoriques[eTypeHistorique.Donnee_Reference].EstModifier())
            {
                if (File.Exists(Path.Combine(p_strRepertoire, "HREFERE" + Numero.ToString("0000") + ".OTH")))
                {
                    File.Delete(Path.Combine(p_strRepertoire, "HREFERE" + Numero.ToString("0000") + ".OTH"));
                }
                strHistorique = _oHistoriques.Sauvegarder_Historique(eTypeHistorique.Donnee_Reference);
                File.WriteAllText(Path.Combine(p_strRepertoire, "HREFERE" + Numero.ToString("0000") + ".OTH"), strHistorique);
            }
            if (_oHistoriques[eTypeHistorique.Lien].EstModifier())
            {
                if (File.Exists(Path.Combine(p_strRepertoire, "HLIENS_" + Numero.ToString("0000") + ".OTH")))
                {
                    File.Delete(Path.Combine(p_strRepertoire, "HLIENS_" + Numero.ToString("0000") + ".OTH"));
                }
                strHistorique = _oHistoriques.Sauvegarder_Historique(eTypeHistorique.Lien);
                File.WriteAllText(Path.Combine(p_strRepertoire, "HLIENS_" + Numero.ToString("0000") + ".OTH"), strHistorique);
            }
            if (_oHistoriques[eTypeHistorique.Gamme].EstModifier())
            {
                if (File.Exists(Path.Combine(p_strRepertoire, "HGAMME_" + Numero.ToString("0000") + ".OTH")))
                {
                    File.Delete(Path.Combine(p_strRepertoire, "HGAMME_" + Numero.ToString("0000") + ".OTH"));
                }
                strHistorique = _oHistoriques.Sauvegarder_Historique(eTypeHistorique.Gamme);
                File.WriteAllText(Path.Combine(p_strRepertoire, "HGAMME_" + Numero.ToString("0000") + ".OTH"), strHistorique);
            }
            if (_oHistoriques[eTypeHistorique.Calendrier].EstModifier())
            {
                if (File.Exists(Path.Combine(p_strRepertoire, "HCALEND" + Numero.ToString("0000") + ".OTH")))
                {
                    File.Delete(Path.Combine(p_strRepertoire, "HCALEND" + Numero.ToString("0000") + ".OTH"));
                }
                strHistorique = _oHistoriques.Sauvegarder_Historique(eTypeHistorique.Calendrier);
                File.WriteAllText(Path.Combine(p_strRepertoire, "HCALEND" + Numero.ToString("0000") + ".OTH"), strHistorique);
            }

            return true;
        }
        /// <summary>
        /// Rejects a relation whose Libelle matches an existing one exactly. The match is
        /// case-sensitive, so "Rel1" is refused when "Rel1" exists but accepted when only "REL1"
        /// does, although Relation_Existe would report "REL1" as present.
        /// </summary>
        public bool Ajoute_Relation(claDataRelation p_Rel)
        {
            foreach (claDataRelation rel in _lstRelations)
            {
                if (rel.Libelle == p_Rel.Libelle)
                {
                    return false;
                }
            }
            _lstRelations.Add(p_Rel);

            // Rebuilds every DataRelation from the list, then re-runs formulas on both ends of the
            // new relation when their data is already loaded.
            Active_Relations();
            if (Sources(p_Rel.Source_Origine).EstChargee)
                Sources(p_Rel.Source_Origine).Executer_Formules();
            if (Sources(p_Rel.Source_Destination).EstChargee)
                Sources(p_Rel.Source_Destination).Executer_Formules();
            return true;
        }

        /// <summary>
        /// Matches by reference, drops the DataSet relation of the same name if present and removes
        /// the entry from the list. The break is needed because removing inside the foreach would
        /// invalidate the enumerator. It returns true even when nothing matched.
        /// </summary>
        public bool Supprime_Relation(claDataRelation p_Rel)
        {
            foreach (claDataRelation rel in _lstRelations)
            {
                if (rel == p_Rel)
                {
                    if (_dsPrincipal.Relations.Contains(p_Rel.Libelle))
                    {
                        _dsPrincipal.Relations.Remove(p_Rel.Libelle);
                    }
                    _lstRelations.Remove(rel);
                    break;
                }
            }
            return true;
        }

        /// <summary>
        /// Matches by exact Libelle and removes only the list entry. Any DataRelation of that name
        /// stays in the DataSet until the next Active_Relations, which clears and rebuilds the set.
        /// </summary>
        public bool Supprime_Relation(string p_strLibelleRel)
        {
            foreach (claDataRelation rel in _lstRelations)
            {
                if (rel.Libelle == p_strLibelleRel)
                {
                    _lstRelations.Remove(rel);
                    break;
                }
            }
            return true;
        }

        /// <summary>
        /// Returns false when the table is absent or removal throws, and true after removal.
        /// </summary>
        public bool Supprimer_Table(string p_strNomTable)
        {
            DataTable objTable = null;

            try
            {
                if (!_dsPrincipal.Tables.Contains(p_strNomTable))
                    return false;

                objTable = _dsPrincipal.Tables[p_strNomTable];
                //supprimer les relations associées a la table 
                objTable.ParentRelations.Clear();
                objTable.ChildRelations.Clear();
                //Supprimer la table
                _dsPrincipal.Tables.Remove(objTable);
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Rebuilds the DataSet's relations from the list. A relation is created only when both
        /// source tables exist and every named column is found. A missing column marks the relation
        /// invalid, and a missing table skips it without marking.
        /// </summary>
        public void Active_Relations()
        {
            DataRelation objRel = null;
            int intNbKey = 0;
            DataTable objSource = null;
            DataTable objDest = null;
            bool blnErreurUneColonneIntrouvable = false;
            string strRelationActive = string.Empty;

            // Clearing first means the Contains check below only filters duplicate names within
            // the list itself, so the first entry with a given Libelle wins.
            _dsPrincipal.Relations.Clear();
            try
            {
                foreach (claDataRelation oRel in _lstRelations)
                {
                    blnErreurUneColonneIntrouvable = false;
                    if (!_dsPrincipal.Relations.Contains(oRel.Libelle))
                    {
                        strRelationActive = oRel.Libelle;
                        // Column arrays are sized from the declared column lists. A relation with
                        // two source and two destination columns fills indexes 0 and 1 of each
                        // through intNbKey.
                        DataColumn[] objOrigine = new DataColumn[oRel.Colonnes_Source.Count];
                        DataColumn[] objDestin = new DataColumn[oRel.Colonnes_Destination.Count];

                        if (_dsPrincipal.Tables.Contains(Sources(oRel.Source_Origine).NomTableEnvironnement)
                            && _dsPrincipal.Tables.Contains(Sources(oRel.Source_Destination).NomTableEnvironnement))
                        {
                            objSource = _dsPrincipal.Tables[Sources(oRel.Source_Origine).NomTableEnvironnement];
                            objDest = _dsPrincipal.Tables[Sources(oRel.Source_Destination).NomTableEnvironnement];

                            if (Application.Mode_Verbeux)
                            {
                                Application.AjouterJournalApplication(@"Relation," + oRel.Libelle, false);
                            }
                            intNbKey = 0;
                            foreach (Colonne objCol in oRel.Colonnes_Source)
                            {
                                // Columns are looked up by name in the actual table, and a null
                                // result means the column does not exist. In verbose mode each
                                // found column is logged with its type to help diagnose type
                                // mismatches between the two sides.
                                objOrigine[intNbKey] = objSource.Columns[objCol.Libelle];
                                if (objOrigine[intNbKey] == null)
                                {
                                    blnErreurUneColonneIntrouvable = true;
                                }
                                else if (Application.Mode_Verbeux)
                                {
                                    Application.AjouterJournalApplication("Colonne Source," + objOrigine[intNbKey].ColumnName +
                                        "," + objOrigine[intNbKey].DataType.ToString(), false);
                                }
                                intNbKey++;
                            }
                            intNbKey = 0;
                            foreach (Colonne objCol in oRel.Colonnes_Destination)
                            {
                                objDestin[intNbKey] = objDest.Columns[objCol.Libelle];
                                if (objDestin[intNbKey] == null)
                                {
                                    blnErreurUneColonneIntrouvable = true;
                                }
                                else if (Application.Mode_Verbeux)
                                {
                                    Application.AjouterJournalApplication("Colonne Destination," + objDestin[intNbKey].ColumnName +
                                        "," + objDestin[intNbKey].DataType.ToString(), false);
                                }
                                intNbKey++;
                            }
                            if (!blnErreurUneColonneIntrouvable)
                            {
                                //Création relation
                                try
                                {
                                    // createConstraints is false, so the relation adds no unique
                                    // or foreign-key constraints to the tables. A failure, such as
                                    // mismatched column types or counts, is logged and shown in a
                                    // message box with the relation's name.
                                    objRel = new DataRelation(oRel.Libelle, objOrigine, objDestin, false);
                                }
                                catch (Exception exc)
                                {
                                    Application.AjouterJournalApplication("Erreur creation objet DataRelation " + oRel.Libelle, false);
                                    Application.AjouterJournalApplication(exc.Message, false);
                                    if (exc.InnerException != null)
                                        Application.AjouterJournalApplication(exc.InnerException.Message, false);
                                    MessageBox.Show(System.Windows.Forms.Application.OpenForms[0], exc.Message, claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.Titres_00006, Asy.TypeMessage_Information) + @" " + strRelationActive, MessageBoxButtons.OK, MessageBoxIcon.Error);
                                }

                                //Ajout de la relation a la collection
                                if ((objRel != null) && !_dsPrincipal.Relations.Contains(objRel.RelationName))
                                {
                                    try
                                    {
                                        // An add failure is logged with both table names and each
                                        // column's name and type. A message box shows the same
                                        // text except in batch mode.
                                        _dsPrincipal.Relations.Add(objRel);
                                    }
                                    catch (Exception exc)
                                    {
                                        Application.AjouterJournalApplication("Erreur d'ajout de la relation (Dans ajout methode)  :\n" + oRel.Libelle, false);
                                        string strMessageDebug = exc.Message;
                                        if (objRel != null)
                                        {
                                            strMessageDebug += claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.STACKTRACEMsg_00002, Asy.TypeMessage_Information, new string[] { objRel.RelationName });
                                            strMessageDebug += claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.STACKTRACEMsg_00003, Asy.TypeMessage_Information, new string[] { objRel.ParentTable.TableName, objRel.ChildTable.TableName, });
                                            strMessageDebug += claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.STACKTRACEMsg_00004, Asy.TypeMessage_Information, new string[] { });
                                            foreach (DataColumn oCol in objRel.ParentColumns)
                                            {
                                                strMessageDebug += @"Col=[" + oCol.ColumnName + "] Type [" + oCol.DataType.Name + "]" + Environment.NewLine;
                                            }
                                            strMessageDebug += claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.STACKTRACEMsg_00005, Asy.TypeMessage_Information, new string[] { });
                                            foreach (DataColumn oCol in objRel.ChildColumns)
                                            {
                                                strMessageDebug += @"Col=[" + oCol.ColumnName + "] Type [" + oCol.DataType.Name + "]" + Environment.NewLine;
                                            }
                                        }
                                        if (!ObvaLio.claGlobalInfo.ModeBatch)
                                            MessageBox.Show(System.Windows.Forms.Application.OpenForms[0], exc.StackTrace + Environment.NewLine + strMessageDebug, claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.Titres_00006, Asy.TypeMessage_Information), MessageBoxButtons.OK, MessageBoxIcon.Error);
                                        Application.AjouterJournalApplication(strMessageDebug, false);
                                    }
                                }
                            }
                            else
                            {
                                // Only missing columns set Valide to false, which other code can
                                // check to flag the relation.
                                oRel.Valide = false;
                            }
                        }
                    }
                }
            }
            catch (Exception exc)
            {
                // An unexpected exception anywhere in the loop stops the remaining relations and
                // shows the error with the name of the last relation being processed.
                MessageBox.Show(System.Windows.Forms.Application.OpenForms[0], exc.Message,
                    claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.Titres_00006, Asy.TypeMessage_Information) + @" " + strRelationActive,
                    MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Case-insensitive name lookup through ToUpper, so "rel1" finds "REL1". Ajoute_Relation
        /// compares names exactly instead.
        /// </summary>
        public bool Relation_Existe(string p_strLibelle)
        {
            foreach (claDataRelation oRel in _lstRelations)
            {
                if (oRel.Libelle.ToUpper() == p_strLibelle.ToUpper())
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Clears the compiler's method list so every method is registered again from the current
        /// source and configuration code, then recompiles. A null assembly sets EnErreur and a
        /// localized error message instead of throwing.
        /// </summary>
        public void Recharger_Fonctions_Compilateur()
        {
            _oCompilateur.Methodes.Clear();
            f_Charger_Fonctions_Compilateur();

            System.Reflection.Assembly assembly = _oCompilateur.ReCompile();
            if (assembly == null)
            {
                EnErreur = true;
                Erreur = claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, Asy.MsgAppConnect_00062, Asy.TypeMessage_Information);
            }
        }

        private bool Charger()
        {
            return false;
        }

        #region Private Functions

        /// <summary>
        /// Registers each piece of user code once under a name derived from its owner, then stores
        /// the compiler's id on the owner so later calls can run it by id. A name that already
        /// exists is not re-added, but its id is still fetched and assigned.
        /// </summary>
        private void f_Charger_Fonctions_Compilateur()
        {
            foreach (claSource oSource in _colSources.getListe_Sources())
            {
                if (oSource.MethodeAvantLectureDonnees != null)
                {
                    // Source-level hooks are named by kind plus source number, so source 4 gives
                    // "MethodeAvantLectureDonnees4" and "MethodeApresLectureDonnees4".
                    string strNomMethode = "MethodeAvantLectureDonnees" + oSource.Numero.ToString();
                    if (!_oCompilateur.Methode_Existe(strNomMethode))
                    {
                        _oCompilateur.AjouteMethodeSource(strNomMethode, oSource.MethodeAvantLectureDonnees.Code);
                    }
                    oSource.MethodeAvantLectureDonnees.ID = _oCompilateur.get_MethodeID_ByLibelle(strNomMethode);
                }
                if (oSource.MethodeApresLectureDonnees != null)
                {
                    string strNomMethode = "MethodeApresLectureDonnees" + oSource.Numero.ToString();
                    if (!_oCompilateur.Methode_Existe(strNomMethode))
                    {
                        _oCompilateur.AjouteMethodeSource(strNomMethode, oSource.MethodeApresLectureDonnees.Code);
                    }
                    oSource.MethodeApresLectureDonnees.ID = _oCompilateur.get_MethodeID_ByLibelle(strNomMethode);
                }
                // Only calculated columns of type Fonction are compiled, each as a row method with
                // its declared data type. Source 4 with column "Total" gives "Source4_Total".
                foreach (Colonne oColonne in oSource.Colonnes_Calculees)
                {
                    if (oColonne.Colonne_Type == eTypeColonne.Fonction)
                    {
                        string strNomMethode = "Source" + oSource.Numero.ToString() + "_" + oColonne.Libelle;
                        if (!_oCompilateur.Methode_Existe(strNomMethode))
                        {
                            _oCompilateur.AjouteMethodeRow(strNomMethode, oColonne.Formule_Code, oColonne.Data_Type_Code);
                        }
                        oColonne.Fonction_ID = _oCompilateur.get_MethodeID_ByLibelle(strNomMethode);
                    }
                }
            }
            // Configuration hooks use the configuration number, as in "MethodeAvantLectureConf2"
            // and "MethodeLiens2". The gamme method uses its own Libelle, so two configurations
            // sharing one gamme label share a single compiled method.
            foreach (claConfiguration oConf in Configurations.Values)
            {
                if (oConf.MethodeAvantLectureDonnees != null)
                {
                    string strNomMethode = "MethodeAvantLectureConf" + oConf.Numero.ToString();
                    if (!_oCompilateur.Methode_Existe(strNomMethode))
                    {
                        _oCompilateur.AjouteMethodeConfiguration(strNomMethode, oConf.MethodeAvantLectureDonnees.Code);
                    }
                    oConf.MethodeAvantLectureDonnees.ID = _oCompilateur.get_MethodeID_ByLibelle(strNomMethode);
                }
                if (oConf.MethodeApresLectureDonnees != null)
                {
                    string strNomMethode = "MethodeApresLectureConf" + oConf.Numero.ToString();
                    if (!_oCompilateur.Methode_Existe(strNomMethode))
                    {
                        _oCompilateur.AjouteMethodeConfiguration(strNomMethode, oConf.MethodeApresLectureDonnees.Code);
                    }
                    oConf.MethodeApresLectureDonnees.ID = _oCompilateur.get_MethodeID_ByLibelle(strNomMethode);
                }
                if (oConf.MethodeGamme != null)
                {
                    string strNomMethode = oConf.MethodeGamme.Libelle;
                    if (!_oCompilateur.Methode_Existe(strNomMethode))
                    {
                        _oCompilateur.AjouteMethodeGamme(strNomMethode, oConf.MethodeGamme.Code);
                    }
                    oConf.MethodeGamme.ID = _oCompilateur.get_MethodeID_ByLibelle(strNomMethode);
                }
                if (oConf.MethodeLiens != null)
                {
                    string strNomMethode = "MethodeLiens" + oConf.Numero.ToString();
                    if (!_oCompilateur.Methode_Existe(strNomMethode))
                    {
                        _oCompilateur.AjouteMethodeLien(strNomMethode, oConf.MethodeLiens.Code);
                    }
                    oConf.MethodeLiens.ID = _oCompilateur.get_MethodeID_ByLibelle(strNomMethode);
                }
            }
        }
        private void f_Charger_Historiques()
        {
            Charger_Historique_From_File();
        }
        #endregion

        /// <summary>
        /// Serializes the whole object with XmlSerializer. Only public read-write members without
        /// XmlIgnore are written, which is why the planning version goes through the
        /// Planning_Version string.
        /// </summary>
        public string getConfiguration()
        {
            XmlSerializer oXml = new XmlSerializer(typeof(claEnvironnement));
            StringWriter oStr = new StringWriter();
            oXml.Serialize(oStr, this);
            return oStr.ToString();
        }
        /// <summary>
        /// Replaces this environment's content from XML. The deserialized instance is activated
        /// first, so its sources and configurations are wired and its methods registered before
        /// CopyFrom takes them. This object is then activated so the copied parts point back at it.
        /// </summary>
        public void setConfiguration(string p_XML, claBagDPC p_oBag)
        {
            XmlSerializer oXml = new XmlSerializer(typeof(claEnvironnement));
            StringReader oStr;

            _oBag = p_oBag;

            try
            {
                oStr = new StringReader(p_XML);
                var oNvlEnvironnement = (claEnvironnement)oXml.Deserialize(oStr);
                oNvlEnvironnement.Activer(p_oBag);
                CopyFrom(oNvlEnvironnement);
                Activer(p_oBag);
                Charger_Historique_From_File();
            }
            catch (Exception exc)
            {
                // Any failure, whether bad XML, activation or file reading, is only logged with
                // the exception and inner messages. Callers get no signal beyond the log, and the
                // object keeps whatever state it reached.
                claAppConnect.Instance().AjouterJournalApplication(_oBag.Local.GetText(Asy.IdRes, Asy.MsgAppConnect_00063, Asy.TypeMessage_Information, new string[] { exc.Message + Environment.NewLine + (exc.InnerException != null ? exc.InnerException.Message : string.Empty) }), false);
            }
        }
    }
}
