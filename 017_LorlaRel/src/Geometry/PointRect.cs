/*
 * Value record holding a TPoint in Origin and a TRect in UinnsNh0Z, with no behaviour.
 */
namespace Geometry
{
    [global::System.Runtime.InteropServices.StructLayout(global::System.Runtime.InteropServices.LayoutKind.Auto)]
    internal struct PointRect
    {
        public global::Elrevia.Vcl.TPoint Origin;

        public global::Elrevia.Vcl.TRect UinnsNh0Z;

        static PointRect()
        {

        }
    }
}
