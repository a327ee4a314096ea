using System;
using System.Globalization;

namespace CalreVo.Kernel
{
    /// <summary>
    /// Littéraux et clauses des filtres de lignes (DataTable.Select, DataView.RowFilter,
    /// DataTable.Compute) : chaînes entre apostrophes doublées, dates entre dièses au format
    /// invariant (#MM/dd/yyyy HH:mm:ss#), nombres avec le point décimal, booléens True/False.
    /// </summary>
    public static class SqlTools
    {
        /// <summary>
        /// Chaîne aux apostrophes doublées, entourée d'apostrophes si p_blnQuotes.
        /// </summary>
        public static string PrepareString(string p_strValeur, bool p_blnQuotes = true)
        {
            string strValeur = (p_strValeur ?? string.Empty).Replace("'", "''");
            return p_blnQuotes ? "'" + strValeur + "'" : strValeur;
        }

        public static string PrepareDateTime(DateTime p_Date)
        {
            return "#" + p_Date.ToString("MM'/'dd'/'yyyy HH':'mm':'ss", CultureInfo.InvariantCulture) + "#";
        }

        public static string PrepareDate(DateTime p_Date)
        {
            return "#" + p_Date.ToString("MM'/'dd'/'yyyy", CultureInfo.InvariantCulture) + "#";
        }

        public static string PrepareDecimal(decimal p_Valeur)
        {
            return p_Valeur.ToString(CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Littéral de la valeur selon son type ; Nothing/DBNull donne NULL.
        /// </summary>
        public static string Prepare(object p_Valeur)
        {
            if (p_Valeur == null || p_Valeur == DBNull.Value)
                return "NULL";
            if (p_Valeur is string)
                return PrepareString((string)p_Valeur, true);
            if (p_Valeur is char)
                return PrepareString(p_Valeur.ToString(), true);
            if (p_Valeur is DateTime)
                return PrepareDateTime((DateTime)p_Valeur);
            if (p_Valeur is bool)
                return (bool)p_Valeur ? "True" : "False";
            if (p_Valeur is Guid)
                return PrepareString(p_Valeur.ToString(), true);
            if (p_Valeur is Enum)
                return Convert.ToInt64(p_Valeur).ToString(CultureInfo.InvariantCulture);
            IFormattable oNombre = p_Valeur as IFormattable;
            if (oNombre != null)
                return oNombre.ToString(null, CultureInfo.InvariantCulture);
            return PrepareString(p_Valeur.ToString(), true);
        }

        /// <summary>
        /// Ajoute p_strClause au filtre par AND (le filtre vide prend la clause seule).
        /// </summary>
        public static void addAnd(ref string p_strFiltre, string p_strClause)
        {
            f_Ajouter(ref p_strFiltre, p_strClause, " AND ");
        }

        /// <summary>
        /// Ajoute p_strClause au filtre par OR (le filtre vide prend la clause seule).
        /// </summary>
        public static void addOr(ref string p_strFiltre, string p_strClause)
        {
            f_Ajouter(ref p_strFiltre, p_strClause, " OR ");
        }

        private static void f_Ajouter(ref string p_strFiltre, string p_strClause, string p_strOperateur)
        {
            if (string.IsNullOrWhiteSpace(p_strClause))
                return;
            if (string.IsNullOrWhiteSpace(p_strFiltre))
                p_strFiltre = p_strClause;
            else
                p_strFiltre = p_strFiltre + p_strOperateur + p_strClause;
        }
    }
}
