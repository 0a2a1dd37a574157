// Stand-in written from its callers: the Win32 bitmap file header and palette entry records
// that the pixel layers read and fill (no Win32 code behind them).
namespace Elrevia.Vcl
{
    using System.Runtime.InteropServices;

    [StructLayout(LayoutKind.Sequential, Pack = 2)]
    public struct tagBITMAPFILEHEADER
    {
        public ushort bfType;
        public uint bfSize;
        public ushort bfReserved1, bfReserved2;
        public uint bfOffBits;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct tagRGBQUAD
    {
        public byte rgbBlue, rgbGreen, rgbRed, rgbReserved;
    }
}
