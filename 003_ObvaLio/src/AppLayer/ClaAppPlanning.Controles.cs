using System;
using System.Windows.Forms;
using CalreVo.Tools;
using ObvaLio.DataLayer;

namespace ObvaLio.AppLayer
{
    /// <summary>
    /// Checks made while a planning is opened (f_Planning_Ouvrir_Base, f_Planning_Ouvrir_Fichier):
    /// version of the base, maintenance lock, user and password, and the update of an older base.
    /// </summary>
    public partial class ClaAppPlanning
    {
        /// <summary>
        /// Reads the registry of the base and compares its version with the one this program
        /// writes (claGlobalInfo.VersionBase): an older base is marked for update
        /// (_blnPlanningMiseAJour), a newer one is refused.
        /// </summary>
        private bool f_Controler_Version(claDataScriptDP p_Script)
        {
            _dsSysRegistre = new dsSysRegistre();
            _oDataSysRegistre = new DataLayer.claDataSysRegistre(_oDataBasePlanning);
            if (!_oDataSysRegistre.Fill_SysRegistre(_dsSysRegistre))
            {
                f_Afficher_Message_Erreur(_oLocal.GetText(Asy.Id_Res, "_#1159", "Une erreur s'est produite lors de la lecture des données dans la base.%/Elle peut être dûe à une erreur réseau ou a une indisponibilité termporaire du serveur.%/Veuillez contacter votre administrateur réseau.", Array.Empty<string>()), new Exception(_oDataSysRegistre.ErrorMsg));
                return false;
            }
            _oSysRegistre.DataSet_Registre = _dsSysRegistre;

            string strVersion = Get_Valeur_Registre(eChapitreSysRegistre.Information_Base, eSousChapitreSysRegistre_Information.Information_Base, eCleSysRegistre_Information_Base.Version_Base).ToString().Trim();
            _VersionPlanning = new claVersion(strVersion.Length == 0 ? "0.0.0" : strVersion);
            int intCompare = _VersionPlanning.CompareTo(new claVersion(claGlobalInfo.VersionBase));
            if (intCompare > 0)
            {
                f_Afficher_Message_Erreur(_oLocal.GetText(Asy.Id_Res, "_#1153", "Le format du fichier ne correspond pas avec la version attendue.%1Impossible d'ouvrir le fichier.%1", Environment.NewLine) + _VersionPlanning.ToString());
                return false;
            }
            _blnPlanningMiseAJour = intCompare < 0;
            return true;
        }

        /// <summary>
        /// Refuses the opening while another session holds the maintenance lock of the base.
        /// </summary>
        private bool f_Controle_Maintenance()
        {
            if (_oClaLock.Get_Lock() && !_oClaLock.Lock_Obtenu && _oClaLock.Lock_Courant.Type_Lock == eTypeLock.Maintenance)
            {
                f_Afficher_Message(_oLocal.GetText(Asy.Id_Res, "_#0047", "Planning réservé par un autre utilisateur ", Array.Empty<string>()), "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Stop);
                return false;
            }
            return true;
        }

        /// <summary>
        /// Loads the users of the base, then checks the user: the login given on the command line
        /// in batch mode, else the one typed in the login window.
        /// </summary>
        private bool f_Controle_Utilisateur(ref string p_strMessage, Form p_FrmMain)
        {
            if (!f_DatasetCharger_Utilisateur())
                return false;
            return f_Controle_Utilisateur_Memoire(p_FrmMain);
        }

        /// <summary>
        /// Checks a login and password against the users in memory (_dsSysUser): the password is
        /// compared in its encrypted form, as f_Creer_Utilisateur stores it. The login window is
        /// shown again after a refusal, until it is cancelled.
        /// </summary>
        private bool f_Controle_Utilisateur_Memoire(Form p_FrmMain)
        {
            string strLogin = _oBag.LoginUserCdeLine;
            string strPassword = _oBag.PasswordUserCdeLine;
            bool blnFenetre = !claGlobalInfo.ModeBatch && string.IsNullOrEmpty(strLogin);
            do
            {
                if (blnFenetre)
                {
                    using (frmLoginUser oLogin = new frmLoginUser(_oBag))
                    {
                        oLogin.Nom_Planning = _oFileInfo.Nom_Courant;
                        if (oLogin.ShowDialog(p_FrmMain) != DialogResult.OK)
                            return false;
                        strLogin = oLogin.Login;
                        strPassword = oLogin.Password;
                    }
                }
                if (f_Verifier_Utilisateur(strLogin ?? string.Empty, strPassword ?? string.Empty))
                {
                    _oBag.LoginUser = strLogin;
                    _oBag.PasswordUser = strPassword;
                    return true;
                }
                f_Afficher_Message(_oBag.Local.GetText(Asy.Id_Res, "_#0055", "Utilisateur inconnu."), "DirectPlanning 4", MessageBoxButtons.OK, MessageBoxIcon.Stop);
            } while (blnFenetre);
            return false;
        }

        private bool f_Verifier_Utilisateur(string p_strLogin, string p_strPassword)
        {
            ClaCryptographie oCryp = new ClaCryptographie("CRYPTO_KEY_PLACEHOLDER__", "IV_PLACE");
            if (!oCryp.EncrypteChaine(p_strPassword))
                return false;
            foreach (dsSysUser.SYS_USERRow oRow in _dsSysUser.SYS_USER.Rows)
            {
                if (oRow.RowState == System.Data.DataRowState.Deleted || !oRow.FLAG_ACTIF)
                    continue;
                if (string.Equals(oRow.LOGIN, p_strLogin, StringComparison.OrdinalIgnoreCase))
                    return oRow.PASSWORD == oCryp.ChaineEncryptee;
            }
            return false;
        }

        /// <summary>
        /// Update of the structure of an older base, before its data are read. The program holds no
        /// statement of structure change (the script's LastError stays empty); the data of the base
        /// are brought up to date after the load (day types v2, patches, Version_Base written once
        /// _blnMiseAJourReussie).
        /// </summary>
        private bool f_Planning_Mise_A_Jour(claDataScriptDP p_Script)
        {
            return p_Script.LastError.Length == 0;
        }
    }
}
