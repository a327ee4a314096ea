using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using System.Data.OleDb;
using System.Data.SqlClient;
using System.Windows.Forms;
using ObvaLio.DataLayer;
using System.IO;
using CalreVo.Data;
using CalreVo.Tools;
using System.Diagnostics;
using System.Runtime.InteropServices;
namespace ObvaLio.AppLayer
{
    public partial class ClaAppPlanning : claAppRoot
    {
        #region Private members

        #region IDisposable Members

        /// <summary>
        /// Procédure de nettoyage des ressources
        /// </summary>
        public void Dispose()
        {
            // Event handlers are detached first so that the licence and the calendar loader stop
            // calling back into this object. Datasets are then cleared, disposed and nulled in
            // that order. Any exception is swallowed, so Dispose never throws.
            try
            {
                if (_oBag != null)
                {
                    // Without this, the licence keeps a reference to this planning and can still
                    // raise f_Evt_VLS_Fermer_Planning after disposal.
                    _oBag.Licence.Evt_VLS_Fermer_Planning -= new claAppLicence.Evt_VLS_Fermer_PlanningEventHandler(f_Evt_VLS_Fermer_Planning);
                }

                if (_oChargeCalendrier != null)
                {
                    _oChargeCalendrier.ChargementSemaine -= new claAppChargementCalendrier.ChargementSemaineEventHandler(f_Chargement_Calendrier_Affichage);
                }


                if (_oUserCollection != null)
                {
                    _oUserCollection.Clear();
                }
                if (_oChronoDP != null)
                    _oChronoDP.Dispose();
                _oChronoDP = null;
                _oChronoInterface = null;
                _oClaGestionHistorique = null;
                _oClaLock = null;
                if (_oDataBasePlanning != null)
                    _oDataBasePlanning.Close();
                _oDataSysRegistre = null;
                _oTacheCourante = null;
                if (_oUserCollection != null)
                    _oUserCollection.Clear();
                _oUserCollection = null;
                _VersionPlanning = null;
                _colModifLien = null;
                _colModifTache = null;
                
                if (_dsSysUser != null)
                    _dsSysUser.Dispose();
                if (_oSysRegistre != null)
                {
                    _oSysRegistre.Dispose();

                }

                // The null check on _dsCopieTache stands for both copy datasets; they are created
                // and released together.
                if (_dsCopieTache != null)
                {
                    _dsCopieLien.Clear();
                    _dsCopieTache.Clear();
                }

                // The null check on _dsActivite stands for every planning dataset listed below;
                // they are treated as one set.
                if (_dsActivite != null)
                {
                    _dsActivite.Clear();
                    _dsActiviteFamilleRessource.Clear();
                    _dsActiviteRessource.Clear();
                    _dsActiviteRessourceCadence.Clear();
                    _dsActiviteRessourceReglage.Clear();
                    _dsCalendrier.Clear();
                    _dsConfigElementTechnique.Clear();
                    _dsConfigEntite.Clear();
                    _dsConfigMarqueur.Clear();
                    _dsElementTechnique.Clear();
                    _dsEntite.Clear();
                    _dsGroupeRessource.Clear();
                    _dsLien.Clear();
                    _dsListeParametrable.Clear();
                    _dsModeAffichage.Clear();
                    _dsModeAffichageRessource.Clear();
                    _dsRessource.Clear();
                    _dsSysRegistre.Clear();
                    _dsSysUser.Clear();
                    _dsTache.Clear();
                    _dsTacheMarqueur.Clear();
                    _dsUniteOeuvre.Clear();
                    _dsDonneesReference.Clear();
                    _dsConfigInfoProcess.Clear();
                    _dsMethodesCalcul.Clear();
                    _dsPlugin.Clear();
                    _dsRessourceSecondaire.Clear();
                }
                if (_dsCopieTache != null)
                {
                    _dsCopieLien.Dispose();
                    _dsCopieTache.Dispose();
                }

                if (_dsActivite != null)
                {
                    _dsActivite.Dispose();
                    _dsActiviteFamilleRessource.Dispose();
                    _dsActiviteRessource.Dispose();
                    _dsActiviteRessourceCadence.Dispose();
                    _dsActiviteRessourceReglage.Dispose();
                    _dsCalendrier.Dispose();
                    _dsConfigElementTechnique.Dispose();
                    _dsConfigEntite.Dispose();
                    _dsConfigMarqueur.Dispose();
                    _dsElementTechnique.Dispose();
                    _dsEntite.Dispose();
                    _dsGroupeRessource.Dispose();
                    _dsLien.Dispose();
                    _dsListeParametrable.Dispose();
                    _dsModeAffichage.Dispose();
                    _dsModeAffichageRessource.Dispose();
                    _dsRessource.Dispose();
                    _dsSysRegistre.Dispose();
                    _dsSysUser.Dispose();
                    _dsTache.Dispose();
                    _dsTacheMarqueur.Dispose();
                    _dsUniteOeuvre.Dispose();
                    _dsDonneesReference.Dispose();
                    _dsConfigInfoProcess.Dispose();
                    _dsMethodesCalcul.Dispose();
                    _dsPlugin.Dispose();
                    _dsRessourceSecondaire.Dispose();
                }
                _dsCopieLien = null;
                _dsCopieTache = null;

                _dsActivite = null;
                _dsActiviteFamilleRessource = null;
                _dsActiviteRessource = null;
                _dsActiviteRessourceCadence = null;
                _dsActiviteRessourceReglage = null;
                _dsCalendrier = null;
                _dsConfigElementTechnique = null;
                _dsConfigEntite = null;
                _dsConfigMarqueur = null;
                _dsElementTechnique = null;
                _dsEntite = null;
                _dsGroupeRessource = null;
                _dsLien = null;
                _dsListeParametrable = null;
                _dsModeAffichage = null;
                _dsModeAffichageRessource = null;
                _dsRessource = null;
                _dsSysRegistre = null;
                _dsSysUser = null;
                _dsTache = null;
                _dsTacheMarqueur = null;
                _dsUniteOeuvre = null;
                _dsDonneesReference = null;
                _dsConfigInfoProcess = null;
                _dsMethodesCalcul = null;
                _dsPlugin = null;
                _dsRessourceSecondaire = null;
                
                if (_oChargeCalendrier != null)
                    _oChargeCalendrier.Dispose();
                _oChargeCalendrier = null;
                if (_oSauvExport != null)
                    _oSauvExport.Dispose();
                _oSauvExport = null;
                // _oBag is released last so that a failure in any earlier step can still be logged
                // by the catch below.
                _oBag = null;
            }
            catch (Exception ex)
            {
                // The stack trace is logged only while the bag is still set. The exception is not
                // rethrown.
                if (_oBag != null)
                {
                    _oBag.AjouterJournal(ex.StackTrace, 0);
                }
            }

        }

