/*
 * Builds a planning object, either fresh or as a copy of another planning, and holds the
 * task-level scheduling helpers that push a task clear of other work on a resource. The main
 * constructor creates the helper objects, each given the shared bag and this planning, and
 * subscribes to save-export, calendar-loading and licence events. The copy constructor chains to
 * it with no bag and the copy flag set, then detaches those handlers and copies every dataset of
 * the source. After that it rebuilds the user, chrono, calendar and calculation-method helpers
 * against the source's bag. The overlap checks work on a resource record and a task array passed
 * by reference. They move their scan cursors (NumStarted, NumDeadLine) forward or back as they go,
 * change task dates through the calendar helpers, and relink tasks through
 * f_Calcul_Nouvelles_Dates.
 */
namespace ObvaLio.AppLayer
{
    using System.IO;


    using CalreVo.Kernel;
    using CalreVo.Tools;
    using ObvaLio.DataLayer;
    using System.Data;
    using System.Data.Common;
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using Microsoft.VisualBasic;

    public partial class ClaAppPlanning : claAppRoot
    {
        #region Declarations

        /// <summary>
        /// Keyed by task id; f_InitTacheModifiee adds at most one history entry per id, so only the
        /// first change to a task is recorded.
        /// </summary>
        private Dictionary<long, claAppHistorique> _tabHistoModifNCT = new Dictionary<long, claAppHistorique>();

        private bool _Decalage = true;

        private List<string> _tabRessourceAPlanifierVisible = new List<string>();

        private Dictionary<int, List<long>> _tabAtraiter = new Dictionary<int, List<long>>();

        /// <summary>
        /// Six entries, each of the values 0 to 5 once; the same sequence as _OrdoOrdreFav, and the
        /// same length as _OrdoCoeff and _OrdoPoids.
        /// </summary>
        public int[] _OrdoOrdreTabou = new int[] { 4, 3, 0, 1, 5, 2 };

        public int[] _OrdoOrdreFav = new int[] { 4, 3, 0, 1, 5, 2 };

        /// <summary>
        /// Six coefficients in falling order, one per position of the two order arrays above.
        /// </summary>
        public int[] _OrdoCoeff = new int[] { 100, 75, 50, 30, 20, 10 };

        /// <summary>
        /// Six slots that start at zero.
        /// </summary>
        public int[] _OrdoPoids = new int[6];

        private string _WarningMsg = "";

        private Dictionary<int, bool> _tabHasChange = new Dictionary<int, bool>();

        #endregion

        #region Evenements

        /// <summary>
        /// Notifications offered to the hosting interface, each with its own delegate type.
        /// </summary>
        public event Import_RAZEventHandler Import_RAZ;
        public event Import_Max_DatasetsEventHandler Import_Max_Datasets;
        public event Import_DataSetSuivantEventHandler Import_DataSetSuivant;
        public event MessageEventHandler Message;
        public event Evt_Fermer_PlanningEventHandler Evt_Fermer_Planning;
        public event Evt_Afficher_Fenetre_AproposEventHandler Evt_Afficher_Fenetre_Apropos;
        public event Fin_AidePlanificationEventHandler Fin_AidePlanification;
        public event Evt_Afficher_Selection_ModeAffichageEventHandler Evt_Afficher_Selection_ModeAffichage;
        public event Debut_AidePlanificationEventHandler Debut_AidePlanification;
        public event ChargementSemaineEventHandler ChargementSemaine;
        public event Fin_Chargement_DataSetEventHandler Fin_Chargement_DataSet;
        public event Fin_Creation_DataSetEventHandler Fin_Creation_DataSet;
        public event GetCompilateurEventHandler GetCompilateur;

        #endregion

        #region Constructeurs

