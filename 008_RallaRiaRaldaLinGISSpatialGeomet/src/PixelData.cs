/*
 * Three bytes in blue, green, red order, matching each pixel of a locked 24bpp bitmap row.
 */
using System.Runtime.InteropServices;

namespace RallaRia.RaldaLin.GIS.Spatial.Geometry
{
    [StructLayout(LayoutKind.Explicit)]
    public struct PixelData
    {
        [FieldOffset(0)]
        public byte Blue;
        [FieldOffset(1)]
        public byte Green;
        [FieldOffset(2)]
        public byte Red;
    }//struct PixelData
}
