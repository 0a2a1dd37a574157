/*
 * Struct wrapping one string, which is null until assigned.
 */
namespace Texts
{
  using System;
  using System.Runtime.InteropServices;

  [StructLayout(LayoutKind.Auto)]
  internal struct TextHolder2
  {
    public System.String Text;

    static TextHolder2()
    {
    }
  }
}
