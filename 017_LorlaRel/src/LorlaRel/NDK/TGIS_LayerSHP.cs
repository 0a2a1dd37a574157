/*
 * Reads a shapefile layer and writes it back: it opens a geometry file, an optional record index,
 * an attribute table and an optional field-rename list, then serves shapes through a forward
 * cursor. setUp opens the files and fills in the layer's shape set, extent and field names.
 * MoveFirst and MoveNext read records by number through the index, or in file order without it,
 * then go on to the base layer's own shapes. The cursor rebuilds one reused shape object per
 * geometry kind for each read. ImportLayer writes any vector layer into temporary files and swaps
 * them in with backups; SaveData uses it to rewrite the layer onto its own files.
 */
namespace LorlaRel.NDK
{
  using System;
  using System.ComponentModel;
  using System.IO;
  using System.Linq;
  using System.Runtime.InteropServices;
  using System.Runtime.CompilerServices;

  using Elrevia.Vcl.Units;
  using Math = System.Math;
  using LorlaRel.NDK.Units;
  using static LorlaRel.NDK.Units.GisDefs;
  using L = LorlaRel.NDK.Units.GisLayerSHP;

  /// <summary>
  ///   Layer to handle ESRI Shape file. 
  /// </summary>
  public class TGIS_LayerSHP : TGIS_LayerVector
  {
    #region private

      internal TGIS_FileSHP fSHP; // handle to SHP file
      /// <summary>
      /// Null when no index file exists next to the geometry file; then MoveNext reads records in
      /// file order and GetShape has to scan all records.
      /// </summary>
      internal TGIS_FileSHX fSHX; // handle to SHX file
      internal TGIS_FileDBF fDBF; // handle to DBF file

      /// <summary>
      /// Cached highest uid; -1 means not yet known. setUp resets it, GetLastUid fills it and
      /// GetNewUid increments it.
      /// </summary>
      internal int lastRecordUid ;

      /// <summary>
      /// Current cursor shape; null means Eof. It is one of the reused objects below, the edited
      /// copy that getEdited returns, or a shape from the base layer.
      /// </summary>
      internal TGIS_Shape shape;
      /// <summary>
      /// Reused objects, one per geometry kind; get_shape rebuilds the same instance on every read
      /// of that kind instead of allocating a new one.
      /// </summary>
      internal TGIS_ShapePoint shp_Point ;
      internal TGIS_ShapeArc shp_Arc ;
      internal TGIS_ShapePolygon shp_Polygon ;
      internal TGIS_ShapeMultiPoint shp_MPoint ;
      /// <summary>
      /// Record buffer filled by fSHP.ReadRecord in get_shape.
      /// </summary>
      internal TGIS_RecordSHP rec ;

      /// <summary>
      /// Type of the last record read, or Unknown when its contents are not a supported kind;
      /// MoveNext tests it to decide whether to keep scanning.
      /// </summary>
      internal TGIS_ShapeType ShapeType ;

    #endregion //private

    /// <summary>
    ///    Constructor. Create a vector layer.
    /// </summary>
    public TGIS_LayerSHP(
    ) : base(
    )
    {
        // Marks the layer as persistent and exportable on top of whatever subtype flags the base
        // constructor set.
        FSubType |= (TGIS_LayerSubType.gisLayerSubTypePersistent|TGIS_LayerSubType.gisLayerSubTypeExportable);
        fSHP = null;
        fDBF = null;

        shp_Point = null;
        shp_MPoint = null;
        shp_Arc = null;
        shp_Polygon = null;

        //tmp objects
        shp_Point = new TGIS_ShapePoint( null, null, false, -1, null );
        shp_MPoint = new TGIS_ShapeMultiPoint( null, null, false, -1, null );
        shp_Arc = new TGIS_ShapeArc( null, null, false, -1, null );
        shp_Polygon = new TGIS_ShapePolygon( null, null, false, -1, null );
    }

    #region utilities

      /// <summary>
      ///   Free an object and clear the reference.
      /// </summary>
      /// <param name="_obj">
      ///   object to be freed
      /// </param>
      private static void freeObject<T>( ref T _obj ) where T : class
      {
          // GisDefs.FreeObject takes a ref object, so the typed reference is passed through a
          // local of type object.
          object obj = _obj ;
          GisDefs.FreeObject( ref obj ) ;
          // Writes back whatever FreeObject left in the local, so the caller's field or variable
          // follows that result.
          _obj = obj as T ;
      }

      /// <summary>
      ///   Prepare DBF path.
      /// </summary>
      /// <returns>
      ///   DBF file path
      /// </returns>
      protected internal virtual string getPathDBF()
      {
          // The DBF and SHX paths replace the extension of Path, while the FLD and RTree paths
          // below append their extension to the full PathSHP.
          string r = GetPathNoExt(Path) + getFileExtDBF() ;
          return r ;
      }

