/*
 * Keeps the planning's in-memory object tables in step with its typed datasets, and upgrades the
 * stored settings of a loaded planning. Loading reads each dataset table with an empty filter, a
 * sort column and only current rows, then passes each key to a Factory method together with this
 * planning. For tasks, links and process information, the object returned is also validated and
 * saved. Unloading calls DechargerInt on every object in a table and then clears the table.
 * f_Planning_MiseAJour_Patches runs the patch methods in a fixed order; the patch shown checks the
 * stored creation, modification and scheduling dates for swapped day and month and rewrites them.
 */
using ObvaLio.DataLayer;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using CalreVo.Kernel;
using CalreVo.Tools;

namespace ObvaLio.AppLayer
{
    public partial class ClaAppPlanning : claAppRoot
    {
        #region Champs
        /// <summary>
        /// Task objects. Initialisation_Collections always replaces this instance with one sized
        /// from the TACHE row count, so a reference obtained earlier through Collection_Taches then
        /// points to the old table.
        /// </summary>
        private Hashtable _tabTaches;
        /// <summary>
        /// Link objects. Initialisation_Collections recreates this table with a load factor of 0.1
        /// when it is null or empty, using more buckets in exchange for fewer collisions.
        /// </summary>
        private Hashtable _tabLiens;
        /// <summary>
        /// Keyed by NUM_INFO_PROCESS. Each value is itself a Hashtable of per-task process
        /// information objects, one inner table per configured information process, as built by
        /// Charger_Collection_IP and walked by Decharger_Collection_IP.
        /// </summary>
        private Hashtable _tabIp;
        private Hashtable _tabRessources_Secondaires;
        private Hashtable _tabFamilles_Ressources_Secondaires;
        private Hashtable _tabBesoins_Ressources_Secondaires;
        private Hashtable _tabBesoins;
        private Hashtable _tabRessources_Besoins;
        private Hashtable _tabTaches_Besoins;
        private Hashtable _tabEntites;
        private Hashtable _tabSections;
        private Hashtable _tabRessources;
        private Hashtable _tabActivitesRessources;
        private Hashtable _tabConfigEntite;
        private Hashtable _tabConfigIP;
        private Hashtable _tabGammes;
        private Hashtable _tabTacheGamme;
        private long _lngIdentifiantGammeCourant;
        private List<ChaineTache> Chaine;
        private DateTime _IndusDateMaxNodeImpacte;
        private bool _blnPasseDeux;
        private const int _NBMAXELEMENT = 20;
        private claAppGestionTacheAlertesCollection _oAlertes;
        private bool _blnAControler;
        private List<long> _lstTachesDeverrouillees;
        private List<long> _colTachesCycle;
        private List<long> _colTacheCalculAlertePosition;
        private List<long> _lstTachesDeplanifiees;
        private List<long> _lstTachesDeplanifieesFull;
        private bool _blnTachedeverrouillee;
        private bool _blnTacheDeplanifier;
        private dsCalendrier _dsCalendrier;
        private dsConfigElementTechnique0 _dsConfigElementTechnique;
        private dsConfigEntite0 _dsConfigEntite;
        private dsConfigMarqueur0 _dsConfigMarqueur;
        private dsElementTechnique0 _dsElementTechnique;
        private dsEntite0 _dsEntite;
        private dsGroupeRessource0 _dsGroupeRessource;
        private dsLien0 _dsLien;
        private dsModeAffichage0 _dsModeAffichage;
        private dsModeAffichageRessource0 _dsModeAffichageRessource;
        private dsRessource0 _dsRessource;
        private dsTache1 _dsTache;
        private dsTacheMarqueur0 _dsTacheMarqueur;
        private dsActivite0 _dsActivite;
        private dsActivite_Famille_Ressource1 _dsActiviteFamilleRessource;
        private dsActiviteRessource0 _dsActiviteRessource;
        private dsActiviteRessourceReglage0 _dsActiviteRessourceReglage;
        private dsActiviteRessourceCadence0 _dsActiviteRessourceCadence;
        private dsUniteOeuvre0 _dsUniteOeuvre;
        private dsListeParametrable0 _dsListeParametrable;
        private dsDonneesReference _dsDonneesReference;
        private dsConfigInfoProcess _dsConfigInfoProcess;
        private dsMethodesCalcul _dsMethodesCalcul;
        private dsPlugin _dsPlugin;
        private dsSysRegistre _dsSysRegistre;
        private dsTache1 _dsCopieTache;
        private dsLien0 _dsCopieLien;
        private dsRessourceSecondaire _dsRessourceSecondaire;
        private ObvaLio.DataLayer.claDataBasePlanning _oDataBasePlanning;
        private ObvaLio.DataLayer.claDataConfig _oDataConfig;
        private ObvaLio.DataLayer.claDataRessource _oDataRessource;
        private ObvaLio.DataLayer.claDataTache _oDataTache;
        private ObvaLio.DataLayer.claDataEntite _oDataEntite;
        private ObvaLio.DataLayer.claDataElementTechnique _oDataElementTechnique;
        private ObvaLio.DataLayer.claDataCalendrier _oDataCalendrier;
        private claDataRessourcesSecondaires _oDataRessourcesSecondaires;
        private ObvaLio.DataLayer.claDataSysRegistre _oDataSysRegistre;
        private claSysRegistre _oSysRegistre;
        private claFileInfo _oFileInfo;
        private claAppChronoDP _oChronoDP;
        private claAppChronoInterface _oChronoInterface;
        private eModeSaisie _ModeSaisie;
        private colModifTache _colModifTache;
        private List<claModifLien> _colModifLien;
        private claUserCollection _oUserCollection;
        private ObvaLio.DataLayer.claDataSysUSer _oDataUSer;
        private dsSysUser _dsSysUser;
        private dsTache1.TACHERow _oTacheCourante;
        public int _OrdoQualite;
        public bool _OrdoSbp;
        public int g_NbJoursMiniEntreDatesLimitesOrdo;
        private bool _blnModeService;
        private claFichierDP _FichierExport;
        private ObvaLio.DataLayer.claDataLockSession _oClaLock;
        private bool _blnPlanningMiseAJour;
        private CalreVo.Tools.claVersion _VersionPlanning;
        private bool _blnPlanningForcerFermeture;
        private eStatutPlanning _Statut;
        private string _strDerniereErreur;
        private bool _blnEnregistrerSous;
        private bool _blnAccesRestreint;
        private claAppGestionHistorique _oClaGestionHistorique;
        private bool _blnEstModele;
        private int _intCodeRetourOuverture;
        private int _intCodeRetourSauvegarde;
        private bool _blnErreurDossierImport;
        private bool _blnOuvert;
        private bool _blnCopie;
        private claAppPlanningSauvegarde _oSauvExport;
        private bool _blnLancementSansImport;
        private claAppChargementCalendrier _oChargeCalendrier;
        private bool _blnEnErreur;
        public Dictionary<long, claAppGestionTacheAlertesCollection> _oTabAlerteTaches;
        private claAppGestionMethodesCalculCollection _MethodesCalculPlanning;
        private claCompilateur _oCompilateur;
        private claAppGestionPluginCollection _colPlugins;
        private claPlugin _oPlugins;
        private DateTime _dteDerniereSauvegarde;
        private System.Threading.Tasks.Task w_taskExport;
        private ClaAppPlanning _planningExport;
        private bool _blnMsgFindErrorDisplayed;
        #endregion

