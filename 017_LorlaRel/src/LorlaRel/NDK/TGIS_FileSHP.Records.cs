#pragma warning disable 1591
// Records and small classes of the shapefile reader, written from the reader's code that uses them.
using System;
using System.Runtime.InteropServices;

namespace LorlaRel.NDK
{
  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_RecordSHP
  {
    public int RecordNumber;
    public int ContentLength;
    public TGIS_ShapeType ShapeType;
    public TGIS_Bytes Contents;
  }

  [StructLayout(LayoutKind.Sequential)]
  public struct TGIS_RecordSHX
  {
    public int Offset;
    public int ContentLength;
  }

}