      /// <summary>
      ///   Prepare path to primary file.
      /// </summary>
      /// <returns>
      ///   Path to primary file
      /// </returns>
      protected internal virtual string getPath()
      {
          // PathSHP goes through this virtual, so a descendant can point the primary file
          // somewhere other than Path.
          string r = Path ;
          return r ;
      }

      /// <summary>
      ///   Prepare SHX path.
      /// </summary>
      /// <returns>
      ///   SHX file path
      /// </returns>
      protected internal virtual string getPathSHX()
      {
          string r = GetPathNoExt(Path) + getFileExtSHX() ;
          return r ;
      }

      /// <summary>
      ///   Prepare FLD path.
      /// </summary>
      /// <returns>
      ///   FLD file path
      /// </returns>
      protected internal virtual string getPathFLD()
      {
          // Appended to the whole SHP path, so the existing extension stays in the name.
          string r = PathSHP + getFileExtFLD() ;
          return r ;
      }

      /// <summary>
      ///   Prepare RTree path.
      /// </summary>
      /// <returns>
      ///   RTree file path
      /// </returns>
      protected internal override string getPathRTree()
      {
          string r = PathSHP + L.SHP_RTREE_EXT ;
          return r ;
      }

      /// <summary>
      ///   Get DBF file extension.
      /// </summary>
      ///  <returns>
      ///   DBF file extension (`.dbf")
      /// </returns>
      protected internal virtual string getFileExtDBF ()
      {
          // Both getPathDBF and Build use this method, so a descendant that overrides it changes
          // the opened file and the created file together.
          return L.SHP_DBF_EXT  ;
      }

      /// <summary>
      ///   Get SHX file extension.
      /// </summary>
      /// <returns>
      ///   SHX file extension (`.shx")
      /// </returns>
      protected internal virtual string getFileExtSHX ()
      {
          return L.SHP_SHX_EXT  ;
      }

      /// <summary>
      ///   Get FLD file extension.
      /// </summary>
      /// <returns>
      ///   Returns FLD file extension (`.fld")
      /// </returns>
      protected internal virtual string getFileExtFLD ()
      {
          return L.SHP_FLD_EXT ;
      }

      /// <summary>
      ///   Read Shape from SHP file.
      /// </summary>
      /// <param name="_recordUid">
      ///   shape uid; negative to use the record number
      /// </param>
      internal void get_shape( int _recordUid )
      {
          hourglassShake() ;
          // ReadRecord reads from fSHP's current Position, so the caller must set it first:
          // MoveNext and GetShape seek to the index offset, or the sequential path relies on the
          // position the previous read left.
          fSHP.ReadRecord( ref rec ) ;

          ShapeType = rec.ShapeType ;

          int uid ;
          // MoveNext and GetShape always pass a positive record number, so the record's own number
          // is used only when a caller passes a negative value.
          if ( _recordUid < 0 )
              uid = rec.RecordNumber ;
          else
              uid = _recordUid ;

          switch( rec.ShapeType )
          {
              case TGIS_ShapeType.gisShapeTypePoint   :
                     // Recreate fills the reused object from the raw record contents; getEdited
                     // may then return an edited version held by the layer in its place.
                     shp_Point.Recreate( null, rec.Contents, true, uid, this ) ;
                     shape = getEdited(shp_Point) ;
              break;
              case TGIS_ShapeType.gisShapeTypeMultiPoint :
                     shp_MPoint.Recreate( null, rec.Contents, true, uid, this ) ;
                     shape = getEdited(shp_MPoint) ;
              break;
              case TGIS_ShapeType.gisShapeTypeArc :
                     shp_Arc.Recreate( null, rec.Contents, true, uid, this ) ;
                     shape = getEdited(shp_Arc) ;
              break;
              case TGIS_ShapeType.gisShapeTypePolygon :
                     shp_Polygon.Recreate( null, rec.Contents, true, uid, this ) ;
                     shape = getEdited(shp_Polygon) ;
              break ;
              // The shape field is not assigned here; the Unknown type tells MoveNext that the
              // record was skipped and that scanning may continue.
              default :
                     //unsupported contents
                     ShapeType = TGIS_ShapeType.gisShapeTypeUnknown;
              break ;
          }
      }
    #endregion //utilities

    #region layer methods
      /// <inheritdoc/>
      protected internal override object getFieldInternal( Int32 _uid,
                                                           String _field
      )
      {
          // Looks up the attribute by name; -1 fills the index argument that
          // getBindedFieldInternal uses instead.
          object obj = fDBF.GetField( _uid, _field, -1 ) ;
          return obj ;
      }

