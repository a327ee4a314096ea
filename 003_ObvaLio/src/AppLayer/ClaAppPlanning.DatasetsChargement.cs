/*
 * Loads the planning's in-memory datasets from the planning database and writes the default
 * display mode. f_Datasets_Charger is the entry point: it clears the current datasets, calls
 * f_Datasets_Creer, then runs f_Datasets_Charger_Par, and raises Fin_Chargement_DataSet only when
 * every stage succeeds. f_Datasets_Charger_Par opens the connection when needed and starts one
 * task per dataset fill. It waits for all of them, checks their results in a fixed order, and then
 * calls Recopie_Datasets and Dataset_Copie_Merge. Dataset_Copie_Merge copies each dataset field,
 * calls f_Datasets_Creer again, and merges the copies back into the new instances.
 * f_Datasets_Initialiser_Affichage_Defaut sets the display-mode row with key 1 to built-in
 * defaults, and f_SetTypeZone maps a zone type to a CLR type.
 */
using ObvaLio.DataLayer;
using System;
using System.Drawing;
using System.Threading.Tasks;
using CalreVo.Tools;
using CalreVo.Kernel;

namespace ObvaLio.AppLayer
{
    public partial class ClaAppPlanning : claAppRoot
    {

        #region "Configuration mode d'affichage planning"
        /// <summary>
        /// Writes default settings into the existing display-mode row with key 1 of
        /// dsModeAffichage. Field references are keys built by claZoneDonnee.BuildUniqueKey from a
        /// field code, a table name and two indexes. Values are only set on the in-memory row and
        /// nothing here saves them. The method throws when the row is missing and otherwise returns
        /// true.
        /// </summary>
        public bool f_Datasets_Initialiser_Affichage_Defaut()
        {
            dsModeAffichage.MODE_AFFICHAGERow oRSup = null;
            // Becomes true once some entity layer between 1 and 10 has a configuration. It decides
            // whether layer 2A shows an entity label or the task ID.
            bool FlagExisteEntite = false;
            claAppGestionConfigEntite oConfigEntite = null;
            // Typed-dataset primary-key lookup, which returns null when no row has key 1. The
            // default mode is expected to exist already, since this method never adds it.
            oRSup = dsModeAffichage.MODE_AFFICHAGE.FindByID_MODE_AFFICHAGE(1);
            if (oRSup == null)
            {
                // This case throws instead of returning false, so callers get an exception rather
                // than a false result.
                throw new Exception("Internal error : the default view mode != present");
            }

            // Localized label with "Par défaut" as the fallback text passed to GetText.
            oRSup.LIB_MODE_AFFICHAGE = _oLocal.GetText(Asy.Id_Res, "_#0099", "Par défaut", System.Array.Empty<string>());

            // Task colour is driven by the resource code, with the gradient colouring flag turned
            // on.
            oRSup.ZONE_COULEUR_TACHE = claZoneDonnee.BuildUniqueKey("COD", "RESSOURCE", 1, 0);
            oRSup.FLAG_ACTIVE_COULEUR_DEGRADEE = true;
            // Tasks are grouped by resource-group code and show the group label. Groups are sorted
            // on the group's ORDRE field, in ascending order.
            oRSup.ZONE_GROUPEMENT = claZoneDonnee.BuildUniqueKey("COD", "GROUPE_RESSOURCE", 1, 0);
            oRSup.ZONE_GROUPEMENT_AFFICHAGE = claZoneDonnee.BuildUniqueKey("LIB", "GROUPE_RESSOURCE", 1, 0);
            oRSup.ZONE_GROUPEMENT_TRI = claZoneDonnee.BuildUniqueKey("ORDRE", "GROUPE_RESSOURCE", 1, 0);
            oRSup.FLAG_TRI_ASC_GROUPEMENT = true;
            // The projection uses the same code / label / ORDRE pattern as the grouping, applied
            // to RESSOURCE instead of GROUPE_RESSOURCE.
            oRSup.ZONE_PROJECTION = claZoneDonnee.BuildUniqueKey("COD", "RESSOURCE", 1, 0);
            oRSup.ZONE_PROJECTION_AFFICHAGE = claZoneDonnee.BuildUniqueKey("LIB", "RESSOURCE", 1, 0);
            oRSup.ZONE_PROJECTION_TRI = claZoneDonnee.BuildUniqueKey("ORDRE", "RESSOURCE", 1, 0);
            oRSup.FLAG_TRI_ASC_PROJECTION = true;
            // Two lines per task. Layer 1A shows the task label, built with index 0 because TACHE
            // is not an indexed entity.
            oRSup.NB_LIGNE_PAR_TACHE = 2;
            oRSup.ZONE_LAYER_1_A = claZoneDonnee.BuildUniqueKey("LIB", "TACHE", 0, 0);
            // Takes the first entity index from 1 to 10 for which
            // claAppGestionConfigEntite.Factory returns true. Example: Factory fails for 1 and 2
            // and succeeds for 3, so layer 2A gets the key ("LIB", "ENTITE", 3, 0) and the loop
            // stops. The configuration object returned through the out parameter is not used after
            // this.
            for (int iLayer = 1; iLayer <= 10; iLayer++)
            {
                if (claAppGestionConfigEntite.Factory(this, iLayer, out oConfigEntite, false))
                {
                    if (iLayer <= 10)
                    {
                        oRSup.ZONE_LAYER_2_A = claZoneDonnee.BuildUniqueKey("LIB", "ENTITE", iLayer, 0);
                        FlagExisteEntite = true;
                        break;
                    }
                }
            }
            // Fallback when none of the ten entity indexes has a configuration: layer 2A shows the
            // task ID instead.
            if (!FlagExisteEntite)
            {
                oRSup.ZONE_LAYER_2_A = claZoneDonnee.BuildUniqueKey("ID", "TACHE", 0, 0);
            }
            // Display toggles for locks, alerts, grid, gauge and condensed time scale are on.
            // Showing only direct links is off.
            oRSup.FLAG_AFFICHE_VERROU = true;
            oRSup.FLAG_AFFICHE_ALERTE = true;
            oRSup.FLAG_AFFICHE_GRILLE = true;
            oRSup.FLAG_AFFICHE_JAUGE = true;
            oRSup.FLAG_ECHELLE_TEMPS_CONDENSEE = true;
            oRSup.FLAG_AFFICHE_LIENS_DIRECTS_SEULEMENT = false;
            // Alert line and time-scale numbers are set as-is to 2.
            oRSup.NUM_LIGNE_ALERTE = 2;
            oRSup.NUM_ECHELLE_TEMPS = 2;

            // All ten marker flags are turned on.
            oRSup.FLAG_AFFICHE_MARQUEUR_1 = true;
            oRSup.FLAG_AFFICHE_MARQUEUR_2 = true;
            oRSup.FLAG_AFFICHE_MARQUEUR_3 = true;
            oRSup.FLAG_AFFICHE_MARQUEUR_4 = true;
            oRSup.FLAG_AFFICHE_MARQUEUR_5 = true;
            oRSup.FLAG_AFFICHE_MARQUEUR_6 = true;
            oRSup.FLAG_AFFICHE_MARQUEUR_7 = true;
            oRSup.FLAG_AFFICHE_MARQUEUR_8 = true;
            oRSup.FLAG_AFFICHE_MARQUEUR_9 = true;
            oRSup.FLAG_AFFICHE_MARQUEUR_10 = true;

            oRSup.TAILLE_TEXTE = 300;
            // The colour is stored as an ARGB int. FromArgb(170, 170, 255) has alpha 255, so
            // ToArgb gives 0xFFAAAAFF, which is -5592321 as a signed int.
            oRSup.COULEUR_ZONES_INACTIVITE = Color.FromArgb(170, 170, 255).ToArgb();
            oRSup.FLAG_COULEUR_ZONES_INACTIVITE_DEGRADEE = false;
            oRSup.FLAG_AFFICHE_LAYER_REGLAGE = true;
            return true;
        }


