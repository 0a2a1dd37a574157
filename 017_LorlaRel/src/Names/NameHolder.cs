/*
 * Value record wrapping one string, Label, with no behaviour of its own.
 */
namespace Names
{
    [global::System.Runtime.InteropServices.StructLayout(global::System.Runtime.InteropServices.LayoutKind.Auto)]
    internal struct NameHolder
    {
        public string Label;

        static NameHolder()
        {

        }
    }
}