      /// <inheritdoc/>
      protected internal override object getBindedFieldInternal( Object _shape,
                                                                 int _field
      )
      {
          // Anything that is not a TGIS_Shape gives Unassigned instead of an attribute.
          var s = _shape as TGIS_Shape ;
          if ( s != null )
              return fDBF.GetField( s.Uid, "", _field ) ;
          else
              return Variants.Unassigned() ;
      }
    #endregion

    #region TGIS_LayerVector

      /// <inheritdoc/>
      protected internal override void setUp()
      {
          // Runs the base setup first, because the fields below are read from the layer after the
          // files are opened.
          base.setUp();

          // Clears the uid cache, since the files may have changed since the last setup.
          lastRecordUid = -1 ;
          // Opened with false for the flag that Build and ImportLayer set to true when they create
          // files.
          fSHP = new TGIS_FileSHP( PathSHP, false, FOnRead, FOnWrite ) ;
          fSHP.ReadHeader() ;

          // Each group of three header codes maps to one supported shape set; any other code
          // leaves the set at its default, empty value.
          switch( fSHP.ShapeType )
          {
              case 1  :
              case 11 :
              case 21 :
                    FSupportedShapes = TGIS_ShapeSet.gisShapeTypePoint ;
              break ;
              case 3  :
              case 13 :
              case 23 :
                    FSupportedShapes = TGIS_ShapeSet.gisShapeTypeArc ;
              break ;
              case 5  :
              case 15 :
              case 25 :
                    FSupportedShapes = TGIS_ShapeSet.gisShapeTypePolygon ;
              break ;
              case 8  :
              case 18 :
              case 28 :
                    FSupportedShapes = TGIS_ShapeSet.gisShapeTypeMultiPoint ;
              break ;
              default:
                    FSupportedShapes = default( TGIS_ShapeSet ) ;
              break;
          }

          // The layer extent comes straight from the SHP header, not from a scan of the records.
          Extent = fSHP.Extent ;

          TGIS_FieldInfo fld;
          int i, cnt ;

          TGIS_IniFile ini ;

          // The index is optional; without it fSHX stays null and reading falls back to file
          // order.
          if ( File.Exists( PathSHX ) )
          {
              fSHX = new TGIS_FileSHX( PathSHX, false, FOnRead, FOnWrite ) ;
              fSHX.ReadHeader() ;
          }
          else
              fSHX = null ;

          // The DBF is always opened, and unlike the SHX file its presence is not checked first.
          fDBF = new TGIS_FileDBF( PathDBF, this, false, FOnRead, FOnWrite ) ;
          // The FLD file maps a field name to a display name. Its current NewName is the default,
          // so a missing file or key leaves the name unchanged.
          ini = new TGIS_IniFile( PathFLD ) ;
          try
          {
              cnt = Fields.Count -1 ;
              for( i = 0; i <= cnt ; i++ )
              {
                  fld = FieldInfo( i );
                  fld.NewName = ini.ReadString( "", fld.Name, fld.NewName ) ;
              }
          }
          finally
          {
              // The ini object is freed even if reading a field fails.
              ini.Free();
          }
          // FAge is set only when the SHP file exists on disk.
          if( System.IO.File.Exists( PathSHP ) )
            FAge = (DateTime)GisDefs.GisFileAge( PathSHP ) ;
          FFileInfo = L.SHP_FILEINFO ;
      }

      /// <inheritdoc/>
      public override void Dispose()
      {
          // The Disposed_ guard makes a second Dispose do nothing.
          if( !Disposed_ )
          {
              // File handles and scratch shapes are freed before the base layer is disposed.
              freeObject( ref fSHP ) ;
              freeObject( ref fSHX ) ;
              freeObject( ref fDBF ) ;

              freeObject( ref shp_Point ) ;
              freeObject( ref shp_MPoint ) ;
              freeObject( ref shp_Arc ) ;
              freeObject( ref shp_Polygon ) ;

              base.Dispose() ;
              Disposed_ = true ;
          }
      }
      /// <inheritdoc/>
      public override void Build( string _path,
                                  TGIS_Extent _extent,
                                  TGIS_ShapeType _type
      )
      {
          // Base Build runs first and the field export names are prepared before any file is
          // created.
          base.Build( _path, _extent, _type) ;

          PrepareExportFieldNames( 11, false ) ;

          // Refuses to overwrite an existing SHP or DBF file; no SHX file is created here.
          if ( System.IO.File.Exists( _path ) )
              throw new EGIS_Exception( GisResource.GIS_RS_ERR_FILEEXIST, _path, 0 ) ;

          string fnDBF = GetPathNoExt( _path ) + getFileExtDBF() ;
          if ( System.IO.File.Exists( fnDBF ) )
              throw new EGIS_Exception( GisResource.GIS_RS_ERR_FILEEXIST, fnDBF, 0 ) ;

          // Only the header is written, so the result is an SHP file with no records, holding the
          // given extent and type code.
          var fSHP_Destination = new TGIS_FileSHP( _path, true, FOnRead, FOnWrite ) ;
          try
          {
              fSHP_Destination.Extent    = _extent ;
              fSHP_Destination.ShapeType = fSHP_Destination.ShapeTypeToInt( _type ) ;
              fSHP_Destination.WriteHeader() ;
          }
          finally
          {
              freeObject( ref fSHP_Destination ) ;
          }

          // The DBF gets a header and the field structure; the header is written again after the
          // structure, just before the file is freed.
          var fDBF_Destination = new TGIS_FileDBF( fnDBF, this, true, FOnRead, FOnWrite ) ;
          try
          {
              fDBF_Destination.WriteHeader() ;
              fDBF_Destination.WriteStructure() ;
              fDBF_Destination.WriteHeader() ;
          }
          finally
          {
              freeObject( ref fDBF_Destination ) ;
          }
      }

