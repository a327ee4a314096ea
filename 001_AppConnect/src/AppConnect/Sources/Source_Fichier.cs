using System;
using System.Text;

namespace AppConnect.Sources
{
    /// <summary>
    /// Classe mère des sources lisant un fichier (CSV, XLS, cumul XLS) : répertoire et nom du fichier
    /// tirés de la configuration, encodage du fichier.
    /// </summary>
    public abstract class Source_Fichier : claSource
    {
        /// <summary>
        /// Répertoire du fichier source.
        /// </summary>
        protected string _strRepertoire = string.Empty;

        /// <summary>
        /// Nom du fichier source.
        /// </summary>
        protected string _strNomFichier = string.Empty;

        /// <summary>
        /// Encodage d'un fichier à partir de la valeur écrite dans la configuration : le nom de la
        /// classe d'encodage (Encoding.ToString()), ou une page de code ("1252-1252").
        /// </summary>
        public static Encoding f_getEncodage(string p_strEncodage)
        {
            int w_intPageCode;

            if (string.IsNullOrWhiteSpace(p_strEncodage))
                return Encoding.UTF8;
            if (p_strEncodage == Encoding.UTF8.ToString())
                return Encoding.UTF8;
            if (p_strEncodage == Encoding.ASCII.ToString())
                return Encoding.ASCII;
            if (p_strEncodage == Encoding.UTF7.ToString())
                return Encoding.UTF7;
            if (p_strEncodage == Encoding.UTF32.ToString())
                return Encoding.UTF32;

            string[] w_tabPageCode = p_strEncodage.Split('-');
            if (int.TryParse(w_tabPageCode[w_tabPageCode.Length - 1], out w_intPageCode))
                return Encoding.GetEncoding(w_intPageCode);

            return Encoding.Default;
        }
    }
}
