/*
 * Wraps a byte array in a struct whose field layout the runtime chooses.
 */
namespace BufferRecords
{
    using Elrevia.Delphi;

    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
    internal struct ByteBuffer
    {
        public byte[] Data;
    }
}