      /// <inheritdoc/>
      public override void ImportLayer( TGIS_LayerVector _layer,
                                        TGIS_Extent _extent,
                                        TGIS_ShapeType _type,
                                        string _scope,
                                        bool _truncated
      )
      {
          // Writes the filtered shapes of _layer into temporary SHP, SHX, DBF, FLD and optional
          // RTree files, then renames the current files to backups and the temporary files into
          // place. When source and destination are the same files, the open handles are released
          // before the swap and the layer is set up again afterwards.
          TGIS_FieldInfo fld ;
          TGIS_Shape shp, shpDef;
          int i, cnt ;
          uint k ;
          int lastUID ;
          TGIS_FileSHX fSHX_Destination ;
          TGIS_FileSHP fSHP_Destination ;
          TGIS_FileDBF fDBF_Destination ;
          TGIS_RTree fRtree_Destination ;
          TGIS_RecordSHP rec = new TGIS_RecordSHP() ;

          // A null source returns at once, before any file is touched or the busy display starts.
          if ( _layer == null ) return ;

          // k counts visited source shapes and drives progress reporting.
          k = 0 ;

          // The source's last uid is passed to BusyShake as the upper bound for progress.
          lastUID = _layer.GetLastUid() ;

          bool busyAbort = false;

          if ( _layer.Viewer is not null )
              _layer.Viewer.BusyPrepare( _layer, SysUtils.Format( GisResource.GIS_RS_BUSY_SAVE, new object[] { Name } ) );

          try
          {
              ImportStructure( _layer );

              PrepareExportFieldNames( 11, false ) ;

              // True when the layer writes onto its own files, as SaveData does; several later
              // steps release and reopen this layer's handles only in that case.
              bool equalPath = SysUtils.CompareText(
                                  GetPathAbsolute( "", Path),
                                  GetPathAbsolute( "", _layer.Path)
                               ) == 0 ;

              TGIS_ShapeType type = _type ;
              // Stays true if no shape at all reaches the output; the header code at the end then
              // uses the old header when there is one.
              bool source_empty = true ;

              fSHP_Destination = new TGIS_FileSHP( GetTemporaryName( PathSHP ), true, FOnRead, FOnWrite ) ;
              fSHP_Destination.Extent = GisCommonExtent( _extent, _layer.Extent ) ;
              fSHP_Destination.Extent = GisNoWorld () ;

              // This header is a placeholder; it is written again after the loop with the final
              // extent and type.
              fSHP_Destination.WriteHeader() ;

              fSHX_Destination = new TGIS_FileSHX( GetTemporaryName( PathSHX ), true, FOnRead, FOnWrite ) ;
              fSHX_Destination.WriteHeader() ;

              fDBF_Destination = new TGIS_FileDBF( GetTemporaryName( PathDBF ), this, true, FOnRead, FOnWrite ) ;
              fDBF_Destination.WriteHeader() ;
              fDBF_Destination.WriteStructure() ;

              // bl records whether any field was renamed; only then is the FLD file written,
              // backed up and swapped.
              bool bl = false ;
              TGIS_IniFile ini ;
              ini = new TGIS_IniFile( GetTemporaryName( PathFLD ) );
              try
              {
                  cnt = Fields.Count -1 ;
                  for( i = 0; i <= cnt ; i++ )
                  {
                      fld = FieldInfo( i );
                      // An ordinal comparison, so a change in letter case alone counts as a
                      // rename.
                      if ( string.CompareOrdinal( fld.ExportName, fld.NewName ) != 0 )
                      {
                          ini.WriteString( "", fld.ExportName, fld.NewName ) ;
                          bl = true ;
                      }
                  }
                  if ( bl )
                      ini.UpdateFile() ;
              }
              finally
              {
                  ini.Free() ;
              }

              // An RTree is built only when the source layer uses one; ql later decides whether
              // the RTree file takes part in the swap.
              bool ql = _layer.UseRTree ;
              if ( ql )
                  fRtree_Destination = new TGIS_RTree( GetTemporaryName( PathRTree ) );
              else
                  fRtree_Destination = null ;

              // The source scope is saved here and restored in the finally below, even when the
              // loop throws or is aborted.
              string scope = null ;
              try
              {
                  //save scope
                  scope = _layer.Scope ;

                  if ( equalPath )
                    // prevent selection change inside Eof method, if source=destiny
                    _layer.Scope = "" ;

                  _layer.MoveFirst( _extent, _scope ) ;

                  // Output records are numbered from 1 and the number grows only for written
                  // shapes. If source uids 1, 2 and 5 are the only ones exported, they become
                  // records 1, 2 and 3.
                  rec.RecordNumber = 1 ;
                  bool extent_empty = true ;

                  while ( !_layer.Eof() )
                  {
                      shp = _layer.Shape();
                      try
                      {
                         // With truncation, GetIntersect returns a separate clipped shape, or null
                         // when nothing lies inside _extent; a null shape is skipped.
                         if ( _truncated )
                           shpDef = shp.GetIntersect( _extent ) ;
                         else
                           shpDef = shp ;

                         if ( shpDef != null )
                         {
                            try
                            {
                              if ( !shpDef.IsDeleted )
                              { // do not export deleted shapes
                                // An Unknown type takes the first exported shape's type and then
                                // holds to it. If the first shape is an arc, later polygons are
                                // skipped.
                                if ( ( shpDef.ShapeType == type ) ||
                                      ( type == TGIS_ShapeType.gisShapeTypeUnknown )
                                   )
                                {
                                  //extent
                                  if ( extent_empty )
                                  {
                                    fSHP_Destination.Extent = shpDef.Extent ;
                                      extent_empty = false ;
                                  }
                                  else
                                    fSHP_Destination.Extent = GisMaxExtent( fSHP_Destination.Extent, shpDef.Extent ) ;
                                  // end of extent

                                  rec.ContentLength = ( shpDef.PartsSize + shpDef.PointsSize + 4 ) / 2;
                                  rec.ShapeType     = shpDef.ShapeType;

                                  if ( type == TGIS_ShapeType.gisShapeTypeUnknown )
                                     type = shpDef.ShapeType ;

                                  // The SHX entry stores the SHP position before the record header
                                  // is written, so it points at the start of this record.
                                  fSHX_Destination.WriteRecord( (int)fSHP_Destination.Position, rec );
                                  fSHP_Destination.WriteRecord( rec );
                                  fSHP_Destination.WriteGeometry( shpDef );

                                  if ( fRtree_Destination is not null )
                                    fRtree_Destination.Insert( shpDef.Extent, rec.RecordNumber );

                                  // Attributes come from the source shape itself, not from the
                                  // clipped copy.
                                  fDBF_Destination.AddRecord( shp ) ;

                                  source_empty = false ;

                                  rec.RecordNumber = rec.RecordNumber +1;
                                } //end if type
                              } // if not deleted
                            }
                            finally
                            {
                              // Only a separate clipped copy is freed; the source's own shape is
                              // left alone.
                              if ( object.Equals( shp, shpDef ) == false )
                                freeObject( ref shpDef );
                            }
                         } // if shpDef

                         // Progress is reported when k is 1, 101, 201 and so on, and only when the
                         // source has a viewer.
                         if ( k % 100 == 1 )
                         {
                            if ( _layer.Viewer is not null )
                            {
                              _layer.Viewer.BusyShake( _layer, _layer.Shape().Uid, lastUID, ref busyAbort );
                              // The break still runs the inner finally, so k and the source cursor
                              // advance once more before the loop ends.
                              if ( busyAbort == true ) break;
                            }
                         }
                      }
                      finally
                      {
                        k ++ ;
                        _layer.MoveNext() ;
                      }
                  } // end while
              }
              finally
              {
                  _layer.Scope = scope ;

                  // On abort, the temporary handles are freed and the temporary files deleted,
                  // leaving the current files and this layer's handles as they were.
                  if ( busyAbort == true )
                  {
                      freeObject( ref fSHP_Destination ) ;
                      freeObject( ref fSHX_Destination ) ;
                      freeObject( ref fDBF_Destination ) ;
                      freeObject( ref fRtree_Destination ) ;

                      SysUtils.DeleteFile( GetTemporaryName( PathSHP ) );
                      SysUtils.DeleteFile( GetTemporaryName( PathSHX ) );
                      SysUtils.DeleteFile( GetTemporaryName( PathDBF ) );
                      SysUtils.DeleteFile( GetTemporaryName( PathFLD ) );
                      SysUtils.DeleteFile( GetTemporaryName( PathRTree ) );
                  }
                  else
                  {
                      // If nothing was written and this layer already has an open SHP file, the
                      // new header keeps the old extent and type code.
                      if ( source_empty && ( fSHP is not null ) )
                      {  // restore header of source
                        fSHP_Destination.Extent    = fSHP.Extent;
                        fSHP_Destination.ShapeType = fSHP.ShapeType;
                      }
                      else
                        fSHP_Destination.ShapeType = fSHP_Destination.ShapeTypeToInt( type ) ;

                      fSHP_Destination.WriteHeader() ;

                      // In the self-save case the layer's own handles are freed before the rename,
                      // so the files are not held open while they are replaced.
                      if ( equalPath )
                        freeObject( ref fSHP ) ;

                      // The SHX header takes its extent from the final SHP header, so both headers
                      // agree.
                      fSHX_Destination.ShapeType = fSHP_Destination.ShapeTypeToInt( type );
                      fSHX_Destination.Extent    = fSHP_Destination.Extent;
                      fSHX_Destination.WriteHeader() ;
                      freeObject( ref fSHX_Destination ) ;

                      freeObject( ref fSHP_Destination ) ;

                      if ( equalPath )
                        freeObject( ref fSHX ) ;

                      fDBF_Destination.WriteHeader() ;
                      freeObject( ref fDBF_Destination ) ;

                      if ( equalPath )
                        freeObject( ref fDBF ) ;

                      // The RTree is committed before its handle is freed; the layer's own RTree
                      // is released only in the self-save case.
                      if ( fRtree_Destination is not null )
                      {
                        fRtree_Destination.Commit( true ) ;
                        freeObject( ref fRtree_Destination );

                        if ( equalPath )
                        {
                          // RTreeFile is a property and cannot be passed by ref, so it goes
                          // through a local and the result is assigned back.
                          var rtree = RTreeFile ;
                          freeObject( ref rtree ) ;
                          RTreeFile = rtree ;
                          UseRTree = false ;
                        }
                      }

                      try
                      {
                          // Old backups are deleted first so the current files can be renamed to
                          // backup names.
                          SysUtils.DeleteFile( GetBackupName( PathSHP ) );
                          SysUtils.DeleteFile( GetBackupName( PathSHX ) );
                          SysUtils.DeleteFile( GetBackupName( PathDBF ) );
                          if ( bl )
                              SysUtils.DeleteFile( GetBackupName( PathFLD ) );
                          if ( ql )
                              SysUtils.DeleteFile( GetBackupName( PathRTree ) );

                          SysUtils.RenameFile( PathSHP, GetBackupName( PathSHP ) );
                          SysUtils.RenameFile( PathSHX, GetBackupName( PathSHX ) );
                          SysUtils.RenameFile( PathDBF, GetBackupName( PathDBF ) );
                          if ( bl )
                              SysUtils.RenameFile( PathFLD, GetBackupName( PathFLD ) );

                          if ( ql )
                              SysUtils.RenameFile( PathRTree, GetBackupName( PathRTree ) );

                          try
                          {
                              // A failed rename throws with the last Win32 error code; the catch
                              // below puts every backup back under the current name and rethrows.
                              if ( !SysUtils.RenameFile( GetTemporaryName( PathSHP ), PathSHP ) )
                                  throw new EGIS_Exception( GisResource.GIS_RS_ERR_FILEWRITE, PathSHP, System.Runtime.InteropServices.Marshal.GetLastWin32Error() ) ;

                              if ( !SysUtils.RenameFile( GetTemporaryName( PathSHX ), PathSHX ) )
                                  throw new EGIS_Exception( GisResource.GIS_RS_ERR_FILEWRITE, PathSHX, System.Runtime.InteropServices.Marshal.GetLastWin32Error() ) ;

                              if ( !SysUtils.RenameFile( GetTemporaryName( PathDBF ), PathDBF ) )
                                  throw new EGIS_Exception( GisResource.GIS_RS_ERR_FILEWRITE, PathDBF, System.Runtime.InteropServices.Marshal.GetLastWin32Error() ) ;

                              if ( bl )
                              {
                                  if ( !SysUtils.RenameFile( GetTemporaryName( PathFLD ), PathFLD ) )
                                      throw new EGIS_Exception( GisResource.GIS_RS_ERR_FILEWRITE, PathFLD, System.Runtime.InteropServices.Marshal.GetLastWin32Error() ) ;
                              }

                              if ( ql )
                              {
                                  if ( !SysUtils.RenameFile( GetTemporaryName( PathRTree ), PathRTree ) )
                                      throw new EGIS_Exception( GisResource.GIS_RS_ERR_FILEWRITE, PathRTree, System.Runtime.InteropServices.Marshal.GetLastWin32Error() ) ;
                              }
                          }
                          catch
                          {
                              // restore a previous version
                              SysUtils.RenameFile( GetBackupName( PathSHP ), PathSHP );
                              SysUtils.RenameFile( GetBackupName( PathSHX ), PathSHX );
                              SysUtils.RenameFile( GetBackupName( PathDBF ), PathDBF );

                              if ( bl )
                                  SysUtils.RenameFile( GetBackupName( PathFLD ), PathFLD );
                              if ( ql )
                                  SysUtils.RenameFile( GetBackupName( PathRTree ), PathRTree );

                              throw ;
                          }
                      }
                      finally
                      {
                        // This finally runs even when the swap throws. In the self-save case it
                        // clears items and fields and calls setUp, which reopens whatever files
                        // hold the current names.
                        if ( equalPath )
                        {
                            Items.Clear() ;
                            Fields.Clear() ;

                            setUp() ;

                            // UseRTree was turned off above while the old RTree was freed; it is
                            // turned back on to the source's earlier setting.
                            UseRTree = ql ;

                            if ( Viewer is not null )
                                Viewer.InvalidateExtent( Extent, true ) ;
                        }
                      }
                  }
                  // Both the abort path and the normal path end here, clearing the touched flag
                  // and reopening the layer.
                  isTouched = false;
                  Open();
              }
          }
          finally
          {
              // BusyRelease always follows BusyPrepare, even when the import throws.
              if ( _layer.Viewer is not null )
                  _layer.Viewer.BusyRelease( _layer );
          }
      }