        #region Collections
        /// <summary>
        /// Returns the field itself, not a copy, so callers that add, remove or clear entries
        /// change the planning's own table. Every collection property below works the same way.
        /// </summary>
        public Hashtable Collection_Taches
        {
            get { return _tabTaches; }
        }

        public Hashtable Collection_Liens
        {
            get { return _tabLiens; }
        }

        /// <summary>
        /// Keys are process numbers and values are inner Hashtables of task objects, so reaching
        /// one task's object takes two lookups.
        /// </summary>
        public Hashtable Collection_IP
        {
            get { return _tabIp; }
        }

        public Hashtable Collection_Ressources_Secondaires
        {
            get { return _tabRessources_Secondaires; }
        }

        public Hashtable Collection_Familles_Ressources_Secondaires
        {
            get { return _tabFamilles_Ressources_Secondaires; }
        }

        public Hashtable Collection_Besoins_Ressources_Secondaires
        {
            get { return _tabBesoins_Ressources_Secondaires; }
        }

        public Hashtable Collection_Besoins
        {
            get { return _tabBesoins; }
        }

        public Hashtable Collection_Ressources_Besoins
        {
            get { return _tabRessources_Besoins; }
        }

        public Hashtable Collection_Taches_Besoins
        {
            get { return _tabTaches_Besoins; }
        }

        public Hashtable Collection_Sections
        {
            get { return _tabSections; }
        }

        public Hashtable Collection_Ressources
        {
            get { return _tabRessources; }
        }

        public Hashtable Collection_Activites_Ressources
        {
            get { return _tabActivitesRessources; }
        }

        public Hashtable Collection_Entites
        {
            get { return _tabEntites; }
        }

        public Hashtable Collection_Config_Entites
        {
            get { return _tabConfigEntite; }
        }

        public Hashtable Collection_Config_IP
        {
            get { return _tabConfigIP; }
        }

        public Hashtable Liste_Gammes_Taches
        {
            get { return _tabGammes; }
        }

        public Hashtable Gamme_Tache
        {
            get { return _tabTacheGamme; }
        }

        /// <summary>
        /// Replaces fifteen tables with new empty instances at the default capacity, dropping
        /// whatever they held without calling DechargerInt on it. Liste_Gammes_Taches and
        /// Gamme_Tache keep their current instances.
        /// </summary>
        private void Initialise_TableauxCollections()
        {
            _tabTaches = new Hashtable();
            _tabLiens = new Hashtable();
            _tabIp = new Hashtable();
            _tabRessources_Secondaires = new Hashtable();
            _tabFamilles_Ressources_Secondaires = new Hashtable();
            _tabBesoins_Ressources_Secondaires = new Hashtable();
            _tabBesoins = new Hashtable();
            _tabRessources_Besoins = new Hashtable();
            _tabTaches_Besoins = new Hashtable();
            _tabEntites = new Hashtable();
            _tabSections = new Hashtable();
            _tabRessources = new Hashtable();
            _tabActivitesRessources = new Hashtable();
            _tabConfigEntite = new Hashtable();
            _tabConfigIP = new Hashtable();
        }

