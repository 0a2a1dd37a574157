/*
 * Value record wrapping a single TFiler reference in its Filer field, with no behaviour.
 */
namespace Filers
{
    [global::System.Runtime.InteropServices.StructLayout(global::System.Runtime.InteropServices.LayoutKind.Auto)]
    internal struct FilerHolder
    {
        public global::Elrevia.Vcl.TFiler Filer;

        static FilerHolder()
        {

        }
    }
}
