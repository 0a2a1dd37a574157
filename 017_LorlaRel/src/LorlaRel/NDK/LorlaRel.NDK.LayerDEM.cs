/*
 * Loads a fixed-width ASCII elevation grid into memory and shows it as a pixel layer. OpenLayer
 * checks the file extension, opens the data stream, calls setHdrInfo, and then has prepareImage
 * parse every column profile into the Elevations matrix before the extent, units and base layer
 * are set up. The parser reads the file in chunks of up to 1024 bytes held in a LayerOptions
 * record. skipToProfileHeader, readProfileHeader and readField find and decode that record's six-
 * and 24-character fields. After loading, ReadLineBytes colors rows through the color ramp, and
 * getNativeValue and getNativeLine return the raw floats, treating FNoDataValue cells as empty.
 */
namespace LorlaRel.NDK {
    using Records;

    using BufferRecords;

    using System;


    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerDEM")]
    public partial class TGIS_LayerDEM : TGIS_LayerPixel {

        internal int ReservedIndexA;

        internal int ReservedIndexB;

        /// <summary>
        /// Multiplier that prepareImage applies to each raw profile value before adding the
        /// profile's MaxScale.
        /// </summary>
        internal double ValueScale;

        internal int ReservedIndexC;

        /// <summary>
        /// Jagged matrix indexed [row][column]. prepareImage fills each column from the last row
        /// upward, so row 0 holds the northernmost samples.
        /// </summary>
        internal float[][] Elevations;

        /// <summary>
        /// Becomes Path only when the extension matches in OpenLayer. If it is never set,
        /// File.Exists sees no file and the header is not read.
        /// </summary>
        internal string HeaderPath;

        internal float[] LineBuffer;

        internal int LastLoadedLine;

        /// <summary>
        /// Code 1 selects feet and 2 selects meters. Any other value leaves VerticalUnits as it
        /// was.
        /// </summary>
        internal int VerticalUnitCode;

        /// <summary>
        /// Code 0 converts the extent from radians to degrees, 1 means feet, 2 means meters, and 3
        /// divides by 3600 into degrees. Other codes change neither the units nor the extent.
        /// </summary>
        internal int HorizontalUnitCode;

        /// <summary>
        /// The layer is flagged persistent and as a grid image, so its cells carry values rather
        /// than only colors.
        /// </summary>
        public TGIS_LayerDEM() {
            FSubType |= TGIS_LayerSubType.gisLayerSubTypePersistent;
            FIsGridImage = true;
        }