        #endregion




        #endregion


        #region Public members

        /// <summary>
        /// Clone the object
        /// </summary>
        /// <returns></returns>
        public ClaAppPlanning Clone()
        {
            ClaAppPlanning oClone = new ClaAppPlanning(this);
            bool blnErreur = oClone.EnErreur;
            return oClone;

        }


        /// <summary>
        /// Gets and equipement plugin
        /// </summary>
        public claPlugin Plugins
        {
            get { return this._oPlugins; }
            set { this._oPlugins = value; }
        }

        /// <summary>
        /// Gets and Sets Compilateur
        /// </summary>
        public claCompilateur Compilateur
        {
            get { return this._oCompilateur; }
            set
            {
                this._oCompilateur = value;
                // The programmable functions are compiled as soon as a compiler is assigned. A
                // null result means compilation failed, and the new value stays assigned when the
                // exception is thrown. Assigning null skips compilation.
                if (_oCompilateur != null && _oCompilateur.Compile() == null)
                {
                    throw new Exception("Internal error while compiling programmable functions");

                }

            }
        }

        /// <summary>
        /// get Method Calcul Planning
        /// /// </summary>
        public claAppGestionMethodesCalculCollection MethodesCalculPlanning
        {
            get { return this._MethodesCalculPlanning; }
        }

        /// <summary>
        /// get and set Collection plugins
        /// </summary>
        public claAppGestionPluginCollection Collection_Plugins
        {
            get { return this._colPlugins; }
            set { this._colPlugins = value; }
        }

        /// <summary>
        /// Indique s'il y a eu une erreur pendant la lecture du fichier
        /// </summary>
        public bool EnErreur
        {
            get
            {
                return this._blnEnErreur;
            }
        }


        /// <summary>
        /// Indique  s'il a fallu ouvrir Direct Planning sans importer les fichiers XML sortie d'ERP
        /// </summary>
        public bool OuvrirSansImport
        {
            get { return this._blnLancementSansImport; }
        }

        protected claVersion Version_Planning { get { return _VersionPlanning; } }

        /// <summary>
        /// Gets the Bag
        /// </summary>
        protected claBag Bag { get { return this._oBag; } }

        /// <summary>
        /// Gets the Return code of the last backup
        /// </summary>
        public int CodeRetourSauvegarde
        {
            get
            {
                return _intCodeRetourSauvegarde;
            }
        }

        /// <summary>
        /// Gets and Sets the current edition status of the planning
        /// </summary>
        public eStatutPlanning Statut
        {
            get { return _Statut; }
            set { _Statut = value; }
        }

        /// <summary>
        /// Gets Data Lock implementation 
        /// </summary>
        public claDataLockSession Lock { get { return this._oClaLock; } }

        /// <summary>
        /// Gets whether the planning should be forcably closed after it 
        /// </summary>
        public bool ForcerFermeture { get { return this._blnPlanningForcerFermeture; } }

        /// <summary>
        /// Gets and Sets the current saving mode of the planning
        /// </summary>
        public eModeSaisie ModeSaisie
        {
            get { return this._ModeSaisie; }
            set { this._ModeSaisie = value; }
        }

        /// <summary>
        /// Gets  and Sets information about the  file which contains the planning
        /// </summary>
        public claFileInfo FileInfo
        {
            get { return this._oFileInfo; }
            set { this._oFileInfo = value; }
        }

        /// <summary>
        /// Gets and Sets information about the file on which the export will be made
        /// </summary>
        public claFichierDP FichierExport
        {
            get { return _FichierExport; }
        }


        /// <summary>
        /// Gets whether the planning has been opened with restrictive acces
        /// </summary>
        public bool Acces_Restreint
        {
            // A closed planning never reports restricted access, and the current user is only
            // queried while the planning is open.
            get { return (this.Est_Ouvert && this.Utilisateur_Courant.Test_Acces_Restreint()); }
        }

        /// <summary>
        /// Gets and Sets whether the displayed planning is only for presentation
        /// </summary>
        public bool Planning_Demonstration
        {
            get { return this.SysRegistre.Planning_Demonstration; }
            set { this.SysRegistre.Planning_Demonstration = true; }
        }

        /// <summary>
        /// Gets and Sets whether the planning is a model
        /// </summary>
        public bool Est_Modele
        {
            get { return this._blnEstModele; }
            set { this._blnEstModele = value; }
        }


        /// <summary>
        /// Gets opening error code
        /// </summary>
        public int CodeRetourOuverture { get { return _intCodeRetourOuverture; } }

        /// <summary>
        /// Gets whether the planning is opened or not
        /// </summary>
        public bool Est_Ouvert
        {
            get { return _blnOuvert; }
        }


        /// <summary>
        /// Gets and sets the dataset which contains the calendars of the planning
        /// </summary>
        public dsCalendrier dsCalendrier
        {
            get { return _dsCalendrier; }
        }

