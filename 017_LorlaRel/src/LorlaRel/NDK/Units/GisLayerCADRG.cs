/*
 * Runs the static setup of the units the CADRG layer depends on, among them the CADRG file and
 * container units, then calls an empty init hook. It also provides a comparison that orders CADRG
 * pixel layers by scaleX, from largest to smallest.
 */
namespace LorlaRel.NDK.Units
{
  using System;
  using System.Drawing;
  using System.Windows.Forms;
  using System.Xml.Serialization;
  using System.Runtime.CompilerServices;
  using System.Drawing.Imaging;
  using Elrevia.Vcl;
  using Elrevia.Delphi;
  using Elrevia.Delphi.Units;
  using Elrevia.Vcl.Units;

  public sealed class GisLayerCADRG
  {
    public const byte SCALE_GAP_PERCENTAGE = (byte)10;

    static GisLayerCADRG()
    {
      // Static constructors run at most once per type, so this ordered list ensures each
      // dependency is ready before InitLayerCadrgUnit is called.
      RuntimeHelpers.RunClassConstructor(typeof( GisLayerCADRG ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Delphi.Units.System ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( ColorHelper.RgbPacker ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Graphics ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( SysUtils ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( Classes ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( Contnrs ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Math ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisDefs ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisResource ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisMappedFiles ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisViewer ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisLayerPixel ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisParams ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisFileCADRG ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( Types ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisBaseObject ).TypeHandle);
      InitLayerCadrgUnit();
    }
    
    private class LayerCadrgHolder
    {
      private Object[] items;
      private TGIS_LayerCADRG layer;
      
      // static constructor
      static LayerCadrgHolder()
      {
      }
    }

    /// <summary>
    /// Takes both arguments as Object, but both must be CadrgPixelLayers.CadrgPixelLayer instances:
    /// a failed as-cast yields null, and reading scaleX from it then throws.
    /// </summary>
    internal static Int32 CompareScale(Object left, Object right)
    {
      CadrgPixelLayers.CadrgPixelLayer first = left as CadrgPixelLayers.CadrgPixelLayer;
      CadrgPixelLayers.CadrgPixelLayer second = right as CadrgPixelLayers.CadrgPixelLayer;
      // The reversed sign gives descending order: a left scaleX of 2 and a right of 5 returns 1,
      // so left sorts after right; equality is tested exactly and returns 0.
      return first.scaleX == second.scaleX ?
        0 :
        first.scaleX < second.scaleX ?
          1 :
          -1;
    }
    public static void InitLayerCadrgUnit(){}
  }
}