      ///<inheritdoc/>
      public override void MoveFirst( TGIS_Extent _extent,
                                      String _query,
                                      TGIS_Shape _shape,
                                      string _de9i,
                                      bool _skipDeleted
      )
      {
          // Clearing the shape makes the first MoveNext start at record 1.
          shape = null ;

          base.moveFirstInternal( _extent, _query, _shape, _de9i, _skipDeleted );

          // Pending writes are flushed and the header read again before MoveNext reads the first
          // record.
          if( fSHP is not null )
          {
              fSHP.FlushBuffer() ;
              fSHP.ReadHeader() ;
          }

          if( fDBF is not null )
              fDBF.FlushBuffer() ;

          if ( fSHX is not null )
            fSHX.FlushBuffer() ;

          MoveNext() ;
      }

      /// <inheritdoc/>
      public override void MoveNext()
      {
          // actual holds the record number last read through the SHX file, -1 once the index is
          // exhausted, and 0 otherwise.
          int actual = 0;

          while ( true )
          {
              int num ;
              // The next record number follows the current shape's uid, or is 1 at the start.
              if ( shape is not null )
                  num = shape.Uid + 1 ;
              else
                  num = 1 ;

              // After an SHX record that gave no shape, the scan goes on from that record number.
              // If record 3 was unsupported, actual is 3 and record 4 is tried next.
              if ( actual > 0 )
                  num = actual + 1 ;

              shape = null ;

              if ( fSHP is not null )
              {
                  if ( fSHX is not null )
                  { //shape file with external SHX
                      // Record numbers past the index count set actual to -1, which stops the file
                      // part of the scan.
                      if ( num <= fSHX.RecordsCount )
                      {
                          var rec = fSHX.ReadRecord( num );
                          fSHP.Position = rec.Offset ;
                          actual = num ;
                          get_shape( num ) ;
                      }
                      else
                          actual = -1 ;
                  }
                  else if ( fSHP.Position < fSHP.Size )
                  {
                      // Without an index, records are read one after another from the current file
                      // position.
                      get_shape( num ) ;
                  }
                  else
                    fSHP.Position = fSHP.Position + 1;
              }

              if ( shape is null )
              {
                  // A skipped record of unsupported type, with more file data after it, sends the
                  // loop round again rather than ending the file part.
                  if ( ( fSHP is not null ) &&
                       ( ShapeType == TGIS_ShapeType.gisShapeTypeUnknown ) &&
                       ( fSHP.Position < fSHP.Size ) &&
                       ( actual >= 0 )
                  )
                  { // if shape type drive did not find valid shapes, then..
                    // maybe it has internal multilayer or internal multitype file ...
                    continue ;
                  }

                  actual = 0;

                  // Once the file is exhausted, the cursor continues with the base layer's own
                  // shapes through the internal cursor.
                  if ( !eofInternal() )
                  {
                      shape = shapeInternal();
                      moveNextInternal();
                  }

                  // Neither the file nor the base layer has another shape, so the cursor is at
                  // Eof.
                  if ( shape is null )
                      break ;
              }

              // Deleted shapes are skipped when the scope asks for it; shapes outside the scope
              // also loop round to the next one.
              if ( !( currScope.SkipDeleted && shape.IsDeleted ) )
              {
                  if ( isInScope( shape ) )
                      break; //loop end
              }
          }
      }

