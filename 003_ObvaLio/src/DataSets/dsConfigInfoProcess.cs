/*
 * Lets the info-process table create a preset row with the next free number. Its rows get
 * index-based access to the ten TYPE_PARAM and LABEL_PARAM columns. The parameterless InitNewRow
 * computes the number and passes it to the numbered overload. Neither overload adds the row to the
 * table.
 */
namespace ObvaLio {

    public partial class dsConfigInfoProcess {

        public partial class CONFIG_INFO_PROCESSDataTable {

            /// <summary>
            ///Remplit un row information process avec le prochain numéro libre.
            ///</summary>
            public CONFIG_INFO_PROCESSRow InitNewRow() {
                // MAX over an empty table yields DBNull, which gives 1. With numbers 1, 2 and 5
                // present it yields 5, which gives 6. A second call before the first row is added
                // returns the same number, and adding both rows would break the unique constraint
                // on NUM_INFO_PROCESS.
                object oMax = this.Compute("MAX(" + NUM_INFO_PROCESSColumn.ColumnName + ")", "");
                return this.InitNewRow((oMax is System.DBNull) ? 1 : ((int)oMax + 1));
            }

            public CONFIG_INFO_PROCESSRow InitNewRow(int p_Num_Info_Process) {
                CONFIG_INFO_PROCESSRow NewRow = this.NewCONFIG_INFO_PROCESSRow();
                NewRow.NUM_INFO_PROCESS = p_Num_Info_Process;
                NewRow.LABEL_INFO_PROCESS = string.Empty;
                // ORDRE and the ten parameter types start at 0, and the labels start as empty
                // strings, so the typed getters do not meet DBNull.
                NewRow.ORDRE = 0;
                for (int i = 1; i <= 10; i++) {
                    NewRow.set_TYPE_PARAM(i, 0);
                    NewRow.set_LABEL_PARAM(i, string.Empty);
                }
                return NewRow;
            }
        }

        public partial class CONFIG_INFO_PROCESSRow {

            /// <summary>
            /// get_TYPE_PARAM(4) reads TYPE_PARAM_4. Only indices 1 to 10 have columns, so any
            /// other index throws.
            /// </summary>
            public int get_TYPE_PARAM(int p_Num) { return (int)this["TYPE_PARAM_" + p_Num.ToString()]; }
            public void set_TYPE_PARAM(int p_Num, int p_Valeur) { this["TYPE_PARAM_" + p_Num.ToString()] = p_Valeur; }

            public string get_LABEL_PARAM(int p_Num) { return (string)this["LABEL_PARAM_" + p_Num.ToString()]; }
            public void set_LABEL_PARAM(int p_Num, string p_Valeur) { this["LABEL_PARAM_" + p_Num.ToString()] = p_Valeur; }
        }
    }
}
