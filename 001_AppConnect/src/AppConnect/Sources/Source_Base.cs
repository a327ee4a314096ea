using System;
using System.Net;
using System.Security;
using System.Data;
using System.Xml.Serialization;
using System.IO;

using Calrevo.Controls;
using CalreVo.Data;
using CalreVo.Kernel;
using System.Data.Common;
using System.Data.SqlClient;

namespace AppConnect.Sources
{
	// *------*
	// |Source|
	// |[Base]|
	// *------*
	// <summary>
	// Classe mères pour les sources utilisant une connexion Visonyr
	// </summary>
	[VSScriptAttr(eVSScriptElement.EsObject, 0, false)]
	public abstract class Source_Base : claSource
	{


        #region "Variables"

        private const string CRY_KEY = "CRY_KEY_PLACEHOLDER";
		private const string CRY_VEC = "CRY_VEC_PLACEHOLDER";

		[XmlAttribute("Type_Access")]
		protected eTypeServeurBase _oType;

		[XmlAttribute("Serveur")]
		protected string _strServeur;

		[XmlAttribute("User")]
		protected string _strUser;

		[XmlAttribute("Password")]
		protected string _strEncryptPwd;

		[XmlAttribute("ConnectionString")]
		protected string _strConnectionString;

		[XmlAttribute("Requete")]
		protected string _strRequete;

		protected string _strLastErrorCode;

		protected claDataConnection _oDataConnection;
		protected claDataCommand _oDataCommand;
		protected claDataAdapter _oDataAdapter;

		protected DbConnection _oDataConnectionODBC;
		protected DbCommand _oCommandODBC;
		protected DbDataAdapter _oDataAdapterODBC;

        #endregion

        #region "Propriétés"

        public Configuration_Base ConfigurationBase
        {
            get { return (Configuration_Base)_claConfig; }
        }

        #endregion

        #region "Constructeur/Destructeur"

        // ''' <summary>
        // ''' Constructeur
        // ''' </summary>
        // ''' <remarks></remarks>
        public Source_Base()
        {


            this._strServeur = string.Empty;
            this._strUser = string.Empty;
            this._strConnectionString = string.Empty;
            this._strRequete = string.Empty;
            this._strLastError = string.Empty;
            this._strLastErrorCode = string.Empty;

            _claConfig = new Configuration_Base();

            this.Configuration = this.f_getConfiguration();


        }

        ~Source_Base()
        {

        }

        #endregion



        public override bool Ouvrir()
		{
			return false;

		}

		public override string Configuration_ToString()
		{

			string l_strRes = string.Empty;

            if (string.IsNullOrWhiteSpace(_strServeur))
            {
                if (_oType == eTypeServeurBase.Aucun)
                {
                    return "Source non configuré";

                }
              }

             return _strServeur + ":" + _oType.ToString();


		}

		public override bool Configuration_Valide()
		{

			if (_claConfig == null)
			{
				return false;
			}
			else
			{
                return ConfigurationBase.EstValide();

			}
		}

		public override Form_Configuration_Source getFormulaire()
		{
			ISourceFormConfiguration   Frm;
			Frm = new frm_Configuration_SQL();
			Frm.Charger(Configuration);
			return (Form_Configuration_Source) Frm;

		}

		public override String Source_ToString()
		{
			return "Requête :";
		}

		protected override string f_getConfiguration()
		{

            if (_claConfig != null)
            {
				XmlSerializer monSerializer = new XmlSerializer(typeof(Configuration_Base));
				StringWriter monStringWriter = new StringWriter();
				monSerializer.Serialize(monStringWriter, _claConfig);
				return monStringWriter.ToString();
			}
			else
			{
				return string.Empty;
			}
		}

		protected override void f_setConfiguration(string p_strConf)
		{
			XmlSerializer monSerializer = new XmlSerializer(typeof(Configuration_Base));
			StringReader monStringReader = new StringReader(p_strConf);
			Configuration_Base lConfiguration;
			lConfiguration = (Configuration_Base) monSerializer.Deserialize(monStringReader);

				_claConfig = lConfiguration;

				this.Configuration = p_strConf;


        }

        protected override bool f_ChargerSourceBrut()
		{
			try
			{
				_dsSourceBrut = new DataSet("Source");
				_dsSourceBrut.Tables.Add(new DataTable("Data_Source"));
            }
          
             catch (Exception ex)
              {
                this._oEnvironnement.Application.AjouterJournalApplication("Erreur de connexion sur la source : " + this.Libelle, false);
                this._oEnvironnement.Application.AjouterJournalApplication(ex.Message, false);
                this._strLastError = ex.Message;
               this.OnError();
                 return false;
            }

			return true;
		}

		public virtual bool Tester_Connexion()
		{
			return false;
		}

