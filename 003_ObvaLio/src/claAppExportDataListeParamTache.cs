/*
 * Turns a list's DataTable and its field configuration into spreadsheet-ready formats and values,
 * and runs the list's automatic export to XLSX or CSV. The caller builds it with the list and must
 * hand over the table through Definir_Tables_Travail before any column or value helper runs, since
 * only the row count checks for a missing table. Grid positions are mapped to field rows through
 * ChampRef and Origine; per-cell formats and converted values come from f_Export_Get_Format and
 * f_Export_Get_Valeur. ExportAutomatiqueListe picks the writer from the export settings, then
 * prunes old timestamped files. _Phase_Tableur is rewritten at each format or value step to
 * describe the current cell.
 */
using System;
using ObvaLio.AppLayer;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;


using ClosedXML.Excel;
using obvalio.vsordo3;
using CalreVo.Controls;
using CalreVo.Kernel;


namespace ObvaLio
{
    public partial class claAppExportDataListeParamTache
    {
        public object CaptionText { get; set; }
        public Color HeaderBackColor { get; set; }

        /// <summary>
        /// Describes the step in progress, e.g. "(0-based) Row 3 Column 2 (1) value='abc'", rebuilt
        /// by the format and value helpers for every cell.
        /// </summary>
        private string _Phase_Tableur;
        private string _ExportStartStepMessage;
        private string _ExportLinesStepMessage;
        private string _ExportWriteStepMessage;

        /// <summary>
        /// Null until Definir_Tables_Travail runs; f_Get_Export_ColumnCount and f_Export_Get_Valeur
        /// dereference it without checking.
        /// </summary>
        private DataTable _DataTable;
        /// <summary>
        /// ChampRef holds the field rows (looked up by key and by order); Origine holds sort
        /// entries, column widths and automatic-export settings.
        /// </summary>
        private claAppListeParamTache _oclaListe;

        private DateTime _Date_Rapport;
        private int _ExportAutoFitRows;
        private bool _ExportColumnHeaders;

        private object _TableStyle;
        private string _strError;

        public event MessageErreurEventHandler MessageErreur;
        private string _f_Fire_StepEvent_w_static_StepText = "";
        private int _f_OpenOffice_Get_FormatId_w_FormatId = -1;
        private string _f_OpenOffice_Get_FormatId_w_Format = "";


        public claAppExportDataListeParamTache(claAppListeParamTache p_claListe)
        {
            _oclaListe = p_claListe;

            // Export
            _ExportStartStepMessage = string.Empty;
            _ExportLinesStepMessage = string.Empty;
            _ExportWriteStepMessage = string.Empty;
        }

        public event VSProcessingStepEventHandler ProcessingStep;

        #region Propriétés

        public DateTime Date_Rapport
        {
            get
            {
                return _Date_Rapport;
            }
            set
            {
                _Date_Rapport = value;
            }
        }

        /// <summary>
        /// Returns _strError, which the constructor leaves null.
        /// </summary>
        public string Erreur
        {
            get
            {
                return _strError;
            }
        }
        #endregion

        #region propriétés publiques

        /// <summary>
        /// Stores the table reference itself, so rows added to that table later are still seen by
        /// the export.
        /// </summary>
        public void Definir_Tables_Travail(ref DataTable p_DataTable)
        {
            _DataTable = p_DataTable;
        }

        #endregion

        #region Méthodes privées

        /// <summary>
        /// Builds a sort expression from the configured sort entries, e.g. Nom ascending then Date
        /// descending gives "Nom , Date DESC". An entry is kept only with a non-empty field name,
        /// an Index from 0 to 2, and a field name that ChampRef.Rows.Find locates by its primary
        /// key.
        /// </summary>
        private string f_get_Tri()
        {
            string strResult = "";
            foreach (claXMLListeParamTri oXMLListeParamTri in _oclaListe.Origine.Tableau_Tri)
            {
                if (oXMLListeParamTri.FieldName.Length > 0 && oXMLListeParamTri.Index >= 0 && oXMLListeParamTri.Index <= 2 && _oclaListe.ChampRef.Rows.Find(oXMLListeParamTri.FieldName) is not null)
                {
                    if (strResult.Length > 0)
                    {
                        strResult += " , ";
                    }
                    strResult += oXMLListeParamTri.FieldName;
                    if (!oXMLListeParamTri.Ascending)
                    {
                        strResult += " DESC";
                    }
                }
            }
            return strResult;
        }

        internal int f_Get_RowCount()
        {
            // With no table defined yet the count is 0 rather than an exception.
            if (_DataTable is not null)
                return _DataTable.Rows.Count;
            return 0;
        }