        /// <summary>
        /// Gets and sets the dataset which contains the technical elements configuration of the planning
        /// </summary>
        public dsConfigElementTechnique0 dsConfigElementTechnique
        {
            get { return _dsConfigElementTechnique; }
            set { _dsConfigElementTechnique = value; }
        }

        /// <summary>
        /// Gets and sets the dataset which contains the entities configuration  configuration of the planning
        /// </summary>
        public dsConfigEntite0 dsConfigEntite
        {
            get { return _dsConfigEntite; }
            set { _dsConfigEntite = value; }
        }

        /// <summary>
        /// Gets and sets the dataset which contains the entities configuration  configuration of the planning
        /// </summary>
        public dsConfigMarqueur0 dsConfigMarqueur
        {
            get { return _dsConfigMarqueur; }
            set { _dsConfigMarqueur = value; }
        }

        /// <summary>
        /// Gets and sets the dataset which contains the technical elements configuration of the planning
        /// </summary>
        public dsElementTechnique0 dsElementTechnique
        {
            get { return _dsElementTechnique; }
            set { _dsElementTechnique = value; }
        }

        /// <summary>
        /// Gets and sets the dataset which contains the entities configuration  configuration of the planning
        /// </summary>
        public dsEntite0 dsEntite
        {
            get { return _dsEntite; }
            set { _dsEntite = value; }
        }

        /// <summary>
        /// Gets and sets the dataset which contains the groups of resources description of the planning
        /// </summary>
        public dsGroupeRessource0 dsGroupeRessource
        {
            get { return _dsGroupeRessource; }
            set { _dsGroupeRessource = value; }
        }

        /// <summary>
        /// Gets and sets the dataset which contains the entities configuration  configuration of the planning
        /// </summary>
        public dsLien0 dsLien
        {
            get { return _dsLien; }
            set { _dsLien = value; }
        }

        /// <summary>
        /// Gets and sets the dataset which contains the technical elements configuration of the planning
        /// </summary>
        public dsModeAffichage0 dsModeAffichage
        {
            get { return _dsModeAffichage; }
            set { _dsModeAffichage = value; }
        }

        /// <summary>
        /// Gets and sets the dataset which contains the technical elements configuration of the planning
        /// </summary>
        public dsModeAffichageRessource0 dsModeAffichageRessource
        {
            get { return _dsModeAffichageRessource; }
            set { _dsModeAffichageRessource = value; }
        }

        /// <summary>
        /// Gets and sets the dataset which contains the technical elements configuration of the planning
        /// </summary>
        public dsRessource0 dsRessource
        {
            get { return _dsRessource; }
            set { _dsRessource = value; }
        }

        /// <summary>
        /// Gets and sets the dataset which contains the SecondaryReSOURCE configuration  configuration of the planning
        /// </summary>
        public dsRessourceSecondaire dsRessourceSecondaire
        {
            get { return _dsRessourceSecondaire; }
            set { _dsRessourceSecondaire = value; }
        }


        /// <summary>
        /// Gets and sets the dataset which contains the definition of tasks of the planning
        /// </summary>
        public dsActivite0 dsActivite
        {
            get { return _dsActivite; }
            set { _dsActivite = value; }
        }

        /// <summary>
        /// Gets and sets the dataset which contains the availability of resources families for tasks of the planning
        /// </summary>
        public dsActivite_Famille_Ressource1 dsActiviteFamilleRessource
        {
            get { return _dsActiviteFamilleRessource; }
            set { _dsActiviteFamilleRessource = value; }
        }

        /// <summary>
        /// Gets and sets the dataset which contains the availability of resources for tasks of the planning
        /// </summary>
        public dsActiviteRessource0 dsActiviteRessource
        {
            get { return _dsActiviteRessource; }
            set { _dsActiviteRessource = value; }
        }

        /// <summary>
        /// Gets and sets the dataset which contains the setting up information of resources for tasks of the planning
        /// </summary>
        public dsActiviteRessourceReglage0 dsActiviteRessourceReglage
        {
            get { return _dsActiviteRessourceReglage; }
            set { _dsActiviteRessourceReglage = value; }
        }

        /// <summary>
        /// Gets and sets the dataset which contains the cadencing information of resources for tasks of the planning
        /// </summary>
        public dsActiviteRessourceCadence0 dsActiviteRessourceCadence
        {
            get { return _dsActiviteRessourceCadence; }
            set { _dsActiviteRessourceCadence = value; }
        }

        /// <summary>
        /// Gets and sets the dataset which contains the definition of production units of the planning
        /// </summary>
        public dsUniteOeuvre0 dsUniteOeuvre
        {
            get { return _dsUniteOeuvre; }
            set { _dsUniteOeuvre = value; }
        }

        /// <summary>
        /// Gets and sets the dataset which contains the calendars of the planning
        /// </summary>
        public dsCalendrier.SEMAINE_TYPEDataTable dsSemaineType
        {
            // Reads through _dsCalendrier, so it is only usable while the calendar dataset exists,
            // not after Dispose.
            get { return _dsCalendrier.SEMAINE_TYPE; }
        }

        /// <summary>
        /// Gets and sets the dataset which contains the tasks of the planning
        /// </summary>
        public dsTache1 dsTache
        {
            get { return _dsTache; }
            set { _dsTache = value; }
        }

        /// <summary>
        /// Gets and sets the dataset which contains the tasks of the planning
        /// </summary>
        public dsTacheMarqueur0 dsTacheMarqueur
        {
            get { return _dsTacheMarqueur; }
            set { _dsTacheMarqueur = value; }
        }

        /// <summary>
        /// Gets and sets the dataset which contains the users information of the planning
        /// </summary>
        public dsSysUser dsSysUser
        {
            get { return _dsSysUser; }
            set { _dsSysUser = value; }
        }

