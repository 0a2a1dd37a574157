/*
 * Groups a TGIS_Shape with an integer index and a name in one plain value type.
 */
namespace NamedShapes {
    using System;

    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
    internal struct ShapeEntry {
        static ShapeEntry() {
        } // ShapeEntry
        public LorlaRel.NDK.TGIS_Shape Shape;
        public int Index;
        public string Name;
    }
}
