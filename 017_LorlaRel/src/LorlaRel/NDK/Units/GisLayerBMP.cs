/*
 * Sets up the BMP layer unit by running the static constructors of the runtime, colour, resource,
 * mapped-file, viewer and pixel-layer units in order, then calls an empty init hook.
 */
namespace LorlaRel.NDK.Units
{
  using System.Windows.Forms;
  using System.Xml.Serialization;
  using System.Runtime.CompilerServices;
  using System.Drawing.Imaging;
  using Elrevia.Vcl;
  using Elrevia.Delphi;
  using Elrevia.Delphi.Units;
  using Elrevia.Vcl.Units;
  
  public sealed class GisLayerBMP
  {
    static GisLayerBMP()
    {
      RuntimeHelpers.RunClassConstructor(typeof( GisLayerBMP ).TypeHandle);
      // RunClassConstructor does nothing for a type that is already initialized, so a shared
      // dependency is not set up twice.
      RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Delphi.Units.System ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( ColorHelper.RgbPacker ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( SysUtils ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( Classes ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisDefs ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisResource ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisMappedFiles ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisViewer ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisLayerPixel ).TypeHandle);
      // Runs after every listed dependency is ready.
      InitLayerBmpUnit();
    }
    
    /// <summary>
    /// Private nested holder whose TGIS_LayerBMP field can only be reached from inside GisLayerBMP.
    /// </summary>
    private class LayerBmpHolder
    {
      private TGIS_LayerBMP layer;
      
      // static constructor
      static LayerBmpHolder()
      {
      }
    }

    public static void InitLayerBmpUnit(){}
  }
}