      /// <inheritdoc/>
      public override bool Eof()
      {
          return shape is null ;
      }

      /// <inheritdoc/>
      public override TGIS_Shape Shape()
      {
          // Falls back to the base layer's current shape when this cursor holds none.
          if ( shape is not null )
              return shape ;
          else
              return base.Shape() ;
      }

      ///<inheritdoc/>
      public override TGIS_Shape GetShape( int _uid )
      {
          TGIS_Shape shp = null;

          // A uid of zero or below always returns null.
          if ( _uid > 0 )
          {
              // The base layer is asked first, so shapes it holds win over a fresh read from the
              // file.
              shp = base.GetShape( _uid ) ;
              if ( ( shp is null ) && ( fSHP is not null ) )
              {

                  if ( ( shape is not null ) && ( _uid == shape.Uid ) )
                  {
                      shp = shape ;
                  }
                  else if ( fSHX is not null )
                  {
                      // get_shape replaces the cursor's current shape, so a MoveNext after this
                      // call continues from _uid + 1. A uid past the index count returns null.
                      if ( _uid <= fSHX.RecordsCount )
                      {
                          var rec = fSHX.ReadRecord( _uid );
                          fSHP.Position = rec.Offset;
                          get_shape( _uid );
                          shp = shape;
                      }
                  }
                  else
                  {
                      // Without an index this is a full scan that leaves the cursor on the found
                      // shape, or at Eof when the uid is absent.
                      MoveFirst( GisWholeWorld(), "");
                      while ( !Eof() )
                      {
                        if ( Shape().Uid == _uid )
                        {
                          shp = Shape();
                          break;
                        }
                        MoveNext();
                      }
                  }
              }
          }
          return shp ;
      }

