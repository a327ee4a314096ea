// Replacement of the Oracle managed driver (Oracle.ManagedDataAccess, .NET Framework build), which
// is not served for net48. It keeps the driver's names and the members its callers use, and hands
// the real work on to PostgreSQL through Npgsql: the Oracle connection string (DATA SOURCE as
// host[:port][/service], USER ID, PASSWORD, CONNECTION_TIMEOUT) is turned into Npgsql's keys,
// ':name' binds become Npgsql parameters, and errors come back as OracleException.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using Npgsql;
using NpgsqlTypes;
using StubsNpgsql;

namespace Oracle.ManagedDataAccess.Client
{
    /// <summary>The Oracle types the callers name.</summary>
    public enum OracleDbType
    {
        Blob = 102,
        Date = 106,
        Decimal = 107,
        IntervalDS = 114,
        NClob = 116,
        NVarchar2 = 119,
        TimeStampTZ = 125,
    }

    public class OracleException : DbException
    {
        internal OracleException(NpgsqlException inner) : base(inner.Message, inner)
        {
        }

        public override int ErrorCode { get { return ((NpgsqlException)InnerException).ErrorCode; } }

        /// <summary>The server's error number: the SQLSTATE where it is all digits, else the provider's code.</summary>
        public int Number
        {
            get
            {
                int number;
                PostgresException server = InnerException as PostgresException;
                // Oracle's own error numbers do not come through. A unique-key breach, which
                // Oracle reports as 1 (ORA-00001), gives 23505 here. A SQLSTATE with letters, such
                // as 42P01, falls back to ErrorCode.
                return server != null && int.TryParse(server.SqlState, out number) ? number : ErrorCode;
            }
        }

        internal static T Run<T>(Func<T> call)
        {
            try
            {
                return call();
            }
            catch (NpgsqlException e)
            {
                throw new OracleException(e);
            }
        }
    }

    public sealed class OracleConnection : IDisposable
    {
        internal NpgsqlConnection Npgsql;

        public OracleConnection() { ConnectionString = ""; }

        public string ConnectionString { get; set; }

        public ConnectionState State
        {
            get { return Npgsql == null ? ConnectionState.Closed : Npgsql.State; }
        }

        /// <summary>
        /// DATA SOURCE "host:port/service" gives Host, Port and Database; CONNECTION_TIMEOUT (in
        /// seconds) gives Timeout.
        /// </summary>
        internal static string ToNpgsql(string connectionString)
        {
            DbConnectionStringBuilder b = NpgsqlBridge.Parse(connectionString);
            var n = new NpgsqlConnectionStringBuilder();
            string source = NpgsqlBridge.Get(b, "DATA SOURCE", "DataSource");
            if (source != null)
            {
                // For "//dbhost:1521/ORCL", trimming gives "dbhost:1521/ORCL", so Database becomes
                // "ORCL" and "dbhost:1521" goes to SetHost. A TNS alias with no slash, which
                // Oracle would look up in tnsnames.ora, is passed on whole as a host name.
                source = source.TrimStart('/');
                int slash = source.IndexOf('/');
                if (slash >= 0)
                {
                    n.Database = source.Substring(slash + 1);
                    source = source.Substring(0, slash);
                }
                NpgsqlBridge.SetHost(n, source);
            }
            string user = NpgsqlBridge.Get(b, "USER ID", "UID");
            if (user != null) n.Username = user;
            string pwd = NpgsqlBridge.Get(b, "PASSWORD", "PWD");
            if (pwd != null) n.Password = pwd;
            string timeout = NpgsqlBridge.Get(b, "CONNECTION_TIMEOUT", "Connection Timeout");
            // Npgsql takes at most 1024 seconds, so 3000 becomes 1024. Zero, a negative value or a
            // non-number leaves Npgsql's own default.
            if (timeout != null && int.TryParse(timeout, out int seconds) && seconds > 0)
                n.Timeout = Math.Min(seconds, 1024);
            return n.ConnectionString;
        }

        public void Open()
        {
            Npgsql = new NpgsqlConnection(ToNpgsql(ConnectionString));
            OracleException.Run(() => { Npgsql.Open(); return 0; });
        }