        /// <summary>
        /// Creates every helper with _oBag and this, so the helpers can call back into this
        /// planning. Passing true for p_blnCopie skips the plugin collection; the copy constructor
        /// relies on this.
        /// </summary>
        public ClaAppPlanning(claBag p_oBag, bool p_blnCopie = false) : base(p_oBag)
        {
            _oFileInfo = new claFileInfo();
            _oChronoDP = new claAppChronoDP(_oBag, this);
            _oChronoInterface = new claAppChronoInterface(this);
            _colModifTache = new colModifTache();
            _ModeSaisie = eModeSaisie.Inactive;
            _oSysRegistre = new claSysRegistre(p_oBag, this);
            _oUserCollection = new claUserCollection(p_oBag);
            _oClaLock = new ObvaLio.DataLayer.claDataLockSession(_oBag, this);
            _blnPlanningForcerFermeture = false;
            _blnPlanningMiseAJour = false;
            _strDerniereErreur = string.Empty;
            _oClaGestionHistorique = new claAppGestionHistorique(this);
            _colModifLien = new List<claModifLien>();
            _dsCopieTache = new dsTache1();
            _dsCopieLien = new dsLien0();
            _blnEstModele = false;
            _blnOuvert = false;
            _blnCopie = false;

            // The export saver reports the end of a save through Fin_Sauvegarde, which goes to
            // f_FinSauvegardeExport.
            _oSauvExport = new claAppPlanningSauvegarde(_oBag);
            _oSauvExport.Fin_Sauvegarde += new claAppPlanningSauvegarde.Fin_SauvegardeEventHandler(f_FinSauvegardeExport);

            _blnLancementSansImport = false;

            _blnEnErreur = false;

            // Week loads from the calendar loader go to f_Chargement_Calendrier_Affichage; the
            // copy constructor detaches this handler again.
            _oChargeCalendrier = new claAppChargementCalendrier(_oBag, this);
            _oChargeCalendrier.ChargementSemaine += new claAppChargementCalendrier.ChargementSemaineEventHandler(this.f_Chargement_Calendrier_Affichage);

            _tabGammes = new Hashtable();
            _tabTacheGamme = new Hashtable();
            _lngIdentifiantGammeCourant = 0;

            // The copy constructor chains here with a null bag, so the licence subscription is
            // made only for plannings built directly.
            if (_oBag != null)
            {
                _oBag.Licence.Evt_VLS_Fermer_Planning += new claAppLicence.Evt_VLS_Fermer_PlanningEventHandler(f_Evt_VLS_Fermer_Planning);
            }

            _oTabAlerteTaches = new Dictionary<long, claAppGestionTacheAlertesCollection>();
            _MethodesCalculPlanning = new claAppGestionMethodesCalculCollection(_oBag, this);

            // Runs after the alert and calculation-method collections exist, before plugins are
            // created.
            Initialise_TableauxCollections();

            if (!p_blnCopie)
            {
                _colPlugins = new claAppGestionPluginCollection(_oBag, this);
            }

            _dteDerniereSauvegarde = System.DateTime.Now;
        }

