/*
 * Provides eight byte masks where entry i has its low i+1 bits set, so Masks[2] is 0x07;
 * initialization first forces the static initializer of Contnrs to run.
 */
namespace BitMasks
{
  using System;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;

  [StructLayout(LayoutKind.Sequential, Size = 1, Pack = 1)]
  internal struct BitMaskTable
  {
    internal static readonly System.Byte[] Masks;

    static BitMaskTable()
    {
      RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Contnrs).TypeHandle);
      System.Byte[] masks = {
        0x01, 0x03, 0x07, 0x0F, 0x1F, 0x3F, 0x7F, 0xFF};
      Masks = masks;
    }
  }
}
