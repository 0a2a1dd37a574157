/*
 * Implements an abstract vector layer that reads shapes and attributes from a spatial database
 * through a native library and a generic SQL driver object, oGisDb. The constructor loads the
 * library and resolves its entry points. setUp then calls macroConnect, which merges connection
 * parameters, picks the SQL dialect, builds the indexed list of command templates and reads
 * catalogue rows to learn table and column names, coordinate origins, scales, grid sizes and
 * storage flags. MoveFirst turns the search extent into tile ranges and opens a query; MoveNext
 * and readShape walk its rows, and createFromSCB decodes packed geometry bytes into shapes.
 * Writing goes through SaveData, which alters the feature table and then deletes or updates
 * touched shapes inside transactions, while subclasses supply the abstract sqlQuery and sqlTable
 * methods that read the current row and write geometry.
 */
namespace LorlaRel.NDK {

  using System;
  using System.IO;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;
  using Elrevia.Vcl;
  using T1 = System.String;
  using T2 = System.Int32;
  using T4 = Elrevia.Vcl.TStringList;
  using T7 = Elrevia.Vcl.TNotifyEvent;
  using T8 = System.Object;
  using T18 = System.Boolean;
  using T23 = Elrevia.Vcl.TStrings;

  using LorlaRel.NDK.Units ;

  using asm = LorlaRel.NDK.Units.GisLayerSqlSde ;
  using cs = LorlaRel.NDK.Units.GisLayerSqlSdeString ;
  using SysUtils = Elrevia.Vcl.Units.SysUtils ;
  using DelphiSystem = Elrevia.Delphi.Units.System ;

  /// <summary>
  ///   Abstract layer for a complex sql layer which could contain metadata.
  /// </summary>
  [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerSqlSde")]
  public abstract class TGIS_LayerSqlSdeAbstract
    : TGIS_LayerVector
  {

    #region SqlSdeClassInfo

    /// <summary>
    ///   ClassInfo definition.
    /// </summary>
    [System.CLSCompliant(false)]
    [System.Runtime.InteropServices.ComVisible(false)]
    public class SqlSdeClassInfo
       : TGIS_LayerVector.LayerVectorClassInfo
      {
          /// <summary>
          ///   ClassInfo instance.
          /// </summary>
          public static TGIS_LayerSqlSdeAbstract.SqlSdeClassInfo Instance ;
          /// <summary>
          /// Creates the shared Instance once, then forces the layer class's own static constructor
          /// to run, so the unit the layer depends on is initialized before this class info is
          /// used.
          /// </summary>
          static SqlSdeClassInfo(   )
          {
            Instance = new TGIS_LayerSqlSdeAbstract.SqlSdeClassInfo(  ) ;
            RuntimeHelpers.RunClassConstructor(  typeof( LorlaRel.NDK.TGIS_LayerSqlSdeAbstract ).TypeHandle ) ;
          }
          /// <summary>
          ///   ClassInfo constructor;
          /// </summary>
          public SqlSdeClassInfo(   )
          : base(   )
          {
            // Points the class info at the abstract layer type and chains it to the vector layer's
            // class info as its parent.
            FInstanceTypeHandle = typeof( LorlaRel.NDK.TGIS_LayerSqlSdeAbstract ).TypeHandle ;
            FClassParent   = LorlaRel.NDK.TGIS_LayerVector.LayerVectorClassInfo.egs;
          }
          #region CreateObject
          /// <summary>
          ///   New instance of TGIS_LayerSqlSdeAbstract class.
          /// </summary>
          /// <returns>
          ///   New instance.
          /// </returns>
          public  override Object CreateObject(
                                       )
          {
            // Always yields null: the layer type is abstract, so this class info never creates an
            // instance itself.
            Object res ;
            res = null ;
            return res ;
          }
          #endregion CreateObject

    }
    #endregion SqlSdeClassInfo

    #region fields

    /// <summary>
    /// These are single-bit flags (1 &lt;&lt; 24 and 1 &lt;&lt; 25) that setUp tests against
    /// eflags. storageType holds exactly one of them, and storTypeIsSdeBinary and storTypeIsOgcWkb
    /// compare against them.
    /// </summary>
    private const T2 SE_GEOMETRY_TYPE_BINARY = 16777216 ;
    private const T2 SE_GEOMETRY_TYPE_OGC    = 33554432 ;

    /// <summary>
    /// When non-empty, this name replaces nameTableFeatures as the value of ViewFeatures, which
    /// every select built by MoveFirst and macroFetchRecord uses.
    /// </summary>
    internal T1 viewFeaturesOverride ;
    /// <summary>
    /// Single-handler storage for the two dialect events. prepareCommandList invokes them around
    /// the template rebuild, and the event accessors replace or clear the stored handler rather
    /// than combining delegates.
    /// </summary>
    internal T7 beforeDialectChangeHandler ;
    internal T7 afterDialectChangeHandler ;
    /// <summary>
    /// FSQLParameters holds named connection parameters. FSQLDialectList holds the named dialect
    /// substitutions applied by the template producer. FSQLCommands holds the 88 command templates,
    /// which getCmd addresses by index.
    /// </summary>
    protected internal T4 FSQLParameters ;
    protected internal T4 FSQLDialectList ;
    protected internal T4 FSQLCommands ;
    /// <summary>
    /// Reset to 0 each time MoveFirst opens a query.
    /// </summary>
    protected internal T2 memGID ;
    /// <summary>
    /// Set only while GetShape's fallback MoveFirst call runs. While it is true, MoveFirst ignores
    /// JoinPrimary and joins on the table-qualified GEOUID column.
    /// </summary>
    protected internal T18 disableJoinPrimary ;
    /// <summary>
    /// FDLLHandle is the library handle from initializeDLL and is released by finalizeDLL. SDE is
    /// the native instance from initializeSDE; every packed-read call receives it, and Dispose
    /// finalizes it.
    /// </summary>
    protected internal IntPtr FDLLHandle ;
    protected internal IntPtr SDE ;
    /// <summary>
    /// Passwords collected for this layer. macroConnect merges them into the global password list,
    /// and Dispose frees the list.
    /// </summary>
    protected internal TGIS_PasswordList tmpPasswords ;
    /// <summary>
    /// While isFirst is set, the next MoveNext reads the current row without advancing. Eof reports
    /// isEof, which is set when the rows and candidates are exhausted or on any error during a
    /// cursor move.
    /// </summary>
    protected internal T18 isFirst ;
    /// <summary>
    /// Layer table string taken from a connection parameter in macroConnect. parseConfigLayerName
    /// splits it into strName, strSchema and strCatalog.
    /// </summary>
    protected internal T1 currTable ;
    protected internal T18 isEof ;
    /// <summary>
    /// Holds SE_GEOMETRY_TYPE_BINARY or SE_GEOMETRY_TYPE_OGC, as chosen from eflags in setUp.
    /// </summary>
    protected internal T2 storageType ;
    protected internal T18 hasElevation ;
    protected internal T18 hasMeasure ;
    /// <summary>
    /// Spatial index grid cell sizes for three levels, read in setUp. A failed read sets all three
    /// to 0, and a non-positive first size makes MoveFirst skip the tile filter.
    /// </summary>
    protected internal double idxGridSize1 ;
    protected internal double idxGridSize2 ;
    protected internal double idxGridSize3 ;
    /// <summary>
    /// Layer flags read in setUp; their bits choose DefaultShapeType and storageType.
    /// </summary>
    protected internal T2 eflags ;
    /// <summary>
    /// False origin and scales of the primary spatial reference. A stored integer coordinate x maps
    /// to falseX + x / scaleXY, and MoveFirst applies the inverse, (value - falseX) * scaleXY, when
    /// filtering.
    /// </summary>
    protected internal double falseX ;
    protected internal double falseY ;
    protected internal double falseZ ;
    protected internal double falseM ;
    protected internal double scaleXY ;
    protected internal double scaleZ ;
    protected internal double scaleM ;
    /// <summary>
    /// The same set of values for the secondary spatial reference. The decoders use them in place
    /// of the primary values only when isSecondarySrid is true.
    /// </summary>
    protected internal double falseX2 ;
    protected internal double falseY2 ;
    protected internal double falseZ2 ;
    protected internal double falseM2 ;
    protected internal double scaleXY2 ;
    protected internal double scaleZ2 ;
    protected internal double scaleM2 ;
    protected internal T18 isSecondarySrid ;
    /// <summary>
    /// Column and table names learned from the catalogue rows in macroConnect. nameTableIndex is
    /// built from the layer row and names the index table that MoveFirst and macroShapeDelete use.
    /// </summary>
    protected internal T1 nameColumnGeoUid ;
    protected internal T1 nameColumnFeaUid ;
    protected internal T1 nameColumnGeometry ;
    protected internal T1 nameTableFeatures ;
    protected internal T1 nameTableGeometry ;
    protected internal T1 nameTableIndex ;
    /// <summary>
    /// Set to -1 at the end of setUp.
    /// </summary>
    protected internal T2 fixGEOUID ;
    /// <summary>
    /// Set by MoveFirst from a token test on the scope query.
    /// </summary>
    protected internal T18 fullSearch ;
    /// <summary>
    /// currShape is the shape at the cursor and is cleared on every cursor move. The four typed
    /// shapes are created once in the constructor and freed in Dispose.
    /// </summary>
    protected internal TGIS_Shape currShape ;
    protected internal TGIS_ShapePoint currPoint ;
    protected internal TGIS_ShapeArc currArc ;
    protected internal TGIS_ShapePolygon currPolygon ;
    protected internal TGIS_ShapeMultiPoint currMultipoint ;
    /// <summary>
    /// Reset to -1 by macroUpdateStart.
    /// </summary>
    protected internal T2 lastUid ;
    /// <summary>
    /// Copies of CodePage, OutCodePage and JoinCodePage, taken at the start of MoveFirst and
    /// SaveData. macroShapeUpdate converts string values when iCodePage and iOutCodePage differ.
    /// </summary>
    protected internal T2 iCodePage ;
    protected internal T2 iOutCodePage ;
    protected internal T2 iJoinCodePage ;
    /// <summary>
    /// When true, macroMasterCreate, macroMasterUpdate, macroTableCreate, macroTableAlter,
    /// macroTableSetField, macroShapeDelete and macroShapeUpdate do nothing, and SaveData returns
    /// at once. Build, ImportLayer, macroUidNew and macroTableDrop also skip their
    /// unimplemented-operation exceptions.
    /// </summary>
    protected internal T18 isReadOnly ;
    /// <summary>
    /// Catalog, schema and name parts of the layer table, filled by parseConfigLayerName. Whether
    /// the catalog is empty decides whether a filter template wraps it in the catalogue queries.
    /// </summary>
    protected internal T1 strCatalog ;
    protected internal T1 strSchema ;
    protected internal T1 strName ;
    /// <summary>
    /// SQL driver behind every query, exec, table and transaction call. Its IsMSSQL, IsOracle and
    /// IsInterbase flags select dialect-specific templates.
    /// </summary>
    protected internal TGIS_DbAbstract oGisDb ;

    #endregion fields

    #region ctors

    /// <summary>
    ///   Create object and initialize members.
    /// </summary>
    public TGIS_LayerSqlSdeAbstract(   ) 
    : base(  ) {
      // Cleared first, so finalizeDLL sees no handle if loading fails.
      FDLLHandle = IntPtr.Zero ; 
      // A false result from initializeDLL becomes an abort. That abort, or any other load error,
      // is rethrown as a single file-read EGIS_Exception, so construction fails before any list is
      // allocated.
      try {
        // initialize DLL
        if ( !initializeDLL(  ) 
        )       SysUtils.Abort(   ) ; 
      } catch ( Exception ) {
        throw new EGIS_Exception( GisResource.GIS_RS_ERR_FILEREAD, cs.a20, 0 ); 
      }
      // The lists start empty. FSQLCommands is filled later by prepareCommandList, so getCmd has
      // nothing to return before that.
      FSQLParameters      = new TStringList(   ) ;  
      FSQLDialectList = new TStringList(   ) ;  
      FSQLCommands      = new TStringList(   ) ;
      
      // Reusable typed shapes with uid -1 and no owning layer, kept for the layer's lifetime and
      // freed in Dispose.
      currPoint = new TGIS_ShapePoint( null, null, false,-1, null );
      currMultipoint    = new TGIS_ShapeMultiPoint( null,null,false,-1, null );
      currArc = new TGIS_ShapeArc( null, null, false, -1, null );
      currPolygon = new TGIS_ShapePolygon( null, null, false, -1, null );
      tmpPasswords     = new TGIS_PasswordList(   ) ;
      disableJoinPrimary = false ;
    }

    /// <summary>
    /// Forces the static constructor of the GisLayerSqlSde unit to run before any instance uses the
    /// unit's static entry-point fields and helpers.
    /// </summary>
    static TGIS_LayerSqlSdeAbstract(   ) {
      RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisLayerSqlSde ).TypeHandle ) ;
    }
    #endregion ctors

    #region protected

      #region sqlQueryGetGeometry
      /// <summary>
      ///   Perform an unit specific method to read shape from a database.
      /// </summary>
      /// <param name="_uid">
      ///   uid of the shape to be read
      /// </param>
      /// <param name="_shapetype">
      ///   Shape type;
      /// </param>
      /// <param name="_points">
      ///   number of points to be read; can be has any meaning if not applicable for
      ///   particular implementation
      /// </param>
      protected internal abstract void sqlQueryGetGeometry( 
                                                    [In] int _uid,
                                                    [In] TGIS_ShapeType _shapetype,
                                                    [In] int _points
                                                           ) ;
      #endregion sqlQueryGetGeometry
      #region sqlQueryNameGEOUID
      /// <summary>
      ///   Perform an unit specific method to get UID column name for featuer geometry.
      /// </summary>
      /// <returns>
      ///   UID column name
      /// </returns>
      protected internal abstract String sqlQueryNameGEOUID(
                                                           ) ;
      #endregion sqlQueryNameGEOUID
      #region sqlQueryGetGEOUID
      /// <summary>
      ///   Perform an unit specific method to get UID column value for featuer geometry.
      /// </summary>
      /// <returns>
      ///   UID column value
      /// </returns>
      [return: Elrevia.Vcl.OleVariant]
      protected internal abstract object sqlQueryGetGEOUID(
                                                           ) ;
      #endregion sqlQueryGetGEOUID
      #region sqlQueryGetNUMOFPTS
      /// <summary>
      ///   Perform an unit specific method to get object type defnition.
      /// </summary>
      /// <returns>
      ///   Value
      /// </returns>
      [return: Elrevia.Vcl.OleVariant]
      protected internal abstract object sqlQueryGetNUMOFPTS(
                                                            ) ;
      #endregion sqlQueryGetNUMOFPTS
      #region sqlTableAppend
      /// <summary>
      ///   Create a new record in a database table.
      /// </summary>
      /// <param name="_id">
      ///   unique id of the opened table
      /// </param>
      /// <param name="_table">
      ///   table name
      /// </param>
      protected internal abstract void sqlTableAppend( 
                                               [In] int _id,
                                               [In] String _table
                                                      ) ;
      #endregion sqlTableAppend
      #region sqlTableOpenWrite
      /// <summary>
      ///   Open a database table for insert/write.
      /// </summary>
      /// <param name="_id">
      ///   unique id of the opened table
      /// </param>
      /// <param name="_table">
      ///   table name
      /// </param>
      /// <param name="_uidCol">
      ///   column name for uid number; if empty no filter is applied
      ///   and _uidVal should be -1
      /// </param>
      /// <param name="_uidVal">
      ///   numeric value for uid; can be -1 to use previously defined
      ///   datasource
      /// </param>
      protected internal abstract void sqlTableOpenWrite( 
                                                   [In] int _id,
                                                   [In] String _table,
                                                   [In] String _uidCol,
                                                   [In] int _uidVal
                                                          ) ;
      #endregion sqlTableOpenWrite
      #region sqlTableSetGeometry
      /// <summary>
      ///   Set geometry to the field on an open sql table.    
      /// </summary>
      /// <param name="_id">
      ///   unique id of the opened table
      /// </param>
      /// <param name="_name">
      ///   name of the column
      /// </param>
      /// <param name="_shp">
      ///   geometry
      /// </param>
      protected internal abstract void sqlTableSetGeometry( 
                                                    [In] int _id,
                                                    [In] String _name,
                                                    [In] TGIS_Shape _shp
                                                          ) ;
      #endregion sqlTableSetGeometry

      #region getTableMaster
      /// <summary>
      ///   Get table name that holds layers or tables definition.
      /// </summary>
      /// <returns>
      ///   Table name
      /// </returns>
      protected internal  T1 getTableMaster(
                                           ) {
        // Returns entry 46 of the command list after dialect substitution, so the result is valid
        // only after prepareCommandList has run.
        T1 res;
        res  = getCmd( 46);
        return res;
      }
      #endregion getTableMaster
      #region getTableGeometry
      /// <summary>
      ///   Get table name that holds geometry definition.
      /// </summary>
      /// <returns>
      ///   Table name. If not defined then empty string is returned.
      /// </returns>
      protected internal  T1 getTableGeometry(
                                             ) {
        T1 res;
        // A schema prefix is added only when a schema is set and the driver reports MSSQL or
        // Oracle; the pattern takes the schema and the table name as its two arguments. Otherwise
        // the bare name is returned, which stays null until macroConnect finds the catalogue row.
        if ( !String.IsNullOrEmpty( strSchema ) ) { 
          if ( ( oGisDb.IsMSSQL )|| ( oGisDb.IsOracle ) ) { 
            res = SysUtils.Format( TextHelpers.DecodeBase64Unicode( "JQBzAC4AJQBzAA==" ), new T8[] { strSchema, nameTableGeometry } )  ;
          }
          else {
            res = nameTableGeometry ;
          } 
        }
        else {
          res = nameTableGeometry ;
        } 
        return res;
      }
      #endregion getTableGeometry
      #region getTableFeatures
      /// <summary>
      ///   Get table name that holds features definition.
      /// </summary>
      /// <returns>
      ///   Table name. If not defined then empty string is returned.
      /// </returns>
      protected internal  T1 getTableFeatures(
                                             ) {
        T1 res;
        // Same rule as getTableGeometry, applied to the features table name.
        if ( !String.IsNullOrEmpty( strSchema ) ) { 
          if ( ( oGisDb.IsMSSQL )|| ( oGisDb.IsOracle ) ) { 
            res = SysUtils.Format( TextHelpers.DecodeBase64Unicode( "JQBzAC4AJQBzAA==" ), new T8[] { strSchema, nameTableFeatures } )  ;
          }
          else {
            res = nameTableFeatures ;
          } 
        }
        else {
          res = nameTableFeatures ;
        } 
        return res;
      }
      #endregion getTableFeatures
      #region getViewFeatures
      /// <summary>
      ///   Get table name that holds features definition as it will
      ///   be used for all queries. Could be a virtual name if
      ///   method ViewFeatures was called.
      /// </summary>
      /// <returns>
      ///   Table name
      /// </returns>
      protected internal  T1 getViewFeatures(
                                            ) {
        T1 res;
        // An empty override counts as unset. The fallback is the bare features table name, without
        // the schema prefix that getTableFeatures may add.
        if ( !String.IsNullOrEmpty( viewFeaturesOverride ) ) {
          res = viewFeaturesOverride ;
        }
        else {
          res = nameTableFeatures ;
        } 
        return res;
      }
      #endregion getViewFeatures  
      #region getSQLParameter
      /// <summary>
      ///   Get SQL initialization parameter.
      /// </summary>
      /// <param name="_name">
      ///   parameter name
      /// </param>
      /// <returns>
      ///   parameter value
      /// </returns>
      protected internal  T1 getSQLParameter(
                                              [In] T1 _name
                                            ) {
        T1 res;
        // Reads the value stored under the name. macroConnect treats an empty result as a missing
        // parameter.
        res = FSQLParameters.get_Values(_name) ;
        return res;
      }
      #endregion getSQLParameter
      #region setSQLParameter
      /// <summary>
      ///   Set SQL initialization parameter.
      /// </summary>
      /// <param name="_name">
      ///   parameter name
      /// </param>
      /// <param name="_value">
      ///   parameter value
      /// </param>
      protected internal  void setSQLParameter(
                                            [In] String _name, 
                                            [In] String _value 
                                               ) {
        // Writes through the list's Values, so an existing entry with this name is replaced rather
        // than duplicated.
        FSQLParameters.set_Values(_name, _value );
      }
      #endregion setSQLParameter
      #region initializeDLL
      /// <summary>
      ///   Initialize DLL.
      /// </summary>
      /// <returns>
      ///   	True is success.
      /// </returns>
      protected internal bool initializeDLL(
                                           ) {
        bool res;
        try {
          // load DLL
          FDLLHandle = GisDefs.LoadLibraryWithinHinstance( "" );
          res = ( FDLLHandle != IntPtr.Zero );
          if ( res ) {
            // Initialization
            loadProcAddress( this, ref asm.SdeHandle1, TextHelpers.DecodeBase64Unicode( "XwBnAGUAdABWAGUAcgBzAGkAbwBuAA==" ) ) ;
            loadProcAddress( this, ref asm.SdeHandle2, cs.a2   ) ;
            loadProcAddress( this, ref asm.SdeHandle3, cs.a3   ) ;
            loadProcAddress( this, ref asm.SdeHandle4, TextHelpers.DecodeBase64Unicode( "XwBzAGQAZQBHAGUAdABMAGEAcwB0AEUAcgByAG8AcgBNAHMAZwA=" ) ) ; 
            loadProcAddress( this, ref asm.SdeHandle5, TextHelpers.DecodeBase64Unicode( "XwBzAGQAZQBSAGUAYQBkAFAAYQBjAGsAZQBkAEQAdwBvAHIAZAA=" ) ) ;               
          }
        } catch ( Exception ) {
          // Every failure, including aborts from loadProcAddress, leaves this method as the same
          // EGIS_Exception.
          throw new EGIS_Exception( GisResource.GIS_RS_ERR_FILEREAD, cs.a20, 0 ); 
        }
        return res;
      }
      #endregion initializeDLL
      #region finalizeDLL
      /// <summary>
      ///   Finalize DLL.
      /// </summary>
      protected internal void finalizeDLL(
                                         ) {

        // Guarded on the handle and reset to zero afterwards, so repeated calls release the
        // library only once.
        if ( FDLLHandle != IntPtr.Zero ) {
          // Unload DLL
          GdiInterop.GdiNative.YuDkYocuH( FDLLHandle );  
          FDLLHandle = IntPtr.Zero;
        }

      }
      #endregion finalizeDLL
      #region initializeSDE
      /// <summary>
      ///   Initialize SDE database.
      /// </summary>
      protected internal void initializeSDE(
                                           ) {        
        // create core SDE instance
        SDE = asm.SdeInitialize( GisDefs.GisKeyList().Get( TextHelpers.DecodeBase64Unicode( "UwBEAE8A" ), TextHelpers.DecodeBase64Unicode( "UABBAFMAUwA=" ) ) ); 
        
        // Called right after the native instance is created; the returned message is discarded
        // here.
        getLastErrorMsg();
      }
      #endregion initializeSDE
      #region getLastErrorMsg
      /// <summary>
      ///   Retrieve last error.
      /// </summary>
      /// <returns>
      /// Msg
      /// </returns>
      protected internal T1 getLastErrorMsg(
                                            ) {
        T1 res;

        T1 msg = null;
        
        // The native call fills msg by reference. The result is a fixed prefix followed by that
        // text, so it is never empty, even when msg stays null.
        asm.SdeGetLastErrorMsg(SDE, ref msg);

        res = TextHelpers.DecodeBase64Unicode( "CgANAA==" ) + msg;

        return res;
     }
     #endregion getLastErrorMsg
     #region getCmdFEAUID
      /// <summary>
      ///   Get SQL statement FEAUID column name.
      /// </summary>
      /// <returns>
      ///   String
      /// </returns>
      protected internal T1 getCmdFEAUID(
                                        )
      {
        T1 res;

        // Unlike the other getCmd wrappers, this returns the catalogue-derived column name rather
        // than a template entry.
        res = nameColumnFeaUid;

        return res;
      }
      #endregion getCmdFEAUID
      #region getCmdSHAPETYPE
      /// <summary>
      ///   Get SQL statement column name for shapes type.
      /// </summary>
      /// <returns>
      ///   String
      /// </returns>
      protected internal T1 getCmdSHAPETYPE(
                                           )
      {
        T1 res;
        
        // Template entries 68, 67, 47, 49 and 66 back these column-name wrappers. They return
        // resolved text only after prepareCommandList and the dialect setup in macroConnect have
        // run.
        res = getCmd( 68);
        
        return res;
      }
      #endregion getCmdSHAPETYPE
     #region getCmdNUMOFPTS
      /// <summary>
      ///   Get SQL statement column name for a number of shape points.
      /// </summary>
      /// <returns>
      ///   String
      /// </returns>
      protected internal T1 getCmdNUMOFPTS(
                                          )
      {
        T1 res;

        res = getCmd( 67);

        return res;
      }
      #endregion getCmdNUMOFPTS
      #region getCmdXMIN
      /// <summary>
      ///   Get SQL statement XMIN column name.
      /// </summary>
      /// <returns>
      ///   String
      /// </returns>
      protected internal T1 getCmdXMIN(
                                      )
      {
        T1 res;

        res = getCmd( 47);

        return res;
      }
      #endregion getCmdXMIN
      #region getCmdYMIN
      /// <summary>
      ///   Get SQL statement YMIN column name.
      /// </summary>
      /// <returns>
      ///   String
      /// </returns>
      protected internal T1 getCmdYMIN(
                                      )
      {
        T1 res;

        res = getCmd( 49);

        return res;
      }
      #endregion getCmdYMIN
      #region getCmdGEOMETRY
      /// <summary>
      ///      Get SQL statement geometry field name.
      /// </summary>
      /// <returns>
      ///      String.
      /// </returns>
      protected internal T1 getCmdGEOMETRY(
                                          )
      {
        T1 res;

        res = getCmd( 66);

        return res;
      }
      #endregion getCmdGEOMETRY

