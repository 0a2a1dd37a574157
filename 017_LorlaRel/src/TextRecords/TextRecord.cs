/*
 * Wraps a single string in a struct with automatic field layout.
 */
namespace TextRecords {
    using Elrevia.Delphi;
    
    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
    internal struct TextRecord
    {
        public string Text ;
    }
}
