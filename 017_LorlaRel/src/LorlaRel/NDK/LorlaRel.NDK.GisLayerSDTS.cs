/*
 * Loads an SDTS raster grid through a raster reader that wraps the SDTS transfer object, and
 * serves its samples both as raw values and as 24-bit colored lines. LoadLayer needs FFileSDTS to
 * be set first. It builds rasterFile, copies the size, cell scale, min/max and no-data values from
 * the reader, then sets the extent and bitmap header before calling base.LoadLayer. ReadLineBytes,
 * getNativeValue and getNativeLine all index the one buffer returned by get_RasterData(0, 0) as
 * row * rowStride + column * bytesPerSample. They decode 2-byte samples as signed little-endian
 * 16-bit integers and any other size as 32-bit floats. Dormant frees the reader and the transfer,
 * and Alive reopens both from Path.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

using LorlaRel.NDK;
using Units = LorlaRel.NDK.Units;
using Elrevia.Vcl;
using Elrevia.Delphi;
using Elrevia.Vcl.Units;
using Math = System.Math;

namespace LorlaRel.NDK
{
    /// <summary>
    /// SDTS raster layer object.
    /// </summary>
    
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerSDTS")]
    public class TGIS_LayerSDTS_RPE : TGIS_LayerPixel
    {
        /// <summary>
        /// Null value that the raster reader reports for layer 0, kept separately from the no-data
        /// value used in comparisons.
        /// </summary>
        internal double nullValue;
        /// <summary>
        /// Sample width in bytes: 2 selects signed 16-bit decoding, and every other value selects
        /// 32-bit float decoding in the readers below.
        /// </summary>
        internal int bytesPerSample;
        /// <summary>
        /// Row number passed to the most recent getNativeLine call.
        /// </summary>
        internal int currentLine;

        /// <summary>
        /// Forces the unit-level class constructor to run before this type is used.
        /// </summary>
        static TGIS_LayerSDTS_RPE()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Units.GisLayerSDTS).TypeHandle);
        }

        protected internal override void LoadLayer()
        {
            // The transfer must already be assigned, through SDTSTransfer or Alive; without it
            // loading fails with a bad-format error.
            if ( FFileSDTS == null )
                throw new EGIS_Exception( Units.GisResource.GIS_RS_ERR_FILEBADFORMAT, Path, 0 );

            rasterFile = new TGIS_FileSDTS_RPE(FFileSDTS);

            try
            {
                // The raster data is loaded before any header value below is read from the reader.
                rasterFile.LoadRasterData();

                var transferUnit = FFileSDTS.TransferUnit;

                /* edit header info */
                FBitHeight = rasterFile.get_Rows(0);
                FBitWidth = rasterFile.get_Columns(0);
                scaleX = rasterFile.get_XSize(0);
                // The Y scale is stored negative, so stepping one row down lowers the map Y
                // coordinate.
                scaleY = -rasterFile.get_YSize(0);
                FMinZ = ( float )rasterFile.get_MinValue(0);
                FMaxZ = ( float )rasterFile.get_MaxValue(0);
                // Decoded samples are compared against this float value to detect no-data cells.
                FNoDataValue = ( float )rasterFile.get_MissingValue(0);
                nullValue = rasterFile.get_NullValue(0);
                bytesPerSample = rasterFile.get_DataSize(0, 0);
                specialImport = true; // use getNativeLine to get values

                // The grid parameters get the same no-data value, so every consumer sees one
                // value.
                Params.Pixel.GridNoValue = FNoDataValue;

                var extent = new TGIS_Extent();

                rasterFile.Extent(0, ref extent);
                // Every edge moves by half a cell: with scaleX = 30 and scaleY = -30, XMin and
                // XMax move 15 left, and YMin and YMax move 15 up.
                extent.XMin -= .5 * scaleX;
                extent.YMin += .5 * Math.Abs(scaleY);
                extent.XMax -= .5 * scaleX;
                extent.YMax += .5 * Math.Abs(scaleY);

                this.setExtent(extent);
                // bitmap header
                {
                  unsafe{  
                      // biSize must equal the header struct size. The bit count is 24 because
                      // ReadLineBytes writes 3 bytes per pixel.
                      bitmapInfo.bmiHeader.biSize = (uint)sizeof(tagBITMAPINFOHEADER);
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

                  }
                }
                this.realBitCount = 24;
                // The line width is in source bytes, not output bytes: 500 columns of 2-byte
                // samples give 1000.
                this.realLineWidth = FBitWidth * bytesPerSample;

                // Entry 0 of each channel's transparency table is flagged as transparent.
                redTransp[0] = true;
                greenTransp[0] = true;
                blueTransp[0] = true;
                // Vertical units are taken from the transfer's unit.
                VerticalUnits.Units = transferUnit;
            }
            catch( Exception exc )
            {
                // Any failure is unwrapped if it is a non-Exception throw and stored in baf, the
                // partly built reader is freed, and a bad-format error is raised.
                object wrongParam = exc is RuntimeWrappedException ? ((RuntimeWrappedException)exc).WrappedException : exc;
                Elrevia.Delphi.Units.System.baf = wrongParam;
                object freed = rasterFile;
                // rasterFile is reassigned from the ref variable after freeing, so it holds
                // whatever FreeObject leaves there.
                Units.GisDefs.FreeObject( ref freed );
                rasterFile = freed as TGIS_FileSDTS_RPE;
                throw new EGIS_Exception( Units.GisResource.GIS_RS_ERR_FILEBADFORMAT, Path, 0);
            }

            // The base load runs only after the size, scale, extent and header fields above are
            // set.
            base.LoadLayer();

            //file age (layer is ready to be used)
            if(File.Exists(this.Path))
                FAge = (DateTime)Units.GisDefs.GisFileAge(this.Path);

            // The file info text is formatted with the grid width and height.
            FFileInfo = SysUtils.Format(TextHelpers.DecodeBase64Unicode("UwBEAFQAUwAgACgAVABoAGUAIABTAHAAYQB0AGkAYQBsACAARABhAHQAYQAgAFQAcgBhAG4AcwBmAGUAcgAgAFMAdABhAG4AZABhAHIAZAAgACkAIABEAEUATQAgAEwAYQB5AGUAcgANAAoAJQBkACAAeAAgACUAZAA="), FBitWidth, FBitHeight);
        }

        /// <summary>
        /// Fills _bytes bytes of 24-bit output at _offset for row _linenr; _start and _bytes are
        /// divided by 3 to get pixels. For example, _start = 30 and _bytes = 300 give first column
        /// 10 and 100 pixels: the loop writes columns 10 to 108, and column 109 is written after
        /// the switch. The method returns _bytes.
        /// </summary>
        protected internal override int ReadLineBytes
                                        ( ref byte[] _buffer,
                                          [In]int    _offset,
                                          [In]int    _linenr,
                                          [In]int    _start,
                                          [In]int    _bytes
                                        )
        {
            TColor last_color;
            short short_value;
            int _in, pixel, pixel_value;
            var writtenBytes = _bytes;
            try
            {
                // in/out is pixel based
                var pixel_count = _bytes / 3;
                var _int = _start / 3;
                var i = 0;

                var line_length = FBitWidth * bytesPerSample;
                // Rows past the bottom write nothing but still report all bytes as written.
                if ( _linenr >= FBitHeight )
                {
                    Elrevia.Delphi.Units.System.baf = null;
                    return writtenBytes;
                }

                switch( bytesPerSample )
                {
                    case 2://Int16
                    {
                        // fill center of line with data
                        byte[] asByteRaster = rasterFile.get_RasterData(0, 0);
                        // Source byte offset, for example: width 500 with 2-byte samples gives
                        // line_length 1000, so row 3, column 10 starts at 3000 + 20 = 3020.
                        pixel = _linenr * line_length + _int * bytesPerSample;

                        // The loop stops one pixel short; the last requested pixel is decoded
                        // after it and written after the switch.
                        for (_in = _int; _in <= _int + pixel_count - 2; ++ _in) // -2 - exclude right last column
                        {
                            // The low byte comes first, and the cast to short keeps negative
                            // elevations signed.
                            short_value = (short)(asByteRaster[pixel] | (asByteRaster[pixel + 1] << 8));
                            if ((double)short_value == FNoDataValue)
                            {
                                // The color's low, middle and high bytes go to the buffer in blue,
                                // green, red order.
                                pixel_value = (int)colorNoData;
                                _buffer[_offset + i] = (byte)pixel_value;
                                _buffer[_offset + i + 1] = (byte)(pixel_value >> 8);
                                _buffer[_offset + i + 2] = (byte)(pixel_value >> 16);
                                // Any no-data pixel on the line sets the layer's transparency
                                // flag.
                                makeTransparent = true;
                            }
                            else
                            {
                                pixel_value = (int)getColorRamp(short_value);
                                _buffer[_offset + i] = (byte)(pixel_value);
                                _buffer[_offset + i + 1] = (byte)(pixel_value >> 8);
                                _buffer[_offset + i + 2] = (byte)(pixel_value >> 16);
                            }
                            pixel += 2;
                            i += 3;
                        }

                        // fill last column
                        short_value = (short)(asByteRaster[pixel] | (asByteRaster[pixel + 1] << 8));
                        if ((double)short_value == FNoDataValue)
                        {
                            makeTransparent = true;
                            last_color = colorNoData;
                        }
                        else
                            last_color = getColorRamp(short_value);

                        break;
                    }
                    default://Float
                    {
                        // fill center of line with data

                        byte[] RowRecord = rasterFile.get_RasterData(0, 0);
                        float float_value;
                        pixel = _linenr * line_length + _int * bytesPerSample;

                        for (_in = _int; _in <= _int + pixel_count - 2; ++ _in) // -2 - exclude right last column
                        {
                            // BitConverter reads the 4 bytes in the machine's byte order.
                            float_value = BitConverter.ToSingle(RowRecord, pixel);

                            if (float_value == FNoDataValue)
                            {
                                pixel_value = (int)colorNoData;
                                _buffer[_offset + i] = (byte)pixel_value;
                                _buffer[_offset + i + 1] = (byte)(pixel_value >> 8);
                                _buffer[_offset + i + 2] = (byte)(pixel_value >> 16);
                                makeTransparent = true;
                            }
                            else
                            {
                                pixel_value = (int)getColorRamp(float_value);
                            }


                            _buffer[_offset + i] = (byte)(pixel_value);
                            _buffer[_offset + i + 1] = (byte)(pixel_value >> 8);
                            _buffer[_offset + i + 2] = (byte)(pixel_value >> 16);

                            pixel += 4;
                            i += 3;
                        }

                        // fill last column
                        float_value = BitConverter.ToSingle(RowRecord, pixel);
                        if (float_value == FNoDataValue)
                        {
                            makeTransparent = true;
                            last_color = colorNoData;
                        }
                        else
                            last_color = getColorRamp(float_value);

                        break;
                    }
                }

                // The last pixel uses the same blue, green, red byte order, taking one byte at a
                // time from the shifted color.
                _buffer[_offset + i] = (byte)((int)last_color & 0xff);      // Blue
                last_color = (TColor)((int)last_color >> 8);
                _buffer[_offset + i + 1] = (byte)((int)last_color & 0xff);  // Green
                last_color = (TColor)((int)last_color >> 8);
                _buffer[_offset + i + 2] = (byte)((int)last_color & 0xff);  // Red
            }
            catch (Exception exc)
            {
                // Read failures are stored in baf and reported as a file-read error.
                object wrongParam = exc is RuntimeWrappedException ? ((RuntimeWrappedException)exc).WrappedException : exc;
                Elrevia.Delphi.Units.System.baf = wrongParam;
                throw new EGIS_Exception(Units.GisResource.GIS_RS_ERR_FILEREAD, Path, 0);
            }

            return writtenBytes;
        }

        /// <summary>
        /// Decodes the single sample at column _pt.X, row _pt.Y into _ar[0], with the same row
        /// stride and decoding as ReadLineBytes, and returns true unless an exception is raised.
        /// </summary>
        protected internal override bool getNativeValue( [In]TPoint _pt, [In]double[] _ar )
        {
            byte[] dataRow;

            try
            {
                var result = true;
                var line_length = FBitWidth * bytesPerSample;

                switch (bytesPerSample)
                {
                    case 2://
                        dataRow = rasterFile.get_RasterData(0, 0);
                        // Adding the two bytes gives the same result as OR here, because the low
                        // byte never overlaps the shifted high byte.
                        _ar[0] = (short)(dataRow[_pt.Y * line_length + _pt.X * bytesPerSample] +
                                            (dataRow[_pt.Y * line_length + _pt.X * bytesPerSample + 1] << 8));
                        break;
                    default://
                        dataRow = rasterFile.get_RasterData(0, 0);
                        _ar[0] = BitConverter.ToSingle(dataRow, _pt.Y * line_length + _pt.X * bytesPerSample);
                        break;
                }

                return result;
            }
            catch (Exception exc)
            {
                object wrongParam = exc is RuntimeWrappedException ? ((RuntimeWrappedException)exc).WrappedException : exc;
                Elrevia.Delphi.Units.System.baf = wrongParam;
                throw new EGIS_Exception(Units.GisResource.GIS_RS_ERR_FILEREAD, Path, 0);
            }
        }

        /// <summary>
        /// Copies _count raw samples from row _linenr, starting at column _startIdx, into _buffer
        /// from index 0 and returns _count. The row stride here comes from FCellWidth, not
        /// FBitWidth.
        /// </summary>
        protected internal override int getNativeLine( ref float[] _buffer, [In]int _linenr, [In]int _startIdx, [In]int _count )
        {
            int k;
            int i, j, line_length, pixel;
            byte[] int16Data; byte[] floatData;
            int _int, _in;
            float[] Result = default(float[]);

            try
            {
                currentLine = _linenr;

                if (_buffer == null )
                {
                    // A null buffer is replaced by a new array of FCellWidth entries, with a
                    // negative width clamped to 0, and the caller sees it through the ref
                    // parameter.
                    Result = new float[Math.Max(0, FCellWidth)];
                    _buffer = Result;
                    i = 0;
                }
                else
                {
                    Result = _buffer;
                    i = 0;
                };

                line_length = FCellWidth * bytesPerSample;

                switch( bytesPerSample )
                {
                    case 2://Int16
                    {
                        int16Data = rasterFile.get_RasterData(0, 0);
                        pixel = _linenr * line_length + _startIdx * bytesPerSample;

                        for (j = _startIdx; j <= _startIdx + _count - 1; ++j)
                        {
                            var temp_word = int16Data[pixel] + (int16Data[pixel + 1] << 8);
                            Result[i] = (short)temp_word;

                            ++i;
                            pixel += 2;
                        }
                        break;
                    }
                    default://Float
                        floatData = rasterFile.get_RasterData(0, 0);
                        _int = _linenr * line_length + _startIdx * bytesPerSample;

                        // Each float sample advances the source offset by 4 bytes.
                        for (_in = _startIdx; _in <= _count + _startIdx -1 ; ++_in)
                        {
                            Result[i] = BitConverter.ToSingle(floatData, _int);

                            ++i;
                            _int += 4;
                        }
                        break;
                }

                /* return the number of pixels read */
                k = _count;
            }
            catch( Exception exc )
            {
                object wrongParam = exc is RuntimeWrappedException ? ((RuntimeWrappedException)exc).WrappedException : exc;
                Elrevia.Delphi.Units.System.baf = wrongParam;
                throw new EGIS_Exception( Units.GisResource.GIS_RS_ERR_FILEREAD, Path, 0);
            }

            return k;
        }

        /// <summary>
        /// Dormant frees the reader and transfer before the base dispose, and the Disposed_ guard
        /// makes repeated calls do nothing.
        /// </summary>
        public override void Dispose()
        {
            if (!Disposed_)
            {
                Dormant();
                base.Dispose();
                Disposed_ = true;
            }
        }
        #region IGIS_ClassPersistance

        /// <inheritdoc/>
        [CLSCompliant(false)]
        [ComVisible(false)]
        public class LayerFactory : PixelLayerFactoryBase
        {
            /// <summary>
            /// Creates an instance of the class.
            /// </summary>
            public LayerFactory()
            {
                // The factory registers this layer type and its parent class info for the
                // persistence system.
                FInstanceTypeHandle = typeof(TGIS_LayerSDTS_RPE).TypeHandle;
                FClassParent = TGIS_LayerPixel.PixelLayerFactoryBase.edy;
            }

            /// <summary>
            /// Shared factory instance, created when the factory class initializes.
            /// </summary>
            static public TGIS_LayerSDTS_RPE.LayerFactory Instance = new LayerFactory();

            /// <inheritdoc/>
            static LayerFactory()
            {
                // Makes sure the layer type's static constructor has run before the factory is
                // used.
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_LayerSDTS_RPE).TypeHandle);
            }

            /// <inheritdoc/>
            public override object CreateInstance()
            {
                var Result = new TGIS_LayerSDTS_RPE();
                return Result;
            }
        }
        #endregion

        /// <inheritdoc/>
        public override void Alive()
        {
            // The transfer is reopened from Path first, because the raster reader is built on top
            // of it.
            if (FFileSDTS == null)
            {
                FFileSDTS = new TGIS_FileSDTS();
                FFileSDTS.Open(Path);
            }

            if (rasterFile == null)
            {
                rasterFile = new TGIS_FileSDTS_RPE(FFileSDTS);

                rasterFile.LoadRasterData();
            }
        }

        /// <inheritdoc/>
        public override void Dormant()
        {
            // The reader is freed before the transfer it wraps, and each field is reassigned from
            // the ref variable.
            if (rasterFile != null)
            {
                object freedRaster = rasterFile;
                Units.GisDefs.FreeObject(ref freedRaster);
                rasterFile = freedRaster as TGIS_FileSDTS_RPE;
            }
            if (FFileSDTS != null)
            {
                object freedTransfer = FFileSDTS;
                Units.GisDefs.FreeObject(ref freedTransfer);
                FFileSDTS = freedTransfer as TGIS_FileSDTS;
            }
            base.Dormant();
        }


        #region Properties

        /// <summary>
        /// The transfer used by LoadLayer and Alive; it must be assigned before loading.
        /// </summary>
        [Browsable(false)]
        public TGIS_FileSDTS SDTSTransfer
        {
            get { return FFileSDTS; }
            set { FFileSDTS = value; }
        }
        internal TGIS_FileSDTS_RPE rasterFile;
        protected internal TGIS_FileSDTS FFileSDTS;
        #endregion

        /// <summary>
        /// Create an instance.
        /// </summary>
        public TGIS_LayerSDTS_RPE()
        {
            // The layer is marked as persistent and in-memory and is flagged as a grid image.
            FSubType |= TGIS_LayerSubType.gisLayerSubTypePersistent |
                        TGIS_LayerSubType.gisLayerSubTypeInMemory;
            FIsGridImage = true;
        }

    }
}
