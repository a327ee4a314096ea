/*
 * Adds helpers to two typed tables of dsListeConfig. Group rows are built and looked up by group
 * name. Field rows are built, then read or flagged by field name through FindByFieldName. When a
 * name has no row, the setters do nothing and FieldChecked returns false. TrimNames rewrites field
 * names, so later lookups must use the names without whitespace.
 */
namespace ObvaLio {

    public partial class dsListeConfig {

        public partial class dtListeGroupeDataTable {

            /// <summary>
            /// Sets all four columns before adding the row, so the row enters the table complete.
            /// It is returned already attached.
            /// </summary>
            public dtListeGroupeRow AddNewRow(string p_Parent, string p_Groupe, string p_Lib, int p_Position) {
                dtListeGroupeRow row = this.NewdtListeGroupeRow();
                row.Parent = p_Parent;
                row.GroupName = p_Groupe;
                row.HeaderText = p_Lib;
                row.Position = p_Position;
                this.AdddtListeGroupeRow(row);
                return row;
            }

            public bool Contains(string p_Groupe) {
                return this.FindByGroupName(p_Groupe) != null;
            }
        }

        public partial class dtListeChampDataTable {

            public dtListeChampRow AddNewRow(string p_FieldName, string p_HeaderText, string p_LongName) {
                dtListeChampRow row = this.NewdtListeChampRow();
                row.FieldName = p_FieldName;
                row.HeaderText = p_HeaderText;
                row.LongName = p_LongName;
                this.AdddtListeChampRow(row);
                return row;
            }

            /// <summary>
            ///Si le champ existe et est coché.
            ///</summary>
            public bool FieldChecked(string p_FieldName) {
                dtListeChampRow row = this.FindByFieldName(p_FieldName);
                // The checks short-circuit left to right, so a missing row or a null Checked value
                // gives false rather than throwing.
                return row != null && !row.IsCheckedNull() && row.Checked;
            }

            /// <summary>
            ///Rend un champ requis.
            ///</summary>
            public void RequireField(string p_FieldName) {
                dtListeChampRow row = this.FindByFieldName(p_FieldName);
                // A name with no matching row is ignored without error.
                if (row != null)
                    row.Required = true;
            }

            /// <summary>
            ///Plus aucun champ n'est requis.
            ///</summary>
            public void ClearRequired() {
                // Every row is reset, including rows that were never marked.
                foreach (dtListeChampRow row in this)
                    row.Required = false;
            }

            /// <summary>
            ///Désactive un champ.
            ///</summary>
            public void DisableField(string p_FieldName) {
                dtListeChampRow row = this.FindByFieldName(p_FieldName);
                if (row != null)
                    row.DisableField = true;
            }

            /// <summary>
            ///Retire les caractères d'espacement des noms de champs.
            ///</summary>
            public void TrimNames() {
                foreach (dtListeChampRow row in this) {
                    // \s matches spaces, tabs and line breaks anywhere in the name, so "Date
                    // Creation" becomes "DateCreation".
                    string strNom = System.Text.RegularExpressions.Regex.Replace(row.FieldName, @"\s", "");
                    // Only names that actually change are written back.
                    if (strNom != row.FieldName)
                        row.FieldName = strNom;
                }
            }
        }
    }
}
