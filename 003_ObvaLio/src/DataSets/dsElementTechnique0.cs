/*
 * Adds helpers to the element-technique table for creating, finding and de-duplicating rows, each
 * keyed by a number and a code within that number. The lookups build DataTable filter strings,
 * quote text values through f_Chaine, and search only current rows. InitNewRow places a new row
 * after the highest ORDRE in its number group. DuplicateCode calls ExistsCode and FindByLibelle
 * until it finds a free suffix.
 */
namespace ObvaLio {

    public partial class dsElementTechnique0 {

        public partial class ELEMENT_TECHNIQUEDataTable {

            /// <summary>
            /// The returned row is not added to the table, so the caller must add it. Until then,
            /// further calls for the same number compute the same ORDRE.
            /// </summary>
            public ELEMENT_TECHNIQUERow InitNewRow(int p_Num_Element_Technique, string p_Cod_Element_Technique) {
                ELEMENT_TECHNIQUERow NewRow = this.NewELEMENT_TECHNIQUERow();
                NewRow.NUM_ELEMENT_TECHNIQUE = (short)p_Num_Element_Technique;
                NewRow.COD_ELEMENT_TECHNIQUE = p_Cod_Element_Technique;
                NewRow.LIB_ELEMENT_TECHNIQUE = string.Empty;
                NewRow.COULEUR = -1;
                // MAX covers only rows with the same number. It returns DBNull when that group is
                // empty, so ORDRE starts at 1. With orders 1 and 4 present, the new row gets 5.
                object oMax = this.Compute("MAX(" + ORDREColumn.ColumnName + ")", NUM_ELEMENT_TECHNIQUEColumn.ColumnName + "=" + p_Num_Element_Technique.ToString());
                NewRow.ORDRE = (oMax is System.DBNull) ? 1 : ((int)oMax + 1);
                return NewRow;
            }

            /// <summary>
            ///Si il existe une ligne avec ces clés.
            ///</summary>
            public bool ExistsCode(int p_Num_Element_Technique, string p_Cod_Element_Technique) {
                return this.FindByNUM_ELEMENT_TECHNIQUECOD_ELEMENT_TECHNIQUE((short)p_Num_Element_Technique, p_Cod_Element_Technique) != null;
            }

            /// <summary>
            ///Si il existe au moins une ligne avec ce libelle (hors code exclu).
            ///</summary>
            public bool ExistsLibelle(int p_Num_Element_Technique, string p_Lib, string p_Cod_Exclu = "") {
                string cond = NUM_ELEMENT_TECHNIQUEColumn.ColumnName + "=" + p_Num_Element_Technique.ToString() + " AND " + LIB_ELEMENT_TECHNIQUEColumn.ColumnName + "=" + f_Chaine(p_Lib);
                // The excluded code skips that row, so a row's own label does not count as a
                // clash.
                if (p_Cod_Exclu.Length > 0)
                    cond = cond + " AND " + COD_ELEMENT_TECHNIQUEColumn.ColumnName + "<>" + f_Chaine(p_Cod_Exclu);
                return this.Select(cond, "", System.Data.DataViewRowState.CurrentRows).Length != 0;
            }

            public ELEMENT_TECHNIQUERow FindByLibelle(short p_Num_Element_Technique, string p_Lib) {
                System.Data.DataRow[] aRows = this.Select(NUM_ELEMENT_TECHNIQUEColumn.ColumnName + "=" + p_Num_Element_Technique.ToString() + " AND " + LIB_ELEMENT_TECHNIQUEColumn.ColumnName + "=" + f_Chaine(p_Lib), "", System.Data.DataViewRowState.CurrentRows);
                return (aRows.Length > 0) ? (ELEMENT_TECHNIQUERow)aRows[0] : null;
            }

            public ELEMENT_TECHNIQUERow FindByOrdre(short p_Num_Element_Technique, int p_Ordre) {
                System.Data.DataRow[] aRows = this.Select(NUM_ELEMENT_TECHNIQUEColumn.ColumnName + "=" + p_Num_Element_Technique.ToString() + " AND " + ORDREColumn.ColumnName + "=" + p_Ordre.ToString(), "", System.Data.DataViewRowState.CurrentRows);
                return (aRows.Length > 0) ? (ELEMENT_TECHNIQUERow)aRows[0] : null;
            }

            /// <summary>
            ///Retourne une valeur d'une colonne d'un élément technique ("" si inconnu)
            ///</summary>
            public object GetValue(int p_Num_Element_Technique, string p_Cod_Element_Technique, string p_ColumnName) {
                // An unknown column and a missing row both return "" rather than DBNull, so
                // callers cannot tell the two cases apart.
                if (!this.Columns.Contains(p_ColumnName))
                    return "";
                ELEMENT_TECHNIQUERow row = this.FindByNUM_ELEMENT_TECHNIQUECOD_ELEMENT_TECHNIQUE((short)p_Num_Element_Technique, p_Cod_Element_Technique);
                if (row == null)
                    return "";
                return row[p_ColumnName];
            }

            /// <summary>
            ///Retourne un code et un libellé libres ("_2", "_3"... ajouté).
            ///</summary>
            public void DuplicateCode(int p_Num_Element_Technique, ref string p_Code, ref string p_Lib) {
                // Cuts the code to 45 characters and the label to 195 before suffixing. Suffixes
                // start at 2 and rise until both the code and the label are free, e.g. "A" becomes
                // "A_2", or "A_3" if "A_2" is taken.
                string cod = (p_Code.Length > 45) ? p_Code.Substring(0, 45) : p_Code;
                string lib = (p_Lib.Length > 195) ? p_Lib.Substring(0, 195) : p_Lib;
                int iNum = 1;
                do {
                    iNum = iNum + 1;
                    p_Code = cod + "_" + iNum.ToString();
                    p_Lib = lib + "_" + iNum.ToString();
                }
                while (this.ExistsCode(p_Num_Element_Technique, p_Code) || this.FindByLibelle((short)p_Num_Element_Technique, p_Lib) != null);
            }

            /// <summary>
            /// Doubles each single quote and wraps the value in quotes for filter expressions, e.g.
            /// l'eau becomes 'l''eau'.
            /// </summary>
            private static string f_Chaine(string p_Valeur) {
                return "'" + p_Valeur.Replace("'", "''") + "'";
            }
        }
    }
}