        /// <summary>
        /// Chains to the main constructor with no bag and the copy flag, so no plugins are created,
        /// then takes the source's bag. Each of the three stages below catches its own errors. A
        /// failed dataset copy stops construction early. Either failing stage sets the error flag,
        /// so callers must check it before using the copy.
        /// </summary>
        public ClaAppPlanning(ClaAppPlanning p_oPlanning) : this(null, true)
        {
            try
            {
                _oBag = p_oPlanning.Bag;
                if (_oBag != null)
                {
                    // Removing a delegate that was never added is a no-op in C#; the chained
                    // constructor did not subscribe here because its bag was null.
                    _oBag.Licence.Evt_VLS_Fermer_Planning -= new claAppLicence.Evt_VLS_Fermer_PlanningEventHandler(f_Evt_VLS_Fermer_Planning);
                }
                // A copy does not forward calendar week loads or export-save completions, and its
                // export saver is disposed and dropped. The finalizer checks for that null.
                _oChargeCalendrier.ChargementSemaine -= new claAppChargementCalendrier.ChargementSemaineEventHandler(this.f_Chargement_Calendrier_Affichage);
                _oSauvExport.Fin_Sauvegarde -= new claAppPlanningSauvegarde.Fin_SauvegardeEventHandler(f_FinSauvegardeExport);
                _oSauvExport.Dispose();
                _oSauvExport = null;
            }
            catch (System.Exception ex)
            {
                // Failures while detaching handlers are only logged; the dataset copy still runs.
                if (_oBag != null)
                {
                    _oBag.AjouterJournalEtTrace("Erreur de suppression des handlers d'évènements", 0);
                    _oBag.AjouterJournalEtTrace(ex.Message, 0);
                }
                else if (p_oPlanning.Bag != null)
                {

                    _oBag.AjouterJournalEtTrace("Erreur de suppression des handlers d'évènements", 0);
                    p_oPlanning.Bag.AjouterJournalEtTrace(ex.Message, 0);
                }
            }

            try
            {
                // DataSet.Copy duplicates both schema and rows, so edits to the copy do not reach
                // the source planning.
                _dsActivite = (dsActivite0)p_oPlanning.dsActivite.Copy();
                _dsActiviteFamilleRessource = (dsActivite_Famille_Ressource1)p_oPlanning.dsActiviteFamilleRessource.Copy();
                _dsActiviteRessource = (dsActiviteRessource0)p_oPlanning.dsActiviteRessource.Copy();
                _dsActiviteRessourceCadence = (dsActiviteRessourceCadence0)p_oPlanning.dsActiviteRessourceCadence.Copy();
                _dsActiviteRessourceReglage = (dsActiviteRessourceReglage0)p_oPlanning.dsActiviteRessourceReglage.Copy();
                _dsCalendrier = (dsCalendrier)p_oPlanning._dsCalendrier.Copy();
                _dsConfigElementTechnique = (dsConfigElementTechnique0)p_oPlanning.dsConfigElementTechnique.Copy();
                _dsConfigEntite = (dsConfigEntite0)p_oPlanning._dsConfigEntite.Copy();
                _dsConfigMarqueur = (dsConfigMarqueur0)p_oPlanning.dsConfigMarqueur.Copy();
                _dsElementTechnique = (dsElementTechnique0)p_oPlanning.dsElementTechnique.Copy();
                _dsEntite = (dsEntite0)p_oPlanning.dsEntite.Copy();
                _dsGroupeRessource = (dsGroupeRessource0)p_oPlanning.dsGroupeRessource.Copy();
                _dsLien = (dsLien0)p_oPlanning.dsLien.Copy();
                _dsListeParametrable = (dsListeParametrable0)p_oPlanning.dsListeParametrable.Copy();
                _dsModeAffichage = (dsModeAffichage0)p_oPlanning.dsModeAffichage.Copy();
                _dsModeAffichageRessource = (dsModeAffichageRessource0)p_oPlanning.dsModeAffichageRessource.Copy();
                _dsRessource = (dsRessource0)p_oPlanning.dsRessource.Copy();
                _dsSysRegistre = (dsSysRegistre)p_oPlanning.dsSysRegistre.Copy();
                _dsSysUser = (dsSysUser)p_oPlanning.dsSysUser.Copy();

                // Up to two passes copy the task dataset. If the first pass throws,
                // f_purge_doublons_et_null is run on the source task dataset before the second
                // pass. A failure on the second pass is caught and not logged.
                for (int int_bcl = 0; int_bcl <= 1; int_bcl++)
                {
                    try
                    {
                        _dsTache = (dsTache1)p_oPlanning.dsTache.Copy();
                    }
                    catch
                    {
                        if (int_bcl == 0)
                        {
                            f_purge_doublons_et_null(p_oPlanning.dsTache);
                        }
                    }
                }

                _dsTacheMarqueur = (dsTacheMarqueur0)p_oPlanning.dsTacheMarqueur.Copy();
                _dsUniteOeuvre = (dsUniteOeuvre0)p_oPlanning.dsUniteOeuvre.Copy();
                _dsDonneesReference = (dsDonneesReference)p_oPlanning.dsDonneesReference.Copy();
                _dsConfigInfoProcess = (dsConfigInfoProcess)p_oPlanning.dsConfigInfoProcess.Copy();
                _dsMethodesCalcul = (dsMethodesCalcul)p_oPlanning._dsMethodesCalcul.Copy();
                _dsPlugin = (dsPlugin)p_oPlanning._dsPlugin.Copy();
                _dsRessourceSecondaire = (dsRessourceSecondaire)p_oPlanning._dsRessourceSecondaire.Copy();
            }
            catch (Exception Ex)
            {
                // Any failed copy is logged, the error flag is set, and the constructor returns
                // before users and state are set up.
                if (_oBag != null)
                {
                    _oBag.AjouterJournalEtTrace("Erreur de duplication du planning", 0);
                    _oBag.AjouterJournalEtTrace(Ex.Message, 0);
                }
                else if (p_oPlanning.Bag != null)
                {
                    _oBag.AjouterJournalEtTrace("Erreur de duplication du planning", 0);
                    p_oPlanning.Bag.AjouterJournalEtTrace(Ex.Message, 0);
                }
                _blnEnErreur = true;
                return;
            }

            try
            {
                // Loads users from the copied user dataset, so the current user is an object of
                // this copy's collection. It is found by the source's current user identifier and
                // marked current for this planning.
                Collection_Utilisateur.Charger(_dsSysUser);

                claUser oClaUser = Collection_Utilisateur.Find(p_oPlanning.Utilisateur_Courant.Identifiant);
                oClaUser.EstCourant(this);
                _oUserCollection.Utilisateur_Courant = oClaUser;

                _blnAccesRestreint = p_oPlanning.Acces_Restreint;
                _blnEstModele = p_oPlanning.Est_Modele;
                _blnModeService = p_oPlanning.Mode_Service;
                _blnOuvert = p_oPlanning.Est_Ouvert;
                _blnPlanningForcerFermeture = p_oPlanning.ForcerFermeture;
                _ModeSaisie = p_oPlanning.ModeSaisie;
                _VersionPlanning = p_oPlanning.Version_Planning;
                // Copies the source's registry dataset rather than keeping a reference to it.
                _oSysRegistre.DataSet_Registre = p_oPlanning.SysRegistre.DataSet_Registre.Copy();
                Planning_Demonstration = p_oPlanning.Planning_Demonstration;

                // The chrono helpers were built before _oBag was taken from the source, so they
                // are rebuilt here with it.
                _oChronoDP = new claAppChronoDP(_oBag, this);
                _oChronoInterface = new claAppChronoInterface(this);

                // Takes the source's FileInfo in place of the one made by the chained constructor.
                _oFileInfo = p_oPlanning.FileInfo;

                // A new calendar loader is made with the real bag and initialised; it gets no
                // ChargementSemaine handler.
                _oChargeCalendrier = new claAppChargementCalendrier(_oBag, this);
                _oChargeCalendrier.Initialise();
                // Set here only; the chained constructor left this false.
                _blnCopie = true;

                // The alert table and calculation methods are rebuilt against the real bag, and
                // the methods are loaded.
                _oTabAlerteTaches = new Dictionary<long, claAppGestionTacheAlertesCollection>();
                _MethodesCalculPlanning = new claAppGestionMethodesCalculCollection(_oBag, this);
                _MethodesCalculPlanning.Charger();
            }
            catch (Exception Ex)
            {
                if (_oBag != null)
                {
                    _oBag.AjouterJournalEtTrace("Erreur d'initlisation lors de la duplication du planning", 0);
                    _oBag.AjouterJournalEtTrace(Ex.Message, 0);
                }
                else if (p_oPlanning.Bag != null)
                {
                    _oBag.AjouterJournalEtTrace("Erreur d'initlisation lors de la duplication du planning", 0);
                    p_oPlanning.Bag.AjouterJournalEtTrace(Ex.Message, 0);
                }

                _blnEnErreur = true;
            }
        }

