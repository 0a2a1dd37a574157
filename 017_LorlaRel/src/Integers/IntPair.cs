/*
 * Value record holding two ints, Width and Height, with no behaviour or checks.
 */
namespace Integers
{
    [global::System.Runtime.InteropServices.StructLayout(global::System.Runtime.InteropServices.LayoutKind.Auto)]
    internal struct IntPair
    {
        public int Width;

        public int Height;

        static IntPair()
        {

        }
    }
}
