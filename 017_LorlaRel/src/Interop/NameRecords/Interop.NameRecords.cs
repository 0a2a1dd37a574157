/*
 * Wraps a single string name in a struct with runtime-chosen layout.
 */
using System.Runtime.InteropServices;

namespace Interop.NameRecords
{
  [StructLayout(LayoutKind.Auto)]
  internal struct NameRecord
  {
    public string Name;
  }
}
