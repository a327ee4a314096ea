/*
 * Saves the planning's in-memory datasets in three ways: to the database, to an XML file, and to
 * automatic exports of configurable lists. f_Datasets_Update sends the rows of one row state to
 * the data-layer objects, grouped into numbered sequences. When inserting tasks it retries, and
 * before each retry f_Recupere_Erreur_Alertes repairs the duplicate task alerts named in the
 * database error. f_Sauvegarder_Datasets writes every typed dataset property into one XML
 * document, and the f_Complete_* and f_*_Xml_Dataset helpers move dataset XML through memory
 * streams. Other methods seed the default calendar rows, renumber their display order, start an
 * export of changes, and run the automatic export of configurable lists, whose end is signalled
 * through an asynchronously raised event.
 */
using System;
using System.Linq;
using System.Data;
using System.Xml;
using System.IO;
using System.Windows.Forms;
using CalreVo.Tools;

using ObvaLio.DataLayer;
using CalreVo.Controls;
using System.Text.RegularExpressions;
using System.Xml.Serialization;

namespace ObvaLio.AppLayer
{
    public partial class ClaAppPlanning : claAppRoot
    {
        /// <summary>
        /// Sends to the database the rows of the datasets tied to one sequence number (1 to 8) that
        /// are in the given row state. Each dataset's GetChanges(p_DataRowState) goes to its
        /// data-layer object. The first update that returns false shows the shared error message
        /// built from that object's ErrorMsg and makes the method return false, so the rest of the
        /// sequence is skipped. After each successful update the object's WarningMsg is passed to
        /// f_Catch_Warning. Returns true only when every update of the sequence succeeded.
        /// </summary>
        private bool f_Datasets_Update(int p_Num_Sequence, DataRowState p_DataRowState)
        {
            // The localized text is fetched once by key, with a French default, and shown for
            // every data-layer failure in this method. Exceptions caught below use their own
            // "Internal Error" text.
            string w_Error_System = _oBag.Local.GetText(Asy.Id_Res, "_#1160", "Une erreur s'est produite lors de la sauvegarde des données dans la base." +
                                                                              "%/Elle peut être dûe à une erreur réseau ou à une indisponibilité temporaire du serveur." +
                                                                              "%/Veuillez contacter votre administrateur réseau. )");

            try
            {
                switch (p_Num_Sequence)
                {
                    case 1:
                        {
                            // The progress bar moves only on passes that are not deletions. Case 1
                            // sets it to _NBMAXELEMENT, and the later cases pass 25, 30, 35, 40,
                            // 45, 50 and 80.
                            if (p_DataRowState != DataRowState.Deleted)
                                _oBag.Progression.ModifierProgression1(_NBMAXELEMENT,
                                    _oLocal.GetText(Asy.Id_Res, "_#0104", "Sauvegarde de la configuration du planning"));

                            // DataSet.GetChanges returns null when no row has the requested state,
                            // so each data-layer call here can receive null instead of an empty
                            // dataset.
                            if (!_oDataConfig.Update_Liste_ConfigEntite(_dsConfigEntite.GetChanges(p_DataRowState)))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataConfig.ErrorMsg));
                                return false;
                            }
                            f_Catch_Warning(_oDataConfig.WarningMsg);

                            if (!_oDataConfig.Update_Liste_ConfigElementTechnique(_dsConfigElementTechnique.GetChanges(p_DataRowState)))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataConfig.ErrorMsg));
                                return false;
                            }
                            f_Catch_Warning(_oDataConfig.WarningMsg);

                            if (!_oDataConfig.Update_Liste_UniteOeuvre(_dsUniteOeuvre.GetChanges(p_DataRowState)))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataConfig.ErrorMsg));
                                return false;
                            }
                            f_Catch_Warning(_oDataConfig.WarningMsg);

                            // Unlike the neighbouring calls, this update takes an extra boolean
                            // argument, passed here as false.
                            if (!_oDataConfig.Update_List_DonneeReference(_dsDonneesReference.GetChanges(p_DataRowState), false))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataConfig.ErrorMsg));
                                return false;
                            }
                            f_Catch_Warning(_oDataConfig.WarningMsg);

                            if (!_oDataConfig.Update_List_Config_InfoProcess(_dsConfigInfoProcess.GetChanges(p_DataRowState)))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataConfig.ErrorMsg));
                                return false;
                            }
                            f_Catch_Warning(_oDataConfig.WarningMsg);

                            if (!_oDataConfig.Update_Liste_Methodes_Calcul(_dsMethodesCalcul.GetChanges(p_DataRowState)))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataConfig.ErrorMsg));
                                return false;
                            }
                            f_Catch_Warning(_oDataConfig.WarningMsg);

                            if (!_oDataConfig.Update_Liste_Plugin(_dsPlugin.GetChanges(p_DataRowState)))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataConfig.ErrorMsg));
                                return false;
                            }
                            f_Catch_Warning(_oDataConfig.WarningMsg);

                            // Secondary resources and their needs are skipped on a delete pass.
                            // Both calls read their rows from the same _dsRessourceSecondaire
                            // changes.
                            if (p_DataRowState != DataRowState.Deleted)
                            {
                                if (!_oDataRessourcesSecondaires.Update_Liste_Ressources_Secondaires(_dsRessourceSecondaire.GetChanges(p_DataRowState)))
                                {
                                    f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataRessourcesSecondaires.ErrorMsg));
                                    return false;
                                }
                                if (!_oDataRessourcesSecondaires.Update_Liste_Besoins(_dsRessourceSecondaire.GetChanges(p_DataRowState)))
                                {
                                    f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataRessourcesSecondaires.ErrorMsg));
                                    return false;
                                }
                            }
                            break;
                        }
                    case 2:
                        {
                            if (p_DataRowState != DataRowState.Deleted)
                                _oBag.Progression.ModifierProgression1(25,
                                    _oLocal.GetText(Asy.Id_Res, "_#0104", "Sauvegarde de la configuration du planning"));

                            if (!_oDataConfig.Update_Liste_ConfigMarqueur(_dsConfigMarqueur.GetChanges(p_DataRowState)))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataConfig.ErrorMsg));
                                return false;
                            }
                            f_Catch_Warning(_oDataConfig.WarningMsg);

                            if (!_oDataConfig.Update_Liste_ModeAffichage(_dsModeAffichage.GetChanges(p_DataRowState)))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataConfig.ErrorMsg));
                                return false;
                            }
                            f_Catch_Warning(_oDataConfig.WarningMsg);

                            if (!_oDataConfig.Update_Liste_ModeAffichageRessource(_dsModeAffichageRessource.GetChanges(p_DataRowState)))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataConfig.ErrorMsg));
                                return false;
                            }
                            f_Catch_Warning(_oDataConfig.WarningMsg);

                            // The configurable-list update also receives the row state itself, not
                            // just the filtered rows.
                            if (!_oDataConfig.Update_Liste_ListeParametrable(_dsListeParametrable.GetChanges(p_DataRowState), p_DataRowState))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataConfig.ErrorMsg));
                                return false;
                            }
                            f_Catch_Warning(_oDataConfig.WarningMsg);
                            break;
                        }
                    case 3:
                        {
                            // Users and the system registry are saved before the progress bar
                            // moves to 30, so on a non-delete pass the bar still shows the
                            // previous step while they are written.
                            if (!_oDataUSer.Update_SysUser(_dsSysUser.GetChanges(p_DataRowState)))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataUSer.ErrorMsg));
                                return false;
                            }
                            f_Catch_Warning(_oDataUSer.WarningMsg);

                            if (!_oDataSysRegistre.Update_SysRegistre(_dsSysRegistre.GetChanges(p_DataRowState)))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataSysRegistre.ErrorMsg));
                                return false;
                            }
                            f_Catch_Warning(_oDataSysRegistre.WarningMsg);

                            if (p_DataRowState != DataRowState.Deleted)
                                _oBag.Progression.ModifierProgression1(30,
                                    _oLocal.GetText(Asy.Id_Res, "_#0105", "Sauvegarde des données"));

                            if (!_oDataRessource.Update_Liste_GroupeRessource(_dsGroupeRessource.GetChanges(p_DataRowState)))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataRessource.ErrorMsg));
                                return false;
                            }
                            f_Catch_Warning(_oDataRessource.WarningMsg);

                            if (!_oDataRessource.Update_Liste_Activite(_dsActivite.GetChanges(p_DataRowState)))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataRessource.ErrorMsg));
                                return false;
                            }
                            f_Catch_Warning(_oDataRessource.WarningMsg);

                            if (!_oDataCalendrier.Update_Liste_JourType(_dsCalendrier.GetChanges(p_DataRowState)))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataCalendrier.ErrorMsg));
                                return false;
                            }
                            f_Catch_Warning(_oDataCalendrier.WarningMsg);

                            if (!_oDataCalendrier.Update_Liste_Feries(_dsCalendrier.GetChanges(p_DataRowState)))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataCalendrier.ErrorMsg));
                                return false;
                            }
                            f_Catch_Warning(_oDataCalendrier.WarningMsg);

                            break;
                        }
                    case 4:
                        {
                            if (p_DataRowState != DataRowState.Deleted)
                                _oBag.Progression.ModifierProgression1(35,
                                    _oLocal.GetText(Asy.Id_Res, "_#0105", "Sauvegarde des données"));

                            // The second argument is true only on the delete pass, which tells the
                            // resource update that the rows it receives are deletions.
                            if (!_oDataRessource.Update_Liste_Ressource(_dsRessource.GetChanges(p_DataRowState), p_DataRowState == DataRowState.Deleted))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataRessource.ErrorMsg));
                                return false;
                            }
                            f_Catch_Warning(_oDataRessource.WarningMsg);

                            // GetChanges on a typed dataset returns an instance of the same typed
                            // class, so the cast to dsEntite holds. A null result casts to null
                            // without error.
                            if (!_oDataEntite.Update_Liste_Entite((dsEntite)_dsEntite.GetChanges(p_DataRowState)))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataEntite.ErrorMsg));
                                return false;
                            }
                            f_Catch_Warning(_oDataEntite.WarningMsg);

                            if (!_oDataElementTechnique.Update_Liste_ElementTechnique(_dsElementTechnique.GetChanges(p_DataRowState)))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataElementTechnique.ErrorMsg));
                                return false;
                            }
                            f_Catch_Warning(_oDataElementTechnique.WarningMsg);

                            if (!_oDataRessource.Update_Liste_Activite_Famille_Ressource(_dsActiviteFamilleRessource.GetChanges(p_DataRowState)))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataRessource.ErrorMsg));
                                return false;
                            }
                            f_Catch_Warning(_oDataRessource.WarningMsg);

                            if (!_oDataCalendrier.Update_Liste_SemaineType(dsCalendrier.GetChanges(p_DataRowState)))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataCalendrier.ErrorMsg));
                                return false;
                            }
                            f_Catch_Warning(_oDataCalendrier.WarningMsg);

                            break;
                        }
                    case 5:
                        {
                            if (p_DataRowState != DataRowState.Deleted)
                                _oBag.Progression.ModifierProgression1(40,
                                    _oLocal.GetText(Asy.Id_Res, "_#0105", "Sauvegarde des données"));

                            f_Catch_Warning(_oDataElementTechnique.WarningMsg);

                            if (!_oDataRessource.Update_Liste_Activite_Ressource(_dsActiviteRessource.GetChanges(p_DataRowState)))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataRessource.ErrorMsg));
                                return false;
                            }
                            f_Catch_Warning(_oDataRessource.WarningMsg);

                            if (!_oDataCalendrier.Update_Liste_CalendrierAnnee(_dsCalendrier.GetChanges(p_DataRowState)))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataCalendrier.ErrorMsg));
                                return false;
                            }
                            f_Catch_Warning(_oDataCalendrier.WarningMsg);

                            break;
                        }
                    case 6:
                        {
                            if (p_DataRowState != DataRowState.Deleted)
                                _oBag.Progression.ModifierProgression1(45,
                                    _oLocal.GetText(Asy.Id_Res, "_#0105", "Sauvegarde des données"));

                            if (!_oDataRessource.Update_Liste_Activite_Ressource_Reglage(_dsActiviteRessourceReglage.GetChanges(p_DataRowState)))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataRessource.ErrorMsg));
                                return false;
                            }
                            f_Catch_Warning(_oDataRessource.WarningMsg);

                            if (!_oDataRessource.Update_Liste_Activite_Ressource_Cadence(_dsActiviteRessourceCadence.GetChanges(p_DataRowState)))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataRessource.ErrorMsg));
                                return false;
                            }
                            f_Catch_Warning(_oDataRessource.WarningMsg);

                            if (!_oDataCalendrier.Update_Liste_CalendrierSemaine(_dsCalendrier.GetChanges(p_DataRowState)))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataCalendrier.ErrorMsg));
                                return false;
                            }
                            f_Catch_Warning(_oDataCalendrier.WarningMsg);

                            if (!_oDataRessourcesSecondaires.Update_Ressources_Secondaires(_dsRessourceSecondaire.GetChanges(p_DataRowState), p_DataRowState))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataRessourcesSecondaires.ErrorMsg));
                                return false;
                            }
                            f_Catch_Warning(_oDataRessourcesSecondaires.WarningMsg);

                            break;
                        }
                    case 7:
                        {
                            if (p_DataRowState != DataRowState.Deleted)
                                _oBag.Progression.ModifierProgression1(50,
                                    _oLocal.GetText(Asy.Id_Res, "_#0106", "Sauvegarde des tâches"));

                            // Tasks are split by state. A delete pass sends the deleted rows. Any
                            // other pass sends modified rows first and added rows second, each
                            // time with the caller's row state.
                            if (p_DataRowState == DataRowState.Deleted)
                            {
                                if (!_oDataTache.Update_Liste_Tache(_dsTache.GetChanges(p_DataRowState), p_DataRowState))
                                {
                                    f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataTache.ErrorMsg));
                                    return false;
                                }
                                f_Catch_Warning(_oDataTache.WarningMsg);
                            }
                            else
                            {
                                if (!_oDataTache.Update_Liste_Tache(_dsTache.GetChanges(DataRowState.Modified), p_DataRowState))
                                {
                                    f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataTache.ErrorMsg));
                                    return false;
                                }
                                string w_ErreurInsertTache = string.Empty;
                                // If inserting the added tasks fails, the loop below repairs the
                                // alert duplicates named in the error message and then retries.
                                if (!_oDataTache.Update_Liste_Tache(_dsTache.GetChanges(DataRowState.Added), p_DataRowState))
                                {
                                    bool w_OK = false;
                                    int i = 0;
                                    w_ErreurInsertTache = _oDataTache.ErrorMsg;
                                    // Trace: the first insert fails and i is 0. Each failed retry
                                    // records the new ErrorMsg, clears the data object's messages
                                    // and increments i. After ten failed retries i is 10 and the
                                    // loop stops, so the insert is attempted at most eleven times.
                                    // A successful retry sets w_OK and leaves i below 10.
                                    do
                                    {
                                        // Each retry first feeds the latest error text to the
                                        // alert repair, so every attempt works from the duplicate
                                        // keys reported by the previous failure.
                                        f_Recupere_Erreur_Alertes(w_ErreurInsertTache);
                                        if (!_oDataTache.Update_Liste_Tache(_dsTache.GetChanges(DataRowState.Added), p_DataRowState))
                                        {
                                            w_ErreurInsertTache = _oDataTache.ErrorMsg;
                                            _oDataTache.Efface_Messages();
                                            i++;
                                        }
                                        else
                                            w_OK = true;

                                    } while (!w_OK && i < 10);
                                    // i reaches 10 only when every retry failed. The last stored
                                    // error text is then shown and the sequence fails.
                                    if (i >= 10)
                                    {
                                        f_Afficher_Message_Erreur(w_Error_System, new System.Exception(w_ErreurInsertTache));
                                        return false;
                                    }
                                }
                                // Warnings are read only after the added rows have been saved. The
                                // modified-rows update above returns no warnings of its own here.
                                f_Catch_Warning(_oDataTache.WarningMsg);
                            }
                            break;
                        }
                    case 8:
                        {
                            // Links are saved only when the planning type is not Service_Service.
                            // Task needs for secondary resources are saved for every planning
                            // type.
                            if (Type_Planning != eTypePlanning.Service_Service)
                            {
                                if (p_DataRowState != DataRowState.Deleted)
                                    _oBag.Progression.ModifierProgression1(80,
                                        _oLocal.GetText(Asy.Id_Res, "_#0108", "Sauvegarde des liens"));

                                if (!_oDataTache.Update_Liste_Lien(_dsLien.GetChanges(p_DataRowState)))
                                {
                                    f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataTache.ErrorMsg));
                                    return false;
                                }
                                f_Catch_Warning(_oDataTache.WarningMsg);
                            }
                            if (!_oDataRessourcesSecondaires.Update_Liste_Taches_Besoin(_dsRessourceSecondaire.GetChanges(p_DataRowState)))
                            {
                                f_Afficher_Message_Erreur(w_Error_System, new System.Exception(_oDataRessourcesSecondaires.ErrorMsg));
                                return false;
                            }
                            break;
                        }
                    default:
                        // Any sequence number outside 1 to 8 is reported as an internal error and
                        // returns false.
                        f_Afficher_Message_Erreur(("Internal Error - f_Datasets_Update : Sequence " + p_Num_Sequence.ToString() + " not found"));
                        return false;
                }
            }
            catch (System.Exception w_Exception)
            {
                _strDerniereErreur = w_Exception.Message; // je stocke l'erreur pour ne pas perdre la cause de l'erreur avant le rollback
                // The message names the failing sequence so the error can be traced to one group
                // of datasets.
                f_Afficher_Message_Erreur(("Internal Error - f_Datasets_Update : Sequence " + p_Num_Sequence.ToString() + Environment.NewLine + "Error : " + w_Exception.Message));
                return false;
            }
            return true;
        }

        /// <summary>
        /// Repairs task alerts after an insert failed on the unique index IX_TACHE_ALERTES. The
        /// duplicate keys are read from the error text. For each task found there, the task is
        /// loaded and its duplicate alerts are removed. If none were removed, its alerts are
        /// rebuilt and saved again. Each match is logged to the journal.
        /// </summary>
        private void f_Recupere_Erreur_Alertes(string p_strWarningMessage)
        {
            //""The INSERT statement conflicted with the UNIQUE index "IX_TACHE_ALERTES". The duplicate key value is (2698, 436, 431, 64, 5, 2).""
            Regex regExp;
            MatchCollection mcMatch;
            Int64 w_dblTache = 0;

            // Matches only when the index name appears in single quotes and exactly five
            // comma-separated numbers follow "The duplicate key value is (". For "(10, 20, 30, 40,
            // 7)", group 1 is 10, used as the task id, and group 5 is 7, logged as the alert code.
            regExp = new Regex(".*'IX_TACHE_ALERTES'.*The duplicate key value is \\(\\s*(\\d*)\\,\\s* (\\d*)\\,\\s* (\\d*)\\,\\s* (\\d*)\\,\\s* (\\d*)\\)");
            mcMatch = regExp.Matches(p_strWarningMessage);
            if (mcMatch.Count > 0)
            {
                foreach (Match m in mcMatch)
                {
                    Int64 w_dblTache2 = Int64.Parse(m.Groups[1].Value);
                    claAppGestionTache w_Tache = null;
                    // w_dblTache holds the task handled by the previous match and starts at 0.
                    // Consecutive matches for the same task are therefore repaired once and only
                    // logged afterwards.
                    if (w_dblTache != w_dblTache2)
                    {
                        _oBag.AjouterJournal(_oBag.Local.GetText(Asy.Id_Res, "_#1908",
                                                "Erreur d'insertion de doublon d'alerte sur la tâche %1 sur le code d'alerte %2",
                                                    w_dblTache2.ToString(), m.Groups[5].Value), 0);
                        // The task is loaded through Factory, with true as the last argument, and
                        // the repair runs only when loading succeeds.
                        if (claAppGestionTache.Factory(this, w_dblTache2, out w_Tache, true))
                        {
                            // When Supprimer_Doublons reports false, the alerts are cleared,
                            // validated again and saved, so the stored set is rebuilt from the
                            // task's current alerts.
                            if (!w_Tache.Alertes.Supprimer_Doublons())
                            {
                                _oBag.AjouterJournal(_oBag.Local.GetText(Asy.Id_Res, "_#0000",
                                                        "Aucun doublon d'alerte sur la tâche %1 sur le code d'alerte %2",
                                                            w_dblTache2.ToString(), m.Groups[5].Value), 0);
                                w_Tache.Alertes.Supprimer();
                                int w_iIndex = 0;
                                // Valider takes the index by reference starting at 0. The value it
                                // returns is not used here.
                                w_Tache.Alertes.Valider(ref w_iIndex);
                                w_Tache.Alertes.Enregistrer();
                            }
                        }
                        w_dblTache = w_dblTache2;
                    }
                    else
                        _oBag.AjouterJournal(_oBag.Local.GetText(Asy.Id_Res, "_#1908",
                                                "Erreur d'insertion de doublon d'alerte sur la tâche %1 sur le code d'alerte %2",
                                                    w_dblTache2.ToString(), m.Groups[5].Value), 0);
                }
            }
        }

        /// <summary>
        /// Checks that the system registry table holds at least one row, and reports an internal
        /// error and returns false when it is empty.
        /// </summary>
        private bool f_Datasets_Positionner_Rows_Config()
        {
            if (_dsSysRegistre.SYS_REGISTRE.Rows.Count == 0)
            {
                f_Afficher_Message_Erreur("Internal Error - Table 'SysRegistre' is empty.");
                return false;
            }
            return true;
        }

        /// <summary>
        /// Builds a script loader, points its directory at the roaming application-data folder of
        /// the current user, and lets it load its commands against this planning. The result of
        /// Charge_Commandes is not checked, and the method returns true in every case.
        /// </summary>
        public bool Creation_Enregistrements_Base()
        {
            ObvaLio.DataLayer.claDataScriptDP w_scriptDP = new DataLayer.claDataScriptDP(_oBag);
            w_scriptDP.Repertoire_App = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);

            w_scriptDP.Charge_Commandes(this);

            return true;
        }

        /// <summary>
        /// Adds the default day types (holiday, non-worked, 24h) and the default week types built
        /// on them, but only where the code is not in the tables yet. Day types come first because
        /// the week rows refer to their codes. Any exception is swallowed, so a failure leaves the
        /// rows added so far in place and is not reported.
        /// </summary>
        public void Creation_Enregistrement_base_calendriers()
        {
            try
            {
                dsCalendrier.JOUR_TYPERow w_rowJourType = this.dsCalendrier.JOUR_TYPE.NewJOUR_TYPERow();
                // ItemArray fills the columns by position. The lookup uses the code held in the
                // freshly filled row, so an existing row with that code is kept, and the new row
                // is dropped without being added to the table.
                w_rowJourType.ItemArray = new object[] { "JT_FERIE", 1, "Férié", 0, 0, 0, 0, 0 };
                if (this.dsCalendrier.JOUR_TYPE.FindByCOD_JOUR_TYPE(w_rowJourType.COD_JOUR_TYPE) == null)
                {
                    this.dsCalendrier.JOUR_TYPE.AddJOUR_TYPERow(w_rowJourType);
                }

                w_rowJourType = this.dsCalendrier.JOUR_TYPE.NewJOUR_TYPERow();
                w_rowJourType.ItemArray = new object[] { "JT_NT", 1, "Non travaillé", 0, 0, 0, 0, 0 };
                if (this.dsCalendrier.JOUR_TYPE.FindByCOD_JOUR_TYPE(w_rowJourType.COD_JOUR_TYPE) == null)
                {
                    this.dsCalendrier.JOUR_TYPE.AddJOUR_TYPERow(w_rowJourType);
                }

                w_rowJourType = this.dsCalendrier.JOUR_TYPE.NewJOUR_TYPERow();
                w_rowJourType.ItemArray = new object[] { "JT_24H", 1, "24h", 0, 0, 0, 0, 0 };
                if (this.dsCalendrier.JOUR_TYPE.FindByCOD_JOUR_TYPE(w_rowJourType.COD_JOUR_TYPE) == null)
                {
                    this.dsCalendrier.JOUR_TYPE.AddJOUR_TYPERow(w_rowJourType);
                }
                dsCalendrier.SEMAINE_TYPERow w_rowSemaineType = this.dsCalendrier.SEMAINE_TYPE.NewSEMAINE_TYPERow();
                // The week row lists the day-type codes it uses ("JT_24H" here) positionally among
                // its other column values. Only its label is localized.
                w_rowSemaineType.ItemArray = new object[] {"ST_24H", 1, _oBag.Local.GetText(Asy.Id_Res, "_#1122", "Travaillé 24h"), 1,
                                                                                           0, "JT_24H", 1, 0, "JT_24H", 1, 0,
                                                                                            "JT_24H", 1, 0, "JT_24H", 1, 0, "JT_24H", 1, 0, "JT_24H", 1, 0, "JT_24H", -1, 2 };

                if (this.dsCalendrier.SEMAINE_TYPE.FindByCOD_SEMAINE_TYPE(w_rowSemaineType.COD_SEMAINE_TYPE) == null)
                {
                    this.dsCalendrier.SEMAINE_TYPE.AddSEMAINE_TYPERow(w_rowSemaineType);
                }

                w_rowSemaineType = this.dsCalendrier.SEMAINE_TYPE.NewSEMAINE_TYPERow();
                w_rowSemaineType.ItemArray = new object[] {"ST_NT", 1, _oBag.Local.GetText(Asy.Id_Res, "_#1120", "Non travaillé"), 1,
                                                                                           0, "JT_NT", 1, 0, "JT_NT", 1, 0, "JT_NT",
                                                                                            1, 0, "JT_NT", 1, 0, "JT_NT", 1, 0, "JT_NT", 1, 0, "JT_NT", -1, 1  };

                if (this.dsCalendrier.SEMAINE_TYPE.FindByCOD_SEMAINE_TYPE(w_rowSemaineType.COD_SEMAINE_TYPE) == null)
                {
                    this.dsCalendrier.SEMAINE_TYPE.AddSEMAINE_TYPERow(w_rowSemaineType);
                }

                w_rowSemaineType = this.dsCalendrier.SEMAINE_TYPE.NewSEMAINE_TYPERow();
                w_rowSemaineType.ItemArray = new object[] {"ST_STD", 1, _oBag.Local.GetText(Asy.Id_Res, "_#1800", "Travaillé 24h hors week-end"), 1,
                                                                                                0, "JT_24H", 1, 0, "JT_24H", 1, 0, "JT_24H", 1, 0, "JT_24H", 1, 0, "JT_24H", 1, 0,
                                                                                                "JT_NT", 1, 0, "JT_NT", -1, 3 };

                if (this.dsCalendrier.SEMAINE_TYPE.FindByCOD_SEMAINE_TYPE(w_rowSemaineType.COD_SEMAINE_TYPE) == null)
                {
                    this.dsCalendrier.SEMAINE_TYPE.AddSEMAINE_TYPERow(w_rowSemaineType);
                }
            }
            catch { }
        }

        /// <summary>
        /// Renumbers the display order of the calendar rows. Day types whose category is not 0 get
        /// ORDRE 1, 2, 3… sorted by their code. Week types of category 1 get ORDRE in the order
        /// Select returns them. CurrentRows leaves out deleted rows. For example, three matching
        /// day types with codes "A", "C" and "B" receive 1, 3 and 2. Rows outside the filters keep
        /// their ORDRE.
        /// </summary>
        private void Reorder_Enregistrement_Base()
        {
            int i = 0;
            foreach (DataRow row in this.dsCalendrier.JOUR_TYPE.Select(this.dsCalendrier.JOUR_TYPE.CATEGORIE_JOUR_TYPEColumn.ColumnName + " <> 0 ",
                                              this.dsCalendrier.JOUR_TYPE.COD_JOUR_TYPEColumn.ColumnName, DataViewRowState.CurrentRows))
            {
                dsCalendrier.JOUR_TYPERow w_row = (dsCalendrier.JOUR_TYPERow)row;
                i++;
                w_row.ORDRE = i;
            }

            i = 0;
            foreach (DataRow w_rowSem in this.dsCalendrier.SEMAINE_TYPE.Select(this.dsCalendrier.SEMAINE_TYPE.CATEGORIE_SEMAINE_TYPEColumn.ColumnName + " =1 ", "", DataViewRowState.CurrentRows))
            {
                dsCalendrier.SEMAINE_TYPERow w_row = (dsCalendrier.SEMAINE_TYPERow)w_rowSem;
                i++;
                w_row.ORDRE = i;
            }
        }

        /// <summary>
        /// Sets the status to ImportExportEnCours and runs a minor export, unless the planning was
        /// opened from a file. In that case it refuses with a message and returns false. The status
        /// goes back to Normal in both branches, but an exception thrown by the export would leave
        /// it unchanged.
        /// </summary>
        public bool Signaler_Modifications()
        {
            Statut = eStatutPlanning.ImportExportEnCours;
            bool w_bOk;
            claImportExportFichier w_claImportExport = new claImportExportFichier(_oBag, this);
            if (!FileInfo.Est_Fichier)
                w_bOk = w_claImportExport.lanceExportMineur();
            else
            {
                // The progress display is stopped while the message box is shown and started again
                // afterwards.
                _oBag.Progression.Stop();
                f_Afficher_Message_Erreur(_oBag.Local.GetText(Asy.Id_Res, "_#1572",
                                            "Vous ne pouvez pas signaler vos modifications sur un planning ouvert à partir d'un fichier."));
                _oBag.Progression.Start();
                w_bOk = false;
            }
            Statut = eStatutPlanning.Normal;
            return w_bOk;
        }

        public bool Importer_Modifications()
        {
            return true;
        }

        /// <summary>
        /// Public entry for the file save. It returns the boolean result of f_Sauvegarder_Datasets
        /// boxed as object.
        /// </summary>
        public object Sauvegarder_Datasets(claFileInfo p_Info)
        {
            return f_Sauvegarder_Datasets(p_Info);
        }

        /// <summary>
        /// Keeps the file description and marks the planning as file-based before the datasets are
        /// created. It then loads them from the file, again returning a boxed boolean.
        /// </summary>
        public object Charger_Datasets(claFileInfo p_Info)
        {
            _oFileInfo = p_Info;
            _oFileInfo.Est_Fichier = true;
            f_Datasets_Creer();
            return f_Datasets_Charger_Fichier();
        }

        private bool f_Datasets_Charger_Fichier()
        {
            // The loader is kept in _FichierExport and cast back to claFichierDP to call
            // Chargement with the file path.
            _FichierExport = new claFichierDP(this, false);
            return ((claFichierDP)_FichierExport).Chargement(_oFileInfo.FilePath);
        }

        /// <summary>
        /// Writes all typed datasets of this object into a new XML file, as elements under "Root".
        /// Returns false without writing when the file already exists, when a dataset fails to
        /// serialize, or on any exception.
        /// </summary>
        private bool f_Sauvegarder_Datasets(claFileInfo p_InfoFichier)
        {
            XmlDocument w_xDoc = new XmlDocument();
            XmlNode w_xmlRoot;
            XmlNode w_xmlNode;
            int w_iNbDataset = 0;
            try
            {
                if (File.Exists(p_InfoFichier.FilePath))
                {
                    return false; // le fichier existe déjà
                }
                else
                {
                    XmlDeclaration w_xmlDeclaration = w_xDoc.CreateXmlDeclaration("1.0", "UTF-8", "yes");

                    w_xDoc.AppendChild(w_xmlDeclaration);
                    w_xmlRoot = w_xDoc.CreateNode(XmlNodeType.Element, "Root", "");
                    w_xDoc.AppendChild(w_xmlRoot);
                    DataSet w_dsCurrent;

                    // A property counts only when its type derives directly from DataSet, as
                    // generated typed datasets do. A property typed as DataSet itself has a
                    // different base type and is skipped both here and below.
                    foreach (System.Reflection.PropertyInfo w_System in this.GetType().GetProperties())
                    {
                        if (w_System.PropertyType.BaseType == typeof(DataSet))
                        {
                            w_iNbDataset++;
                        }
                    }

                    // Listeners first receive a reset with 0 and then the total number of
                    // datasets. During the loop they receive 1 after each dataset is written,
                    // which lets them advance a step counter.
                    Import_RAZ?.Invoke(new DataScriptEventArg(0));
                    Import_Max_Datasets?.Invoke(new DataScriptEventArg(w_iNbDataset));

                    foreach (System.Reflection.PropertyInfo w_System in this.GetType().GetProperties())
                    {
                        if (w_System.PropertyType.BaseType == typeof(DataSet))
                        {
                            w_dsCurrent = (DataSet)w_System.GetGetMethod().Invoke(this, null);
                            // Each dataset is stored under an element named after its first table.
                            // A dataset without tables would throw here, and the catch below turns
                            // that into false.
                            w_xmlNode = w_xDoc.CreateNode(XmlNodeType.Element, w_dsCurrent.Tables[0].TableName, "");
                            if (!f_Complete_Sauvegarde_Dataset(ref w_dsCurrent, w_xmlNode))
                                return false;
                            w_xmlRoot.AppendChild(w_xmlNode);
                            Import_Max_Datasets?.Invoke(new DataScriptEventArg(1));
                        }
                    }
                    // The document is saved only after every dataset was serialized, so a failure
                    // part-way leaves no file on disk.
                    w_xDoc.Save(p_InfoFichier.FilePath);
                }

            }
            catch
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Serializes the dataset with WriteXml into a memory stream, reads it back as text, and
        /// places it as the node's inner XML. The node therefore contains the dataset's own root
        /// element with its rows, without a schema. Returns false on any exception.
        /// </summary>
        private bool f_Complete_Sauvegarde_Dataset(ref DataSet p_dsSource, XmlNode p_xlmNode)
        {
            try
            {
                MemoryStream w_stmData = new MemoryStream();

                p_dsSource.WriteXml(w_stmData);

                StreamReader w_strDataReader = new StreamReader(w_stmData);
                // WriteXml leaves the stream positioned at its end. Without rewinding, ReadToEnd
                // would return an empty string and the node would stay empty.
                w_strDataReader.BaseStream.Seek(0, SeekOrigin.Begin);

                p_xlmNode.InnerXml = w_strDataReader.ReadToEnd();
            }
            catch
            {
                return false;
            }

            return true;
        }


        /// <summary>
        /// Rebuilds a dataset from an XML element written by the save routine. The element's inner
        /// XML is first copied into a memory stream, and the stream is then read into the
        /// destination dataset. It returns false if either step fails, and it stops at the first
        /// failure.
        /// </summary>
        private bool f_Complete_Chargement_Dataset(DataSet p_dsDestination, XmlNode p_xmlSource)
        {
            MemoryStream w_stmData = null;

            // Adapts the ref parameters of f_Sauvegarde_Xml_Dataset to the local variables. The
            // new stream the callee creates is copied back into w_stmData so the loading step can
            // read it.
            bool localf_Sauvegarde_Xml_Dataset()
            {
                Stream pp_stmDestination = w_stmData;
                XmlElement pp_XmlSource = (XmlElement)p_xmlSource;
                bool w_Func = f_Sauvegarde_Xml_Dataset(ref pp_stmDestination, ref pp_XmlSource);
                w_stmData = (MemoryStream)pp_stmDestination;
                p_xmlSource = pp_XmlSource;
                return w_Func;
            }
            // Passes the stream filled by the previous step to the loader. The loading step must
            // therefore run after it, or it would receive the initial null.
            bool localf_Chargement_Xml_Dataset()
            {
                Stream pp_stmSource = w_stmData;
                bool w_Func = f_Chargement_Xml_Dataset(pp_stmSource, p_dsDestination);
                w_stmData = (MemoryStream)pp_stmSource;
                return w_Func;
            }

            if (localf_Sauvegarde_Xml_Dataset())
            {
                if (!localf_Chargement_Xml_Dataset()) return false;
            }
            else
                return false;

            return true;
        }

        /// <summary>
        /// Replaces the caller's stream with a new memory stream that holds an XML declaration
        /// followed by the element's inner XML. Flush pushes the writer's buffered text into the
        /// stream before it is read. The writer is not disposed, so the stream stays open for that
        /// read.
        /// </summary>
        private bool f_Sauvegarde_Xml_Dataset(ref Stream p_stmDestination, ref XmlElement p_XmlSource)
        {
            try
            {
                p_stmDestination = new MemoryStream();
                p_stmDestination.Seek(0, SeekOrigin.Begin);
                StreamWriter wSW = new StreamWriter(p_stmDestination);
                wSW.Write("<?xml version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"?>");
                wSW.Write(p_XmlSource.InnerXml);
                wSW.Flush();
            }
            catch
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Rewinds the stream, which the writer left at its end, and reads it into the destination
        /// with ReadXml, which adds the rows to those already present. Returns false on any
        /// exception, for example malformed XML.
        /// </summary>
        private bool f_Chargement_Xml_Dataset(Stream p_stmSource, DataSet p_dsDestination)
        {
            try
            {
                p_stmSource.Seek(0, SeekOrigin.Begin);
                p_dsDestination.ReadXml(p_stmSource);
            }
            catch
            {
                return false;
            }

            return true;
        }

        public event Export_Liste_ParametrableEventHandler Export_Liste_Parametrable;
        public event Process_Export_AutomatiqueEventHandler Process_Export_Automatique;
        public event End_Process_Export_AutomatiqueEventHandler End_Process_Export_Automatique;

        /// <summary>
        /// Relays each processing step of a list export to this class's own event. Handlers receive
        /// the argument by reference.
        /// </summary>
        private void f_ProcessExportAutomatique(object sender, VSProcessingStepEventArgs e)
        {
            Process_Export_Automatique?.Invoke(sender, ref e);
        }

        /// <summary>
        /// Exports nothing for a planning opened from a file, and only raises the end event.
        /// Otherwise it visits every list the current user is allowed to use. A failed export is
        /// logged, and the loop moves on to the next list.
        /// </summary>
        public void Export_Liste_Parametrables(eModeExportAutomatique p_Mode)
        {
            claAppListeParamTache w_alpExport = null;
            if (FileInfo.Est_Fichier)
            {
                // The end event is raised through the delegate's asynchronous BeginInvoke, on a
                // thread-pool thread. The caller returns without waiting for the handlers.
                Delegate_End_Process_Export_Automatique w_InvokeFin = f_InvokeEnd;
                w_InvokeFin.BeginInvoke(null, this);
                return;
            }

            foreach (dsListeParametrable.LISTE_PARAMETRABLERow w_rowListe in Utilisateur_Courant.GetListeListeParamAutorisees())
            {
                w_alpExport = new claAppListeParamTache(_oBag, this);
                w_alpExport.Initialiser();
                // The export handler is attached only to lists that loaded, and it is detached
                // again at the end of the same iteration.
                if (w_alpExport.Charger(w_rowListe.ID_LISTE_PARAMETRABLE))
                {
                    w_alpExport.ProcessingStep += new VSProcessingStepEventHandler(f_ProcessExportAutomatique);
                    // A list is exported only when its automatic export is enabled, its mode is
                    // not Aucun, and its mode value is at most the requested one. For example,
                    // with a requested mode value of 2, lists with mode 1 or 2 are exported and a
                    // list with mode 3 is skipped.
                    if (w_alpExport.Origine.ExportAutomatique.Activer &&
                        (w_alpExport.Origine.ExportAutomatique.Mode != (int)eModeExportAutomatique.Aucun) &&
                        (w_alpExport.Origine.ExportAutomatique.Mode <= (int)p_Mode))
                    {
                        // The list's data is loaded by running its SQL request before the export.
                        // The list name is announced to listeners before the export starts.
                        w_alpExport.Liste_Charger_Dataset(false, eDemandeRequeteSQL.Execution);
                        Export_Liste_Parametrable?.Invoke(w_alpExport.Nom_Liste);
                        if (!w_alpExport.Exporter(p_Mode))
                        {
                            _oBag.AjouterJournal(_oBag.Local.GetText(Asy.Id_Res, "_#1807", "Export automatique de la liste <%1> en echec.", w_rowListe.LIB_LISTE_PARAMETRABLE), 0);
                        }
                    }
                    // Removing with a new delegate instance works because delegates compare equal
                    // when they share the same target and method.
                    w_alpExport.ProcessingStep -= new VSProcessingStepEventHandler(f_ProcessExportAutomatique);
                }
            }
            // Raised after every authorized list has been processed, whether or not the exports
            // succeeded.
            Delegate_End_Process_Export_Automatique w_InvokeEnd = f_InvokeEnd;
            w_InvokeEnd.BeginInvoke(null, this);
        }

        /// <summary>
        /// Raises the end event with this planning as the argument. Handlers run on the thread-pool
        /// thread started by BeginInvoke, not on the UI thread.
        /// </summary>
        private void f_InvokeEnd()
        {
            End_Process_Export_Automatique?.Invoke(this);
        }
    }
}
