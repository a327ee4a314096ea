/*
 * Declares one nested delegate type inside the partial class.
 */
using System.Data.SqlClient;
using Microsoft.VisualBasic.CompilerServices;
using CalreVo.Controls;
using CalreVo.Kernel;

namespace ObvaLio
{
	public partial class claAppExportDataListeParamTache
	{
		/// <summary>
		/// The message is passed by ref, so a handler can change the caller's text.
		/// </summary>
		public delegate void MessageErreurEventHandler(ref string p_Message, string p_strTitre);
	}
}
