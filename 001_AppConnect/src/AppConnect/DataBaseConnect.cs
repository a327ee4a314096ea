/*
 * Wraps the base data class with SQL Server administration on the shared _oDataConnection and
 * _oFileInfo: opening connections, testing credentials, creating the application login, dropping
 * or shrinking databases and reading session lists. Every open path first calls
 * f_Initialiser_Infos_Connexion to build connection details, then calls _oDataConnection.Open.
 * When the application account cannot connect, Open() falls back to f_Connexion_user_SA. That
 * method points _oFileInfo at MASTER, logs in as the super user, creates the application login and
 * then restores the original FilePath. Failures copy the connection's error code and stack trace
 * into fields and are reported through f_Catch_Error.
 */
using System;
using System.Data;
using System.Collections;
using System.Threading;
using CalreVo.Kernel;
using CalreVo.Data;
using ObvaLio;
using ObvaLio.DataLayer;
using System.ServiceProcess;

namespace AppConnect
{
	// fonctions de connexion aux données

	public class DataBaseConnect : claDataBase
	{
		private const string ctNomBase = "Connect";
		private const string ServiceName = "MSSQL$SQLEXPRESS_VSW";
		/// <summary>
		/// Set only by Test_Serveur(user, pass) after a successful open, listing the databases of
		/// the connected server; it stays null until that call succeeds.
		/// </summary>
		private Bases.claCollectionBasesSQLSERVER _collectionBases;
		public Bases.claCollectionBasesSQLSERVER collectionBases { get { return _collectionBases; } }
		/// <summary>
		/// This class assigns it only on failure paths, from the connection's ErrorCode, so it
		/// holds the code of the latest failure seen here.
		/// </summary>
		private string _DernierCodeErreur;
		public string CodeErreur { get { return _DernierCodeErreur; } }

		public DataBaseConnect() : base()
		{

		}
		/// <summary>
		/// Sets the application account with two passwords; Test_Serveur() tries
		/// _UserPasswordStrong before _UserPassword, while CreateUserObvaLio always creates the
		/// login with _UserPassword.
		/// </summary>
		public DataBaseConnect(claFileInfo p_oFileInfo) : base()
		{
			_oFileInfo = p_oFileInfo;
			_UserId = "o";
			_UserPassword = "PASSWORD_PLACEHOLDER";
			_UserPasswordStrong = "STRONG_PASSWORD_PLACEHOLDER";
			_DataEngine = eDataEngine.OpenJET2007;
		}

		/// <summary>
		/// Opens with the given credentials and makes a single attempt, with no fallback; on
		/// failure the error code, stack trace and message are kept for the caller.
		/// </summary>
		public bool Open(string p_strUser, string p_strPwd)
		{
			if (!f_Initialiser_Infos_Connexion(ref p_strUser, p_strPwd))
			{
				return false;
			}
			if (!_oDataConnection.Open())
			{
				_DernierCodeErreur = _oDataConnection.ErrorCode;
				_StackTrace = _oDataConnection.StackTrace;
				f_Catch_Error(_oDataConnection.ErrorMsg, "Impossible d'ouvrir la connexion aux données", null, "");
				return false;
			}
			return true;
		}

