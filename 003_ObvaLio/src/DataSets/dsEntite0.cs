/*
 * Extends the strongly typed entity table and row with helpers that work on entity rows, each
 * keyed by an entity number and a code. New rows come from InitNewRow filled with empty strings,
 * and the caller adds them to the table. DuplicateCode relies on ExistsCode and ExistsLibelle to
 * find a suffixed code and label that are both free. The filter-based queries quote their text
 * through f_Chaine. The numbered linked-code and parameter columns are reached through get/set
 * pairs that build the column name from an index.
 */
namespace ObvaLio {

    public partial class dsEntite0 {

        public partial class ENTITEDataTable {

            /// <summary>
            /// The row is returned detached, so the caller must add it. Every text column,
            /// including linked codes 1 to 9 and parameters 1 to 10, starts as an empty string, so
            /// the getters below return "" instead of null on a new row.
            /// </summary>
            public ENTITERow InitNewRow(int p_Num_Entite, string p_Cod_Entite) {
                ENTITERow NewRow = this.NewENTITERow();
                NewRow.NUM_ENTITE = (short)p_Num_Entite;
                NewRow.COD_ENTITE = p_Cod_Entite;
                NewRow.LIB_ENTITE = string.Empty;
                NewRow.COULEUR = -1;
                NewRow.MEMO_ENTITE = string.Empty;
                for (int i = 1; i <= 9; i++)
                    NewRow.set_COD_ENTITE_LIEE(i, string.Empty);
                for (int i = 1; i <= 10; i++)
                    NewRow.set_DONNEE_PARAM(i, string.Empty);
                return NewRow;
            }

            /// <summary>
            ///Si il existe une ligne avec ces clés.
            ///</summary>
            public bool ExistsCode(int p_Num_Entite, string p_Cod_Entite) {
                // The key lookup takes the number as a short, so the int argument is cast before
                // the search.
                return this.FindByNUM_ENTITECOD_ENTITE((short)p_Num_Entite, p_Cod_Entite) != null;
            }

            /// <summary>
            ///Si il existe au moins une ligne de l'entité avec ce libelle (hors code exclu).
            ///</summary>
            public bool ExistsLibelle(int p_Num_Entite, string p_Lib_Entite, string p_Cod_Entite_Exclu = "") {
                // An exact-match filter on number and label, for example number 2 and label l'an
                // gives NUM_ENTITE=2 AND LIB_ENTITE='l''an'.
                string cond = NUM_ENTITEColumn.ColumnName + "=" + p_Num_Entite.ToString() + " AND " + LIB_ENTITEColumn.ColumnName + "=" + f_Chaine(p_Lib_Entite);
                // The empty default means no row is excluded, so any row with that label counts.
                if (p_Cod_Entite_Exclu.Length > 0)
                    cond = cond + " AND " + COD_ENTITEColumn.ColumnName + "<>" + f_Chaine(p_Cod_Entite_Exclu);
                return this.Select(cond, "", System.Data.DataViewRowState.CurrentRows).Length != 0;
            }

            /// <summary>
            ///Retourne un code et un libellé libres ("_2", "_3"... ajouté).
            ///</summary>
            public void DuplicateCode(int p_Num_Entite, ref string p_Code, ref string p_Lib) {
                // The bases are cut to 45 and 195 characters before the suffix is added. A
                // 50-character code keeps its first 45, then gets "_2".
                string cod = (p_Code.Length > 45) ? p_Code.Substring(0, 45) : p_Code;
                string lib = (p_Lib.Length > 195) ? p_Lib.Substring(0, 195) : p_Lib;
                int iNum = 1;
                // The counter starts at 2, and code and label share each suffix. If "A_2" is
                // taken, the next try is "A_3" with label "Alpha_3", and the loop ends only when
                // both are free.
                do {
                    iNum = iNum + 1;
                    p_Code = cod + "_" + iNum.ToString();
                    p_Lib = lib + "_" + iNum.ToString();
                }
                while (this.ExistsCode(p_Num_Entite, p_Code) || this.ExistsLibelle(p_Num_Entite, p_Lib));
            }

            /// <summary>
            ///Retourne une valeur d'une colonne d'une entité ("" si inconnue)
            ///</summary>
            public object GetValue(int p_Num_Entite, string p_Cod_Entite, string p_ColumnName) {
                // An unknown column or a missing row both give "", while a found cell is returned
                // as stored and may be DBNull.
                if (!this.Columns.Contains(p_ColumnName))
                    return "";
                ENTITERow row = this.FindByNUM_ENTITECOD_ENTITE((short)p_Num_Entite, p_Cod_Entite);
                if (row == null)
                    return "";
                return row[p_ColumnName];
            }

            /// <summary>
            ///Suppression de toutes les lignes d'une entité
            ///</summary>
            public void RemoveNumEntite(int p_Num_Entite) {
                // Select returns an array copy, so removing rows inside the loop does not disturb
                // the enumeration. Rows.Remove takes the row out of the table instead of marking
                // it deleted.
                foreach (ENTITERow row in this.Select(NUM_ENTITEColumn.ColumnName + "=" + p_Num_Entite.ToString(), "", System.Data.DataViewRowState.CurrentRows))
                    this.Rows.Remove(row);
            }

            /// <summary>
            ///Donne la valeur p_Valeur à la colonne p_ColumnName de toutes les lignes.
            ///</summary>
            public void UpdateAllRows(string p_ColumnName, object p_Valeur) {
                // An empty filter selects every current row, and rows already in the deleted state
                // are skipped. The value must fit the column's type.
                foreach (ENTITERow row in this.Select("", "", System.Data.DataViewRowState.CurrentRows))
                    row[p_ColumnName] = p_Valeur;
            }

            /// <summary>
            ///Déplace dans toutes les lignes la valeur de la colonne source vers la colonne destination (la source est vidée).
            ///</summary>
            public void MoveAllRows(string p_ColumnSource, string p_ColumnDest) {
                foreach (ENTITERow row in this.Select("", "", System.Data.DataViewRowState.CurrentRows)) {
                    // The copy must come before the clear. If source and destination are the same
                    // column, the value ends up empty.
                    row[p_ColumnDest] = row[p_ColumnSource];
                    row[p_ColumnSource] = string.Empty;
                }
            }

            /// <summary>
            /// Wraps the text in single quotes and doubles any quote inside it, so it can sit in a
            /// Select filter.
            /// </summary>
            private static string f_Chaine(string p_Valeur) {
                return "'" + p_Valeur.Replace("'", "''") + "'";
            }
        }

        public partial class ENTITERow {

            public string get_COD_ENTITE_LIEE(int p_Num) {
                // The index is appended to the column name, so 3 reads COD_ENTITE_LIEE_3. DBNull
                // is returned as null.
                object oValeur = this["COD_ENTITE_LIEE_" + p_Num.ToString()];
                return (oValeur is System.DBNull) ? null : (string)oValeur;
            }

            public void set_COD_ENTITE_LIEE(int p_Num, string p_Code) {
                this["COD_ENTITE_LIEE_" + p_Num.ToString()] = p_Code;
            }

            public string get_DONNEE_PARAM(int p_Num) {
                // Same scheme as the linked codes. For example, 10 reads DONNEE_PARAM_10.
                object oValeur = this["DONNEE_PARAM_" + p_Num.ToString()];
                return (oValeur is System.DBNull) ? null : (string)oValeur;
            }

            public void set_DONNEE_PARAM(int p_Num, string p_Valeur) {
                this["DONNEE_PARAM_" + p_Num.ToString()] = p_Valeur;
            }
        }
    }
}
