/*
 * Finds the SQL Server instances visible from this machine, then reads the databases of a chosen
 * instance and takes the digit after a given name prefix as each database's number.
 * claCollectionSQLSERVER fills a sorted list from SqlDataSourceEnumerator, gives each instance a
 * numeric Id in discovery order, and finds instances by Id or by server and instance name. An
 * instance is then passed to claCollectionBasesSQLSERVER, which connects, reads the Databases
 * schema collection and stores claBaseSQLSERVER entries sorted by claKeyBaseSQLSERVER. Both
 * collections do all their loading in their constructors and afterwards return new List copies.
 */
using System;
using System.Collections.Generic;

using System.Data.Sql;
using System.Data;
using System.Data.SqlClient;
using System.Text.RegularExpressions;

namespace AppConnect.Bases
{
    public class claCollectionBasesSQLSERVER
    {
        /// <summary>
        /// Sorted by claKeyBaseSQLSERVER.CompareTo, so entries come out in the order of each name's
        /// text from its first digit onward, not in the order they were read.
        /// </summary>
        private SortedList<claKeyBaseSQLSERVER, claBaseSQLSERVER> _ListeBases;
        private string _strUser;
        private string _strPwd;
        private claInstanceSQLSERVER _InstanceServeur;
        private string _strExtension;

        public claCollectionBasesSQLSERVER(claInstanceSQLSERVER p_instanceServeur, string p_strExtension)
        {
            _strExtension = p_strExtension;
            _InstanceServeur = p_instanceServeur;
            _ListeBases = new SortedList<claKeyBaseSQLSERVER, claBaseSQLSERVER>();
            // Runs last because it needs both the extension and the instance that were just
            // assigned.
            f_GetListeBases();
        }

        public List<claBaseSQLSERVER> ListeBases
        {
            get
            {
                // A new list on each call, in sorted key order, so changes to it do not reach
                // _ListeBases.
                List<claBaseSQLSERVER> lst = new List<claBaseSQLSERVER>();
                foreach (claBaseSQLSERVER baseSQL in _ListeBases.Values)
                {
                    lst.Add(baseSQL);
                }

                return lst;
            }
        }

        private void f_GetListeBases()
        {
            SqlConnection Cnn = new SqlConnection(f_GetConnectionString());

            // Any exception, from Open through parsing a row, is caught and ignored. _ListeBases
            // is then left empty, or holding the rows added before the failure.
            try
            {
                Cnn.Open();
                // The Databases collection has a database_name column, which
                // f_GetListeBaseLogiciel reads.
                DataTable oSchemaDatabases = Cnn.GetSchema(SqlClientMetaDataCollectionNames.Databases);

                //Vaciamos la lista existente
                _ListeBases.Clear();

                //Ajoutons les base service
                f_GetListeBaseLogiciel(oSchemaDatabases);
            }
            catch (SqlException)
            {
            }
            catch (Exception)
            {

            }
            finally
            {
                // Close sits in finally so it runs whether or not Open succeeded.
                Cnn.Close();
                Cnn = null;
            }
        }
        [System.Runtime.InteropServices.ComVisible(false)]
        private string f_GetConnectionString()
        {
            _strUser = "sa";
            _strPwd = "<password>";
            // Uses SQL authentication with the user and password set just above. The string is
            // rebuilt on every call from the instance's Serveur_Instance text.
            return "Data Source=" + _InstanceServeur.Serveur_Instance + ";User ID=" + _strUser + ";Password=" + _strPwd + ";";
        }