        #endregion

        #region "Chargement des tableaux mémoires"

        /// <summary>
        /// Each stage stops the chain by returning false. The end-of-load event is therefore raised
        /// only after clearing, filling, copying and merging have all succeeded.
        /// </summary>
        private bool f_Datasets_Charger()
        {
            // Fails only if a Clear throws. In that case f_Dataset_Vider returns false without
            // showing any message.
            if (!f_Dataset_Vider())
            {
                return false;
            }

            // Runs between clearing and filling, so the fill tasks write into whatever dataset
            // instances this call leaves in the fields.
            f_Datasets_Creer();

            if (!f_Datasets_Charger_Par())
            {
                return false;
            }

            // The null-conditional call means having no subscriber is allowed. Subscribers run
            // synchronously on the loading thread.
            Fin_Chargement_DataSet?.Invoke(this, EventArgs.Empty);
            return true;
        }

        /// <summary>
        /// Maps a zone type to the CLR type used to hold its values. Both date kinds map to
        /// DateTime and both decimal kinds map to decimal. Any value not listed, including a future
        /// enum member, falls back to string.
        /// </summary>
        protected Type f_SetTypeZone(eNumTypeZone p_TypeZone)
        {
            Type oTypeSystem = typeof(string);

            switch (p_TypeZone)
            {
                case eNumTypeZone.CheckBox:
                    oTypeSystem = typeof(bool);
                    break;
                case eNumTypeZone.Date_Heure:
                    oTypeSystem = typeof(DateTime);
                    break;
                case eNumTypeZone.Date_Simple:
                    oTypeSystem = typeof(DateTime);
                    break;
                case eNumTypeZone.Decimale2:
                case eNumTypeZone.Decimale3:
                    oTypeSystem = typeof(decimal);
                    break;
                case eNumTypeZone.Entier:
                    oTypeSystem = typeof(int);
                    break;
            }

            return oTypeSystem;
        }

