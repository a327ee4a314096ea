/*
 * Central application object: it reads two XML files, one for global settings under the user's
 * AppData folder and one for session settings under the storage directory named by those settings,
 * opens the application journal, and manages numbered environments kept as env_NNNN folders below
 * that storage directory. The static Instance method keeps one shared object, and the constructor
 * fills it in a fixed order: settings first, then sessions from the directory the settings name,
 * then the journal. Environments are loaded from their cfg_env_NNNN.xml files, compiled, and added
 * to the collection under their number. Saving writes the same files back along with a history
 * folder per environment. Lock files and per-task error files also sit under the storage
 * directory, so changing that directory re-reads the session file from the new place.
 */
namespace AppConnect {
    using System;
    using System.Collections.Generic;
    using System.Xml.Serialization;
    using CalreVo.Kernel;
    using System.IO;
    using System.Windows.Forms;
    using System.Reflection;
    using System.Text;
    using Calrevo.Controls;
   using System.Diagnostics;

    /// <summary>
    /// Classe principale de l'application
    /// </summary>
    [VSScriptAttr(Calrevo.Controls.eVSScriptElement.sePropriete)]
    [VSScriptAttr(Calrevo.Controls.eVSScriptElement.seMethode)]
    [VSScriptAttr(Calrevo.Controls.eVSScriptElement.seObjet)]
    [VSScriptAttr(Calrevo.Controls.eVSScriptElement.seProprieteObjet)]
    [VSScriptClassAttr("Application")]
    public class claAppConnect {

        #region "Variables locales"

        /// <summary>
        /// Instance unique.
        /// </summary>
        private static claAppConnect _oInstance;

        /// <summary>
        /// Nom fixe du répertoire par défaut pour la sauvegarde des configurations.
        /// </summary>
        private const string w_const_repertoire = "directplanning-connect-";

        /// <summary>
        /// Collection of loaded environments, indexed by their short number; the indexer returns
        /// null for a free number, and the loading and deletion code relies on that.
        /// </summary>
        private AppConnect.Classes.claEnvironnements _colEnvironnements;

        private DataBaseConnect _oDataBase;

        /// <summary>
        /// Bag handed in by the caller; it supplies localized texts, the progress display and the
        /// local language, so it must be set before the journal is created.
        /// </summary>
        private AppConnect.Classes.claBagDPC _oBag;

        /// <summary>
        /// Global settings read from dpc2setting.xml in AppData; they hold the storage directory,
        /// the recent directories, the language and the read-me version.
        /// </summary>
        private XML_Settings _oSettings;
        /// <summary>
        /// Session settings read from Sessions\dpc2Sessions.xml under the storage directory, so
        /// they are re-read whenever that directory changes.
        /// </summary>
        private XML_Sessions _oXMLSessions;

        /// <summary>
        /// Main journal, opened by the constructor and reopened by RechargerJournal; logging
        /// methods use it without a null check.
        /// </summary>
        private claJournal _oJournalApp;

        /// <summary>
        /// Verbose journal, null until Ouvrir_JournalVerbeux runs and null again after
        /// Fermer_JournalVerbeux, so AjouterJournalVerbeux needs it to be open first.
        /// </summary>
        private claJournal _oJournalVerbeux;

        /// <summary>
        /// Only stored and returned here; nothing in this class reads it to switch journals.
        /// </summary>
        private bool _blnModeVerbeux;

        /// <summary>
        /// Session manager; it stays null until a server name or database name is set or a session
        /// is loaded, and the server setter clears it when the name becomes blank.
        /// </summary>
        private WelvoMex.Sessions.claSessionsManagment _oSessions;

        /// <summary>
        /// Regeneration requests, built last in the constructor with a reference back to this
        /// object.
        /// </summary>
        private AppConnect.Classes.claDemandes _oRegeneration;
        #endregion

        #region Méthode Statiques

        /// <summary>
        /// Lazy singleton: the first call builds the object with the given bag, and later calls
        /// return that same object and ignore their argument.
        /// </summary>
        public static claAppConnect Instance(AppConnect.Classes.claBagDPC p_bag) {
            if (_oInstance == null) {
                _oInstance = new claAppConnect(p_bag);
            }

            return _oInstance;
        }

        /// <summary>
        /// Returns null until the overload taking a bag has been called once.
        /// </summary>
        public static claAppConnect Instance() {
            return _oInstance;
        }

        /// <summary>
        /// False whenever no session manager exists, so callers need no null check.
        /// </summary>
        public bool Actif {
            get {
                if (_oSessions == null) {
                    return false;
                }
                return _oSessions.Actif;
            }
        }
        #endregion

        #region Propriétés
        /// <summary>
        /// Plain flag with no side effect; opening or closing the verbose journal is done by the
        /// separate methods.
        /// </summary>
        public bool Mode_Verbeux {
            get {
                return _blnModeVerbeux;
            }
            set {
                _blnModeVerbeux = value;
            }
        }

        /// <summary>
        /// Liste des environnements
        /// </summary>
        public AppConnect.Classes.claEnvironnements Environnements {
            get {
                return this._colEnvironnements;
            }
        }

        /// <summary>
        /// Bag contenant des fonctionnalités utilisées par le kernel.
        /// </summary>
        public AppConnect.Classes.claBagDPC Bag {
            get {
                return _oBag;
            }
        }

        /// <summary>
        /// Répertoire de stockage des configurations
        /// </summary>
        public string Repertoire_Stockage {
            // An empty string when settings are missing; path builders then fall back to AppData
            // or produce relative paths.
            get {
                if (this._oSettings != null) {
                    return this._oSettings.Repertoire;
                }
                return string.Empty;
            }
            // Does nothing when the value is unchanged; otherwise it records the directory in the
            // recent list and re-reads the session file from the new directory, which replaces
            // _oXMLSessions with null if no file exists there.
            set {
                if (_oSettings != null) {

                    if (this._oSettings.Repertoire != value) {
                        this._oSettings.Repertoire = value;

                        this.Ajoute_RepertoireRecent(value);
                        this.f_getSessions(out _oXMLSessions);
                    }
                }
            }
        }

        /// <summary>
        /// Returns the list held by the settings, so changes made by callers go straight into the
        /// settings object; without settings a fresh empty list is returned on each call.
        /// </summary>
        public List<string> Repertoires_Recents {
            get {
                if (this._oSettings != null) {
                    return _oSettings.Repertoires_Recents;
                }
                return new List<string>();
            }
        }

        public string Serveur_SQL {
            get {
                if (this._oXMLSessions != null) {
                    return _oXMLSessions.ServeurSQL;
                }
                return String.Empty;
            }
            // A change is written to the session file at once; a non-blank server rebuilds the
            // session manager, while a blank one drops it so Actif becomes false.
            set {
                if (this._oXMLSessions == null) {
                    _oXMLSessions = new XML_Sessions();
                }

                if (_oXMLSessions.ServeurSQL != value) {
                    _oXMLSessions.ServeurSQL = value;
                    f_setSessions(_oXMLSessions);

                    if (!string.IsNullOrWhiteSpace(_oXMLSessions.ServeurSQL)) {
                        Recharge_Session_Management();
                    } else {
                        _oSessions = null;
                    }
                }
            }
        }

