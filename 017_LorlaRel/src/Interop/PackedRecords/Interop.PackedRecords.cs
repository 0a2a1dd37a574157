/*
 * Declares an empty struct with explicit layout and 1-byte packing that always occupies exactly 12
 * bytes.
 */
using System.Runtime.InteropServices;

namespace Interop.PackedRecords
{
  [StructLayout(LayoutKind.Explicit, Pack = 1, Size = 12)]
  internal struct FixedSizeRecord
  {
  }
}
