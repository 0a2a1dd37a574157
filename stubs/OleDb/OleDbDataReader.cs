// Stand-in for the Jet OLE DB provider: reads SQLite rows and gives each column the .NET type that
// Jet gives its declared type (SHORT -> Int16, SINGLE -> Single, YESNO -> Boolean, DATETIME -> DateTime ...).
using System;
using System.Collections;
using System.Data;
using System.Data.Common;
using System.Globalization;
using Mono.Data.Sqlite;

namespace OleDb
{
    public sealed class OleDbDataReader : DbDataReader
    {
        readonly SqliteDataReader inner;
        readonly SqliteCommand command;
        readonly OleDbConnection closeWith;

        internal OleDbDataReader(SqliteDataReader inner, SqliteCommand command, OleDbConnection closeWith)
        {
            this.inner = inner;
            this.command = command;
            this.closeWith = closeWith;
        }

        Type Declared(int i) => JetSql.ClrType(inner.GetDataTypeName(i));

        public override object GetValue(int i)
        {
            if (inner.IsDBNull(i)) return DBNull.Value;
            object raw;
            try { raw = inner.GetValue(i); }
            catch (FormatException) { raw = inner.GetString(i); }
            return JetSql.JetValue(raw, Declared(i));
        }

        /// <summary>A declared column must hold the asked type, as in Jet; an expression is converted.</summary>
        T Get<T>(int i)
        {
            object v = GetValue(i);
            if (v is T t) return t;
            if (Declared(i) != null || v is DBNull) throw new InvalidCastException("Specified cast is not valid.");
            return (T)Convert.ChangeType(v, typeof(T), CultureInfo.CurrentCulture);
        }

        public override bool GetBoolean(int i) => Get<bool>(i);
        public override byte GetByte(int i) => Get<byte>(i);
        public override char GetChar(int i) => Get<string>(i)[0];
        public override DateTime GetDateTime(int i) => Get<DateTime>(i);
        public override decimal GetDecimal(int i) => Get<decimal>(i);
        public override double GetDouble(int i) => Get<double>(i);
        public override float GetFloat(int i) => Get<float>(i);
        /// <summary>
        /// This parses the column's text, whereas the real reader gives a Guid only for a column
        /// that holds one.
        /// </summary>
        public override Guid GetGuid(int i) => new Guid(Get<string>(i));
        public override short GetInt16(int i) => Get<short>(i);
        public override int GetInt32(int i) => Get<int>(i);
        /// <summary>
        /// This converts any value to Int64, whereas the real reader's GetInt64 throws
        /// InvalidCastException for a column that does not hold an Int64.
        /// </summary>
        public override long GetInt64(int i) => Convert.ToInt64(GetValue(i));
        public override string GetString(int i) => Get<string>(i);

        public override long GetBytes(int i, long dataOffset, byte[] buffer, int bufferOffset, int length)
        {
            byte[] data = Get<byte[]>(i);
            if (buffer == null) return data.Length;
            long n = Math.Max(0, Math.Min(length, data.Length - dataOffset));
            Array.Copy(data, dataOffset, buffer, bufferOffset, n);
            return n;
        }

        public override long GetChars(int i, long dataOffset, char[] buffer, int bufferOffset, int length)
        {
            string data = GetString(i);
            if (buffer == null) return data.Length;
            long n = Math.Max(0, Math.Min(length, data.Length - dataOffset));
            data.CopyTo((int)dataOffset, buffer, bufferOffset, (int)n);
            return n;
        }

        public override Type GetFieldType(int i)
        {
            Type t = Declared(i) ?? inner.GetFieldType(i);
            return t == typeof(long) ? typeof(int) : t;
        }

        public override string GetDataTypeName(int i) => inner.GetDataTypeName(i);
        public override string GetName(int i) => inner.GetName(i);
        public override int GetOrdinal(string name) => inner.GetOrdinal(name);

        public override int GetValues(object[] values)
        {
            int n = Math.Min(values.Length, FieldCount);
            for (int i = 0; i < n; i++) values[i] = GetValue(i);
            return n;
        }

        public override bool IsDBNull(int i) => inner.IsDBNull(i);
        public override object this[int i] => GetValue(i);
        public override object this[string name] => GetValue(GetOrdinal(name));
        public override int FieldCount => inner.FieldCount;
        public override bool HasRows => inner.HasRows;
        public override bool IsClosed => inner.IsClosed;
        public override int RecordsAffected => inner.RecordsAffected;
        public override int Depth => 0;
        public override IEnumerator GetEnumerator() => new DbEnumerator(this);

        public override bool Read()
        {
            try { return inner.Read(); }
            catch (SqliteException e) { throw new OleDbException(e.Message, e); }
        }

        public override bool NextResult() => inner.NextResult();

        /// <summary>The SQLite schema, with DataType the .NET type that Jet gives each column.</summary>
        public override DataTable GetSchemaTable()
        {
            DataTable schema = inner.GetSchemaTable();
            DataColumn type = schema.Columns["DataType"];
            type.ReadOnly = false;
            foreach (DataRow row in schema.Rows)
                row[type] = GetFieldType((int)row["ColumnOrdinal"]);
            return schema;
        }

        public override void Close()
        {
            if (inner.IsClosed) return;
            inner.Close();
            command.Dispose();
            closeWith?.Close();
        }
    }
}
