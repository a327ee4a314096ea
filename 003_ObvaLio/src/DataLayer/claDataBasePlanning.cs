using System;
using System.ServiceProcess;
using CalreVo.Data;
using CalreVo.Kernel;

namespace ObvaLio.DataLayer
{
    /// <summary>
    /// Connection to the base of one planning (the one its claFileInfo names), opened with the
    /// application account of the plannings, as claDataBaseMaster does for the master base.
    /// </summary>
    public class claDataBasePlanning : claDataBase
    {
        /// <summary>Service of the local SQL Server instance of the plannings (SQLEXPRESS_VSW).</summary>
        private const string ServiceName = "MSSQL$SQLEXPRESS_VSW";

        private claBag _oBag;
        private string _DernierCodeErreur = string.Empty;

        public claDataBasePlanning(claFileInfo p_oFileInfo, claBag p_oBag)
        {
            _oFileInfo = p_oFileInfo;
            _oBag = p_oBag;
            _DataEngine = eDataEngine.OpenJET2007;
            _UserId = "directplanning";
            _NewUserId = "user_directplanning";
            _UserPassword = "<db-password>";
            _UserPasswordStrong = "<db-password-strong>";
        }

        /// <summary>Error code of the connection when the last open failed.</summary>
        public string CodeErreur => _DernierCodeErreur;

        /// <summary>
        /// When set, Open uses the application account alone and does not fall back to the former
        /// account (no account is set up for the caller).
        /// </summary>
        public bool BloqueCreationUtilisateur { get; set; }

        /// <summary>
        /// Opens the base with the application account (strong password); when that fails, and
        /// unless BloqueCreationUtilisateur is set, with the former account. With
        /// p_blnSuperUtilisateur, with the server's super user. False on failure, the reason in
        /// ErrorMsg and CodeErreur.
        /// </summary>
        public bool Open(bool p_blnSuperUtilisateur)
        {
            f_Raz_Result();
            _DernierCodeErreur = string.Empty;
            string strUser = p_blnSuperUtilisateur ? SQLServerTool.st_SUPERUSER : _NewUserId;
            string strPwd = p_blnSuperUtilisateur ? SQLServerTool.st_SUPERPASSWORD : _UserPasswordStrong;
            if (f_Open(ref strUser, strPwd))
                return true;
            if (p_blnSuperUtilisateur || BloqueCreationUtilisateur)
                return false;
            f_Raz_Result();
            return f_Open(ref _UserId, _UserPassword);
        }

        private bool f_Open(ref string p_strUser, string p_strPwd)
        {
            if (!f_Initialiser_Infos_Connexion(ref p_strUser, p_strPwd))
                return false;
            if (!_oDataConnection.Open())
            {
                _DernierCodeErreur = _oDataConnection.ErrorCode;
                _StackTrace = _oDataConnection.StackTrace;
                f_Catch_Error(_oDataConnection.ErrorMsg, "Impossible d'ouvrir la connexion aux données", null, "");
                return false;
            }
            return true;
        }

        /// <summary>A transaction still open is rolled back. Always true.</summary>
        public bool Close()
        {
            if (_oDataConnection != null)
            {
                if (_oDataConnection.TransactionStarted)
                    _oDataConnection.Rollback();
                _oDataConnection.Close();
            }
            return true;
        }

        /// <summary>True when the service of the local SQL Server instance is running.</summary>
        public static bool TestServiceIsLaunch()
        {
            ServiceController[] ctl;
            // Mono has no service list (NotImplementedException): no SQL Server service runs there.
            try { ctl = ServiceController.GetServices(); } catch (NotImplementedException) { return false; }
            foreach (ServiceController sc in ctl)
            {
                if (string.Compare(sc.ServiceName, ServiceName, true) == 0)
                    return sc.Status == ServiceControllerStatus.Running;
            }
            return false;
        }
    }
}
