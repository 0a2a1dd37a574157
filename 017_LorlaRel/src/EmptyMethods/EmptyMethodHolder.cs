/*
 * Supplies one shared TMethod whose Code and Data are both null. The static constructor builds it
 * once, after the Classes unit's class constructor has run. The struct holds no instance data.
 */
namespace EmptyMethods
{
  using System.Windows.Forms;
  using System.Drawing;
  using System.Runtime.InteropServices;
  using System.Runtime.CompilerServices;
  using Elrevia.Delphi;
  using Elrevia.Delphi.System;
  using Elrevia.Vcl;
  using Elrevia.Vcl.Units;
  using __delphi_compat_unit = LorlaRel.NDK.Units.GisAddressMatching;
  
  [StructLayout(LayoutKind.Sequential, Pack = 1, Size = 1)]
  internal struct EmptyMethodHolder
  {
    internal static TMethod EmptyMethod;
    static EmptyMethodHolder()
    {
      RuntimeHelpers.RunClassConstructor( typeof( Elrevia.Vcl.Units.Classes ).TypeHandle );
      {
        TMethod empty;
        empty.Code = null;
        empty.Data = null;
        EmptyMethodHolder.EmptyMethod = empty;
      }
    }
  }
}