        /// <summary>
        /// Removes the rows from each dataset while keeping its schema. It does so only when
        /// _dsTache is already set, so on a first load nothing is cleared and true is returned. If
        /// one Clear throws, the later ones are skipped and the method returns false.
        /// </summary>
        private bool f_Dataset_Vider()
        {
            try
            {
                if (_dsTache is object)
                {
                    _dsTache.Clear();
                    _dsLien.Clear();
                    _dsTache.Clear();
                    _dsActiviteRessourceCadence.Clear();
                    _dsActiviteRessourceReglage.Clear();
                    _dsActiviteRessource.Clear();
                    _dsActiviteFamilleRessource.Clear();
                    _dsActivite.Clear();
                    _dsGroupeRessource.Clear();
                    _dsRessource.Clear();
                    _dsEntite.Clear();
                    _dsElementTechnique.Clear();
                    _dsCalendrier.Clear();
                    _dsConfigEntite.Clear();
                    _dsConfigElementTechnique.Clear();
                    _dsConfigMarqueur.Clear();
                    _dsModeAffichage.Clear();
                    _dsModeAffichageRessource.Clear();
                    _dsSysUser.Clear();
                    _dsSysRegistre.Clear();
                    _dsDonneesReference.Clear();
                    _dsConfigInfoProcess.Clear();
                    _dsMethodesCalcul.Clear();
                    _dsPlugin.Clear();
                    _dsRessourceSecondaire.Clear();
                }
            }
            catch
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Replaces _dsSysUser and _oDataUSer with new instances and fills the user dataset from
        /// the planning database. Any exception gives false, with no message shown.
        /// </summary>
        private bool f_DatasetCharger_Utilisateur()
        {
            try
            {
                _dsSysUser = new dsSysUser();
                _oDataUSer = new DataLayer.claDataSysUSer(_oDataBasePlanning);
                _oDataUSer.Fill_SysUser(_dsSysUser);
            }
            catch
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Opens the connection if needed, then fills all datasets concurrently and waits for every
        /// task. It reports only the first failed fill, in the order the checks are written, and
        /// returns false. Recopie_Datasets and Dataset_Copie_Merge run only after every result is
        /// true.
        /// </summary>
        private bool f_Datasets_Charger_Par()
        {
            string bFLag;

            // The localized error text is read before the try block, so it is also available to
            // the catch below.
            bFLag = _oBag.Local.GetText(Asy.Id_Res, "_#1159", "Une erreur s'est produite lors de la lecture des données dans la base.%/Elle peut être dûe à une erreur réseau ou a une indisponibilité termporaire du serveur.%/Veuillez contacter votre administrateur réseau.", System.Array.Empty<string>());

            try
            {
                // Opens the connection only when it is not ready, so an already-open connection is
                // reused.
                if (!_oDataBasePlanning.DataConnection.IsReady())
                {
                    _oDataBasePlanning.Open(false);
                }

                // New data-access objects, all sharing _oDataBasePlanning. Some are shared by
                // several concurrent tasks: _oDataRessource runs seven fills and _oDataConfig runs
                // eleven. Each object reports failure through its single ErrorMsg property.
                _oDataConfig = new DataLayer.claDataConfig(_oDataBasePlanning);
                _oDataRessource = new DataLayer.claDataRessource(_oDataBasePlanning);
                _oDataTache = new DataLayer.claDataTache(_oDataBasePlanning);
                _oDataEntite = new DataLayer.claDataEntite(_oDataBasePlanning);
                _oDataElementTechnique = new DataLayer.claDataElementTechnique(_oDataBasePlanning);
                _oDataCalendrier = new DataLayer.claDataCalendrier(_oDataBasePlanning);
                _oDataSysRegistre = new DataLayer.claDataSysRegistre(_oDataBasePlanning);
                _oDataUSer = new DataLayer.claDataSysUSer(_oDataBasePlanning);
                _oDataRessourcesSecondaires = new claDataRessourcesSecondaires(_oDataBasePlanning);

                // The token comes from the default Task.Factory rather than from a
                // CancellationTokenSource owned here. Nothing in this method requests
                // cancellation.
                System.Threading.CancellationToken cancellationToken = System.Threading.Tasks.Task.Factory.CancellationToken;
                // Données principales
                System.Threading.Tasks.Task<bool> f_DataTaches = System.Threading.Tasks.Task<bool>.Factory.StartNew(() =>
                {
                    // Each fill runs as its own pool task and returns the data layer's success
                    // flag. Each task writes into a different dataset field.
                    return _oDataTache.Fill_Liste_Tache(_dsTache);
                }, cancellationToken);
                System.Threading.Tasks.Task<bool> f_DataLiens = System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    return _oDataTache.Fill_Liste_Lien(_dsLien);
                }, cancellationToken);

                System.Threading.Tasks.Task<bool> f_DataGroupeRessource = System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    return _oDataRessource.Fill_Liste_GroupeRessource(_dsGroupeRessource);
                }, cancellationToken);
                System.Threading.Tasks.Task<bool> f_DataRessource = System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    return _oDataRessource.Fill_Liste_Ressource(_dsRessource);
                }, cancellationToken);
                System.Threading.Tasks.Task<bool> f_DataActivite = System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    return _oDataRessource.Fill_Liste_Activite(_dsActivite);
                }, cancellationToken);
                System.Threading.Tasks.Task<bool> f_DataActivite_Famille_Ressource = System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    return _oDataRessource.Fill_Liste_Activite_Famille_Ressource(_dsActiviteFamilleRessource);
                }, cancellationToken);
                System.Threading.Tasks.Task<bool> f_DataActiviteRessource = System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    return _oDataRessource.Fill_Liste_Activite_Ressource(_dsActiviteRessource);
                }, cancellationToken);
                System.Threading.Tasks.Task<bool> f_DataActiviteRessourceReglage = System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    return _oDataRessource.Fill_Liste_Activite_Ressource_Reglage(_dsActiviteRessourceReglage);
                }, cancellationToken);
                System.Threading.Tasks.Task<bool> f_DataActiviteRessourceCadence = System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    return _oDataRessource.Fill_Liste_Activite_Ressource_Cadence(_dsActiviteRessourceCadence);
                }, cancellationToken);

                System.Threading.Tasks.Task<bool> f_DataEntite = System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    return _oDataEntite.Fill_Liste_Entite(_dsEntite);
                }, cancellationToken);
                System.Threading.Tasks.Task<bool> f_DataElementTechnique = System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    return _oDataElementTechnique.Fill_Liste_ElementTechnique(_dsElementTechnique);
                }, cancellationToken);
                System.Threading.Tasks.Task<bool> f_DataCalendrier = System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    return _oDataCalendrier.Fill_Listes(_dsCalendrier);
                }, cancellationToken);
                System.Threading.Tasks.Task<bool> f_DataConfigEntite = System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    return _oDataConfig.Fill_Liste_ConfigEntite(_dsConfigEntite);
                }, cancellationToken);
                System.Threading.Tasks.Task<bool> f_DataConfigElementTechnique = System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    return _oDataConfig.Fill_Liste_ConfigElementTechnique(_dsConfigElementTechnique);
                }, cancellationToken);
                System.Threading.Tasks.Task<bool> f_DataConfigMarqueur = System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    return _oDataConfig.Fill_Liste_ConfigMarqueur(_dsConfigMarqueur);
                }, cancellationToken);

                // Autres éléments
                System.Threading.Tasks.Task<bool> f_DataSysRegistre = System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    return _oDataSysRegistre.Fill_SysRegistre(_dsSysRegistre);
                }, cancellationToken);
                System.Threading.Tasks.Task<bool> f_DataSysUSer = System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    // Fills the same _dsSysUser field and reuses _oDataUSer, both of which
                    // f_DatasetCharger_Utilisateur also replaces.
                    return _oDataUSer.Fill_SysUser(_dsSysUser);
                }, cancellationToken);

                System.Threading.Tasks.Task<bool> f_DataModeAffichage = System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    return _oDataConfig.Fill_Liste_ModeAffichage(_dsModeAffichage);
                }, cancellationToken);
                System.Threading.Tasks.Task<bool> f_DataModeAffichageMachine = System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    return _oDataConfig.Fill_Liste_ModeAffichageRessource(_dsModeAffichageRessource);
                }, cancellationToken);
                System.Threading.Tasks.Task<bool> f_DataUniteOeuvre = System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    // The unit-of-work and configurable-list datasets are filled here, even though
                    // they are not in the clearing list.
                    return _oDataConfig.Fill_Liste_UniteOeuvre(_dsUniteOeuvre);
                }, cancellationToken);
                System.Threading.Tasks.Task<bool> f_DataListeParametrable = System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    return _oDataConfig.Fill_Liste_ListeParametrable(_dsListeParametrable);
                }, cancellationToken);
                System.Threading.Tasks.Task<bool> f_DataDonneesReference = System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    return _oDataConfig.Fill_List_DonneeReference(_dsDonneesReference);
                }, cancellationToken);
                System.Threading.Tasks.Task<bool> f_DataConfigInfoProcess = System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    return _oDataConfig.Fill_List_Config_InfoProcess(_dsConfigInfoProcess);
                }, cancellationToken);
                System.Threading.Tasks.Task<bool> f_DataMethodesCalcul = System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    return _oDataConfig.Fill_Liste_Methodes_Calcul(_dsMethodesCalcul);
                }, cancellationToken);
                System.Threading.Tasks.Task<bool> f_DataPlugin = System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    return _oDataConfig.Fill_Liste_Plugin(_dsPlugin);
                }, cancellationToken);
                System.Threading.Tasks.Task<bool> f_DS_RS = System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    // Secondary resources use their own data-access object, so their errors are
                    // read from _oDataRessourcesSecondaires.ErrorMsg.
                    return _oDataRessourcesSecondaires.Fill_DS_RS(_dsRessourceSecondaire);
                }, cancellationToken);

                // Blocks the calling thread until every task has ended. If any task throws,
                // WaitAll throws an AggregateException, which the catch below turns into the
                // standard error message.
                System.Threading.Tasks.Task.WaitAll(new System.Threading.Tasks.Task[] { f_DataTaches, f_DataGroupeRessource, f_DataLiens,
                    f_DataGroupeRessource, f_DataRessource, f_DataRessource, f_DataActivite, f_DataActivite_Famille_Ressource,
                    f_DataActiviteRessource, f_DataActiviteRessourceReglage, f_DataActiviteRessourceCadence,
                    f_DataEntite, f_DataElementTechnique, f_DataCalendrier, f_DataConfigEntite, f_DataConfigElementTechnique, f_DataConfigMarqueur, f_DataSysRegistre, f_DataSysUSer,
                    f_DataModeAffichage, f_DataModeAffichageMachine,
                    f_DataUniteOeuvre, f_DataListeParametrable, f_DataDonneesReference, f_DataConfigInfoProcess, f_DataMethodesCalcul, f_DataPlugin, f_DS_RS});

                // Shows a message but carries on to the result checks.
                if (cancellationToken.IsCancellationRequested)
                    f_Afficher_Message_Erreur("Work canceled");
                // Task results are checked in this fixed order. The first false result shows the
                // shared error text, wrapping the ErrorMsg of the data object that ran that fill,
                // and returns false before any copy or merge.
                if (!f_DataTaches.Result) { f_Afficher_Message_Erreur(bFLag, new claException(_oDataTache.ErrorMsg)); return false; }
                if (!f_DataLiens.Result) { f_Afficher_Message_Erreur(bFLag, new claException(_oDataTache.ErrorMsg)); return false; }
                if (!f_DataGroupeRessource.Result) { f_Afficher_Message_Erreur(bFLag, new claException(_oDataRessource.ErrorMsg)); return false; }
                if (!f_DataRessource.Result) { f_Afficher_Message_Erreur(bFLag, new claException(_oDataRessource.ErrorMsg)); return false; }
                if (!f_DataActivite.Result) { f_Afficher_Message_Erreur(bFLag, new claException(_oDataRessource.ErrorMsg)); return false; }
                if (!f_DataActivite_Famille_Ressource.Result) { f_Afficher_Message_Erreur(bFLag, new claException(_oDataRessource.ErrorMsg)); return false; }
                if (!f_DataActiviteRessource.Result) { f_Afficher_Message_Erreur(bFLag, new claException(_oDataRessource.ErrorMsg)); return false; }
                if (!f_DataActiviteRessourceReglage.Result) { f_Afficher_Message_Erreur(bFLag, new claException(_oDataRessource.ErrorMsg)); return false; }
                if (!f_DataActiviteRessourceCadence.Result) { f_Afficher_Message_Erreur(bFLag, new claException(_oDataRessource.ErrorMsg)); return false; }

                if (!f_DataEntite.Result) { f_Afficher_Message_Erreur(bFLag, new claException(_oDataEntite.ErrorMsg)); return false; }
                if (!f_DataElementTechnique.Result) { f_Afficher_Message_Erreur(bFLag, new claException(_oDataElementTechnique.ErrorMsg)); return false; }
                if (!f_DataCalendrier.Result) { f_Afficher_Message_Erreur(bFLag, new claException(_oDataCalendrier.ErrorMsg)); return false; }
                if (!f_DataConfigEntite.Result) { f_Afficher_Message_Erreur(bFLag, new claException(_oDataConfig.ErrorMsg)); return false; }
                if (!f_DataConfigElementTechnique.Result) { f_Afficher_Message_Erreur(bFLag, new claException(_oDataConfig.ErrorMsg)); return false; }
                if (!f_DataConfigMarqueur.Result) { f_Afficher_Message_Erreur(bFLag, new claException(_oDataConfig.ErrorMsg)); return false; }

                if (!f_DataSysRegistre.Result) { f_Afficher_Message_Erreur(bFLag, new claException(_oDataSysRegistre.ErrorMsg)); return false; }
                if (!f_DataSysUSer.Result) { f_Afficher_Message_Erreur(bFLag, new claException(_oDataUSer.ErrorMsg)); return false; }

                if (!f_DataModeAffichage.Result) { f_Afficher_Message_Erreur(bFLag, new claException(_oDataConfig.ErrorMsg)); return false; }
                if (!f_DataModeAffichageMachine.Result) { f_Afficher_Message_Erreur(bFLag, new claException(_oDataConfig.ErrorMsg)); return false; }

                if (!f_DataUniteOeuvre.Result) { f_Afficher_Message_Erreur(bFLag, new claException(_oDataConfig.ErrorMsg)); return false; }
                if (!f_DataListeParametrable.Result) { f_Afficher_Message_Erreur(bFLag, new claException(_oDataConfig.ErrorMsg)); return false; }
                if (!f_DataDonneesReference.Result) { f_Afficher_Message_Erreur(bFLag, new claException(_oDataConfig.ErrorMsg)); return false; }
                if (!f_DataConfigInfoProcess.Result) { f_Afficher_Message_Erreur(bFLag, new claException(_oDataConfig.ErrorMsg)); return false; }
                if (!f_DataMethodesCalcul.Result) { f_Afficher_Message_Erreur(bFLag, new claException(_oDataConfig.ErrorMsg)); return false; }
                if (!f_DataPlugin.Result) { f_Afficher_Message_Erreur(bFLag, new claException(_oDataConfig.ErrorMsg)); return false; }
                if (!f_DS_RS.Result) { f_Afficher_Message_Erreur(bFLag, new claException(_oDataRessourcesSecondaires.ErrorMsg)); return false; }

                // Runs only when every fill succeeded, and before the data-access objects are
                // released.
                Recopie_Datasets();
                // On déconnecte la base
                _oDataConfig = null;
                // Only the planning data objects are set to null. _oDataSysRegistre, _oDataUSer
                // and _oDataRessourcesSecondaires keep their references.
                _oDataRessource = null;
                _oDataTache = null;
                _oDataEntite = null;
                _oDataElementTechnique = null;
                _oDataCalendrier = null;
                // Every task has completed because of WaitAll, which Task.Dispose requires, since
                // it throws on a task that is still running.
                f_DataTaches.Dispose();
                f_DataLiens.Dispose();
                f_DataGroupeRessource.Dispose();
                f_DataRessource.Dispose();
                f_DataActivite.Dispose();
                f_DataActivite_Famille_Ressource.Dispose();
                f_DataActiviteRessource.Dispose();
                f_DataActiviteRessourceReglage.Dispose();
                f_DataActiviteRessourceCadence.Dispose();

                f_DataEntite.Dispose();
                f_DataElementTechnique.Dispose();
                f_DataCalendrier.Dispose();
                f_DataConfigEntite.Dispose();
                f_DataConfigElementTechnique.Dispose();
                f_DataConfigMarqueur.Dispose();

                f_DataSysRegistre.Dispose();
                f_DataSysUSer.Dispose();

                f_DataModeAffichage.Dispose();
                f_DataModeAffichageMachine.Dispose();

                f_DataUniteOeuvre.Dispose();
                f_DataListeParametrable.Dispose();
                f_DataDonneesReference.Dispose();
                f_DataConfigInfoProcess.Dispose();
                f_DataMethodesCalcul.Dispose();
                f_DataPlugin.Dispose();
                f_DS_RS.Dispose();

                // Runs last. Its exceptions, which name the failing dataset, reach the catch
                // below.
                Dataset_Copie_Merge();
            }

            catch (Exception excError)
            {
                // Any exception is reported with the shared error text, wrapping only the
                // exception's message, and the method returns false. This includes the
                // AggregateException from WaitAll and the errors thrown by Dataset_Copie_Merge.
                f_Afficher_Message_Erreur(bFLag, new claException(excError.Message));
                return false;
            }

            return true;
        }
        private void Dataset_Copie_Merge()
        {
            // Il a un bug dans le merge Dataset : le merge ne met pas à jour ses schémas. Nous creeons nos dataset temporaires apres la copy.
            // Source : https://developercommunity.visualstudio.com/t/datasetmerge-incorrect-behavior/458430

            dsActivite0 dtActivite = new dsActivite0();
            // These instances are replaced by the Copy results below whenever the copy succeeds.
            dsActivite_Famille_Ressource1 dtActivite_Famille_Ressource = new dsActivite_Famille_Ressource1();
            dsActiviteRessource0 dtActiviteRessource = new dsActiviteRessource0();
            dsActiviteRessourceCadence0 dtActiviteRessourceCadence = new dsActiviteRessourceCadence0();
            dsActiviteRessourceReglage0 dtActiviteRessourceReglage = new dsActiviteRessourceReglage0();
            dsCalendrier dtCalendrier = new dsCalendrier();
            dsConfigElementTechnique0 dtConfigElementTechnique = new dsConfigElementTechnique0();
            dsConfigEntite0 dtConfigEntite = new dsConfigEntite0();
            dsConfigInfoProcess dtConfigInfoProcess = new dsConfigInfoProcess();
            dsConfigMarqueur0 dtConfigMarqueur = new dsConfigMarqueur0();
            dsDonneesReference dtDonneesReference = new dsDonneesReference();
            dsElementTechnique0 dtElementTechnique = new dsElementTechnique0();
            dsEntite0 dtEntite = new dsEntite0();
            dsGroupeRessource0 dtGroupeRessource = new dsGroupeRessource0();
            dsLien0 dtLien = new dsLien0();
            dsListeParametrable0 dtListeParametrable = new dsListeParametrable0();
            dsMethodesCalcul dtMethodesCalcul = new dsMethodesCalcul();
            dsModeAffichage0 dtModeAffichage = new dsModeAffichage0();
            dsModeAffichageRessource0 dtModeAffichageRessource = new dsModeAffichageRessource0();
            dsPlugin dtPlugin = new dsPlugin();
            dsRessource0 dtRessource = new dsRessource0();
            dsSysRegistre dtSysRegistre = new dsSysRegistre();
            dsSysUser dtSysUser = new dsSysUser();
            dsTache1 dtTache = new dsTache1();
            dsTacheMarqueur0 dtTacheMarqueur = new dsTacheMarqueur0();
            dsUniteOeuvre0 dtUniteOeuvre = new dsUniteOeuvre0();
            dsRessourceSecondaire dtRessourceSecondaire = new dsRessourceSecondaire();

            // Set before each copy or merge, so a thrown exception names the dataset that was
            // being processed.
            string StrNomDataset = string.Empty;

            try
            {
                StrNomDataset = "dsActivite";
                // Copy duplicates both schema and rows. The cast requires the field's runtime type
                // to be exactly this typed class; otherwise an InvalidCastException is caught
                // below and reported with the name.
                dtActivite = (dsActivite0)_dsActivite.Copy();

                StrNomDataset = "dsActiviteFamilleRessource";
                dtActivite_Famille_Ressource = (dsActivite_Famille_Ressource1)_dsActiviteFamilleRessource.Copy();

                StrNomDataset = "dsActiviteRessource";
                dtActiviteRessource = (dsActiviteRessource0)_dsActiviteRessource.Copy();

                StrNomDataset = "dsActiviteRessourceCadence";
                dtActiviteRessourceCadence = (dsActiviteRessourceCadence0)_dsActiviteRessourceCadence.Copy();

                StrNomDataset = "dsActiviteRessourceReglage";
                dtActiviteRessourceReglage = (dsActiviteRessourceReglage0)_dsActiviteRessourceReglage.Copy();

                StrNomDataset = "dsCalendrier";
                dtCalendrier = (dsCalendrier)_dsCalendrier.Copy();

                StrNomDataset = "dsConfigElementTechnique";
                dtConfigElementTechnique = (dsConfigElementTechnique0)_dsConfigElementTechnique.Copy();

                StrNomDataset = "dsConfigEntite";
                dtConfigEntite = (dsConfigEntite0)_dsConfigEntite.Copy();

                StrNomDataset = "dsConfigInfoProcess";
                dtConfigInfoProcess = (dsConfigInfoProcess)_dsConfigInfoProcess.Copy();

                StrNomDataset = "dsConfigMarqueur";
                dtConfigMarqueur = (dsConfigMarqueur0)_dsConfigMarqueur.Copy();

                StrNomDataset = "dsDonneesReference";
                dtDonneesReference = (dsDonneesReference)_dsDonneesReference.Copy();

                StrNomDataset = "dsElementTechnique";
                dtElementTechnique = (dsElementTechnique0)_dsElementTechnique.Copy();

                StrNomDataset = "dsEntite";
                dtEntite = (dsEntite0)_dsEntite.Copy();

                StrNomDataset = "dsGroupeRessource";
                dtGroupeRessource = (dsGroupeRessource0)_dsGroupeRessource.Copy();

                StrNomDataset = "dsLien";
                dtLien = (dsLien0)_dsLien.Copy();

                StrNomDataset = "dsListeParametrable";
                dtListeParametrable = (dsListeParametrable0)_dsListeParametrable.Copy();

                StrNomDataset = "dsMatriceTransition";

                StrNomDataset = "dsMethodesCalcul";
                dtMethodesCalcul = (dsMethodesCalcul)_dsMethodesCalcul.Copy();

                StrNomDataset = "dsModeAffichage";
                dtModeAffichage = (dsModeAffichage0)_dsModeAffichage.Copy();

                StrNomDataset = "dsModeAffichageRessource";
                dtModeAffichageRessource = (dsModeAffichageRessource0)_dsModeAffichageRessource.Copy();

                StrNomDataset = "dsPlugin";
                dtPlugin = (dsPlugin)_dsPlugin.Copy();

                StrNomDataset = "dsRessource";
                dtRessource = (dsRessource0)_dsRessource.Copy();

                StrNomDataset = "dsSysRegistre";
                dtSysRegistre = (dsSysRegistre)_dsSysRegistre.Copy();

                StrNomDataset = "dsSysUser";
                dtSysUser = (dsSysUser)_dsSysUser.Copy();

                StrNomDataset = "dsTache";
                dtTache = (dsTache1)_dsTache.Copy();

                StrNomDataset = "dsTacheMarqueur";
                dtTacheMarqueur = (dsTacheMarqueur0)_dsTacheMarqueur.Copy();

                StrNomDataset = "dsUniteOeuvre";
                dtUniteOeuvre = (dsUniteOeuvre0)_dsUniteOeuvre.Copy();

                StrNomDataset = "dsResssourcesSecondaires";
                dtRessourceSecondaire = (dsRessourceSecondaire)_dsRessourceSecondaire.Copy();
            }
            catch (Exception exc)
            {
                // Stops at the first failing copy. Only the original message is kept, inside the
                // new text.
                throw new Exception("Erreur en copie sur le dataset : " + StrNomDataset + System.Environment.NewLine + exc.Message);
            }

            // Creation vide des datasets. On remplace les anciens
            f_Datasets_Creer();
            // Each copy is merged into the matching field set by f_Datasets_Creer, with tables
            // matched by name. The order matches the copy order.
            try
            {
                StrNomDataset = "dsActivite";
                // Merge adds the rows from the copy into the current _dsActivite instance. The
                // copy itself is left unchanged.
                _dsActivite.Merge(dtActivite);

                StrNomDataset = "dsActiviteFamilleRessource";
                _dsActiviteFamilleRessource.Merge(dtActivite_Famille_Ressource);

                StrNomDataset = "dsActiviteRessource";
                _dsActiviteRessource.Merge(dtActiviteRessource);

                StrNomDataset = "dsActiviteRessourceCadence";
                _dsActiviteRessourceCadence.Merge(dtActiviteRessourceCadence);

                StrNomDataset = "dsActiviteRessourceReglage";
                _dsActiviteRessourceReglage.Merge(dtActiviteRessourceReglage);

                StrNomDataset = "dsCalendrier";
                _dsCalendrier.Merge(dtCalendrier);

                StrNomDataset = "dsConfigElementTechnique";
                _dsConfigElementTechnique.Merge(dtConfigElementTechnique);

                StrNomDataset = "dsConfigEntite";
                _dsConfigEntite.Merge(dtConfigEntite);

                StrNomDataset = "dsConfigInfoProcess";
                _dsConfigInfoProcess.Merge(dtConfigInfoProcess);

                StrNomDataset = "dsConfigMarqueur";
                _dsConfigMarqueur.Merge(dtConfigMarqueur);

                StrNomDataset = "dsDonneesReference";
                _dsDonneesReference.Merge(dtDonneesReference);

                StrNomDataset = "dsElementTechnique";
                _dsElementTechnique.Merge(dtElementTechnique);

                StrNomDataset = "dsEntite";
                _dsEntite.Merge(dtEntite);

                StrNomDataset = "dsGroupeRessource";
                _dsGroupeRessource.Merge(dtGroupeRessource);

                StrNomDataset = "dsLien";
                _dsLien.Merge(dtLien);

                StrNomDataset = "dsListeParametrable";
                _dsListeParametrable.Merge(dtListeParametrable);

                StrNomDataset = "dsMatriceTransition";

                StrNomDataset = "dsMethodesCalcul";
                _dsMethodesCalcul.Merge(dtMethodesCalcul);

                StrNomDataset = "dsModeAffichage";
                _dsModeAffichage.Merge(dtModeAffichage);

                StrNomDataset = "dsModeAffichageRessource";
                _dsModeAffichageRessource.Merge(dtModeAffichageRessource);

                StrNomDataset = "dsPlugin";
                _dsPlugin.Merge(dtPlugin);

                StrNomDataset = "dsRessource";
                _dsRessource.Merge(dtRessource);

                StrNomDataset = "dsSysRegistre";
                _dsSysRegistre.Merge(dtSysRegistre);

                StrNomDataset = "dsSysUser";
                _dsSysUser.Merge(dtSysUser);

                StrNomDataset = "dsTache";
                // The task dataset is merged here, after the marker and resource datasets,
                // following the alphabetical order used throughout.
                _dsTache.Merge(dtTache);

                StrNomDataset = "dsTacheMarqueur";
                _dsTacheMarqueur.Merge(dtTacheMarqueur);

                StrNomDataset = "dsUniteOeuvre";
                _dsUniteOeuvre.Merge(dtUniteOeuvre);

                StrNomDataset = "dsRessoucesSecondaires";
                _dsRessourceSecondaire.Merge(dtRessourceSecondaire);
            }
            catch (Exception exc)
            {
                // Stops at the first failing merge, wrapping only the message with the dataset
                // name. Merges after that point are not attempted.
                throw new Exception("Erreur en merge sur le dataset : " + StrNomDataset + System.Environment.NewLine + exc.Message);
            }
        }
        #endregion
    }
}
