/*
 * Wraps one TGIS_ParamsSectionVector value so it can be passed around as a single field.
 */
namespace LegendStateTypes
{
  using System.Windows.Forms;
  using System.Runtime.InteropServices;
  using Elrevia.Delphi;
  using Elrevia.Delphi.System;
  using Elrevia.Vcl;
  using Elrevia.Vcl.Units;
  using __delphi_compat_unit = LorlaRel.NDK.Units.GisAddressMatching;
  
  [StructLayout(LayoutKind.Auto)]
  internal struct ParamsHolder
  {
    public LorlaRel.NDK.TGIS_ParamsSectionVector Sections;
  }
}
