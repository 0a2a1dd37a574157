/*
 * Forces the system, container, string, colour, graphics, math, GDI, definitions, viewer and types
 * units to finish their static setup, in the listed order, before the labels-area unit hook runs.
 * The hook it then calls has an empty body.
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
  
  public sealed class GisLabelsArea
  {
    static GisLabelsArea()
    {
      // Each call runs a static constructor at most once, so a type that also appears in other
      // units' lists is still initialized only one time.
      RuntimeHelpers.RunClassConstructor(typeof( GisLabelsArea ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Delphi.Units.System ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( Classes ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( SysUtils ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( ColorHelper.RgbPacker ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Graphics ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( Elrevia.Vcl.Units.Math ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisGDI ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisDefs ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( GisViewer ).TypeHandle);
      RuntimeHelpers.RunClassConstructor(typeof( Types ).TypeHandle);
      // Called last, so by this point every dependency listed above is initialized.
      InitLabelsAreaUnit();
    }
    
    private class LabelsAreaHolder
    {
      private TGIS_LabelsArea labelsArea;
      
      // static constructor
      static LabelsAreaHolder()
      {
      }
    }

    public static void InitLabelsAreaUnit(){}
  }
}