      /// <inheritdoc/>
      public override int GetLastUid() 
      {
          int res;
          TGIS_Shape obj;
          int lastMax, recordCount;

          // With an index the value is recomputed on every call, as the larger of the base layer's
          // last uid and the SHX record count.
          if ( fSHX is not null )
          {
              lastMax = base.GetLastUid();
              recordCount = fSHX.RecordsCount;
              int r = Math.Max( lastMax, recordCount ) ;
              lastRecordUid = r ;
              res = lastRecordUid;
          }
          else
          {
              // Without an index, one full scan fills the cache. Deleted records count as well,
              // because skipDeleted is false. The scan leaves the cursor at Eof.
              string scope = Scope ;
              try
              {
                  if ( lastRecordUid < 0 )
                  {
                      obj = null;
                      MoveFirst( GisWholeWorld(), "", null, "", false );
                      while ( !Eof() )
                      {
                        obj = Shape();
                        MoveNext();
                      }
                      if ( obj != null )
                          lastRecordUid = obj.Uid;
                      else
                          lastRecordUid = 0;
                  }
                  res = lastRecordUid;
              }
              finally
              {
                  Scope = scope ;
              }
          }
          return res;
      }

      ///<inheritdoc/>
      public override int GetNewUid()
      {
          // Fills the cache first. Without an index and with 10 records, the first call returns 11
          // and the next one 12.
          GetLastUid();
          lastRecordUid = lastRecordUid + 1;
          int newUid = lastRecordUid;
          return newUid;
      }

