/*
 * Writes a georeferenced JPEG file. The constructor writes the .JGW world file, picks the JPEG
 * encoder, sets the encoder quality from Compression and creates a white 24-bit bitmap of the
 * whole image. Write draws each tile into that bitmap, graying the tile first for the grayscale
 * subformat. Dispose saves the bitmap to Path and frees it, so nothing reaches the file until the
 * object is disposed.
 */
#pragma warning disable 1591

namespace LorlaRel.NDK {

  using System.Runtime.InteropServices;

  /// <summary>
  ///   Class abstraction for writing JPEG files. The tiles are gathered in one System.Drawing
  ///   bitmap, saved when the file is freed with the quality given by Compression.
  /// </summary>
  /// <remarks>
  ///   Supported pixel format is: TPixelFormat.pf24bit, in colour or grayscale.
  /// </remarks>
  [Elrevia.Delphi.TUnitName ("LorlaRel.NDK.GisFileJPEG")]
  public class TGIS_FileJPEG : TGIS_FilePixel {

    public TGIS_FileJPEG () {
    }

    internal System.Drawing.Bitmap Bitmap;

    internal System.Drawing.Imaging.ImageCodecInfo EncoderInfo;

    internal System.Drawing.Imaging.EncoderParameters EncoderParams;

    internal bool SaveOnDispose;

    [Elrevia.Delphi.TIdentifier ("CreateForWrite")]
    public TGIS_FileJPEG (
      string _path, TGIS_Extent _ext, int _width, int _height,
      [DefaultParameterValue ((int)90)] [In] int _compression,
      [DefaultParameterValue ((int)0)] [In] int _subformat,
      [DefaultParameterValue ((int)300)] [In] int _dpi,
      [DefaultParameterValue ((TGIS_FilePixel.TOverloadTag)0)] [In] TGIS_FilePixel.TOverloadTag _format
    ) : base (_path, _ext, _width, _height, _compression, _subformat, _dpi, 0)
    {
      FPixelFormat = Elrevia.Vcl.TPixelFormat.pf24bit;
      writeWorldFile (_ext, ".JGW");
      // If several encoders match, the last one is kept; if none matches, EncoderInfo stays null.
      foreach (System.Drawing.Imaging.ImageCodecInfo codec in System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders ())
        if (codec.FormatID == System.Drawing.Imaging.ImageFormat.Jpeg.Guid)
          EncoderInfo = codec;
      EncoderParams = new System.Drawing.Imaging.EncoderParameters (1);
      // Compression becomes the JPEG quality value that the save in Dispose uses.
      EncoderParams.Param[0] = new System.Drawing.Imaging.EncoderParameter (System.Drawing.Imaging.Encoder.Quality, (long)Compression);
      Bitmap = GisFilePictures.CreateBitmap (Width, Height, Dpi);
      SaveOnDispose = true;
    }

    public override void Dispose (
    )
    {
      if (! Disposed_) {
        try {
          // Saving happens only here and only when SaveOnDispose is set; the finally block frees
          // the encoder parameters and the bitmap even if the save throws.
          if (SaveOnDispose && Bitmap != null)
            Bitmap.Save (Path, EncoderInfo, EncoderParams);
        }
        finally {
          // The encoder parameters are freed before the bitmap, and both fields are cleared before
          // the base object is disposed.
          object obj = EncoderParams;
          LorlaRel.NDK.Units.GisDefs.FreeObject (ref obj);
          EncoderParams = null;
          obj = Bitmap;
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
      Capabilities.Add(new TGIS_PixelCapabilities(Elrevia.Vcl.TPixelFormat.pf24bit, false, 0, TGIS_CompressionType.gisCompressionTypeJPEG));
      Capabilities.Add(new TGIS_PixelCapabilities(Elrevia.Vcl.TPixelFormat.pf24bit, true, 1, TGIS_CompressionType.gisCompressionTypeJPEG));
    }

    public override void Write (int _x, int _y, [In] Elrevia.Vcl.TBitmap _bmp)
    {
      // MakeGray runs only on Windows, where tiles hold pixels; it changes the caller's tile
      // before the tile is drawn into the picture.
      if (subFormat.Grayscale && Elrevia.Vcl.NativeHost.Windows)
        LorlaRel.NDK.Units.GisFileJPEG.MakeGray (_bmp);
      GisFilePictures.DrawTile (Bitmap, _x, _y, _bmp);
    }
  }
}
