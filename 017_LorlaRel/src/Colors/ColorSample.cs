/*
 * Plain value record pairing a double Scale with a TColor, with no behaviour of its own.
 */
namespace Colors
{
    [global::System.Runtime.InteropServices.StructLayout(global::System.Runtime.InteropServices.LayoutKind.Auto)]
    internal struct ColorSample
    {
        public double Scale;

        public global::Elrevia.Vcl.TColor Color;

        static ColorSample()
        {

        }
    }
}
