namespace LorlaRel.NDK
{
  using System;
  using System.Collections.Generic;
  using System.Resources;
  using System.Runtime.InteropServices;

  using Elrevia.Delphi;
  using Elrevia.Vcl;
  using LorlaRel.NDK;

  [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerSqlGm")]
  public abstract partial class TGIS_LayerSqlGmAbstract : TGIS_LayerVector
  {
    /// <summary>
    ///   Event executed before SQL Dialect change.
    /// </summary>
    protected internal EventHandler FOnBeforeDialectChange;
   
    /// <summary>
    ///   Event executed after SQL Dialect changed.
    /// </summary>
    protected internal EventHandler FOnAfterDialectChange;

    /// <summary>
    ///   Parameters associated with SQL_GM dialect.
    /// </summary>
    protected internal TStringList FSQLParameters;

    /// <summary>
    ///   List of all available native SQL_GM dialects.
    /// </summary>
    protected internal TStringList FSQLDialectList;

    /// <summary>
    ///    List of all commands to be performed before layer is open.
    /// </summary>
    protected internal TStringList FSQLCommands;

    /// <summary>
    ///   True if layer column structurer can be freely modify
    ///   during open.
    /// </summary>
    internal bool efb;

    /// <summary>
    /// True if shapeFirst was called.
    /// </summary>
    protected internal bool isFirst;

    /// <summary>
    /// True if opened in read only mode.
    /// </summary>
    protected internal bool isReadOnly;

    /// <summary>
    /// Last table name.
    /// </summary>
    protected internal string currTable;

    /// <summary>
    /// Last options.
    /// </summary>
    protected internal TGIS_LayerSqlGmAbstract.SqlOptions options;

    /// <summary>
    /// Current sql dialect.
    /// </summary>
    protected internal string currDialect;

    /// <summary>
    /// True if MSSQL layer (Microsoft SQL server)
    /// </summary>
    protected internal bool isMSSQL;

    /// <summary>
    /// True if MSJET layer (Access database)
    /// </summary>
    protected internal bool isMSJET;

    /// <summary>
    /// True if MS SQL Server is at least version 2005.
    /// </summary>
    protected internal bool isNewVersion;

    /// <summary>
    /// Opened dataset name.
    /// </summary>
    protected internal string dataSource;

    /// <summary>
    /// Set while reading to mark that the end of the recordset was reached.
    /// </summary>
    protected internal bool isEof;

    /// <summary>
    /// Additional column for geometry definition.
    /// </summary>
    protected internal string nameGeometryColumn;

    /// <summary>
    /// Additional column for geometry definition BLOB.
    /// </summary>
    protected internal string nameGeometryBlob;

    /// <summary>
    /// Additional geometry table (ORACLE).
    /// </summary>
    protected internal string nameGeometryTable;

    /// <summary>
    /// Additional csys table (ORACLE).
    /// </summary>
    protected internal string nameCoordSysGUID;

    /// <summary>
    /// If 0 generate a value else use this.
    /// </summary>
    protected internal int fixGEOUID;

    /// <summary>
    /// Internal option to use full search on opening.
    /// </summary>
    protected internal bool fullSearch;

    /// <summary>
    /// Shape local context for shapeGetRow
    /// </summary>
    protected internal TGIS_Shape currShape;

    /// <summary>
    /// TGIS_ShapePoint local context
    /// </summary>
    protected internal TGIS_ShapePoint currPoint;

    /// <summary>
    /// TGIS_ShapeArc local context
    /// </summary>
    protected internal TGIS_ShapeArc currArc;

    /// <summary>
    /// TGIS_ShapePolygon local context
    /// </summary>
    protected internal TGIS_ShapePolygon currPolygon;

    /// <summary>
    /// TGIS_ShapeMultiPoint local context
    /// </summary>
    protected internal TGIS_ShapeMultiPoint currMultipoint;

    /// <summary>
    /// Last inserted uid.
    /// </summary>
    protected internal int lastUid;

    /// <summary>
    /// Layer code page.
    /// </summary>
    protected internal int iCodePage;

    /// <summary>
    /// Layer output code page.
    /// </summary>
    protected internal int iOutCodePage;

    /// <summary>
    /// Layer join code page.
    /// </summary>
    protected internal int iJoinCodePage;

    /// <summary>
    /// Temporary list for passwords
    /// </summary>
    protected internal TGIS_PasswordList tmpPasswords;

    /// <summary>
    ///   Users a identity column..
    /// </summary>
    protected internal bool useIdentity;

    /// <summary>
    ///   Creates a new connection. Layer properties like DataSource, User and Password
    ///   can be changed before connection is established. Some initialization is done
    ///   on first connecting. If Connection wasn't dynamically created and is hold by
    ///   a layer then it will be automatically destroyed on layer destroying. If
    ///   Connection wasn't created its destruction should be done by user.
    /// </summary>
    protected internal abstract void sqlConnect();

    /// <summary>
    ///   Breaks connection.
    /// </summary>
    protected internal abstract void sqlDisconnect();

    /// <summary>
    ///   Start a transaction on a given connection . Every SQL quury
    ///   and SQL command executed after call on transaction start and before
    ///   transaction commit or rollback should be nested in this transaction.
    /// </summary>
    protected internal abstract void sqlTransactStart();

    /// <summary>
    ///   Transaction commit using given transaction identifier.
    /// </summary>
    protected internal abstract void sqlTransactCommit();

    /// <summary>
    ///   Execute the SQL_GM command using given connection.
    /// </summary>
    /// <param name="_command">
    ///   command to be executed.
    /// </param>
    protected internal abstract void sqlExec(
      [In] string _command
    );

    /// <summary>
    ///   Perform defined query.
    /// </summary>
    /// <param name="_query">
    ///   query to be executed
    /// </param>
    protected internal abstract void sqlQueryOpen(
      [In] string _query
    );

    /// <summary>
    ///   Query close.
    /// </summary>
    protected internal abstract void sqlQueryClose();

    /// <summary>
    ///   Get first entry of executed query.
    /// </summary>
    protected internal abstract void sqlQueryMoveFirst();

    /// <summary>
    ///   Get next entry of executed query.
    /// </summary>
    protected internal abstract void sqlQueryMoveNext();

    /// <summary>
    ///   True if there is no more data to read.
    /// </summary>
    /// <returns>
    ///   True if there is no more data to read.
    /// </returns>
    protected internal abstract bool sqlQueryEof();

    /// <summary>
    ///   Get shape from current position of query.
    /// </summary>
    /// <param name="_uid">
    ///   Shape's UID
    /// </param>
    /// <param name="_shapetype">
    ///   type of shape
    /// </param>
    protected internal abstract void sqlQueryGetGeometry(
      [In] int _uid,
      [In] TGIS_ShapeType _shapetype
    );

    /// <summary>
    ///   Get the value of a field from the current record of query.
    /// </summary>
    /// <param name="_name">
    ///   name of the field
    /// </param>
    /// <returns>
    ///   value of the field
    /// </returns>
    [return: Variant]
    protected internal abstract object sqlQueryGetField(
      [In] string _name
    );

    /// <summary>
    ///   Get the value of a field from the current record of query.
    /// </summary>
    /// <param name="_id">
    ///   number of the field
    /// </param>
    /// <returns>
    ///   value of the field
    /// </returns>
    [return: Variant]
    protected internal abstract object sqlQueryGetFieldById(
      [In] int _id
    );

    /// <summary>
    ///   Get the name of UID column of query.
    /// </summary>
    /// <returns>
    ///   name of the column
    /// </returns>
    protected internal abstract string sqlQueryNameGEOUID();

    /// <summary>
    ///   Get the value of UID field from the current record of query.
    /// </summary>
    /// <returns>
    ///   value of the field
    /// </returns>
    [return: Variant]
    protected internal abstract object sqlQueryGetGEOUID();

    /// <summary>
    ///   Get the value of shape type field from the current record of query.
    /// </summary>
    /// <returns>
    ///   value of the field
    /// </returns>
    [return: Variant]
    protected internal abstract object sqlQueryGetSHAPETYPE();

    /// <summary>
    ///   Get the value of minimal X coordinate from the current record of query.
    /// </summary>
    /// <returns>
    ///   value of the field
    /// </returns>
    [return: Variant]
    protected internal abstract object sqlQueryGetXMIN();

    /// <summary>
    ///   Get the value of minimal Y coordinate from the current record of query.
    /// </summary>
    /// <returns>
    ///   value of the field
    /// </returns>
    [return: Variant]
    protected internal abstract object sqlQueryGetYMIN();

    /// <summary>
    ///   Setup query with columns structure.
    /// </summary>
    /// <param name="_uidname">
    ///   name of the column where UID resid, if empty do not set any
    /// </param>
    protected internal abstract void sqlQueryStructure(
      [In] string _uidname
    );

    /// <summary>
    ///   Create a cursor for adding rows to a table.
    /// </summary>
    /// <param name="_id">
    /// id of query/cursor          
    /// </param>
    /// <param name="_table">
    /// name of table
    /// </param>
    protected internal abstract void sqlTableAppend(
      [In] int _id,
      [In] string _table
    );

    /// <summary>
    ///   Create a cursor for reading from a table.
    /// </summary>
    /// <param name="_id">
    ///   id of query/cursor
    /// </param>
    /// <param name="_table">
    ///   name of table
    /// </param>
    /// <param name="_filter">
    ///   filter to read only required part
    /// </param>
    protected internal abstract void sqlTableOpenRead(
      [In] int _id,
      [In] string _table,
      [In] string _filter
    );

    /// <summary>
    ///   Create a cursor for random accesfrom a table, searching record via UID.
    /// </summary>
    /// <param name="_id">
    ///   id of query/cursor
    /// </param>
    /// <param name="_table">
    ///   name of table
    /// </param>
    /// <param name="_uidCol">
    ///   UID column name
    /// </param>
    /// <param name="_uidVal">
    ///   UID value
    /// </param>
    protected internal abstract void sqlTableOpenWrite(
      [In] int _id,
      [In] string _table,
      [In] string _uidCol,
      [In] int _uidVal
    );

    /// <summary>
    ///   Add row to table. Called after new record was created
    /// and field was set.
    /// </summary>
    /// <param name="_id">
    ///   id of query/cursor
    /// </param>
    protected internal abstract void sqlTablePost(
      [In] int _id
    );

    /// <summary>
    ///  Close a cursor.
    /// </summary>
    /// <param name="_id">
    ///   id of query/cursor
    /// </param>
    protected internal abstract void sqlTableClose(
      [In] int _id
    );

    /// <summary>
    ///   Set shape in current record in table.
    /// </summary>
    /// <param name="_id">
    ///   id of query/cursor
    /// </param>
    /// <param name="_name">
    ///   name of field which contains data of this shape
    /// </param>
    /// <param name="_shp">
    ///   shape
    /// </param>
    protected internal abstract void sqlTableSetGeometry(
      [In] int _id,
      [In] string _name,
      [In] TGIS_Shape _shp
    );

    /// <summary>
    ///   Get the value of a field from the current record of query.
    /// </summary>
    /// <param name="_id">
    ///   id of query/cursor
    /// </param>
    /// <param name="_name">
    ///   name of the field
    /// </param>
    /// <returns>
    ///   value of the field
    /// </returns>
    [return: Variant]
    protected internal abstract object sqlTableGetField(
      [In] int _id,
      [In] string _name
    );

    /// <summary>
    ///   Set the value of a field in the current record of table.
    /// </summary>
    /// <param name="_id">
    ///   id of query/cursor
    /// </param>
    /// <param name="_name">
    ///   name of the field
    /// </param>
    /// <param name="_val">
    ///   value of the field
    /// </param>
    protected internal abstract void sqlTableSetField(
      [In] int _id,
      [In] string _name,
      [In] [Variant] object _val
    );

    /// <summary>
    ///   Checks if cursor read position reach the end of recordset.
    /// </summary>
    /// <param name="_id">
    ///   id of query/cursor
    /// </param>
    /// <returns>
    ///   true if no more data to read
    /// </returns>
    protected internal abstract bool sqlTableEof(
      [In] int _id
    );

    /// <summary>
    ///   Get sql parameter by name. If not found empty string will be returned.
    /// </summary>
    /// <param name="_name">
    ///   name of parameter
    /// </param>
    /// <returns>
    ///   value of parameter
    /// </returns>
    protected internal string getSQLParameter(
      [In] string _name
    )
    {
      // Result holds the raw value stored under the name, with no trimming or conversion.
      string result;

      // Uses name=value lookup on the parameter list. A missing name gives the list's empty value
      // rather than an exception.
      result = FSQLParameters.get_Values( _name ) ;

      // The string is returned as stored. Callers needing a number must parse it themselves.
      return result;
    }

    /// <summary>
    ///   Set sql parameter with given value.
    /// </summary>
    /// <param name="_name">
    ///   name of parameter
    /// </param>
    /// <param name="_value">
    ///   value of parameter
    /// </param>
    protected internal void setSQLParameter(
      [In] string _name,
      [In] string _value
    )
    {
      // set_Values replaces an existing entry for the name or adds a new one, so names stay unique
      // in FSQLParameters.
      FSQLParameters.set_Values( _name, _value ) ;
    }

    /// <summary>
    ///   Callback function for filling user name and password.
    /// </summary>
    /// <param name="_token">
    ///   Error token or empty string
    /// </param>
    /// <returns>
    ///   User password
    /// </returns>
    protected internal string passwordCallBack(
      [In] string _token
    )
    {
      // Returns the password for this layer and token. It may be remembered, supplied by
      // FOnPassword, or the token itself.
      string result;

      // The stored password list is checked first, keyed by layer name and token. Only when that
      // lookup fails the comparison below is FOnPassword consulted. So a layer that asks again
      // with the same name and token gets the remembered answer without raising the event.
      result = LorlaRel.NDK.Units.GisDefs.GisPasswordList().Get( Name, _token ) ;
      // The callback path runs only when this comparison of the looked-up value yields zero.
      // Otherwise the stored value is returned unchanged.
      if( Elrevia.Delphi.Units.System.bdb( result, "" ) == 0 )
      {
        // Callback
        if( FOnPassword != null )
        {
          // The handler receives the token wrapped in event args. Its return value becomes the
          // answer as given, with no check on what it returns.
          result = FOnPassword(this, new TGIS_TemplateProducerEventArgs(_token)) ;
        }
        else
        {
          // With no handler attached, the token itself is returned as the answer. A caller
          // therefore always gets a string back, never a null from this branch.
          result = _token;
        }
        // Whatever was found is stored under the same name and token, including the token echoed
        // back when no handler is set. Later calls for this pair are then answered from the list
        // and never reach FOnPassword again, even if the handler is attached afterwards.
        LorlaRel.NDK.Units.GisDefs.GisPasswordList().Add( Name, _token, result ) ;
      }
      return result;
    }

    /// <summary>
    ///   Read record from current cursor position.
    /// </summary>
    protected internal void readShape()
    {
        // Reads one record at the current query cursor. A query must already be open and
        // positioned, so the caller must check sqlQueryEof before calling.
        int uid;
        TGIS_ShapeType shpType;

        // Called once per record so long reads keep the busy indicator moving.
        hourglassShake();
        // The UID is converted implicitly from the variant returned for the current record. A
        // value that cannot convert to int fails here, before any geometry is read.
        uid = Elrevia.Vcl.VariantHelper.op_Implicit(sqlQueryGetGEOUID());
        shpType = TGIS_ShapeType.gisShapeTypeUnknown;

        // The type passed is always gisShapeTypeUnknown. Working out the actual geometry type, and
        // filling currShape, is left to the concrete sqlQueryGetGeometry.
        sqlQueryGetGeometry(uid, shpType );        
        // currShape is replaced by the result of getEdited, so a pending edited version of this
        // shape takes precedence over what was just read from the query. Callers must read
        // currShape only after this line.
        currShape = getEdited( currShape );
    }

    /// <summary>
    /// Create an instance of initialized class.
    /// </summary>
    public TGIS_LayerSqlGmAbstract()
    {
      // All three string lists are created before any other use. getSQLParameter and
      // setSQLParameter dereference FSQLParameters without a null check.
      FSQLParameters = new TStringList();
      FSQLDialectList = new TStringList();
      // Commands held here are meant to be run before the layer is opened. The list starts empty.
      FSQLCommands = new TStringList();
      // The four shape contexts are created once, with no owner or layer and a uid of -1. They are
      // kept as reusable holders for reading records rather than being created per row.
      currPoint = new TGIS_ShapePoint( null, null, false, -1, null ) ;
      currMultipoint = new TGIS_ShapeMultiPoint( null, null, false, -1, null ) ;
      currArc = new TGIS_ShapeArc( null, null, false, -1, null ) ;
      currPolygon = new TGIS_ShapePolygon( null, null, false, -1, null ) ;
      // tmpPasswords is created here but passwordCallBack uses the list from GisDefs, not this
      // one.
      tmpPasswords = new TGIS_PasswordList();
      // efb starts false for every new instance.
      efb = false;
    }
  }
}
