/*
 * Wraps a drawing brush whose color, style, pattern bitmap and native handle live in a TBrushData
 * record held in brushData. Each setter builds a new TBrushData, from CopyBrushData or from
 * Graphics.eC8YyaO95, changes one field, and hands it to ApplyBrushData under Lock and Unlock. The
 * setter then frees that record if its RefCount is still zero. GetHandle creates the native brush
 * on first use with the Win32 CreateBrushIndirect call, and BrushClass is a class object that
 * creates new TBrush instances.
 */
namespace Elrevia.Vcl {
  using Elrevia.Delphi;
  using Elrevia.Vcl.Units;
  using System;
  using System.ComponentModel;
  using System.Drawing;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;
  using System.Windows.Forms;

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Graphics")]
  public partial class TBrush : TGraphicsObject, IDisposable {

    protected internal bool Disposed_;

    public TBrush() {
      this.brushData = Elrevia.Vcl.Units.Graphics.HPOQAfnMR.nlWbR5jZc(Elrevia.Vcl.Units.Graphics.eC8YyaO95());
    }

    /// <summary>
    /// Clones the current data but clears Bitmap, so a color or style change made through the copy
    /// yields a plain brush instead of a bitmap pattern.
    /// </summary>
    internal TBrushData CopyBrushData() {
      TBrushData b = ((TBrushData)(this.brushData)).Clone();
      b.Bitmap = null;
      return b;
    }

    /// <summary>
    /// Every change of brushData goes through here; Unlock runs in finally, so an exception in fcv
    /// does not leave the brush locked.
    /// </summary>
    internal void ApplyBrushData(TBrushData b) {
      this.Lock();
      try {
        Elrevia.Vcl.Units.Graphics.HPOQAfnMR.fcv(this, b);
      }
      finally {
        this.Unlock();
      }
    }

    protected internal TBitmap GetBitmap() {
      TBitmap b = ((TBrushData)(this.brushData)).Bitmap;
      return b;
    }

    protected internal void SetBitmap(TBitmap Value) {
      // Unlike SetColor and SetStyle, this starts from Graphics.eC8YyaO95 rather than from a copy
      // of the current data.
      TBrushData b = Elrevia.Vcl.Units.Graphics.eC8YyaO95();
      b.Bitmap = Value;
      this.ApplyBrushData(b);
      // A RefCount of zero after ApplyBrushData means the new record was not kept, so it is freed
      // here.
      if (b.RefCount == 0) {
        b.Free();
      }
    }

    protected internal TColor GetColor() {
      TColor b = ((TBrushData)(this.brushData)).Color;
      return b;
    }

    protected internal void SetColor(TColor Value) {
      // Choosing a color for a bsClear brush also switches its style to bsSolid, so the color
      // shows.
      if ((Value != this.Color) || ((this.Style == TBrushStyle.bsClear) && (this.Style != 0))) {
        TBrushData b = this.CopyBrushData();
        b.Color = Value;
        if (b.Style == TBrushStyle.bsClear) {
          b.Style = TBrushStyle.bsSolid;
        }
        this.ApplyBrushData(b);
        if (b.RefCount == 0) {
          b.Free();
        }
      }
    }

    [return: THandle()]
    protected internal System.IntPtr GetHandle() {
      TBrushData b = ((TBrushData)(this.brushData));
      System.IntPtr c;
      // The native brush is built only on first use; later calls return the stored handle.
      if (b.Handle == System.IntPtr.Zero) {
        Elrevia.Vcl.Units.Graphics.HPOQAfnMR.ro4uTGcQe();
        try {
          // Tested again after ro4uTGcQe, and o5TI4jiFc runs in finally even if creating the brush
          // throws.
          if (b.Handle == System.IntPtr.Zero) {
            tagLOGBRUSH e;
            if (b.Bitmap != null) {
              // A bitmap takes precedence over Style: lbStyle 3 is BS_PATTERN, and the bitmap is
              // switched to a DDB so its handle can serve as the pattern.
              e.lbStyle = 3;
              b.Bitmap.HandleType = TBitmapHandleType.bmDDB;
              e.lbHatch = b.Bitmap.Handle;
            } else {
              e.lbHatch = System.IntPtr.Zero;
              // 0 is BS_SOLID, 1 is BS_NULL and 2 is BS_HATCHED; any other style maps to a hatch
              // index two below its ordinal, so ordinal 2 gives hatch 0.
              switch (b.Style) {
              case TBrushStyle.bsSolid:
                  e.lbStyle = 0;
                  break;
              case TBrushStyle.bsClear:
                  e.lbStyle = 1;
                  break;
              default:
                  e.lbStyle = 2;
                  e.lbHatch = (System.IntPtr)((int)b.Style - 2);
                  break;
              }
            }
            // ColorToRGB turns the TColor into the plain RGB value that LOGBRUSH expects.
            e.lbColor = (uint)(Elrevia.Vcl.Units.Graphics.ColorToRGB(b.Color));
            b.BrushHandle = GraphicsNative.Api.CreateBrushIndirect(ref e);
          }
        }
        finally {
          Elrevia.Vcl.Units.Graphics.HPOQAfnMR.o5TI4jiFc();
        }
      }
      c = b.Handle;
      return c;
    }

