namespace LorlaRel.NDK
{
    using System;
    using System.ComponentModel;
    using System.Runtime.InteropServices;
    using Elrevia.Vcl;
    using LorlaRel.NDK.Units;

    /// <summary>Blue, green and red bytes of one pixel.</summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct TGIS_RGBTriple
    {
        public byte rgbtBlue;
        public byte rgbtGreen;
        public byte rgbtRed;
    }

    /// <summary>Reads part of one raster line into a buffer; returns the bytes read.</summary>
    public delegate int T_GetLineFunc(ref byte[] _buffer, int _offset, int _linenr, int _start, int _bytes);

    /// <summary>
    ///   Base of the raster layers: raster size, bands, bit depth, the value range of grid
    ///   images, the world-file georeference and the colour corrections of the pixel params.
    ///   A descendant opens its file in one of the opening hooks, which Open calls in turn.
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerPixel")]
    public partial class TGIS_LayerPixel : TGIS_LayerAbstract, IDisposable
    {
        [CLSCompliant(false), ComVisible(false)]
        public class PixelLayerFactoryBase : TGIS_LayerAbstract.MetaClass
        {
            public static PixelLayerFactoryBase edy = new PixelLayerFactoryBase();
            public static new PixelLayerFactoryBase Instance { get { return edy; } }
            public PixelLayerFactoryBase()
            {
                FInstanceTypeHandle = typeof(TGIS_LayerPixel).TypeHandle;
                FClassParent = TGIS_LayerAbstract.MetaClass.Instance;
            }
            public override object CreateInstance() { return akz(); }
            public virtual object akz() { return new TGIS_LayerPixel(); }
            public virtual object CreateNew() { return CreateInstance(); }
        }

        [CLSCompliant(false), ComVisible(false)]
        public class ack : PixelLayerFactoryBase { }

        protected internal int FBitWidth;
        protected internal int FBitHeight;
        protected internal int FBandsCount;
        protected internal int FCellWidth;
        protected internal int FCellHeight;
        protected internal float FNoDataValue;
        protected internal float FMinZ;
        protected internal float FMaxZ;
        protected internal bool FIsGridImage;
        protected internal bool FIsNativeGridImage;
        protected internal int realBitCount;
        protected internal int realLineWidth;
        protected internal int intBitCount;
        protected internal int intLineWidth;
        protected internal int colorsNo;
        protected internal double scaleX;
        protected internal double scaleY;
        protected internal bool makeTransparent;
        protected internal bool specialImport;
        protected internal TColor colorNoData;
        protected internal int LastGridBand;
        protected internal int LastRedBand;
        protected internal int LastGreenBand;
        protected internal int LastBlueBand;
        protected internal bool[] redTransp = new bool[256];
        protected internal bool[] greenTransp = new bool[256];
        protected internal bool[] blueTransp = new bool[256];
        protected internal TGIS_RGBTriple[] rgbCB = new TGIS_RGBTriple[256];
        protected internal tagRGBQUAD internalTransparentColor;
        protected internal tagBITMAPINFO bitmapInfo;
        protected internal tagBITMAPFILEHEADER fileHeader;
        protected internal TRect partSrcRect;
        protected internal TStream fileStream;
        protected internal T_GetLineFunc getLineFunc;
        private TGIS_Units verticalUnits = new TGIS_Units(TGIS_UnitsType.gisUnitsTypeMeter, 0);

        public TGIS_LayerPixel()
        {
            FBandsCount = 3;
            FNoDataValue = -9999;
            FMinZ = 3.4E38f;
            FMaxZ = -3.4E38f;
            realBitCount = 24;
            intBitCount = 24;
            colorNoData = TColor.clWhite;
            scaleX = 1;
            scaleY = 1;
            bitmapInfo.__Initialize__();
            bitmapInfo.bmiHeader.biSize = 40;
            bitmapInfo.bmiHeader.biPlanes = 1;
            paramsList.SetUp(new TGIS_ParamsSectionPixel());
            for (int i = 0; i < 3; i++) resetBandRgbCB(i);
        }

