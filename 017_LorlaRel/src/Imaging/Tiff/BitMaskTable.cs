/*
 * Holds a fixed nine-byte table. The static constructor fills it once, only after the GisFileTIFF
 * unit's class constructor has run, so that unit is set up before the table is first read.
 */
namespace Imaging.Tiff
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
  internal struct BitMaskTable
  {
    internal static readonly byte[] Masks;
    static BitMaskTable()
    {
      RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisFileTIFF ).TypeHandle );
      BitMaskTable.Masks = new byte[] { 0, 128, 192, 224, 240, 248, 252, 254, 255 };
    }
  }
}