        private void f_GetListeBaseLogiciel(DataTable p_dtBase)
        {
            claBaseSQLSERVER baseSQL;
            claKeyBaseSQLSERVER key;

            // Captures the single digit right after the extension at the start of the name. For
            // example, with extension "APP" the name "APP3_DATA" captures "3".
            Regex r = new Regex("^" + _strExtension + "(\\d)");
            Match m;

            //Ajoutons les bases programme
            foreach (DataRow oDR in p_dtBase.Rows)
            {
                m = r.Match(oDR["database_name"].ToString());

                if (m.Groups.Count > 1)
                {
                    baseSQL = new claBaseSQLSERVER(oDR["database_name"].ToString());
                    // Only one digit is captured, so Numero_Base is 0 to 9. "APP3_DATA" gives 3.
                    baseSQL.Numero_Base = int.Parse(m.Groups[1].Value);

                    key = new claKeyBaseSQLSERVER(oDR["database_name"].ToString());

                    // Id is the number of entries already stored, so it follows the order rows
                    // were read (0, 1, 2…), not the sorted position.
                    baseSQL.Id = _ListeBases.Count;

                    // SortedList.Add throws on a key that compares equal to an existing one, and
                    // the catch in f_GetListeBases ends the load.
                    _ListeBases.Add(key, baseSQL);
                }
            }
        }
    }

    /// <summary>
    /// Plain data holder. Numero_Base starts at 0, and Description_Base stays null until it is set.
    /// </summary>
    public class claBaseSQLSERVER
    {
        private string _strNomBase;
        private int _intNumero;
        private int _Id;
        public claBaseSQLSERVER()
        {
            _strNomBase = string.Empty;
            _Id = 0;
        }

        public claBaseSQLSERVER(string p_NomBase)
            : this()
        {
            _strNomBase = p_NomBase;
        }

        public claBaseSQLSERVER(string p_NomBase, int p_Id)
            : this()
        {
            _strNomBase = p_NomBase;
            _Id = p_Id;
        }
        public string Nom_Base
        {
            get
            {
                return _strNomBase;
            }
            set
            {
                _strNomBase = value;
            }
        }

        /// <summary>
        /// Description de la base, lue dans son registre (par défaut son nom).
        /// </summary>
        public string Description_Base { get; set; }

