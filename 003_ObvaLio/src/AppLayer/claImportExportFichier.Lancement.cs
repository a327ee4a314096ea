/*
 * Imports planning data from "import_*.csv" files found in a folder whose path is read from the
 * system registry. lanceImport checks that folder, opens a log journal in the temp folder, creates
 * a dated history folder and loads one conversion object per file-format version. It stops if an
 * external_write.lck file is present; otherwise it hands the work to f_traiteFichiers and
 * f_sauvegardeFichier, then removes the read lock. f_fin_Import and f_Fermer_Journal close the run
 * by moving the journal next to the import files and copying it into the history folder. The error
 * flags, journal and paths are instance fields shared by every step, so an instance runs one
 * import at a time.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Security.AccessControl;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using Ionic.Zlib;
using CalreVo.Kernel;

namespace ObvaLio.AppLayer
{
    #region "Importation et exportation de fichier"
    /// <summary>
    /// Classe de gestion complète d'import et d'export de fichier
    /// </summary>
    public partial class claImportExportFichier : claAppRoot
    {
        /// <summary>
        /// One counter per slot, kept as a public array of fixed length; indexing past the tenth
        /// slot throws IndexOutOfRangeException.
        /// </summary>
        public OkErrorCounter[] _NbEntite = new OkErrorCounter[10];

        /// <summary>
        /// Same kind of counter array as _NbEntite, with twenty-one slots.
        /// </summary>
        public OkErrorCounter[] _NbTechnique = new OkErrorCounter[21];
        /// <summary>
        /// Task numbers read by Maj_Liste_Mise_En_Evidence to rebuild _ListeTaches_DernierImport.
        /// </summary>
        private List<int> _ListeTaches_Import = new List<int>();
        /// <summary>
        /// Maps a task identifier to its start date after the last import;
        /// Maj_Liste_Mise_En_Evidence replaces this instance, so a reference taken earlier through
        /// the property keeps the old content.
        /// </summary>
        private Dictionary<long, DateTime> _ListeTaches_DernierImport = new Dictionary<long, DateTime>();
        /// <summary>
        /// Constructeur
        /// </summary>
        public claImportExportFichier(claBag p_oBag, ClaAppPlanning p_oPlanning) : base(p_oBag)
        {
            // The planning gives access to the registry and to the ErreurDossierImport flag that
            // the launch checks raise.
            _oPlanning = p_oPlanning;
            // Set once per instance, so every later history folder name and temp journal name
            // derived from it uses this same timestamp.
            _dateheure_import = DateTime.Now;
            // Both lock names start with a backslash because they are appended directly to
            // _nomRepertoire, which carries no trailing separator.
            _Fichier_Lock_interne = "\\directplanning_read.lck";
            _Fichier_Lock_externe = "\\external_write.lck";
            // The calendar controller gathers the calendars, weeks and dates changed by the
            // import, which the Get... properties below expose.
            _oCtrlCalendriers = new claControleurCalendriers(_oBag, _oPlanning);
            _blnCalendriersInitialises = false;
            // The column type tables must be filled before any file is parsed, so this runs in the
            // constructor.
            Initialisation_Tableaux_Type();
        }

        /// <summary>
        /// Liste des calendriers modifiés durant l'import
        /// </summary>
        public List<string> GetListeCalendriersModifies
        {
            get
            {
                // The list comes straight from the calendar controller, so it reflects whatever
                // that controller holds when read.
                return _oCtrlCalendriers.ListeCalendrierModifies;
            }
        }

        /// <summary>
        /// Liste des semaines modifiees pendant la procédure d'import
        /// </summary>
        public List<string> GetListeSemainesModifiees
        {
            get
            {
                // Returned without copying, so a caller sees later changes made by the controller.
                return _oCtrlCalendriers.ListeSemainesModifiees;
            }
        }

        /// <summary>
        /// For each calendar key, the dates changed during the import, as recorded by the calendar
        /// controller.
        /// </summary>
        public Dictionary<string, List<DateTime>> GetListeDatesCalendriersModifiees
        {
            get
            {
                return _oCtrlCalendriers.ListeDatesCalendrierModifies;
            }
        }

        /// <summary>
        /// Si des calendriers ont été modifié durant l'import
        /// </summary>
        public bool Modification_Calendrier
        {
            get
            {
                // Read-only view of _blnModificationCalendrier, which the import processing sets.
                return _blnModificationCalendrier;
            }
        }

        /// <summary>
        /// Collection de tache a créer et terminer
        /// </summary>
        public List<sTacheCreerTerminer> ListeTaches_Creer_Terminer
        {
            get
            {
                // The list instance is created with the object and returned as is, so callers
                // share it with the import code.
                return _lstTacheCreerTerminer;
            }
        }

        public Dictionary<long, DateTime> ListeTaches_DernierImport
        {
            // Returns the current dictionary; after Maj_Liste_Mise_En_Evidence runs this is a new
            // instance.
            get { return _ListeTaches_DernierImport; }
        }

        /// <summary>
        /// Si au moins une erreur a ete détectée durant le processus d'import
        /// </summary>
        public bool ErreurRencontre
        {
            get
            {
                // Reset to false at the start of each lanceImport and set by any failing step,
                // including folder, lock and save errors.
                return _erreurRencontre;
            }
        }

        /// <summary>
        /// Si au moins un avertissement a ete détecté durant le processus d'import
        /// </summary>
        public bool WarningRencontre
        {
            get
            {
                // Read-only view of _warningRencontre, which the journal-writing code sets.
                return _warningRencontre;
            }
        }

        /// <summary>
        /// True only once lanceImport has found at least one "import_*.csv" file in the import
        /// folder.
        /// </summary>
        public bool FichierTrouver
        {
            get
            {
                // Reset to false at the start of every lanceImport, so it reflects only the last
                // run.
                return _fichierImportTrouve;
            }
        }

        /// <summary>
        /// Raised by f_Afficher_Journal, and only when journal.log exists in the import folder.
        /// </summary>
        public event Afficher_JournalEventHandler Afficher_Journal;

        /// <summary>
        /// Affiche le panel progression et le bilan d'import
        /// </summary>
        public void AfficheBilan()
        {
            // Does nothing when no journal was ever opened, for example when the folder held no
            // import file.
            if (_journal != null)
            {
                // The summary is displayed first, then the journal is released.
                f_afficherBilan();
                _journal.Dispose();
            }
        }

        /// <summary>
        /// Méthode principale permettant de démarrer le processus d'import
        /// </summary>
        /// <param name="p_Alerte_Rep_Vide">Affiche un message si aucun fichier n'est à importer</param>
        /// <returns>Vrai si la sauvegarde automatique peut suivre l'import</returns>
        public bool lanceImport(bool p_Alerte_Rep_Vide = true)
        {
            // Both flags are cleared so a previous run's outcome does not leak into this one.
            _erreurRencontre = false;
            _fichierImportTrouve = false;
            // The folder path comes from the registry on every call, so a change in configuration
            // applies to the next import.
            _nomRepertoire = (string)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Dossier_Import);

            // A missing folder is a hard stop: the planning is flagged and the method returns
            // before any journal or lock is touched.
            if (!Directory.Exists(_nomRepertoire))
            {
                _oPlanning.ErreurDossierImport = true;
                _erreurRencontre = true;
                // %1 in the message template is replaced by the folder path.
                f_Afficher_Msg_Erreur_Lancement_Import(_oLocal.GetText(Asy.Id_Res, "_#0180", "Le dossier %1 n'existe pas", new string[] { _nomRepertoire }), MessageBoxIcon.Asterisk);
                return false;
            }

            if (claGlobalInfo.ModeTrace)
            {
                _oBag.Trace.AjouterInfo(_oLocal.GetText(Asy.Id_Res, "_#0118", "Début de l'import", new string[] { }));
            }

            // Aucun fichier à importer
            if (!f_trouveFichierImport())
            {
                // When called with false, an empty folder returns silently with no message box and
                // no error flag.
                if (p_Alerte_Rep_Vide)
                {
                    if (claGlobalInfo.ModeTrace)
                    {
                        _oBag.Trace.AjouterInfo(_oLocal.GetText(Asy.Id_Res, "_#0119", "Aucun nouvel élément à importer.", new string[] { }));
                    }
                    // The box is owned by the first open form, so at least one form must be open
                    // when this runs.
                    MessageBox.Show(Application.OpenForms[0], _oLocal.GetText(Asy.Id_Res, "_#0119", "Aucun nouvel élément à importer.", new string[] { }), "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
                _fichierImportTrouve = false;
                return false;
            }

            _fichierImportTrouve = true;

            // Opening the journal checks write access to the folder; on failure it has already
            // shown the message and raised the error flags.
            if (!f_Ouvrir_Journal())
            {
                return false;
            }

            // History is kept in a "histo" subfolder of the import folder.
            string strRepertoireHisto = _nomRepertoire + "\\histo";
            string strMsgErreur;

            // Création du répertoire d'historique
            if (!Directory.Exists(strRepertoireHisto))
            {
                // The folder is created only once; later imports reuse it.
                try
                {
                    Directory.CreateDirectory(strRepertoireHisto);
                }
                catch (Exception ex)
                {
                    _oPlanning.ErreurDossierImport = true;
                    _erreurRencontre = true;
                    strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#1476", "Echec de la création du dossier %1", new string[] { strRepertoireHisto }) + " : " + ex.Message;
                    f_Afficher_Msg_Erreur_Lancement_Import(strMsgErreur, MessageBoxIcon.Asterisk);
                    // Writing to the journal can itself fail; that failure is ignored so the
                    // journal still gets closed.
                    try
                    {
                        fm_Ecrire_Warning_Journal(strMsgErreur, -1);
                    }
                    catch
                    {
                    }
                    f_Fermer_Journal();
                    return false;
                }
            }

            // Répertoire d'historique daté, suffixé d'un numéro s'il existe déjà
            _dateFichier = _dateheure_import.ToString("yyyy.MM.dd-HH.mm");
            _repertoire_histo_date = strRepertoireHisto + "\\" + _dateFichier;
            int iNumero = 1;
            // On a collision the loop appends " (2)", then " (3)" and so on: with "histo\<stamp>"
            // and "histo\<stamp> (2)" present, the folder used is "histo\<stamp> (3)".
            while (Directory.Exists(_repertoire_histo_date))
            {
                iNumero++;
                _dateFichier = _dateheure_import.ToString("yyyy.MM.dd-HH.mm") + " (" + iNumero.ToString() + ")";
                _repertoire_histo_date = strRepertoireHisto + "\\" + _dateFichier;
            }
            // The trailing backslash lets later code append file names directly to
            // _repertoire_histo_date.
            _repertoire_histo_date += "\\";

            try
            {
                // Creating the folder here reserves the name, so the next import in the same
                // minute gets the next suffix.
                Directory.CreateDirectory(_repertoire_histo_date);
            }
            catch (Exception ex)
            {
                _oPlanning.ErreurDossierImport = true;
                _erreurRencontre = true;
                strMsgErreur = _oLocal.GetText(Asy.Id_Res, "_#1476", "Echec de la création du dossier %1", new string[] { _repertoire_histo_date }) + " : " + ex.Message;
                f_Afficher_Msg_Erreur_Lancement_Import(strMsgErreur, MessageBoxIcon.Asterisk);
                try
                {
                    fm_Ecrire_Warning_Journal(strMsgErreur, -1);
                }
                catch
                {
                }
                f_Fermer_Journal();
                return false;
            }

            // Must run after f_Ouvrir_Journal, because each conversion object receives the journal
            // in its constructor.
            f_Initialise_Classe_Import();

            // Fresh collections for this run: elements read per file, the files in error, and no
            // save file yet.
            _listElements = new Dictionary<strGestFichier, string[]>();
            _listFichiersErreur = new List<string>();
            _fichierSauvegarde = string.Empty;

            if (!string.IsNullOrEmpty(_nomRepertoire))
            {
                // Un lock externe empêche l'import
                if (File.Exists(_nomRepertoire + _Fichier_Lock_externe))
                {
                    fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#0120", "L'import n'a pas pu être réalisé car le lock 'external_write.lck' a été rencontré.", new string[] { }), -1, "", false);
                    _erreurRencontre = true;
                    _externalLock = true;
                    // Cleanup runs before the journal is closed, so anything f_termineImport
                    // writes still reaches it.
                    f_fin_Import();
                    f_Fermer_Journal();
                    _journal.Dispose();
                    return false;
                }

                try
                {
                    _externalLock = false;
                    // f_traiteFichiers does the actual reading and applying of the files; a false
                    // result only flags an error and stops the progress panel.
                    if (!f_traiteFichiers())
                    {
                        if (_oBag.Progression.Visible)
                        {
                            _oBag.Progression.Stop();
                        }
                        _erreurRencontre = true;
                    }
                }
                catch (Exception ex)
                {
                    // An unexpected exception is logged with its message and stack trace, then
                    // reported as a file error so that no file is saved or moved.
                    string strJournal = _oLocal.GetText(Asy.Id_Res, "_#1179", "L'import s'est terminé en erreur", new string[] { }) + " : " + System.Environment.NewLine;
                    strJournal += ex.Message + System.Environment.NewLine;
                    strJournal += ex.StackTrace + System.Environment.NewLine;
                    fm_Ecrire_Error_Journal(strJournal, -1, "", false);

                    if (_oBag.Progression.Visible)
                    {
                        _oBag.Progression.Stop();
                    }

                    string strMsg = _oLocal.GetText(Asy.Id_Res, "_#1180", "Une erreur grave à eu lieu lors de la procédure d'import.%/Le traitement n'est pas terminé.%/Veuillez consulter le journal de log et contacter votre administrateur.%/(%1)", new string[] { ex.Message });
                    f_Afficher_Msg_Erreur_Lancement_Import(strMsg, MessageBoxIcon.Hand);
                    // Setting _blnErreurFichier sends the flow to the error message branch below
                    // instead of f_sauvegardeFichier.
                    _blnErreurFichier = true;
                    _erreurRencontre = true;
                }
            }

            // Files are saved only when no file-level error was raised.
            if (!_blnErreurFichier)
            {
                if (!f_sauvegardeFichier())
                {
                    _erreurRencontre = true;
                }
            }
            else
            {
                string strMsgFichier;
                // The error number selects the message: 1 for a file held by another process, 2
                // for a format error, anything else for the generic message.
                switch (_intNumeroErreurFichier)
                {
                    case 1:
                        strMsgFichier = _oLocal.GetText(Asy.Id_Res, "_#1796", "Un fichier est déjà ouvert par un autre processus.%/Le traitement de l'import ne peut se poursuivre.%/Veuillez libérer l'accès aux fichiers de l'import avant de relancer le traitement.%/%/AUCUN fichier n'a été déplacé du répertoire d'import.", new string[] { });
                        break;
                    case 2:
                        strMsgFichier = _oLocal.GetText(Asy.Id_Res, "_#1797", "Un fichier contient une erreur de format.%/Le traitement de l'import ne peut se poursuivre.%/Veuillez corriger l'erreur du fichier d'import avant de relancer le traitement.%/Veuillez consulter le journal de log pour plus de détails.%/%/AUCUN fichier n'a été déplacé du répertoire d'import.", new string[] { });
                        break;
                    default:
                        strMsgFichier = _oLocal.GetText(Asy.Id_Res, "_#1181", "Un ou plusieurs fichiers contiennent des erreurs graves.%/AUCUN fichier n'a été déplacé du répertoire d'import.%/Veuillez consulter le journal de log et contacter votre administrateur.", new string[] { });
                        break;
                }
                f_Afficher_Msg_Erreur_Lancement_Import(strMsgFichier, MessageBoxIcon.Hand);
            }

            // The read lock must be removed even after errors; if removal fails the run is
            // reported as failed and f_fin_Import is skipped.
            if (!f_supprimeLock())
            {
                _erreurRencontre = true;
                f_Fermer_Journal();
                return false;
            }

            f_fin_Import();
            f_Fermer_Journal();

            // The registry can disable the automatic save that usually follows an import.
            bool blnAutosaveDesactivee = (bool)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Desactiver_Autosave_Apres_Import);
            // True only when autosave is enabled and no error occurred; every early return above
            // also yields false.
            return !blnAutosaveDesactivee && !_erreurRencontre;
        }

        /// <summary>
        /// Each table maps a column index in a record of that kind to the type expected for it;
        /// columns not listed are not checked against a type.
        /// </summary>
        private Dictionary<int, TypeCode> lstTypeZoneTACHE = new Dictionary<int, TypeCode>();
        private Dictionary<int, TypeCode> lstTypeZoneENTITE = new Dictionary<int, TypeCode>();
        private Dictionary<int, TypeCode> lstTypeZoneDREF = new Dictionary<int, TypeCode>();
        private Dictionary<int, TypeCode> lstTypeZoneIP = new Dictionary<int, TypeCode>();
        private Dictionary<int, TypeCode> lstTypeZoneTECH = new Dictionary<int, TypeCode>();

        /// <summary>
        /// Availability controllers keyed by an integer.
        /// </summary>
        private Dictionary<int, claControleurDisponibilitesRS> _dicClaCtrlDispoRS = new Dictionary<int, claControleurDisponibilitesRS>();
        /// <summary>
        /// Starts empty.
        /// </summary>
        private string _strdernierFichierTache = string.Empty;
        private List<sTacheCreerTerminer> _lstTacheCreerTerminer = new List<sTacheCreerTerminer>();

        /// <summary>
        /// Every table is cleared and refilled, so calling this again does not add duplicate
        /// entries.
        /// </summary>
        private void Initialisation_Tableaux_Type()
        {
            Initialisation_Tableau_Type_Tache();
            Initialisation_Tableau_Type_DREF();
            Initialisation_Tableau_Type_Entite();
            Initialisation_Tableau_Type_IP();
            Initialisation_Tableau_Type_TECH();
        }

        private void Initialisation_Tableau_Type_Tache()
        {
            lstTypeZoneTACHE.Clear();
            // Columns 3 to 24 have fixed indexes; the named constants below give the later
            // columns.
            lstTypeZoneTACHE.Add(3, TypeCode.Double);
            lstTypeZoneTACHE.Add(7, TypeCode.DateTime);
            lstTypeZoneTACHE.Add(8, TypeCode.DateTime);
            lstTypeZoneTACHE.Add(9, TypeCode.Int32);
            lstTypeZoneTACHE.Add(10, TypeCode.Decimal);
            lstTypeZoneTACHE.Add(11, TypeCode.Decimal);
            lstTypeZoneTACHE.Add(12, TypeCode.Decimal);
            lstTypeZoneTACHE.Add(13, TypeCode.String);
            lstTypeZoneTACHE.Add(14, TypeCode.String);
            lstTypeZoneTACHE.Add(15, TypeCode.Int16);
            lstTypeZoneTACHE.Add(16, TypeCode.Int16);
            lstTypeZoneTACHE.Add(17, TypeCode.Int16);
            lstTypeZoneTACHE.Add(18, TypeCode.Int16);
            lstTypeZoneTACHE.Add(19, TypeCode.Int16);
            lstTypeZoneTACHE.Add(20, TypeCode.Boolean);
            lstTypeZoneTACHE.Add(21, TypeCode.Int16);
            lstTypeZoneTACHE.Add(22, TypeCode.Int16);
            lstTypeZoneTACHE.Add(23, TypeCode.Int16);
            lstTypeZoneTACHE.Add(24, TypeCode.DateTime);
            // Dictionary.Add throws on a duplicate key, so each named constant must differ from 3
            // to 24 and from every other constant here.
            lstTypeZoneTACHE.Add(DATE_FIN_PLUS_TARD_SAISIE, TypeCode.DateTime);
            lstTypeZoneTACHE.Add(DATE_DEBUT_TACHE_DECLAREE, TypeCode.DateTime);
            lstTypeZoneTACHE.Add(DATE_FIN_TACHE_DECLAREE, TypeCode.DateTime);
            lstTypeZoneTACHE.Add(FLAG_TACHE_COMMENCEE, TypeCode.Boolean);
            lstTypeZoneTACHE.Add(FLAG_TACHE_TERMINEE, TypeCode.Boolean);
            lstTypeZoneTACHE.Add(METHODE_SAISIE_TEMPS, TypeCode.Int16);
            // States 1 to 10 each take three columns: a state number and its planned and actual
            // reception dates.
            lstTypeZoneTACHE.Add(NUM_ETAT_1_TACHE, TypeCode.Int16);
            lstTypeZoneTACHE.Add(DATE_RECEPTION_PREVUE_1_TACHE, TypeCode.DateTime);
            lstTypeZoneTACHE.Add(DATE_RECEPTION_EFFECTIVE_1_TACHE, TypeCode.DateTime);
            lstTypeZoneTACHE.Add(NUM_ETAT_2_TACHE, TypeCode.Int16);
            lstTypeZoneTACHE.Add(DATE_RECEPTION_PREVUE_2_TACHE, TypeCode.DateTime);
            lstTypeZoneTACHE.Add(DATE_RECEPTION_EFFECTIVE_2_TACHE, TypeCode.DateTime);
            lstTypeZoneTACHE.Add(NUM_ETAT_3_TACHE, TypeCode.Int16);
            lstTypeZoneTACHE.Add(DATE_RECEPTION_PREVUE_3_TACHE, TypeCode.DateTime);
            lstTypeZoneTACHE.Add(DATE_RECEPTION_EFFECTIVE_3_TACHE, TypeCode.DateTime);
            lstTypeZoneTACHE.Add(NUM_ETAT_4_TACHE, TypeCode.Int16);
            lstTypeZoneTACHE.Add(DATE_RECEPTION_PREVUE_4_TACHE, TypeCode.DateTime);
            lstTypeZoneTACHE.Add(DATE_RECEPTION_EFFECTIVE_4_TACHE, TypeCode.DateTime);
            lstTypeZoneTACHE.Add(NUM_ETAT_5_TACHE, TypeCode.Int16);
            lstTypeZoneTACHE.Add(DATE_RECEPTION_PREVUE_5_TACHE, TypeCode.DateTime);
            lstTypeZoneTACHE.Add(DATE_RECEPTION_EFFECTIVE_5_TACHE, TypeCode.DateTime);
            lstTypeZoneTACHE.Add(NUM_ETAT_6_TACHE, TypeCode.Int16);
            lstTypeZoneTACHE.Add(DATE_RECEPTION_PREVUE_6_TACHE, TypeCode.DateTime);
            lstTypeZoneTACHE.Add(DATE_RECEPTION_EFFECTIVE_6_TACHE, TypeCode.DateTime);
            lstTypeZoneTACHE.Add(NUM_ETAT_7_TACHE, TypeCode.Int16);
            lstTypeZoneTACHE.Add(DATE_RECEPTION_PREVUE_7_TACHE, TypeCode.DateTime);
            lstTypeZoneTACHE.Add(DATE_RECEPTION_EFFECTIVE_7_TACHE, TypeCode.DateTime);
            lstTypeZoneTACHE.Add(NUM_ETAT_8_TACHE, TypeCode.Int16);
            lstTypeZoneTACHE.Add(DATE_RECEPTION_PREVUE_8_TACHE, TypeCode.DateTime);
            lstTypeZoneTACHE.Add(DATE_RECEPTION_EFFECTIVE_8_TACHE, TypeCode.DateTime);
            lstTypeZoneTACHE.Add(NUM_ETAT_9_TACHE, TypeCode.Int16);
            lstTypeZoneTACHE.Add(DATE_RECEPTION_PREVUE_9_TACHE, TypeCode.DateTime);
            lstTypeZoneTACHE.Add(DATE_RECEPTION_EFFECTIVE_9_TACHE, TypeCode.DateTime);
            lstTypeZoneTACHE.Add(NUM_ETAT_10_TACHE, TypeCode.Int16);
            lstTypeZoneTACHE.Add(DATE_RECEPTION_PREVUE_10_TACHE, TypeCode.DateTime);
            lstTypeZoneTACHE.Add(DATE_RECEPTION_EFFECTIVE_10_TACHE, TypeCode.DateTime);
        }

        private void Initialisation_Tableau_Type_Entite()
        {
            lstTypeZoneENTITE.Clear();
            // Only column 3 has a declared type for entity records.
            lstTypeZoneENTITE.Add(3, TypeCode.Int16);
        }

        private void Initialisation_Tableau_Type_DREF()
        {
            // Left empty: no DREF column is checked against a type.
            lstTypeZoneDREF.Clear();
        }

        private void Initialisation_Tableau_Type_IP()
        {
            lstTypeZoneIP.Clear();
            // Only column 3 has a declared type, read as a double.
            lstTypeZoneIP.Add(3, TypeCode.Double);
        }

        private void Initialisation_Tableau_Type_TECH()
        {
            // Left empty: no TECH column is checked against a type.
            lstTypeZoneTECH.Clear();
        }

        private void f_Afficher_Msg_Erreur_Lancement_Import(string p_msg, MessageBoxIcon p_Icon = MessageBoxIcon.Asterisk)
        {
            // Records whether the progress panel must be restarted after the message.
            bool blnCloseProgress = false;

            // Empèche l'ouverture du panel des rapports pendant l'import
            if (_oBag.Progression.Visible)
            {
                // The panel is stopped while the modal box is shown and restarted afterwards only
                // if it was visible before.
                _oBag.Progression.Stop();
                blnCloseProgress = true;
            }

            MessageBox.Show(Application.OpenForms[0], p_msg, "DirectPlanning 4", MessageBoxButtons.OK, p_Icon);
            if (claGlobalInfo.ModeTrace)
            {
                _oBag.Trace.AjouterInfo("Erreur lancement import : " + p_msg);
            }

            // Permet l'ouverture du panel des rapports pendant l'import
            if (blnCloseProgress)
            {
                _oBag.Progression.Start();
            }
        }

        private void f_Initialise_Classe_Import()
        {
            // Scans the assembly that defines claImportConversions to find one converter per
            // file-format version.
            Assembly oAssembly = typeof(claImportConversions).Assembly;
            Type[] oTypes = oAssembly.GetTypes();

            // Rebuilt on each import, so converters carry the current journal rather than one from
            // an earlier run.
            _lstClassesImport = new Dictionary<int, claImportConversions>();

            foreach (var type in oTypes)
            {
                // Si la classe hérite de la classe claImportConversions on l'instancie
                if (type.BaseType == typeof(claImportConversions))
                {
                    // Each converter must have a public constructor taking the bag, the planning
                    // and the journal in that order, or CreateInstance throws.
                    object instance = Activator.CreateInstance(type, new object[] { _oBag, _oPlanning, _journal });
                    int iNumeroVersion = ((claImportConversions)instance).Numero_Version;
                    // Keys are the version numbers, so two converters declaring the same version
                    // stop the import with an exception.
                    if (!_lstClassesImport.ContainsKey(iNumeroVersion))
                    {
                        _lstClassesImport.Add(iNumeroVersion, (claImportConversions)instance);
                    }
                    else
                    {
                        // Normalement on ne devrait jamais passer par la
                        throw new Exception("Internal error in claImportExportFichier key '" + iNumeroVersion.ToString() + "' allready exist in collection for " + _lstClassesImport[iNumeroVersion].GetType().Name + " attemped to add : " + type.Name);
                    }
                }
            }
        }

        private void f_fin_Import()
        {
            // f_termineImport runs first, while the collections and paths it may use are still
            // set.
            f_termineImport();
            if (_listElements != null)
            {
                _listElements.Clear();
            }
            // Clearing the folder path means the next lanceImport must read it again from the
            // registry.
            _nomRepertoire = string.Empty;
            _fichierSauvegarde = string.Empty;
            _externalLock = false;
            _gestionTacheModif = null;
            // -1 marks that no file-format version has been selected yet.
            _intNumVersion = -1;
        }

        /// <summary>
        /// Ouvre le fichier journal en cours d'écriture
        /// </summary>
        private bool f_Ouvrir_Journal()
        {
            // journal.log is the file users see in the import folder; it is written to the temp
            // folder first and moved here when closed.
            _path_journal = _nomRepertoire + "\\journal.log";

            // Write access is checked before any deletion, so a read-only folder is reported
            // without touching the old journal.
            if (!FileTools.CanWrite(_path_journal))
            {
                _oPlanning.ErreurDossierImport = true;
                _erreurRencontre = true;
                f_Afficher_Msg_Erreur_Lancement_Import(_oLocal.GetText(Asy.Id_Res, "_#0181", "Le dossier %1 n'est pas accessible en écriture", new string[] { _nomRepertoire }), MessageBoxIcon.Asterisk);
                return false;
            }

            // Supprime le fichier journal s'il existe déjà
            if (File.Exists(_path_journal))
            {
                // The previous journal is removed so the new one is not appended to it.
                try
                {
                    File.Delete(_path_journal);
                }
                catch (Exception ex)
                {
                    _oPlanning.ErreurDossierImport = true;
                    _erreurRencontre = true;
                    f_Afficher_Msg_Erreur_Lancement_Import("Internal error during deleting old log file : " + ex.Message, MessageBoxIcon.Asterisk);
                    return false;
                }
            }

            // Only set when still empty, so this name may lack the " (n)" suffix that lanceImport
            // adds later for the history folder.
            if (_dateFichier == null)
            {
                _dateFichier = _dateheure_import.ToString("yyyy.MM.dd-HH.mm");
            }

            // The process id in the temp file name keeps two running instances from writing to the
            // same temp journal.
            string strPath = Path.Combine(Path.GetTempPath(), "journal_import_DirectPlanning." + GetWindowsProcessID().ToString() + "." + _dateFichier + ".log");

            // The journal is written to this temp file until f_Fermer_Journal moves it.
            _journal = new claJournal(strPath, false);
            _journal.EcrireHeure = false;
            _journal.AjouterInfo("== " + _oLocal.GetText(Asy.Id_Res, "_#1036", "DEBUT du journal", new string[] { }) + " =========================================================");
            _journal.AjouterChrono("");

            return true;
        }

        /// <summary>
        /// Récupère le process windows de la fenetre Directplanning
        /// </summary>
        private long GetWindowsProcessID()
        {
            // Matching is done by window title, so the first process whose main window title
            // equals the first form's caption wins.
            string caption = "";
            if (Application.OpenForms.Count > 0)
            {
                caption = Application.OpenForms[0].Text;
                foreach (System.Diagnostics.Process p in System.Diagnostics.Process.GetProcesses())
                {
                    if ((p.MainWindowTitle ?? "") == (caption ?? ""))
                    {
                        return p.Id;
                    }
                }
            }
            // Without any open form, or without a matching title, the managed thread id is used
            // instead; it only has to make the temp name distinct.
            return System.Threading.Thread.CurrentThread.ManagedThreadId;
        }

        /// <summary>
        /// Ferme le fichier journal et supprime le lock
        /// </summary>
        private void f_Fermer_Journal()
        {
            int i = 0;
            bool bContinue = false;
            // Nothing to close when no journal was opened, for example when the import stopped
            // before f_Ouvrir_Journal.
            if (_journal == null)
            {
                return;
            }

            // The temp file must be released before it can be moved.
            _journal.Dispose();

            /* on delete le fichier avant de le recopier */
            try
            {
                // File.Move fails when the target already exists, so the old journal.log is
                // removed first; a failure here is logged and rethrown to the caller.
                if (File.Exists(_path_journal))
                {
                    File.Delete(_path_journal);
                }
            }
            catch (Exception exception)
            {
                _oBag.AjouterJournal(_oLocal.GetText(Asy.Id_Res, "_#1922", "Une erreur lors de la suppression du fichier journal '%1' : '%2'", new string[] { _path_journal, exception.Message }), 0);
                throw;
            }

            /* On déplace le fichier du tmp dans le répertoire courant */
            do
            {
                // Up to five attempts, five seconds apart, cover a file still held briefly by
                // another process; the fifth failure shows a message and gives up without copying
                // to history.
                try
                {
                    i++;
                    File.Move(_journal.CheminFichier, _path_journal);
                    bContinue = false;
                }
                catch (Exception ex)
                {
                    Thread.Sleep(5000);
                    bContinue = true;
                    fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, "_#1681", "Une erreur a eu lieu lors du déplacement du fichier journal (Tentative N° : %3 ) '%1' : '%2'", new string[] { _journal.CheminFichier, ex.Message, i.ToString() }), -1);
                    _oBag.AjouterJournal(_oLocal.GetText(Asy.Id_Res, "_#1681", "Une erreur a eu lieu lors du déplacement du fichier journal (Tentative N° : %3 ) '%1' : '%2'", new string[] { _journal.CheminFichier, ex.Message, i.ToString() }), 0);
                    if (i >= 5)
                    {
                        string err = _oLocal.GetText(Asy.Id_Res, "_#1682", "Une erreur a eu lieu lors du déplacement du fichier journal '%1' vers l'emplacement :", new string[] { _journal.CheminFichier }) + System.Environment.NewLine;
                        err += _path_journal + System.Environment.NewLine + System.Environment.NewLine + ex.Message;
                        f_Afficher_Msg_Erreur_Lancement_Import(err, MessageBoxIcon.Exclamation);
                        return;
                    }
                }
            } while (bContinue);

            /* on supprime et on libère le journal */
            _journal.Dispose();

            /* On copie le fichier journal dans le repertoire d'historique d'import */
            i = 0;
            bContinue = false;
            // The history copy is named "journal.<stamp>.log", using the same stamp as the history
            // folder, for example "journal.<stamp> (2).log" for a second import in that minute.
            string newpath = Path.Combine(_repertoire_histo_date, Path.GetFileNameWithoutExtension(_path_journal) + "." + _dateFichier + ".log"); //on formate la date pour avoir le timestamp de l'import dans le nom du fichier journal

            // Same retry rule as the move: five attempts five seconds apart, then a message and
            // return.
            do
            {
                try
                {
                    i++;
                    File.Copy(_path_journal, newpath);
                    bContinue = false;
                }
                catch (Exception ex)
                {
                    Thread.Sleep(5000);
                    bContinue = true;
                    fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, "_#1683", "Une erreur a eu lieu lors de la copie du fichier journal (Tentative N° : %3 ) '%1' : '%2'", new string[] { newpath, ex.Message, i.ToString() }), -1);
                    _oBag.AjouterJournal(_oLocal.GetText(Asy.Id_Res, "_#1683", "Une erreur a eu lieu lors de la copie du fichier journal (Tentative N° : %3 ) '%1' : '%2'", new string[] { newpath, ex.Message, i.ToString() }), 0);
                    if (i >= 5)
                    {
                        string err = _oLocal.GetText(Asy.Id_Res, "_#1552", "Une erreur a eu lieu lors de la copie du fichier journal '%1' vers l'emplacement :", new string[] { _path_journal }) + System.Environment.NewLine;
                        err += newpath + System.Environment.NewLine + System.Environment.NewLine + ex.Message;
                        f_Afficher_Msg_Erreur_Lancement_Import(err, MessageBoxIcon.Exclamation);
                        return;
                    }
                }
            } while (bContinue);
        }

        /// <summary>
        /// Affiche le journal
        /// </summary>
        private void f_Afficher_Journal()
        {
            // The event is not raised when no journal.log exists in the import folder.
            if (!File.Exists(_path_journal))
            {
                return;
            }
            Afficher_Journal?.Invoke();
        }

        /// <summary>
        /// Vérifie l'existante du/des fichier(s) d'import présent(s) dans le répertoire d'import
        /// </summary>
        private bool f_trouveFichierImport()
        {
            // Any file named "import_*.csv" directly in the import folder counts; subfolders such
            // as "histo" are not searched.
            if (Directory.GetFiles(_nomRepertoire + "\\", "import_*.csv").Length != 0)
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Cree le lock dans le repertoire courant
        /// </summary>
        private bool f_creerLock(bool p_ecrireJournal = true)
        {
            try
            {
                // The lock is placed in the import folder itself.
                DirectoryInfo oRepertoire = new DirectoryInfo(_nomRepertoire);

                var oSecurity = new CalreVo.Tools.Security();

                // On vérifie au préalable si l'utilisateur connecté possede les droits d'ecritriture sur le dossier d'import
                if (oSecurity.CheckAccesModification(oRepertoire) == false && string.IsNullOrEmpty(oSecurity.Error))
                {
                    // The flag chooses the outlet: a journal warning during an import, or a
                    // message box when no journal is in use.
                    if (p_ecrireJournal)
                    {
                        fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, "_#0121", "Vous n'avez pas les droits d'écriture dans le répertoire : %1", new string[] { _nomRepertoire }), -1);
                    }
                    else
                    {
                        f_Afficher_Msg_Erreur_Lancement_Import(_oLocal.GetText(Asy.Id_Res, "_#0121", "Vous n'avez pas les droits d'écriture dans le répertoire : %1", new string[] { _nomRepertoire }), MessageBoxIcon.Hand);
                    }
                    return false;
                }

                // File.Create overwrites an existing lock, so a lock left by an earlier run does
                // not block this one.
                FileStream oFichier = File.Create(_nomRepertoire + "\\directplanning_read.lck");

                if (!oFichier.CanWrite)
                {
                    return false;
                }

                // String d'info envoyée dans le fichier lock
                string strInfo = System.Environment.MachineName + " " + DateTime.Now.ToString();

                byte[] bufInfoPc = new UTF8Encoding(true).GetBytes(strInfo);
                oFichier.Write(bufInfoPc, 0, bufInfoPc.Length);
                oFichier.Close();

                return true;
            }
            catch (Exception exception)
            {
                if (p_ecrireJournal)
                {
                    fm_Ecrire_Warning_Journal(_oLocal.GetText(Asy.Id_Res, "_#0122", "Impossible de poser un lock : %1", new string[] { exception.Message }), -1);
                }
                else
                {
                    f_Afficher_Msg_Erreur_Lancement_Import(_oLocal.GetText(Asy.Id_Res, "_#0122", "Impossible de poser un lock : %1", new string[] { exception.Message }), MessageBoxIcon.Hand);
                }
                return false;
            }
        }

        /// <summary>
        /// Lire le contenu du fichier en entier
        /// </summary>
        private string[] f_lireFichier(string p_nomFichier)
        {
            // The encoding is detected from the file content, falling back to Windows code page
            // 1252 when no other encoding is detected.
            var oEncodage = CalreVo.Tools.TextFileEncodingDetector.DetectTextFileEncoding(p_nomFichier, Encoding.GetEncoding(1252));

            return File.ReadAllLines(p_nomFichier, oEncodage);
        }

        /// <summary>
        /// Test l'acces du fichier à importer
        /// </summary>
        private bool f_testAccesFichier(string p_nomFichier)
        {
            try
            {
                // Opening for read and write with FileShare.None succeeds only when no other
                // process has the file open, which is how a held file is detected.
                FileStream fs = File.Open(p_nomFichier, FileMode.Open, FileAccess.ReadWrite, FileShare.None);

                if (fs != null)
                {
                    fs.Close();
                    return true;
                }

                return false;
            }
            catch (Exception exception)
            {
                // The failure is written to the journal as an error; the result is false either
                // way.
                fm_Ecrire_Error_Journal(_oLocal.GetText(Asy.Id_Res, "_#1698", "Accès impossible au fichier : %1 : %2", new string[] { p_nomFichier, exception.Message }), -1, "", _noError);
                return false;
            }
        }

        private string[] f_getListeFichiersImportTriee(string p_strRepertoire)
        {
            string[] list;
            // Sorting by last write time makes files get processed in the order they were written.
            SortedList<DateTime, string> listeFichierCalendrier = new SortedList<DateTime, string>();
            list = Directory.GetFiles(_nomRepertoire + "\\", "import_*.csv");
            string strFichierAnalyse = "";

            for (int i = 0; i < list.Count(); i++)
            {
                strFichierAnalyse = list[i];
                // GetLastWriteTime works on a file path as well as on a directory.
                DateTime oDateFichier = Directory.GetLastWriteTime(strFichierAnalyse);
                // On equal times the ordinally smaller path keeps the earlier key and the other
                // moves on by 1 ms: with a.csv and b.csv both at time T, a.csv stays at T and
                // b.csv goes to T + 1 ms, whichever was read first.
                while (listeFichierCalendrier.ContainsKey(oDateFichier))
                {
                    if (string.CompareOrdinal(listeFichierCalendrier[oDateFichier], strFichierAnalyse) > 0)
                    {
                        string strTemp = listeFichierCalendrier[oDateFichier];
                        listeFichierCalendrier[oDateFichier] = strFichierAnalyse;
                        strFichierAnalyse = strTemp;
                    }
                    oDateFichier = oDateFichier.AddMilliseconds(1);
                }
                listeFichierCalendrier.Add(oDateFichier, strFichierAnalyse);
            }

            // Values come out in ascending time order, the oldest file first.
            return listeFichierCalendrier.Values.ToArray();
        }

        #endregion "Importation et exportation de fichier"


        /// <summary>
        /// Lance l'export des calendriers
        /// </summary>
        public bool lanceExportMineur()
        {
            // The export uses the same folder setting as the import.
            _nomRepertoire = (string)_oPlanning.SysRegistre.Get_Valeur_Registre(eChapitreSysRegistre.Configuration_General, eSousChapitreSysRegistre_General.Import, eCleSysRegistre_Import.Dossier_Import);
            // The result is whatever exportDonnees returns, which is false.
            return exportDonnees();
        }

        /// <summary>
        /// Export des calendriers: the repo holds no format for it (only the import of the "CAL-ST"
        /// lines) and nothing calls Signaler_Modifications, so nothing is written and the export
        /// reports that it did not run.
        /// </summary>
        private bool exportDonnees()
        {
            // No calendar data is written.
            return false;
        }

        /// <summary>
        /// Reconstitue la liste de mise en évidence complète avec les informations d'import des taches
        /// </summary>
        public void Maj_Liste_Mise_En_Evidence()
        {
            // A task is loaded by its number through Factory for each entry in
            // _ListeTaches_Import.
            claAppGestionTache oGestionTache = null;
            // A new dictionary replaces the old one, so callers holding the previous instance are
            // not affected.
            _ListeTaches_DernierImport = new Dictionary<long, DateTime>();
            _ListeTaches_DernierImport.Clear();
            foreach (int iTacheNumero in _ListeTaches_Import)
            {
                // The last argument of Factory is passed as true.
                if (claAppGestionTache.Factory(_oPlanning, iTacheNumero, out oGestionTache, true))
                {
                    //Certaines taches ne sont pas affectees (miroir) donc on met à jour la liste au niveau identifiant de la tache
                    //mais on recupere le numero des taches pour eviter de recharcher plusieurs fois la même tâche
                    if (_ListeTaches_DernierImport.ContainsKey(oGestionTache.Identifiant))
                    {
                        _ListeTaches_DernierImport[oGestionTache.Identifiant] = oGestionTache.Date_Debut_Tache;
                    }
                    else
                    {
                        _ListeTaches_DernierImport.Add(oGestionTache.Identifiant, oGestionTache.Date_Debut_Tache);
                    }
                }
                // Each loaded task is unloaded once read, so only the identifier and date stay in
                // memory.
                oGestionTache.Decharger();
            }
        }
    }
}