        /// <summary>
        /// Gets and sets the dataset which contains the registry of the planning
        /// </summary>
        public dsSysRegistre dsSysRegistre
        {
            get { return _dsSysRegistre; }
            set { _dsSysRegistre = value; }
        }

        /// <summary>
        /// Gets and sets the dataset which contains the tasks used by the procedure of export to spreadsheet
        /// </summary>
        public dsTache1 dsCopieTache
        {
            get { return _dsCopieTache; }
            set { _dsCopieTache = value; }
        }

        /// <summary>
        /// Gets and sets the dataset which contains the links used by the procedure of export to spreadsheet
        /// </summary>
        public dsLien0 dsCopieLien
        {
            get { return _dsCopieLien; }
            set { _dsCopieLien = value; }
        }

        /// <summary>
        /// Gets and sets the dataset which contains The Parametric List used by the procedure of export to spreadsheet
        /// </summary>
        public dsListeParametrable0 dsListeParametrable
        {
            get { return _dsListeParametrable; }
            set { _dsListeParametrable = value; }
        }
        /// <summary>
        /// Gets and sets the dataset which contains Data Reference for Tasks Management
        /// </summary>
        public dsDonneesReference dsDonneesReference
        {
            get { return _dsDonneesReference; }
            set { _dsDonneesReference = value; }
        }

        /// <summary>
        /// Gets and sets the dataset which contains Information providing all Tasks
        /// </summary>
        public dsConfigInfoProcess dsConfigInfoProcess
        {
            get { return _dsConfigInfoProcess; }
            set { _dsConfigInfoProcess = value; }
        }

        /// <summary>
        /// Gets and sets the dataset which contains the Calculation method
        /// </summary>
        public dsMethodesCalcul dsMethodesCalcul
        {
            get { return _dsMethodesCalcul; }
            set { _dsMethodesCalcul = value; }
        }

        public dsPlugin dsPlugin
        {
            get { return _dsPlugin; }
            set { _dsPlugin = value; }
        }

        /// <summary>
        /// gets the chrono
        /// </summary>
        public claAppChronoDP Chrono
        {
            get { return _oChronoDP; }
        }


        /// <summary>
        /// gets the chrono interface
        /// </summary>
        public claAppChronoInterface ChronoI
        {
            get { return _oChronoInterface; }
        }



        /// <summary>
        /// gets the collection of modified tasks since last save (keys = id task)
        /// </summary>
        public colModifTache ColModifTache
        {
            get { return _colModifTache; }
        }
        /// <summary>
        /// clear the collection of modified tasks since last save
        /// </summary>
        /// <returns></returns>
        public void ClearColModifTache()
        {
            if (_colModifTache != null)
                _colModifTache.Clear();
            // The new collection is sized to the current task count. When the planning is closed,
            // the old instance is only emptied.
            if (_blnOuvert && _dsTache != null)
                _colModifTache = new colModifTache(_dsTache.TACHE.Rows.Count);
        }

        /// <summary>
        /// gets the collection of modified links since last save
        /// </summary>
        public List<claModifLien> ColModifLiens
        {
            get { return _colModifLien; }
        }

        /// <summary>
        /// Gets the register manager
        /// </summary>
        public claSysRegistre SysRegistre
        {
            get { return this._oSysRegistre; }
        }

        /// <summary>
        /// Gets the current user
        /// </summary>
        public claUser Utilisateur_Courant
        {
            // Returns null once the user collection has been released by Dispose.
            get { return this._oUserCollection == null ? null : this._oUserCollection.Utilisateur_Courant; }
        }

        /// <summary>
        /// Get the User collection
        /// </summary>
        public claUserCollection Collection_Utilisateur
        {
            get { return this._oUserCollection; }
        }

        /// <summary>
        /// Indique le mode de l'aplication : Mode Service ou Mode Industrie
        /// </summary>
        public bool Mode_Service { get { return (this.SysRegistre.Type_Planning != eTypePlanning.Industrie); } }

        /// <summary>
        /// Get or Set the Type of planning
        /// </summary>
        public eTypePlanning Type_Planning
        {
            get { return this.SysRegistre.Type_Planning; }
            set { this.SysRegistre.Type_Planning = value; }
        }

        /// <summary>
        /// Gets the dataconnection of the planning
        /// </summary>
        public claDataConnection DataConnection
        {
            get { return this._oDataBasePlanning == null ? null : this._oDataBasePlanning.DataConnection; }
        }

        /// <summary>
        /// Gets the DataProvider for the planning
        /// </summary>
        public claDataObjectProvider DataProvider
        {
            // Requires _oDataBasePlanning to be set. Each call returns a new provider on the same
            // connection.
            get { return new claDataObjectProvider(this._oDataBasePlanning.DataConnection); }
        }

        /// <summary>
        /// Gets the last error
        /// </summary>
        public string DerniereErreur
        {
            get { return this._strDerniereErreur; }
        }

        /// <summary>
        /// Gets and Sets whether there is an error while the import data
        /// </summary>
        public bool ErreurDossierImport
        {
            get { return _blnErreurDossierImport; }
            set { _blnErreurDossierImport = value; }
        }

        /// <summary>
        /// Gets the calendars
        /// </summary>
        public claAppChargementCalendrier Calendriers
        {
            get { return _oChargeCalendrier; }
        }

        /// <summary>
        /// Gets date and time of the last backup
        /// </summary>
        public DateTime DateDerniereSauvegarde { get { return this._dteDerniereSauvegarde; } }

        #region Méthodes publiques