        /// <summary>
        ///  Chargement de l'ensemble des collections en mémoire
        /// </summary>
        public void Chargement_Collections(bool p_blnInitialisation)
        {
            // With p_blnInitialisation false, the existing table instances are reused instead of
            // the task, link and process information tables being presized from the datasets.
            if (p_blnInitialisation)
            {
                Initialisation_Collections();
            }

            // Each of the four progress updates passes 15 as its first argument; the texts are
            // resource lookups with a French fallback.
            _oBag.Progression.ModifierProgression1(15, _oLocal.GetText(Asy.Id_Res, "_#1897", "Chargement des données en mémoire"));
            // Configurations, sections, resources and entities load before tasks, and tasks load
            // before links; process information is loaded separately through
            // Charger_Collection_IP.
            Charger_Collections_Configurations();
            Charger_Collection_Sections();
            Charger_Collection_Ressources();
            Charger_Collection_Entites();

            _oBag.Progression.ModifierProgression1(15, _oLocal.GetText(Asy.Id_Res, "_#3924", "Chargement des tâches en mémoire"));
            // Besides creating the task objects, this step runs the constraint propagation of
            // Charger_Collection_Tache over the tasks now in the table.
            Charger_Collection_Tache();

            _oBag.Progression.ModifierProgression1(15, _oLocal.GetText(Asy.Id_Res, "_#3925", "Chargement des liens en mémoire"));
            Charger_Collection_Liens();

            _oBag.Progression.ModifierProgression1(15, _oLocal.GetText(Asy.Id_Res, "_#1898", "Chargement des ressources secondaires en mémoire"));
            // Secondary resources load last, after tasks and links.
            Charger_Collections_Ressources_Secondaires();
        }

        /// <summary>
        ///  Déchargement de l'ensemble des collections
        /// </summary>
        public void Dechargement_Collections()
        {
            // Unload order is tasks, process information, links and secondary resources, followed
            // by sections, resources, entities and configurations. Collection_Activites_Ressources
            // has its own method and is not part of this sequence.
            Decharger_Collection_Tache();
            Decharger_Collection_IP();
            Decharger_Collection_Liens();
            Decharger_Collections_Ressources_Secondaires();
            Decharger_Collection_Sections();
            Decharger_Collection_Ressources();
            Decharger_Collection_Entites();
            Decharger_Collections_Configurations();
        }

        public void Charger_Collections_Configurations()
        {
            // configurations des entités
            claAppGestionConfigEntite oConfigEntite = null;
            // An empty filter with CurrentRows returns every row whose current version exists:
            // deleted rows are skipped, while added and modified rows are included. Rows come
            // sorted by NUM_ENTITE, and the out object from Factory is not used by the loop.
            foreach (dsConfigEntite0.CONFIG_ENTITERow drConfigEntite in _dsConfigEntite.CONFIG_ENTITE.Select("", _dsConfigEntite.CONFIG_ENTITE.NUM_ENTITEColumn.ColumnName, DataViewRowState.CurrentRows))
            {
                claAppGestionConfigEntite.Factory(this, drConfigEntite.NUM_ENTITE, out oConfigEntite, false);
            }

            // configurations des informations process
            claAppGestionConfigInformationProcess oConfigIp = null;
            // Same pattern for process information configurations, sorted by NUM_INFO_PROCESS.
            foreach (dsConfigInfoProcess.CONFIG_INFO_PROCESSRow drConfigIp in _dsConfigInfoProcess.CONFIG_INFO_PROCESS.Select("", _dsConfigInfoProcess.CONFIG_INFO_PROCESS.NUM_INFO_PROCESSColumn.ColumnName, DataViewRowState.CurrentRows))
            {
                claAppGestionConfigInformationProcess.Factory(this, drConfigIp.NUM_INFO_PROCESS, out oConfigIp, false);
            }
        }

        public void Charger_Collection_Sections()
        {
            claAppGestionGroupeRessource oSection = null;
            // One Factory call per resource group code, in code order; the out object is not read.
            foreach (dsRessource0.GROUPE_RESSOURCERow drSection in _dsRessource.GROUPE_RESSOURCE.Select("", _dsRessource.GROUPE_RESSOURCE.COD_GROUPE_RESSOURCEColumn.ColumnName, DataViewRowState.CurrentRows))
            {
                claAppGestionGroupeRessource.Factory(this, drSection.COD_GROUPE_RESSOURCE, out oSection, false);
            }
        }

        public void Charger_Collection_Ressources()
        {
            claAppGestionRessource oRessource = null;
            // One Factory call per resource code, in code order.
            foreach (dsRessource0.RESSOURCERow drRessource in _dsRessource.RESSOURCE.Select("", _dsRessource.RESSOURCE.COD_RESSOURCEColumn.ColumnName, DataViewRowState.CurrentRows))
            {
                claAppGestionRessource.Factory(this, drRessource.COD_RESSOURCE, out oRessource, false);
            }
        }

        public void Charger_Collection_Entites()
        {
            claAppGestionEntite oEntite = null;
            // Builds a two-column sort, entity number then entity code, so rows sharing a number
            // are ordered by code. Factory receives both values.
            string strTri = _dsEntite.ENTITE.NUM_ENTITEColumn.ColumnName + "," + _dsEntite.ENTITE.COD_ENTITEColumn.ColumnName;
            foreach (dsEntite0.ENTITERow drEntite in _dsEntite.ENTITE.Select("", strTri, DataViewRowState.CurrentRows))
            {
                claAppGestionEntite.Factory(this, drEntite.NUM_ENTITE, drEntite.COD_ENTITE, out oEntite, false);
            }
        }