        /// <summary>
        /// When no database name is stored, a default is built from a fixed prefix and the hash of
        /// the storage directory, then saved, so later reads return the stored value.
        /// </summary>
        public string NomBase_Session {
            get {
                if (_oXMLSessions != null && !string.IsNullOrWhiteSpace(_oXMLSessions.NomBaseSQL)) {
                    return _oXMLSessions.NomBaseSQL;
                }

                if (_oXMLSessions != null) {
                    // The hash comes from string.GetHashCode of the directory path, so two
                    // different storage directories normally give two different database names.
                    _oXMLSessions.NomBaseSQL = "WelvoMex_" + Repertoire_Stockage.GetHashCode().ToString();
                    this.f_setSessions(_oXMLSessions);
                }

                return ("WelvoMex_" + Repertoire_Stockage.GetHashCode().ToString());
            }
            // A blank name is still saved but does not rebuild the session manager, unlike a
            // non-blank one.
            set {
                if (_oXMLSessions == null) {
                    _oXMLSessions = new XML_Sessions();
                }

                if (this._oXMLSessions.NomBaseSQL != value) {
                    _oXMLSessions.NomBaseSQL = value;
                    this.f_setSessions(_oXMLSessions);

                    if (!string.IsNullOrWhiteSpace(_oXMLSessions.NomBaseSQL)) {
                        Recharge_Session_Management();
                    }
                }
            }
        }

        /// <summary>
        /// Langue de l'application.
        /// </summary>
        public string Language {
            // Falls back to "en" without settings, whereas the static getLanguage falls back to
            // "fr".
            get {
                if (_oSettings != null) {
                    return _oSettings.Language;
                }
                return "en";
            }
            // Only the in-memory settings and the bag's local language change; the settings file
            // is written by f_setSettings, which this setter does not call.
            set {
                if (_oSettings != null) {
                    _oSettings.Language = value;
                    _oBag.Local.Language = value;
                }
            }
        }

        /// <summary>
        /// Each read and write goes through the session file on disk instead of the cached
        /// _oXMLSessions.
        /// </summary>
        public int NbJourSessions {
            get {
                return this.getNbJoursSession();
            }
            set {
                this.setNbJoursSession(value);
            }
        }

        /// <summary>
        /// Like NbJourSessions, this reads and writes the session file on each access.
        /// </summary>
        public bool Epuration_Auto_Active {
            get {
                return this.getEpuration_Auto_Active();
            }
            set {
                this.setEpuration_Auto_Active(value);
            }
        }

        /// <summary>
        /// Session d'activation des configurations
        /// </summary>
        public WelvoMex.Entity.Session Session_Courante {
            // Null when no session manager exists; otherwise the manager's last session.
            get {
                if (_oSessions == null) {
                    return null;
                }
                return _oSessions.LastSession;
            }
        }

        public WelvoMex.Sessions.claSessionsManagment Session_Management {
            get {
                return _oSessions;
            }
        }

        public AppConnect.Classes.claDemandes Regeneration {
            get {
                return _oRegeneration;
            }
        }

        /// <summary>
        /// Gives the same result as Actif: false when no manager exists or the manager is inactive.
        /// </summary>
        public bool SessionManagement_Actif {
            get {
                if (_oSessions != null) {
                    if (_oSessions.Actif == true) {
                        return true;
                    }
                }
                return false;
            }
        }
        #endregion

        #region Constructeur et destructeur

        /// <summary>
        /// Constructeur
        /// </summary>
        /// <param name="p_Bag">Information provenant de DirectPlanning</param>
        public claAppConnect(AppConnect.Classes.claBagDPC p_Bag) {
            // The environment collection is given this object so environments can reach the
            // application.
            this._colEnvironnements = new AppConnect.Classes.claEnvironnements(this);
            this._oDataBase = new DataBaseConnect();
            this._oBag = p_Bag;

            // The object built here is replaced by the out parameter on the next line;
            // f_getSettings leaves it null when dpc2setting.xml does not exist yet.
            this._oSettings = new XML_Settings();
            f_getSettings(out _oSettings);

            // First run: default settings are created and written at once, so the file exists on
            // the next start.
            if (_oSettings == null) {
                this._oSettings = new XML_Settings();
                f_setSettings(_oSettings);

                _oXMLSessions = new XML_Sessions();
            } else {
                // Reading sessions needs _oSettings in place, because the session path is built
                // from Repertoire_Stockage.
                f_getSessions(out _oXMLSessions);

                if (_oSettings == null) {
                    _oXMLSessions = new XML_Sessions();
                }
            }
           

            //Création du journal
            this.f_CreeJournalApplication();

            // Puts the current storage directory into the recent list; a blank directory is
            // ignored there.
            this.Ajoute_RepertoireRecent(_oSettings.Repertoire);

            // Built last so it receives a fully initialised application object.
            _oRegeneration = new AppConnect.Classes.claDemandes(this);

        }

        /// <summary>
        /// Destructeur
        /// </summary>
        ~claAppConnect() {
            // Settings are written to the AppData file when the garbage collector finalizes this
            // object, and that timing is not under the code's control.
            f_setSettings(this._oSettings);
            f_setSessiontXML(_oXMLSessions);
            this._oJournalApp.Dispose();
        }

        /// <summary>
        /// Builds Logs under the storage directory, or under AppData\CompanyName\ProductName when
        /// none is set; if the folder cannot be created, it retries under AppData, and an error
        /// from that second attempt is passed on to the caller.
        /// </summary>
        public string getRepertoire_Logs() {
            string strRep = this.Repertoire_Stockage;

            if (string.IsNullOrWhiteSpace(strRep)) {
                strRep = Path.Combine(Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData), Application.CompanyName);
                strRep = Path.Combine(strRep, Application.ProductName);
            }

            strRep = Path.Combine(strRep, "Logs");

            try {
                if (!Directory.Exists(strRep)) {
                    Directory.CreateDirectory(strRep);
                }
            } catch (Exception) {
                strRep = Path.Combine(Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData), Application.CompanyName);
                strRep = Path.Combine(strRep, Application.ProductName);
                strRep = Path.Combine(strRep, "Logs");

                if (!Directory.Exists(strRep)) {
                    Directory.CreateDirectory(strRep);
                }
            }

