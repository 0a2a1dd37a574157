// Stand-in for the Jet OLE DB provider: a connection to the SQLite file named by the Jet
// connection string's Data Source. The Jet password and the other keys are not used.
using System;
using System.Data;
using System.Data.Common;
using System.IO;
using Mono.Data.Sqlite;

[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("ADODB")]

namespace OleDb
{
    public sealed class OleDbConnection : DbConnection
    {
        string connectionString = "";
        internal SqliteConnection Inner;
        internal OleDbTransaction Pending;

        public OleDbConnection() { }

        public OleDbConnection(string connectionString) { ConnectionString = connectionString; }

        public override string ConnectionString
        {
            get => connectionString;
            set => connectionString = value ?? "";
        }

        public override string Database => "";

        /// <summary>The file named by Data Source, with Windows separators turned into this system's.</summary>
        public override string DataSource => FileOf(connectionString);

        public override string ServerVersion => "04.00.0000";

        public override ConnectionState State => Inner == null ? ConnectionState.Closed : ConnectionState.Open;

        internal static string FileOf(string connectionString)
        {
            foreach (string part in connectionString.Split(';'))
            {
                int eq = part.IndexOf('=');
                if (eq > 0 && part.Substring(0, eq).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase))
                {
                    string file = part.Substring(eq + 1).Trim().Trim('"');
                    return Path.DirectorySeparatorChar == '/' ? file.Replace('\\', '/') : file;
                }
            }
            return "";
        }

        public override void Open()
        {
            if (Inner != null) throw new InvalidOperationException("The connection is already open.");
            string file = DataSource;
            if (!File.Exists(file)) throw new OleDbException("Could not find file '" + file + "'.", null);
            var cn = new SqliteConnection("Data Source=" + file + ";Version=3");
            try
            {
                cn.Open();
                using (var pragma = new SqliteCommand("PRAGMA foreign_keys = ON", cn)) pragma.ExecuteNonQuery();
            }
            catch (SqliteException e)
            {
                cn.Dispose();
                throw new OleDbException(e.Message, e);
            }
            Inner = cn;
        }

        public override void Close()
        {
            if (Inner == null) return;
            Pending = null;
            Inner.Dispose();
            Inner = null;
        }

        public new OleDbTransaction BeginTransaction() => BeginTransaction(IsolationLevel.ReadCommitted);

        /// <summary>
        /// The isolation level is only stored and reported back; the SQLite transaction is begun
        /// without it, whereas the real provider passes it on.
        /// </summary>
        public new OleDbTransaction BeginTransaction(IsolationLevel isolationLevel) => (OleDbTransaction)BeginDbTransaction(isolationLevel);

        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel)
        {
            if (Inner == null) throw new InvalidOperationException("The connection is not open.");
            if (Pending != null) throw new InvalidOperationException("OleDbConnection does not support parallel transactions.");
            Pending = new OleDbTransaction(this, Inner.BeginTransaction(), isolationLevel);
            return Pending;
        }

        public override void ChangeDatabase(string databaseName) => throw new NotSupportedException();

        public new OleDbCommand CreateCommand() => new OleDbCommand("", this);

        protected override DbCommand CreateDbCommand() => CreateCommand();

        /// <summary>OleDbSchemaGuid.Tables: TABLE_NAME and TABLE_TYPE ("TABLE") of each user table, filtered by the restrictions.</summary>
        public DataTable GetOleDbSchemaTable(Guid schema, object[] restrictions)
        {
            // Only OleDbSchemaGuid.Tables is served, and the rows come from sqlite_master with no
            // system tables; the real Jet provider serves many schema GUIDs and also lists system
            // tables.
            if (schema != OleDbSchemaGuid.Tables) throw new NotSupportedException("Only OleDbSchemaGuid.Tables is served.");
            if (Inner == null) throw new InvalidOperationException("The connection is not open.");
            var table = new DataTable("Tables");
            // The real provider's Tables rowset has more columns than these four, such as
            // TABLE_GUID, DESCRIPTION, DATE_CREATED and DATE_MODIFIED.
            foreach (string column in new[] { "TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE" })
                table.Columns.Add(column, typeof(string));
            using (var cmd = new SqliteCommand("SELECT name, type FROM sqlite_master WHERE type IN ('table', 'view') AND name NOT LIKE 'sqlite%' ORDER BY name", Inner))
            using (var r = cmd.ExecuteReader())
            {
                while (r.Read())
                {
                    string name = r.GetString(0), type = r.GetString(1) == "view" ? "VIEW" : "TABLE";
                    if (restrictions != null && restrictions.Length > 2 && restrictions[2] != null && !name.Equals(restrictions[2].ToString(), StringComparison.OrdinalIgnoreCase)) continue;
                    if (restrictions != null && restrictions.Length > 3 && restrictions[3] != null && type != restrictions[3].ToString()) continue;
                    table.Rows.Add(null, null, name, type);
                }
            }
            return table;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Close();
            base.Dispose(disposing);
        }
    }

    public static class OleDbSchemaGuid
    {
        /// <summary>
        /// Only Tables is defined here; the real OleDbSchemaGuid has many more fields.
        /// </summary>
        public static readonly Guid Tables = new Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d");
    }

    public sealed class OleDbTransaction : DbTransaction
    {
        readonly OleDbConnection connection;
        readonly IsolationLevel isolationLevel;
        internal SqliteTransaction Inner;

        internal OleDbTransaction(OleDbConnection connection, SqliteTransaction inner, IsolationLevel isolationLevel)
        {
            this.connection = connection;
            Inner = inner;
            this.isolationLevel = isolationLevel;
        }

        public new OleDbConnection Connection => connection;
        protected override DbConnection DbConnection => connection;
        public override IsolationLevel IsolationLevel => isolationLevel;

        public override void Commit() => End(true);

        public override void Rollback() => End(false);

        void End(bool commit)
        {
            if (connection.Pending != this) throw new InvalidOperationException("This OleDbTransaction has completed; it is no longer usable.");
            try
            {
                if (commit) Inner.Commit(); else Inner.Rollback();
            }
            catch (SqliteException e)
            {
                throw new OleDbException(e.Message, e);
            }
            finally
            {
                connection.Pending = null;
            }
        }
    }

    /// <summary>A provider error; ErrorCode is E_FAIL (-2147467259), the code Jet gives its errors.</summary>
    public sealed class OleDbException : System.Runtime.InteropServices.ExternalException
    {
        public OleDbException(string message, Exception inner) : base(message, inner)
        {
            HResult = unchecked((int)0x80004005);
        }
    }
}
