/*
 * Adds helpers to the resource group table, keyed by code alone. New rows take the next display
 * order, DuplicateCode looks for a free suffixed code and label, and ResetOrdre renumbers the
 * order by code. The overloads that take a number accept it but never use it, so their signatures
 * match the entity helpers.
 */
namespace ObvaLio {

    public partial class dsGroupeRessource0 {

        public partial class GROUPE_RESSOURCEDataTable {

            /// <summary>
            /// Like the entity version, the row is returned without being added, so rows created in
            /// a row before adding get the same ORDRE.
            /// </summary>
            public GROUPE_RESSOURCERow InitNewRow(string p_Cod_Groupe_Ressource) {
                GROUPE_RESSOURCERow NewRow = this.NewGROUPE_RESSOURCERow();
                NewRow.COD_GROUPE_RESSOURCE = p_Cod_Groupe_Ressource;
                NewRow.LIB_GROUPE_RESSOURCE = string.Empty;
                NewRow.COULEUR = -1;
                // MAX over the whole table. For orders 1, 2 and 5 the new row gets 6, and an empty
                // table yields DBNull, which gives 1.
                object oMax = this.Compute("MAX(" + ORDREColumn.ColumnName + ")", "");
                NewRow.ORDRE = (oMax is System.DBNull) ? 1 : ((int)oMax + 1);
                return NewRow;
            }

            public bool ExistsCode(string p_Cod_Groupe_Ressource) {
                return this.FindByCOD_GROUPE_RESSOURCE(p_Cod_Groupe_Ressource) != null;
            }

            /// <summary>
            ///Si il existe au moins une ligne avec ce libelle (hors code exclu).
            ///</summary>
            public bool ExistsLibelle(string p_Lib_Groupe_Ressource, string p_Cod_Groupe_Ressource_Exclu = "") {
                // The label is quoted by f_Chaine, and the exclusion applies only when a code is
                // given.
                string cond = LIB_GROUPE_RESSOURCEColumn.ColumnName + "=" + f_Chaine(p_Lib_Groupe_Ressource);
                if (p_Cod_Groupe_Ressource_Exclu.Length > 0)
                    cond = cond + " AND " + COD_GROUPE_RESSOURCEColumn.ColumnName + "<>" + f_Chaine(p_Cod_Groupe_Ressource_Exclu);
                return this.Select(cond, "", System.Data.DataViewRowState.CurrentRows).Length != 0;
            }

            /// <summary>
            ///Si il existe au moins une ligne avec ce libelle (le numéro n'est pas utilisé, les groupes n'en ont pas).
            ///</summary>
            public bool ExistsLibelle(int p_Num_Ressource, string p_Lib_Groupe_Ressource, string p_Cod_Groupe_Ressource_Exclu = "") {
                // The number is ignored, so the result is the same as the overload without it.
                return this.ExistsLibelle(p_Lib_Groupe_Ressource, p_Cod_Groupe_Ressource_Exclu);
            }

            /// <summary>
            ///Retourne un code et un libellé libres ("_2", "_3"... ajouté).
            ///</summary>
            public void DuplicateCode(int p_Num_Ressource, ref string p_Code, ref string p_Lib) {
                // Same suffix search as for entities, cut to 45 and 195 characters and starting at
                // "_2", but code uniqueness is checked across all groups.
                string cod = (p_Code.Length > 45) ? p_Code.Substring(0, 45) : p_Code;
                string lib = (p_Lib.Length > 195) ? p_Lib.Substring(0, 195) : p_Lib;
                int iNum = 1;
                do {
                    iNum = iNum + 1;
                    p_Code = cod + "_" + iNum.ToString();
                    p_Lib = lib + "_" + iNum.ToString();
                }
                while (this.ExistsCode(p_Code) || this.ExistsLibelle(p_Lib));
            }

            /// <summary>
            ///Renumérote les ordres selon le code.
            ///</summary>
            public void ResetOrdre(int p_Num_Ressource) {
                // The view is sorted by code, so codes B, A, C get orders 2, 1, 3. Changing ORDRE
                // does not touch the sort key, so the iteration order stays stable.
                System.Data.DataView dv = new System.Data.DataView(this, "", COD_GROUPE_RESSOURCEColumn.ColumnName, System.Data.DataViewRowState.CurrentRows);
                int i = 0;
                foreach (System.Data.DataRowView row in dv) {
                    i = i + 1;
                    row.Row[ORDREColumn.ColumnName] = i;
                }
            }

            /// <summary>
            ///Retourne une valeur d'une colonne d'un groupe ("" si inconnu)
            ///</summary>
            public object GetValue(string p_Cod_Groupe_Ressource, string p_ColumnName) {
                // Returns "" for an unknown column or code, otherwise the raw cell, which may be
                // DBNull.
                if (!this.Columns.Contains(p_ColumnName))
                    return "";
                GROUPE_RESSOURCERow row = this.FindByCOD_GROUPE_RESSOURCE(p_Cod_Groupe_Ressource);
                if (row == null)
                    return "";
                return row[p_ColumnName];
            }

            private static string f_Chaine(string p_Valeur) {
                return "'" + p_Valeur.Replace("'", "''") + "'";
            }
        }
    }
}
