/*
 * A 64-bit flags enum with eighteen single-bit members, combined by bitwise OR and tested by AND.
 */
namespace Ndk.TypeKindSets
{
  using System;
  using System.Runtime.CompilerServices;
  using System.Windows.Forms;
  using Elrevia.Delphi;
  using Elrevia.Vcl;
  using PointData;
  using Labels;
  
  [Serializable]
  [TSetElementType(typeof(TTypeKind))]
  [Flags]
  public enum FlagSet : ulong
  {
    Bit0 = 1UL,
    Bit1 = 2UL,
    Bit2 = 4UL,
    Bit3 = 8UL,
    Bit4 = 16UL,
    Bit5 = 32UL,
    Bit6 = 64UL,
    Bit7 = 128UL,
    Bit8 = 256UL,
    Bit9 = 512UL,
    Bit10 = 1024UL,
    Bit11 = 2048UL,
    Bit12 = 4096UL,
    Bit13 = 8192UL,
    Bit14 = 16384UL,
    Bit15 = 32768UL,
    Bit16 = 65536UL,
    /// <summary>
    /// 131072 is 2^17; the upper 46 bits of the ulong stay unnamed.
    /// </summary>
    Bit17 = 131072UL,
  }
}
