#pragma warning disable 1591

namespace LorlaRel.NDK {

  using System.Runtime.InteropServices;

  /// <summary>
  ///   Class abstraction for writing Windows Bitmap (BMP) files. The tiles are gathered in one
  ///   System.Drawing bitmap, saved when the file is freed.
  /// </summary>
  /// <remarks>
  ///   Supported pixel format is: TPixelFormat.pf24bit.
  /// </remarks>
  [Elrevia.Delphi.TUnitName ("LorlaRel.NDK.GisFileBMP")]
  public class TGIS_FileBMP : TGIS_FilePixel {

    public TGIS_FileBMP () {
    }

    internal System.Drawing.Bitmap Bitmap;

    internal bool SaveOnDispose;

    [Elrevia.Delphi.TIdentifier ("CreateForWrite")]
    public TGIS_FileBMP (
      string _path, TGIS_Extent _ext, int _width, int _height,
      [DefaultParameterValue ((int)90)] [In] int _compression,
      [DefaultParameterValue ((int)0)] [In] int _subformat,
      [DefaultParameterValue ((int)300)] [In] int _dpi,
      [DefaultParameterValue ((TGIS_FilePixel.TOverloadTag)0)] [In] TGIS_FilePixel.TOverloadTag _format
    ) : base (_path, _ext, _width, _height, _compression, _subformat, _dpi, 0)
    {
      FPixelFormat = Elrevia.Vcl.TPixelFormat.pf24bit;
      writeWorldFile (_ext, ".BPW");
      Bitmap = GisFilePictures.CreateBitmap (Width, Height, Dpi);
      SaveOnDispose = true;
    }

    public override void Dispose (
    )
    {
      if (! Disposed_) {
        try {
          if (SaveOnDispose && Bitmap != null)
            Bitmap.Save (Path, System.Drawing.Imaging.ImageFormat.Bmp);
        }
        finally {
          object obj = Bitmap;
          LorlaRel.NDK.Units.GisDefs.FreeObject (ref obj);
          Bitmap = null;
          base.Dispose ();
        }
        Disposed_ = true;
      }
    }

    protected internal override void prepareCapabilities (
    )
    {
      base.prepareCapabilities ();
      Capabilities.Add(new TGIS_PixelCapabilities(Elrevia.Vcl.TPixelFormat.pf24bit, false, 0, TGIS_CompressionType.gisCompressionTypeNone));
    }

    public override void Write (int _x, int _y, [In] Elrevia.Vcl.TBitmap _bmp)
    {
      GisFilePictures.DrawTile (Bitmap, _x, _y, _bmp);
    }
  }

  /// <summary>
  ///   The picture of the BMP and JPEG writers: a System.Drawing bitmap of the whole file, and the
  ///   tiles drawn into it.
  /// </summary>
  internal static class GisFilePictures {

    internal static System.Drawing.Bitmap CreateBitmap (int _width, int _height, int _dpi)
    {
      System.Drawing.Bitmap bitmap = new System.Drawing.Bitmap (_width, _height, System.Drawing.Imaging.PixelFormat.Format24bppRgb);
      bitmap.SetResolution (_dpi, _dpi);
      using (System.Drawing.Graphics g = System.Drawing.Graphics.FromImage (bitmap))
        g.Clear (System.Drawing.Color.White);
      return bitmap;
    }

    /// <summary>
    ///   Draws a tile at its place. A tile is a GDI bitmap: only on Windows does it hold pixels
    ///   (elsewhere the GDI stand-in draws nothing), so the picture stays blank there.
    /// </summary>
    internal static void DrawTile (System.Drawing.Bitmap _picture, int _x, int _y, Elrevia.Vcl.TBitmap _bmp)
    {
      if (! Elrevia.Vcl.NativeHost.Windows || _bmp.Handle == System.IntPtr.Zero)
        return;
      using (System.Drawing.Bitmap tile = System.Drawing.Image.FromHbitmap (_bmp.Handle))
      using (System.Drawing.Graphics g = System.Drawing.Graphics.FromImage (_picture))
        g.DrawImageUnscaled (tile, _x, _y);
    }
  }
}
