/*
 * Writes the rows of _DataTable into a spreadsheet sheet through late-bound calls on UNO bridge
 * objects (com.sun.star types), adding a title, a header row, per-column number formats, borders
 * and column widths. f_OpenOffice_Sheet works in a fixed order: it builds the border structs and
 * shared format ids, writes the title and headers, formats each exported column's data range by
 * its id_Style, fills the cells row by row, then sets borders and widths. Columns for which
 * f_Get_Export_Column returns null are skipped in every loop, and a running counter keeps the
 * exported columns adjacent on the sheet. The field _Phase_Tableur is updated before each step,
 * and the step event raised every 100 rows can stop the export, in which case the method returns
 * false.
 */
using System;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;


namespace ObvaLio
{
	public partial class claAppExportDataListeParamTache
	{
		/// <summary>
		/// Style codes compared against v_Column.id_Style through int casts, so each explicit value
		/// must match the number stored on the column.
		/// </summary>
		private enum eStyleExport
		{
			eTexte = 0,
			eDate = 1,
			eControleOrdo = 2,
			eBool = 3,
			eEntier = 4,
			ePourcentage = 5,
			eNumeric = 10,
			eDuree = 13
		}

		/// <summary>
		/// Returns true when the whole sheet is written, and false only when the step event handler
		/// asks to stop, leaving the rows written so far in place.
		/// </summary>
		private bool f_OpenOffice_Sheet(object p_ooServiceManager, object p_ooBook, object p_ooSheet)
		{
			object ooColumns = null;
			object ooCell = null;
			object ooCurrentCell, ooRange;
			string sRange;
			int IndexLine, iRowCount;
			int Col1 = 1;
			int y;
			// Row1 = 3 sets the layout: the title goes in zero-based row 0, the headers in
			// zero-based row Row1 - 1, and data starts at zero-based row Row1.
			int Row1 = 3;
			int RowLastPlusHeader;
			string DecimalSeparator, SeparatorMilliers, sFormat;
			object ooTableBorder1 = null;
			object ooTableBorder2 = null;
			object ooColHeader = null;
			object ooRowHeader = null;
			int iDuree;
			int tmpProgress;
			string tmpMessage;
			string tmpFormatA, tmpFormat;
			DateTime tmpDate;
			int FormatIdS_Number = -1;
			int FormatIdD_Number = -1;

			// _Phase_Tableur is overwritten before each step, so if a bridge call throws, the
			// field still names the step that was running.
			_Phase_Tableur = "f_OpenOffice_Sheet/Init";
			ooColumns = p_ooSheet.GetType().InvokeMember("GetColumns", BindingFlags.InvokeMethod, null, p_ooSheet, null);
			// Passing false ignores the user's overrides of the culture's number settings, so the
			// separators are the culture defaults.
			var v_CultureInfo = new System.Globalization.CultureInfo(System.Globalization.CultureInfo.CurrentCulture.Name, false);
			DecimalSeparator = v_CultureInfo.NumberFormat.NumberDecimalSeparator;
			SeparatorMilliers = v_CultureInfo.NumberFormat.NumberGroupSeparator;
			// Three sections: positive; negative; zero. With "," as group separator this gives
			// "#,##0;-#,##0;0", an integer with thousands grouping.
			sFormat = "#" + SeparatorMilliers + "##0;-#" + SeparatorMilliers + "##0;0";
			FormatIdD_Number = f_OpenOffice_Get_FormatId(p_ooBook, sFormat);

			// "@" is the text format id; it is applied to the title, the headers, text columns and
			// dates that have no format.
			FormatIdS_Number = f_OpenOffice_Get_FormatId(p_ooBook, "@");
			// Two BorderLine structs that differ only in OuterLineWidth: the first is 40 wide and
			// the second 60, so the second draws the thicker line.
			ooTableBorder1 = p_ooServiceManager.GetType().InvokeMember("Bridge_GetStruct", BindingFlags.InvokeMethod, null, p_ooServiceManager, new object[] { "com.sun.star.table.BorderLine" });
			ooTableBorder2 = p_ooServiceManager.GetType().InvokeMember("Bridge_GetStruct", BindingFlags.InvokeMethod, null, p_ooServiceManager, new object[] { "com.sun.star.table.BorderLine" });
			ooTableBorder1.GetType().InvokeMember("Color", BindingFlags.SetProperty, null, ooTableBorder1, new object[] { 0 });
			ooTableBorder1.GetType().InvokeMember("InnerLineWidth", BindingFlags.SetProperty, null, ooTableBorder1, new object[] { 0 });
			ooTableBorder1.GetType().InvokeMember("OuterLineWidth", BindingFlags.SetProperty, null, ooTableBorder1, new object[] { 40 });
			ooTableBorder1.GetType().InvokeMember("LineDistance", BindingFlags.SetProperty, null, ooTableBorder1, new object[] { 0 });

			ooTableBorder2.GetType().InvokeMember("Color", BindingFlags.SetProperty, null, ooTableBorder2, new object[] { 0 });
			ooTableBorder2.GetType().InvokeMember("InnerLineWidth", BindingFlags.SetProperty, null, ooTableBorder2, new object[] { 0 });
			ooTableBorder2.GetType().InvokeMember("OuterLineWidth", BindingFlags.SetProperty, null, ooTableBorder2, new object[] { 60 });
			ooTableBorder2.GetType().InvokeMember("LineDistance", BindingFlags.SetProperty, null, ooTableBorder2, new object[] { 0 });

			// TableBorder des colhder
			ooColHeader = p_ooServiceManager.GetType().InvokeMember("Bridge_GetStruct", BindingFlags.InvokeMethod, null, p_ooServiceManager, new object[] { "com.sun.star.table.TableBorder" });
			// On the data range, the outer edges use the thick line and the inner horizontal and
			// vertical lines use the thin one.
			ooColHeader.GetType().InvokeMember("TopLine", BindingFlags.SetProperty, null, ooColHeader, new[] { ooTableBorder2 });
			ooColHeader.GetType().InvokeMember("IsTopLineValid", BindingFlags.SetProperty, null, ooColHeader, new object[] { true });
			ooColHeader.GetType().InvokeMember("BottomLine", BindingFlags.SetProperty, null, ooColHeader, new[] { ooTableBorder2 });
			ooColHeader.GetType().InvokeMember("IsBottomLineValid", BindingFlags.SetProperty, null, ooColHeader, new object[] { true });
			ooColHeader.GetType().InvokeMember("LeftLine", BindingFlags.SetProperty, null, ooColHeader, new[] { ooTableBorder2 });
			ooColHeader.GetType().InvokeMember("IsLeftLineValid", BindingFlags.SetProperty, null, ooColHeader, new object[] { true });
			ooColHeader.GetType().InvokeMember("RightLine", BindingFlags.SetProperty, null, ooColHeader, new[] { ooTableBorder2 });
			ooColHeader.GetType().InvokeMember("IsRightLineValid", BindingFlags.SetProperty, null, ooColHeader, new object[] { true });
			ooColHeader.GetType().InvokeMember("HorizontalLine", BindingFlags.SetProperty, null, ooColHeader, new[] { ooTableBorder1 });
			ooColHeader.GetType().InvokeMember("IsHorizontalLineValid", BindingFlags.SetProperty, null, ooColHeader, new object[] { true });
			ooColHeader.GetType().InvokeMember("VerticalLine", BindingFlags.SetProperty, null, ooColHeader, new[] { ooTableBorder1 });
			ooColHeader.GetType().InvokeMember("IsVerticalLineValid", BindingFlags.SetProperty, null, ooColHeader, new object[] { true });

			// TableBorder des rowhder
			ooRowHeader = p_ooServiceManager.GetType().InvokeMember("Bridge_GetStruct", BindingFlags.InvokeMethod, null, p_ooServiceManager, new object[] { "com.sun.star.table.TableBorder" });
			// On the header row, the edges and the vertical separators all use the thick line; no
			// horizontal line is set.
			ooRowHeader.GetType().InvokeMember("TopLine", BindingFlags.SetProperty, null, ooRowHeader, new[] { ooTableBorder2 });
			ooRowHeader.GetType().InvokeMember("IsTopLineValid", BindingFlags.SetProperty, null, ooRowHeader, new object[] { true });
			ooRowHeader.GetType().InvokeMember("BottomLine", BindingFlags.SetProperty, null, ooRowHeader, new[] { ooTableBorder2 });
			ooRowHeader.GetType().InvokeMember("IsBottomLineValid", BindingFlags.SetProperty, null, ooRowHeader, new object[] { true });
			ooRowHeader.GetType().InvokeMember("LeftLine", BindingFlags.SetProperty, null, ooRowHeader, new[] { ooTableBorder2 });
			ooRowHeader.GetType().InvokeMember("IsLeftLineValid", BindingFlags.SetProperty, null, ooRowHeader, new object[] { true });
			ooRowHeader.GetType().InvokeMember("RightLine", BindingFlags.SetProperty, null, ooRowHeader, new[] { ooTableBorder2 });
			ooRowHeader.GetType().InvokeMember("IsRightLineValid", BindingFlags.SetProperty, null, ooRowHeader, new object[] { true });
			ooRowHeader.GetType().InvokeMember("VerticalLine", BindingFlags.SetProperty, null, ooRowHeader, new[] { ooTableBorder2 });
			ooRowHeader.GetType().InvokeMember("IsVerticalLineValid", BindingFlags.SetProperty, null, ooRowHeader, new object[] { true });

			// Titre du tableau
			iRowCount = f_Get_RowCount();
			// Last data row as a 1-based number: with 10 rows, data fills zero-based rows 3 to 12,
			// which are 1-based rows 4 to 13, and 10 + 3 = 13.
			RowLastPlusHeader = iRowCount + Row1;
			// Centres the title roughly: with 5 exported columns, ceil(2.5) = 3, and the title
			// cell is zero-based column 2, the third column.
			Col1 = (int)Math.Round(Math.Ceiling(f_Get_Export_ColumnCount() / 2d));
			ooCell = p_ooSheet.GetType().InvokeMember("GetCellByPosition", BindingFlags.InvokeMethod, null, p_ooSheet, new object[] { Col1 - 1, 0 });
			ooCell.GetType().InvokeMember("NumberFormat", BindingFlags.SetProperty, null, ooCell, new object[] { FormatIdS_Number });
			ooCell.GetType().InvokeMember("String", BindingFlags.SetProperty, null, ooCell, new object[] { CaptionText });
			ooCell.GetType().InvokeMember("CharWeight", BindingFlags.SetProperty, null, ooCell, new object[] { 150 });
			ooCell.GetType().InvokeMember("HoriJustify", BindingFlags.SetProperty, null, ooCell, new object[] { 2 });
			ooCell.GetType().InvokeMember("IsTextWrapped", BindingFlags.SetProperty, null, ooCell, new object[] { false });
			_Phase_Tableur = "f_OpenOffice_Sheet/Headers";

			// Headers
			Col1 = -1;
			var loopTo = _DataTable.Columns.Count - 1;
			for (int c = 0; c <= loopTo; c++)
			{
				var v_Column = f_Get_Export_Column(c);
				if (v_Column != null)
				{
					Col1 = Col1 + 1;
					ooCell = p_ooSheet.GetType().InvokeMember("GetCellByPosition", BindingFlags.InvokeMethod, null, p_ooSheet, new object[] { Col1, Row1 - 1 });
					ooCell.GetType().InvokeMember("NumberFormat", BindingFlags.SetProperty, null, ooCell, new object[] { FormatIdS_Number });
					ooCell.GetType().InvokeMember("String", BindingFlags.SetProperty, null, ooCell, new object[] { v_Column.HeaderText });
				}
			}

			// y is the number of exported columns (the last zero-based index plus one), used as
			// the last column of the header and border ranges; it is 0 when no column is exported.
			y = Col1 + 1;
			_Phase_Tableur = "f_OpenOffice_Sheet/Style";
			// The range covers only the header row, at 1-based row Row1, from the first to the
			// last exported column.
			sRange = f_Excel_GetRangeText(Row1, 1, Row1, y);
			ooRange = p_ooSheet.GetType().InvokeMember("getCellRangeByName", BindingFlags.InvokeMethod, null, p_ooSheet, new object[] { sRange });
			ooRange.GetType().InvokeMember("CellBackColor", BindingFlags.SetProperty, null, ooRange, new object[] { f_OpenOffice_Color_to_Integer(SystemColors.Control) });
			ooRange.GetType().InvokeMember("NumberFormat", BindingFlags.SetProperty, null, ooRange, new object[] { FormatIdS_Number });
			ooRange.GetType().InvokeMember("TableBorder", BindingFlags.SetProperty, null, ooRange, new object[] { ooRowHeader });
			Col1 = -1;
			var loopTo1 = _DataTable.Columns.Count - 1;
			for (int c = 0; c <= loopTo1; c++)
			{
				var v_Column = f_Get_Export_Column(c);
				if (v_Column != null)
				{
					_Phase_Tableur = "f_OpenOffice_Sheet/Format Column " + c.ToString();
					Col1 = Col1 + 1;
					// Range of this column's data cells, from the first row under the header down
					// to RowLastPlusHeader.
					sRange = f_Excel_GetRangeText(Row1 + 1, Col1 + 1, RowLastPlusHeader, Col1 + 1);
					ooRange = p_ooSheet.GetType().InvokeMember("getCellRangeByName", BindingFlags.InvokeMethod, null, p_ooSheet, new object[] { sRange });
					tmpFormatA = f_Export_Get_Format(c, v_Column, false);
					// eControleOrdo and eBool columns keep the sheet's default format; each other
					// style sets a NumberFormat on the whole range before any value is written.
					switch (v_Column.id_Style)
					{
						case (int)eStyleExport.eControleOrdo:
						case (int)eStyleExport.eBool:
							{
								break;
							}

						case (int)eStyleExport.eTexte:
							{
								ooRange.GetType().InvokeMember("NumberFormat", BindingFlags.SetProperty, null, ooRange, new object[] { FormatIdS_Number });
								break;
							}

						case (int)eStyleExport.eEntier:
							{
								ooRange.GetType().InvokeMember("NumberFormat", BindingFlags.SetProperty, null, ooRange, new object[] { FormatIdD_Number });
								break;
							}

						case (int)eStyleExport.eNumeric:
							{
								if (v_Column.DecimalDigits > 0)
								{
									// Builds the decimal part: with DecimalDigits = 2 and "." as
									// separator, v8 = ".00", giving "#,##0.00;-#,##0.00;0.00".
									string v8 = DecimalSeparator + new string(char.Parse("0"), (int)v_Column.DecimalDigits);
									sFormat = "#" + SeparatorMilliers + "##0" + v8 + ";-#" + SeparatorMilliers + "##0" + v8 + ";0" + v8;
									ooRange.GetType().InvokeMember("NumberFormat", BindingFlags.SetProperty, null, ooRange, new object[] { f_OpenOffice_Get_FormatId(p_ooBook, sFormat) });
								}
								else
								{
									ooRange.GetType().InvokeMember("NumberFormat", BindingFlags.SetProperty, null, ooRange, new object[] { FormatIdD_Number });
								}
								break;
							}

						case (int)eStyleExport.ePourcentage:
							{
								if (v_Column.DecimalDigits > 0)
								{
									// With DecimalDigits = 1 this gives "0.0%"; with zero digits
									// the format is "0%".
									sFormat = "0" + DecimalSeparator + new string(char.Parse("0"), (int)v_Column.DecimalDigits) + "%";
								}
								else
								{
									sFormat = "0%";
								}

								ooRange.GetType().InvokeMember("NumberFormat", BindingFlags.SetProperty, null, ooRange, new object[] { f_OpenOffice_Get_FormatId(p_ooBook, sFormat) });
								break;
							}

						case (int)eStyleExport.eDate:
							{
								ooRange.GetType().InvokeMember("HoriJustify", BindingFlags.SetProperty, null, ooRange, new object[] { 1 });
								// A date column with a format gets that format id; with none it is
								// set to text, matching the string cells written for it later.
								if (!string.IsNullOrEmpty(tmpFormatA))
								{
									ooRange.GetType().InvokeMember("NumberFormat", BindingFlags.SetProperty, null, ooRange, new object[] { f_OpenOffice_Get_FormatId(p_ooBook, tmpFormatA) });
								}
								else
								{
									ooRange.GetType().InvokeMember("NumberFormat", BindingFlags.SetProperty, null, ooRange, new object[] { FormatIdS_Number });
								}

								break;
							}

						case (int)eStyleExport.eDuree:
							{
								// The value written later is a fraction of a day; the brackets let
								// the hours go past 24 instead of wrapping.
								sFormat = "[HH]:MM";
								ooRange.GetType().InvokeMember("NumberFormat", BindingFlags.SetProperty, null, ooRange, new object[] { f_OpenOffice_Get_FormatId(p_ooBook, sFormat) });
								break;
							}
					}
				}
			}
			_Phase_Tableur = "f_OpenOffice_Sheet/Rows";

			// Donnees
			var loopTo2 = iRowCount - 1;
			for (IndexLine = 0; IndexLine <= loopTo2; IndexLine++)
			{
				// Reports progress once per block of 100 rows, scaled to 10..90: at IndexLine 200
				// of 1000 rows, floor(0.2 * 80) = 16 gives 26, and the message gets #1 = 201 and
				// #2 = min(300, 1000) = 300.
				if (IndexLine % 100 == 0)
				{
					tmpProgress = (int)Math.Round(10d + Math.Floor((double)IndexLine / iRowCount * 80d));
					tmpMessage = _ExportLinesStepMessage.Replace("#1", (IndexLine + 1).ToString());
					tmpMessage = tmpMessage.Replace("#2", Math.Min(IndexLine + 100, iRowCount).ToString());
					// A false answer from the event handler stops the export at once, without
					// setting borders or widths.
					if (f_Fire_StepEvent(tmpProgress, tmpMessage) == false)
					{
						return false;
					}
				}

				Col1 = -1;
				var loopTo4 = _DataTable.Columns.Count - 1;
				for (int c = 0; c <= loopTo4; c++)
				{
					var v_Column = f_Get_Export_Column(c);
					// The format is looked up for each column, including those that are not
					// exported; only exported columns take a sheet position.
					tmpFormat = f_Export_Get_Format(c, v_Column, false);
					if (v_Column != null)
					{
						Col1 = Col1 + 1;
						_Phase_Tableur = "f_OpenOffice_Sheet/Row " + IndexLine.ToString() + " Column " + c.ToString();
						var v_Value = f_Get_Valeur(_DataTable.Rows[IndexLine], v_Column);
						ooCurrentCell = p_ooSheet.GetType().InvokeMember("GetCellByPosition", BindingFlags.InvokeMethod, null, p_ooSheet, new object[] { Col1, Row1 + IndexLine });
						// DBNull always gives an empty string, whatever the column style.
						if (v_Value is DBNull)
						{
							ooCurrentCell.GetType().InvokeMember("String", BindingFlags.SetProperty, null, ooCurrentCell, new object[] { "" });
						}
						else if (v_Column.id_Style == (int)eStyleExport.eDate)
						{
							// The value is parsed from its text in the current culture; text that
							// does not parse gives an empty cell.
							if (DateTime.TryParse(v_Value.ToString(), out tmpDate))
							{
								DateTime dDate = tmpDate;
								// claGlobalInfo.XGANTT_DATE_NULLE is treated as no date and gives
								// an empty cell.
								if (dDate == claGlobalInfo.XGANTT_DATE_NULLE)
								{
									ooCurrentCell.GetType().InvokeMember("String", BindingFlags.SetProperty, null, ooCurrentCell, new object[] { "" });
								}
								else if (!string.IsNullOrEmpty(tmpFormat))
								{
									// With a format, the DateTime itself is written so that the
									// date format set on the range displays it.
									ooCurrentCell.GetType().InvokeMember("Value", BindingFlags.SetProperty, null, ooCurrentCell, new object[] { dDate });
								}
								else
								{
									// With a null or empty format, DateTime.ToString uses the
									// general date pattern and the result is written as text.
									v_Value = dDate.ToString(tmpFormat);
									ooCurrentCell.GetType().InvokeMember("String", BindingFlags.SetProperty, null, ooCurrentCell, new object[] { v_Value.ToString() });
								}
							}
							else
							{
								ooCurrentCell.GetType().InvokeMember("String", BindingFlags.SetProperty, null, ooCurrentCell, new object[] { "" });
							}
						}
						else if (v_Column.id_Style == (int)eStyleExport.eDuree)
						{
							// The duration is a whole number of minutes; 90 / 1440 = 0.0625 of a
							// day shows as 01:30. Text that is not an integer leaves the cell
							// untouched.
							if (int.TryParse(v_Value.ToString(), out iDuree))
							{
								ooCurrentCell.GetType().InvokeMember("value", BindingFlags.SetProperty, null, ooCurrentCell, new object[] { iDuree / 1440d });
							}
						}
						else if (v_Column.id_Style == (int)eStyleExport.eBool)
						{
							// The value must be a boxed bool here; any other type makes the cast
							// throw.
							ooCurrentCell.GetType().InvokeMember("Value", BindingFlags.SetProperty, null, ooCurrentCell, new object[] { (bool)v_Value });
						}
						else if (v_Column.id_Style == (int)eStyleExport.ePourcentage)
						{
							double dPourcent;
							if (double.TryParse(v_Value.ToString(), out dPourcent))
							{
								// Percentages are out of 100, so 45 becomes 0.45 and the
								// percent format shows 45%. Text that is not a number leaves
								// the cell untouched.
								ooCurrentCell.GetType().InvokeMember("Value", BindingFlags.SetProperty, null, ooCurrentCell, new object[] { dPourcent / 100d });
							}
						}
						else if (v_Column.id_Style == (int)eStyleExport.eTexte)
						{
							ooCurrentCell.GetType().InvokeMember("String", BindingFlags.SetProperty, null, ooCurrentCell, new object[] { v_Value.ToString() });
						}
						else
						{
							// eEntier, eNumeric and eControleOrdo values, and any unlisted style,
							// are written as they come, so the range format set earlier decides
							// their display.
							ooCurrentCell.GetType().InvokeMember("Value", BindingFlags.SetProperty, null, ooCurrentCell, new object[] { v_Value });
						}
					}
				}
			}

			_Phase_Tableur = "f_OpenOffice_Sheet/Borders";
			// Border range for the data cells: 1-based rows Row1 + 1 to RowLastPlusHeader, columns
			// 1 to y.
			sRange = f_Excel_GetRangeText(Row1 + 1, 1, RowLastPlusHeader, y);
			ooRange = p_ooSheet.GetType().InvokeMember("getCellRangeByName", BindingFlags.InvokeMethod, null, p_ooSheet, new[] { sRange });
			ooRange.GetType().InvokeMember("TableBorder", BindingFlags.SetProperty, null, ooRange, new object[] { ooColHeader });

			// Column widths are set only when the table has rows.
			if (_DataTable.Rows.Count != 0)
			{
				Col1 = -1;
				var loopTo5 = _DataTable.Columns.Count - 1;
				for (int c = 0; c <= loopTo5; c++)
				{
					var v_Column = f_Get_Export_Column(c);
					if (v_Column != null)
					{
						Col1 = Col1 + 1;
						_Phase_Tableur = "f_OpenOffice_Sheet/Autofit Column " + c.ToString();
						// ooColumns comes from GetColumns at the start, and Col1 is the zero-based
						// sheet column of this exported column.
						ooCell = ooColumns.GetType().InvokeMember("getByIndex", BindingFlags.InvokeMethod, null, ooColumns, new object[] { Col1 });
						// A positive Width fixes the column width, with OptimalWidth turned off
						// first; zero or less lets the sheet fit the column to its content.
						if (v_Column.Width > 0)
						{
							ooCell.GetType().InvokeMember("OptimalWidth", BindingFlags.SetProperty, null, ooCell, new object[] { false });
							ooCell.GetType().InvokeMember("Width", BindingFlags.SetProperty, null, ooCell, new object[] { v_Column.Width });
						}
						else
						{
							ooCell.GetType().InvokeMember("OptimalWidth", BindingFlags.SetProperty, null, ooCell, new object[] { true });
						}
					}
				}
			}

			// Drops the local references to the bridge objects before returning true.
			ooCell = null;
			ooCurrentCell = null;
			ooColumns = null;
			ooRange = null;
			return true;
		}
	}
}
