/*
 * A 3D line segment stored as two end points, A and B; the static constructor makes sure the
 * GisDefs unit class is initialised before the type is first used.
 */
namespace LorlaRel.NDK
{
  [global::System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
  public struct
    TGIS_Line3D
  {
    public global::LorlaRel.NDK.TGIS_Point3D A;
    public global::LorlaRel.NDK.TGIS_Point3D B;

    static TGIS_Line3D()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::LorlaRel.NDK.Units.GisDefs).TypeHandle);
    }
  }
}
