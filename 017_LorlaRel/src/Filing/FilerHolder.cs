/*
 * Struct holding one TFiler reference, which is null until assigned.
 */
namespace Filing
{
  using System.Runtime.InteropServices;
  using Elrevia.Vcl;

  [StructLayout(LayoutKind.Auto)]
  internal struct FilerHolder
  {
    public TFiler Filer;

    static FilerHolder()
    {
    }
  }
}
