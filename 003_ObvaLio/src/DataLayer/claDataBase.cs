/*
 * Holds the shared connection state for derived data classes: a connection provider, the selected
 * engine, file info (host and path) and user credentials. f_Initialiser_Infos_Connexion must run
 * first, because it creates the provider and connection that the transaction methods and
 * Provider/DataConnection use. Transaction calls hand off to the connection and record any failure
 * through the inherited error buffer.
 */
using System.IO;
using System.Windows.Forms;
using CalreVo.Kernel;
using CalreVo.Data;


namespace ObvaLio.DataLayer
{
	/// <summary>
	/// Description r駸um饌 de claDataBase.
	/// </summary>
	public abstract class claDataBase : claDataRoot	{
		// *************************
		// ** Variables de classe **
		// *************************

		protected CalreVo.Data.claDataConnection _oDataConnection;
		protected CalreVo.Data.claDataObjectProvider _oDataObjectProvider;
		/// <summary>
		/// Only OpenJET2007 is accepted when connection info is initialised; any other value makes
		/// initialisation fail.
		/// </summary>
		protected eDataEngine _DataEngine;
		protected claFileInfo _oFileInfo;

		protected string _UserId="";
		protected string _NewUserId="";
		protected string _UserPassword="";
		protected string _UserPasswordStrong=""; // remplace le pwd
		
		public claDataBase()	{
			_oFileInfo = new claFileInfo();
		}
		/// <summary>Destructeur de l'objet</summary>
		~claDataBase(){
			_oFileInfo = null;
			_oDataConnection = null;
		}
		//// Propri裞駸
		public claFileInfo FileInfo{
			get { return _oFileInfo; }
			set { _oFileInfo = value; }
		}
		
		public CalreVo.Data.claDataConnection DataConnection {
			get { return _oDataConnection; }
		}
		
		public CalreVo.Data.claDataObjectProvider Provider {
			get { return _oDataObjectProvider; }
		}

		
		public bool BeginTransaction(){
			// On failure the connection's own message is added to this object's error buffer with
			// the action name, and false is returned.
			if(!_oDataConnection.BeginTransaction()){
				f_Catch_Error(_oDataConnection.ErrorMsg, "BeginTransaction", null);
				return false;
			}
			return true;
		} //BeginTransaction

		public bool Commit(){
			if(!_oDataConnection.Commit()){
				f_Catch_Error(_oDataConnection.ErrorMsg , "Commit", null);
				return false;
			}
			return true;
		} //Commit

		public void Rollback() {
			_oDataConnection.Rollback();
		} //Rollback

		protected bool f_Initialiser_Infos_Connexion(ref string p_strUser, string p_strPwd){
			_oDataObjectProvider = new CalreVo.Data.claDataObjectProvider();
			// The provider is recreated on every call, so a repeated call also replaces any
			// earlier connection.
			if(_DataEngine == eDataEngine.OpenJET2007){
				_oDataConnection = _oDataObjectProvider.NewDataConnection(eDataEngine.OpenJET2007);
			} else{
				f_Catch_Error("Internal error : Database Engine not allowed : "+ ((int)_DataEngine).ToString() , "f_Initialiser_Infos_Connexion", null);
				return false;
			}
			if(_oDataConnection == null){
				f_Catch_Error("Internal error : Dataconnection !=hing", "f_Initialiser_Infos_Connexion", null);
				return false;
			}
			// on rempli les propri裞駸 communes d'acc髎
			var c=_oDataConnection;
			// Host name becomes the data source and the file path becomes the database name.
			c.DataSourceName=_oFileInfo.HostName;
			c.UserId=p_strUser;
			c.UserPassword=p_strPwd;
			c.TimeOut=30;
			c.DataBaseName=_oFileInfo.FilePath;
			return true;
		} //Initialiser_Infos_Connexion
		protected bool f_Initialiser_Infos_Connexion(){
			// Uses the new user id and strong password, not _UserId and _UserPassword.
			return f_Initialiser_Infos_Connexion(ref _NewUserId, _UserPasswordStrong);
		}

	} //class
	
}//Namespace
