/*
 * Shows a raster layer whose image comes from a pixel store split into cells, each cell held as a
 * bitmap stream. setUp reads the store path and cardinal point from an INI file at the layer's
 * Path, opens the store, and sets the layer size and scale from it. Draw and Locate narrow the
 * store to the visible extent and walk its cells, making one cell current at a time.
 * prepareCellBitmap parses the current cell's bitmap header into fields the base layer reads.
 * ReadLineBytes then copies rows from that same current cell, so a cell must be prepared before
 * its lines are read.
 */
namespace LorlaRel.NDK {
    using Elrevia.Delphi;
    using Elrevia.Vcl;
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.IO;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using System.Security;
    using System.Windows.Forms;
    using LorlaRel.NDK.Units;

    [TUnitName("LorlaRel.NDK.GisLayerPixelStore")]
    public class TGIS_LayerPixelStore : TGIS_LayerPixel
    {
        /// <summary>
        /// Current cell and scope live inside this store, so Draw, Locate, prepareCellBitmap and
        /// ReadLineBytes all depend on where its cursor stands.
        /// </summary>
        internal TGIS_PixelStore FPixelStore;

        public TGIS_LayerPixelStore()
        {
            // OR adds the persistent flag and keeps any subtype flags the base constructor already
            // set.
            this.FSubType |= TGIS_LayerSubType.gisLayerSubTypePersistent;
        }

        [CLSCompliant(false), ComVisible(false)]
        public class acl : TGIS_LayerPixel.ack
        {
            /// <summary>
            /// Single instance created by the static constructor below.
            /// </summary>
            public static TGIS_LayerPixelStore.acl eea;

            static acl()
            {
                eea = new TGIS_LayerPixelStore.acl();
                // The layer class constructor runs right after the instance is built, so using
                // this descriptor also initialises TGIS_LayerPixelStore's static state.
                RuntimeHelpers.RunClassConstructor(typeof(TGIS_LayerPixelStore).TypeHandle);
            }

            public acl()
            {
                this.FInstanceTypeHandle = typeof(TGIS_LayerPixelStore).TypeHandle;
                this.FClassParent = TGIS_LayerPixel.ack.edy;
            }

            public override object akz()
            {
                // Each call yields a fresh, unconfigured layer; setUp must still run before it can
                // draw.
                return new TGIS_LayerPixelStore();
            }
        }

