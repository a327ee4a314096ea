/*
 * Switches the open planning between consultation and modification access, saves it in place or
 * under a new target, and works out the smallest planning type its data allows. A mode switch
 * first reloads the licence under the new mode and falls back to the previous mode if that fails.
 * It then takes or releases the lock and session through _oClaLock, and refreshes with Actualiser.
 * Enregistrer and EnregistrerSous both end in f_Planning_Enregistrer and clear Historique once the
 * write succeeds. EnregistrerSous temporarily repoints _oDataBasePlanning and _oFileInfo at the
 * target. Initialisation_Memoire builds the registry wrapper, completes the datasets and sets the
 * current user from the login.
 */
using System;
using System.Data;
using System.Globalization;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Net.NetworkInformation;
using System.Threading;
using System.Windows.Forms;
using System.Xml.Schema;
using ClosedXML.Excel;
using Microsoft.IO;
using CalreVo.Kernel;

namespace ObvaLio.AppLayer
{
    public partial class ClaAppPlanning : claAppRoot

    {
        #region "Méthodes privées----------------------------------------------------------------------------------------"

        #region "Méthodes de gestion du mode d'accès..............................................................................."
        #region"Licence..........................................................................................................................."
        /// <summary>
        /// Makes sure the licence is held in Modification mode; if it already is, nothing is
        /// reloaded. If the Modification load fails but the previous mode and demonstration flag
        /// can be loaded again, the method still returns true, with the licence back in its earlier
        /// mode. Only when both loads fail does it unload, show any licence message and return
        /// false.
        /// </summary>
        public bool Controler_Licence_EnregistrerSous()
        {
            // Read before any unload so the earlier mode and demonstration flag can be passed back
            // to Charger if the Modification load is refused.
            var oldMode = _oBag.Licence.Local.ModeAcces;
            var oldDemo = _oBag.Licence.Local.Demonstration;
            if (oldMode != eModeAccesLicence.Modification)
            {
                // Every load attempt in this file is preceded by Decharger, so Charger is never
                // called while a licence is still loaded.
                _oBag.Licence.Decharger();
                if (!_oBag.Licence.Charger(this, eModeAccesLicence.Modification, false))
                {
                    _oBag.Licence.Decharger();
                    if (!_oBag.Licence.Charger(this, oldMode, oldDemo))
                    {
                        _oBag.Licence.Decharger();
                        if (_oBag.Licence.Message.Length > 0)
                        {
                            this.f_Afficher_Message(_oBag.Licence.Message, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        }
                        return false;
                    }
                }
            }
            return true;
        }
        #endregion

        #region"Lock et Session......................................................................................."
        #region"Basculer mode modification.............................................................."

        /// <summary>
        /// Steps run in a fixed order: licence, Update lock, refresh, lock check, session start,
        /// then user flag and plugins. A failure at any step sets ModeSaisie back to Consultation.
        /// Both a licence refusal that restores the old licence and a lock held by another user
        /// return true. Callers must therefore read ModeSaisie to know whether modification was
        /// actually reached.
        /// </summary>
        public bool Basculer_Mode_Modification()
        {
            string s;

            var oldModeLicence = _oBag.Licence.Local.ModeAcces;
            var oldDemo = _oBag.Licence.Local.Demonstration;

            _oBag.Licence.Decharger();
            // Set before Charger(this), which gets the planning object and no explicit mode.
            this.ModeSaisie = eModeSaisie.Modification;
            if (!_oBag.Licence.Charger(this))
            {
                _oBag.Licence.Decharger();
                if (_oBag.Licence.Message.Length > 0)
                {
                    this.f_Afficher_Message(_oBag.Licence.Message, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                }
                // Consultation is set again before the old licence is reloaded, so the planning
                // object and the restored licence agree.
                this.ModeSaisie = eModeSaisie.Consultation;
                if (!_oBag.Licence.Charger(this, oldModeLicence, oldDemo))
                {
                    _oBag.Licence.Decharger();

                    if (_oBag.Licence.Message.Length > 0)
                    {
                        this.f_Afficher_Message(_oBag.Licence.Message, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    }
                    return false;
                }
                else
                {
                    return true;
                }
            }

            // Failing to place the Update lock is not an error here. The user is told who holds
            // the lock and since when, the holder is notified through Attente_Lock, and the method
            // returns true while staying in Consultation.
            if (!_oClaLock.Pose_Lock(DataLayer.eTypeLock.Update))
            {
                claUser oLockUser = _oUserCollection.Find(_oClaLock.Lock_Courant.Id_User);
                _oBag.Progression.Stop();

                // %1 receives the newline, %2 and %3 the lock holder's last and first names, and
                // %4 the lock date formatted as the current culture's short date followed by its
                // short time.
                s = _oBag.Local.GetText(Asy.Id_Res,
                        "_#0033",
                        "L'accès au planning en modification est refusé." + "%1" + "Le planning est réservé en modification par %2 %3 depuis le %4." + "%/%/" + "Il va recevoir une notification concernant votre demande d'accès en modification." + "%/%/" + "Vous recevrez en retour une notification dès que le planning sera disponible." + "%/", Environment.NewLine, oLockUser.Nom, oLockUser.Prenom, _oClaLock.Lock_Courant.Date_Lock.ToString(CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern + " " + CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern));
                this.f_Afficher_Message_Erreur(s);
                _oClaLock.Notification(DataLayer.eTypeNotification.Attente_Lock);
                this.ModeSaisie = eModeSaisie.Consultation;
                return true;
            }

            // The refresh runs only after this session holds the Update lock, so the data about to
            // be edited is read under that lock.
            if (!Actualiser())
            {
                _oBag.Progression.Stop();

                this.f_Afficher_Message_Erreur("Internal error : The schedule could not be updated.");
                this.ModeSaisie = eModeSaisie.Consultation;
                return false;
            }

            // This check fails only when Get_Lock reports true and Lock_Obtenu is false; when
            // Get_Lock returns false, the flow goes on to start the session.
            if (_oClaLock.Get_Lock() && !_oClaLock.Lock_Obtenu)
            {
                _oBag.Progression.Stop();

                this.f_Afficher_Message_Erreur("Internal error : The lock doesn't be acquired.");
                this.ModeSaisie = eModeSaisie.Consultation;
                return false;
            }

            // The modification session starts last, once the lock is held and the data is
            // refreshed.
            if (!_oClaLock.Demarrage_Session(DataLayer.eTypeSession.Modification))
            {
                _oBag.Progression.Stop();
                this.f_Afficher_Message_Erreur("Internal Error : Unable to start the session");
                this.ModeSaisie = eModeSaisie.Consultation;
                return false;
            }

            // These two steps run only after every check above has passed, so plugin instances are
            // reloaded only for a confirmed modification session.
            _oUserCollection.Utilisateur_Courant.ModeConsultation = false;

            Collection_Plugins.Recharger_Instances();

            return true;
        }
        #endregion
        #region"Basculer mode consultation............................................................."
        /// <summary>
        /// A licence refusal here sets ModeSaisie back to Modification and returns false without
        /// reloading the previous licence. When a lock is in use but not owned, the method returns
        /// true early and skips both plugin clearing and the refresh. Otherwise the session is
        /// ended, plugin instances are cleared and the planning is refreshed.
        /// </summary>
        public bool Basculer_Mode_Consultation()
        {
            _oBag.Licence.Decharger();
            this.ModeSaisie = eModeSaisie.Consultation;
            if (!_oBag.Licence.Charger(this))
            {
                _oBag.Licence.Decharger();
                if (_oBag.Licence.Message.Length > 0)
                {
                    this.f_Afficher_Message(_oBag.Licence.Message, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                }
                this.ModeSaisie = eModeSaisie.Modification;
                return false;
            }

            // When Get_Lock is false the block is skipped entirely; ModeSaisie is already
            // Consultation from the earlier assignment.
            if (_oClaLock.Get_Lock())
            {
                if (!_oClaLock.Lock_Obtenu)
                {
                    this.ModeSaisie = eModeSaisie.Consultation;
                    _oUserCollection.Utilisateur_Courant.ModeConsultation = true;
                    return true;
                }

                // A failure to end the session leaves ModeSaisie as set before the licence reload.
                if (!_oClaLock.Termine_Session(false, ""))
                {
                    _oBag.Progression.Stop();
                    this.f_Afficher_Message_Erreur("Internal Error : Unable to end the session");
                    return false;
                }
                this.ModeSaisie = eModeSaisie.Consultation;
                _oUserCollection.Utilisateur_Courant.ModeConsultation = true;
            }

            // Plugin instances are cleared before Actualiser, so the refresh runs without them.
            Collection_Plugins.Clear_Instances();

            if (!Actualiser())
            {
                _oBag.Progression.Stop();
                this.f_Afficher_Message_Erreur("Internal error : The schedule could not be updated.");
                return false;
            }

            return true;
        }
        #endregion
        #endregion
        #endregion

        #region"Méthodes de traitement des données............................................................................................................."

        #region 'Méthodes de gestion des planning

        /// <summary>
        /// The flag lets the plugin dataset be left out when deciding whether there is unsaved
        /// data.
        /// </summary>
        public bool HasChanges(bool p_blnExclureDSPlugin = false)
        {
            return this.f_Datasets_HasChanges(p_blnExclureDSPlugin);
        }

        /// <summary>
        /// Works out the smallest type the current data allows by taking the first matching test in
        /// order, then checks the requested destination against it. Technical element
        /// configuration, activities, setup durations, quantities or marker dates force Industrie.
        /// Links, realised pass or stop durations, any earliest-start date or progress above zero
        /// give Service_Projet; otherwise the result is Service_Service. For example, a planning
        /// whose only content is one link gives Service_Projet: switching to Service_Service
        /// returns false, to Service_Projet true. Industrie or any other destination is always
        /// accepted.
        /// </summary>
        public bool Controle_Changement_Type(eTypePlanning p_TypeDestination)
        {
            eTypePlanning TypePlanningMinimumPossible = Type_Planning;

            // DataViewRowState.CurrentRows leaves deleted rows out, so rows removed but not yet
            // saved do not raise the minimum type.
            if (_dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.Select("", "", DataViewRowState.CurrentRows).Length > 0)
            {
                TypePlanningMinimumPossible = eTypePlanning.Industrie;
            }
            else if (_dsActivite.ACTIVITE.Select("", "", DataViewRowState.CurrentRows).Length > 0)
            {
                TypePlanningMinimumPossible = eTypePlanning.Industrie;
            }
            else if (_dsTache.TACHE.Select(_dsTache.TACHE.DUREE_REGLAGE_PREVUEColumn.ColumnName + " > 0 OR " + _dsTache.TACHE.DUREE_REGLAGE_REALISEEColumn.ColumnName + " > 0 ", "", DataViewRowState.CurrentRows).Length > 0)
            {
                TypePlanningMinimumPossible = eTypePlanning.Industrie;
            }
            else if (_dsTache.TACHE.Select(_dsTache.TACHE.QTE_PREVUEColumn.ColumnName + " > 0 OR " + _dsTache.TACHE.QTE_REALISEEColumn.ColumnName + " > 0 ", "", DataViewRowState.CurrentRows).Length > 0)
            {
                TypePlanningMinimumPossible = eTypePlanning.Industrie;
            }
            else if (_dsTache.TACHE.Select(_dsTache.TACHE.DATE_DEBUT_PLUS_TOT_MARQUEURSColumn.ColumnName + " <> NULL", "", DataViewRowState.CurrentRows).Length > 0)
            {
                TypePlanningMinimumPossible = eTypePlanning.Industrie;
            }
            else if (_dsLien.LIEN.Select("", "", DataViewRowState.CurrentRows).Length > 0)
            {
                TypePlanningMinimumPossible = eTypePlanning.Service_Projet;
            }
            else if (_dsTache.TACHE.Select(_dsTache.TACHE.DUREE_PASSAGE_REALISEEColumn.ColumnName + " > 0 OR " + _dsTache.TACHE.DUREE_ARRETS_REALISEEColumn.ColumnName + " > 0 ", "", DataViewRowState.CurrentRows).Length > 0)
            {
                TypePlanningMinimumPossible = eTypePlanning.Service_Projet;
            }
            else if (_dsTache.TACHE.Select(_dsTache.TACHE.DATE_DEBUT_PLUS_TOT_MARQUEURSColumn.ColumnName + " <> NULL OR " + _dsTache.TACHE.DATE_DEBUT_PLUS_TOT_REELLEColumn.ColumnName + " <> NULL OR " + _dsTache.TACHE.DATE_DEBUT_PLUS_TOT_SAISIEColumn.ColumnName + " <> NULL", "", DataViewRowState.CurrentRows).Length > 0)
            {
                TypePlanningMinimumPossible = eTypePlanning.Service_Projet;
            }
            else if (_dsTache.TACHE.Select(_dsTache.TACHE.DEGRE_AVANCEMENTColumn.ColumnName + " > 0", "", DataViewRowState.CurrentRows).Length > 0)
            {
                TypePlanningMinimumPossible = eTypePlanning.Service_Projet;
            }
            else
            {
                TypePlanningMinimumPossible = eTypePlanning.Service_Service;
            }

            switch (p_TypeDestination)
            {
                case eTypePlanning.Service_Projet:
                    if (TypePlanningMinimumPossible == eTypePlanning.Industrie)
                    {
                        return false;
                    }

                    break;
                case eTypePlanning.Service_Service:
                    if (TypePlanningMinimumPossible != eTypePlanning.Service_Service)
                    {
                        return false;
                    }

                    break;
            }

            return true;
        }

        /// <summary>
        /// Unlike Controle_Changement_Type, every test runs, each adding one reason line and
        /// counting it in i. Setup durations, quantities and realised pass or stop durations are
        /// not examined. With links and progress present, i is 2, the result is Service_Projet and
        /// the report uses the plural wording with two lines prefixed by the separator. With
        /// nothing found, the report stays empty and Service_Service is returned.
        /// </summary>
        public eTypePlanning Controle_Type_Courant(ref string p_rapport)
        {
            eTypePlanning TypePlanningMinimumPossible;
            bool blnWarningPlanningElementsTechniques = false, blnWarningPlanningOperations = false, blnWarningPlanningLiens = false, blnWarningPlanningContraintesHoraires = false, blnWarningPlanningAvancement = false;
            string Separateur = Environment.NewLine + "  - ";
            int i = 0;
            string sRaison = "";
            // Cleared first so a caller's previous text never survives when no reason is found.
            p_rapport = "";

            if (_dsConfigElementTechnique.CONFIG_ELEMENT_TECHNIQUE.Select("", "", DataViewRowState.CurrentRows).Length > 0)
            {
                blnWarningPlanningElementsTechniques = true;
                i += 1;
                sRaison += Separateur + _oLocal.GetText(Asy.Id_Res, "_#0034", "Des éléments techniques sont configurés");
            }

            if (_dsActivite.ACTIVITE.Select("", "", DataViewRowState.CurrentRows).Length > 0)
            {
                blnWarningPlanningOperations = true;
                i += 1;
                sRaison += Separateur + _oLocal.GetText(Asy.Id_Res, "_#0035", "Des opérations sont configurées");
            }


            if (_dsLien.LIEN.Select("", "", DataViewRowState.CurrentRows).Length > 0)
            {
                blnWarningPlanningLiens = true;
                i += 1;
                sRaison += Separateur + _oLocal.GetText(Asy.Id_Res, "_#0036", "Il existe des liens entre certaines tâches");
            }


            if (_dsTache.TACHE.Select(_dsTache.TACHE.DATE_DEBUT_PLUS_TOT_MARQUEURSColumn.ColumnName + " <> NULL OR " + _dsTache.TACHE.DATE_DEBUT_PLUS_TOT_REELLEColumn.ColumnName + " <> NULL OR " + _dsTache.TACHE.DATE_DEBUT_PLUS_TOT_SAISIEColumn.ColumnName + " <> NULL", "", DataViewRowState.CurrentRows).Length > 0)
            {
                blnWarningPlanningContraintesHoraires = true;
                i += 1;
                sRaison += Separateur + _oLocal.GetText(Asy.Id_Res, "_#0037", "Il existe des tâches avec des contraintes horaires");
            }

            if (_dsTache.TACHE.Select(_dsTache.TACHE.DEGRE_AVANCEMENTColumn.ColumnName + " > 0", "", DataViewRowState.CurrentRows).Length > 0)
            {
                blnWarningPlanningAvancement = true;
                i += 1;
                sRaison += Separateur + _oLocal.GetText(Asy.Id_Res, "_#0038", "Il existe des tâches dont l'état d'avancement est supérieur à zéro");
            }


            // Technical elements or operations outrank every other reason, so the Industrie test
            // comes first.
            if (blnWarningPlanningElementsTechniques | blnWarningPlanningOperations)
            {
                TypePlanningMinimumPossible = eTypePlanning.Industrie;
            }
            else if (blnWarningPlanningLiens | blnWarningPlanningContraintesHoraires | blnWarningPlanningAvancement)
            {
                TypePlanningMinimumPossible = eTypePlanning.Service_Projet;
            }
            else
            {
                TypePlanningMinimumPossible = eTypePlanning.Service_Service;
            }

            if (i > 0)
            {
                // %1 is replaced by the description of the chosen type; the singular or plural
                // wording is then chosen from the count i.
                p_rapport = _oLocal.GetText(Asy.Id_Res, "_#0039", "L'application a déterminé le type minimum du planning que vous désirez importer comme de type '%1' ", claEnumAcces.GetDescription(TypePlanningMinimumPossible));
                if (i > 1)
                {
                    p_rapport += _oLocal.GetText(Asy.Id_Res, "_#0040", "pour les raisons suivantes : ") + sRaison;
                }
                else
                {
                    p_rapport += _oLocal.GetText(Asy.Id_Res, "_#0041", "pour la raison suivante : ") + sRaison;
                }
            }

            return TypePlanningMinimumPossible;
        }

        /// <summary>
        /// Modified task grids are pushed into the datasets before any guard. They are therefore
        /// flushed even when the save is then refused because no database is open or the file is a
        /// converted one.
        /// </summary>
        public bool Enregistrer(bool p_blnFermeture = false)
        {
            // Récupère les données des Grids
            foreach (claAppGestionTache oAppGestionTache in Collection_Taches.Values)
            {
                if (oAppGestionTache.EstModifie)
                {
                    oAppGestionTache.Enregistrer();
                }
            }

            if (_oDataBasePlanning == null)
            {
                return false;
            }

            if (_oFileInfo.IsConverted)
            {
                return false;
            }

            // Scheduling dates are written into the registry before the planning write, so they
            // are saved with it.
            SysRegistre.EnregitreDatesOrdonnancement();

            if (!f_Planning_Enregistrer(true, p_blnFermeture))
            {
                return false;
            }

            // The undo history is cleared and the save time recorded only after the write
            // succeeds.
            Historique.Effacer_Tout();

            _dteDerniereSauvegarde = DateTime.Now;

            return true;
        }

        /// <summary>
        /// Writes only the current user's row and preferences into _dsSysUser and then saves that
        /// user data. The non-short-circuit | evaluates both sides, so _oFileInfo must not be null
        /// even when there is no current user.
        /// </summary>
        public bool EnregistrerPreferencesUtilisateur()
        {
            if (_oDataBasePlanning == null)
            {
                return false;
            }

            if (_oFileInfo.IsConverted | Utilisateur_Courant == null)
            {
                return false;
            }

            Utilisateur_Courant.Sauvegarder(this._dsSysUser.SYS_USER.FindByID_USER(Utilisateur_Courant.Identifiant), this._dsSysUser);
            Utilisateur_Courant.SauvegarderPreferencesUtilisateurs(this._dsSysUser);

            f_Planning_Enregistrer_Utilisateur();

            return true;
        }

        /// <summary>
        /// Opens the target store first and, if it cannot be opened, logs the error and puts the
        /// original database object back. After that, _oFileInfo is switched to the target and lock
        /// management is turned off while every dataset is prepared and written.
        /// </summary>
        public bool EnregistrerSous(claFileInfo p_oFileInfo)
        {

            var oDataBasePlanningOrigine = _oDataBasePlanning;
            _oDataBasePlanning = new DataLayer.claDataBasePlanning(p_oFileInfo, this._oBag);

            if (!_oDataBasePlanning.Open(false))
            {
                this._oBag.AjouterJournalEtTrace(_oDataBasePlanning.ErrorMsg + " (ClaAppPlanning.EnregistrerSous)", 0);
                _oDataBasePlanning = oDataBasePlanningOrigine;
                return false;
            }

            // The lock is removed only for a store that is not a file and whose name starts with
            // "directplanning", compared without regard to case, and only once the target is open.
            if ((!_oFileInfo.Est_Fichier) && (_oFileInfo.FileName.ToLower().StartsWith("directplanning")) == true)
            {
                _oClaLock.Supprime_Lock(false);
            }

            // Set for the length of the save and cleared only on the successful path at the end.
            _blnEnregistrerSous = true;
            claFileInfo oOriginalFile;
            oOriginalFile = _oFileInfo;
            _oFileInfo = p_oFileInfo;

            // Lock handling stays disabled until the copy succeeds and is switched back on near
            // the end.
            _oClaLock.Gestion_Lock = false;


            bool blnResult = false;
            int intLoop = 0;

            // Every dataset passes through DatasetTools.SetRowsAdded before
            // f_Planning_Enregistrer(false, false) writes to the target. An exception restarts the
            // whole list from the first dataset. After three failed attempts intLoop is 3 and
            // another try runs; a fourth failure makes it 4, sets return code -99 and gives up.
            do
            {
                try
                {
                    DatasetTools.SetRowsAdded(dsActivite);
                    DatasetTools.SetRowsAdded(dsActiviteFamilleRessource);
                    DatasetTools.SetRowsAdded(dsActiviteRessource);
                    DatasetTools.SetRowsAdded(dsActiviteRessourceCadence);
                    DatasetTools.SetRowsAdded(dsActiviteRessourceReglage);
                    DatasetTools.SetRowsAdded(this.dsCalendrier);
                    DatasetTools.SetRowsAdded(dsConfigElementTechnique);
                    DatasetTools.SetRowsAdded(dsConfigEntite);
                    DatasetTools.SetRowsAdded(dsConfigMarqueur);
                    DatasetTools.SetRowsAdded(dsElementTechnique);
                    DatasetTools.SetRowsAdded(dsEntite);
                    DatasetTools.SetRowsAdded(dsGroupeRessource);
                    DatasetTools.SetRowsAdded(dsLien);
                    DatasetTools.SetRowsAdded(dsModeAffichage);
                    DatasetTools.SetRowsAdded(dsModeAffichageRessource);
                    DatasetTools.SetRowsAdded(dsRessource);
                    DatasetTools.SetRowsAdded(this.dsSysRegistre);
                    DatasetTools.SetRowsAdded(this.dsSysUser);
                    DatasetTools.SetRowsAdded(dsTache);
                    DatasetTools.SetRowsAdded(dsUniteOeuvre);
                    DatasetTools.SetRowsAdded(dsListeParametrable);
                    DatasetTools.SetRowsAdded(this.dsConfigInfoProcess);
                    DatasetTools.SetRowsAdded(this.dsDonneesReference);
                    DatasetTools.SetRowsAdded(this.dsMethodesCalcul);
                    DatasetTools.SetRowsAdded(this.dsPlugin);
                    DatasetTools.SetRowsAdded(this.dsRessourceSecondaire);
                    blnResult = true;
                }
                catch
                {
                    intLoop += 1;
                }
                if (intLoop > 3)
                {
                    this._intCodeRetourSauvegarde = (-99);
                    return false;
                }
            }
            while (blnResult == false);

            // On a failed write only _oFileInfo goes back to the original; _oDataBasePlanning
            // stays on the target.
            if (!f_Planning_Enregistrer(false, false))
            {
                _oFileInfo = oOriginalFile;
                return false;
            }

            // The registry values are cast straight to bool and string. A missing import folder
            // also sets _blnErreurDossierImport; a missing export folder only shows a warning.
            if (((bool)SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Activer_Import_Auto)) && Directory.Exists((string)SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Dossier_Import)) == false)
            {
                this._blnErreurDossierImport = true;
                f_Afficher_Message(_oBag.Local.GetText(Asy.Id_Res, "_#1191", "Le dossier d'import n'existe pas%/Veuillez vérifier la configuration."), "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            if (((bool)SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Export, eCleSysRegistre_Export.Activer_Export_Auto)) && Directory.Exists((string)SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Export, eCleSysRegistre_Export.Dossier_Export)) == false)
            {
                f_Afficher_Message(_oBag.Local.GetText(Asy.Id_Res, "_#1192", "Le dossier d'export n'existe pas%/Veuillez vérifier la configuration."), "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }

            Historique.Effacer_Tout();

            _oClaLock.Gestion_Lock = true;
            // Assigned through the backing field rather than the ModeSaisie property used
            // elsewhere in this file.
            _ModeSaisie = eModeSaisie.Modification;
            _blnEnregistrerSous = false;
            return true;
        }

        /// <summary>
        /// Delegates to the error-backup routine and returns its result unchanged.
        /// </summary>
        public string Enregistrer_BackupErreur()
        {
            return f_ProcessusTraitement_Backup_Erreur();
        }
        #endregion

        #region 'Méthodes gestion nouveau planning
        /// <summary>
        /// Creates and initialises the datasets, sets the planning type after general
        /// initialisation and before the scheduling and first-resource setup, and then places the
        /// configuration rows. If the rows cannot be placed or the base records cannot be created,
        /// the method returns false before display defaults and calendars are set. Creation mode is
        /// entered only on success.
        /// </summary>
        private bool f_Planning_Nouveau(eTypePlanning p_TypePlanning = eTypePlanning.Industrie)
        {
            f_Datasets_Creer();
            f_Datasets_Initialiser();
            this.Type_Planning = p_TypePlanning;
            f_Datasets_Initialiser_Ordo();
            f_Datasets_Initialiser_Ressource_1();

            if (!f_Datasets_Positionner_Rows_Config())
            {
                return false;
            }

            if (!Creation_Enregistrements_Base())
            {
                return false;
            }

            f_Datasets_Initialiser_Affichage_Defaut();
            f_Datasets_Initialiser_Calendrier();

            this.ModeSaisie = eModeSaisie.Creation;
            return true;
        }
        #endregion

        #region 'Méthodes gestion ModeAffichage

        /// <summary>
        /// The event starts with mode 1 and a handler may change it. Only a value above 1 is
        /// applied as the main display; with no handler, 1 is returned unchanged.
        /// </summary>
        private int f_Affiche_Liste_ModeAffichage()
        {
            var e = new EventModeAffichage(1);

            Evt_Afficher_Selection_ModeAffichage?.Invoke(this, e);

            if (e.intModeAffichage > 1)
            {
                f_Change_Affichage_Principal(e.intModeAffichage);
            }

            return e.intModeAffichage;
        }

        /// <summary>
        /// Makes the chosen mode the user's default and moves it to order 1. Rows at or after its
        /// old position move up one, and mode 1 goes last. Example with ids 1 to 4 in orders 1 to
        /// 4, choosing id 3: id 3 becomes 1, id 4 becomes 3, and id 1 becomes 4, giving the orders
        /// 4, 2, 1, 3.
        /// </summary>
        private bool f_Change_Affichage_Principal(int p_idModeAffichage)
        {
            int intOrdre;
            Utilisateur_Courant.ClasseGestion.Enregistrement.ID_MODE_AFFICHAGE_DEFAUT = p_idModeAffichage;

            intOrdre = dsModeAffichage.MODE_AFFICHAGE.FindByID_MODE_AFFICHAGE(p_idModeAffichage).ORDRE;
            dsModeAffichage.MODE_AFFICHAGE.FindByID_MODE_AFFICHAGE(p_idModeAffichage).ORDRE = 1;

            // The selection runs after the chosen row was set to 1, so that row is not decremented
            // when its old order was above 1.
            foreach (dsModeAffichage0.MODE_AFFICHAGERow oRowModeAffichage in dsModeAffichage.MODE_AFFICHAGE.Select(dsModeAffichage.MODE_AFFICHAGE.ORDREColumn.ColumnName + " >= " + intOrdre.ToString(), dsModeAffichage.MODE_AFFICHAGE.ORDREColumn.ColumnName, DataViewRowState.CurrentRows))
            {
                oRowModeAffichage.ORDRE = oRowModeAffichage.ORDRE - 1;
            }

            dsModeAffichage.MODE_AFFICHAGE.FindByID_MODE_AFFICHAGE(1).ORDRE = dsModeAffichage.MODE_AFFICHAGE.Rows.Count;

            // Accepting the changes keeps the reordering from showing as pending row changes in
            // this table.
            dsModeAffichage.MODE_AFFICHAGE.AcceptChanges();

            return true;
        }
        #endregion

        /// <summary>
        /// Each guard returns silently: no collection, a failed user load or an empty login leaves
        /// the current user unchanged.
        /// </summary>
        public void RechargeListe_Utilisateurs()
        {
            if (_oUserCollection == null) return;
            if (!_oUserCollection.Charger(this._dsSysUser)) return;
            if (_oBag == null || string.IsNullOrEmpty(_oBag.LoginUser)) return;
            claUser oUserByLogin;

            oUserByLogin = _oUserCollection.Find(_oBag.LoginUser);
            oUserByLogin.EstCourant(this);
            _oUserCollection.Utilisateur_Courant = oUserByLogin;
        }

        #endregion
        #endregion

        #region "Méthodes publiques -------------------------------------------------------------------------------------"

        /// <summary>
        /// A default claFileInfo is created when none exists, and the registry wrapper is bound to
        /// _dsSysRegistre before the datasets are completed. The current user comes from the login,
        /// and _blnOuvert is set only after the user list loads.
        /// </summary>
        public bool Initialisation_Memoire()
        {
            if (_oFileInfo == null)
            {
                _oFileInfo = new claFileInfo();
            }

            _oSysRegistre = new claSysRegistre(_oBag, this) { DataSet_Registre = _dsSysRegistre };

            f_Datasets_Completer_Taches();
            f_Completer_ListeParametrables();
            f_Datasets_Initialiser_Affichage_Defaut();
            Calendriers.Initialise();

            if (!_oUserCollection.Charger(this._dsSysUser))
            {
                return false;
            }
            var oUserByLogin = _oUserCollection.Find(_oBag.LoginUser);
            oUserByLogin.EstCourant(this);
            _oUserCollection.Utilisateur_Courant = oUserByLogin;

            _blnOuvert = true;

            return true;
        }
        #endregion
    }
}