		/// <summary>
		/// Opens with the default credentials. On failure it tries f_Connexion_user_SA, which
		/// creates the application login, then rebuilds the connection details and retries. If all
		/// five retries fail, the method has slept 25 seconds, because the sleep also follows the
		/// last attempt.
		/// </summary>
		public bool Open()
		{
			string strMsg = string.Empty;
			f_Raz_Result();

			if (!f_Initialiser_Infos_Connexion())
			{
				return false;
			}
			if (!_oDataConnection.Open())
			{
				// strMsg gathers "Erreur 4", the lines f_Connexion_user_SA appends and then
				// "Erreur 5", and is reported as one message.
				strMsg = "Erreur 4 " + _oDataConnection.ErrorMsg;
				if (!f_Connexion_user_SA(ref strMsg))
				{
					_DernierCodeErreur = _oDataConnection.ErrorCode;
					_StackTrace = _oDataConnection.StackTrace;
					StringTools.ConcatNewLine(ref strMsg, "Erreur 5 " + _oDataConnection.ErrorMsg);
					f_Catch_Error(strMsg, "Impossible d'ouvrir la connexion aux données", null, "");
					return false;
				}
				// Needed again because f_Connexion_user_SA opened and closed a connection on
				// MASTER with the super user, and has since put the original FilePath back.
				if (!f_Initialiser_Infos_Connexion())
				{
					return false;
				}

				bool _ok_open = false;
				for (int i = 1; i <= 5; i++)
				{
					if (_oDataConnection.Open())
					{
						_ok_open = true;
						break;
					}
					else
					{
						Thread.Sleep(1000 * 5);
					}
				}
				if (!_ok_open)
				{
					_DernierCodeErreur = _oDataConnection.ErrorCode;
					_StackTrace = _oDataConnection.StackTrace;
					StringTools.ConcatNewLine(ref strMsg, "Erreur 5 " + _oDataConnection.ErrorMsg);
					f_Catch_Error(strMsg, "Impossible d'ouvrir la connexion aux données", null, "");
					return false;
				}
			}
			return true;
		}

		// méthode pour tester le user et le mot de passe de connexion au serveur
		public bool Test_Serveur(string p_strUser, string p_strPass)
		{
			if (!f_Initialiser_Infos_Connexion(ref p_strUser, p_strPass))
			{
				return false;
			}
			if (!_oDataConnection.Open())
			{
				_DernierCodeErreur = _oDataConnection.ErrorCode;
				_StackTrace = _oDataConnection.StackTrace;
				f_Catch_Error(_oDataConnection.ErrorMsg, "Impossible d'ouvrir la connexion aux données", null, "");
				return false;
			}

			_collectionBases = new Bases.claCollectionBasesSQLSERVER(new Bases.claInstanceSQLSERVER() { NomServeur = _oDataConnection.DataSourceName }, "");
			claDataCommand oDataCommande = new claDataObjectProvider(_oDataConnection).NewDataCommand();
			foreach (Bases.claBaseSQLSERVER oBaseSQLSERVER in _collectionBases.ListeBases)
			{
				// Lecture de la description de la base
				oDataCommande.CommandText = string.Format("Select {0} ,{1}, {2}  from {3}.dbo.SYSREGISTRE",
					claEnumAcces.GetDescription(eChapitreSysRegistre.Information_Base),
					claEnumAcces.GetDescription(eSousChapitreSysRegistre_Information.Information_Base),
					claEnumAcces.GetDescription(eCleSysRegistre_Information_Base.Nom_Courant_Base),
					oBaseSQLSERVER.Nom_Base);

				oBaseSQLSERVER.Description_Base = oBaseSQLSERVER.Nom_Base;
				if (oDataCommande.ExecuteScalar())
				{
					if (!oDataCommande.NotFound)
					{
						oBaseSQLSERVER.Description_Base = oDataCommande.Result.ToString();
					}
				}
			}
			_oDataConnection.Close();
			return true;
		}

