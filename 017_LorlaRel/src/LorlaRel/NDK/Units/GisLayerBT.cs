/*
 * Readies the BT layer unit: its static constructor runs the static setup of the runtime,
 * graphics, resource, viewer, pixel-layer, parameter and base-object units in the listed order,
 * then calls an empty init hook. The nested holder keeps one private TGIS_LayerBT field.
 */
namespace LorlaRel.NDK.Units
{
  using System.Drawing;
  using System.Windows.Forms;
  using System.Xml.Serialization;
  using System.Runtime.CompilerServices;
  using System.Drawing.Imaging;
  using Elrevia.Vcl;
  using Elrevia.Delphi;
  using Elrevia.Delphi.Units;
  using Elrevia.Vcl.Units;

  public sealed class GisLayerBT
  {
    static GisLayerBT()
    {
      RuntimeHelpers.RunClassConstructor(typeof( GisLayerBT ).TypeHandle);
      // Each dependency's static constructor runs at most once, so listing it here only guarantees
      // it is ready before the code below runs.
      RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Delphi.Units.System ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( ColorHelper.RgbPacker ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Graphics ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( SysUtils ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( Classes ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisDefs ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisResource ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisViewer ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisLayerPixel ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisParams ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisBaseObject ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( Types ).TypeHandle);
      // By this point every type listed above has finished its static setup.
      InitLayerBtUnit();
    }
    
    /// <summary>
    /// Private and nested, so its TGIS_LayerBT field can only be reached from within GisLayerBT.
    /// </summary>
    private class LayerBtHolder
    {
      private TGIS_LayerBT layer;
      
      // static constructor
      static LayerBtHolder()
      {
      }
    }

    public static void InitLayerBtUnit(){}
  }
}
