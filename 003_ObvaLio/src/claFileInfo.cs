/*
 * Describes one database connection entry: host, database name, file path, credentials, display
 * name, last-open date and whether the connection is file-based. Serialize and Deserialize convert
 * it to and from a string dictionary. Setting HostName or FilePath recomputes DataBaseName from
 * the file path, while Deserialize writes the fields directly and skips that step. Est_Base_Locale
 * judges locality from the host name text alone.
 */
using System;
using System.Collections.Generic;
using System.IO;

using ObvaLio.AppLayer;

namespace ObvaLio
{
    public class claFileInfo
    {
        
        #region "Constantes"
        private const string LOCALHOST = @"localhost";
        #endregion

        #region "Variables Locales"
        private string  _HostName = "",
                        _DataBaseName = "",
                        _FilePath = "";
        private string _strLogin, _strPwd;
        private bool _IsConverted = false;
        
        /// <summary>
        /// DateTime.MaxValue stands in until a date is set or deserialized.
        /// </summary>
        private DateTime _LastOpenDate = DateTime.MaxValue;
        private string _NomCourant = "";
        private bool _blnIsFile = false; //True s'il s'agit d'une connexion par fichier
        #endregion

        public claFileInfo()
        {
            _HostName = LOCALHOST;   //Par défaut, on est en local
            _strLogin = string.Empty;
            _strPwd = string.Empty;

        }

        #region "Propriétés"

        public string HostName
        {
            get { return _HostName; }
            // The base name is rederived from _FilePath, not from the host. If FilePath is empty,
            // setting HostName clears DataBaseName to "".
            set
            {
                _HostName = value;
                this.f_Set_BaseName();
            }
        }
        public string DataBaseName
        {
            get { return _DataBaseName; }
            set { _DataBaseName = value; }
        }
        
        public string Login
        {
            get { return _strLogin; }
            set { _strLogin = value; }
        }
        public string Password
        {
            get { return _strPwd; }
            set { _strPwd = value; }
        }
        public string FilePath
        {
            get { return _FilePath; }
            // For example, a FilePath of C:\data\Plan.mdf sets DataBaseName to "Plan", replacing
            // any value set earlier.
            set
            {
                _FilePath = value;
                this.f_Set_BaseName();
            }
        }

        /// <summary>
        /// Nom du fichier
        /// </summary>
        public string FileName
        {
            get { return System.IO.Path.GetFileName(this._FilePath); }
        }

        public bool IsConverted
        {
            get { return _IsConverted; }
            set { _IsConverted = value; }
        }

        /// <summary>
        /// Date de dernière ouverture 
        /// </summary>
        public DateTime LastOpenDate
        {
            get { return _LastOpenDate; }
            set { _LastOpenDate = value; }
        }

        public string Nom_Courant
        {
            get { return _NomCourant; }
            set { _NomCourant = value; }
        }

        public bool Est_Fichier
        {
            get { return _blnIsFile; }
            set { _blnIsFile = value; }
        }

        #endregion
        #region "Méthodes"
        /// <summary>
        /// The password is written as stored, is_file becomes "True" or "False", and the date is
        /// written in ISO form through DateTimeTools.
        /// </summary>
        public System.Collections.Generic.Dictionary<string, string> Serialize()
        {
            System.Collections.Generic.Dictionary<string, string> ret = new System.Collections.Generic.Dictionary<string, string>();

            ret.Add("basename", this._DataBaseName);
            ret.Add("hostname", this._HostName);
            ret.Add("filepath", this._FilePath);
            ret.Add("last_open_date", CalreVo.Kernel.DateTimeTools.DateTimeToISO(this._LastOpenDate));
            ret.Add("database_common_name", this._NomCourant);
            ret.Add("user_login", this._strLogin);
            ret.Add("user_password", this._strPwd);
            ret.Add("is_file", this._blnIsFile.ToString());
            return ret;
        }

        /// <summary>
        /// Keys it does not recognise are ignored, and missing keys leave the current values
        /// untouched. Key order does not matter because no field is derived from another here.
        /// </summary>
        public void Deserialize(System.Collections.Generic.Dictionary<string, string> p_Dico)
        {
            foreach (KeyValuePair<string, string> item in p_Dico)
            {
                switch (item.Key)
                {
                    case "basename":
                        this._DataBaseName = item.Value;
                        break;
                    case "hostname":
                        this._HostName = item.Value;
                        break;
                    case "filepath":
                        this._FilePath = item.Value;
                        break;
                    case "last_open_date":
                        DateTime dtTest;
                        // A date that cannot be parsed keeps the previous LastOpenDate instead of
                        // failing.
                        if (DateTime.TryParse(item.Value, out dtTest))
                            this._LastOpenDate = dtTest;
                        break;
                    case "database_common_name":
                        this._NomCourant = item.Value;
                        break;
                    case "user_login":
                        this._strLogin = item.Value;
                        break;
                    case "user_password":
                        this._strPwd = item.Value;
                        break;
                    case "is_file":
                        // bool.Parse throws on text other than true/false, and the exception
                        // leaves the fields already read in their new state.
                        this._blnIsFile = bool.Parse(item.Value);
                        break;

                }
            }
        }
        /// <summary>
        /// Retourne vrai si cette base est sur localhost ou sur la machine courante
        /// </summary>
        /// <returns></returns>
        public bool Est_Base_Locale()
        {
            // The machine-name test is a case-sensitive substring match, while the localhost test
            // is case-insensitive. For example, "LOCALHOST\SQLEXPRESS" counts as local.
            return (this._HostName.Contains(Environment.MachineName) || this._HostName.ToLower().Contains(LOCALHOST));
        }

        private void f_Set_BaseName()
        {
            this._DataBaseName = Path.GetFileNameWithoutExtension(this._FilePath);
        }
        #endregion
    }
}
