/*
 * Plain struct grouping an index, a length, name and path strings, two shapes, a byte payload, an
 * active flag, a priority and a vector layer.
 */
namespace WktParsing
{
  using System;
  using System.Runtime.InteropServices;
  using LorlaRel.NDK;

  [StructLayout(LayoutKind.Auto)]
  internal struct QueryState
  {
    public int Index;
    public int Length;
    public System.String Name;
    public System.String Path;
    public TGIS_Shape Shape;
    public TGIS_Shape ClipShape;
    public TGIS_Bytes Payload;
    public bool IsActive;
    public int Priority;
    public TGIS_LayerVector Layer;

    static QueryState()
    {
    }
  }
}
