#pragma warning disable 1591
// Records and small classes of the TIFF reader, written from the reader's code that uses them.
using System;
using System.Runtime.InteropServices;

namespace LorlaRel.NDK
{
  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileTIFF_Tag
  {
    public ushort Tag;
    public ushort VarType;
    public uint Count;
    public uint Value;
  }

  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileTIFF_TagGeo
  {
    public ushort KeyID;
    public ushort TIFFTagLocation;
    public uint Count;
    public uint Value_Offset;
  }

  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileTIFF_StripInfo
  {
    public uint StripOffsets;
    public uint StripByteCounts;
  }

  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_FileTIFF_PackLineEntry
  {
    public uint LineOffset;
    public uint StripNo;
  }

}
