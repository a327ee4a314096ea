/*
 * Builds a support zip from the environments in the storage folder, and extracts such a zip back
 * into a folder. The constructor fixes one output folder per instance. Exporte saves the
 * environments first, then adds each environment's configuration file under a folder named after
 * that environment. If asked, it also adds each environment's history files and the application
 * log files, using f_Ajoute_Dossier. The progress indicator runs from start to stop around the
 * export. Any exception in Exporte or Restaure is written to the application journal and gives
 * false.
 */
using System;
using System.IO;
using System.IO.Compression;

namespace AppConnect.Support
{
    /// <summary>
    /// Export des environnements du répertoire de stockage pour le support technique (un fichier
    /// zip écrit dans Dossier_Sauvegarde), et restauration d'un tel export.
    /// </summary>
    public class claSupport
    {
        private claAppConnect _oApplication;
        private string _strDossierSauvegarde;

        /// <summary>
        /// Dossier où l'export a été écrit.
        /// </summary>
        public string Dossier_Sauvegarde
        {
            get { return _strDossierSauvegarde; }
        }

        public claSupport(claAppConnect p_oApplication)
        {
            _oApplication = p_oApplication;
            // The folder name uses local time to the second ("Support_" plus an eight-digit day,
            // an underscore and a six-digit time), so two instances created in the same second
            // share it.
            _strDossierSauvegarde = Path.Combine(Path.GetTempPath(), "Support_" + DateTime.Now.ToString("yyyyMMdd_HHmmss"));
        }

        /// <summary>
        /// Sauvegarde les environnements puis écrit dans Dossier_Sauvegarde un zip de leurs fichiers de
        /// configuration, avec leurs historiques et les journaux de l'application si demandé.
        /// </summary>
        public bool Exporte(bool p_blnHistoriques, bool p_blnJournaux)
        {
            string strRacine = _oApplication.Repertoire_Stockage;

            // A blank or missing storage folder returns false before the progress indicator
            // starts, so there is nothing to stop.
            if (string.IsNullOrWhiteSpace(strRacine) || !Directory.Exists(strRacine))
                return false;

            _oApplication.Bag.Progression.Start();
            try
            {
                // The environments are saved before any file is read, so the zip holds their
                // current state.
                _oApplication.Sauvegarde_Environnements();

                Directory.CreateDirectory(_strDossierSauvegarde);
                string strFichierZip = Path.Combine(_strDossierSauvegarde, "support_" + Path.GetFileName(_strDossierSauvegarde) + ".zip");

                // Create mode makes a new file and throws if the zip already exists; the catch
                // below then logs it and returns false.
                using (ZipArchive oZip = ZipFile.Open(strFichierZip, ZipArchiveMode.Create))
                {
                    foreach (short shtNumero in _oApplication.Environnements.Items.Keys)
                    {
                        string strDossierEnv = _oApplication.getNomDossier_Environnement(shtNumero);
                        string strFichier = Path.Combine(_oApplication.getRepertoire_Environnement(shtNumero), _oApplication.getNomFichier_Environnement(shtNumero));

                        _oApplication.Bag.Progression.ModifierProgression1(0, strDossierEnv);
                        // An environment with no configuration file on disk adds no entry, but its
                        // history can still be added.
                        if (File.Exists(strFichier))
                            oZip.CreateEntryFromFile(strFichier, strDossierEnv + "/" + Path.GetFileName(strFichier));

                        if (p_blnHistoriques)
                            f_Ajoute_Dossier(oZip, _oApplication.getRepertoire_Historique(shtNumero), strDossierEnv + "/Historique");
                    }

                    if (p_blnJournaux)
                        f_Ajoute_Dossier(oZip, _oApplication.getRepertoire_Logs(), "Logs");
                }
            }
            catch (Exception exc)
            {
                _oApplication.AjouterJournalApplication(exc.Message, false);
                // Returning from the catch still runs the finally, so progress is stopped on
                // failure too.
                return false;
            }
            finally
            {
                _oApplication.Bag.Progression.Stop();
            }

            return true;
        }

        /// <summary>
        /// Extrait un export dans un dossier.
        /// </summary>
        public bool Restaure(string p_strFichier, string p_strDossier)
        {
            try
            {
                using (ZipArchive oZip = ZipFile.OpenRead(p_strFichier))
                {
                    foreach (ZipArchiveEntry oEntree in oZip.Entries)
                    {
                        string strCible = Path.GetFullPath(Path.Combine(p_strDossier, oEntree.FullName));
                        // Entries that would land outside the target folder, and entries with an
                        // empty Name (folder entries), are skipped.
                        if (!strCible.StartsWith(Path.GetFullPath(p_strDossier)) || string.IsNullOrEmpty(oEntree.Name))
                            continue;
                        Directory.CreateDirectory(Path.GetDirectoryName(strCible));
                        // Existing files at the target are overwritten.
                        oEntree.ExtractToFile(strCible, true);
                    }
                }
            }
            catch (Exception exc)
            {
                _oApplication.AjouterJournalApplication(exc.Message, false);
                return false;
            }

            return true;
        }

        private void f_Ajoute_Dossier(ZipArchive p_oZip, string p_strDossier, string p_strNomDansZip)
        {
            // A missing folder adds nothing and raises no error.
            if (!Directory.Exists(p_strDossier))
                return;

            // Only files directly in the folder are added; subfolders are not walked.
            foreach (string strFichier in Directory.GetFiles(p_strDossier))
            {
                // Le journal ouvert par l'application est lu en partage.
                using (FileStream oFlux = new FileStream(strFichier, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                using (Stream oEntree = p_oZip.CreateEntry(p_strNomDansZip + "/" + Path.GetFileName(strFichier)).Open())
                {
                    oFlux.CopyTo(oEntree);
                }
            }
        }
    }
}