		private string f_Encrypte_Password(string p_strDecrypt)
		{
			string l_strRetValue = string.Empty;

			ObvaLio.ClaCryptographie l_claCrypto;
			l_claCrypto = new ObvaLio.ClaCryptographie(CRY_KEY, CRY_VEC);

			if (l_claCrypto.EncrypteChaine(p_strDecrypt))
			{
				l_strRetValue = l_claCrypto.ChaineEncryptee;
			}

			return l_strRetValue;
		}

		private string f_Decrypte_Password(string p_strEncypt)
		{
			string l_strRetValue = string.Empty;

			ObvaLio.ClaCryptographie l_claCrypto;
			l_claCrypto = new ObvaLio.ClaCryptographie(CRY_KEY, CRY_VEC);

			if (l_claCrypto.DecrypteChaine(p_strEncypt))
			{
				l_strRetValue = l_claCrypto.ChaineDecryptee;
			}
			return l_strRetValue;
		}

		private string Convert_SecureToString(SecureString p_strSecPwd)
		{
			NetworkCredential l_nwCredential;
			//DECLARE UN NETWORKCREDENTIAL POUR LA CONVERSION
			l_nwCredential = new NetworkCredential();

			//NOUS PASSONS LE MOT DE PASSE EN CLAIR PAR LE SECURESTRING EN .NET
			l_nwCredential.SecurePassword = p_strSecPwd;
			//NOUS RETOURNONS LA VALEUR DÉCRIPTÉE DANS UNE STRING
			return l_nwCredential.Password;

		}

		private SecureString Convert_StringToSecure(string p_strPwd)
		{
			NetworkCredential l_nwCredential;
			l_nwCredential = new NetworkCredential();

			//ON PASSE LE MOT EN TEXTE CLAIR
			l_nwCredential.Password = p_strPwd;
			// RETOURNE LA VALEUR ENCRYPTÉE

			return l_nwCredential.SecurePassword;
		}

	}


	public class Source_SQL : Source_Base 
	{

		#region "Propriétés"

		public override string Configuration
		{
			get { return base.Configuration; }

			set
			{
				base.Configuration = value;
				try
				{
					if (f_ParseConfiguration(value))
					{
						ConfigurationBase.Activer();
					}
				}
				catch (Exception)
				{
					throw;
				}

			}
		}
		#endregion

		#region "Constructeur/Destructeur"
		public Source_SQL()
		{
			_blnActive = true;

		}

		#endregion

		public override string Configuration_ToString()
		{
			if (_claConfig == null)
				return "Source non configuré";

			if (string.IsNullOrWhiteSpace(((Configuration_Base)_claConfig).Serveur))
			{
				if (((Configuration_Base)_claConfig).Type == eTypeServeurBase.Aucun)
				{
					return "Source non configuré";
				}
			}

			return ((Configuration_Base)_claConfig).Serveur + ":" + ((Configuration_Base)_claConfig).Type.ToString();
		}

		protected override string f_getConfiguration()
		{
			return base.f_getConfiguration();
		}

		protected override void f_setConfiguration(string p_strConf)
		{
			base.f_setConfiguration(p_strConf);
		}


		protected override bool f_ChargerSourceBrut()
		{

			try
			{
                if (this._oDataConnection == null || !this._oDataConnection.IsReady())
                {
                    if (!this.f_Ouverture_Connection())
                    {
                        return false;
                    }
                }

                if (!this.f_Execute_Requete())
                {
                    if (this._oEnvironnement != null)
                    {
                        this._oEnvironnement.Application.AjouterJournalApplication("Erreur de connexion sur la source : " + this.Libelle, false);
                        this._oEnvironnement.Application.AjouterJournalApplication(this._strLastError, false);
                    }
                    this.OnError();
                    return false;
                }

                this.f_Fermeture_Connection();
			}

			catch (Exception ex)
			{
                if (this._oEnvironnement != null)
                {
                    this._oEnvironnement.Application.AjouterJournalApplication("Erreur de connexion sur la source : " + this.Libelle, false);
                    this._oEnvironnement.Application.AjouterJournalApplication(ex.Message, false);
                }
                this._strLastError = ex.Message;
				this.OnError();
                return false;
			}

			return true;
		}


		public override bool Tester_Connexion()
		{
			//Ouvre la connexion, fait un test et la referme

			bool l_RetValue = f_Ouverture_Connection();
			f_Fermeture_Connection();
			return l_RetValue;

		}

		private bool f_Execute_Requete()
		{

			eTypeServeurBase l_eType;
			l_eType = ConfigurationBase.Type;

			switch (l_eType)
			{
				case eTypeServeurBase.Oracle:
				case eTypeServeurBase.SQLServer:
					return f_Execute_Requete_VS();
				case eTypeServeurBase.ODBC:
					return f_Execute_Requete_ODBC();
			}
			return false;
		}