        static TGIS_LayerPixelStore()
        {
            RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerPixelStore).TypeHandle);
        }

        /// <summary>
        /// Fields are read one by one in the order of a standard BMP file header followed by the
        /// info header. The stream is rewound first so the same cell can be prepared again.
        /// </summary>
        internal void prepareCellBitmap()
        {
            int width;
            this.FPixelStore.Cell().Stream.Position = 0L;
            this.FPixelStore.Cell().Stream.Read(ref this.fileHeader.bfType);
            this.FPixelStore.Cell().Stream.Read(ref this.fileHeader.bfSize);
            this.FPixelStore.Cell().Stream.Read(ref this.fileHeader.bfReserved1);
            this.FPixelStore.Cell().Stream.Read(ref this.fileHeader.bfReserved2);
            this.FPixelStore.Cell().Stream.Read(ref this.fileHeader.bfOffBits);
            this.bitsOffset = (int)this.fileHeader.bfOffBits;
            this.FPixelStore.Cell().Stream.Read(ref this.bitmapInfo.bmiHeader.biSize);
            this.FPixelStore.Cell().Stream.Read(ref this.bitmapInfo.bmiHeader.biWidth);
            this.FPixelStore.Cell().Stream.Read(ref this.bitmapInfo.bmiHeader.biHeight);
            this.FPixelStore.Cell().Stream.Read(ref this.bitmapInfo.bmiHeader.biPlanes);
            this.FPixelStore.Cell().Stream.Read(ref this.bitmapInfo.bmiHeader.biBitCount);
            this.FPixelStore.Cell().Stream.Read(ref this.bitmapInfo.bmiHeader.biCompression);
            this.FPixelStore.Cell().Stream.Read(ref this.bitmapInfo.bmiHeader.biSizeImage);
            this.FPixelStore.Cell().Stream.Read(ref this.bitmapInfo.bmiHeader.biXPelsPerMeter);
            this.FPixelStore.Cell().Stream.Read(ref this.bitmapInfo.bmiHeader.biYPelsPerMeter);
            this.FPixelStore.Cell().Stream.Read(ref this.bitmapInfo.bmiHeader.biClrUsed);
            this.FPixelStore.Cell().Stream.Read(ref this.bitmapInfo.bmiHeader.biClrImportant);
            int index = 0;
            do
            {
                // Always reads 256 palette entries, whatever the bit depth or colour count in the
                // header.
                this.FPixelStore.Cell().Stream.Read(ref this.bitmapInfo.bmiColors[index]);
                index++;
            }
            while (index != 0x100);
            this.imageSize = (int)this.bitmapInfo.bmiHeader.biSizeImage;
            // A zero colour count means it is derived from the bit depth, for example 4 bits gives
            // 1 << 4 = 16 colours.
            if (this.bitmapInfo.bmiHeader.biClrUsed == 0)
            {
                switch (this.bitmapInfo.bmiHeader.biBitCount)
                {
                    case 1:
                    case 4:
                    case 8:
                        // The mask keeps the shift count between 0 and 31.
                        this.colorsNo = 1 << (this.bitmapInfo.bmiHeader.biBitCount & 0x1f);
                        break;
                    default:
                        this.colorsNo = 0;
                        if (this.bitmapInfo.bmiHeader.biCompression != 0)
                        {
                            throw new EGIS_Exception("", "", 0);
                        }
                        break;
                }
            }
            else
            {
                this.colorsNo = (int)this.bitmapInfo.bmiHeader.biClrUsed;
            }
            width = this.bitmapInfo.bmiHeader.biWidth;
            this.realBitCount = this.bitmapInfo.bmiHeader.biBitCount;
            // Row size in bytes rounded up to whole bytes, for example width 10 at 1 bit gives (10
            // + 7) / 8 = 2.
            this.realLineWidth = (width * this.realBitCount + 7) / 8;
            // One-bit cells are served as 24-bit rows; width 10 gives 30 bytes, padded up to 32 so
            // each row is a multiple of 4.
            if (this.realBitCount == 1)
            {
                this.intBitCount = 0x18;
                this.intLineWidth = width * 3;
                while ((this.intLineWidth % 4) != 0)
                {
                    this.intLineWidth++;
                }
                // The header now reports 24 bits, so later code that reads biBitCount sees the
                // widened format while realBitCount keeps the stored depth.
                this.bitmapInfo.bmiHeader.biBitCount = (ushort)this.intBitCount;
            }
            else
            {
                this.intBitCount = this.realBitCount;
                this.intLineWidth = this.realLineWidth;
            }
            // Runs only after every size and bit-depth field above is set.
            this.setUpInternal();
        }

        protected internal override void setUp()
        {
            string storePath;
            try
            {
                double pointX;
                double pointY;
                // The INI path is made absolute before it is opened, and the file is freed even if
                // a read fails.
                TIniFile file = new TIniFile(GisDefs.GetPathAbsolute("", this.Path));
                try
                {
                    storePath = file.ReadString("LorlaRel LayerPixelStoreCore", "", "");
                    pointX = GisDefs.DotStrToFloat(file.ReadString("LorlaRel LayerPixelStoreCore", "", "0"));
                    pointY = GisDefs.DotStrToFloat(file.ReadString("LorlaRel LayerPixelStoreCore", "", "0"));
                }
                finally
                {
                    file.Free();
                }
                this.FPixelStore = new TGIS_PixelStore();
                this.FPixelStore.Path = storePath;
                this.FPixelStore.CardinalPoint = GisDefs.GisPoint(pointX, pointY);
                // The working directory is switched to the layer's location while the store opens,
                // so a relative store path resolves there; the finally block restores it even if
                // Open throws.
                string _path = GisDefs.ChangeDir(this.Path);
                try
                {
                    this.FPixelStore.Open();
                }
                finally
                {
                    GisDefs.RestoreDir(_path);
                }
                this.scaleX = this.FPixelStore.PixelWidth;
                // The Y scale holds the pixel height with its sign flipped.
                this.scaleY = -this.FPixelStore.PixelHeight;
                this.FBitWidth = 0;
                this.FCellWidth = 0;
                this.FBitHeight = 0;
                this.FCellHeight = 0;
                // A zero pixel size leaves both size fields at 0 instead of dividing by zero.
                if ((double)this.FPixelStore.PixelWidth != 0.0)
                {
                    // For example, an extent 1000 units wide with a pixel width of 2 gives
                    // FBitWidth = 500.
                    this.FBitWidth = (int)System.Math.Round((double)((this.FPixelStore.Extent.XMax - this.FPixelStore.Extent.XMin) / this.FPixelStore.PixelWidth));
                    this.FCellWidth = this.FPixelStore.CellWidth;
                }
                if ((double)this.FPixelStore.PixelHeight != 0.0)
                {
                    this.FBitHeight = (int)System.Math.Round((double)((this.FPixelStore.Extent.YMax - this.FPixelStore.Extent.YMin) / this.FPixelStore.PixelHeight));
                    this.FCellHeight = this.FPixelStore.CellHeight;
                }
                // Both bit counts are fixed at 24 before base.setUp.
                this.realBitCount = 0x18;
                this.intBitCount = 0x18;
                base.setUp();
                // Extent is set after base.setUp, so the store's extent is the one the layer
                // keeps.
                this.Extent = this.FPixelStore.Extent;
            }
            catch (Exception exception)
            {
                // A caught non-Exception throw is unwrapped and stored before any failure is
                // reported as a file-read error naming the layer Path.
                object wrapped = (exception is RuntimeWrappedException) ? ((RuntimeWrappedException)exception).WrappedException : exception;
                Elrevia.Delphi.Units.System.baf = wrapped;
                throw new EGIS_Exception(GisResource.GIS_RS_ERR_FILEREAD, this.Path, 0);
            }
        }

        protected internal override int ReadLineBytes(ref byte[] _buffer, [In] int _offset, [In] int _linenr, [In] int _start, [In] int _bytes)
        {
            int result;
            try
            {
                // Reads from whichever cell is current, so a prepared cell must already be
                // selected.
                IntPtr row = this.FPixelStore.Cell().Bitmap[_linenr];
                if (this.realBitCount == 0x20)
                {
                    // For 32-bit rows the caller counts 3 bytes per pixel but the row stores 4.
                    // _start 6 is pixel 2, found at byte (6 / 3) << 2 = 8.
                    int position = (_start / 3) << 2;
                    int index = 0;
                    for (int pixel = 0; pixel < _bytes / 3; pixel++)
                    {
                        // Copies the first three bytes of each 4-byte pixel and skips the fourth;
                        // _bytes 9 copies bytes 8-10, 12-14 and 16-18.
                        _buffer[_offset + index] = Marshal.ReadByte(row, position + (pixel * 4));
                        _buffer[(_offset + index) + 1] = Marshal.ReadByte(row, (position + (pixel * 4)) + 1);
                        _buffer[(_offset + index) + 2] = Marshal.ReadByte(row, (position + (pixel * 4)) + 2);
                        index += 3;
                    }
                }
                else
                {
                    // Other depths copy _bytes bytes from offset _start unchanged.
                    byte[] line = new byte[_bytes < 0 ? 0 : _bytes];
                    Marshal.Copy(IntPtr.Add(row, _start), line, 0, _bytes);
                    for (int index = 0; index < _bytes; index++)
                    {
                        _buffer[_offset + index] = line[index];
                    }
                }
                // Reports the requested byte count, not the number of source bytes read.
                result = _bytes;
            }
            catch (Exception exception)
            {
                object wrapped = (exception is RuntimeWrappedException) ? ((RuntimeWrappedException)exception).WrappedException : exception;
                Elrevia.Delphi.Units.System.baf = wrapped;
                throw new EGIS_Exception(GisResource.GIS_RS_ERR_FILEREAD, this.Path, 0);
            }
            return result;
        }

        public override void Dispose()
        {
            if (!this.Disposed_)
            {
                // FreeObject takes an object reference, so the field goes through a local and is
                // cast back to whatever FreeObject leaves there.
                object obj2 = this.FPixelStore;
                GisDefs.FreeObject(ref obj2);
                this.FPixelStore = obj2 as TGIS_PixelStore;
                base.Dispose();
                // The flag makes a second Dispose call do nothing.
                this.Disposed_ = true;
            }
        }

        public override bool Locate([In] TGIS_Point _ptg, ref TGIS_RGBTriple _rgbMapped, ref double[] _nativesVals, ref bool _transparency)
        {
            // Points outside the layer extent fail at once, as does any lookup during an
            // incremental paint when this layer does not paint incrementally.
            if (!(((_ptg.X >= this.Extent.XMin) && (_ptg.X <= this.Extent.XMax)) && ((_ptg.Y >= this.Extent.YMin) && (_ptg.Y <= this.Extent.YMax))) || (this.Viewer.InIncrementalPaint && !this.IncrementalPaint))
            {
                return false;
            }
            TGIS_Extent extent = this.FPixelStore.Cell().Extent;
            bool found = false;
            // If the current cell already holds the point, it is used without reparsing; otherwise
            // the store is narrowed to the visible part of the layer and the cells are scanned.
            if (!(((_ptg.X >= extent.XMin) && (_ptg.X <= extent.XMax)) && ((_ptg.Y >= extent.YMin) && (_ptg.Y <= extent.YMax))))
            {
                this.FPixelStore.SetScope(GisDefs.GisCommonExtent(this.drawExtent(), this.Extent), this.Viewer.Zoom);
                for (this.FPixelStore.MoveFirst(); !this.FPixelStore.Eof(); this.FPixelStore.MoveNext())
                {
                    extent = this.FPixelStore.Cell().Extent;
                    if (((_ptg.X >= extent.XMin) && (_ptg.X <= extent.XMax)) && ((_ptg.Y >= extent.YMin) && (_ptg.Y <= extent.YMax)))
                    {
                        // Only the matching cell is prepared, so ReadLineBytes in base.Locate
                        // reads from it.
                        this.prepareCellBitmap();
                        found = true;
                        break;
                    }
                }
            }
            else
            {
                found = true;
            }
            if (!found)
            {
                return false;
            }
            // Maps the point from the cell's extent into the layer's frame. For example, CellWidth
            // 256 over a cell 512 units wide gives 0.5, so a point 100 units right of the cell
            // edge becomes Extent.XMin + 50.
            double scaleCellX = this.CellWidth / (extent.XMax - extent.XMin);
            double scaleCellY = this.CellHeight / (extent.YMax - extent.YMin);
            TGIS_Point point = new TGIS_Point
            {
                X = ((_ptg.X - extent.XMin) * scaleCellX) + this.Extent.XMin,
                Y = this.Extent.YMax - ((extent.YMax - _ptg.Y) * scaleCellY)
            };
            return base.Locate(point, ref _rgbMapped, ref _nativesVals, ref _transparency);
        }

        public override bool Draw()
        {
            bool flag = false;
            if (!this.Viewer.InIncrementalPaint || this.IncrementalPaint)
            {
                // The scope is the overlap of the drawn area and the layer extent at the viewer's
                // zoom.
                this.FPixelStore.SetScope(GisDefs.GisCommonExtent(this.drawExtent(), this.Extent), this.Viewer.Zoom);
                for (this.FPixelStore.MoveFirst(); !this.FPixelStore.Eof(); this.FPixelStore.MoveNext())
                {
                    // Each cell's header is parsed before it is drawn, because drawInternalPS
                    // reads rows through ReadLineBytes.
                    this.prepareCellBitmap();
                    flag = this.drawInternalPS(this.FPixelStore.Cell().Extent, this.FPixelStore.CellMode);
                }
            }
            // Returns the result of the last cell drawn, or false when no cell is in scope or
            // drawing is skipped.
            return flag;
        }

        /// <summary>
        /// Hidden from the designer's property grid.
        /// </summary>
        [Browsable(false)]
        public TGIS_PixelStore Store
        {
            get
            {
                return this.FPixelStore;
            }
        }
    }
}
