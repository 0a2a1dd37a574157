namespace LorlaRel.NDK
{
  using System;
  using System.ComponentModel;

  /// <summary>
  ///   The current cell of a pixel store (TGIS_PixelStore.Cell): its bitmap, its extent, how far
  ///   the scope has been walked (0..1), and the bitmap saved as a BMP stream.
  /// </summary>
  [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisPixelStore")]
  public class TGIS_PixelStoreCell : IDisposable
  {
    internal Elrevia.Vcl.TBitmap dc3buGYkD;
    internal TGIS_Extent vaYnxeaL3;
    internal double IGADA3KCA;
    internal Elrevia.Vcl.TMemoryStream FStream;
    protected internal bool Disposed_;

    public TGIS_PixelStoreCell()
    {
      FStream = new Elrevia.Vcl.TMemoryStream();
    }

    public virtual void Dispose()
    {
      if (!Disposed_)
      {
        object obj = FStream;
        LorlaRel.NDK.Units.GisDefs.FreeObject(ref obj);
        FStream = obj as Elrevia.Vcl.TMemoryStream;
        Disposed_ = true;
      }
    }

    /// <summary>Bitmap of the cell (owned by the store).</summary>
    [Browsable(false)]
    public Elrevia.Vcl.TBitmap Bitmap
    {
      get { return dc3buGYkD; }
    }

    /// <summary>Extent of the cell.</summary>
    [Browsable(false)]
    public TGIS_Extent Extent
    {
      get { return vaYnxeaL3; }
    }

    /// <summary>The cell's bitmap as a BMP stream.</summary>
    [Browsable(false)]
    public Elrevia.Vcl.TMemoryStream Stream
    {
      get { return FStream; }
    }
  }
}
