namespace ObvaLio {

    public partial class dsActivite_Famille_Ressource1 {

        public partial class ACTIVITE_FAMILLE_RESSOURCEDataTable {

            /// <summary>
            ///Remplit un row famille (non ajouté à la table), avec le prochain identifiant libre.
            ///</summary>
            public ACTIVITE_FAMILLE_RESSOURCERow initNewRow() {
                ACTIVITE_FAMILLE_RESSOURCERow NewRow = this.NewACTIVITE_FAMILLE_RESSOURCERow();
                object oMax = this.Compute("MAX(" + ID_ACTIVITE_FAMILLE_RESSOURCEColumn.ColumnName + ")", "");
                NewRow.ID_ACTIVITE_FAMILLE_RESSOURCE = (oMax is System.DBNull) ? 1 : ((int)oMax + 1);
                NewRow.LIB_ACTIVITE_FAMILLE_RESSOURCE = string.Empty;
                return NewRow;
            }
        }
    }
}
