/*
 * Wraps a single text string in a struct with runtime-chosen layout.
 */
using System.Runtime.InteropServices;

namespace Interop.TextRecords
{
  [StructLayout(LayoutKind.Auto)]
  internal struct TextRecord
  {
    public string Text;
  }
}
