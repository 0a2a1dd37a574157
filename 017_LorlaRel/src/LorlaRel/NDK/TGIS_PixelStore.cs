/*
 * Serves raster cells stored as image blobs in a database reached through an ADO-style connection
 * and recordset. Open reads the store's geometry from the first metadata record. SetScope or
 * SetScopeEx turns a map extent and zoom into a zoom factor and a rectangle of cell indices.
 * MoveFirst and MoveNext then walk that rectangle row by row from top to bottom, and each step
 * loads one cell into a shared 24-bit bitmap, skipping the query when the history list reports it
 * can restore the cell. Cell() wraps that bitmap with the cell's map extent and a progress
 * fraction.
 */
namespace LorlaRel.NDK {

  using System;
  using System.Reflection;
  using System.Runtime.InteropServices;
  using System.Runtime.CompilerServices;
  using System.ComponentModel;

  using Elrevia.Delphi;
  using Elrevia.Vcl;
  using LorlaRel.NDK;

/// <summary>
/// Holds one open store plus a cursor over cells. The connection, recordset, bitmaps, cell
/// descriptor and history list are created in the constructor and released in Dispose, and every
/// cell read reuses them instead of allocating new ones.
/// </summary>
[Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisPixelStore")]
public class TGIS_PixelStore
  : System.IDisposable
{
  static TGIS_PixelStore( ) {
    // Forces the GisPixelStore unit's static initialisation to run before any instance is built.
    System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisPixelStore).TypeHandle ) ;
  }
  /// <summary>
  /// Database path given to connection.Open after GetDequotedStr strips double quotes.
  /// </summary>
  internal System.String filePath ;
  /// <summary>
  /// Filled by Open from the metadata record; no other code here changes it.
  /// </summary>
  internal LorlaRel.NDK.TGIS_Extent dataExtent ;
  internal Int32 storedCellWidth ;
  internal Int32 storedCellHeight ;
  internal Double storedPixelWidth ;
  internal Double storedPixelHeight ;
  internal Int32 storedCompression ;
  internal Int32 storedImageType ;
  /// <summary>
  /// Upper bound for the zoom factor chosen in SetScopeEx; a cell at factor f covers f times
  /// CellWidth by f times CellHeight source pixels.
  /// </summary>
  internal Int32 storedMaxFactor ;
  /// <summary>
  /// Map origin that cell indices are counted from; both ComputeCellRange and Cell() offset by it,
  /// so it must be set before SetScope.
  /// </summary>
  internal LorlaRel.NDK.TGIS_Point storedCardinalPoint ;
  /// <summary>
  /// True until SetScopeEx succeeds, and set again once MoveNext steps below the bottom row; the
  /// constructor starts it true, so Eof() holds before any scope is set.
  /// </summary>
  internal Boolean eofFlag ;
  internal Boolean storedCellMode ;
  /// <summary>
  /// Typed as Object but always cast to CellSync.PixelHistoryList; it tells LoadCurrentCell whether
  /// a factor and cell pair can be reused without a database read.
  /// </summary>
  internal Object cellTracker ;
  internal Elrevia.Vcl._Connection connection ;
  internal Elrevia.Vcl._Recordset recordset ;
  /// <summary>
  /// The one bitmap every loaded cell is drawn into; Cell() hands it out, so its contents change on
  /// each MoveNext.
  /// </summary>
  internal Elrevia.Vcl.TBitmap cellBitmap ;
  /// <summary>
  /// Created on first use by image type 1 and kept for later cells, so only the first such cell
  /// pays for the allocation.
  /// </summary>
  internal Elrevia.Vcl.TBitmap secondaryBitmap ;
  /// <summary>
  /// Created on first use by image type 2, in the same way as secondaryBitmap.
  /// </summary>
  internal Elrevia.Vcl.TBitmap tertiaryBitmap ;
  /// <summary>
  /// One descriptor reused for every cell; Cell() overwrites its fields and returns the same object
  /// each time.
  /// </summary>
  internal TGIS_PixelStoreCell cellInfo ;
  /// <summary>
  /// Inclusive cell indices with Top at least Bottom, because Top comes from YMax and Bottom from
  /// YMin; iteration runs X from Left to Right and Y downward from Top.
  /// </summary>
  internal Elrevia.Vcl.TRect cellRange ;
  /// <summary>
  /// Cursor cell; SetScopeEx parks it one column left of the top-left cell so that the first
  /// MoveNext lands on that cell.
  /// </summary>
  internal Elrevia.Vcl.TPoint currentCell ;
  internal Int32 currentFactor ;
  /// <summary>
  /// Set once Dispose has released the resources, so a second call does nothing.
  /// </summary>
  protected internal Boolean Disposed_ ;

  #region PixelStoreClass

