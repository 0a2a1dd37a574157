// The arguments of a shape's paint event, held with the shape and the device while one shape is
// painted (ShapePainting.ShapePaintState.PaintArgs). Nothing in these sources reads a member of
// it, so it holds none.
namespace LorlaRel.NDK
{
  public class TGIS_PaintShapeEventArgs : System.EventArgs
  {
  }
}
