// Stand-in for the ADOX COM library: the catalogue's table list, whose Name renames a table.
using System.Collections.Generic;
using System.Data;
using OleDb;

namespace ADOX
{
    public class Catalog
    {
        ADODB.Connection connection;

        public ADODB.Connection ActiveConnection
        {
            get => connection;
            set
            {
                connection = value;
                Tables = new Tables();
                // Only TABLE entries are listed, whereas ADOX's Tables also holds views and system
                // tables.
                foreach (DataRow row in value.Opened.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, new object[] { null, null, null, "TABLE" }).Rows)
                    Tables.Items.Add(new Table(value, (string)row["TABLE_NAME"]));
            }
        }

        public Tables Tables { get; private set; } = new Tables();
    }

    public class Tables
    {
        internal readonly List<Table> Items = new List<Table>();

        public int Count => Items.Count;

        /// <summary>
        /// An unknown name gives null here, unlike ADOX, which raises an error.
        /// </summary>
        public Table this[object index] =>
            index is string name ? Items.Find(t => t.Name == name) : Items[System.Convert.ToInt32(index)];
    }

    public class Table
    {
        readonly ADODB.Connection connection;
        string name;

        internal Table(ADODB.Connection connection, string name)
        {
            this.connection = connection;
            this.name = name;
        }

        /// <summary>Setting the name renames the table in the file.</summary>
        public string Name
        {
            get => name;
            set
            {
                using (var cmd = new OleDbCommand("ALTER TABLE [" + name + "] RENAME TO [" + value + "]", connection.Opened))
                    cmd.ExecuteNonQuery();
                name = value;
            }
        }
    }
}
