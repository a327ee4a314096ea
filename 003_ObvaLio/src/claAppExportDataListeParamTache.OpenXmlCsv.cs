/*
 * Writes the working list out as an Excel workbook through ClosedXML or as a CSV file through a
 * separator-based stream writer, and holds two helpers for OpenOffice-style number format ids and
 * colour integers. Both exports follow the same sequence: fire a start step event, prepare the
 * working tables with f_Definir_Tables_Travail, show the wait cursor, write headers and rows while
 * reporting progress every 100 rows, then fire a write step event before the file is finalised. A
 * step event that returns false stops the export, and the public entry point then still reports
 * true. Unexpected exceptions are turned into a message in _strError and passed to the
 * MessageErreur handler, and the method returns false.
 */
using ClosedXML.Excel;
using System;
using System.Drawing;
using System.Globalization;
using System.IO;
using CalreVo.Controls;

namespace ObvaLio
{
    public partial class claAppExportDataListeParamTache
    {
        /// <summary>
        /// Returns the number format id for p_NumberFormat through late-bound calls on p_oDoc,
        /// keeping a one-entry cache of the last format string and its id in two fields, so runs of
        /// cells with the same format need only one lookup. A null and an empty format string count
        /// as the same key.
        /// </summary>
        private int f_OpenOffice_Get_FormatId(dynamic p_oDoc, string p_NumberFormat)
        {
            dynamic oNumberFormats;
            dynamic Locale;

            // A cache hit returns the stored id without touching the document, including a cached
            // -1 from an earlier failed lookup.
            if ((p_NumberFormat ?? "") == (_f_OpenOffice_Get_FormatId_w_Format ?? ""))
            {
                return _f_OpenOffice_Get_FormatId_w_FormatId;
            }
            else
            {
                // The cache key is stored before the lookup, so the id fields always describe the
                // most recent format string asked for.
                _f_OpenOffice_Get_FormatId_w_Format = p_NumberFormat;
                oNumberFormats = p_oDoc.getNumberFormats;
                Locale = p_oDoc.CharLocale;

                _f_OpenOffice_Get_FormatId_w_FormatId = (int)(oNumberFormats.queryKey(p_NumberFormat, Locale, false));

                // A key of -1 means the format is not known yet for this locale, so it is added;
                // if adding throws, -1 is cached and returned for this format.
                if (_f_OpenOffice_Get_FormatId_w_FormatId == -1)
                {
                    try
                    {
                        _f_OpenOffice_Get_FormatId_w_FormatId = (int)(p_oDoc.getNumberFormats.addNew(p_NumberFormat, p_oDoc.CharLocale));
                    }
                    catch (Exception)
                    {
                        _f_OpenOffice_Get_FormatId_w_FormatId = -1;
                    }
                }
                return _f_OpenOffice_Get_FormatId_w_FormatId;
            }
        }
        /// <summary>
        /// Packs the red, green and blue bytes into one integer as 0xRRGGBB by building a six-digit
        /// hex string; for example (255, 128, 0) gives "ff" + "80" + "00", which parses to
        /// 16744448. Alpha is dropped.
        /// </summary>
        public static int f_OpenOffice_Color_to_Integer(System.Drawing.Color Color)
        {
            string Rouge, Vert, Bleu;

            Rouge = Color.R == 0 ? "00" : Color.R.ToString("x");
            Vert = Color.G == 0 ? "00" : Color.G.ToString("x");
            Bleu = Color.B == 0 ? "00" : Color.B.ToString("x");

            // PadLeft turns one-digit hex values such as "5" into "05", so each channel always
            // takes exactly two digits and keeps its byte position.
            return int.Parse(Rouge.PadLeft(2, '0') + Vert.PadLeft(2, '0') + Bleu.PadLeft(2, '0'), NumberStyles.HexNumber);
        }

        /// <summary>
        /// Returns false without exporting when the target folder does not exist; otherwise it runs
        /// the full sheet export (type 0) and returns its result.
        /// </summary>
        public bool ExportOpenXML(string p_Path)
        {
            return ((System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(p_Path))) && (f_OpenXml_Export(0, p_Path)));
        }

