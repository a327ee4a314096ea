/*
 * Exposes two read-only static integers. ResourceCategory is the category argument of each GetText
 * lookup in Program. Without an initializer, both fields keep the default value 0.
 */
using System.Windows.Forms;
using System.Data.SqlClient;
using System.Diagnostics;
using ObvaLio;
using CalreVo.Kernel;
using AppConnect;
using AppConnect.Classes;
internal static class TextKeys {
	[DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
	private static readonly int _ResourceCategory;
	[DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
	private static readonly int _ResourceGroup;
	public static int ResourceCategory {
		get { return _ResourceCategory; }
	}
	public static int ResourceGroup {
		get { return _ResourceGroup; }
	}
}
