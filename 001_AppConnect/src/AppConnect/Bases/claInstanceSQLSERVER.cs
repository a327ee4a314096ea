/*
 * Holds a SQL Server server name, instance name, version string, cluster flag and integer id,
 * defaulting to empty strings, false and zero. Objects sort by their combined server and instance
 * name.
 */
using System;

namespace AppConnect.Bases
{
	public class claInstanceSQLSERVER : IComparable
	{
		private string _strServeur;
		private string _strInstance;
		private bool _blnCluster;
		private string _strVersion;
		private int _Id;
		public claInstanceSQLSERVER()
		{
			_strServeur =  string.Empty;
			_strInstance = string.Empty;
			_blnCluster = false;
			_strVersion = string.Empty;
			_Id = 0;

		}
		public string NomServeur
		{
			get { return _strServeur; }
			set { _strServeur = value; }
		}
		public string NomInstance
		{
			get { return _strInstance; }
			set { _strInstance = value; }
		}
		public string NumeroVersion
		{
			get { return _strVersion; }
			set { _strVersion = value; }
		}

		public bool EstCluster
		{
			get { return _blnCluster; }
			set { _blnCluster = value; }
		}
		public string Serveur_Instance
		{
			get
			{
				// With the default empty instance, only the server is returned, e.g. "SRV01";
				// otherwise a backslash joins them, e.g. "SRV01\SQL2".
				if (_strInstance == string.Empty)
					return _strServeur;
				else
					return _strServeur + @"\" + _strInstance;
			}
			
		}
		public int Id
		{
			get
			{
				return _Id;
			}
			set
			{
				_Id = value;
			}
		}
		int IComparable.CompareTo(Object obj)
		{
			if (obj is claInstanceSQLSERVER)
			{
				claInstanceSQLSERVER other = (claInstanceSQLSERVER)obj;
				// Uses the culture-sensitive string comparison of the combined names.
				return (this.Serveur_Instance.CompareTo(other.Serveur_Instance));
				
			}
			// Null or an object of another type compares as equal.
			return 0;
		}
	}
}
