/*
 * Defines three ADO dataset components and an ADT field type that share one pattern: a nested
 * factory with a static instance records the component's type handle and its parent factory, and
 * builds a new component for a given owner. The query keeps its SQL in an owned string list. That
 * list's change event closes the dataset and copies the text into the command. The stored
 * procedure and table instead map ProcedureName and TableName onto the inherited command text.
 * Most published properties pass straight through to the base dataset. The ADT field reports its
 * size as the number of fields beneath it, counted recursively and cached until its field list
 * changes.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Windows.Forms;

using Elrevia.Delphi;
using Elrevia.Delphi.System;
using Elrevia.Vcl;
using Elrevia.Vcl.Units;
using Elrevia.Delphi.Units;
using Elrevia.Delphi.DataCommon;
using VCL = Elrevia.Vcl;

namespace Elrevia.Vcl
{
    /// <summary>
    /// A dataset whose command text comes from the multi-line SQL list. ExecSQL runs the command
    /// and keeps the affected row count that RowsAffected later reports.
    /// </summary>
    [TUnitName("Elrevia.Vcl.ADODB")]
    public class TADOQuery : Elrevia.Vcl.TCustomADODataSet
    {
        /// <summary>
        /// Factory for TADOQuery, chained to the TCustomADODataSet factory through FClassParent.
        /// </summary>
        [CLSCompliant(false), ComVisible(false)]
        public class ADOQueryFactory: Elrevia.Vcl.TCustomADODataSet.ADODataSetFactory
        {
            /// <summary>
            /// Static field initializers run before the static constructor body, so this instance
            /// is built before TADOQuery's class constructor is forced to run.
            /// </summary>
            public static ADOQueryFactory Instance4 = new ADOQueryFactory();
            public ADOQueryFactory()
                : base()
            {
                // FInstanceTypeHandle names the component type this factory builds. FClassParent
                // links to the shared TCustomADODataSet factory, forming a chain from subclass
                // factory to base factory.
                FInstanceTypeHandle = typeof(Elrevia.Vcl.TADOQuery).TypeHandle;
                FClassParent = Elrevia.Vcl.TCustomADODataSet.ADODataSetFactory.Instance;
            }

            static ADOQueryFactory()
            {
                // Forces TADOQuery's static constructor to run, which in turn runs the ADODB unit
                // class constructor. The unit's statics are then ready before any component is
                // created through this factory.
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.TADOQuery).TypeHandle);
            }

            #region Methods
            /// <summary>
            /// Returns the new query as object; the owner passed in goes straight to the TADOQuery
            /// constructor.
            /// </summary>
            public override object CreateComponent([In] System.ComponentModel.Component AOwner)
            {
                System.Object Result = new TADOQuery(AOwner);
                return Result;
            }
            #endregion
        }

        /// <summary>
        /// Created in the constructor and owned by this query. Only Dispose replaces it, freeing
        /// the list and leaving null.
        /// </summary>
        internal Elrevia.Vcl.TStrings sqlLines;
        /// <summary>
        /// Filled by reference during Command.Execute in ExecSQL, and stays 0 until the first
        /// ExecSQL call.
        /// </summary>
        internal int affectedRows;

        #region Constructors
        public TADOQuery(System.ComponentModel.Component AOwner) 
            : base(AOwner)
        {
            // The change handler is attached before anything writes to the list, so every later
            // edit runs QueryChanged and keeps CommandText in step.
            sqlLines = new Elrevia.Vcl.TStringList();
            (sqlLines as Elrevia.Vcl.TStringList).OnChange = QueryChanged;
            // Each dataset constructor sets its own command text alias; here it comes from a
            // decoded constant.
            Command.CommandTextAlias = TextHelpers.DecodeBase64Unicode("UwBRAEwA");
        }

        static TADOQuery()
        {
            // Forces the ADODB unit's class constructor, so shared statics such as EmptyParam used
            // by ExecSQL are initialized before any query is used.
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.ADODB).TypeHandle);
        }
        #endregion
        internal Elrevia.Vcl.TStrings GetSql()
        {
            Elrevia.Vcl.TStrings Result = sqlLines;
            return Result;
        }
        /// <summary>
        /// Copies the given lines into the existing list with Assign rather than replacing the
        /// reference. The list stays owned by this query and keeps its OnChange handler.
        /// </summary>
        internal void SetSql([In] Elrevia.Vcl.TStrings value)
        {
            sqlLines.Assign(value);
        }

        protected internal void QueryChanged(System.Object Sender)
        {
            // While the component is still loading, the dataset is not closed, but the command
            // text is still updated so streamed SQL reaches CommandText. Outside loading, any SQL
            // edit closes the dataset before the text changes.
            if ((ComponentState & TComponentState.csLoading) == 0) {
                Close();
            }
            CommandText = sqlLines.Text;
        }

        /// <summary>
        /// Guarded by Disposed_, so a second call does nothing. The base dataset is disposed first
        /// and the string list is freed afterwards.
        /// </summary>
        public override void Dispose()
        {
            if (!Disposed_)
            {
                base.Dispose();
                // FreeAndNil takes an object by reference, so the list goes through a local of
                // type object. The nulled result is then copied back, leaving sqlLines null.
                object strings = sqlLines;
                Units.SysUtils.FreeAndNil(ref strings);
                sqlLines = strings as TStrings;
                Disposed_ = true;
            }
        }

        /// <summary>
        /// Calls the unit helper with this query before the command runs; EmptyParam fills the
        /// parameters argument. Returns the row count reported by the command, which is also kept
        /// for RowsAffected.
        /// </summary>
        public int ExecSQL()
        {
            Units.ADODB.lEtESR7vK(this);
            Command.Execute(ref affectedRows, ref Units.ADODB.EmptyParam);
            
            int Result = affectedRows;
            return Result;
        }

        /// <summary>
        /// Hidden from the designer. Reports the count from the most recent ExecSQL, or 0 before
        /// any call.
        /// </summary>
        [Browsable(false)]
        public int RowsAffected
        {
            get
            {
                int Result = affectedRows;
                return Result;
            }
        }

        #region Properties
        /// <summary>
        /// Redeclares the inherited property with designer attributes so it is visible there. Each
        /// accessor reads or writes the base member unchanged, as do the other pass-through
        /// properties below.
        /// </summary>
        [Browsable(true), DefaultValue(30)]
        public int CommandTimeout
        {
            get
            {
                System.Int32 Result = base.CommandTimeout;
                return Result;
            }
            [param: In]
            set
            {
                base.CommandTimeout = value;
            }
        }

        [Browsable(true)]
        public TDataSource DataSource
        {
            get
            {
                TDataSource Result = base.DataSource;
                return Result;
            }
            [param: In]
            set
            {
                base.DataSource = value;
            }
        }

        [Browsable(true), DefaultValue((short)-1)]
        public bool EnableBCD
        {
            get
            {
                System.Boolean Result = base.EnableBCD;
                return Result;
            }
            set
            {
                base.EnableBCD = value;
            }
        }

        [Browsable(true), DefaultValue((short)-1)]
        public bool ParamCheck
        {
            get
            {
                System.Boolean Result = base.ParamCheck;
                return Result;
            }
            [param: In]
            set
            {
                base.ParamCheck = value;
            }
        }

        [Browsable(true)]
        public Elrevia.Vcl.TParameters Parameters
        {
            get
            {
                Elrevia.Vcl.TParameters Result = base.Parameters;
                return Result;
            }
            [param: In]
            set
            {
                base.Parameters = value;
            }
        }

        [Browsable(true), DefaultValue((short)0)]
        public bool Prepared
        {
            get
            {
                System.Boolean Result = base.Prepared;
                return Result;
            }
            [param: In]
            set
            {
                base.Prepared = value;
            }
        }

        /// <summary>
        /// The getter returns the owned list itself, so callers edit it in place and each edit
        /// fires QueryChanged. The setter copies lines through SetSql.
        /// </summary>
        [Browsable(true)]
        public Elrevia.Vcl.TStrings SQL
        {
            get
            {
                Elrevia.Vcl.TStrings Result = GetSql();
                return Result;
            }
            [param: In]
            set
            {
                SetSql(value);
            }
        }
        #endregion
    }

    /// <summary>
    /// A dataset whose command is a stored procedure named by ProcedureName; the constructor fixes
    /// the command type to cmdStoredProc.
    /// </summary>
    [TUnitName("Elrevia.Vcl.ADODB")]
    public class TADOStoredProc : Elrevia.Vcl.TCustomADODataSet
    {
        #region ADOStoredProc
        [CLSCompliant(false), ComVisible(false)]
        public class ADOStoredProcFactory: Elrevia.Vcl.TCustomADODataSet.ADODataSetFactory
        {
            /// <summary>
            /// Built before this class's static constructor body runs, and linked to the
            /// TCustomADODataSet factory like the query factory.
            /// </summary>
            public static ADOStoredProcFactory Instance5 = new ADOStoredProcFactory();
            public ADOStoredProcFactory(): base()
            {
                FInstanceTypeHandle = typeof(Elrevia.Vcl.TADOStoredProc).TypeHandle;
                FClassParent = Elrevia.Vcl.TCustomADODataSet.ADODataSetFactory.Instance;
            }

            static ADOStoredProcFactory()
            {
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.TADOStoredProc).TypeHandle);
            }

            #region Methods
            public override object CreateComponent([In] System.ComponentModel.Component AOwner)
            {
                System.Object Result = new TADOStoredProc(AOwner);
                return Result;
            }
            #endregion
        }
        #endregion

        #region Constructors
        public TADOStoredProc(System.ComponentModel.Component AOwner) 
            : base(AOwner)
        {
            // Setting the command type on the command itself makes the text held in the command
            // text be treated as a procedure name.
            Command.CommandType = Elrevia.Vcl.TCommandType.cmdStoredProc;
            Command.CommandTextAlias = TextHelpers.DecodeBase64Unicode("UAByAG8AYwBlAGQAdQByAGUATgBhAG0AZQA=");
        }

        static TADOStoredProc()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.ADODB).TypeHandle);
        }
        #endregion

        #region Methods
        /// <summary>
        /// Runs the unit helper on this procedure, then executes the command. Unlike
        /// TADOQuery.ExecSQL, it collects no row count.
        /// </summary>
        public void ExecProc()
        {
            Units.ADODB.lEtESR7vK(this);
            Command.Execute();
        }
        #endregion

        #region Properties
        [Browsable(true), DefaultValue(30)]
        public int CommandTimeout
        {
            get
            {
                System.Int32 Result = base.CommandTimeout;
                return Result;
            }
            [param: In]
            set
            {
                base.CommandTimeout = value;
            }
        }

        [Browsable(true)]
        public TDataSource DataSource
        {
            get
            {
                TDataSource Result = base.DataSource;
                return Result;
            }
            [param: In]
            set
            {
                base.DataSource = value;
            }
        }

        [Browsable(true), DefaultValue((short)-1)]
        public bool EnableBCD
        {
            get
            {
                System.Boolean Result = base.EnableBCD;
                return Result;
            }
            set
            {
                base.EnableBCD = value;
            }
        }

        /// <summary>
        /// Stored in the inherited command text, so ProcedureName and the command text always hold
        /// the same value.
        /// </summary>
        [Browsable(true)]
        public string ProcedureName
        {
            get
            {
                System.String Result = GetCommandText();
                return Result;
            }
            [param: In]
            set
            {
                SetCommandText(value);
            }
        }

        [Browsable(true)]
        public Elrevia.Vcl.TParameters Parameters
        {
            get
            {
                Elrevia.Vcl.TParameters Result = base.Parameters;
                return Result;
            }
            [param: In]
            set
            {
                base.Parameters = value;
            }
        }

        [Browsable(true), DefaultValue((short)0)]
        public bool Prepared
        {
            get
            {
                bool Result = base.Prepared;
                return Result;
            }
            [param: In]
            set
            {
                base.Prepared = value;
            }
        }
        #endregion
    }

    /// <summary>
    /// A dataset that opens a table by name. TableName is the command text, and TableDirect and
    /// ReadOnly map onto CommandType and LockType.
    /// </summary>
    [TUnitName("Elrevia.Vcl.ADODB")]
    public class TADOTable : TCustomADODataSet
    {
        [CLSCompliant(false), ComVisible(false)]
        public class ADOTableFactory: Elrevia.Vcl.TCustomADODataSet.ADODataSetFactory
        {
            public static ADOTableFactory Instance6 = new ADOTableFactory();
            public ADOTableFactory() : base()
            {
                FInstanceTypeHandle = typeof(Elrevia.Vcl.TADOTable).TypeHandle;
                FClassParent = Elrevia.Vcl.TCustomADODataSet.ADODataSetFactory.Instance;
            }

            static ADOTableFactory()
            {
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.TADOTable).TypeHandle);
            }

            #region Methods
            public override object CreateComponent([In] System.ComponentModel.Component AOwner)
            {
                System.Object Result = new TADOTable(AOwner);
                return Result;
            }
            #endregion
        }

        #region Constructor
        public TADOTable(System.ComponentModel.Component AOwner)
            : base(AOwner)
        {
            // Starts as cmdTable; TableDirect later switches between this and cmdTableDirect.
            CommandType = Elrevia.Vcl.TCommandType.cmdTable;
            Command.CommandTextAlias = TextHelpers.DecodeBase64Unicode("VABhAGIAbABlAE4AYQBtAGUA");
        }

        static TADOTable()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.ADODB).TypeHandle);
        }
        #endregion

        #region Methods
        internal bool GetTableDirect()
        {
            // True only for cmdTableDirect; any other command type reads as false.
            bool Result = CommandType == Elrevia.Vcl.TCommandType.cmdTableDirect;
            return Result;
        }
        internal void SetTableDirect([In] bool value)
        {
            // Clearing TableDirect always sets cmdTable, not whatever command type was in place
            // before it was set.
            if (value)
            {
                CommandType = Elrevia.Vcl.TCommandType.cmdTableDirect;
            }
            else
            {
                CommandType = Elrevia.Vcl.TCommandType.cmdTable;
            }
        }
        internal bool GetReadOnly()
        {
            // True only for ltReadOnly; ltOptimistic and any other lock type read as false.
            bool Result = LockType == Elrevia.Vcl.TADOLockType.ltReadOnly;
            return Result;
        }
        internal void SetReadOnly([In] bool value)
        {
            // Clearing ReadOnly always selects ltOptimistic, so a different lock type set earlier
            // is replaced, not restored.
            if (value)
            {
                LockType = Elrevia.Vcl.TADOLockType.ltReadOnly;
            }
            else
            {
                LockType = Elrevia.Vcl.TADOLockType.ltOptimistic;
            }
        }
            /// <summary>
            /// Refreshes IndexDefs before listing, so the names reflect the current index
            /// definitions. The names are written into the caller's list.
            /// </summary>
            public void GetIndexNames(Elrevia.Vcl.TStrings List)
        {
            IndexDefs.Update();
            IndexDefs.GetItemNames(List);
        }
        #endregion

        #region Properties
        [Browsable(false)]
        public new Elrevia.Vcl.TIndexDefs IndexDefs
        {
            get
            {
                Elrevia.Vcl.TIndexDefs Result = base.IndexDefs;
                return Result;
            }
            set
            {
                base.IndexDefs = value;
            }
        }

        [Browsable(true), DefaultValue(30)]
        public new int CommandTimeout
        {
            get
            {
                System.Int32 Result = base.CommandTimeout;
                return Result;
            }
            [param: In]
            set
            {
                base.CommandTimeout = value;
            }
        }

        [Browsable(true), DefaultValue((short)-1)]
        public new bool EnableBCD
        {
            get
            {
                System.Boolean Result = base.EnableBCD;
                return Result;
            }
            set
            {
                base.EnableBCD = value;
            }
        }

        [Browsable(true)]
        public new string IndexFieldNames
        {
            get
            {
                System.String Result = base.IndexFieldNames;
                return Result;
            }
            [param: In]
            set
            {
                base.IndexFieldNames = value;
            }
        }

        [Browsable(true)]
        public new string IndexName
        {
            get
            {
                System.String Result = base.IndexName;
                return Result;
            }
            [param: In]
            set
            {
                base.IndexName = value;
            }
        }

        [Browsable(true)]
        public new string MasterFields
        {
            get
            {
                System.String Result = base.MasterFields;
                return Result;
            }
            [param: In]
            set
            {
                base.MasterFields = value;
            }
        }

        /// <summary>
        /// Goes through the dataset's data source accessors, so MasterSource and the data source
        /// link are one value.
        /// </summary>
        [Browsable(true)]
        public new TDataSource MasterSource
        {
            get
            {
                TDataSource Result = GetDataSource();
                return Result;
            }
            [param: In]
            set
            {
                SetDataSource(value);
            }
        }

        [Browsable(true)]
        public new bool ReadOnly
        {
            get
            {
                System.Boolean Result = GetReadOnly();
                return Result;
            }
            [param: In]
            set
            {
                SetReadOnly(value);
            }
        }
        /// <summary>
        /// Always returns false, whatever ReadOnly holds.
        /// </summary>
        public bool stored_ReadOnly()
        {
            bool Result = false;
            return Result;
        }

        [Browsable(true), DefaultValue((short)0)]
        public bool TableDirect
        {
            get
            {
                bool Result = GetTableDirect();
                return Result;
            }
            [param: In]
            set
            {
                SetTableDirect(value);
            }
        }

        /// <summary>
        /// Like ProcedureName on the stored procedure, this reads and writes the inherited command
        /// text.
        /// </summary>
        [Browsable(true)]
        public new string TableName
        {
            get
            {
                System.String Result = GetCommandText();
                return Result;
            }
            [param: In]
            set
            {
                SetCommandText(value);
            }
        }
        #endregion
    }

    [TUnitName("Elrevia.Vcl.Db")]
    public partial class TADTField: Elrevia.Vcl.TObjectField
    {
        /// <summary>
        /// Same factory pattern as the datasets, but it derives from the object field's factory and
        /// overrides CreateInstance instead of CreateComponent.
        /// </summary>
        [CLSCompliant(false), ComVisible(false)]
        public class ADTFieldFactory: Elrevia.Vcl.TObjectField.ou
        {
            public static ADTFieldFactory Instance = new ADTFieldFactory();
            public ADTFieldFactory(): base()
            {
                FInstanceTypeHandle = typeof(Elrevia.Vcl.TADTField).TypeHandle;
                FClassParent = Elrevia.Vcl.TObjectField.ou.bze;
            }

            static ADTFieldFactory()
            {
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.TADTField).TypeHandle);
            }

            #region Methods
            public override object CreateInstance([In] System.ComponentModel.Component AOwner)
            {
                System.Object Result = new TADTField(AOwner);
                return Result;
            }
            #endregion
        }

        #region Constructors
        public TADTField(System.ComponentModel.Component AOwner)
            : base(AOwner)
        {
            // Any change to FFields clears the cached size, so the next GetSize counts again.
            FFields.OnChange += ResetCachedSize;
            // Marks this field as ftADT, the type CountFields checks when deciding whether to
            // descend into a child.
            SetDataType(TFieldType.ftADT);
        }

        static TADTField()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
        }
        #endregion

        #region Methods
        /// <summary>
        /// Zero means no count is cached.
        /// </summary>
        internal void ResetCachedSize(System.Object Sender)
        {
            cachedSize = 0;
        }
        /// <summary>
        /// Counts lazily: cachedSize is filled on the first call and reused until ResetCachedSize
        /// clears it. With no child fields the count is 0, so nothing is cached and each call
        /// recounts, still giving 0.
        /// </summary>
        protected internal override int GetSize()
        {
            if (cachedSize == 0)
            {
                CountFields(FFields, ref cachedSize);
            }
            int Result = cachedSize;
            return Result;
        }
        /// <summary>
        /// Adds the direct child count to count, then recurses into each ADT child's own Fields.
        /// Example: three fields, one of them an ADT holding two fields, gives 3 + 2 = 5. Nested
        /// children are counted from their field lists, not from their own cached sizes.
        /// </summary>
        private static void CountFields(Elrevia.Vcl.TFields fields, ref int count)
        {
            count = count + fields.Count;
            int first = 0;
            int index;
            int limit = fields.Count - 1;
            index = first;
            // Skips the loop for an empty list, where limit is -1. Otherwise limit is raised by
            // one to become an exclusive end, so the do-while visits indexes 0 through Count-1.
            if (limit >= index)
            {
                limit++;
                do
                {
                    if (fields[index].DataType == TFieldType.ftADT)
                    {
                        CountFields((fields[index] as TADTField).Fields, ref count);
                    }
                    index++;
                }
                while (index != limit);
            }
        }
        #endregion
    }
}