        /// <summary>
        /// Initialize the database of the panning
        /// </summary>
        public void InitialiserDataBasePanning()
        {
            this._oDataBasePlanning = new claDataBasePlanning(this._oFileInfo, this._oBag);
            // A failed open is only logged, and the method gives no result to the caller.
            if (!this._oDataBasePlanning.Open(false))
            {
                this._oBag.AjouterJournalEtTrace(_oDataBasePlanning.ErrorMsg + " (ClaAppPlanning.InitialiserDataBasePanning)", 0);
            }
        }
        /// <summary>
        /// Creer un nouveau Planning dans une nouvelle Database
        /// </summary>
        /// <param name="p_fileInfo"></param>
        /// <param name="p_Script"></param>
        /// <returns></returns>
        public bool Creer_Planning(claFileInfo p_fileInfo, claDataScript p_Script)
        {
            // Two-step creation: connect to the Master database of the local SQLEXPRESS_VSW
            // instance, create the new database there, then reconnect to the new database to build
            // its structure.
            _ModeSaisie = eModeSaisie.Creation;

            _oFileInfo = new claFileInfo();
            // The server is always the local machine's instance, whatever p_fileInfo contains.
            _oFileInfo.HostName = Environment.MachineName + @"\SQLEXPRESS_VSW";
            _oFileInfo.FilePath = "Master";

            this._oDataBasePlanning = new claDataBasePlanning(this._oFileInfo, this._oBag);
            if (!this._oDataBasePlanning.Open(false))
            {
                this._oBag.AjouterJournalEtTrace(_oDataBasePlanning.ErrorMsg + " (ClaAppPlanning.Creer_Planning 1)", 0);
                return false;
            }
            string strNomBase = p_Script.Get_Nom_Prochaine_Base();

            p_Script.DataConnection = _oDataBasePlanning.DataConnection;


            if (!p_Script.Creation_Base(strNomBase))
                return false;

            // The Master connection is closed before the new database is opened, so that only one
            // connection to the instance is held.
            _oDataBasePlanning.Close();

            _oFileInfo.FilePath = strNomBase;
            this._oDataBasePlanning = new claDataBasePlanning(this._oFileInfo, this._oBag);
            if (!this._oDataBasePlanning.Open(false))
            {
                this._oBag.AjouterJournalEtTrace(_oDataBasePlanning.ErrorMsg + " (ClaAppPlanning.Creer_Planning 2)", 0);
                return false;
            }
            p_Script.DataConnection = _oDataBasePlanning.DataConnection;


            if (!p_Script.Creation_Structure(true))
            {
                // Unlike the other failures here, a structure error is shown to the user instead
                // of being logged.
                MessageBox.Show("DataBase Creation Error " + Environment.NewLine + p_Script.LastError);
                return false;
            }

            // A database created here always starts as an Industrie planning.
            this.f_Planning_Nouveau(eTypePlanning.Industrie);
            p_fileInfo = this._oFileInfo;

            return true;
        }

        /// <summary>
        /// Créer un nouveau planning
        /// </summary>
        public void Nouveau(eTypePlanning p_TypePlanning = eTypePlanning.Industrie)
        {
            _ModeSaisie = eModeSaisie.Creation;
            // The default name comes from the localised resources.
            _oFileInfo.DataBaseName = _oLocal.GetText(Asy.Id_Res, "_#0541", "Nouveau");
            // A fresh registry is required before f_Planning_Nouveau fills the new planning.
            this._oSysRegistre = new claSysRegistre(this._oBag, this);

            this.f_Planning_Nouveau(p_TypePlanning);
        }

