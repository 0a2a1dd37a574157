/*
 * Wraps one TGIS_LayerPixel layer reference as the struct's only field.
 */
namespace LayerPixelHolders {
  using System.Runtime.InteropServices;
  using LorlaRel.NDK;

    [StructLayoutAttribute(LayoutKind.Auto)]
internal struct LayerPixelBox {
      public TGIS_LayerPixel Layer;
    } // LayerPixelBox
} // LayerPixelHolders
