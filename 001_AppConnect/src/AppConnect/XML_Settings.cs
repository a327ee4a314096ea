using System;
using System.Collections.Generic;
using System.Xml.Serialization;


namespace AppConnect
{
    /// <summary>
    /// Classe XML_Settings.
    /// Fichier de configuration de l'application.
    /// </summary>
    public class XML_Settings
    {
        private String _strRepertoire;
        private String _strLanguage;
        private List<String> _lstRepertoireRecents;
        private String _strVersionReadMe;

        /// <summary>
        /// Gets or sets the Repertoire
        /// </summary>
        public String Repertoire { get => _strRepertoire; set => _strRepertoire = value; }
        /// <summary>
        /// Gets or sets the Language
        /// </summary>
        public String Language { get => _strLanguage; set => _strLanguage = value; }
        /// <summary>
        /// Gets or sets the RepertoiresRecents
        /// </summary>
        public List<String> Repertoires_Recents { get => _lstRepertoireRecents; set => _lstRepertoireRecents = value; }
        /// <summary>
        /// Gets or sets the Version
        /// </summary>
        public String Version { get => _strVersionReadMe; set => _strVersionReadMe = value; }

        /// <summary>
        /// Initializes a new instance of the <see cref="XML_Settings"/> class.
        /// </summary>
        public XML_Settings()
        {
            _strLanguage = cc.oj("", 61556);
            _strRepertoire = string.Empty;
            _lstRepertoireRecents = new List<string>();
            _strVersionReadMe = string.Empty;
        }
    }
}