		// méthode pour tester le user et le mot de passe de connexion au serveur
		public bool Test_Serveur()
		{
			string strMsg = string.Empty;
			f_Raz_Result();
			if (FileInfo.HostName.ToUpper().Contains(Environment.MachineName.ToUpper()) || FileInfo.HostName.ToLower().Contains("local"))
			{
				// test si le service SQL Server est démarré
				if (!TestServiceIsLaunch())
				{
					f_Catch_Error("Le service SQL Server n'est pas démarré.", "", null);
					return false;
				}
			}

			// test user applicatif (ouverture base connect )
			if (!Test_Serveur(_UserId, _UserPasswordStrong))
			{
				if (!Test_Serveur(_UserId, _UserPassword))
				{
					strMsg = "Erreur 3 " + _oDataConnection.ErrorMsg;
					// With this error code the method stops before any super user attempt, and its
					// message reports a wrong password for the application account.
					if (_oDataConnection.ErrorCode == "18456")
					{
						_DernierCodeErreur = _oDataConnection.ErrorCode;
						_StackTrace = _oDataConnection.StackTrace;
						f_Catch_Error(strMsg, "Test_Serveur Mot de passe incorrect mot de passe user " + _UserId, null);
						return false;
					}
					// test user SA (ouverture base master)
					if (!Test_Serveur(CalreVo.Data.SQLServerTool.st_SUPERUSER, CalreVo.Data.SQLServerTool.st_SUPERPASSWORD))
					{
						StringTools.ConcatNewLine(ref strMsg, "Erreur 4 " + _oDataConnection.ErrorMsg);
						if (!Test_Serveur(CalreVo.Data.SQLServerTool.st_SUPERUSER, CalreVo.Data.SQLServerTool.st_SUPERPASSWORD_STRONG))
						{
							StringTools.ConcatNewLine(ref strMsg, "Erreur 5 " + _oDataConnection.ErrorMsg);
							if (!Test_Serveur(CalreVo.Data.SQLServerTool.st_SUPERUSER, CalreVo.Data.SQLServerTool.st_SUPERPASSWORD_OLD))
							{
								_DernierCodeErreur = _oDataConnection.ErrorCode;
								_StackTrace = _oDataConnection.StackTrace;
								StringTools.ConcatNewLine(ref strMsg, "Erreur 6 " + _oDataConnection.ErrorMsg);
								f_Catch_Error(strMsg, "Test_Serveur", null);
								return false;
							}
						}
					}
				}
			}
			return true;
		}

		/// <summary>
		/// Rolls back any open transaction before closing, so uncommitted work is discarded;
		/// returns true even when no connection object exists.
		/// </summary>
		public bool Close()
		{
			if (_oDataConnection != null)
			{
				if (_oDataConnection.TransactionStarted)
				{
					_oDataConnection.Rollback();
				}
				_oDataConnection.Close();
			}
			return true;
		}

		// créer l'utilisateur applicatif
		// le compte sa est utilisé pour créer le compte sql server applicatif
		public bool CreateUserObvaLio()
		{
			string strScript;

			f_Raz_Result();

			// Créer l'user applicatif
			strScript = "CREATE LOGIN " + _UserId + " WITH PASSWORD = '" + _UserPassword + "', CHECK_POLICY = OFF";
			if (!f_ExecuteCommande(strScript, "CREATE LOGIN " + _UserId))
			{
				return false;
			}

			// rendre user applicatif administrateur du serveur
			strScript = "ALTER SERVER ROLE [sysadmin] ADD MEMBER " + _UserId + "";
			if (!f_ExecuteCommande(strScript))
			{
				return false;
			}

			Thread.Sleep(1000 * 5);
			return true;
		}

		// créer la base sur le serveur en fonction du parametre de connexion
		public bool Create()
		{
			if (!f_Initialiser_Infos_Connexion())
			{
				return false;
			}
			if (!_oDataConnection.CreateDatabase())
			{
				_DernierCodeErreur = _oDataConnection.ErrorCode;
				f_Catch_Error(_oDataConnection.ErrorMsg, "Impossible de créer la base de données.", null, "");
				return false;
			}
			return true;
		}