      #region readShape

      /// <summary>
      ///   Read shape form a layer.
      /// </summary>
      protected internal void readShape(
                                       ) {
        int points;
        TGIS_ShapeType type;
        int Uid;

        hourglassShake(  ) ;

        // The geometry uid comes from the subclass's value for the current row. A non-numeric
        // value raises here, and MoveNext then sets Eof.
        Uid = Convert.ToInt32( sqlQueryGetGEOUID(  ) ) ;

        // The layer-wide DefaultShapeType chosen in setUp is used for every row. Points skip the
        // point-count query and pass a count of 1.
        type = DefaultShapeType ;

        if ( type == TGIS_ShapeType.gisShapeTypePoint ) {
            points = 1;
        } else {
            points = Convert.ToInt32( sqlQueryGetNUMOFPTS(  ) ) ;
        }
        // The code reads currShape right after sqlQueryGetGeometry, so the subclass must leave the
        // decoded shape there. The shape is then passed through getEdited before it stays the
        // cursor shape.
        sqlQueryGetGeometry( Uid, type, points ) ;

        currShape = getEdited( currShape ) ;
      }
      #endregion readShape
      #region passwordCallBack
      /// <summary>
      ///   Internal template producer callBack function for file password.
      /// </summary>
      /// <param name="_token">
      ///   token to be changed
      /// </param>
      /// <returns>
      ///   new token
      /// </returns>
      protected internal  T1 passwordCallBack(
                                              [In] T1 _token
                                           ) {
        T1 res ;
        // Looks the token up under this layer's name in the global password list. On a miss it
        // asks the OnPassword handler, or keeps the token unchanged when there is none, and stores
        // the answer so later lookups of the same token hit. Example: token X with no stored entry
        // and no handler returns X and records X for X.
        res = GisDefs.GisPasswordList().Get( Name, _token ) ;
        if ( String.IsNullOrEmpty( res ) ) {
          if ( FOnPassword != null ) // if there is any external callback call it
            res = FOnPassword( this, new TGIS_TemplateProducerEventArgs( _token ) ) ;
          else
            res = _token ; // generic case - return the same
          GisDefs.GisPasswordList().Add( Name, _token, res ) ;
        }
        return res ;
      }
      #endregion passwordCallBack

