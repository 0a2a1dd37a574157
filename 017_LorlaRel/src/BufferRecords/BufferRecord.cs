using System.Runtime.InteropServices;

namespace BufferRecords;

/// <summary>
/// Auto layout; copying this struct shares the same Data array.
/// </summary>
[StructLayout(LayoutKind.Auto)]
internal struct BufferRecord {
    public int Count;

    public int Offset;

    public int Size;

    public byte[] Data;
}