		/// <summary>
		/// Puts the base in SINGLE_USER mode, which is skipped if it is already in that mode. It
		/// then ends the other sessions and drops the base. If the single-user step or the DROP
		/// fails, it tries to return the base to MULTI_USER and returns false. The result of
		/// f_FermetureConnections is ignored, so the DROP is attempted even if that step failed.
		/// </summary>
		public bool DropDataBase(string p_Nom_Base)
		{
			string strSCRIPT = null;

			if (!f_Pose_SingleUser(p_Nom_Base))
			{
				f_Supprime_SingleUser(p_Nom_Base);
				return false;
			}

			// en version 2012 obliger de passer par ALTER DATABASE donc pas de transaction à priori 
			f_FermetureConnections(p_Nom_Base);
			strSCRIPT = "DROP DATABASE " + f_NomSQL(p_Nom_Base);
			if (!f_ExecuteCommande(strSCRIPT))
			{
				f_Supprime_SingleUser(p_Nom_Base);
				return false;
			}
			
			return true;
		}

		/// <summary>
		/// True only when sys.databases reports the base as SINGLE_USER; a failed query also gives
		/// false.
		/// </summary>
		public bool Tester_ModeSI(string p_strBase)
		{
			return f_Read_SingleUserMode(p_strBase);
		}

		public bool Lever_ModeSI(string p_strBase)
		{
			return f_Supprime_SingleUser(p_strBase);
		}
		/// <summary>
		/// Reads the distinct CODUSRCRE values from the Session table of WelvoMex as XML elements
		/// and maps them to the table "USERS" of ds.
		/// </summary>
		public bool Fill_Liste_User(dsSysSession ds)
		{
			claDataAdapter oDataAdapter = _oDataObjectProvider.NewDataAdapter();

			oDataAdapter.SelectText = @"SELECT   
				 distinct Session.CODUSRCRE AS User_Name 
				 FROM [WelvoMex].[OBVALIO].[Session] Session
				 order by Session.CODUSRCRE";
			oDataAdapter.SelectText += " FOR XML AUTO,ELEMENTS";
			oDataAdapter.AddTableMappings("USERS");
			if (!oDataAdapter.Fill((DataSet)ds))
			{
				f_Catch_Error(oDataAdapter.ErrorMsg, "Impossible de lire les informations des users.", null);
				return false;
			}
			return true;
		}

		/// <summary>
		/// Keeps non-archived sessions that overlap the period: still open, or closed on or after
		/// p_date_debut, and created before the day after p_date_fin. With p_date_fin on day D, the
		/// bound is D+1, so sessions created at any hour of D are kept. Zero or a negative
		/// p_Id_session lists all sessions. The two subqueries read labels from Libre, keyed on
		/// THREADID and on IdSessionWindows.
		/// </summary>
		public bool Fill_Liste_Session(dsSysSession ds, int p_Id_session, DateTime p_date_debut, DateTime p_date_fin)
		{
			claDataAdapter oDataAdapter = _oDataObjectProvider.NewDataAdapter();

			oDataAdapter.SelectText = @"SELECT  
				 [IdSessionWindows],[CODUSRCRE],[DATCRE],[DATFERMETURE],[HEUCRE],[HEUFERMETURE],[CDOBJSTA],[THREADID],[DATARCH] ";
			oDataAdapter.SelectText += ",(SELECT Libre.LIBRE as LIBDIFTHR  from WelvoMex.OBVALIO.Libre WHERE Libre.Code1='IdProc' and Libre.Code2=[THREADID]) as [LIBDIFTHR]";
			oDataAdapter.SelectText += ",(SELECT Libre.LIBRE  from WelvoMex.OBVALIO.Libre WHERE Libre.Code1='FERMDANGERPAR' and Libre.Code2=[IdSessionWindows]) as [FERMDANGERPAR]";

			oDataAdapter.SelectText += " FROM [WelvoMex].[OBVALIO].[Session] Session";
			oDataAdapter.SelectText += " WHERE DATARCH = 0";
			oDataAdapter.SelectText += " AND (DATFERMETURE is null or DATFERMETURE >=" + _oDataObjectProvider.SQLvalue_Date(p_date_debut);
			oDataAdapter.SelectText += ") AND DATCRE <" + _oDataObjectProvider.SQLvalue_Date(p_date_fin.AddDays(1));

			if (p_Id_session > 0)
			{
				oDataAdapter.SelectText += " AND IdSessionWindows =" + p_Id_session.ToString();
			}

			oDataAdapter.SelectText += " order by datcre ,heucre FOR XML AUTO,ELEMENTS";
			oDataAdapter.AddTableMappings("LISTE");
			if (!oDataAdapter.Fill((DataSet)ds))
			{
				f_Catch_Error(oDataAdapter.ErrorMsg, "Impossible de lire les informations des sessions.", null);
				return false;
			}
			return true;
		}