        public void Decharger_Collections_Configurations()
        {
            // Each stored value is cast to its expected type before DechargerInt, so a value of
            // another type in this table throws InvalidCastException. Clear comes after the loop
            // because a Hashtable cannot be changed while its Values are being enumerated.
            foreach (object oConfigEntite in Collection_Config_Entites.Values)
            {
                ((claAppGestionConfigEntite)oConfigEntite).DechargerInt();
            }
            Collection_Config_Entites.Clear();

            foreach (object oConfigIp in Collection_Config_IP.Values)
            {
                ((claAppGestionConfigInformationProcess)oConfigIp).DechargerInt();
            }
            Collection_Config_IP.Clear();
        }

        public void Decharger_Collections_Ressources_Secondaires()
        {
            // Unloads families, then secondary resources, need–resource pairs, resource–need pairs
            // and finally needs, each followed by a Clear of its table.
            foreach (object oFamille in Collection_Familles_Ressources_Secondaires.Values)
            {
                ((claAppGestionFamilleRessourceSecondaire)oFamille).DechargerInt();
            }
            Collection_Familles_Ressources_Secondaires.Clear();

            foreach (object oRessourceSecondaire in Collection_Ressources_Secondaires.Values)
            {
                ((claAppGestionRessourceSecondaire)oRessourceSecondaire).DechargerInt();
            }
            Collection_Ressources_Secondaires.Clear();

            foreach (object oBesoinRs in Collection_Besoins_Ressources_Secondaires.Values)
            {
                ((claAppGestionBesoinRessourceSecondaire)oBesoinRs).DechargerInt();
            }
            Collection_Besoins_Ressources_Secondaires.Clear();

            foreach (object oRessourceBesoin in Collection_Ressources_Besoins.Values)
            {
                ((claAppGestionRessourceBesoin)oRessourceBesoin).DechargerInt();
            }
            Collection_Ressources_Besoins.Clear();

            foreach (object oBesoin in Collection_Besoins.Values)
            {
                ((claAppGestionBesoin)oBesoin).DechargerInt();
            }
            Collection_Besoins.Clear();
        }

        public void Charger_Collections_Ressources_Secondaires()
        {
            // familles de ressources secondaires
            claAppGestionFamilleRessourceSecondaire oFamille = null;
            // Loads families first, then secondary resources, needs and the two pairing tables,
            // each sorted by its key columns.
            foreach (dsRessourceSecondaire.Famille_Ressource_SecondaireRow drFamille in _dsRessourceSecondaire.Famille_Ressource_Secondaire.Select("", _dsRessourceSecondaire.Famille_Ressource_Secondaire.ID_FAMILLEColumn.ColumnName, DataViewRowState.CurrentRows))
            {
                claAppGestionFamilleRessourceSecondaire.Factory(this, drFamille.ID_FAMILLE, out oFamille, false);
            }

            // ressources secondaires
            claAppGestionRessourceSecondaire oRessourceSecondaire = null;
            foreach (dsRessourceSecondaire.Ressource_SecondaireRow drRessourceSecondaire in _dsRessourceSecondaire.Ressource_Secondaire.Select("", _dsRessourceSecondaire.Ressource_Secondaire.ID_RSColumn.ColumnName, DataViewRowState.CurrentRows))
            {
                claAppGestionRessourceSecondaire.Factory(this, drRessourceSecondaire.ID_RS, out oRessourceSecondaire, false);
            }

            // besoins
            claAppGestionBesoin oBesoin = null;
            foreach (dsRessourceSecondaire.BESOINRow drBesoin in _dsRessourceSecondaire.BESOIN.Select("", _dsRessourceSecondaire.BESOIN.ID_BESOINColumn.ColumnName, DataViewRowState.CurrentRows))
            {
                claAppGestionBesoin.Factory(this, drBesoin.ID_BESOIN, out oBesoin, false);
            }

            // besoins / ressources secondaires
            claAppGestionBesoinRessourceSecondaire oBesoinRs = null;
            // Sorts by need id then secondary resource id; Factory receives both ids for each
            // pairing.
            string strTriBesoinRs = _dsRessourceSecondaire.Besoin_Ressource_Secondaire.ID_BESOINColumn.ColumnName + "," + _dsRessourceSecondaire.Besoin_Ressource_Secondaire.ID_RSColumn.ColumnName;
            foreach (dsRessourceSecondaire.Besoin_Ressource_SecondaireRow drBesoinRs in _dsRessourceSecondaire.Besoin_Ressource_Secondaire.Select("", strTriBesoinRs, DataViewRowState.CurrentRows))
            {
                claAppGestionBesoinRessourceSecondaire.Factory(this, drBesoinRs.ID_BESOIN, drBesoinRs.ID_RS, out oBesoinRs, false);
            }

            // ressources / besoins
            claAppGestionRessourceBesoin oRessourceBesoin = null;
            // Sorts by resource code then need id; Factory receives both values for each pairing.
            string strTriRessourceBesoin = _dsRessourceSecondaire.Ressource_Besoin.COD_RESSOURCEColumn.ColumnName + "," + _dsRessourceSecondaire.Ressource_Besoin.ID_BESOINColumn.ColumnName;
            foreach (dsRessourceSecondaire.Ressource_BesoinRow drRessourceBesoin in _dsRessourceSecondaire.Ressource_Besoin.Select("", strTriRessourceBesoin, DataViewRowState.CurrentRows))
            {
                claAppGestionRessourceBesoin.Factory(this, drRessourceBesoin.COD_RESSOURCE, drRessourceBesoin.ID_BESOIN, out oRessourceBesoin, false);
            }
        }

