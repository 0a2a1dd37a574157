namespace LorlaRel.NDK
{
  using System;
  using System.ComponentModel;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;

  using Elrevia.Vcl;
  using LorlaRel.NDK.Units;

  /// <summary>
  ///   Abstract pixel store in a database (unit GisFilePixelStore2): images and grids kept as
  ///   cells of a table. Its descendants (TGIS_FilePixelStoreAdo2) implement the sql* primitives
  ///   over a connection.
  /// </summary>
  /// <remarks>
  ///   The SQL text of the store (select and cell filter) comes from templates that are hidden
  ///   strings not part of these sources, so prepareSelectCommand and prepareFilterCell stop with
  ///   NotSupportedException, as TGIS_LayerSqlAbstract.prepareCommandList does (named in the README).
  /// </remarks>
  [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisFilePixelStore2")]
  public abstract class TGIS_FilePixelStoreAbstract2 : TGIS_FilePixel
  {
    /// <summary>Engine options, read from the ENGINEOPTIONS bits of the store's parameters.</summary>
    [StructLayout(LayoutKind.Auto)]
    protected internal struct T_Options
    {
      public int Value;
      public bool Requery;
    }

    protected internal TStringList FSQLParameters;
    protected internal T_Options options;
    protected internal bool isMySql;
    /// <summary>True when the current cell is a grid (GridBuffer), else an image (TileBitmap).</summary>
    protected internal bool FIsGrid;
    protected internal TGIS_GridClass GridBuffer;
    protected internal TBitmap TileBitmap;

    static TGIS_FilePixelStoreAbstract2()
    {
      RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisFilePixelStore2).TypeHandle);
    }

    public TGIS_FilePixelStoreAbstract2() : base()
    {
      FSQLParameters = new TStringList();
      GridBuffer = new TGIS_GridClass();
      TileBitmap = new TBitmap();
    }

    /// <summary>
    ///   Opens the store named by _path (its name=value parameters) for writing and connects.
    /// </summary>
    public TGIS_FilePixelStoreAbstract2(
      [In] string _path,
      [In] TGIS_Extent _ext,
      [In] int _width,
      [In] int _height,
      [In] int _compression = 90,
      [In] int _subformat = 0,
      [In] int _dpi = 300,
      [In] TGIS_FilePixel.TOverloadTag b = TGIS_FilePixel.TOverloadTag.Default
    ) : base(_path, _ext, _width, _height, _compression, _subformat, _dpi, b)
    {
      FSQLParameters = new TStringList();
      GridBuffer = new TGIS_GridClass();
      TileBitmap = new TBitmap();
      GisDefs.ReadSQLParamsFromPath(_path, FSQLParameters, false);
      isMySql = string.Compare(this[GisResource.GIS_INI_LAYERSQL_DIALECT],
                               GisResource.GIS_SQL_DIALECT_NAME_MYSQL, StringComparison.OrdinalIgnoreCase) == 0;
      options.Value = GisParams.ParamInteger(this[GisResource.GIS_SQL_PARAMS_ENGINEOPTIONS], 0);
      options.Requery = (options.Value & 2) != 0;
      string saveDir = GisDefs.ChangeDir(_path);
      try
      {
        sqlConnect();
      }
      finally
      {
        GisDefs.RestoreDir(saveDir);
      }
    }

    /// <summary>One capability a cell type of the store (TGIS_PixelStoreType2 as the subformat).</summary>
    protected internal override void prepareCapabilities()
    {
      base.prepareCapabilities();
      Capabilities.Add(new TGIS_PixelCapabilities(TPixelFormat.pf24bit, false, (int)TGIS_PixelStoreType2.gisPixelStoreTypeBMP, TGIS_CompressionType.gisCompressionTypeNone));
      Capabilities.Add(new TGIS_PixelCapabilities(TPixelFormat.pf24bit, false, (int)TGIS_PixelStoreType2.gisPixelStoreTypeJPEG24, TGIS_CompressionType.gisCompressionTypeJPEG));
      Capabilities.Add(new TGIS_PixelCapabilities(TPixelFormat.pf8bit, true, (int)TGIS_PixelStoreType2.gisPixelStoreTypeJPEG8, TGIS_CompressionType.gisCompressionTypeJPEG));
      Capabilities.Add(new TGIS_PixelCapabilities(TPixelFormat.pf24bit, false, (int)TGIS_PixelStoreType2.gisPixelStoreTypePNG24, TGIS_CompressionType.gisCompressionTypePNG));
      Capabilities.Add(new TGIS_PixelCapabilities(TPixelFormat.pf8bit, false, (int)TGIS_PixelStoreType2.gisPixelStoreTypePNG8, TGIS_CompressionType.gisCompressionTypePNG));
      Capabilities.Add(new TGIS_PixelCapabilities(TPixelFormat.pf1bit, false, (int)TGIS_PixelStoreType2.gisPixelStoreTypePNG1, TGIS_CompressionType.gisCompressionTypePNG));
    }

    #region sql primitives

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
    protected internal abstract TStream sqlQueryGetCell([In] string _name);
    [return: Variant]
    protected internal abstract object sqlQueryGetField([In] string _name);
    protected internal abstract void sqlTableOpenRead([In] string _table, [In] string _filter);
    protected internal abstract void sqlTableOpenWrite([In] string _table, [In] string _filter);
    protected internal abstract bool sqlTableEof();
    protected internal abstract void sqlTableAppend([In] string _table);
    protected internal abstract void sqlTablePost();
    protected internal abstract void sqlTableClose();
    [return: Variant]
    protected internal abstract object sqlTableGetField([In] string _name);
    protected internal abstract void sqlTableSetCell([In] string _name, [In] TMemoryStream _blob);
    protected internal abstract void sqlTableSetField([In] string _name, [In] [Variant] object _val);

    #endregion

    /// <summary>
    ///   Select of a table (with a filter when one is given). The store's SQL templates are hidden
    ///   strings that these sources do not hold.
    /// </summary>
    protected internal string prepareSelectCommand([In] string _table, [In] string _filter)
    {
      throw new NotSupportedException(
        "TGIS_FilePixelStoreAbstract2.prepareSelectCommand: the pixel store's command templates are hidden strings that are not part of these sources.");
    }

    /// <summary>
    ///   Filter of one cell (level, column, row; -1 for none). The store's SQL templates are
    ///   hidden strings that these sources do not hold.
    /// </summary>
    protected internal string prepareFilterCell([In] int _level, [In] int _col, [In] int _row)
    {
      throw new NotSupportedException(
        "TGIS_FilePixelStoreAbstract2.prepareFilterCell: the pixel store's command templates are hidden strings that are not part of these sources.");
    }

    /// <summary>
    ///   1 when _path names a pixel store (its Storage parameter is PixelStore2), else 0.
    /// </summary>
    protected internal int doPrerecognize([In] string _path)
    {
      string storage = "";
      int result = GisDefs.GetSQLParamFromPath(_path, GisResource.GIS_INI_LAYERSQL_STORAGE, ref storage);
      if (string.Compare(storage, GisResource.GIS_INI_LAYERSQL_PIXELSTORE2, StringComparison.OrdinalIgnoreCase) != 0)
        result = 0;
      return result;
    }

    /// <summary>True when _path names a store of this kind.</summary>
    public abstract bool Prerecognize([In] string _path);

    /// <summary>Writes a bitmap tile as the store's cell at (_x, _y).</summary>
    public override void Write([In] int _x, [In] int _y, [In] TBitmap _bmp)
    {
      FIsGrid = false;
      TileBitmap.Assign(_bmp);
      writeCell(_x, _y);
    }

    /// <summary>Writes a grid tile (rows of values) as the store's cell at (_x, _y).</summary>
    public void WriteGrid([In] int _x, [In] int _y, [In] float[][] _grid)
    {
      FIsGrid = true;
      GridBuffer.Grid = _grid;
      writeCell(_x, _y);
    }

    /// <summary>Stores the current cell (TileBitmap or GridBuffer) in the cell table.</summary>
    protected internal void writeCell([In] int _x, [In] int _y)
    {
      sqlTableOpenWrite(this[GisResource.GIS_INI_LAYERSQL_LAYER], prepareFilterCell(0, _x, _y));
    }

    public override void Dispose()
    {
      if (!Disposed_)
      {
        object obj = FSQLParameters;
        GisDefs.FreeObject(ref obj);
        FSQLParameters = obj as TStringList;
        obj = TileBitmap;
        GisDefs.FreeObject(ref obj);
        TileBitmap = obj as TBitmap;
        GridBuffer = null;
        base.Dispose();
      }
    }

    /// <summary>The store's parameters (ADO, Dialect, Storage ...), as name=value pairs.</summary>
    [IndexerName("SQLParameter")]
    [Browsable(false)]
    public string this[[In] string _name]
    {
      get { return FSQLParameters.get_Values(_name); }
      [param: In]
      set { FSQLParameters.set_Values(_name, value); }
    }

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class aac : TGIS_FilePixel.MetaClass
    {
      public static aac dsc;

      public aac()
      {
        FInstanceTypeHandle = typeof(TGIS_FilePixelStoreAbstract2).TypeHandle;
        FClassParent = TGIS_FilePixel.MetaClass.Instance;
      }

      static aac()
      {
        dsc = new aac();
        RuntimeHelpers.RunClassConstructor(typeof(TGIS_FilePixelStoreAbstract2).TypeHandle);
      }

      public override object Create()
      {
        return akz();
      }

      public override object CreateForWrite([In] string _path, [In] TGIS_Extent _ext, [In] int _width, [In] int _height,
        [In] int _compression = 90, [In] int _subformat = 0, [In] int _dpi = 300,
        [In] TGIS_FilePixel.TOverloadTag b = TGIS_FilePixel.TOverloadTag.Default)
      {
        return dri(_path, _ext, _width, _height, _compression, _subformat, _dpi, b);
      }

      /// <summary>The abstract store has no instance of its own.</summary>
      public virtual object akz()
      {
        return null;
      }

      public virtual object dri(string _path, TGIS_Extent _ext, int _width, int _height,
        [DefaultParameterValue(90)] [In] int _compression, [DefaultParameterValue(0)] [In] int _subformat,
        [DefaultParameterValue(300)] [In] int _dpi, [DefaultParameterValue((TGIS_FilePixel.TOverloadTag)0)] [In] TGIS_FilePixel.TOverloadTag _format)
      {
        return null;
      }
    }
  }
}
