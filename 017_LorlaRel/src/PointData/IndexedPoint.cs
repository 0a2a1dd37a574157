/*
 * Pairs an integer index with a TPoint origin in a value type whose field order the runtime may
 * rearrange.
 */
namespace PointData
{
  using System;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;
  using System.Windows.Forms;
  using Elrevia.Vcl;
  using Labels;
  using Ndk.TypeKindSets;
  [StructLayout(LayoutKind.Auto)]
  internal struct IndexedPoint
  {
    public int Index;
    public TPoint Origin;
  }
}