        public void Decharger_Collection_Sections()
        {
            // DechargerInt on every section, then the table is emptied.
            foreach (object oSection in Collection_Sections.Values)
            {
                ((claAppGestionGroupeRessource)oSection).DechargerInt();
            }
            Collection_Sections.Clear();
        }

        public void Decharger_Collection_Ressources()
        {
            foreach (object oRessource in Collection_Ressources.Values)
            {
                ((claAppGestionRessource)oRessource).DechargerInt();
            }
            Collection_Ressources.Clear();
        }

        public void Decharger_Collection_Activites_Ressources()
        {
            foreach (object oActivite in Collection_Activites_Ressources.Values)
            {
                ((claAppGestionActiviteRessource)oActivite).DechargerInt();
            }
            Collection_Activites_Ressources.Clear();
        }

        public void Decharger_Collection_Entites()
        {
            foreach (object oEntite in Collection_Entites.Values)
            {
                ((claAppGestionEntite)oEntite).DechargerInt();
            }
            Collection_Entites.Clear();
        }

        public void Decharger_Collection_Tache()
        {
            foreach (object oTache in Collection_Taches.Values)
            {
                ((claAppGestionTache)oTache).DechargerInt();
            }
            Collection_Taches.Clear();
        }

        public void Initialisation_Collections()
        {
            // Capacity is the row count plus 1000; for example, 2000 task rows give an initial
            // capacity of 3000. The previous instance is dropped without DechargerInt, so
            // Decharger_Collection_Tache must run first if the old objects need unloading.
            _tabTaches = new Hashtable(_dsTache.TACHE.Rows.Count + 1000);

            // Links and process information are only recreated when absent or empty, so tables
            // that already hold entries survive this call.
            if (_tabLiens == null || _tabLiens.Count == 0)
            {
                // The second argument is the load factor, the lowest value Hashtable accepts
                // (range 0.1 to 1.0); for example, 400 link rows give a capacity of 1400.
                _tabLiens = new Hashtable(_dsLien.LIEN.Rows.Count + 1000, 0.1f);
            }

            if (_tabIp == null || _tabIp.Count == 0)
            {
                // Sized from the task row count, not from the number of process information
                // configurations.
                _tabIp = new Hashtable(_dsTache.TACHE.Rows.Count + 1000);
            }
        }

        public void Charger_Collection_Tache()
        {
            claAppGestionTache oTache = null;
            // Rows are read in ID_TACHE order. When Factory returns false, no object is handled
            // for that row and it is skipped.
            foreach (dsTache1.TACHERow drTache in _dsTache.TACHE.Select("", _dsTache.TACHE.ID_TACHEColumn.ColumnName, DataViewRowState.CurrentRows))
            {
                if (ObvaLio.claAppGestionTache.Factory(this, drTache.ID_TACHE, out oTache, false))
                {
                    // Marker alerts are switched on for every task Factory returns, before and
                    // regardless of validation.
                    oTache.Marqueurs.SetAlerte_Marqueurs(true);
                    // The error code starts at -1 and is passed by ref to Valider but not read
                    // afterwards; only a task that passes Valider is saved with
                    // EnregistrerFull(true, true).
                    int intCodeErreur = -1;
                    if (oTache.Valider(ref intCodeErreur))
                    {
                        oTache.EnregistrerFull(true, true);
                    }
                }
            }

            // propagation des contraintes depuis les tâches sans lien entrant / sortant
            foreach (claAppGestionTache oTacheCollection in Collection_Taches.Values)
            {
                // Second pass over every task object now in Collection_Taches, in Hashtable order
                // rather than ID order. A task without incoming links starts an earliest-start
                // propagation, a task without outgoing links starts a latest-finish propagation,
                // and a task with neither starts both.
                if (oTacheCollection.LiensEntrants(false).Count == 0)
                {
                    // A fresh list is passed by ref for each starting task and is discarded after
                    // the call.
                    List<sPropagation> lstPropagationDebut = new List<sPropagation>();
                    oTacheCollection.PropagerContrainte_DateDebutAuPlusTot(ref lstPropagationDebut, null, null, null, false);
                }
                if (oTacheCollection.LiensSortants(false).Count == 0)
                {
                    List<sPropagation> lstPropagationFin = new List<sPropagation>();
                    // Same for the latest-finish direction, again with its own fresh list.
                    oTacheCollection.PropagerContrainte_DateFinAuPlusTard(ref lstPropagationFin, null, null, null, false);
                }
            }
        }

        public void Decharger_Collection_Liens()
        {
            // DechargerInt on every link, then the table is emptied.
            foreach (object oLien in Collection_Liens.Values)
            {
                ((claAppGestionLien)oLien).DechargerInt();
            }
            Collection_Liens.Clear();
        }

        public void Charger_Collection_Liens()
        {
            claAppGestionLien oLien = null;
            // Rows come sorted by source task id. Factory identifies a link by source, destination
            // and link type, and a row for which it returns false is skipped.
            foreach (dsLien0.LIENRow drLien in _dsLien.LIEN.Select("", _dsLien.LIEN.ID_TACHE_SOURCEColumn.ColumnName, DataViewRowState.CurrentRows))
            {
                if (claAppGestionLien.Factory(this, drLien.ID_TACHE_SOURCE, drLien.ID_TACHE_DESTINATION, drLien.TYPE_LIEN, out oLien))
                {
                    int intCodeErreur = -1;
                    // Only a link that passes Valider is saved with Enregistrer(true); the error
                    // code is not read.
                    if (oLien.Valider(ref intCodeErreur))
                    {
                        oLien.Enregistrer(true);
                    }
                }
            }
        }

