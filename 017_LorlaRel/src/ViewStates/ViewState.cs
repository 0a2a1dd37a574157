/*
 * Collects view geometry in one value: position and size, several TRect and TGIS_Extent boxes for
 * the client, paint, full, data, visible and previous areas, plus scale, rotation, zoom, dpi,
 * offset and a byte buffer. Auto layout means the field order in memory is not fixed.
 */
namespace ViewStates
{
  using System;
  using System.Windows.Forms;
  using System.Drawing;
  using System.Runtime.InteropServices;
  using Elrevia.Delphi;
  using Elrevia.Delphi.System;
  using Elrevia.Vcl;
  using Elrevia.Vcl.Units;
  using __delphi_compat_unit = LorlaRel.NDK.Units.GisAddressMatching;
  
  [StructLayout(LayoutKind.Auto)]
  internal struct ViewState
  {
    public int X;
    public int Y;
    public int ViewWidth;
    public int ViewHeight;
    public Elrevia.Vcl.TRect Bounds;
    public double Scale;
    public byte[] Buffer;
    public double Rotation;
    public LorlaRel.NDK.TGIS_Extent FullExtent;
    public LorlaRel.NDK.TGIS_Extent ViewExtent;
    public Elrevia.Vcl.TRect ClientRect;
    public Rectangle ScreenRect;
    public LorlaRel.NDK.TGIS_Extent DataExtent;
    public Elrevia.Vcl.TRect PaintRect;
    public LorlaRel.NDK.TGIS_Extent VisibleExtent;
    public LorlaRel.NDK.TGIS_Extent PreviousExtent;
    public int Zoom;
    public int Dpi;
    public int Offset;
  }
}