        /// <summary>
        /// Runs the class constructor of the matching unit type before any instance of this layer
        /// is used.
        /// </summary>
        static TGIS_LayerDEM() {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerDEM).TypeHandle);
        }

        protected internal override unsafe void OpenLayer() {
            // Zero extent, used as the layer extent when no header file exists.
            TGIS_Extent extent = LorlaRel.NDK.Units.GisDefs.GisExtent(0, 0, 0, 0);
            try {
                string fileExt = LorlaRel.NDK.Units.GisDefs.GetFileExt(Path);
                string upperExt;
                // Only an extension that compares unequal to null is upper-cased. Otherwise
                // upperExt is empty and the check below fails.
                if (Elrevia.Delphi.Units.System.bdb(fileExt, null) != 0) {
                    upperExt = fileExt.ToUpper();
                }
                else {
                    upperExt = "";
                }
                // On a match, the header is read from the data file itself.
                if (Elrevia.Delphi.Units.System.bdb(upperExt, TextHelpers.DecodeBase64Unicode("LgBEAEUATQA=")) == 0) {
                    HeaderPath = Path;
                }
                if (System.IO.File.Exists(HeaderPath)) {
                    try {
                        // prepareImage later seeks and reads through this same fileStream, so the
                        // stream must be opened before it.
                        fileStream = new Elrevia.Vcl.TFileStream(Path, (ushort)0);
                        setHdrInfo();
                    }
                    catch (System.Exception ex) {
                        { object wrapped = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex; Elrevia.Delphi.Units.System.baf = wrapped; }
                        // Any failure while opening or reading the header is reported as a
                        // file-read EGIS_Exception for Path. The original exception is kept in baf
                        // first.
                        throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEREAD, Path, 0);
                    }
                } else {
                    Extent = extent;
                }
                // The rendered image is always 24-bit RGB, three bytes per pixel, with no palette.
                realBitCount = 24;
                colorsNo = 0;
                bitmapInfo.bmiHeader.biSize = (uint)sizeof(Elrevia.Vcl.tagBITMAPINFOHEADER);
                bitmapInfo.bmiHeader.biWidth = 0;
                bitmapInfo.bmiHeader.biHeight = 0;
                bitmapInfo.bmiHeader.biPlanes = 1;
                bitmapInfo.bmiHeader.biBitCount = 24;
                bitmapInfo.bmiHeader.biCompression = 0;
                bitmapInfo.bmiHeader.biSizeImage = 0;
                bitmapInfo.bmiHeader.biXPelsPerMeter = 0;
                bitmapInfo.bmiHeader.biYPelsPerMeter = 0;
                bitmapInfo.bmiHeader.biClrUsed = 0;
                bitmapInfo.bmiHeader.biClrImportant = 0;
                intBitCount = 24;
                // Must be set before prepareImage, which writes this value into empty cells and
                // compares raw values against it.
                FNoDataValue = -32767;
                Params.Pixel.GridNoValue = FNoDataValue;
                // Bytes per row rounded up to whole bytes. For a width of 100, (100*24+7)/8 = 300.
                realLineWidth = (FBitWidth * realBitCount + 7) / 8;
                intLineWidth = FBitWidth * 3;
                LineBuffer = resizeArray(LineBuffer, FBitHeight);
                LastLoadedLine = -1;
                // prepareImage uses FExtent.YMin and scaleY as they are now, before setExtent
                // below converts the extent units.
                prepareImage();
                extent = Extent;
                // Worked values: under code 0, an XMin of 0.5 becomes about 28.648 degrees. Under
                // code 3, 360000 becomes 100.
                switch (HorizontalUnitCode) {
                    case 0:
                        this.Units.Units = TGIS_UnitsType.gisUnitsTypeDegreeDecimal;
                        extent.XMin = extent.XMin * 180 / System.Math.PI;
                        extent.YMin = extent.YMin * 180 / System.Math.PI;
                        extent.XMax = extent.XMax * 180 / System.Math.PI;
                        extent.YMax = extent.YMax * 180 / System.Math.PI;
                        break; 
                    case 1:
                        this.Units.Units = TGIS_UnitsType.gisUnitsTypeFoot;
                        break; 
                    case 2:
                        this.Units.Units = TGIS_UnitsType.gisUnitsTypeMeter;
                        break; 
                    case 3:
                        this.Units.Units = TGIS_UnitsType.gisUnitsTypeDegreeDecimal;
                        extent.XMin = extent.XMin / 3600;
                        extent.YMin = extent.YMin / 3600;
                        extent.XMax = extent.XMax / 3600;
                        extent.YMax = extent.YMax / 3600;
                        break;
                }
                switch (VerticalUnitCode) {
                    case 1:
                        VerticalUnits.Units = TGIS_UnitsType.gisUnitsTypeFoot;
                        break;
                    case 2:
                        VerticalUnits.Units = TGIS_UnitsType.gisUnitsTypeMeter;
                        break;
                }
                setExtent(extent);
                // Sets the first entry of each channel's transparency table before the base layer
                // opens.
                redTransp[0] = true;
                greenTransp[0] = true;
                blueTransp[0] = true;
                // The base class opens only after the size, line widths, extent and units are
                // final.
                base.OpenLayer();
                if (System.IO.File.Exists(Path)) {
                    // The file age is taken only when the data file exists.
                    FAge = (System.DateTime)LorlaRel.NDK.Units.GisDefs.GisFileAge(Path);
                }
                object[] sizeArgs = new object[]{FBitWidth, FBitHeight};
                // The info text is a fixed format string filled with the grid width and height.
                FFileInfo = Elrevia.Vcl.Units.SysUtils.Format(TextHelpers.DecodeBase64Unicode("VQBTAEcAUwAgAEQAaQBnAGkAdABhAGwAIABFAGwAZQB2AGEAdABpAG8AbgAgAE0AbwBkAGUAbAAgAEEAUwBDAEkASQAgAEcAcgBpAGQAIAAoAEQARQBNACkADQAKACUAZAAgAHgAIAAlAGQA"), sizeArgs);
            }
            catch (System.Exception ex) {
                { object wrapped = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex; Elrevia.Delphi.Units.System.baf = wrapped; }
                // Errors from prepareImage, including a StrToInt failure on a bad header field,
                // all end up here as the same file-read exception.
                throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEREAD, Path, 0);
            }
        }

        /// <summary>
        /// Each pass of the column loop reads one profile into one column. Offset counts the file
        /// bytes not yet read into the chunk, Kind counts the valid bytes in the chunk, and Group
        /// counts the values still expected in the profile.
        /// </summary>
        protected internal void prepareImage() {
            LayerOptions profile = default(LayerOptions);
            try {
                int height = FBitHeight;
                int width = FBitWidth;
                // New arrays start at 0. Columns left unfilled after an early break therefore read
                // as 0, not as no-data.
                Elevations = resizeArray(Elevations, height);
                for (int row = 0; row < height; row++) {
                    Elevations[row] = resizeArray(Elevations[row], width);
                }
                profile.UinnsNh0Z = resizeArray(profile.UinnsNh0Z, 1024);
                // Profile data starts at byte 894, so all bytes from there to the end of the
                // stream are treated as remaining input.
                fileStream.Seek(894, Elrevia.Vcl.TSeekOrigin.soBeginning);
                // Order is the lowest profile index allowed. After each profile it is raised to
                // that profile's Level.
                profile.Order = 0;
                profile.Offset = fileStream.Size - 894;
                // IsVisible stays true only until skipToProfileHeader has matched the stricter
                // first-profile pattern.
                profile.IsVisible = true;
                int columnCount = FBitWidth;
                for (int column = 0; column < columnCount; column++) {
                    // Chunk size is min(1024, remaining bytes). With 700 bytes left, Kind becomes
                    // 700.
                    if (profile.Offset >= 1024) {
                        profile.Kind = 1024;
                    }
                    else {
                        profile.Kind = (int)profile.Offset;
                    }
                    int requested = profile.Kind;
                    fileStream.Read(ref profile.UinnsNh0Z, profile.Kind);
                    // Trims Kind and Offset by any bytes before the header. A Kind of 0 means no
                    // header was found, which ends the whole load.
                    skipToProfileHeader(ref profile);
                    if (profile.Kind == 0) {
                        break;
                    }
                    // If leading bytes were skipped, the stream is rewound to the header start and
                    // refilled, so the header sits at buffer index 0. For example, with 1024 bytes
                    // read and the header at 40, Kind is 984 and the seek goes back 984.
                    if (profile.Kind < requested) {
                        fileStream.Seek(-profile.Kind, Elrevia.Vcl.TSeekOrigin.soCurrent);
                        if (profile.Offset >= 1024) {
                            profile.Kind = 1024;
                        }
                        else {
                            profile.Kind = (int)profile.Offset;
                        }
                        fileStream.Read(ref profile.UinnsNh0Z, profile.Kind);
                    }
                    // Offset now counts only the bytes beyond the current chunk.
                    profile.Offset = profile.Offset - profile.Kind;
                    bool lineBreakFound = false;
                    // A profile index lower than Order stops the load, leaving later columns
                    // unfilled.
                    if (!readProfileHeader(ref profile)) {
                        break;
                    }
                    // Rows between the grid bottom and the profile's first Y are left empty. With
                    // MinScale 1200, YMin 1000 and scaleY 30, the result is 6.67, which rounds to
                    // 7 no-data rows. Values above FBitHeight are capped.
                    int skipped = (int)(long)System.Math.Round(System.Math.Abs((profile.MinScale - FExtent.YMin) / -scaleY));
                    if (skipped > FBitHeight) {
                        skipped = FBitHeight;
                    }
                    // Values start right after the 144-byte header, whose last 24-character field
                    // ends at byte 144.
                    int position = 144;
                    int row = FBitHeight - 1;
                    for (int k = 0; k < skipped; k++) {
                        Elevations[row][column] = FNoDataValue;
                        row--;
                    }
                    int rowCount = FBitHeight;
                    for (int k = skipped; k < rowCount; k++) {
                        readField(ref profile, position, 6);
                        position = position + 6;
                        // A field of only spaces ends this profile early.
                        if (profile.IsReadOnly) {
                            break;
                        }
                        float value = (float)LorlaRel.NDK.Units.GisDefs.DotStrToFloat(profile.Label);
                        // Values are stored only while Group is positive. A raw 120 with
                        // ValueScale 0.5 and MaxScale 300 gives 360. Raw no-data values are kept
                        // unscaled.
                        if (profile.Group > 0) {
                            if (value != FNoDataValue) {
                                Elevations[row][column] = (float)(value * ValueScale + profile.MaxScale);
                            }
                            else {
                                Elevations[row][column] = value;
                            }
                            profile.Group = profile.Group - 1;
                        }
                        row--;
                        // The next six-character field would run past the chunk, so the chunk is
                        // refilled if values remain, otherwise the profile ends.
                        if (position + 6 > profile.Kind) {
                            if (profile.Group > 0) {
                                int pending = 0;
                                int remaining = profile.Kind - position;
                                // Counts the tail bytes that are not CR or LF. When a line break
                                // is present, that many bytes are put back into Offset and
                                // rewound, so they are read again at the start of the new chunk.
                                for (int offset = 0; offset < remaining; offset++) {
                                    if (!((profile.UinnsNh0Z[position + offset] == (byte)13) || (profile.UinnsNh0Z[position + offset] == (byte)10))) {
                                        pending++;
                                    }
                                    else {
                                        lineBreakFound = true;
                                    }
                                }
                                if (lineBreakFound) {
                                    profile.Offset = profile.Offset + pending;
                                }
                                if (profile.Offset >= 1024) {
                                    profile.Kind = 1024;
                                }
                                else {
                                    profile.Kind = (int)profile.Offset;
                                }
                                profile.Offset = profile.Offset - profile.Kind;
                                if (lineBreakFound) {
                                    fileStream.Seek(-pending, Elrevia.Vcl.TSeekOrigin.soCurrent);
                                }
                                fileStream.Read(ref profile.UinnsNh0Z, profile.Kind);
                                position = 0;
                            }
                            else {
                                break;
                            }
                        }
                    }
                    // Puts the unparsed rest of the chunk back into the stream and into Offset, so
                    // the next profile's search starts right after the last field read.
                    if (lineBreakFound) {
                        fileStream.Seek(position - profile.Kind, Elrevia.Vcl.TSeekOrigin.soCurrent);
                        profile.Offset = profile.Offset + profile.Kind - position;
                    }
                    profile.Order = profile.Level;
                    // Any rows above the profile's data are marked as no-data.
                    while (row >= 0) {
                        Elevations[row][column] = FNoDataValue;
                        row--;
                    }
                }
            }
            finally {
                // The finally block releases the chunk buffer even when parsing throws.
                profile.UinnsNh0Z = new byte[0];
            }
        }

        /// <summary>
        /// Converts part of one grid row into three bytes per pixel. _start and _bytes are byte
        /// counts: with _start 30 and _bytes 15, pixels 10 to 14 are written. The last pixel is
        /// handled after the loop. _bytes is returned as the count written.
        /// </summary>
        protected internal override int ReadLineBytes(ref byte[] _buffer, [System.Runtime.InteropServices.In]int _offset, [System.Runtime.InteropServices.In]int _linenr, [System.Runtime.InteropServices.In]int _start, [System.Runtime.InteropServices.In]int _bytes) {
            Elrevia.Vcl.TColor color;
            try {
                int pixels = _bytes / 3;
                int first = _start / 3;
                int last = first + pixels - 1;
                int position = 0;
                for (int column = first; column < last; column++) {
                    if (Elevations[_linenr][column] == FNoDataValue) {
                        color = colorNoData;
                        // Writes the color's low, middle and high bytes in that order.
                        _buffer[_offset + position] = (byte)((int)color);
                        _buffer[_offset + position + 1] = (byte) ((uint)((int)color) >> 8);
                        _buffer[_offset + position + 2] = (byte) ((uint)((int)color) >> 16);
                        // Any no-data pixel turns on transparency for the image.
                        makeTransparent = true;
                    }
                    else {
                        color = getColorRamp(Elevations[_linenr][column]);
                        _buffer[_offset + position] = (byte)((int)color);
                        _buffer[_offset + position + 1] = (byte) ((uint)((int)color) >> 8);
                        _buffer[_offset + position + 2] = (byte) ((uint)((int)color) >> 16);
                    }
                    position = position + 3;
                }
                if (Elevations[_linenr][last] == FNoDataValue) {
                    makeTransparent = true;
                    color = colorNoData;
                }
                else {
                    color = getColorRamp(Elevations[_linenr][last]);
                }
                _buffer[_offset + position] = (byte)((int)color & 255);
                _buffer[_offset + position + 1] = (byte)(((uint)((int)color) >> 8) & 255);
                _buffer[_offset + position + 2] = (byte)(((uint)((int)color) >> 16) & 255);
            }
            catch (System.Exception ex) {
                { object wrapped = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex; Elrevia.Delphi.Units.System.baf = wrapped; }
                throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEREAD, Path, 0);
            }
            return _bytes;
        }

        /// <summary>
        /// _pt.Y selects the row and _pt.X the column. A no-data cell returns false, with the
        /// sentinel still placed in _ar[0]. An index outside the grid surfaces as a file-read
        /// EGIS_Exception.
        /// </summary>
        protected internal override bool getNativeValue([System.Runtime.InteropServices.In]Elrevia.Vcl.TPoint _pt, [System.Runtime.InteropServices.In]double[] _ar) {
            bool result;
            try {
                result = true;
                _ar[0] = Elevations[_pt.Y][_pt.X];
                if (_ar[0] == FNoDataValue) {
                    result = false;
                }
            }
            catch (System.Exception ex) {
                { object wrapped = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex; Elrevia.Delphi.Units.System.baf = wrapped; }
                throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEREAD, Path, 0);
            }
            return result;
        }

        /// <summary>
        /// Copies _count raw values, starting at column _startIdx, into _buffer from index 0. Every
        /// path returns 0.
        /// </summary>
        protected internal override int getNativeLine(ref float[] _buffer, [System.Runtime.InteropServices.In]int _linenr, [System.Runtime.InteropServices.In]int _startIdx, [System.Runtime.InteropServices.In]int _count) {
            try {
                if ((_linenr < 0) || (_linenr > FBitHeight)) {
                    // A rejected line number clears baf and leaves _buffer unchanged.
                    Elrevia.Delphi.Units.System.baf = null;
                    return 0;
                }
                for (int index = 0; index < _count; index++) {
                    _buffer[index] = Elevations[_linenr][index + _startIdx];
                }
            }
            catch (System.Exception ex) {
                { object wrapped = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex; Elrevia.Delphi.Units.System.baf = wrapped; }
                throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEREAD, Path, 0);
            }
            return 0;
        }

        /// <summary>
        /// The Disposed_ flag makes repeated calls no-ops. Dormant runs before the grid is released
        /// and the base class disposes.
        /// </summary>
        public override void Dispose() {
            if (!Disposed_) {
                Dormant();
                Elevations = null;
                base.Dispose();
                Disposed_ = true;
            }
        }

        /// <summary>
        /// Always returns a new array, with negative lengths treated as 0, and copies the common
        /// prefix. A 5-element source resized to 3 keeps its first 3 elements. A null source gives
        /// default values.
        /// </summary>
        private static T[] resizeArray<T>(T[] source, int length) {
            T[] result = new T[length < 0 ? 0 : length];
            if ((source != null) && (length > 0)) {
                System.Array.Copy(source, result, System.Math.Min(source.Length, length));
            }
            return result;
        }

        /// <summary>
        /// Sizes Title to exactly length characters, then passes each byte from start, with 'D'
        /// turned into 'E', to bds for that character position.
        /// </summary>
        private static void readText([System.Runtime.InteropServices.In]ref BufferRecord record, int start, int length) {
            string text = record.Title;
            if (text == null) {
                text = string.Empty;
            }
            if (length > text.Length) {
                text = text.PadRight(length);
            }
            else {
                text = text.Substring(0, length);
            }
            record.Title = text;
            for (int index = 0; index < length; index++) {
                if (record.UinnsNh0Z[start] == (byte)68) {
                    Elrevia.Delphi.Units.System.bds(ref record.Title, index, (char)69);
                }
                else {
                    Elrevia.Delphi.Units.System.bds(ref record.Title, index, (char)record.UinnsNh0Z[start]);
                }
                start = start + 1;
            }
        }

        /// <summary>
        /// Scans from index 1 for a digit 1 to 9. For later profiles the first such digit is taken.
        /// For the first profile the digit must also be followed by five spaces and another digit
        /// six bytes on, so "1     1" matches. With no match, Kind becomes 0.
        /// </summary>
        private static void skipToProfileHeader([System.Runtime.InteropServices.In]ref LayerOptions profile) {
            int position = 0;
            while (true) {
                position = position + 1;
                if (position >= profile.Kind) {
                    profile.Kind = 0;
                    return;
                }
                if ((profile.UinnsNh0Z[position] >= (byte)49) && (profile.UinnsNh0Z[position] <= (byte)57)) {
                    if (!profile.IsVisible) {
                        break;
                    }
                    if ((profile.UinnsNh0Z[position + 6] >= (byte)49) && (profile.UinnsNh0Z[position + 6] <= (byte)57)) {
                        int offset = 1;
                        do {
                            if (profile.UinnsNh0Z[position + offset] != 32) {
                                break;
                            }
                            offset++;
                        } while (offset != 7);
                        if (offset >= 6) {
                            profile.IsVisible = false;
                            break;
                        }
                    }
                }
            }
            // Steps past the digits to the next space and remembers the last CR or LF crossed. The
            // header then starts after that line break, or six bytes before the space when none
            // was crossed. A digit at 5 with a space at 6 gives a start of 0.
            int lineStart = 0;
            while (profile.UinnsNh0Z[position] != 32) {
                position++;
                if ((profile.UinnsNh0Z[position] == (byte)13) || (profile.UinnsNh0Z[position] == (byte)10)) {
                    lineStart = position;
                }
            }
            if (lineStart == 0) {
                lineStart = position - 6;
            }
            else {
                lineStart++;
            }
            // Drops the bytes before the header from both the valid chunk length and the remaining
            // count.
            profile.Kind = profile.Kind - lineStart;
            profile.Offset = profile.Offset - lineStart;
        }

        /// <summary>
        /// Sizes Label to length characters and copies the bytes as characters, turning 'D' into
        /// 'E'. IsReadOnly stays true only when every byte is a space or a 'D'.
        /// </summary>
        private static void readField([System.Runtime.InteropServices.In]ref LayerOptions profile, int start, int length) {
            string text = profile.Label;
            if (text == null) {
                text = string.Empty;
            }
            if (length > text.Length) {
                text = text.PadRight(length);
            }
            else {
                text = text.Substring(0, length);
            }
            profile.Label = text;
            profile.IsReadOnly = true;
            for (int index = 0; index < length; index++) {
                if (profile.UinnsNh0Z[start] == (byte)68) {
                    Elrevia.Delphi.Units.System.bds(ref profile.Label, index, (char)69);
                }
                else {
                    Elrevia.Delphi.Units.System.bds(ref profile.Label, index, (char)profile.UinnsNh0Z[start]);
                    if (profile.UinnsNh0Z[start] != 32) {
                        profile.IsReadOnly = false;
                    }
                }
                start = start + 1;
            }
        }

        /// <summary>
        /// The first two six-character fields are 1-based indices converted to 0-based, so "1"
        /// becomes 0. A Level below Order returns false before the rest is parsed. StrToInt throws
        /// on text that is not an integer.
        /// </summary>
        private static bool readProfileHeader([System.Runtime.InteropServices.In]ref LayerOptions profile) {
            bool result = true;
            readField(ref profile, 0, 6);
            profile.Rank = Elrevia.Vcl.Units.SysUtils.StrToInt(profile.Label) - 1;
            readField(ref profile, 6, 6);
            profile.Level = Elrevia.Vcl.Units.SysUtils.StrToInt(profile.Label) - 1;
            if (profile.Level < profile.Order) {
                result = false;
            }
            else {
                readField(ref profile, 12, 6);
                profile.Group = Elrevia.Vcl.Units.SysUtils.StrToInt(profile.Label);
                readField(ref profile, 18, 6);
                profile.Mode = Elrevia.Vcl.Units.SysUtils.StrToInt(profile.Label);
                // The five 24-character real fields are Scale, MinScale, MaxScale, OffsetX and
                // OffsetY, at offsets 24 to 120.
                readField(ref profile, 24, 24);
                profile.Scale = (double)LorlaRel.NDK.Units.GisDefs.DotStrToFloat(profile.Label);
                readField(ref profile, 48, 24);
                profile.MinScale = (double)LorlaRel.NDK.Units.GisDefs.DotStrToFloat(profile.Label);
                readField(ref profile, 72, 24);
                profile.MaxScale = (double)LorlaRel.NDK.Units.GisDefs.DotStrToFloat(profile.Label);
                readField(ref profile, 96, 24);
                profile.OffsetX = (double)LorlaRel.NDK.Units.GisDefs.DotStrToFloat(profile.Label);
                readField(ref profile, 120, 24);
                profile.OffsetY = (double)LorlaRel.NDK.Units.GisDefs.DotStrToFloat(profile.Label);
            }
            return result;
        }

        /// <summary>
        /// Factory through which the pixel layer framework creates DEM layers, with edy as its
        /// parent class.
        /// </summary>
        [System.CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class DemFactory : TGIS_LayerPixel.PixelLayerFactoryBase {
            /// <summary>
            /// Shared factory, created once by the static constructor below.
            /// </summary>
            public static TGIS_LayerDEM.DemFactory Instance;

            public DemFactory() {
                FInstanceTypeHandle = typeof(TGIS_LayerDEM).TypeHandle;
                FClassParent = TGIS_LayerPixel.PixelLayerFactoryBase.edy;
            }

            /// <summary>
            /// Creates the shared Instance and makes sure TGIS_LayerDEM's own static constructor
            /// has run.
            /// </summary>
            static DemFactory() {
                Instance = new TGIS_LayerDEM.DemFactory();
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_LayerDEM).TypeHandle);
            }

            /// <summary>
            /// Returns a new, unopened layer. OpenLayer must still run before any elevations exist.
            /// </summary>
            public override object CreateNew() {
                object layer = new TGIS_LayerDEM();
                return layer;
            }
        }
    }
}
