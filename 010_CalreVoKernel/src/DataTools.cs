using System;
using System.Data;
using System.Text;

namespace CalreVo.Kernel
{
    public static class DataTools
    {
        /// <summary>
        /// Texte des erreurs portées par les lignes du DataSet : une ligne par ligne en erreur,
        /// avec sa table, son erreur et celles de ses colonnes. Vide s'il n'y en a pas.
        /// </summary>
        public static string Find_Errors_In_Dataset(DataSet p_ds)
        {
            StringBuilder sbErreurs = new StringBuilder();
            if (p_ds == null || !p_ds.HasErrors)
                return string.Empty;
            foreach (DataTable oTable in p_ds.Tables)
            {
                if (!oTable.HasErrors)
                    continue;
                foreach (DataRow oRow in oTable.GetErrors())
                {
                    if (sbErreurs.Length > 0)
                        sbErreurs.Append(Environment.NewLine);
                    sbErreurs.Append(oTable.TableName).Append(" : ").Append(oRow.RowError);
                    foreach (DataColumn oColonne in oRow.GetColumnsInError())
                        sbErreurs.Append(" [").Append(oColonne.ColumnName).Append(" : ").Append(oRow.GetColumnError(oColonne)).Append("]");
                }
            }
            return sbErreurs.ToString();
        }
    }
}
