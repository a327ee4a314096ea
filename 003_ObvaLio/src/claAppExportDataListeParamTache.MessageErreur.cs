/*
 * Declares a nested delegate type for handlers that receive a message and a title.
 */
using ClosedXML.Excel;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace ObvaLio
{
    public partial class claAppExportDataListeParamTache
	{
		/// <summary>
		/// The message is passed by ref, so a handler can replace the caller's string.
		/// </summary>
		public delegate void MessageErreurEventHandler(ref string p_Message, string p_strTitre);
	}
}
