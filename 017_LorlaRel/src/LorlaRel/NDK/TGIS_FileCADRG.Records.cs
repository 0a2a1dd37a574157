/*
 * Defines the binary records of a CADRG (RPF) file and the small classes that list its maps and
 * series codes. Each record's Read pulls its fields one after another through BinaryRecordFields,
 * which reads exact byte counts from a TStream and throws EReadError when the stream ends early,
 * so a truncated record never comes back half filled. The records that hold byte arrays also have
 * __Initialize__, which only sizes the arrays; Read replaces them with arrays of the same lengths
 * taken from the file. TGIS_FileCADRG_MapSeries keeps each map and each series code only once and
 * hands back the stored entry on a repeat.
 */
#pragma warning disable 1591
// Records and small classes of the CADRG (RPF) reader, written from the reader's code that uses them.
// Each Read takes the record's fields in file order as they stand; the decoder swaps the byte order
// afterwards where the file's endian flag asks for it.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using Elrevia.Vcl;

namespace LorlaRel.NDK
{
  /// <summary>
  /// _frame and _finished are both passed by reference, so a handler can change the frame and set
  /// the flag, and the code that raises the event sees both changes.
  /// </summary>
  public delegate void TGIS_FileCADRG_ReadFrameEvent(object _sender, ref TGIS_FileCADRG_SimpleFrame _frame, ref bool _finished);

  /// <summary>Raw reads of a binary record's fields (CADRG, IMG): bytes as they stand in the file.</summary>
  internal static class BinaryRecordFields
  {
    internal static byte[] Bytes(TStream _stream, int _count)
    {
      // A zero count skips the read and returns an empty array. Any other count must be met in
      // full, so a short read at the end of the file throws instead of leaving zero bytes in the
      // buffer.
      byte[] buf = new byte[_count];
      if (_count > 0 && _stream.Read(ref buf, _count) != _count) throw new EReadError("Unexpected end of file");
      return buf;
    }
    internal static byte U8(TStream _stream) { return Bytes(_stream, 1)[0]; }
    /// <summary>
    /// BitConverter reads in the host's byte order, so on a little-endian machine a big-endian
    /// field comes out reversed until it is swapped later.
    /// </summary>
    internal static ushort U16(TStream _stream) { return BitConverter.ToUInt16(Bytes(_stream, 2), 0); }
    internal static uint U32(TStream _stream) { return BitConverter.ToUInt32(Bytes(_stream, 4), 0); }
    internal static double F64(TStream _stream) { return BitConverter.ToDouble(Bytes(_stream, 8), 0); }
    internal static int I32(TStream _stream) { return BitConverter.ToInt32(Bytes(_stream, 4), 0); }
    internal static string Text(TStream _stream, int _count)
    {
      byte[] b = Bytes(_stream, _count);
      // The text ends at the first zero byte, or fills the whole field if it has none. For
      // example, the bytes 'A', 'B', 0, 'C' read with a count of 4 give "AB", and all 4 bytes are
      // still used up from the stream.
      int n = Array.IndexOf(b, (byte)0);
      return System.Text.Encoding.ASCII.GetString(b, 0, n < 0 ? _count : n);
    }
  }

  /// <summary>One map (product, scale, series) of the CADRG series list.</summary>
  public class TGIS_FileCADRG_Map : Elrevia.Delphi.TObject
  {
    /// <summary>
    /// A plain holder of one map's fields. MapSeries compares maps by the numeric ids and the
    /// scale, never by the name strings.
    /// </summary>
    public int ProductNameId;
    public string ProductName;
    public int Scale;
    public string SeriesCode;
    public int SeriesCodeId;
    public bool Enabled;
  }

  /// <summary>The maps found in a CADRG table of contents, each once, and the series codes met.</summary>
  public class TGIS_FileCADRG_MapSeries : Elrevia.Delphi.TObject
  {
    /// <summary>
    /// Maps in the order they were first added. The search is linear, which suits the short lists
    /// found in a table of contents.
    /// </summary>
    public readonly List<TGIS_FileCADRG_Map> Items = new List<TGIS_FileCADRG_Map>();
    private readonly List<string> seriesCodes = new List<string>();