            return strRep;
        }

        /// <summary>
        /// Same fallback scheme as getRepertoire_Logs, with an Erreurs_Traitements folder instead
        /// of Logs.
        /// </summary>
        private string f_getRepertoire_Erreurs() {
            string strRep = Repertoire_Stockage;

            if (string.IsNullOrWhiteSpace(strRep)) {
                strRep = Path.Combine(Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData), Application.CompanyName);
                strRep = Path.Combine(strRep, Application.ProductName);
            }

            strRep = Path.Combine(strRep, "Erreurs_Traitements");

            try {
                if (!Directory.Exists(strRep)) {
                    Directory.CreateDirectory(strRep);
                }
            } catch (Exception) {
                strRep = Path.Combine(Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData), Application.CompanyName);
                strRep = Path.Combine(strRep, Application.ProductName);
                strRep = Path.Combine(strRep, "Erreurs_Traitements");

                if (!Directory.Exists(strRep)) {
                    Directory.CreateDirectory(strRep);
                }
            }

            return strRep;
        }

        /// <summary>
        /// Création d'un journal d'application.
        /// </summary>
        private void f_CreeJournalApplication() {
            // The journal file keeps a fixed name inside the log folder, so reopening it targets
            // the same file.
            string strRep = this.getRepertoire_Logs();
            strRep = Path.Combine(strRep, "journal-directplanning-connect.txt");

            this._oJournalApp = new claJournal(strRep, true);
            // The opening entry carries the version text from f_get_Version, put into the
            // localized format string.
            this._oJournalApp.AjouterChrono(this.Bag.Local.GetText(Asy.IdRes, DataBase_Localise.id_Application, "Ouverture de {0}", this.f_get_Version()));
        }

        /// <summary>
        /// Disposes the current journal before making a new one, so a changed storage directory
        /// takes effect for logging.
        /// </summary>
        public void RechargerJournal() {
            //fermer le journal si il exisste
            if (this._oJournalApp != null) {
                this._oJournalApp.Dispose();
            }

            //recharger le journal
            this.f_CreeJournalApplication();
        }

        /// <summary>
        /// Produces "Version Major.Minor Rev.R (Build)": for assembly version 2.3 with build 15 and
        /// revision resource R, the text is "Version 2.3 Rev.R (15)".
        /// </summary>
        private string f_get_Version() {
            string strVersion = string.Empty;

            return string.Format("Version {0}.{1} Rev.{2} ({3})", Assembly.GetExecutingAssembly().GetName().Version.Major.ToString(),
                Assembly.GetExecutingAssembly().GetName().Version.Minor.ToString(), WelvoMex.Properties.Resources.Revision.ToString(),
                Assembly.GetExecutingAssembly().GetName().Version.Build.ToString());
        }

        /// <summary>
        /// Création d'un journal de l'application en mode verbeux.
        /// </summary>
        private void f_CreeJournalVerbeux() {
            // Unlike the main journal, this one is given the log folder itself, not a file path,
            // and false as its second argument.
            string strRep = this.getRepertoire_Logs();
            this._oJournalVerbeux = new claJournal(strRep, false);
            this._oJournalVerbeux.AjouterChrono(this.Bag.Local.GetText(Asy.IdRes, DataBase_Localise.id_ApplicationVerbose, "Ouverture du journal verbeux {0}"));
        }

        /// <summary>
        /// Création d'un fichier vide pour une erreur de traitement
        /// </summary>
        /// <param name="p_lngId_Traitement">Identifiant de la tache</param>
        public void Creation_FichierErreurTraitement(long p_lngId_Traitement, string p_strErreur) {
            // Errors for a task go into a file named from the task id plus a timestamp string,
            // inside the Erreurs_Traitements folder.
            string p_strRepertoire = this.f_getRepertoire_Erreurs();
            string p_strFichier = "Erreur_Tache_" + p_lngId_Traitement.ToString() + DateTimeTools.NowToFileNameString() + ".txt";
            p_strRepertoire = Path.Combine(p_strRepertoire, p_strFichier);

            // If the same name already exists the text is appended after a newline; any file error
            // is swallowed, so the caller never learns that the write failed.
            try {
                if (File.Exists(p_strRepertoire)) {
                    File.AppendAllText(p_strRepertoire, Environment.NewLine + p_strErreur);
                } else {
                    File.WriteAllText(p_strRepertoire, p_strErreur);
                }
            } catch (Exception) {

            }
        }

        /// <summary>
        /// Ouverture du fichier d'erreur d'un traitement
        /// </summary>
        public bool Ouvrir_FichierErreurTraitement(long p_lngId_Traitement) {
            // The pattern needs an underscore right after the id, so task 12 does not match files
            // of task 123; when several files match, the first name returned by GetFiles is opened
            // in Notepad.
            string[] fichiers = Directory.GetFiles(f_getRepertoire_Erreurs(), "Erreur_Tache_" + p_lngId_Traitement.ToString() + "_*.txt");

            if (fichiers.Length >= 1) {
                Process.Start("notepad.exe", fichiers[0]);
            } else {
                return false;
            }

            return true;
        }
        #endregion

        #region Méthode et fonction

        #region Lecture ecriture de donnée
        /// <summary>
        /// Exposed to scripts; p_blnInfo picks the journal's info entry instead of its timestamped
        /// entry.
        /// </summary>
        [VSScriptAttr(Calrevo.Controls.eVSScriptElement.seMethode, true)]
        public void AjouterJournalApplication(string p_strJournal, bool p_blnInfo = false) {
            if (p_blnInfo) {
                this._oJournalApp.AjouterInfo(p_strJournal);
            } else {
                this._oJournalApp.AjouterChrono(p_strJournal);
            }
        }

        /// <summary>
        /// Throws if the verbose journal has not been opened with Ouvrir_JournalVerbeux.
        /// </summary>
        public void AjouterJournalVerbeux(string p_strJournal) {
            this._oJournalVerbeux.AjouterInfo(p_strJournal);
        }

        /// <summary>
        /// Each call creates a new verbose journal without disposing the one already held.
        /// </summary>
        public void Ouvrir_JournalVerbeux() {
            this.f_CreeJournalVerbeux();
        }

        /// <summary>
        /// Safe to call twice: the second call finds null and does nothing.
        /// </summary>
        public void Fermer_JournalVerbeux() {
            if (this._oJournalVerbeux != null) {
                _oJournalVerbeux.Dispose();
                _oJournalVerbeux = null;
            }
        }


        /// <summary>
        /// Obtenir le code langue dans le fichier de paramètres
        /// </summary>
        public static string getLanguage() {
            // Static, so it reads the settings file directly and can run before any instance
            // exists.
            XML_Settings oSettings = null;
            f_getSettings(out oSettings);

            // Un code qui n'est pas un nom de culture donne la langue par défaut.
            if (oSettings != null) {
                // The CultureInfo constructor is used only as a check; a name it rejects with
                // ArgumentException leads to "fr", as does a missing file.
                try {
                    new System.Globalization.CultureInfo(oSettings.Language);
                    return oSettings.Language;
                } catch (ArgumentException) {
                }
            }

            return "fr";
        }

        /// <summary>
        /// Mettre à jour le code langue dans le fichier de paramètre
        /// </summary>
        public static void setLanguage(string p_strLangue) {
            // Reads the current file first so that only the language changes and the other stored
            // settings are kept.
            XML_Settings oSettings = null;
            f_getSettings(out oSettings);

            if (oSettings == null) {
                oSettings = new XML_Settings();
            }

            oSettings.Language = p_strLangue;
            f_setSettings(oSettings);
        }


        /// <summary>
        /// Obtenir la version des notes de la version lu
        /// </summary>
        public static string getVersionReadMe() {
            // Empty when no settings file exists; callers can compare it with the current version
            // to decide whether the notes are new.
            XML_Settings oSettings = null;
            f_getSettings(out oSettings);

            if (oSettings != null) {
                return oSettings.Version;
            }

            return string.Empty;
        }

        /// <summary>
        /// Mettre à jour la versiondes notes de la version lu
        /// </summary>
        public static void setVersionReadMe(string p_strVersion) {
            // Same read, change and write pattern as setLanguage, applied to the version field.
            XML_Settings oSettings = null;
            f_getSettings(out oSettings);

            if (oSettings == null) {
                oSettings = new XML_Settings();
            }

            oSettings.Version = p_strVersion;
            f_setSettings(oSettings);
        }

        /// <summary>
        /// False when the session file does not exist.
        /// </summary>
        public bool getEpuration_Auto_Active() {
            XML_Sessions oSessions = null;
            f_getSessions(out oSessions);

            if (oSessions != null) {
                return oSessions.Epuration_Auto_Active;
            }

            return false;
        }

        /// <summary>
        /// Creates a default session object when no file exists, then writes the file;
        /// f_setSessions creates the Sessions folder if needed.
        /// </summary>
        public void setEpuration_Auto_Active(bool p_blnEpurationActive) {
            XML_Sessions oSessions = null;
            f_getSessions(out oSessions);

            if (oSessions == null) {
                oSessions = new XML_Sessions();
            }

            oSessions.Epuration_Auto_Active = p_blnEpurationActive;
            f_setSessions(oSessions);
        }

        /// <summary>
        /// 200 is returned only when there is no session file; otherwise the stored value is used.
        /// </summary>
        public int getNbJoursSession() {
            XML_Sessions oSessions = null;
            f_getSessions(out oSessions);

            if (oSessions != null) {
                return oSessions.NbJourSessions;
            }
            return 200;
        }

        /// <summary>
        /// Writes straight to disk; the cached _oXMLSessions is not updated here.
        /// </summary>
        public void setNbJoursSession(int p_intNbJoursSessions) {
            XML_Sessions oSessions = null;
            f_getSessions(out oSessions);

            if (oSessions == null) {
                oSessions = new XML_Sessions();
            }

            oSessions.NbJourSessions = p_intNbJoursSessions;
            f_setSessions(oSessions);
        }

        /// <summary>
        /// Keeps at most 10 distinct entries, dropping the oldest: with 10 entries stored, adding
        /// an 11th directory removes index 0 and appends the new one last; blank or already listed
        /// directories change nothing.
        /// </summary>
        public void Ajoute_RepertoireRecent(string p_strRepertoire) {
            if (this._oSettings != null) {
                if (!string.IsNullOrWhiteSpace(p_strRepertoire)) {
                    if (!_oSettings.Repertoires_Recents.Contains(p_strRepertoire)) {
                        if (_oSettings.Repertoires_Recents.Count >= 10) {
                            _oSettings.Repertoires_Recents.RemoveAt(0);
                        }

                        _oSettings.Repertoires_Recents.Add(p_strRepertoire);
                    }
                }
            }
        }

        #endregion

        #region Gestion de la session

        /// <summary>
        /// Any existing manager has its transaction cancelled, not saved, before a new one is
        /// built.
        /// </summary>
        public void Charger_Session() {
            if (_oSessions != null) {
                _oSessions.CancelTransaction();
                _oSessions = null;

            }
            _oSessions = WelvoMex.Sessions.claSessionsManagment.initInstance(this);
        }

        /// <summary>
        /// Unlike Charger_Session, the old manager is saved before being replaced, and a failed
        /// save is ignored so the rebuild still happens.
        /// </summary>
        public void Recharge_Session_Management() {
            try {
                if (_oSessions != null) {
                    _oSessions.Sauvegarde();
                }
            } catch (Exception) {

            }

            _oSessions = WelvoMex.Sessions.claSessionsManagment.initInstance(this);
        }

        public bool Lancer_Traitements() {
            return false;
        }

        /// <summary>
        /// Action de sauvegarde automatique à la demnade de l'utilisateur.
        /// </summary>
        public void Quitter() {
            // With a manager present, the current session gets its end time and is saved; if that
            // session is null or the save throws, the catch writes the error entry instead of the
            // normal one.
            try {
                if (_oSessions != null) {
                    this.Session_Courante.Date_Fin = DateTime.Now;
                    this.Session_Management.Sauvegarde();
                }

                _oJournalApp.AjouterChrono(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, DataBase_Localise.id_ApplicationQuitter, "Sauvegarde automatique de la configuration et fermeture de l'application."));

            } catch (Exception) {
                _oJournalApp.AjouterChrono(claAppConnect.Instance().Bag.Local.GetText(Asy.IdRes, DataBase_Localise.id_ApplicationQuitterErreur, "Erreur : la sauvegarde automatique..."));
            }
        }

        #endregion

        #endregion

        #region Manipulation des Environnements

        /// <summary>
        /// Importer un environnement depuis son fichier de configuration (cfg_env_NNNN.xml écrit par la sauvegarde).
        /// </summary>
        /// <remarks>Un numéro déjà pris par un environnement chargé reçoit le numéro libre suivant.</remarks>
        public bool Importer_Environnement(string p_strChemin) {
            // A blank path, a missing file or an empty file returns false without touching the
            // collection.
            if (string.IsNullOrWhiteSpace(p_strChemin) || !File.Exists(p_strChemin)) {
                return false;
            }

            string strConfigXML = File.ReadAllText(p_strChemin);

            if (string.IsNullOrWhiteSpace(strConfigXML)) {
                return false;
            }

            // Import mode gives the environment the next free number when its own number is
            // already loaded; see f_Charger_Environnement.
            return f_Charger_Environnement(strConfigXML, true) != null;
        }

        public bool Supprimer_Base() {
            return false;
        }

        /// <summary>
        /// Supprimer un environnement
        /// </summary>
        public bool Supprimer_Environnement(short p_shtNumero) {
            // Returns false when the storage root does not exist or the number is not loaded.
            string strCheminConfig = string.Empty;
            string strFichierConfiguration = string.Empty;

            //Vérification si le répertoire est renseigné
            if (!Directory.Exists(this._oSettings.Repertoire)) {
                return false;
            }

            // getRepertoire_Environnement creates the env_NNNN folder when it is missing, so the
            // recursive delete below finds a folder to remove.
            strCheminConfig = this.getRepertoire_Environnement(p_shtNumero);

            //Vérification si environnement existant
            if (this._colEnvironnements[p_shtNumero] == null) {
                return false;
            }

            //Oublie de l'environnement pas la référence
            bool blnSuppOK = this._colEnvironnements.Remove(p_shtNumero);

            //purge complète du fichier
            Directory.Delete(strCheminConfig, true);

            return blnSuppOK;
        }

        /// <summary>
        /// Returns null when the label is already used or when any step throws; on success the new
        /// environment is in the collection and points back to this object.
        /// </summary>
        public AppConnect.Classes.claEnvironnement Ajouter_Environnement(string p_strLibelle) {
            AppConnect.Classes.claEnvironnement oEnvironnement;

            try {
                if (this._colEnvironnements.FindByLibelle(p_strLibelle) != null) {
                    return null;
                }

                oEnvironnement = this._colEnvironnements.AddNew();
                oEnvironnement.Libelle = p_strLibelle;
                this._colEnvironnements.Add(oEnvironnement);
                oEnvironnement.Application = this;

                return oEnvironnement;

            } catch {
            }

            return null;
        }

        /// <summary>
        /// Récupérer la liste des environnements à partir de la racine du répertoire.
        /// </summary>
        public void Chargement_Environnements() {
            // intMaxProgress starts at 1 and grows by one per env_ folder, so 3 environment
            // folders give a maximum of 4.
            int intProgress = 0;
            int intMaxProgress = 1;
            string strPathRacine = this._oSettings.Repertoire;

            // Session settings are re-read first, and a default object is built when the file is
            // absent.
            this.f_getSessions(out _oXMLSessions);

            if (this._oXMLSessions == null) {
                this._oXMLSessions = new XML_Sessions();
                f_setSessiontXML(_oXMLSessions);
            }

            // The collection is emptied before the root is checked, so a blank root leaves no
            // environments loaded.
            this.Environnements.Items.Clear();
            if (string.IsNullOrWhiteSpace(strPathRacine)) {
                return;
            }


            if (Directory.Exists(strPathRacine) == true) {

                if (!ObvaLio.claGlobalInfo.ModeBatch) {
                    Bag.Progression.Start();
                }

                string[] repertoires_Configurations = new string[0];

                try {
                    // A failure listing the folders is rethrown, after the progress display may
                    // already have started.
                    repertoires_Configurations = Directory.GetDirectories(strPathRacine);
                } catch (Exception) {
                    throw;
                }

                foreach (var repertoireConfig in repertoires_Configurations) {
                    string strRepFinal = f_getRepertoire_Final(repertoireConfig);

                    // Only folders whose last path segment starts with env_ count toward progress
                    // and get loaded.
                    if (strRepFinal.StartsWith("env_")) {
                        intMaxProgress++;
                    }
                }

                intProgress = 0;

                if (!ObvaLio.claGlobalInfo.ModeBatch) {
                    Bag.Progression.ModifierProgression1(0, Bag.Local.GetText(Asy.IdRes, DataBase_Localise.id_MessageChargementProgress1, "Mise à jour des traitements."));
                }

                foreach (var strPath in repertoires_Configurations) {
                    string strRepertoire = f_getRepertoire_Final(strPath);
                    if (strRepertoire.StartsWith("env_") == true) {
                        try {
                            // The expected file name is built from the number taken from the
                            // folder name, for example env_0007 gives cfg_env_0007.xml; a folder
                            // name that does not parse throws and is logged by the catch below.
                            string strFileName = this.getNomFichier_Environnement(getNumeroEnvironnementFromRepertoire(strPath));

                            string[] strListeFichiers = Directory.GetFiles(strPath);

                            foreach (var strFichier in strListeFichiers) {
                                // Other files in the folder are skipped, so at most one file per
                                // folder is read.
                                if (Path.GetFileName(strFichier) != strFileName) {
                                    continue;
                                }
                                string strConfigXML = File.ReadAllText(strFichier);

                                if (!string.IsNullOrWhiteSpace(strConfigXML)) {
                                    AppConnect.Classes.claEnvironnement oEnv = new AppConnect.Classes.claEnvironnement();
                                    oEnv.Application = this;
                                    // Unlike f_Charger_Environnement, this path does not call
                                    // Lire_Donnees or Active_Relations, and it does not renumber
                                    // on a number clash.
                                    oEnv.setConfiguration(strConfigXML, Bag);

                                    if (!ObvaLio.claGlobalInfo.ModeBatch) {
                                        this.Bag.Progression.Start();
                                    }

                                    // A null assembly means compilation failed; each compiler
                                    // error goes to the journal, and the environment is marked as
                                    // in error but is still added.
                                    Assembly imp = oEnv.Compilateur.Compile();
                                    if (imp == null) {
                                        if (oEnv.Compilateur.Errors != null) {
                                            foreach (var strError in oEnv.Compilateur.Errors) {
                                                this.AjouterJournalApplication(strError);
                                                oEnv.EnErreur = true;
                                                oEnv.Erreur = this.Bag.Local.GetText(Asy.IdRes, DataBase_Localise.id_ErreurCompilation, "Erreur de compilation : pour plus d'information consultez le journal d'application");
                                            }
                                        }
                                    }

                                    // When the number is already taken, the first environment
                                    // loaded keeps it and this one is dropped, with a message
                                    // written to the journal.
                                    if (Environnements[oEnv.Numero] == null) {
                                        Environnements.Add(oEnv.Numero, oEnv);
                                    } else {
                                        AjouterJournalApplication(this.Bag.Local.GetText(Asy.IdRes, DataBase_Localise.id_NB_ENV_MAX, "Nb d'environnement max atteint."));
                                    }
                                }

                                intProgress++;

                                if (!ObvaLio.claGlobalInfo.ModeBatch) {
                                    // Percent = ceiling(progress / max * 100): with a maximum of
                                    // 4, the first loaded file shows 25 and the third shows 75;
                                    // the extra 1 in the maximum keeps the bar below 100 here.
                                    Bag.Progression.ModifierProgression1((short)Math.Ceiling((double)(intProgress / (double)intMaxProgress * (double)100)), Bag.Local.GetText(Asy.IdRes, DataBase_Localise.id_MessageChargementProgress1, "Mise à jour des traitements."));
                                }
                            }
                        } catch (Exception ex) {
                            // Any error for one folder is logged with the folder name and message,
                            // and loading moves on to the next folder.
                            this.AjouterJournalApplication(Instance().Bag.Local.GetText(Asy.IdRes, DataBase_Localise.id_ErreurChargementConfig, "Impossible de charger le fichier '{0}' -> '{1}'", new string[2] { strRepertoire, ex.Message }));
                        }
                    }
                }

                if (!ObvaLio.claGlobalInfo.ModeBatch) {
                    this.Bag.Progression.Stop();
                }
            }
        }

        /// <summary>
        /// Parsing of the modification text is left to the ModificationTache constructor.
        /// </summary>
        public AppConnect.Classes.ModificationTache TraduitTache(string p_strModification) {
            AppConnect.Classes.ModificationTache oModif;

            oModif = new AppConnect.Classes.ModificationTache(p_strModification);

            return oModif;
        }

        /// <summary>
        /// Returns the last path segment after the platform separator: "C:\data\env_0003" gives
        /// "env_0003"; a path without a separator is returned whole.
        /// </summary>
        private string f_getRepertoire_Final(string p_strPath) {
            string strRepertoire = string.Empty;
            int intPosBack = -1;
            intPosBack = p_strPath.LastIndexOf(Path.DirectorySeparatorChar);
            strRepertoire = p_strPath.Substring(intPosBack + 1);
            return strRepertoire;
        }

        /// <summary>
        /// Chargement d'un environnement à partir de son numéro.
        /// </summary>
        /// <param name="p_shrNumero">Numéro de l'environnement.</param>
        public void Chargement_Environnement(short p_shrNumero) {
            // Silently does nothing when the root is blank or missing, or when no matching file
            // exists.
            string strPathRacine = _oSettings.Repertoire;
            if (string.IsNullOrWhiteSpace(strPathRacine) == true)
                return;


            if (Directory.Exists(strPathRacine) == true) {
                string strPath = string.Empty;

                // This call creates the environment folder if it is missing, so the existence
                // check below passes for any number when the root exists.
                strPath = getRepertoire_Environnement(p_shrNumero);

                if (Directory.Exists(strPath) == true) {
                    string strFileName = getNomFichier_Environnement(p_shrNumero);

                    string[] strListeFichiers = Directory.GetFiles(strPath);

                    foreach (var strFichier in strListeFichiers) {
                        if (Path.GetFileName(strFichier) != strFileName) {
                            continue;
                        }

                        string strConfigXML = File.ReadAllText(strFichier);

                        if (!string.IsNullOrWhiteSpace(strConfigXML)) {
                            // Loaded without renumbering, so an environment whose number is
                            // already in the collection is read but not added.
                            f_Charger_Environnement(strConfigXML, false);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Chargement d'un environnement à partir du contenu de son fichier de configuration.
        /// </summary>
        /// <param name="p_blnImport">Import : un numéro déjà pris reçoit le numéro libre suivant.</param>
        private AppConnect.Classes.claEnvironnement f_Charger_Environnement(string strConfigXML, bool p_blnImport) {
            // The number comes from the configuration text, which is why the clash check can only
            // run after setConfiguration.
            AppConnect.Classes.claEnvironnement oEnv = new AppConnect.Classes.claEnvironnement();
            oEnv.Application = this;
            oEnv.setConfiguration(strConfigXML, Bag);

            if (p_blnImport && Environnements[oEnv.Numero] != null) {
                // Only an import renumbers; a normal load keeps the number stored in the file.
                oEnv.Numero = Environnements.getNumeroSuivant();
            }

            // Compile errors are logged and mark the environment as in error, but loading
            // continues so it can still be shown.
            Assembly imp = oEnv.Compilateur.Compile();
            if (imp == null) {
                if (oEnv.Compilateur.Errors != null) {
                    foreach (var strError in oEnv.Compilateur.Errors) {
                        this.AjouterJournalApplication(strError);
                        oEnv.EnErreur = true;
                        oEnv.Erreur = this.Bag.Local.GetText(Asy.IdRes, DataBase_Localise.id_ErreurCompilation, "Erreur de compilation : pour plus d'information consultez le journal d'application");
                    }
                }
            }

            // Configuration data is read and relations activated before the environment is added,
            // so an added environment is ready for use.
            oEnv.Configurations.Lire_Donnees();
            oEnv.Active_Relations();

            // The environment is returned even when it was not added, so a non-null result does
            // not prove that it is in the collection.
            if (Environnements[oEnv.Numero] == null) {
                Environnements.Add(oEnv.Numero, oEnv);
                oEnv.Application = this;
            }

            return oEnv;
        }

        /// <summary>
        /// Sauvegarde les environnements dans un répertoire.
        /// </summary>
        ///<remarks>
        ///Pour chaque environnement le fichier de configuration est écrit dans son répertoire, puis l'historique est sauvegardé.
        /// </remarks>
        public bool Sauvegarde_Environnements() {
            // A blank root counts as success and writes nothing, whereas a missing root is logged
            // and returns false.
            string strPathRacine = _oSettings.Repertoire;

            if (string.IsNullOrWhiteSpace(strPathRacine) == true)
                return true;


            if (Directory.Exists(strPathRacine) == true) {
                foreach (AppConnect.Classes.claEnvironnement oEnv in this.Environnements.Items.Values) {

                    string strPath = this.getRepertoire_Environnement(oEnv.Numero);

                    // getRepertoire_Environnement already creates this folder, so this branch
                    // normally does not run; if creation fails here, the loop stops and
                    // environments saved earlier stay written.
                    if (Directory.Exists(strPath) == false) {
                        try {
                            Directory.CreateDirectory(strPath);
                        } catch (Exception) {
                            this.AjouterJournalApplication(this.Bag.Local.GetText(Asy.IdRes, DataBase_Localise.id_ErreurCreationFichierConfig, "Erreur à la création du fichier de sauvegarde des configurations '{0}'", oEnv.Numero.ToString()));
                            return false;
                        }
                    }

                    string strFichier = Path.Combine(strPath, this.getNomFichier_Environnement(oEnv.Numero));
                    // Overwrites cfg_env_NNNN.xml with the environment's current configuration;
                    // this is the same name that Chargement_Environnements looks for.
                    File.WriteAllText(strFichier, oEnv.getConfiguration());

                    // The history goes into a Historique folder inside the environment folder,
                    // created on demand.
                    oEnv.Sauvegarder_Historique_To_File(this.getRepertoire_Historique(oEnv.Numero));
                }

                return true;
            } else {
                this.AjouterJournalApplication(this.Bag.Local.GetText(Asy.IdRes, DataBase_Localise.id_ErreurAccesFichierConfig, "Erreur d'accès au fichier de sauvegarde des configurations '{0}'", strPathRacine));
                return false;
            }
        }

        /// <summary>
        /// lock de l'environnement
        /// </summary>
        public bool getLockEnvironnement(short p_Env) {
            // The lock file holds "machine-user-processid", for example "HOST-user-1234"; the same
            // process calling again gets true, another owner gets false, and no file means one is
            // written and true is returned.
            string strRepertoire = string.Empty;
            string strFichier = string.Empty;
            string strFichierContenu = string.Empty;

            AppConnect.Classes.claEnvironnement oEnv = Environnements[p_Env];

            try {
                strRepertoire = getRepertoire_Environnement(p_Env);
                strFichier = Path.Combine(strRepertoire, "dpconnect.lck");

                if (File.Exists(strFichier)) {
                    strFichierContenu = File.ReadAllText(strFichier);

                    if (strFichierContenu != Environment.MachineName + "-" + Environment.UserName + "-" + Process.GetCurrentProcess().Id.ToString()) {
                        return false;
                    }
                } else {
                    File.WriteAllText(strFichier, Environment.MachineName + "-" + Environment.UserName + "-" + Process.GetCurrentProcess().Id.ToString());
                }
            } catch (Exception) {
                // Any file error, including a race with another process creating the file, counts
                // as lock not obtained.
                return false;
            }
            return true;
        }

        /// <summary>
        /// Libérer l'environnement
        /// </summary>
        public bool letLockEnvironnement(short p_Env, bool p_blnForcer = false) {
            // Without p_blnForcer, only the owner whose signature matches may delete the lock;
            // with it, any existing lock is deleted; when no lock file exists the result is true.
            string strRepertoire = string.Empty;
            string strFichier = string.Empty;
            string strFichierContenu = string.Empty;

            AppConnect.Classes.claEnvironnement oEnv = Environnements[p_Env];

            try {
                strRepertoire = getRepertoire_Environnement(p_Env);
                strFichier = Path.Combine(strRepertoire, "dpconnect.lck");

                //Vérification sur la signature du lock
                //Si c'est le même le lock est plus nécessaire donc suppression du fichier 
                if (File.Exists(strFichier)) {
                    strFichierContenu = File.ReadAllText(strFichier);

                    if (!p_blnForcer) {
                        if (strFichierContenu != Environment.MachineName + "-" + Environment.UserName + "-" + Process.GetCurrentProcess().Id.ToString()) {
                            return false;
                        }
                    }

                    File.Delete(strFichier);
                }
            } catch (Exception) {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Comtrole le status de lock de l'environnement
        /// </summary>
        public bool Controle_LockEnvironnement(short p_Env) {
            // Reports only whether a lock file exists, whatever its owner, so the caller's own
            // lock also yields true.
            string strRepertoire = string.Empty;
            string strFichier = string.Empty;
            string strFichierContenu = string.Empty;

            AppConnect.Classes.claEnvironnement oEnv = Environnements[p_Env];

            try {
                strRepertoire = getRepertoire_Environnement(p_Env);
                strFichier = Path.Combine(strRepertoire, "dpconnect.lck");

                if (File.Exists(strFichier)) {
                    return true;
                }
            } catch (Exception) {
                return false;
            }
            return false;
        }



        /// <summary>
        /// Obtenir le nom du dossier d'un environnement avec la numérotation formatée.
        /// </summary>
        /// <param name="p_shtNumero">Numéro de l'environnement.</param>
        public string getNomDossier_Environnement(short p_shtNumero) {
            string strDossier = string.Empty;
            // The format "0000" pads to four digits: 7 gives env_0007; negative numbers keep their
            // sign, so -7 gives env_-0007.
            strDossier = "env_" + p_shtNumero.ToString(new string('0', 4));
            return strDossier;
        }

        /// <summary>
        /// Obtenir le nom du fichier d'un environnement avec la numérotation formatée.
        /// </summary>
        /// <param name="p_shtNumero">Numéro de l'environnement.</param>
        public string getNomFichier_Environnement(short p_shtNumero) {
            string strFichier = string.Empty;
            // Same padding as the folder name: 12 gives cfg_env_0012.xml.
            strFichier = "cfg_env_" + p_shtNumero.ToString(new string('0', 4)) + ".xml";
            return strFichier;
        }

        /// <summary>
        /// Obtenir le numéro de l'environnement à partir d'un répertoire.
        /// </summary>
        /// <param name="p_strRepertoire">Chemin d'accès comprenant le répertoire de l'environnement.</param>
        public short getNumeroEnvironnementFromRepertoire(string p_strRepertoire) {
            short shtNumero = 0;

            // Only the last path segment is parsed after removing "env_": "...\env_0042" gives 42,
            // while "env_abc" or a value above 32767 throws the localized exception.
            int lastBackSlash = p_strRepertoire.LastIndexOf(Path.DirectorySeparatorChar);

            if (!short.TryParse(p_strRepertoire.Substring(lastBackSlash + 1).Replace("env_", string.Empty), out shtNumero)) {
                throw new Exception(this.Bag.Local.GetText(Asy.IdRes, DataBase_Localise.id_ErreurChargementConvertir, "Impossible de convertir le répertoire en numéro"));
            }

            return shtNumero;
        }

        /// <summary>
        /// Obtenir le chemin d'accès de l'environnement à partir d'un numéro.
        /// </summary>
        /// <remarks>Ce chemin d'accès est considéré comme le répertoire le plus restreint pour un environnement.
        /// Ce répertoire contient les fichiers de configuration ainsi que le fichier de sauvegarde de base de données.</remarks>
        /// <returns>Si aucun répertoire racine n'est défini, la chaîne de caractères sera vide.</returns>
        public string getRepertoire_Environnement(short p_shtNumeroEnv) {
            string strRepertoire = String.Empty;

            // The root is trimmed before use, and a missing root is returned unchanged instead of
            // an environment path.
            strRepertoire = _oSettings.Repertoire.Trim();

            if (!Directory.Exists(strRepertoire)) {
                return strRepertoire;
            }

            // Creating the folder here is a side effect of asking for the path; callers that only
            // read a path still create env_NNNN.
            strRepertoire = Path.Combine(strRepertoire, this.getNomDossier_Environnement(p_shtNumeroEnv));

            try {
                if (!Directory.Exists(strRepertoire)) {
                    Directory.CreateDirectory(strRepertoire);
                }
            } catch (Exception) {
                throw;
            }

            return strRepertoire;
        }

        /// <summary>
        /// Obtenir le chemin d'accès de l'historique à partir d'un numéro.
        /// </summary>
        /// <remarks>Ce répertoire est créé dans le répertoire de l'environnement.</remarks>
        public string getRepertoire_Historique(short p_shtNumeroEnv) {
            string strRepertoire = String.Empty;

            // When the root does not exist this resolves to root\Historique, because
            // getRepertoire_Environnement then returns the root itself.
            strRepertoire = this.getRepertoire_Environnement(p_shtNumeroEnv);
            strRepertoire = Path.Combine(strRepertoire, "Historique");

            try {
                if (!Directory.Exists(strRepertoire)) {
                    Directory.CreateDirectory(strRepertoire);
                }
            } catch (Exception) {
                throw;
            }

            return strRepertoire;
        }

        /// <summary>
        /// Affiche les notes de version
        /// </summary>
        public void Affiche_Notes() {
            // The bag is passed on as an ObvaLio.claBag to display the read-me notes.
            ObvaLio.claBag p_Bag = _oBag;
            ObvaLio.claMarkDown.ShowHTMLFichierReadme(p_Bag);
        }

        #endregion

        #region Manipulation des configurations

        /// <summary>
        /// Repertoire ou sont stockées les configurations.
        /// </summary>
        public string getRepertoireConfigurations() {
            // Empty without settings; getRepertoireSessions then yields the relative path
            // "sessions".
            if (this._oSettings == null) {
                return string.Empty;
            }

            return _oSettings.Repertoire.Trim();
        }

        public string getRepertoireSessions() {
            string strRepertoire = string.Empty;

            strRepertoire = this.getRepertoireConfigurations();

            return Path.Combine(strRepertoire, "sessions");
        }

        #endregion

        #region Manipulation de la configuration globale

        /// <summary>Lire les informations de configurations de DirectplanningExport, fichier dpc2setting.xml</summary>
        protected internal static bool f_getSettings(out XML_Settings p_oSettings) {
            string strCheminSource = string.Empty;
            // The settings file sits in a fixed AppData subfolder, independent of the storage
            // directory, so it can be read before that directory is known.
            string strFichier = Path.Combine(f_getRepertoire_AppData(), "dpc2setting.xml");
            string strDonnees = string.Empty;

            p_oSettings = null;

            // A missing file leaves the out value null and still returns true; callers must test
            // the object, not the result.
            if (File.Exists(strFichier)) {
                strDonnees = File.ReadAllText(strFichier);

                // f_getXML turns a parse failure into a default object, so a damaged file yields
                // default settings rather than null.
                p_oSettings = f_getXML(strDonnees);

                if (p_oSettings != null) {
                    strCheminSource = p_oSettings.Repertoire;
                } else {
                    return false;
                }
            }

            return true;
        }

        /// <summary>Sauvegarde les informations de configuration de DirectplanningExport, fichier dpc2setting.xml</summary>
        protected internal static void f_setSettings(XML_Settings p_oSettings) {
            // Overwrites the whole file with the serialized object; a null argument is passed to
            // the serializer unchanged.
            string strFichier = Path.Combine(f_getRepertoire_AppData(), "dpc2setting.xml");
            string strXML = f_setXML(p_oSettings);

            File.WriteAllText(strFichier, strXML);
        }

        /// <summary>Lire les informations de configurations de DirectplanningExport, fichier Sessions\dpc2Sessions.xml</summary>
        protected internal bool f_getSessions(out XML_Sessions p_oSessions) {
            string strCheminSource = string.Empty;
            string strFichierSession = string.Empty;
            // Built from Repertoire_Stockage, so with no storage directory this becomes the
            // relative path Sessions\dpc2Sessions.xml under the current directory.
            string strFichier = Path.Combine(this.Repertoire_Stockage, "Sessions", "dpc2Sessions.xml");
            string strDonnees = string.Empty;

            p_oSessions = null;

            if (File.Exists(strFichier)) {
                strDonnees = File.ReadAllText(strFichier);

                // A file that does not parse gives a default session object, the same as for
                // settings.
                p_oSessions = f_getSessionXML(strDonnees);

                if (p_oSessions != null) {
                    strCheminSource = p_oSessions.ServeurSQL;
                    strFichierSession = p_oSessions.NomBaseSQL;

                } else {
                    return false;
                }
            }

            return true;
        }

        /// <summary>Sauvegarde les informations de configuration de DirectplanningExport, fichier Sessions\dpc2Sessions.xml</summary>
        protected internal void f_setSessions(XML_Sessions p_oSettings) {
            // The Sessions folder is created before writing, so the first save under a new
            // directory works.
            string strFichier = Path.Combine(this.Repertoire_Stockage, "Sessions");
            string strXML = f_setSessiontXML(p_oSettings);

            if (!Directory.Exists(strFichier)) {
                Directory.CreateDirectory(strFichier);
            }

            strFichier = System.IO.Path.Combine(strFichier, "dpc2Sessions.xml");

            File.WriteAllText(strFichier, strXML);
        }

        protected internal static string f_getRepertoire_AppData() {
            string strRepertoire = string.Empty;
            // SpecialFolderOption.Create asks the system to create the AppData folder when it does
            // not exist yet.
            strRepertoire = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData, System.Environment.SpecialFolderOption.Create);
            strRepertoire = Path.Combine(strRepertoire, "Selnefen Team", "WelvoMex");

            if (!Directory.Exists(strRepertoire)) {
                Directory.CreateDirectory(strRepertoire);
            }

            return strRepertoire;
        }

        protected internal static XML_Settings f_getXML(string p_strContent) {
            string strRetour = string.Empty;
            XML_Settings oResultat = null;

            // Any exception during deserialization, including an empty string, is turned into a
            // new default XML_Settings.
            var xmlS = new XmlSerializer(typeof(XML_Settings));

            try {
                using (StringReader sr = new StringReader(p_strContent)) {
                    oResultat = (XML_Settings)xmlS.Deserialize(sr);
                }
            }
            catch (Exception) {
                oResultat = new XML_Settings();
            }

            return oResultat;
        }

        protected internal static string f_setXML(XML_Settings p_setting) {
            string strXML = string.Empty;
            XmlSerializer xmlS = new XmlSerializer(typeof(XML_Settings));

            // The XML is written through a StringWriterAvecEncodage built with UTF-8 and returned
            // as a string; the callers write it to disk.
            using (StringWriter sw = new AppConnect.Generique.StringWriterAvecEncodage(new StringBuilder(), Encoding.UTF8)) {
                xmlS.Serialize(sw, p_setting);
                strXML = sw.ToString();
            }

            return strXML;
        }

        protected internal static XML_Sessions f_getSessionXML(string p_strContent) {
            string strRetour = string.Empty;
            XML_Sessions oResultat = null;

            // Mirrors f_getXML for the session type: bad content becomes a default XML_Sessions.
            var xmlS = new XmlSerializer(typeof(XML_Sessions));

            try {
                using (StringReader sr = new StringReader(p_strContent)) {
                    oResultat = (XML_Sessions)xmlS.Deserialize(sr);
                }
            }
            catch (Exception) {
                oResultat = new XML_Sessions();
            }

            return oResultat;
        }

        /// <summary>
        /// Only produces the XML string and writes no file; f_setSessions is the method that saves
        /// it.
        /// </summary>
        protected internal static string f_setSessiontXML(XML_Sessions p_Sessions) {
            string strXML = string.Empty;
            XmlSerializer xmlS = new XmlSerializer(typeof(XML_Sessions));

            using (StringWriter sw = new AppConnect.Generique.StringWriterAvecEncodage(new StringBuilder(), Encoding.UTF8)) {
                xmlS.Serialize(sw, p_Sessions);
                strXML = sw.ToString();
            }

            return strXML;
        }
        #endregion

        #region Gestion de l'historique

        #region Gestion des configs

        public AppConnect.Classes.claEnvironnement getEnvironnement(long p_lngIDEnvironnement) {
            // The long id is cast to short without a check, so it wraps: 70000 becomes 4464; an
            // unknown number gives whatever the collection's indexer returns for it.
            return this._colEnvironnements[(short)p_lngIDEnvironnement];
        }

        public AppConnect.Classes.claConfiguration getConfiguration(long p_lngIDEnvironnement, long p_lngIDConfiguration) {
            AppConnect.Classes.claConfiguration cFGRetour = null;

            AppConnect.Classes.claEnvironnement env = this.getEnvironnement(p_lngIDEnvironnement);

            if (env != null) {
                // Null when the environment is not found; the configuration id is cast to short in
                // the same way as the environment id.
                cFGRetour = env.Configurations[(short)p_lngIDConfiguration];
            }

            return cFGRetour;
        }

        #endregion

        #endregion
    }
}
