using System;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;
using System.Security;
using Elrevia.Delphi;
using Elrevia.Delphi.Classes;
using Elrevia.Delphi.SysUtils;
using Elrevia.Delphi.Windows;
using Elrevia.Vcl;
using LorlaRel.NDK;
using LorlaRel.NDK.CS;
using LorlaRel.NDK.Units;
using TColor = System.Int32;

namespace  LorlaRel.NDK
{
  using System;
  using LorlaRel.NDK;
  
  /// <summary>
  ///   Alternative BaseData Layer (via ADO.NET).
  /// </summary>
  public class TGIS_LayerSqlSdeAdo : LorlaRel.NDK.TGIS_LayerSqlSdeAbstract
  {
    /// <summary>
    ///   Create an instance.
    /// </summary>
    public TGIS_LayerSqlSdeAdo(
  ) : base()
    {
      oGisDb = new LorlaRel.NDK.TGIS_DbAdo();
    }

    #region internalsqlOperations

    // These routines are getting called internally.

    /// <summary>
    ///   Construct a table name-column GEOUID pair.
    /// </summary>
    /// <returns>
    ///   Name of column with GEOUID.
    /// </returns>
    protected internal override string sqlQueryNameGEOUID(
  ) {
      if ( fixGEOUID < 0 )
        fixGEOUID = oGisDb.sqlQueryNameGEOUID( getCmdGEOUID( 0 ),
                                               getCmdGEOUID( 1 ) ) ;
      return getCmdGEOUID( fixGEOUID ) ;
    }

    /// <summary>
    ///   Ask an accessor for a GEOUID value of last fetched shape.
    /// </summary>
    /// <returns>
    ///   Value of GEOUID.
    /// </returns>
    [
      return: Elrevia.Vcl.OleVariant] protected internal override object sqlQueryGetGEOUID(
    ) {
      return oGisDb.sqlQueryGetGEOUID( sqlQueryNameGEOUID() ) ;
    }


    /// <summary>
    ///   Ask an accessor for a NUMOFPTS value of last fetched shape.
    /// </summary>
    /// <returns>
    ///   Value of NUMOFPTS.
    /// </returns>
    [
      return: Elrevia.Vcl.OleVariant] protected internal override object sqlQueryGetNUMOFPTS(
    ) {
      return oGisDb.sqlQueryGetField( getCmdNUMOFPTS() ) ;
    }

    /// <summary>
    ///   Get geometry of current shape.
    /// </summary>
    /// <param name="_uid">
    ///   unique identifier to be set as currShape
    /// </param>
    /// <param name="_shapetype">
    ///   type of shape to be created
    /// </param>
    /// <param name="_points">
    ///   number of points for shape to be
    /// </param>
    protected internal override void sqlQueryGetGeometry(
      [In] int _uid ,
      [In] LorlaRel.NDK.TGIS_ShapeType _shapetype ,
      [In] int _points
    ) {
      object geom = oGisDb.sqlQueryGetGeomVAR( getCmdGEOMETRY(), "", false ) ;

      freeCurrShape() ;
      try {
        if ( storTypeIsSdeBinary() )
          currShape = createFromSCB( geom, _shapetype, _points, _uid ) ;
        else
          currShape = GisLayerVector.GisCreateShapeFromWKB( geom ) ;
      }
      catch {
        freeCurrShape() ;
      }

      if ( currShape != null ) {
        switch ( currShape.ShapeType ) {
          case LorlaRel.NDK.TGIS_ShapeType.gisShapeTypePoint :
            currPoint.Recreate( currShape, null, false, _uid, this ) ;
            freeCurrShape() ;
            currShape = currPoint ;
            break ;
          case LorlaRel.NDK.TGIS_ShapeType.gisShapeTypeMultiPoint :
            currMultipoint.Recreate( currShape, null, false, _uid, this ) ;
            freeCurrShape() ;
            currShape = currMultipoint ;
            break ;
          case LorlaRel.NDK.TGIS_ShapeType.gisShapeTypeArc :
            currArc.Recreate( currShape, null, false, _uid, this ) ;
            freeCurrShape() ;
            currShape = currArc ;
            break ;
          case LorlaRel.NDK.TGIS_ShapeType.gisShapeTypePolygon :
            currPolygon.Recreate( currShape, null, false, _uid, this ) ;
            freeCurrShape() ;
            currShape = currPolygon ;
            break ;
          default :
            currShape = null ;
            break ;
        }
      }
    }

    private void freeCurrShape(
    ) {
      object shp = currShape ;
      GisDefs.FreeObject( ref shp ) ;
      currShape = shp as LorlaRel.NDK.TGIS_Shape ;
    }

