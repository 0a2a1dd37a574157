/*
 * Reads a raster kept as raw rows of samples plus a sidecar text header and serves it as a pixel
 * layer, either as an RGB image or as a single-band grid coloured through a ramp. OpenFile drives
 * setup: ReadHeader, helped by ReadKeyValue, fills in sizes, georeference, byte order and bit
 * depth. OpenFile then derives row widths, the bitmap header, and lookup tables or grid buffers,
 * and finally calls the base OpenFile. setLineFuncAddr hands rendering to either getGridLine or
 * ReadLineBytes. The grid readers share a one-row cache, floatLineBuffer keyed by loadedLineIndex,
 * plus scratch buffers sized by prepareMinMaxZ, so they need OpenFile to have run first.
 */
namespace LorlaRel.NDK
{
    using System;
    using Elrevia.Delphi ;
    using Elrevia.Vcl ;
    
    /// <summary>
    /// Pixel layer over a file of raw sample rows; every read seeks on fileStream, which OpenFile
    /// opens.
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerBIL")]
    public class TGIS_LayerBIL : LorlaRel.NDK.TGIS_LayerPixel
    {
        /// <summary>
        /// Copy of rowByteCount taken in OpenFile; fileLineBytes is derived from it.
        /// </summary>
        internal int sourceRowWidth;
        /// <summary>
        /// Distance in bytes from one file row to the next, used by ReadLineBytes to find row
        /// starts; a rowByteCount of 300 at 8 bits gives 300.
        /// </summary>
        internal int fileLineBytes;
        /// <summary>
        /// Row count parsed from the header; it becomes FBitHeight and the bitmap height.
        /// </summary>
        internal int headerHeight;
        /// <summary>
        /// Column count parsed from the header; it becomes FBitWidth and the bitmap width.
        /// </summary>
        internal int headerWidth;
        /// <summary>
        /// Header value stored as read; the read paths here locate bands through realLineWidth
        /// instead.
        /// </summary>
        internal int bandRowBytes;
        /// <summary>
        /// Bytes per file row across all bands, taken from the header or, when it is left at 0,
        /// computed in ReadHeader.
        /// </summary>
        internal int rowByteCount;
        /// <summary>
        /// Header value stored as read, like bandRowBytes.
        /// </summary>
        internal int bandSpacing;
        /// <summary>
        /// Set from the header; when true, 16-bit and float grid values are byte-swapped after
        /// reading.
        /// </summary>
        internal bool bigEndian;
        /// <summary>
        /// True when the header declared 16 bits; realBitCount is then lowered to 8 and
        /// ReadLineBytes scales each 2-byte sample into one byte.
        /// </summary>
        internal bool reducedFrom16Bit;
        /// <summary>
        /// Bits per stored value used by the grid readers: 8 reads bytes, 16 reads shorts, and any
        /// other value reads 4-byte floats.
        /// </summary>
        internal int sourceBitCount;
        /// <summary>
        /// Scratch row for 8-bit grids, sized to FBitWidth by prepareMinMaxZ.
        /// </summary>
        internal byte[] byteLineBuffer;
        /// <summary>
        /// Scratch row for 16-bit grids, sized to FBitWidth by prepareMinMaxZ.
        /// </summary>
        internal short[] shortLineBuffer;
        /// <summary>
        /// Decoded values of one grid row as floats; sized to FBitWidth in OpenFile and shared by
        /// getGridLine, getNativeLine and prepareMinMaxZ.
        /// </summary>
        internal float[] floatLineBuffer;
        /// <summary>
        /// Row whose values floatLineBuffer holds; -1 means none, which forces the next grid read
        /// to load from the file.
        /// </summary>
        internal int loadedLineIndex;
        /// <summary>
        /// 256-entry table mapping a byte of the third band to the first byte of each output
        /// triple; it stays an identity table unless prepareCBTables rewrites it.
        /// </summary>
        internal byte[] redLut;
        /// <summary>
        /// Same as redLut, for the second band, written to the middle byte of each triple.
        /// </summary>
        internal byte[] greenLut;
        /// <summary>
        /// Same as redLut, for the first band, written to the last byte of each triple.
        /// </summary>
        internal byte[] blueLut;
        
        /// <summary>
        /// Marks the layer subtype persistent and starts with -9999 as the no-data value, which a
        /// header entry may replace.
        /// </summary>
        public TGIS_LayerBIL()
            : base()
        {
            this.FSubType = this.FSubType | TGIS_LayerSubType.gisLayerSubTypePersistent;
            this.FNoDataValue = -9999f;
        }
        
