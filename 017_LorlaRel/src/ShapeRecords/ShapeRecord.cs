/*
 * Wraps one TGIS_Shape reference in a struct whose field layout the runtime chooses.
 */
namespace ShapeRecords {
    using LorlaRel.NDK;
    using Elrevia.Delphi;
    
    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
    internal struct ShapeRecord
    {
        public LorlaRel.NDK.TGIS_Shape Shape ;
    }
}
