/*
 * Extends the typed ACTIVITE table with a label lookup keyed on activity code.
 */
namespace ObvaLio {

    public partial class dsActivite0 {

        public partial class ACTIVITEDataTable {

            /// <summary>
            ///retourne le libellé d'une activité. ("" si inconnue)
            ///</summary>
            public string GetLibActivite(string p_Cod_Activite) {
                ACTIVITERow row = this.FindByCOD_ACTIVITE(p_Cod_Activite);
                // A found row whose label is DBNull also yields "", so callers cannot tell it
                // apart from an unknown code.
                if (row == null || row.IsLIB_ACTIVITENull())
                    return "";
                return row.LIB_ACTIVITE;
            }
        }
    }
}
