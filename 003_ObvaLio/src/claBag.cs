/*
 * Holds the objects shared across one application session: localisation, global info, user profile
 * and settings, server list, licence, progress, and two log writers. The constructor builds them
 * in a fixed order. Localisation comes first and reads its language file, then the info objects,
 * then the application log, which is purged. A timestamped trace log is created only when trace
 * mode is on. The progress and licence objects come last and receive this instance. The journal
 * and trace methods add indentation and markers before writing. Trace output is written only while
 * claGlobalInfo.ModeTrace is set.
 */
using ObvaLio.AppLayer;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using CalreVo.Kernel;

namespace ObvaLio
{
    public class claBag : IDisposable
    {
        #region "Constantes"
        /// <summary>
        /// Both constants are hidden from property grids, the editor, data binding and COM by their
        /// attributes. Being public const, their values are compiled into any assembly that
        /// references them.
        /// </summary>
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never), PasswordPropertyText(true), Bindable(false)]
        [ComVisible(false)]
        public const string CONST_CR_24 = "REPLACE_WITH_24CHAR_KEY!";
        
        [Browsable(false), EditorBrowsable(EditorBrowsableState.Never), PasswordPropertyText(true), Bindable(false)]
        [ComVisible(false)]
        public const string CONST_VE_8 = "IV_8CHAR";
        #endregion

        #region "Variables locales"
        private ClaLocalisation _oLocal = null;
        private claGlobalInfo _oGlobalInfo;
        private claUserProfile _oUserProfile = null;
        private claUserGlobalSettings _oUserGlobalSettings = null;

        private claCollectionSQLSERVER _oListeServeurs = null;

        /// <summary>
        /// Protected so derived classes can write to the application log and the trace directly;
        /// _oTrace may be null whenever trace mode was off at construction.
        /// </summary>
        protected claJournal _oJournal = null;
        protected claJournal _oTrace = null;

        private claAppLicence _oLicence = null;
        private claProgression _oProgression = null;

        /// <summary>
        /// The constructor sets LoginUser and PasswordUser to empty strings, while the CdeLine pair
        /// stays null until assigned.
        /// </summary>
        private string _strLoginUser = null;
        private string _strPasswordUser = null;
        private string _strLoginUserCdeLine = null;
        private string _strPasswordUserCdeLine = null;

    #endregion

    #region "Propriétés"
    public int IdentifiantFct { get; set; } = 0;

        public ClaLocalisation Local
        {
            get
            {
                return _oLocal;
            }
            set
            {
                _oLocal = value;
            }
        }

        public claUserGlobalSettings UserGlobalSettings
        {
            get
            {
                return _oUserGlobalSettings;
            }
            set
            {
                _oUserGlobalSettings = value;
            }
        }

        public claUserProfile UserProfile
        {
            get
            {
                return _oUserProfile;
            }
            set
            {
                _oUserProfile = value;
            }
        }

        public claGlobalInfo GlobalInfo
        {
            get
            {
                return _oGlobalInfo;
            }
            set
            {
                _oGlobalInfo = value;
            }
        }

        /// <summary>
        /// The getter ignores ModeTrace and never returns null: if no trace journal exists,
        /// including after the setter was given null, it creates a new timestamped one.
        /// </summary>
        public claJournal Trace
        {
            get
            {
                //On gére le cas ou la trace est désactivé en cours de route 
                if (_oTrace == null)
                    _oTrace = new claJournal("DirectPlanning_Trace." + DateTimeTools.NowToFileNameString() + ".log", false);

                return _oTrace;
            }
            set
            {
                _oTrace = value;
            }
        }

        /// <summary>
        /// Read-only; it is assigned once in the constructor from claProgression.Instance(this).
        /// </summary>
        public claProgression Progression { get => this._oProgression; }

        public claCollectionSQLSERVER Liste_Serveurs
        {
            get { return this._oListeServeurs; }
            set { this._oListeServeurs = value; }
        }

        public claAppLicence Licence
        {
            get
            {
                return _oLicence;
            }
        }

        /// <summary>
        /// These four credential properties are hidden from debugger variable windows and from COM;
        /// they store and return values unchanged, with no validation.
        /// </summary>
        [ComVisible(false), DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public string LoginUser
        {
            get
            {
                return _strLoginUser;
            }
            set
            {
                _strLoginUser = value;
            }
        }

        [ComVisible(false), DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public string PasswordUser
        {
            get
            {
                return _strPasswordUser;
            }
            set
            {
                _strPasswordUser = value;
            }
        }

        [ComVisible(false), DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public string LoginUserCdeLine
        {
            get
            {
                return _strLoginUserCdeLine;
            }
            set
            {
                _strLoginUserCdeLine = value;
            }
        }

        [ComVisible(false), DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public string PasswordUserCdeLine
        {
            get
            {
                return _strPasswordUserCdeLine;
            }
            set
            {
                _strPasswordUserCdeLine = value;
            }
        }
        #endregion


        public claBag()
        {
            _oLocal = new ClaLocalisation();
            // Neither a false result nor an exception from ReadLanguage stops construction. The
            // user sees a message box and the bag continues with the localisation object as it is.
            try
            {
                if (_oLocal.ReadLanguage() == false)
                    MessageBox.Show("Internal Error - Bag.ReadLanguage : File is corrupt. Your settings couldn't be load. A new file is created.");
            }
            catch (Exception ex)
            {
                System.Windows.Forms.MessageBox.Show("Internal Error - Bag.ReadLanguage : " + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
            _oGlobalInfo = new claGlobalInfo();
            _oUserProfile = new claUserProfile();
            _oUserGlobalSettings = new claUserGlobalSettings();

            // PurgerJournal is called with 3000 on every construction, before anything is written
            // to the log in this session.
            _oJournal = new claJournal("DirectPlanning_Application.log", true);
            _oJournal.PurgerJournal(3000);

            // ModeTrace is checked only here at start-up. If it is off, _oTrace stays null, and
            // AjouterTrace creates the journal lazily if trace mode is switched on later.
            if (claGlobalInfo.ModeTrace)
            {
                _oTrace = new claJournal("DirectPlanning_Trace." + DateTimeTools.NowToFileNameString() + ".log", false);
            }


            _strLoginUser = string.Empty;
            _strPasswordUser = string.Empty;

            // Each bag gets a distinct GUID, stored in the public field P_GUID.
            P_GUID = Guid.NewGuid();

            // Progress and licence are built last and receive this, so any fields they read from
            // the bag during their own construction are already set.
            _oProgression = claProgression.Instance(this);
            _oLicence = new claAppLicence(this);
        }

        /// <summary>
        /// Clears the references, then calls Dispose(false). With false, the progress object is not
        /// disposed.
        /// </summary>
        ~claBag()
        {
            _oLocal = null;
            _oGlobalInfo = null;
            _oUserProfile = null;
            _oUserGlobalSettings = null;

            _oProgression = null;
            _oLicence = null;
            Dispose(false);
        }

        #region "Messages"

        /// <summary>
        /// Maps -2 to the date-conversion message and -1 to the boolean-conversion message, read
        /// through the localisation with a French fallback text. Any other code returns an empty
        /// string.
        /// </summary>
        public string getMsgError(int numError)
        {
            string msg = string.Empty;
            switch (numError)
            {
                case -2:
                    msg = _oLocal.GetText(Asy.Id_Res, "_#0517", "Impossible de convertir la date ");
                    break;
                case -1:
                    msg = _oLocal.GetText(Asy.Id_Res, "_#0516", "Impossible de convertir le format booléen saisi ");
                    break;
            }
            return (msg);
        }


        /// <summary>
        /// Writes p_Msg to a new text file in an Errors folder under the roaming application data
        /// folder, creating the folder first if needed. If the name p_Nom.&lt;timestamp&gt;.txt is
        /// taken, it tries p_Nom_1.&lt;timestamp&gt;.txt, then p_Nom_2, and so on. Any exception is
        /// swallowed. The method returns the last path it computed, or "" if the failure came
        /// before any path was built, so a returned path does not prove the file was written.
        /// </summary>
        public string Create_Error_LogFile(string p_Nom, string p_Msg)
        {
            string ret = "";
            try
            {
                int i = 1;
                if (!Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + @"\Kestrel Labs\DirectPlanning 4\Errors\"))
                    Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + @"\Kestrel Labs\DirectPlanning 4\Errors\");

                ret = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + @"\Kestrel Labs\DirectPlanning 4\Errors\" + p_Nom + "." + DateTime.Now.ToString("yyyy.MM.dd-HH.mm.ss") + ".txt";
                while (File.Exists(ret))
                {
                    // The timestamp is recomputed on every retry, so a retry can also move to a
                    // later second.
                    ret = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + @"\Kestrel Labs\DirectPlanning 4\Errors\" + p_Nom + "_" + i.ToString() + "." + DateTime.Now.ToString("yyyy.MM.dd-HH.mm.ss") + ".txt";
                    i++;
                }
                StreamWriter oSW = File.CreateText(ret);
                oSW.Write(p_Msg);
                oSW.Flush();
                oSW.Close();

            }
            catch (Exception ex)
            {

            }

            return ret;
        }
        #endregion

        #region "Journal/Trace"
        public void AjouterJournalSeparateur()
        {
            // Writes an 80-dash line; it does nothing when there is no journal.
            this._oJournal?.AjouterInfo(new string('-', 80));
        }

        /// <summary>
        /// The journal line is always attempted, but the trace line only appears in trace mode.
        /// </summary>
        public void AjouterJournalEtTrace(string p_msg, int p_retrait = 0)
        {
            this.AjouterJournal(p_msg, p_retrait);
            this.AjouterTrace(p_msg, p_retrait);
        }

        public void AjouterJournal(string p_msg, int p_retrait = 0)
        {

            if (this._oJournal != null)
            {
                // Each indentation level adds four spaces. For example, p_retrait 2 prefixes 8
                // spaces, and zero or negative values add none.
                if (p_retrait > 0)
                    p_msg = new string(' ', p_retrait * 4) + p_msg;
                // Journal lines carry the current process id so output from several running
                // instances can be told apart; trace lines do not.
                _oJournal.AjouterInfo("[PID:" + Process.GetCurrentProcess().Id.ToString() + "] - " + p_msg);
            }
        }

        public void AjouterTraceSeparateur()
        {
            // Unlike AjouterTrace, this and the Début/Fin helpers never create the trace journal;
            // they write nothing if it is still null.
            if (claGlobalInfo.ModeTrace && this._oTrace != null)
                this._oTrace.AjouterInfo(new string('-', 80));
        }

        public void AjouterTrace(string p_msg, int p_retrait = 0)
        {
            if (claGlobalInfo.ModeTrace)
            {
                if (this._oTrace == null)
                    this._oTrace = new claJournal("DirectPlanning_Trace." + DateTimeTools.NowToFileNameString() + ".log", false);

                if (p_retrait > 0)
                    p_msg = new string(' ', p_retrait * 4) + p_msg;

                this._oTrace.AjouterInfo(p_msg);
            }
        }

        public void AjouterTraceDebut(string p_msg)
        {
            if (claGlobalInfo.ModeTrace && this._oTrace != null)
                this._oTrace.AjouterInfo("[Début] " + p_msg);
        }

        public void AjouterTraceFin(string p_msg)
        {
            if (claGlobalInfo.ModeTrace && this._oTrace != null)
                this._oTrace.AjouterInfo("[Fin  ] " + p_msg);
        }
        #endregion

        #region IDisposable Support
        private bool disposedValue = false;

        protected virtual void Dispose(bool disposing)
        {
            // disposedValue makes repeated calls harmless, because the progress object is disposed
            // at most once and only on an explicit Dispose.
            if (!disposedValue)
            {
                if (disposing)
                {
                   _oProgression?.Dispose();
                }
            }
            disposedValue = true;
        }

        public void Dispose()
        {
            // Ne changez pas ce code. Mettez le code de nettoyage dans Dispose(bool disposing) ci-dessus.
            Dispose(true);
            // Prevents the finalizer from running after an explicit Dispose.
            GC.SuppressFinalize(this);
        }
        #endregion

        public System.Guid P_GUID;

    }
}
