/*
 * Builds a detached activity/resource row: the caller supplies the activity code, family id and
 * resource code, and every duration, rate, imposition-type and expert-mode field starts at zero or
 * false.
 */
namespace ObvaLio {

    public partial class dsActiviteRessource0 {

        public partial class ACTIVITE_RESSOURCEDataTable {

            /// <summary>
            ///Remplit un row activité / ressource (non ajouté à la table).
            ///</summary>
            public ACTIVITE_RESSOURCERow InitNewRow(string p_Cod_Activite, int p_Id_Famille, string p_Cod_Ressource) {
                ACTIVITE_RESSOURCERow NewRow = this.NewACTIVITE_RESSOURCERow();
                NewRow.COD_ACTIVITE = p_Cod_Activite;
                NewRow.COD_RESSOURCE = p_Cod_Ressource;
                NewRow.ID_ACTIVITE_FAMILLE_RESSOURCE = p_Id_Famille;
                // Setting each of these columns explicitly means none of them holds DBNull when
                // the row is returned.
                NewRow.DUREE_REGLAGE = 0;
                NewRow.CADENCE = 0;
                NewRow.TYPE_IMPOSITION_DUREE_REGLAGE = 0;
                NewRow.TYPE_IMPOSITION_CADENCE = 0;
                NewRow.FLAG_MODE_EXPERT_REGLAGE_ACTIF = false;
                NewRow.ID_METHODE_CALCUL_EXPERT_REGLAGE = 0;
                NewRow.FLAG_MODE_EXPERT_CADENCE_ACTIF = false;
                NewRow.ID_METHODE_CALCUL_EXPERT_CADENCE = 0;
                return NewRow;
            }
        }
    }
}