        static TGIS_LayerPixel()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisParams).TypeHandle);
        }

        /// <summary>Raster width in pixels.</summary>
        public int BitWidth { get { return FBitWidth; } }
        /// <summary>Raster height in pixels.</summary>
        public int BitHeight { get { return FBitHeight; } }
        /// <summary>Number of bands.</summary>
        public int BandsCount { get { return FBandsCount; } }
        /// <summary>True for a grid (elevation) image.</summary>
        public bool IsGridImage { get { return FIsGridImage; } set { setGridImage(value); } }
        /// <summary>Lowest grid value.</summary>
        public float MinHeight { get { return FMinZ; } }
        /// <summary>Highest grid value.</summary>
        public float MaxHeight { get { return FMaxZ; } }
        /// <summary>Grid value that means "no data".</summary>
        public float NoDataValue { get { return FNoDataValue; } }
        /// <summary>Units of grid values.</summary>
        public TGIS_Units VerticalUnits { get { return verticalUnits; } }

        /// <summary>Parameters of the selected section.</summary>
        [Browsable(false)]
        public new TGIS_ParamsSectionPixel Params
        {
            get { return base.Params as TGIS_ParamsSectionPixel; }
            set { base.Params = value; }
        }

        internal TGIS_Viewer FViewer { get { return Viewer; } set { Viewer = value; } }

        #region opening
        public override void Open()
        {
            OpenFile();
            OpenSource();
            OpenLayer();
            LoadLayer();
            ReadDtedHeader();
            PrepareLayer();
            LoadSheets();
            ReadConfig();
            PrepareBitmapInfo();
            setupParams();
            T_GetLineFunc f = null;
            setLineFuncAddr(ref f);
            getLineFunc = f;
            base.Open();
        }

        protected internal virtual void OpenFile() { }
        protected internal virtual void OpenSource() { }
        protected internal virtual void OpenLayer() { }
        protected internal virtual void LoadLayer() { }
        protected internal virtual void ReadDtedHeader() { }
        protected internal virtual void PrepareLayer() { }
        protected internal virtual void LoadSheets() { }
        public virtual void ReadConfig() { }
        protected internal virtual void setUp() { }

        /// <summary>Fills the DIB header from the raster size and bit depth.</summary>
        protected internal virtual void PrepareBitmapInfo()
        {
            bitmapInfo.bmiHeader.biSize = 40;
            bitmapInfo.bmiHeader.biWidth = FBitWidth;
            bitmapInfo.bmiHeader.biHeight = -FBitHeight;
            bitmapInfo.bmiHeader.biPlanes = 1;
            bitmapInfo.bmiHeader.biBitCount = (ushort)intBitCount;
            if (intLineWidth == 0) intLineWidth = (FBitWidth * intBitCount + 7) / 8;
            if (realLineWidth == 0) realLineWidth = (FBitWidth * realBitCount + 7) / 8;
        }

        /// <summary>Copies the grid range into the pixel params.</summary>
        protected internal virtual void setupParams()
        {
            if (FIsGridImage) Params.Pixel.GridNoValue = FNoDataValue;
        }

        /// <summary>The line reader the layer draws with: image lines, or grid lines (setLineFuncAddr of a grid layer).</summary>
        protected internal virtual void setLineFuncAddr(ref T_GetLineFunc _func) { _func = ReadLineBytes; }
        protected internal virtual void setGridImage(bool _isgrid) { FIsGridImage = _isgrid; }
        protected internal virtual double setFileScale(double _dwidth, double _swidth)
        {
            return _swidth == 0 ? 1 : _dwidth / _swidth;
        }
        #endregion

        #region reading
        protected internal virtual int getNativeLine(ref float[] _buffer, int _linenr, int _startIdx, int _count) { return 0; }
        protected internal virtual bool getNativeValue(TPoint _pt, double[] _ar) { return false; }

        /// <summary>Value at a map point: the pixel colour and, for a grid, its value.</summary>
        public virtual bool Locate(TGIS_Point _ptg, ref TGIS_RGBTriple _rgbMapped, ref double[] _nativesVals, ref bool _transparency)
        {
            return false;
        }

        public virtual bool GetGrid(TGIS_Extent _extent, float[][] _grid) { return false; }
        public virtual bool GetBitmapInternal(TGIS_Extent _extent, TBitmap _bitmap) { return false; }
        #endregion

        #region colours
        /// <summary>Grey level of a grid value between the lowest and highest value.</summary>
        protected internal TColor getColorRamp(double _value)
        {
            if (_value == FNoDataValue || FMaxZ < FMinZ) return colorNoData;
            return GisDefs.GradientColor((TColor)0x000000, (TColor)0xFFFFFF, FMinZ, FMaxZ, _value);
        }

        /// <summary>Identity mapping of one band (0 blue, 1 green, 2 red).</summary>
        protected internal void resetBandRgbCB(int _band)
        {
            for (int i = 0; i < 256; i++) setBand(i, _band, (byte)i);
        }

        /// <summary>Mapping of one band through the offset, brightness, contrast and inversion of the pixel params.</summary>
        protected internal void setBandRgbCB(int _band)
        {
            TGIS_ParamsPixel p = Params.Pixel;
            int offset = _band == 0 ? p.Blue : (_band == 1 ? p.Green : p.Red);
            for (int i = 0; i < 256; i++)
            {
                double v = i + offset + p.Brightness;
                v = (v - 128) * (100 + p.Contrast) / 100.0 + 128;
                if (p.Inversion) v = 255 - v;
                setBand(i, _band, (byte)Math.Max(0, Math.Min(255, Math.Round(v))));
            }
        }

        private void setBand(int _idx, int _band, byte _v)
        {
            if (_band == 0) rgbCB[_idx].rgbtBlue = _v;
            else if (_band == 1) rgbCB[_idx].rgbtGreen = _v;
            else rgbCB[_idx].rgbtRed = _v;
        }
        #endregion

        /// <summary>
        ///   Reads the world file (six lines: pixel width, two rotations, pixel height, left and
        ///   top pixel centre) named as the layer file with the given extension, and sets the
        ///   scale and the extent from it. Returns false when there is no such file.
        /// </summary>
        protected internal bool setWorldFile(string _ext)
        {
            if (string.IsNullOrEmpty(Path) || string.IsNullOrEmpty(_ext)) return false;
            string wld = GisDefs.GetPathNoExt(Path) + _ext;
            if (!System.IO.File.Exists(wld)) return false;
            string[] lines = System.IO.File.ReadAllLines(wld);
            double[] v = new double[6];
            int n = 0;
            foreach (string l in lines)
            {
                if (n == 6) break;
                if (l.Trim().Length == 0) continue;
                v[n++] = GisDefs.DotStrToFloat(l.Trim());
            }
            if (n < 6) return false;
            scaleX = v[0];
            scaleY = v[3];
            double xmin = v[4] - v[0] / 2;
            double ymax = v[5] - v[3] / 2;
            FExtent = GisDefs.GisExtent(xmin, ymax + v[3] * FBitHeight, xmin + v[0] * FBitWidth, ymax);
            return true;
        }

        public virtual void Dispose()
        {
            if (!Disposed_)
            {
                object s = fileStream;
                GisDefs.FreeObject(ref s);
                fileStream = null;
                Disposed_ = true;
            }
        }
    }
}
