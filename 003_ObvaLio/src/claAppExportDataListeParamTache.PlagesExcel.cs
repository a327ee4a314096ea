/*
 * Converts 1-based Excel row and column numbers into A1-style ranges, and starts the OpenOffice
 * export with fixed arguments.
 */
using System;
using System.Runtime.Remoting.Messaging;

using System.Windows.Forms.VisualStyles;

namespace ObvaLio
{
    /// <summary>
    /// GESTION DE L'EXPORT EXCEL POUR LES LISTES DE PARAMETRAGES DES TACHE 
    /// </summary>
    public partial class claAppExportDataListeParamTache
    {
        public static string f_Excel_GetRangeText(int p_Cell1_Row, int p_Cell1_Column, int p_Cell2_Row, int p_Cell2_Column)
        {

            // Joins the two corners as "start:end", e.g. (1,1,3,28) gives "A1:AB3".
            return f_Excel_ColumnNumber_2_Letter(p_Cell1_Column) + p_Cell1_Row.ToString() + ":" + f_Excel_ColumnNumber_2_Letter(p_Cell2_Column) + p_Cell2_Row.ToString();

        }
        public static string f_Excel_ColumnNumber_2_Letter(int p_ColumnNumber)
        {
            int lv_Dividend = p_ColumnNumber;
            int lv_Modulo;
            string retVal = "";

            // A column number of 0 skips the loop and returns an empty string.
            while (lv_Dividend != 0)
            {
                // Subtracting 1 gives letters with no zero digit: for 28, 27%26=1 gives 'B' and
                // 27/26=1 then gives 'A', so "AB"; 26 gives "Z".
                lv_Modulo = (lv_Dividend - 1) % 26;
                lv_Dividend = (lv_Dividend - 1) / 26;
                retVal = Convert.ToChar(65 + lv_Modulo).ToString() + retVal;
            }
            return retVal;
        }

        public void ExportOpenOffice()
        {
            f_OpenOffice_Export(0, "");

        }
    }
}
