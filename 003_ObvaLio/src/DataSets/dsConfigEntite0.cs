/*
 * Adds a row initializer and index-based column accessors to the entity configuration data set.
 * InitNewRow builds a detached row and presets every numbered field through the row's set_
 * methods, which find a column by joining a prefix with the index. The caller must still add the
 * row to the table.
 */
namespace ObvaLio {

    public partial class dsConfigEntite0 {

        public partial class CONFIG_ENTITEDataTable {

            public CONFIG_ENTITERow InitNewRow(int p_Num_Entite) {
                CONFIG_ENTITERow NewRow = this.NewCONFIG_ENTITERow();
                // The number is stored as a short. In the default unchecked context a value above
                // 32767 wraps, so 40000 becomes -25536.
                NewRow.NUM_ENTITE = (short)p_Num_Entite;
                NewRow.LABEL_ENTITE = string.Empty;
                NewRow.LABEL_COD_ENTITE = string.Empty;
                NewRow.LABEL_LIB_ENTITE = string.Empty;
                // Indices 1 to 10 match the TYPE_PARAM_n and LABEL_PARAM_n columns. Labels are set
                // to empty strings rather than left DBNull.
                for (int i = 1; i <= 10; i++) {
                    NewRow.set_TYPE_PARAM(i, 0);
                    NewRow.set_LABEL_PARAM(i, string.Empty);
                }
                // The nine flags FLAG_LIAISON_ENTITE_1 to FLAG_LIAISON_ENTITE_9 start false.
                for (int i = 1; i <= 9; i++)
                    NewRow.set_LIAISON_ENTITE(i, false);
                return NewRow;
            }
        }

        public partial class CONFIG_ENTITERow {

            /// <summary>
            /// The column name is built from the index, so get_TYPE_PARAM(3) reads TYPE_PARAM_3. An
            /// index with no such column throws, and a DBNull value fails the cast.
            /// </summary>
            public int get_TYPE_PARAM(int p_Num) { return (int)this["TYPE_PARAM_" + p_Num.ToString()]; }
            public void set_TYPE_PARAM(int p_Num, int p_Valeur) { this["TYPE_PARAM_" + p_Num.ToString()] = p_Valeur; }

            public string get_LABEL_PARAM(int p_Num) { return (string)this["LABEL_PARAM_" + p_Num.ToString()]; }
            public void set_LABEL_PARAM(int p_Num, string p_Valeur) { this["LABEL_PARAM_" + p_Num.ToString()] = p_Valeur; }

            /// <summary>
            /// The column prefix is FLAG_LIAISON_ENTITE_, so set_LIAISON_ENTITE(2, ...) writes
            /// FLAG_LIAISON_ENTITE_2.
            /// </summary>
            public bool get_LIAISON_ENTITE(int p_Num) { return (bool)this["FLAG_LIAISON_ENTITE_" + p_Num.ToString()]; }
            public void set_LIAISON_ENTITE(int p_Num, bool p_Valeur) { this["FLAG_LIAISON_ENTITE_" + p_Num.ToString()] = p_Valeur; }
        }
    }
}
