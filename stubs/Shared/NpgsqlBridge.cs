// Part of the replacements in stubs/ of the Informix and Oracle drivers (not served for net48):
// the bridge both use to hand their work on to PostgreSQL through Npgsql. It turns the drivers'
// placeholders into Npgsql's @name form, brings parameter values to the declared type and builds
// the Npgsql adapter that both drivers' adapters run on.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Globalization;
using System.Text;
using Npgsql;
using NpgsqlTypes;

namespace StubsNpgsql
{
    internal static class NpgsqlBridge
    {
        /// <summary>Positional '?' markers (Informix) become @p1, @p2... in text order.</summary>
        internal static string RewritePositional(string sql, out int count)
        {
            var sb = new StringBuilder();
            count = 0;
            char quote = '\0';
            foreach (char c in sql ?? "")
            {
                if (quote != '\0')
                {
                    if (c == quote) quote = '\0';
                    sb.Append(c);
                }
                else if (c == '\'' || c == '"')
                {
                    quote = c;
                    sb.Append(c);
                }
                else if (c == '?')
                {
                    count++;
                    sb.Append("@p").Append(count.ToString(CultureInfo.InvariantCulture));
                }
                else sb.Append(c);
            }
            return sb.ToString();
        }

        /// <summary>
        /// Named ':name' or '@name' markers (Oracle) become @name; the names are listed in text
        /// order. '::' (a PostgreSQL cast) is left as it is.
        /// </summary>
        internal static string RewriteNamed(string sql, List<string> names)
        {
            sql = sql ?? "";
            var sb = new StringBuilder();
            char quote = '\0';
            for (int i = 0; i < sql.Length; i++)
            {
                char c = sql[i];
                if (quote != '\0')
                {
                    if (c == quote) quote = '\0';
                    sb.Append(c);
                    continue;
                }
                if (c == '\'' || c == '"')
                {
                    quote = c;
                    sb.Append(c);
                    continue;
                }
                bool marker = (c == ':' || c == '@')
                    && i + 1 < sql.Length && (char.IsLetter(sql[i + 1]) || sql[i + 1] == '_')
                    && (i == 0 || (sql[i - 1] != ':' && sql[i - 1] != '@'));
                if (!marker)
                {
                    if (c == ':' && i + 1 < sql.Length && sql[i + 1] == ':')
                    {
                        sb.Append("::");
                        i++;
                        continue;
                    }
                    sb.Append(c);
                    continue;
                }
                int j = i + 1;
                while (j < sql.Length && (char.IsLetterOrDigit(sql[j]) || sql[j] == '_' || sql[j] == '$' || sql[j] == '#')) j++;
                string name = sql.Substring(i + 1, j - i - 1);
                names.Add(name);
                sb.Append('@').Append(name);
                i = j - 1;
            }
            return sb.ToString();
        }

        /// <summary>The value as the declared type expects it (the drivers convert the same way).</summary>
        internal static object ToDbValue(object value, NpgsqlDbType? type)
        {
            if (value == null || value is DBNull) return DBNull.Value;
            if (type == null) return value;
            var inv = CultureInfo.InvariantCulture;
            switch (type.Value)
            {
                case NpgsqlDbType.Smallint: return Convert.ToInt16(value, inv);
                case NpgsqlDbType.Integer: return Convert.ToInt32(value, inv);
                case NpgsqlDbType.Numeric: return Convert.ToDecimal(value, inv);
                case NpgsqlDbType.Varchar:
                case NpgsqlDbType.Text: return Convert.ToString(value, inv);
                case NpgsqlDbType.Timestamp: return Convert.ToDateTime(value, inv);
                default: return value;
            }
        }

        /// <summary>One Npgsql parameter for a driver parameter.</summary>
        internal static NpgsqlParameter NewParameter(string name, NpgsqlDbType? type, string sourceColumn,
            DataRowVersion sourceVersion, object value)
        {
            var p = new NpgsqlParameter();
            p.ParameterName = name;
            if (type != null) p.NpgsqlDbType = type.Value;
            p.SourceColumn = sourceColumn ?? "";
            p.SourceVersion = sourceVersion;
            p.Value = ToDbValue(value, type);
            return p;
        }

        /// <summary>Reads a connection string whatever its keys.</summary>
        internal static DbConnectionStringBuilder Parse(string connectionString)
        {
            var b = new DbConnectionStringBuilder();
            b.ConnectionString = connectionString ?? "";
            return b;
        }

        internal static string Get(DbConnectionStringBuilder b, params string[] keys)
        {
            foreach (string k in keys)
            {
                if (b.TryGetValue(k, out object v) && v != null && v.ToString().Length > 0) return v.ToString();
            }
            return null;
        }

        /// <summary>"host", "host:port"; the port of the address wins over none.</summary>
        internal static void SetHost(NpgsqlConnectionStringBuilder n, string address)
        {
            if (string.IsNullOrEmpty(address)) return;
            int i = address.LastIndexOf(':');
            if (i > 0 && int.TryParse(address.Substring(i + 1), out int port))
            {
                n.Host = address.Substring(0, i);
                n.Port = port;
            }
            else n.Host = address;
        }

        /// <summary>An Npgsql adapter on the prepared commands (null: none) and the driver's mappings.</summary>
        internal static NpgsqlDataAdapter NewAdapter(NpgsqlCommand select, NpgsqlCommand insert, NpgsqlCommand update,
            NpgsqlCommand delete, DataTableMappingCollection mappings)
        {
            var a = new NpgsqlDataAdapter();
            a.SelectCommand = select;
            a.InsertCommand = insert;
            a.UpdateCommand = update;
            a.DeleteCommand = delete;
            foreach (DataTableMapping m in mappings)
            {
                a.TableMappings.Add(m.SourceTable, m.DataSetTable);
            }
            return a;
        }
    }
}
