/*
 * Describes a block of bytes by offset and length, together with the bytes themselves and an
 * integer of flags.
 */
using System;
using System.Runtime.InteropServices;

namespace Interop.ScanRecords
{
  [StructLayout(LayoutKind.Auto)]
  internal struct ScanBlockRecord
  {
    public int Offset;
    public int Length;
    public byte[] Bytes;
    public int Flags;
  }
}
