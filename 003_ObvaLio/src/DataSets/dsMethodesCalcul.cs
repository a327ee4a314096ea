namespace ObvaLio {

    public partial class dsMethodesCalcul {

        public partial class METHODES_CALCULDataTable {

            /// <summary>
            ///Remplit un row méthode de calcul du type donné (valeur de eTypeMethodeCalcul) avec le prochain identifiant libre.
            ///</summary>
            public METHODES_CALCULRow InitNewRow(string p_Libelle, System.Enum p_Type) {
                METHODES_CALCULRow NewRow = this.NewMETHODES_CALCULRow();
                object oMax = this.Compute("MAX(" + IDColumn.ColumnName + ")", "");
                NewRow.ID = (oMax is System.DBNull) ? 1 : ((int)oMax + 1);
                NewRow.LIBELLE = p_Libelle;
                NewRow.TYPE = System.Convert.ToInt16(p_Type);
                NewRow.CODE = string.Empty;
                NewRow.FLAG_ACTIF = true;
                oMax = this.Compute("MAX(" + ORDREColumn.ColumnName + ")", "");
                NewRow.ORDRE = (oMax is System.DBNull) ? 1 : ((int)oMax + 1);
                return NewRow;
            }
        }
    }
}