        /// <summary>
        /// Builds a workbook with one sheet named "Export", fills it when p_TypeExport is 0 and
        /// saves it to p_Fichier. _Phase_Tableur is updated before each step so that the error
        /// message names the step that failed.
        /// </summary>
        private bool f_OpenXml_Export(byte p_TypeExport, string p_Fichier)
        {
            XLWorkbook oWorkbook;
            IXLWorksheet oWorkSheet;
            string strTitle = "VSDATAGRID - Export Open XML";
            bool blnReturn = false;
            bool blnAnnulation = false;

            _Phase_Tableur = "Init";

            // Cancelling at this first step, or failing to prepare the tables, returns before the
            // wait cursor is set, so nothing needs to be restored.
            if (!f_Fire_StepEvent(5, _ExportStartStepMessage))
            {
                blnAnnulation = true;
                return true;
            }

            if (!f_Definir_Tables_Travail())
            {
                return false;
            }

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;

            _Phase_Tableur = "Create Workbook";
            oWorkbook = new XLWorkbook();

            try
            {
                _Phase_Tableur = "Add Sheet";
                oWorkSheet = oWorkbook.Worksheets.Add("Export");
                // Only type 0 fills the sheet; it then falls through into the save path through
                // goto default. Any other type saves the workbook with an empty sheet.
                switch (p_TypeExport)
                {
                    case 0:
                        // A false result from the sheet fill means the user stopped at a progress
                        // step, so nothing is saved and true is returned.
                        if (!f_OpenXml_Sheet(oWorkSheet))
                        {
                            blnAnnulation = true;
                            return true;
                        }
                        // PAS DE BRAKE !
                        goto default;
                    default:
                        _Phase_Tableur = "Save File";
                        if (!f_Fire_StepEvent(95, _ExportWriteStepMessage))
                        {
                            blnAnnulation = true;
                            return true;
                        }
                        // An existing file is deleted first, so SaveAs always writes a new file. A
                        // file that is locked makes Delete throw, and the catch below reports it.
                        if (File.Exists(p_Fichier))
                        {
                            File.Delete(p_Fichier);
                        }
                        oWorkbook.SaveAs(p_Fichier);
                        blnReturn = true;
                        break;
                }
            }
            catch (Exception ex)
            {
                // The message includes the current _Phase_Tableur, for example "Add Sheet" or
                // "f_openxml_Sheet/Rows", which shows how far the export got.
                _strError = "Internal Error : Export OpenXML" + Environment.NewLine + "-->" + _Phase_Tableur + Environment.NewLine + ex.Message;
                MessageErreur?.Invoke(ref _strError, strTitle);
            }
            finally
            {
                // The finally block restores the default cursor on every path after the wait
                // cursor was set, including the early cancellation returns inside the try.
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;
            }
            return blnReturn;
        }

