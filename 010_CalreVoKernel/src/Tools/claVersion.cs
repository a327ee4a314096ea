/*
 * Parses up to four dot-separated integers once, in the constructor. Versions are ordered by
 * comparing those parts from first to last, and the first difference decides. The trimmed text is
 * kept for ToString.
 */
using System;

namespace CalreVo.Tools
{
    /// <summary>
    /// Numéro de version "majeur.mineur.révision[.build]" comparable partie par partie ; une partie
    /// absente ou illisible vaut 0.
    /// </summary>
    public class claVersion : IComparable<claVersion>
    {
        private readonly string _strVersion;
        private readonly int[] _tabParties = new int[4];

        public claVersion(string p_strVersion)
        {
            _strVersion = (p_strVersion ?? string.Empty).Trim();
            string[] tabTextes = _strVersion.Split('.');
            // Parts after the fourth are ignored; a failed TryParse leaves 0, so "2.x.5" reads as
            // 2, 0, 5, 0.
            for (int i = 0; i < _tabParties.Length && i < tabTextes.Length; i++)
                int.TryParse(tabTextes[i], out _tabParties[i]);
        }

        public int Majeur
        {
            get { return _tabParties[0]; }
        }

        public int CompareTo(claVersion p_Autre)
        {
            if (p_Autre == null)
                return 1;
            for (int i = 0; i < _tabParties.Length; i++)
            {
                int intComparaison = _tabParties[i].CompareTo(p_Autre._tabParties[i]);
                if (intComparaison != 0)
                    return intComparaison;
            }
            return 0;
        }

        public override string ToString()
        {
            return _strVersion;
        }
    }
}