        public void Decharger_Collection_IP()
        {
            foreach (object oTabIpTaches in Collection_IP.Values)
            {
                // Two levels: outer values are the per-process Hashtables and inner values are the
                // task objects. Every inner object is unloaded before the outer Clear, which drops
                // the inner tables without clearing them one by one.
                foreach (object oIp in ((Hashtable)oTabIpTaches).Values)
                {
                    ((claAppGestionTacheInformationProcess)oIp).DechargerInt();
                }
            }
            Collection_IP.Clear();
        }

        public void Charger_Collection_IP()
        {
            claAppGestionTacheInformationProcess oIp = null;
            foreach (dsConfigInfoProcess.CONFIG_INFO_PROCESSRow drConfigIp in _dsConfigInfoProcess.CONFIG_INFO_PROCESS.Rows)
            {
                // Builds a filter such as "NUM_INFO_PROCESS = 7" for process number 7, from the
                // column name and the number's text. The matching task rows are sorted by
                // ID_TACHE.
                string strFiltre = _dsTache.TACHE_INFO_PROCESS.NUM_INFO_PROCESSColumn.ColumnName + " = " + drConfigIp.NUM_INFO_PROCESS.ToString();
                // The inner table created just below is added with Hashtable.Add, which throws
                // ArgumentException when the process number is already a key, so _tabIp must not
                // yet hold it. Its capacity is the matching row count plus 500; for example, 3
                // rows give 503.
                dsTache1.TACHE_INFO_PROCESSRow[] tabIpTaches = (dsTache1.TACHE_INFO_PROCESSRow[])_dsTache.TACHE_INFO_PROCESS.Select(strFiltre, _dsTache.TACHE_INFO_PROCESS.ID_TACHEColumn.ColumnName, DataViewRowState.CurrentRows);

                // une table par information process
                _tabIp.Add(drConfigIp.NUM_INFO_PROCESS, new Hashtable(tabIpTaches.Length + 500));

                foreach (dsTache1.TACHE_INFO_PROCESSRow drIpTache in tabIpTaches)
                {
                    // Factory receives the task id and the process number; a rejected row is
                    // skipped, and only an object that passes Valider is saved with Enregistrer.
                    if (ObvaLio.claAppGestionTacheInformationProcess.Factory(this, drIpTache.ID_TACHE, drIpTache.NUM_INFO_PROCESS, out oIp))
                    {
                        int intCodeErreur = -1;
                        if (oIp.Valider(ref intCodeErreur))
                        {
                            oIp.Enregistrer();
                        }
                    }
                }
            }
        }

        public claAppGestionTacheInformationProcess claAppGestionTacheInformationProcess
        {
            get { return null; }
            set { }
        }

        public claAppGestionCalendrier claAppGestionCalendrier
        {
            get { return null; }
            set { }
        }

        public claAppGestionTache claAppGestionTache
        {
            get { return null; }
            set { }
        }
        #endregion

        #region Application des patches
        /// <summary>
        ///  Application de l'ensemble des patches sur le planning
        /// </summary>
        public void f_Planning_MiseAJour_Patches()
        {
            // The progress text is only updated while the progress display is visible; the patches
            // run either way.
            if (_oBag.Progression.Visible)
            {
                _oBag.Progression.ModifierProgression1(25, _oBag.Local.GetText(Asy.Id_Res, "_#1283", "Application des patchs"));
            }

            // Patches run in this fixed order on every call. f_Patch_2_0_0_1, for one, reads its
            // own registry flag and returns early when its work is already done.
            f_Patch_2_0_0_1();
            f_Patch_Ordre_Jour_Type();
            f_Patch_Mise_Ajour_Couleur_2_2_0();
            f_Patch_EtatTache();
            f_Patch_Alertes_2_2_0();
            f_Patch_Exculsion_Mode_Affichage();
            f_Patch_Alerte_Manuelle();
            f_Patch_Subdivision_Id_ERP();
            f_Patch_Ressource_3_1_0();
            f_Patch_Jours_Feries();
            f_Patch_Active_Methodes_Calucul();
            f_Patch_Alertes_3_3_0();
            f_Patch_Mode_Calcul_Taches_3_8_0();
            f_patch_Format_export_3_9_2();
            f_Patch_Ressource_3_10_0();

            if (_oBag.Progression.Visible)
            {
                // Guarded by the same visibility test as the opening progress update.
                _oBag.Progression.ModifierProgression2(-1, "");
            }
        }
        #endregion

