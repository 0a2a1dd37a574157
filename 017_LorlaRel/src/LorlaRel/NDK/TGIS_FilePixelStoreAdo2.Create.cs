namespace LorlaRel.NDK
{
  using System.Runtime.InteropServices;

  public partial class TGIS_FilePixelStoreAdo2
  {
    /// <summary>
    ///   Opens the store named by _path for writing (the base reads its parameters and connects,
    ///   which also prepares the recordsets).
    /// </summary>
    public TGIS_FilePixelStoreAdo2(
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
    }
  }
}
