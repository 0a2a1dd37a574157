/*
 * Wraps an array of TGIS_FileSDTS_DDAField values. In a default instance Fields is null, not an
 * empty array.
 */
namespace DoubleFieldSets
{
  using System.Windows.Forms;
  using System.Runtime.InteropServices;
  using Elrevia.Delphi;
  using Elrevia.Delphi.System;
  using Elrevia.Vcl;
  using Elrevia.Vcl.Units;
  using __delphi_compat_unit = LorlaRel.NDK.Units.GisAddressMatching;
  
  [StructLayout(LayoutKind.Auto)]
  internal struct FieldList
  {
    public LorlaRel.NDK.TGIS_FileSDTS_DDAField[] Fields;
  }
}
