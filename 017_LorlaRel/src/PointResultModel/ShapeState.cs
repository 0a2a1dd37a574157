/*
 * Groups an IsSet flag, a TGIS_Shape and a DelphiObject kind; nothing here ties IsSet to Shape.
 */
namespace PointResultModel {
  using System.Runtime.InteropServices;
  using LorlaRel.NDK;

    [StructLayoutAttribute(LayoutKind.Auto)]
internal struct ShapeState {
      public bool IsSet;
      public TGIS_Shape Shape;
      public Objects.DelphiObject Kind;
    } // ShapeState
} // PointResultModel