		private bool f_Execute_Requete_VS()
		{
			//'Execute la requête avec les pointeurs de type connexions, commands, et adaptateur

			string[] l_arrSql;
			string l_strRequeteSql = string.Empty;
			bool Stop = false;
			int i = 0;

            if (this._oDataConnection == null || !this._oDataConnection.IsReady() || this._oDataCommand == null)
			{
				return false;
			}

			l_strRequeteSql = ConfigurationBase.Requete;

            //suppression d'espace 
            l_strRequeteSql = l_strRequeteSql.Trim();

            if (l_strRequeteSql.EndsWith(";"))
            {
                l_strRequeteSql = l_strRequeteSql.Substring(0, l_strRequeteSql.Length - 1);
            }

            // découpage de la requête en sous requêtes à exécuter
            l_arrSql = l_strRequeteSql.Split(';');

            // avec execute_non query pour les modifs (insert dans tableaux temporaires)
            // execute query si select
            i = 0;
			foreach (string crtSql in l_arrSql)
			{
				i++;
                if (!string.IsNullOrWhiteSpace(crtSql) && crtSql.Trim() != ";"  )
                {
                    this._oDataCommand.CommandText = crtSql;
                    if (i < l_arrSql.Length)
                    {
                        if (!this._oDataCommand.ExecuteNonQuery())
                        {
                            return false;
                        }
                    }
                    else
                    {
                        if (this._oDataAdapter == null)
                        {
                            return false;
                        }
                        this._oDataAdapter.SelectText = crtSql;
                        _dsSourceBrut = new DataSet("Source");
                        if (this._oDataAdapter.Fill(_dsSourceBrut))
                        {
                            //'  la propriété DataAccessName de l'objet DataAdapter doit être mis à jour pour renommer correctement la table
                            this._dsSourceBrut.Tables[0].TableName = this.Libelle;
                            Stop = false;
                        }
                        else
                        {
                            this._dsSourceBrut = null;
                            this._strLastError = this._oDataAdapter.ErrorMsg;
                            this._strLastErrorCode = "DA-FI";
                            Stop = true;
                        }
                    }
                }
				
			}
			return !Stop;
        }

		private bool f_Execute_Requete_ODBC()
		{
			// Utilise ADO.Net pour se connecter directement en obdc
			// demande du schéma de la requete

			if (this._oDataConnectionODBC == null || this._oDataConnectionODBC.State != ConnectionState.Open ||this._oDataAdapterODBC == null)
			{
				return false;
			}

			if (_oDataAdapterODBC == null)
			{
				return false;
			}

			this._dsSourceBrut = new DataSet("Source");

			try
			{
				this._oDataAdapterODBC.Fill(_dsSourceBrut); //'Un Fill remplit automatiquement un DataTable du même nom dans le DataSet
				this._dsSourceBrut.Tables[0].TableName = this.Libelle;

			}
			catch (Exception ex)
			{
				this._dsSourceBrut = null;
				this._strLastError = ex.Message;
				this._strLastErrorCode = "DA-FI";
				return false;
			}

			return true;
		}




		private bool f_ParseConfiguration(string p_strConf)
		{

			if (!string.IsNullOrWhiteSpace(p_strConf))
			{

				XmlSerializer monSerializer = new XmlSerializer(typeof(Configuration_Base));
				StringReader monStringReader = new StringReader(p_strConf);

				Configuration_Base lConfiguration;
				lConfiguration = (Configuration_Base) monSerializer.Deserialize(monStringReader);
				_claConfig = lConfiguration;

				return true;

			}
			else
			{
				return false;
			}

		}

		private bool f_Ouverture_Connection()
		{
			bool l_RetValue = false;

			switch (ConfigurationBase.Type)
			{
				case eTypeServeurBase.ODBC:
					l_RetValue = f_Ouverture_Connection_ODBC();

					break;
				case eTypeServeurBase.Oracle:
					l_RetValue = f_Ouverture_Connection_Oracle();
					break;
				case eTypeServeurBase.SQLServer:
					l_RetValue = f_Ouverture_Connection_SQL_Server();
					break;
			}

			return l_RetValue;
		}

		private bool f_Fermeture_Connection()
		{
			bool l_RetValue = false;

			eTypeServeurBase l_eType;
			l_eType = ConfigurationBase.Type;

			switch (l_eType)
			{
				case eTypeServeurBase.Oracle:
				case eTypeServeurBase.SQLServer:
					l_RetValue = f_Fermeture_Connection_VS();
					break;
				case eTypeServeurBase.ODBC:
					l_RetValue = f_Fermeture_Connection_ODBC();
					break;
			}

			return l_RetValue;
		}

