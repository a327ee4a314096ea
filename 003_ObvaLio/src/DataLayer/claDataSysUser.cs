/*
 * Loads and saves the user tables (users, user registry, forbidden display modes and forbidden
 * configurable lists) through four generic adapters built in the constructor. It also looks up a
 * user's display name by id. Fill and update walk the four adapters in the same order, stopping at
 * the first failure.
 */
using System.Data;

using CalreVo.Data;
using CalreVo.Kernel;

namespace ObvaLio.DataLayer
{
    public class claDataSysUSer : claDataAccess
    {
        private CalreVo.Data.claDataAdapter _oDataAdapter_SysUser;
        private CalreVo.Data.claDataAdapter _oDataAdapter_SysUserRegistre;
        private CalreVo.Data.claDataAdapter _oDataAdapter_SysUserModeAffichage;
        private CalreVo.Data.claDataAdapter _oDataAdapter_SysUserListeParametrable;

        public claDataSysUSer(claDataBase p_base)
            : base(p_base)
		{
            _oDataAdapter_SysUser = _oDataObjectProvider.NewGenericDataAdapter(new dsSysUser.SYS_USERDataTable());
            _oDataAdapter_SysUserRegistre = _oDataObjectProvider.NewGenericDataAdapter(new dsSysUser.SYS_USER_REGISTREDataTable());
            _oDataAdapter_SysUserModeAffichage = _oDataObjectProvider.NewGenericDataAdapter(new dsSysUser.SYS_USER_MODE_AFFICHAGE_INTERDITDataTable());
            _oDataAdapter_SysUserListeParametrable = _oDataObjectProvider.NewGenericDataAdapter(new dsSysUser.SYS_USER_LISTE_PARAMETRABLE_INTERDITDataTable());
        }

        /// <summary>
        /// Fills SYS_USER, then the user registry, then the two forbidden-item tables into ds. Each
        /// failure is recorded under its own label, and the adapters after it are skipped.
        /// </summary>
        public bool Fill_SysUser(DataSet ds)
        {
            if (!_oDataAdapter_SysUser.Fill(ds))
            {
                f_Catch_Error(_oDataAdapter_SysUser.ErrorMsg, "Fill_SysUser", ds);
                return false;
            }

            if (!_oDataAdapter_SysUserRegistre.Fill(ds))
            {
                f_Catch_Error(_oDataAdapter_SysUserRegistre.ErrorMsg, "Fill_SysUserRegistre", ds);
                return false;
            }

            if (!_oDataAdapter_SysUserModeAffichage.Fill(ds))
            {
                f_Catch_Error(_oDataAdapter_SysUserModeAffichage.ErrorMsg, "Fill_SysUserModeAffichage", ds);
                return false;
            }

            if (!_oDataAdapter_SysUserListeParametrable.Fill(ds))
            {
                f_Catch_Error(_oDataAdapter_SysUserListeParametrable.ErrorMsg, "Fill_SysUserListeUserParametrable", ds);
                return false;
            }

            return true;
        }

        /// <summary>
        /// A null ds returns true after the result reset. Otherwise each adapter's forced update
        /// runs in fill order, with its warning reported on success. A failure stops the remaining
        /// adapters, and the earlier writes are not undone here.
        /// </summary>
        public bool Update_SysUser(DataSet ds)
        {
            f_Raz_Result();

            if (ds == null)
                return true;

            if (!_oDataAdapter_SysUser.ForceUpdate(ds))
            {
                f_Catch_Error(_oDataAdapter_SysUser.ErrorMsg, "Update_SysUser", ds);
                return false;
            }
            f_Catch_Warning(_oDataAdapter_SysUser.WarningMsg);

            if (!_oDataAdapter_SysUserRegistre.ForceUpdate(ds))
            {
                f_Catch_Error(_oDataAdapter_SysUserRegistre.ErrorMsg, "Update_SysUserRegistre", ds);
                return false;
            }
            f_Catch_Warning(_oDataAdapter_SysUserRegistre.WarningMsg);

            if (!_oDataAdapter_SysUserModeAffichage.ForceUpdate(ds))
            {
                f_Catch_Error(_oDataAdapter_SysUserModeAffichage.ErrorMsg, "Fill_SysUserModeAffichage", ds);
                return false;
            }
            f_Catch_Warning(_oDataAdapter_SysUserModeAffichage.WarningMsg);

            if (!_oDataAdapter_SysUserListeParametrable.ForceUpdate(ds))
            {
                f_Catch_Error(_oDataAdapter_SysUserListeParametrable.ErrorMsg, "Fill_SysUserListeUserParametrable", ds);
                return false;
            }
            f_Catch_Warning(_oDataAdapter_SysUserListeParametrable.WarningMsg);

            return true;
        }

        /// <summary>
        /// Returns the name and first name joined by a comma and a space, so columns "A" and "B"
        /// give "A, B". A null p_Id_User throws at ToString.
        /// </summary>
        public string GetNom_ByIdUser(object p_Id_User)
        {
            f_Raz_Result();
            claDataCommand cmd = _oDataObjectProvider.NewDataCommand();

            cmd.CommandText = "SELECT nom + ', ' + prenom AS nom_prenom_user FROM SYS_USER WHERE id_user = " + SqlTools.PrepareString(p_Id_User.ToString(), true);

            // When the command fails, the error is recorded and "Unknown" is returned.
            if (!cmd.ExecuteScalar())
            {
                f_Catch_Error(cmd.ErrorMsg, "GetNom_ByIdUser");
                return "Unknown";
            }

            // No matching user also returns "Unknown", but without recording an error, so callers
            // cannot tell the two cases apart from the return value alone.
            if (cmd.NotFound)
                return "Unknown";

            return cmd.Result.ToString();
        }
    }
}
