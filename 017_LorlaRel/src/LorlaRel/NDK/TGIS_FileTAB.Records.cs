/*
 * Plain sequential structs that TGIS_FileTAB_MAP fills as it reads: a map record header with its
 * compression centre, and the pen, brush and symbol definitions that ReadAllToolDefs appends, one
 * for each tagged entry.
 */
#pragma warning disable 1591
// Records and small classes of the MapInfo TAB reader, written from the reader's code that uses them.
using System;
using System.Runtime.InteropServices;

namespace LorlaRel.NDK
{
  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_RecordTAB_ID
  {
    public int Offset;
  }

  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_RecordTAB_MAP
  {
    public byte RecordType;
    public int RecordNumber;
    /// <summary>
    /// Compressed coordinates are 16-bit offsets from CenterX and CenterY. ReadRecord zeroes both,
    /// and ReadCenter or ReadCenterFromBlock sets them.
    /// </summary>
    public int CenterX;
    public int CenterY;
  }

  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_TABPenDef
  {
    public int nRefCount;
    public byte nPixelWidth;
    public byte nLinePattern;
    public byte nPointWidth;
    /// <summary>
    /// Packed as 0xRRGGBB from bytes stored blue, green, red.
    /// </summary>
    public int rgbColor;
  }

  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_TABSymbolDef
  {
    public int nRefCount;
    public ushort nSymbolNo;
    public ushort nPointSize;
    public int rgbColor;
  }

  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_TABBrushDef
  {
    public int nRefCount;
    public byte nFillPattern;
    public byte bTransparentFill;
    public int rgbFGColor;
    public int rgbBGColor;
  }

}