        /// <summary>
        /// Counts grid positions 0 to Columns.Count - 1 that resolve to an exportable field row.
        /// Example: five table columns where only orders 0, 1 and 3 have exactly one field row and
        /// a positive width gives 3. Positions are matched by field Order, not by table column
        /// position.
        /// </summary>
        internal int f_Get_Export_ColumnCount()
        {
            int inbCol = 0;
            {
                dsListeConfig.dtListeChampRow oTextColumn;
                int tempForEndVar = _DataTable.Columns.Count - 1;
                for (int i = 0; i <= tempForEndVar; i++)
                {
                    oTextColumn = f_Get_Export_Column(i);
                    if (oTextColumn is not null && oTextColumn.Order != -1)
                    {
                        inbCol += 1;
                    }
                }
            }
            return inbCol;
        }

        /// <summary>
        /// Narrows f_Get_DataGrid_Column to rows whose Order is not -1; null means the position is
        /// not exported.
        /// </summary>
        private dsListeConfig.dtListeChampRow f_Get_Export_Column(int p_Idx)
        {
            dsListeConfig.dtListeChampRow oChampRow = f_Get_DataGrid_Column(p_Idx);
            if (oChampRow is not null && oChampRow.Order != -1)
            {
                return oChampRow;
            }
            return null;
        }

        private dsListeConfig.dtListeChampRow f_Get_DataGrid_Column(int p_Idx)
        {
            // The field row is chosen by its Order matching the grid position; zero or several
            // matches give null.
            dsListeConfig.dtListeChampRow[] oChampRows = _oclaListe.ChampRef.Select("order = " + SqlTools.Prepare(p_Idx)).Cast<dsListeConfig.dtListeChampRow>().ToArray();
            // The && order means Tableau_Champs is indexed only after exactly one field row
            // matched; a zero or negative width hides the column.
            if (oChampRows.Length == 1 && _oclaListe.Origine.Tableau_Champs[p_Idx].Width > 0)
            {
                return oChampRows[0];
            }
            return null;
        }

        /// <summary>
        /// Returns a spreadsheet format string for the column style, or an empty string for
        /// Booleen, Image, HTML, Liste, Generic and any unmatched style. Number formats have three
        /// sections (positive;negative;zero), with separators from the invariant culture when
        /// p_Invariant is true, otherwise from the current culture.
        /// </summary>
        private string f_Export_Get_Format(int p_Idx_Grid, dsListeConfig.dtListeChampRow p_TextColumn, bool p_Invariant)
        {
            string strResult = "";
            _Phase_Tableur = "Format Column " + p_Idx_Grid.ToString();
            string strNumberDecimalSeparator;
            string strNumberGroupSeparator;

            if (p_Invariant)
            {
                strNumberDecimalSeparator = NumberFormatInfo.InvariantInfo.NumberDecimalSeparator;
                strNumberGroupSeparator = NumberFormatInfo.InvariantInfo.NumberGroupSeparator;
            }
            else
            {
                strNumberDecimalSeparator = NumberFormatInfo.CurrentInfo.NumberDecimalSeparator;
                strNumberGroupSeparator = NumberFormatInfo.CurrentInfo.NumberGroupSeparator;
            }
            // With "," as group separator this is "#,##0;-#,##0;0", so 1234 shows as 1,234 and
            // zero shows as 0.
            string strNumberFormatNoDecimal = "#" + strNumberGroupSeparator + "##0;-#" + strNumberGroupSeparator + "##0;0";
            switch (p_TextColumn.id_Style)
            {
                case (int)eTypeFormatColonne.Texte:
                    strResult = "@";
                    break;
                case (int)eTypeFormatColonne.Nombre:
                    strResult = strNumberFormatNoDecimal;
                    break;
                case (int)eTypeFormatColonne.NombreDecimaux:
                    if (p_TextColumn.DecimalDigits > 0)
                    {
                        // DecimalDigits 3 with "." gives ".000", so the full format becomes
                        // "#,##0.000;-#,##0.000;0.000".
                        string strDecimalDigits = strNumberDecimalSeparator + new string(char.Parse("0"), (int)p_TextColumn.DecimalDigits);
                        strResult = "#" + strNumberGroupSeparator + "##0" + strDecimalDigits + ";-#" + strNumberGroupSeparator + "##0" + strDecimalDigits + ";0" + strDecimalDigits;
                    }
                    else
                    {
                        strResult = strNumberFormatNoDecimal;
                    }
                    break;
                case (int)eTypeFormatColonne.Pourcentage:
                    if (p_TextColumn.DecimalDigits > 0)
                    {
                        // DecimalDigits 1 gives "0.0%"; the % in the format makes the sheet show
                        // the value times 100.
                        strResult = "0" + strNumberDecimalSeparator + new string(char.Parse("0"), (int)p_TextColumn.DecimalDigits) + "%";
                    }
                    else
                    {
                        strResult = "0%";
                    }
                    break;
                case (int)eTypeFormatColonne.Date:
                    // Dates follow the current UI culture's short date pattern, not the number
                    // culture chosen by p_Invariant.
                    strResult = CultureInfo.CurrentUICulture.DateTimeFormat.ShortDatePattern;
                    break;
                case (int)eTypeFormatColonne.Date_Heure:
                    strResult = CultureInfo.CurrentUICulture.DateTimeFormat.ShortDatePattern + " " + CultureInfo.CurrentUICulture.DateTimeFormat.ShortTimePattern;
                    break;
                case (int)eTypeFormatColonne.Temps:
                    // The brackets show elapsed hours beyond 24, matching the day-fraction values
                    // produced for Temps.
                    strResult = "[hh]:mm";
                    break;
                case (int)eTypeFormatColonne.Booleen:
                    break;
                case (int)eTypeFormatColonne.Image:
                    break;
                case (int)eTypeFormatColonne.HTML:
                    break;
                case (int)eTypeFormatColonne.Liste:
                    break;
                case (int)eTypeFormatColonne.Generic:
                    break;
            }
            return strResult;
        }

