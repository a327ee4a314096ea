/*
 * Lookup functions for scripts that read a shared static context of current environment, source
 * and data row, which the caller must fill before the script runs. While envCourant, srcCourante
 * or rowCourante is null, every method returns null without touching the dataset. One method
 * matches the current row against another source's table by value; the other two follow a named
 * DataRelation to the current row's child rows.
 */
using AppConnect.Sources;
using Microsoft.VisualBasic;
using System;
using System.Linq;
using Calrevo.Controls;
using CalreVo.Kernel;

namespace AppConnect.Classes
{
    /// <summary>
    /// Classe principale des méthodes: Regroupe toutes les études et traite la sélection de l'étude
    /// </summary>
    [VSScriptAttr(eVSScriptElement.Class, 0, true)]
    public class BaseMethodes
    {
        /// <summary>
        /// Shared context read by the lookups below; being static, it holds a single current row at
        /// a time, and cfgCourante is not read in this class.
        /// </summary>
        public static claEnvironnement envCourant;
        public static claConfiguration cfgCourante;
        public static claSource srcCourante;
        public static System.Data.DataRow rowCourante;

        /// <summary>
        /// Returns null for a missing context, an unknown source number or a DBNull in
        /// ColonneSourceValeur, but DBNull when the lookup runs and matches no row, so callers can
        /// tell the two cases apart.
        /// </summary>
        [VSScriptAttr(eVSScriptElement.Method, 2, true)]
        [VSScriptParamAttr(1, "Numéro")]
        [VSScriptParamAttr(2, "Colonne_Source_Valeur")]
        [VSScriptParamAttr(3, "Colonne_Destination_Test")]
        [VSScriptParamAttr(4, "Colonne_Destination_Valeur")]
        public static object Recherche_Dans_Source(short p_Numero, string ColonneSourceValeur, string ColonneDestinationTest, string ColonneDestinationValeur)
        {
            claSource oSource = null;
            System.Data.DataRow[] oRows = null;

            if (envCourant == null)
                return null;
            if (srcCourante == null)
                return null;
            if (rowCourante == null)
                return null;

            oSource = envCourant.Sources(p_Numero);
            if (oSource == null)
                return null;
            if (rowCourante[ColonneSourceValeur] == System.DBNull.Value)
                return null;
            // Builds a DataTable.Select filter of the form ColonneDestinationTest=value, with the
            // value formatted by SqlTools.Prepare, and only the first matching row is used.
            oRows = envCourant.Dataset.Tables[oSource.NomTableEnvironnement].Select(ColonneDestinationTest + "=" + CalreVo.Kernel.SqlTools.Prepare(rowCourante[ColonneSourceValeur]));
            if (oRows.Length >= 1)
                return oRows[0][ColonneDestinationValeur];

            return System.DBNull.Value;
        }

        [VSScriptAttr(eVSScriptElement.Method, 2, true)]
        [VSScriptParamAttr(1, "Nom_Relation")]
        [VSScriptParamAttr(2, "Colonne_Destination_Valeur")]
        public static object Recherche_Valeur_Fille(string p_NomRelation, string ColonneDestinationValeur)
        {
            System.Data.DataRow[] oRows = null;

            if (envCourant == null)
                return null;
            if (srcCourante == null)
                return null;
            if (rowCourante == null)
                return null;
            // An unknown relation name yields DBNull instead of reaching GetChildRows.
            if (!envCourant.Dataset.Relations.Contains(p_NomRelation))
                return System.DBNull.Value;
            oRows = rowCourante.GetChildRows(p_NomRelation);
            if (oRows.Length >= 1)
                return oRows[0][ColonneDestinationValeur];

            return System.DBNull.Value;
        }

        [VSScriptAttr(eVSScriptElement.Method, 2, true)]
        [VSScriptParamAttr(1, "Nom_Relation")]
        [VSScriptParamAttr(2, "Colonne_Destination_Valeur")]
        public static System.Data.DataRow[] Recherche_Lignes_Fille(string p_NomRelation, string ColonneDestinationValeur)
        {
            if (envCourant == null)
                return null;
            if (srcCourante == null)
                return null;
            if (rowCourante == null)
                return null;
            // Unlike Recherche_Valeur_Fille, the relation name is not checked against the dataset
            // first; an empty array means the row has no children.
            return rowCourante.GetChildRows(p_NomRelation);
        }
    }
}