        /// <summary>
        /// open a planning
        /// </summary>
        /// <returns></returns>
        public bool Ouvrir(claFileInfo p_oFileInfo, [Optional]Form p_frmMain, bool p_blnSansControl = false)
        {

            // Copies made by Clone and batch mode never open a planning.
            if (_blnCopie || claGlobalInfo.ModeBatch)
                return false;

            // The planning stays flagged as closed throughout loading and becomes open only at the
            // end. Any early return therefore leaves Est_Ouvert false.
            this._blnOuvert = false;
            _ModeSaisie = eModeSaisie.Modification;
            //Initialisation du registre
            this._oSysRegistre = new claSysRegistre(this._oBag, this);

            //sauvegarde des références du fichier de Planing    
            this._oFileInfo = p_oFileInfo;
            //Initialisation de la base de donnes
            this._oDataBasePlanning = new claDataBasePlanning(this._oFileInfo, this._oBag);

            //Recuperer toutes les informations des tables dans les datasets du PLanning
            if (_oFileInfo.Est_Fichier)
            {
                // A file that has already been converted is refused and must be opened through its
                // database.
                if (_oFileInfo.IsConverted)
                    return false;
                if (!this.f_Planning_Ouvrir_Fichier(p_frmMain))
                {
                    return false;
                }
            }
            else
            {

                if (!this.f_Planning_Ouvrir_Base(p_frmMain, p_blnSansControl))
                {
                    return false;
                }
            }

            //Chargement des méthodes de calcul
            this._oBag.Progression.ModifierProgression1(15, _oLocal.GetText(Asy.Id_Res, "_#1900", "Chargement des Méthodes de calcul"));
            // Load order matters: calculation methods come before the compiler hook and the
            // calendars. The task and link collections must exist before Initialise_Methodes, and
            // the registry dataset must be assigned before the planning dates are computed.
            this._MethodesCalculPlanning.Charger();

            // The event is copied to a local variable so that an unsubscribe between the null
            // check and the call cannot cause a null invocation.
            var handler = GetCompilateur;
            if (handler != null)
            {
                handler(this, new EventArgs());
            }

            //Chargement des calendriers
            this._oBag.Progression.ModifierProgression1(15, _oLocal.GetText(Asy.Id_Res, "_#1901", "Chargement des Calendriers "));
            Calendriers.Initialise();

            //Chargement des Collections d'Objet représentant un planning (une tache et une liens représenent un objet
            Chargement_Collections(true);

            //Initialize Calculation Methods of the planning

            _MethodesCalculPlanning.Initialise_Methodes();

            // Affectation du dataset au registre du planning
            this._oSysRegistre.DataSet_Registre = this._dsSysRegistre;

            _oBag.Progression.Start();
            f_Planning_MiseAJour_Patches();

            //recherche du parametre config_marqueur de type 3 => alertes temps de paramétrage et recup couleur d'affichage
            this.SysRegistre.Couleur_Alerte_Marqueurs = -257;
            foreach (dsConfigMarqueur0.CONFIG_MARQUEURRow oRow in dsConfigMarqueur.CONFIG_MARQUEUR.Select("", dsConfigMarqueur.CONFIG_MARQUEUR.NUM_MARQUEURColumn.ColumnName,
                                                                DataViewRowState.CurrentRows))
            {
                if (oRow.TYPE_MARQUEUR == (int)eTypeMarqueur.MultiEtat_Attente_Reception)
                {
                    this.SysRegistre.Couleur_Alerte_Marqueurs = oRow.COULEUR_ALERTE;
                    break;
                }
            }

            //determination date debut aide planif et ordonancement
            this.SysRegistre.Date_Debut_Aide_Planification = this.SysRegistre.Calcul_Date_Debut_Planification();
            this.SysRegistre.Date_Fin_Aide_Planification = this.SysRegistre.Calcul_Date_Fin_Planification();
            this.SysRegistre.Date_Debut_Ordonnancement = this.SysRegistre.Calcul_Date_Debut_Ordonnancement();
            this.SysRegistre.Date_Fin_Ordonnancement = this.SysRegistre.Calcul_Date_Fin_Ordonnancement();

            //Boucle sur les taches afin de recalculer leur méthodes de calcul ( colonne CALCUL_DUREE, CALCUL_QTEREQUISE ) au cas ou
            // il y ai des mèthodes de calcul défini par l'utilisateur
            this._oBag.Progression.ModifierProgression1(15, _oLocal.GetText(Asy.Id_Res, "_#1902", "Actualisation des méthodes de caclul des tâches"));
            // Runs after Initialise_Methodes so that user-defined calculation methods are
            // available when each task rebuilds its formulas.
            this.f_Actualise_Formules_Calcul();

            // Rechargement de la collection de plugins
            this._colPlugins.Charger();

            // The Ouverture plugin trigger fires only in Modification mode, matching the Fermeture
            // trigger in Fermer.
            if (this.ModeSaisie == eModeSaisie.Modification)
                this._colPlugins.Lancer_Traitement(eDeclencheurPlugin.Ouverture);

            // Discards the task and link changes recorded while loading, so that only edits made
            // after opening count as modifications.
            this.ColModifTache.Clear();
            this.ColModifLiens.Clear();

            this._blnOuvert = true;
            MsgFindErrorDisplayed = false;

            // Marks all rows unchanged so that data just loaded is not treated as pending edits.
            f_Datasets_AcceptChanges();
            return true;
        }

        /// <summary>
        /// Actualise les formules de calcul des taches
        /// en cas de méthode de calcul défini par l'utilisateur 
        /// </summary>
        private void f_Actualise_Formules_Calcul()
        {
            foreach (Object oObjTest in this.Collection_Taches.Values)
                ((claAppGestionTache)oObjTest).Actualise_Formule_Calcul();
        }

        /// <summary>
        /// gets a task Ojbect
        /// </summary>
        /// <param name="p_idTache"></param>
        /// <returns></returns>
        public claAppGestionTache GetTache(long p_idTache)
        {
            claAppGestionTache oTache = null;
            if (claAppGestionTache.Factory(this, p_idTache, out oTache, true))
                return oTache;
            return null;
        }

        /// <summary>
        /// Gets id gamme next id unused
        /// </summary>
        /// <returns></returns>
        public long GetIdentifiantGammeSuivant()
        {
            // Increments before returning, so ids are handed out as current + 1 and are never
            // reused during the session.
            this._lngIdentifiantGammeCourant++;
            return this._lngIdentifiantGammeCourant;
        }

        /// <summary>
        /// Returns the id gamme of a task
        /// </summary>
        /// <param name="p_IdTache"></param>
        /// <returns></returns>
        public object GetIdentifiantGammeTache(long p_IdTache)
        {
            // Returns a boxed long IDGamme when the task is found and a boxed int -1 otherwise.
            // Callers that unbox the result must handle both types.
            claAppGestionTache oTache = null;
            if (claAppGestionTache.Factory(this, p_IdTache, out oTache, true))
            {
                return oTache.IDGamme;
            }
            return -1;
        }

