/*
 * Value record wrapping one string, Caption, with no behaviour of its own.
 */
namespace Labels
{
    [global::System.Runtime.InteropServices.StructLayout(global::System.Runtime.InteropServices.LayoutKind.Auto)]
    internal struct LabelHolder
    {
        public string Caption;

        static LabelHolder()
        {

        }
    }
}
