/*
 * Builds an unadded group row carrying the next free group ID, an empty label and order zero.
 */
namespace ObvaLio {

    public partial class dsListeParametrable0 {

        public partial class GROUPE_LISTE_PARAMETRABLEDataTable {

            public GROUPE_LISTE_PARAMETRABLERow InitNewRow() {
                GROUPE_LISTE_PARAMETRABLERow NewRow = this.NewGROUPE_LISTE_PARAMETRABLERow();
                object oMax = this.Compute("MAX(" + ID_GROUPEColumn.ColumnName + ")", "");
                // On an empty table MAX gives DBNull, so the first ID is 1; with IDs 3 and 7, it
                // is 8.
                NewRow.ID_GROUPE = (oMax is System.DBNull) ? 1 : ((int)oMax + 1);
                NewRow.LIB_GROUPE = string.Empty;
                NewRow.ORDRE = 0;
                return NewRow;
            }
        }
    }
}