    /// <summary>The map with the same product, scale and series, else a copy of _map added to the list.</summary>
    public TGIS_FileCADRG_Map AddUniqueMap(TGIS_FileCADRG_Map _map)
    {
      // Two maps match when ProductNameId, Scale and SeriesCodeId are equal. ProductName,
      // SeriesCode and Enabled are not compared, so a repeat hands back the stored map with the
      // values it was first given.
      foreach (TGIS_FileCADRG_Map m in Items)
        if (m.ProductNameId == _map.ProductNameId && m.Scale == _map.Scale && m.SeriesCodeId == _map.SeriesCodeId)
          return m;
      // The list stores a copy, so later changes the caller makes to _map do not reach the stored
      // entry.
      TGIS_FileCADRG_Map copy = new TGIS_FileCADRG_Map();
      copy.ProductNameId = _map.ProductNameId;
      copy.ProductName = _map.ProductName;
      copy.Scale = _map.Scale;
      copy.SeriesCode = _map.SeriesCode;
      copy.SeriesCodeId = _map.SeriesCodeId;
      copy.Enabled = _map.Enabled;
      Items.Add(copy);
      return copy;
    }

    /// <summary>The number of a series code, given in the order the codes are met.</summary>
    public int GetSeriesCodeId(string _code)
    {
      // Ids start at 0 and follow the order in which codes are first met. For example, "A", "B",
      // "A" give 0, 1, 0. The comparison is exact and case-sensitive.
      int i = seriesCodes.IndexOf(_code);
      if (i >= 0) return i;
      seriesCodes.Add(_code);
      return seriesCodes.Count - 1;
    }
  }

  /// <summary>
  /// The byte arrays are references, so the sequential layout does not match the file. The record's
  /// size on disk comes from Read: 48 bytes for this header.
  /// </summary>
  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileCADRG_HeaderRec
  {
    public byte Endian;
    public ushort HeaderSectionLength;
    public byte[] FileName;
    public byte NewRepUpIndicator;
    public byte[] GovSpecNumber;
    public byte[] GovSpecDate;
    public byte SecurityClassification;
    public byte[] SecurityCountryCode;
    public byte[] SecurityReleaseMarking;
    public uint LocationPhysical;

    /// <summary>
    /// A default record holds null arrays. This sizes them for code that fills them without calling
    /// Read.
    /// </summary>
    public void __Initialize__()
    {
      FileName = new byte[12]; GovSpecNumber = new byte[15]; GovSpecDate = new byte[8];
      SecurityCountryCode = new byte[2]; SecurityReleaseMarking = new byte[2];
    }

    public void Read(TStream _stream)
    {
      // The endian flag comes first and is a single byte, so it can be read before the byte order
      // of the rest is known.
      Endian = BinaryRecordFields.U8(_stream);
      HeaderSectionLength = BinaryRecordFields.U16(_stream);
      FileName = BinaryRecordFields.Bytes(_stream, 12);
      NewRepUpIndicator = BinaryRecordFields.U8(_stream);
      GovSpecNumber = BinaryRecordFields.Bytes(_stream, 15);
      GovSpecDate = BinaryRecordFields.Bytes(_stream, 8);
      SecurityClassification = BinaryRecordFields.U8(_stream);
      SecurityCountryCode = BinaryRecordFields.Bytes(_stream, 2);
      SecurityReleaseMarking = BinaryRecordFields.Bytes(_stream, 2);
      LocationPhysical = BinaryRecordFields.U32(_stream);
    }
  }

  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileCADRG_ComponentLocationRec
  {
    public ushort ID;
    public uint Length;
    public uint Location;
  }

  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileCADRG_BoundaryLocationRec
  {
    /// <summary>
    /// The record takes 8 bytes on disk: 4 for the offset and 2 each for the two counts.
    /// </summary>
    public uint TableOffset;
    public ushort NumberOfRecords;
    public ushort RecordLength;

    public void Read(TStream _stream)
    {
      TableOffset = BinaryRecordFields.U32(_stream);
      NumberOfRecords = BinaryRecordFields.U16(_stream);
      RecordLength = BinaryRecordFields.U16(_stream);
    }
  }