		/// <summary>
		/// Each of these three methods replaces the caller's DataSet with a new dsDataInfo0 before
		/// filling it, so any dataset passed in is discarded.
		/// </summary>
		public bool Fill_Liste_Table(ref DataSet ds)
		{
			ds = new dsDataInfo0();
			return _oDataConnection.FillTableList(ref ds);
		}
		public bool Fill_Infos_Base(ref DataSet ds)
		{
			ds = new dsDataInfo0();
			return _oDataConnection.FillInfosBase(ref ds);
		}
		public bool Fill_Liste_Fichier(ref DataSet ds)
		{
			ds = new dsDataInfo0();
			return _oDataConnection.FillFileList(ref ds);
		}
		/// <summary>
		/// SQLServerTool loads the statements into its static al_ScriptTool list, which runs in
		/// order and stops at the first failure, leaving earlier statements applied.
		/// Reorganize_Or_rebuild_All_Indexes follows the same pattern.
		/// </summary>
		public bool ShrinkBase(string p_NomBase)
		{
			string strCommande = null;
			SQLServerTool.LoadScript_ShrinkBase(p_NomBase);
			IEnumerator myEnum = SQLServerTool.al_ScriptTool.GetEnumerator();
			while (myEnum.MoveNext())
			{
				strCommande = Convert.ToString(myEnum.Current);
				if (!f_ExecuteCommande(strCommande))
				{
					return false;
				}
			}
			return true;
		}
		public bool Reorganize_Or_rebuild_All_Indexes(string p_NomBase)
		{
			string strCommande = null;
			SQLServerTool.LoadScript_Reorganize_Or_rebuild_All_Indexes(p_NomBase);
			IEnumerator myEnum = SQLServerTool.al_ScriptTool.GetEnumerator();
			while (myEnum.MoveNext())
			{
				strCommande = Convert.ToString(myEnum.Current);
				if (!f_ExecuteCommande(strCommande))
				{
					return false;
				}
			}
			return true;
		}
		// trouver un nom de base pour la crée
		private string f_GetNomBase()
		{
			Bases.claInstanceSQLSERVER oInstanceSQLSERVER = new Bases.claInstanceSQLSERVER();
			int numerobase = 0;

			// attention normalement le service SQL Server est installer en local sur app server 
			oInstanceSQLSERVER.NomServeur = ".\\";
			oInstanceSQLSERVER.NomInstance = "SQLEXPRESS";

			Bases.claCollectionBasesSQLSERVER oCollectionBasesSQLSERVER = new Bases.claCollectionBasesSQLSERVER(oInstanceSQLSERVER, "Plan");

			foreach (Bases.claBaseSQLSERVER oBaseSQLSERVER in oCollectionBasesSQLSERVER.ListeBases)
			{
				if (oBaseSQLSERVER.Numero_Base > (numerobase + 1))
				{
					break; // exit loop
				}
				numerobase = oBaseSQLSERVER.Numero_Base;
			}
			numerobase += 1;

			return "Plan" + numerobase.ToString();
		}

