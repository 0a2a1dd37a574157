/*
 * Reserves a fieldless nine-byte block with one-byte packing, treated as an opaque value.
 */
#pragma warning disable 1574,1584,1591

using System.Runtime.InteropServices;

namespace PackedRecords
{
    [StructLayout(LayoutKind.Explicit, Pack=1, Size=9 )]
    internal struct PackedRecord
    {
    }
}
