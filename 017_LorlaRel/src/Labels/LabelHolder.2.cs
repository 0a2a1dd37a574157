/*
 * Wraps one caption string in a value type whose field layout the runtime may choose.
 */
namespace Labels
{
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;
  using System.Windows.Forms;
  using Elrevia.Vcl;
  using PointData;
  using Ndk.TypeKindSets;
  [StructLayout(LayoutKind.Auto)]
  internal struct LabelHolder
  {
    public string Caption;
  }
}
