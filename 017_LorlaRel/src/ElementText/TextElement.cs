/*
 * Wraps a single string field in a value type with no behaviour.
 */
namespace ElementText {
    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
    internal struct TextElement {
        public string Text;
        static TextElement() {
        } // TextElement
    } // TextElement
}