        /// <summary>
        /// Forces the class constructor of the GisLayerBIL unit type to run before this type is
        /// used.
        /// </summary>
        static TGIS_LayerBIL()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerBIL).TypeHandle);
        }
        
        /// <summary>
        /// Parses the sidecar header into fields and builds FExtent. Returns false when the header
        /// file is missing or a value check fails, and true otherwise. Keys are matched after
        /// ReadKeyValue has upper-cased them, and an empty key ends parsing. Keys not listed are
        /// ignored, and a repeated key overwrites the earlier value.
        /// </summary>
        internal bool ReadHeader()
        {
            ParseStates.ParseState state = default(ParseStates.ParseState) ;
            // Tokens[0] receives the key and Tokens[1] the value of each line.
            state.Tokens = new string[2];
            double originX;
            double originY;
            bool result = false;
            // Scale and origin start at zero, so a header lacking them yields a zero-sized extent
            // at the origin.
            this.scaleX = 0;
            this.scaleY = 0;
            originX = 0;
            originY = 0;
            LorlaRel.NDK.TGIS_Extent extent;
            // The header path is the data path with its extension swapped for a fixed suffix.
            string headerPath = LorlaRel.NDK.Units.GisDefs.GetPathNoExt(this.Path) + TextHelpers.DecodeBase64Unicode("LgBoAGQAcgA=");
            bool headerExists = System.IO.File.Exists(headerPath);
            // Without a header file nothing is parsed and false is returned; only the scale reset
            // above has taken effect.
            if (headerExists)
            {
                Elrevia.Delphi.Units.System.AssignFile(ref state.Reader, LorlaRel.NDK.Units.GisDefs.GetPathNoExt(this.Path) + TextHelpers.DecodeBase64Unicode("LgBoAGQAcgA="));
                Elrevia.Delphi.Units.System.Reset(state.Reader);
                do
                {
                    TGIS_LayerBIL.ReadKeyValue(ref state);
                    // An empty key comes from the end of the file or from a blank or
                    // separator-only line, so parsing also stops at the first blank line and never
                    // reads past it.
                    if (!(!(Elrevia.Delphi.Units.System.CompareStrings(state.Tokens[0], "") == 0)))
                    {
                        break;
                    }
                    
                    // Byte-order key: only one fixed value turns big-endian on; any other value
                    // means little-endian.
                    if (Elrevia.Delphi.Units.System.CompareStrings(state.Tokens[0], TextHelpers.DecodeBase64Unicode("QgBZAFQARQBPAFIARABFAFIA")) == 0)
                    {
                        if (Elrevia.Delphi.Units.System.CompareStrings(state.Tokens[1], TextHelpers.DecodeBase64Unicode("TQA=")) == 0)
                        {
                            this.bigEndian = true;
                        }
                        else
                        {
                            this.bigEndian = false;
                        }
                    }
                    else if (Elrevia.Delphi.Units.System.CompareStrings(state.Tokens[0], TextHelpers.DecodeBase64Unicode("")) == 0)
                    {
                        // This key's value must equal a fixed string; otherwise the file is closed
                        // and false returned, leaving in place any fields set by earlier lines.
                        if (Elrevia.Delphi.Units.System.CompareStrings(state.Tokens[1], TextHelpers.DecodeBase64Unicode("QgBJAEwA")) != 0)
                        {
                            Elrevia.Delphi.Units.System.CloseFile(state.Reader);
                            return false;
                        }
                    }
                    else if (Elrevia.Delphi.Units.System.CompareStrings(state.Tokens[0], TextHelpers.DecodeBase64Unicode("")) == 0)
                    {
                        // StrToInt raises on non-numeric text; OpenFile turns that into a
                        // file-read error.
                        this.headerHeight = Elrevia.Vcl.Units.SysUtils.StrToInt(state.Tokens[1]);
                    }
                    else if (Elrevia.Delphi.Units.System.CompareStrings(state.Tokens[0], TextHelpers.DecodeBase64Unicode("TgBDAE8ATABTAA==")) == 0)
                    {
                        this.headerWidth = Elrevia.Vcl.Units.SysUtils.StrToInt(state.Tokens[1]);
                    }
                    else if (Elrevia.Delphi.Units.System.CompareStrings(state.Tokens[0], TextHelpers.DecodeBase64Unicode("VQBMAFgATQBBAFAA")) == 0)
                    {
                        originX = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(state.Tokens[1]);
                    }
                    else if (Elrevia.Delphi.Units.System.CompareStrings(state.Tokens[0], TextHelpers.DecodeBase64Unicode("VQBMAFkATQBBAFAA")) == 0)
                    {
                        originY = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(state.Tokens[1]);
                    }
                    else if (Elrevia.Delphi.Units.System.CompareStrings(state.Tokens[0], TextHelpers.DecodeBase64Unicode("WABEAEkATQA=")) == 0)
                    {
                        // Cell width in map units per column.
                        this.scaleX = LorlaRel.NDK.Units.GisDefs.DotStrToFloat(state.Tokens[1]);
                    }
                    else if (Elrevia.Delphi.Units.System.CompareStrings(state.Tokens[0], TextHelpers.DecodeBase64Unicode("WQBEAEkATQA=")) == 0)
                    {
                        // The cell height is stored negated so that rows run downward: a value of
                        // 0.1 becomes a scaleY of -0.1.
                        this.scaleY = -LorlaRel.NDK.Units.GisDefs.DotStrToFloat(state.Tokens[1]);
                    }
                    else if (Elrevia.Delphi.Units.System.CompareStrings(state.Tokens[0], TextHelpers.DecodeBase64Unicode("TgBPAEQAQQBUAEEA")) == 0)
                    {
                        // The value is kept both as FNoDataValue, which the grid readers and
                        // getNativeValue compare against, and as the grid parameter's no-value
                        // setting.
                        this.FNoDataValue = ((float)(LorlaRel.NDK.Units.GisDefs.DotStrToFloat(state.Tokens[1])));
                        this.Params.Pixel.GridNoValue = this.FNoDataValue;
                    }
                    else if (Elrevia.Delphi.Units.System.CompareStrings(state.Tokens[0], TextHelpers.DecodeBase64Unicode("TgBCAEEATgBEAFMA")) == 0)
                    {
                        // Band count; 1 selects the grid path in OpenFile, and 3 or more selects
                        // the RGB path.
                        this.FBandsCount = Elrevia.Vcl.Units.SysUtils.StrToInt(state.Tokens[1]);
                    }
                    else if (Elrevia.Delphi.Units.System.CompareStrings(state.Tokens[0], TextHelpers.DecodeBase64Unicode("TgBCAEkAVABTAA==")) == 0)
                    {
                        // Bits per sample as declared; a value of 16 is rewritten after parsing.
                        this.realBitCount = Elrevia.Vcl.Units.SysUtils.StrToInt(state.Tokens[1]);
                    }
                    else if (Elrevia.Delphi.Units.System.CompareStrings(state.Tokens[0], TextHelpers.DecodeBase64Unicode("QgBBAE4ARABSAE8AVwBCAFkAVABFAFMA")) == 0)
                    {
                        this.bandRowBytes = Elrevia.Vcl.Units.SysUtils.StrToInt(state.Tokens[1]);
                    }
                    else if (Elrevia.Delphi.Units.System.CompareStrings(state.Tokens[0], TextHelpers.DecodeBase64Unicode("VABPAFQAQQBMAFIATwBXAEIAWQBUAEUAUwA=")) == 0)
                    {
                        // An explicit row size here stops ReadHeader from computing one.
                        this.rowByteCount = Elrevia.Vcl.Units.SysUtils.StrToInt(state.Tokens[1]);
                    }
                    else if (Elrevia.Delphi.Units.System.CompareStrings(state.Tokens[0], TextHelpers.DecodeBase64Unicode("QgBBAE4ARABHAEEAUABCAHkAdABlAFMA")) == 0)
                    {
                        this.bandSpacing = Elrevia.Vcl.Units.SysUtils.StrToInt(state.Tokens[1]);
                    }
                }
                 while (Elrevia.Delphi.Units.System.CompareStrings(state.Tokens[0], "") != 0);
                Elrevia.Delphi.Units.System.CloseFile(state.Reader);
                // 16-bit samples are served as 8-bit pixels: realBitCount becomes 8 and
                // reducedFrom16Bit tells ReadLineBytes to scale each pair of bytes, while OpenFile
                // restores 16 into sourceBitCount for grid reads.
                if (this.realBitCount == 16)
                {
                    this.realBitCount = 8;
                    this.reducedFrom16Bit = true;
                }
                
                // The parsed origin is the left X and the top Y, and the extent grows right and
                // down from it. Example: origin (10, 50), 200 columns at 0.1 and 100 rows at
                // scaleY -0.1 give X from 10 to 30 and Y from 40 to 50.
                extent.XMin = originX;
                extent.XMax = originX + this.headerWidth * this.scaleX;
                extent.YMin = originY + this.headerHeight * this.scaleY;
                extent.YMax = originY;
                // Computed with realBitCount after the 16-to-8 change above, rounding each band
                // row up to whole bytes: 100 columns at 8 bits in 3 bands give 300, and 10 columns
                // at 1 bit in one band give (10+7)/8 = 2.
                if (this.rowByteCount == 0)
                {
                    this.rowByteCount = System.Convert.ToInt32((((this.headerWidth * this.realBitCount) + 7) / 8) * this.FBandsCount);
                }
                
                this.FExtent = extent;
                result = true;
            }
            
            return result;
        }
        
        /// <summary>
        /// Merges one row, read as three consecutive band blocks of _count bytes each in _source,
        /// into _count interleaved byte triples in _buffer starting at _offset. Each sample passes
        /// through its band's lookup table. For _count 4, pixel 1 takes source[9] through redLut,
        /// source[5] through greenLut and source[1] through blueLut, filling buffer[_offset+3] to
        /// buffer[_offset+5]. A _count of zero or less writes nothing.
        /// </summary>
        internal void InterleaveBandsToRgb([System.Runtime.InteropServices.In()] byte[] _buffer, [System.Runtime.InteropServices.In()] int _offset, [System.Runtime.InteropServices.In()] byte[] _source, [System.Runtime.InteropServices.In()] int _count)
        {
            int index;
            int value;
            int lastIndex;
            // Start of the third band block in _source; the second block starts at _count.
            int thirdBandStart = 2 * _count;
            index = 0;
            lastIndex = _count - 1;
            // The loop runs from 0 to _count-1; lastIndex is raised by one so the do-while stops
            // after the last pixel.
            if (lastIndex >= index)
            {
                lastIndex = lastIndex + ((int)1);
                do
                {
                    value = System.Convert.ToInt32(_source[index + thirdBandStart]);
                    _buffer[_offset + (3 * index)] = this.redLut[value];
                    value = System.Convert.ToInt32(_source[index + _count]);
                    _buffer[_offset + (3 * index) + 1] = this.greenLut[value];
                    value = System.Convert.ToInt32(_source[index]);
                    _buffer[_offset + (3 * index) + 2] = this.blueLut[value];
                    index = index + ((int)1);
                }
                 while (!(index == lastIndex));
            }
            
            return;
        }
        
        /// <summary>
        /// Picks the row reader for rendering: getGridLine, which colours values through a ramp,
        /// when the layer is a native grid, and otherwise ReadLineBytes, which returns pixel bytes.
        /// </summary>
        protected internal override void setLineFuncAddr(ref T_GetLineFunc _func)
        {
            if (this.IsNativeGridImage)
            {
                _func = new T_GetLineFunc(this.getGridLine);
            }
            else
            {
                _func = new T_GetLineFunc(this.ReadLineBytes);
            }
            
            return;
        }
        
        /// <summary>
        /// Opens the layer in stages. It parses the header, opens the data stream, sets sizes, the
        /// bitmap header and bit depths, and looks for a world file by extension. It then prepares
        /// either grid buffers and min/max Z (one band) or lookup tables (three or more bands)
        /// before the base OpenFile runs. Any exception raised inside, including from header
        /// parsing, is replaced by a file-read error naming Path.
        /// </summary>
        protected internal override unsafe void OpenFile()
        {
            int index;
            bool fileExists = false;
            bool bilWorldFileExists = false;
            bool bilwWorldFileExists = false;
            bool demWorldFileExists = false;
            bool demwWorldFileExists = false;
            string dataPath = null;
            string agePath = null;
            byte[] newRedLut = default(byte[]) ;
            byte[] newGreenLut = default(byte[]) ;
            byte[] newBlueLut = default(byte[]) ;
            try
            {
                // The stream, sizes and bitmap header are set only when ReadHeader succeeds; the
                // rest of the method runs either way.
                if (this.ReadHeader())
                {
                    // All later reads seek on this stream rather than reopening the file.
                    this.fileStream = new Elrevia.Vcl.TFileStream(this.Path, ((System.UInt16)(0)));
                    this.bitsOffset = 0;
                    this.FBitWidth = this.headerWidth;
                    this.sourceRowWidth = this.rowByteCount;
                    this.FBitHeight = this.headerHeight;
                    // Both widths use the header bit count before it is replaced below: 100
                    // columns at 8 bits give a realLineWidth of 100, and a rowByteCount of 300 at
                    // 8 bits gives a fileLineBytes of 300.
                    this.realLineWidth = System.Convert.ToInt32(((this.FBitWidth * this.realBitCount) + 7) / 8);
                    this.fileLineBytes = System.Convert.ToInt32(((this.sourceRowWidth * this.realBitCount) + 7) / 8);
                    // From here on, realBitCount describes the output pixel depth rather than the
                    // stored one: 24 for three or more bands, or 8 with a 255-colour palette
                    // otherwise.
                    if (this.FBandsCount >= 3)
                    {
                        this.realBitCount = 24;
                    }
                    else
                    {
                        this.realBitCount = 8;
                        this.colorsNo = 255;
                    }
                    
                    // Describes an uncompressed bitmap of the layer size at the output depth
                    // chosen above.
                    this.bitmapInfo.bmiHeader.biSize = ((System.UInt32)(sizeof(Elrevia.Vcl.tagBITMAPINFOHEADER)));
                    this.bitmapInfo.bmiHeader.biWidth = this.headerWidth;
                    this.bitmapInfo.bmiHeader.biHeight = this.headerHeight;
                    this.bitmapInfo.bmiHeader.biPlanes = 1;
                    this.bitmapInfo.bmiHeader.biBitCount = ((System.UInt16)(this.realBitCount));
                    this.bitmapInfo.bmiHeader.biCompression = 0;
                    this.bitmapInfo.bmiHeader.biSizeImage = 0;
                    this.bitmapInfo.bmiHeader.biXPelsPerMeter = 0;
                    this.bitmapInfo.bmiHeader.biYPelsPerMeter = 0;
                    this.bitmapInfo.bmiHeader.biClrUsed = 0;
                    this.bitmapInfo.bmiHeader.biClrImportant = 0;
                    // Fills 256 palette entries with a grey ramp, entry i holding red, green and
                    // blue all equal to i.
                    index = 0;
                    do
                    {
                        this.bitmapInfo.bmiColors[index] = GdiInterop.GdiNative.MakeRgb(System.Convert.ToByte(index), System.Convert.ToByte(index), System.Convert.ToByte(index));
                        index = index + ((int)1);
                    }
                     while (!(index == 256));
                }
                
                // Depths of 1, 4 or 8 bits are still rendered to 24-bit rows of 3 bytes per pixel
                // and drop the palette; when the header was read, this is the case for fewer than
                // three bands. For example, 100 columns give an intLineWidth of 300.
                if ((((this.realBitCount == 1) || (this.realBitCount == 4)) || (this.realBitCount == 8)))
                {
                    this.intBitCount = 24;
                    this.intLineWidth = System.Convert.ToInt32(this.FBitWidth * 3);
                    this.bitmapInfo.bmiHeader.biBitCount = ((System.UInt16)(this.intBitCount));
                    this.colorsNo = 0;
                }
                else
                {
                    // Otherwise the internal format follows the output depth, with intLineWidth
                    // set to realLineWidth as computed from the header bit count.
                    this.intBitCount = this.realBitCount;
                    this.intLineWidth = this.realLineWidth;
                }
                
                // A null extension is treated as empty, so the extension comparisons below do not
                // match.
                string extension = LorlaRel.NDK.Units.GisDefs.GetFileExt(this.Path);
                string upperExtension;
                if (!(Elrevia.Delphi.Units.System.CompareStrings(extension, null) == 0))
                {
                    upperExtension = extension.ToUpper();
                }
                else
                {
                    upperExtension = "";
                }
                
                string fileExtension = upperExtension;
                // For this extension, a world file is looked for first under one suffix and then
                // under an alternate one. setWorldFile gets the suffix of the first file that
                // exists; if neither exists, the georeference from the header stands.
                if (Elrevia.Delphi.Units.System.CompareStrings(fileExtension, TextHelpers.DecodeBase64Unicode("LgBCAEkATAA=")) == 0)
                {
                    string worldPath = LorlaRel.NDK.Units.GisDefs.GetPathNoExt(this.Path) + TextHelpers.DecodeBase64Unicode("");
                    bilWorldFileExists = System.IO.File.Exists(worldPath);
                    if (bilWorldFileExists)
                    {
                        this.setWorldFile(TextHelpers.DecodeBase64Unicode(""));
                    }
                    else
                    {
                        string altWorldPath = LorlaRel.NDK.Units.GisDefs.GetPathNoExt(this.Path) + TextHelpers.DecodeBase64Unicode("LgBCAEkATABXAA==");
                        bilwWorldFileExists = System.IO.File.Exists(altWorldPath);
                        if (bilwWorldFileExists)
                        {
                            this.setWorldFile(TextHelpers.DecodeBase64Unicode("LgBCAEkATABXAA=="));
                        }
                    }
                }
                else if (Elrevia.Delphi.Units.System.CompareStrings(fileExtension, TextHelpers.DecodeBase64Unicode("LgBEAEUATQA=")) == 0)
                {
                    // The second recognised extension follows the same two-step lookup with its
                    // own pair of suffixes; other extensions get no world-file lookup.
                    string worldPath = LorlaRel.NDK.Units.GisDefs.GetPathNoExt(this.Path) + TextHelpers.DecodeBase64Unicode("");
                    demWorldFileExists = System.IO.File.Exists(worldPath);
                    if (demWorldFileExists)
                    {
                        this.setWorldFile(TextHelpers.DecodeBase64Unicode(""));
                    }
                    else
                    {
                        string altWorldPath = LorlaRel.NDK.Units.GisDefs.GetPathNoExt(this.Path) + TextHelpers.DecodeBase64Unicode("LgBEAEUATQBXAA==");
                        demwWorldFileExists = System.IO.File.Exists(altWorldPath);
                        if (demwWorldFileExists)
                        {
                            this.setWorldFile(TextHelpers.DecodeBase64Unicode("LgBEAEUATQBXAA=="));
                        }
                    }
                }
                
                // Grid reads need the stored width of each value: a reduced 16-bit layer reports
                // 16, and every other layer takes realBitCount as it stands after the assignments
                // above.
                if (this.reducedFrom16Bit)
                {
                    this.sourceBitCount = 16;
                }
                else
                {
                    this.sourceBitCount = this.realBitCount;
                }
                
                // A single band is treated as a grid whose values are coloured at render time.
                if (this.FBandsCount == 1)
                {
                    this.FIsGridImage = true;
                    {
                        // Resizes floatLineBuffer to FBitWidth, keeping as many earlier values as
                        // fit; a negative width gives an empty buffer.
                        float[] oldFloats = this.floatLineBuffer;
                        int newLength = this.FBitWidth;
                        if (newLength < 0)
                        {
                            newLength = 0;
                        }
                        
                        float[] newFloats = new float[newLength];
                        int copyCount;
                        if ((this.FBitWidth > 0) && (!(oldFloats == null)))
                        {
                            copyCount = oldFloats.Length;
                            if ((this.FBitWidth < copyCount))
                            {
                                copyCount = this.FBitWidth;
                            }
                            
                            if ((0 < copyCount))
                            {
                                System.Array.Copy(((System.Array)(oldFloats)), ((System.Array)(newFloats)), copyCount);
                            }
                        }
                        
                        this.floatLineBuffer = newFloats;
                    }
                    // -1 marks the row cache empty, so the first grid read loads its row from the
                    // file.
                    this.loadedLineIndex = -1;
                    // Extreme starting values, so the first valid sample scanned by prepareMinMaxZ
                    // replaces both.
                    this.FMaxZ = -3.4e+38f;
                    this.FMinZ = 3.4e+38f;
                    // Marks entry 0 of each transparency table as transparent.
                    this.redTransp[0] = true;
                    this.greenTransp[0] = true;
                    this.blueTransp[0] = true;
                    // A zoom of -1 falls outside 0 to 1, so the scan samples up to 900 rows; the
                    // call also sizes the byte and short scratch buffers the grid readers rely on.
                    this.prepareMinMaxZ(-1);
                }
                else if (this.FBandsCount >= 3)
                {
                    // Each table is resized to 256 entries keeping any earlier contents, then
                    // overwritten below.
                    newRedLut = new byte[256];
                    {
                        byte[] oldLut = this.redLut;
                        byte[] newLut = newRedLut;
                        int copyCount;
                        if ((!(oldLut == null)))
                        {
                            copyCount = oldLut.Length;
                            if ((((int)256) < copyCount))
                            {
                                copyCount = 256;
                            }
                            
                            if ((0 < copyCount))
                            {
                                System.Array.Copy(((System.Array)(oldLut)), ((System.Array)(newLut)), copyCount);
                            }
                        }
                        
                    }
                    this.redLut = newRedLut;
                    newGreenLut = new byte[256];
                    {
                        byte[] oldLut = this.greenLut;
                        byte[] newLut = newGreenLut;
                        int copyCount;
                        if ((!(oldLut == null)))
                        {
                            copyCount = oldLut.Length;
                            if ((((int)256) < copyCount))
                            {
                                copyCount = 256;
                            }
                            
                            if ((0 < copyCount))
                            {
                                System.Array.Copy(((System.Array)(oldLut)), ((System.Array)(newLut)), copyCount);
                            }
                        }
                        
                    }
                    this.greenLut = newGreenLut;
                    newBlueLut = new byte[256];
                    {
                        byte[] oldLut = this.blueLut;
                        byte[] newLut = newBlueLut;
                        int copyCount;
                        if ((!(oldLut == null)))
                        {
                            copyCount = oldLut.Length;
                            if ((((int)256) < copyCount))
                            {
                                copyCount = 256;
                            }
                            
                            if ((0 < copyCount))
                            {
                                System.Array.Copy(((System.Array)(oldLut)), ((System.Array)(newLut)), copyCount);
                            }
                        }
                        
                    }
                    this.blueLut = newBlueLut;
                    // Identity tables: each band's byte passes through unchanged.
                    index = 0;
                    do
                    {
                        this.redLut[index] = System.Convert.ToByte(index);
                        this.greenLut[index] = System.Convert.ToByte(index);
                        this.blueLut[index] = System.Convert.ToByte(index);
                        index = index + ((int)1);
                    }
                     while (!(index == 256));
                    // With more than three bands, the identity tables are replaced by the scaled
                    // ramps of prepareCBTables.
                    if (this.FBandsCount > 3)
                    {
                        this.prepareCBTables();
                    }
                }
                
                base.OpenFile();
                dataPath = this.Path;
                fileExists = System.IO.File.Exists(dataPath);
                // FAge is set only when the data file exists at Path.
                if (fileExists)
                {
                    agePath = this.Path;
                    this.FAge = ((System.DateTime)(LorlaRel.NDK.Units.GisDefs.GisFileAge(agePath)));
                }
                
                // Summary text built from a fixed format string filled with width, height,
                // sourceBitCount and band count, so a reduced 16-bit layer still reports 16 bits.
                this.FFileInfo = Elrevia.Vcl.Units.SysUtils.Format(TextHelpers.DecodeBase64Unicode("QgBhAG4AZAAgAEkAbgB0AGUAcgBsAGUAYQB2AGUAZAAgAGIAeQAgAEwAaQBuAGUAIABGAG8AcgBtAGEAdAAgAC0AIAAoAEIASQBMAC8AUwBQAE8AVAApAA0ACgAlAGQAIAB4ACAAJQBkADsAIAAlAGQAIABiAGkAdAA7ACAAJQBkACAAYgBhAG4AZAAoAHMAKQA="), new object[] {this.FBitWidth, this.FBitHeight, this.sourceBitCount, this.FBandsCount});
            }
            catch (System.Exception error)
            {
                // A thrown object that is not an Exception arrives wrapped in
                // RuntimeWrappedException and is unwrapped here. The original is stored in
                // CurrentException, then a read error naming Path is raised in its place.
                object raised = (error is System.Runtime.CompilerServices.RuntimeWrappedException ?
                ((System.Runtime.CompilerServices.RuntimeWrappedException)error).WrappedException:error);
                Elrevia.Delphi.Units.System.CurrentException = raised;
                throw new LorlaRel.NDK.EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEREAD, this.Path, 0);
            }
            
            return;
        }
        
        /// <summary>
        /// Returns the pixel bytes of one row for image layers; the result is the number of bytes
        /// read. With three or more bands, _start and _bytes count output bytes of 3 per pixel, and
        /// the three band blocks are interleaved. With a reduced 16-bit layer, each 2-byte sample
        /// becomes one byte; otherwise the file bytes are copied unchanged.
        /// </summary>
        protected internal override int ReadLineBytes(ref byte[] _buffer, [System.Runtime.InteropServices.In()] int _offset, [System.Runtime.InteropServices.In()] int _linenr, [System.Runtime.InteropServices.In()] int _start, [System.Runtime.InteropServices.In()] int _bytes)
        {
            int index;
            System.UInt16 word = default(System.UInt16) ;
            int bytesRead;
            int value;
            int lastIndex;
            int position;
            byte[] lineBytes = default(byte[]) ;
            try
            {
                if (this.FBandsCount >= 3)
                {
                    // A negative request yields an empty scratch buffer.
                    int bandBufferSize = _bytes;
                    if (bandBufferSize < 0)
                    {
                        bandBufferSize = 0;
                    }
                    
                    lineBytes = new byte[bandBufferSize];
                    // Output offsets are divided by 3 to get pixels. Example: fileLineBytes 300,
                    // row 2, _start 30 and _bytes 60 give position 610 and 20 pixels per band,
                    // read from 610, 710 and 810 when realLineWidth is 100.
                    position = (_linenr * this.fileLineBytes) + (System.Convert.ToInt32(_start / 3));
                    int bandCount = System.Convert.ToInt32(_bytes / 3);
                    this.fileStream.Seek(System.Convert.ToInt64(position), Elrevia.Vcl.TSeekOrigin.soBeginning);
                    bytesRead = this.fileStream.Read(ref lineBytes, bandCount);
                    // Bands follow each other within a file row, realLineWidth bytes apart; each
                    // band's block goes into the next third of lineBytes.
                    this.fileStream.Seek((System.Convert.ToInt64(position) + System.Convert.ToInt64(this.realLineWidth)), Elrevia.Vcl.TSeekOrigin.soBeginning);
                    bytesRead = bytesRead + this.fileStream.Read(ref lineBytes, bandCount, bandCount);
                    this.fileStream.Seek((System.Convert.ToInt64(position) + System.Convert.ToInt64((2 * this.realLineWidth))), Elrevia.Vcl.TSeekOrigin.soBeginning);
                    bytesRead = bytesRead + this.fileStream.Read(ref lineBytes, 2 * bandCount, bandCount);
                    // The result counts the bytes read over all three bands, so a short read at
                    // the end of the file shows up as a smaller total.
                    this.InterleaveBandsToRgb(_buffer, _offset, lineBytes, bandCount);
                    lineBytes = new byte[0];
                }
                else if (!(this.reducedFrom16Bit))
                {
                    // Plain case: _start and _bytes are file bytes within the row, and they land
                    // directly in _buffer at _offset.
                    position = (_linenr * this.fileLineBytes) + _start;
                    this.fileStream.Seek(System.Convert.ToInt64(position), Elrevia.Vcl.TSeekOrigin.soBeginning);
                    bytesRead = this.fileStream.Read(ref _buffer, _offset, _bytes);
                }
                else
                {
                    int wideBufferSize = 2 * _bytes;
                    if (wideBufferSize < 0)
                    {
                        wideBufferSize = 0;
                    }
                    
                    lineBytes = new byte[wideBufferSize];
                    // Each output byte needs 2 file bytes, so both the row offset from _start and
                    // the read length are doubled, and the result is halved back to output bytes.
                    position = (_linenr * this.fileLineBytes) + (2 * _start);
                    this.fileStream.Seek(System.Convert.ToInt64(position), Elrevia.Vcl.TSeekOrigin.soBeginning);
                    bytesRead = System.Convert.ToInt32(System.Convert.ToInt32(this.fileStream.Read(ref lineBytes, 2 * _bytes)) / 2);
                    lastIndex = _bytes - 1;
                    index = 0;
                    if (lastIndex >= index)
                    {
                        lastIndex = lastIndex + ((int)1);
                        do
                        {
                            // Each pair goes through SwapWord whatever bigEndian holds.
                            word = LorlaRel.NDK.Units.GisLayerPixel.SwapWord(lineBytes, 2 * index);
                            // Maps the 16-bit value to one byte with integer division: 20000 gives
                            // 2*20000-32728 = 7272, then 7272/256 = 28, plus 128 = 156. Results
                            // outside 0 to 255 wrap when narrowed, so 32768 gives 256 and stores
                            // 0.
                            value = System.Convert.ToInt32((2 * System.Convert.ToInt32(word)) - 32728);
                            value = (value / 256) + 128;
                            word = unchecked((System.UInt16)value);
                            _buffer[_offset + index] = unchecked((byte)word);
                            index = index + ((int)1);
                        }
                         while (!(index == lastIndex));
                    }
                    
                    lineBytes = new byte[0];
                }
                
            }
            catch (System.Exception error)
            {
                // Same unwrapping and read-error replacement as in OpenFile.
                object raised = (error is System.Runtime.CompilerServices.RuntimeWrappedException ?
                ((System.Runtime.CompilerServices.RuntimeWrappedException)error).WrappedException:error);
                Elrevia.Delphi.Units.System.CurrentException = raised;
                throw new LorlaRel.NDK.EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEREAD, this.Path, 0);
            }
            
            return bytesRead;
        }
        
        /// <summary>
        /// Renders part of one grid row as 24-bit colour, where _start and _bytes count output
        /// bytes at 3 per pixel. The row is loaded into floatLineBuffer only when loadedLineIndex
        /// names another row. Each value then becomes colorNoData when it equals FNoDataValue, or a
        /// getColorRamp colour otherwise. Returns _bytes.
        /// </summary>
        protected internal override int getGridLine(ref byte[] _buffer, [System.Runtime.InteropServices.In()] int _offset, [System.Runtime.InteropServices.In()] int _linenr, [System.Runtime.InteropServices.In()] int _start, [System.Runtime.InteropServices.In()] int _bytes)
        {
            int index;
            Elrevia.Vcl.TColor color = default(Elrevia.Vcl.TColor) ;
            int result;
            int lineSize;
            int lineNumber;
            try
            {
                int pixelEnd = System.Convert.ToInt32(_bytes / 3);
                lineNumber = _linenr;
                result = _bytes;
                // Consecutive requests on the same row skip the file read; getNativeLine shares
                // this cache.
                if ((this.loadedLineIndex != lineNumber))
                {
                    int column;
                    int lastColumn;
                    switch (this.sourceBitCount)
                    {
                        case 8:
                            // Bytes per row come from the value width: 250 columns at 16 bits give
                            // 500, so row 3 starts at 1500. Rows are located from the start of the
                            // file using FBitWidth alone, not rowByteCount.
                            lineSize = this.FBitWidth << 0;
                            break;
                        case 16:
                            lineSize = this.FBitWidth << 1;
                            break;
                        default:
                            lineSize = this.FBitWidth << 2;
                            break;
                    }
                    
                    index = lineNumber * lineSize;
                    this.fileStream.Seek(System.Convert.ToInt64(index), Elrevia.Vcl.TSeekOrigin.soBeginning);
                    switch (this.sourceBitCount)
                    {
                        case 8:
                            // 8-bit values are read as a whole row into byteLineBuffer, then
                            // widened to floats.
                            this.fileStream.Read(ref this.byteLineBuffer, 0, lineSize);
                            lastColumn = this.FBitWidth - 1;
                            column = 0;
                            if (lastColumn >= column)
                            {
                                lastColumn = lastColumn + ((int)1);
                                do
                                {
                                    this.floatLineBuffer[column] = System.Convert.ToSingle(System.Convert.ToInt32(this.byteLineBuffer[column]));
                                    column = column + ((int)1);
                                }
                                 while (!(column == lastColumn));
                            }
                            
                            break;
                        case 16:
                            lastColumn = this.FBitWidth - 1;
                            column = 0;
                            if (lastColumn >= column)
                            {
                                lastColumn = lastColumn + ((int)1);
                                do
                                {
                                    // 16-bit values are read one element at a time into
                                    // shortLineBuffer, then converted, with bytes swapped first
                                    // when bigEndian is set.
                                    this.fileStream.Read(ref this.shortLineBuffer[column], 2);
                                    column = column + ((int)1);
                                }
                                 while (!(column == lastColumn));
                            }
                            
                            if (this.bigEndian)
                            {
                                lastColumn = this.FBitWidth - 1;
                                column = 0;
                                if (lastColumn >= column)
                                {
                                    lastColumn = lastColumn + ((int)1);
                                    do
                                    {
                                        this.floatLineBuffer[column] = System.Convert.ToSingle(System.Convert.ToDouble(LorlaRel.NDK.Units.GisLayerPixel.SwapSmallint(this.shortLineBuffer[column])));
                                        column = column + ((int)1);
                                    }
                                     while (!(column == lastColumn));
                                }
                                
                            }
                            else
                            {
                                lastColumn = this.FBitWidth - 1;
                                column = 0;
                                if (lastColumn >= column)
                                {
                                    lastColumn = lastColumn + ((int)1);
                                    do
                                    {
                                        this.floatLineBuffer[column] = System.Convert.ToSingle(System.Convert.ToDouble(this.shortLineBuffer[column]));
                                        column = column + ((int)1);
                                    }
                                     while (!(column == lastColumn));
                                }
                                
                            }
                            
                            break;
                        default:
                        {
                            lastColumn = this.FBitWidth - 1;
                            column = 0;
                            if (lastColumn >= column)
                            {
                                lastColumn = lastColumn + ((int)1);
                                do
                                {
                                    // Float values are read straight into floatLineBuffer and, for
                                    // big-endian data, swapped in place by convertLineToLE.
                                    this.fileStream.Read(ref this.floatLineBuffer[column], 4);
                                    column = column + ((int)1);
                                }
                                 while (!(column == lastColumn));
                            }
                            
                            if (this.bigEndian)
                            {
                                this.convertLineToLE();
                            }
                            
                            break;
                        }
                    }
                    
                    // Recorded only after the whole row has been decoded.
                    this.loadedLineIndex = lineNumber;
                }
                
                int firstPixel;
                int pixel;
                int lastPixel;
                // Pixel range: _start 30 and _bytes 15 give firstPixel 10 and pixelEnd 15; the
                // loop covers pixels 10 to 13, and pixel 14 is written after it. The method
                // expects at least one pixel, since the final one is always written.
                firstPixel = System.Convert.ToInt32(_start / 3);
                index = 0;
                pixelEnd = pixelEnd + firstPixel;
                lastPixel = pixelEnd - 2;
                pixel = firstPixel;
                if (lastPixel >= pixel)
                {
                    lastPixel = lastPixel + ((int)1);
                    do
                    {
                        // Exact float comparison against FNoDataValue; any no-data pixel sets
                        // makeTransparent, which nothing here clears.
                        if (this.floatLineBuffer[pixel] == this.FNoDataValue)
                        {
                            color = this.colorNoData;
                            _buffer[_offset + index] = (byte)((int)color & 255);
                            _buffer[_offset + index + 1] = (byte)(((int)color >> 8) & 255);
                            _buffer[_offset + index + 2] = (byte)((int)color >> 16);
                            this.makeTransparent = true;
                        }
                        else
                        {
                            color = this.getColorRamp(this.floatLineBuffer[pixel]);
                        }
                        
                        // The colour is stored low byte first: 0x00336699 writes 0x99, 0x66 and
                        // 0x33.
                        _buffer[_offset + index] = (byte)((int)color & 255);
                        _buffer[_offset + index + 1] = (byte)(((int)color >> 8) & 255);
                        _buffer[_offset + index + 2] = (byte)((int)color >> 16);
                        index = index + ((int)3);
                        pixel = pixel + ((int)1);
                    }
                     while (!(pixel == lastPixel));
                }
                
                Elrevia.Vcl.TColor lastColor;
                if (this.floatLineBuffer[pixelEnd - 1] == this.FNoDataValue)
                {
                    lastColor = this.colorNoData;
                    this.makeTransparent = true;
                }
                else
                {
                    lastColor = this.getColorRamp(this.floatLineBuffer[pixelEnd - 1]);
                }
                
                // The last pixel is packed by shifting lastColor eight bits at a time, giving the
                // same byte order as the loop.
                _buffer[_offset + index] = (byte)((int)lastColor & 255);
                lastColor = (Elrevia.Vcl.TColor)((int)lastColor >> 8);
                _buffer[_offset + index + 1] = (byte)((int)lastColor & 255);
                lastColor = (Elrevia.Vcl.TColor)((int)lastColor >> 8);
                _buffer[_offset + index + 2] = (byte)((int)lastColor & 255);
            }
            catch (System.Exception error)
            {
                // Same unwrapping and read-error replacement as in OpenFile.
                object raised = (error is System.Runtime.CompilerServices.RuntimeWrappedException ?
                ((System.Runtime.CompilerServices.RuntimeWrappedException)error).WrappedException:error);
                Elrevia.Delphi.Units.System.CurrentException = raised;
                throw new LorlaRel.NDK.EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEREAD, this.Path, 0);
            }
            
            return result;
        }
        
        /// <summary>
        /// Reads the single stored value under pixel _pt directly from the file into _ar[0],
        /// without touching the row cache. Returns false when the value equals FNoDataValue, though
        /// _ar[0] still receives it.
        /// </summary>
        protected internal override bool getNativeValue([System.Runtime.InteropServices.In()] Elrevia.Vcl.TPoint _pt, [System.Runtime.InteropServices.In()] double[] _ar)
        {
            float floatValue = default(float) ;
            byte byteValue = default(byte) ;
            short shortValue = default(short) ;
            System.UInt16 valueSize;
            int columnOffset;
            int position;
            bool result;
            try
            {
                result = true;
                switch (this.sourceBitCount)
                {
                    case 8:
                        valueSize = 1;
                        break;
                    case 16:
                        valueSize = 2;
                        break;
                    default:
                        valueSize = 4;
                        break;
                }
                
                // The offset is (Y*FBitWidth + X) times the value width: 100 columns at 16 bits
                // with X 5 and Y 2 give 400 + 10 = 410.
                columnOffset = System.Convert.ToInt32(_pt.X * System.Convert.ToInt16(valueSize));
                position = System.Convert.ToInt32((System.Convert.ToInt32(_pt.Y) * this.FBitWidth * System.Convert.ToInt16(valueSize)) + columnOffset);
                this.fileStream.Seek(System.Convert.ToInt64(position), Elrevia.Vcl.TSeekOrigin.soBeginning);
                switch (this.sourceBitCount)
                {
                    case 8:
                        this.fileStream.Read(ref byteValue, 1);
                        break;
                    case 16:
                        this.fileStream.Read(ref shortValue, 2);
                        break;
                    default:
                        this.fileStream.Read(ref floatValue, 4);
                        break;
                }
                
                // Bytes are swapped for 16-bit and float values only when bigEndian is set; single
                // bytes need no swap.
                if (this.bigEndian)
                {
                    switch (this.sourceBitCount)
                    {
                        case 8:
                            _ar[0] = System.Convert.ToDouble(System.Convert.ToInt32(byteValue));
                            break;
                        case 16:
                            _ar[0] = System.Convert.ToDouble(LorlaRel.NDK.Units.GisLayerPixel.SwapSmallint(shortValue));
                            break;
                        default:
                            _ar[0] = System.Convert.ToDouble(LorlaRel.NDK.Units.GisLayerPixel.SwapSingle(floatValue));
                            break;
                    }
                }
                else
                {
                    switch (this.sourceBitCount)
                    {
                        case 8:
                            _ar[0] = System.Convert.ToDouble(System.Convert.ToInt32(byteValue));
                            break;
                        case 16:
                            _ar[0] = System.Convert.ToDouble(System.Convert.ToInt32(shortValue));
                            break;
                        default:
                            _ar[0] = System.Convert.ToDouble(floatValue);
                            break;
                    }
                }
                
                // The comparison is done in double against the float no-data value.
                if ((_ar[0] == this.FNoDataValue))
                {
                    result = false;
                }
                
            }
            catch (System.Exception error)
            {
                // Same unwrapping and read-error replacement as in OpenFile.
                object raised = (error is System.Runtime.CompilerServices.RuntimeWrappedException ?
                ((System.Runtime.CompilerServices.RuntimeWrappedException)error).WrappedException:error);
                Elrevia.Delphi.Units.System.CurrentException = raised;
                throw new LorlaRel.NDK.EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEREAD, this.Path, 0);
            }
            
            return result;
        }
        
        /// <summary>
        /// Copies _count float values of row _linenr, starting at column _startIdx, into _buffer
        /// from index 0; for example, _startIdx 10 and _count 5 copy columns 10 to 14 into
        /// _buffer[0] to _buffer[4]. Layers that are not native grids defer to the base class. Rows
        /// are loaded through the same cache as getGridLine. Returns _count when positive, else 0.
        /// </summary>
        protected internal override int getNativeLine(ref float[] _buffer, [System.Runtime.InteropServices.In()] int _linenr, [System.Runtime.InteropServices.In()] int _startIdx, [System.Runtime.InteropServices.In()] int _count)
        {
            int index;
            int readIndex;
            int lineNumber;
            int lineSize;
            int result;
            if ((!(this.FIsNativeGridImage)))
            {
                result = base.getNativeLine(ref _buffer, _linenr, _startIdx, _count);
            }
            else
            {
                result = 0;
                try
                {
                    lineNumber = _linenr;
                    // Same row loading as getGridLine: a row is loaded only when the row changes,
                    // and it is recorded in loadedLineIndex.
                    if ((this.loadedLineIndex != lineNumber))
                    {
                        int lastColumn;
                        switch (this.sourceBitCount)
                        {
                            case 8:
                                lineSize = this.FBitWidth << 0;
                                break;
                            case 16:
                                lineSize = this.FBitWidth << 1;
                                break;
                            default:
                                lineSize = this.FBitWidth << 2;
                                break;
                        }
                        
                        index = lineNumber * lineSize;
                        this.fileStream.Seek(System.Convert.ToInt64(index), Elrevia.Vcl.TSeekOrigin.soBeginning);
                        switch (this.sourceBitCount)
                        {
                            case 8:
                                this.fileStream.Read(ref this.byteLineBuffer, 0, lineSize);
                                lastColumn = this.FBitWidth - 1;
                                index = 0;
                                if (lastColumn >= index)
                                {
                                    lastColumn = lastColumn + ((int)1);
                                    do
                                    {
                                        this.floatLineBuffer[index] = System.Convert.ToSingle(System.Convert.ToInt32(this.byteLineBuffer[index]));
                                        index = index + ((int)1);
                                    }
                                     while (!(index == lastColumn));
                                }
                                
                                break;
                            case 16:
                                lastColumn = this.FBitWidth - 1;
                                readIndex = 0;
                                if (lastColumn >= readIndex)
                                {
                                    lastColumn = lastColumn + ((int)1);
                                    do
                                    {
                                        this.fileStream.Read(ref this.shortLineBuffer[readIndex], 2);
                                        readIndex = readIndex + ((int)1);
                                    }
                                     while (!(readIndex == lastColumn));
                                }
                                
                                if (this.bigEndian)
                                {
                                    lastColumn = this.FBitWidth - 1;
                                    index = 0;
                                    if (lastColumn >= index)
                                    {
                                        lastColumn = lastColumn + ((int)1);
                                        do
                                        {
                                            this.floatLineBuffer[index] = System.Convert.ToSingle(System.Convert.ToDouble(LorlaRel.NDK.Units.GisLayerPixel.SwapSmallint(this.shortLineBuffer[index])));
                                            index = index + ((int)1);
                                        }
                                         while (!(index == lastColumn));
                                    }
                                    
                                }
                                else
                                {
                                    lastColumn = this.FBitWidth - 1;
                                    index = 0;
                                    if (lastColumn >= index)
                                    {
                                        lastColumn = lastColumn + ((int)1);
                                        do
                                        {
                                            this.floatLineBuffer[index] = System.Convert.ToSingle(System.Convert.ToDouble(this.shortLineBuffer[index]));
                                            index = index + ((int)1);
                                        }
                                         while (!(index == lastColumn));
                                    }
                                    
                                }
                                
                                break;
                            default:
                            {
                                lastColumn = this.FBitWidth - 1;
                                readIndex = 0;
                                if (lastColumn >= readIndex)
                                {
                                    lastColumn = lastColumn + ((int)1);
                                    do
                                    {
                                        this.fileStream.Read(ref this.floatLineBuffer[readIndex], 4);
                                        readIndex = readIndex + ((int)1);
                                    }
                                     while (!(readIndex == lastColumn));
                                }
                                
                                if (this.bigEndian)
                                {
                                    this.convertLineToLE();
                                }
                                
                                break;
                            }
                        }
                        
                        this.loadedLineIndex = lineNumber;
                    }
                    
                    // _startIdx plus _count must not exceed FBitWidth, since the copy indexes
                    // floatLineBuffer directly.
                    int lastIndex = _count - 1;
                    index = 0;
                    if (lastIndex >= index)
                    {
                        lastIndex = lastIndex + ((int)1);
                        do
                        {
                            _buffer[index] = this.floatLineBuffer[index + _startIdx];
                            index = index + ((int)1);
                        }
                         while (!(index == lastIndex));
                    }
                    
                    if ((0 < _count))
                    {
                        result = _count;
                    }
                    
                }
                catch (System.Exception error)
                {
                    // Same unwrapping and read-error replacement as in OpenFile.
                    object raised = (error is System.Runtime.CompilerServices.RuntimeWrappedException ?
                    ((System.Runtime.CompilerServices.RuntimeWrappedException)error).WrappedException:error);
                    Elrevia.Delphi.Units.System.CurrentException = raised;
                    throw new LorlaRel.NDK.EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEREAD, this.Path, 0);
                }
                
            }
            
            return result;
        }
        
        /// <summary>
        /// Swaps the bytes of each of the FBitWidth floats in floatLineBuffer in place. Running it
        /// twice restores the original order, so it is called once, right after a big-endian float
        /// row is read.
        /// </summary>
        protected internal void convertLineToLE()
        {
            int index;
            int lastIndex = this.FBitWidth - 1;
            index = 0;
            if (lastIndex >= index)
            {
                lastIndex = lastIndex + ((int)1);
                do
                {
                    this.floatLineBuffer[index] = LorlaRel.NDK.Units.GisLayerPixel.SwapSingle(this.floatLineBuffer[index]);
                    index = index + ((int)1);
                }
                 while (!(index == lastIndex));
            }
            
        }
        
        /// <summary>
        /// Scans rows to find FMinZ and FMaxZ among values other than FNoDataValue, and sizes the
        /// byte or short scratch buffer for the current sourceBitCount. Rows are sampled evenly: a
        /// _zoom between 0 and 1 sets how many, otherwise up to 900 are used. It leaves
        /// floatLineBuffer holding the last sampled row without setting loadedLineIndex, which
        /// OpenFile sets to -1 beforehand, so the next grid read reloads its row.
        /// </summary>
        protected internal void prepareMinMaxZ([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.DefaultParameterValue(-1d)] double _zoom)
        {
            byte[] newBytes = default(byte[]) ;
            short[] newShorts = default(short[]) ;
            int index;
            double accumulator;
            int row;
            int lastIndex;
            double step;
            int lineSize;
            double targetRows;
            int lastRow;
            this.Alive();
            // Only 8 and 16 bits need a scratch buffer, since float rows are read straight into
            // floatLineBuffer. Each resize keeps the old contents that fit.
            switch (this.sourceBitCount)
            {
                case 8:
                    lineSize = this.FBitWidth << 0;
                    newBytes = new byte[System.Math.Max(this.FBitWidth, 0)];
                    {
                        byte[] oldBytes = this.byteLineBuffer;
                        int copyCount;
                        if ((this.FBitWidth > 0) && (!(oldBytes == null)))
                        {
                            copyCount = oldBytes.Length;
                            if ((this.FBitWidth < copyCount))
                            {
                                copyCount = this.FBitWidth;
                            }
                            
                            if ((0 < copyCount))
                            {
                                System.Array.Copy(((System.Array)(oldBytes)), ((System.Array)(newBytes)), copyCount);
                            }
                        }
                        
                    }
                    this.byteLineBuffer = newBytes;
                    break;
                case 16:
                {
                    lineSize = this.FBitWidth << 1;
                    newShorts = new short[System.Math.Max(this.FBitWidth, 0)];
                    {
                        short[] oldShorts = this.shortLineBuffer;
                        int copyCount;
                        if ((this.FBitWidth > 0) && (!(oldShorts == null)))
                        {
                            copyCount = oldShorts.Length;
                            if ((this.FBitWidth < copyCount))
                            {
                                copyCount = this.FBitWidth;
                            }
                            
                            if ((0 < copyCount))
                            {
                                System.Array.Copy(((System.Array)(oldShorts)), ((System.Array)(newShorts)), copyCount);
                            }
                        }
                        
                    }
                    this.shortLineBuffer = newShorts;
                    break;
                }
                default:
                    lineSize = this.FBitWidth << 2;
                    break;
            }
            
            // Zoom in (0, 1]: a height of 1000 at 0.25 gives 250 rows, and a result that rounds to
            // 0 becomes 1.
            if (((_zoom > 0) 
                        && (_zoom <= 1)))
            {
                targetRows = ((long)(System.Math.Round(((double)(this.FBitHeight * _zoom)))));
                if ((targetRows == 0))
                {
                    targetRows = 1;
                }
                
            }
            else if ((900 > this.FBitHeight))
            {
                // Without a usable zoom, all rows are scanned when there are fewer than 900,
                // otherwise 900.
                targetRows = this.FBitHeight;
            }
            else
            {
                targetRows = 900;
            }
            
            // Accumulator sampling: each row adds step, and a row is read whenever the sum reaches
            // 1. A height of 1800 with 900 targets gives step 0.5 and a start of 0.25, so rows 1,
            // 3, 5 and so on are read; a height of 500 gives step 1, so every row is read.
            step = targetRows / this.FBitHeight;
            accumulator = step / 2;
            lastRow = this.FBitHeight - 1;
            row = 0;
            if (lastRow >= row)
            {
                lastRow = lastRow + ((int)1);
                do
                {
                    accumulator = accumulator + step;
                    if ((accumulator >= 1))
                    {
                        accumulator = accumulator - 1;
                        // Same row offset as getGridLine: row times value width times FBitWidth,
                        // measured from the start of the file.
                        this.fileStream.Seek(((long)(lineSize * row)), Elrevia.Vcl.TSeekOrigin.soBeginning);
                        switch (this.sourceBitCount)
                        {
                            case 8:
                                this.fileStream.Read(ref this.byteLineBuffer, 0, lineSize);
                                lastIndex = this.FBitWidth - 1;
                                index = 0;
                                if (lastIndex >= index)
                                {
                                    lastIndex = lastIndex + ((int)1);
                                    do
                                    {
                                        this.floatLineBuffer[index] = System.Convert.ToSingle(System.Convert.ToInt32(this.byteLineBuffer[index]));
                                        index = index + ((int)1);
                                    }
                                     while (!(index == lastIndex));
                                }
                                
                                break;
                            case 16:
                                lastIndex = this.FBitWidth - 1;
                                index = 0;
                                if (lastIndex >= index)
                                {
                                    lastIndex = lastIndex + ((int)1);
                                    do
                                    {
                                        this.fileStream.Read(ref this.shortLineBuffer[index], 2);
                                        index = index + ((int)1);
                                    }
                                     while (!(index == lastIndex));
                                }
                                
                                if (this.bigEndian)
                                {
                                    lastIndex = this.FBitWidth - 1;
                                    index = 0;
                                    if (lastIndex >= index)
                                    {
                                        lastIndex = lastIndex + ((int)1);
                                        do
                                        {
                                            this.floatLineBuffer[index] = System.Convert.ToSingle(System.Convert.ToDouble(LorlaRel.NDK.Units.GisLayerPixel.SwapSmallint(this.shortLineBuffer[index])));
                                            index = index + ((int)1);
                                        }
                                         while (!(index == lastIndex));
                                    }
                                    
                                }
                                else
                                {
                                    lastIndex = this.FBitWidth - 1;
                                    index = 0;
                                    if (lastIndex >= index)
                                    {
                                        lastIndex = lastIndex + ((int)1);
                                        do
                                        {
                                            this.floatLineBuffer[index] = System.Convert.ToSingle(System.Convert.ToDouble(this.shortLineBuffer[index]));
                                            index = index + ((int)1);
                                        }
                                         while (!(index == lastIndex));
                                    }
                                    
                                }
                                
                                break;
                            default:
                            {
                                lastIndex = this.FBitWidth - 1;
                                index = 0;
                                if (lastIndex >= index)
                                {
                                    lastIndex = lastIndex + ((int)1);
                                    do
                                    {
                                        this.fileStream.Read(ref this.floatLineBuffer[index], 4);
                                        index = index + ((int)1);
                                    }
                                     while (!(index == lastIndex));
                                }
                                
                                if (this.bigEndian)
                                {
                                    this.convertLineToLE();
                                }
                                
                                break;
                            }
                        }
                        
                        lastIndex = this.FBitWidth - 1;
                        index = 0;
                        if (lastIndex >= index)
                        {
                            lastIndex = lastIndex + ((int)1);
                            do
                            {
                                // No-data values are left out; if every sampled value is no-data,
                                // FMinZ and FMaxZ keep their starting extremes.
                                if ((this.floatLineBuffer[index] != this.FNoDataValue))
                                {
                                    if ((this.floatLineBuffer[index] < this.FMinZ))
                                    {
                                        this.FMinZ = this.floatLineBuffer[index];
                                    }
                                    
                                    if ((this.floatLineBuffer[index] > this.FMaxZ))
                                    {
                                        this.FMaxZ = this.floatLineBuffer[index];
                                    }
                                    
                                }
                                
                                index = index + ((int)1);
                            }
                             while (!(index == lastIndex));
                        }
                        
                    }
                    
                    row = row + ((int)1);
                }
                 while (!(row == lastRow));
            }
            
        }
        
        /// <summary>
        /// Fills the three lookup tables with linear ramps of different slopes, each clamped at
        /// 255; OpenFile uses them instead of identity tables when there are more than three bands.
        /// </summary>
        protected internal void prepareCBTables()
        {
            int value;
            int index = 0;
            do
            {
                // First table: index*110/21, so index 48 gives 251, and index 49 reaches 256 and
                // is clamped.
                value = (index * 110) / 21;
                if ((value < 255))
                {
                    this.redLut[index] = System.Convert.ToByte(value);
                }
                else
                {
                    this.redLut[index] = 255;
                }
                
                // Second table: index*110/18, so index 41 gives 250, and index 42 is clamped.
                value = (index * 110) / 18;
                if ((value < 255))
                {
                    this.greenLut[index] = System.Convert.ToByte(value);
                }
                else
                {
                    this.greenLut[index] = 255;
                }
                
                // Third table: index*110/46, so index 106 gives 253, and index 107 and above get
                // 255.
                value = (index * 110) / 46;
                if ((value < 255))
                {
                    this.blueLut[index] = System.Convert.ToByte(value);
                }
                else
                {
                    this.blueLut[index] = 255;
                }
                
                index = index + ((int)1);
            }
             while (!(index == 256));
        }
        
        /// <summary>
        /// Reads one header line and splits it into an upper-cased key in Tokens[0] and value in
        /// Tokens[1]. Both are cleared first, so at end of file they stay empty, which ReadHeader
        /// takes as the end. Only spaces and carriage returns separate tokens: leading separators
        /// and the gap between key and value are skipped, and the first separator after the value
        /// ends the scan. Example: "  key  12 extra" gives KEY and 12.
        /// </summary>
        private static void ReadKeyValue([System.Runtime.InteropServices.In()] ref ParseStates.ParseState state)
        {
            state.Tokens[0] = "";
            state.Tokens[1] = "";
            if (!(state.Reader.Eof()))
            {
                // Takes the text of the current line, then ReadLn moves the reader on to the next
                // one.
                state.Source = state.Reader.ReadWideString();
                state.Reader.ReadLn();
                int lastPosition;
                int position;
                int tokenIndex = 0;
                string line = state.Source;
                lastPosition = (line == null) ? 0 : line.Length;
                position = ((int)1);
                if ((lastPosition >= position))
                {
                    lastPosition = lastPosition + ((int)1);
                    do
                    {
                        char current = state.Source[position - 1];
                        // Tabs are not separators, so a tab-separated pair stays in Tokens[0] with
                        // an empty value.
                        if ((current == '\r') 
                                    || (current == ' '))
                        {
                            // The switch to the value happens only once the key has text, so
                            // leading spaces are skipped.
                            if ((tokenIndex == 0) 
                                        && (!(Elrevia.Delphi.Units.System.CompareStrings(state.Tokens[0], "") == 0)))
                            {
                                tokenIndex = 1;
                            }
                            else if ((tokenIndex == 1) 
                                        && (!(Elrevia.Delphi.Units.System.CompareStrings(state.Tokens[1], "") == 0)))
                            {
                                break;
                            }
                            
                        }
                        else
                        {
                            // UpCase lets key matching ignore the case used in the file; values
                            // are upper-cased as well.
                            state.Tokens[tokenIndex] = (state.Tokens[tokenIndex] + Elrevia.Delphi.Units.System.CharToString(Elrevia.Delphi.Units.System.UpCase(state.Source[position - 1])));
                        }
                        
                        position = position + ((int)1);
                    }
                     while (!(position == lastPosition));
                }
                
            }
            
        }
        
        /// <summary>
        /// Factory creating TGIS_LayerBIL layers; it records the layer type handle and sets the
        /// base pixel factory as its parent.
        /// </summary>
        [System.CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class BilLayerFactory : LorlaRel.NDK.TGIS_LayerPixel.PixelLayerFactoryBase
        {
            /// <summary>
            /// Shared instance created by the static constructor.
            /// </summary>
            public static BilLayerFactory Instance;
            
            public BilLayerFactory()
                : base()
            {
                this.FInstanceTypeHandle = typeof(TGIS_LayerBIL).TypeHandle;
                this.FClassParent = TGIS_LayerPixel.PixelLayerFactoryBase.Instance;
                return;
            }
            
            /// <summary>
            /// Creates Instance, then forces TGIS_LayerBIL's static constructor, which in turn runs
            /// the unit class constructor.
            /// </summary>
            static BilLayerFactory()
            {
                TGIS_LayerBIL.BilLayerFactory.Instance = new TGIS_LayerBIL.BilLayerFactory();
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_LayerBIL).TypeHandle);
                return;
            }
            
            /// <summary>
            /// Each call returns a new, unopened layer with the defaults set by its constructor.
            /// </summary>
            public override object CreateInstance()
            {
                object layer = new TGIS_LayerBIL();
                return layer;
            }
        }
        
    }
}