        /// <summary>
        /// Reads the cell by field name, turns DBNull into "", then converts it by column style.
        /// p_Forcer_FormatStandard is reset to false and set to true only for a date at or before
        /// XGANTT_DATE_NULLE.
        /// </summary>
        private object f_Export_Get_Valeur(int p_rownum, int p_Idx_Grid, dsListeConfig.dtListeChampRow p_TextColumn, ref bool p_Forcer_FormatStandard)
        {
            _Phase_Tableur = "(0-based) Row " + p_rownum.ToString() + " Column " + p_Idx_Grid.ToString() + " (" + ((int)_DataTable.Columns[p_Idx_Grid].ColumnMapping).ToString() + ")";
            p_Forcer_FormatStandard = false;
            object oResult = f_Get_Valeur(_DataTable.Rows[p_rownum], p_TextColumn);
            if (object.ReferenceEquals(oResult, DBNull.Value))
            {
                oResult = "";
            }
            int iValue = 0;
            if (p_TextColumn.id_Style == (int)eTypeFormatColonne.Date || p_TextColumn.id_Style == (int)eTypeFormatColonne.Date_Heure)
            {
                DateTime dtValue;
                if (oResult.GetType() == typeof(DateTime))
                {
                    dtValue = (DateTime)oResult;
                }
                else
                {
                    // A failed parse leaves DateTime.MinValue, which is at or before any date
                    // limit, so unparseable text ends up as "" with the standard format forced.
                    DateTime.TryParse(oResult.ToString(), out dtValue);
                }
                if (dtValue <= claGlobalInfo.XGANTT_DATE_NULLE)
                {
                    oResult = "";
                    p_Forcer_FormatStandard = true;
                }
                else if (!string.IsNullOrEmpty(f_Export_Get_Format(p_Idx_Grid, p_TextColumn, false)))
                {
                    oResult = dtValue;
                }
                else
                {
                    oResult = dtValue.ToString(f_Export_Get_Format(p_Idx_Grid, p_TextColumn, false));
                }
            }
            else if (p_TextColumn.id_Style == (int)eTypeFormatColonne.Temps)
            {
                switch (Type.GetTypeCode(oResult.GetType()))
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
                            // Minutes become a fraction of a day: 90 gives 90 / 1440 = 0.0625,
                            // shown as 01:30 by "[hh]:mm". Convert.ToInt32 rounds non-integers to
                            // the nearest whole minute, ties to even.
                            oResult = Convert.ToInt32(oResult) / 1440.0;
                            break;
                        }

                    case TypeCode.String:
                    default:
                        {
                            // Text that is not a whole number, including "" from a null cell, is
                            // passed through unchanged.
                            if (int.TryParse(Convert.ToString(oResult), out iValue))
                            {
                                oResult = iValue / 1440.0;
                            }

                            break;
                        }
                }
            }
            else if (p_TextColumn.id_Style == (int)eTypeFormatColonne.Pourcentage)
            {
                switch (Type.GetTypeCode(oResult.GetType()))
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
                            // Whole percents become fractions for the % format: 25 gives 0.25.
                            // Decimals are rounded first, so 12.5 becomes 12 and then 0.12.
                            oResult = Convert.ToInt32(oResult) / 100.0;
                            break;
                        }

