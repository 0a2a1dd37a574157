// Stand-in for the ADODB COM library: Connection, Command and Recordset as the program calls them,
// handed on to the Jet OLE DB stand-in (stubs/OleDb), so the Jet SQL is translated in one place.
using System;
using System.Collections.Generic;
using System.Linq;
using OleDb;

namespace ADODB
{
    public enum CursorTypeEnum { adOpenKeyset = 1 }

    public enum LockTypeEnum { adLockOptimistic = 3 }

    public enum DataTypeEnum { adInteger = 3 }

    public enum ParameterDirectionEnum { adParamInput = 1 }

    public enum ObjectStateEnum { adStateClosed = 0, adStateOpen = 1 }

    public class Connection
    {
        internal OleDbConnection Inner;

        /// <summary>The Jet connection string; Data Source names the .mdb file.</summary>
        public string ConnectionString { get; set; } = "";

        public void Open()
        {
            Inner = new OleDbConnection(ConnectionString);
            Inner.Open();
        }

        public void Close()
        {
            if (Inner == null) throw new InvalidOperationException("Operation is not allowed when the object is closed.");
            Inner.Close();
            Inner = null;
        }

        public ObjectStateEnum State => Inner == null ? ObjectStateEnum.adStateClosed : ObjectStateEnum.adStateOpen;

        internal OleDbConnection Opened =>
            Inner ?? throw new InvalidOperationException("Operation is not allowed when the object is closed.");
    }

    public class Parameter
    {
        public string Name { get; set; }
        public DataTypeEnum Type { get; set; }
        public ParameterDirectionEnum Direction { get; set; }
        public int Size { get; set; }
        public object Value { get; set; }
    }

    public class Parameters
    {
        internal readonly List<Parameter> Items = new List<Parameter>();

        public void Append(Parameter parameter) => Items.Add(parameter);

        public int Count => Items.Count;
    }

    public class Command
    {
        public Connection ActiveConnection { get; set; }
        public string CommandText { get; set; } = "";
        public Parameters Parameters { get; } = new Parameters();

        public Parameter CreateParameter(string Name = "", DataTypeEnum Type = DataTypeEnum.adInteger,
            ParameterDirectionEnum Direction = ParameterDirectionEnum.adParamInput, int Size = 0, object Value = null) =>
            new Parameter { Name = Name, Type = Type, Direction = Direction, Size = Size, Value = Value };

        /// <summary>Runs CommandText on the active connection; the parameters fill its ? marks in order.</summary>
        public void Execute()
        {
            if (ActiveConnection == null) throw new InvalidOperationException("The connection cannot be used to perform this operation.");
            using (var cmd = new OleDbCommand(CommandText, ActiveConnection.Opened))
            {
                // Only each Value is passed, by position; Type, Direction and Size are ignored,
                // whereas ADO binds by declared type and size and supports output parameters.
                foreach (Parameter p in Parameters.Items) cmd.Parameters.AddWithValue(p.Name, p.Value);
                cmd.ExecuteNonQuery();
            }
        }
    }

    public class Recordset
    {
        Connection connection;
        string table;

        /// <summary>Opens a table for adding rows.</summary>
        public void Open(object Source, object ActiveConnection, CursorTypeEnum CursorType, LockTypeEnum LockType)
        {
            // CursorType and LockType are ignored and Source must name an existing table, whereas
            // ADO also opens SQL text and honours both types.
            connection = (Connection)ActiveConnection;
            string name = Convert.ToString(Source);
            if (connection.Opened.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, new object[] { null, null, name, null }).Rows.Count == 0)
                throw new OleDbException("The Microsoft Jet database engine cannot find the input table or query '" + name + "'.", null);
            table = name;
        }

        /// <summary>Adds a row with these fields and values; given both lists, ADO writes the row at once.</summary>
        public void AddNew(object FieldList, object Values)
        {
            if (table == null) throw new InvalidOperationException("Operation is not allowed when the object is closed.");
            string[] fields = ((System.Collections.IEnumerable)FieldList).Cast<object>().Select(f => "[" + f + "]").ToArray();
            object[] values = ((System.Collections.IEnumerable)Values).Cast<object>().ToArray();
            string sql = "INSERT INTO [" + table + "] (" + string.Join(", ", fields) + ") VALUES (" +
                string.Join(", ", fields.Select(f => "?")) + ")";
            using (var cmd = new OleDbCommand(sql, connection.Opened))
            {
                // A field without a value gets null and surplus values are dropped, whereas ADO
                // raises an error when the two arrays differ in length.
                for (int i = 0; i < fields.Length; i++) cmd.Parameters.AddWithValue("?", i < values.Length ? values[i] : null);
                cmd.ExecuteNonQuery();
            }
        }

        public ObjectStateEnum State => table == null ? ObjectStateEnum.adStateClosed : ObjectStateEnum.adStateOpen;

        public void Close()
        {
            if (table == null) throw new InvalidOperationException("Operation is not allowed when the object is closed.");
            table = null;
        }

        /// <summary>Writes pending changes: a row added with field and value lists is already written.</summary>
        public void Update()
        {
            // This only checks the state, unlike ADO's Update, which saves the current row's
            // edits.
            if (table == null) throw new InvalidOperationException("Operation is not allowed when the object is closed.");
        }
    }
}