      /// <inheritdoc/>
      public override void SaveData() 
      {
          // When MustSave reports changes, the layer imports itself over the whole world, with any
          // shape type and no truncation, which rewrites its files in place.
          base.SaveData();

          //if there is a reason, save must be invoked
          if( MustSave() )
              ImportLayer( (TGIS_LayerVector)this,
                           GisWholeWorld(),
                           TGIS_ShapeType.gisShapeTypeUnknown,
                           "" ,
                           false
              ) ;
      }
    #endregion

    #region Properties
      /// <summary>
      ///   Path to DBF file. Read-only.
      /// </summary>
      [ Browsable( false ) ]
      public string PathDBF
      {
          get {
                  // Path is derived on every read through the virtual getter, so it always follows
                  // the current Path.
                  string r = getPathDBF();
                  return r ;
              }
      }

      /// <summary>
      ///   Path to SHP file. Read-only.
      /// </summary>
      [ Browsable( false ) ]
      public string PathSHP
      {
          get {
                  // Same as Path unless a descendant overrides getPath.
                  string r = getPath();
                  return r ;
              }
      }

      /// <summary>
      ///   Path to SHX file. Read-only.
      /// </summary>
      [ Browsable( false ) ]
      public string PathSHX
      {
          get {
                  string r = getPathSHX();
                  return r ;
              }
      }

      /// <summary>
      ///   Path to FLD file. Read-only.
      /// </summary>
      [ Browsable( false ) ]
      public string PathFLD
      {
          get {
                  string r = getPathFLD();
                  return r ;
              }
      }

      /// <summary>
      ///   Path to RTree file. Read-only.
      /// </summary>
      [ Browsable( false ) ]
      public string PathRTree
      {
          get {
                  // Goes through the overridden getPathRTree, so it is the SHP path with the RTree
                  // extension appended.
                  string r = getPathRTree();
                  return r ;
              }
      }
    #endregion //Properties
  }
}