      #region prepareCommandList
      /// <summary>
      ///   Prepare command list.
      /// </summary>
      protected internal virtual void prepareCommandList(
                                          ) {

        // The before-handler is tested through the field but invoked through the synchronized
        // getter.
        if ( beforeDialectChangeHandler != null  )
          get_OnBeforeDialectChange(  )( this ) ;

        // The list is cleared and refilled with 88 empty lines so that set_Strings can address
        // every index from 0 to 87. The assignments below are not in index order (13 before 12, 29
        // and 30 before 26); each one writes its own slot, and together they cover all 88.
        FSQLCommands.Clear(  ) ;
        {
          
          T2 added = 0;
          T2 commandCount = 88 ;
          do {
              FSQLCommands.Add( ""                   ); 
            added++;
          } while ( !( added >= commandCount ) );
        }

        // Indexes are the contract with the rest of the class. Callers depend on these exact
        // positions: 6, 7 and 8 for the catalogue queries, 15 and 16 for selects, 17 to 23 for
        // fetch and extent queries, 24 for deletes, 33 for inserts, 28 for updates, 34 to 40 for
        // column changes, 42 and 43 for uid filters, and 45 for the field name limit. Later
        // entries are the column names and catalog filter fragments that setUp and macroConnect
        // read.
        FSQLCommands.set_Strings( 0, TextHelpers.DecodeBase64Unicode( "QwBSAEUAQQBUAEUAIABUAEEAQgBMAEUAIABHAEUATwBNAEUAVABSAFkAXwBDAE8ATABVAE0ATgBTACAAKAAgAEYAXwBUAEEAQgBMAEUAXwBDAEEAVABBAEwATwBHACAAPAAjAFYAQQBSAEMASABBAFIAIwA+ACgAMgA1ADUAKQAsAEYAXwBUAEEAQgBMAEUAXwBTAEMASABFAE0AQQAgADwAIwBWAEEAUgBDAEgAQQBSACMAPgAoADIANQA1ACkALABGAF8AVABBAEIATABFAF8ATgBBAE0ARQAgADwAIwBWAEEAUgBDAEgAQQBSACMAPgAoADIANQA1ACkALABGAF8ARwBFAE8ATQBFAFQAUgBZAF8AQwBPAEwAVQBNAE4AIAA8ACMAVgBBAFIAQwBIAEEAUgAjAD4AKAAyADUANQApACwARwBfAFQAQQBCAEwARQBfAEMAQQBUAEEATABPAEcAIAA8ACMAVgBBAFIAQwBIAEEAUgAjAD4AKAAyADUANQApACwARwBfAFQAQQBCAEwARQBfAFMAQwBIAEUATQBBACAAPAAjAFYAQQBSAEMASABBAFIAIwA+ACgAMgA1ADUAKQAsAEcAXwBUAEEAQgBMAEUAXwBOAEEATQBFACAAPAAjAFYAQQBSAEMASABBAFIAIwA+ACgAMgA1ADUAKQAsAFMAVABPAFIAQQBHAEUAXwBUAFkAUABFACAAPAAjAEkATgBUAEUARwBFAFIAIwA+ACwARwBFAE8ATQBFAFQAUgBZAF8AVABZAFAARQAgADwAIwBJAE4AVABFAEcARQBSACMAPgAsAEMATwBPAFIARABfAEQASQBNAEUATgBTAEkATwBOACAAPAAjAEkATgBUAEUARwBFAFIAIwA+ACwATQBBAFgAXwBQAFAAUgAgADwAIwBJAE4AVABFAEcARQBSACMAPgAsAFMAUgBJAEQAIAA8ACMASQBOAFQARQBHAEUAUgAjAD4AIAApAA==" ) );
        FSQLCommands.set_Strings( 1, TextHelpers.DecodeBase64Unicode( "QwBSAEUAQQBUAEUAIABUAEEAQgBMAEUAIABTAFAAQQBUAEkAQQBMAF8AUgBFAEYARQBSAEUATgBDAEUAXwBTAFkAUwBUAEUATQBTACgAIABTAFIASQBEACAAPAAjAEkATgBUAEUARwBFAFIAIwA+ACAATgBPAFQAIABOAFUATABMACwAQQBVAFQASABfAE4AQQBNAEUAIAA8ACMAVgBBAFIAQwBIAEEAUgAjAD4AKAAyADUANQApACwAQQBVAFQASABfAFMAUgBJAEQAIAA8ACMASQBOAFQARQBHAEUAUgAjAD4ALABTAFIAVABFAFgAVAAgADwAIwBWAEEAUgBDAEgAQQBSACMAPgAoADIANQA1ACkAKQA=" ) );
        FSQLCommands.set_Strings( 2, TextHelpers.DecodeBase64Unicode( "QwBSAEUAQQBUAEUAIABUAEEAQgBMAEUAIAAlAHMAIAAoACAAPAAjAEcASQBEACMAPgAgADwAIwBJAE4AVABFAEcARQBSACMAPgAgADwAIwBOAE8AVAAgAE4AVQBMAEwAIABQAFIASQBNAEEAUgBZACAASwBFAFkAIwA+ACwAPAAjAFgATQBJAE4AIwA+ACAAPAAjAEQATwBVAEIATABFACMAPgAsACAAPAAjAFkATQBJAE4AIwA+ACAAPAAjAEQATwBVAEIATABFACMAPgAsADwAIwBYAE0AQQBYACMAPgAgADwAIwBEAE8AVQBCAEwARQAjAD4ALAAgADwAIwBZAE0AQQBYACMAPgAgADwAIwBEAE8AVQBCAEwARQAjAD4ALAA8ACMAVwBLAEIAXwBHAEUATwBNAEUAVABSAFkAIwA+ACAAPAAjAEIATABPAEIAIwA+ACAAKQA=" ) );
        FSQLCommands.set_Strings( 3, TextHelpers.DecodeBase64Unicode( "QwBSAEUAQQBUAEUAIABUAEEAQgBMAEUAIAAlAHMAIAAoACAAPAAjAEcASQBEACMAPgAgADwAIwBJAE4AVABFAEcARQBSACMAPgAgADwAIwBOAE8AVAAgAE4AVQBMAEwAIABQAFIASQBNAEEAUgBZACAASwBFAFkAIwA+ACAAKQA=" ) );
        FSQLCommands.set_Strings( 4, TextHelpers.DecodeBase64Unicode( "RABSAE8AUAAgAFQAQQBCAEwARQAgACUAcwA=" ) );
        FSQLCommands.set_Strings( 5, TextHelpers.DecodeBase64Unicode( "UwBFAEwARQBDAFQAIAAqACAARgBSAE8ATQAgAEQAQgBPAC4AUwBZAFMATwBCAEoARQBDAFQAUwAgAFcASABFAFIARQAgAEkARAAgAD0AIABvAGIAagBlAGMAdABfAGkAZAAoAE4AJwAlAHMAJwApACAAQQBOAEQAIABPAEIASgBFAEMAVABQAFIATwBQAEUAUgBUAFkAKABpAGQALAAgAE4AJwBJAHMAVQBzAGUAcgBUAGEAYgBsAGUAJwApACAAPQAgADEA" ) );
        FSQLCommands.set_Strings( 6, TextHelpers.DecodeBase64Unicode( "UwBFAEwARQBDAFQAIAAqACAARgBSAE8ATQAgADwAIwBTAEQARQAuAFMARABFAF8ARwBFAE8ATQBFAFQAUgBZAF8AQwBPAEwAVQBNAE4AUwAjAD4AIAA8ACMAUwBHAEMAIwA+ACwAIAA8ACMAUwBEAEUALgBTAEQARQBfAFMAUABBAFQASQBBAEwAXwBSAEUARgBFAFIARQBOAEMARQBTACMAPgAgADwAIwBTAFMAUgAjAD4AIABXAEgARQBSAEUAIAAlAHMAIAA8ACMARgBfAFQAQQBCAEwARQBfAFMAQwBIAEUATQBBACMAPgA9ACcAJQBzACcAIAAgAEEATgBEACAAPAAjAEYAXwBUAEEAQgBMAEUAXwBOAEEATQBFACMAPgA9ACcAJQBzACcAIAAgAEEATgBEACAAPAAjAFMARwBDACMAPgAuADwAIwBTAFIASQBEACMAPgA9ADwAIwBTAFMAUgAjAD4ALgA8ACMAUwBSAEkARAAjAD4A" ) );
        FSQLCommands.set_Strings( 7, TextHelpers.DecodeBase64Unicode( "UwBFAEwARQBDAFQAIAAqACAARgBSAE8ATQAgADwAIwBTAEQARQAuAFMARABFAF8ATABBAFkARQBSAFMAIwA+ACAAPAAjAFMATAAjAD4ALAAgADwAIwBTAEQARQAuAFMARABFAF8AUwBQAEEAVABJAEEATABfAFIARQBGAEUAUgBFAE4AQwBFAFMAIwA+ACAAPAAjAFMAUwBSACMAPgAgAFcASABFAFIARQAgACUAcwAgAE8AVwBOAEUAUgA9ACcAJQBzACcAIAAgAEEATgBEACAAVABBAEIATABFAF8ATgBBAE0ARQA9ACcAJQBzACcAIAAgAEEATgBEACAAPAAjAFMATAAjAD4ALgA8ACMAUwBSAEkARAAjAD4APQA8ACMAUwBTAFIAIwA+AC4APAAjAFMAUgBJAEQAIwA+AA==" ) );
        FSQLCommands.set_Strings( 8, TextHelpers.DecodeBase64Unicode( "UwBFAEwARQBDAFQAIAAqACAARgBSAE8ATQAgADwAIwBTAEQARQAuAFMARABFAF8ATABBAFkARQBSAFMAIwA+ACAAPAAjAFMATAAjAD4ALAAgADwAIwBTAEQARQAuAFMARABFAF8AUwBQAEEAVABJAEEATABfAFIARQBGAEUAUgBFAE4AQwBFAFMAIwA+ACAAPAAjAFMAUwBSACMAPgAgAFcASABFAFIARQAgACUAcwAgAE8AVwBOAEUAUgA9ACcAJQBzACcAIAAgAEEATgBEACAAVABBAEIATABFAF8ATgBBAE0ARQA9ACcAJQBzACcAIAAgAEEATgBEACAAPAAjAFMATAAjAD4ALgA8ACMAUwBFAEMATwBOAEQAQQBSAFkAXwBTAFIASQBEACMAPgA9ADwAIwBTAFMAUgAjAD4ALgA8ACMAUwBSAEkARAAjAD4A" ) );
        FSQLCommands.set_Strings( 9, TextHelpers.DecodeBase64Unicode( "UwBFAEwARQBDAFQAIABUAEEAQgBMAEUAXwBOAEEATQBFACwAIABFAEYATABBAEcAUwAgAEYAUgBPAE0AIAA8ACMAUwBEAEUALgBTAEQARQBfAEwAQQBZAEUAUgBTACMAPgAgADwAIwBTAEwAIwA+ACwAIAA8ACMAUwBEAEUALgBTAEQARQBfAFMAUABBAFQASQBBAEwAXwBSAEUARgBFAFIARQBOAEMARQBTACMAPgAgADwAIwBTAFMAUgAjAD4AIABXAEgARQBSAEUAIAA8ACMAUwBMACMAPgAuADwAIwBTAFIASQBEACMAPgA9ADwAIwBTAFMAUgAjAD4ALgA8ACMAUwBSAEkARAAjAD4A" ) );
        FSQLCommands.set_Strings( 10, TextHelpers.DecodeBase64Unicode( "UwBFAEwARQBDAFQAIAA8ACMATQBBAFgAIwA+ACgAPAAjAEYASQBEACMAPgApACAAPAAjAEEAUwAjAD4AIAA8ACMARgBJAEQAIwA+ACAARgBSAE8ATQAgACUAcwA=" ) );
        FSQLCommands.set_Strings( 11, TextHelpers.DecodeBase64Unicode( "UwBFAEwARQBDAFQAIAA8ACMATQBJAE4AIwA+ACgAPAAjAFgATQBJAE4AIwA+ACkAIAA8ACMAQQBTACMAPgAgADwAIwBYAE0ASQBOACMAPgAgAEYAUgBPAE0AIAAlAHMA" ) );
        FSQLCommands.set_Strings( 13, TextHelpers.DecodeBase64Unicode( "UwBFAEwARQBDAFQAIAA8ACMATQBBAFgAIwA+ACgAPAAjAFgATQBBAFgAIwA+ACkAIAA8ACMAQQBTACMAPgAgADwAIwBYAE0AQQBYACMAPgAgAEYAUgBPAE0AIAAlAHMA" ) );
        FSQLCommands.set_Strings( 12, TextHelpers.DecodeBase64Unicode( "UwBFAEwARQBDAFQAIAA8ACMATQBJAE4AIwA+ACgAPAAjAFkATQBJAE4AIwA+ACkAIAA8ACMAQQBTACMAPgAgADwAIwBZAE0ASQBOACMAPgAgAEYAUgBPAE0AIAAlAHMA" ) );
        FSQLCommands.set_Strings( 14, TextHelpers.DecodeBase64Unicode( "UwBFAEwARQBDAFQAIAA8ACMATQBBAFgAIwA+ACgAPAAjAFkATQBBAFgAIwA+ACkAIAA8ACMAQQBTACMAPgAgADwAIwBZAE0AQQBYACMAPgAgAEYAUgBPAE0AIAAlAHMA" ) );
        FSQLCommands.set_Strings( 15, TextHelpers.DecodeBase64Unicode( "UwBFAEwARQBDAFQAIAAqACAARgBSAE8ATQAgACUAcwA=" ) );
        FSQLCommands.set_Strings( 16, TextHelpers.DecodeBase64Unicode( "UwBFAEwARQBDAFQAIAAqACAARgBSAE8ATQAgACUAcwAgAFcASABFAFIARQAgACUAcwA=" ) );
        FSQLCommands.set_Strings( 17, TextHelpers.DecodeBase64Unicode( "UwBFAEwARQBDAFQAIAAqACAARgBSAE8ATQAgACUAcwAgADwAIwBGAEUAQQAjAD4ALAAgACUAcwAgADwAIwBHAEUATwAjAD4AIABXAEgARQBSAEUAIAAoADwAIwBHAEUATwAjAD4ALgA8ACMARgBJAEQAIwA+AD0AJQBkACkAIABBAE4ARAAgACgAPAAjAEcARQBPACMAPgAuADwAIwBGAEkARAAjAD4APQA8ACMARgBFAEEAIwA+AC4AJQBzACkA" ) );
        FSQLCommands.set_Strings( 18, TextHelpers.DecodeBase64Unicode( "UwBFAEwARQBDAFQAIAA8ACMARgBFAEEAIwA+AC4AKgAsACAAPAAjAEcARQBPACMAPgAuADwAIwBGAEkARAAjAD4ALAAgADwAIwBHAEUATwAjAD4ALgBuAHUAbQBvAGYAcAB0AHMALAAgADwAIwBHAEUATwAjAD4ALgBlAG4AdABpAHQAeQAsACAAPAAjAEcARQBPACMAPgAuAHAAbwBpAG4AdABzACAARgBSAE8ATQAgACUAcwAgADwAIwBGAEUAQQAjAD4ALAAgACUAcwAgADwAIwBHAEUATwAjAD4ALAAoAFMARQBMAEUAQwBUACAARABJAFMAVABJAE4AQwBUACAAPAAjAFMAUABfAEYASQBEACMAPgAgAEYAUgBPAE0AIAAlAHMAIAA8ACMASQBEAFgAIwA+ACAAVwBIAEUAUgBFACAAKAAoADwAIwBHAFgAIwA+AD4APQAlAGQAIABBAE4ARAAgADwAIwBHAFgAIwA+ADwAPQAlAGQAIABBAE4ARAAgADwAIwBHAFkAIwA+AD4APQAlAGQAIABBAE4ARAAgADwAIwBHAFkAIwA+ADwAPQAlAGQAKQAgACUAcwApACAAQQBOAEQAIAA8ACMARQBNAEEAWABYACMAPgA+AD0AJQBkACAAQQBOAEQAIAA8ACMARQBNAEkATgBYACMAPgA8AD0AJQBkACAAQQBOAEQAIAA8ACMARQBNAEEAWABZACMAPgA+AD0AJQBkACAAQQBOAEQAIAA8ACMARQBNAEkATgBZACMAPgA8AD0AJQBkACkAIAA8ACMASQBEAFgAIwA+ACAAVwBIAEUAUgBFACAAKAA8ACMARwBFAE8AIwA+AC4APAAjAEYASQBEACMAPgA9ADwAIwBJAEQAWAAjAD4ALgA8ACMAUwBQAF8ARgBJAEQAIwA+ACkAIABBAE4ARAAgACgAPAAjAEcARQBPACMAPgAuADwAIwBGAEkARAAjAD4APQA8ACMARgBFAEEAIwA+AC4AJQBzACkAIABPAFIARABFAFIAIABCAFkAIAA8ACMARwBFAE8AIwA+AC4APAAjAEYASQBEACMAPgA=" ) );
        FSQLCommands.set_Strings( 19, TextHelpers.DecodeBase64Unicode( "UwBFAEwARQBDAFQAIABEAEkAUwBUAEkATgBDAFQAIAA8ACMARgBFAEEAIwA+AC4AKgAsACAAPAAjAEcARQBPACMAPgAuADwAIwBGAEkARAAjAD4ALAA8ACMARwBFAE8AIwA+AC4AbgB1AG0AbwBmAHAAdABzACwAPAAjAEcARQBPACMAPgAuAGUAbgB0AGkAdAB5ACwAPAAjAEcARQBPACMAPgAuAHAAbwBpAG4AdABzACAARgBSAE8ATQAgACUAcwAgADwAIwBGAEUAQQAjAD4ALAAlAHMAIAA8ACMARwBFAE8AIwA+ACwAJQBzACAAPAAjAEkARABYACMAPgAgAFcASABFAFIARQAgACgAKAA8ACMARwBYACMAPgA+AD0AJQBkACAAQQBOAEQAIAA8ACMARwBYACMAPgA8AD0AJQBkACAAQQBOAEQAIAA8ACMARwBZACMAPgA+AD0AJQBkACAAQQBOAEQAIAA8ACMARwBZACMAPgA8AD0AJQBkACkAIAAlAHMAIAApACAAQQBOAEQAIAA8ACMASQBEAFgAIwA+AC4APAAjAEUATQBBAFgAWAAjAD4APgA9ACUAZAAgAEEATgBEACAAPAAjAEkARABYACMAPgAuADwAIwBFAE0ASQBOAFgAIwA+ADwAPQAlAGQAIABBAE4ARAAgADwAIwBJAEQAWAAjAD4ALgA8ACMARQBNAEEAWABZACMAPgA+AD0AJQBkACAAQQBOAEQAIAA8ACMASQBEAFgAIwA+AC4APAAjAEUATQBJAE4AWQAjAD4APAA9ACUAZAAgAEEATgBEACAAPAAjAEcARQBPACMAPgAuADwAIwBGAEkARAAjAD4APQA8ACMASQBEAFgAIwA+AC4APAAjAFMAUABfAEYASQBEACMAPgAgAEEATgBEACAAPAAjAEcARQBPACMAPgAuADwAIwBGAEkARAAjAD4APQA8ACMARgBFAEEAIwA+AC4AJQBzACAATwBSAEQARQBSACAAQgBZACAAPAAjAEcARQBPACMAPgAuADwAIwBGAEkARAAjAD4A" ) );
        FSQLCommands.set_Strings( 20, TextHelpers.DecodeBase64Unicode( "UwBFAEwARQBDAFQAIAA8ACMARgBFAEEAIwA+AC4AKgAsACAAPAAjAEcARQBPACMAPgAuADwAIwBGAEkARAAjAD4ALAAgADwAIwBHAEUATwAjAD4ALgBuAHUAbQBvAGYAcAB0AHMALAAgADwAIwBHAEUATwAjAD4ALgBlAG4AdABpAHQAeQAsACAAPAAjAEcARQBPACMAPgAuAHAAbwBpAG4AdABzACAARgBSAE8ATQAgACUAcwAgADwAIwBGAEUAQQAjAD4ALAAgACUAcwAgADwAIwBHAEUATwAjAD4ALAAoAFMARQBMAEUAQwBUACAARABJAFMAVABJAE4AQwBUACAAPAAjAFMAUABfAEYASQBEACMAPgAgAEYAUgBPAE0AIAAlAHMAIAA8ACMASQBEAFgAIwA+ACAAVwBIAEUAUgBFACAAKAAoADwAIwBHAFgAIwA+AD4APQAlAGQAIABBAE4ARAAgADwAIwBHAFgAIwA+ADwAPQAlAGQAIABBAE4ARAAgADwAIwBHAFkAIwA+AD4APQAlAGQAIABBAE4ARAAgADwAIwBHAFkAIwA+ADwAPQAlAGQAKQAgACUAcwAgACkAIABBAE4ARAAgADwAIwBFAE0AQQBYAFgAIwA+AD4APQAlAGQAIABBAE4ARAAgADwAIwBFAE0ASQBOAFgAIwA+ADwAPQAlAGQAIABBAE4ARAAgADwAIwBFAE0AQQBYAFkAIwA+AD4APQAlAGQAIABBAE4ARAAgADwAIwBFAE0ASQBOAFkAIwA+ADwAPQAlAGQAKQAgADwAIwBJAEQAWAAjAD4AIABXAEgARQBSAEUAIAAoACUAcwApACAAQQBOAEQAIAAoADwAIwBHAEUATwAjAD4ALgA8ACMARgBJAEQAIwA+AD0APAAjAEkARABYACMAPgAuADwAIwBTAFAAXwBGAEkARAAjAD4AKQAgAEEATgBEACAAKAA8ACMARwBFAE8AIwA+AC4APAAjAEYASQBEACMAPgA9ADwAIwBGAEUAQQAjAD4ALgAlAHMAKQAgAE8AUgBEAEUAUgAgAEIAWQAgADwAIwBHAEUATwAjAD4ALgA8ACMARgBJAEQAIwA+AA==" ) );
        FSQLCommands.set_Strings( 21, TextHelpers.DecodeBase64Unicode( "UwBFAEwARQBDAFQAIABEAEkAUwBUAEkATgBDAFQAIAA8ACMARgBFAEEAIwA+AC4AKgAsACAAPAAjAEcARQBPACMAPgAuADwAIwBGAEkARAAjAD4ALAA8ACMARwBFAE8AIwA+AC4AbgB1AG0AbwBmAHAAdABzACwAPAAjAEcARQBPACMAPgAuAGUAbgB0AGkAdAB5ACwAPAAjAEcARQBPACMAPgAuAHAAbwBpAG4AdABzACAARgBSAE8ATQAgACUAcwAgADwAIwBGAEUAQQAjAD4ALAAlAHMAIAA8ACMARwBFAE8AIwA+ACwAJQBzACAAPAAjAEkARABYACMAPgAgAFcASABFAFIARQAgACgAJQBzACkAIABBAE4ARAAgACgAKAA8ACMARwBYACMAPgA+AD0AJQBkACAAQQBOAEQAIAA8ACMARwBYACMAPgA8AD0AJQBkACAAQQBOAEQAIAA8ACMARwBZACMAPgA+AD0AJQBkACAAQQBOAEQAIAA8ACMARwBZACMAPgA8AD0AJQBkACkAIAAlAHMAKQAgAEEATgBEACAAPAAjAEkARABYACMAPgAuADwAIwBFAE0AQQBYAFgAIwA+AD4APQAlAGQAIABBAE4ARAAgADwAIwBJAEQAWAAjAD4ALgA8ACMARQBNAEkATgBYACMAPgA8AD0AJQBkACAAQQBOAEQAIAA8ACMASQBEAFgAIwA+AC4APAAjAEUATQBBAFgAWQAjAD4APgA9ACUAZAAgAEEATgBEACAAPAAjAEkARABYACMAPgAuADwAIwBFAE0ASQBOAFkAIwA+ADwAPQAlAGQAIABBAE4ARAAgADwAIwBHAEUATwAjAD4ALgA8ACMARgBJAEQAIwA+AD0APAAjAEkARABYACMAPgAuADwAIwBTAFAAXwBGAEkARAAjAD4AIABBAE4ARAAgADwAIwBHAEUATwAjAD4ALgA8ACMARgBJAEQAIwA+AD0APAAjAEYARQBBACMAPgAuACUAcwAgAE8AUgBEAEUAUgAgAEIAWQAgADwAIwBHAEUATwAjAD4ALgA8ACMARgBJAEQAIwA+AA==" ) );
        FSQLCommands.set_Strings( 22, TextHelpers.DecodeBase64Unicode( "UwBFAEwARQBDAFQAIAAqACAARgBSAE8ATQAgACUAcwAgADwAIwBGAEUAQQAjAD4ALAAgACUAcwAgADwAIwBHAEUATwAjAD4AIABXAEgARQBSAEUAIAAgACAAKAA8ACMARwBFAE8AIwA+AC4ARgBJAEQAPQA8ACMARgBFAEEAIwA+AC4AJQBzACkAIABPAFIARABFAFIAIABCAFkAIAA8ACMARwBFAE8AIwA+AC4ARgBJAEQA" ) );
        FSQLCommands.set_Strings( 23, TextHelpers.DecodeBase64Unicode( "UwBFAEwARQBDAFQAIAAqACAARgBSAE8ATQAgACUAcwAgADwAIwBGAEUAQQAjAD4ALAAgACUAcwAgADwAIwBHAEUATwAjAD4AIABXAEgARQBSAEUAIAAoACUAcwApACAAQQBOAEQAIAAgACAAKAA8ACMARwBFAE8AIwA+AC4ARgBJAEQAPQA8ACMARgBFAEEAIwA+AC4AJQBzACkAIABPAFIARABFAFIAIABCAFkAIAAlAHMA" ) );
        FSQLCommands.set_Strings( 24, TextHelpers.DecodeBase64Unicode( "RABFAEwARQBUAEUAIABGAFIATwBNACAAJQBzACAAVwBIAEUAUgBFACAAJQBzAD0AJQBkAA==" ) );
        FSQLCommands.set_Strings( 25, TextHelpers.DecodeBase64Unicode( "RABFAEwARQBUAEUAIABGAFIATwBNACAARwBFAE8ATQBFAFQAUgBZAF8AQwBPAEwAVQBNAE4AUwAgAFcASABFAFIARQAgADwAIwBHAF8AVABBAEIATABFAF8AQwBBAFQAQQBMAE8ARwAjAD4APQAnACUAcwAnACAAIABBAE4ARAAgADwAIwBHAF8AVABBAEIATABFAF8AUwBDAEgARQBNAEEAIwA+AD0AJwAlAHMAJwAgACAAQQBOAEQAIAA8ACMARwBfAFQAQQBCAEwARQBfAE4AQQBNAEUAIwA+AD0AJwAlAHMAJwA=" ) );
        FSQLCommands.set_Strings( 29, TextHelpers.DecodeBase64Unicode( "SQBOAFMARQBSAFQAIABJAE4AVABPACAARwBFAE8ATQBFAFQAUgBZAF8AQwBPAEwAVQBNAE4AUwAgAFYAQQBMAFUARQBTACgAJwAlAHMAJwAsACcAJQBzACcALAAnACUAcwAnACwAJwAlAHMAJwAsACcAJQBzACcALAAnACUAcwAnACwAJwAlAHMAJwAsACUAZAAsACUAZAAsACUAZAAsACUAZAAsACUAZAApAA==" ) );
        FSQLCommands.set_Strings( 30, TextHelpers.DecodeBase64Unicode( "SQBOAFMARQBSAFQAIABJAE4AVABPACAAUwBQAEEAVABJAEEATABfAFIARQBGAEUAUgBFAE4AQwBFAF8AUwBZAFMAVABFAE0AUwAgAFYAQQBMAFUARQBTACgAJQBkACwAJwAlAHMAJwAsACUAZAAsACcAJQBzACcAKQA=" ) );
        FSQLCommands.set_Strings( 26, TextHelpers.DecodeBase64Unicode( "VQBQAEQAQQBUAEUAIABHAEUATwBNAEUAVABSAFkAXwBDAE8ATABVAE0ATgBTACAAUwBFAFQAIABHAEUATwBNAEUAVABSAFkAXwBUAFkAUABFAD0AJQBkACAAVwBIAEUAUgBFACAAPAAjAEcAXwBUAEEAQgBMAEUAXwBDAEEAVABBAEwATwBHACMAPgA9ACcAJQBzACcAIAAgAEEATgBEACAAPAAjAEcAXwBUAEEAQgBMAEUAXwBTAEMASABFAE0AQQAjAD4APQAnACUAcwAnACAAIABBAE4ARAAgADwAIwBHAF8AVABBAEIATABFAF8ATgBBAE0ARQAjAD4APQAnACUAcwAnAA==" ) );
        FSQLCommands.set_Strings( 27, TextHelpers.DecodeBase64Unicode( "PAAjAFgATQBJAE4AIwA+AD0AOgA8ACMAWABNAEkATgAjAD4ALAA8ACMAWQBNAEkATgAjAD4APQA6ADwAIwBZAE0ASQBOACMAPgAsADwAIwBYAE0AQQBYACMAPgA9ADoAPAAjAFgATQBBAFgAIwA+ACwAPAAjAFkATQBBAFgAIwA+AD0AOgA8ACMAWQBNAEEAWAAjAD4ALAA8ACMAVwBLAEIAXwBHAEUATwBNAEUAVABSAFkAIwA+AD0AOgA8ACMAVwBLAEIAXwBHAEUATwBNAEUAVABSAFkAIwA+AA==" ) );
        FSQLCommands.set_Strings( 28, TextHelpers.DecodeBase64Unicode( "VQBQAEQAQQBUAEUAIAAlAHMAIABTAEUAVAAgACUAcwAgAFcASABFAFIARQAgACUAcwA9ADoAJQBzACAAJQBzAA==" ) );
        FSQLCommands.set_Strings( 31, TextHelpers.DecodeBase64Unicode( "PAAjAEcASQBEACMAPgAsADwAIwBYAE0ASQBOACMAPgAsAFkATQBJAE4ALAA8ACMAWABNAEEAWAAjAD4ALAA8ACMAWQBNAEEAWAAjAD4ALAA8ACMAVwBLAEIAXwBHAEUATwBNAEUAVABSAFkAIwA+AA==" ) );
        FSQLCommands.set_Strings( 32, TextHelpers.DecodeBase64Unicode( "OgA8ACMARwBJAEQAIwA+ACwAOgA8ACMAWABNAEkATgAjAD4ALAA6ADwAIwBZAE0ASQBOACMAPgAsADoAPAAjAFgATQBBAFgAIwA+ACwAOgA8ACMAWQBNAEEAWAAjAD4ALAA6ADwAIwBXAEsAQgBfAEcARQBPAE0ARQBUAFIAWQAjAD4A" ) );
        FSQLCommands.set_Strings( 33, TextHelpers.DecodeBase64Unicode( "SQBOAFMARQBSAFQAIABJAE4AVABPACAAJQBzACAAKAAgACUAcwAgACkAIABWAEEATABVAEUAUwAgACgAIAAlAHMAIAApACAAJQBzAA==" ) );
        FSQLCommands.set_Strings( 34, TextHelpers.DecodeBase64Unicode( "QQBMAFQARQBSACAAVABBAEIATABFACAAJQBzACAAPAAjAEQAUgBPAFAAIABDAE8ATABVAE0ATgAjAD4AIAA8ACMAUQBVAE8AVABFACAATABFAEYAVAAjAD4AJQBzADwAIwBRAFUATwBUAEUAIABSAEkARwBIAFQAIwA+AA==" ) );
        FSQLCommands.set_Strings( 35, TextHelpers.DecodeBase64Unicode( "QQBMAFQARQBSACAAVABBAEIATABFACAAJQBzACAAQQBEAEQAIAAlAHMAIAA8ACMAVgBBAFIAQwBIAEEAUgAjAD4AKAAlAGQAKQA=" ) );
        FSQLCommands.set_Strings( 36, TextHelpers.DecodeBase64Unicode( "QQBMAFQARQBSACAAVABBAEIATABFACAAJQBzACAAPAAjAEEATABUAEUAUgAjAD4AIAAlAHMAIAA8ACMAVgBBAFIAQwBIAEEAUgBfAEwARQBOACMAPgAgADwAIwBWAEEAUgBDAEgAQQBSACMAPgAoACUAZAApAA==" ) );
        FSQLCommands.set_Strings( 37, TextHelpers.DecodeBase64Unicode( "QQBMAFQARQBSACAAVABBAEIATABFACAAJQBzACAAQQBEAEQAIAAlAHMAIAA8ACMARABBAFQARQAjAD4A" ) );
        FSQLCommands.set_Strings( 38, TextHelpers.DecodeBase64Unicode( "QQBMAFQARQBSACAAVABBAEIATABFACAAJQBzACAAQQBEAEQAIAAlAHMAIAA8ACMATABPAEcASQBDAEEATAAjAD4A" ) );
        FSQLCommands.set_Strings( 39, TextHelpers.DecodeBase64Unicode( "QQBMAFQARQBSACAAVABBAEIATABFACAAJQBzACAAQQBEAEQAIAAlAHMAIAA8ACMASQBOAFQARQBHAEUAUgAjAD4A" ) );
        FSQLCommands.set_Strings( 40, TextHelpers.DecodeBase64Unicode( "QQBMAFQARQBSACAAVABBAEIATABFACAAJQBzACAAQQBEAEQAIAAlAHMAIAA8ACMARABPAFUAQgBMAEUAIwA+AA==" ) );
        FSQLCommands.set_Strings( 41, TextHelpers.DecodeBase64Unicode( "PAAjAFAATwBTAFQAUgBFAFMAVABSAFUAQwBUAFUAUgBFACMAPgA=" ) );
        FSQLCommands.set_Strings( 42, TextHelpers.DecodeBase64Unicode( "JQBzAD0AJQBkAA==" ) );
        FSQLCommands.set_Strings( 43, TextHelpers.DecodeBase64Unicode( "KAAlAHMAPgA9ACUAZAApACAAYQBuAGQAIAAoACUAcwA8AD0AJQBkACkA" ) );
        FSQLCommands.set_Strings( 44, TextHelpers.DecodeBase64Unicode( "IAAgACAAIAAgACAAPAAjAEcAXwBUAEEAQgBMAEUAXwBDAEEAVABBAEwATwBHACMAPgA9ACcAJQBzACcAIAAgAEEATgBEACAAPAAjAEcAXwBUAEEAQgBMAEUAXwBTAEMASABFAE0AQQAjAD4APQAnACUAcwAnACAAIABBAE4ARAAgADwAIwBHAF8AVABBAEIATABFAF8ATgBBAE0ARQAjAD4APQAnACUAcwAnAA==" ) );
        FSQLCommands.set_Strings( 45, TextHelpers.DecodeBase64Unicode( "PAAjAE0AQQBYAF8ATgBBAE0ARQBMAEUATgBHAFQASAAjAD4A" ) );
        FSQLCommands.set_Strings( 62, TextHelpers.DecodeBase64Unicode( "PAAjAE0AQQBYAF8AUABQAFIAIwA+AA==" ) );
        FSQLCommands.set_Strings( 46, TextHelpers.DecodeBase64Unicode( "PAAjAFMARABFAC4AUwBEAEUAXwBHAEUATwBNAEUAVABSAFkAXwBDAE8ATABVAE0ATgBTACMAPgA=" ) );
        FSQLCommands.set_Strings( 47, TextHelpers.DecodeBase64Unicode( "PAAjAEUATQBJAE4AWAAjAD4A" ) );
        FSQLCommands.set_Strings( 48, TextHelpers.DecodeBase64Unicode( "PAAjAEUATQBBAFgAWAAjAD4A" ) );
        FSQLCommands.set_Strings( 49, TextHelpers.DecodeBase64Unicode( "PAAjAEUATQBJAE4AWQAjAD4A" ) );
        FSQLCommands.set_Strings( 50, TextHelpers.DecodeBase64Unicode( "PAAjAEUATQBBAFgAWQAjAD4A" ) );
        FSQLCommands.set_Strings( 51, TextHelpers.DecodeBase64Unicode( "PAAjAEwAQQBZAEUAUgBfAEkARAAjAD4A" ) );
        FSQLCommands.set_Strings( 52, TextHelpers.DecodeBase64Unicode( "PAAjAE0ASQBOAFgAIwA+AA==" ) );
        FSQLCommands.set_Strings( 53, TextHelpers.DecodeBase64Unicode( "PAAjAE0AQQBYAFgAIwA+AA==" ) );
        FSQLCommands.set_Strings( 54, TextHelpers.DecodeBase64Unicode( "PAAjAE0ASQBOAFkAIwA+AA==" ) );
        FSQLCommands.set_Strings( 55, TextHelpers.DecodeBase64Unicode( "PAAjAE0AQQBYAFkAIwA+AA==" ) );
        FSQLCommands.set_Strings( 63, TextHelpers.DecodeBase64Unicode( "PAAjAFUASQBEACMAPgA=" ) );
        FSQLCommands.set_Strings( 64, TextHelpers.DecodeBase64Unicode( "PAAjAFMAUABfAEYASQBEACMAPgA=" ) );
        FSQLCommands.set_Strings( 65, TextHelpers.DecodeBase64Unicode( "PAAjAEYASQBEACMAPgA=" ) );
        FSQLCommands.set_Strings( 66, TextHelpers.DecodeBase64Unicode( "PAAjAFAATwBJAE4AVABTACMAPgA=" ) );
        FSQLCommands.set_Strings( 67, TextHelpers.DecodeBase64Unicode( "PAAjAE4AVQBNAE8ARgBQAFQAUwAjAD4A" ) );
        FSQLCommands.set_Strings( 68, TextHelpers.DecodeBase64Unicode( "PAAjAEUATgBUAEkAVABZACMAPgA=" ) );
        FSQLCommands.set_Strings( 69, TextHelpers.DecodeBase64Unicode( "PAAjAEcARQBPACMAPgA=" ) );
        FSQLCommands.set_Strings( 70, TextHelpers.DecodeBase64Unicode( "PAAjAEUARgBMAEEARwBTACMAPgA=" ) );
        FSQLCommands.set_Strings( 71, TextHelpers.DecodeBase64Unicode( "PAAjAEcAUwBJAFoARQAxACMAPgA=" ) );
        FSQLCommands.set_Strings( 72, TextHelpers.DecodeBase64Unicode( "PAAjAEcAUwBJAFoARQAyACMAPgA=" ) );
        FSQLCommands.set_Strings( 73, TextHelpers.DecodeBase64Unicode( "PAAjAEcAUwBJAFoARQAzACMAPgA=" ) );
        FSQLCommands.set_Strings( 74, TextHelpers.DecodeBase64Unicode( "PAAjAEYAQQBMAFMARQBYACMAPgA=" ) );
        FSQLCommands.set_Strings( 75, TextHelpers.DecodeBase64Unicode( "PAAjAEYAQQBMAFMARQBZACMAPgA=" ) );
        FSQLCommands.set_Strings( 76, TextHelpers.DecodeBase64Unicode( "PAAjAEYAQQBMAFMARQBaACMAPgA=" ) );
        FSQLCommands.set_Strings( 77, TextHelpers.DecodeBase64Unicode( "PAAjAEYAQQBMAFMARQBNACMAPgA=" ) );
        FSQLCommands.set_Strings( 78, TextHelpers.DecodeBase64Unicode( "PAAjAFgAWQBVAE4ASQBUAFMAIwA+AA==" ) );
        FSQLCommands.set_Strings( 79, TextHelpers.DecodeBase64Unicode( "PAAjAFoAVQBOAEkAVABTACMAPgA=" ) );
        FSQLCommands.set_Strings( 80, TextHelpers.DecodeBase64Unicode( "PAAjAE0AVQBOAEkAVABTACMAPgA=" ) );
        FSQLCommands.set_Strings( 81, TextHelpers.DecodeBase64Unicode( "PAAjAEMATwBPAFIARABfAEQASQBNAEUATgBTAEkATwBOACMAPgA=" ) );
        FSQLCommands.set_Strings( 56, TextHelpers.DecodeBase64Unicode( "PAAjAEYAXwBHAEUATwBNAEUAVABSAFkAXwBDAE8ATABVAE0ATgAjAD4A" ) );
        FSQLCommands.set_Strings( 57, TextHelpers.DecodeBase64Unicode( "RABBAFQAQQBCAEEAUwBFAF8ATgBBAE0ARQA9ACcAJQBzACcAIABBAE4ARAA=" ) );
        FSQLCommands.set_Strings( 58, TextHelpers.DecodeBase64Unicode( "PAAjAEYAXwBUAEEAQgBMAEUAXwBDAEEAVABBAEwATwBHACMAPgA9ACcAJQBzACcAIABBAE4ARAA=" ) );
        FSQLCommands.set_Strings( 59, TextHelpers.DecodeBase64Unicode( "PAAjAEcAXwBUAEEAQgBMAEUAXwBOAEEATQBFACMAPgA=" ) );
        FSQLCommands.set_Strings( 60, TextHelpers.DecodeBase64Unicode( "PAAjAEYAXwBUAEEAQgBMAEUAXwBOAEEATQBFACMAPgA=" ) );
        FSQLCommands.set_Strings( 61, TextHelpers.DecodeBase64Unicode( "PAAjAFMAVABPAFIAQQBHAEUAXwBUAFkAUABFACMAPgA=" ) );
        FSQLCommands.set_Strings( 82, TextHelpers.DecodeBase64Unicode( "QwBSAEUAQQBUAEUAIAA8ACMAVQBOAEkAUQBVAEUAIABJAE4ARABFAFgAIwA+ACAAJQBzADwAIwBfAEkARABYAF8AIwA+ADwAIwBVAEkARAAjAD4AIABPAE4AIAAlAHMAIAAoAEcASQBEACkA" ) );
        FSQLCommands.set_Strings( 83, TextHelpers.DecodeBase64Unicode( "QwBSAEUAQQBUAEUAIABJAE4ARABFAFgAIAAlAHMAPAAjAF8ASQBEAFgAXwAjAD4APAAjAFgATQBJAE4AIwA+ACAATwBOACAAJQBzACAAKAA8ACMAWABNAEkATgAjAD4AKQA=" ) );
        FSQLCommands.set_Strings( 84, TextHelpers.DecodeBase64Unicode( "QwBSAEUAQQBUAEUAIAA8ACMARABFAFMAQwBfAEkAQgAjAD4AIABJAE4ARABFAFgAIAAlAHMAPAAjAF8ASQBEAFgAXwAjAD4APAAjAFgATQBBAFgAIwA+ACAATwBOACAAJQBzACAAKAA8ACMAWABNAEEAWAAjAD4AIAA8ACMARABFAFMAQwAjAD4AKQA=" ) );
        FSQLCommands.set_Strings( 85, TextHelpers.DecodeBase64Unicode( "QwBSAEUAQQBUAEUAIABJAE4ARABFAFgAIAAlAHMAPAAjAF8ASQBEAFgAXwAjAD4APAAjAFkATQBJAE4AIwA+ACAATwBOACAAJQBzACAAKAA8ACMAWQBNAEkATgAjAD4AKQA=" ) );
        FSQLCommands.set_Strings( 86, TextHelpers.DecodeBase64Unicode( "QwBSAEUAQQBUAEUAIAA8ACMARABFAFMAQwBfAEkAQgAjAD4AIABJAE4ARABFAFgAIAAlAHMAPAAjAF8ASQBEAFgAXwAjAD4APAAjAFkATQBBAFgAIwA+ACAATwBOACAAJQBzACAAKAA8ACMAWQBNAEEAWAAjAD4AIAA8ACMARABFAFMAQwAjAD4AKQA=" ) );
        FSQLCommands.set_Strings( 87, TextHelpers.DecodeBase64Unicode( "QwBSAEUAQQBUAEUAIAA8ACMAVQBOAEkAUQBVAEUAIwA+ACAASQBOAEQARQBYACAARwBFAE8ATQBFAFQAUgBZAF8AQwBPAEwAVQBNAE4AUwA8ACMAXwBJAEQAWAAjAD4AIABPAE4AIABHAEUATwBNAEUAVABSAFkAXwBDAE8ATABVAE0ATgBTACAAKABHAF8AVABBAEIATABFAF8AQwBBAFQAQQBMAE8ARwAsACAARwBfAFQAQQBCAEwARQBfAFMAQwBIAEUATQBBACwAIABHAF8AVABBAEIATABFAF8ATgBBAE0ARQApAA==" ) );

        // apply formatting
        {
          
          T2 cmdIndex = 0;
          T2 lastIndex = FSQLCommands.Count - 1 ;
          // Every template passes once through the template producer with the dialect list.
          // Substitutions in FSQLDialectList must therefore be in place before this method runs,
          // and a later dialect change takes effect only when the method runs again.
          for ( cmdIndex = 0; cmdIndex <= lastIndex; cmdIndex++ ) {
              {
                FSQLCommands.set_Strings( cmdIndex, 
                     GisDefs.TemplateProducer(
                      FSQLCommands.get_Strings(cmdIndex),
                      FSQLDialectList,
                      null,
                     false 
                      )       
                ); 
              }
          } 
        }

        // The after-handler fires only after every entry has been rewritten, so it sees the final
        // command text.
        if ( afterDialectChangeHandler != null  )
          get_OnAfterDialectChange(  )( this ) ;

      }
      #endregion prepareCommandList
      #region getCmd
      /// <summary>
      ///      Get command text.
      /// </summary>
      /// <param name="_id">
      ///      command id
      /// </param>
      /// <returns>
      ///      Command text.
      /// </returns>
      protected internal T1 getCmd(
                                   [In] T2 _id
                                  )
      {
        T1 res;

        // Relies on prepareCommandList having filled the list; the index is not checked here.
        res = FSQLCommands.get_Strings(_id);

        return res;
      }
      #endregion getCmd
      #region getCmdGEOUID
      /// <summary>
      ///   Get SQL statement GEOUID column name.
      /// </summary>
      /// <param name="_id">
      ///   Identifier 0 to return GEOUID, 1 to return TABLE.GEOUID.
      /// </param>
      /// <returns>
      ///   String
      /// </returns>
      protected internal T1 getCmdGEOUID(
                                        [In] T2 _id
                                        )
      {
        T1 res = null;

        // Any id other than 0 or 1 returns null. For 1, the column name is prefixed with the name
        // from entry 69 and a fixed joining fragment. MoveFirst uses this qualified form for token
        // replacement and joins.
        if ( _id == 0 ) {
          res = getCmd(65);
        } else if ( _id == 1 ) {
          res = getCmd(69) + TextHelpers.DecodeBase64Unicode( "LgA=" ) + getCmd(65);
        }

        return res;
      }
      #endregion getCmdGEOUID
     #region prepareAppendCommand
      /// <summary>
      ///   Prepare an SQL statement in for a table insert.
      /// </summary>
      /// <param name="_table">
      ///   table to insert
      /// </param>
      /// <returns>
      ///   SQL command
      /// </returns>
      protected internal T1 prepareAppendCommand(
                                                      [In] T1 _table
                                                )
      {
        T1 res;
        T1 prm;
        T1 val;

        // The uid column and its value placeholder start both lists. Entry 63 is used only when
        // the catalogue gave no geometry uid column name.
        if ( String.IsNullOrEmpty( nameColumnGeoUid ) ) {
          prm = getCmd(63);
          val = TextHelpers.DecodeBase64Unicode( "OgA=" ) + prm;
        } else {
          prm = nameColumnGeoUid;
          val = TextHelpers.DecodeBase64Unicode( "OgA=" ) + nameColumnGeoUid;
        } 

        T2 id;
        String suffix = "";

        // For the layer's own table, both lists come whole from entries 31 and 32, and the uid
        // start above is dropped. For any other table, each live field appends its ExportName to
        // the column list and a placeholder form of it to the value list; the separator is
        // inserted only when the list is already non-empty.
        if ( stringsEqual(  _table, strName  ) ) {
          prm = getCmd(31);
          val = getCmd(32);
          suffix = "";
        }
        else {
        
          T2 lastField = Fields.Count - 1;
          for (id = 0 ; id <= lastField ; id++)
          {
            // Deleted fields and FileFormat fields, such as the uid column that macroAddField
            // marks, are left out, so they are never written.
            if ( !FieldInfo(id).Deleted 
               && !FieldInfo(id).FileFormat 
               )
            {
              if ( !String.IsNullOrEmpty( prm ) ) { 
                prm = prm + TextHelpers.DecodeBase64Unicode( "LAA=" ) ; 
              }
              prm = prm + FieldInfo(id).ExportName;
              if ( !String.IsNullOrEmpty( val ) ) { 
                val = val + TextHelpers.DecodeBase64Unicode( "LAA=" ) ; 
              };
              val = val + TextHelpers.DecodeBase64Unicode( "OgA=" ) + FieldInfo(id).ExportName;
            }
          }
          suffix = "";
        }
        
        String prx = suffix;

        // Entry 33 receives the table, the columns, the values and a suffix that is always empty
        // here.
        res = SysUtils.Format(getCmd(33),
              new T8[4]
              {
                  _table, prm, val, prx
              });
  
        return res;
      }
      #endregion prepareAppendCommand     
     #region prepareUpdateCommand
     /// <summary>
     ///   Prepare an SQL statement in for a table update.
     /// </summary>
     /// <param name="_table">
     ///   table to insert
     /// </param>
     /// <param name="_column">
     ///   Geometry or feature column name.
     /// </param>
     /// <returns>
     ///   SQL command
     /// </returns>
     protected internal T1 prepareUpdateCommand(
                                                      [In] T1 _table,
                                                      [In] T1 _column
                                               )
     {
       T1 res;

       T1 prm = "";
       T1 prx;

       T1 suffix;

       T2 id;

       // For the layer's own table, the assignment list is entry 27. Otherwise each live,
       // non-FileFormat field adds a pair with its ExportName on both sides of a fixed fragment,
       // separated from earlier pairs.
       if ( stringsEqual(  _table, strName  ) ) {
        prm = getCmd(27);
        suffix = "";
      }
      else {
      
        T2 lastField = Fields.Count - 1;
        for (id = 0 ; id <= lastField ; id++)
        {
          if ( !FieldInfo(id).Deleted 
             && !FieldInfo(id).FileFormat )
          {
            if ( !String.IsNullOrEmpty( prm ) ) { 
              prm = prm + TextHelpers.DecodeBase64Unicode( "LAA=" ) ; 
            }
            prm = prm + FieldInfo(id).ExportName + TextHelpers.DecodeBase64Unicode( "PQA6AA==" ) + FieldInfo(id).ExportName;
          }
        }
        suffix = "";
      }
      
      prx = suffix;

      // Entry 28 takes the table, the assignments, the key column twice and an always-empty
      // suffix.
      res = SysUtils.Format(getCmd(28),
            new T8[5]
            {
                _table, prm, _column, _column, prx
            });

      return res;
     }
     #endregion prepareUpdateCommand
     #region prepareSelectCommand
     /// <summary>
     ///   Prepare a Sql query command.
     /// </summary>
     /// <param name="_table">
     ///   View name - normal table name.
     /// </param>
     /// <param name="_filter">
     ///   Filter like 'X&lt;0.'.
     /// </param>
     /// <returns>
     ///   Prepared command.
     /// </returns>
     protected internal T1 prepareSelectCommand(
                                               [In] T1 _table,
                                               [In] T1 _filter
                                               )
     {

        T1 res;
        // A null or empty filter selects entry 15, which takes only the table; otherwise entry 16
        // takes the table and the filter.
        if ( !String.IsNullOrEmpty( _filter ) ) {
           res = SysUtils.Format(  getCmd(16), new T8[2] { _table, _filter } ) ;
        }
        else
            res = SysUtils.Format(  getCmd(15), new T8[1] { _table } ) ;

        return res;
     }
     #endregion prepareSelectCommand
     #region prepareFilterUid
     /// <summary>
     ///   Prepare a where statment filter for an UID.
     /// </summary>
     /// <param name="_table">
     ///   table name
     /// </param>
     /// <param name="_uid">
     ///   uid number
     /// </param>
     /// <returns>
     ///   Prepared command.
     /// </returns>
     protected internal T1 prepareFilterUid(
                                           [In] T1 _table,
                                           [In] T2 _uid
                                           )
     {

       T1 res;

       // The uid column depends on the table. The geometry table uses its uid column and any other
       // table uses the feature uid column, each falling back to a template name (65 or 63) when
       // the catalogue left it empty. Example: prepareFilterUid(nameTableGeometry, 7) formats
       // entry 42 with the geometry uid column and 7.
       if ( stringsEqual(  _table, nameTableGeometry  ) ) {
         if ( String.IsNullOrEmpty( nameColumnGeoUid ) )  {
           res = SysUtils.Format(  getCmd(42), new T8[2] { getCmd(65), _uid } ) ;
         } else {
           res = SysUtils.Format(  getCmd(42), new T8[2] { nameColumnGeoUid, _uid } ) ;
         } 
       }
       else {
         if ( String.IsNullOrEmpty( nameColumnFeaUid ) )  {
           res = SysUtils.Format(  getCmd(42), new T8[2] { getCmd(63), _uid } ) ;
         } else {
           res = SysUtils.Format(  getCmd(42), new T8[2] { nameColumnFeaUid, _uid } ) ;
         } 
       }

       return res;
     }
     #endregion prepareFilterUid

