/*
 * Exposes a fixed table of five unsigned values that the static constructor fills once, before
 * first use.
 */
namespace ConstantTables {
    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack = 1, Size = 1)]
    internal struct SequenceTable {
        internal static readonly uint[] Values;
        static SequenceTable() {
            Values = new uint[] { 1u, 1u, 2u, 3u, 4u };
        } // SequenceTable
    } // SequenceTable
}
