/*
 * Exports the class's data table to a new Excel workbook through late-bound COM. It either fills a
 * sheet and leaves Excel open for the user, or writes the data and saves it to a file. Progress
 * goes out through f_Fire_StepEvent, whose handlers can cancel, and a cancel ends the export and
 * returns true. _Phase_Tableur records the current step so an exception message can say where the
 * export stopped. The finally block decides whether to show, close or quit Excel, then releases
 * the COM references.
 */
using System;
using System.IO;
using CalreVo.Controls;
using CalreVo.Tools;
using System.Runtime.InteropServices;

namespace ObvaLio
{
	public partial class claAppExportDataListeParamTache
	{
		/// <summary>
		/// p_TypeExport 0 fills the sheet with f_Excel_Sheet and hands the workbook to the user; 1
		/// fills it with f_Excel_Sheet_Data and saves it when p_Fichier is not empty. Returns false
		/// only on the column limit, a failed Excel start or a caught exception.
		/// </summary>
		private bool f_Excel_Export(byte p_TypeExport, string p_Fichier)
		{
			dynamic unAppliExcel = null;
			dynamic unClasseurExcel = null;
			dynamic uneFeuilleExcel = null;

			string strMessage = "VSDATAGRID - Export Excel";
			// Set true only when a new Excel instance is created below, so cleanup quits only an
			// instance this method started and leaves an attached one visible.
			bool bIsExcelRunningBeforeProcessing = false;

			bool bOK = false;
			bool bFeuille_OK = false;
			bool bExportaDataTable = false;
			bool bSortie_Brut_Excel = false;

			_Phase_Tableur = "Init";

			// Cancelling at 5% returns before Excel is touched, so there is nothing to clean up.
			if (!f_Fire_StepEvent(5, _ExportStartStepMessage))
			{
				bSortie_Brut_Excel = true;
				return true;

			}

			// A table of 257 or more columns is rejected before Excel is opened.
			if (_DataTable.Columns.Count > 256)
			{
				_strError = "Too many columns for Excel. Limit to 256.";
				MessageErreur?.Invoke(ref _strError, strMessage);
				return false;
			}

			_Phase_Tableur = "Open Excel";

			try
			{
				// Attaches to a running Excel when one is registered; otherwise the fallback
				// creates a fresh instance.
				unAppliExcel = Marshal.GetActiveObject("Excel.Application");
			}
			catch
			{
				try
				{
					unAppliExcel = Activator.CreateInstance(Type.GetTypeFromProgID("Excel.Application"));
					bIsExcelRunningBeforeProcessing = true;
				}
				catch
				{
					unAppliExcel = null;
					string message = "Excel has failed to start";
					MessageErreur?.Invoke(ref message, strMessage);
					return false;
				}
			}

			try
			{
				_Phase_Tableur = "Hide Excel";
				// Excel stays hidden with screen updating off while the sheet is filled; the
				// finally block turns both back on unless it quits the instance.
				unAppliExcel.visible = false;
				_Phase_Tableur = "Suspend Screen Updating";
				unAppliExcel.ScreenUpdating = false;
				_Phase_Tableur = "Add Book";
				unClasseurExcel = unAppliExcel.Workbooks.Add();
				uneFeuilleExcel = unClasseurExcel.Worksheets(1);
				uneFeuilleExcel.Name = "Export";

				switch (p_TypeExport)
				{
					case 0:
						if (!f_Excel_Sheet(uneFeuilleExcel))
						{
							bSortie_Brut_Excel = true;
							return true;

						}

						bFeuille_OK = true;
						break;
					case 1:
						if (!f_Excel_Sheet_Data(uneFeuilleExcel))
						{
							bSortie_Brut_Excel = true;
							return true;

						}

						bExportaDataTable = true;
						break;
				}


				if (bExportaDataTable && !(string.IsNullOrEmpty(p_Fichier)))
				{
					_Phase_Tableur = "Save File";

					if (!f_Fire_StepEvent(95, _ExportWriteStepMessage))
					{
						bSortie_Brut_Excel = true;
						return true;

					}

					if (File.Exists(p_Fichier))
					{
						File.Delete(p_Fichier);
					}

					// Sauvegarde avec la commande
					unClasseurExcel.SaveAs(p_Fichier);
				}


				bOK = true;

			}
			catch (Exception exExcept)
			{
				_strError = "Internal Error : Export Excel" + Environment.NewLine + "-->" + _Phase_Tableur + Environment.NewLine + exExcept.Message;
				MessageErreur?.Invoke(ref _strError, strMessage);
			}
			finally
			{
				try
				{
					// A cancel closes the workbook without saving. The data export also reaches
					// the last branch after its save, since only type 0 sets bFeuille_OK.
					if (bSortie_Brut_Excel)
					{
						unClasseurExcel.close(false);

						if (bIsExcelRunningBeforeProcessing)
						{
							// Excel was started by the export processing; close this specific instance
							unAppliExcel.quit();
						}
						else
						{
							unAppliExcel.visible = true;
							unAppliExcel.ScreenUpdating = true;
						}
					}
					else if (bFeuille_OK)
					{
						_Phase_Tableur = "Show Application";
						unAppliExcel.visible = true;
						unAppliExcel.ScreenUpdating = true;
						if (unAppliExcel.WindowState == 2)
							unAppliExcel.WindowState = 0;
					}
					else
					{
						// erreur de saisie
						unClasseurExcel.close(false);

						if (bIsExcelRunningBeforeProcessing)
						{
							// Excel was started by the export processing; close this specific instance
							unAppliExcel.quit();
						}
						else
						{
							unAppliExcel.visible = true;
							unAppliExcel.ScreenUpdating = true;
						}
					}
				}
				catch
				{
				}

				// Errors from close or quit are swallowed above, so these releases still run,
				// sheet first, then workbook, then application.
				if (uneFeuilleExcel != null)
				{
					Marshal.ReleaseComObject(uneFeuilleExcel);
					uneFeuilleExcel = null;
				}

				if (unClasseurExcel != null)
				{
					Marshal.ReleaseComObject(unClasseurExcel);
					unClasseurExcel = null;
				}

				if (unAppliExcel != null)
				{
					Marshal.ReleaseComObject(unAppliExcel);
					unAppliExcel = null;
				}
			}

			return bOK;
		}

		/// <summary>
		/// Returns false when a handler sets Cancel. An empty p_StepText reuses the text kept in
		/// _f_Fire_StepEvent_w_static_StepText, so a later call with only 95 still shows the last
		/// message.
		/// </summary>
		private bool f_Fire_StepEvent(int p_StepPourcent, string p_StepText = "")
		{
			if (p_StepText.Length > 0)
				_f_Fire_StepEvent_w_static_StepText = p_StepText;
			var ProcessingStepEvent = new VSProcessingStepEventArgs(p_StepPourcent, _f_Fire_StepEvent_w_static_StepText);
			ProcessingStep?.Invoke(this, ProcessingStepEvent);
			return ProcessingStepEvent.Cancel == false;
		}
	}
}
