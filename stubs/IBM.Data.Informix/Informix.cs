// Replacement of the IBM Informix .NET driver (IBM.Data.Informix), which is not served for net48.
// It keeps the driver's names and the members its callers use, and hands the real work on to
// PostgreSQL through Npgsql: the Informix connection string is read and its keys are turned into
// Npgsql's, positional '?' markers become Npgsql parameters, and errors come back as IfxException.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using Npgsql;
using NpgsqlTypes;
using StubsNpgsql;

namespace IBM.Data.Informix
{
    /// <summary>The Informix types the callers name; 110 (outside the names) is binary data.</summary>
    public enum IfxType
    {
        SmallInt = 1,
        Integer = 2,
        Decimal = 5,
        DateTime = 10,
        Text = 12,
        VarChar = 13,
    }

    public sealed class IfxError
    {
        internal IfxError(string message, string sqlState)
        {
            Message = message;
            SQLState = sqlState;
        }
        public string Message { get; }
        public string SQLState { get; }
    }

    public sealed class IfxErrorCollection
    {
        private readonly List<IfxError> _errors = new List<IfxError>();
        internal void Add(IfxError e) { _errors.Add(e); }
        public int Count { get { return _errors.Count; } }
        public IfxError this[int i] { get { return _errors[i]; } }
    }

    public class IfxException : DbException
    {
        private readonly IfxErrorCollection _errors = new IfxErrorCollection();

        /// <summary>
        /// Errors always holds this one entry. It carries PostgreSQL's message text and SQLSTATE,
        /// or the exception's own message and an empty state when the failure did not come from the
        /// server, so callers that test for Informix's states or error numbers see PostgreSQL's
        /// instead.
        /// </summary>
        internal IfxException(NpgsqlException inner) : base(inner.Message, inner)
        {
            var pg = inner as PostgresException;
            _errors.Add(new IfxError(pg != null ? pg.MessageText : inner.Message, pg != null ? pg.SqlState : ""));
        }

        public IfxErrorCollection Errors { get { return _errors; } }

        /// <summary>Runs a call to PostgreSQL, reporting its errors as the driver does.</summary>
        internal static T Run<T>(Func<T> call)
        {
            try
            {
                return call();
            }
            catch (NpgsqlException e)
            {
                throw new IfxException(e);
            }
        }
    }

    public sealed class IfxConnection
    {
        internal NpgsqlConnection Npgsql;

        public IfxConnection() { ConnectionString = ""; }

        /// <summary>Informix keys (Database, Host, Service, User ID, Password...).</summary>
        public string ConnectionString { get; set; }

        public ConnectionState State
        {
            get { return Npgsql == null ? ConnectionState.Closed : Npgsql.State; }
        }

        /// <summary>
        /// Host may carry the port ("host:port"); Service is the port. Server (the Informix
        /// instance) and the locales have no PostgreSQL counterpart and are not passed on.
        /// </summary>
        internal static string ToNpgsql(string connectionString)
        {
            DbConnectionStringBuilder b = NpgsqlBridge.Parse(connectionString);
            var n = new NpgsqlConnectionStringBuilder();
            NpgsqlBridge.SetHost(n, NpgsqlBridge.Get(b, "Host"));
            // Informix lets Service name an entry of the services file. Such a name is not a
            // number, so it is dropped here and Npgsql's default port stands.
            string service = NpgsqlBridge.Get(b, "Service");
            if (service != null && int.TryParse(service, out int port)) n.Port = port;
            string db = NpgsqlBridge.Get(b, "Database", "DB");
            if (db != null) n.Database = db;
            string user = NpgsqlBridge.Get(b, "User ID", "UID");
            if (user != null) n.Username = user;
            string pwd = NpgsqlBridge.Get(b, "Password", "PWD");
            if (pwd != null) n.Password = pwd;
            return n.ConnectionString;
        }

        public void Open()
        {
            Npgsql = new NpgsqlConnection(ToNpgsql(ConnectionString));
            IfxException.Run(() => { Npgsql.Open(); return 0; });
        }

        public void Close()
        {
            if (Npgsql != null) Npgsql.Close();
        }

        public IfxTransaction BeginTransaction()
        {
            return IfxException.Run(() => new IfxTransaction(Npgsql.BeginTransaction()));
        }
    }

    public sealed class IfxTransaction
    {
        internal readonly NpgsqlTransaction Npgsql;

        internal IfxTransaction(NpgsqlTransaction tr) { Npgsql = tr; }

        public void Commit() { IfxException.Run(() => { Npgsql.Commit(); return 0; }); }

        public void Rollback() { IfxException.Run(() => { Npgsql.Rollback(); return 0; }); }
    }

    public sealed class IfxParameter
    {
        public IfxParameter() { SourceVersion = DataRowVersion.Current; SourceColumn = ""; }
        public string ParameterName { get; set; }
        public IfxType IfxType { get; set; }
        public string SourceColumn { get; set; }
        public DataRowVersion SourceVersion { get; set; }
        public object Value { get; set; }

        internal NpgsqlDbType? NpgsqlType
        {
            get
            {
                switch (IfxType)
                {
                    case IfxType.VarChar: return NpgsqlDbType.Varchar;
                    case IfxType.Text: return NpgsqlDbType.Text;
                    case IfxType.SmallInt: return NpgsqlDbType.Smallint;
                    case IfxType.Integer: return NpgsqlDbType.Integer;
                    case IfxType.Decimal: return NpgsqlDbType.Numeric;
                    case IfxType.DateTime: return NpgsqlDbType.Timestamp;
                    case (IfxType)110: return NpgsqlDbType.Bytea;
                    default: return null;
                }
            }
        }
    }

