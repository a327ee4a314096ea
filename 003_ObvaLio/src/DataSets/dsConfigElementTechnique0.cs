/*
 * Builds a new row, not yet added to the table, keyed by the given number, with the three label
 * columns set to empty strings. NUM_ENTITE stays DBNull, so reading it throws until it is
 * assigned.
 */
namespace ObvaLio {

    public partial class dsConfigElementTechnique0 {

        public partial class CONFIG_ELEMENT_TECHNIQUEDataTable {

            public CONFIG_ELEMENT_TECHNIQUERow InitNewRow(short p_Num_Element_Technique) {
                CONFIG_ELEMENT_TECHNIQUERow NewRow = this.NewCONFIG_ELEMENT_TECHNIQUERow();
                NewRow.NUM_ELEMENT_TECHNIQUE = p_Num_Element_Technique;
                NewRow.LABEL_ELEMENT_TECHNIQUE = string.Empty;
                NewRow.LABEL_COD_ELEMENT_TECHNIQUE = string.Empty;
                NewRow.LABEL_LIB_ELEMENT_TECHNIQUE = string.Empty;
                return NewRow;
            }
        }
    }
}