        /// <summary>
        /// Lays out the sheet: a bold title in row 1, an optional report date in row 2, headers in
        /// row 4 and data from row 5. Returns false only when a progress step event asks to stop.
        /// </summary>
        private bool f_OpenXml_Sheet(IXLWorksheet p_WorkSheet)
        {

            IXLRange oRange;
            IXLCell oCell;

            int lngCol = 1;
            int lngColMax;
            int lngStartRow = 4;
            int lngRows;
            int lngLastRow;
            string strRange;
            object Data_Value = default;
            int lngPercentStep;
            string strMessage;
            bool blnOutColumn = false;

            _Phase_Tableur = "f_openxml_Sheet/Init";

            lngRows = this.f_Get_RowCount();
            // With 10 rows, lngLastRow is 14, so the data block covers sheet rows 5 to 14.
            lngLastRow = lngRows + lngStartRow;

            // Places the title over the middle exported column: with 5 exported columns, ceil(5 /
            // 2) = 3. Math.Round only converts the already whole value to an int.
            lngCol = (int)Math.Round(Math.Ceiling(f_Get_Export_ColumnCount() / (double)2));

            oCell = p_WorkSheet.Cell(1, lngCol);

            oCell.Value = _oclaListe.Nom_Liste;
            oCell.Style.Font.SetBold(true);
            oCell.Style.Alignment.SetWrapText(false);


            oCell.Style.Alignment.SetHorizontal(XLAlignmentHorizontalValues.Center);

            // The date line is written only when the report date is later than the null-date
            // constant.
            if (_Date_Rapport > claGlobalInfo.XGANTT_DATE_NULLE)
            {
                oCell = p_WorkSheet.Cell(2, 1);
                oCell.Value = _oclaListe.Bag.Local.GetText(Asy.Id_Res, "_#4054", "Export du %1 à %2", _Date_Rapport.ToShortDateString(), _Date_Rapport.ToLongTimeString());

                oCell.Style.Font.SetBold(true);
                oCell.Style.Alignment.SetWrapText(false);
                oCell.Style.Alignment.SetHorizontal(XLAlignmentHorizontalValues.Left);

            }

            // Headers

            _Phase_Tableur = "f_openxml_Sheet/Headers";

            lngCol = 0;

            // DataTable columns for which f_Get_Export_Column returns null are skipped, and
            // exported columns take consecutive sheet columns from 1. The same test is repeated in
            // every later loop so that lngCol stays in step with the header layout.
            for (int lngIndex = 0, loopTo = _DataTable.Columns.Count - 1; lngIndex <= loopTo; lngIndex++)
            {
                dsListeConfig.dtListeChampRow oColFormats = f_Get_Export_Column(lngIndex);
                if (oColFormats is object)
                {
                    lngCol += 1;
                    p_WorkSheet.Cell(lngStartRow, lngCol).Value = oColFormats.HeaderText;

                }
            }
            // lngColMax is the number of exported columns and gives the right edge of every range
            // styled below.
            lngColMax = lngCol;

            _Phase_Tableur = "f_openxml_Sheet/Style";

            strRange = f_Excel_GetRangeText(lngStartRow, 1, lngStartRow, lngColMax);

            oRange = p_WorkSheet.Range(strRange);

            oRange.Style.Fill.SetBackgroundColor(XLColor.FromColor(SystemColors.Control));

            // The "@" format stores the header cells as text, so header labels that look like
            // numbers or dates are not converted.
            oRange.Style.NumberFormat.SetFormat("@");

            oRange.Style.Border.SetOutsideBorder(XLBorderStyleValues.Medium);
            oRange.Style.Border.SetInsideBorder(XLBorderStyleValues.Medium);

            // On prépare les formats de cellules 

            lngCol = 0; // On recale pour la suite 

            for (int lngIndex = 0, loopTo1 = _DataTable.Columns.Count - 1; lngIndex <= loopTo1; lngIndex++)
            {
                dsListeConfig.dtListeChampRow oColFormats = f_Get_Export_Column(lngIndex);
                if (oColFormats is object)
                {
                    lngCol += 1;

                    // Each column's number format is applied to its whole data range at once, from
                    // the first data row to lngLastRow, before any values are written.
                    strRange = f_Excel_GetRangeText(lngStartRow + 1, lngCol, lngLastRow, lngCol); // On ne prends pas en compte l'autosum
                    oRange = p_WorkSheet.Range(strRange);

                    oRange.Style.NumberFormat.SetFormat(f_Export_Get_Format(lngIndex, oColFormats, true));
                }
            }

            // Recopie des valeurs
            _Phase_Tableur = "f_openxml_Sheet/Rows";

            for (int lngRow = 0, loopTo = lngRows - 1; lngRow <= loopTo; lngRow++)
            {
                if (lngRow % 100 == 0) // Une actuailisation par centaine (permet de libérer la boucle des évennements de temps à autre pour ne pas "geler" la fenêtre le temps du traitement de la liste
                {
                    // Progress runs from 10 to 90 percent over the rows; for example row 200 of
                    // 1000 gives 10 + floor(0.2 * 80) = 26.
                    lngPercentStep = (int)Math.Round(10d + Math.Floor((lngRow / (double)lngRows) * 80));
                    // #1 and #2 are the 1-based first and last rows of the block of 100 being
                    // written; with 1250 rows the last block reads 1201 to 1250.
                    strMessage = _ExportLinesStepMessage.Replace("#1", (lngRow + 1).ToString());
                    strMessage = strMessage.Replace("#2", Math.Min(lngRow + 100, lngRows).ToString());

                    if (!f_Fire_StepEvent(lngPercentStep, strMessage))
                    {
                        return false;
                    }
                }

                lngCol = 0;
                for (int lngIndex = 0, loopTo1 = _DataTable.Columns.Count - 1; lngIndex <= loopTo1; lngIndex++)
                {
                    dsListeConfig.dtListeChampRow oColFormats = f_Get_Export_Column(lngIndex);
                    if (oColFormats is object)
                    {
                        lngCol += 1;
                        // f_Export_Get_Valeur sets blnOutColumn by reference; when it is true the
                        // cell is switched to text format before the value is written, so the
                        // column's number format does not reinterpret it.
                        Data_Value = f_Export_Get_Valeur(lngRow, lngIndex, oColFormats, ref blnOutColumn);

                        if (blnOutColumn)
                        {
                            p_WorkSheet.Cell(lngStartRow + lngRow + 1, lngCol).Style.NumberFormat.SetFormat("@");
                        }
                        // A value that ClosedXML cannot convert or set does not stop the export;
                        // that cell is left without a value and the loop goes on.
                        try
                        {
                            p_WorkSheet.Cell(lngStartRow + lngRow + 1, lngCol).SetValue(XLCellValue.FromObject(Data_Value));
                        }
                        catch (Exception ex)
                        {
                            Data_Value = ex.Message;
                        }
                    }
                }
            }

            // Borders
            _Phase_Tableur = "f_openxml_Sheet/Borders";

            strRange = f_Excel_GetRangeText(lngStartRow + 1, 1, lngLastRow, lngColMax);
            oRange = p_WorkSheet.Range(strRange);

            oRange.Style.Border.SetOutsideBorder(XLBorderStyleValues.Medium);
            // Hairline inner borders are added only when there is more than one data row. A single
            // row only gets the medium outline.
            if (lngRows > 1)
            {
                oRange.Style.Border.SetInsideBorder(XLBorderStyleValues.Hair);
            }

            if (lngColMax > 1)
            {
                lngCol = 0;

                // The loop stops before the last DataTable column, so the last exported column
                // gets no thin right border and its edge comes only from the medium outline.
                for (int lngIndex = 0, loopTo2 = _DataTable.Columns.Count - 2; lngIndex <= loopTo2; lngIndex++)  // Pas de borde à droite de la dernière ligne
                {
                    dsListeConfig.dtListeChampRow oColFormats = f_Get_Export_Column(lngIndex);
                    if (oColFormats is object)
                    {
                        lngCol += 1;

                        strRange = f_Excel_GetRangeText(lngStartRow + 1, lngCol, lngLastRow, lngCol);
                        oRange = p_WorkSheet.Range(strRange);

                        oRange.Style.Border.SetRightBorder(XLBorderStyleValues.Thin);
                    }
                }
            }

            // The autofit limit is taken from the DataTable row count, and no column is adjusted
            // when the table has no rows.
            _ExportAutoFitRows = _DataTable.Rows.Count;

            if (_ExportAutoFitRows != 0)
            {
                lngLastRow = lngStartRow + _ExportAutoFitRows - 1;
                lngCol = 0;
                for (int lngIndex = 0, loopTo3 = _DataTable.Columns.Count - 1; lngIndex <= loopTo3; lngIndex++)
                {
                    dsListeConfig.dtListeChampRow oColFormats = f_Get_Export_Column(lngIndex);
                    if (oColFormats is object)
                    {
                        // The phase text includes the DataTable column index, so an autofit error
                        // names the column.
                        _Phase_Tableur = "f_openxml_Sheet/Autofit Column " + lngIndex.ToString();
                        lngCol += 1;
                        // When the displayed row count is not larger than the table row count, the
                        // whole column is adjusted; otherwise only rows 1 to lngStartRow + row
                        // count - 1 are measured.
                        if (_ExportAutoFitRows == -1 || lngRows <= _ExportAutoFitRows)
                        {
                            p_WorkSheet.Cell(1, lngCol).WorksheetColumn().AdjustToContents();
                        }
                        else
                        {
                            p_WorkSheet.Cell(1, lngCol).WorksheetColumn().AdjustToContents(1, lngLastRow);
                        }
                    }
                }
            }

            oRange = null;
            return true;
        }

