// Stand-in for the Jet OLE DB provider: a command whose Jet SQL is translated (JetSql) and run on
// the SQLite file. Parameters are bound by position, as OLE DB does.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using Mono.Data.Sqlite;

namespace OleDb
{
    public sealed class OleDbCommand : DbCommand
    {
        OleDbConnection connection;
        readonly OleDbParameterCollection parameters = new OleDbParameterCollection();

        public OleDbCommand() { }

        public OleDbCommand(string commandText) { CommandText = commandText; }

        public OleDbCommand(string commandText, OleDbConnection connection)
        {
            CommandText = commandText;
            this.connection = connection;
        }

        public override string CommandText { get; set; } = "";
        /// <summary>
        /// The timeout is stored but never passed to the SQLite commands, while System.Data.OleDb
        /// applies it to each execution.
        /// </summary>
        public override int CommandTimeout { get; set; } = 30;
        /// <summary>
        /// Build always runs CommandText as Jet SQL, whatever this is set to, while
        /// System.Data.OleDb also handles stored procedures and TableDirect.
        /// </summary>
        public override CommandType CommandType { get; set; } = CommandType.Text;
        public override bool DesignTimeVisible { get; set; }
        public override UpdateRowSource UpdatedRowSource { get; set; }

        public new OleDbConnection Connection
        {
            get => connection;
            set => connection = value;
        }

        protected override DbConnection DbConnection
        {
            get => connection;
            set => connection = (OleDbConnection)value;
        }

        public new OleDbTransaction Transaction { get; set; }

        protected override DbTransaction DbTransaction
        {
            get => Transaction;
            set => Transaction = (OleDbTransaction)value;
        }

        public new OleDbParameterCollection Parameters => parameters;
        protected override DbParameterCollection DbParameterCollection => parameters;

        /// <summary>
        /// Cancel and Prepare do nothing in this stub; in System.Data.OleDb, Cancel tries to stop a
        /// running command and Prepare prepares it on the open connection.
        /// </summary>
        public override void Cancel() { }
        public override void Prepare() { }

        public new OleDbParameter CreateParameter() => new OleDbParameter();
        protected override DbParameter CreateDbParameter() => CreateParameter();

        /// <summary>The SQLite commands for this Jet statement, parameters bound; schema edits are done here.</summary>
        List<SqliteCommand> Build()
        {
            if (connection == null || connection.Inner == null) throw new InvalidOperationException("ExecuteReader requires an open and available Connection.");
            if (connection.Pending != null && Transaction != connection.Pending)
                throw new InvalidOperationException("Execute requires the command to have a transaction when the connection assigned to the command is in a pending local transaction.");
            var commands = new List<SqliteCommand>();
            foreach (JetStatement st in JetSql.Translate(CommandText))
            {
                if (st.EditTable != null) { EditSchema(st); continue; }
                var cmd = new SqliteCommand(st.Sql, connection.Inner);
                for (int i = 0; i < st.Slots.Count; i++)
                {
                    if (st.Slots[i] >= parameters.Count) throw new OleDbException("No value given for one or more required parameters.", null);
                    cmd.Parameters.Add(new SqliteParameter("@p" + i, JetSql.StoredValue(parameters[st.Slots[i]].Value)));
                }
                commands.Add(cmd);
            }
            return commands;
        }

        /// <summary>ALTER TABLE forms that SQLite lacks: the table's CREATE text is rewritten in place.</summary>
        void EditSchema(JetStatement st)
        {
            var cn = connection.Inner;
            string table = st.EditTable.Trim('[', ']');
            string create;
            using (var get = new SqliteCommand("SELECT sql FROM sqlite_master WHERE type = 'table' AND name = @name COLLATE NOCASE", cn))
            {
                get.Parameters.Add(new SqliteParameter("@name", table));
                create = get.ExecuteScalar() as string;
            }
            if (create == null) throw new OleDbException("Cannot find table or constraint.", null);
            long version;
            using (var get = new SqliteCommand("PRAGMA schema_version", cn)) version = Convert.ToInt64(get.ExecuteScalar());
            using (var on = new SqliteCommand("PRAGMA writable_schema = ON", cn)) on.ExecuteNonQuery();
            try
            {
                using (var set = new SqliteCommand("UPDATE sqlite_master SET sql = @sql WHERE type = 'table' AND name = @name COLLATE NOCASE", cn))
                {
                    set.Parameters.Add(new SqliteParameter("@sql", st.Edit(create)));
                    set.Parameters.Add(new SqliteParameter("@name", table));
                    set.ExecuteNonQuery();
                }
                using (var bump = new SqliteCommand("PRAGMA schema_version = " + (version + 1), cn)) bump.ExecuteNonQuery();
            }
            finally
            {
                using (var off = new SqliteCommand("PRAGMA writable_schema = OFF", cn)) off.ExecuteNonQuery();
            }
        }

