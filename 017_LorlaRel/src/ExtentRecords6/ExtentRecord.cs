/*
 * Holds one TGIS_Extent, named Bounds, as the struct's sole field.
 */
namespace ExtentRecords6 {
  using System.Runtime.InteropServices;
  using LorlaRel.NDK;

    [StructLayoutAttribute(LayoutKind.Auto)]
internal struct ExtentRecord {
      public TGIS_Extent Bounds;
    } // ExtentRecord
} // ExtentRecords6