        #region Patch ancien planning (avant 2.0.0.1)
        /// <summary>
        ///  Patch ancien planning (avant 2.0.0.1)
        /// </summary>
        public void f_Patch_2_0_0_1()
        {
            // ------------------------------------------
            string strValeur = "";
            // Reads the start-of-scheduling value as the raw stored string straight from the
            // registry dataset, found by chapter, key and sub-chapter. strValeur keeps its initial
            // value when no row exists.
            dsSysRegistre.SYS_REGISTRERow drSysRegistre = _dsSysRegistre.SYS_REGISTRE.FindByCHAPITRECLESOUS_CHAPITRE(claEnumAcces.GetDescription(eChapitreSysRegistre.Configuration_General)
                                                       , claEnumAcces.GetDescription(eCleSysRegistre_Planification.Date_Debut_Ordonnancement)
                                                       , claEnumAcces.GetDescription(eSousChapitreSysRegistre_General.Planification));
            if (drSysRegistre != null)
            {
                // The early return that follows needs both the patch flag and a "T" in the raw
                // value, the date–time separator of ISO 8601 text. A set flag with a non-ISO
                // value, or a missing row, runs the patch again.
                strValeur = drSysRegistre.VALEUR;
            }
            // ------------------------------------------

            // patch déjà passé et date d'ordonnancement déjà enregistrée au format ISO : rien à faire
            if (
                  (bool)_oSysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Patch, eCleSysRegistre_Patch.patch_base_2_0_0_1)
                  && strValeur.Contains("T")
              )
            {
                // ok on est déjà passé dans ce patch
                return;
            }
            // -

            DateTime dteCreation;
            // All four dates are read with f_Get_Valeur_Registre_Sans_Date_ISO, and each read
            // reports through its ref flag whether the key was found.
            DateTime oDateMiseAjour;

            DateTime dteDebutOrdo;
            DateTime dteFinOrdo;
            //
            bool blnCreationTrouvee = false;
            bool blnModificationTrouvee = false;
            bool blnDebutOrdoTrouvee = false;
            bool blnDateFinOrdoTrouvee = false;

            // 0 : inconnu ; -1 : jour et mois inversés ; 1 : format français
            int iErreurChargement = 0;

            // chargement des dates de modification et de création
            oDateMiseAjour = (DateTime)_oSysRegistre.f_Get_Valeur_Registre_Sans_Date_ISO(eChapitreSysRegistre.Information_Base
                                                                                       , eSousChapitreSysRegistre_Information.Information_Base
                                                                                       , eCleSysRegistre_Information_Base.Date_Modification
                                                                                       , ref blnModificationTrouvee
                                                                                       , true
                                                                                       );
            dteCreation = (DateTime)_oSysRegistre.f_Get_Valeur_Registre_Sans_Date_ISO(eChapitreSysRegistre.Information_Base
                                                                                         , eSousChapitreSysRegistre_Information.Information_Base
                                                                                         , eCleSysRegistre_Information_Base.Date_Creation
                                                                                         , ref blnCreationTrouvee
                                                                                         , true
                                                                                         );

            // chargement de la date de debut ordonancement en mémoire
            dteDebutOrdo = (DateTime)_oSysRegistre.f_Get_Valeur_Registre_Sans_Date_ISO(eChapitreSysRegistre.Configuration_General
                                                                                            , eSousChapitreSysRegistre_General.Planification
                                                                                            , eCleSysRegistre_Planification.Date_Debut_Ordonnancement
                                                                                            , ref blnDebutOrdoTrouvee
                                                                                            , true
                                                                                            );

            // chargement de la date de fin ordonancement en mémoire
            dteFinOrdo = (DateTime)_oSysRegistre.f_Get_Valeur_Registre_Sans_Date_ISO(eChapitreSysRegistre.Configuration_General
                                                                                          , eSousChapitreSysRegistre_General.Planification
                                                                                          , eCleSysRegistre_Planification.Date_Fin_Ordonnancement
                                                                                          , ref blnDateFinOrdoTrouvee
                                                                                          , true
                                                                                          );

            // A missing modification, start or end date sends the patch straight to the day–month
            // swap path, which then swaps only the dates that were found.
            if (   !blnModificationTrouvee
                || !blnDebutOrdoTrouvee
                || !blnDateFinOrdoTrouvee
                )
            {
                iErreurChargement = -1;
            }


            // Any day above 12 shows the value cannot be a swapped date, because a read day of 25
            // would become month 25 after a swap. The French format is then taken as correct, and
            // the later checks, which all require 0, are skipped.
            if (iErreurChargement == 0)
            {
                // on cherche les formats impossibles
                if ( oDateMiseAjour.Day > 12 || dteDebutOrdo.Day > 12 || dteFinOrdo.Day > 12)
                {
                    // on est sûr d'être en format français
                    iErreurChargement = 1;
                }

            }

            // la fin d'ordonnancement doit être au moins au delta de jours après le début
            if (iErreurChargement == 0 && dteFinOrdo.AddDays(-(_oSysRegistre.Delta_Jours_Ordonancement)) < dteDebutOrdo)
            {
                // For example, with a delta of 30 days and an end only 20 days after the start,
                // the end minus 30 days falls before the start, so the dates are treated as
                // swapped.
                iErreurChargement = -1;
            }

            // la date de modification ne peut pas être dans le futur
            if (iErreurChargement == 0 && oDateMiseAjour.Date > System.DateTime.Today)
            {
                // Compares calendar dates only, so a modification made later today still passes.
                iErreurChargement = -1;
            }

            // la date de modification ne peut pas être antérieure à la date de création
            if (iErreurChargement == 0 && blnCreationTrouvee && oDateMiseAjour < dteCreation)
            {
                // Only checked when a creation date was found.
                iErreurChargement = -1;
            }

