/*
 * Adds helpers to the unit table: building a row with defaults and the next order, looking a row
 * up by order, and checking whether a label is already taken by another code.
 */
namespace ObvaLio {

    public partial class dsUniteOeuvre0 {

        public partial class UNITE_OEUVREDataTable {

            /// <summary>
            /// The row is returned detached, so the caller must add it; until then two calls give
            /// the same ORDRE.
            /// </summary>
            public UNITE_OEUVRERow InitNewRow(string p_Cod_Unite_Oeuvre) {
                UNITE_OEUVRERow NewRow = this.NewUNITE_OEUVRERow();
                NewRow.COD_UNITE_OEUVRE = p_Cod_Unite_Oeuvre;
                NewRow.LIB_UNITE_OEUVRE = string.Empty;
                NewRow.COULEUR = -1;
                object oMax = this.Compute("MAX(" + ORDREColumn.ColumnName + ")", "");
                // MAX over an empty table yields DBNull, giving 1; with a maximum of 3 the new row
                // gets 4.
                NewRow.ORDRE = (oMax is System.DBNull) ? 1 : ((int)oMax + 1);
                return NewRow;
            }

            /// <summary>
            ///Retourne l'unité d'oeuvre affectée à un ordre (null si aucune)
            ///</summary>
            public UNITE_OEUVRERow FindByOrdre(int p_Ordre) {
                System.Data.DataRow[] aRows = this.Select(ORDREColumn.ColumnName + "=" + p_Ordre.ToString(), "", System.Data.DataViewRowState.CurrentRows);
                // If several rows share the order, the first match is returned.
                return (aRows.Length > 0) ? (UNITE_OEUVRERow)aRows[0] : null;
            }

            /// <summary>
            ///Si il existe au moins une ligne avec ce libelle (hors code exclu).
            ///</summary>
            public bool ExistsLibelle(string p_Lib_Unite_Oeuvre, string p_Cod_Unite_Oeuvre_Exclu = "") {
                // Quotes are doubled so a label with an apostrophe stays one literal in the
                // filter.
                string cond = LIB_UNITE_OEUVREColumn.ColumnName + "='" + p_Lib_Unite_Oeuvre.Replace("'", "''") + "'";
                // An empty exclusion checks every row; a code excludes that row, as when editing
                // it.
                if (p_Cod_Unite_Oeuvre_Exclu.Length > 0)
                    cond = cond + " AND " + COD_UNITE_OEUVREColumn.ColumnName + "<>'" + p_Cod_Unite_Oeuvre_Exclu.Replace("'", "''") + "'";
                return this.Select(cond, "", System.Data.DataViewRowState.CurrentRows).Length != 0;
            }
        }
    }
}
