/*
 * Struct bundling TGIS_Shape, TGIS_PaintShapeEventArgs and TGIS_Device references, all null until
 * assigned.
 */
namespace ShapePainting
{
  using System.Runtime.InteropServices;
  using LorlaRel.NDK;

  [StructLayout(LayoutKind.Auto)]
  internal struct ShapePaintState
  {
    public TGIS_Shape Shape;
    public TGIS_PaintShapeEventArgs PaintArgs;
    public TGIS_Device Device;

    static ShapePaintState()
    {
    }
  }
}
