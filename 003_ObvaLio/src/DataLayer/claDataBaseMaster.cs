/*
 * Opens and closes a SQL Server connection through the inherited connection object, and checks
 * whether a named database exists on the server. The constructor fills the inherited account
 * fields. Open lets the inherited f_Initialiser_Infos_Connexion prepare the connection details
 * from the login before the connection is opened. Every failure is reported as false, with the
 * text left in _ErrorMsg for the caller to read.
 */
using System;
using System.Data.SqlClient;
using System.Diagnostics;
using System.Linq;
using System.Security.Cryptography;
using System.Windows.Forms;
using CalreVo.Data;
using CalreVo.Kernel;

namespace ObvaLio.DataLayer
{
    public class claDataBaseMaster : claDataBase
    {
        /// <summary>
        /// Stores the file information and sets the two account names and two passwords in
        /// inherited fields.
        /// </summary>
        public claDataBaseMaster(claFileInfo p_oFileInfo)
        {
            _oFileInfo = p_oFileInfo;
            _UserId = "directplanning";
            _NewUserId = "user_directplanning";
            _UserPassword = "<db-password>";
            _UserPasswordStrong = "<db-password-strong>";
        }
        ~claDataBaseMaster()
        {

        }

        public bool Open(string p_Login,string p_Password)
        {
            // If preparing the connection details fails, nothing is opened and false is returned
            // without setting a message here. The login is passed by ref, so the preparation step
            // may rewrite the caller's variable.
            if (!f_Initialiser_Infos_Connexion(ref p_Login, p_Password))
            {
                return false;
            }
            try
            {
                // A false result from the connection wrapper carries its own error text and stack
                // trace, which are copied so callers read them from this object.
                if (!_oDataConnection.Open())
                {
                    _ErrorMsg = _oDataConnection.ErrorMsg;
                    _StackTrace = _oDataConnection.StackTrace;
                    return false;
                }
            }
            catch (Exception ex)
            {
                // An exception thrown while opening is turned into a false return, with its
                // message kept in _ErrorMsg.
                _ErrorMsg = ex.Message;
                return false;
            }
            return true;
        }
        public bool Close()
        {
            if (_oDataConnection != null)
            {
                _oDataConnection.Close();
            }
            // Returns true even when no connection object exists.
            return true;
        }

        public bool ExisteDataBase(string p_NomBase)
        {
            claDataReader oDataReader;
            bool blnReturn = false;

            f_Raz_Result();

            oDataReader = _oDataObjectProvider.NewDataReader();
            // Single quotes in the name are doubled so the value stays inside the SQL string
            // literal, and a null name becomes an empty one. For example, O'Brien becomes
            // O''Brien.
            oDataReader.CommandText = "select name from sys.databases where name = '" + (p_NomBase ?? string.Empty).Replace("'", "''") + "'";
            if (!oDataReader.ExecuteReader())
            {
                f_Catch_Error(oDataReader.ErrorMsg, "ExisteDataBase");
                blnReturn = false;
            }
            else
            {
                // Any returned row means a database with that exact name exists. The row's content
                // is never read.
                if (oDataReader.HasRows)
                {
                    blnReturn = true;
                }
                else
                {
                    blnReturn = false;
                }
            }
            // The reader is closed on both the success and the error path before the result is
            // returned.
            oDataReader.Close();

            return blnReturn;

        }
    }
}
