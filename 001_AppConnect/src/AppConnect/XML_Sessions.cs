using System;
using System.Xml.Serialization;

namespace AppConnect
{
    /// <summary>
    /// Classe XML_Sessions.
    /// Fichier de configuration des sessions.
    /// </summary>
    public class XML_Sessions
    {
        private String _strServeurSQL;

        private String _strNomBaseSQL;

        private Int32 _nbJoursSessions;

        private Boolean _blnEpurationAutoActive;

        /// <summary>
        /// Gets or sets the ServeurSQL
        /// </summary>
        public String ServeurSQL { get => _strServeurSQL; set => _strServeurSQL = value; }
        /// <summary>
        /// Gets or sets the NomBaseSQL
        /// </summary>
        public String NomBaseSQL { get => _strNomBaseSQL; set => _strNomBaseSQL = value; }
        /// <summary>
        /// Gets or sets the NbJourSessions
        /// </summary>
        public Int32 NbJourSessions { get => _nbJoursSessions; set => _nbJoursSessions = value; }
        /// <summary>
        /// Gets or sets the Epuration_Auto_Active
        /// </summary>
        public Boolean Epuration_Auto_Active { get => _blnEpurationAutoActive; set => _blnEpurationAutoActive = value; }

        /// <summary>
        /// Initializes a new instance of the <see cref="XML_Sessions"/> class.
        /// </summary>
        public XML_Sessions()
        {
            _strNomBaseSQL = string.Empty;
            _strServeurSQL = string.Empty;
            _nbJoursSessions = 200;
            _blnEpurationAutoActive = false;
        }
    }
}
