#pragma warning disable 1574,1584,1591

using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace LayerRecords
{
    /// <summary>
    /// Auto layout; the static constructor below does not run for default instances.
    /// </summary>
    [StructLayout(LayoutKind.Auto)]
    internal struct LayerRecord
    {
        static LayerRecord()
        {
           // Initializes the GisLayerGDF unit before this record's static state is first used.
           RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerGDF).TypeHandle);
        }

        public string Name;
        public int Count;
    }
}