  /// <summary>
  /// Class reference object whose CreateInstance builds a new store with the parameterless
  /// constructor.
  /// </summary>
  [CLSCompliant(false)]
  [ComVisible(false)]
  public class PixelStoreClass
    : Elrevia.Delphi.ClassRef
  {
    public PixelStoreClass() {
      FInstanceTypeHandle = typeof( TGIS_PixelStore ).TypeHandle ;
    }
    static PixelStoreClass() {
      // The shared Instance is created in the static constructor, and the outer class's static
      // initialisation is forced right after it.
      Instance    = new TGIS_PixelStore.PixelStoreClass();
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof(TGIS_PixelStore).TypeHandle ) ;
    }
    public static LorlaRel.NDK.TGIS_PixelStore.PixelStoreClass Instance ;
    public virtual System.Object CreateInstance(  ) {
      LorlaRel.NDK.TGIS_PixelStore result = new TGIS_PixelStore() ;
      return result;
    }
  }

  #endregion

  /// <summary>
  /// Starts with Eof true and cell mode off. The 24-bit device-dependent cell bitmap, cell
  /// descriptor and history list are built now, and the connection and recordset objects are
  /// created but not opened until Open.
  /// </summary>
  public TGIS_PixelStore(
  ) : base()
  {
    this.eofFlag = true ;
    this.storedCellMode = false ;
    this.cellBitmap = new Elrevia.Vcl.TBitmap() ;
    this.cellBitmap.HandleType = Elrevia.Vcl.TBitmapHandleType.bmDDB ;
    this.cellBitmap.PixelFormat = Elrevia.Vcl.TPixelFormat.pf24bit ;
    this.secondaryBitmap = null ;
    this.tertiaryBitmap = null ;
    this.cellInfo = new LorlaRel.NDK.TGIS_PixelStoreCell() ;
    this.connection = Elrevia.Vcl.CoConnection._Create( Elrevia.Vcl.CoConnection.ConnectionMetaclass.Instance ) ;
    this.recordset = Elrevia.Vcl.CoRecordset._Create( Elrevia.Vcl.CoRecordset.RecordsetMetaclass.Instance ) ;
    // The tracker receives this store as its argument.
    this.cellTracker    = new CellSync.PixelHistoryList( this ) ;
  }
  /// <summary>
  /// Closes only the objects that are not already closed, recordset before connection, so it can
  /// run on a fresh instance or repeatedly.
  /// </summary>
  internal void CloseDataSets(
  ) {
    if (this.recordset.State != Elrevia.Vcl.Units.ADOInt.adStateClosed)
      this.recordset.Close() ;

    if (this.connection.State != Elrevia.Vcl.Units.ADOInt.adStateClosed)
      this.connection.Close() ;
  }
  /// <summary>
  /// Makes currentCell at currentFactor the cell bitmap and serialises it into Cell().Stream. If
  /// the history list restores the pair, only the stream is rewritten from the current cellBitmap.
  /// Otherwise the cell's record is queried, decoded by its image type, and the pair is recorded in
  /// the history list.
  /// </summary>
  internal void LoadCurrentCell(
  ) {
    // A successful restore skips the query entirely and trusts whatever cellBitmap holds at this
    // point.
    if ( ( (CellSync.PixelHistoryList )( this.cellTracker )).TryRestore( this.currentFactor, this.currentCell) ) {
      this.Cell().Stream.Clear() ;
      this.cellBitmap.SaveToStream( this.Cell().Stream ) ;
    }
    else {
      System.String sqlPattern = TextHelpers.DecodeBase64Unicode(
              "UwBFAEwARQBDAFQAIAAqACAARgBSAE8ATQAgAHQAdABrAEcASQBTAFAAaQB4AGUAbABTAHQAbwByAGUA" +
              @"XwBDAEUATABMACAAVwBIAEUAUgBFACAAKABGAGEAYwB0AG8AcgAgAD0AIAAlAGQAKQAgAGEAbgBk" +
              @"ACAAKABDAG8AbAAgAD0AIAAlAGQAIAApACAAYQBuAGQAIAAoAFIAbwB3ACAAPQAgACUAZAApAA==" );
      // The three values fill the decoded pattern in this order: factor, column, row.
      object[] values = new object[] { this.currentFactor, this.currentCell.X, this.currentCell.Y };
      String sql = Elrevia.Vcl.Units.SysUtils.Format( sqlPattern, values );
      this.recordset.Open(
        Elrevia.Vcl.OleVariantHelper.op_Implicit( sql ),
        this.connection,
        0,
        3,
        0
      ) ;
      try {
        // The canvas stays locked for the whole decode and serialise step and is unlocked in the
        // finally below even if loading throws.
        this.cellBitmap.Canvas.Lock();
        try {
          if (this.recordset.EOF == false) {
            // Reads the blob field of the current record.
            Elrevia.Vcl.TStream blobStream = new BlobStreams.BlobReader( this.recordset, TextHelpers.DecodeBase64Unicode( "" ) );
            try {
              // A record with an empty blob becomes a solid fill of CellWidth by CellHeight in
              // colour 16777215; this path does not call TryRecord.
              if (blobStream.Size == 0) {
                this.cellBitmap.Width  = this.CellWidth ;
                this.cellBitmap.Height = this.CellHeight ;
                this.cellBitmap.Canvas.Brush.Color =
                  (Elrevia.Vcl.TColor)16777215
                ;
                this.cellBitmap.Canvas.Brush.Style = Elrevia.Vcl.TBrushStyle.bsSolid;
                this.cellBitmap.Canvas.FillRect(
                  Elrevia.Vcl.Units.Types.Rect( 0, 0, this.CellWidth, this.CellHeight)
                                         ) ;
              }
              else  {
                // The per-cell image type field selects the decoder below.
                Int32 imageType = Elrevia.Vcl.VariantHelper.op_Implicit(
                            LorlaRel.NDK.Units.GisDefs.ConvertVar(
                              this.recordset.Fields[
                                Elrevia.Vcl.OleVariantHelper.op_Implicit( TextHelpers.DecodeBase64Unicode( "SQBtAGcAVAB5AHAAZQA=" ) )
                              ].Value
                            ) );
                // Only 0, 1 and 2 have cases; any other value leaves cellBitmap holding its
                // previous image, and no TryRecord is made.
                switch (imageType) {
                  case 0:
                    Elrevia.Vcl.TMemoryStream memStream = new Elrevia.Vcl.TMemoryStream();
                    try {
                      // The blob is copied into memory and rewound to position 0 before loading,
                      // because LoadFromStream reads from the current position.
                      memStream.CopyFrom( blobStream, blobStream.Size ) ;
                      memStream.Position = 0 ;
                      this.cellBitmap.LoadFromStream( memStream ) ;
                      ( (CellSync.PixelHistoryList )( this.cellTracker )).TryRecord( this.currentFactor, this.currentCell ) ;
                    }
                    finally {
                      memStream.Free() ;
                    }
                    break;
                  case 1:
                    memStream = new Elrevia.Vcl.TMemoryStream();
                    try {
                      memStream.CopyFrom( blobStream, blobStream.Size ) ;
                      memStream.Position = 0 ;
                      // The reused secondary bitmap is decoded into, then copied onto cellBitmap
                      // so that the result is always 24-bit.
                      if (this.secondaryBitmap == null)
                        this.secondaryBitmap = new Elrevia.Vcl.TBitmap() ;

                      this.secondaryBitmap.LoadFromStream( memStream ) ;
                      Elrevia.Vcl.TBitmap tempBitmap = new Elrevia.Vcl.TBitmap();
                      tempBitmap.Canvas.Lock();
                      try {
                        this.cellBitmap.PixelFormat =
                          Elrevia.Vcl.TPixelFormat.pf24bit
                        ;
                        // cellBitmap takes the decoded image's size rather than CellWidth and
                        // CellHeight, so a stored image of another size keeps that size. For
                        // example, a 128 by 128 blob yields a 128 by 128 cell.
                        this.cellBitmap.Width = this.secondaryBitmap.Width;
                        this.cellBitmap.Height = this.secondaryBitmap.Height;
                        this.cellBitmap.PixelFormat =
                          Elrevia.Vcl.TPixelFormat.pf24bit
                        ;
                        // Drawing goes through a temporary copy whose canvas is locked and freed
                        // in its own finally.
                        tempBitmap.Assign( this.secondaryBitmap ) ;
                        this.cellBitmap.Canvas.Draw( 0, 0, tempBitmap ) ;
                      }
                      finally {
                        tempBitmap.Canvas.Unlock();
                        tempBitmap.Free() ;
                      }
                      ( (CellSync.PixelHistoryList )( this.cellTracker )).TryRecord( this.currentFactor, this.currentCell ) ;
                    }
                    finally {
                      memStream.Free() ;
                    }
                    break;
                  case 2:
                    memStream = new Elrevia.Vcl.TMemoryStream();
                    try {
                      memStream.CopyFrom( blobStream, blobStream.Size ) ;
                      memStream.Position = 0 ;
                      // Same path as type 1, using the tertiary bitmap.
                      if (this.tertiaryBitmap == null)
                        this.tertiaryBitmap = new Elrevia.Vcl.TBitmap() ;

                      this.tertiaryBitmap.LoadFromStream( memStream ) ;
                      Elrevia.Vcl.TBitmap tempBitmap = new Elrevia.Vcl.TBitmap();
                      tempBitmap.Canvas.Lock();
                      try {
                        this.cellBitmap.PixelFormat =
                          Elrevia.Vcl.TPixelFormat.pf24bit
                        ;
                        this.cellBitmap.Width = this.tertiaryBitmap.Width;
                        this.cellBitmap.Height = this.tertiaryBitmap.Height;
                        this.cellBitmap.PixelFormat =
                          Elrevia.Vcl.TPixelFormat.pf24bit
                        ;
                        tempBitmap.Assign( this.tertiaryBitmap ) ;
                        this.cellBitmap.Canvas.Draw( 0, 0, tempBitmap ) ;
                      }
                      finally {
                        tempBitmap.Canvas.Unlock();
                        tempBitmap.Free() ;
                      }
                      ( (CellSync.PixelHistoryList )( this.cellTracker )).TryRecord( this.currentFactor, this.currentCell ) ;
                    }
                    finally {
                      memStream.Free() ;
                    }
                    break;
                }
              }
            }
            finally {
              blobStream.Free() ;
              // Set in the finally, so any record that had a row counts as modified, including the
              // empty-blob fill.
              this.cellBitmap.Modified = true;
            }
          }
          else  {
            // No matching record: the cell is filled blank at CellWidth by CellHeight, marked
            // unmodified, and still recorded in the history list.
            this.cellBitmap.Width = this.CellWidth ;
            this.cellBitmap.Height = this.CellHeight ;
            this.cellBitmap.Canvas.Brush.Color =
              (Elrevia.Vcl.TColor)16777215
            ;
            this.cellBitmap.Canvas.Brush.Style = Elrevia.Vcl.TBrushStyle.bsSolid;
            this.cellBitmap.Canvas.FillRect(
              Elrevia.Vcl.Units.Types.Rect( 0, 0, this.CellWidth, this.CellHeight )
                                       ) ;
            this.cellBitmap.Modified = false;
            ( (CellSync.PixelHistoryList )( this.cellTracker )).TryRecord( this.currentFactor, this.currentCell ) ;
          }
          // The stream is cleared first so that a smaller image does not leave old bytes at its
          // end.
          this.Cell().Stream.Clear();
          this.cellBitmap.SaveToStream( this.Cell().Stream ) ;
        }
        finally {
          this.cellBitmap.Canvas.Unlock();
        }
      }
      finally {
        // The recordset is closed on every path, leaving it free for the next cell or for
        // Initialize.
        this.recordset.Close();
      }
    }
  }
  /// <summary>
  /// Counts the cells in cellRange, with both ends inclusive. For Left 2, Right 5, Top 7 and Bottom
  /// 6 it returns X 4 and Y 2.
  /// </summary>
  internal Elrevia.Vcl.TPoint ComputeScopeInCells(
  ) {
    Elrevia.Vcl.TPoint result = new Elrevia.Vcl.TPoint();
    {
      result.X = this.cellRange.Right - this.cellRange.Left + 1;
      result.Y = this.cellRange.Top - this.cellRange.Bottom + 1;
      return result;
    }
  }
  /// <summary>
  /// Converts a map extent into inclusive cell indices at a given factor. Each edge is shifted by
  /// CardinalPoint, then divided by the pixel size, the cell size in pixels and the factor. For
  /// example, with XMin 1512, CardinalPoint.X 1000, PixelWidth 0.5, CellWidth 256 and factor 2, the
  /// quotient is 512 / 0.5 / 256 / 2 = 2, so Left is 2.
  /// </summary>
  internal Elrevia.Vcl.TRect ComputeCellRange(
     Int32 factor
    ,LorlaRel.NDK.TGIS_Extent extent
  ) {
    Int32 cell = 0;
    Elrevia.Vcl.TRect range = new Elrevia.Vcl.TRect();
    LorlaRel.NDK.TGIS_Extent shifted = new LorlaRel.NDK.TGIS_Extent();
    {
      shifted.XMin = extent.XMin - CardinalPoint.X;
      shifted.XMax = extent.XMax - CardinalPoint.X;
      shifted.YMin = extent.YMin - CardinalPoint.Y;
      shifted.YMax = extent.YMax - CardinalPoint.Y;
      cell = (Int32)( (Elrevia.Delphi.Units.System.baj( shifted.XMin / PixelWidth / CellWidth / factor )) );
      // A non-negative index is used as given; a negative one is moved one lower, so edges left of
      // or below the origin reach the next cell outward.
      if (cell >= 0)
        range.Left = cell;
      else 
        range.Left = cell - 1;

      cell = (Int32)( (Elrevia.Delphi.Units.System.baj( shifted.XMax / PixelWidth / CellWidth / factor )) );
      if (cell >= 0)
        range.Right = cell;
      else 
        range.Right = cell - 1;

      cell = (Int32)( (Elrevia.Delphi.Units.System.baj( shifted.YMin / PixelHeight / CellHeight / factor )) );
      if (cell >= 0)
        range.Bottom = cell;
      else 
        range.Bottom = cell - 1;

      cell = (Int32)( (Elrevia.Delphi.Units.System.baj( shifted.YMax / PixelHeight / CellHeight / factor )) );
      if (cell >= 0)
        range.Top = cell;
      else 
        range.Top = cell - 1;

      return range;
    }
  }
  public void Build(
     String _path
    ,Int32 _cellWidth
    ,Int32 _cellHeight
    ,Int32 _imageType
    ,Int32 _compression
  ) {
    throw new LorlaRel.NDK.EGIS_Exception(
      LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_UNIMPLEMENTED,
      "",
      0
    );

  }
  /// <summary>
  /// Closes the data sets, drops the COM references and passes each bitmap, the cell descriptor and
  /// the tracker to FreeObject, writing back what comes out of the ref argument. Disposed_ then
  /// makes later calls return at once.
  /// </summary>
  public virtual void Dispose() {
    if (!this.Disposed_) {
      {
        this.CloseDataSets();
        this.recordset = null;
        this.connection = null;
        Object cellBitmapObject = this.cellBitmap;
        LorlaRel.NDK.Units.GisDefs.FreeObject( ref cellBitmapObject ) ;
        this.cellBitmap = cellBitmapObject as Elrevia.Vcl.TBitmap;
        Object secondaryBitmapObject = this.secondaryBitmap;
        LorlaRel.NDK.Units.GisDefs.FreeObject( ref secondaryBitmapObject ) ;
        this.secondaryBitmap = secondaryBitmapObject as Elrevia.Vcl.TBitmap;
        Object tertiaryBitmapObject = this.tertiaryBitmap;
        LorlaRel.NDK.Units.GisDefs.FreeObject( ref tertiaryBitmapObject ) ;
        this.tertiaryBitmap = tertiaryBitmapObject as Elrevia.Vcl.TBitmap;
        Object cellInfoObject = this.cellInfo;
        LorlaRel.NDK.Units.GisDefs.FreeObject( ref cellInfoObject ) ;
        this.cellInfo = cellInfoObject as LorlaRel.NDK.TGIS_PixelStoreCell;
        CellSync.PixelHistoryList tracker;
        Object trackerObject = this.cellTracker as CellSync.PixelHistoryList;
        LorlaRel.NDK.Units.GisDefs.FreeObject( ref trackerObject ) ;
        tracker = trackerObject as CellSync.PixelHistoryList;
        this.Disposed_ = true;
      }
    }
  }
  /// <summary>
  /// Must run before SetScope, MoveNext or Initialize, because it opens the shared connection and
  /// loads the cell size, pixel size, extent, compression, image type and maximum factor.
  /// CardinalPoint is not read here.
  /// </summary>
  public void Open(
  ) {
    this.CloseDataSets() ;
    this.connection.Open(
      LorlaRel.NDK.Units.GisDefs.GetDequotedStr( this.Path, '\"' ),
      "",
      "",
      0
    ) ;
    // Uses its own recordset for the metadata read, so the shared recordset stays free for cell
    // reads.
    Elrevia.Vcl._Recordset Rs = Elrevia.Vcl.CoRecordset._Create(
      Elrevia.Vcl.CoRecordset.RecordsetMetaclass.Instance
    ) ;
    Rs.Open(
      Elrevia.Vcl.OleVariantHelper.op_Implicit( TextHelpers.DecodeBase64Unicode( "UwBFAEwARQBDAFQAIAAqACAARgBSAE8ATQAgAHQAdABrAEcASQBTAFAAaQB4AGUAbABTAHQAbwByAGUA" ) ),
      this.connection,
      0,
      3,
      0
    ) ;
    try {
      // An empty metadata table raises EGIS_Exception, and the stored values stay at their
      // previous contents.
      if (Rs.EOF!=false)
        throw new LorlaRel.NDK.EGIS_Exception(
          TextHelpers.DecodeBase64Unicode( "" ) ,
          "" ,
          0
        );

      this.dataExtent.XMin = Elrevia.Vcl.VariantHelper.op_Implicit(
                             LorlaRel.NDK.Units.GisDefs.ConvertVar(
                               Rs.Fields[
                                 Elrevia.Vcl.OleVariantHelper.op_Implicit(
                                   TextHelpers.DecodeBase64Unicode( "WABNAGkAbgA=" )
                                 )
                               ].Value
                             )
                           ) ;
      this.dataExtent.XMax = Elrevia.Vcl.VariantHelper.op_Implicit(
                             LorlaRel.NDK.Units.GisDefs.ConvertVar(
                               Rs.Fields[
                                 Elrevia.Vcl.OleVariantHelper.op_Implicit(
                                   TextHelpers.DecodeBase64Unicode( "WABNAGEAeAA=" )
                                 )
                               ].Value
                             )
                           ) ;
      this.dataExtent.YMin = Elrevia.Vcl.VariantHelper.op_Implicit(
                             LorlaRel.NDK.Units.GisDefs.ConvertVar(
                               Rs.Fields[
                                 Elrevia.Vcl.OleVariantHelper.op_Implicit(
                                   TextHelpers.DecodeBase64Unicode( "WQBNAGkAbgA=" )
                                 )
                               ].Value
                             )
                           ) ;
      this.dataExtent.YMax = Elrevia.Vcl.VariantHelper.op_Implicit(
                             LorlaRel.NDK.Units.GisDefs.ConvertVar(
                               Rs.Fields[
                                 Elrevia.Vcl.OleVariantHelper.op_Implicit(
                                   TextHelpers.DecodeBase64Unicode( "WQBNAGEAeAA=" )
                                 )
                               ].Value
                             )
                           ) ;
      this.storedCellWidth = Elrevia.Vcl.VariantHelper.op_Implicit(
                        LorlaRel.NDK.Units.GisDefs.ConvertVar(
                          Rs.Fields[
                            Elrevia.Vcl.OleVariantHelper.op_Implicit( TextHelpers.DecodeBase64Unicode( "" ) )
                          ].Value
                        )
                      ) ;
      this.storedCellHeight = Elrevia.Vcl.VariantHelper.op_Implicit(
                        LorlaRel.NDK.Units.GisDefs.ConvertVar(
                          Rs.Fields[
                            Elrevia.Vcl.OleVariantHelper.op_Implicit( TextHelpers.DecodeBase64Unicode( "" ) )
                          ].Value
                        )
                      ) ;
      this.storedPixelWidth = Elrevia.Vcl.VariantHelper.op_Implicit(
                        LorlaRel.NDK.Units.GisDefs.ConvertVar(
                          Rs.Fields[
                            Elrevia.Vcl.OleVariantHelper.op_Implicit( TextHelpers.DecodeBase64Unicode( "" ) )
                          ].Value
                        )
                      ) ;
      this.storedPixelHeight = Elrevia.Vcl.VariantHelper.op_Implicit(
                  LorlaRel.NDK.Units.GisDefs.ConvertVar(
                    Rs.Fields[
                      Elrevia.Vcl.OleVariantHelper.op_Implicit( TextHelpers.DecodeBase64Unicode( "" ) )
                    ].Value
                  )
                ) ;
      this.storedCompression = Elrevia.Vcl.VariantHelper.op_Implicit(
                  LorlaRel.NDK.Units.GisDefs.ConvertVar(
                    Rs.Fields[
                      Elrevia.Vcl.OleVariantHelper.op_Implicit( TextHelpers.DecodeBase64Unicode( "" ) )
                    ].Value
                  )
                ) ;
      this.storedImageType = Elrevia.Vcl.VariantHelper.op_Implicit(
                        LorlaRel.NDK.Units.GisDefs.ConvertVar(
                          Rs.Fields[
                            Elrevia.Vcl.OleVariantHelper.op_Implicit(
                              TextHelpers.DecodeBase64Unicode( "SQBtAGcAVAB5AHAAZQA=" )
                            )
                          ].Value
                        )
                      ) ;
      this.storedMaxFactor = Elrevia.Vcl.VariantHelper.op_Implicit(
                        LorlaRel.NDK.Units.GisDefs.ConvertVar(
                          Rs.Fields[
                            Elrevia.Vcl.OleVariantHelper.op_Implicit( TextHelpers.DecodeBase64Unicode( "" ) )
                          ].Value
                        )
                      ) ;
    }
    finally {
      // The local recordset is closed even when reading a field throws.
      Rs.Close() ;
      Rs = null;
    }
  }
  /// <summary>
  /// Rewrites the pixel size in the first metadata record. The in-memory values change before the
  /// write, so they stay changed even if Update throws. It needs a connection already opened by
  /// Open.
  /// </summary>
  public void Initialize(
     Double _pixelWidth
    ,Double _pixelHeight
  ) {
    // Runs the same query text as Open, this time on the shared recordset so that it can be
    // edited.
    this.recordset.Open(
      Elrevia.Vcl.OleVariantHelper.op_Implicit( TextHelpers.DecodeBase64Unicode( "UwBFAEwARQBDAFQAIAAqACAARgBSAE8ATQAgAHQAdABrAEcASQBTAFAAaQB4AGUAbABTAHQAbwByAGUA" ) ),
      this.connection,
      0,
      3,
      0
    ) ;
    try {
      if (this.recordset.EOF!=false)
        throw new LorlaRel.NDK.EGIS_Exception(
          TextHelpers.DecodeBase64Unicode( "" ) ,
          "" ,
          0
        );

      this.storedPixelWidth = _pixelWidth;
      this.storedPixelHeight = _pixelHeight;
      // The fields are written from PixelWidth and PixelHeight, which now return the values just
      // assigned.
      this.recordset.Fields[
        Elrevia.Vcl.OleVariantHelper.op_Implicit( TextHelpers.DecodeBase64Unicode( "" ) )
      ].Value =
      LorlaRel.NDK.Units.GisDefs.ConvertVar(
        Elrevia.Vcl.VariantHelper.op_Implicit( this.PixelWidth )
      );
      this.recordset.Fields[
        Elrevia.Vcl.OleVariantHelper.op_Implicit( TextHelpers.DecodeBase64Unicode( "" ) )
      ].Value =
      LorlaRel.NDK.Units.GisDefs.ConvertVar(
        Elrevia.Vcl.VariantHelper.op_Implicit( this.PixelHeight )
      );
      this.recordset.Update(
        LorlaRel.NDK.Units.GisUtils.EmptyParam,
        LorlaRel.NDK.Units.GisUtils.EmptyParam
      );
    }
    finally {
      if (this.recordset.State != Elrevia.Vcl.Units.ADOInt.adStateClosed )
        this.recordset.Close() ;
    }
  }
  /// <summary>
  /// Strict form of SetScopeEx.
  /// </summary>
  public void SetScope(
     LorlaRel.NDK.TGIS_Extent _extent
    ,Double _zoom
  ) {
    this.SetScopeEx(
      _extent,
      _zoom,
      true
    );
  }
  /// <summary>
  /// Picks a zoom factor, computes cellRange for the extent and positions the cursor before the
  /// first cell. An extent of zero width or height returns early with Eof true. In cell mode the
  /// factor is 1; otherwise the factor is halved until it is at most 1 / zoom or reaches 1.
  /// </summary>
  public void SetScopeEx(
     LorlaRel.NDK.TGIS_Extent _extent
    ,Double _zoom
    ,Boolean _strict
  ) {
    Double zoom = 0.0d;
    zoom = _zoom;
    this.eofFlag = true;
    if (( _extent.XMax == _extent.XMin ) || ( _extent.YMax == _extent.YMin ))
      return;

    if (CellMode) {
      currentFactor = 1;
      this.cellRange = ComputeCellRange(
        this.currentFactor,
        _extent
      );
    }
    else  {
      // Strict mode starts at MaxFactor and scales zoom by the larger pixel size. For example,
      // with MaxFactor 8, pixel size 0.5 and zoom 0.5, zoom becomes 0.25 and 1 / zoom is 4, so 8
      // halves once to 4.
      if (_strict) {
        currentFactor = MaxFactor;
        Double pixelWidth = PixelWidth;
        Double pixelHeight = PixelHeight;
        Double maxPixelSize = System.Math.Max(
                        pixelWidth,
                        pixelHeight
                      );
        zoom = zoom * maxPixelSize;
      }
      else  {
        // Non-strict mode starts one level above MaxFactor and uses zoom as given. For example,
        // MaxFactor 8 gives a start of 16.
        currentFactor = ( MaxFactor << 1 );
      }
      // Integer halving: a start that is not a power of two, such as 6, runs 6, 3, 1. A zoom of 0
      // gives an infinite 1 / zoom and stops at once; a negative zoom halves all the way to 1.
      while (this.currentFactor > 1) {
        if (this.currentFactor <= 1 / zoom)
          break;

        this.currentFactor = this.currentFactor / 2;
      }
      this.cellRange = ComputeCellRange(
        this.currentFactor,
        _extent
      );
    }
    // TopLeft is (Left, Top); stepping X back one lets MoveNext's increment land on Left.
    this.currentCell = this.cellRange.TopLeft;
    --this.currentCell.X ;
    this.eofFlag = false;
  }
  /// <summary>
  /// Fills the shared descriptor for currentCell and returns it; every call returns the same
  /// object. The extent mirrors ComputeCellRange. For cell X 2, CellWidth 256, PixelWidth 0.5,
  /// factor 2 and CardinalPoint.X 1000, XMin is 2*256*0.5*2 + 1000 = 1512 and XMax is 1768.
  /// </summary>
  public LorlaRel.NDK.TGIS_PixelStoreCell Cell(
  ) {
    this.cellInfo.dc3buGYkD = this.cellBitmap;
    unsafe {
      // The extent field is pinned and updated through a pointer; it is copied out, its four
      // bounds are replaced, and it is written back whole.
      fixed(LorlaRel.NDK.TGIS_Extent * extentPtr = &this.cellInfo.vaYnxeaL3){
      {
        LorlaRel.NDK.TGIS_Extent cellExtent = *extentPtr;
        cellExtent.XMin = ( currentCell.X + 0 ) * CellWidth * PixelWidth * currentFactor + CardinalPoint.X;
        cellExtent.XMax = ( currentCell.X + 1 ) * CellWidth * PixelWidth * currentFactor + CardinalPoint.X;
        cellExtent.YMin = ( currentCell.Y + 0 ) * CellHeight * PixelHeight * currentFactor + CardinalPoint.Y;
        cellExtent.YMax = ( currentCell.Y + 1 ) * CellHeight * PixelHeight * currentFactor + CardinalPoint.Y;
        *extentPtr = cellExtent;
      }
      // Fraction of cells reached in walk order: completed rows times the row width, plus the
      // position in the current row, over the total. With Left 0, Right 3, Top 5 and Bottom 4 (8
      // cells), cell (1,5) gives 2/8 = 0.25 and the last cell (3,4) gives 8/8 = 1.0.
      this.cellInfo.IGADA3KCA = ( ( System.Math.Abs( this.cellRange.Right - this.cellRange.Left + 1 ) * System.Math.Abs( this.cellRange.Top - this.currentCell.Y ) + System.Math.Abs( this.currentCell.X - this.cellRange.Left + 1 ) ) / (Double)( System.Math.Abs( this.cellRange.Right - this.cellRange.Left + 1 ) * System.Math.Abs( this.cellRange.Top - this.cellRange.Bottom + 1 ) ) );
      LorlaRel.NDK.TGIS_PixelStoreCell result = this.cellInfo;
      return result;
    }
    }
  }
  /// <summary>
  /// Same as one MoveNext, so it is only correct straight after SetScope or SetScopeEx; calling it
  /// again advances a further cell.
  /// </summary>
  public void MoveFirst(
  ) {
    this.MoveNext() ;
  }
  /// <summary>
  /// Moves one column right, wrapping to Left on the next lower row past Right. Eof is set once the
  /// row falls below Bottom, and otherwise the new cell is loaded.
  /// </summary>
  public void MoveNext(
  ) {
    ++this.currentCell.X ;
    if (this.currentCell.X > this.cellRange.Right)
      {this.currentCell.X = this.cellRange.Left;--this.currentCell.Y;}

    if (this.currentCell.Y < this.cellRange.Bottom)
      this.eofFlag = true;

    // No load happens at the end of the range, so the bitmap keeps the last cell.
    if (!this.Eof()) {
      this.LoadCurrentCell() ;
    }
  }
  public Boolean Eof(
  ) {
    Boolean result;
    {
      result = this.eofFlag;
      return result;
    }
  }
  public void Write(
  ) {
    throw new LorlaRel.NDK.EGIS_Exception(
      LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_UNIMPLEMENTED,
      "",
      0
    );

  }
  public void AddCell(
     Elrevia.Vcl.TBitmap _bmp
    ,LorlaRel.NDK.TGIS_Extent _extent
  ) {
    throw new LorlaRel.NDK.EGIS_Exception(
      LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_UNIMPLEMENTED,
      "",
      0
    );

  }
  public void DeleteQuads(
  ) {
    throw new LorlaRel.NDK.EGIS_Exception(
      LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_UNIMPLEMENTED,
      "",
      0
    );

  }
  public void PrepareQuads(
  ) {
    throw new LorlaRel.NDK.EGIS_Exception(
      LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_UNIMPLEMENTED,
      "",
      0
    );

  }
  public void DeleteCell(
     LorlaRel.NDK.TGIS_Point _ptg
  ) {
    throw new LorlaRel.NDK.EGIS_Exception(
      LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_UNIMPLEMENTED,
      "",
      0
    );

  }
  public void Convert(
     Int32 _imageType
    ,Int32 _compression
  ) {
    throw new LorlaRel.NDK.EGIS_Exception(
      LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_UNIMPLEMENTED,
      "",
      0
    );

  }
  public void ExportToImage(
     String _path
    ,LorlaRel.NDK.TGIS_Extent _extent
    ,Double _scale
    ,System.Int32 _quality=90
  ) {
    throw new LorlaRel.NDK.EGIS_Exception(
      LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_UNIMPLEMENTED,
      "",
      0
    );

  }
  ///<summary>
  ///   File full path.
  /// </summary>
  [Browsable(false)]
  public System.String Path {
    // Plain accessor; changing it affects only the next Open.
    get {
      System.String result;
      result = this.filePath;
      return result;
    }
    set {
      this.filePath = value;
    }
  }
  ///<summary>
  ///   Bounding box extent as defined when the file was created (read-only)
  /// </summary>
  [Browsable(false)]
  public LorlaRel.NDK.TGIS_Extent Extent {
    get {
      LorlaRel.NDK.TGIS_Extent result;
      result = this.dataExtent;
      return result;
    }
  }
  ///<summary>
  ///   Cell width in pixel (read-only)
  /// </summary>
  [Browsable(false)]
  public System.Int32 CellWidth {
    get {
      Int32 result;
      result = this.storedCellWidth;
      return result;
    }
  }
  ///<summary>
  ///   Cell height in pixel (read-only)
  /// </summary>
  [Browsable(false)]
  public System.Int32 CellHeight {
    get {
      Int32 result;
      result = this.storedCellHeight;
      return result;
    }
  }
  ///<summary>
  ///   Pixel width (read-only)
  /// </summary>
  [Browsable(false)]
  public Double PixelWidth {
    get {
      Double result;
      result = this.storedPixelWidth;
      return result;
    }
  }
  ///<summary>
  ///   Pixel height (read-only)
  /// </summary>
  [Browsable(false)]
  public Double PixelHeight {
    get {
      Double result;
      result = this.storedPixelHeight;
      return result;
    }
  }
  ///<summary>
  ///   Image compression level (read-only)
  /// </summary>
  [Browsable(false)]
  public System.Int32 Compression {
    get {
      Int32 result;
      result = this.storedCompression;
      return result;
    }
  }
  ///<summary>
  ///   Cell image type (read-only)
  /// </summary>
  [Browsable(false)]
  public System.Int32 ImageType {
    get {
      Int32 result;
      result = this.storedImageType;
      return result;
    }
  }
  ///<summary>
  ///   Maximum factor (read-only)
  /// </summary>
  [Browsable(false)]
  public System.Int32 MaxFactor {
    get {
      Int32 result;
      result = this.storedMaxFactor;
      return result;
    }
  }
  ///<summary>
  ///   Scope size in cells (read-only)
  /// </summary>
  [Browsable(false)]
  public Elrevia.Vcl.TPoint ScopeInCells {
    get {
      Elrevia.Vcl.TPoint result;
      // Recomputed from cellRange on each read, so it reflects the most recent SetScope.
      result = this.ComputeScopeInCells();
      return result;
    }
  }
  ///<summary>
  ///   Point realtive to extent.X=0, Y=0.
  /// </summary>
  [Browsable(false)]
  public LorlaRel.NDK.TGIS_Point CardinalPoint {
    get {
      LorlaRel.NDK.TGIS_Point result;
      result = this.storedCardinalPoint;
      return result;
    }
    set {
      // Must be set before SetScope and before reading Cell(), because both offset by it.
      this.storedCardinalPoint = value;
    }
  }
  ///<summary>
  ///   Busy event.
  /// </summary>
  [Browsable(false)]
  public event LorlaRel.NDK.TGIS_BusyEvent Busy {
    // The add and remove accessors are synchronised on the instance, so concurrent subscriptions
    // do not lose delegates.
    [MethodImpl( MethodImplOptions.Synchronized )]
    add {
      FOnBusy = System.Delegate.Combine( FOnBusy, value ) as LorlaRel.NDK.TGIS_BusyEvent;
    }
    [MethodImpl( MethodImplOptions.Synchronized )]
    remove {
      FOnBusy = System.Delegate.Remove( FOnBusy, value ) as LorlaRel.NDK.TGIS_BusyEvent;
    }
  }
  /// <summary>
  /// Holds the combined delegate built by the Busy accessors.
  /// </summary>
  protected internal LorlaRel.NDK.TGIS_BusyEvent FOnBusy;
  ///<summary>
  ///   Defines in what mode the scope will be set
  /// </summary>
  /// <value>
  ///   True: cells are computed at factor 1
  ///   False: factor is chosen by zoom, up to MaxFactor
  /// </value>
  [Browsable(false)]
  public System.Boolean CellMode {
    get {
      Boolean result;
      result = this.storedCellMode;
      return result;
    }
    set {
      // Takes effect on the next SetScopeEx; the current range and factor are not recomputed.
      this.storedCellMode = value;
    }
  }
  /// <summary>
  /// Forwards to the platform's TObjectHelper.Free for this instance.
  /// </summary>
  public  void Free(
  ) {
    Elrevia.Delphi.TObjectHelper.Free( this );
  }

  public   Elrevia.Delphi.ClassRef ClassType(
  ) {
    return Elrevia.Delphi.TObjectHelper.ClassType( this );
  }

  /// <summary>
  /// This and the following static members forward to TObjectHelper with the class reference passed
  /// as Self.
  /// </summary>
  [TMethodAttribute(4)]
  public static System.String ClassName(LorlaRel.NDK.TGIS_PixelStore.PixelStoreClass Self) {
    return Elrevia.Delphi.TObjectHelper.ClassName( Self );
  }

  [TMethodAttribute(4)]
  public static System.Boolean ClassNameIs(LorlaRel.NDK.TGIS_PixelStore.PixelStoreClass Self, System.String Name) {
    return Elrevia.Delphi.TObjectHelper.ClassNameIs( Self, Name );
  }

  [TMethodAttribute(4)]
  public static Elrevia.Delphi.ClassRef ClassParent(LorlaRel.NDK.TGIS_PixelStore.PixelStoreClass Self) {
    return Elrevia.Delphi.TObjectHelper.ClassParent( Self );
  }

  [TMethodAttribute(4)]
  public static System.Type ClassInfo(LorlaRel.NDK.TGIS_PixelStore.PixelStoreClass Self) {
    return Elrevia.Delphi.TObjectHelper.ClassInfo( Self );
  }

  [TMethodAttribute(4)]
  public static System.Boolean InheritsFrom(LorlaRel.NDK.TGIS_PixelStore.PixelStoreClass Self, Elrevia.Delphi.ClassRef AClass) {
    return Elrevia.Delphi.TObjectHelper.InheritsFrom( Self, AClass );
  }

  [TMethodAttribute(4)]
  public static System.Reflection.MemberInfo MethodAddress(
    LorlaRel.NDK.TGIS_PixelStore.PixelStoreClass Self, 
    System.String AName
  ) {
    return Elrevia.Delphi.TObjectHelper.MethodAddress( Self, AName );
  }

  [TMethodAttribute(4)]
  public static System.String MethodName(
    LorlaRel.NDK.TGIS_PixelStore.PixelStoreClass Self, 
    System.Reflection.MemberInfo ACode
  ) {
    return Elrevia.Delphi.TObjectHelper.MethodName( Self, ACode );
  }

  /// <summary>
  /// Looks up a field by name through TObjectHelper.
  /// </summary>
  public   System.Object FieldAddress(System.String AName) 
  {
    return Elrevia.Delphi.TObjectHelper.FieldAddress( this, AName );
  }

  /// <summary>
  /// Message dispatch is forwarded to TObjectHelper, which can replace Message through the ref
  /// argument.
  /// </summary>
  public  void Dispatch(
    ref System.Object Message
  ) {
    Elrevia.Delphi.TObjectHelper.Dispatch( this, ref Message );
  }
} // end TGIS_PixelStore
} // namespace LorlaRel.NDK
