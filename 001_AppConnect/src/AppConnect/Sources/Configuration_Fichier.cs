using System.Xml.Serialization;

namespace AppConnect.Sources
{
    public class Configuration_Fichier : Configuration_Source_Base
    {

        /// <summary>
        /// Répertoire de data du fichier à exporter
        /// </summary>
        public string Repertoire { get; set; }

        /// <summary>
        /// Fichier à exporter
        /// </summary>
        public string Fichier { get; set; }

        /// <summary>
        /// Encodage du fichier CSV
        /// </summary>
        public string Encodage { get; set; }

        public Configuration_Fichier()
        {
            this.Repertoire = string.Empty;
            this.Fichier = string.Empty;
            Encodage = System.Text.Encoding.UTF8.ToString();
        }
    }
}
