/*
 * Saves the in-memory planning to its database and repairs task data when a save fails for
 * integrity reasons. The main save opens the connection, checks the session lock and may turn
 * disabled import, export and backup options back on. It then saves the datasets, with an optional
 * transaction, and retries once after an integrity check when the save returns -4 or -3. On
 * success it commits, records the save date and duration on the lock, closes the connection,
 * starts the automatic exports and accepts the dataset changes. On failure it sets
 * _intCodeRetourSauvegarde, records a failed save on the lock and shows a message. A smaller path
 * saves only the user table, and the integrity routine recalculates changed tasks and deletes
 * orphaned or duplicate child rows.
 */
using System;
using System.Diagnostics;
using System.Windows.Forms;
using System.Data;
using System.Collections.Generic;

using CalreVo;
using CalreVo.Kernel;
using ObvaLio.DataLayer;

namespace ObvaLio.AppLayer
{
    public partial class ClaAppPlanning : claAppRoot
    {

        /// <summary>
        /// Writes only the pending changes of _dsSysUser in one transaction and returns false on
        /// any failure. It does nothing and returns true when _oFileInfo.Est_Fichier is set. Every
        /// failure after the open closes the connection before returning, so no connection stays
        /// open.
        /// </summary>
        private bool f_Planning_Enregistrer_Utilisateur()
        {
            _blnPlanningForcerFermeture = false;
            // This early return leaves _dsSysUser untouched, so its pending changes are still
            // there for a later save.
            if (_oFileInfo.Est_Fichier)
            {
                return true;
            }

            // If the open fails, no transaction exists yet. The error is only logged and shown.
            if (!_oDataBasePlanning.Open(false))
            {
                _oBag.AjouterJournalEtTrace(_oDataBasePlanning.ErrorMsg + " (ClaAppPlanning.f_planning_enregistrer_utilisateur)");
                string strMsg = _oLocal.GetText(Asy.Id_Res, "_#0064", "L'ouverture du planning a échoué.");
                f_Afficher_Message(strMsg, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            // A new data-access object is built over the connection that was just opened, on every
            // call.
            _oDataUSer = new ObvaLio.DataLayer.claDataSysUSer(_oDataBasePlanning);
            if (!_oDataBasePlanning.BeginTransaction())
            {
                _oDataBasePlanning.Close();
                f_Afficher_Message_Erreur(_oDataBasePlanning.ErrorMsg);

                return false;
            }

            // Sauvegarder is given _dsSysUser before the change sets are taken. Anything it
            // records there is then included in the two updates below.
            _oUserCollection.Sauvegarder(_dsSysUser);

            // Deleted rows go out in their own batch before added and modified rows. GetChanges
            // returns null when no row is in the requested state.
            if (!_oDataUSer.Update_SysUser(_dsSysUser.GetChanges(DataRowState.Deleted)))
            {
                f_Afficher_Message_Erreur(_oDataUSer.ErrorMsg);
                _oDataBasePlanning.Rollback();
                _oDataBasePlanning.Close();

                f_Afficher_Message_Erreur("Internal error : f_Datasets_Sauver");
                return false;

            };
            // Added and modified rows are combined into a second batch. A failure here also rolls
            // back the deletions already sent in this transaction.
            if (!_oDataUSer.Update_SysUser(_dsSysUser.GetChanges(DataRowState.Added | DataRowState.Modified)))
            {
                f_Afficher_Message_Erreur(_oDataUSer.ErrorMsg);
                _oDataBasePlanning.Rollback();
                _oDataBasePlanning.Close();

                f_Afficher_Message_Erreur("Internal error : f_Datasets_Sauver");
                return false;

            };

            // If the commit fails, the method rolls back and closes. AcceptChanges is not reached,
            // so the rows keep their row states and a later call sends them again.
            if (!_oDataBasePlanning.Commit())
            {
                f_Afficher_Message_Erreur(_oDataBasePlanning.ErrorMsg);
                _oDataBasePlanning.Rollback();
                _oDataBasePlanning.Close();

                return false;
            }
            _oDataBasePlanning.Close();

            // AcceptChanges runs only after a successful commit. Otherwise the in-memory rows
            // would be marked as saved when the database had not stored them.
            _dsSysUser.AcceptChanges();

            return true;
        }

        /// <summary>
        /// Full save of the planning. p_Avec_Transaction wraps each save attempt in a transaction
        /// that is committed or rolled back. p_blnFermeture adds a call to FinSauvegarde after the
        /// exports. The method returns true only when it reaches its end. Open, lock, transaction
        /// and commit failures set _intCodeRetourSauvegarde to -2, and a dataset save error sets it
        /// to -1.
        /// </summary>
        private bool f_Planning_Enregistrer(Boolean p_Avec_Transaction, bool p_blnFermeture = false)
        {

            // The finally block writes a warning log whenever _WarningMsg is non-empty. Clearing
            // it here keeps text from an earlier call out of this call's log.
            _WarningMsg = "";
            // These flags tell the catch block whether a rollback and a close are needed. Each
            // step that closes the connection or ends the transaction resets them.
            bool blnConnexionOuverte = false;
            bool blnTransactionEnCours = false;

            try
            {
                string strMsg;

                MsgFindErrorDisplayed = false;
                f_Find_Errors_In_Dataset(_dsTache);

                // The elapsed time is passed to the lock only on the successful path. Failures
                // pass TimeSpan.Zero.
                Stopwatch stopWatch = new Stopwatch();
                stopWatch.Start();

                if (claGlobalInfo.ModeTrace)
                    _oBag.Trace.AjouterInfo("ClaAppPlanning  : Début de la procedure (f_Planning_Enregistrer) ");

                // Statut stays at SauvegardeEnCours for the whole save. The finally block sets it
                // back to Normal on every exit, early returns and exceptions included.
                Statut = eStatutPlanning.SauvegardeEnCours;
                _blnPlanningForcerFermeture = false;

                // A running export is cancelled before the save. After the commit the export
                // object receives a fresh clone of the planning.
                if ((_oSauvExport != null) &&
                    (_oSauvExport.IsThreadAlise))
                {
                    if (claGlobalInfo.ModeTrace)
                        _oBag.Trace.AjouterInfo("ClaAppPlanning  : Annulation de la procédure d'export précédente");

                    _oSauvExport.Annuler(false);
                }

                _oBag.AjouterJournalEtTrace("Début d'enregistrement de la base de données " + _oDataBasePlanning.FileInfo.DataBaseName);

                // Open failure: progress stops, the error is logged and shown, and the return code
                // is set to -2.
                if (!_oDataBasePlanning.Open(false))
                {
                    _oBag.Progression.Stop();

                    _oBag.AjouterJournalEtTrace(_oDataBasePlanning.ErrorMsg + " (ClaAppPlanning.f_planning_enregistrer)");
                    strMsg = _oLocal.GetText(Asy.Id_Res, "_#0064", "L'ouverture du planning a échoué.");
                    f_Afficher_Message(strMsg, "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Error);

                    // Set Code retour Erreur de Sauvegarde.
                    _intCodeRetourSauvegarde = -2;

                    // Each failure path updates the session save date on the lock with false and a
                    // zero duration. The successful path passes true and the measured duration.
                    _oClaLock.Set_Session_Date_Sauvegarde(_oClaLock.Date_Serveur(), false, TimeSpan.Zero);

                    return false;
                }

                blnConnexionOuverte = true;

                if (claGlobalInfo.ModeTrace)
                    _oBag.Trace.AjouterInfo("ClaAppPlanning  : Création du lock ");

                // Get_Lock returning true while Lock_Obtenu is false means this session does not
                // hold the planning lock. Type_Lock Aucun gets the "lock no longer exists"
                // message, and any other type gets the "session ended by an administrator"
                // message.
                if ((_oClaLock.Get_Lock()) && (!_oClaLock.Lock_Obtenu))
                {
                    if (_oClaLock.Lock_Courant.Type_Lock == eTypeLock.Aucun)
                    {
                        _oBag.Progression.Stop();
                        strMsg = _oBag.Local.GetText(Asy.Id_Res, "_#0078", "Une anomalie a été détectée : le verrou du planning en modification n'existe plus.%/Il a peut-être été supprimé par votre administrateur.%/%/Vous allez perdre les éventuelles modifications en cours et le planning va être fermé.");
                        f_Afficher_Message(strMsg, _oBag.Local.GetText(Asy.Id_Res, "_#0079", "Anomalie détectée"), MessageBoxButtons.OK, MessageBoxIcon.Error);

                        if (claGlobalInfo.ModeTrace)
                            _oBag.Trace.AjouterInfo("ClaAppPlanning  : Echec de la création du lock : Aucun lock obtenu");
                    }
                    else
                    {
                        _oBag.Progression.Stop();
                        strMsg = _oBag.Local.GetText(Asy.Id_Res, "_#0080", "Une anomalie a été détectée : il semble que le planning a été verrouillé en modification par un administrateur qui a mis fin à votre session.%/%/Vous allez perdre les éventuelles modifications en cours et le planning va être fermé.");
                        f_Afficher_Message(strMsg, _oBag.Local.GetText(Asy.Id_Res, "_#0079", "Anomalie détectée"), MessageBoxButtons.OK, MessageBoxIcon.Error);

                        if (claGlobalInfo.ModeTrace)
                            _oBag.Trace.AjouterInfo("ClaAppPlanning  : Echec de la création du lock : Lock déjà posé par un autre utilisateur");
                    }
                    // Both lock cases then run the same steps: backup error processing, ending the
                    // session with the message shown, and setting the forced-close flag for the
                    // caller.
                    f_ProcessusTraitement_Backup_Erreur();

                    _oClaLock.Termine_Session(true, strMsg);

                    _blnPlanningForcerFermeture = true;
                    _oDataBasePlanning.Close();
                    blnConnexionOuverte = false;

                    // Set Code retour Erreur de Sauvegarde.
                    _intCodeRetourSauvegarde = -2;

                    _oClaLock.Set_Session_Date_Sauvegarde(_oClaLock.Date_Serveur(), false, TimeSpan.Zero);

                    return false;
                }

                // intErreur receives the error code from f_Datasets_Sauver. Any non-zero value
                // after the loop is treated as a failed save, and -4 and -3 are the codes that
                // allow a retry.
                int intErreur = 0;
                DateTime dtDerniereModification;
                int intCompteur = 0;

                // Export_Desactives is read as a bit field: 2 turns automatic import back on, 4
                // automatic export, and 8 backup centralisation. For example, a value of 6
                // re-enables import and export but not backup. Progress stops while the question
                // is shown and restarts afterwards.
                if ((int)SysRegistre.Get_Valeur_Registre(
                    eChapitreSysRegistre.Configuration_General,
                    eSousChapitreSysRegistre_General.Import,
                    eCleSysRegistre_Import.Export_Desactives) > 0)
                {
                    _oBag.Progression.Stop();
                    strMsg = _oBag.Local.GetText(Asy.Id_Res, "_#1637", "Une des options d'import, d'export ou de centralisation des sauvegardes à été désactivée. Désirez-vous les ré-activer ?");
                    if (f_Afficher_Message(strMsg, _oBag.Local.GetText(Asy.Id_Res, "_#1345", "Attention"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                    {
                        // Each bit test reads the registry value again instead of keeping it in a
                        // local. All three reads come before the reset below.
                        if (((int)SysRegistre.Get_Valeur_Registre(
                            eChapitreSysRegistre.Configuration_General,
                            eSousChapitreSysRegistre_General.Import,
                            eCleSysRegistre_Import.Export_Desactives) & 2) > 0)
                        {
                            SysRegistre.Set_Valeur_Registre(
                                eChapitreSysRegistre.Configuration_General,
                                eSousChapitreSysRegistre_General.Import,
                                eCleSysRegistre_Import.Activer_Import_Auto, true);
                        }

                        if (((int)SysRegistre.Get_Valeur_Registre(
                            eChapitreSysRegistre.Configuration_General,
                            eSousChapitreSysRegistre_General.Import,
                            eCleSysRegistre_Import.Export_Desactives) & 4) > 0)
                        {
                            SysRegistre.Set_Valeur_Registre(
                                eChapitreSysRegistre.Configuration_General,
                                eSousChapitreSysRegistre_General.Export,
                                eCleSysRegistre_Export.Activer_Export_Auto, true);
                        }

                        if (((int)SysRegistre.Get_Valeur_Registre(
                            eChapitreSysRegistre.Configuration_General,
                            eSousChapitreSysRegistre_General.Import,
                            eCleSysRegistre_Import.Export_Desactives) & 8) > 0)
                        {
                            SysRegistre.Set_Valeur_Registre(
                                eChapitreSysRegistre.Configuration_General,
                                eSousChapitreSysRegistre_General.Backup,
                                eCleSysRegistre_Backup.Activer_Centralisation_Backup, true);
                        }
                    }
                    // The field is reset to 0 whatever the user answers, so the question is not
                    // asked again on the next save.
                    SysRegistre.Set_Valeur_Registre(
                        eChapitreSysRegistre.Configuration_General,
                        eSousChapitreSysRegistre_General.Import,
                        eCleSysRegistre_Import.Export_Desactives, 0);
                    _oBag.Progression.Start();
                }

                // Runs at most two attempts. Example: attempt 1 returns -3, so the transaction is
                // rolled back, f_Controle_Integrite runs and the loop goes on. Attempt 2 ends the
                // loop whatever its result. Any code other than -4 or -3 leaves after the first
                // attempt.
                do /// Pour retenter en cas d'erreur d'intégrité
                {

                    intCompteur++;

                    if (claGlobalInfo.ModeTrace)
                        _oBag.Trace.AjouterInfo("ClaAppPlanning  : Tentative n° " + intCompteur.ToString());

                    if (claGlobalInfo.ModeTrace)
                        _oBag.Trace.AjouterInfo("ClaAppPlanning  : Démarrage de la transaction ");

                    // Without a transaction, a failed attempt has nothing to roll back, and
                    // whatever was written before the failure stays in the database.
                    if (p_Avec_Transaction)
                    {
                        if (!_oDataBasePlanning.BeginTransaction())
                        {
                            _oDataBasePlanning.Close();
                            blnConnexionOuverte = false;
                            f_Afficher_Message_Erreur(_oDataBasePlanning.ErrorMsg);

                            // Set Code retour Erreur de Sauvegarde.
                            _intCodeRetourSauvegarde = -2;

                            _oClaLock.Set_Session_Date_Sauvegarde(_oClaLock.Date_Serveur(), false, TimeSpan.Zero);

                            return false;
                        }
                        blnTransactionEnCours = true;
                    }


                    // The modification date uses the local clock, while the lock dates use
                    // Date_Serveur. The date, user and version are written again on each attempt,
                    // just before the datasets are saved.
                    dtDerniereModification = System.DateTime.Now;

                    SysRegistre.Set_Valeur_Registre(
                        eChapitreSysRegistre.Information_Base,
                        eSousChapitreSysRegistre_Information.Information_Base,
                        eCleSysRegistre_Information_Base.Date_Modification, dtDerniereModification);

                    SysRegistre.Set_Valeur_Registre(
                        eChapitreSysRegistre.Information_Base,
                        eSousChapitreSysRegistre_Information.Information_Base,
                        eCleSysRegistre_Information_Base.Id_Utilisateur_Modification, Utilisateur_Courant.Identifiant);

                    SysRegistre.Set_Valeur_Registre(
                        eChapitreSysRegistre.Information_Base,
                        eSousChapitreSysRegistre_Information.Information_Base,
                        eCleSysRegistre_Information_Base.Version_Software, claGlobalInfo.Version_Produit);

                    if (claGlobalInfo.ModeTrace)
                        _oBag.Trace.AjouterInfo("ClaAppPlanning  : Sauvegarde des datasets");

                    // Plugins with the Sauvegarde trigger run only in modification mode. They run
                    // again on a retry.
                    if (_colPlugins != null && ModeSaisie == eModeSaisie.Modification)
                    {
                        _colPlugins.Lancer_Traitement(eDeclencheurPlugin.Sauvegarde);
                    }

                    // On failure the error folder is purged and the history and _dsTache are
                    // dumped for diagnosis. Then the transaction is rolled back before any repair
                    // runs.
                    if (!f_Datasets_Sauver(ref intErreur))
                    {
                        f_Purge_Dossier_Errors();
                        f_Dump_Historique();
                        f_Dump_Dataset(_dsTache);

                        f_Catch_Warning("ECHEC Sauvegarde - Tentative n° " + intCompteur.ToString());

                        if (p_Avec_Transaction)
                        {
                            _oDataBasePlanning.Rollback();
                            blnTransactionEnCours = false;
                        }
                        f_ProcessusTraitement_Backup_Erreur();

                        // The integrity repair runs only after the first attempt. A second failure
                        // with -4 or -3 leaves the loop without another repair.
                        if ((intErreur == -4 || intErreur == -3) && intCompteur < 2)
                        {
                            f_Controle_Integrite();
                        }

                    }
                    else if (intCompteur > 1)
                    {
                        // A success on the retry is still logged as a warning, so the log shows
                        // that a repair was needed.
                        f_Catch_Warning("Sauvegarde réussie - Tentative n° " + intCompteur.ToString());
                    }

                    // Only the integrity codes -4 and -3 continue the loop. Success (0) and every
                    // other error leave at once.
                    if ((intErreur != -4) && (intErreur != -3)) ///la base n'est plus intègre donc on retente
                    {
                        break;
                    }

                } while (intCompteur < 2);



                // A save error is reported with code -1, which sets it apart from the -2 used for
                // connection, lock, transaction and commit failures. The user is offered the
                // warning log in Notepad.
                if (intErreur != 0)
                {
                    _oDataBasePlanning.Close();
                    blnConnexionOuverte = false;

                    // Set Code retour Erreur de Sauvegarde.
                    _intCodeRetourSauvegarde = -1;
                    f_ProcessusTraitement_Backup_Erreur();

                    _oBag.AjouterJournalEtTrace("Erreur lors de la sauvegarde des données, le planning n'a pas été sauvegardé");

                    strMsg = _oBag.Local.GetText(Asy.Id_Res, "_#1593", "Une erreur s'est produite lors de la sauvegarde des données sur le serveur.");
                    strMsg = strMsg + Environment.NewLine + _oBag.Local.GetText(Asy.Id_Res, "_#1594", "La sauvegarde ne s'est pas terminée correctement.");
                    strMsg = strMsg + Environment.NewLine + _oBag.Local.GetText(Asy.Id_Res, "_#1600", "Voulez-vous consulter le rapport d'erreur ?");
                    // The last error text goes at the end of the message, after the question about
                    // the report.
                    strMsg = strMsg + Environment.NewLine + _strDerniereErreur;

                    Boolean blnOpenErr = false;
                    if (f_Afficher_Message(strMsg, _oBag.Local.GetText(Asy.Id_Res, "_#0079", "Anomalie détectée"),
                        MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.Yes)
                    {
                        blnOpenErr = true;
                    }
                    /// Maj du lock de session
                    _oClaLock.Set_Session_Date_Sauvegarde(_oClaLock.Date_Serveur(), false, TimeSpan.Zero);

                    if (claGlobalInfo.ModeTrace)
                        _oBag.Trace.AjouterInfo("Save Warning : " + _WarningMsg);

                    // The log is built from _WarningMsg and opened only if the user answered Yes.
                    // The finally block also writes a Warning-log from the same non-empty text.
                    string strLogFile = f_Create_Error_LogFile("Warning-log", _WarningMsg);

                    if (blnOpenErr)
                    {
                        Process.Start("notepad.exe ", strLogFile);
                    }
                    return false;
                }

                /// Validation de la transaction

                if (claGlobalInfo.ModeTrace)
                    _oBag.Trace.AjouterInfo("ClaAppPlanning  : Validation de la transaction ");
                // When there is no transaction, this step is skipped and the data written by the
                // loop is already final.
                if (p_Avec_Transaction)
                {
                    if (!_oDataBasePlanning.Commit())
                    {
                        f_Afficher_Message_Erreur(_oDataBasePlanning.ErrorMsg);
                        _oDataBasePlanning.Rollback();
                        _oDataBasePlanning.Close();
                        blnConnexionOuverte = false;

                        // Set Code retour Erreur de Sauvegarde.
                        _intCodeRetourSauvegarde = -2;

                        _oClaLock.Set_Session_Date_Sauvegarde(_oClaLock.Date_Serveur(), false, TimeSpan.Zero);

                        return false;
                    }
                    blnTransactionEnCours = false;
                }

                _oBag.AjouterJournalEtTrace("Fin d'enregistrement de la base de données " + _oDataBasePlanning.FileInfo.DataBaseName);
                _oBag.AjouterJournalEtTrace("Mémoire utilisée par l'application : " + SystemTools.Get_ApplicationProcess_MemoryUsed());

                stopWatch.Stop();


                if (claGlobalInfo.ModeTrace)
                    _oBag.Trace.AjouterInfo("ClaAppPlanning  : Enregistrement - sauvegarde de la date de sauvearde");

                // Only here is the session save date recorded as successful, with the measured
                // duration of the save.
                _oClaLock.Set_Session_Date_Sauvegarde(_oClaLock.Date_Serveur(), true, stopWatch.Elapsed);

                if (claGlobalInfo.ModeTrace)
                    _oBag.Trace.AjouterInfo("ClaAppPlanning  : Enregistrement - Fermeture de la connexion à la base");

                _oDataBasePlanning.Close();
                blnConnexionOuverte = false;


                if (claGlobalInfo.ModeTrace)
                    _oBag.Trace.AjouterInfo("ClaAppPlanning  : Enregistrement - Export automatique - clonage du planning");

                // The export receives a clone taken after the commit and the close, so it works on
                // a copy and not on the live planning.
                _oSauvExport.setPlanning(this.Clone());

                if (claGlobalInfo.ModeTrace)
                    _oBag.Trace.AjouterInfo("ClaAppPlanning  : Enregistrement - Export automatique - sauvegarde automatique");

                _oSauvExport.Sauvegarde();

                if (claGlobalInfo.ModeTrace)
                    _oBag.Trace.AjouterInfo("ClaAppPlanning  : Enregistrement - Export automatique - Export des listes paramétrables");

                // The configurable lists are exported in automatic mode after every successful
                // save.
                Export_Liste_Parametrables(eModeExportAutomatique.Automatique);

                // FinSauvegarde is called only when the save is part of closing, after the exports
                // have been started.
                if (p_blnFermeture)
                {
                    FinSauvegarde();
                }

                if (claGlobalInfo.ModeTrace)
                    _oBag.Trace.AjouterInfo("ClaAppPlanning  : Enregistrement - Export automatique - fin de la procédure");

                // Dataset changes are accepted only after the commit and the exports. A failure
                // here only warns and asks for a reload, and the method still returns true.
                if (!f_Datasets_AcceptChanges())
                {
                    strMsg = _oBag.Local.GetText(Asy.Id_Res, "_#1586", "Une erreur s'est produite lors de la validation des données en mémoire.");
                    strMsg = strMsg + Environment.NewLine + _oBag.Local.GetText(Asy.Id_Res, "_#1560", "Vous devez recharger le planning.");
                    strMsg = strMsg + Environment.NewLine + _strDerniereErreur;
                    f_Afficher_Message(strMsg, _oBag.Local.GetText(Asy.Id_Res, "_#0079", "Anomalie détectée"), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }

                if (claGlobalInfo.ModeTrace)
                    _oBag.Trace.AjouterInfo("ClaAppPlanning  : Enregistrement - Validation des datasets");

                try
                {
                    // Setting EnforceConstraints to true throws when rows break a constraint. The
                    // catch removes duplicate TACHE_INFO_PROCESS error rows and then reloads the
                    // task data from the database.
                    _dsTache.EnforceConstraints = true; //Réactivation des contraintes
                }
                catch
                {

                    if (claGlobalInfo.ModeTrace)
                        _oBag.Trace.AjouterInfo("ClaAppPlanning  : Enregistrement - Récupération des contraintes des datasets suite à une echec");

                    if (_dsTache.TACHE_INFO_PROCESS.HasErrors)
                    {
                        DataRow[] drsError = _dsTache.TACHE_INFO_PROCESS.GetErrors();
                        List<long> identifiants = new List<long>();

                        // The first error row seen for each ID_TACHE is kept, and later ones are
                        // removed. Example: error rows for tasks 5, 5 and 7 keep the first 5 and
                        // the 7, and drop the second 5. The cast assumes ID_TACHE holds a long.
                        for (int i = 0, loopTo1 = drsError.Length - 1; i <= loopTo1; i++)
                        {
                            if (!identifiants.Contains((long)drsError[i][_dsTache.TACHE_INFO_PROCESS.ID_TACHEColumn.ColumnName]))
                            {
                                identifiants.Add((long)drsError[i][_dsTache.TACHE_INFO_PROCESS.ID_TACHEColumn.ColumnName]);
                            }
                            else
                            {
                                // Delete followed by AcceptChanges removes the row from the table
                                // outright instead of leaving it marked as deleted for the
                                // database.
                                drsError[i].Delete();
                                drsError[i].AcceptChanges();
                            }
                        }
                    };

                    /// En désespoir de cause on essaye de vider puis recharger
                    Dechargement_Collections();

                    // A new dataset and data-access object replace the old ones, and the task list
                    // is filled again from the database.
                    _dsTache = new dsTache1();
                    _oDataTache = new DataLayer.claDataTache(_oDataBasePlanning);

                    // otDsTmp holds the same reference as _dsTache, so the cast back leaves
                    // _dsTache pointing at the filled dataset.
                    DataSet otDsTmp = _dsTache;

                    _oDataTache.Fill_Liste_Tache(_dsTache);

                    _dsTache = (dsTache1)otDsTmp;
                    // The reloaded dataset is completed and the collections are rebuilt from it.
                    // Collections unloaded above are loaded again only here.
                    f_Datasets_Completer_Taches();
                    f_Completer_ListeParametrables();
                    Chargement_Collections(false);


                    if (claGlobalInfo.ModeTrace)
                        _oBag.Trace.AjouterInfo("ClaAppPlanning  : Enregistrement - Fin de récupération des contraintes des datasets suite à une echec");

                }

                // Mise a jour des fichiers récents
                _oBag.UserGlobalSettings.AddDocRecent(_oFileInfo);

            }
            catch (Exception ex)
            {
                // Any unexpected exception is reported and turned into a false return; an open
                // transaction is rolled back and the connection closed first.
                if (blnConnexionOuverte)
                {
                    if (blnTransactionEnCours)
                        _oDataBasePlanning.Rollback();
                    _oDataBasePlanning.Close();
                }
                _WarningMsg = ex.Message;
                // The log created here includes the stack trace. The finally block then writes a
                // second log from _WarningMsg, which now holds the exception message.
                string strLogFile = _oBag.Create_Error_LogFile("Warning-log", _WarningMsg + Environment.NewLine + ex.StackTrace);

                string strMsg = _oBag.Local.GetText(Asy.Id_Res, "_#1638", "L'enregistrement du planning a echoué.");
                strMsg = strMsg + Environment.NewLine + Environment.NewLine + _oBag.Local.GetText(Asy.Id_Res, "_#1639", "L'erreur %1 a été levée.", _WarningMsg);
                strMsg = strMsg + Environment.NewLine + _oBag.Local.GetText(Asy.Id_Res, "_#1515", "Un fichier contenant le descriptif de l'anomalie a été créé") + " : " + strLogFile;
                strMsg = strMsg + Environment.NewLine + Environment.NewLine + _oBag.Local.GetText(Asy.Id_Res, "_#1640", "Vous pouvez tenter de refaire un enregistrement.");
                strMsg = strMsg + Environment.NewLine + Environment.NewLine + _oBag.Local.GetText(Asy.Id_Res, "_#1641", "Vous pouvez tenter également d'enregistrer le planning au format DPL2.");
                strMsg = strMsg + Environment.NewLine + Environment.NewLine + _oBag.Local.GetText(Asy.Id_Res, "_#1642", "Si le problème persiste ou si vous désirez plus d'informations contactez le support.");
                f_Afficher_Message(strMsg, _oBag.Local.GetText(Asy.Id_Res, "_#1643", "Erreur détectée"), MessageBoxButtons.OK, MessageBoxIcon.Error);

                return false;
            }
            finally
            {
                // Runs on every exit, including early returns. Any warning text gathered during
                // the call is written to a log.
                Statut = eStatutPlanning.Normal;
                if (!string.IsNullOrEmpty(_WarningMsg))
                {
                    if (claGlobalInfo.ModeTrace)
                        _oBag.Trace.AjouterInfo("Save Warning : " + _WarningMsg);

                    f_Create_Error_LogFile("Warning-log", _WarningMsg);
                }
            }

            // Reached only when the save completed. Every failure path returns false before this
            // point.
            Statut = eStatutPlanning.Normal;
            if (claGlobalInfo.ModeTrace)
                _oBag.Trace.AjouterInfo("ClaAppPlanning  : Fin de la procedure (f_Planning_Enregistrer) ");

            return true;
        }

        /// <summary>
        /// Runs between a failed first save attempt and the retry, after the rollback. First it
        /// recalculates, validates and records each added or modified task. Then it deletes
        /// orphaned technical elements, markers, process informations and links, and duplicate
        /// alerts. An exception anywhere stops the remaining steps and only adds a warning.
        /// Progress is stopped in every case.
        /// </summary>
        private void f_Controle_Integrite()
        {

            claAppGestionTache oGestTache = null;
            int intTraite = 0;
            int intCount;


            f_Catch_Warning("----------------------------------------------");
            f_Catch_Warning(_oBag.Local.GetText(Asy.Id_Res, "_#1601", "Lancement de la procédure de contrôle d'intégrité"));

            _oBag.Progression.Titre = _oBag.Local.GetText(Asy.Id_Res, "_#0083", "Contrôle de l'intégrité des tâches");
            _oBag.Progression.Start();
            _oBag.Progression.ModifierProgression1(0, _oBag.Local.GetText(Asy.Id_Res, "_#0084", "Traitement en cours"));

            try
            {
                // Only rows added or modified since the last AcceptChanges are processed. Tasks
                // that are unchanged or deleted are left alone.
                dsTache1.TACHERow[] drs = (dsTache1.TACHERow[])_dsTache.TACHE.Select("", "", DataViewRowState.ModifiedCurrent | DataViewRowState.Added);

                intCount = drs.Length;

                foreach (dsTache1.TACHERow dr in drs)
                {
                    intTraite++;
                    // If Factory returns false, the task is skipped. Enregistrer runs only when
                    // Valider succeeds, and the code returned in intCode is not read.
                    if (claAppGestionTache.Factory(this, dr.ID_TACHE, out oGestTache, true))
                    {
                        oGestTache.Recalcul_Tache();

                        int intCode = -1;
                        if (oGestTache.Valider(ref intCode))
                        {
                            oGestTache.Enregistrer();
                        }
                    }
                    // The percentage is processed over total. Example: 3 of 4 gives 75. An empty
                    // selection never enters the loop, so there is no division by zero.
                    _oBag.Progression.ModifierProgression1((short)System.Math.Round((double)intTraite / (double)intCount * 100.0d), _oBag.Local.GetText(Asy.Id_Res, "_#0084", "Traitement en cours"));
                }


                //Supprimer les lignes elmt technique pointant sur id_tache inexistants
                if (_dsTache.TACHE_ELEMENT_TECHNIQUE.HasErrors)
                {
                    // Only added technical element rows are checked. A row is deleted when its
                    // ID_TACHE has no matching task, or when reading the row throws.
                    foreach (dsTache1.TACHE_ELEMENT_TECHNIQUERow oTETRow in (dsTache1.TACHE_ELEMENT_TECHNIQUERow[])_dsTache.TACHE_ELEMENT_TECHNIQUE.Select("", "", DataViewRowState.Added))
                    {
                        try
                        {
                            if (_dsTache.TACHE.FindByID_TACHE(oTETRow.ID_TACHE) == null)
                            {
                                f_Catch_Warning(_oBag.Local.GetText(Asy.Id_Res, "_#1602", "Suppression de l'élément technique : %1 - %2", oTETRow.ID_TACHE.ToString(), oTETRow.NUM_ELEMENT_TECHNIQUE.ToString()));
                                oTETRow.Delete();
                            }
                        }
                        catch
                        {
                            oTETRow.Delete();
                        }
                    }
                };

                //Supprimer les lignes marqueur pointant sur id_tache inexistant
                foreach (dsTache1.TACHE_MARQUEURRow oTMRow in (dsTache1.TACHE_MARQUEURRow[])_dsTache.TACHE_MARQUEUR.Select("", "", DataViewRowState.CurrentRows))
                {
                    // Markers are checked whatever the table's error state, through the parent
                    // relation. The warning sits in its own try, so the deletion happens even if
                    // building the message fails.
                    if (oTMRow.TACHERow == null)
                    {
                        try
                        {
                            f_Catch_Warning(_oBag.Local.GetText(Asy.Id_Res, "_#1603", "Suppression du marqueur sans tâche : %1 - %2", oTMRow.ID_TACHE.ToString(), oTMRow.NUM_MARQUEUR.ToString()));
                        }
                        catch
                        {
                        }
                        oTMRow.Delete();
                    }
                }

                //Supprimer les lignes IP pointants sur id_tache inexistant
                if (_dsTache.TACHE_INFO_PROCESS.HasErrors)
                {
                    // Error rows whose task is missing are removed outright with Delete and
                    // AcceptChanges. Duplicates are keyed on ID_TACHE and NUM_INFO_PROCESS, with
                    // the first kept. Example: two rows "12-1" keep the first and mark the second
                    // as deleted, so the deletion is still sent to the database.
                    DataRow[] drsError = _dsTache.TACHE_INFO_PROCESS.GetErrors();
                    List<string> identifiants = new List<string>();

                    for (int i = 0, loopTo = drsError.Length - 1; i <= loopTo; i++)
                    {
                        if (((dsTache1.TACHE_INFO_PROCESSRow)drsError[i]).TACHERow is null)
                        {
                            drsError[i].Delete();
                            drsError[i].AcceptChanges();
                        }
                        else if (!identifiants.Contains(drsError[i][_dsTache.TACHE_INFO_PROCESS.ID_TACHEColumn.ColumnName].ToString() + "-" + drsError[i][_dsTache.TACHE_INFO_PROCESS.NUM_INFO_PROCESSColumn.ColumnName].ToString()))
                        {
                            identifiants.Add(drsError[i][_dsTache.TACHE_INFO_PROCESS.ID_TACHEColumn.ColumnName].ToString() + "-" + drsError[i][_dsTache.TACHE_INFO_PROCESS.NUM_INFO_PROCESSColumn.ColumnName].ToString());
                        }
                        else
                        {
                            f_Catch_Warning(_oBag.Local.GetText(Asy.Id_Res, "_#1607", "Suppression d'une IP en double : %1 - %2", drsError[i][_dsTache.TACHE_INFO_PROCESS.ID_TACHEColumn.ColumnName].ToString(), drsError[i][_dsTache.TACHE_INFO_PROCESS.NUM_INFO_PROCESSColumn.ColumnName].ToString()));
                            drsError[i].Delete();
                        }
                    }
                }

                //Supprimer les lignes liens pointants sur tâches inexistantes
                if (_dsLien.LIEN.HasErrors)
                {
                    // A link is deleted when fewer than two tasks match its source or destination
                    // id. Example: source 3 and destination 8 with only task 3 present gives 1
                    // row, so the link is deleted. A link whose source equals its destination also
                    // matches at most one row and is deleted.
                    foreach (dsLien0.LIENRow oLienRow in (dsLien0.LIENRow[])_dsLien.LIEN.Select("", "", DataViewRowState.CurrentRows))
                    {
                        if (!(oLienRow is null))
                        {
                            //On supprime s'il existe moins de 2 tâches (source ou destination) associées au lien
                            if (((dsTache1.TACHERow[])_dsTache.TACHE.Select(_dsTache.TACHE.ID_TACHEColumn.ColumnName + " = '" + oLienRow.ID_TACHE_DESTINATION.ToString() + "' OR " + _dsTache.TACHE.ID_TACHEColumn.ColumnName + " = '" + oLienRow.ID_TACHE_SOURCE.ToString() + "'")).Length < 2)
                            {
                                try
                                {
                                    f_Catch_Warning(_oBag.Local.GetText(Asy.Id_Res, "_#1605", "Suppression du lien entre  : %1 - %2", oLienRow.ID_TACHE_SOURCE.ToString(), oLienRow.ID_TACHE_DESTINATION.ToString()));
                                }
                                catch
                                {
                                }
                                oLienRow.Delete();
                            }
                        }
                    }
                }

                if (_dsTache.TACHE_ALERTES.HasErrors)
                {
                    List<string> identifiants = new List<string>();

                    // The loop walks backwards so that deleting an added row, which takes it out
                    // of Rows, does not shift the indexes still to be visited. Because of this
                    // order, the last duplicate in the table is the one kept.
                    for (long i = _dsTache.TACHE_ALERTES.Rows.Count - 1L; i >= 0L; i += -1L)
                    {
                        dsTache1.TACHE_ALERTESRow drow = (dsTache1.TACHE_ALERTESRow)_dsTache.TACHE_ALERTES.Rows[(int)i];
                        try
                        {
                            // Rows that are deleted or detached are skipped, because reading their
                            // values throws.
                            if (drow.RowState != DataRowState.Deleted && drow.RowState != DataRowState.Detached)
                            {
                                drow = (dsTache1.TACHE_ALERTESRow)_dsTache.TACHE_ALERTES.Rows[(int)i];

                                try
                                {
                                    // This read throws when ID_ALERTE holds no value. The inner
                                    // catch then deletes the row.
                                    _ = drow.ID_ALERTE;

                                    // Duplicates are keyed on ID_TACHE and ID_CLASSE_ALERTE, so
                                    // one alert per task and class survives.
                                    if (!identifiants.Contains(drow[_dsTache.TACHE_ALERTES.ID_TACHEColumn.ColumnName].ToString() + "-" + drow[_dsTache.TACHE_ALERTES.ID_CLASSE_ALERTEColumn.ColumnName].ToString()))
                                    {
                                        identifiants.Add(drow[_dsTache.TACHE_ALERTES.ID_TACHEColumn.ColumnName].ToString() + "-" + drow[_dsTache.TACHE_ALERTES.ID_CLASSE_ALERTEColumn.ColumnName].ToString());
                                    }
                                    else
                                    {
                                        f_Catch_Warning(_oBag.Local.GetText(Asy.Id_Res, "_#1772", "Suppression d'une alerte en double : %1 - %2", drow[_dsTache.TACHE_ALERTES.ID_TACHEColumn.ColumnName].ToString(), drow[_dsTache.TACHE_ALERTES.ID_CLASSE_ALERTEColumn.ColumnName].ToString()));
                                        drow.Delete();
                                    }

                                }
                                catch
                                {
                                    drow.Delete();
                                }
                            }
                        }
                        catch
                        {
                            // An exception outside the inner try stops the alert scan entirely
                            // instead of skipping just that row.
                            break;
                        }
                    }
                }
            }
            catch
            {
                // The warning does not say which step failed. Steps after the failing one are not
                // run.
                f_Catch_Warning("----------------------------------------------");
                f_Catch_Warning(_oBag.Local.GetText(Asy.Id_Res, "_#1610", "Erreur lors de la procédure de contrôle d'intégrité "));

            }

            // Progress stops and the closing lines are written whether the check finished or
            // failed.
            _oBag.Progression.Stop();
            f_Catch_Warning("----------------------------------------------");
            f_Catch_Warning(_oBag.Local.GetText(Asy.Id_Res, "_#1611", "Fin de la procédure de contrôle d'intégrité"));
            f_Catch_Warning("----------------------------------------------");
        }

        /// <summary>
        /// Reads Enregistrement.ID_TACHE on each loaded process information of every task in
        /// Collection_Taches. Only whether the read throws matters: each failure appends a message
        /// naming the task to w_pMsg, and messages are appended without a separator.
        /// </summary>
        private void f_Check_Integrite(ref string w_pMsg)
        {
            claAppGestionTache oGestTache = new claAppGestionTache(_oBag, this);
            foreach (claAppGestionTache oTache in Collection_Taches.Values)
            {
                foreach (claAppGestionTacheInformationProcess oIP in oTache.InformationsProcess.Informations.Values)
                {
                    try
                    {
                        if ((oIP != null) && oIP.EstCharger)
                        {
                            long IDTache = oIP.Enregistrement.ID_TACHE;
                        }
                    }
                    catch
                    {
                        w_pMsg = w_pMsg + "Erreur de lecture d'une information Process sur la tâche : " + oTache.Identifiant;
                    }
                }
            }
        }


        /// <summary>
        /// Calls PropagerContraintes(false) on each task in Collection_Taches. The as cast gives
        /// null for any value that is not a claAppGestionTache, and the call then throws.
        /// </summary>
        private void f_Controle_Containtes()
        {
            foreach (var oTache in Collection_Taches.Values)
            {
                (oTache as claAppGestionTache).PropagerContraintes(false);
            }
        }


        /// <summary>
        /// Public access to the backup processing, returning its result unchanged.
        /// </summary>
        public Boolean Backup_Files()
        {
            return f_ProcessusTraitement_Backup();
        }
    }
}
