using System;
using System.Data;
using System.Windows.Forms;
using CalreVo.Kernel;
using CalreVo.Data;


namespace ObvaLio.DataLayer {
	/// <summary>
	/// Description r駸um饌 de claDataRoot.
	/// </summary>
	public abstract class claDataRoot {
		// *************************
		// ** Variables de classe **
		// *************************

		/// <summary>Message d'erreur g駭駻疽 lors de l'execution de la classe</summary>
		protected string _WarningMsg;
		/// <summary>Message d'erreur g駭駻疽 lors de l'execution de la classe</summary>
		protected string _ErrorMsg;
		/// <summary>Dernier message d'erreur g駭駻薪</summary>
		protected string _StackTrace;
		/// <summary>Derni豕e transaction SQL</summary>
		protected string _LastRequest;

		// *************************
		// **      Fonctions      **
		// *************************
		/// <summary>Constructeur de l'objet</summary>
		public claDataRoot(){
			// All four buffers start as empty strings, so the getters and the concatenations never
			// meet null.
			f_Raz_Result();
		}
		/// <summary>Destructeur de l'objet</summary>
		~claDataRoot(){
		}
		/// <summary>G閞e le buffer erreur</summary>
		public string WarningMsg {
			get { return _WarningMsg; }
		}
		/// <summary>G閞e le buffer erreur</summary>
		public string ErrorMsg {
			get { return _ErrorMsg; }
		}
		/// <summary>G閞e le buffer erreur</summary>
		public string StackTrace {
			get { return _StackTrace; }
		}
		/// <summary>G閞e le buffer erreur</summary>
		public string LastRequest {
			get { return _LastRequest; }
		}
		public void Efface_Messages(){
			f_Raz_Result();
		}

		protected void f_Catch_Warning(string p_new_WarningMsg){
			// A null or empty warning leaves the buffer unchanged.
			if(!string.IsNullOrEmpty(p_new_WarningMsg)){
				StringTools.ConcatNewLine(ref _WarningMsg, p_new_WarningMsg);
			}
		}

		/// <summary>
		/// Appends rather than replaces. An existing error is followed by a separator, then the
		/// type name and action, the optional key, the request excerpt, the dataset errors, and
		/// finally the message itself.
		/// </summary>
		protected void f_Catch_Error(string p_ErrorMsg, string p_Action, System.Data.DataSet p_ds=null, string p_Key=""){
			// on consere les messages existants
			if(!string.IsNullOrEmpty(_ErrorMsg)){
				StringTools.ConcatNewSep(ref _ErrorMsg);
			}
			StringTools.ConcatNewLine(ref _ErrorMsg, GetType().ToString()+" ("+p_Action+")");
			if(!string.IsNullOrEmpty(p_Key)){_ErrorMsg += " Key = "+p_Key;}
			// Only the first 100 characters of the last request are kept, so a 250-character
			// request adds just its first 100.
			if(!string.IsNullOrEmpty(_LastRequest))_ErrorMsg += Environment.NewLine+"Request = "+_LastRequest.Substring(0,Math.Min(100,_LastRequest.Length));
			if(p_ds != null){_ErrorMsg += Environment.NewLine+DataTools.Find_Errors_In_Dataset(p_ds);}
			_ErrorMsg += Environment.NewLine+Environment.NewLine+p_ErrorMsg;
		} // f_Catch_Error

		protected void f_Raz_Result(){
			_WarningMsg = "";
			_ErrorMsg = "";
			_StackTrace = "";
			_LastRequest = "";
		} // f_Raz_Result

	} // classe claDataRoot

}
