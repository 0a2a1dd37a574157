/*
 * Holds one IVBSAXAttributes reference so SAX attributes can be passed by reference to helper
 * methods.
 */
namespace AttributeHolders {
    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
    internal struct AttributeSet {
        public LorlaRel.Sys.Xml.IVBSAXAttributes Attributes;
        static AttributeSet() {
        } // AttributeSet
    }
}
