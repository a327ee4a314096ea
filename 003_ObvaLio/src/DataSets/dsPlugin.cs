/*
 * Adds two plugin-table helpers: building a blank, inactive row numbered after the highest
 * existing order, and clearing the active flag on current rows.
 */
namespace ObvaLio {

    public partial class dsPlugin {

        public partial class PLUGINDataTable {

            public PLUGINRow InitNewRow(string p_GUID) {
                PLUGINRow NewRow = this.NewPLUGINRow();
                NewRow.GUID = p_GUID;
                NewRow.LIB_PLUGIN = string.Empty;
                NewRow.NOM_FICHIER = string.Empty;
                NewRow.VERSION = string.Empty;
                NewRow.CONFIG = string.Empty;
                NewRow.FLAG_ACTIF = false;
                // MAX over an empty table gives DBNull, so the first row gets order 1; with orders
                // 3 and 7 present, it gets 8.
                object oMax = this.Compute("MAX(" + ORDREColumn.ColumnName + ")", "");
                NewRow.ORDRE = (oMax is System.DBNull) ? 1 : ((int)oMax + 1);
                // The row is returned detached; the caller must add it to the table.
                return NewRow;
            }

            /// <summary>
            ///Désactive tous les plugins.
            ///</summary>
            public void Desactiver_Tout() {
                // CurrentRows leaves out deleted rows, whose fields cannot be written.
                foreach (PLUGINRow row in this.Select("", "", System.Data.DataViewRowState.CurrentRows))
                    row.FLAG_ACTIF = false;
            }
        }
    }
}
