/*
 * Groups components with their owner, parent, filer flags, title and tag into one value. Auto
 * layout lets the runtime order the fields, so the struct has no fixed memory layout.
 */
namespace ComponentStorage
{
  using System;
  using System.Windows.Forms;
  using System.ComponentModel;
  using System.Runtime.InteropServices;
  using Elrevia.Delphi;
  using Elrevia.Delphi.System;
  using Elrevia.Vcl;
  using Elrevia.Vcl.Units;
  using __delphi_compat_unit = LorlaRel.NDK.Units.GisAddressMatching;
  
  [StructLayout(LayoutKind.Auto)]
  internal struct ComponentBundle
  {
    public Component[] Components;
    public TFilerFlags Flags;
    public Component Owner;
    public string Title;
    public Component Parent;
    public string Tag;
  }
}
