/*
 * Finds the SQL Server instances visible on the network and the databases on a chosen instance,
 * and keeps an ordered set of column definitions. claCollectionSQLSERVER fills itself when it is
 * built, using SqlDataSourceEnumerator, and offers lookups by Id or by server and instance name.
 * claCollectionBasesSQLSERVER takes one of those instances and a name prefix, opens master on it,
 * reads the database schema and keeps only the databases named as the prefix followed by one to
 * three digits. claCollectionColonnes indexes the same Colonne objects by name and by order
 * number, so both indexes must change together.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Data.Sql;
using System.Text.RegularExpressions;
using System.Runtime.InteropServices;

namespace ObvaLio
{
	public class claCollectionBasesSQLSERVER
	{
		#region Propriétes

		/// <summary>
		/// Builds a new list on each read, in the key order of the sorted list, so changing the
		/// returned list does not change the collection.
		/// </summary>
		public List<claBaseSQLSERVER> ListeBases
		{
			get
			{
				List<claBaseSQLSERVER> L = new List<claBaseSQLSERVER>();
				foreach (claBaseSQLSERVER B in _ListeBases.Values) { L.Add(B); }
				return L;
			}
		}
		#endregion

		#region Variables
		/// <summary>
		/// Keyed by claKeyBaseSQLSERVER, so the SortedList order comes from that class's CompareTo
		/// and not from the plain database name.
		/// </summary>
		private SortedList<claKeyBaseSQLSERVER, claBaseSQLSERVER> _ListeBases;
		private string _strUser;
		private string _strPwd;
		private claInstanceSQLSERVER _InstanceServeur;
		private string _strExtension;
		#endregion

		#region Constructeurs
		/// <summary>
		/// Queries the server while the object is built; any connection or query failure is caught,
		/// and ListeBases is then empty.
		/// </summary>
		public claCollectionBasesSQLSERVER(claInstanceSQLSERVER p_instanceServeur, string p_strExtension)
		{
			_strExtension = p_strExtension;
			_InstanceServeur = p_instanceServeur;
			_ListeBases = new SortedList<claKeyBaseSQLSERVER, claBaseSQLSERVER>();
			f_GetListeBases();
		}
		#endregion

		#region Methodes prives
		/// <summary>
		/// _ListeBases is cleared only after GetSchema succeeds, so a failed read never empties a
		/// list that was loaded before.
		/// </summary>
		private void f_GetListeBases()
		{
			SqlConnection Connexion;
			DataTable DT;
			Connexion = new SqlConnection(f_GetConnectionString());

			try
			{
				Connexion.Open();
				//Schema prise de la table data base (Table)
				DT = Connexion.GetSchema(SqlClientMetaDataCollectionNames.Databases);
				_ListeBases.Clear();
				f_GetListeBaseLogiciel(DT);
			}
			catch (SqlException ex)
			{
				int E = ex.ErrorCode;
			}
			catch
			{
			}
			Connexion = null;
		}

		//Permet de paramétrer les informations de connexion à la base de l'outil.
		[ComVisible(false)]
		private string f_GetConnectionString()
		{
			_strUser = "directplanning";
			_strPwd = "<DB_PASSWORD>";
			// Connects with SQL authentication to the master database of Serveur_Instance, which
			// is either server or server\instance.
			return "Server=" + _InstanceServeur.Serveur_Instance + ";Database=master;User ID=" + _strUser + ";Password=" + _strPwd + ";Trusted_Connection=False;";
		}

		private void f_GetListeBaseLogiciel(DataTable p_dtBase)
		{
			claBaseSQLSERVER B;
			claKeyBaseSQLSERVER C;
			// With prefix "base", "base7" and "base012" match (Numero_Base 7 and 12), while "base"
			// and "base1234" are skipped.
			Regex R = new Regex("^" + _strExtension + "([0-9]{1,3})$");
			Match m;

			foreach (DataRow Row in p_dtBase.Rows)
			{
				m = R.Match((string)Row["database_name"]);
				if (m.Success)
				{
					B = new claBaseSQLSERVER((string)Row["database_name"]);
					B.Numero_Base = int.Parse(m.Groups[1].Value.ToString());
					C = new claKeyBaseSQLSERVER((string)Row["database_name"]);
					// Id is the count before the add, so ids run 0, 1, 2… in schema row order, not
					// in sorted order.
					B.Id = _ListeBases.Count;
					// A key that compares equal to an existing one makes Add throw; the catch-all
					// in f_GetListeBases then stops the load and keeps the rows added so far.
					_ListeBases.Add(C, B);
				}
			}
		}
		#endregion
	}

	/// <summary>
	/// Numero_Base holds the numeric suffix that claCollectionBasesSQLSERVER parses from the name,
	/// and Id holds the insertion position.
	/// </summary>
	public class claBaseSQLSERVER
	{
		//******************************************************************
		//Object : classe contenant les informations relative a une base de donnée (SQL-SERVER)
		//******************************************************************
		#region Constructeurs
		public claBaseSQLSERVER()
		{
			_strNomBase = string.Empty;
			_Id = 0;
		}

		public claBaseSQLSERVER(string p_NomBase)
			: this()
		{
			this._strNomBase = p_NomBase;
		}

		public claBaseSQLSERVER(string p_NomBase, int p_Id)
			: this()
		{
			this._strNomBase = p_NomBase;
			this._Id = p_Id;
		}
		#endregion

		#region Variable privé
		private string _strNomBase;
		private int _intNumero;
		private int _Id;
		#endregion

		#region Propriétés
		public string Nom_Base
		{
			get { return _strNomBase; }
			set { _strNomBase = value; }
		}

		public int Numero_Base
		{
			get { return _intNumero; }
			set { _intNumero = value; }
		}

		public int Id
		{
			get { return _Id; }
			set { _Id = value; }
		}
		#endregion
	}

	public class claKeyBaseSQLSERVER : IComparable
	{
		//******************************************************************
		//Object : Objet permettant de trier les bases par ordre croissant des extensions
		//******************************************************************
		public string _strNomBase;
		public int _strNumeroBase;

		public claKeyBaseSQLSERVER(string p_Nom)
		{
			_strNomBase = p_Nom;
		}

		/// <summary>
		/// Compares the trailing one-to-three-digit numbers as integers, so "base2" sorts before
		/// "base10", where a plain string compare would put "base10" first. A call also stores this
		/// key's own number in _strNumeroBase. Any argument that is not a claKeyBaseSQLSERVER
		/// throws ArgumentException.
		/// </summary>
		public int CompareTo(object obj)
		{
			Match m1;
			Match m2;
			if (obj is claKeyBaseSQLSERVER)
			{
				int MonComp1, MonComp2;
				claKeyBaseSQLSERVER MonKey = (claKeyBaseSQLSERVER)obj;

				Regex R = new Regex("^[a-z]*([0-9]{1,3})$");
				m1 = R.Match(_strNomBase);
				m2 = R.Match(MonKey._strNomBase);

				if ((m1.Groups.Count > 1) && (m2.Groups.Count > 1))
				{
					MonComp1 = int.Parse(m1.Groups[1].Value.ToString()).CompareTo(int.Parse(m2.Groups[1].Value.ToString()));
					_strNumeroBase = int.Parse(m1.Groups[1].Value.ToString());
					MonComp2 = _strNomBase.Substring(0, m1.Captures[0].Index).CompareTo(MonKey._strNomBase.Substring(0, m2.Captures[0].Index));
					if (MonComp2 != 0)
					{
						return MonComp2;
					}
					else
					{
						return MonComp1;
					}
				}
				else
				{
					return 1;
				}
			}
			else
			{
				throw new ArgumentException("l'objet n'est pas une clé de base");
			}
		}
	}

	/// <summary>
	/// Every Colonne is held in two sorted lists, by strNom and by intOrdre, and groups are held in
	/// a third list keyed by intCode.
	/// </summary>
	public class claCollectionColonnes
	{
		//******************************************************************
		//Object : Classe représentant une collection de colonnes utilisée dans la fenêtre de dialogue des paramètres d'édition afin de visualiser les champs de la table concerné
		//******************************************************************
		#region Variables privées
		private SortedList<string, Colonne> _tabColonneNom;
		private SortedList<int, Colonne> _tabColonneOrdre;
		private SortedList<int, GroupeColonnes> _tabGroupeColonnes;
		#endregion
		#region Constructeurs
		public claCollectionColonnes()
		{
			_tabColonneNom = new SortedList<string, Colonne>();
			_tabColonneOrdre = new SortedList<int, Colonne>();
			_tabGroupeColonnes = new SortedList<int, GroupeColonnes>();
		}
		#endregion

		#region Methodes publiques
		/// <summary>
		/// Inserts into both indexes; a duplicate name or a duplicate order number makes
		/// SortedList.Add throw ArgumentException.
		/// </summary>
		public bool Add(ref Colonne p_Col)
		{
			_tabColonneNom.Add(p_Col.strNom, p_Col);
			_tabColonneOrdre.Add(p_Col.intOrdre, p_Col);
			return true;
		}

		/// <summary>
		/// Upper-cases the searched name, so only columns added with an upper-case strNom are
		/// found. A missing name, or a null argument caught by the try, returns null.
		/// </summary>
		public Colonne Find(string p_StrNom)
		{
			Colonne C = null;
			try
			{
				_tabColonneNom.TryGetValue(p_StrNom.ToUpper(), out C);
			}
			catch
			{
				// Retourner Nothing
			}
			return C;
		}

		/// <summary>
		/// Indexes the order list directly, so an order number with no column throws
		/// KeyNotFoundException instead of returning null.
		/// </summary>
		public Colonne Find(int p_Ordre)
		{
			return _tabColonneOrdre[p_Ordre];
		}

		public bool Add(ref GroupeColonnes p_Groupe)
		{
			_tabGroupeColonnes.Add(p_Groupe.intCode, p_Groupe);
			return true;
		}

		/// <summary>
		/// Removes groups from the end so the positions still to visit do not shift; the group with
		/// intCode 0 is kept. For example, groups 0, 3 and 5 leave only 0.
		/// </summary>
		public void Clear()
		{
			for (int intI = _tabGroupeColonnes.Count - 1; intI >= 0; intI--)
			{
				if (_tabGroupeColonnes.Values[intI].intCode != 0)
				{
					_tabGroupeColonnes.Remove(_tabGroupeColonnes.Values[intI].intCode);
				}
			}
			_tabColonneNom.Clear();
			_tabColonneOrdre.Clear();
		}
		#endregion

		#region Propriétés
		public SortedList<int, GroupeColonnes> Groupes
		{
			get { return _tabGroupeColonnes; }
		}

		/// <summary>
		/// p_col must sit in the order index under its current intOrdre, because both branches look
		/// it up there. With A at 1 and B at 2, moving A to 2 swaps them (A 2, B 1); moving A to a
		/// free 5 frees slot 1.
		/// </summary>
		public void Set_Ordre_Colonne(Colonne p_col, int p_Ordre)
		{
			Colonne C = null;
			//S'il n'existe pas de colonne à cet ordre alors récupérer la colonne et changer son numero d'ordre

			if ((!_tabColonneOrdre.ContainsKey(p_Ordre)) || (_tabColonneOrdre[p_Ordre] == null))
			{
				C = _tabColonneOrdre[p_col.intOrdre];
				_tabColonneOrdre.Remove(C.intOrdre);
				p_col.intOrdre = p_Ordre;
				_tabColonneOrdre.Add(p_Ordre, p_col);
			}
			else if ((_tabColonneOrdre[p_Ordre].strNom ?? "") == (p_col.strNom ?? ""))
			{
				//même colonne ne rien faire
			}
			else if ((_tabColonneOrdre[p_Ordre]) != null)
			{
				C = _tabColonneOrdre[p_col.intOrdre];
				_tabColonneOrdre.Remove(p_col.intOrdre);

				Colonne old = _tabColonneOrdre[p_Ordre];
				_tabColonneOrdre.Remove(p_Ordre);

				// Both entries are removed before either is added back, so the swap never inserts
				// a duplicate key.
				int ordre = p_col.intOrdre;
				p_col.intOrdre = p_Ordre;
				old.intOrdre = ordre;

				_tabColonneOrdre.Add(p_col.intOrdre, p_col);
				_tabColonneOrdre.Add(old.intOrdre, old);
			}
		}

		/// <summary>
		/// Without the flag, returns all columns; with true, counts only those whose
		/// blnVisualisable is set.
		/// </summary>
		public int Count(bool p_BlnVisible = false)
		{
			int intOut = 0;

			if (!p_BlnVisible)
			{
				return _tabColonneOrdre.Count;
			}

			foreach (Colonne col in _tabColonneOrdre.Values)
			{
				if (col.blnVisualisable)
				{
					intOut++;
				}
			}
			return intOut;
		}

		/// <summary>
		/// Indexes the name list, so position follows the alphabetical order of strNom, not
		/// intOrdre.
		/// </summary>
		public Colonne Item(int p_index)
		{
			return _tabColonneNom.Values[p_index];
		}

		/// <summary>
		/// Walks the order index, so the columns of the group come back in ascending intOrdre.
		/// </summary>
		public List<Colonne> GetColonneGroupe(int p_NumeroGroupe)
		{
			List<Colonne> oListe = new List<Colonne>();
			foreach (Colonne oCol in this._tabColonneOrdre.Values)
			{
				if (oCol.intGroupe == p_NumeroGroupe)
				{
					oListe.Add(oCol);
				}
			}
			return oListe;
		}

		public List<Colonne> getListebyOrder()
		{
			List<Colonne> oListe = new List<Colonne>();
			foreach (Colonne oCol in this._tabColonneOrdre.Values)
			{
				oListe.Add(oCol);
			}
			return oListe;
		}
		#endregion
	}

	public class claCollectionSQLSERVER
	{
		//******************************************************************
		//Object : classe contenant la collection des instances de bases SQL-Serveur accessible depuis le serveur appelant.
		//******************************************************************
		#region variables
		private SortedList<string, claInstanceSQLSERVER> _ListInstances;
		#endregion
		#region constructeurs

		/// <summary>
		/// Enumerates the SQL Server sources on the network each time an object is built.
		/// </summary>
		public claCollectionSQLSERVER()
		{
			if (_ListInstances == null)
			{
				_ListInstances = new SortedList<string, claInstanceSQLSERVER>();
				f_GetListeInstances();
			}
		}
		#endregion

		#region Propriétés

		/// <summary>
		/// Returns only the entries with one fixed instance name; the other enumerated entries stay
		/// reachable through getInstance.
		/// </summary>
		public List<claInstanceSQLSERVER> Instances
		{
			get
			{
				List<claInstanceSQLSERVER> _lstOut = new List<claInstanceSQLSERVER>();
				foreach (claInstanceSQLSERVER item in this._ListInstances.Values)
				{
					if (item.NomInstance == "SQLEXPRESS_PELVATO")
					{
						_lstOut.Add(item);
					}
				}
				return _lstOut;
			}
		}
		#endregion

		#region Méthodes

		public claInstanceSQLSERVER getInstance(int p_Identifiant)
		{
			foreach (claInstanceSQLSERVER I in this._ListInstances.Values)
			{
				if (I.Id == p_Identifiant)
				{
					return I;
				}
			}
			return null;
		}

		/// <summary>
		/// Null and empty names compare as equal, so ("srv", null) finds an instance whose
		/// NomInstance is an empty string.
		/// </summary>
		public claInstanceSQLSERVER getInstance(string p_nomServeur, string p_Instance)
		{
			foreach (claInstanceSQLSERVER I in this._ListInstances.Values)
			{
				if (((I.NomServeur ?? "") == (p_nomServeur ?? "")) & ((I.NomInstance ?? "") == (p_Instance ?? "")))
				{
					return I;
				}
			}
			return null;
		}

		// Sub permettant de récupérer la liste des instances MSQLSERVER accessible depuis le serveur appelant.
		private void f_GetListeInstances()
		{
			DataTable dtInstanceServeur;
			SqlDataSourceEnumerator sde = SqlDataSourceEnumerator.Instance;
			claInstanceSQLSERVER I;
			// A first entry with an empty server and instance gets Id 0 and an empty-string key.
			// The enumerated entries then get Ids 1, 2… from the count before each add, and a
			// duplicate Serveur_Instance makes Add throw.
			I = new claInstanceSQLSERVER();
			I.Id = 0;
			this._ListInstances.Add(I.Serveur_Instance, I);
			dtInstanceServeur = sde.GetDataSources();
			foreach (DataRow dr in dtInstanceServeur.Rows)
			{
				I = new claInstanceSQLSERVER();
				I.NomServeur = (string)dr["ServerName"];
				I.NomInstance = dr["InstanceName"] is DBNull ? string.Empty : (string)dr["InstanceName"];
				if (!(dr["IsClustered"] is DBNull))
				{
					// Any value other than the text "No" marks the instance as clustered.
					I.EstCluster = dr["IsClustered"].ToString() == "No" ? false : true;
				}
				if (dr["Version"] is DBNull)
				{
					I.NumeroVersion = string.Empty;
				}
				else
				{
					I.NumeroVersion = dr["Version"].ToString();
				}
				I.Id = this._ListInstances.Count;
				this._ListInstances.Add(I.Serveur_Instance, I);
			}
		}
		#endregion
	}

	public class claInstanceSQLSERVER : IComparable
	{
		//******************************************************************
		//Object : informations relative a une instance de Base SQL-Serveur de la machine appelante
		//******************************************************************
		#region Constructeurs
		public claInstanceSQLSERVER()
		{
			_strServeur = string.Empty;
			_strInstance = string.Empty;
			_blnCluster = false;
			_strVersion = string.Empty;
			_Id = 0;
		}
		#endregion
		#region variables privates
		private string _strServeur;
		private string _strInstance;
		private bool _blnCluster;
		private string _strVersion;
		private int _Id;
		#endregion

		#region Propriétés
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

		/// <summary>
		/// "SRV" with instance "INST" gives "SRV\INST"; an empty instance gives "SRV" alone.
		/// </summary>
		public string Serveur_Instance
		{
			get
			{
				if (!string.IsNullOrEmpty(_strInstance))
				{
					return _strServeur + "\\" + _strInstance;
				}
				else
				{
					return _strServeur;
				}
			}
		}

		public int Id
		{
			get { return _Id; }
			set { _Id = value; }
		}
		#endregion

		#region Methodes

		/// <summary>
		/// Orders by Serveur_Instance; an argument of another type compares as equal (0).
		/// </summary>
		public int CompareTo(object obj)
		{
			if (obj is claInstanceSQLSERVER)
			{
				return Serveur_Instance.CompareTo(((claInstanceSQLSERVER)obj).Serveur_Instance);
			}
			return 0;
		}
		#endregion
	}
}
