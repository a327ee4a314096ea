/*
 * Fills an Excel worksheet, reached through late-bound COM calls, with the list's data table. It
 * writes a title and an optional export date, then a header row at row 3, then one row per data
 * row below it. Column formats, borders and auto-fit widths are applied after that.
 * `_Phase_Tableur` is updated before each stage, so it always names the stage in progress. The
 * method returns false only when the progress callback cancels.
 */
#pragma warning disable 1591

namespace ObvaLio
{
    using System;
    using System.Drawing;
    using System.Windows.Forms;
    using VSOrdo3;

    public partial class claAppExportDataListeParamTache
    {
        private bool f_Excel_Sheet(dynamic p_ExcelSheet)
        {
            dynamic rang;
            int i;
            int i_Row_Count;
            dsListeConfig.dtListeChampRow c_ChampListe;
            int i_Column_Compteur = 1;
            int i_Column_Max;
            int i_Row_Start = 3;
            bool bLocalEmpty = false;
            string s_Range;
            int i_Row;
            int i_Row_Max;
            string sStep;

            _Phase_Tableur = "f_Excel_Sheet/Init";

            i_Row_Count = f_Get_RowCount();
            i_Row_Max = i_Row_Count + i_Row_Start;
            // Used only to place the title roughly mid-width: 7 export columns give Ceiling(3.5) =
            // 4, so the title goes in cell (1, 4). The value is replaced by the real header count
            // once the headers are written.
            i_Column_Max = (int)System.Math.Round(System.Math.Ceiling(this.f_Get_Export_ColumnCount() / 2d));

            // variant de la feuille Excel
            rang = p_ExcelSheet.Cells(1, i_Column_Max);
            rang.value = (string)this._oclaListe.Nom_Liste;
            rang.Font.Bold = true;
            rang.WrapText = false;
            rang.HorizontalAlignment = -4108;
            // The export date line is written only when the report date is later than the null
            // date.
            if (this._Date_Rapport > claGlobalInfo.XGANTT_DATE_NULLE)
            {
                rang = p_ExcelSheet.Cells(2, 1);
                rang.value = (string)this._oclaListe.Bag.Local.GetText(Asy.Id_Res, "_#4054", "Export du %1 à %2", this._Date_Rapport.ToShortDateString(), this._Date_Rapport.ToLongTimeString());
                rang.Font.Bold = true;
                rang.WrapText = false;
            }

            // En-tête des colonnes
            _Phase_Tableur = "f_Excel_Sheet/Headers";
            i_Column_Compteur = 0;
            int loopTo = this._DataTable.Columns.Count - 1;
            for (int i_Column_Index = 0; i_Column_Index <= loopTo; i_Column_Index++)
            {
                c_ChampListe = f_Get_Export_Column(i_Column_Index);
                // Only columns whose Order is not -1 get a header cell, so the counter packs the
                // visible headers into consecutive sheet columns starting at column 1.
                if (c_ChampListe.Order != -1)
                {
                    i_Column_Compteur = i_Column_Compteur + 1;
                    p_ExcelSheet.Cells(i_Row_Start, i_Column_Compteur).value = (string)c_ChampListe.HeaderText;
                }
            }

            i_Column_Max = i_Column_Compteur;

            // Style de certaines chaînes
            _Phase_Tableur = "f_Excel_Sheet/Style";
            // Styles the header row from column 1 to the last header written. The text format "@"
            // keeps header strings from being read as numbers or dates.
            s_Range = f_Excel_GetRangeText(i_Row_Start, 1, i_Row_Start, i_Column_Max);
            rang = p_ExcelSheet.range(s_Range);
            System.Drawing.Color oColor = System.Drawing.SystemColors.Control;
            rang.interior.color = System.Drawing.Color.FromArgb(oColor.R, oColor.G, oColor.B).ToArgb();
            rang.NumberFormat = "@";
            for (int i_Border = 7; i_Border <= 10; i_Border++)
            {
                rang.borders(i_Border).linestyle = 1;
                rang.borders(i_Border).weight = -4138;
            }

            // Border 11 is set only when the header row has more than one column.
            if (i_Column_Max > 1)
            {
                rang.borders(11).linestyle = 1;
                rang.borders(11).weight = -4138;
            }

            // Format des colonnes
            i_Column_Compteur = 0;
            var loopTo1 = this._DataTable.Columns.Count - 1;
            for (int i_Column_Index = 0; i_Column_Index <= loopTo1; i_Column_Index++)
            {
                c_ChampListe = f_Get_Export_Column(i_Column_Index);
                if (c_ChampListe != null)
                {
                    i_Column_Compteur = i_Column_Compteur + 1;
                    // Each exported column gets its number format over the data rows only: from
                    // row 4 to row count + 3.
                    s_Range = f_Excel_GetRangeText(i_Row_Start + 1, i_Column_Compteur, i_Row_Max, i_Column_Compteur);
                    rang = p_ExcelSheet.range(s_Range);
                    rang.NumberFormatlocal = f_Export_Get_Format(i_Column_Index, c_ChampListe, false);
                }
            }

            // Liste des lignes
            _Phase_Tableur = "f_Excel_Sheet/Rows";
            var loopTo2 = i_Row_Count - 1;
            for (i = 0; i <= loopTo2; i++)
            {
                // Progress is reported once every 100 rows and maps onto 10 to 90. For example, i
                // = 200 of 1000 gives 10 + Floor(16) = 26, with the message range "201" to
                // Min(300, 1000) = 300.
                if (i % 100 == 0)
                {
                    int p = (int)System.Math.Round(10d + Math.Floor(i / (double)i_Row_Count * 80d));
                    sStep = this._ExportLinesStepMessage.Replace("#1", (i + 1).ToString());
                    sStep = sStep.Replace("#2", System.Math.Min(i + 100, i_Row_Count).ToString());
                    // If the step event returns false, the export stops here and the sheet is left
                    // partly filled.
                    if (!this.f_Fire_StepEvent(p, sStep))
                        return false;
                }

                i_Column_Compteur = 0;
                var loopTo3 = this._DataTable.Columns.Count - 1;
                for (int i_Column_Index = 0; i_Column_Index <= loopTo3; i_Column_Index++)
                {
                    c_ChampListe = f_Get_Export_Column(i_Column_Index);
                    if (c_ChampListe != null)
                    {
                        object oValeur = this.f_Export_Get_Valeur(i, i_Column_Index, c_ChampListe, ref bLocalEmpty);
                        i_Column_Compteur = i_Column_Compteur + 1;
                        // Data row i lands on sheet row i_Row_Start + i + 1, so the first record
                        // goes to row 4, just under the headers.
                        p_ExcelSheet.Cells(i_Row_Start + i + 1, i_Column_Compteur).value = (object)oValeur;
                    }
                }
            }

            // Borders
            _Phase_Tableur = "f_Excel_Sheet/Borders";
            s_Range = f_Excel_GetRangeText(i_Row_Start + 1, 1, i_Row_Max, i_Column_Max);
            rang = p_ExcelSheet.range(s_Range);
            for (int i_Border = 7; i_Border <= 10; i_Border++)
            {
                rang.borders(i_Border).linestyle = 1;
                rang.borders(i_Border).weight = -4138;
            }

            // The grid borders mirror the header styling. Inner vertical lines need at least two
            // columns, and inner horizontal lines need at least two rows.
            if (i_Column_Max > 1)
            {
                rang.borders(11).linestyle = 1;
                rang.borders(11).weight = 2;
            }

            if (i_Row_Count > 1)
            {
                rang.borders(12).linestyle = 1;
                rang.borders(12).weight = 1;
            }

            // Auto-ajustement des colonnes
            this._ExportAutoFitRows = this._DataTable.Rows.Count;
            if (this._ExportAutoFitRows != 0)
            {
                // The last row measured for a partial fit is i_Row_Start + limit - 1. With a limit
                // of 50 that is row 52.
                int i_Row_End = i_Row_Start + this._ExportAutoFitRows - 1;
                i_Column_Compteur = 0;
                var loopTo4 = this._DataTable.Columns.Count - 1;
                for (int i_Column_Index = 0; i_Column_Index <= loopTo4; i_Column_Index++)
                {
                    c_ChampListe = f_Get_Export_Column(i_Column_Index);
                    if (c_ChampListe != null)
                    {
                        _Phase_Tableur = "f_Excel_Sheet/Autofit Column " + i_Column_Index.ToString();
                        i_Column_Compteur = i_Column_Compteur + 1;
                        // When the limit is -1 or covers every row, the whole column is fitted.
                        // Otherwise only rows 1 to i_Row_End are measured.
                        if (this._ExportAutoFitRows == -1 || i_Row_Count <= this._ExportAutoFitRows)
                        {
                            p_ExcelSheet.Cells(1, i_Column_Compteur).EntireColumn.AutoFit();
                        }
                        else
                        {
                            s_Range = f_Excel_GetRangeText(1, i_Column_Compteur, i_Row_End, i_Column_Compteur);
                            rang = p_ExcelSheet.range(s_Range);
                            rang.Columns.AutoFit();
                        }
                    }
                }
            }

            // Drops the local reference to the last range before returning success.
            rang = null;
            return true;
        }
    }
}
