#pragma warning disable 1591
// Records of the IMG (HFA) reader, written from the reader's code that uses them. Each Read takes the
// record's fields in file order (little-endian) from the stream's position.
using System;
using System.Runtime.InteropServices;
using Elrevia.Vcl;

namespace LorlaRel.NDK
{
  /// <summary>A node of the HFA tree: links to its neighbours, child and data, its name and type.</summary>
  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileIMG_Ehfa_Entry
  {
    public uint Next;
    public uint Prev;
    public uint Parent;
    public uint Child;
    public uint Data;
    public uint DataSize;
    public string Name;
    public string DataType;
    public uint ModTime;

    public void Read(TStream _stream)
    {
      Next = (uint)BinaryRecordFields.I32(_stream);
      Prev = (uint)BinaryRecordFields.I32(_stream);
      Parent = (uint)BinaryRecordFields.I32(_stream);
      Child = (uint)BinaryRecordFields.I32(_stream);
      Data = (uint)BinaryRecordFields.I32(_stream);
      DataSize = (uint)BinaryRecordFields.I32(_stream);
      Name = BinaryRecordFields.Text(_stream, 64);
      DataType = BinaryRecordFields.Text(_stream, 32);
      ModTime = (uint)BinaryRecordFields.I32(_stream);
    }
  }

  /// <summary>A column of a descriptor table: row count and where its data starts.</summary>
  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileIMG_Edsc_Column
  {
    public int NumRows;
    public int ColumnDataPtr;
    public ushort DataType;
    public int MaxNumChars;

    public void Read(TStream _stream)
    {
      NumRows = BinaryRecordFields.I32(_stream);
      ColumnDataPtr = BinaryRecordFields.I32(_stream);
      DataType = BinaryRecordFields.U16(_stream);
      MaxNumChars = BinaryRecordFields.I32(_stream);
    }
  }

  /// <summary>Statistics of a band.</summary>
  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileIMG_Esta_Statistics
  {
    public double minimum;
    public double maximum;
    public double mean;
    public double median;
    public double mode;
    public double stddev;

    public void Read(TStream _stream)
    {
      minimum = BinaryRecordFields.F64(_stream);
      maximum = BinaryRecordFields.F64(_stream);
      mean = BinaryRecordFields.F64(_stream);
      median = BinaryRecordFields.F64(_stream);
      mode = BinaryRecordFields.F64(_stream);
      stddev = BinaryRecordFields.F64(_stream);
    }
  }

  /// <summary>A pair of reals of the map information: a corner's centre or the pixel size.</summary>
  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileIMG_Eprj_Coordinate
  {
    public double X;
    public double Y;

    public void Read(TStream _stream)
    {
      X = BinaryRecordFields.F64(_stream);
      Y = BinaryRecordFields.F64(_stream);
    }
  }

  /// <summary>The map information of an image: projection name, corners, pixel size and units.</summary>
  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileIMG_Eprj_MapInfo
  {
    public byte[] projName;
    public TGIS_FileIMG_Eprj_Coordinate upperLeftCenter;
    public TGIS_FileIMG_Eprj_Coordinate lowerRightCenter;
    public TGIS_FileIMG_Eprj_Coordinate pixelSize;
    public byte[] units;
  }

  /// <summary>Where a block of a band lies in the file and how it is compressed.</summary>
  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileIMG_Edms_VirtualBlockInfo
  {
    public short FileCode;
    public int Offset;
    public int Size;
    public short LogValid;
    public short CompressionType;

    public void Read(TStream _stream)
    {
      FileCode = (short)BinaryRecordFields.U16(_stream);
      Offset = BinaryRecordFields.I32(_stream);
      Size = BinaryRecordFields.I32(_stream);
      LogValid = (short)BinaryRecordFields.U16(_stream);
      CompressionType = (short)BinaryRecordFields.U16(_stream);
    }
  }

  /// <summary>The block state of a band: how many blocks it has and where their block list starts (FreeList).</summary>
  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileIMG_Edms_State
  {
    public int NumVirtualBlocs;
    public int NumObjectsPerBlock;
    public int NextObjectNum;
    public short CompressionType;
    public int BlockInfoCount;
    public int FreeList;

    public void Read(TStream _stream)
    {
      NumVirtualBlocs = BinaryRecordFields.I32(_stream);
      NumObjectsPerBlock = BinaryRecordFields.I32(_stream);
      NextObjectNum = BinaryRecordFields.I32(_stream);
      CompressionType = (short)BinaryRecordFields.U16(_stream);
      BlockInfoCount = BinaryRecordFields.I32(_stream);
      FreeList = BinaryRecordFields.I32(_stream);
    }
  }
}