        public override int ExecuteNonQuery()
        {
            try
            {
                int rows = 0;
                foreach (SqliteCommand cmd in Build())
                    using (cmd) rows = cmd.ExecuteNonQuery();
                return rows;
            }
            catch (SqliteException e)
            {
                throw new OleDbException(e.Message, e);
            }
        }

        public new OleDbDataReader ExecuteReader() => ExecuteReader(CommandBehavior.Default);

        public new OleDbDataReader ExecuteReader(CommandBehavior behavior) => (OleDbDataReader)ExecuteDbDataReader(behavior);

        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior)
        {
            try
            {
                List<SqliteCommand> commands = Build();
                for (int i = 0; i < commands.Count - 1; i++)
                    using (commands[i]) commands[i].ExecuteNonQuery();
                SqliteCommand last = commands[commands.Count - 1];
                var inner = last.ExecuteReader(behavior & (CommandBehavior.SchemaOnly | CommandBehavior.KeyInfo | CommandBehavior.SingleRow | CommandBehavior.SingleResult));
                return new OleDbDataReader(inner, last, (behavior & CommandBehavior.CloseConnection) != 0 ? connection : null);
            }
            catch (SqliteException e)
            {
                throw new OleDbException(e.Message, e);
            }
        }

        public override object ExecuteScalar()
        {
            using (OleDbDataReader r = ExecuteReader())
                return r.Read() ? r.GetValue(0) : null;
        }
    }

    public sealed class OleDbParameter : DbParameter
    {
        public OleDbParameter() { }

        public OleDbParameter(string name, object value)
        {
            ParameterName = name;
            Value = value;
        }

        /// <summary>
        /// DbType, Direction, IsNullable and Size are kept but never read: Build binds only Value,
        /// so an output parameter gets no value back, unlike System.Data.OleDb.
        /// </summary>
        public override DbType DbType { get; set; } = DbType.Object;
        public override ParameterDirection Direction { get; set; } = ParameterDirection.Input;
        public override bool IsNullable { get; set; }
        public override string ParameterName { get; set; } = "";
        public override int Size { get; set; }
        public override string SourceColumn { get; set; } = "";
        public override bool SourceColumnNullMapping { get; set; }
        public override DataRowVersion SourceVersion { get; set; } = DataRowVersion.Current;
        public override object Value { get; set; }
        public override void ResetDbType() => DbType = DbType.Object;
    }

    public sealed class OleDbParameterCollection : DbParameterCollection
    {
        readonly List<OleDbParameter> items = new List<OleDbParameter>();

        public new OleDbParameter this[int index]
        {
            get => items[index];
            set => items[index] = value;
        }

        public new OleDbParameter this[string name]
        {
            // An unknown name makes IndexOf give -1, so the list throws
            // ArgumentOutOfRangeException, where System.Data.OleDb throws
            // IndexOutOfRangeException.
            get => items[IndexOf(name)];
            set => items[IndexOf(name)] = value;
        }

        public OleDbParameter AddWithValue(string parameterName, object value)
        {
            var p = new OleDbParameter(parameterName, value);
            items.Add(p);
            return p;
        }

        public override int Count => items.Count;
        public override object SyncRoot => items;
        public override int Add(object value) { items.Add((OleDbParameter)value); return items.Count - 1; }
        public override void AddRange(Array values) { foreach (object v in values) Add(v); }
        public override void Clear() => items.Clear();
        public override bool Contains(object value) => items.Contains(value as OleDbParameter);
        public override bool Contains(string value) => IndexOf(value) >= 0;
        public override void CopyTo(Array array, int index) => ((ICollection)items).CopyTo(array, index);
        public override IEnumerator GetEnumerator() => items.GetEnumerator();
        protected override DbParameter GetParameter(int index) => items[index];
        protected override DbParameter GetParameter(string parameterName) => this[parameterName];
        public override int IndexOf(object value) => items.IndexOf(value as OleDbParameter);
        public override int IndexOf(string parameterName) => items.FindIndex(p => string.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase));
        public override void Insert(int index, object value) => items.Insert(index, (OleDbParameter)value);
        public override void Remove(object value) => items.Remove(value as OleDbParameter);
        public override void RemoveAt(int index) => items.RemoveAt(index);
        public override void RemoveAt(string parameterName) => items.RemoveAt(IndexOf(parameterName));
        protected override void SetParameter(int index, DbParameter value) => items[index] = (OleDbParameter)value;
        protected override void SetParameter(string parameterName, DbParameter value) => items[IndexOf(parameterName)] = (OleDbParameter)value;
    }
}