     #region helpers
     /// <summary>
     ///   Compare two strings treating null as empty.
     /// </summary>
     /// <param name="_a">
     ///   first string
     /// </param>
     /// <param name="_b">
     ///   second string
     /// </param>
     /// <returns>
     ///   True if equal.
     /// </returns>
     private static T18 stringsEqual(
                                     [In] T1 _a,
                                     [In] T1 _b
                                    ) {
       // Ordinal comparison, so case matters, and null and empty compare equal. Example: (null,
       // "") is true and ("a", "A") is false.
       return String.CompareOrdinal( _a ?? "", _b ?? "" ) == 0 ;
     }

     /// <summary>
     ///   Escape a value placed inside a quoted SQL literal.
     /// </summary>
     /// <param name="_value">
     ///   value to be escaped
     /// </param>
     /// <returns>
     ///   Escaped value.
     /// </returns>
     private static T1 sqlQuote(
                                [In] T1 _value
                               ) {
       // Doubles every single quote so the value can sit inside a quoted literal; null passes
       // through unchanged. Example: O'Neil becomes O''Neil.
       if ( _value == null )
         return _value ;
       return _value.Replace( "'", "''" ) ;
     }
     #endregion helpers

    #endregion protected

    #region macro

    #region macroConnect
    /// <summary>
    ///   Substitute macros for SQL.
    /// </summary>
    protected internal virtual void macroConnect(
                                             ) {
      T2 i ;

      TStringList sdeSQLParams ;

      // The native instance is created first, so SDE exists before any packed read.
      initializeSDE(  ) ;

      sdeSQLParams = new TStringList(  ) ;
      try {

        // Parameters stored with the layer path are read into a temporary list. They are copied
        // only for names that have no non-empty value yet, so values already set through the
        // SQLParameter indexer take precedence.
        GisDefs.ReadSQLParamsFromPath( Path, sdeSQLParams, false );
      
        // read dialect parameters that are missed here
        for (  i = 0; i <= sdeSQLParams.Count - 1;  i++ ) {
          String paramName;
          
          paramName = sdeSQLParams[i];
          if ( String.IsNullOrEmpty( FSQLParameters.get_Values(paramName) ) ) { 
            FSQLParameters.set_Values(paramName, sdeSQLParams.get_Values(paramName) );
          }
        }
      } finally { 
        // Released in the finally even when reading fails. The loop after it passes only the
        // entries already in the command list through the template producer with passwordCallBack;
        // prepareCommandList runs further down only if the list is still empty.
        sdeSQLParams.Free( ) ; 
      } 

      // convert macro into proper strings
      for (  i = 0; i <= FSQLCommands.Count - 1;  i++ )
          FSQLCommands.set_Strings(i,
            GisDefs.TemplateProducer(
              FSQLCommands.get_Strings(i),
              null,
              new TTemplateProducerCallBack( passwordCallBack ),
              false
            )
          );

      // The dialect parameter is upper-cased, and the matching dialect text replaces the whole
      // content of FSQLDialectList. An empty name is still passed to GetSQLDialect.
      String dialectParam =  FSQLParameters.get_Values( TextHelpers.DecodeBase64Unicode( "RABpAGEAbABlAGMAdAA=" ) )  ;
      String dln = !String.IsNullOrEmpty( dialectParam ) ? dialectParam.ToUpper() : "" ;

      FSQLDialectList.Text = GisDefs.GetSQLDialect( dln ) ;

      // currTable comes from a connection parameter; Table returns it and parseConfigLayerName
      // splits it.
      currTable = FSQLParameters.get_Values( cs.a18 ) ;

      // A true read-only parameter clears only the edit sub-type flag; it does not set isReadOnly.
      Boolean readOnly = GisParams.ParamBoolean( FSQLParameters.get_Values( TextHelpers.DecodeBase64Unicode( "UgBlAGEAZABPAG4AbAB5AA==" ) ), false ) ;
      if ( readOnly ) FSubType &= ~TGIS_LayerSubType.gisLayerSubTypeEdit ;

      // The engine check below reads the driver's flags after this initialization. Any engine
      // other than MSSQL, Oracle or Interbase is rejected, with the dialect's engine value in the
      // message.
      oGisDb.sqlInitialize( FSQLParameters, FSQLDialectList ) ;

      if ( !oGisDb.IsMSSQL )
      if ( !oGisDb.IsOracle )
      if (!oGisDb.IsInterbase)
        throw new EGIS_Exception( GisResource.GIS_RS_ERR_UNSUPPORTEDDIALECT,  FSQLDialectList.get_Values( TextHelpers.DecodeBase64Unicode( "RQBOAEcASQBOAEUA" ) ), 0 );

      // Connect
        String path ;        
        // The working directory is switched to the folder of the absolute layer path only when
        // that folder exists. DelphiSystem.bbp fills svd with a value just before the switch, and
        // a non-empty svd is the only thing the outer finally checks before restoring it.
        if ( !String.IsNullOrEmpty( Path ) )
           path = GisDefs.GetFilePath( GisDefs.GetPathAbsolute( "", Path ) );
        else
            path = "";

        String svd ;
        svd = "";
        if ( (!String.IsNullOrEmpty( path ) ) && ( Directory.Exists( path ) ) ) {
          DelphiSystem.bbp(  0, ref svd ) ;
          DelphiSystem.ChDir(  path ) ;
        }
        try {
          // Connects while the working directory is switched; everything up to the catalogue reads
          // runs in that state.
          oGisDb.sqlConnect( FSQLParameters ) ;

          String dialectName =  dialectParam ;
          String dl = !String.IsNullOrEmpty( dialectName ) ? dialectName.ToUpper() : "" ;

          // Without an explicit dialect, the three catalogue object names are remapped per engine
          // through updateDialectList. For MSSQL this happens only when a probe query on the
          // system catalogue returns no row. For Oracle, and for the remaining engine (Interbase,
          // given the check above), it always happens.
          if ( String.IsNullOrEmpty( dl ) ) {
            // figure SQL dialect on basis of system catalog
            if ( oGisDb.IsMSSQL ) {
              oGisDb.sqlQueryOpen( SysUtils.Format(
                TextHelpers.DecodeBase64Unicode( "UwBFAEwARQBDAFQAIAAqACAARgBSAE8ATQAgAEQAQgBPAC4AUwBZAFMATwBCAEoARQBDAFQAUwAgAFcASABFAFIARQAgAEkARAAgAD0AIABvAGIAagBlAGMAdABfAGkAZAAoAE4AJwAlAHMAJwApACAAQQBOAEQAIABPAEIASgBFAEMAVABQAFIATwBQAEUAUgBUAFkAKABpAGQALAAgAE4AJwBJAHMAVQBzAGUAcgBUAGEAYgBsAGUAJwApACAAPQAgADEA" ),
                new T8[1] { TextHelpers.DecodeBase64Unicode( "UwBEAEUALgBTAEQARQBfAEcARQBPAE0ARQBUAFIAWQBfAEMATwBMAFUATQBOAFMA" ) } ) ) ;
              if ( oGisDb.sqlQueryEof(  ) ) {
                updateDialectList(
                  TextHelpers.DecodeBase64Unicode( "UwBEAEUALgBTAEQARQBfAEwAQQBZAEUAUgBTAA==" ),
                  TextHelpers.DecodeBase64Unicode( "RABCAE8ALgBTAEQARQBfAEwAQQBZAEUAUgBTAA==" ) ) ;

                updateDialectList(
                  TextHelpers.DecodeBase64Unicode( "UwBEAEUALgBTAEQARQBfAFMAUABBAFQASQBBAEwAXwBSAEUARgBFAFIARQBOAEMARQBTAA==" ),
                  TextHelpers.DecodeBase64Unicode( "RABCAE8ALgBTAEQARQBfAFMAUABBAFQASQBBAEwAXwBSAEUARgBFAFIARQBOAEMARQBTAA==" ) ) ;

                updateDialectList(
                  TextHelpers.DecodeBase64Unicode( "UwBEAEUALgBTAEQARQBfAEcARQBPAE0ARQBUAFIAWQBfAEMATwBMAFUATQBOAFMA" ),
                  TextHelpers.DecodeBase64Unicode( "RABCAE8ALgBTAEQARQBfAEcARQBPAE0ARQBUAFIAWQBfAEMATwBMAFUATQBOAFMA" ) ) ;
              }
              // The probe query is closed whether or not it found a row.
              oGisDb.sqlQueryClose(  ) ;
            } else if ( oGisDb.IsOracle )
            {
              updateDialectList(
                TextHelpers.DecodeBase64Unicode( "UwBEAEUALgBTAEQARQBfAEwAQQBZAEUAUgBTAA==" ),
                TextHelpers.DecodeBase64Unicode( "UwBEAEUALgBMAEEAWQBFAFIAUwA=" )
              );

              updateDialectList(
                TextHelpers.DecodeBase64Unicode( "UwBEAEUALgBTAEQARQBfAFMAUABBAFQASQBBAEwAXwBSAEUARgBFAFIARQBOAEMARQBTAA==" ),
                TextHelpers.DecodeBase64Unicode( "UwBEAEUALgBTAFAAQQBUAEkAQQBMAF8AUgBFAEYARQBSAEUATgBDAEUAUwA=" )
              );

              updateDialectList(
                TextHelpers.DecodeBase64Unicode( "UwBEAEUALgBTAEQARQBfAEcARQBPAE0ARQBUAFIAWQBfAEMATwBMAFUATQBOAFMA" ),
                TextHelpers.DecodeBase64Unicode( "UwBEAEUALgBHAEUATwBNAEUAVABSAFkAXwBDAE8ATABVAE0ATgBTAA==" )
              );
            }
            else if ( !oGisDb.IsMSSQL )
            {
              updateDialectList(
                TextHelpers.DecodeBase64Unicode( "UwBEAEUALgBTAEQARQBfAEwAQQBZAEUAUgBTAA==" ),
                TextHelpers.DecodeBase64Unicode( "TABBAFkARQBSAFMA" )
              );

              updateDialectList(
                TextHelpers.DecodeBase64Unicode( "UwBEAEUALgBTAEQARQBfAFMAUABBAFQASQBBAEwAXwBSAEUARgBFAFIARQBOAEMARQBTAA==" ),
                TextHelpers.DecodeBase64Unicode( "UwBQAEEAVABJAEEATABfAFIARQBGAEUAUgBFAE4AQwBFAFMA" )
              );

              updateDialectList(
                TextHelpers.DecodeBase64Unicode( "UwBEAEUALgBTAEQARQBfAEcARQBPAE0ARQBUAFIAWQBfAEMATwBMAFUATQBOAFMA" ),
                TextHelpers.DecodeBase64Unicode( "RwBFAE8ATQBFAFQAUgBZAF8AQwBPAEwAVQBNAE4AUwA=" )
              );
            }
          } else
            updateDialectListWithSynonyms(
              TextHelpers.DecodeBase64Unicode( "UwBEAEUALgBTAEQARQBfAEwAQQBZAEUAUgBTAA0ACgBTAEQARQAuAFMARABFAF8AUwBQAEEAVABJAEEATABfAFIARQBGAEUAUgBFAE4AQwBFAFMADQAKAFMARABFAC4AUwBEAEUAXwBHAEUATwBNAEUAVABSAFkAXwBDAE8ATABVAE0ATgBTAA0ACgA=" ),
              dl
            );

          // When a dialect name was given, that name was passed above as the synonym list, and
          // only the three listed names may be remapped. The command list is built here only if it
          // is still empty, so the dialect changes above reach the templates; a list built earlier
          // keeps its old substitutions.
          if ( FSQLCommands.Count == 0 )
            prepareCommandList(  ) ;

          // enter configuration lines

          parseConfigLayerName(  ) ;

          // enter password from tmpPasswords to a global dictiorary
          GisDefs.GisPasswordList().Merge( tmpPasswords );
        
          // The table parts must be parsed first, because the catalogue queries below format
          // strName, strSchema and strCatalog into entries 6 and 7. The passwords merged just
          // above now sit in the global list that passwordCallBack searches.
          try {
            // read catalogue info
            if ( String.IsNullOrEmpty( strCatalog ) ) {
              // With no catalog, the empty catalog string is passed as is; otherwise it is wrapped
              // by entry 58 (entry 57 for the layer query). Schema and name are always
              // quote-escaped.
              oGisDb.sqlQueryOpen( SysUtils.Format(  getCmd(6), new T8[3] { strCatalog, sqlQuote( strSchema ), sqlQuote( strName ) } )  )  ;
            }
            else {
              oGisDb.sqlQueryOpen( SysUtils.Format(  getCmd(6), new T8[3] { SysUtils.Format( getCmd(58), new T8[1] { sqlQuote( strCatalog ) } ) , sqlQuote( strSchema ), sqlQuote( strName ) } ) ) ;
            }

            // A missing catalogue row leaves the name fields unchanged; setUp later rejects that
            // case with LAYERNOEXIST.
            if ( !oGisDb.sqlQueryEof(  ) )
            {
              // The geometry uid and geometry column names come from templates. The feature uid
              // column and both table names come from fields of the row.
              nameColumnGeoUid      = getCmd(65) ;
              nameColumnFeaUid      = Convert.ToString( oGisDb.sqlQueryGetField(getCmd(56)) ) ;
              nameColumnGeometry   = getCmd(66) ;
              nameTableGeometry    = Convert.ToString( oGisDb.sqlQueryGetField(getCmd(59)) ) ;
              nameTableFeatures    = Convert.ToString( oGisDb.sqlQueryGetField(getCmd(60)) ) ;
            }

            oGisDb.sqlQueryClose(  ) ;
  
            // read layer info
            if ( String.IsNullOrEmpty( strCatalog ) ) {
              oGisDb.sqlQueryOpen( SysUtils.Format(  getCmd(7), new T8[3] { strCatalog, sqlQuote( strSchema ), sqlQuote( strName ) } )  )  ;
            }
            else {
              oGisDb.sqlQueryOpen( SysUtils.Format(  getCmd(7), new T8[3] { SysUtils.Format( getCmd(57), new T8[1] { sqlQuote( strCatalog ) } ) , sqlQuote( strSchema ), sqlQuote( strName ) } ) ) ;
            }
            if ( !oGisDb.sqlQueryEof(  ) ) {
              // The index table name is the field named by entry 51, formatted through a fixed
              // pattern. If there is no row, nameTableIndex is left unchanged.
              nameTableIndex = SysUtils.Format(  TextHelpers.DecodeBase64Unicode( "cwAlAHMA" ), new T8[1] { oGisDb.sqlQueryGetField(getCmd(51)) } )  ;
            }
            oGisDb.sqlQueryClose( ) ;
  
          }
          catch ( Exception exx ){
            // Any failure in the catalogue reads is rethrown as a layer SQL error. The message
            // names the table when there is no path, and otherwise the path as returned by
            // GetSafeSQLPath.
            if ( String.IsNullOrEmpty( Path ) )
              throw new EGIS_Exception( GisResource.GIS_RS_ERR_LAYERSQLERROR, SysUtils.Format( cs.a78  ,
                  new T8[2] { currTable, exx.Message}), 0 );
            else throw new EGIS_Exception( GisResource.GIS_RS_ERR_LAYERSQLERROR, SysUtils.Format( cs.a78 ,
                  new T8[2]{GisDefs.GetSafeSQLPath( Path ), exx.Message}), 0 );
          }
      }
      finally {
        // Restores the saved directory even when connecting or reading fails.
        if ( !String.IsNullOrEmpty( svd ) )
             DelphiSystem.ChDir( svd ) ;
      }
    }
    #endregion macroConnect
    #region macroDisconnect
    /// <summary>
    ///   Disconnect all connections to SDE database.
    /// </summary>
    protected internal virtual void macroDisconnect(
                                                ) {

      // Ends the driver connection; the native instance and the library stay loaded until Dispose.
      oGisDb.sqlDisconnect( )  ;

    }
    #endregion macroDisconnect
    #region macroUpdateStart
    /// <summary>
    ///   Initialize data writting.
    /// </summary>
    protected internal virtual void macroUpdateStart(
                                                 ) {

      // Table Feature
      lastUid = -1;

    }
    #endregion  macroUpdateStart
    #region macroUpdateEnd
    /// <summary>
    ///   Finalize data writting.
    /// </summary>
    protected internal virtual void macroUpdateEnd(
                                               ) {

      // Closes both write table slots, 0 and 1; macroShapeUpdate writes through slot 1.
      oGisDb.sqlTableClose( 0 ) ;
      oGisDb.sqlTableClose( 1 ) ;
    }
    #endregion macroUpdateEnd
    #region macroMasterCreate
    /// <summary>
    ///   Updates master which is a core description of a layer.
    /// </summary>
    protected internal virtual void macroMasterCreate(
                                                ) {
       // Entry 0 (the metadata master table) and entry 87 share one try, so an error on the first
       // skips the second, and both errors are ignored. The SRID statements follow in a second
       // try: entry 1, then entry 30 formatted with 1, an empty string, 0 and an empty string.
       if ( !isReadOnly ) { 
         oGisDb.sqlTransactRestructStart(  ) ;
         try {      
           try {
             // metadata master table
             oGisDb.sqlExec( getCmd(0)) ;

             // alowable geometry columns
             oGisDb.sqlExec( getCmd(87));
           }
           catch ( Exception ) {
             // already exist - do not display error
           }
           // SRID tables
           try {

             oGisDb.sqlExec( getCmd(1));

             oGisDb.sqlExec(

               SysUtils.Format( getCmd(30), new T8[] { 1, "", 0, "" } )

             );

           }
           catch ( Exception ) {
             // already exist - do not display error
           }
         }
         finally {
           // Commits the restructure transaction even after an error.
           oGisDb.sqlTransactRestructCommit(  ) ;
         }
       }

    }
    #endregion macroMasterCreate
    #region macroMasterUpdate
    /// <summary>
    ///   Update master which is the core description of a layer.
    /// </summary>
    /// <param name="_extent">
    ///   layer extent
    /// </param>
    /// <param name="_type">
    ///   Shape type
    /// </param>
    /// <param name="_name">
    ///   Layer name.
    /// </param>
    protected internal virtual void macroMasterUpdate(
                                                [In] TGIS_Extent _extent,
                                                 [In] TGIS_ShapeType _type,
                                                [In] T1 _name
                                               ) {
        // The parameters are not used. A writable layer only releases the open selection and both
        // write slots.
        if ( !isReadOnly ) {
          // release a selection

          oGisDb.sqlQueryClose(  ) ;

          // release connections
          oGisDb.sqlTableClose( 0 ) ;
          oGisDb.sqlTableClose( 1 ) ;
      }
    }
    #endregion macroMasterUpdate
    #region macroTableCreate
    /// <summary>
    ///   Adds layer table. No exception in ORACLE case if table already exists
    ///   regardless of the value of RenameExisting bourlean variable.
    /// </summary>
    /// <param name="_extent">
    ///   layer extent
    /// </param>
    /// <param name="_type">
    ///   shape type
    /// </param>
    protected internal virtual void macroTableCreate(
                                              [In] TGIS_Extent _extent,
                                               [In] TGIS_ShapeType _type
                                             ) {
      // Entry 2 creates the layer table and has no guard, so a failure there skips the rest. Only
      // entry 82 tolerates failure; entries 83 to 86 each raise on error, after which the finally
      // still commits.
      if ( !isReadOnly ) { 
        oGisDb.sqlTransactRestructStart(  ) ;
        try {
        
          oGisDb.sqlExec( SysUtils.Format(  getCmd(2),  new T8[1] { strName }) );

          try {
            oGisDb.sqlExec( SysUtils.Format(  getCmd(82), new T8[2] { strName, strName }) );
          } 
          catch ( Exception ) {
            // already exist - do not display error
          }

          oGisDb.sqlExec( SysUtils.Format(  getCmd(83), new T8[2] { strName, strName }) );

          oGisDb.sqlExec( SysUtils.Format(  getCmd(84), new T8[2] { strName, strName }) );

          oGisDb.sqlExec( SysUtils.Format(  getCmd(85), new T8[2] { strName, strName }) );

          oGisDb.sqlExec( SysUtils.Format(  getCmd(86), new T8[2] { strName, strName }) );
          
        } 
        finally {      
          oGisDb.sqlTransactRestructCommit(  ) ;
        }
      }
    }
    #endregion macroTableCreate
    #region macroTableAlert
    /// <summary>
    ///   Alter an existing table
    /// </summary>
    /// <param name="_layer">
    ///   target layer with new fields definition
    /// </param>
    protected internal virtual void macroTableAlter(
                                                [In] TGIS_LayerVector _layer
                                               ) {

      TGIS_FieldInfo fld;
      T2 i;
      T2 j;
      T1 fldName;
      T2 fldNameLen ;
      T2 maxFieldNameLength ;

      if ( !isReadOnly ) { 
        // release a selection

        oGisDb.sqlQueryClose(  ) ;

        // Only table slot 0 is released before altering.
        oGisDb.sqlTableClose( 0 ) ;

        // The name length limit comes from entry 45; a missing or non-numeric value falls back to
        // 16.
        try {
          maxFieldNameLength = SysUtils.StrToInt( getCmd( 45))   ;
        }
        catch ( Exception ) {
          maxFieldNameLength = 16 ;
        }

        // Export names are prepared against that limit. The second argument is true when altering
        // from another layer.
        _layer.PrepareExportFieldNames( maxFieldNameLength, !object.Equals( this, _layer ) ) ;

        // Columns are always changed on the bare features table name, without the schema prefix.
        T1 tbn = nameTableFeatures ;

        
        oGisDb.sqlTransactRestructStart(  ) ;
        
        try {
          // enumerate all fields
          for ( i = 0; i <= _layer.Fields.Count - 1; i++ )
          {
            fld = _layer.FieldInfo(i)  ;
            fldName = fld.ExportName    ;
            // The retry cap is the name length plus 2, limited by the maximum. Example: a
            // 20-character name with a limit of 16 gives 16, so a retry keeps at most 14
            // characters before the counter is added. An 8-character name gives 10 and keeps all 8
            // characters.
            fldNameLen = Math.Min( ( fldName == null ? 0 : fldName.Length ) + 2, maxFieldNameLength ) ;
            // Deleted fields are dropped with entry 34. Errors are ignored, so a column that no
            // longer exists does not stop the loop.
            if ( fld.Deleted ) {  // delete field
              try {
	              oGisDb.sqlExec( SysUtils.Format(getCmd(34), new T8[2] { tbn, fldName}));          
              }
              catch ( Exception ) {
              }
            } 
            else if (!fld.Saved || !object.Equals(_layer, this)) { // insert new field 
              // New fields, or every field when the source is another layer, are added according
              // to their type. On any error, the name is cut to fldNameLen - 2 characters,
              // formatted with the attempt number j through cs.a23 and retried. If the attempt
              // with j = 255 also fails, the error is rethrown. A type the switch does not cover
              // raises inside the same try and goes through these retries too.
              j = 0 ;
              do {
              try {
                switch ( fld.FieldType ) {
                  case TGIS_FieldType.gisFieldTypeString:
                      oGisDb.sqlExec(SysUtils.Format(getCmd(35), new T8[3] { tbn,
                        fldName, fld.NewWidth }));
                      break ;
                  case TGIS_FieldType.gisFieldTypeDate:
                      oGisDb.sqlExec( SysUtils.Format( getCmd(37), new T8[2]  { tbn, fldName }));
                      break ;
                  case TGIS_FieldType.gisFieldTypeBoolean:
                      oGisDb.sqlExec( SysUtils.Format( getCmd(38), new T8[2]  { tbn, fldName }));
                      break ;
                  case TGIS_FieldType.gisFieldTypeNumber:
                      // Numbers without decimals use the integer template 39; numbers with
                      // decimals and floats share template 40.
                      if ( fld.NewDecimal == 0 )
                        oGisDb.sqlExec( SysUtils.Format( getCmd(39), new T8[2]  { tbn, fldName }));
                      else
                        oGisDb.sqlExec( SysUtils.Format( getCmd(40), new T8[2]  { tbn, fldName }));
                      break ;
                  case TGIS_FieldType.gisFieldTypeFloat:
                      oGisDb.sqlExec( SysUtils.Format( getCmd(40), new T8[2]  { tbn, fldName }));
                      break ;
                  default:
                      throw new EGIS_Exception( GisResource.GIS_RS_ERR_WRONGFIELD,  "", 0 ) ;
                }
                // Leaves the do loop after the first successful statement.
                break ;
              } catch ( Exception ) {
                // try to shorten name
                T1 shortName = fldName ?? "" ;
                // shortName is the name from the previous attempt, so each retry cuts that name
                // again rather than the original one.
                fldName = SysUtils.Format(cs.a23, new T8[2] {
                  shortName.Substring( 0, Math.Max( 0, Math.Min( shortName.Length, fldNameLen - 2 ) ) ), j } ) ;
                if ( j == 255 ) throw ;
              }

              j++ ;
              }
              while (!(j >= 256));

              // mark it is saved as well
              fld.Saved = true ;
              // Once the column is added, the field is marked saved, and its name, width and
              // decimals are taken from the export and new values, so the next alter sees no
              // difference.
              fld.ExportName = fldName ;
              fld.Name = fld.ExportName ;
              fld.Width = fld.NewWidth ;
              fld.Decimal = fld.NewDecimal ;
            }
            else {
              // For an existing field, a pending rename is cancelled by copying Name back; this
              // path issues no rename statement.
              if (!stringsEqual(fld.NewName, fld.Name) ){
                 fld.NewName = fld.Name ;
                 fld.ExportName = fld.Name;
              }
              // update some attributes
              if ( fld.FieldType == TGIS_FieldType.gisFieldTypeString )
                if ( fld. NewWidth != fld.Width ) {
                  // A width change on a string column is tried with entry 36. If the database
                  // refuses it, NewWidth is reset to the current Width.
                  try {
                    oGisDb.sqlExec( SysUtils.Format(getCmd( 36), new T8[3] { tbn,
                        fldName, fld. NewWidth }  ));
                  }

                  catch ( Exception ) {
                    fld.NewWidth = fld.Width ;
                  }
                }
                  
              
          }
        }
        }
        finally {      
          // Commits even if a rethrown add error ends the loop early.
          oGisDb.sqlTransactRestructCommit(  ) ;
        }
      }

    }
    #endregion  macroTableAlert
    #region macroTableDrop
    /// <summary>
    ///   Drop a table
    /// </summary>
    protected internal virtual void macroTableDrop(
                                               ) {
      // A writable layer cannot drop its table here; a read-only layer silently does nothing.
      if ( !isReadOnly ) { 
        throw new EGIS_Exception( GisResource.GIS_RS_ERR_UNIMPLEMENTED, "", 0 ) ;
      }
    }
    #endregion macroTableDrop

