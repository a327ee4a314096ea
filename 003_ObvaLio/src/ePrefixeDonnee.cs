using System;
using System.Reflection;

namespace ObvaLio
{
    /// <summary>
    /// Donnée élémentaire de référence de l'application.
    /// </summary>
    [Obfuscation(Exclude = true)]
    public class ePrefixeDonnee
    {

        /// <summary>
        /// Identifiant unique auto-incrémenté.
        /// </summary>
        public const String ID = "ID";

        /// <summary>
        /// Identifiant technique unique affecté par l'application externe.
        /// </summary>
        public const String ID_ERP = "ID_ERP";

        /// <summary>
        /// Code saisie.
        /// </summary>
        public const String COD = "COD";

        /// <summary>
        /// Libellé.
        /// </summary>
        public const String LIB = "LIB";

        /// <summary>
        /// Regroupement de données.
        /// </summary>
        public const String ORDRE = "ORDRE";

        /// <summary>
        /// Paramètre.
        /// </summary>
        public const String PARAM = "PARAM";

        /// <summary>
        /// Données numériques.
        /// </summary>
        public const String NUM = "NUM";

        /// <summary>
        /// Données extérieurs.
        /// </summary>
        public const String EXT = "EXT";

        /// <summary>
        /// Donnée de référence, illustré par le code commençant par "#".
        /// </summary>
        public const String DREF = "DREF";
    }
}
