/*
 * Value record wrapping one string, Text, with no behaviour of its own.
 */
namespace Values
{
    [global::System.Runtime.InteropServices.StructLayout(global::System.Runtime.InteropServices.LayoutKind.Auto)]
    internal struct TextValue
    {
        public string Text;

        static TextValue()
        {

        }
    }
}
