/*
 * Holds the access settings of a database source, which EstValide checks per server type. The
 * password lives in memory in a SecureString. In the configuration it is written only as Base64
 * data protected for the current Windows user. After reading the configuration, Activer must be
 * called to fill Password back from that stored value.
 */
using System;
using System.Net;
using System.Security;
using System.Security.Cryptography;
using System.Text;
using System.Xml.Serialization;

namespace AppConnect.Sources
{
    /// <summary>
    /// Configuration d'accès d'une source base de données (SQL Server, Oracle, ODBC).
    /// </summary>
    public class Configuration_Base : Configuration_Source_Base
    {
        private SecureString _Password;
        /// <summary>
        /// Protected value read from the configuration, returned as is while no password is held in
        /// memory.
        /// </summary>
        private string _strPasswordProtege;

        public eTypeServeurBase Type { get; set; }

        public string Serveur { get; set; }

        public string Base { get; set; }

        public string User { get; set; }

        public string ConnectionString { get; set; }

        public string Requete { get; set; }

        /// <summary>
        /// Mot de passe saisi (non sérialisé en clair).
        /// </summary>
        [XmlIgnore]
        public SecureString Password
        {
            get { return _Password; }
        }

        /// <summary>
        /// Mot de passe protégé pour l'utilisateur courant, tel qu'il est écrit dans la configuration ;
        /// Activer() le recharge dans Password.
        /// </summary>
        public string Password_Protege
        {
            // With a password in memory, each read protects it again from its plain text, so the
            // written value always matches the current password.
            get
            {
                if (_Password.Length == 0)
                    return _strPasswordProtege;
                byte[] tabOctets = ProtectedData.Protect(Encoding.UTF8.GetBytes(PasswordToString()), null, DataProtectionScope.CurrentUser);
                return Convert.ToBase64String(tabOctets);
            }
            set { _strPasswordProtege = value; }
        }

        /// <summary>
        /// Every string starts empty, so EstValide and serialization never meet null.
        /// </summary>
        public Configuration_Base()
        {
            this.Type = eTypeServeurBase.Aucun;
            this.Serveur = string.Empty;
            this.Base = string.Empty;
            this.User = string.Empty;
            this.ConnectionString = string.Empty;
            this.Requete = string.Empty;
            this._Password = new SecureString();
            this._strPasswordProtege = string.Empty;
        }

        public void AddChar(char p_chr)
        {
            _Password.AppendChar(p_chr);
        }

        public string PasswordToString()
        {
            // NetworkCredential converts the SecureString to a plain string.
            return new NetworkCredential(string.Empty, _Password).Password;
        }

        /// <summary>
        /// Activation après lecture de la configuration : recharge le mot de passe protégé.
        /// </summary>
        public void Activer()
        {
            // Skips when nothing is stored or a password is already present, so a second call does
            // not append the characters again.
            if (string.IsNullOrWhiteSpace(_strPasswordProtege) || _Password.Length > 0)
                return;
            // Decoding or unprotecting errors, such as data protected by another user, propagate
            // to the caller.
            byte[] tabOctets = ProtectedData.Unprotect(Convert.FromBase64String(_strPasswordProtege), null, DataProtectionScope.CurrentUser);
            foreach (char chr in Encoding.UTF8.GetString(tabOctets))
            {
                _Password.AppendChar(chr);
            }
        }

        /// <summary>
        /// ODBC needs a connection string; SQL Server needs a server and a database; Oracle needs
        /// only a server. Any other type gives false.
        /// </summary>
        public bool EstValide()
        {
            switch (this.Type)
            {
                case eTypeServeurBase.ODBC:
                    return !string.IsNullOrWhiteSpace(this.ConnectionString);
                case eTypeServeurBase.SQLServer:
                    return !string.IsNullOrWhiteSpace(this.Serveur) && !string.IsNullOrWhiteSpace(this.Base);
                case eTypeServeurBase.Oracle:
                    return !string.IsNullOrWhiteSpace(this.Serveur);
            }
            return false;
        }
    }
}
