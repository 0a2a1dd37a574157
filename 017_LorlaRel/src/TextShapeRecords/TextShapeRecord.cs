/*
 * Groups two Text values, an Active flag and two TGIS_Shape references, one held as Outline and
 * one as Fill.
 */
namespace TextShapeRecords {
  using System.Runtime.InteropServices;
  using Elrevia.Delphi;
  using LorlaRel.NDK;

    [StructLayoutAttribute(LayoutKind.Auto)]
internal struct TextShapeRecord {
      public Text Caption;
      public bool Active;
      public Text Hint;
      public TGIS_Shape Outline;
      public TGIS_Shape Fill;
    } // TextShapeRecord
} // TextShapeRecords
