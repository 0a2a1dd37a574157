namespace MapShapes
{
  using System;
  using System.Windows.Forms;
  using System.Runtime.InteropServices;
  using Elrevia.Delphi;
  using Elrevia.Delphi.System;
  using Elrevia.Vcl;
  using Elrevia.Vcl.Units;
  using __delphi_compat_unit = LorlaRel.NDK.Units.GisAddressMatching;
  
  /// <summary>
  /// A default instance has Shape null, UinnsNh0Z IntPtr.Zero and every number zero.
  /// </summary>
  [StructLayout(LayoutKind.Auto)]
  internal struct ShapeState
  {
    public LorlaRel.NDK.TGIS_Shape Shape;
    public IntPtr UinnsNh0Z;
    public uint Flags;
    public uint Mask;
    public int Index;
  }
}
