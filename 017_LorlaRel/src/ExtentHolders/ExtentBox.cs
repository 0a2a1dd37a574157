/*
 * Wraps one TGIS_Extent bounds value as the only field of a struct.
 */
namespace ExtentHolders {
  using System.Runtime.InteropServices;
  using LorlaRel.NDK;

    [StructLayoutAttribute(LayoutKind.Auto)]
internal struct ExtentBox {
      public TGIS_Extent Bounds;
    } // ExtentBox
} // ExtentHolders
