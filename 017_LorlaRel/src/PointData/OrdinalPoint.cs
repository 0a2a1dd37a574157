/*
 * Struct pairing an integer Ordinal with a TPoint value.
 */
namespace PointData
{
  using System.Runtime.InteropServices;

  [StructLayout(LayoutKind.Auto)]
  internal struct OrdinalPoint
  {
    public int Ordinal;
    public Elrevia.Vcl.TPoint Point;

    static OrdinalPoint()
    {
    }
  }
}