            // The outcome is -1 to swap day and month in every found date, 0 when no day exceeds
            // 12 and every check passed, and 1 when the dates already read correctly.
            switch (iErreurChargement)
            {
                case -1:
                    // on est sûr d'avoir un bug fortement probable 
                    if (blnModificationTrouvee)
                    {
                        // f_Patch_Intervertir_Jour_Mois changes the local value by ref; the
                        // swapped values reach the registry only through the writes after the
                        // switch.
                        f_Patch_Intervertir_Jour_Mois(ref oDateMiseAjour);
                    }
                    if (blnDebutOrdoTrouvee)
                    {
                        f_Patch_Intervertir_Jour_Mois(ref dteDebutOrdo);
                    }
                    if (blnDateFinOrdoTrouvee)
                    {
                        f_Patch_Intervertir_Jour_Mois(ref dteFinOrdo);
                    }
                    if (blnCreationTrouvee)
                    {
                        f_Patch_Intervertir_Jour_Mois(ref dteCreation);
                    }
                    break;

                case 0:
                    // impossible de déterminer le format : on réinitialise les dates à partir d'aujourd'hui
                    oDateMiseAjour = System.DateTime.Now;
                    dteDebutOrdo = oDateMiseAjour;
                    dteFinOrdo = dteDebutOrdo.AddDays(_oSysRegistre.Delta_Jours_Ordonancement);
                    if (blnCreationTrouvee)
                    {
                        dteCreation = oDateMiseAjour;
                    }

                    // For every planning type except Service_Service, the progress display is
                    // stopped around a blocking message box. Planning help mode is also switched
                    // off, and the message asks the user to check the start date before switching
                    // it back on.
                    if (Type_Planning != eTypePlanning.Service_Service)
                    {
                        _oBag.Progression.Stop();
                        _oSysRegistre.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General,
                                                                    eSousChapitreSysRegistre_General.Planification,
                                                                     eCleSysRegistre_Planification.Mode_Aide_Planification,
                                                                      false,
                                                                      true);

                        f_Afficher_Message(this._oBag.Local.GetText(Asy.Id_Res, "_#1110", "Suite au patch 2.0.7.1 l'aide à la planification a été désactivée.%/Merci de vérifier votre date de début d'aide à la planification avant de la réactiver."),
                                                      _oBag.Local.GetText(Asy.Id_Res, "_#1145", "Application d'un patch"),
                                                      MessageBoxButtons.OK,
                                                      MessageBoxIcon.Warning);
                        _oBag.Progression.Start();
                    }
                    break;

                case 1:
                    // format français : les dates sont correctes
                    break;

            }

            // enregistrement des dates
            _oSysRegistre.f_Set_Valeur_Registre(eChapitreSysRegistre.Information_Base
                                            , eSousChapitreSysRegistre_Information.Information_Base
                                            , eCleSysRegistre_Information_Base.Date_Creation
                                             , dteCreation
                                                , p_blnAppelInterne: true
                                            );
            // All four dates are written back whatever the switch chose, each with
            // p_blnAppelInterne set. This includes the creation date written just above, which
            // holds whatever the read returned when the key was not found.
            _oSysRegistre.f_Set_Valeur_Registre(eChapitreSysRegistre.Information_Base
                                             , eSousChapitreSysRegistre_Information.Information_Base
                                             , eCleSysRegistre_Information_Base.Date_Modification
                                             , oDateMiseAjour
                                              , p_blnAppelInterne: true
                                              );
            _oSysRegistre.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General
                                                    , eSousChapitreSysRegistre_General.Planification
                                                    , eCleSysRegistre_Planification.Date_Debut_Ordonnancement
                                                    , dteDebutOrdo
                                                    , p_blnAppelInterne: true
                                                    );
            _oSysRegistre.f_Set_Valeur_Registre(eChapitreSysRegistre.Configuration_General
                                                    , eSousChapitreSysRegistre_General.Planification
                                                    , eCleSysRegistre_Planification.Date_Fin_Ordonnancement
                                                    , dteFinOrdo
                                                         , p_blnAppelInterne: true
                                                    );

            // réinitialisation de la dernière date de planning des utilisateurs
            foreach (dsSysUser.SYS_USER_REGISTRERow drUserRegistre in _dsSysUser.SYS_USER_REGISTRE.Rows)
            {
                // Every user's stored Derniere_Date_Planning row is reset to the ISO text of
                // XGANTT_DATE_NULLE, and the current user's preference is set to the same value
                // through SetPreference.
                if (drUserRegistre.CLE == "Derniere_Date_Planning")
                {
                    drUserRegistre.VALEUR = DateTimeTools.DateTimeToISO(claGlobalInfo.XGANTT_DATE_NULLE);
                }
            }
            // The patch flag is written last. If any earlier step throws, the flag stays unset,
            // and the check at the top does not skip the patch on the next run.
            Utilisateur_Courant.SetPreference(eChapitreSysRegistreUtilisateur.Configuration_Generale
                                            , eSousChapitreSysRegistreUtilisateur.Planning
                                            , eCleSysRegistreUtilisateur_Preferences.Planning_Derniere_Date_Planning
                                            , claGlobalInfo.XGANTT_DATE_NULLE);

            // le patch est marqué comme appliqué
            _oSysRegistre.Set_Valeur_Registre(eChapitreSysRegistre.Information_Base
                                             , eSousChapitreSysRegistre_Information.Patch
                                             , eCleSysRegistre_Patch.patch_base_2_0_0_1, true);
        }
        #endregion
    }
}
