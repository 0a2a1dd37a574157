/*
 * Pairs one AddressMatcher with a TStrings of lines. In a default instance both references are
 * null.
 */
namespace ItemHolders
{
  using System.Windows.Forms;
  using System.Runtime.InteropServices;
  using Elrevia.Delphi;
  using Elrevia.Delphi.System;
  using Elrevia.Vcl;
  using Elrevia.Vcl.Units;
  using __delphi_compat_unit = LorlaRel.NDK.Units.GisAddressMatching;
  
  [StructLayout(LayoutKind.Auto)]
  internal struct ItemHolder
  {
    public AddressMatching.AddressMatcher Item;
    public TStrings Lines;
  }
}
