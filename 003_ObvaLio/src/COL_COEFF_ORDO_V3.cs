using System.Collections.Generic;
using System.Linq;

namespace ObvaLio
{
    /// <summary>
    /// Table of the scheduling coefficients of one search-quality level, stored in the registry
    /// as one text: the lines (COEFF_ORDO_V3.ToString) joined by "|".
    /// </summary>
    public class COL_COEFF_ORDO_V3 : List<COEFF_ORDO_V3>
    {
        public override string ToString()
        {
            return string.Join("|", this.Select(c => c.ToString()));
        }

        /// <summary>
        /// Replaces the lines by those read from the text; false if a line does not parse.
        /// </summary>
        public bool FromString(object p_strSource)
        {
            this.Clear();
            bool blnOk = true;
            foreach (string strLigne in p_strSource.ToString().Split(new[] { '|' }, System.StringSplitOptions.RemoveEmptyEntries))
            {
                COEFF_ORDO_V3 oCoeff = new COEFF_ORDO_V3();
                blnOk &= oCoeff.FromString(strLigne);
                this.Add(oCoeff);
            }
            return blnOk;
        }
    }
}