                    case TypeCode.String:
                    default:
                        {
                            if (int.TryParse(Convert.ToString(oResult), out iValue))
                            {
                                oResult = iValue / 100.0;
                            }

                            break;
                        }
                }
            }
            else if (p_TextColumn.id_Style == (int)eTypeFormatColonne.Booleen)
            {
                // This cast needs the stored value to be a boxed bool, or an empty string for a
                // null value.
                if (!"".Equals(oResult))
                {
                    oResult = (bool)oResult;
                }
            }
            // Appending the value text is guarded so a failing ToString leaves "<?>" in the step
            // text instead of stopping the export.
            try
            {
                _Phase_Tableur += " value='" + oResult.ToString() + "'";
            }
            catch
            {
                _Phase_Tableur += " value=<?>";
            }
            return oResult;
        }

        /// <summary>
        /// Any failure reading the field, such as a name absent from the table, yields an empty
        /// string instead of an exception.
        /// </summary>
        private object f_Get_Valeur(DataRow p_DataRow, dsListeConfig.dtListeChampRow p_Col)
        {
            try
            {
                return p_DataRow[p_Col.FieldName];
            }
            catch
            {
                return string.Empty;
            }
        }
        #endregion

        #region Export

        /// <summary>
        /// Returns false when automatic export is disabled, when the configured Mode's value
        /// exceeds the requested mode, for TXT_tab, or for a type not listed. XLSX and Tableur both
        /// go to ExportOpenXML; the two CSV types differ only in separator.
        /// </summary>
        public bool ExportAutomatiqueListe(eModeExportAutomatique p_eModeExport)
        {
            string strFichier;
            bool bResult = false;
            if (!_oclaListe.Origine.ExportAutomatique.Activer)
            {
                return false;
            }
            if ((int)_oclaListe.Origine.ExportAutomatique.Mode <= (int)p_eModeExport)
            {
                switch ((eTypeExportFichier)_oclaListe.Origine.ExportAutomatique.Type)
                {
                    case eTypeExportFichier.TXT_tab:
                        break;
                    case eTypeExportFichier.Tableur:
                    case eTypeExportFichier.XLSX:
                        strFichier = Path.Combine(_oclaListe.Origine.ExportAutomatique.Repertoire, f_getNomFichier() + ".xlsx");
                        bResult = ExportOpenXML(strFichier);
                        break;
                    case eTypeExportFichier.CSV_pointvirgule:
                        strFichier = Path.Combine(_oclaListe.Origine.ExportAutomatique.Repertoire, f_getNomFichier() + ".csv");
                        bResult = ExportCSV(strFichier, ";");
                        break;
                    case eTypeExportFichier.CSV_virgule:
                        strFichier = Path.Combine(_oclaListe.Origine.ExportAutomatique.Repertoire, f_getNomFichier() + ".csv");
                        bResult = ExportCSV(strFichier, ",");
                        break;
                }
            }
            // Pruning needs a successful export, an existing folder and timestamping, since
            // without timestamps every run produces the same file name.
            if (bResult && Directory.Exists(_oclaListe.Origine.ExportAutomatique.Repertoire) && _oclaListe.Origine.ExportAutomatique.Horodage)
            {
                try
                {
                    // Every file whose name starts with Nom_Fichier is checked: with
                    // Nb_Jour_Conserver 7, a file created 10 days ago is deleted. Any error during
                    // pruning is swallowed and the export result stands.
                    foreach (string strAncienFichier in Directory.GetFiles(_oclaListe.Origine.ExportAutomatique.Repertoire, _oclaListe.Origine.ExportAutomatique.Nom_Fichier + "*"))
                    {
                        if (File.GetCreationTime(strAncienFichier).AddDays(_oclaListe.Origine.ExportAutomatique.Nb_Jour_Conserver) < DateTime.Now)
                        {
                            File.Delete(strAncienFichier);
                        }
                    }
                }
                catch
                {
                }
            }
            return bResult;
        }

        /// <summary>
        /// Builds the file name without extension: Nom_Fichier, plus ".yyyy.MM.dd-HH.mm.ss" of the
        /// current time when timestamping is on. The quoted separators keep that layout whatever
        /// the culture, and names differ only from one second to the next.
        /// </summary>
        private string f_getNomFichier()
        {
            string strResult = _oclaListe.Origine.ExportAutomatique.Nom_Fichier;
            if (_oclaListe.Origine.ExportAutomatique.Horodage)
            {
                strResult = strResult + "." + DateTime.Now.ToString("yyyy'.'MM'.'dd'-'HH'.'mm'.'ss");
            }
            // Each character the platform rejects in file names becomes '_', e.g. "A/B" becomes
            // "A_B".
            foreach (char cInvalide in Path.GetInvalidFileNameChars())
            {
                strResult = strResult.Replace(cInvalide, '_');
            }
            return strResult;
        }

        /// <summary>
        /// Both Excel entry points share f_Excel_Export and differ only in the first argument and
        /// the path; this one discards the result.
        /// </summary>
        public void ExportExcel()
        {
            f_Excel_Export(0, "");
        }

        public bool ExportExcelData(string p_Fichier)
        {
            return f_Excel_Export(1, p_Fichier);
        }

        #endregion
    }
}