    #region macroTableSetField
    /// <summary>
    /// Set attribute to the field on an open sql table.    
    /// </summary>
    /// <param name="_id">
    /// unique id of the opened table
    /// </param>
    /// <param name="_name">
    /// name of the column
    /// </param>
    /// <param name="_val">
    /// attribute value
    /// </param>
    protected internal virtual void macroTableSetField(
                                                     [In] T2 _id,
                                                     [In] T1 _name,
                                                     [In] [Elrevia.Vcl.OleVariant] object _val
                                                    ) {      
      T2 i;

      if ( !isReadOnly ) { 
        // A known field that is not FileFormat is written under its ExportName with its NewWidth.
        // An unknown name, or a FileFormat field, is written under the given name with width 1.
        // Any driver error is swallowed, leaving that column unchanged.
        i = FindField(_name) ;
        try {
          if ( (i >= 0 ) && (!FieldInfo(i).FileFormat ) )
            oGisDb.sqlTableSetField(_id, FieldInfo(i).ExportName, _val, FieldInfo(i).NewWidth );
          else 
            oGisDb.sqlTableSetField(_id, _name, _val, 1 );
        } catch ( Exception ) {
        }
      }
    }   
    #endregion macroTableSetField

    #region macroShapeDelete
    /// <summary>
    ///   Delete shape
    /// </summary>
    /// <param name="_uid">
    ///   shape's uid
    /// </param>
    protected internal virtual void macroShapeDelete(
                                                 [In] T2 _uid
                                                 ) {
      if ( !isReadOnly ) { 
        try {
          // The three deletes run independently, each ignoring its own error. They remove the
          // index table row keyed by template column 64, the geometry row keyed by the geometry
          // uid column and the feature row keyed by the feature uid column. Example: uid 12 issues
          // entry 24 three times with 12.
          oGisDb.sqlExec( SysUtils.Format( getCmd( 24), new T8[3] {
              nameTableIndex, getCmd(64), _uid } ) );
        }
        catch ( Exception ) {
        }

        try {
          oGisDb.sqlExec( SysUtils.Format( getCmd( 24), new T8[3] {
              nameTableGeometry, nameColumnGeoUid, _uid } ) );
        }
        catch ( Exception ) {
        }
        try {
          oGisDb.sqlExec( SysUtils.Format( getCmd( 24), new T8[3] {
              nameTableFeatures, nameColumnFeaUid, _uid } ) );
        }
        catch ( Exception ) {
        }
      }
    }
    #endregion macroShapeDelete
    #region macroShapeUpdate
    /// <summary>
    ///   Update/add shape attributes.
    /// </summary>
    /// <param name="_shp">
    ///   shape as source for attribute
    /// </param>
    /// <param name="_import">
    ///   if true, then Table must be closed shape attributes could be
    ///   not updated correctly
    /// </param>
    protected internal virtual void macroShapeUpdate(
                                                 [In] TGIS_Shape _shp,
                                                 [In] T18 _import
                                                ) {

        TGIS_FieldInfo fld;
        T2 i;

        object vs;
        T1 s;

        T2 item_uid;

        if ( !isReadOnly ) { 

          // Imports and new shapes are rejected with an unimplemented error inside the
          // transaction, which the finally still commits, so only existing shapes are updated.
          oGisDb.sqlTransactUpdateStart(  ) ;

          try { 

            item_uid = _shp.Uid;

            if ( _import || _shp.IsNewShape )
                throw new EGIS_Exception( GisResource.GIS_RS_ERR_UNIMPLEMENTED, "", 0 ) ;
  
            // Opens write slot 1 on the features table, positioned where the feature uid column
            // equals the shape uid.
            sqlTableOpenWrite( 1, TableFeatures, nameColumnFeaUid, item_uid );

            // attributes
            for ( i = 0; i <= Fields.Count - 1; i++ ) {
                fld = FieldInfo(  i  ) ;

                if ( fld.Deleted  ) continue ;
                if ( fld.FileFormat  ) continue ;
                
                // Each value is read by the field's NewName and passed under that name to
                // macroTableSetField, which looks the field up with FindField to get its export
                // name.
                vs = _shp.GetFieldEx( fld.NewName ) ;

                switch ( fld.FieldType ) {
                  case TGIS_FieldType.gisFieldTypeString:
                    // Null strings are written as null. Other strings are converted from the
                    // output code page to the layer code page when the two differ.
                    if ( Elrevia.Vcl.Units.Variants.VarIsNull( vs ) )
                        macroTableSetField( 1, fld.NewName, vs  ) ;
                    else {
                      s = Convert.ToString( vs ) ;
                      if ( iCodePage != iOutCodePage ) {
                          s = GisDefs.ConvertStr2StrCP( s, iOutCodePage, iCodePage );
                      }
                      macroTableSetField( 1, fld.NewName, s ) ;
                    }
                      break ;
                  case TGIS_FieldType.gisFieldTypeNumber:
                      macroTableSetField( 1, fld.NewName, vs  ) ;
                      break ;
                  case TGIS_FieldType.gisFieldTypeFloat:
                      macroTableSetField( 1, fld.NewName, vs  ) ;
                      break ;
                  case TGIS_FieldType.gisFieldTypeBoolean:
                      macroTableSetField( 1, fld.NewName, vs  ) ;
                      break ;
                  case TGIS_FieldType.gisFieldTypeDate:
                      macroTableSetField( 1, fld.NewName, vs  ) ;
                      break ;
                  default:
                      throw new EGIS_Exception( GisResource.GIS_RS_ERR_WRONGFIELD,  "", 0 ) ;
                }
              
            }
                        
            // Posts the row in slot 1; the slot stays open until macroUpdateEnd or
            // macroMasterUpdate closes it.
            oGisDb.sqlTablePost( 1 ) ;

          }
          finally {
            oGisDb.sqlTransactUpdateCommit(  ) ;
          }
        }
    }
    #endregion
    #region macroUidLast
    /// <summary>
    /// Return a last used uid number for a shapefile.
    /// </summary>
    /// <returns>
    ///   uid number.
    /// </returns>
    protected internal virtual T2 macroUidLast(
                                         ) {
      T2 res;

      // Entry 10 on the geometry table is read through the field named by entry 65. An empty table
      // or an unreadable value yields 0, and the query is closed in every case.
      oGisDb.sqlQueryOpen( SysUtils.Format(  getCmd(10), new T8[1] { TableGeometry } ) ) ;
      try {
        try {
          res = Convert.ToInt32( oGisDb.sqlQueryGetField( getCmd(65) ) ) ;
        } catch ( Exception ) {
          res = 0;
        }
      } finally {      
        oGisDb.sqlQueryClose(  ) ;
      }

      return res;

    }
    #endregion macroUidLast
    #region macroUidNew
    /// <summary>
    /// Return a most recently not used uid number for a shapefile.
    /// </summary>
    /// <returns>
    ///   uid number.
    /// </returns>
    protected internal virtual T2 macroUidNew(
                                                     ) {
      T2 res = -1;

      // A writable layer gets an unimplemented error; a read-only layer gets -1.
      if ( !isReadOnly )
        throw new EGIS_Exception( GisResource.GIS_RS_ERR_UNIMPLEMENTED, "", 0 ) ;

      return res;

    }
    #endregion macroUidNew
    #endregion macro

