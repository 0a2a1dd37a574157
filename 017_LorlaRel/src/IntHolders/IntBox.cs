/*
 * Wraps a single int value in an automatically laid out struct.
 */
namespace IntHolders {
  using System.Runtime.InteropServices;

    [StructLayoutAttribute(LayoutKind.Auto)]
internal struct IntBox {
      public int Value;
    } // IntBox
} // IntHolders
