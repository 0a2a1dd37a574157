/*
 * Holds one shared read-only array of eighteen integers: sixteen distinct single-bit values and
 * two zeros, in no sorted order.
 */
namespace BitMaskTables {
  using System.Runtime.InteropServices;

    [StructLayoutAttribute(LayoutKind.Sequential, Pack = 1, Size = 1)]
internal struct BitMaskTable {
      internal static readonly int[] BitMasks = new int[] {
        8, 1024, 1, 8192, 32768, 16384, 64, 512, 0,
        65536, 256, 2048, 2, 131072, 32, 0, 4, 16
      };
    } // BitMaskTable
} // BitMaskTables