		private bool f_Fermeture_Connection_ODBC()
		{
			if (this._oDataConnectionODBC != null)
			{
				if (this._oDataConnectionODBC.State == ConnectionState.Open)
				{
					this._oDataConnectionODBC.Close();
				}
			}
			return true;
		}

		private bool f_Fermeture_Connection_VS()
		{
			if (this._oDataConnection != null)
			{
				if (this._oDataConnection.IsReady())
				{
                    _oDataConnection.Close();
				}
			}
			return true;
		}

		private bool f_Ouverture_Connection_ODBC()
		{

			//'Sert à Ouvrir une connexion avec un pilote ODBC et stocker ses propriétés pour se connecter ultérieurement

			try
			{
				//'objets cherchant à être compatibles avec les 3 providers de données ADO.Net (Sql Server, ODBC et OleDb
				this._oDataConnectionODBC = new System.Data.Odbc.OdbcConnection(ConfigurationBase.ConnectionString);

                this._oDataConnectionODBC.Open();
                        //'Execute la requête avec les pointeurs de type connexions, commands, et adaptateur

                this._oCommandODBC = new System.Data.Odbc.OdbcCommand(ConfigurationBase.Requete, (System.Data.Odbc.OdbcConnection)this._oDataConnectionODBC);
                _oCommandODBC.CommandTimeout = 60;

                this._oDataAdapterODBC = new System.Data.Odbc.OdbcDataAdapter((System.Data.Odbc.OdbcCommand)this._oCommandODBC);

            }
			catch (Exception ex)
			{
				this._strLastError = ex.Message;
				this._strLastErrorCode = "DA-OP";
				return false;
			}

			return true;
		}


		private bool f_Ouverture_Connection_Oracle()
		{

			//'Sert à Ouvrir une connexion avec un pilote Ajour natif et stocker ses propriétés pour se connecter ultérieurement

			//'Ouverture de la connexion ADO.NET

			try
			{
				claDataObjectProvider objProvider;
				objProvider = new claDataObjectProvider();

				//'Création de l'objet connexion ADO.NET qui permet de sélectionner l'adaptateur qui fera le lien entre la source et le dataset
				//'le provider pourra être un oleDB,odbc, sql, Orace, sybase
				this._oDataConnection = objProvider.NewDataConnection(eDataEngine.Oracle, "");

				this._oDataConnection.DataSourceName = ConfigurationBase.Serveur;
				this._oDataConnection.UserId = ConfigurationBase.User;
				this._oDataConnection.UserPassword = ConfigurationBase.PasswordToString();
				this._oDataConnection.TimeOut = 30;

				//'connection avec les bonnes valeurs ajour
				if (!this._oDataConnection.Open())
				{
					this._strLastError = this._oDataConnection.ErrorMsg;
					this._strLastErrorCode = this._oDataConnection.ErrorCode;
					return false;
				}

                //'création de l'objet permettant d'executer des requêtes sur la source
                this._oDataCommand = objProvider.NewDataCommand();

                //'création de l'objet permettant de remplir le dataset avec la connexion ADO.Net du provider
                this._oDataAdapter = objProvider.NewFillAdapter();
            }
			catch (Exception)
			{
				return false;
			}
			return true;
		}

		private bool f_Ouverture_Connection_SQL_Server()
		{
     

            //'Sert à Ouvrir une connexion avec un pilote visonyr et stocker ses propriétés pour se connecter ultérieurement

            //'Ouverture de la connexion ADO.NET
            try
			{
				claDataObjectProvider objProvider;
				objProvider = new claDataObjectProvider();

				//'Création de l'objet connexion ADO.NET qui permet de sélectionner l'adaptateur qui fera le lien entre la source et le dataset
				//'le provider pourra être un oleDB,odbc, sql, Orace, sybase
				this._oDataConnection = objProvider.NewDataConnection(eDataEngine.SQLOLEDB);

                this._oDataConnection.DataSourceName = ConfigurationBase.Serveur;
                this._oDataConnection.UserId = ConfigurationBase.User;
                this._oDataConnection.UserPassword = ConfigurationBase.PasswordToString();
                this._oDataConnection.TimeOut = 30;
                this._oDataConnection.DataBaseName = ConfigurationBase.Base;

                //'connection avec les bonnes valeurs SQLServer
                if (!this._oDataConnection.Open())
				{
					this._strLastError = this._oDataConnection.ErrorMsg;
					this._strLastErrorCode = this._oDataConnection.ErrorCode;
					return false;
				}

				//'création de l'objet permettant d'executer des requêtes sur la source
				this._oDataCommand = objProvider.NewDataCommand();

				//'création de l'objet permettant de remplir le dataset avec la connexion ADO.Net du provider
				this._oDataAdapter = objProvider.NewFillAdapter();
            }
			catch (Exception)
			{
                return false;
            }
			return true;
		}
    }
}
