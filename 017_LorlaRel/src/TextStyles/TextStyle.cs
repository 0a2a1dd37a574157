/*
 * Pairs a caption with a normal and a highlight FontStyle. FontStyle is a flags enum, so each
 * style can combine Bold, Italic and the like, and its default is Regular.
 */
namespace TextStyles
{
  using System.Windows.Forms;
  using System.Drawing;
  using System.Runtime.InteropServices;
  using Elrevia.Delphi;
  using Elrevia.Delphi.System;
  using Elrevia.Vcl;
  using Elrevia.Vcl.Units;
  using __delphi_compat_unit = LorlaRel.NDK.Units.GisAddressMatching;
  
  [StructLayout(LayoutKind.Auto)]
  internal struct TextStyle
  {
    public string Caption;
    public System.Drawing.FontStyle NormalStyle;
    public System.Drawing.FontStyle HighlightStyle;
  }
}