		/// <summary>
		/// Works only for a local host, with the same test as Test_Serveur(), and tries the super
		/// user with st_SUPERPASSWORD, then st_SUPERPASSWORD_OLD. On either success it creates the
		/// application login and returns true even if that creation failed; the outcome appears
		/// only in p_Msg_Erreur. FilePath is restored on every return path.
		/// </summary>
		private bool f_Connexion_user_SA(ref string p_Msg_Erreur)
		{
			string strold_baseDataFilePath;

			strold_baseDataFilePath = _oFileInfo.FilePath;
			_oFileInfo.FilePath = "MASTER";

			f_Raz_Result();

			// test user SA (ouverture base master)
			if (_oFileInfo.HostName.ToUpper().Contains(Environment.MachineName.ToUpper()) || _oFileInfo.HostName.ToLower().Contains("local"))
			{
				if (!Open(CalreVo.Data.SQLServerTool.st_SUPERUSER, CalreVo.Data.SQLServerTool.st_SUPERPASSWORD))
				{
					if (!Open(CalreVo.Data.SQLServerTool.st_SUPERUSER, CalreVo.Data.SQLServerTool.st_SUPERPASSWORD_OLD))
					{
						Close();
						_oFileInfo.FilePath = strold_baseDataFilePath;
						StringTools.ConcatNewLine(ref p_Msg_Erreur, "Erreur 6 ");
						return false;
					}
					else
					{
						if (CreateUserObvaLio())
						{
							StringTools.ConcatNewLine(ref p_Msg_Erreur, "le mot de passe de sa à été changé et la création du compte obvalio à réussi");
						}
						else
						{
							StringTools.ConcatNewLine(ref p_Msg_Erreur, "le mot de passe de sa à été changé mais la création du compte obvalio a échoué");
						}
					}
				}
				else
				{
					if (CreateUserObvaLio())
					{
						StringTools.ConcatNewLine(ref p_Msg_Erreur, "le mot de passe de sa à été changé et la création du compte obvalio à réussi");
					}
					else
					{
						StringTools.ConcatNewLine(ref p_Msg_Erreur, "le mot de passe de sa à été changé mais la création du compte obvalio a échoué");
					}
				}
				Close();
			}
			else
			{
				// le serveur n'est pas en local
				_oFileInfo.FilePath = strold_baseDataFilePath;
				StringTools.ConcatNewLine(ref p_Msg_Erreur, "Le serveur '" + _oFileInfo.HostName + "' n'est pas l'ordinateur local");
				return false;
			}
			_oFileInfo.FilePath = strold_baseDataFilePath;
			return true;
		}

		/// <summary>
		/// Builds a new command on the current connection for each call. When p_strLibelle is
		/// given, it replaces the script in the error message, so the CREATE LOGIN text, which
		/// holds the password, is not shown.
		/// </summary>
		private bool f_ExecuteCommande(string w_script, string p_strLibelle = null)
		{
			claDataCommand oDataCommande = new claDataObjectProvider(_oDataConnection).NewDataCommand();
			oDataCommande.CommandText = w_script;
			if (!oDataCommande.ExecuteNonQuery())
			{
				f_Catch_Error(oDataCommande.ErrorMsg, "Erreur lors de l'exécution du script : " + (p_strLibelle ?? w_script) + " ", null);
				return false;
			}
			return true;
		}

		// protège un nom de base inséré dans un script
		private static string f_NomSQL(string p_strNom)
		{
			return "[" + (p_strNom ?? string.Empty).Replace("]", "]]") + "]";
		}

		/// <summary>
		/// Returns early if the one-second wait fails. The second batch rolls back other sessions'
		/// transactions by forcing SINGLE_USER and then leaves the base in MULTI_USER; its result
		/// is ignored.
		/// </summary>
		private void f_FermetureConnections(string p_strBase)
		{
			//en version 2012 ALTER DATABASE ne peut pas être utilisé dans une transaction utilisateur.
			string strSCRIPT = "WAITFOR DELAY '00:00:01'";
			if (!f_ExecuteCommande(strSCRIPT))
			{
				return;
			}
			// Donner la base en mode SINGLE_USER
			strSCRIPT = "ALTER DATABASE " + f_NomSQL(p_strBase) + " SET SINGLE_USER WITH ROLLBACK IMMEDIATE; ALTER DATABASE " + f_NomSQL(p_strBase) + " SET MULTI_USER";
			f_ExecuteCommande(strSCRIPT);
		}

