/*
 * Finishes an import run: it saves imported links and user comments, records each saved change in
 * the planning's change lists, and tallies per-action success and error counters, which
 * f_termineImport later reports in the journal. The saving methods read an object's state before
 * calling its Enregistrer, then use that state to choose the Create, Modify or Delete counter.
 * Alongside them, methods archive the imported CSV files, write and copy a backup of the planning,
 * and delete a read lock file. Helpers turn imported text into palette colours, dates and
 * booleans; where they catch exceptions, they fall back to a default value instead of throwing.
 */
using System;
using System.Data;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace ObvaLio.AppLayer
{
    public partial class claImportExportFichier : claAppRoot
    {
        /// <summary>
        /// Saves one imported link and records the outcome. EstNouveau is read before Enregistrer
        /// so that the counter reflects the link as it was before the save. Invalid links are
        /// neither saved nor counted, but they are still unloaded. The method returns true in every
        /// path, so callers cannot tell from the result whether the save succeeded; only the
        /// counters and the journal carry that.
        /// </summary>
        private bool f_enregistreLiens(claImportExportFichier.strGestFichier p_infoFichier, claAppGestionLien p_lien)
        {
            bool blnEstNouveau = p_lien.EstNouveau;
            if (p_lien.EstValide)
            {
                // A failed save is classified as new first, then as a deletion, then as a
                // modification, so a new link marked for deletion counts as a creation error.
                if (!p_lien.Enregistrer(true))
                {
                    // Error counters are incremented only when NoError is false. The journal entry
                    // is written either way and receives the same flag, so the logging method
                    // decides how to treat it.
                    if (!p_infoFichier.NoError)
                    {
                        if (blnEstNouveau)
                            ++this._NbLink.Create.ErrorCounter;
                        else if (p_lien.ASupprimer)
                            ++this._NbLink.Delete.ErrorCounter;
                        else
                            ++this._NbLink.Modify.ErrorCounter;
                    }
                    this.fm_Ecrire_Error_Journal(p_lien.Dernier_Message, p_infoFichier.LigneFichier, p_infoFichier.NomFichier, p_infoFichier.NoError);
                }
                else if (blnEstNouveau)
                {
                    ++this._NbLink.Create.OkCounter;
                    // Each successful creation queues an Ajout entry holding the source and
                    // destination task ids. The deletion branch below searches this same list to
                    // cancel a creation.
                    claModifLien instance = new claModifLien(p_lien.Enregistrement.ID_TACHE_SOURCE, p_lien.Enregistrement.ID_TACHE_DESTINATION, 1, eTypeActionModification.Ajout);
                    this._oPlanning.ColModifLiens.Add(instance);
                }
                else if (p_lien.ASupprimer)
                {
                    // A row with an Original version existed before this edit. Its ids are read
                    // from that version because the current values of a deleted DataRow cannot be
                    // read.
                    if (p_lien.Enregistrement.HasVersion(DataRowVersion.Original))
                    {
                        ++this._NbLink.Delete.OkCounter;
                        claModifLien instance = new claModifLien((long)p_lien.Enregistrement["ID_TACHE_SOURCE", DataRowVersion.Original], (long)p_lien.Enregistrement["ID_TACHE_DESTINATION", DataRowVersion.Original], 1, eTypeActionModification.Suppression);
                        this._oPlanning.ColModifLiens.Add(instance);
                    }
                    else
                    {
                        // Without an Original version, the link was added earlier in this run and
                        // is now being removed. A scratch row is created from the LIEN table but
                        // never added to it; it is filled from Tableau_Sauvegarde only to recover
                        // the two task ids.
                        dsLien0.LIENRow lienRow = (dsLien0.LIENRow)this._oPlanning.dsLien.LIEN.NewRow();
                        lienRow.ItemArray = p_lien.Tableau_Sauvegarde;
                        claModifLien instance = new claModifLien((long)lienRow["ID_TACHE_SOURCE"], (long)lienRow["ID_TACHE_DESTINATION"], 1, eTypeActionModification.Suppression);
                        // Scans from the newest entry backwards and cancels only the most recent
                        // matching Ajout. For example, a link from task 10 to task 20 created
                        // earlier in the run has its queued Ajout removed, and Create.OkCounter
                        // drops from 1 to 0 while Delete.OkCounter is untouched. A
                        // create-then-delete therefore leaves no trace in the counts or the change
                        // list. If no Ajout matches, nothing is recorded for this deletion.
                        for (int index = this._oPlanning.ColModifLiens.Count - 1; index >= 0; index += -1)
                        {
                            claModifLien colModifLien = this._oPlanning.ColModifLiens[index];
                            if (colModifLien.Noeud_Source == instance.Noeud_Source && colModifLien.Noeud_Destination == instance.Noeud_Destination && colModifLien.Action == eTypeActionModification.Ajout)
                            {
                                this._NbLink.Create.OkCounter += -1;
                                this._oPlanning.ColModifLiens.RemoveAt(index);
                                break;
                            }
                        }
                    }
                }
                else
                {
                    // A successful save that is neither new nor a deletion is counted and queued
                    // as a Modification.
                    ++this._NbLink.Modify.OkCounter;
                    claModifLien instance = new claModifLien(p_lien.Enregistrement.ID_TACHE_SOURCE, p_lien.Enregistrement.ID_TACHE_DESTINATION, 1, eTypeActionModification.Modification);
                    this._oPlanning.ColModifLiens.Add(instance);
                }
            }
            // The link is unloaded whether or not it was valid or saved.
            p_lien.Decharger();
            return true;
        }
        /// <summary>
        /// Saves one comment read from a file and keeps the owning task's notification alert in
        /// line with it. The identifiers, the new flag and Alerter are copied before Enregistrer so
        /// they reflect the comment as it was before the save. After a successful save, the task is
        /// loaded, the memo notification alert for the comment's user is added or removed, a task
        /// change flagged as an alert change is queued, and the task is validated and saved. Always
        /// returns true.
        /// </summary>
        private bool f_enregistreCommentaires(claImportExportFichier.strGestFichier p_infoFichier, claAppGestionTacheCommentaire p_Commentaire)
        {
            claModifTache oModifTache;
            int _id_utilisateur = p_Commentaire.ID_USER;
            long _id_tache = p_Commentaire.ID_TACHE;
            bool blnEstNouveau = p_Commentaire.EstNouveau;
            if (p_Commentaire.EstValide)
            {
                bool _alerter = false;
                _alerter = p_Commentaire.Alerter;
                if (!p_Commentaire.Enregistrer())
                {
                    // On failure, the error counters follow the same order as for links (new, then
                    // deletion, then modification) and are skipped when NoError is set.
                    if (!p_infoFichier.NoError)
                    {
                        if (blnEstNouveau)
                        {
                            this._NbComms.Create.ErrorCounter++;
                        }
                        else if (p_Commentaire.ASupprimer)
                        {
                            this._NbComms.Delete.ErrorCounter++;
                        }
                        else
                        {
                            this._NbComms.Modify.ErrorCounter++;
                        }
                    }
                    this.fm_Ecrire_Error_Journal(p_Commentaire.Dernier_Message, p_infoFichier.LigneFichier, p_infoFichier.NomFichier, p_infoFichier.NoError);
                }
                else
                {
                    // The instance built here is replaced by Factory through its out parameter.
                    // The task is loaded by the id captured before the save.
                    claAppGestionTache oTache = new claAppGestionTache(this._oBag, this._oPlanning);
                    if (claAppGestionTache.Factory(this._oPlanning, _id_tache, out oTache, true))
                    {
                        // Handlers are attached before the alert and task changes below and
                        // detached afterwards by f_RemoveHandlers.
                        this.f_AddHandlers(oTache);
                        // ForceEnregistrement is set on the task's alert collection before any
                        // alert is added or removed.
                        oTache.Alertes.ForceEnregistrement = true;
                        if (!p_Commentaire.ASupprimer)
                        {
                            if (_alerter)
                            {
                                bool blnDejaPresent = false;
                                // Adds a notification alert for this user, spanning the task's
                                // start and end dates. Only when Ajouter_Alerte returns true is
                                // the newest alert marked unacknowledged, validated and saved.
                                // blnDejaPresent is passed by reference for the collection to fill
                                // and is not read here.
                                if (oTache.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.MEMO_Notification_Alerte, _id_utilisateur, oTache.Date_Debut_Tache, oTache.Date_Fin_Tache, ref blnDejaPresent))
                                {
                                    oTache.Alertes.Dernier_Ajouter.Alerte_Acquittee = false;
                                    int intCodeRetourAlerte = -1;
                                    oTache.Alertes.Dernier_Ajouter.Valider(ref intCodeRetourAlerte);
                                    oTache.Alertes.Dernier_Ajouter.Enregistrer();
                                }
                            }
                            else
                            {
                                // A kept comment without the alert flag removes the user's
                                // notification alert, so clearing the flag in a later import
                                // withdraws the alert.
                                oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.MEMO_Notification_Alerte, _id_utilisateur);
                            }
                            // Successful saves that are not deletions count under Modify whether
                            // or not the comment was new; this method never increments
                            // Create.OkCounter.
                            this._NbComms.Modify.OkCounter++;
                        }
                        else
                        {
                            // A deleted comment removes the same user's notification alert from
                            // the task.
                            oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.MEMO_Notification_Alerte, _id_utilisateur);
                            this._NbComms.Delete.OkCounter++;
                        }

                        // Queues a task change flagged as an alert change so that the planning's
                        // task change list includes this task. The task id is cast to int here.
                        oModifTache = new claModifTache((int)oTache.Identifiant);
                        oModifTache.Action = eTypeActionModification.Modification;
                        oModifTache.ModifAlerte = true;
                        this._oPlanning.ColModifTache.Add(oModifTache);

                        int intCodeRetour = -1;
                        // The task is saved only when Valider succeeds; the return code is not
                        // examined.
                        if (oTache.Valider(ref intCodeRetour))
                        {
                            oTache.Enregistrer();
                        }
                    }
                    this.f_RemoveHandlers(oTache);
                }
            }
            return true;
        }
        /// <summary>
        /// Performs the same steps as f_enregistreCommentaires, but for a comment taken from a list
        /// element rather than a file record. It reads the error flag from the _noError field
        /// rather than from the argument, and its journal entry is prefixed with a localized
        /// message naming the task's Identifiant_ERP and the user id. Handlers are detached only
        /// when the task was loaded. Always returns true.
        /// </summary>
        private bool f_enregistre1Commentaires(claImportExportFichier.strListElementImport p_Element, claAppGestionTacheCommentaire p_Commentaire)
        {
            claModifTache oModifTache;
            int _id_utilisateur = p_Commentaire.ID_USER;
            long _id_tache = p_Commentaire.ID_TACHE;
            bool blnEstNouveau = p_Commentaire.EstNouveau;
            if (p_Commentaire.EstValide)
            {
                bool _alerter = false;
                _alerter = p_Commentaire.Alerter;
                if (!p_Commentaire.Enregistrer())
                {
                    if (!this._noError)
                    {
                        if (blnEstNouveau)
                        {
                            this._NbComms.Create.ErrorCounter++;
                        }
                        else if (p_Commentaire.ASupprimer)
                        {
                            this._NbComms.Delete.ErrorCounter++;
                        }
                        else
                        {
                            this._NbComms.Modify.ErrorCounter++;
                        }
                    }
                    // The %1 and %2 placeholders receive the Identifiant_ERP of the comment's
                    // master task and the user id. The comment's last message is appended after a
                    // space.
                    string strMessage = this._oBag.Local.GetText(Asy.Id_Res, "_#1694", "Tentative Création/Modification Commentaire utilisateur sur tâche [ID: %1] pour l'utilisateur %2", p_Commentaire.TacheMaitre.Identifiant_ERP, _id_utilisateur.ToString());
                    this.fm_Ecrire_Error_Journal(strMessage + " " + p_Commentaire.Dernier_Message, p_Element.numLigne, p_Element.NomFichier, this._noError);
                }
                else
                {
                    claAppGestionTache oTache = new claAppGestionTache(this._oBag, this._oPlanning);
                    if (claAppGestionTache.Factory(this._oPlanning, _id_tache, out oTache, true))
                    {
                        this.f_AddHandlers(oTache);
                        oTache.Alertes.ForceEnregistrement = true;
                        if (!p_Commentaire.ASupprimer)
                        {
                            if (_alerter)
                            {
                                bool blnDejaPresent = false;
                                if (oTache.Alertes.Ajouter_Alerte(eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.MEMO_Notification_Alerte, _id_utilisateur, oTache.Date_Debut_Tache, oTache.Date_Fin_Tache, ref blnDejaPresent))
                                {
                                    oTache.Alertes.Dernier_Ajouter.Alerte_Acquittee = false;
                                    int intCodeRetourAlerte = -1;
                                    oTache.Alertes.Dernier_Ajouter.Valider(ref intCodeRetourAlerte);
                                    oTache.Alertes.Dernier_Ajouter.Enregistrer();
                                }
                            }
                            else
                            {
                                oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.MEMO_Notification_Alerte, _id_utilisateur);
                            }
                            // As in the file-based variant, any successful non-deletion save
                            // counts as a modification.
                            this._NbComms.Modify.OkCounter++;
                        }
                        else
                        {
                            oTache.Alertes.Supprimer_Alerte(eFamille_Alerte.Erreur_Lies_Process, eClasse_Alerte.Notification, eNumero_Alerte.MEMO_Notification_Alerte, _id_utilisateur);
                            this._NbComms.Delete.OkCounter++;
                        }

                        oModifTache = new claModifTache((int)oTache.Identifiant);
                        oModifTache.Action = eTypeActionModification.Modification;
                        oModifTache.ModifAlerte = true;
                        this._oPlanning.ColModifTache.Add(oModifTache);

                        int intCodeRetour = -1;
                        if (oTache.Valider(ref intCodeRetour))
                        {
                            oTache.Enregistrer();
                        }
                        this.f_RemoveHandlers(oTache);
                    }
                }
            }
            return true;
        }

        /// <summary>
        /// Archives the processed CSV files, then refreshes the backup copy of the planning. The
        /// two steps have separate try blocks, so a failure while archiving is logged as a warning
        /// and does not stop the backup step. The return value reflects only the backup step.
        /// </summary>
        private bool f_sauvegardeFichier()
        {
            System.IO.FileInfo fileInfo = null;
            string strFichierBackup = string.Empty;


            try
            {
                // Only files matching import_*.csv directly inside the import directory are
                // archived.
                string[] files = System.IO.Directory.GetFiles(_nomRepertoire + "\\", "import_*.csv");

                foreach (string strFichierImport in files)
                {
                    fileInfo = new System.IO.FileInfo(strFichierImport);
                    // A file is treated as failed when the run-wide error flag is set or when its
                    // short name or full path appears in the error list. A failed file is copied
                    // into the dated history folder with a .err suffix; any other file gets .ok.
                    if (this._blnErreurFichier || this._listFichiersErreur.Contains(fileInfo.Name) || this._listFichiersErreur.Contains(strFichierImport))
                    {
                        System.IO.File.Copy(strFichierImport, this._repertoire_histo_date + fileInfo.Name + ".err");
                    }
                    else
                    {
                        System.IO.File.Copy(strFichierImport, this._repertoire_histo_date + fileInfo.Name + ".ok");
                    }
                    // Originals are deleted only when no run-wide error occurred, so after such an
                    // error every file stays in place and is also archived as .err. File.Copy does
                    // not overwrite, so an existing archive with the same name raises an
                    // exception.
                    if (!this._blnErreurFichier)
                    {
                        System.IO.File.Delete(strFichierImport);
                    }
                }
            }
            catch (Exception ex)
            {
                // Any exception ends the loop, so files after the failing one are neither archived
                // nor deleted. The warning names the file being handled. If listing the directory
                // itself failed, fileInfo is still null and nothing is logged.
                if (fileInfo != null)
                {
                    string strMessage = this._oLocal.GetText(Asy.Id_Res, "_#0172", "La sauvegarde du fichier CSV %1 a échoué.", fileInfo.Name) + Environment.NewLine + ex.Message;
                    this.fm_Ecrire_Warning_Journal(strMessage, -1, "");
                }
            }
            try
            {
                // Builds the default backup path the same way as f_ProcessusTraitementSauvegarde.
                // It starts from the current base name in the system registry, appends the
                // planning's file path with a fixed text segment replaced by a dot, and places the
                // result in a fixed subfolder of the user's application-data folder with a
                // .backup.dpl2 suffix.
                strFichierBackup = this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Nom_Courant_Base).ToString();
                strFichierBackup += this._oPlanning.FileInfo.FilePath.Replace("directplanning", ".");
                strFichierBackup = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\Example Vendor\\DirectPlanning 4\\Backup\\" + strFichierBackup + ".backup.dpl2";
                // The previous backup is deleted first because File.Copy below does not overwrite.
                // The new copy is made only when _fichierSauvegarde exists, so a missing save file
                // leaves no backup and the method still returns true.
                if (System.IO.File.Exists(strFichierBackup))
                {
                    System.IO.File.Delete(strFichierBackup);
                }
                if (System.IO.File.Exists(this._fichierSauvegarde))
                {
                    System.IO.File.Copy(this._fichierSauvegarde, strFichierBackup);
                }
                return true;
            }
            catch (Exception ex2)
            {
                this.fm_Ecrire_Warning_Journal(this._oLocal.GetText(Asy.Id_Res, "_#0173", "L'enregistrement du fichier de sauvegarde %1 a échoué.", strFichierBackup) + Environment.NewLine + ex2.Message, -1, "");
                return false;
            }
        }

        /// <summary>
        /// Deletes the read lock file from the import directory if present. Returns true when the
        /// file is gone or was already absent, and false after logging a warning when deletion
        /// throws.
        /// </summary>
        private bool f_supprimeLock()
        {
            try
            {
                if (System.IO.File.Exists(this._nomRepertoire + "\\directplanning_read.lck"))
                {
                    System.IO.File.Delete(this._nomRepertoire + "\\directplanning_read.lck");
                }
                return true;
            }
            catch (Exception ex)
            {
                this.fm_Ecrire_Warning_Journal("Internal error during deleting lock file : " + ex.Message, -1, "");
                return false;
            }
        }

        /// <summary>
        /// Writes the end-of-import summary to the journal from the counters filled during the run,
        /// followed by a version line and a timing entry. Reference data, entities, tasks,
        /// comments, links and calendars are reported in that order. Each line appears only when
        /// its counter is above zero, and error lines pass true to fm_Ecrire_Info_Bilan_Journal.
        /// </summary>
        private void f_termineImport()
        {
            this._journal.AjouterInfo("== " + this._oLocal.GetText(Asy.Id_Res, "_#0174", "Bilan de l'import") + " =========================================================");
            string strLibelle;
            if (this._NbDonneeRef.Create.OkCounter > 0)
            {
                strLibelle = this._oLocal.GetText(Asy.Id_Res, "_#1499", "données de références créées avec succès");
                fm_Ecrire_Info_Bilan_Journal(this._NbDonneeRef.Create.OkCounter, strLibelle, false);
            }
            if (this._NbDonneeRef.Create.ErrorCounter > 0)
            {
                strLibelle = this._oLocal.GetText(Asy.Id_Res, "_#1500", "erreurs rencontrées lors d'une tentative de création de donnée de référence");
                fm_Ecrire_Info_Bilan_Journal(this._NbDonneeRef.Create.ErrorCounter, strLibelle, true);
            }
            if (this._NbDonneeRef.Modify.OkCounter > 0)
            {
                strLibelle = this._oLocal.GetText(Asy.Id_Res, "_#1501", "données de références modifiées avec succès", this._NbDonneeRef.Modify.OkCounter.ToString());
                fm_Ecrire_Info_Bilan_Journal(this._NbDonneeRef.Modify.OkCounter, strLibelle, false);
            }
            if (this._NbDonneeRef.Modify.ErrorCounter > 0)
            {
                strLibelle = this._oLocal.GetText(Asy.Id_Res, "_#1502", "erreurs rencontrées lors d'une tentative de modification de donnée de référence.", this._NbDonneeRef.Modify.ErrorCounter.ToString());
                fm_Ecrire_Info_Bilan_Journal(this._NbDonneeRef.Modify.ErrorCounter, strLibelle, true);
            }
            // _NbEntite holds one pair of counters per entity, and slot i is reported for
            // configured entity number i + 1; for example, slot 0 is loaded as entity 1.
            int intDernierIndex = this._NbEntite.Length - 1;
            for (int i = 0; i <= intDernierIndex; i++)
            {
                // An entity is reported when it had any success or any error. Its success line is
                // written even when that count is zero, while its error line requires a non-zero
                // error count.
                if (this._NbEntite[i].OkCounter > 0 | this._NbEntite[i].ErrorCounter > 0)
                {
                    claAppGestionConfigEntite oEntite = new claAppGestionConfigEntite(this._oBag, this._oPlanning);
                    oEntite.Lecture_Seule = true;
                    // The entity configuration is loaded read-only just to get its number and
                    // label. If loading fails, nothing is written for that entity; it is unloaded
                    // in either case.
                    if (oEntite.Charger(i + 1))
                    {
                        strLibelle = this._oLocal.GetText(Asy.Id_Res, "_#0175", "entités %1 ( %2 ) importées", oEntite.Numero.ToString(), oEntite.Enregistrement.LABEL_ENTITE);
                        fm_Ecrire_Info_Bilan_Journal(this._NbEntite[i].OkCounter, strLibelle, false);
                        if (this._NbEntite[i].ErrorCounter != 0)
                        {
                            strLibelle = this._oLocal.GetText(Asy.Id_Res, "_#0176", "erreurs rencontrées lors d'une tentative de modification   d'entité %1 ( %2 )", oEntite.Numero.ToString(), oEntite.Enregistrement.LABEL_ENTITE);
                            fm_Ecrire_Info_Bilan_Journal(this._NbEntite[i].ErrorCounter, strLibelle, true);
                        }
                    }
                    oEntite.Decharger();
                }
            }

            if (this._NbTask.Create.OkCounter > 0)
            {
                strLibelle = this._oLocal.GetText(Asy.Id_Res, "_#1059", "tâches créées");
                fm_Ecrire_Info_Bilan_Journal(this._NbTask.Create.OkCounter, strLibelle, false);
            }
            if (this._NbTask.Create.ErrorCounter > 0)
            {
                strLibelle = this._oLocal.GetText(Asy.Id_Res, "_#1060", "erreurs rencontrées lors d'une tentative de création de tâche", this._NbTask.Create.ErrorCounter.ToString());
                fm_Ecrire_Info_Bilan_Journal(this._NbTask.Create.ErrorCounter, strLibelle, true);
            }
            if (this._NbTask.Modify.OkCounter > 0)
            {
                strLibelle = this._oLocal.GetText(Asy.Id_Res, "_#1061", "tâches modifiées");
                fm_Ecrire_Info_Bilan_Journal(this._NbTask.Modify.OkCounter, strLibelle, false);
            }
            if (this._NbTask.Modify.ErrorCounter > 0)
            {
                strLibelle = this._oLocal.GetText(Asy.Id_Res, "_#1062", "erreurs rencontrées lors d'une tentative de modification de tâche");
                fm_Ecrire_Info_Bilan_Journal(this._NbTask.Modify.ErrorCounter, strLibelle, true);
            }
            if (this._NbTask.Delete.OkCounter > 0)
            {
                strLibelle = this._oLocal.GetText(Asy.Id_Res, "_#1063", "tâches supprimées");
                fm_Ecrire_Info_Bilan_Journal(this._NbTask.Delete.OkCounter, strLibelle, false);
            }
            if (this._NbTask.Delete.ErrorCounter > 0)
            {
                strLibelle = this._oLocal.GetText(Asy.Id_Res, "_#1064", "erreurs rencontrées lors d'une tentative de suppression de tâche");
                fm_Ecrire_Info_Bilan_Journal(this._NbTask.Delete.ErrorCounter, strLibelle, true);
            }
            if (this._NbComms.Create.OkCounter > 0)
            {
                strLibelle = this._oLocal.GetText(Asy.Id_Res, "_#1326", "commentaires créés");
                fm_Ecrire_Info_Bilan_Journal(this._NbComms.Create.OkCounter, strLibelle, false);
            }
            if (this._NbComms.Create.ErrorCounter > 0)
            {
                strLibelle = this._oLocal.GetText(Asy.Id_Res, "_#1327", "erreurs rencontrées lors d'une tentative de création de commentaire.");
                fm_Ecrire_Info_Bilan_Journal(this._NbComms.Create.ErrorCounter, strLibelle, true);
            }
            if (this._NbComms.Modify.OkCounter > 0)
            {
                strLibelle = this._oLocal.GetText(Asy.Id_Res, "_#1736", "commentaires modifiés");
                fm_Ecrire_Info_Bilan_Journal(this._NbComms.Modify.OkCounter, strLibelle, false);
            }
            if (this._NbComms.Modify.ErrorCounter > 0)
            {
                strLibelle = this._oLocal.GetText(Asy.Id_Res, "_#1328", "erreurs rencontrées lors d'une tentative de modification de commentaire.");
                fm_Ecrire_Info_Bilan_Journal(this._NbComms.Modify.ErrorCounter, strLibelle, true);
            }
            if (this._NbComms.Delete.OkCounter > 0)
            {
                strLibelle = this._oLocal.GetText(Asy.Id_Res, "_#1329", "commentaires supprimés.");
                fm_Ecrire_Info_Bilan_Journal(this._NbComms.Delete.OkCounter, strLibelle, false);
            }
            if (this._NbComms.Delete.ErrorCounter > 0)
            {
                strLibelle = this._oLocal.GetText(Asy.Id_Res, "_#1330", "erreurs rencontrées lors d'une tentative de suppression de commentaire");
                fm_Ecrire_Info_Bilan_Journal(this._NbComms.Delete.ErrorCounter, strLibelle, true);
            }

            if (this._NbLink.Create.OkCounter > 0)
            {
                strLibelle = this._oLocal.GetText(Asy.Id_Res, "_#1065", "liens créés");
                fm_Ecrire_Info_Bilan_Journal(this._NbLink.Create.OkCounter, strLibelle, false);
            }
            if (this._NbLink.Create.ErrorCounter > 0)
            {
                strLibelle = this._oLocal.GetText(Asy.Id_Res, "_#1066", "erreurs rencontrées lors d'une tentative de création de lien");
                fm_Ecrire_Info_Bilan_Journal(this._NbLink.Create.ErrorCounter, strLibelle, true);
            }
            if (this._NbLink.Modify.OkCounter > 0)
            {
                strLibelle = this._oLocal.GetText(Asy.Id_Res, "_#0177", "liens modifiés");
                fm_Ecrire_Info_Bilan_Journal(this._NbLink.Modify.OkCounter, strLibelle, false);
            }
            if (this._NbLink.Modify.ErrorCounter > 0)
            {
                strLibelle = this._oLocal.GetText(Asy.Id_Res, "_#1067", "erreurs rencontrées lors d'une tentative de modification de lien");
                fm_Ecrire_Info_Bilan_Journal(this._NbLink.Modify.ErrorCounter, strLibelle, true);
            }
            if (this._NbLink.Delete.OkCounter > 0)
            {
                strLibelle = this._oLocal.GetText(Asy.Id_Res, "_#0178", "liens supprimés");
                fm_Ecrire_Info_Bilan_Journal(this._NbLink.Delete.OkCounter, strLibelle, false);
            }
            if (this._NbLink.Delete.ErrorCounter > 0)
            {
                strLibelle = this._oLocal.GetText(Asy.Id_Res, "_#1068", "erreurs rencontrées lors d'une tentative de suppression de lien");
                fm_Ecrire_Info_Bilan_Journal(this._NbLink.Delete.ErrorCounter, strLibelle, true);
            }
            if (this._NbCalendrier.Modify.OkCounter > 0)
            {
                strLibelle = this._oLocal.GetText(Asy.Id_Res, "_#1786", "calendriers modifiés");
                fm_Ecrire_Info_Bilan_Journal(this._NbCalendrier.Modify.OkCounter, strLibelle, false);
            }
            if (this._NbCalendrier.Modify.ErrorCounter > 0)
            {
                strLibelle = this._oLocal.GetText(Asy.Id_Res, "_#1787", "erreurs rencontrées lors d'une tentative de modification de calendriers");
                fm_Ecrire_Info_Bilan_Journal(this._NbCalendrier.Modify.ErrorCounter, strLibelle, true);
            }

            this._journal.AjouterInfo("== " + this._oLocal.GetText(Asy.Id_Res, "_#1737", "Fin du journal") + "   =========================================================");
            // The version is built from the executing assembly's major and minor numbers, the
            // Revision string from the project resources parsed as an integer, and the assembly's
            // build number, in that argument order. int.Parse throws if that resource is not a
            // number.
            this._journal.AjouterInfo("Version de Direct Planning : " + new Version(Assembly.GetExecutingAssembly().GetName().Version.Major, Assembly.GetExecutingAssembly().GetName().Version.Minor, int.Parse(ObvaLio.My.Resources.Resources.Revision), Assembly.GetExecutingAssembly().GetName().Version.Build).ToString());
            // Closes the journal with a timing entry. A trace line follows only when trace mode is
            // on.
            this._journal.AjouterChrono("");
            if (claGlobalInfo.ModeTrace)
                this._oBag.Trace.AjouterInfo(this._oLocal.GetText(Asy.Id_Res, "_#0179", "Fin de l'import"));
        }

        /// <summary>
        /// Saves the whole planning to a backup file through claFichierDP. With no name given, it
        /// uses the same default path as f_sauvegardeFichier. Header fields come from the system
        /// registry and the planning's file info, and the creation date is written as
        /// day/month/year hours:minutes. On failure, the file object's error message is logged as a
        /// warning and false is returned. The file object is disposed in both paths.
        /// </summary>
        private bool f_ProcessusTraitementSauvegarde(string p_nomFichier = "")
        {
            string strFichierBackup = string.Empty;
            if (!String.IsNullOrEmpty(p_nomFichier))
            {
                strFichierBackup = p_nomFichier;
            }
            else
            {
                strFichierBackup = this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Nom_Courant_Base).ToString();
                strFichierBackup += this._oPlanning.FileInfo.FilePath.Replace("directplanning", ".");
                strFichierBackup = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\Example Vendor\\DirectPlanning 4\\Backup\\" + strFichierBackup + ".backup.dpl2";
            }
            claFichierDP oFichier = new claFichierDP(this._oPlanning, true);
            // The file type is set to the string "2".
            oFichier.Type_Fichier = 2.ToString();
            oFichier.Titre_Document = this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Nom_Courant_Base).ToString();
            oFichier.Base_Origine = this._oPlanning.FileInfo.DataBaseName;
            oFichier.Machine_Origine = this._oPlanning.FileInfo.HostName;
            oFichier.Version_Base = this._oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Version_Base).ToString();
            oFichier.Version_Logicielle = Application.ProductVersion;
            oFichier.Description = string.Empty;
            oFichier.Date_Creation_Fichier = DateTime.Now.ToString("dd/MM/yyyy HH:mm");
            if (!oFichier.Sauvegarde(strFichierBackup))
            {
                this.fm_Ecrire_Warning_Journal(oFichier.Message_Erreur, -1, "");
                oFichier.Dispose();
                return false;
            }
            oFichier.Dispose();
            // After a successful save, the method blocks the calling thread for two seconds before
            // returning true.
            System.Threading.Thread.Sleep(2000);
            return true;
        }

        /// <summary>
        /// Turns an imported colour field into a colour from the application palette. Text with
        /// exactly three comma-separated parts is read as red, green and blue, so "255,0,0" gives
        /// pure red. Any other text goes to ColorTranslator.FromHtml, which accepts forms such as
        /// "#FF0000" or a colour name. The result is then replaced by the nearest palette colour
        /// from GetCouleurApprochante. Any exception, such as a non-numeric part or a component
        /// above 255, returns yellow.
        /// </summary>
        private System.Drawing.Color fm_construit_couleur(string p_champ_couleur)
        {
            try
            {
                string[] strComposantes = p_champ_couleur.Split(',');
                System.Drawing.Color p_couleur;
                if (strComposantes.Length != 3)
                {
                    p_couleur = System.Drawing.ColorTranslator.FromHtml(p_champ_couleur);
                }
                else
                {
                    p_couleur = System.Drawing.Color.FromArgb(int.Parse(strComposantes[0]), int.Parse(strComposantes[1]), int.Parse(strComposantes[2]));
                }
                claPaletteDP oPaletteDP = new claPaletteDP();
                return oPaletteDP.GetCouleurApprochante(p_couleur).Couleur;
            }
            catch
            {
                return System.Drawing.Color.Yellow;
            }
        }
        
        /// <summary>
        /// Converts an imported date text to a DateTime. "NOW" in any case returns the planning's
        /// current date from the system registry, and blank text returns the application's null
        /// date; neither sets an error. Otherwise, the first day/month/year pattern found anywhere
        /// in the text is used, with "/" or "." as separators and an optional time. When nothing
        /// matches, p_strErreur is set and the null date is returned. p_date must not be null
        /// because ToUpper is called first.
        /// </summary>
        private DateTime fm_Convert_Date_Import(string p_date, [Optional][DefaultParameterValue("")] ref string p_strErreur)
        {
            p_strErreur = string.Empty;
            if (p_date.ToUpper() == "NOW")
            {
                return this._oPlanning.SysRegistre.GetDateNow(false);
            }
            if (string.IsNullOrWhiteSpace(p_date))
            {
                return claGlobalInfo.XGANTT_DATE_NULLE;
            }
            // Day, month and year are required by the pattern. The optional time part needs a
            // space followed by hours, with optional minutes and seconds; seconds are matched but
            // never used.
            System.Text.RegularExpressions.Regex regex = new System.Text.RegularExpressions.Regex("(?<jours>[0-9]{1,2})(?:\\/|\\.)(?<mois>[0-9]{1,2})(?:\\/|\\.)(?<annees>[0-9]{2,4})(?: (?<heures>[0-9]{1,2})(?:\\:(?<minutes>[0-9]{1,2}))?(?:\\:(?<secondes>[0-9]{0,2}){0,1})?)?");
            System.Text.RegularExpressions.Match match = regex.Match(p_date);
            int day;
            int month;
            int year;
            int hour;
            int minute;
            if (match.Length > 0)
            {
                if (!string.IsNullOrWhiteSpace(match.Groups["jours"].Value))
                {
                    day = int.Parse(match.Groups["jours"].Value);
                }
                else
                {
                    day = 0;
                }
                if (!string.IsNullOrWhiteSpace(match.Groups["mois"].Value))
                {
                    month = int.Parse(match.Groups["mois"].Value);
                }
                else
                {
                    month = 0;
                }
                if (!string.IsNullOrWhiteSpace(match.Groups["annees"].Value))
                {
                    year = int.Parse(match.Groups["annees"].Value);
                    // Years below 100 are taken as two-digit years, so a year of 24 becomes
                    // 2024.
                    if (year < 100)
                    {
                        year += 2000;
                    }
                }
                else
                {
                    year = 0;
                }
                if (!string.IsNullOrWhiteSpace(match.Groups["heures"].Value))
                {
                    hour = int.Parse(match.Groups["heures"].Value);
                }
                else
                {
                    hour = 0;
                }
                if (!string.IsNullOrWhiteSpace(match.Groups["minutes"].Value))
                {
                    minute = int.Parse(match.Groups["minutes"].Value);
                }
                else
                {
                    minute = 0;
                }
            }
            else
            {
                p_strErreur = this._oBag.Local.GetText(Asy.Id_Res, "_#1165", "La conversion de '%1' en date n'est pas possible", p_date);
                return claGlobalInfo.XGANTT_DATE_NULLE;
            }
            // Values are not range-checked here, so a field out of range (such as month 13) makes
            // the DateTime constructor throw rather than set p_strErreur. For example, "5.3.24
            // 14:30" gives day 5, month 3, year 2024, hour 14 and minute 30, with seconds always
            // 0.
            return new DateTime(year, month, day, hour, minute, 0);
        }
        /// <summary>
        /// Parses an imported date into a DateTimeSpecial whose separate flags say whether the date
        /// and the time part are usable. "NOW" returns today with the current local time of day,
        /// both flagged valid. Blank text returns the null date, flagged as a valid date with no
        /// time. Unlike fm_Convert_Date_Import, out-of-range values and parse failures are caught
        /// and produce the null date with both flags false instead of throwing.
        /// </summary>
        private claImportExportFichier.DateTimeSpecial fm_Convert_Date_Special_Import(string p_date)
        {
            claImportExportFichier.DateTimeSpecial result = new claImportExportFichier.DateTimeSpecial();
            if (p_date.ToUpper() == "NOW")
            {
                result.Date_Valide = true;
                result.Time_Valide = true;
                // Uses the local machine clock, whereas fm_Convert_Date_Import reads the current
                // date through the system registry.
                result.Date = DateTime.Today;
                result.Time = DateTime.Now.TimeOfDay;
                return result;
            }

            if (string.IsNullOrWhiteSpace(p_date))
            {
                result.Date_Valide = true;
                result.Time_Valide = false;
                result.Date = claGlobalInfo.XGANTT_DATE_NULLE;
                result.Time = TimeSpan.Zero;
                return result;
            }
            System.Text.RegularExpressions.Regex regex = new System.Text.RegularExpressions.Regex("(?<jours>[0-9]{1,2})(?:\\/|\\.)(?<mois>[0-9]{1,2})(?:\\/|\\.)(?<annees>[0-9]{2,4})(?: (?<heures>[0-9]{1,2})(?:\\:(?<minutes>[0-9]{1,2}))?(?:\\:(?<secondes>[0-9]{0,2}){0,1})?)?");
            System.Text.RegularExpressions.Match match = regex.Match(p_date);
            bool blnDateIncomplete = false;
            bool blnHeurePresente = false;
            int day;
            int month;
            int year;
            int hour;
            int minute;
            try
            {
                if (match.Length > 0)
                {
                    if (!string.IsNullOrWhiteSpace(match.Groups["jours"].Value))
                    {
                        day = int.Parse(match.Groups["jours"].Value);
                    }
                    else
                    {
                        day = 0;
                        blnDateIncomplete = true;
                    }
                    if (!string.IsNullOrWhiteSpace(match.Groups["mois"].Value))
                    {
                        month = int.Parse(match.Groups["mois"].Value);
                    }
                    else
                    {
                        month = 0;
                        blnDateIncomplete = true;
                    }
                    if (!string.IsNullOrWhiteSpace(match.Groups["annees"].Value))
                    {
                        year = int.Parse(match.Groups["annees"].Value);
                        if (year < 100)
                        {
                            year += 2000;
                        }
                    }
                    else
                    {
                        year = 0;
                        blnDateIncomplete = true;
                    }
                    if (!string.IsNullOrWhiteSpace(match.Groups["heures"].Value))
                    {
                        hour = int.Parse(match.Groups["heures"].Value);
                        blnHeurePresente = true;
                    }
                    else
                    {
                        hour = 0;
                    }
                    if (!string.IsNullOrWhiteSpace(match.Groups["minutes"].Value))
                    {
                        minute = int.Parse(match.Groups["minutes"].Value);
                        blnHeurePresente = true;
                    }
                    else
                    {
                        minute = 0;
                    }
                    // Date_Valide starts true and is cleared when the range check fails or the
                    // DateTime constructor throws.
                    result.Date_Valide = true;
                    result.Time_Valide = false;
                    // Rejects years outside 1900 to 9999, months outside 1 to 12 and days outside
                    // 1 to 31 before building the date. A day that passes this check but does not
                    // exist in its month, such as day 31 of month 4, makes the constructor throw,
                    // and that exception is caught below.
                    if (!blnDateIncomplete && year >= 1900 && year <= 9999 && month >= 1 && month <= 12 && day >= 1 && day <= 31)
                    {
                        try
                        {
                            result.Date = new DateTime(year, month, day);
                        }
                        catch
                        {
                            result.Date_Valide = false;
                            result.Date = claGlobalInfo.XGANTT_DATE_NULLE;
                        }
                        try
                        {
                            // Time_Valide is set only when an hour or minute group matched. A date
                            // without a time keeps a zero time flagged invalid, so callers can
                            // tell midnight from no time at all. Seconds are always dropped.
                            if (blnHeurePresente)
                            {
                                result.Time_Valide = true;
                                result.Time = new TimeSpan(hour, minute, 0);
                            }
                            else
                            {
                                result.Time = TimeSpan.Zero;
                                result.Time_Valide = false;
                            }
                        }
                        catch
                        {
                            result.Time = TimeSpan.Zero;
                            result.Time_Valide = false;
                        }
                    }
                    else
                    {
                        result.Date_Valide = false;
                        result.Date = claGlobalInfo.XGANTT_DATE_NULLE;
                        result.Time = TimeSpan.Zero;
                        result.Time_Valide = false;
                    }
                }
                else
                {
                    result.Date_Valide = false;
                    result.Date = claGlobalInfo.XGANTT_DATE_NULLE;
                    result.Time = TimeSpan.Zero;
                    result.Time_Valide = false;
                }
            }
            catch
            {
                result.Date_Valide = false;
                result.Date = claGlobalInfo.XGANTT_DATE_NULLE;
                result.Time = TimeSpan.Zero;
                result.Time_Valide = false;
            }
            return result;
        }
        /// <summary>
        /// Converts an imported flag to a boolean. Blank text gives false with no error. After
        /// upper-casing, the first character is checked first: O, Y or 1 give true, and N or 0 give
        /// false, so "Oui", "yes" and "Non" are accepted. Otherwise, only the whole words TRUE,
        /// VRAI, FALSE and FAUX are recognised. Anything else returns false and appends a localized
        /// error naming the upper-cased text to p_strErreur.
        /// </summary>
        private bool fm_Convert_Boolean_Import(string p_bool, [Optional][DefaultParameterValue("")] ref string p_strErreur)
        {
            p_strErreur = string.Empty;
            // Only this emptiness test trims the text, so " Y" with a leading space is checked
            // from its space character and ends as an error.
            if (p_bool.Trim().Length == 0)
            {
                return false;
            }
            p_bool = p_bool.ToUpper();
            char c = p_bool[0];
            if (c == char.Parse("O") || c == char.Parse("Y") || c == char.Parse("1"))
            {
                return true;
            }
            if (c == char.Parse("N") || c == char.Parse("0"))
            {
                return false;
            }
            if (p_bool == "TRUE")
            {
                return true;
            }
            if (p_bool == "FALSE")
            {
                return false;
            }
            if (p_bool == "VRAI")
            {
                return true;
            }
            if (p_bool == "FAUX")
            {
                return false;
            }
            // p_strErreur was reset on entry, so it holds only this message, preceded by a space.
            p_strErreur += " " + this._oBag.Local.GetText(Asy.Id_Res, "_#1166", "La conversion de '%1' en booléen n'est pas possible", p_bool);
            return false;
        }
    }
}
