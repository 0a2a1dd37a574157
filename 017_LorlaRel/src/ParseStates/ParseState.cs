/*
 * Keeps a source string, its token array and a Text reader together as one value. In a default
 * instance Tokens and Source are null.
 */
namespace ParseStates
{
  using System.Windows.Forms;
  using System.Runtime.InteropServices;
  using Elrevia.Delphi;
  using Elrevia.Delphi.System;
  using Elrevia.Vcl;
  using Elrevia.Vcl.Units;
  using __delphi_compat_unit = LorlaRel.NDK.Units.GisAddressMatching;
  
  [StructLayout(LayoutKind.Auto)]
  internal struct ParseState
  {
    public string[] Tokens;
    public Elrevia.Delphi.Text Reader;
    public string Source;
  }
}
