using System;

namespace ObvaLio
{
    /// <summary>
    /// Key of a data group of the lists and displays: its type and its number joined by "_"
    /// ("ENTITE_2"); GetNumDonnee reads the number back.
    /// </summary>
    public class claStrDonnee
    {
        public static string BuildKey(string p_strTypeDonnee, long p_lngNumDonnee)
        {
            return p_strTypeDonnee + "_" + p_lngNumDonnee.ToString();
        }

        /// <summary>The number after the last "_" of the key; 0 when there is none.</summary>
        public static int GetNumDonnee(string p_strKey)
        {
            int intNum = 0;
            if (!string.IsNullOrEmpty(p_strKey))
                int.TryParse(p_strKey.Substring(p_strKey.LastIndexOf('_') + 1), out intNum);
            return intNum;
        }
    }
}