    #region update

    /// <summary>
    ///   Update layer dialect collection with given synonyms with
    ///   allowable values.
    /// </summary>
    /// <param name="_allowable">
    ///   list of allowable values
    /// </param>
    /// <param name="_synonyms">
    ///   list of synonym values
    /// </param>
    protected internal void updateDialectListWithSynonyms(
                                                   [In] T1 _allowable,
                                                   [In] T1 _synonyms
                                               ) {
      T2 i;
      TGIS_Tokenizer tokenizer;
      T23 allowable;

      // allowable stays null when the list text is empty; FreeObject in the finally receives it
      // either way.
      allowable = null ;
      //  prepare list of allowable values
      if ( !String.IsNullOrEmpty( _allowable ) ) {
        allowable = new TStringList(  ) ;
        allowable.Text = _allowable ;
      }
      tokenizer = new TGIS_Tokenizer(  ) ;
      try {
          // break the list of synonyms
          tokenizer.Result.Text = _synonyms ;
          // The synonym text is tokenized with ';' and ' ' into named entries. Without an
          // allowable list, nothing is applied. Otherwise the entries are walked backwards so that
          // Delete does not shift entries not yet visited; names missing from the allowable list
          // are dropped, and the rest go to updateDialectList.
          tokenizer.ExecuteEx( _synonyms, ';', ' ' ) ;
          if ( !String.IsNullOrEmpty( _allowable ) ) {
              for ( i = tokenizer.Result.Count - 1; i >= 0 ; i-- )
              {
                if ( allowable.IndexOf( tokenizer.Result.get_Names( i ) ) == -1 )
                  // value is not allowable - remove
                  tokenizer.Result.Delete( i ) ;
                else
                  //try to replace existing, defined dialect parameter with a synonym
                  updateDialectList(
                    tokenizer.Result.get_Names( i )  ,
                    tokenizer.Result.get_ValueFromIndex( i )
                  );
              }
          }
      }
      finally {
        { 
            // Both objects are released through FreeObject, which takes the reference by ref; each
            // local is then reset from it.
            object tokenizerObj = tokenizer ;
            GisDefs.FreeObject( ref tokenizerObj ) ;
            tokenizer = tokenizerObj as TGIS_Tokenizer ;
        } ;
        { 
            object allowableObj = allowable ;
            GisDefs.FreeObject( ref allowableObj ) ;
            allowable = allowableObj as TStrings ;
        } ;
      }
    }
    #region updateDialectList
    /// <summary>
    ///   Get the dialect if provided
    /// </summary>
    protected internal void updateDialectList(
                                              [In] T1 _name,
                                              [In] T1 _value
                                             ) {
      T2 i;

      // A name already present is overwritten when the value differs, or removed when the value
      // equals the name. A new name is added only when it differs from its value. Example: (A, B)
      // adds an entry mapping A to B, and a later (A, A) deletes it.
      i = FSQLDialectList.IndexOfName( _name ) ;
      if ( i != -1 ) {
        // overwrite
        if ( !stringsEqual( _name, _value ) ) {
          FSQLDialectList.set_Strings( i, _name + TextHelpers.DecodeBase64Unicode( "PQA=" ) + _value );
        }
        else {
          FSQLDialectList.Delete( i ) ;
        }
      }
      else {
        // new one
        if ( !stringsEqual( _name, _value ) ) {
          FSQLDialectList.Add( _name + TextHelpers.DecodeBase64Unicode( "PQA=" ) + _value ) ;
        }
      }
    }
    #endregion dialect

    #endregion update

    #region parse

      #region parseConfigLayerName
      /// <summary>
      ///   Parse layer entry from a configuration file.
      /// </summary>
      protected internal void parseConfigLayerName(
                                                  ) {
        TGIS_Tokenizer tkn;

        tkn = new TGIS_Tokenizer(  ) ;
        try {

          // Table is tokenized on ';'. An empty first token is a bad parameter. One token gives
          // the name, two add the schema and three add the catalog. With more than three tokens no
          // case matches, and strName, strSchema and strCatalog keep their previous values.
          // Example: "ROADS;GIS" gives the name ROADS, the schema GIS and an empty catalog.
          tkn.ExecuteEx( Table, ';', ' ' ) ;

          if ( ( tkn.Result.Count == 0 ) 
               ||
               String.IsNullOrEmpty( tkn.Result.get_Strings(0) )
             )
             throw new EGIS_Exception( GisResource.GIS_RS_ERR_BADPARAM, "", 0 );

          switch ( tkn.Result.Count) {
              case 1:
                  strName       = tkn.Result.get_Strings( 0 ) ;
                  strSchema   = ""   ;
                  strCatalog = ""     ;
                  break ;
              case 2:
                  strName       = tkn.Result.get_Strings( 0 ) ;
                  strSchema = tkn.Result.get_Strings( 1 ) ;
                  strCatalog = ""     ;
                  break ;
              case 3:
                  strName = tkn.Result.get_Strings( 0 ) ;
                  strSchema = tkn.Result.get_Strings( 1 ) ;
                  strCatalog = tkn.Result.get_Strings( 2 ) ;
                  break ;
          } ;
          
        }
        finally {
         // Freed even when the bad-parameter exception is raised.
         tkn.Free(  ) ;
        }
      }
      #endregion parseConfig
     
    #endregion parse

    #region storType

      #region storTypeIsSdeBinary
      /// <summary>
      ///   True if geometry is stored in ESRI SDE Binary format.
      /// </summary>
      /// <returns>
      ///   True or false.
      /// </returns>
      protected internal  bool storTypeIsSdeBinary(
                                                  ) {
        bool res;
        // Exact comparison with the stored flag. setUp stores only one of the two constants, so at
        // most one of these tests is true.
        res = storageType == SE_GEOMETRY_TYPE_BINARY;
        return res;
      }
      #endregion storTypeIsSdeBinary
      #region storTypeIsOgcWkb
      /// <summary>
      ///   True if geometry is stored in OGC WKB format.
      /// </summary>
      /// <returns>
      ///   True or false.
      /// </returns>
      protected internal  bool storTypeIsOgcWkb(
                                               ) {
        bool res;
        res = storageType == SE_GEOMETRY_TYPE_OGC;
        return res;
      }
      #endregion storTypeIsOgcWkb

    #endregion  storType

    #region createFromSDE

    /// <summary>
    /// Read a pair of packed coordinates.
    /// </summary>
    /// <param name="_state">
    /// Packed structure passed from the caller.
    /// </param>
    /// <param name="_layer">
    /// Layer.
    /// </param>
    /// <param name="_x">
    /// X value read.
    /// </param>
    /// <param name="_y">
    /// Y value read.
    /// </param>
    private static void readCoordinates(
                            [In] ref MapShapes.ShapeState _state,
                            [In] TGIS_LayerSqlSdeAbstract _layer,
                            ref long _x,
                            ref long _y
                            ) {
      // read coordinates
      _x = asm.SdeReadPackedDword( _layer.SDE, ref _state.UinnsNh0Z, _state.Flags, ref
             _state.Mask) ;
      // Each read advances the stream position and mask in _state, so x must be read before y, and
      // the state is passed by ref to keep that cursor.
      _y = asm.SdeReadPackedDword( _layer.SDE, ref _state.UinnsNh0Z, _state.Flags, ref
             _state.Mask) ;
    }

    /// <summary>
    /// Create point shape.
    /// </summary>
    /// <param name="_layer">
    /// Layer.
    /// </param>
    /// <param name="_state">
    /// Packed structure passed from the caller.
    /// </param>
    private static void createPoint(
                            [In] TGIS_LayerSqlSdeAbstract _layer,
                            [In] ref MapShapes.ShapeState _state
                            ) {
      long x = 0;
      long y = 0;

      // An empty shape gets its first part before the point is added.
      if ( _state.Shape.IsEmpty )
        _state.Shape.AddPart() ;

      readCoordinates( ref _state, _layer, ref x, ref y ) ;

      TGIS_Point p;
      // Integer coordinates become map coordinates as the false origin plus the value divided by
      // the scale. Example: x = 1500, scaleXY = 1000 and falseX = -180 give -178.5.
      if ( _layer.isSecondarySrid ) {
        p = GisDefs.GisPoint( _layer.falseX2 + x / _layer.scaleXY2, _layer.falseY2 + y / _layer.scaleXY2 ) ;
      }
      else {
        p = GisDefs.GisPoint( _layer.falseX + x / _layer.scaleXY, _layer.falseY + y / _layer.scaleXY ) ;
      }
      _state.Shape.AddPoint( p ) ;
    }

    /// <summary>
    /// Create multipoint shape.
    /// </summary>
    /// <param name="_layer">
    /// Layer.
    /// </param>
    /// <param name="_state">
    /// Packed structure passed from the caller.
    /// </param>
    private static void createMultiPoint(
                            [In] TGIS_LayerSqlSdeAbstract _layer,
                            [In] ref MapShapes.ShapeState _state
                            ) {
      long x;
      long y;
      T2 i;
      long dx = 0;
      long dy = 0;

      if ( _state.Shape.IsEmpty )
        _state.Shape.AddPart() ;

      x = 0;
      y = 0;

      // Reads state.Index pairs. Each pair is a delta added to the running position, so the points
      // are restored cumulatively. Example: deltas (1000, 2000) and then (500, -200) give the
      // positions (1000, 2000) and (1500, 1800) before scaling.
      for ( i = 1; i <= _state.Index; i++ ) {

        readCoordinates( ref _state, _layer, ref dx, ref dy ) ;
        x = x + dx;
        y = y + dy;
        TGIS_Point p;
        if ( _layer.isSecondarySrid ) {
          p = GisDefs.GisPoint( _layer.falseX2 + x / _layer.scaleXY2, _layer.falseY2 + y / _layer.scaleXY2 ) ;
        }
        else {
          p = GisDefs.GisPoint( _layer.falseX + x / _layer.scaleXY, _layer.falseY + y / _layer.scaleXY ) ;
        }

        _state.Shape.AddPoint( p ) ;
      }
    }

    /// <summary>
    /// Create polyline/polygon shape.
    /// </summary>
    /// <param name="_layer">
    /// Layer.
    /// </param>
    /// <param name="_state">
    /// Packed structure passed from the caller.
    /// </param>
    private static void createPolyline(
                            [In] TGIS_LayerSqlSdeAbstract _layer,
                            [In] ref MapShapes.ShapeState _state
                            ) {
      long x = 0;
      long y = 0;
      T2 i;
      T18 newPart;
      long dx = 0;
      long dy = 0;
      long partStartX = 0;
      long partStartY = 0;
      long partEndX = 0;
      long partEndY = 0;
      // Deltas accumulate as in createMultiPoint. A running position of exactly (-1, 0) starts a
      // new part without adding a point. Otherwise the first point of a part records its start and
      // opens a part. A later point equal to that start, or to the end recorded when the previous
      // part closed, is still added but marks the part as closed, so the next point opens another
      // part.
      newPart = true;
      for ( i = 1; i <= _state.Index; i++ ) {
        readCoordinates( ref _state, _layer, ref dx, ref dy ) ;
        x = x + dx;
        y = y + dy;
        if ( x != -1 || y != 0 ) {
          if ( newPart ) {
            partStartX = x;
            partStartY = y;
            _state.Shape.AddPart() ;
            newPart = false;
          }
          else {
            if ( ( x == partStartX && y == partStartY ) || ( x == partEndX && y == partEndY ) ) {
              newPart = true;
              partEndX = x;
              partEndY = y;
            }
          }
          if ( _layer.isSecondarySrid )
            _state.Shape.AddPoint( GisDefs.GisPoint( _layer.falseX2 + x / _layer.scaleXY2, _layer.falseY2 + y / _layer.scaleXY2 ) ) ;
          else
            _state.Shape.AddPoint( GisDefs.GisPoint( _layer.falseX + x / _layer.scaleXY, _layer.falseY + y / _layer.scaleXY ) ) ;
        }
        else {
          _state.Shape.AddPart() ;
        }

      }
    }

    #endregion

    #region create from SCB

    /// <summary>
    ///  Build a shape from a packed geometry stream.
    /// </summary>
    /// <param name="_scb">
    ///  Shape stream
    /// </param>
    /// <param name="_type">
    ///  Shape type
    /// </param>
    /// <param name="_points">
    ///  Points count
    /// </param>
    /// <param name="_uid">
    ///  Shape record identifier
    /// </param>
    /// <returns>
    ///  Created shape or null if empty.
    /// </returns>
    protected internal TGIS_Shape createFromSCB(
                                      [In] [Elrevia.Vcl.OleVariant] object _scb,
                                      [In] TGIS_ShapeType _type,
                                      [In] T2 _points,
                                      [In] T2 _uid ) {

      // Index carries the point count and Flags the byte length (the array's high bound plus one).
      // Mask starts at 0 and is moved to 8 below, matching the pointer placed 8 bytes into the
      // array.
      MapShapes.ShapeState state = new MapShapes.ShapeState() ;

      state.Index = _points;
      state.Shape = null;
      state.Mask = 0u;
      state.Flags = (uint)( Elrevia.Vcl.Units.Variants.VarArrayHighBound( _scb, 1 ) + 1 );

      byte[] scbAsByte = _scb as byte[];
      // The array is pinned so the native reads can use a raw pointer into it. The pin is freed in
      // the outer finally, after the shape is built or the build fails.
      GCHandle scbPin = GCHandle.Alloc( scbAsByte, GCHandleType.Pinned ) ;
      try {
      // Decoding starts 8 bytes into the array, so those first 8 bytes are skipped.
      state.UinnsNh0Z = Marshal.UnsafeAddrOfPinnedArrayElement( scbAsByte, 8 );

      state.Mask = state.Mask + 8u;

      try {
        switch (_type) {

          case TGIS_ShapeType.gisShapeTypePoint:
              // Each shape is created with the uid and this layer as its owner. It is locked while
              // the decoder fills it and unlocked in a finally, even if decoding raises.
              state.Shape = new TGIS_ShapePoint( null, null, false, _uid, this);
              state.Shape.Lock(TGIS_Lock.gisLockInternal);
              try
              {
                createPoint( this, ref state ) ;
              }
              finally
              {
                state.Shape.Unlock();
              }
              break ;
          case TGIS_ShapeType.gisShapeTypeMultiPoint:
              state.Shape = new TGIS_ShapeMultiPoint( null, null, false, _uid, this ) ;
              state.Shape.Lock(TGIS_Lock.gisLockInternal);
              try
              {
                createMultiPoint( this, ref state ) ;
              }
              finally
              {
                state.Shape.Unlock();
              }
              break ;
          case TGIS_ShapeType.gisShapeTypeArc:
              state.Shape = new TGIS_ShapeArc( null, null, false, _uid, this) ;
              state.Shape.Lock(TGIS_Lock.gisLockInternal);
              try
              {
                createPolyline( this, ref state ) ;
              }
              finally
              {
                state.Shape.Unlock();
              }
              break ;
          // Polygons share the polyline decoder; the requested shape type alone decides which
          // class is built.
          case TGIS_ShapeType.gisShapeTypePolygon:
              state.Shape = new TGIS_ShapePolygon(null, null, false, _uid, this) ;
              state.Shape.Lock(TGIS_Lock.gisLockInternal);
              try{
                createPolyline( this, ref state ) ;
              }
              finally
              {
                state.Shape.Unlock();
              }
              break ;
          default:
                // Unsupported types raise an error with the type value as its code.
                throw new EGIS_Exception(
                            GisResource.GIS_RS_ERR_UNSUPPORTEDFEATURE,   "", (T2)_type ) ;
        }
      } finally
      {
        // A shape that received no points is freed and null is returned, so callers get null for
        // an empty geometry.
        if ( state.Shape != null && state.Shape.IsEmpty )
        {
          Object shapeObj = state.Shape ;
          GisDefs.FreeObject( ref shapeObj ) ;
          state.Shape = shapeObj as TGIS_Shape ;
        }
      }
      } finally {
        scbPin.Free(  ) ;
      }

      return state.Shape ;

    }

    #endregion createFromScb

