/*
 * Runs a vector layer stored in a database as a geometry table and a features table, plus a shared
 * catalogue table that holds each layer's extent and shape type. Descendants supply the sql*
 * primitives, which use one query cursor and two table slots (0 the geometry table, 1 the features
 * table). This class composes every statement by formatting a template that getCmd takes from
 * FSQLCommands by a CMD_* index. The command list must therefore be filled, by macroConnect,
 * before any other macro runs. setUp connects and reads the catalogue row and the field structure.
 * MoveFirst/MoveNext walk a joined query, and SaveData, Build and ImportLayer write through the
 * macros inside the optional update transaction.
 */
namespace LorlaRel.NDK
{
  using System;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;

  using Elrevia.Delphi;
  using Elrevia.Vcl;
  using Elrevia.Vcl.Units;
  using LorlaRel.NDK.Units;

  /// <summary>
  ///   Abstract class for SQL layers stored as a geometry table and a features table (unit
  ///   GisLayerSql). Its descendants (TGIS_LayerSqlAdo, TGIS_LayerSqlOgisAbstract) implement the
  ///   sql* primitives over a connection; this class runs the layer through them.
  /// </summary>
  /// <remarks>
  ///   The SQL text comes from the command list (getCmd), built from the dialect's templates by
  ///   prepareCommandList. Those templates are hidden strings that are not part of these sources,
  ///   so prepareCommandList stops with NotSupportedException (named in the README).
  /// </remarks>
  [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerSql")]
  public abstract class TGIS_LayerSqlAbstract : TGIS_LayerVector
  {
    // Positions in the command list.
    protected internal const int CMD_TABLE_GEOMETRY = 0;
    protected internal const int CMD_TABLE_FEATURES = 1;
    protected internal const int CMD_TABLE_MASTER = 2;
    protected internal const int CMD_SELECT = 3;
    protected internal const int CMD_SELECT_FILTER = 4;
    protected internal const int CMD_SELECT_EXTENT = 5;
    protected internal const int CMD_SELECT_EXTENT_FILTER = 6;
    protected internal const int CMD_SELECT_MASTER = 7;
    protected internal const int CMD_FILTER_UID = 8;
    protected internal const int CMD_FILTER_UID_RANGE = 9;
    protected internal const int CMD_INSERT = 10;
    protected internal const int CMD_UPDATE = 11;
    protected internal const int CMD_DELETE = 12;
    protected internal const int CMD_MAX_UID = 13;
    protected internal const int CMD_UPDATE_MASTER = 14;
    protected internal const int CMD_CREATE_MASTER = 15;
    protected internal const int CMD_CREATE_GEOMETRY = 16;
    protected internal const int CMD_CREATE_FEATURES = 17;
    protected internal const int CMD_DROP_TABLE = 18;
    protected internal const int CMD_INSERT_MASTER = 19;
    protected internal const int CMD_ALTER_ADD = 20;
    protected internal const int CMD_COLUMN_UID = 21;
    protected internal const int CMD_COLUMN_GEOUID = 22;
    protected internal const int CMD_COLUMN_SHAPETYPE = 23;
    protected internal const int CMD_COLUMN_XMIN = 24;
    protected internal const int CMD_COLUMN_YMIN = 25;
    protected internal const int CMD_COLUMN_XMAX = 26;
    protected internal const int CMD_COLUMN_YMAX = 27;
    protected internal const int CMD_COLUMN_GEOMETRY = 28;
    protected internal const int CMD_COLUMN_NAME = 29;
    protected internal const int CMD_GEOMETRY_DECODE = 30;
    /// <summary>
    /// CMD_COUNT is the number of templates: the indexes above run from 0 to 30.
    /// </summary>
    protected internal const int CMD_COUNT = 31;

    /// <summary>Engine options, read from the ENGINEOPTIONS bits of the dialect and the layer.</summary>
    [StructLayout(LayoutKind.Auto)]
    protected internal struct T_Options
    {
      /// <summary>
      /// Value holds the ENGINEOPTIONS bit set that the four flags are decoded from. For example, 9
      /// sets UpdateTransact (bit 1) and ServerCursor (bit 8).
      /// </summary>
      public int Value;
      public bool UpdateTransact;
      public bool Requery;
      public bool RestructTransact;
      public bool ServerCursor;
    }

    /// <summary>
    /// The layer's parameters as name=value pairs; the indexer and getSQLParameter read them, and
    /// macroConnect replaces them from a parameter file when Path names one.
    /// </summary>
    protected internal TStringList FSQLParameters;
    /// <summary>
    /// The dialect's template list; macroConnect takes the default ENGINEOPTIONS from it.
    /// </summary>
    protected internal TStringList FSQLDialectList;
    /// <summary>
    /// Templates indexed by the CMD_* constants; getCmd reads them by position, so every index used
    /// must exist before a statement is built.
    /// </summary>
    protected internal TStringList FSQLCommands;
    protected internal T_Options options;
    /// <summary>
    /// The layer's table name, which is formatted into the geometry and features table names and
    /// used as the key of its catalogue row.
    /// </summary>
    protected internal string currTable;
    protected internal string currDialect;
    protected internal bool isMSJET;
    protected internal bool isMySql;
    protected internal bool isPostgreSQL;
    protected internal bool isReadOnly;
    /// <summary>
    /// Set by MoveFirst so that the first MoveNext reads the record the query opened on instead of
    /// advancing past it.
    /// </summary>
    protected internal bool isFirst;
    protected internal bool isEof;
    /// <summary>
    /// Set in MoveFirst: when true, the query is not sent to the database, and MoveNext checks
    /// every shape with isInScope instead.
    /// </summary>
    protected internal bool fullSearch;
    protected internal int fixGEOUID;
    /// <summary>
    /// The last UID known from the database; -1 means unknown, and GetLastUid then queries the
    /// geometry table.
    /// </summary>
    protected internal int lastUid;
    protected internal TGIS_Shape currShape;
    protected internal TGIS_ShapePoint currPoint;
    protected internal TGIS_ShapeArc currArc;
    protected internal TGIS_ShapePolygon currPolygon;
    protected internal TGIS_ShapeMultiPoint currMultipoint;
    /// <summary>
    /// Code pages copied from the layer at the start of MoveFirst and SaveData.
    /// </summary>
    protected internal int iCodePage;
    protected internal int iOutCodePage;
    protected internal int iJoinCodePage;
    /// <summary>
    /// Passwords gathered while connecting; they are merged into the shared password list only
    /// after sqlConnect succeeds.
    /// </summary>
    protected internal TGIS_PasswordList tmpPasswords;

    static TGIS_LayerSqlAbstract()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerSql).TypeHandle);
    }

    /// <summary>
    /// fixGEOUID and lastUid start at -1, so the first GetLastUid asks the database.
    /// </summary>
    public TGIS_LayerSqlAbstract() : base()
    {
      FSQLParameters = new TStringList();
      FSQLDialectList = new TStringList();
      FSQLCommands = new TStringList();
      // One reusable shape per geometry type, refilled for each record read.
      currPoint = new TGIS_ShapePoint(null, null, false, -1, null);
      currMultipoint = new TGIS_ShapeMultiPoint(null, null, false, -1, null);
      currArc = new TGIS_ShapeArc(null, null, false, -1, null);
      currPolygon = new TGIS_ShapePolygon(null, null, false, -1, null);
      tmpPasswords = new TGIS_PasswordList();
      fixGEOUID = -1;
      lastUid = -1;
    }

    #region sql primitives

    /// <summary>
    /// The macros use table slot 0 for the geometry table and slot 1 for the features table, and
    /// they close the single query cursor before opening another.
    /// </summary>
    protected internal abstract void sqlConnect();
    protected internal abstract void sqlDisconnect();
    protected internal abstract void sqlTransactStart();
    protected internal abstract void sqlTransactCommit();
    protected internal abstract void sqlExec([In] string _command);
    protected internal abstract void sqlQueryOpen([In] string _query);
    protected internal abstract void sqlQueryClose();
    protected internal abstract void sqlQueryMoveFirst();
    protected internal abstract void sqlQueryMoveNext();
    protected internal abstract bool sqlQueryEof();
    /// <summary>
    /// readShape sets currShape to null before this call and reads currShape after it, so an
    /// implementation leaves the decoded shape there, or null to skip the record.
    /// </summary>
    protected internal abstract void sqlQueryGetGeometry([In] int _uid, [In] TGIS_ShapeType _shapetype);
    [return: Variant]
    protected internal abstract object sqlQueryGetField([In] string _name);
    [return: Variant]
    protected internal abstract object sqlQueryGetFieldById([In] int _id);
    protected internal abstract string sqlQueryNameGEOUID();
    [return: Variant]
    protected internal abstract object sqlQueryGetGEOUID();
    [return: Variant]
    protected internal abstract object sqlQueryGetSHAPETYPE();
    [return: Variant]
    protected internal abstract object sqlQueryGetXMIN();
    [return: Variant]
    protected internal abstract object sqlQueryGetYMIN();
    /// <summary>
    /// Called on a query over the features table; _uidname is the name of its UID column.
    /// </summary>
    protected internal abstract void sqlQueryStructure([In] string _uidname);
    protected internal abstract void sqlTableAppend([In] int _id, [In] string _table);
    protected internal abstract void sqlTableOpenRead([In] int _id, [In] string _table, [In] string _filter);
    /// <summary>
    /// Positions slot _id on the row whose _uidCol equals _uidVal; sqlTableEof then reports whether
    /// such a row exists.
    /// </summary>
    protected internal abstract void sqlTableOpenWrite([In] int _id, [In] string _table, [In] string _uidCol, [In] int _uidVal);
    protected internal abstract void sqlTablePost([In] int _id);
    protected internal abstract void sqlTableClose([In] int _id);
    [return: Variant]
    protected internal abstract object sqlTableGetField([In] int _id, [In] string _name);
    protected internal abstract void sqlTableSetGeometry([In] int _id, [In] string _name, [In] TGIS_Shape _shp);
    protected internal abstract void sqlTableSetField([In] int _id, [In] string _name, [In] [Variant] object _val);
    protected internal abstract bool sqlTableEof([In] int _id);

    #endregion

    #region parameters and commands

    protected internal string getSQLParameter([In] string _name)
    {
      return FSQLParameters.get_Values(_name);
    }

    protected internal void setSQLParameter([In] string _name, [In] string _value)
    {
      FSQLParameters.set_Values(_name, _value);
    }

    /// <summary>
    ///   Resolves a password token: the shared list first, then FOnPassword, then the token itself;
    ///   what is resolved is kept in the shared list.
    /// </summary>
    protected internal string passwordCallBack([In] string _token)
    {
      // Resolved passwords are keyed by the layer's Name and the token.
      string result = GisDefs.GisPasswordList().Get(Name, _token);
      // Only an unresolved token asks FOnPassword; without a handler the token stands for itself.
      // Either way the result is cached so the same token is not asked for again.
      if (string.IsNullOrEmpty(result))
      {
        if (FOnPassword != null)
          result = FOnPassword(this, new TGIS_TemplateProducerEventArgs(_token));
        else
          result = _token;
        GisDefs.GisPasswordList().Add(Name, _token, result);
      }
      return result;
    }

    /// <summary>
    ///   Fills the command list from the dialect's templates. The templates of this layer are
    ///   hidden strings that these sources do not hold.
    /// </summary>
    protected internal virtual void prepareCommandList()
    {
      throw new NotSupportedException(
        "TGIS_LayerSqlAbstract.prepareCommandList: the SQL layer's command templates are hidden strings that are not part of these sources.");
    }

    /// <summary>
    /// Returns the raw template for position _id; callers fill its placeholders with
    /// SysUtils.Format.
    /// </summary>
    protected internal string getCmd([In] int _id)
    {
      return FSQLCommands.get_Strings(_id);
    }

    /// <summary>The GEOUID column: 0 its plain name, 1 qualified by the geometry table.</summary>
    protected internal string getCmdGEOUID([In] int _id)
    {
      if (_id == 0)
        return getCmd(CMD_COLUMN_GEOUID);
      // The qualified form is needed where both tables are joined, as in MoveFirst and
      // macroFetchRecord.
      return TableGeometry + cs.akt("LgA=") + getCmd(CMD_COLUMN_GEOUID);
    }

    protected internal string getCmdSHAPETYPE()
    {
      return getCmd(CMD_COLUMN_SHAPETYPE);
    }

    protected internal string getCmdXMIN()
    {
      return getCmd(CMD_COLUMN_XMIN);
    }

    protected internal string getCmdYMIN()
    {
      return getCmd(CMD_COLUMN_YMIN);
    }

    protected internal string getCmdGEOMETRY()
    {
      return getCmd(CMD_COLUMN_GEOMETRY);
    }

    protected internal string getCmdGEOMETRY_DECODE()
    {
      return getCmd(CMD_GEOMETRY_DECODE);
    }

    /// <summary>Name of the geometry table of the layer.</summary>
    public string TableGeometry
    {
      // Rebuilt on every read from the CMD_TABLE_GEOMETRY template and currTable, so it follows
      // the current command list.
      get { return SysUtils.Format(getCmd(CMD_TABLE_GEOMETRY), new object[] { currTable }); }
    }

    /// <summary>Name of the features table of the layer.</summary>
    public string TableFeatures
    {
      get { return SysUtils.Format(getCmd(CMD_TABLE_FEATURES), new object[] { currTable }); }
    }

    public string Table
    {
      get { return currTable; }
    }

    protected internal string prepareSelectCommand([In] string _table, [In] string _filter)
    {
      // A null or empty filter selects the plain CMD_SELECT template.
      if (!string.IsNullOrEmpty(_filter))
        return SysUtils.Format(getCmd(CMD_SELECT_FILTER), new object[] { _table, _filter });
      return SysUtils.Format(getCmd(CMD_SELECT), new object[] { _table });
    }

    protected internal string prepareFilterUid([In] int _uid)
    {
      // setUp passes -1 here so the query returns the table's columns but no rows.
      return SysUtils.Format(getCmd(CMD_FILTER_UID), new object[] { getCmd(CMD_COLUMN_UID), _uid });
    }

    /// <summary>Starts a name=value parameter list for a statement on _table (PostgreSQL path).</summary>
    protected internal void prepareParamsCommand([In] string _table, [In] TStringList _params)
    {
      _params.Clear();
    }

    /// <summary>
    /// Names and values are joined in list order with the same separator, and values are inserted
    /// as they stand. For example, a=1 and b=2 give the name list a,b and the value list 1,2 in
    /// matching positions.
    /// </summary>
    protected internal string prepareAppendCommandEx([In] string _table, [In] TStringList _params)
    {
      string names = "";
      string values = "";
      for (int i = 0; i < _params.Count; i++)
      {
        if (i > 0)
        {
          names += cs.akt("LAA=");
          values += cs.akt("LAA=");
        }
        names += _params.get_Names(i);
        values += _params.get_ValueFromIndex(i);
      }
      return SysUtils.Format(getCmd(CMD_INSERT), new object[] { _table, names, values });
    }

    protected internal string prepareUpdateCommandEx([In] string _table, [In] TStringList _params)
    {
      string pairs = "";
      // The key column depends on the table: GEOUID for the geometry table, UID for the features
      // table.
      string uidColumn = _table == TableGeometry ? getCmd(CMD_COLUMN_GEOUID) : getCmd(CMD_COLUMN_UID);
      string uidValue = "";
      for (int i = 0; i < _params.Count; i++)
      {
        string name = _params.get_Names(i);
        // The pair naming the key column, matched case-insensitively, is kept out of the SET list
        // and becomes the WHERE value; if there is no such pair, uidValue stays empty.
        if (SysUtils.CompareText(name, uidColumn) == 0)
        {
          uidValue = _params.get_ValueFromIndex(i);
          continue;
        }
        if (pairs != "")
          pairs += cs.akt("LAA=");
        pairs += name + cs.akt("PQA=") + _params.get_ValueFromIndex(i);
      }
      return SysUtils.Format(getCmd(CMD_UPDATE), new object[] { _table, pairs, uidColumn, uidValue });
    }

    #endregion

    #region macros

    /// <summary>
    ///   Reads the layer's parameters (from Path when it names a .ttkls file), works out the
    ///   dialect, builds the command list and connects.
    /// </summary>
    protected internal virtual void macroConnect()
    {
      TStringList tl = new TStringList();
      try
      {
        // Parameters already set through the indexer are kept unless the path yields at least one
        // parameter.
        GisDefs.ReadSQLParamsFromPath(Path, tl, false);
        if (tl.Count != 0)
          FSQLParameters.Assign(tl);
      }
      finally
      {
        tl.Free();
      }

      // Tokens in the parameter text are expanded, and password tokens go through
      // passwordCallBack.
      FSQLParameters.Text = GisDefs.TemplateProducer(FSQLParameters.Text, null, new TTemplateProducerCallBack(passwordCallBack), false);
      currTable = FSQLParameters.get_Values(cs.akt(""));
      isReadOnly = GisParams.ParamBoolean(FSQLParameters.get_Values(cs.akt("UgBlAGEAZABPAG4AbAB5AA==")), false);

      string dialect = FSQLParameters.get_Values(cs.akt("RABpAGEAbABlAGMAdAA="));
      // The dialect name is upper-cased so the ordinal comparisons below match regardless of its
      // case; a missing value becomes empty.
      currDialect = dialect != null ? dialect.ToUpper() : "";
      isMSJET = string.Compare(currDialect, cs.akt("TQBTAEoARQBUAA=="), StringComparison.Ordinal) == 0;
      isMySql = string.Compare(currDialect, cs.akt("TQBZAFMAUQBMAA=="), StringComparison.Ordinal) == 0;
      isPostgreSQL = string.Compare(currDialect, cs.akt("UABPAFMAVABHAFIARQBTAFEATAA="), StringComparison.Ordinal) == 0;

      FSQLDialectList.Text = GisDefs.GetSQLDialect(currDialect);
      // The command list is built once; later connects reuse it.
      if (FSQLCommands.Count == 0)
        prepareCommandList();

      options.Value = GisParams.ParamInteger(FSQLDialectList.get_Values(cs.akt("RQBOAEcASQBOAEUATwBQAFQASQBPAE4AUwA=")), 0);
      // The layer's own ENGINEOPTIONS replaces the dialect's value rather than adding to it. For
      // example, a dialect value of 1 and a layer value of 8 give 8.
      options.Value = GisParams.ParamInteger(FSQLParameters.get_Values(cs.akt("RQBOAEcASQBOAEUATwBQAFQASQBPAE4AUwA=")), options.Value);
      options.UpdateTransact = (options.Value & 1) != 0;
      options.Requery = (options.Value & 2) != 0;
      options.RestructTransact = (options.Value & 4) != 0;
      options.ServerCursor = (options.Value & 8) != 0;

      try
      {
        // The working directory is changed according to Path for the connect and restored in
        // finally, even when sqlConnect throws.
        string saveDir = GisDefs.ChangeDir(Path);
        try
        {
          sqlConnect();
        }
        finally
        {
          GisDefs.RestoreDir(saveDir);
        }
        GisDefs.GisPasswordList().Merge(tmpPasswords);
      }
      catch (Exception e)
      {
        // Any connection failure is reported as a layer SQL error that names the path (or the
        // table when there is no path) and the inner message.
        throw new EGIS_Exception(GisResource.GIS_RS_ERR_LAYERSQLERROR,
          SysUtils.Format(cs.akt(""), new object[] { string.IsNullOrEmpty(Path) ? currTable : GisDefs.GetSafeSQLPath(Path), e.Message }), 0);
      }
    }

    protected internal virtual void macroDisconnect()
    {
      // The cursor and both table slots are closed before the connection goes.
      sqlQueryClose();
      sqlTableClose(0);
      sqlTableClose(1);
      sqlDisconnect();
    }

    protected internal virtual void macroUpdateStart()
    {
      // Resetting lastUid makes the next GetLastUid query the database again after writes.
      lastUid = -1;
      if (options.UpdateTransact)
        sqlTransactStart();
    }

    protected internal virtual void macroUpdateEnd()
    {
      // Both table slots are closed before the transaction, if any, is committed.
      sqlTableClose(0);
      sqlTableClose(1);
      if (options.UpdateTransact)
        sqlTransactCommit();
    }

    /// <summary>Opens the query on the features of _uid unless it already stands there; true when reopened.</summary>
    protected internal virtual bool macroFetchRecord([In] int _uid)
    {
      // If the cursor already stands on this GEOUID, it is reused and nothing is re-queried.
      if (!sqlQueryEof() && object.Equals(GisDefs.ConvertVar(sqlQueryGetGEOUID()), (object)_uid))
        return false;
      sqlQueryClose();
      // Selects from both tables joined, filtered on the qualified GEOUID.
      sqlQueryOpen(SysUtils.Format(getCmd(CMD_SELECT_FILTER), new object[] { TableGeometry + cs.akt("LAA=") + TableFeatures,
        SysUtils.Format(getCmd(CMD_FILTER_UID), new object[] { getCmdGEOUID(1), _uid }) }));
      return true;
    }

    protected internal virtual void macroShapeDelete([In] int _uid)
    {
      // The geometry row is keyed by GEOUID and the attribute row by UID.
      sqlExec(SysUtils.Format(getCmd(CMD_DELETE), new object[] { TableGeometry, getCmd(CMD_COLUMN_GEOUID), _uid }));
      sqlExec(SysUtils.Format(getCmd(CMD_DELETE), new object[] { TableFeatures, getCmd(CMD_COLUMN_UID), _uid }));
    }

    /// <summary>
    ///   Writes a shape: its geometry row, then its attribute row. A row that the table does not
    ///   hold yet (or every row, on import) is appended.
    /// </summary>
    protected internal virtual void macroShapeUpdate([In] TGIS_Shape _shp, [In] bool _import)
    {
      TGIS_Extent ext = _shp.Extent;
      // On import every row is appended without a lookup; otherwise a row is appended only when
      // none exists with the shape's UID.
      bool append = _import;
      if (!append)
      {
        sqlTableOpenWrite(0, TableGeometry, getCmd(CMD_COLUMN_GEOUID), _shp.Uid);
        append = sqlTableEof(0);
      }
      if (append)
      {
        sqlTableAppend(0, TableGeometry);
        // The key column is written only on a new row; an existing row keeps its key.
        sqlTableSetField(0, getCmd(CMD_COLUMN_GEOUID), (object)_shp.Uid);
      }
      sqlTableSetField(0, getCmd(CMD_COLUMN_SHAPETYPE), (object)(int)_shp.ShapeType);
      sqlTableSetField(0, getCmd(CMD_COLUMN_XMIN), (object)ext.XMin);
      sqlTableSetField(0, getCmd(CMD_COLUMN_YMIN), (object)ext.YMin);
      sqlTableSetField(0, getCmd(CMD_COLUMN_XMAX), (object)ext.XMax);
      sqlTableSetField(0, getCmd(CMD_COLUMN_YMAX), (object)ext.YMax);
      sqlTableSetGeometry(0, getCmd(CMD_COLUMN_GEOMETRY), _shp);
      // The geometry row is posted before the attribute row is opened.
      sqlTablePost(0);

      append = _import;
      if (!append)
      {
        sqlTableOpenWrite(1, TableFeatures, getCmd(CMD_COLUMN_UID), _shp.Uid);
        append = sqlTableEof(1);
      }
      if (append)
      {
        sqlTableAppend(1, TableFeatures);
        sqlTableSetField(1, getCmd(CMD_COLUMN_UID), (object)_shp.Uid);
      }
      for (int i = 0; i < Fields.Count; i++)
      {
        TGIS_FieldInfo fld = FieldInfo(i);
        // Deleted fields and FileFormat fields are not written. Others are written under their
        // ExportName, with the value read by NewName.
        if (fld.Deleted || fld.FileFormat)
          continue;
        sqlTableSetField(1, fld.ExportName, _shp.GetField(fld.NewName));
      }
      sqlTablePost(1);
    }

    /// <summary>The greatest GEOUID stored in the geometry table, -1 when it is empty.</summary>
    protected internal virtual int macroUidLast()
    {
      // Stays -1 when the table is empty or the maximum comes back NULL.
      int result = -1;
      sqlTableOpenRead(0, TableGeometry, "");
      try
      {
        sqlQueryClose();
        sqlQueryOpen(SysUtils.Format(getCmd(CMD_MAX_UID), new object[] { getCmd(CMD_COLUMN_GEOUID), TableGeometry }));
        if (!sqlQueryEof())
        {
          object v = sqlQueryGetFieldById(0);
          if (v != null && !(v is DBNull))
            result = Convert.ToInt32(v);
        }
      }
      finally
      {
        // The cursor and slot 0 are closed even if the query fails.
        sqlQueryClose();
        sqlTableClose(0);
      }
      return result;
    }

    /// <summary>Records the layer's extent and shape type in the layer catalogue.</summary>
    protected internal virtual void macroMasterUpdate([In] TGIS_Extent _extent, [In] TGIS_ShapeType _type, [In] string _name)
    {
      // The extent goes as XMin, XMax, YMin, YMax, in that order, which is the order the
      // CMD_UPDATE_MASTER template's placeholders receive.
      sqlExec(SysUtils.Format(getCmd(CMD_UPDATE_MASTER), new object[] {
        getCmd(CMD_TABLE_MASTER), GisDefs.DotFloatToStr(_extent.XMin), GisDefs.DotFloatToStr(_extent.XMax),
        GisDefs.DotFloatToStr(_extent.YMin), GisDefs.DotFloatToStr(_extent.YMax), (int)_type, _name }));
    }

    /// <summary>Adds to the features table the columns that the layer's fields gained.</summary>
    protected internal virtual void macroTableAlter([In] TGIS_LayerVector _layer)
    {
      for (int i = 0; i < _layer.Fields.Count; i++)
      {
        TGIS_FieldInfo fld = _layer.FieldInfo(i);
        // Fields already saved are skipped only when altering this layer's own table; for another
        // layer, its saved fields are added too.
        if (fld.Deleted || fld.FileFormat || (fld.Saved && object.Equals(_layer, this)))
          continue;
        // The template takes the column's name, type, width and decimals.
        sqlExec(SysUtils.Format(getCmd(CMD_ALTER_ADD), new object[] { TableFeatures, fld.ExportName,
          (int)fld.FieldType, fld.NewWidth, fld.NewDecimal }));
      }
    }

    /// <summary>Creates the catalogue (if missing), the layer's tables and its catalogue row.</summary>
    protected internal virtual void macroTableCreate([In] TGIS_Extent _extent, [In] TGIS_ShapeType _type)
    {
      try
      {
        sqlExec(SysUtils.Format(getCmd(CMD_CREATE_MASTER), new object[] { getCmd(CMD_TABLE_MASTER) }));
      }
      catch (Exception)
      {
        // The catalogue is shared by the layers of the database and may be there already.
      }
      sqlExec(SysUtils.Format(getCmd(CMD_CREATE_GEOMETRY), new object[] { TableGeometry }));
      sqlExec(SysUtils.Format(getCmd(CMD_CREATE_FEATURES), new object[] { TableFeatures }));
      // The catalogue row is inserted with the name only, then filled with the extent and shape
      // type.
      sqlExec(SysUtils.Format(getCmd(CMD_INSERT_MASTER), new object[] { getCmd(CMD_TABLE_MASTER), currTable }));
      macroMasterUpdate(_extent, _type, currTable);
    }

    protected internal virtual void macroTableDrop()
    {
      // Drops the geometry table first, then the features table.
      sqlExec(SysUtils.Format(getCmd(CMD_DROP_TABLE), new object[] { TableGeometry }));
      sqlExec(SysUtils.Format(getCmd(CMD_DROP_TABLE), new object[] { TableFeatures }));
    }

    /// <summary>Reads the record at the query cursor into currShape.</summary>
    protected internal void readShape()
    {
      hourglassShake();
      int uid = Convert.ToInt32(GisDefs.ConvertVar(sqlQueryGetGEOUID()));
      TGIS_ShapeType shpType = (TGIS_ShapeType)Convert.ToInt32(GisDefs.ConvertVar(sqlQueryGetSHAPETYPE()));
      currShape = null;
      // currShape is cleared first so a record whose geometry is not decoded leaves null, which
      // MoveNext skips.
      sqlQueryGetGeometry(uid, shpType);
      currShape = getEdited(currShape);
    }

    #endregion

    #region TGIS_LayerVector

    /// <summary>Opens the layer: connects, reads its catalogue row (extent, shape type) and its fields.</summary>
    protected internal override void setUp()
    {
      base.setUp();
      macroConnect();
      // For a read-only layer, the lowest bit of FSubType is cleared.
      if (isReadOnly)
        FSubType = (TGIS_LayerSubType)((int)FSubType & ~1);

      sqlQueryOpen(SysUtils.Format(getCmd(CMD_SELECT_MASTER), new object[] { getCmd(CMD_TABLE_MASTER), getCmd(CMD_COLUMN_NAME), currTable }));
      try
      {
        // A table name with no catalogue row is reported as a layer that does not exist.
        if (sqlQueryEof())
          throw new EGIS_Exception(GisResource.GIS_RS_ERR_LAYERNOEXIST, currTable, 0);
        try
        {
          // Any failure converting the catalogue extent, such as NULL columns, leaves the extent
          // as GisNoWorld.
          Extent = GisDefs.GisExtent(
            Convert.ToDouble(GisDefs.ConvertVar(sqlQueryGetField(getCmd(CMD_COLUMN_XMIN)))),
            Convert.ToDouble(GisDefs.ConvertVar(sqlQueryGetField(getCmd(CMD_COLUMN_YMIN)))),
            Convert.ToDouble(GisDefs.ConvertVar(sqlQueryGetField(getCmd(CMD_COLUMN_XMAX)))),
            Convert.ToDouble(GisDefs.ConvertVar(sqlQueryGetField(getCmd(CMD_COLUMN_YMAX)))));
        }
        catch (Exception)
        {
          Extent = GisDefs.GisNoWorld();
        }
        try
        {
          DefaultShapeType = (TGIS_ShapeType)Convert.ToInt32(GisDefs.ConvertVar(sqlQueryGetField(getCmd(CMD_COLUMN_SHAPETYPE))));
        }
        catch (Exception)
        {
          DefaultShapeType = TGIS_ShapeType.gisShapeTypeUnknown;
        }
      }
      finally
      {
        sqlQueryClose();
      }

      // Filtering on UID -1 returns no rows, so only the features table's column structure is
      // read.
      sqlQueryOpen(prepareSelectCommand(TableFeatures, prepareFilterUid(-1)));
      try
      {
        sqlQueryStructure(getCmd(CMD_COLUMN_UID));
      }
      finally
      {
        sqlQueryClose();
      }
      fixGEOUID = -1;
    }

    protected internal override object getFieldInternal([In] int _uid, [In] string _field)
    {
      // Returns null when no record with that GEOUID exists.
      macroFetchRecord(_uid);
      if (sqlQueryEof())
        return null;
      return sqlQueryGetField(_field);
    }

    public override void MoveFirst([In] TGIS_Extent _extent, [In] string _query, [In] TGIS_Shape _shape, [In] string _de9i, [In] bool _skipDeleted)
    {
      iCodePage = CodePage;
      iOutCodePage = OutCodePage;
      iJoinCodePage = JoinCodePage;
      try
      {
        base.moveFirstInternal(_extent, _query, _shape, _de9i, _skipDeleted);
        prepareCandidates();
        // A token in the scope's query is replaced by the qualified GEOUID column so the query can
        // run on the joined tables.
        string query = GisDefs.ReplaceSQLToken(currScope.Query, cs.akt("RwBJAFMAXwBVAEkARAA="), getCmdGEOUID(1));
        fullSearch = GisDefs.TestSQLTokens(query, cs.akt("RwBJAFMAXwBVAEkARAANAAoARwBJAFMAXwBTAEUATABFAEMAVABFAEQADQAKAEcASQBTAF8AQQBSAEUAQQANAAoARwBJAFMAXwBMAEUATgBHAFQASAA="));
        currShape = null;
        string tables = TableGeometry + cs.akt("LAA=") + TableFeatures;
        // A whole-world scope needs no extent filter; the query is added only when it is non-empty
        // and not fullSearch.
        if (GisDefs.GisIsWholeWorld(currScope.Extent))
        {
          if (string.IsNullOrEmpty(query) || fullSearch)
            sqlQueryOpen(SysUtils.Format(getCmd(CMD_SELECT), new object[] { tables }));
          else
            sqlQueryOpen(SysUtils.Format(getCmd(CMD_SELECT_FILTER), new object[] { tables, query }));
        }
        else
        {
          // The scope extent is unprojected and clipped to ±1e37, so even a huge extent formats as
          // finite numbers.
          TGIS_Extent ext = GisDefs.GisCommonExtent(unprojectExtent(currScope.Extent), GisDefs.GisExtent(-1e37, -1e37, 1e37, 1e37));
          object[] args = string.IsNullOrEmpty(query) || fullSearch
            ? new object[] { tables, GisDefs.DotFloatToStr(ext.XMin), GisDefs.DotFloatToStr(ext.XMax), GisDefs.DotFloatToStr(ext.YMin), GisDefs.DotFloatToStr(ext.YMax) }
            : new object[] { tables, GisDefs.DotFloatToStr(ext.XMin), GisDefs.DotFloatToStr(ext.XMax), GisDefs.DotFloatToStr(ext.YMin), GisDefs.DotFloatToStr(ext.YMax), query };
          // Five arguments (no query) choose CMD_SELECT_EXTENT; six choose
          // CMD_SELECT_EXTENT_FILTER.
          sqlQueryOpen(SysUtils.Format(getCmd(args.Length == 5 ? CMD_SELECT_EXTENT : CMD_SELECT_EXTENT_FILTER), args));
        }
        isEof = false;
        isFirst = true;
        // With isFirst set, this call reads the record the query opened on.
        MoveNext();
      }
      catch (Exception)
      {
        // Any failure while opening ends the iteration at once.
        isEof = true;
      }
    }

    public override void MoveNext()
    {
      try
      {
        while (!Eof())
        {
          currShape = null;
          // The cursor is advanced on every call except the first after MoveFirst.
          if (!sqlQueryEof() && !isFirst)
            sqlQueryMoveNext();
          isFirst = false;
          if (!sqlQueryEof())
          {
            readShape();
            // A record whose geometry is not decoded is skipped.
            if (currShape == null)
              continue;
          }
          // Once the query is exhausted, shapes come from nextCandidate until it returns null,
          // which ends the iteration.
          if (currShape == null)
          {
            currShape = nextCandidate();
            if (currShape == null)
            {
              isEof = true;
              return;
            }
          }
          // The returned shape leaves the candidate list, whichever source it came from.
          removeCandidate(currShape);
          if (!currScope.SkipDeleted || !currShape.IsDeleted)
          {
            // Records the database filtered are returned as they are; only editable shapes, full
            // searches and scopes with a shape relation are checked by isInScope.
            if ((currShape.IsEditable || fullSearch || currScope.Shape != null) && !isInScope(currShape))
              continue;
            return;
          }
        }
      }
      catch (Exception)
      {
        // Any read error ends the iteration instead of propagating.
        isEof = true;
      }
    }

    public override bool Eof()
    {
      return isEof;
    }

    public override TGIS_Shape Shape()
    {
      if (currShape != null)
        return currShape;
      return base.Shape();
    }

    public override TGIS_Shape GetShape([In] int _uid)
    {
      // The base lookup is tried first, then the current shape. Only then is a filtered MoveFirst
      // run, which restarts any iteration in progress.
      TGIS_Shape result = base.GetShape(_uid);
      if (result != null)
        return result;
      if (Shape() != null && Shape().Uid == _uid)
        return Shape();
      MoveFirst(GisDefs.GisWholeWorld(), SysUtils.Format(getCmd(CMD_FILTER_UID), new object[] { getCmdGEOUID(1), _uid }), null, "", true);
      if (Shape() != null && Shape().Uid == _uid)
        result = Shape();
      return result;
    }

    public override int GetLastUid()
    {
      int result = base.GetLastUid();
      // The database is asked only while lastUid is unknown; the result is the larger of the
      // in-memory and stored UIDs.
      if (lastUid < 0)
      {
        macroConnect();
        lastUid = macroUidLast();
      }
      if (lastUid > result)
        result = lastUid;
      return result;
    }

    public override int GetNewUid()
    {
      // For example, an in-memory last UID of 10 and a stored one of 12 give 13, which becomes the
      // new lastUid.
      lastUid = GetLastUid() + 1;
      return lastUid;
    }

    public override void SaveData()
    {
      // A read-only layer saves nothing.
      if (isReadOnly)
        return;
      iCodePage = CodePage;
      iOutCodePage = OutCodePage;
      iJoinCodePage = JoinCodePage;
      base.SaveData();

      bool first = true;
      bool aborted = false;
      int count = Items.Count;
      if (Viewer != null)
        Viewer.BusyPrepare(this, SysUtils.Format(GisResource.GIS_RS_BUSY_SAVE, new object[] { Name }));
      try
      {
        macroConnect();
        macroTableAlter(this);
        macroUpdateStart();
        try
        {
          for (int i = 0; i < count; i++)
          {
            TGIS_Shape shp = Items[i] as TGIS_Shape;
            // Only touched shapes are written; deleted ones lose both their rows.
            if (shp == null || !shp.IsTouched)
              continue;
            if (shp.IsDeleted)
            {
              macroShapeDelete(shp.Uid);
              continue;
            }
            if (first)
            {
              // The first written shape replaces an empty or whole-world extent; every written
              // shape then grows it.
              if (GisDefs.GisIsNoWorld(Extent) || GisDefs.GisIsWholeWorld(Extent))
                Extent = shp.Extent;
              first = false;
            }
            Extent = GisDefs.GisMaxExtent(Extent, shp.Extent);
            macroShapeUpdate(shp, false);
            // Progress is reported at i = 1, 101, 201 and so on. Aborting stops the loop, but the
            // finally block still updates the catalogue and ends the update.
            if ((i % 100) == 1 && Viewer != null)
            {
              Viewer.BusyShake(this, i + 1, count, ref aborted);
              if (aborted)
                break;
            }
          }
        }
        finally
        {
          // The catalogue row is updated only if at least one shape was written.
          if (!first)
            macroMasterUpdate(Extent, DefaultShapeType, currTable);
          // In-memory items are dropped after saving, so later reads come from the database.
          Items.Clear();
          macroUpdateEnd();
          isTouched = false;
          currShape = null;
        }
      }
      finally
      {
        if (Viewer != null)
          Viewer.BusyRelease(this);
      }
    }

    public override void Dormant()
    {
      base.Dormant();
      // The cursor and both table slots are closed when the layer goes dormant.
      sqlQueryClose();
      sqlTableClose(0);
      sqlTableClose(1);
    }

    /// <summary>Creates the layer's tables in the database that the layer's parameters name.</summary>
    public override void Build([In] string _path, [In] TGIS_Extent _extent, [In] TGIS_ShapeType _type)
    {
      base.Build(_path, _extent, _type);
      // For a read-only layer, only the base Build runs.
      if (isReadOnly)
        return;
      if (!string.IsNullOrEmpty(_path))
        Path = _path;
      macroConnect();
      try
      {
        try
        {
          // Dropping fails when the tables do not exist yet, and that failure is ignored.
          macroTableDrop();
        }
        catch (Exception)
        {
          // Nothing to drop for a new layer.
        }
        macroTableCreate(_extent, _type);
      }
      finally
      {
        // The connection is closed even if creating the tables fails.
        macroDisconnect();
      }
    }

    /// <summary>Copies the shapes of _layer that fall in _extent and match _scope into this layer.</summary>
    public override void ImportLayer([In] TGIS_LayerVector _layer, [In] TGIS_Extent _extent, [In] TGIS_ShapeType _type, [In] string _scope, [In] bool _truncated)
    {
      if (isReadOnly || _layer == null)
        return;
      // The source's fields are copied first so macroTableAlter can add their columns.
      ImportStructure(_layer);
      macroConnect();
      macroTableAlter(this);
      macroUpdateStart();
      TGIS_Extent ext = GisDefs.GisNoWorld();
      try
      {
        _layer.MoveFirst(_extent, _scope, null, "", true);
        while (!_layer.Eof())
        {
          TGIS_Shape shp = _layer.Shape();
          // gisShapeTypeUnknown copies shapes of every type.
          if (_type == TGIS_ShapeType.gisShapeTypeUnknown || shp.ShapeType == _type)
          {
            TGIS_Shape copy = AddShape(shp);
            ext = GisDefs.GisMaxExtent(ext, copy.Extent);
            // Copies are always appended, without looking for existing rows.
            macroShapeUpdate(copy, true);
          }
          _layer.MoveNext();
        }
      }
      finally
      {
        // The catalogue gets the extent of what was copied, even if the loop failed; it stays
        // GisNoWorld when nothing was copied.
        macroMasterUpdate(ext, _type, currTable);
        macroUpdateEnd();
        Items.Clear();
      }
      Extent = ext;
    }

    public override void Dispose()
    {
      if (!Disposed_)
      {
        // Each owned object is freed through FreeObject, and the field takes back what it leaves;
        // Disposed_ keeps this from running twice.
        object obj = FSQLParameters;
        GisDefs.FreeObject(ref obj);
        FSQLParameters = obj as TStringList;
        obj = FSQLDialectList;
        GisDefs.FreeObject(ref obj);
        FSQLDialectList = obj as TStringList;
        obj = FSQLCommands;
        GisDefs.FreeObject(ref obj);
        FSQLCommands = obj as TStringList;
        obj = tmpPasswords;
        GisDefs.FreeObject(ref obj);
        tmpPasswords = obj as TGIS_PasswordList;
        base.Dispose();
        Disposed_ = true;
      }
    }

    #endregion

    /// <summary>The layer's parameters (LAYER, DIALECT, ADO ...), as name=value pairs.</summary>
    [IndexerName("SQLParameter")]
    [System.ComponentModel.Browsable(false)]
    public string this[[In] string _name]
    {
      get { return getSQLParameter(_name); }
      [param: In]
      set { setSQLParameter(_name, value); }
    }

    [System.ComponentModel.Browsable(false)]
    public TStringList SQLDialectList
    {
      get { return FSQLDialectList; }
    }

    [System.ComponentModel.Browsable(false)]
    public TStringList SQLCommands
    {
      get { return FSQLCommands; }
    }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class act : TGIS_LayerVector.adm
    {
      public static act eev;

      public act()
      {
        FInstanceTypeHandle = typeof(TGIS_LayerSqlAbstract).TypeHandle;
        FClassParent = TGIS_LayerVector.adm.egs;
      }

      static act()
      {
        eev = new act();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_LayerSqlAbstract).TypeHandle);
      }

      public override object akz()
      {
        // Returns null because the class is abstract and has no instance to create.
        return null;
      }
    }
  }
}
