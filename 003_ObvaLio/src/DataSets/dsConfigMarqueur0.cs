/*
 * Extends the typed marker configuration table and its row with helpers that build rows, select
 * markers and move their scope, and read values for each state. Numbered column families are
 * reached by adding a suffix to a base name, such as LABEL_ETAT_3, both in the row accessors and
 * in GetValue. Lib_Inactif is table-level state that GetValue returns for any inactive marker, so
 * it should be set before those calls.
 */
namespace ObvaLio {

    public partial class dsConfigMarqueur0 {

        public partial class CONFIG_MARQUEURDataTable {

            /// <summary>
            ///Libellé affiché pour un marqueur inactif.
            ///</summary>
            public string Lib_Inactif { get; set; }

            /// <summary>
            /// Builds a row with every column filled, including parameter slots 1 to 10 and state
            /// slots 1 to 5, so the casting getters below never read DBNull from it; the row is
            /// returned without being added to the table.
            /// </summary>
            public CONFIG_MARQUEURRow InitNewRow(int p_Num_Marqueur) {
                CONFIG_MARQUEURRow NewRow = this.NewCONFIG_MARQUEURRow();
                NewRow.NUM_MARQUEUR = (short)p_Num_Marqueur;
                NewRow.LABEL_MARQUEUR = string.Empty;
                NewRow.TYPE_MARQUEUR = 1;
                NewRow.FLAG_ACTIF = false;
                NewRow.FLAG_INACTIF_VISIBLE = false;
                NewRow.FLAG_ALERTE_ELEMENT_NON_RECU = false;
                // Colour and pattern values default to -1, here and for each state in the second
                // loop.
                NewRow.COULEUR_INACTIF = -1;
                NewRow.COULEUR_SIMPLE = -1;
                NewRow.MOTIF_SIMPLE = -1;
                NewRow.COULEUR_ALERTE = -1;
                NewRow.NUM_ENTITE_PORTEE = 0;
                for (int i = 1; i <= 10; i++) {
                    NewRow.set_TYPE_PARAM(i, 0);
                    NewRow.set_LABEL_PARAM(i, string.Empty);
                }
                for (int i = 1; i <= 5; i++) {
                    NewRow.set_LABEL_ETAT(i, string.Empty);
                    NewRow.set_COULEUR_ETAT(i, -1);
                    NewRow.set_MOTIF_ETAT(i, -1);
                    NewRow.set_RECEPTION_ELEMENT_ETAT(i, 0);
                }
                return NewRow;
            }

            /// <summary>
            ///Marqueurs d'attente de réception dont l'activation vaut p_Actif (null si aucun).
            ///</summary>
            public CONFIG_MARQUEURRow[] GetMarqueursReception(bool p_Actif) {
                // Only current rows are filtered, so deleted ones are skipped; a row matches when
                // TYPE_MARQUEUR equals 3 and FLAG_ACTIF equals the flag passed in. An empty result
                // comes back as null, so callers must test for null.
                CONFIG_MARQUEURRow[] aRows = (CONFIG_MARQUEURRow[])this.Select(TYPE_MARQUEURColumn.ColumnName + "=3 AND " + FLAG_ACTIFColumn.ColumnName + "=" + (p_Actif ? "TRUE" : "FALSE"), "", System.Data.DataViewRowState.CurrentRows);
                return (aRows.Length > 0) ? aRows : null;
            }

            /// <summary>
            ///Reporte la portée des marqueurs d'une entité sur une autre.
            ///</summary>
            public void MoveAllPortees(int p_Num_Entite_Source, int p_Num_Entite_Dest) {
                // Select returns an array snapshot, so changing the filtered column inside the
                // loop does not disturb it; with source 4 and destination 7, every current row
                // scoped to 4 ends up scoped to 7.
                foreach (CONFIG_MARQUEURRow row in this.Select(NUM_ENTITE_PORTEEColumn.ColumnName + "=" + p_Num_Entite_Source.ToString(), "", System.Data.DataViewRowState.CurrentRows))
                    row.NUM_ENTITE_PORTEE = (short)p_Num_Entite_Dest;
            }

            /// <summary>
            ///Valeur d'une colonne d'état (p_ColumnName_n pour l'état p_Etat) du marqueur ("" si inconnu)
            ///</summary>
            public object GetValue(string p_FieldName, int p_Num_Marqueur, string p_ColumnName, int p_Etat, bool p_Actif) {
                // Inactive markers return before any lookup, so even an unknown number yields
                // Lib_Inactif.
                if (!p_Actif)
                    return this.Lib_Inactif;
                CONFIG_MARQUEURRow row = this.FindByNUM_MARQUEUR((short)p_Num_Marqueur);
                if (row == null)
                    return "";
                // The column with the state suffix is tried first, then the plain name:
                // COULEUR_ETAT with state 2 reads COULEUR_ETAT_2, while LABEL_MARQUEUR is read as
                // is for any state.
                string strColonne = p_ColumnName + "_" + p_Etat.ToString();
                if (this.Columns.Contains(strColonne))
                    return row[strColonne];
                if (this.Columns.Contains(p_ColumnName))
                    return row[p_ColumnName];
                return "";
            }
        }

        public partial class CONFIG_MARQUEURRow {

            /// <summary>
            /// Each accessor casts the raw cell, so a DBNull value or an unknown number throws.
            /// </summary>
            public int get_TYPE_PARAM(int p_Num) { return (int)this["TYPE_PARAM_" + p_Num.ToString()]; }
            public void set_TYPE_PARAM(int p_Num, int p_Valeur) { this["TYPE_PARAM_" + p_Num.ToString()] = p_Valeur; }

            public string get_LABEL_PARAM(int p_Num) { return (string)this["LABEL_PARAM_" + p_Num.ToString()]; }
            public void set_LABEL_PARAM(int p_Num, string p_Valeur) { this["LABEL_PARAM_" + p_Num.ToString()] = p_Valeur; }

            public string get_LABEL_ETAT(int p_Etat) { return (string)this["LABEL_ETAT_" + p_Etat.ToString()]; }
            public void set_LABEL_ETAT(int p_Etat, string p_Valeur) { this["LABEL_ETAT_" + p_Etat.ToString()] = p_Valeur; }

            public int get_COULEUR_ETAT(int p_Etat) { return (int)this["COULEUR_ETAT_" + p_Etat.ToString()]; }
            public void set_COULEUR_ETAT(int p_Etat, int p_Valeur) { this["COULEUR_ETAT_" + p_Etat.ToString()] = p_Valeur; }

            public int get_MOTIF_ETAT(int p_Etat) { return (int)this["MOTIF_ETAT_" + p_Etat.ToString()]; }
            public void set_MOTIF_ETAT(int p_Etat, int p_Valeur) { this["MOTIF_ETAT_" + p_Etat.ToString()] = p_Valeur; }

            public short get_RECEPTION_ELEMENT_ETAT(int p_Etat) { return (short)this["RECEPTION_ELEMENT_ETAT_" + p_Etat.ToString()]; }
            public void set_RECEPTION_ELEMENT_ETAT(int p_Etat, short p_Valeur) { this["RECEPTION_ELEMENT_ETAT_" + p_Etat.ToString()] = p_Valeur; }
        }
    }
}
