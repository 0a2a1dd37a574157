// Stand-in for the Jet OLE DB provider: the data adapter and command builder over OleDbCommand.
using System.Data;
using System.Data.Common;

namespace OleDb
{
    public sealed class OleDbDataAdapter : DbDataAdapter
    {
        public OleDbDataAdapter() { }

        public OleDbDataAdapter(OleDbCommand selectCommand) { SelectCommand = selectCommand; }

        public OleDbDataAdapter(string selectCommandText, OleDbConnection selectConnection)
        {
            SelectCommand = new OleDbCommand(selectCommandText, selectConnection);
        }

        public new OleDbCommand SelectCommand
        {
            get => (OleDbCommand)base.SelectCommand;
            set => base.SelectCommand = value;
        }

        /// <summary>Raised before each row is sent by Update; the command builder supplies the command here.</summary>
        public event System.EventHandler<RowUpdatingEventArgs> RowUpdating;

        /// <summary>
        /// The real adapter raises an OleDbRowUpdatingEventArgs here and also has a RowUpdated
        /// event; this adapter has neither.
        /// </summary>
        protected override void OnRowUpdating(RowUpdatingEventArgs value) => RowUpdating?.Invoke(this, value);
    }

    public sealed class OleDbCommandBuilder : DbCommandBuilder
    {
        public OleDbCommandBuilder(OleDbDataAdapter adapter)
        {
            QuotePrefix = "[";
            QuoteSuffix = "]";
            DataAdapter = adapter;
        }

        public new OleDbCommand GetInsertCommand() => (OleDbCommand)base.GetInsertCommand();
        public new OleDbCommand GetUpdateCommand() => (OleDbCommand)base.GetUpdateCommand();
        public new OleDbCommand GetDeleteCommand() => (OleDbCommand)base.GetDeleteCommand();

        /// <summary>
        /// This does nothing, whereas the real OleDbCommandBuilder sets each parameter's OleDbType
        /// from the schema row.
        /// </summary>
        protected override void ApplyParameterInfo(DbParameter parameter, DataRow row, StatementType statementType, bool whereClause) { }
        protected override string GetParameterName(int parameterOrdinal) => "@p" + parameterOrdinal;
        protected override string GetParameterName(string parameterName) => "@" + parameterName;
        protected override string GetParameterPlaceholder(int parameterOrdinal) => "?";

        protected override void SetRowUpdatingHandler(DbDataAdapter adapter)
        {
            var oleDbAdapter = (OleDbDataAdapter)adapter;
            if (oleDbAdapter == DataAdapter) oleDbAdapter.RowUpdating -= Handler;
            else oleDbAdapter.RowUpdating += Handler;
        }

        void Handler(object sender, RowUpdatingEventArgs e) => RowUpdatingHandler(e);
    }
}