    #region overrides
    /// <summary>
    ///   Add field info from sql metadata.
    /// </summary>
    /// <param name="_uidname">
    ///   temporary uid column name which is to be replaced by TGIS_LayerVector.UIDName
    /// </param>
    /// <param name="_name">
    ///   field name
    /// </param>
    /// <param name="_type">
    ///   Field type.
    ///   See also: TGIS_FieldType
    /// </param>
    /// <param name="_width">
    ///   field width
    /// </param>
    /// <param name="_decimal">
    ///   Field decimal value.
    /// </param>
    /// <param name="_saved">
    ///   If true, field is treated as a saved one.
    /// </param>
    /// <param name="_binary">
    ///   If 1 then map GIS Db_blob column into Db_nothing
    /// </param>
    protected internal void macroAddField(
                                          [In] T1 _uidname,
                                          [In] T1 _name,
                                          [In] TGIS_FieldType _type,
                                          [In] T2 _width,
                                          [In] T2 _decimal,
                                          [In] T18 _saved = true,
                                          [In] T2 _binary = 0
                                         ) {
      // Fields are added as the query structure delivers them. The field whose name matches the
      // uid column, ignoring case, becomes FileFormat, read-only and hidden, which keeps it out of
      // the insert and update column lists and out of macroShapeUpdate.
      AddFieldInternal( _name, _type, _width, _decimal, _saved, _binary );
      if ( SysUtils.CompareText(_name, _uidname) == 0 && Fields.Count>0) {
        TGIS_FieldInfo fld1 ;
        fld1 = FieldInfo( Fields.Count-1 );
        fld1.FileFormat = true ;
        fld1.ReadOnly = true ;
        fld1.Hidden = true;
      }
    }

    /// <summary>
    ///   Fetch particular shape.
    /// </summary>
    /// <param name="_uid">
    ///   uid required
    /// </param>
    /// <returns>
    ///    True if success
    /// </returns>
    protected internal virtual T18 macroFetchRecord(
                                                 [In] T2 _uid
                                                    ) {
        T18 res;
        // Returns false and keeps the cursor when the current row already has this uid. Otherwise
        // it closes the query, reopens it with entry 17 for that uid and returns true. Example:
        // with the cursor on uid 5, a request for 5 returns false and runs no query, while a
        // request for 6 reopens the query.
        res = true;       
        if ((!oGisDb.sqlQueryEof()) &&
            ( Convert.ToInt32( sqlQueryGetGEOUID() ) == _uid ) )
          res = false;
        if ( res ) {
          oGisDb.sqlQueryClose(  ) ;
          oGisDb.sqlQueryOpen( SysUtils.Format(  getCmd(17), new T8[4] {ViewFeatures, TableGeometry, _uid, nameColumnFeaUid}  )  )  ;
        }

        return res;
    }

    /// <summary>
    ///   Set useRTree switching
    /// </summary>
    /// <param name="_value">
    ///   set true to use RTree
    /// </param>
    protected internal override void setUseRTree(
                                                [In] T18 _value
                                               ) {
      // Empty implementaion. do not inherited.
    }

    /// <inheritdoc/>
    [return: Elrevia.Vcl.Variant]
    protected internal override object getFieldInternal(
                                                [In] T2 _uid,
                                                [In] T1 _field
                                               ) {
       object res;

       // The return value is ignored; the call only ensures the query has been reopened for that
       // uid when needed. Having no row, or any read error, gives Unassigned instead of an
       // exception.
       macroFetchRecord(  _uid ) ;
       if ( !oGisDb.sqlQueryEof(  ) ) {
           try { // Catch any invalid field names or other fetch errors.
           res = oGisDb.sqlQueryGetField( _field ) ;
         } catch ( Exception  ) {
           res = Elrevia.Vcl.Units.Variants.Unassigned(  ) ;// Return legitimate empty.

         }
       }
       else
           res = Elrevia.Vcl.Units.Variants.Unassigned(  ) ;
       return res;
    }

