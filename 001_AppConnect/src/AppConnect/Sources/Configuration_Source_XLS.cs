using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace AppConnect.Sources
{
    public class Configuration_XLS : Configuration_Fichier
    {

        /// <summary>
        /// Nom de la feuille excel à lire
        /// </summary>
        public string Feuille { get; set; }

        /// <summary>
        /// Index de la ligne contenant les libellés
        /// </summary>
        public int Index_Ligne_Titre { get; set; }

        /// <summary>
        /// Index de la première ligne contenant des données réelles (généralement Index_Ligne_Titre + 1)
        /// </summary>
        public int Index_1_Ligne { get; set; }

        /// <summary>
        /// Caractère délimiteur du CSV
        /// </summary>
        public char Separateur { get; set; }

        public Configuration_XLS()
        {
            this.Feuille = string.Empty;
            this.Index_Ligne_Titre = 1; // index de la ligne des titres
            this.Index_1_Ligne = 2;     // index de la premièeligne de données
            this.Separateur = ';';      // caractère de séparation des colonne ;
        }
    }

    public class Configuration_XLS_Cumul : Configuration_Fichier
    {

        /// <summary>
        /// Nom de la feuille excel à lire
        /// </summary>
        public string Feuille { get; set; }

        /// <summary>
        /// Index de la ligne contenant les libellés
        /// </summary>
        public int Index_Ligne_Titre { get; set; }

        /// <summary>
        /// Index de la première ligne contenant des données réelles (généralement Index_Ligne_Titre + 1)
        /// </summary>
        public int Index_1_Ligne { get; set; }

        /// <summary>
        /// Permet de filtrer les feuilles par nomenclature
        /// </summary>
        public string Format_Nom_Feuilles { get; set; }

        /// <summary>
        /// Permet d'exclure des feuilles du chargement
        /// </summary>
        public List<string> Liste_Feuilles_Exclues { get; set; }

        public bool Type_Format { get; set; }

        public string Format_NomFichier { get; set; }

        public Configuration_XLS_Cumul()
        {
            this.Feuille = string.Empty;
            this.Index_Ligne_Titre = 1; // index de la ligne des titres
            this.Index_1_Ligne = 2;     // index de la premièeligne de données
            this.Format_Nom_Feuilles = string.Empty;
            this.Liste_Feuilles_Exclues = new List<string>();
        }
    }
}