  /// <summary>Corner coordinates, resolutions and intervals of a frame file's coverage section.</summary>
  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileCADRG_CoverageRec
  {
    public double NWUpperLeftLatitude;
    public double NWUpperLeftLongitude;
    public double SWLowerLeftLatitude;
    public double SWLowerLeftLongitude;
    public double NEUpperRightLatitude;
    public double NEUpperRightLongitude;
    public double SELowerRightLatitude;
    public double SELowerRightLongitude;
    public double NSVerticalResolution;
    public double EWHorizontalResolution;
    public double LatitudeVerticalInterval;
    public double LongitudeHorizontalInterval;

    public void Read(TStream _stream)
    {
      // Twelve doubles, 96 bytes in all, read as four corners (each latitude then longitude), then
      // the two resolutions, then the two intervals.
      NWUpperLeftLatitude = BinaryRecordFields.F64(_stream);
      NWUpperLeftLongitude = BinaryRecordFields.F64(_stream);
      SWLowerLeftLatitude = BinaryRecordFields.F64(_stream);
      SWLowerLeftLongitude = BinaryRecordFields.F64(_stream);
      NEUpperRightLatitude = BinaryRecordFields.F64(_stream);
      NEUpperRightLongitude = BinaryRecordFields.F64(_stream);
      SELowerRightLatitude = BinaryRecordFields.F64(_stream);
      SELowerRightLongitude = BinaryRecordFields.F64(_stream);
      NSVerticalResolution = BinaryRecordFields.F64(_stream);
      EWHorizontalResolution = BinaryRecordFields.F64(_stream);
      LatitudeVerticalInterval = BinaryRecordFields.F64(_stream);
      LongitudeHorizontalInterval = BinaryRecordFields.F64(_stream);
    }
  }

  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileCADRG_BoundaryRectangleRec
  {
    public byte[] ProductDataType;
    public byte[] CompressionRatio;
    public byte[] ScaleOrResolution;
    public byte Zone;
    public byte[] Producer;
    public double NWUpperLeftLatitude;
    public double NWUpperLeftLongitude;
    public double SWLowerLeftLatitude;
    public double SWLowerLeftLongitude;
    public double NEUpperRightLatitude;
    public double NEUpperRightLongitude;
    public double SELowerRightLatitude;
    public double SELowerRightLongitude;
    public double NSVerticalResolution;
    public double EWHorizontalResolution;
    public double LatitudeVerticalInterval;
    public double LongitudeHorizontalInterval;
    public uint NumberOfFramesNS;
    public uint NumberOfFramesEW;

    public void __Initialize__()
    {
      // Together with the zone byte, these four text fields take 28 bytes before the corner
      // coordinates begin.
      ProductDataType = new byte[5]; CompressionRatio = new byte[5]; ScaleOrResolution = new byte[12]; Producer = new byte[5];
    }

    public void Read(TStream _stream)
    {
      ProductDataType = BinaryRecordFields.Bytes(_stream, 5);
      CompressionRatio = BinaryRecordFields.Bytes(_stream, 5);
      ScaleOrResolution = BinaryRecordFields.Bytes(_stream, 12);
      Zone = BinaryRecordFields.U8(_stream);
      Producer = BinaryRecordFields.Bytes(_stream, 5);
      NWUpperLeftLatitude = BinaryRecordFields.F64(_stream);
      NWUpperLeftLongitude = BinaryRecordFields.F64(_stream);
      SWLowerLeftLatitude = BinaryRecordFields.F64(_stream);
      SWLowerLeftLongitude = BinaryRecordFields.F64(_stream);
      NEUpperRightLatitude = BinaryRecordFields.F64(_stream);
      NEUpperRightLongitude = BinaryRecordFields.F64(_stream);
      SELowerRightLatitude = BinaryRecordFields.F64(_stream);
      SELowerRightLongitude = BinaryRecordFields.F64(_stream);
      NSVerticalResolution = BinaryRecordFields.F64(_stream);
      EWHorizontalResolution = BinaryRecordFields.F64(_stream);
      LatitudeVerticalInterval = BinaryRecordFields.F64(_stream);
      LongitudeHorizontalInterval = BinaryRecordFields.F64(_stream);
      // With the 28 text bytes, the 96 bytes of doubles and these two counts, the record takes 132
      // bytes.
      NumberOfFramesNS = BinaryRecordFields.U32(_stream);
      NumberOfFramesEW = BinaryRecordFields.U32(_stream);
    }
  }

  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileCADRG_FrameLocationRec
  {
    public byte SecurityClassification;
    public uint TableOffset;
    public uint NumberOfFrameFileRecords;
    public ushort NumberOfpathNameRecords;
    public ushort FrameFileRecordLength;

    public void Read(TStream _stream)
    {
      // The record takes 13 bytes, and its single security byte comes first, so no field falls on
      // a natural alignment boundary.
      SecurityClassification = BinaryRecordFields.U8(_stream);
      TableOffset = BinaryRecordFields.U32(_stream);
      NumberOfFrameFileRecords = BinaryRecordFields.U32(_stream);
      NumberOfpathNameRecords = BinaryRecordFields.U16(_stream);
      FrameFileRecordLength = BinaryRecordFields.U16(_stream);
    }
  }

  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileCADRG_FrameFileIndexRec
  {
    public ushort BoundaryRectangleNumber;
    public ushort FrameLocationRowNumber;
    public ushort FrameLocationColumnNumber;
    public uint PathnameRecordOffset;
    public byte[] FrameFileName;
    public byte[] GeographicLocation;
    public byte SecurityClassification;
    public byte[] SecurityCountryCode;
    public byte[] SecurityReleaseMarking;

    public void __Initialize__()
    {
      FrameFileName = new byte[12]; GeographicLocation = new byte[6]; SecurityCountryCode = new byte[2]; SecurityReleaseMarking = new byte[2];
    }

    /// <summary>
    /// The record takes 33 bytes: 6 bytes of row, column and rectangle numbers, the 4-byte path
    /// offset, then 23 bytes of name, location and security fields.
    /// </summary>
    public void Read(TStream _stream)
    {
      BoundaryRectangleNumber = BinaryRecordFields.U16(_stream);
      FrameLocationRowNumber = BinaryRecordFields.U16(_stream);
      FrameLocationColumnNumber = BinaryRecordFields.U16(_stream);
      PathnameRecordOffset = BinaryRecordFields.U32(_stream);
      FrameFileName = BinaryRecordFields.Bytes(_stream, 12);
      GeographicLocation = BinaryRecordFields.Bytes(_stream, 6);
      SecurityClassification = BinaryRecordFields.U8(_stream);
      SecurityCountryCode = BinaryRecordFields.Bytes(_stream, 2);
      SecurityReleaseMarking = BinaryRecordFields.Bytes(_stream, 2);
    }
  }

  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileCADRG_PathnameRec
  {
    /// <summary>
    /// This record has no Read. Its fields are filled by the code that uses it.
    /// </summary>
    public uint Offset;
    public ushort Length;
    public byte[] Path;
  }

  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileCADRG_CompressionHeaderRec
  {
    public ushort CompressionAlgorithmId;
    public ushort NumberOfCompressionLookupOffsetRecords;
    public ushort NumberOfCompressionParameterOffsetRecords;

    public void Read(TStream _stream)
    {
      // Three 16-bit values, 6 bytes in all.
      CompressionAlgorithmId = BinaryRecordFields.U16(_stream);
      NumberOfCompressionLookupOffsetRecords = BinaryRecordFields.U16(_stream);
      NumberOfCompressionParameterOffsetRecords = BinaryRecordFields.U16(_stream);
    }
  }

  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileCADRG_CompressionLookupRecord
  {
    public ushort LookupTableId;
    public uint NumberOfLookupRecords;
    public ushort NumberOfValues;
    public ushort LookupValueBitLength;
    public uint LookupTableOffset;

    public void Read(TStream _stream)
    {
      // The record takes 14 bytes, and its fields alternate between 16-bit and 32-bit values, so
      // each field is read at its own width.
      LookupTableId = BinaryRecordFields.U16(_stream);
      NumberOfLookupRecords = BinaryRecordFields.U32(_stream);
      NumberOfValues = BinaryRecordFields.U16(_stream);
      LookupValueBitLength = BinaryRecordFields.U16(_stream);
      LookupTableOffset = BinaryRecordFields.U32(_stream);
    }
  }

  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileCADRG_ImageDescriptionHeaderRec
  {
    public ushort NumberOfSpectralGroups;
    public ushort NumberOfSubframeTables;
    public ushort NumberOfSpectralBandTables;
    public ushort NumberOfSpectralBandLinesPerImageRow;
    public ushort NumberOfSubframesEastWestDirection;
    public ushort NumberOfSubframesNorthSouthDirection;
    public uint NumberOfOutputColumnsPerSubframe;
    public uint NumberOfOutputRowsPerSubframe;
    public uint SubframeMaskTableOffset;
    public uint TransparencyMaskTableOffset;

    public void Read(TStream _stream)
    {
      // Six 16-bit counts followed by four 32-bit values, 28 bytes in all.
      NumberOfSpectralGroups = BinaryRecordFields.U16(_stream);
      NumberOfSubframeTables = BinaryRecordFields.U16(_stream);
      NumberOfSpectralBandTables = BinaryRecordFields.U16(_stream);
      NumberOfSpectralBandLinesPerImageRow = BinaryRecordFields.U16(_stream);
      NumberOfSubframesEastWestDirection = BinaryRecordFields.U16(_stream);
      NumberOfSubframesNorthSouthDirection = BinaryRecordFields.U16(_stream);
      NumberOfOutputColumnsPerSubframe = BinaryRecordFields.U32(_stream);
      NumberOfOutputRowsPerSubframe = BinaryRecordFields.U32(_stream);
      SubframeMaskTableOffset = BinaryRecordFields.U32(_stream);
      TransparencyMaskTableOffset = BinaryRecordFields.U32(_stream);
    }
  }

  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileCADRG_ImageDisplayParametersHeaderRec
  {
    public uint NumberOfImageRows;
    public uint NumberOfImageCodesPerRow;
    public byte ImageCodeBitLength;

    public void Read(TStream _stream)
    {
      // The record takes 9 bytes, and it ends with the one-byte code length.
      NumberOfImageRows = BinaryRecordFields.U32(_stream);
      NumberOfImageCodesPerRow = BinaryRecordFields.U32(_stream);
      ImageCodeBitLength = BinaryRecordFields.U8(_stream);
    }
  }

  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileCADRG_ColorHeaderRec
  {
    public byte NumberOfColorOffsetRecords;
    public byte NumberOfColorConverterOffsetRecords;
    public byte[] ExternalColorFileName;

    public void __Initialize__() { ExternalColorFileName = new byte[12]; }

    public void Read(TStream _stream)
    {
      // Two one-byte counts and a 12-byte external file name, 14 bytes in all. The name keeps any
      // zero padding as it stands in the file.
      NumberOfColorOffsetRecords = BinaryRecordFields.U8(_stream);
      NumberOfColorConverterOffsetRecords = BinaryRecordFields.U8(_stream);
      ExternalColorFileName = BinaryRecordFields.Bytes(_stream, 12);
    }
  }

  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileCADRG_ColorMapHeaderRec
  {
    public uint ColorMapOffsetTableOffset;
    public ushort ColorOffsetRecordLength;

    public void Read(TStream _stream)
    {
      // The record takes 6 bytes.
      ColorMapOffsetTableOffset = BinaryRecordFields.U32(_stream);
      ColorOffsetRecordLength = BinaryRecordFields.U16(_stream);
    }
  }