        #endregion

        #region Destructeur

        /// <summary>
        /// Detaches the three event handlers, each only if its publisher still exists, since a copy
        /// has no export saver. Errors are swallowed so the finalizer cannot throw. It then drops
        /// references and calls Dispose(false), the finalizer path of the standard dispose pattern.
        /// </summary>
        ~ClaAppPlanning()
        {
            try
            {
                if (_oBag != null && _oBag.Licence != null)
                {
                    _oBag.Licence.Evt_VLS_Fermer_Planning -= new claAppLicence.Evt_VLS_Fermer_PlanningEventHandler(f_Evt_VLS_Fermer_Planning);
                }
                if (_oChargeCalendrier != null)
                {
                    _oChargeCalendrier.ChargementSemaine -= new claAppChargementCalendrier.ChargementSemaineEventHandler(this.f_Chargement_Calendrier_Affichage);
                }
                if (_oSauvExport != null)
                {
                    _oSauvExport.Fin_Sauvegarde -= new claAppPlanningSauvegarde.Fin_SauvegardeEventHandler(f_FinSauvegardeExport);
                }
            }
            catch
            {
            }
            _oClaLock = null;
            _oDataBasePlanning = null;
            _oFileInfo = null;
            _colModifTache = null;
            _oUserCollection = null;
            Dispose(false);
        }

        #endregion

        #region methode

        /// <summary>
        /// Looks for the first positions of the two task numbers among the first NbTaches entries
        /// of Ordo and swaps them if both are found; otherwise Ordo is left as is. Example: Ordo =
        /// [7,3,9,5], prec 3, suiv 5 gives positions 1 and 3 and the result [7,5,9,3].
        /// </summary>
        private void f_Inverse_Tache_Ressource(ref TYPE_SURRESSOURCE p_Ressource, int p_numTachePrec, int p_numTacheSuiv)
        {
            int NumCurTache = -1;
            int NumSucTache = -1;
            int Inversion = -1;
            int int_bcl;

            for (int_bcl = 0; int_bcl <= (p_Ressource.NbTaches - 1); int_bcl++)
            {
                if (NumCurTache == -1 && p_Ressource.Ordo[int_bcl] == p_numTachePrec)
                {
                    NumCurTache = int_bcl;
                }
                else if (NumSucTache == -1 && p_Ressource.Ordo[int_bcl] == p_numTacheSuiv)
                {
                    NumSucTache = int_bcl;
                }
                else if ((NumSucTache != -1) && (NumCurTache != -1))
                {
                    break;
                }
            }

            // Invertion des taches
            if ((NumSucTache != -1) && (NumCurTache != -1))
            {
                Inversion = p_Ressource.Ordo[NumCurTache];
                p_Ressource.Ordo[NumCurTache] = p_Ressource.Ordo[NumSucTache];
                p_Ressource.Ordo[NumSucTache] = Inversion;
            }
        }

        /// <summary>
        /// Création d'un historique de modification de la tâche
        /// </summary>
        /// <param name="p_IdTache"></param>
        /// <param name="p_tache"></param>
        private void f_InitTacheModifiee(long p_IdTache, DataRow p_tache)
        {
            // Only the first call for a task id makes a Modification history entry from the task
            // row.
            claAppHistorique old = new claAppHistorique();

            if (!_tabHistoModifNCT.ContainsKey(p_IdTache))
            {
                old.Initialiser(eTypeActionModification.Modification, eTypeElementModification.Tache, p_tache);

                // The id is recorded before the history accepts the entry, so if Ajouter_Element
                // refuses it the id stays in the table and no later call retries for that task.
                _tabHistoModifNCT.Add(p_IdTache, old);

                if (!Historique.Ajouter_Element(old))
                {
                    old.Dispose(); old = null;
                }
            }
        }

        /// <summary>
        /// Ajoute l'ID de la tache à la liste de tâches modifiées
        /// </summary>
        /// <param name="p_IdTache"></param>
        private void f_AjouteTacheModifiee(long p_IdTache)
        {
            // Adds an entry that marks both the dates and the alert of the task as changed; no
            // duplicate check is made here, so each call appends one more entry.
            colModifTache oCollModifTache = ColModifTache;
            claModifTache oModifTache = new claModifTache(p_IdTache);

            oModifTache.ModifDates = true;
            oModifTache.ModifAlerte = true;

            oCollModifTache.Add(oModifTache);
        }

