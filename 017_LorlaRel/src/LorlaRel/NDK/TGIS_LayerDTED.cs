/*
 * Reads a DTED-style elevation grid and exposes it to the pixel-layer machinery, both as coloured
 * 24-bit scanlines and as raw height values. ReadDtedHeader must run first: it opens the stream,
 * checks two fixed tags, sizes the grid, computes the extent, primes the height range and leaves
 * CachedRow at -1. Samples sit in column records of RowStride bytes that begin 3436 bytes into the
 * file, so one image row is assembled by seeking once per column. ReadLineBytes and getNativeLine
 * share LineBuffer, CachedRow and CachedScale, so a repeated row at an unchanged scale skips the
 * file entirely.
 */
using System;
using Elrevia.Vcl;
using Elrevia.Vcl.Units;
using Elrevia.Delphi;
using Elrevia.Delphi.Units;
using LorlaRel.NDK.Units;
namespace LorlaRel.NDK
{
  [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerDTED")]
  public class TGIS_LayerDTED : TGIS_LayerPixel {
    /// <summary>
    /// Bytes per column record, 8 + 2 × FBitHeight + 4; adding it to a file offset moves to the
    /// same row in the next column.
    /// </summary>
    internal int RowStride;
    /// <summary>
    /// Holds one decoded row of heights in little-endian order, normally FBitWidth entries;
    /// prepareMinMaxZ grows it to FBitHeight for the duration of its column scan.
    /// </summary>
    internal short[] LineBuffer;
    /// <summary>
    /// The FileScale that was in effect when LineBuffer was filled; a mismatch with FileScale
    /// forces a reload even when the row is unchanged.
    /// </summary>
    internal double CachedScale;
    /// <summary>
    /// Sampling ratio between 0 and 1 set by setFileScale; row lookups divide by it and column
    /// decimation steps by it.
    /// </summary>
    internal double FileScale;
    /// <summary>
    /// File row currently held in LineBuffer, or -1 when no row is cached yet.
    /// </summary>
    internal int CachedRow;

    /// <summary>
    /// New layers are flagged as persistent grid images; nothing is read until ReadDtedHeader.
    /// </summary>
    public TGIS_LayerDTED(
     )
      : base() {
      FSubType |= TGIS_LayerSubType.gisLayerSubTypePersistent;
      FIsGridImage = true;
    }

    /// <summary>
    /// Byte-swaps the first _length entries of LineBuffer in place; a _length of zero or less
    /// leaves it untouched.
    /// </summary>
    protected internal void convertLineToLE(
      [System.Runtime.InteropServices.In] int _length
    )
    {
      int i;
      int first;
        int last;
      last = _length - 1;
      first = 0;
      i = first;
      if (last >= first) {
      last++;
      do {
        LineBuffer[i] = LorlaRel.NDK.Units.GisLayerPixel.SwapSmallint(LineBuffer[i]);
        i++;
      } while (i != last);
      }
    }

    /// <summary>
    /// Any failure, including the Abort calls on a wrong tag or a short file, is caught at the end
    /// and rethrown as a file-read EGIS_Exception naming Path.
    /// </summary>
    protected internal override unsafe void ReadDtedHeader()
    {
      int l;
      double degrees;
      double minutes;
      double seconds;
      DtedReaders.DtedBuffers buffers = default(DtedReaders.DtedBuffers);
      buffers.AllocateBuffers();
      char[] chars;
      TGIS_Extent extent;
      BufferModels.SegmentRecord segment = default(BufferModels.SegmentRecord);
      segment.AllocateBuffers();
      chars = new char[3];
      // Heights at or below -32767 count as no data, both for the grid and for the min/max scan.
      FNoDataValue = -32767;
      Params.Pixel.GridNoValue = FNoDataValue;
      extent = GisDefs.GisExtent(0.0, 0.0, 0.0, 0.0);
      try {
        scaleX = 0.0;
        scaleY = 0.0;
        FExtent = extent;
        realBitCount = 24;
        colorsNo = 0;
        FileScale = 1.0;
        CachedScale = 1.0;
        bitmapInfo.bmiHeader.biSize = (uint)sizeof(
          Elrevia.Vcl.tagBITMAPINFOHEADER
        );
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
        fileStream = new TFileStream(
          Path, (ushort)0
        );
        buffers.ReadFrom(fileStream);
        // The first three bytes of the main header must match a fixed tag, and the segment read
        // next must match a second tag, otherwise loading aborts.
        if (Elrevia.Delphi.Units.System.CompareStrings(
              Elrevia.Delphi.Units.System.BytesToString(buffers.Header, 0, 3),
              TextHelpers.DecodeBase64Unicode("VQBIAEwA")
            ) != 0)
          SysUtils.Abort();
        segment.ReadFrom(fileStream);
        if (Elrevia.Delphi.Units.System.CompareStrings(
              Elrevia.Delphi.Units.System.BytesToString(segment.Header, 0, 3),
              TextHelpers.DecodeBase64Unicode("RABTAEkA")
            ) != 0)
          SysUtils.Abort();
        // Column count and row count are each parsed from four ASCII characters and rounded to
        // whole numbers.
        FBitWidth = (int)System.Math.Round(
          GisDefs.DotStrToFloat(
            Elrevia.Delphi.Units.System.BytesToString(buffers.Status, 0, 4)
          )
        );
        FBitHeight = (int)System.Math.Round(
          GisDefs.DotStrToFloat(
            Elrevia.Delphi.Units.System.BytesToString(buffers.Extra, 0, 4)
          )
        );
        if ((FBitWidth < 0) || (FBitHeight < 0))
          SysUtils.Abort();
        // The file must hold 3428 bytes plus one full record per column. For a 1201 × 1201 grid
        // that is 3428 + 1201 × 2414 = 2902642 bytes; the arithmetic is done in long so a large
        // count cannot overflow.
        if (3428L + (long)FBitWidth * (8L + 2L * (long)FBitHeight + 4L) >
            fileStream.Size)
          SysUtils.Abort();
        RowStride = 8 + (FBitHeight << 1) + 4;
        realLineWidth = (FBitWidth * realBitCount + 7) / 8;
        intLineWidth = FBitWidth * 3;
        // LineBuffer is sized to one image row, which has one sample per column.
        System.Array.Resize(ref LineBuffer, System.Math.Max(FBitWidth, 0));
        // Clearing the cache guarantees the first line request reads from the file.
        CachedRow = -1;
        l = 0;
        // The position field is split into a three-character degrees part and two two-character
        // parts; chars[0] is forced to '0' so each of the later parts also parses as three
        // characters. For example, "012", "30" and "45" give degrees 12, minutes 30 ("030") and
        // seconds 45.
        while (true) {
          chars[l] = (char)buffers.Latitude[l];
          if (l == 2)
            break;
          l++;
        }
        degrees = GisDefs.DotStrToFloat(
          Elrevia.Delphi.Units.System.CharsToString(chars, 0, 3)
        );
        chars[0] = '0';
        l = 0;
        while (true) {
          chars[l + 1] = (char)buffers.Latitude[l + 3];
          if (l == 1)
            break;
          l++;
        }
        minutes = GisDefs.DotStrToFloat(
          Elrevia.Delphi.Units.System.CharsToString(chars, 0, 3)
        );
        l = 0;
        while (true) {
          chars[l + 1] = (char)buffers.Latitude[l + 5];
          if (l == 1)
            break;
          l++;
        }
        seconds = GisDefs.DotStrToFloat(
          Elrevia.Delphi.Units.System.CharsToString(chars, 0, 3)
        );
        // Byte 7 of the field selects the sign: 87 gives MinValue, anything else gives MaxValue.
        extent.XMin = GisDefs.GisEncodeLongitude(
          degrees,
          minutes,
          seconds,
          buffers.Latitude[7] == 87
            ? Elrevia.Vcl.TValueSign.MinValue
            : Elrevia.Vcl.TValueSign.MaxValue
        );
        l = 0;
        while (true) {
          chars[l] = (char)buffers.Longitude[l];
          if (l == 2)
            break;
          l++;
        }
        degrees = GisDefs.DotStrToFloat(
          Elrevia.Delphi.Units.System.CharsToString(chars, 0, 3)
        );
        chars[0] = '0';
        l = 0;
        while (true) {
          chars[l + 1] = (char)buffers.Longitude[l + 3];
          if (l == 1)
            break;
          l++;
        }
        minutes = GisDefs.DotStrToFloat(
          Elrevia.Delphi.Units.System.CharsToString(chars, 0, 3)
        );
        l = 0;
        while (true) {
          chars[l + 1] = (char)buffers.Longitude[l + 5];
          if (l == 1)
            break;
          l++;
        }
        seconds = GisDefs.DotStrToFloat(
          Elrevia.Delphi.Units.System.CharsToString(chars, 0, 3)
        );
        // The second position field goes through the same three-part parse, and its byte 7 equal
        // to 83 selects MinValue.
        extent.YMin = GisDefs.GisEncodeLatitude(
          degrees,
          minutes,
          seconds,
          buffers.Longitude[7] == 83
            ? Elrevia.Vcl.TValueSign.MinValue
            : Elrevia.Vcl.TValueSign.MaxValue
        );
        // Each spacing field holds tenths of a second, so "0030" gives 3.0 seconds per cell.
        seconds =
          GisDefs.DotStrToFloat(
            Elrevia.Delphi.Units.System.BytesToString(buffers.Spacing, 0, 4)
          ) /
          10.0;
        double spacingX;
        spacingX = GisDefs.GisEncodeLongitude(
          0.0, 0.0, seconds, Elrevia.Vcl.TValueSign.MaxValue
        );
        seconds =
          GisDefs.DotStrToFloat(
            Elrevia.Delphi.Units.System.BytesToString(buffers.Accuracy, 0, 4)
          ) /
          10.0;
        double spacingY;
        spacingY = GisDefs.GisEncodeLatitude(
          0.0, 0.0, seconds, Elrevia.Vcl.TValueSign.MaxValue
        );
        scaleX = spacingX;
        // scaleY is stored negative so that image rows run downward, while YMax still ends up
        // above YMin by FBitHeight cell spacings.
        scaleY = -spacingY;
        extent.XMax = extent.XMin + FBitWidth * scaleX;
        extent.YMax = extent.YMin - FBitHeight * scaleY;
        double xMin;
        xMin = extent.XMin;
        // All four bounds are multiplied by 180/π only after XMax and YMax have been derived from
        // the unscaled minimums.
        extent.XMin = xMin * 57.29577951308232;
        double yMin;
        yMin = extent.YMin;
        extent.YMin = yMin * 57.29577951308232;
        double xMax;
        xMax = extent.XMax;
        extent.XMax = xMax * 57.29577951308232;
        double yMax;
        yMax = extent.YMax;
        extent.YMax = yMax * 57.29577951308232;
        ((TGIS_LayerPixel)(this)).setExtent(extent);
        // The range starts inverted so that the first valid sample scanned becomes both the
        // minimum and the maximum.
        FMaxZ = -32766;
        FMinZ = 32767;
        prepareMinMaxZ(1.0);
        // The base header step runs only after the extent and height range are set.
        base.ReadDtedHeader();
        {string filePath;
          filePath = Path;
          if (System.IO.File.Exists(filePath))
            FAge = GisDefs.GisFileAge(Path);
        }
        // The info string is formatted from the grid width and height.
        FFileInfo = SysUtils.Format(
          TextHelpers.DecodeBase64Unicode(
            "RABUAEUARAAgAC0AIABEAGkAZwBpAHQAYQBsACAAVABlAHIAcgBhAGkAbgAgAEUA" +
            "bABlAHYAYQB0AGkAbwBuACAARABhAHQAYQAgACUAZAAgAHgAIAAlAGQALAAgADIAI" +
            "ABiAHkAdABlACAAaQBuAHQAZQBnAGUAcgBzAA=="
          ),
          new object[] { FBitWidth, FBitHeight }
        );
      }
      catch (System.Exception ex) {
        // Recording the caught exception before throwing keeps the underlying cause reachable.
        Elrevia.Delphi.Units.System.ExceptionObject = ex;
        throw new EGIS_Exception(
          GisResource.GIS_RS_ERR_FILEREAD, Path, (int)0
        );
      }
    }

    /// <summary>
    /// Returns and stores the ratio of _dwidth to _swidth. For example, 100 / 400 gives 0.25; a
    /// zero _swidth, a zero ratio or a ratio above 1 all become 1.0.
    /// </summary>
    protected internal override double setFileScale(
      [System.Runtime.InteropServices.In] double _dwidth,
      [System.Runtime.InteropServices.In] double _swidth
    )
    {
      double scale;
      if (_swidth != 0.0)
        scale = _dwidth / _swidth;
      else
        scale = 1.0;
      if ((scale > 1.0) || (scale == 0.0))
        scale = 1.0;
      FileScale = scale;
      return scale;
    }

    /// <summary>
    /// Fills _bytes bytes of RGB output for image line _linenr, beginning at pixel _start / 3. It
    /// returns _bytes, and each height is mapped through getColorRamp.
    /// </summary>
    protected internal override int ReadLineBytes(
      ref byte[] _buffer,
      [System.Runtime.InteropServices.In] int _offset,
      [System.Runtime.InteropServices.In] int _linenr,
      [System.Runtime.InteropServices.In] int _start,
      [System.Runtime.InteropServices.In] int _bytes
    )
    {
      int offset;
      TColor color;
      int pos;
        int col;
        int idx;
      int result;
      try {
        int count;
        int first;
        int pixels;
        int row;
        double step;
        pixels = (int)(
          _bytes / 3
        );
        // Line numbers count from the top and are divided by FileScale, while file rows are
        // counted in the opposite direction. With FBitHeight 1201, FileScale 0.5 and _linenr 10,
        // the row is 1201 − 20 − 1 = 1180; negative results clamp to row 0.
        row = (int)(FBitHeight - System.Math.Round(_linenr / FileScale) - 1);
        if (row < 0)
          row = 0;
        result = (int)(_bytes);
        first = (int)(
          _start / 3
        );
        if ((CachedRow != row) || (CachedScale != FileScale)) {
          // The accumulator starts at half a step and takes a sample each time it passes 1. At
          // FileScale 1.0 every column is taken. At FileScale 0.25 the columns taken are 3, 7, 11
          // and so on, so count ends near FBitWidth × FileScale.
          step = FileScale / 2.0;
          // Sample offset of the chosen row within column 0; each further column adds RowStride.
          offset = (row << 1) + 3428 + 8;
          count = 0;
          {
            col = 0;
            if ((FBitWidth - 1) >= col) {
              int remaining;
              remaining = FBitWidth;
              do {
                step += FileScale;
                if (step >= 1.0) {
                  fileStream.Seek(
                    offset, Elrevia.Vcl.TSeekOrigin.soBeginning
                  );
                  fileStream.Read(ref LineBuffer[count], (int)2);
                  step -= 1.0;
                  ++count;
                }
                offset += RowStride;
                --remaining;
              } while (remaining > 0);
            }
          }
          CachedRow = row;
          CachedScale = FileScale;
          // Only the count entries actually read are swapped, and that is also how many LineBuffer
          // slots hold valid data for this row.
          convertLineToLE(count);
        }
        pos = 0;
        {
          idx = first;
          // The loop writes pixels − 1 colours and stops before the final pixel, which is written
          // separately below; with a single pixel the loop is skipped.
          if ((first + pixels - 2) >= idx) {
            int last;
            last = first + pixels - 1;
            do {
              color = getColorRamp(
                LineBuffer[idx]
              );
              _buffer[_offset + pos] = (byte)((uint)color);
              _buffer[_offset + pos + 1] = (byte)((uint)color >> 8);
              _buffer[_offset + pos + 2] = (byte)((uint)color >> 16);
              pos += 3;
              ++idx;
            } while (idx != last);
          }
        }
        // The last colour is split into three bytes, lowest first, in the same order the loop
        // uses.
        color = getColorRamp(
          LineBuffer[first + pixels - 1]
        );
        _buffer[_offset + pos] = (byte)((uint)color & 255);
        color = (TColor)((uint)color >> 8);
        _buffer[_offset + pos + 1] = (byte)((uint)color & 255);
        color = (TColor)((uint)color >> 8);
        _buffer[_offset + pos + 2] = (byte)((uint)color & 255);
      }
      catch (System.Exception ex) {
        Elrevia.Delphi.Units.System.ExceptionObject = ex;
        throw new EGIS_Exception(
          GisResource.GIS_RS_ERR_FILEREAD, Path, (int)0
        );
      }
      return result;
    }

    /// <summary>
    /// Reads one height straight from the file at column _pt.X and image row _pt.Y, bypassing the
    /// row cache, and stores it in _ar[0].
    /// </summary>
    protected internal override bool getNativeValue(
      [System.Runtime.InteropServices.In] TPoint _pt,
      [System.Runtime.InteropServices.In] double[] _ar
    )
    {
      short value;
      bool negative;
      int offset;
      bool result;
      short raw = default(short);
      try {
        result = true;
        // The shift applies to the whole row term, so the offset is 3436 + 2 × (FBitHeight − Y −
        // 1) + X × RowStride.
        offset = (
          FBitHeight - _pt.Y - 1 << 1
        ) + 3428 + 8 + _pt.X * RowStride;
        fileStream.Seek(offset, Elrevia.Vcl.TSeekOrigin.soBeginning);
        fileStream.Read(ref raw, (int)2);
        // The first file byte lands in the low byte of raw. When its sign bit (128) is set,
        // its lower seven bits become the high byte of the magnitude and the result is negated.
        if (((raw) & (128)) != 0) {
          value = (short)((short)((raw) & (127)) << 8);
          negative = true;
        }
        else {
          value = (short)((byte)((short)raw) << 8);
          negative = false;
        }
        // The second file byte supplies the low byte of the magnitude, so the file bytes 0x80 0x05
        // yield −5 and 0x01 0x00 yield 256.
        value |= (byte)((uint)(short)raw >> 8);
        if (negative)
          _ar[0] = -value;
        else
          _ar[0] = value;
      }
      catch (System.Exception ex) {
        Elrevia.Delphi.Units.System.ExceptionObject = ex;
        throw new EGIS_Exception(
          GisResource.GIS_RS_ERR_FILEREAD, Path, (int)0
        );
      }
      return result;
    }

    /// <summary>
    /// Returns _count heights from image line _linenr as floats, copied from LineBuffer starting at
    /// index _startIdx, using the same row mapping and cache as ReadLineBytes.
    /// </summary>
    protected internal override int getNativeLine(
      ref float[] _buffer,
      [System.Runtime.InteropServices.In] int _linenr,
      [System.Runtime.InteropServices.In] int _startIdx,
      [System.Runtime.InteropServices.In] int _count
    )
    {
      int idx;
      double offset;
      int result;
      try {
        int count;
        int row;
        int col;
        double step;
        row = (int)(
          FBitHeight - System.Math.Round(_linenr / FileScale) - 1
        );
        if (row < 0)
          row = 0;
        // This refill is the same decimated column walk as in ReadLineBytes, so either method can
        // reuse a row loaded by the other.
        if ((CachedRow != row) || (CachedScale != FileScale)) {
          step = FileScale / 2.0;
          offset = (row << 1) + 3428 + 8;
          count = 0;
          {
            col = 0;
            if ((FBitWidth - 1) >= col) {
              int remaining;
              remaining = FBitWidth;
              do {
                step += FileScale;
                if (step >= 1.0) {
                  fileStream.Seek(
                    (int)offset,
                    Elrevia.Vcl.TSeekOrigin.soBeginning
                  );
                  fileStream.Read(ref LineBuffer[count], (int)2);
                  step -= 1.0;
                  ++count;
                }
                offset += RowStride;
                --remaining;
              } while (remaining > 0);
            }
          }
          CachedRow = row;
          CachedScale = FileScale;
          convertLineToLE(count);
        }
        {
          idx = 0;
          if ((_count - 1) >= idx) {
            int last;
            last = _count;
            do {
              // Indices are not clamped; _startIdx + _count must stay within the samples loaded
              // for the row.
              _buffer[idx] = (float)((double)LineBuffer[idx + _startIdx]);
              ++idx;
            } while (idx != last);
          }
        }
        // The result is _count even when _count is zero or negative and nothing is copied.
        result = (int)(_count);
      }
      catch (System.Exception ex) {
        Elrevia.Delphi.Units.System.ExceptionObject = ex;
        throw new EGIS_Exception(
          GisResource.GIS_RS_ERR_FILEREAD, Path, (int)0
        );
      }
      return result;
    }

    /// <summary>
    /// Scans whole column records to find the smallest and largest valid heights, widening FMinZ
    /// and FMaxZ.
    /// </summary>
    protected internal void prepareMinMaxZ(
      [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.DefaultParameterValue(-1d)] double _zoom
    )
    {
      int idx;
      int lastIdx;
      int firstIdx;
      double step;
      int column;
      int lastColumn;
      double ratio;
      double columns;
      int firstColumn;
      // A full column has FBitHeight samples, so a buffer sized for a row is grown when the grid
      // is taller than it is wide.
      if (FBitHeight > FBitWidth)
        System.Array.Resize(ref LineBuffer, System.Math.Max(FBitHeight, 0));
      // A zoom in (0, 1] samples about FBitWidth × zoom columns, with at least one. Any other
      // zoom, including the default -1, samples at most 200 columns.
      if ((_zoom > 0.0) && (_zoom <= 1.0)) {
        columns = System.Math.Round(FBitWidth * _zoom);
        if (columns == 0.0)
          columns = 1.0;
      }
      else {
        if (200 > FBitWidth)
          columns = FBitWidth;
        else
          columns = 200.0;
      }
      // For example, FBitWidth 1201 and 200 columns give a ratio of about 0.1665, so roughly every
      // sixth column is scanned; a zoom of 1.0 scans every column.
      ratio = columns / FBitWidth;
      step = ratio / 2.0;
      firstColumn = 0;
      {
        lastColumn = FBitWidth - 1;
        column = firstColumn;
        if (lastColumn >= column) {
          int remaining;
          remaining = lastColumn + 1;
          do {
            step += ratio;
            if (step >= 1.0) {
              step -= 1.0;
              // A column's samples are contiguous, so one seek is followed by FBitHeight
              // sequential two-byte reads.
              fileStream.Seek(
                column * RowStride + 3428 + 8,
                Elrevia.Vcl.TSeekOrigin.soBeginning
              );
              firstIdx = 0;
              {
                lastIdx = FBitHeight - 1;
                idx = firstIdx;
                if (lastIdx >= idx) {
                  int stop;
                  stop = lastIdx + 1;
                  do {
                    fileStream.Read(ref LineBuffer[idx], (int)2);
                    ++idx;
                  } while (idx != stop);
                }
              }
              convertLineToLE(FBitHeight);
              firstIdx = 0;
              {
                lastIdx = FBitHeight - 1;
                idx = firstIdx;
                if (lastIdx >= idx) {
                  int stop;
                  stop = lastIdx + 1;
                  do {
                    // Samples at or below the no-data value are skipped so they never become the
                    // minimum.
                    if ((double)LineBuffer[idx] >
                        (double)FNoDataValue) {
                      if ((double)LineBuffer[idx] <
                          (double)FMinZ)
                        FMinZ = (float)((double)LineBuffer[idx]);
                      if ((double)LineBuffer[idx] >
                          (double)FMaxZ)
                        FMaxZ = (float)((double)LineBuffer[idx]);
                    }
                    ++idx;
                  } while (idx != stop);
                }
              }
            }
            ++column;
            --remaining;
          } while (remaining > 0);
        }
      }
      // The buffer is returned to row size for the line readers.
      if (FBitHeight > FBitWidth)
        System.Array.Resize(ref LineBuffer, System.Math.Max(FBitWidth, 0));
    }

    /// <summary>
    /// Forces the class constructor of the GisLayerDTED unit type to run before this layer type is
    /// used.
    /// </summary>
    static TGIS_LayerDTED()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
        typeof(LorlaRel.NDK.Units.GisLayerDTED).TypeHandle
      );
    }
    /// <summary>
    /// Registers DTED layers with the pixel-layer factory chain; a static Instance is created when
    /// the factory type is first initialized.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    [System.CLSCompliant(false)]
    public class DtedLayerFactory : TGIS_LayerPixel.PixelLayerFactoryBase {
      public static TGIS_LayerDTED.DtedLayerFactory Instance;
      public DtedLayerFactory()
          : base()
      {
        // The handle identifies which layer type this factory produces, and the parent link points
        // to the base pixel factory.
        FInstanceTypeHandle = typeof(TGIS_LayerDTED).TypeHandle;
        FClassParent = TGIS_LayerPixel.PixelLayerFactoryBase.Instance;
      }

      /// <summary>
      /// Each call returns a new, unloaded layer.
      /// </summary>
      public override object CreateInstance()
      {
        object object_;
        object_ = new TGIS_LayerDTED();
        return object_;
      }

      /// <summary>
      /// Creating Instance here also runs the layer's static constructor, which in turn initializes
      /// its unit.
      /// </summary>
      static DtedLayerFactory()
      {
        Instance = new TGIS_LayerDTED.DtedLayerFactory();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
          typeof(TGIS_LayerDTED).TypeHandle
        );
      }
    }
  }
}
