/*
 * Pairs a byte array with three integer fields; default Data is null.
 */
using System.Runtime.InteropServices;

namespace BufferRecords;

[StructLayout(LayoutKind.Auto)]
internal struct BufferRangeRecord {
    public int Count;

    public int Offset;

    public int Size;

    public byte[] Data;
}
