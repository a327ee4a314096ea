/*
 * Adds row builders and lookups to the two reference-data tables: configuration rows keyed by
 * number, and value rows keyed by number plus code. Builders return rows that are not yet added to
 * the table, and lookups return an empty string rather than null when nothing matches.
 */
namespace ObvaLio {

    public partial class dsDonneesReference {

        public partial class CONFIG_DONNEE_REFDataTable {

            /// <summary>
            ///Remplit un row donnée de référence avec le prochain numéro libre.
            ///</summary>
            public CONFIG_DONNEE_REFRow InitNewRow() {
                // An empty table gives DBNull, so numbering starts at 1; with existing numbers 1,
                // 2 and 5 the next is 6, because gaps are not reused.
                object oMax = this.Compute("MAX(" + NUM_DONNEE_REFColumn.ColumnName + ")", "");
                return this.InitNewRow((oMax is System.DBNull) ? 1 : ((short)oMax + 1));
            }

            public CONFIG_DONNEE_REFRow InitNewRow(int p_Num_Donnee_Ref) {
                CONFIG_DONNEE_REFRow NewRow = this.NewCONFIG_DONNEE_REFRow();
                NewRow.NUM_DONNEE_REF = (short)p_Num_Donnee_Ref;
                NewRow.LABEL_DONNEE_REF = string.Empty;
                NewRow.ORDRE = 0;
                return NewRow;
            }
        }

        public partial class DONNEE_REFDataTable {

            /// <summary>
            /// Adding two rows with the same number and code breaks the table's unique key.
            /// </summary>
            public DONNEE_REFRow InitNewRow(int p_Num_Donnee_Ref, string p_Cod_Donnee_Ref) {
                DONNEE_REFRow NewRow = this.NewDONNEE_REFRow();
                NewRow.NUM_DONNEE_REF = (short)p_Num_Donnee_Ref;
                NewRow.COD_DONNEE_REF = p_Cod_Donnee_Ref;
                NewRow.LIB_DONNEE_REF = string.Empty;
                NewRow.COULEUR = -1;
                return NewRow;
            }

            /// <summary>
            ///retourne le libellé d'une donnée de référence. ("" si inconnue)
            ///</summary>
            public string GetLibelle(int p_Num_Donnee_Ref, string p_Cod_Donnee_Ref) {
                // The label is checked for null first because the typed getter throws on DBNull.
                DONNEE_REFRow row = this.FindByNUM_DONNEE_REFCOD_DONNEE_REF((short)p_Num_Donnee_Ref, p_Cod_Donnee_Ref);
                if (row == null || row.IsLIB_DONNEE_REFNull())
                    return "";
                return row.LIB_DONNEE_REF;
            }

            /// <summary>
            ///Retourne une valeur d'une colonne d'une donnée de référence ("" si inconnue)
            ///</summary>
            public object GetValue(int p_Num_Donnee_Ref, string p_Cod_Donnee_Ref, string p_ColumnName) {
                // Unknown columns and keys both give an empty string; a found cell may still be
                // DBNull.
                if (!this.Columns.Contains(p_ColumnName))
                    return "";
                DONNEE_REFRow row = this.FindByNUM_DONNEE_REFCOD_DONNEE_REF((short)p_Num_Donnee_Ref, p_Cod_Donnee_Ref);
                if (row == null)
                    return "";
                return row[p_ColumnName];
            }
        }
    }
}
