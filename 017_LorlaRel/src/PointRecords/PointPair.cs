/*
 * Holds two integers; auto layout keeps this struct from being marshaled to unmanaged code.
 */
using System.Runtime.InteropServices;
using PointRecords;
using BufferRecords;
using Names;
using Texts;
using Licensing;
namespace PointRecords;

[StructLayout(LayoutKind.Auto)]
internal struct PointPair {
    public int FirstValue;

    public int SecondValue;
}