		/// <summary>
		/// Runs ExecuteScalar and sets p_oRetour only on success, leaving it unchanged on failure.
		/// </summary>
		private bool f_ExecuteReader(string p_strScript, ref object p_oRetour)
		{
			claDataCommand oDataCommande = new claDataObjectProvider(_oDataConnection).NewDataCommand();
			oDataCommande.CommandText = p_strScript;
			if (!oDataCommande.ExecuteScalar())
			{
				f_Catch_Error(oDataCommande.ErrorMsg, "Erreur lors de l'exécution du script : " + p_strScript + " ", null);
				return false;
			}
			p_oRetour = oDataCommande.Result;
			return true;
		}


		/// <summary>
		/// Switches the session to master before altering the target base; the ALTER is skipped if
		/// that switch fails.
		/// </summary>
		private bool f_Supprime_SingleUser(string p_strBase)
		{
			bool _result = true;
			string strSCRIPT = "USE master";

			if (!f_ExecuteCommande(strSCRIPT))
			{
				_result = false;
			}
			if (_result)
			{
				strSCRIPT = "ALTER DATABASE " + f_NomSQL(p_strBase) + " SET MULTI_USER WITH ROLLBACK IMMEDIATE";
				if (!f_ExecuteCommande(strSCRIPT))
				{
					_result = false;
				}
			}
			return _result;
		}

		/// <summary>
		/// Returns true at once when the base is already in SINGLE_USER mode, so DropDataBase does
		/// not alter it twice.
		/// </summary>
		private bool f_Pose_SingleUser(string p_strBase)
		{
			bool _result = true;
			string strSCRIPT = null;

			if (f_Read_SingleUserMode(p_strBase))
			{
				return true;
			}

			strSCRIPT = "USE master";
			if (!f_ExecuteCommande(strSCRIPT))
			{
				return false;
			}
			if (_result)
			{
				strSCRIPT = "ALTER DATABASE " + f_NomSQL(p_strBase) + " SET SINGLE_USER WITH ROLLBACK IMMEDIATE";
				if (!f_ExecuteCommande(strSCRIPT))
				{
					return false;
				}
			}
			return _result;
		}

		/// <summary>
		/// Doubles single quotes in the name, so O'Neil becomes 'O''Neil'. The method returns true
		/// only when the result is a boxed int equal to 1; a failed query, null or any other type
		/// gives false.
		/// </summary>
		private bool f_Read_SingleUserMode(string p_strBase)
		{
			// renvoi vrai si la base est en mode SINGLE_USER
			string strCommande = string.Empty;

			strCommande = @"SELECT COUNT(*) FROM sys.databases WHERE name='" + (p_strBase ?? string.Empty).Replace("'", "''") + @"' AND user_access_desc='SINGLE_USER'";

			object _resultat = null;
			if (f_ExecuteReader(strCommande, ref _resultat))
			{
				if ((_resultat != null))
				{
					if ((_resultat.GetType() == typeof(int)))
					{
						if (Convert.ToInt32(_resultat) == 1)
						{
							// la base est en mode single_user
							return true;
						}
					}
				}
			}
			return false;
		}

		/// <summary>
		/// Static, so Test_Serveur() can call it without any connection state; the answer comes
		/// entirely from claDataBasePlanning.
		/// </summary>
		public static bool TestServiceIsLaunch()
		{
			// The same service (MSSQL$SQLEXPRESS_VSW) as the plannings' own test, false where Mono lists no services.
			return claDataBasePlanning.TestServiceIsLaunch();
		}
	}
}
