/*
 * Builds the working table as a copy of the list's first dataset table, with rows ordered by the
 * list's sort options.
 */
using System.Data;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using iio = System.IO;

namespace ObvaLio
{
	public partial class claAppExportDataListeParamTache
	{
		private bool f_Definir_Tables_Travail()
		{
			var dv = new DataView(_oclaListe.dsListe.Tables[0]);
			dv.Sort = _oclaListe.Options_Construire_SQL_Sort();
			// ToTable copies the rows in the view's sorted order, so later edits to _DataTable do
			// not reach the source table.
			_DataTable = dv.ToTable();

			return true;
		}
	}
}
