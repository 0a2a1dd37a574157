using System.Runtime.InteropServices;
using PointRecords;
using BufferRecords;
using RZNdtmehSZT6wyT9jT4;
using sHfpVkKoUnk7hfHDJp5;
using Licensing;
namespace PointRecords;

/// <summary>
/// Auto layout lets the runtime reorder fields, so avoid native interop.
/// </summary>
[StructLayout(LayoutKind.Auto)]
internal struct PointPair {
    public int FirstValue;

    public int SecondValue;
}
