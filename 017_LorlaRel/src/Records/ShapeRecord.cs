/*
 * Value record bundling a byte array with an int Offset, a visibility flag, uint Flags and a
 * TGIS_Shape; no behaviour.
 */
namespace Records
{
    [global::System.Runtime.InteropServices.StructLayout(global::System.Runtime.InteropServices.LayoutKind.Auto)]
    internal struct ShapeRecord
    {
        public byte[] Data;

        public int Offset;

        public bool IsVisible;

        public uint Flags;

        public global::LorlaRel.NDK.TGIS_Shape Shape;

        static ShapeRecord()
        {

        }
    }
}