        /// <summary>
        /// Returns false when the target folder does not exist; otherwise it creates the CSV writer
        /// with the given separator and passes it to f_Export_CSV_Start, which is then in charge of
        /// closing it.
        /// </summary>
        public bool ExportCSV(string p_Path, string p_Separator)
        {
            if (!System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(p_Path)))
            {
                return false;
            }
            else
            {
                CalreVo.Controls.VSCtlCSVStreamWriter oCSV = new VSCtlCSVStreamWriter(p_Path, p_Separator);

                return f_Export_CSV_Start(p_Path, ref oCSV);
            }
        }
        /// <summary>
        /// Same as the two-argument overload, but also passes p_DecimalPointIsComma to the writer's
        /// constructor.
        /// </summary>
        public bool ExportCSV(string p_Path, string p_Separator, bool p_DecimalPointIsComma)
        {
            if (!System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(p_Path)))
            {
                return false;
            }
            else
            {
                CalreVo.Controls.VSCtlCSVStreamWriter oCSV = new VSCtlCSVStreamWriter(p_Path, p_Separator, p_DecimalPointIsComma);

                return f_Export_CSV_Start(p_Path, ref oCSV);
            }
        }
        /// <summary>
        /// Runs the CSV export on a writer that is already open and closes it on every path.
        /// Returns true on success or on user cancellation and false when the tables cannot be
        /// prepared or an exception occurs.
        /// </summary>
        private bool f_Export_CSV_Start(string p_Path, ref VSCtlCSVStreamWriter p_oCSV)
        {
            bool blnReturn = false;
            string strTitle = "VSDATAGRID - Export Fichier CSV";
            // Both early exits close the writer themselves, because they come before the
            // try/finally that closes it otherwise.
            if (!f_Fire_StepEvent(5, _ExportStartStepMessage))
            {
                p_oCSV.Close();
                return true;
            }

            if (!f_Definir_Tables_Travail())
            {
                p_oCSV.Close();
                return false;
            }

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;

            try
            {
                // A false result from f_Export_CSV or from the final step event means
                // cancellation. The method returns true with blnReturn still false, so the finally
                // block closes the writer.
                if (!f_Export_CSV(ref p_oCSV))
                {
                    return true;
                }
                if (!f_Fire_StepEvent(95, _ExportWriteStepMessage))
                {
                    return true;
                }

                // The writer is closed here on the full success path, and in finally otherwise.
                p_oCSV.Close();
                blnReturn = true;
            }
            catch (Exception ex)
            {
                _strError = "Internal Error : Export CSV" + Environment.NewLine + ex.Message;
                MessageErreur?.Invoke(ref _strError, strTitle);
            }
            finally
            {
                if (!blnReturn)
                {
                    // Errors from this fallback Close are ignored, so they cannot hide the
                    // original exception or replace the return value.
                    try
                    {
                        p_oCSV.Close();
                    }
                    catch (Exception)
                    {
                    }
                }
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;
            }
            return blnReturn;
        }
        /// <summary>
        /// Writes an optional header line and then one line per row, converting each exported value
        /// according to the column's id_Style before AddValue. Returns false only when a progress
        /// step event asks to stop.
        /// </summary>
        private bool f_Export_CSV(ref VSCtlCSVStreamWriter p_oCSV)
        {
            int lngRow;
            int lngRows;
            object Data_Value;
            int lngInteger;
            DateTime dteDate;
            int lngPercentStep;
            string strMessage;

            // Construction des Headers
            if (_ExportColumnHeaders)
            {
                // Header values are added before the first NewLine call, and every data row starts
                // with NewLine, so the headers come ahead of the first data row.
                for (int lngIndex = 0, loopTo = _DataTable.Columns.Count - 1; lngIndex <= loopTo; lngIndex++)
                {
                    dsListeConfig.dtListeChampRow oColFormats = f_Get_Export_Column(lngIndex);
                    if (oColFormats is object)
                    {
                        p_oCSV.AddValue(oColFormats.HeaderText);
                    }
                }
            }

            lngRows = f_Get_RowCount();

            for (int lngIndex = 0, loopTo1 = lngRows - 1; lngIndex <= loopTo1; lngIndex++)
            {
                lngRow = lngIndex;

                if (lngRow % 100 == 0) // Une actuailisation par centaine (permet de libérer la boucle des évennements de temps à autre pour ne pas "geler" la fenêtre le temps du traitement de la liste
                {
                    // Progress works the same way as in the sheet export: it goes from 10 to 90
                    // percent and the message shows the 1-based block of up to 100 rows.
                    lngPercentStep = (int)Math.Round(10d + Math.Floor((lngRow / (double)lngRows) * 80));
                    strMessage = _ExportLinesStepMessage.Replace("#1", (lngRow + 1).ToString());
                    strMessage = strMessage.Replace("#2", Math.Min(lngRow + 100, lngRows).ToString());
                    if (!f_Fire_StepEvent(lngPercentStep, strMessage))
                    {
                        return false;
                    }
                }

                p_oCSV.NewLine();

                for (int lngPos = 0, loopTo2 = _DataTable.Columns.Count - 1; lngPos <= loopTo2; lngPos++) // On n'utilise pas de select puisque l'on profite de l'enumeration
                {

                    dsListeConfig.dtListeChampRow oColFormats = f_Get_Export_Column(lngPos);
                    if (oColFormats is object)
                    {

                        Data_Value = f_Get_Valeur(_DataTable.Rows[lngRow], oColFormats);

                        // DBNull becomes an empty string before any style conversion, so the date
                        // test below fails to parse and the numeric tests fall back to parsing.
                        if (Data_Value is DBNull)
                        {
                            Data_Value = "";
                        }

                        if (oColFormats.id_Style == 1) // Date 
                        {
                            // Date values go through their string form. Values that do not parse,
                            // and dates not later than the null-date constant, are written as
                            // empty.
                            if (DateTime.TryParse(Convert.ToString(Data_Value), out dteDate))
                            {
                                if (dteDate <= claGlobalInfo.XGANTT_DATE_NULLE)
                                {
                                    Data_Value = "";
                                }
                                else
                                {
                                    Data_Value = dteDate;
                                }
                            }
                            else
                            {
                                Data_Value = "";
                            }
                        }
                        else if (oColFormats.id_Style == 13) // Durée (15 mn) 
                        {
                            // Duration values in minutes are turned into fractions of a day (1440
                            // minutes); for example 90 becomes 0.0625. Numeric types are divided
                            // as decimal, and strings that parse as int are divided as double.
                            switch (Type.GetTypeCode(Data_Value.GetType()))
                            {
                                case TypeCode.Int16:
                                case TypeCode.UInt16:
                                case TypeCode.Int32:
                                case TypeCode.UInt32:
                                case TypeCode.Int64:
                                case TypeCode.UInt64:
                                case TypeCode.Single:
                                case TypeCode.Double:
                                case TypeCode.Decimal:
                                    {
                                        Data_Value = Convert.ToDecimal(Data_Value) / 1440;
                                        break;
                                    }
                                default:
                                    {
                                        // A string that is not a whole number, such as "" or
                                        // "1.5", is written unchanged.
                                        if (int.TryParse(Data_Value.ToString(), out lngInteger))
                                        {
                                            Data_Value = lngInteger / (double)1440;
                                        }

                                        break;
                                    }
                            }
                        }

                        else if (oColFormats.id_Style == 5) // Pourcent
                        {
                            // Percent values are divided by 100, so 50 is written as 0.5.
                            // Non-numeric text that does not parse as an int is written as it is.
                            switch (Type.GetTypeCode(Data_Value.GetType()))
                            {
                                case TypeCode.Int16:
                                case TypeCode.UInt16:
                                case TypeCode.Int32:
                                case TypeCode.UInt32:
                                case TypeCode.Int64:
                                case TypeCode.UInt64:
                                case TypeCode.Single:
                                case TypeCode.Double:
                                case TypeCode.Decimal:
                                    {
                                        Data_Value = Convert.ToDecimal(Data_Value) / 100;
                                        break;
                                    }
                                default:
                                    {
                                        if (int.TryParse(Data_Value.ToString(), out lngInteger))
                                        {
                                            Data_Value = lngInteger / (double)100;
                                        }

                                        break;
                                    }
                            }
                        }

                        else if (oColFormats.id_Style == 3) // Boolean = CELLULE A COCHER dans une table
                        {
                            // This cast expects the value to already be a bool, or an empty string
                            // for a null value. Any other type throws, and the outer handler then
                            // reports the export as failed.
                            if (!"".Equals(Data_Value))
                            {
                                Data_Value = (bool)Data_Value;
                            }
                        }
                        // Values with any other id_Style, or values left unchanged by the
                        // conversions above, go to the writer as they are, so their text form is
                        // decided by the writer.
                        p_oCSV.AddValue(Data_Value);
                    }
                }
            }
            return true;
        }
    }
}