  /// <summary>The colour converter subsection header (kept in the unit's record list; the decoder does not read it).</summary>
  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileCADRG_ColorConverterHeaderRec
  {
  }

  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileCADRG_ColorOffsetRec
  {
    public ushort ColorTableId;
    public uint NumberOfColorRecords;
    public byte ColorElementLength;
    public ushort HistogramRecordLength;
    public uint ColorTableOffset;
    public uint HistogramTableOffset;

    public void Read(TStream _stream)
    {
      // The record takes 17 bytes. The one-byte element length sits between a 32-bit field and a
      // 16-bit field.
      ColorTableId = BinaryRecordFields.U16(_stream);
      NumberOfColorRecords = BinaryRecordFields.U32(_stream);
      ColorElementLength = BinaryRecordFields.U8(_stream);
      HistogramRecordLength = BinaryRecordFields.U16(_stream);
      ColorTableOffset = BinaryRecordFields.U32(_stream);
      HistogramTableOffset = BinaryRecordFields.U32(_stream);
    }
  }

  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileCADRG_RGBMRec
  {
    public byte Red;
    public byte Green;
    public byte Blue;
    public byte Monochrome;

    public void Read(TStream _stream)
    {
      // All four bytes are read in one call and stored in file order: red, green, blue, then
      // monochrome. Single bytes need no byte-order swap.
      byte[] b = BinaryRecordFields.Bytes(_stream, 4);
      Red = b[0]; Green = b[1]; Blue = b[2]; Monochrome = b[3];
    }
  }