    /// <summary>
    ///   Add a new shape to a table.
    /// </summary>
    /// <param name="_id">
    ///   internal id
    /// </param>
    /// <param name="_table">
    ///   table name
    /// </param>
    protected internal override void sqlTableAppend(
      [In] int _id ,
      [In] string _table
    ) {
      string cmd = prepareSelectCommand( _table, prepareFilterUid( _table, -1 ) ) ;
      oGisDb.sqlTableAppend( _id, cmd ) ;
    }

    /// <summary>
    ///   Open a table.
    /// </summary>
    /// <param name="_id">
    ///   internal id
    /// </param>
    /// <param name="_table">
    ///   table name
    /// </param>
    /// <param name="_uidCol">
    ///   uid column name
    /// </param>
    /// <param name="_uidVal">
    ///   uid column value
    /// </param>
    protected internal override void sqlTableOpenWrite(
      [In] int _id ,
      [In] string _table ,
      [In] string _uidCol ,
      [In] int _uidVal
    ) {
      string cmd = prepareSelectCommand( _table, prepareFilterUid( _table, _uidVal ) ) ;
      oGisDb.sqlTableOpenWrite( _id, cmd ) ;
    }

    /// <summary>
    ///   Write current shape geometry to the table field.
    /// </summary>
    /// <param name="_id">
    ///   internal id
    /// </param>
    /// <param name="_name">
    ///   column name
    /// </param>
    /// <param name="_shp">
    ///   shape to write
    /// </param>
    protected internal override void sqlTableSetGeometry(
      [In] int _id ,
      [In] string _name ,
      [In] LorlaRel.NDK.TGIS_Shape _shp
    ) {
      object geom = null ;
      _shp.ExportToWKB( ref geom ) ;
      oGisDb.sqlTableSetGeometry( _id, _name, geom, null ) ;
    }
    #endregion

    #region Binding Field

    /// <summary>
    ///   Binding field access via string.
    /// </summary>
    /// <param name="_field">
    ///   field name
    /// </param>
    /// <returns>
    ///   Id of requested field or -1 if not found
    /// </returns>
    protected internal override int bindFieldInternal(
      [In] string _field
    ) {
      return oGisDb.sqlBindField( _field ) ;
    }

    /// <summary>
    ///   Binding field access.
    /// </summary>
    /// <param name="_shape">
    ///   shape in which field is located
    /// </param>
    /// <param name="_field">
    ///   field name or index
    /// </param>
    /// <returns>
    ///   Field value
    /// </returns>
    [
      return: Elrevia.Vcl.Variant] protected internal override object getBindedFieldInternal(
      [In] object _shape ,
      [In] int _field
    ) {
      object res = Elrevia.Vcl.Units.Variants.Unassigned() ;
      LorlaRel.NDK.TGIS_Shape shp = _shape as LorlaRel.NDK.TGIS_Shape ;

      if ( shp != null ) {
        if ( shp.IsEditable && macroFetchRecord( shp.Uid ) )
          oGisDb.sqlGetBindedField( -1, true ) ;

        bool refetch = !( currShape != null && currShape.Uid == shp.Uid ) ;
        if ( refetch )
          currShape = GetShape( shp.Uid ) ;

        res = oGisDb.sqlGetBindedField( _field, refetch ) ;
      }

      return res ;
    }

    #endregion Binding Field

    public override void Dispose(
    ) {
      if (!Disposed_)
      {
        object db = oGisDb ;
        GisDefs.FreeObject( ref db ) ;
        oGisDb = db as LorlaRel.NDK.TGIS_DbAbstract ;

        base.Dispose();
        Disposed_ = true;
      }
    }
    
    /// <inheritdoc/>
    public override void Build(
      [In] string _path      ,
      [In] LorlaRel.NDK.TGIS_Extent _extent ,
      [In] LorlaRel.NDK.TGIS_ShapeType _type
    ) {
      try{
        oGisDb.sqlBuild( _path, _extent, _type, "",
                         Name ) ;
      }
      finally{
        base.Build( _path, _extent, _type ) ;
      }
    }

    [System.Runtime.InteropServices.ComVisible(false)]
    [System.CLSCompliant(false)]
    public class AdoLayerFactory : LorlaRel.NDK.TGIS_LayerSqlSdeAbstract.SqlSdeClassInfo
    {
      static public AdoLayerFactory Instance18;
      static AdoLayerFactory (
      )
      {
        Instance18 = new LorlaRel.NDK.TGIS_LayerSqlSdeAdo.AdoLayerFactory()   ;
      }

      public AdoLayerFactory(
    ) : base()
      {
        FInstanceTypeHandle = typeof( LorlaRel.NDK.TGIS_LayerSqlSdeAdo ).TypeHandle ;
        FClassParent        = LorlaRel.NDK.TGIS_LayerSqlSdeAbstract.SqlSdeClassInfo.Instance ;
      }

      public override object CreateObject(
      ) { return new LorlaRel.NDK.TGIS_LayerSqlSdeAdo()   ; }
    }
  }
}

//==================================== END =====================================
