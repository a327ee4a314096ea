/*
 * Reads and writes the SYS_REGISTRE table through one generic adapter, using the same fill and
 * update pattern as the other data classes. It also reads a single registry value directly from a
 * named database with a raw query.
 */
using System;
using System.Text;

using System.Data;

using CalreVo.Data;
using CalreVo.Kernel;

namespace ObvaLio.DataLayer
{
    public class claDataSysRegistre : claDataAccess
    {
        CalreVo.Data.claDataAdapter _oDataAdapter_SysRegistre;

        public claDataSysRegistre(claDataBase p_base)
            : base(p_base)
        {
            _oDataAdapter_SysRegistre = _oDataObjectProvider.NewGenericDataAdapter(new dsSysRegistre.SYS_REGISTREDataTable());
        }

        public bool Fill_SysRegistre(DataSet ds)
        {
            if (!_oDataAdapter_SysRegistre.Fill(ds))
            {
                f_Catch_Error(_oDataAdapter_SysRegistre.ErrorMsg, "Fill_SysRegistre", ds);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Clears the result values. A null ds returns true without any database call. Otherwise
        /// one forced update runs, and its warning is reported on success.
        /// </summary>
        public bool Update_SysRegistre(DataSet ds)
        {
            f_Raz_Result();

            if (ds == null)
                return true;

            if (!_oDataAdapter_SysRegistre.ForceUpdate(ds))
            {
                f_Catch_Error(_oDataAdapter_SysRegistre.ErrorMsg, "Update_SysRegistre", ds);
                return false;
            }
            f_Catch_Warning(_oDataAdapter_SysRegistre.WarningMsg);
            return true;
        }

        /// <summary>
        /// Looks up the value for a chapter, sub-chapter and key, whose enum descriptions are used
        /// as the column values. The database name fills {3}. It returns the first row's VALEUR, or
        /// an empty string if the reader fails or finds no row. No error is recorded in either
        /// case.
        /// </summary>
        public string Get_Valeur_Registre_From_Base(string p_NomBase, eChapitreSysRegistre p_Chapitre, Enum p_SousChapitre, Enum p_Cle)
        {
            string strValeur = string.Empty;
            string SQL = @"SELECT VALEUR FROM [{3}].dbo.SYS_REGISTRE WHERE CHAPITRE = {0} AND "
                                                                        + "SOUS_CHAPITRE = {1} AND "
                                                                        + "CLE = {2}";
            claDataReader cmd = _oDataObjectProvider.NewDataReader();

            // Closing brackets in the database name are doubled so it stays inside the bracketed
            // identifier. For example, "a]b" gives [a]]b].dbo.SYS_REGISTRE, and a null name gives
            // [].
            cmd.CommandText = string.Format(SQL, SqlTools.PrepareString(claEnumAcces.GetDescription(p_Chapitre), true),
                                                 SqlTools.PrepareString(claEnumAcces.GetDescription(p_SousChapitre), true),
                                                 SqlTools.PrepareString(claEnumAcces.GetDescription(p_Cle), true),
                                                 (p_NomBase ?? string.Empty).Replace("]", "]]"));

            if (cmd.ExecuteReader())
            {
                if (cmd.HasRows)
                {
                    cmd.Read();
                    strValeur = cmd.GetString(0);
                }
            }
            return strValeur;
        }
    }
}