    public sealed class IfxParameterCollection
    {
        private readonly List<IfxParameter> _list = new List<IfxParameter>();

        public IfxParameter Add(IfxParameter p)
        {
            _list.Add(p);
            return p;
        }

        public int Count { get { return _list.Count; } }

        public IfxParameter this[int index] { get { return _list[index]; } }

        public IfxParameter this[string name]
        {
            get
            {
                foreach (IfxParameter p in _list)
                {
                    if (string.Equals(p.ParameterName, name, StringComparison.OrdinalIgnoreCase)) return p;
                }
                throw new IndexOutOfRangeException("Parameter not found: " + name);
            }
        }
    }

    public sealed class IfxCommand
    {
        private readonly IfxParameterCollection _parameters = new IfxParameterCollection();

        public IfxCommand() { CommandText = ""; CommandTimeout = 30; }

        public string CommandText { get; set; }
        public int CommandTimeout { get; set; }
        public IfxConnection Connection { get; set; }
        public IfxTransaction Transaction { get; set; }
        public IfxParameterCollection Parameters { get { return _parameters; } }

        /// <summary>
        /// The Npgsql command for the current text: the n-th '?' takes the n-th parameter. Within
        /// an adapter, the parameters carry their source column and version.
        /// </summary>
        internal NpgsqlCommand ToNpgsql()
        {
            string sql = NpgsqlBridge.RewritePositional(CommandText, out int count);
            var cmd = new NpgsqlCommand(sql, Connection == null ? null : Connection.Npgsql);
            if (Transaction != null) cmd.Transaction = Transaction.Npgsql;
            cmd.CommandTimeout = CommandTimeout;
            // Parameters past the number of markers are left out, and a marker with no parameter
            // gets none. ParameterName plays no part here: the first parameter goes to Npgsql as
            // p1, the second as p2, and so on.
            for (int i = 0; i < _parameters.Count && i < count; i++)
            {
                IfxParameter p = _parameters[i];
                cmd.Parameters.Add(NpgsqlBridge.NewParameter("p" + (i + 1), p.NpgsqlType, p.SourceColumn, p.SourceVersion, p.Value));
            }
            return cmd;
        }

        public IfxDataReader ExecuteReader()
        {
            return IfxException.Run(() => new IfxDataReader(ToNpgsql().ExecuteReader()));
        }

        public object ExecuteScalar()
        {
            return IfxException.Run(() => ToNpgsql().ExecuteScalar());
        }

        public int ExecuteNonQuery()
        {
            return IfxException.Run(() => ToNpgsql().ExecuteNonQuery());
        }
    }

    public sealed class IfxDataReader
    {
        private readonly NpgsqlDataReader _r;

        internal IfxDataReader(NpgsqlDataReader r) { _r = r; }

        public object this[int i] { get { return _r[i]; } }
        public int FieldCount { get { return _r.FieldCount; } }
        public bool Read() { return IfxException.Run(() => _r.Read()); }
        public bool NextResult() { return IfxException.Run(() => _r.NextResult()); }
        public void Close() { _r.Close(); }
        public bool IsDBNull(int i) { return _r.IsDBNull(i); }
        public object GetValue(int i) { return _r.GetValue(i); }

        // Informix hands numbers over in the type asked for, whatever the column's width.
        public byte GetByte(int i) { return Convert.ToByte(_r.GetValue(i)); }
        public short GetInt16(int i) { return Convert.ToInt16(_r.GetValue(i)); }
        public long GetInt64(int i) { return Convert.ToInt64(_r.GetValue(i)); }
        public decimal GetDecimal(int i) { return Convert.ToDecimal(_r.GetValue(i)); }
        public bool GetBoolean(int i) { return Convert.ToBoolean(_r.GetValue(i)); }
        public string GetString(int i) { return Convert.ToString(_r.GetValue(i)); }
        public DateTime GetDateTime(int i) { return Convert.ToDateTime(_r.GetValue(i)); }
    }

    public sealed class IfxDataAdapter
    {
        private readonly DataTableMappingCollection _mappings = new DataTableMappingCollection();

        public IfxCommand SelectCommand { get; set; }
        public IfxCommand InsertCommand { get; set; }
        public IfxCommand UpdateCommand { get; set; }
        public IfxCommand DeleteCommand { get; set; }
        public DataTableMappingCollection TableMappings { get { return _mappings; } }

        private static NpgsqlCommand Prepare(IfxCommand c)
        {
            return (c == null || string.IsNullOrEmpty(c.CommandText)) ? null : c.ToNpgsql();
        }

        private NpgsqlDataAdapter ToNpgsql()
        {
            return NpgsqlBridge.NewAdapter(Prepare(SelectCommand), Prepare(InsertCommand), Prepare(UpdateCommand),
                Prepare(DeleteCommand), _mappings);
        }

        public int Fill(DataSet dataSet)
        {
            return IfxException.Run(() => ToNpgsql().Fill(dataSet));
        }

        public int Update(DataSet dataSet)
        {
            return IfxException.Run(() => ToNpgsql().Update(dataSet));
        }
    }
}