        /// <summary>
        /// Pushes task p_NumTache clear of the resource's started tasks, listed in
        /// Started[0..NbStarted-1] with the cursor NumStarted. It returns true only when the task
        /// itself was moved after a started task, whether it was locked or not. The loop runs while
        /// a step moved a date or advanced the cursor. It ends when the cursor passes NbStarted or
        /// a step changes nothing.
        /// </summary>
        private bool f_IndusTaches_NonChevauchement_Controle_PTC(ref TYPE_SURRESSOURCE p_Ressource, ref TYPE_SURTACHE[] p_tabTaches, int p_NumTache)
        {
            int NumTacheHisto;
            DateTime dteFinLeveeCommencee = default(DateTime);
            bool f_ControleNonChevauchement = default(bool);

            bool blnBcl = default(bool);
            bool blnSortie = default(bool);

            //----(1bis) On cherche une intersection avec les tâches commencées
            blnBcl = false;
            blnSortie = false;
            do
            {
                blnBcl = false;
                // The scan runs once: it sets the cursor on the first started task that ends after
                // this task starts. If none is found, the cursor keeps the value the caller left.
                if (!blnSortie)
                {
                    for (int int_bcl = 0; int_bcl <= (p_Ressource.NbStarted - 1); int_bcl++)
                    {
                        NumTacheHisto = p_Ressource.Started[int_bcl];
                        if (p_tabTaches[NumTacheHisto].DateFin > p_tabTaches[p_NumTache].DateDebut)
                        {
                            p_Ressource.NumStarted = int_bcl;
                            blnSortie = true;
                            break;
                        }
                    }
                }

                if (p_Ressource.NumStarted < p_Ressource.NbStarted)
                {
                    NumTacheHisto = p_Ressource.Started[p_Ressource.NumStarted];
                    // Despite its name, this holds the start date of the started task under the
                    // cursor until a branch below replaces it with that task's row end.
                    dteFinLeveeCommencee = p_tabTaches[NumTacheHisto].DateDebut;

                    // Acts when the started task begins after the resource end, or this task
                    // starts at or before it, or this task straddles its end. Example: this task
                    // 08:00–12:00 and started task 10:00–14:00: 08:00 <= 10:00, so it acts.
                    if (dteFinLeveeCommencee > p_Ressource.DateFin
                        || p_tabTaches[p_NumTache].DateDebut <= dteFinLeveeCommencee
                        || (
                            p_tabTaches[p_NumTache].DateDebut < p_tabTaches[NumTacheHisto].DateFin
                            && p_tabTaches[p_NumTache].DateFin > p_tabTaches[NumTacheHisto].DateFin)
                        )
                    {
                        if (p_NumTache != NumTacheHisto)
                        {
                            //------(1ter) On decale la tache s'il y a un intersection avec une tache commencee ou terminee
                            if (p_tabTaches[p_NumTache].DateFin > dteFinLeveeCommencee)
                            {
                                DateTime dteFinLeveeTerminee = DateTime.MinValue;
                                // An ended task overlapping the started task pushes the started
                                // task to the next worktime after the ended task's end. The pair
                                // is then relinked, and this task's end is recomputed before the
                                // loop repeats.
                                if (f_Controle_Tache_Terminee_A_Cheval(ref p_Ressource, ref p_tabTaches, NumTacheHisto, ref dteFinLeveeTerminee)
                                    && dteFinLeveeTerminee > DateTime.MinValue
                                    && p_tabTaches[NumTacheHisto].DateDebut != dteFinLeveeTerminee)
                                {
                                    p_tabTaches[NumTacheHisto].DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(dteFinLeveeTerminee, p_Ressource.Calendar);
                                    f_Calcul_Nouvelles_Dates(ref p_Ressource, ref p_tabTaches, NumTacheHisto, p_NumTache);

                                    blnBcl = true;
                                }
                                else if (!p_tabTaches[p_NumTache].Verrouillee)
                                {
                                    if (dteFinLeveeCommencee != p_tabTaches[NumTacheHisto].RowTache.DATE_FIN_TACHE)
                                    {
                                        dteFinLeveeCommencee = p_tabTaches[NumTacheHisto].RowTache.DATE_FIN_TACHE;
                                        f_ControleNonChevauchement = true;

                                        p_tabTaches[p_NumTache].DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(dteFinLeveeCommencee, p_Ressource.Calendar);
                                        p_Ressource.NumStarted = p_Ressource.NumStarted + 1;
                                        f_Calcul_Nouvelles_Dates(ref p_Ressource, ref p_tabTaches, NumTacheHisto, p_NumTache);

                                        blnBcl = true;
                                    }
                                }
                                else
                                {
                                    // Déverrouillage Tache
                                    dteFinLeveeCommencee = p_tabTaches[NumTacheHisto].RowTache.DATE_FIN_TACHE;
                                    p_Ressource.NumStarted++;

                                    f_ControleNonChevauchement = true;
                                    p_tabTaches[p_NumTache].blnAlerte = true;
                                    p_tabTaches[p_NumTache].blnDeverrouiller = true;
                                    p_tabTaches[p_NumTache].blnDeplanifier = true;
                                    p_tabTaches[p_NumTache].DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(dteFinLeveeCommencee, p_Ressource.Calendar);
                                    f_Calcul_Nouvelles_Dates(ref p_Ressource, ref p_tabTaches, NumTacheHisto, p_NumTache);

                                    if (blnSortie)
                                    {
                                        p_tabTaches[p_NumTache].DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(dteFinLeveeCommencee, p_Ressource.Calendar);
                                        f_Calcul_Nouvelles_Dates(ref p_Ressource, ref p_tabTaches, NumTacheHisto, p_NumTache);
                                    }
                                }
                            }
                        }
                        else
                        {
                            // When the cursor points at this task itself, its start is raised to
                            // the next worktime after the later of the marker and the resource
                            // end, or of the resource's ended and started work ends.
                            if (p_tabTaches[p_NumTache].DateDebut != dteFinLeveeCommencee)
                            {
                                p_tabTaches[p_NumTache].DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(DateTimeTools.GetMaxDate(dteFinLeveeCommencee, p_Ressource.DateFin), p_Ressource.Calendar);
                                p_tabTaches[p_NumTache].DateFin = Chrono.Calendrier_CalculerDateFin(p_tabTaches[p_NumTache].DateDebut, p_tabTaches[p_NumTache].Duree, p_Ressource.Calendar);

                                blnBcl = true;
                            }
                            else if (DateTimeTools.GetMaxDate(p_Ressource.dteFinTerminee, p_Ressource.dteFinCommencee) > dteFinLeveeCommencee)
                            {
                                p_tabTaches[p_NumTache].DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(DateTimeTools.GetMaxDate(dteFinLeveeCommencee, DateTimeTools.GetMaxDate(p_Ressource.dteFinTerminee, p_Ressource.dteFinCommencee)), p_Ressource.Calendar); ;
                                p_tabTaches[p_NumTache].DateFin = Chrono.Calendrier_CalculerDateFin(p_tabTaches[p_NumTache].DateDebut, p_tabTaches[p_NumTache].Duree, p_Ressource.Calendar);

                                blnBcl = true;
                            }
                        }
                    }
                    else
                    {
                        // No overlap with this started task; move the cursor to the next one.
                        p_Ressource.NumStarted = p_Ressource.NumStarted + 1;

                        blnBcl = true;
                    }
                }
            }
            while (blnBcl == true);

            return f_ControleNonChevauchement;
        }

