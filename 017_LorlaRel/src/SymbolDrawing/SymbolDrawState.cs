/*
 * Plain struct carrying symbol drawing inputs: flags, a bounds rectangle, a TGIS_SymbolAbstract,
 * width, height, angle, a tag object, an index, an offset point, a count and an opacity.
 */
namespace SymbolDrawing
{
  using System;
  using System.Runtime.InteropServices;
  using LorlaRel.NDK;

  [StructLayout(LayoutKind.Auto)]
  internal struct SymbolDrawState
  {
    public int Flags;
    public System.Drawing.Rectangle Bounds;
    public TGIS_SymbolAbstract Symbol;
    public int Width;
    public int Height;
    public int Angle;
    public System.Object Tag;
    public int Index;
    public Elrevia.Vcl.TPoint Offset;
    public int Count;
    public double Opacity;

    static SymbolDrawState()
    {
    }
  }
}