  /// <summary>A frame file in memory: coverage, compression table, 6 x 6 subframes and colour table.</summary>
  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileCADRG_Frame
  {
    /// <summary>
    /// Holds one frame's decoded buffers. A default value has null arrays until __Initialize__
    /// runs.
    /// </summary>
    public uint FrameFileIndexID;
    public bool IsFrameValid;
    public TGIS_FileCADRG_CoverageRec Coverage;
    public byte[] CompressionTable;
    public bool AllSubframesPresent;
    public bool[,] SubFrameMasked;
    public byte[] SubFrameData;
    public byte NumberOfColors;
    public TGIS_FileCADRG_RGBMRec[] ColorTable;

    public void __Initialize__()
    {
      // This gives 65,536 bytes, 4 times 16,384.
      CompressionTable = new byte[4 * 16384];
      // One flag for each of the 6 x 6 subframes, indexed as [row, column] or [column, row] by the
      // code that uses it.
      SubFrameMasked = new bool[6, 6];
      // The data of all 36 subframes goes in one block, 6,144 bytes each and 221,184 bytes in all,
      // so subframe k starts at byte k * 6144.
      SubFrameData = new byte[36 * 6144];
      // One slot for each possible one-byte colour index.
      ColorTable = new TGIS_FileCADRG_RGBMRec[256];
    }
  }
}