        /// <summary>
        /// Scans ended tasks from the NumEnded cursor without moving it. For the first ended task
        /// that starts inside the given task's span and ends after its start, or ends within
        /// [start, end], it writes that end into p_Datefin and returns true. Example: given task
        /// 10:00–14:00, ended 09:00–11:00: 11:00 lies in the span, so true with 11:00. When no task
        /// matches, p_Datefin is left as the caller set it.
        /// </summary>
        private bool f_Controle_Tache_Terminee_A_Cheval(ref TYPE_SURRESSOURCE p_Ressource, ref TYPE_SURTACHE[] p_tabTaches, int p_numTache, ref DateTime p_Datefin)
        {
            int int_bcl;
            bool f_Controle_Tache_Terminee_A_Cheval = false;
            int IdxTacheCours;

            for (int_bcl = p_Ressource.NumEnded; int_bcl <= (p_Ressource.NbEnded - 1); int_bcl++)
            {
                IdxTacheCours = p_Ressource.Ended[int_bcl];
                if ((p_tabTaches[IdxTacheCours].DateFin > p_tabTaches[p_numTache].DateDebut &&
                     p_tabTaches[IdxTacheCours].DateDebut >= p_tabTaches[p_numTache].DateDebut &&
                     p_tabTaches[IdxTacheCours].DateDebut < p_tabTaches[p_numTache].DateFin) ||
                    (p_tabTaches[IdxTacheCours].DateFin >= p_tabTaches[p_numTache].DateDebut &&
                     p_tabTaches[IdxTacheCours].DateFin <= p_tabTaches[p_numTache].DateFin))
                {
                    p_Datefin = p_tabTaches[IdxTacheCours].DateFin;
                    f_Controle_Tache_Terminee_A_Cheval = true;

                    return f_Controle_Tache_Terminee_A_Cheval;
                }
            }

            return f_Controle_Tache_Terminee_A_Cheval;
        }