        public int Numero_Base
        {
            get
            {
                return _intNumero;
            }
            set
            {
                _intNumero = value;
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
    }

    public class claKeyBaseSQLSERVER : IComparable
    {

        public string _strNomBase;
        /// <summary>
        /// Set only as a side effect of CompareTo, from this key's first digit. It stays 0 until
        /// the key has been compared as the left operand.
        /// </summary>
        public int _strNumeroBase;



        public claKeyBaseSQLSERVER(string p_Nom)
        {
            _strNomBase = p_Nom;
        }

        int IComparable.CompareTo(object obj)
        {
            if (obj is claKeyBaseSQLSERVER)
            {
                int intComparaisonNum = 0, intComparaisonNom = 0;
                claKeyBaseSQLSERVER key = (claKeyBaseSQLSERVER)obj;

                // Finds the first digit anywhere in the name, not only after a prefix.
                Regex r = new Regex("(\\d)");
                Match m, m1;

                //Nous utilisons le nom sans l'extension
                m = r.Match(this._strNomBase);
                m1 = r.Match(key._strNomBase);
                if (m.Groups.Count > 1 & m1.Groups.Count > 1)
                {
                    // Compares one-character digit strings, which orders them the same as their
                    // numeric values.
                    intComparaisonNum = m.Groups[1].Value.ToString().CompareTo(m1.Groups[1].Value.ToString());
                    this._strNumeroBase = int.Parse(m.Groups[1].Value.ToString());

                    // Compares each name from its first digit onward, so the text before it is
                    // ignored. For example, "APP2X" against "APP1Y" compares "2X" with "1Y" and
                    // gives a positive result.
                    intComparaisonNom = this._strNomBase.Substring(m.Captures[0].Index).CompareTo(key._strNomBase.Substring(m1.Captures[0].Index));

                    // The name suffix decides first, and the digit comparison only breaks ties.
                    if (intComparaisonNom != 0)
                        return intComparaisonNom;
                    else
                        return intComparaisonNum;
                }
                else
                    return 1;
            }

            // Comparing with anything that is not a key throws instead of returning an order.
            throw new ArgumentException("object is not a Key");
        }
    }

    public class claCollectionSQLSERVER
    {
        /// <summary>
        /// Keyed by each instance's Serveur_Instance text. Add throws if two discovered instances
        /// produce the same text.
        /// </summary>
        private SortedList<string, claInstanceSQLSERVER> _ListInstances;

        public claCollectionSQLSERVER()
        {
            if (_ListInstances == null)
            {
                _ListInstances = new SortedList<string, claInstanceSQLSERVER>();

                //On récupère la liste des instances serveurs installées sur le PC
                f_GetListeInstances();
            }
        }

        public List<claInstanceSQLSERVER> Instances
        {
            get
            {
                List<claInstanceSQLSERVER> lst = new List<claInstanceSQLSERVER>();
                foreach (claInstanceSQLSERVER Instance in _ListInstances.Values)
                {
                    // Keeps only instances whose NomInstance is exactly "MSSQLSERVER". Other
                    // entries can still be reached through getInstance.
                    if (Instance.NomInstance == "MSSQLSERVER")
                        lst.Add(Instance);
                }

                return lst;
            }
        }

        /// <summary>
        /// Linear search that returns the first instance with this Id, or null if none has it.
        /// </summary>
        public claInstanceSQLSERVER getInstance(int p_Identifiant)
        {
            foreach (claInstanceSQLSERVER Instance in _ListInstances.Values)
            {
                if (Instance.Id == p_Identifiant)
                {
                    return Instance;
                }
            }

            return null;
        }

        /// <summary>
        /// Both names must match exactly, using case-sensitive string equality. Returns null when
        /// nothing matches.
        /// </summary>
        public claInstanceSQLSERVER getInstance(string p_nomServeur, string p_Instance)
        {
            foreach (claInstanceSQLSERVER Instance in _ListInstances.Values)
            {
                if (Instance.NomServeur == p_nomServeur & Instance.NomInstance == p_Instance)
                {
                    return Instance;
                }
            }

            return null;
        }
        /// <summary>
        /// Méthode qui permet de lister les instances SQLServer installées sur le PC
        /// </summary>
        private void f_GetListeInstances()
        {

            SqlDataSourceEnumerator instance = SqlDataSourceEnumerator.Instance;

            claInstanceSQLSERVER instanceTmp = new claInstanceSQLSERVER();
            // A default instance is added first with Id 0, so Ids from discovery start at 1.
            instanceTmp.Id = 0;

            _ListInstances.Add(instanceTmp.Serveur_Instance, instanceTmp);

            // GetDataSources returns a table with ServerName, InstanceName, IsClustered and
            // Version columns, one row per source found.
            foreach (DataRow oDR in instance.GetDataSources().Rows)
            {
                instanceTmp = new claInstanceSQLSERVER();

                instanceTmp.NomServeur = oDR["ServerName"].ToString();
                // A null instance name becomes an empty string, so it can still go into the key
                // and be compared.
                instanceTmp.NomInstance = System.Convert.IsDBNull(oDR["InstanceName"]) ? string.Empty : oDR["InstanceName"].ToString();
                // A null IsClustered leaves EstCluster at its default. Any other value except
                // "Non" counts as clustered.
                if (!System.Convert.IsDBNull(oDR["IsClustered"]))
                    instanceTmp.EstCluster = oDR["IsClustered"].ToString() != "Non";

                instanceTmp.NumeroVersion = System.Convert.IsDBNull(oDR["Version"]) ? string.Empty : oDR["Version"].ToString();

                instanceTmp.Id = _ListInstances.Count;

                // This method has no catch, so a duplicate key here throws out of the
                // claCollectionSQLSERVER constructor.
                _ListInstances.Add(instanceTmp.Serveur_Instance, instanceTmp);


            }

        }
    }
}