        /// <summary>
        /// Associate two tasks/nodes
        /// </summary>
        /// <param name="p_oTacheSrc"></param>
        /// <param name="p_TacheDest"></param>
        /// <param name="p_intDuree"></param>
        public void Associe_Gamme(claAppGestionTache p_oTacheSrc, claAppGestionTache p_TacheDest, int p_intDuree)
        {
            if (p_oTacheSrc == null || p_TacheDest == null)
                return;
            // An IDGamme of 0 means the task is not yet attached to a gamme, so its actual gamme
            // is looked up first.
            long idSource = p_oTacheSrc.IDGamme;
            long idDestination = p_TacheDest.IDGamme;

            // récupération de l'id_gamme de la tache si celle-ci n'est pas affectée dans une gamme
            if (idSource == 0)
            {
                p_oTacheSrc.Recherche_Gamme_Reelle();
                idSource = p_oTacheSrc.IDGamme;

            }
            if (idDestination == 0)
            {
                p_TacheDest.Recherche_Gamme_Reelle();
                idDestination = p_TacheDest.IDGamme;
            }


            // Merges the destination routing into the source routing: every node of the
            // destination gamme is moved to the source gamme id, then the two tasks are linked.
            // For example, with source gamme 3 holding {A, B} and destination gamme 7 holding {C},
            // C is moved to gamme 3, the link A->C is added and gamme 7 is removed.
            List<sNoeudReel> liListeSource = (List<sNoeudReel>)this.Liste_Gammes_Taches[idSource];
            List<sNoeudReel> liListeDestination = (List<sNoeudReel>)this.Liste_Gammes_Taches[idDestination];
            long idTacheSource = p_oTacheSrc.Identifiant;
            long idTacheDestination = p_TacheDest.Identifiant;


            foreach (sNoeudReel oNode in liListeDestination)
            {
                oNode.Tache.ChangeGamme(idSource);
            }
            // Nodes are matched by task id, so a node that is already in the source list is not
            // added twice.
            foreach (sNoeudReel w_noeud in liListeDestination)
            {
                if (liListeSource.Find(x => x.lngIdentifiant == w_noeud.lngIdentifiant) == null)
                {
                    liListeSource.Add(w_noeud);
                }
            }
            sNoeudReel w_NoeudSource = liListeSource.Find(x => x.lngIdentifiant == idTacheSource);
            sNoeudReel w_NoeudDestination = liListeSource.Find(x => x.lngIdentifiant == idTacheDestination);
            if (w_NoeudSource == null || w_NoeudDestination == null)
                return;
            // A forward link is added only when the destination is not already an input of the
            // source, so two nodes never point at each other in both directions. Each side records
            // the duration under the other node's id, and the first duration stored for a pair is
            // kept.
            if (w_NoeudSource.Entrant.Find(x => x.lngIdentifiant == idTacheDestination) == null)
            {
                if (!w_NoeudSource.Sortant.Contains(w_NoeudDestination))
                {
                    w_NoeudSource.Sortant.Add(w_NoeudDestination);

                }
                if (!w_NoeudSource.Durees.ContainsKey(idTacheDestination))
                {
                    w_NoeudSource.Durees.Add(idTacheDestination, p_intDuree);
                }
            }
            if (w_NoeudDestination.Sortant.Find(x => x.lngIdentifiant == idTacheSource) == null)
            {
                if (!w_NoeudDestination.Entrant.Contains(w_NoeudSource))
                {
                    w_NoeudDestination.Entrant.Add(w_NoeudSource);

                }
                if (!w_NoeudDestination.Durees.ContainsKey(idTacheSource))
                {
                    w_NoeudDestination.Durees.Add(idTacheSource, p_intDuree);
                }
            }
            // When both tasks were already in the same gamme, both lists are the same entry, so it
            // must not be removed.
            if (idSource != idDestination)
                this.Liste_Gammes_Taches.Remove(idDestination);

        }

        /// <summary>
        /// Depth-first walk over both Entrant and Sortant links that collects the whole connected
        /// set of nodes into p_lst, which also acts as the visited set. The start node is added
        /// only when reached back through a neighbour. Recursion depth grows with the size of the
        /// connected set, and each Contains check scans the list.
        /// </summary>
        private void f_Parcours_Gamme(sNoeudReel p_noeud, List<sNoeudReel> p_lst)
        {
            foreach (sNoeudReel oNoeud in p_noeud.Entrant)
            {
                if (!p_lst.Contains(oNoeud))
                {
                    p_lst.Add(oNoeud);

                    f_Parcours_Gamme(oNoeud, p_lst);
                }
            }
            foreach (sNoeudReel oNoeud in p_noeud.Sortant)
            {
                if (!p_lst.Contains(oNoeud))
                {
                    p_lst.Add(oNoeud);
                    f_Parcours_Gamme(oNoeud, p_lst);

                }
            }
        }
        /// <summary>
        /// Removes the relation between two nodes of a gamme
        /// </summary>
        /// <param name="p_oTacheSrc"></param>
        /// <param name="p_TacheDest"></param>
        public void Dissocie_Gamme_Taches(claAppGestionTache p_oTacheSrc, claAppGestionTache p_TacheDest)
        {

            // Splits a gamme in two only when the source and destination nodes are no longer
            // connected. The link between them must already have been removed from Entrant/Sortant
            // before this call; otherwise the two connected sets overlap and nothing is split.
            bool w_blnFind = false;
            if (p_oTacheSrc == null || p_TacheDest == null)
                return;
            long w_lngIdTacheSrc = p_oTacheSrc.Identifiant;
            long w_lngIdTacheDest = p_TacheDest.Identifiant;
            List<sNoeudReel> w_liListeGamme = p_TacheDest.GammeReel;
            sNoeudReel oTempNoeudt;
            List<sNoeudReel> oTempList = new List<sNoeudReel>();
            oTempNoeudt = w_liListeGamme.Find(x => x.lngIdentifiant == w_lngIdTacheSrc);
            f_Parcours_Gamme(oTempNoeudt, oTempList);
            List<sNoeudReel> oTempListDEst = new List<sNoeudReel>();
            oTempNoeudt = w_liListeGamme.Find(x => x.lngIdentifiant == w_lngIdTacheDest);
            oTempListDEst.Add(oTempNoeudt);
            f_Parcours_Gamme(oTempNoeudt, oTempListDEst);
            // A single shared node means both tasks are still in one connected routing, and the
            // gamme stays whole.
            foreach (sNoeudReel oNoeud in oTempList)
            {
                if (oTempListDEst.Contains(oNoeud))
                {
                    w_blnFind = true;
                }
            }
            if (!w_blnFind)
            {
                List<sNoeudReel> w_liTempListDest = new List<sNoeudReel>();
                w_liListeGamme = p_oTacheSrc.GammeReel;
                // Iterates backwards so that removing items does not skip the following element.
                for (int i = w_liListeGamme.Count - 1; i >= 0; i--)
                {
                    sNoeudReel w_noeud = w_liListeGamme[i];

                    if (oTempListDEst.Contains(w_noeud))
                    {

                        w_liListeGamme.Remove(w_noeud);
                        w_liTempListDest.Add(w_noeud);
                    }

                }
                // The nodes reachable from the destination move to a newly allocated gamme id. The
                // nodes on the source side keep the original id.
                long w_IdGamme = this.Initialise_Nuvelle_Gamme();
                w_liListeGamme = (List<sNoeudReel>)this.Liste_Gammes_Taches[w_IdGamme];
                foreach (sNoeudReel w_Noueud in w_liTempListDest)
                {
                    claAppGestionTache w_oTache = null;
                    if (ObvaLio.claAppGestionTache.Factory(this, w_Noueud.lngIdentifiant, out w_oTache, true))
                    {
                        sNoeudReel w_SousNoueud = w_liTempListDest.Find(x => x.lngIdentifiant == w_Noueud.lngIdentifiant);
                        if (w_SousNoueud != null)
                        {
                            w_liListeGamme.Add(w_SousNoueud);
                            w_oTache.ChangeGamme(w_IdGamme);
                        }
                    }

                }
            }


        }
        /// <summary>
        /// Initialize the next gamme id
        /// </summary>
        /// <returns></returns>
        public long Initialise_Nuvelle_Gamme()
        {
            long IdGamme = this.GetIdentifiantGammeSuivant();
            // Add throws if the id is already present in Liste_Gammes_Taches. Ids must therefore
            // only come from GetIdentifiantGammeSuivant.
            this.Liste_Gammes_Taches.Add(IdGamme, new List<sNoeudReel>());
            return IdGamme;
        }