        /// <summary>
        /// Tasks form a doubly linked chain through NumPred and TacheSuivante, with -1 meaning
        /// none. This moves task Lck out of its place to just before task Cur, then recomputes
        /// Cur's duration and end. Example: chain P→C→L→N with Cur C and Lck L becomes P→L→C→N.
        /// </summary>
        private void f_Calcul_Nouvelles_Dates(ref TYPE_SURRESSOURCE p_Ressource, ref TYPE_SURTACHE[] p_tabTaches, int p_numTacheLck, int p_numTacheCur)
        {
            int NumPred_Lck = -1;
            int TracheSuiv_Lck = -1;
            int NumPred_Cur = -1;
            int TracheSuiv_Cur = -1;

            // Recuperation des positions des taches
            NumPred_Lck = p_tabTaches[p_numTacheLck].NumPred;
            TracheSuiv_Lck = p_tabTaches[p_numTacheLck].TacheSuivante;
            NumPred_Cur = p_tabTaches[p_numTacheCur].NumPred;
            TracheSuiv_Cur = p_tabTaches[p_numTacheCur].TacheSuivante;

            // Modification
            if (TracheSuiv_Lck > -1)
            {
                p_tabTaches[TracheSuiv_Lck].NumPred = NumPred_Lck;
            }
            if (NumPred_Lck > -1)
            {
                p_tabTaches[NumPred_Lck].TacheSuivante = TracheSuiv_Lck;
            }
            if (NumPred_Cur > -1)
            {
                p_tabTaches[NumPred_Cur].TacheSuivante = p_numTacheLck;
            }

            p_tabTaches[p_numTacheLck].NumPred = NumPred_Cur;
            p_tabTaches[p_numTacheLck].TacheSuivante = p_numTacheCur;

            p_tabTaches[p_numTacheCur].NumPred = p_numTacheLck;
            // If Cur was directly followed by Lck, Cur now takes Lck's old next; otherwise Cur
            // would point back to Lck and form a loop.
            p_tabTaches[p_numTacheCur].TacheSuivante = (TracheSuiv_Cur == p_numTacheLck) ? TracheSuiv_Lck : TracheSuiv_Cur;

            // The duration is the assembly time plus the planned duration from the task row, and
            // the end is computed from the start through the resource calendar.
            p_tabTaches[p_numTacheCur].Duree = p_tabTaches[p_numTacheCur].DureeMontage + p_tabTaches[p_numTacheCur].RowTache.DUREE_TACHE_PLANIFIEE;
            p_tabTaches[p_numTacheCur].DateFin = Chrono.Calendrier_CalculerDateFin(p_tabTaches[p_numTacheCur].DateDebut, p_tabTaches[p_numTacheCur].Duree, p_Ressource.Calendar);
        }

        /// <summary>
        /// Snaps the start to the next worktime of the resource calendar. With p_blnUseMax, the
        /// start is first raised to the resource end if that is later. The end then follows from
        /// the duration.
        /// </summary>
        private void f_ReCalcul_Dates(ref TYPE_SURRESSOURCE p_Ressource, ref TYPE_SURTACHE[] p_tabTaches, int p_NumTache, bool p_blnUseMax)
        {
            if (p_blnUseMax)
            {
                p_tabTaches[p_NumTache].DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(DateTimeTools.GetMaxDate(p_tabTaches[p_NumTache].DateDebut, p_Ressource.DateFin), p_Ressource.Calendar);
            }
            else
            {
                p_tabTaches[p_NumTache].DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(p_tabTaches[p_NumTache].DateDebut, p_Ressource.Calendar);
            }
            p_tabTaches[p_NumTache].DateFin = Chrono.Calendrier_CalculerDateFin(p_tabTaches[p_NumTache].DateDebut, p_tabTaches[p_NumTache].Duree, p_Ressource.Calendar);
        }

