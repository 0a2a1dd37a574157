/*
 * Holds a single Caption string as a value type. In a default instance Caption is null.
 */
namespace NameHolders2
{
  using System.Windows.Forms;
  using System.Runtime.InteropServices;
  using Elrevia.Delphi;
  using Elrevia.Delphi.System;
  using Elrevia.Vcl;
  using Elrevia.Vcl.Units;
  using __delphi_compat_unit = LorlaRel.NDK.Units.GisAddressMatching;
  
  [StructLayout(LayoutKind.Auto)]
  internal struct NameHolder
  {
    public string Caption;
  }
}