        public void Close()
        {
            if (Npgsql != null) Npgsql.Close();
        }

        public OracleTransaction BeginTransaction()
        {
            return OracleException.Run(() => new OracleTransaction(Npgsql.BeginTransaction()));
        }

        public void Dispose()
        {
            if (Npgsql != null) Npgsql.Dispose();
        }
    }

    public sealed class OracleTransaction
    {
        internal readonly NpgsqlTransaction Npgsql;

        internal OracleTransaction(NpgsqlTransaction tr) { Npgsql = tr; }

        public void Commit() { OracleException.Run(() => { Npgsql.Commit(); return 0; }); }

        public void Rollback() { OracleException.Run(() => { Npgsql.Rollback(); return 0; }); }
    }

    public sealed class OracleParameter
    {
        public OracleParameter() { SourceVersion = DataRowVersion.Current; SourceColumn = ""; }
        public string ParameterName { get; set; }
        public OracleDbType OracleDbType { get; set; }
        /// <summary>
        /// Size is stored but never passed to Npgsql, so values are sent whole whatever Size says,
        /// where the Oracle driver sizes the bind by it.
        /// </summary>
        public int Size { get; set; }
        public string SourceColumn { get; set; }
        public DataRowVersion SourceVersion { get; set; }
        public object Value { get; set; }

        /// <summary>The name without the bind prefix.</summary>
        internal string BareName
        {
            get { return (ParameterName ?? "").TrimStart(':', '@'); }
        }

        internal NpgsqlDbType? NpgsqlType
        {
            get
            {
                switch (OracleDbType)
                {
                    case OracleDbType.NVarchar2: return NpgsqlDbType.Varchar;
                    case OracleDbType.NClob: return NpgsqlDbType.Text;
                    case OracleDbType.Date: return NpgsqlDbType.Timestamp;
                    case OracleDbType.TimeStampTZ: return NpgsqlDbType.TimestampTz;
                    case OracleDbType.Decimal: return NpgsqlDbType.Numeric;
                    case OracleDbType.Blob: return NpgsqlDbType.Bytea;
                    case OracleDbType.IntervalDS: return NpgsqlDbType.Interval;
                    default: return null;
                }
            }
        }
    }

    public sealed class OracleParameterCollection
    {
        private readonly List<OracleParameter> _list = new List<OracleParameter>();

        public OracleParameter Add(OracleParameter p)
        {
            _list.Add(p);
            return p;
        }

        public int Count { get { return _list.Count; } }

        public OracleParameter this[int index] { get { return _list[index]; } }

        public OracleParameter this[string name]
        {
            get
            {
                OracleParameter p = Find(name);
                if (p == null) throw new IndexOutOfRangeException("Parameter not found: " + name);
                return p;
            }
        }

        internal OracleParameter Find(string name)
        {
            string bare = (name ?? "").TrimStart(':', '@');
            foreach (OracleParameter p in _list)
            {
                if (string.Equals(p.BareName, bare, StringComparison.OrdinalIgnoreCase)) return p;
            }
            return null;
        }
    }

    public sealed class OracleCommand
    {
        private readonly OracleParameterCollection _parameters = new OracleParameterCollection();
        private NpgsqlCommand _running;

        public OracleCommand() { CommandText = ""; CommandTimeout = 0; }

        public string CommandText { get; set; }
        public int CommandTimeout { get; set; }
        public bool BindByName { get; set; }
        public OracleConnection Connection { get; set; }
        public OracleTransaction Transaction { get; set; }
        public OracleParameterCollection Parameters { get { return _parameters; } }

