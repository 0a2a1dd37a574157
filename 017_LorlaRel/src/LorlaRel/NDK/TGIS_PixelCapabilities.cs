namespace LorlaRel.NDK
{
    using System.Runtime.InteropServices;
    using Elrevia.Vcl;

    /// <summary>
    ///   One way a pixel file format can be written: its pixel format, whether it is greyscale,
    ///   the file's subformat number and the compression.
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisFilePixel")]
    public class TGIS_PixelCapabilities
    {
        internal TPixelFormat pixelFormat;
        internal bool grayscale;
        internal int subformat;
        internal TGIS_CompressionType compression;

        public TGIS_PixelCapabilities([In] TPixelFormat _pixelFormat, [In] bool _grayscale,
                                      [In] int _subformat, [In] TGIS_CompressionType _compression)
        {
            pixelFormat = _pixelFormat;
            grayscale = _grayscale;
            subformat = _subformat;
            compression = _compression;
        }

        public TGIS_PixelCapabilities CreateCopy()
        {
            return new TGIS_PixelCapabilities(pixelFormat, grayscale, subformat, compression);
        }

        public TPixelFormat PixelFormat { get { return pixelFormat; } }
        public bool Grayscale { get { return grayscale; } }
        public int Subformat { get { return subformat; } }
        public TGIS_CompressionType Compression { get { return compression; } }
    }
}