    protected internal void SetHandle([THandle()] System.IntPtr Value) {
      if (Value != this.Handle) {
        // Builds new data from the given handle through Graphics.nSZpZ1Q0y; passing the current
        // handle changes nothing.
        this.ApplyBrushData(Elrevia.Vcl.Units.Graphics.nSZpZ1Q0y(Value));
      }
    }

    protected internal TBrushStyle GetStyle() {
      TBrushStyle b = ((TBrushData)(this.brushData)).Style;
      return b;
    }

    protected internal void SetStyle(TBrushStyle Value) {
      // Setting bsClear also forces the color to 16777215, and the data is reapplied when the
      // style is already bsClear but the color differs.
      if ((Value != this.Style) || ((Value == TBrushStyle.bsClear) && (this.Color != (TColor)16777215))) {
        TBrushData b = this.CopyBrushData();
        b.Style = Value;
        if (b.Style == TBrushStyle.bsClear) {
          b.Color = (TColor)16777215;
        }
        this.ApplyBrushData(b);
        if (b.RefCount == 0) {
          b.Free();
        }
      }
    }

    public virtual void Dispose() {
      if (! this.Disposed_) {
        this.Disposed_ = true;
      }
    }

    public override void Assign(System.MarshalByRefObject Source) {
      if (Source is TBrush) {
        // Locks this brush before the source and releases them in reverse order; sources that are
        // not a TBrush go to the base Assign.
        this.Lock();
        try {
          TBrush b = (TBrush)(Source);
          b.Lock();
          try {
            this.ApplyBrushData(((TBrushData)(b.brushData)));
          }
          finally {
            b.Unlock();
          }
        }
        finally {
          this.Unlock();
        }
      } else {
        base.Assign(Source);
      }
    }

    [System.ComponentModel.Browsable(false)]
    public TBitmap Bitmap {
      get {
          TBitmap b = this.GetBitmap();
          return b;
      }
      set {
          this.SetBitmap(value);
      }
    }

    [THandle()]
    [System.ComponentModel.Browsable(false)]
    public System.IntPtr Handle {
      [
      return: THandle()]
      get {
          System.IntPtr b = this.GetHandle();
          return b;
      }
      [
      param: THandle()]
      set {
          this.SetHandle(value);
      }
    }

    [System.ComponentModel.DefaultValue(16777215)]
    [System.ComponentModel.Browsable(true)]
    public TColor Color {
      get {
          TColor b = this.GetColor();
          return b;
      }
      set {
          this.SetColor(value);
      }
    }

    [System.ComponentModel.Browsable(true)]
    [System.ComponentModel.DefaultValue((short)0)]
    public TBrushStyle Style {
      get {
          TBrushStyle b = this.GetStyle();
          return b;
      }
      set {
          this.SetStyle(value);
      }
    }

    [System.CLSCompliant(false)]
    [System.Runtime.InteropServices.ComVisible(false)]
    public class BrushClass : Elrevia.Vcl.TGraphicsObject.GraphicsObjectClass {

      /// <summary>
      /// Shared class object whose CreateInstance returns a new TBrush from the parameterless
      /// constructor.
      /// </summary>
      public static TBrush.BrushClass Instance = new BrushClass();

      public BrushClass() {
        this.FInstanceTypeHandle = typeof(TBrush).TypeHandle;
        this.FClassParent = Elrevia.Vcl.TGraphicsObject.GraphicsObjectClass.bxj;
      }

      public virtual object CreateInstance() {
        object b = new TBrush();
        return b;
      }
    }
  }
}
