using System.Data;

namespace CalreVo.Kernel
{
    /// <summary>
    /// Outils sur les DataSet typés de l'application.
    /// </summary>
    public static class DatasetTools
    {
        /// <summary>
        /// Marque toutes les lignes présentes comme ajoutées, pour qu'une mise à jour les insère
        /// (enregistrement dans une nouvelle base). Une ligne modifiée garde ses valeurs
        /// actuelles ; les lignes supprimées sont laissées telles quelles.
        /// </summary>
        public static void SetRowsAdded(DataSet p_ds)
        {
            if (p_ds == null)
                return;
            foreach (DataTable oTable in p_ds.Tables)
            {
                foreach (DataRow oRow in oTable.Rows)
                {
                    if (oRow.RowState == DataRowState.Modified)
                        oRow.AcceptChanges();
                    if (oRow.RowState == DataRowState.Unchanged)
                        oRow.SetAdded();
                }
            }
        }

        public static bool HasChanges(DataSet p_ds)
        {
            return p_ds != null && p_ds.HasChanges();
        }

        /// <summary>
        /// Nombre de lignes de la table, sans les lignes supprimées.
        /// </summary>
        public static int GetRowCount(DataTable p_Table)
        {
            if (p_Table == null)
                return 0;
            int intNombre = 0;
            foreach (DataRow oRow in p_Table.Rows)
            {
                if (oRow.RowState != DataRowState.Deleted && oRow.RowState != DataRowState.Detached)
                    intNombre++;
            }
            return intNombre;
        }
    }
}