        /// <summary>
        /// The Npgsql command for the current text. With BindByName each bind takes the parameter
        /// of its name; otherwise the n-th distinct bind takes the n-th parameter, as in Oracle.
        /// </summary>
        internal NpgsqlCommand ToNpgsql()
        {
            var names = new List<string>();
            string sql = NpgsqlBridge.RewriteNamed(CommandText, names);
            var cmd = new NpgsqlCommand(sql, Connection == null ? null : Connection.Npgsql);
            if (Transaction != null) cmd.Transaction = Transaction.Npgsql;
            cmd.CommandTimeout = CommandTimeout;
            var done = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            int position = 0;
            foreach (string name in names)
            {
                if (!done.Add(name)) continue;
                OracleParameter p = BindByName ? _parameters.Find(name)
                    : (position < _parameters.Count ? _parameters[position] : null);
                position++;
                if (p == null) continue;
                cmd.Parameters.Add(NpgsqlBridge.NewParameter(name, p.NpgsqlType, p.SourceColumn, p.SourceVersion, p.Value));
            }
            _running = cmd;
            return cmd;
        }

        public OracleDataReader ExecuteReader()
        {
            return OracleException.Run(() => new OracleDataReader(ToNpgsql().ExecuteReader()));
        }

        public object ExecuteScalar()
        {
            return OracleException.Run(() => ToNpgsql().ExecuteScalar());
        }

        public int ExecuteNonQuery()
        {
            return OracleException.Run(() => ToNpgsql().ExecuteNonQuery());
        }

        public void Cancel()
        {
            if (_running != null) _running.Cancel();
        }
    }

    public sealed class OracleDataReader
    {
        private readonly NpgsqlDataReader _r;

        internal OracleDataReader(NpgsqlDataReader r) { _r = r; }

        public object this[int i] { get { return _r[i]; } }
        public int FieldCount { get { return _r.FieldCount; } }
        public bool HasRows { get { return _r.HasRows; } }
        public bool Read() { return OracleException.Run(() => _r.Read()); }
        public bool NextResult() { return OracleException.Run(() => _r.NextResult()); }
        public void Close() { _r.Close(); }
        public bool IsDBNull(int i) { return _r.IsDBNull(i); }

        // Oracle hands every NUMBER over as a decimal.
        public decimal GetDecimal(int i) { return Convert.ToDecimal(_r.GetValue(i)); }
        public string GetString(int i) { return Convert.ToString(_r.GetValue(i)); }
        public DateTime GetDateTime(int i) { return Convert.ToDateTime(_r.GetValue(i)); }
    }

    public sealed class OracleDataAdapter
    {
        private readonly DataTableMappingCollection _mappings = new DataTableMappingCollection();

        public OracleCommand SelectCommand { get; set; }
        public OracleCommand InsertCommand { get; set; }
        public OracleCommand UpdateCommand { get; set; }
        public OracleCommand DeleteCommand { get; set; }
        public DataTableMappingCollection TableMappings { get { return _mappings; } }

        private static NpgsqlCommand Prepare(OracleCommand c)
        {
            return (c == null || string.IsNullOrEmpty(c.CommandText)) ? null : c.ToNpgsql();
        }

        private NpgsqlDataAdapter ToNpgsql()
        {
            return NpgsqlBridge.NewAdapter(Prepare(SelectCommand), Prepare(InsertCommand), Prepare(UpdateCommand),
                Prepare(DeleteCommand), _mappings);
        }

        /// <summary>
        /// The source table of Fill(DataSet) and Update(DataSet): that of the first table mapping
        /// (the caller names its own, "MapCol..."), "Table" without one.
        /// </summary>
        private string SourceTable
        {
            get { return _mappings.Count > 0 ? _mappings[0].SourceTable : "Table"; }
        }

        public int Fill(DataSet dataSet)
        {
            return OracleException.Run(() => ToNpgsql().Fill(dataSet, SourceTable));
        }

        public DataTable[] FillSchema(DataSet dataSet, SchemaType schemaType, string srcTable)
        {
            return OracleException.Run(() => ToNpgsql().FillSchema(dataSet, schemaType, srcTable));
        }

        public DataTable FillSchema(DataTable dataTable, SchemaType schemaType)
        {
            return OracleException.Run(() => ToNpgsql().FillSchema(dataTable, schemaType));
        }

        public int Update(DataSet dataSet)
        {
            return OracleException.Run(() => ToNpgsql().Update(dataSet, SourceTable));
        }
    }
}