        /// <summary>
        /// Checks task p_NumTache against the resource's deadline tasks from the NumDeadLine
        /// cursor. It stops at the first deadline task that is not wholly before this task, so at
        /// most one task is moved per call. Returns true when this task or the deadline task was
        /// moved.
        /// </summary>
        private bool f_IndusTaches_NonChevauchement_Controle_PTV(ref TYPE_SURRESSOURCE p_Ressource, ref TYPE_SURTACHE[] p_tabTaches, int p_NumTache)
        {
            DateTime dteDeadLine = default(DateTime);
            bool f_ControleNonChevauchement = default(bool);

            bool blnSortie = default(bool);
            int NumTacheHisto;

            //----(1ter) On cherche une intersection avec les tâches ayant des datelines
            while (p_Ressource.NumDeadLine < p_Ressource.NbDeadLines)
            {
                NumTacheHisto = p_Ressource.DeadLine[p_Ressource.NumDeadLine];
                dteDeadLine = p_tabTaches[NumTacheHisto].DateDebut;

                // The task itself and deadline tasks already marked for unlocking are passed over
                // by the increment at the loop end.
                if (NumTacheHisto != p_NumTache && !p_tabTaches[NumTacheHisto].blnDeverrouiller)
                {
                    if (!blnSortie)
                    {
                        //------(1ter) on avance jusqu'a tomber sur les bonnes dates au plus proche
                        if (p_Ressource.NumDeadLine >= 1)
                        {
                            while (p_tabTaches[p_Ressource.DeadLine[p_Ressource.NumDeadLine]].DateDebut > p_tabTaches[p_NumTache].DateDebut)
                            {
                                p_Ressource.NumDeadLine--;
                                if (p_Ressource.NumDeadLine == 0)
                                {
                                    break;
                                }
                            }
                        }

                        blnSortie = true;
                    }

                    // Controle si tache au dessus des dates
                    // On saute la tâche soit pôur cause d'une DEADLINE TERMINEE,
                    // soit hors de la planification
                    if (p_tabTaches[NumTacheHisto].DateFin < p_tabTaches[p_NumTache].DateDebut
                        && (p_tabTaches[NumTacheHisto].DateFin <= p_Ressource.DateFin
                            || p_tabTaches[NumTacheHisto].blnDeverrouiller))
                    {
                        p_Ressource.NumDeadLine = p_Ressource.NumDeadLine + 1;
                        continue;
                    }

                    // Overlap if this task starts at or before the deadline task and ends after
                    // its start, or starts inside it, or lies within it. Example: this task
                    // 09:00–11:00, deadline task 10:00–12:00: 09:00 <= 10:00 and 11:00 > 10:00.
                    if ((p_tabTaches[p_NumTache].DateDebut <= p_tabTaches[NumTacheHisto].DateDebut && p_tabTaches[p_NumTache].DateFin > p_tabTaches[NumTacheHisto].DateDebut)
                        || (
                            p_tabTaches[p_NumTache].DateDebut >= p_tabTaches[NumTacheHisto].DateDebut
                            && p_tabTaches[p_NumTache].DateDebut < p_tabTaches[NumTacheHisto].DateFin
                           )
                        ||
                        (
                            p_tabTaches[p_NumTache].DateDebut >= p_tabTaches[NumTacheHisto].DateDebut
                            && p_tabTaches[p_NumTache].DateFin <= p_tabTaches[NumTacheHisto].DateFin)
                        )
                    {
                        //------(2.1) on descend après celle ci
                        if (!p_tabTaches[p_NumTache].Commencer)
                        {
                            // A task not yet begun is moved to the next worktime after the
                            // deadline task's row end and recorded as modified, and the scan ends.
                            dteDeadLine = p_tabTaches[NumTacheHisto].RowTache.DATE_FIN_TACHE;
                            f_ControleNonChevauchement = true;
                            //--------(2.1.1) on calcul les nouvelles dates pour la tache
                            p_tabTaches[p_NumTache].DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(dteDeadLine, p_Ressource.Calendar);
                            p_tabTaches[p_NumTache].DateFin = Chrono.Calendrier_CalculerDateFin(p_tabTaches[p_NumTache].DateDebut, p_tabTaches[p_NumTache].Duree, p_Ressource.Calendar);
                            p_Ressource.NumDeadLine = p_Ressource.NumDeadLine + 1;

                            //--------(2.1.2) on historise la modif de la tache (via la collection)
                            f_AjouteTacheModifiee(p_tabTaches[p_NumTache].IdXgantt);

                            break;
                        }
                        else
                        {
                            // This task has begun and cannot move, so the deadline task is flagged
                            // for alert instead. In the second pass, it is also marked for
                            // unlocking and unplanning.
                            p_tabTaches[NumTacheHisto].blnAlerte = true;

                            if (_blnPasseDeux == true) // Deuxième Passe à effectuer
                            {
                                p_tabTaches[NumTacheHisto].blnDeverrouiller = true;
                                p_tabTaches[NumTacheHisto].blnDeplanifier = true;
                                _blnTachedeverrouillee = true;
                            }

                            // If the deadline task ends no later than this task, it is pushed to
                            // the next worktime from 10 minutes before this task's end. Example:
                            // this task ends 16:00, so the search starts at 15:50.
                            if (p_tabTaches[NumTacheHisto].DateFin <= p_tabTaches[p_NumTache].DateFin)
                            {
                                p_tabTaches[NumTacheHisto].blnDeverrouiller = true;
                                p_tabTaches[NumTacheHisto].blnDeplanifier = true;
                                _blnTachedeverrouillee = true;

                                p_tabTaches[NumTacheHisto].DateDebut = Chrono.Calendrier_GetStartOfNextWorktime(p_tabTaches[p_NumTache].DateFin.AddMinutes(-10), p_Ressource.Calendar);
                                p_tabTaches[NumTacheHisto].DateFin = Chrono.Calendrier_CalculerDateFin(p_tabTaches[NumTacheHisto].DateDebut, p_tabTaches[NumTacheHisto].Duree, p_Ressource.Calendar);
                                p_Ressource.NumDeadLine = p_Ressource.NumDeadLine + 1;
                                f_ControleNonChevauchement = true;
                            }
                            break;
                        }
                    }
                    else
                    {
                        // No overlap: the cursor moves past a deadline task that ends by this
                        // task's start, and the scan stops either way.
                        if (p_tabTaches[NumTacheHisto].DateFin <= p_tabTaches[p_NumTache].DateDebut)
                        {
                            p_Ressource.NumDeadLine = p_Ressource.NumDeadLine + 1;
                        }
                        break;
                    }
                }
                p_Ressource.NumDeadLine++;
            }

            return f_ControleNonChevauchement;
        }

        #endregion
    }
}
