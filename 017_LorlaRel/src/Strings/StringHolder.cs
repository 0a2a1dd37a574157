/*
 * Value record wrapping one string, Value, with no behaviour of its own.
 */
namespace Strings
{
    [global::System.Runtime.InteropServices.StructLayout(global::System.Runtime.InteropServices.LayoutKind.Auto)]
    internal struct StringHolder
    {
        public string Value;

        static StringHolder()
        {

        }
    }
}
