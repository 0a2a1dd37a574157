/*
 * Holds one text string, and its static constructor sets nothing up.
 */
namespace TextRecords
{
    [global::System.Runtime.InteropServices.StructLayout(global::System.Runtime.InteropServices.LayoutKind.Auto)]
    internal struct TextEntry
    {
        public string Text;

        static TextEntry()
        {

        }
    }
}