        /// <summary>
        /// Actualiser le planning: recharge tout
        /// </summary>
        /// <returns></returns>
        public bool Actualiser()
        {

            // Each refresh builds a new database object from the current file information before
            // reloading everything.
            this._oDataBasePlanning = new claDataBasePlanning(this._oFileInfo, this._oBag);

            if (!this.f_Planning_Actualiser())
                return false;

            return true;
        }

        /// <summary>
        /// Waits for the end of the automatic export after a save
        /// </summary>
        public void FinSauvegarde()
        {
            if (this.Est_Ouvert && _oSauvExport != null)
            {
                // The registry values are unboxed directly, so both keys must hold bool values.
                if ((bool)this.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Export, eCleSysRegistre_Export.Activer_Export_Auto) ||
                    (bool)this.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Backup, eCleSysRegistre_Backup.Activer_Centralisation_Backup))
                {


                    // Blocks the calling thread, polling every 300 ms, until the export thread
                    // ends. The progress window is restarted on each pass so that it stays
                    // visible.
                    while (_oSauvExport.IsThreadAlise)
                    {
                        System.Threading.Thread.Sleep(300);
                        this._oBag.Progression.Titre = this._oBag.Local.GetText(Asy.Id_Res, "_#1511", "Export automatique des tâches");
                        this._oBag.Progression.Start();
                        this._oBag.Progression.ModifierProgression1(0, this._oBag.Local.GetText(Asy.Id_Res, "_#1512", "Attente de la fin de la procédure d'export automatique"));


                    }
                    this._oBag.Progression.Stop();
                }
            }
        }

        /// <summary>
        /// close the current planning.
        /// e.g IsOpened = False
        /// </summary>
        /// <returns></returns>
        public bool Fermer(bool p_blnErreur = false)
        {

            // Closing order: the parametrable export is ended and plugins get their Fermeture
            // trigger while task data is still loaded. Collections and datasets are emptied after
            // that. The session lock is released last.
            f_End_Process_Export_Parametrable(this);
            //End Plugins
            if (this._colPlugins != null && this.ModeSaisie == eModeSaisie.Modification)
                this._colPlugins.Lancer_Traitement(eDeclencheurPlugin.Fermeture);

            //Clear Cache alerte Task
            if (_oTabAlerteTaches != null)
            {
                foreach (claAppGestionTacheAlertesCollection oColTacheAlertes in _oTabAlerteTaches.Values)
                    oColTacheAlertes.Decharger();
                _oTabAlerteTaches.Clear();
            }

            //Clear history actions since the opening of the planning
            if (this._oClaGestionHistorique != null)
                this._oClaGestionHistorique.Effacer_Tout();


            // Vider les collections relatives aux objects temporaires de modifications
            if (this._colModifLien != null)
                this._colModifLien.Clear();

            // Runs while _blnOuvert is still true, so a fresh empty ColModifTache is created and
            // stays non-null for the next Ouvrir, which calls Clear on it.
            this.ClearColModifTache();

            if (this._dsCopieLien != null)
                this._dsCopieLien.Clear();
            if (this._dsCopieTache != null)
                this._dsCopieTache.Clear();


            // Déchargement de la licence
            if (this._oBag != null && _oBag.Licence != null)
                this._oBag.Licence.Decharger();

            this._blnOuvert = false;

            if (this._oUserCollection != null)
                this._oUserCollection.Clear();
            this._oDataUSer = null;
            if (this._dsSysUser != null)
                this._dsSysUser.Clear();
            if (this._colPlugins != null)
                this._colPlugins.Decharger();


            this.Decharger_Collection_Liens();
            this.Decharger_Collection_Tache();
            this.Decharger_Collection_IP();
            this.Decharger_ListeTaches();
            if (_oChargeCalendrier != null)
            {
                this._oChargeCalendrier.Clear();
                _oChargeCalendrier.Dispose();
            }
            this._MethodesCalculPlanning.Decharger();

            this.f_Dataset_Vider();
            this._oCompilateur = null;
            //liberation de la session
            if (this._oClaLock != null)
                return this._oClaLock.Termine_Session(p_blnErreur, "");
            // Without a lock session there is nothing to release, and closing is reported as
            // successful.
            return true;
        }


        #endregion

        #endregion
    }
}
