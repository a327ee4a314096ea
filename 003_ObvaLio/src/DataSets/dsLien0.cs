/*
 * Extends the typed link table with a helper that fills a link row without adding it, and two
 * lookups that return current rows by source or destination task id.
 */
namespace ObvaLio {

    public partial class dsLien0 {

        public partial class LIENDataTable {

            /// <summary>
            ///Remplit un row lien (non ajouté à la table).
            ///</summary>
            public LIENRow InitNewRow(long p_Id_Tache_Source, long p_Id_Tache_Destination, short p_Type_Lien) {
                // The new row has the table's schema but is detached, so the caller must add it to
                // Rows for it to be stored or found.
                LIENRow NewRow = this.NewLIENRow();
                NewRow.ID_TACHE_SOURCE = p_Id_Tache_Source;
                NewRow.ID_TACHE_DESTINATION = p_Id_Tache_Destination;
                NewRow.TYPE_LIEN = p_Type_Lien;
                // Duration starts at zero.
                NewRow.DUREE_LIEN = 0;
                return NewRow;
            }

            /// <summary>
            ///Liens partant d'une tache.
            ///</summary>
            public LIENRow[] FindByID_TACHE_SOURCE(long p_Id_Tache_Source) {
                // For id 42 the filter reads column name then "=42"; CurrentRows leaves out
                // deleted rows, and no match gives an empty array.
                return (LIENRow[])this.Select(ID_TACHE_SOURCEColumn.ColumnName + "=" + p_Id_Tache_Source.ToString(), "", System.Data.DataViewRowState.CurrentRows);
            }

            /// <summary>
            ///Liens arrivant sur une tache.
            ///</summary>
            public LIENRow[] FindByID_TACHE_DESTINATION(long p_Id_Tache_Destination) {
                // Same filter as the source lookup, applied to the destination column.
                return (LIENRow[])this.Select(ID_TACHE_DESTINATIONColumn.ColumnName + "=" + p_Id_Tache_Destination.ToString(), "", System.Data.DataViewRowState.CurrentRows);
            }
        }
    }
}