    /// <inheritdoc/>
    protected internal override void setUp(
                                              ) {
      TGIS_Extent ext = new TGIS_Extent() ;

      // R-tree use is switched off before base.setUp, and setUseRTree is overridden to ignore
      // later changes.
      FUseRTree = false ;
      base.setUp(  ) ;

      FSubType = FSubType | TGIS_LayerSubType.gisLayerSubTypePersistent ;

      // Library versions below 1.3 are rejected before any connection is made.
      if ( asm.GetVersion(  ) < 1.3 )
        throw new EGIS_Exception( TextHelpers.DecodeBase64Unicode( "MAAwADAAIABJAG4AdgBhAGwAaQBkACAAdgBlAHIAcwBpAG8AbgAgAG8AZgAgACUAcwAgACgAYwBvAGQAZQAgACUAZAApAA==" ), "", 0 ) ;

      try {
        // Any connection error is rewrapped as a layer SQL error.
        macroConnect(  ) ;
      }
      catch ( Exception e ) {
        throw new EGIS_Exception( GisResource.GIS_RS_ERR_LAYERSQLERROR, SysUtils.Format( "", new T8[2] { Table, e.Message } ), 0 ) ;
      }

      // read catalogue info
      if ( String.IsNullOrEmpty( strCatalog ) ) {
        // The catalogue row must exist; without it the query is closed and the layer is reported
        // as missing.
        oGisDb.sqlQueryOpen( SysUtils.Format( getCmd(6), new T8[3] { strCatalog, sqlQuote( strSchema ), sqlQuote( strName ) } ) ) ;
      }
      else {
        oGisDb.sqlQueryOpen( SysUtils.Format( getCmd(6), new T8[3] { SysUtils.Format( getCmd(58), new T8[1] { sqlQuote( strCatalog ) } ), sqlQuote( strSchema ), sqlQuote( strName ) } ) ) ;
      }

      if ( oGisDb.sqlQueryEof(  ) ) {
        oGisDb.sqlQueryClose(  ) ;
        throw new EGIS_Exception( GisResource.GIS_RS_ERR_LAYERNOEXIST, Table, 0 ) ;
      }

      // Primary false origins and scales from the catalogue row. A non-numeric field here raises
      // out of setUp.
      falseX  = Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd(74) ) ) ;
      falseY  = Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd(75) ) ) ;
      falseZ  = Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd(76) ) ) ;
      falseM  = Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd(77) ) ) ;
      scaleXY = Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd(78) ) ) ;
      scaleZ  = Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd(79) ) ) ;
      scaleM  = Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd(80) ) ) ;

      // read layer info
      if ( String.IsNullOrEmpty( strCatalog ) ) {
        oGisDb.sqlQueryOpen( SysUtils.Format( getCmd(7), new T8[3] { strCatalog, sqlQuote( strSchema ), sqlQuote( strName ) } ) ) ;
      }
      else {
        oGisDb.sqlQueryOpen( SysUtils.Format( getCmd(7), new T8[3] { SysUtils.Format( getCmd(57), new T8[1] { sqlQuote( strCatalog ) } ), sqlQuote( strSchema ), sqlQuote( strName ) } ) ) ;
      }
      try {
        try {
          eflags = Convert.ToInt32( oGisDb.sqlQueryGetField( getCmd(70) ) ) ;

          // Bit 2 takes priority over bits 4 and 16, and bit 2 together with bit 262144 gives
          // multipoint. Bit 4 gives arc, bit 16 gives polygon, and no matching bit defaults to
          // point. Example: 2 | 4 gives point, 4 | 16 gives arc and 16 alone gives polygon.
          if ( ( ( eflags & 2 ) == 2 ) && ( ( eflags & 262144 ) == 262144 ) )
            DefaultShapeType = TGIS_ShapeType.gisShapeTypeMultiPoint ;
          else if ( ( eflags & 2 ) == 2 )
            DefaultShapeType = TGIS_ShapeType.gisShapeTypePoint ;
          else if ( ( eflags & 4 ) == 4 )
            DefaultShapeType = TGIS_ShapeType.gisShapeTypeArc ;
          else if ( ( eflags & 16 ) == 16 )
            DefaultShapeType = TGIS_ShapeType.gisShapeTypePolygon ;
          else
            DefaultShapeType = TGIS_ShapeType.gisShapeTypePoint ;

          // The storage flag is chosen from the bits, with binary checked first; bit 268435456
          // also maps to binary. With none of these bits set, the query is closed and an error is
          // raised. The catch below turns that, like any other read failure, into point shapes
          // with binary storage.
          if ( ( eflags & SE_GEOMETRY_TYPE_BINARY ) == SE_GEOMETRY_TYPE_BINARY )
            storageType = SE_GEOMETRY_TYPE_BINARY ;
          else if ( ( eflags & SE_GEOMETRY_TYPE_OGC ) == SE_GEOMETRY_TYPE_OGC )
            storageType = SE_GEOMETRY_TYPE_OGC ;
          else if ( ( eflags & 268435456 ) == 268435456 )
            storageType = SE_GEOMETRY_TYPE_BINARY ;
          else {
            oGisDb.sqlQueryClose(  ) ;
            throw new EGIS_Exception( GisResource.GIS_RS_ERR_UNTESTED, "", 0 ) ;
          }
        }
        catch ( Exception ) {
          DefaultShapeType = TGIS_ShapeType.gisShapeTypePoint ;
          storageType = SE_GEOMETRY_TYPE_BINARY ;
        }

        try {
          // Missing grid sizes fall back to 0, which later makes MoveFirst run without the tile
          // filter.
          idxGridSize1 = Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd(71) ) ) ;
          idxGridSize2 = Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd(72) ) ) ;
          idxGridSize3 = Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd(73) ) ) ;
        }
        catch ( Exception ) {
          idxGridSize1 = 0.0 ;
          idxGridSize2 = 0.0 ;
          idxGridSize3 = 0.0 ;
        }

        try {
          // Extent from the layer row; any failure sets the whole-world extent.
          ext.XMin = Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd(52) ) ) ;
          ext.XMax = Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd(53) ) ) ;
          ext.YMin = Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd(54) ) ) ;
          ext.YMax = Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd(55) ) ) ;
          Extent = ext ;
        }
        catch ( Exception ) {
          Extent = GisDefs.GisWholeWorld(  ) ;
        }
      }
      finally {
        oGisDb.sqlQueryClose(  ) ;
      }

      // read secondary spatial reference
      try {
        // The secondary reference is optional. A row turns isSecondarySrid on and loads the second
        // origins and scales; no row, or any error, leaves it off.
        if ( String.IsNullOrEmpty( strCatalog ) ) {
          oGisDb.sqlQueryOpen( SysUtils.Format( getCmd(8), new T8[3] { strCatalog, sqlQuote( strSchema ), sqlQuote( strName ) } ) ) ;
        }
        else {
          oGisDb.sqlQueryOpen( SysUtils.Format( getCmd(8), new T8[3] { SysUtils.Format( getCmd(57), new T8[1] { sqlQuote( strCatalog ) } ), sqlQuote( strSchema ), sqlQuote( strName ) } ) ) ;
        }
        try {
          if ( !oGisDb.sqlQueryEof(  ) ) {
            isSecondarySrid = true ;
            falseX2  = Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd(74) ) ) ;
            falseY2  = Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd(75) ) ) ;
            falseZ2  = Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd(76) ) ) ;
            falseM2  = Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd(77) ) ) ;
            scaleXY2 = Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd(78) ) ) ;
            scaleZ2  = Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd(79) ) ) ;
            scaleM2  = Convert.ToDouble( oGisDb.sqlQueryGetField( getCmd(80) ) ) ;
          }
          else {
            isSecondarySrid = false ;
          }
        }
        finally {
          oGisDb.sqlQueryClose(  ) ;
        }
      }
      catch ( Exception ) {
        isSecondarySrid = false ;
      }

      // read fields structure
      oGisDb.sqlQueryOpen( SysUtils.Format( getCmd(16), new T8[2] { TableFeatures,
        SysUtils.Format( TextHelpers.DecodeBase64Unicode( "JQBzAD0AMAA=" ), new T8[1] { nameColumnFeaUid } ) } ) ) ;
      // The field list is read from the structure of a select on the features table filtered on
      // the feature uid column. macroAddField receives nameColumnFeaUid as the uid name to hide.
      oGisDb.sqlQueryStructure( nameColumnFeaUid, new TGIS_OnLayerAddField( macroAddField ) ) ;
      oGisDb.sqlQueryClose(  ) ;

      fixGEOUID = -1 ;

      FFileInfo = TextHelpers.DecodeBase64Unicode( "QQByAGMAUwBEAEUAIABmAG8AcgAgAFYAZQBjAHQAbwByACAAUwB0AG8AcgBhAGcAZQAgACgAVABUAEsATABTACkA" ) ;
    }

    /// <summary>
    ///   Destroy an instance of a class
    /// </summary>
    public override void Dispose() {
      // unit clean up
      if ( !Disposed_ ) {
           
        // release SDE resource
        if ( SDE != IntPtr.Zero ) {
          // Releases in reverse order of creation: the native instance, then the library, then the
          // lists, shapes and passwords. Disposed_ guards against a second run.
          asm.SdeFinalize(SDE) ; 
          SDE = IntPtr.Zero;
        }

        finalizeDLL(  ) ;

        { 
            object paramsObj = FSQLParameters ;
            GisDefs.FreeObject( ref paramsObj ) ;
            FSQLParameters = paramsObj as TStringList ;
        } ;
        { 
            object dialectObj = FSQLDialectList ;
            GisDefs.FreeObject( ref dialectObj ) ;
            FSQLDialectList = dialectObj as TStringList ;
        } ;
        { 
            object commandsObj = FSQLCommands ;
            GisDefs.FreeObject( ref commandsObj ) ;
            FSQLCommands = commandsObj as TStringList ;
        } ;
        { 
            object pointObj = currPoint ;
            GisDefs.FreeObject( ref pointObj ) ;
            currPoint = pointObj as TGIS_ShapePoint ;
        } ;
        { 
            object multipointObj = currMultipoint ;
            GisDefs.FreeObject( ref multipointObj ) ;
            currMultipoint = multipointObj as TGIS_ShapeMultiPoint ;
        } ;
        { 
            object arcObj = currArc ;
            GisDefs.FreeObject( ref arcObj ) ;
            currArc = arcObj as TGIS_ShapeArc ;
        } ;
        { 
            object polygonObj = currPolygon ;
            GisDefs.FreeObject( ref polygonObj ) ;
            currPolygon = polygonObj as TGIS_ShapePolygon ;
        } ;
        { 
            object passwordsObj = tmpPasswords ;
            GisDefs.FreeObject( ref passwordsObj ) ;
            tmpPasswords = passwordsObj as TGIS_PasswordList ;
        } ;

        base.Dispose();
        Disposed_ = true;    
      }
    }

    /// <summary>
    ///   Create and initialize an empty Sql layer without
    ///   any component's link (mode transparent for caller)  
    /// </summary>
    /// <param name="_path">
    ///   path for SDE
    /// </param>
    /// <param name="_extent">
    ///   extent
    /// </param>
    /// <param name="_type">
    ///   Shape type. Unknow (gisUnknow) may be also provided in
    ///   which case shape type is read from the first shape.
    /// </param>
    public override void Build(
                             [In] T1 _path,
                             [In] TGIS_Extent _extent,
                             [In] TGIS_ShapeType _type
                             ) { 
      // The base layer is built first. A writable layer then raises an unimplemented error, while
      // a read-only one returns normally.
      base.Build( _path, _extent, _type);

      if ( !isReadOnly )
        throw new EGIS_Exception( GisResource.GIS_RS_ERR_UNIMPLEMENTED, "", 0 ) ;
    }
  
    /// <summary>
    ///   Import all shapes from another layer.
    /// </summary>
    /// <param name="_layer">
    ///   layer to be read
    /// </param>
    /// <param name="_extent">
    ///   extent of output (aka MetaExtent)
    /// </param>
    /// <param name="_type">
    ///   type of object; in not compatibile with type of the layer, then only
    ///   matching object would be imported 
    /// </param>
    /// <param name="_scope">
    ///   part of imported layer that should be imported
    /// </param>
    /// <param name="_truncated">
    ///   if true then read attribute would be truncated to the size
    ///   of the attribute in calling layer; otherwise value would get NULL
    /// </param>
    public override void ImportLayer(
                                      [In] TGIS_LayerVector _layer,
                                      [In] TGIS_Extent _extent,
                                      [In] TGIS_ShapeType _type,
                                      [In] T1 _scope,
                                      [In] T18 _truncated
                                     ) {
      // A writable layer with a source layer raises an unimplemented error; in every other case
      // the call does nothing.
      if ( !isReadOnly && _layer != null )
        throw new EGIS_Exception( GisResource.GIS_RS_ERR_UNIMPLEMENTED, "", 0 ) ;

    }

    /// <summary>
    ///   Move cursor to a first position inside the layer extent.
    /// </summary>
    /// <param name="_extent">
    ///   search extent
    /// </param>
    /// <param name="_query">
    ///   search layer; for TGIS_LayerVector only works fields included into the query; other active will be
    ///   ignored
    /// </param>
    /// <param name="_shape">
    ///   shape to be searched
    /// </param>
    /// <param name="_de9i">
    ///   query is applicable only for the _extent being the extent of a given given
    ///   shape; one could use shape of ShapeType.Unknow for search extent;
    ///   an alse value allow to define dimensionaly extended version of the query,
    ///   e.g. '9**FF*FF*' - for definition look at TGIS_GeometryRelations.Relate member description
    /// </param>
    /// <param name="_skipDeleted">
    ///   if true, then shapes marked as deleted are not updated
    /// </param>
    public override void MoveFirst(
                                                [In] TGIS_Extent _extent,
                                                [In] T1 _query,
                                                [In] TGIS_Shape _shape,
                                                [In] T1 _de9i,
                                                [In] T18 _skipDeleted
                                              ) {
      T1 pg ;
      T1 pe ;
      TGIS_Extent efull;
      TGIS_Extent tiles  = new TGIS_Extent() ;
      TGIS_Extent tiles2 = new TGIS_Extent() ;
      TGIS_Extent tiles3 = new TGIS_Extent() ;
      TGIS_Extent e      = new TGIS_Extent() ;

      // The code pages are copied so that reads during this query use the values current when it
      // was opened.
      iCodePage = CodePage;
      iOutCodePage = OutCodePage;
      iJoinCodePage = JoinCodePage;

      try {
        // The scope is set up and the candidates prepared before the query is built; currScope is
        // read from here on.
        moveFirstInternal(_extent, _query, _shape, _de9i, _skipDeleted ) ;    
        prepareCandidates(  ) ;

        // replace token
        pg = GisDefs.ReplaceSQLToken(currScope.Query, TextHelpers.DecodeBase64Unicode( "RwBJAFMAXwBVAEkARAA=" ), getCmdGEOUID(1)); 
        // pg is the scope query with a uid token replaced by the qualified GEOUID column.
        // fullSearch records the result of testing pg against a fixed set of tokens.
        fullSearch = GisDefs.TestSQLTokens(pg, TextHelpers.DecodeBase64Unicode( "RwBJAFMAXwBVAEkARAANAAoARwBJAFMAXwBTAEUATABFAEMAVABFAEQADQAKAEcASQBTAF8AQQBSAEUAQQANAAoARwBJAFMAXwBMAEUATgBHAFQASAA=" ));
        
        // clear cached shape
        currShape = null ;

        // JoinPrimary is used only when it is set, disableJoinPrimary is off, and JoinPrimary
        // names none of the uid forms: a fixed token, the plain GEOUID or the qualified GEOUID,
        // compared case-insensitively. Otherwise the qualified GEOUID is used.
        String jp;
        if ( disableJoinPrimary || String.IsNullOrEmpty( JoinPrimary ) 
             || SysUtils.CompareText(JoinPrimary, TextHelpers.DecodeBase64Unicode( "RwBJAFMAXwBVAEkARAA=" )) == 0 
             || SysUtils.CompareText(JoinPrimary,getCmdGEOUID(0)) == 0 
             || SysUtils.CompareText(JoinPrimary,getCmdGEOUID(1)) == 0 )
            jp = getCmdGEOUID(1); 
        else jp = JoinPrimary;

        // A whole-world scope, or a missing first-level grid, uses entries 22 and 23 without
        // tiles; pg decides between the unfiltered and the filtered template.
        if ( GisDefs.GisIsWholeWorld( currScope.Extent ) || ( idxGridSize1 <= 0.0  ) ) {
            if ( String.IsNullOrEmpty( pg ) ) {
                memGID = 0;
                oGisDb.sqlQueryOpen( SysUtils.Format(  getCmd(22), new T8[3] {ViewFeatures, TableGeometry, nameColumnFeaUid} )  )  ;
            } else {
                memGID = 0;

                oGisDb.sqlQueryOpen( SysUtils.Format(  getCmd(23), new T8[5] {ViewFeatures, TableGeometry, pg, nameColumnFeaUid, jp}  )  )  ;
            } 
        } else {
            // The unprojected scope is clipped to plus or minus 1e37, then turned into first-level
            // tile indexes relative to the false origin. Example: XMin 100, falseX 0 and a grid of
            // 50 pass the quotient 2 to DelphiSystem.baj.
            efull = GisDefs.GisCommonExtent( unprojectExtent( currScope.Extent ), GisDefs.GisExtent( -1.0e+37, -1.0e+37, +1.0e+37, +1.0e+37 ) ) ;
            tiles.XMin = DelphiSystem.baj( ( efull.XMin - falseX ) / idxGridSize1 ) ;
            tiles.XMax = DelphiSystem.baj( ( efull.XMax - falseX ) / idxGridSize1 ) ;
            tiles.YMin = DelphiSystem.baj( ( efull.YMin - falseY ) / idxGridSize1 ) ;
            tiles.YMax = DelphiSystem.baj( ( efull.YMax - falseY ) / idxGridSize1 ) ;

            // buid selection for features misssing in the tile mode
            // two indexes for level 2 and 3
            pe = "";
            // Second- and third-level tile ranges are added as extra clauses only for positive
            // grid sizes. Each level's indexes get their own offset, 16777216 or 33554432. Each
            // clause goes through the template producer with the dialect list, and the third-level
            // text wraps the second.
            if ( idxGridSize2 > 0.0  ) {
               tiles2.XMin = DelphiSystem.baj( ( efull.XMin - falseX ) / idxGridSize2 ) + 16777216L ;
               tiles2.XMax = DelphiSystem.baj( ( efull.XMax - falseX ) / idxGridSize2 ) + 16777216L ;
               tiles2.YMin = DelphiSystem.baj( ( efull.YMin - falseY ) / idxGridSize2 ) + 16777216L ;
               tiles2.YMax = DelphiSystem.baj( ( efull.YMax - falseY ) / idxGridSize2 ) + 16777216L ;
               pe = SysUtils.Format( TextHelpers.DecodeBase64Unicode( "IABPAFIAIAAoADwAIwBHAFgAIwA+AD4APQAlAGQAIABBAE4ARAAgADwAIwBHAFgAIwA+ADwAPQAlAGQAIABBAE4ARAAgADwAIwBHAFkAIwA+AD4APQAlAGQAIABBAE4ARAAgADwAIwBHAFkAIwA+ADwAPQAlAGQAKQA=" ),
                                     new T8[4] { DelphiSystem.baj( tiles2.XMin ), DelphiSystem.baj( tiles2.XMax ),
                                                 DelphiSystem.baj( tiles2.YMin ), DelphiSystem.baj( tiles2.YMax )
                                               } ) ;
               pe = GisDefs.TemplateProducer( pe , FSQLDialectList, null, false );
            }

            if ( idxGridSize3 > 0.0  ) {
               tiles3.XMin = DelphiSystem.baj( ( efull.XMin - falseX ) / idxGridSize3 ) + 33554432L ;
               tiles3.XMax = DelphiSystem.baj( ( efull.XMax - falseX ) / idxGridSize3 ) + 33554432L ;
               tiles3.YMin = DelphiSystem.baj( ( efull.YMin - falseY ) / idxGridSize3 ) + 33554432L ;
               tiles3.YMax = DelphiSystem.baj( ( efull.YMax - falseY ) / idxGridSize3 ) + 33554432L ;
               pe = SysUtils.Format( TextHelpers.DecodeBase64Unicode( "IAAlAHMAIABPAFIAIAAoADwAIwBHAFgAIwA+AD4APQAlAGQAIABBAE4ARAAgADwAIwBHAFgAIwA+ADwAPQAlAGQAIABBAE4ARAAgADwAIwBHAFkAIwA+AD4APQAlAGQAIABBAE4ARAAgADwAIwBHAFkAIwA+ADwAPQAlAGQAKQA=" ),
                                     new T8[5] { pe, DelphiSystem.baj( tiles3.XMin ), DelphiSystem.baj( tiles3.XMax ),
                                                 DelphiSystem.baj( tiles3.YMin ), DelphiSystem.baj( tiles3.YMax ) } );
               pe = GisDefs.TemplateProducer( pe , FSQLDialectList, null, false );
            }

            // The extent in stored integer units is the inverse of the coordinate decoding: (value
            // - falseX) * scaleXY. Example: XMin 10, falseX -180 and scaleXY 1000 give 190000
            // before DelphiSystem.baj.
            e.XMin = DelphiSystem.baj( ( efull.XMin - falseX ) * scaleXY ) ;
            e.XMax = DelphiSystem.baj( ( efull.XMax - falseX ) * scaleXY ) ;
            e.YMin = DelphiSystem.baj( ( efull.YMin - falseY ) * scaleXY ) ;
            e.YMax = DelphiSystem.baj( ( efull.YMax - falseY ) * scaleXY ) ;

            if ( String.IsNullOrEmpty( pg ) ) {
                memGID = 0;

                // MSSQL and Oracle use entries 18 and 20, while other engines use 19 and 21. The
                // argument lists differ: in entry 21 the filter pg comes right after the index
                // table name, while in entry 20 it follows the extent values.
                if ( ( oGisDb.IsMSSQL || oGisDb.IsOracle ))
                    oGisDb.sqlQueryOpen( SysUtils.Format(  getCmd(18), new T8[13] {ViewFeatures, nameTableGeometry,
                      nameTableIndex, DelphiSystem.baj(tiles.XMin), DelphiSystem.baj(tiles.XMax), DelphiSystem.baj(tiles.YMin), DelphiSystem.baj(tiles.YMax), pe,
                      DelphiSystem.baj(e.XMin), DelphiSystem.baj(e.XMax), DelphiSystem.baj(e.YMin), DelphiSystem.baj(
                      e.YMax), nameColumnFeaUid}  )  )  ;
                else
                    oGisDb.sqlQueryOpen( SysUtils.Format(  getCmd(19), new T8[13] {ViewFeatures, nameTableGeometry,
                      nameTableIndex, DelphiSystem.baj(tiles.XMin), DelphiSystem.baj(tiles.XMax), DelphiSystem.baj(tiles.YMin), DelphiSystem.baj(tiles.YMax), pe,
                      DelphiSystem.baj(e.XMin), DelphiSystem.baj(e.XMax), DelphiSystem.baj(e.YMin), DelphiSystem.baj(
                      e.YMax), nameColumnFeaUid}  )  )  ;
            }
            else {
                memGID = 0;
                if ( ( oGisDb.IsMSSQL || oGisDb.IsOracle ) )
                    oGisDb.sqlQueryOpen( SysUtils.Format(  getCmd(20), new T8[14] {ViewFeatures,
                      nameTableGeometry, nameTableIndex, DelphiSystem.baj(tiles.XMin), DelphiSystem.baj(tiles.XMax), DelphiSystem.baj(tiles.YMin), DelphiSystem.baj(
                      tiles.YMax), pe, DelphiSystem.baj(e.XMin), DelphiSystem.baj(e.XMax), DelphiSystem.baj(e.YMin), DelphiSystem.baj(
                      e.YMax ) , pg, nameColumnFeaUid} )  )  ;
                else
                    oGisDb.sqlQueryOpen( SysUtils.Format(  getCmd(21), new T8[14] {ViewFeatures,
                      nameTableGeometry, nameTableIndex, pg, DelphiSystem.baj(tiles.XMin), DelphiSystem.baj(tiles.XMax), DelphiSystem.baj(
                      tiles.YMin), DelphiSystem.baj(tiles.YMax), pe, DelphiSystem.baj(e.XMin), DelphiSystem.baj(e.XMax), DelphiSystem.baj(
                      e.YMin), DelphiSystem.baj(e.YMax), nameColumnFeaUid} ) )  ;
           }
        }

        // The cursor flags are set so the first MoveNext reads the current row without advancing.
        // Any error during setup or the first move makes Eof true.
        isEof = false;
        isFirst = true;
        // move cursor to first shape
        MoveNext(  ) ;
      }
      catch( Exception ) {
        isEof = true;
      }
    }

    /// <summary>
    ///   Move cursor to the next record in foward direction.
    /// </summary>
    /// <remarks>
    ///   <para>
    ///    Usage:
    ///   </para>
    ///   <example>
    ///     MoveFirst;
    ///      while not Eof do begin
    ///        ... do something
    ///        MoveNext;
    ///      end;
    ///   </example>
    /// </remarks>
    public override void MoveNext(
                                  ) {
      try {
        // Loops until a shape is accepted or both sources run dry. Query rows are read first; only
        // when the query is exhausted do the remaining candidates from nextCandidate follow, and
        // running out of candidates ends the cursor.
        while ( !Eof() ) {

          currShape = null ;

          // The first call after MoveFirst stays on the current row.
          if ( ( !oGisDb.sqlQueryEof(  ) ) && !isFirst )
            oGisDb.sqlQueryMoveNext(  ) ;
          isFirst = false;

          if ( !oGisDb.sqlQueryEof(  ) ) {
            readShape(  ) ;

            // A row that produced no shape is skipped.
            if (currShape == null) continue;
          }

          if ( currShape == null ) { // add non-stiched shape
              currShape = nextCandidate() ;
              if ( currShape == null )
              {
                isEof = true;
                return;
              }
          }
          
          // Each shape reached here is removed from the candidates, whether it is then accepted or
          // skipped, so it cannot come back later as a candidate.
          removeCandidate( currShape ) ;

          // Deleted shapes are skipped when the scope asks for it.
          if ( currScope.SkipDeleted && currShape.IsDeleted ) continue;

          // A shape is returned without a geometric test when it is not editable, there is no
          // scope shape, and the viewer is absent, not painting, or the shape's smart size is 0.
          // Otherwise the shape must pass isInScope.
          if ( ( !currShape.IsEditable && ( currScope.Shape == null ) 
                 && ( ( Viewer == null ) || !Viewer.InPaint || ( currShape.SmartSize == 0 ) ) )
               || isInScope(currShape) ) return ;
          
        }

      }
      catch( Exception ) {
        // Any error ends the cursor instead of propagating.
        isEof = true;
      }

    }

    /// <summary>
    ///   Test if cursor is outside the file range.
    /// </summary>
    /// <returns>
    ///   True if EOF was reached or other error occurred
    /// </returns>
    public override T18 Eof(
                            ) {
      T18 res;

      res = isEof;

      return res;
    }
    
    /// <summary>
    ///   Get shape from current cursor shape.
    /// </summary>
    /// <returns>
    ///   Current shape
    /// </returns>
    public override TGIS_Shape Shape(
                                     ) {
      TGIS_Shape res;
      // The cursor shape comes first; the base implementation is used when none is set.
      if ( currShape != null )
        res = currShape ;
      else
        res = base.Shape(  ) ;
      return res;
    }

    /// <summary>
    ///   Return a shape by its Uid. If shape was not read before return null.
    /// </summary>
    /// <param name="_uid">
    ///   shape's Uid
    /// </param>
    /// <returns>
    ///   Shape with given Uid or null if shape does not exists
    /// </returns>
    public override TGIS_Shape GetShape(
                                        [In] T2 _uid
                                       ) {

      TGIS_Shape res;

      // Lookup order: the base layer's own shapes, then the current cursor shape, then a forward
      // scan of the rest of the cursor, and finally a fresh MoveFirst over the whole world,
      // filtered to a uid range. Example: uid 42 formats entry 43 with the qualified GEOUID
      // column, 42 and 542. The fallback repositions the cursor, and disableJoinPrimary is reset
      // in a finally.
      res = base.GetShape(  _uid ) ;

      if ( res == null ) {

        if ( ( Shape() != null ) && ( Shape().Uid == _uid ) )
          res = Shape(  ) ;
        else {
          while ( !Eof(  )  ) {
            MoveNext(  ) ;
            if ( ( Shape() != null ) && ( Shape().Uid == _uid ) ) {
              res = Shape(  ) ;
              break ;
            }
          }

          if ( res == null ) {
            disableJoinPrimary = true;
            try {
              MoveFirst(GisDefs.GisWholeWorld(), SysUtils.Format(getCmd(43), new object[]{getCmdGEOUID(1), _uid, getCmdGEOUID(1), _uid+500}));
            } finally {
              disableJoinPrimary = false;
            }
            if ( ( Shape() != null ) && ( Shape().Uid == _uid ) )
              res = Shape(  ) ;
          }
        }
      }
      return res;
    }

    /// <summary>
    /// Get a most recent uid number from a layer.
    /// </summary>
    /// <returns>
    /// Uid number or 0 if not supported.
    /// </returns>
    public override T2 GetLastUid(
                                  ) {
      T2 res;
      T2 rstat;

      // The larger of the database value and the base value is returned. macroUidLast yields 0 on
      // error, so the base value wins in that case.
      rstat = macroUidLast(  );
      res = base.GetLastUid(  );

      if ( rstat > res )
        res = rstat;

      return res;
    }

    /// <summary>
    /// Get a most recent not used uid number for a shapefile.
    /// </summary>
    /// <returns>
    /// Uid number.
    /// </returns>
    public override T2 GetNewUid(
                                 ) {
      T2 res;

      // Delegates to macroUidNew, which raises for writable layers.
      res = macroUidNew(  );

      return res;
    }
    #endregion Virt

    #region public

      #region SaveData
    /// <inheritdoc/>
    public override void SaveData() {

      TGIS_Shape shp;
      T2 i;
      T2 Items_Count;
      UInt32 cnt;
      T18 first, abort, finallyBlocked;

      // Read-only layers return at once; otherwise the code pages are copied before saving.
      if ( isReadOnly ) return;

      iCodePage = CodePage;
      iOutCodePage = OutCodePage;
      iJoinCodePage = JoinCodePage;

      // The base save runs first. macroConnect and macroTableAlter then refresh the connection and
      // bring the feature table's columns in line with this layer's fields before any row is
      // written.
      base.SaveData(  ) ;

      cnt = 0;
      Items_Count = Items.Count;
      abort = false;
      
      if ( Viewer != null ) 
        Viewer.BusyPrepare( this, SysUtils.Format( GisResource.GIS_RS_BUSY_SAVE,  new object[]{Name}) ) ;

      try {

        macroConnect(  ) ;
        macroTableAlter( this ) ;
        
        first = true;
        finallyBlocked = false;

        macroUpdateStart(  ) ;
        try {

            // Only touched shapes are handled: deleted ones go to macroShapeDelete, and the rest
            // go to macroShapeUpdate while the layer extent grows to include them. The first
            // updated shape replaces a no-world or whole-world extent before the union is taken.
            for ( i = 0; i <= Items.Count - 1; i++ ) {
                shp = Items[i] as TGIS_Shape;

                if (  shp.IsTouched  )
                  if (shp.IsTouched)
                    if ( shp.IsDeleted ) 
                      macroShapeDelete( shp.Uid );
                    else {
                      if (first ) {
                        if ( GisDefs.GisIsNoWorld( Extent ) || GisDefs.GisIsWholeWorld( Extent ) )
                          Extent = shp.Extent ;
                        first = false;
                      }
                      
                      Extent = GisDefs.GisMaxExtent( Extent, shp.Extent ) ;
                      macroShapeUpdate( shp, false );        

                      cnt++;

                      // Progress is reported on the 1st, 101st, 201st updated shape and so on. An
                      // abort from the viewer stops the loop but still counts as a completed loop
                      // for the finally block.
                      if ( ( cnt % 100 == 1 ) && ( Viewer != null ) ) {
                        Viewer.BusyShake( this, i + 1, Items_Count, ref abort );
                        if ( abort ) break;
                      }
                    }
            }
            // Reached only when the loop ends without an exception. After an exception, the master
            // update and Items.Clear are skipped, but macroUpdateEnd and the flag resets still
            // run.
            finallyBlocked = true;
        }
        finally {
            if ( finallyBlocked ) {
                if ( !first )
                    macroMasterUpdate( Extent, DefaultShapeType, Table ) ;

                Items.Clear(  ) ;
            }
            macroUpdateEnd(  ) ;
            
            isTouched = false ;
            currShape = null ;
        }

      }
      finally {
        // Releases the busy indicator even when saving fails.
        if ( Viewer != null )
          Viewer.BusyRelease( this ) ;
      }
    }
      #endregion

      #region Dormant
    /// <inheritdoc/>
    public override void Dormant() {
      // After the base release, the open selection and both write slots are closed.
      base.Dormant();

      oGisDb.sqlQueryClose(  ) ;
      oGisDb.sqlTableClose( 0 ) ;
      oGisDb.sqlTableClose( 1 ) ;
    }
      #endregion
    
    #endregion public

    #region publicproperties

      #region SQLParameter
      /// <summary>
      ///    Provides access to the SQL connection and sql command system;
      /// </summary>
      /// <param name="_name">
      ///    parameter name.
      /// </param>
      /// <returns>
      ///    Parameter.
      /// </returns>
      [System.ComponentModel.Browsable( false )]
      [System.Runtime.CompilerServices.IndexerName("SQLParameter")]
      public T1 this[ [In] T1 _name ]
      {
          get { 
              T1 res;
              // Reads and writes go straight to FSQLParameters, so a value set before setUp takes
              // precedence over the stored file parameters in macroConnect.
              res = getSQLParameter(_name) ;
              return res;
          }
          set {
            setSQLParameter(_name, value ) ;
          }
      }
      #endregion SQLParameter
      #region SQLDialectList

      /// <summary>
      ///   Translate names defined in a given Sql layer to current Sql dialect
      /// </summary>
      [System.ComponentModel.Browsable( false )]
      public T4 SQLDialectList {
          get {
              T4 res;
              // Returns the live list, so any change affects later template production.
              res = FSQLDialectList;
              return res;
          }
      }
      #endregion SQLDialectList
      #region SQLCommands
      /// <summary>
      ///   Provide a SQL command snippets for scripting.
      /// </summary>
      [System.ComponentModel.Browsable( false )]
      public T4 SQLCommands {
          get {
              T4 res;
              // Returns the live command list; getCmd uses any edit made after prepareCommandList
              // as it stands.
              res = FSQLCommands;
              return res;
          }
      }
      #endregion SQLCommands
      #region TableMaster
      /// <summary>
      ///   Get table name that holds layer definition.
      /// </summary>
      /// <returns>
      ///   String
      /// </returns>
      [System.ComponentModel.Browsable(false)]
      public T1 TableMaster {
          get {
              T1 res;
              res = getTableMaster();
              return res;
          }
      }
      #endregion TableMaster
      #region Table
      /// <summary>
      ///   Get normative table name that holds geometry definition.
      /// </summary>
      /// <returns>
      ///   String
      /// </returns>
      [System.ComponentModel.Browsable(false)]
      public T1 Table {
          get {
              T1 res;
              // Returns currTable, as read from the connection parameters in macroConnect.
              res = currTable;
              return res;
          }
      }
      #endregion Table
      #region TableGeometry
      /// <summary>
      ///   Get real table name that holds geometry definition as it
      ///   will be used for all queries.
      /// </summary>
      /// <returns>
      ///   String
      /// </returns>
      [System.ComponentModel.Browsable(false)]
      public T1 TableGeometry {
          get {
              T1 res;
              res = getTableGeometry();
              return res;
          }
      }
      #endregion TableGeometry
      #region TableFeatures
      /// <summary>
      ///   Get real table name that holds feature definition as it
      ///   will be used for all queries.
      /// </summary>
      /// <returns>
      ///   String
      /// </returns>
      [System.ComponentModel.Browsable(false)]
      public T1 TableFeatures {
          get {
              T1 res;
              res = getTableFeatures();
              return res;
          }
      }
      #endregion TableFeatures
      #region ViewFeatures
      /// <summary>
      ///   Table name that will replace TableFeatures during all queries.
      /// </summary>
      [System.ComponentModel.Browsable(false)]
      public T1 ViewFeatures {

        get {
          T1 res;
          res = getViewFeatures();
          return res;
        }

        set {
          // Setting an empty string restores the default features table name.
          viewFeaturesOverride = value;
        }
      }
      #endregion ViewFeatures


      #region OnBeforeDialectChange
      /// <summary>
      ///   Get the handler called before the SQL dialect is applied.
      /// </summary>
      /// <returns>
      ///   Handler.
      /// </returns>
      [MethodImpl( MethodImplOptions.Synchronized )]
      public T7 get_OnBeforeDialectChange(
                                         ) {
          T7 res;
          res = beforeDialectChangeHandler;
          return res;
      }

      /// <summary>
      ///   Set the handler called before the SQL dialect is applied.
      /// </summary>
      /// <param name="Value">
      ///   Handler.
      /// </param>
      [MethodImpl( MethodImplOptions.Synchronized )]
      public void set_OnBeforeDialectChange(
                                            T7 Value
                                           ) {
          beforeDialectChangeHandler = Value;
      }

      /// <summary>
      ///   Event called before the SQL dialect is applied.
      /// </summary>
      [System.ComponentModel.Browsable( false )]
      public event T7 OnBeforeDialectChange {
          // add replaces any stored handler instead of combining with it; remove clears the
          // handler only when given the delegate that is stored.
          [MethodImpl( MethodImplOptions.Synchronized )]
          add {
             set_OnBeforeDialectChange( value );
          }
          [MethodImpl( MethodImplOptions.Synchronized )]
          remove {
             if ( beforeDialectChangeHandler == value )
               set_OnBeforeDialectChange( null );
          }
      }
      #endregion
      #region OnAfterDialectChange
      /// <summary>
      ///   Get the handler called after the SQL dialect is applied.
      /// </summary>
      /// <returns>
      ///   Handler.
      /// </returns>
      [MethodImpl( MethodImplOptions.Synchronized )]
      public T7 get_OnAfterDialectChange(
                                        ) {
          T7 res;
          res = afterDialectChangeHandler;
          return res;
      }

      /// <summary>
      ///   Set the handler called after the SQL dialect is applied.
      /// </summary>
      /// <param name="Value">
      ///   Handler.
      /// </param>
      [MethodImpl( MethodImplOptions.Synchronized )]
      public void set_OnAfterDialectChange(
                                           T7 Value
                                          ) {
          afterDialectChangeHandler = Value;
      }

      /// <summary>
      ///   Event called after the SQL dialect is applied.
      /// </summary>
      [System.ComponentModel.Browsable( false )]
      public event T7 OnAfterDialectChange {
          // Follows the same single-handler rules as OnBeforeDialectChange.
          [MethodImpl( MethodImplOptions.Synchronized )]
          add {
             set_OnAfterDialectChange( value );
          }
          [MethodImpl( MethodImplOptions.Synchronized )]
          remove {
             if ( afterDialectChangeHandler == value )
               set_OnAfterDialectChange( null );
          }
      }
      #endregion


      #endregion publicproperties

     #region loadProcAddress
     /// <summary>
     ///   Resolve an entry point of the loaded library.
     /// </summary>
     /// <param name="_layer">
     ///   layer holding the library handle
     /// </param>
     /// <param name="_proc">
     ///   resolved entry point
     /// </param>
     /// <param name="_name">
     ///   entry point name
     /// </param>
     private static void loadProcAddress(
                             [In] TGIS_LayerSqlSdeAbstract _layer,
                             ref IntPtr _proc,
                             [In] T1 _name
                             )
     {
       // Resolves the named entry point in the library held by the layer. A zero address aborts,
       // which initializeDLL turns into its file-read error.
       _proc = GdiInterop.GdiNative.gdvbChV7g8( _layer.FDLLHandle,
              _name) ;
       if ( _proc == IntPtr.Zero )
          SysUtils.Abort() ;
     } 
     #endregion loadProcAddress

  }
}
