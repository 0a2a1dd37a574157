/*
 * Carries a source and a target shape with display settings: scale, level, width and height, a
 * left, top, right and bottom box, order, flags, label and format text, and a GeocodingResult
 * mode. A default instance has null references, zero numbers and every flag false.
 */
namespace LayerSettings
{
  using System.Windows.Forms;
  using System.Runtime.InteropServices;
  using Elrevia.Delphi;
  using Elrevia.Delphi.System;
  using Elrevia.Vcl;
  using Elrevia.Vcl.Units;
  using __delphi_compat_unit = LorlaRel.NDK.Units.GisAddressMatching;
  
  [StructLayout(LayoutKind.Auto)]
  internal struct ShapeSettings
  {
    public LorlaRel.NDK.TGIS_Shape Source;
    public LorlaRel.NDK.TGIS_Shape Target;
    public double Scale;
    public int Level;
    public bool IsVisible;
    public int Width;
    public int Height;
    public GeocodingResults.GeocodingResult Mode;
    public int Left;
    public int Top;
    public int Right;
    public int Bottom;
    public int Order;
    public bool IsActive;
    public string LayerName;
    public bool IsEnabled;
    public string Label;
    public int Precision;
    public string Unit;
    public string Format;
    public bool IsSelected;
    public bool IsHidden;
  }
}
