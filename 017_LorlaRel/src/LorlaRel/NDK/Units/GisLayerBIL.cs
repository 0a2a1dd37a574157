/*
 * Prepares the BIL layer unit by running the static constructors of its dependencies, from the
 * core runtime through graphics, resources, mapped files, viewer, pixel layer and parameters,
 * before calling an empty init hook. The holder class is private and nested, so only this class
 * can reach it.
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

  public sealed class GisLayerBIL
  {
    static GisLayerBIL()
    {
      RuntimeHelpers.RunClassConstructor(typeof( GisLayerBIL ).TypeHandle);
      // The order of these calls fixes which units are set up first; a type whose static
      // constructor already ran is left as it is.
      RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Delphi.Units.System ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( ColorHelper.RgbPacker ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Graphics ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( SysUtils ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( Classes ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisDefs ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisResource ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisMappedFiles ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisViewer ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisLayerPixel ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisParams ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( Types ).TypeHandle);
      // Reached only after all the dependencies above have finished their static setup.
      InitLayerBilUnit();
    }
    
    /// <summary>
    /// Keeps a TGIS_LayerBIL reference in a private field that no code outside GisLayerBIL can
    /// access.
    /// </summary>
    private class LayerBilHolder
    {
      private TGIS_LayerBIL layer;
      
      // static constructor
      static LayerBilHolder()
      {
      }
    }

    public static void InitLayerBilUnit(){}
  }
}
