/*
 * Wraps a single TFiler reference in a struct with runtime-chosen layout.
 */
using System.Runtime.InteropServices;
using Elrevia.Vcl;

namespace Interop.FilerRecords
{
  [StructLayout(LayoutKind.Auto)]
  internal struct FilerHolder
  {
    public TFiler Filer;
  }
}
