using System;

namespace CalreVo.Kernel
{
    public static class StringTools
    {
        private const string SEPARATEUR = "--------------------------------------------------------------------------------";

        /// <summary>
        /// Ajoute une ligne au texte : un saut de ligne (si le texte n'est pas vide), le retrait de
        /// quatre espaces par niveau, puis p_strLigne. Sans ligne, ajoute une ligne vide.
        /// </summary>
        public static void ConcatNewLine(ref string p_strTexte, string p_strLigne = "", int p_intRetrait = 0)
        {
            string strLigne = new string(' ', Math.Max(p_intRetrait, 0) * 4) + (p_strLigne ?? string.Empty);
            if (string.IsNullOrEmpty(p_strTexte))
                p_strTexte = strLigne;
            else
                p_strTexte = p_strTexte + Environment.NewLine + strLigne;
        }

        /// <summary>
        /// Ajoute une ligne de séparation au texte.
        /// </summary>
        public static void ConcatNewSep(ref string p_strTexte)
        {
            ConcatNewLine(ref p_strTexte, SEPARATEUR);
        }

        /// <summary>
        /// Le texte réduit à ses p_intLongueur premiers caractères (tel quel s'il est plus court ou nul).
        /// </summary>
        public static string Truncate(this string p_strTexte, int p_intLongueur)
        {
            if (string.IsNullOrEmpty(p_strTexte) || p_strTexte.Length <= p_intLongueur)
                return p_strTexte;
            return p_strTexte.Substring(0, p_intLongueur);
        }

        /// <summary>
        /// Le texte avec sa première lettre en majuscule (tel quel s'il est vide ou nul).
        /// </summary>
        public static string FirstLetterToUpper(this string p_strTexte)
        {
            if (string.IsNullOrEmpty(p_strTexte))
                return p_strTexte;
            return char.ToUpper(p_strTexte[0]) + p_strTexte.Substring(1);
        }
    }
}
