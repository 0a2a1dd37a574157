/*
 * Wraps a native GDI device-context handle as a drawing surface whose font, pen and brush are
 * selected into that context only when needed. Most drawing methods follow one pattern: fire
 * Changing, call RequiredState with the flags the operation needs so that the handle exists and
 * the needed objects are applied, issue the GDI call, then fire Changed. The state field records
 * which of handle, font, pen and brush are ready, and ReleaseStockObjects clears the object bits
 * so they are re-applied on next use. Lock, TryLock, Unlock and the synchronized event accessors
 * all use this instance's monitor. New canvases register in Graphics.CanvasList, and Dispose
 * removes them.
 */
#region

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;
using Elrevia.Delphi;
using Elrevia.Delphi.Units;
using Elrevia.Vcl.Units;
using Cryptography.Permutation;
using GraphicsTables;

#endregion

namespace Elrevia.Vcl
{
    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Graphics")]
    public partial class TCanvas : MarshalByRefObject, IDisposable, IPersistentComponent
    {
        /// <summary>
        /// Native device-context handle used by every GDI call. It stays zero until CreateHandle or
        /// the Handle setter supplies one, and HandleAllocated tests it directly.
        /// </summary>
        internal IntPtr handle;

        /// <summary>
        /// Bit set of the resources that are ready on handle. RequiredState adds bits, and
        /// ReleaseStockObjects removes the font, pen and brush bits.
        /// </summary>
        internal TCanvasState state;

        /// <summary>
        /// Owned font, created in the constructor and never replaced. The Font setter copies into
        /// it with Assign, so the OnChange wiring and OwnerLock stay attached.
        /// </summary>
        internal TFont font;

        /// <summary>
        /// Owned pen, kept for the canvas's lifetime in the same way as font.
        /// </summary>
        internal TPen pen;

        /// <summary>
        /// Owned brush, kept for the canvas's lifetime in the same way as font.
        /// </summary>
        internal TBrush brush;

        /// <summary>
        /// Holds a single handler, not a multicast list, because the OnChange add accessor
        /// overwrites it.
        /// </summary>
        internal TNotifyEvent changeHandler;

        internal TNotifyEvent changingHandler;

        internal TPoint penPosition;

        /// <summary>
        /// Raster-operation value passed to StretchBlt by CopyRect. It is initialised in the
        /// constructor.
        /// </summary>
        internal int copyMode;

        /// <summary>
        /// Passed to ExtTextOut as its options. Bit 128 also gates right-to-left handling in
        /// GetCanvasOrientation and in TextRect.
        /// </summary>
        internal int textFlags;

        /// <summary>
        /// Guards Dispose so that a second call does nothing.
        /// </summary>
        protected internal bool Disposed_;

        [ComVisible(false)]
        [CLSCompliant(false)]
        public class MetaClass:Elrevia.Delphi.ClassRef
        {
            public static TCanvas.MetaClass Instance;

            public MetaClass():base()
            {
                FInstanceTypeHandle=typeof(Elrevia.Vcl.TCanvas).TypeHandle;
                return ;
            }

            static MetaClass()
            {
                Instance=new Elrevia.Vcl.TCanvas.MetaClass();
                // Forces TCanvas's static initialisation, and through it that of Graphics, before
                // the metaclass is used.
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.TCanvas).TypeHandle);
                return ;
            }

            /// <summary>
            /// Creates a canvas with no handle, so a subclass or the Handle setter must supply one
            /// before drawing.
            /// </summary>
            public virtual object CreateInstance()
            {
                return new Elrevia.Vcl.TCanvas();
            }
        }

        public TCanvas()
            : base()
        {
            // Helper initialisation runs before any owned object is created.
            Elrevia.Vcl.TPersistentHelper.Create(this);
            font = new Elrevia.Vcl.TFont();
            // Each owned object reports edits back through its matching Changed method and takes
            // this canvas as its OwnerLock.
            Font.set_OnChange(new Elrevia.Vcl.TNotifyEvent(this.FontChanged));
            Font.OwnerLock = this;
            pen = new Elrevia.Vcl.TPen();
            Pen.set_OnChange(new Elrevia.Vcl.TNotifyEvent(this.PenChanged));
            Pen.OwnerLock = this;
            brush = new Elrevia.Vcl.TBrush();
            Brush.set_OnChange(new Elrevia.Vcl.TNotifyEvent(this.BrushChanged));
            Brush.OwnerLock = this;
            // Same value as the DefaultValue attribute on CopyMode, so a fresh canvas matches the
            // declared default.
            copyMode = 13369376;
            // No handle and no objects are applied yet, so the first drawing call runs every step
            // of RequiredState.
            state = 0;
            // Registered globally here, and removed again by Dispose.
            Elrevia.Vcl.Units.Graphics.CanvasList.Add(this);
        }

        static TCanvas()
        {
            // Runs the static constructor of Graphics so that its static state, including the
            // CanvasList used by the constructor, is initialised before any canvas is built.
            RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
        }

        /// <summary>
        /// Selects the brush into handle and sets the background colour and mode to match its
        /// style. RequiredState calls it when csBrushValid is missing.
        /// </summary>
        internal void ApplyBrush()
        {
            // UnrealizeObject before selection lets GDI realign the brush origin when the brush is
            // selected.
            GraphicsNative.Api.UnrealizeObject(Brush.Handle);
            GraphicsNative.Api.SelectObject(handle, Brush.Handle);
            if (Brush.Style == TBrushStyle.bsSolid)
            {
                // ColorToRGB turns the TColor into a plain RGB value for GDI.
                GraphicsNative.Api.SetBkColor(handle, (uint)Elrevia.Vcl.Units.Graphics.ColorToRGB(Brush.Color));
                GraphicsNative.Api.SetBkMode(handle, 2);
            }
            else
            {
                // For non-solid styles the background colour is the bitwise complement of the
                // brush colour. For example, RGB 0x000000FF becomes 0xFFFFFF00 as a uint. The mode
                // is set to 1 instead of 2.
                GraphicsNative.Api.SetBkColor(handle, (uint)~Elrevia.Vcl.Units.Graphics.ColorToRGB(Brush.Color));
                GraphicsNative.Api.SetBkMode(handle, 1);
            }
            return ;
        }

        /// <summary>
        /// Selects the font and sets the text colour. RequiredState calls it when csFontValid is
        /// missing.
        /// </summary>
        internal void ApplyFont()
        {
            GraphicsNative.Api.SelectObject(handle, Font.GetHandle());
            GraphicsNative.Api.SetTextColor(handle, (uint)Elrevia.Vcl.Units.Graphics.ColorToRGB(Font.Color));
            return ;
        }

        internal void ApplyPen()
        {
            GraphicsNative.Api.SelectObject(handle, Pen.GetHandle());
            // The ordinal of Pen.Mode indexes PermutationTable.Values to pick the value passed to
            // SetROP2.
            GraphicsNative.Api.SetROP2(handle, PermutationTable.Values[(int)Pen.Mode]);
            return ;
        }

        /// <summary>
        /// Selects the stock font, pen and brush into the context, so the canvas's own objects are
        /// no longer selected while the handle lives on.
        /// </summary>
        internal void ReleaseStockObjects()
        {
            // The mask test is true when state holds any of the three object bits. For example,
            // state = handle|pen gives state&~mask = handle, which differs from state. With no
            // handle, nothing is touched.
            if (handle!=IntPtr.Zero&&((state&~(TCanvasState.csFontValid|TCanvasState.csPenValid|TCanvasState.csBrushValid))!=state))
            {
                GraphicsNative.Api.SelectObject(handle, Elrevia.Vcl.Units.Graphics.StockFont);
                GraphicsNative.Api.SelectObject(handle, Elrevia.Vcl.Units.Graphics.StockPen);
                GraphicsNative.Api.SelectObject(handle, Elrevia.Vcl.Units.Graphics.StockBrush);
                // Clearing the bits makes the next RequiredState re-apply whichever object it
                // needs.
                state=state&~(TCanvasState.csFontValid|TCanvasState.csPenValid|TCanvasState.csBrushValid);
            }
            return ;
        }

        /// <summary>
        /// Returns coRightToLeft when bit 128 of textFlags is set and the viewport origin X is
        /// non-zero. Otherwise it returns the zero orientation value.
        /// </summary>
        internal TCanvasOrientation GetCanvasOrientation()
        {
            TCanvasOrientation result__1=0;
            if ((textFlags&128)!=0)
            {
              // The do/while(false) runs exactly once, and break skips the reset that follows.
              do
              {
                  {
                      Elrevia.Vcl.TPoint viewportOrgEx=default(Elrevia.Vcl.TPoint);
                      // Uses the Handle property, which fires Changing and fully prepares the
                      // context before the origin is read.
                      GraphicsNative.Api.GetViewportOrgEx(Handle, out viewportOrgEx);
                      if (viewportOrgEx.X!=0)
                      {
                          result__1=TCanvasOrientation.coRightToLeft;
                          break;
                      }
                  }
                  result__1=0;
              }
              while (false);
            }
            return result__1;
        }

        /// <summary>
        /// Requests only the handle, then reads the current clip box of the context.
        /// </summary>
        internal TRect GetClipRect()
        {
            RequiredState(TCanvasState.csHandleValid);
            TRect result=default(TRect);
            GraphicsNative.Api.GetClipBox(handle, out result);
            return result;
        }

        [return: THandle]
        internal IntPtr GetHandleValue()
        {
            // Reading Handle fires OnChanging before the handle is returned, so a caller that
            // draws on the raw handle is preceded by that notification. Changed is not fired here.
            Changing();
            // All four bits are requested, so the handle comes back with font, pen and brush
            // already selected.
            RequiredState(
                TCanvasState.csHandleValid|TCanvasState.csFontValid|TCanvasState.csPenValid|TCanvasState.csBrushValid);
            IntPtr result=handle;
            return result;
        }

        internal TPoint GetPenPosition()
        {
            // Reads the position from GDI, not from the penPosition field.
            RequiredState(TCanvasState.csHandleValid);
            TPoint result=default(TPoint);
            GraphicsNative.Api.GetCurrentPositionEx(handle, out result);
            return result;
        }

        internal TColor GetPixel(int X, int Y)
        {
            RequiredState(TCanvasState.csHandleValid);
            // The GDI return value is cast through int to TColor with no conversion.
            TColor result=(TColor)(int)GraphicsNative.Api.GetPixel(handle, X, Y);
            return result;
        }

        internal void SetBrush(TBrush value)
        {
            // Copies into the owned object instead of swapping references, so the OnChange wiring
            // and OwnerLock set in the constructor remain.
            this.brush.Assign(value);
            return ;
        }

        internal void SetFont(TFont value)
        {
            this.font.Assign(value);
            return ;
        }

        internal void SetPen(TPen value)
        {
            this.pen.Assign(value);
            return ;
        }

        /// <summary>
        /// Delegates to MoveTo, so changing PenPos fires neither Changing nor Changed.
        /// </summary>
        internal void SetPenPosition(TPoint position)
        {
            MoveTo(position.X, position.Y);
            return ;
        }

        internal void SetPixel(int X, int Y, TColor color)
        {
            Changing();
            // The pen is requested along with the handle, even though the colour comes from the
            // argument.
            RequiredState(TCanvasState.csHandleValid|TCanvasState.csPenValid);
            GraphicsNative.Api.SetPixel(handle, X, Y, (uint)Elrevia.Vcl.Units.Graphics.ColorToRGB(color));
            Changed();
            return ;
        }

        /// <summary>
        /// Invokes the single OnChange handler if one is set. It is virtual, so subclasses can
        /// extend it.
        /// </summary>
        protected internal virtual void Changed()
        {
            if (changeHandler!=null)
              changeHandler(this);
            return ;
        }

        protected internal virtual void Changing()
        {
            if (changingHandler!=null)
              changingHandler(this);
            return ;
        }

        /// <summary>
        /// Does nothing here. A subclass must set handle, or RequiredState throws when
        /// csHandleValid is needed.
        /// </summary>
        protected internal virtual void CreateHandle()
        {
            return ;
        }

        /// <summary>
        /// Brings the canvas into the requested state by doing only the missing work.
        /// </summary>
        protected internal void RequiredState(TCanvasState ReqState)
        {
            // Needed holds the requested bits that are not yet in state. For example, state =
            // handle|font and ReqState = handle|pen|brush give Needed = pen|brush, so only
            // ApplyPen and ApplyBrush run.
            TCanvasState Needed=(TCanvasState)((int)ReqState&~(int)state);
            if (Needed!=0)
            {
                // The handle is dealt with first because the Apply methods select objects into it.
                if ((Needed&TCanvasState.csHandleValid)!=0)
                {
                    CreateHandle();
                    // A handle still zero after CreateHandle means no context was obtained. The
                    // call then fails with EInvalidOperation built from a resource string, instead
                    // of drawing on a zero handle.
                    if (handle==IntPtr.Zero)
                      throw EInvalidOperation.CreateRes(EInvalidOperation.MetaClass.Instance,
                          Elrevia.Delphi.Units.System.GetResourceString(typeof(Elrevia.Vcl.Units.Consts),
                              TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AQwBvAG4AcwB0AHMAOgBTAE4AbwBDAGEAbgB2AGEAcwBIAGEAbgBkAGwAZQA=")));
                }
                if ((Needed&TCanvasState.csFontValid)!=0)
                  ApplyFont();
                if ((Needed&TCanvasState.csPenValid)!=0)
                  ApplyPen();
                if ((Needed&TCanvasState.csBrushValid)!=0)
                  ApplyBrush();
                // Bits are recorded only after every needed step ran, so if the exception is
                // thrown, state is unchanged.
                state|=Needed;
            }
            return ;
        }

        /// <summary>
        /// Repeat calls are no-ops because of the Disposed_ flag.
        /// </summary>
        public virtual void Dispose()
        {
            if (!Disposed_)
            {
                Elrevia.Vcl.Units.Graphics.CanvasList.Remove(this);
                // Goes through the Handle setter, which hands the zero value to SetHandle.
                Handle=IntPtr.Zero;
                Disposed_=true;
            }
            return ;
        }

        public void Arc(int X1, int Y1, int X2, int Y2, int X3, int Y3, int X4, int Y4)
        {
            // Changing fires before RequiredState touches the context, and Changed follows the GDI
            // call. Chord, Ellipse, Pie, Rectangle and the other shape methods use the same order.
            Changing();
            RequiredState(
                TCanvasState.csHandleValid|TCanvasState.csPenValid|TCanvasState.csBrushValid);
            GraphicsNative.Api.Arc(handle, X1, Y1, X2, Y2, X3, Y3, X4, Y4);
            Changed();
            return ;
        }

        /// <summary>
        /// Copies Source of Bitmap into Dest, using a mask built for Color. With a null Bitmap it
        /// does nothing, not even notifications.
        /// </summary>
        public void BrushCopy([In] Elrevia.Vcl.TRect Dest, TBitmap Bitmap, [In] Elrevia.Vcl.TRect Source, TColor Color)
        {
            TBitmap Tmp=null;
            IntPtr SaveMono=IntPtr.Zero;
            IntPtr MaskDC=IntPtr.Zero;
            uint OldMode=0;
            uint TextColor=0;
            if (Bitmap!=null)
            {
              // This canvas is locked first, then Bitmap.Canvas. The nested finally blocks release
              // them in reverse order.
              Lock();
              try
              {
                  Changing();
                  RequiredState(TCanvasState.csHandleValid|TCanvasState.csBrushValid);
                  Bitmap.Canvas.Lock();
                  try
                  {
                      int Source_Width=0;
                      int Source_Height=0;
                      // For example, Source (10,20,50,60) gives a width and height of 40 by 40.
                      Source_Width=Source.Right-Source.Left;
                      Source_Height=Source.Bottom-Source.Top;
                      // When Color is already the bitmap's transparent colour, its existing mask
                      // is borrowed by selecting it into a new memory DC. SaveMono then holds
                      // whatever object that DC had before.
                      if (Bitmap.TransparentColor==Color)
                      {
                          Tmp=null;
                          SaveMono=Bitmap.MaskHandle;
                          MaskDC=GraphicsNative.Api.CreateCompatibleDC(IntPtr.Zero);
                          SaveMono=GraphicsNative.Api.SelectObject(MaskDC, SaveMono);
                      }
                      else
                      {
                          // Otherwise a temporary copy is masked for Color, its own canvas context
                          // serves as MaskDC, and SaveMono stays zero.
                          Tmp=new TBitmap();
                          Tmp.Assign(Bitmap);
                          Tmp.Mask(Color);
                          Tmp.Canvas.RequiredState(TCanvasState.csHandleValid);
                          MaskDC=Tmp.Canvas.handle;
                          SaveMono=IntPtr.Zero;
                      }
                      try
                      {
                          Bitmap.Canvas.RequiredState(TCanvasState.csHandleValid);
                          // With a clear brush, TransparentStretchBlt copies through the mask.
                          // Other styles first blit the bitmap, then blit the mask with a second
                          // raster value while text is black and background is white.
                          if (Brush.Style==TBrushStyle.bsClear)
                          {
                              Elrevia.Vcl.Units.Graphics.TransparentStretchBlt(handle, Dest.Left, Dest.Top,
                                  Dest.Right-Dest.Left, Dest.Bottom-Dest.Top, Bitmap.Canvas.handle, Source.Left,
                                  Source.Top, Source_Width, Source_Height, MaskDC, Source.Left, Source.Top);
                          }
                          else
                          {
                              GraphicsNative.Api.StretchBlt(handle, Dest.Left, Dest.Top,
                                  Dest.Right-Dest.Left, Dest.Bottom-Dest.Top, Bitmap.Canvas.handle, Source.Left,
                                  Source.Top, Source_Width, Source_Height, 13369376u);
                              // OldMode receives the previous text colour and TextColor the
                              // previous background colour. Both are restored right after the
                              // second blit.
                              OldMode=GraphicsNative.Api.SetTextColor(handle, (uint)Elrevia.Vcl.TColor.clBlack);
                              TextColor=GraphicsNative.Api.SetBkColor(handle, (uint)Elrevia.Vcl.TColor.clWhite);
                              GraphicsNative.Api.StretchBlt(handle, Dest.Left, Dest.Top,
                                  Dest.Right-Dest.Left, Dest.Bottom-Dest.Top, MaskDC, Source.Left, Source.Top,
                                  Source_Width, Source_Height, 14812998u);
                              GraphicsNative.Api.SetTextColor(handle, OldMode);
                              GraphicsNative.Api.SetBkColor(handle, TextColor);
                          }
                      }
                      finally
                      {
                          // Cleanup matches the branch taken: the temporary bitmap is freed, or
                          // the borrowed mask is selected back out of MaskDC before that DC is
                          // deleted.
                          if (Tmp!=null)
                            Tmp.Free();
                          else
                          {
                              if (SaveMono!=IntPtr.Zero)
                                GraphicsNative.Api.SelectObject(MaskDC, SaveMono);
                              GraphicsNative.Api.DeleteDC(MaskDC);
                          }
                      }
                  }
                  finally
                  {
                      Bitmap.Canvas.Unlock();
                  }
                  // Changed fires only when the copy finished without an exception.
                  Changed();
              }
              finally
              {
                  Unlock();
              }
            }
            return ;
        }

        public void Chord(int X1, int Y1, int X2, int Y2, int X3, int Y3, int X4, int Y4)
        {
            Changing();
            RequiredState(
                TCanvasState.csHandleValid|TCanvasState.csPenValid|TCanvasState.csBrushValid);
            GraphicsNative.Api.Chord(handle, X1, Y1, X2, Y2, X3, Y3, X4, Y4);
            Changed();
            return ;
        }

        /// <summary>
        /// Stretches Source of Canvas onto Dest when their sizes differ, using CopyMode as the
        /// raster value. It needs this canvas's handle, font and brush, and the source canvas's
        /// handle and brush.
        /// </summary>
        public void CopyRect([In] Elrevia.Vcl.TRect Dest, TCanvas Canvas, [In] Elrevia.Vcl.TRect Source)
        {
            Changing();
            RequiredState(
                TCanvasState.csHandleValid|TCanvasState.csFontValid|TCanvasState.csBrushValid);
            Canvas.RequiredState(TCanvasState.csHandleValid|TCanvasState.csBrushValid);
            GraphicsNative.Api.StretchBlt(handle, Dest.Left, Dest.Top, Dest.Right-Dest.Left,
                Dest.Bottom-Dest.Top, Canvas.handle, Source.Left, Source.Top, Source.Right-Source.Left,
                Source.Bottom-Source.Top, (uint)CopyMode);
            Changed();
            return ;
        }

        public void Draw(int X, int Y, TGraphic Graphic)
        {
            // Null or empty graphics are skipped without notifications.
            if (!((Graphic?.Empty ?? true)))
            {
                Changing();
                RequiredState(TCanvasState.csHandleValid);
                // Colours are set straight from the brush and font without marking csBrushValid or
                // csFontValid, so no objects are selected here.
                GraphicsNative.Api.SetBkColor(this.handle, (uint)Elrevia.Vcl.Units.Graphics.ColorToRGB(this.brush.Color));
                GraphicsNative.Api.SetTextColor(handle, (uint)Elrevia.Vcl.Units.Graphics.ColorToRGB(font.Color));
                // The target is the graphic's own size at X,Y. For example, X=10, Y=5 with a 32x16
                // graphic gives (10,5,42,21).
                Graphic.Draw(this, Elrevia.Vcl.Units.Types.Rect(X, Y, X+Graphic.Width, Y+Graphic.Height));
                Changed();
            }
            return ;
        }

        public void DrawFocusRect([In] TRect Rect)
        {
            Changing();
            RequiredState(TCanvasState.csHandleValid|TCanvasState.csBrushValid);
            // Rect is a by-value copy, so passing it by ref to native code leaves the caller's
            // rectangle unchanged.
            GraphicsNative.Api.DrawFocusRect(handle, ref Rect);
            Changed();
            return ;
        }

        public void Ellipse(int X1, int Y1, int X2, int Y2)
        {
            Changing();
            RequiredState(
                TCanvasState.csHandleValid|TCanvasState.csPenValid|TCanvasState.csBrushValid);
            GraphicsNative.Api.Ellipse(handle, X1, Y1, X2, Y2);
            Changed();
            return ;
        }

        public void Ellipse([In] Elrevia.Vcl.TRect Rect)
        {
            Ellipse(Rect.Left, Rect.Top, Rect.Right, Rect.Bottom);
        }

        public void FillRect([In] Elrevia.Vcl.TRect Rect)
        {
            Changing();
            RequiredState(TCanvasState.csHandleValid|TCanvasState.csBrushValid);
            // Fills with the brush handle passed directly, in addition to the brush selected by
            // RequiredState.
            GraphicsNative.Api.FillRect(handle, ref Rect, Brush.GetHandle());
            Changed();
            return ;
        }

        public void FloodFill(int X, int Y, TColor Color, TFillStyle FillStyle)
        {
            Changing();
            RequiredState(TCanvasState.csHandleValid|TCanvasState.csBrushValid);
            // The ordinal of FillStyle indexes BitTable.Bits to pick the last FloodFill argument.
            GraphicsNative.Api.FloodFill(handle, X, Y, (uint)Color,
                BitTable.Bits[(int)FillStyle]);
            Changed();
            return ;
        }

        public void FrameRect([In] Elrevia.Vcl.TRect Rect)
        {
            Changing();
            RequiredState(TCanvasState.csHandleValid|TCanvasState.csBrushValid);
            GraphicsNative.Api.FrameRect(handle, ref Rect, Brush.GetHandle());
            Changed();
            return ;
        }

        /// <summary>
        /// Tests the field only. Unlike Handle, it never creates a handle or fires Changing.
        /// </summary>
        public bool HandleAllocated()
        {
            bool result=handle!=IntPtr.Zero;
            return result;
        }

        public void LineTo(int X, int Y)
        {
            Changing();
            RequiredState(
                TCanvasState.csHandleValid|TCanvasState.csPenValid|TCanvasState.csBrushValid);
            GraphicsNative.Api.LineTo(handle, X, Y);
            Changed();
        }

        public void Lock()
        {
            // Enters this canvas's monitor, the same one the synchronized accessors use. It must
            // be matched by Unlock on the same thread.
            System.Threading.Monitor.Enter(this);
        }

        /// <summary>
        /// Fires no Changing or Changed, so moving the pen is not reported as a change.
        /// </summary>
        public void MoveTo(int X, int Y)
        {
            RequiredState(TCanvasState.csHandleValid);
            GraphicsNative.Api.MoveToEx(handle, X, Y, IntPtr.Zero);
        }

        public void Pie(int X1, int Y1, int X2, int Y2, int X3, int Y3, int X4, int Y4)
        {
            Changing();
            RequiredState(
                TCanvasState.csHandleValid|TCanvasState.csPenValid|TCanvasState.csBrushValid);
            GraphicsNative.Api.Pie(handle, X1, Y1, X2, Y2, X3, Y3, X4, Y4);
            Changed();
            return ;
        }

        public void Polygon([In] params TPoint[] Points)
        {
            Changing();
            RequiredState(
                TCanvasState.csHandleValid|TCanvasState.csPenValid|TCanvasState.csBrushValid);
            // The count expression reduces to Points.Length, or 0 for null. For example, 5 points
            // give (5-1)-0+1 = 5.
            GraphicsNative.Api.Polygon(handle, Points, (((Points!=null)?(Points.Length):(0))-1)-0+1);
            Changed();
            return ;
        }

        public void Polyline([In] params TPoint[] Points)
        {
            Changing();
            RequiredState(
                TCanvasState.csHandleValid|TCanvasState.csPenValid|TCanvasState.csBrushValid);
            GraphicsNative.Api.Polyline(handle, Points, (((Points!=null)?(Points.Length):(0))-1)-0+1);
            Changed();
            return ;
        }

        public void PolyBezier([In] params TPoint[] Points)
        {
            Changing();
            RequiredState(
                TCanvasState.csHandleValid|TCanvasState.csPenValid|TCanvasState.csBrushValid);
            // Same count as Polygon, cast to uint.
            GraphicsNative.Api.PolyBezier(handle, Points, (uint)((((Points!=null)?(Points.Length):(0))-1)-
                0+1));
            Changed();
            return ;
        }

        public void PolyBezierTo([In] params TPoint[] Points)
        {
            Changing();
            RequiredState(
                TCanvasState.csHandleValid|TCanvasState.csPenValid|TCanvasState.csBrushValid);
            // Same count again. PolyBezierTo starts its curve from the current pen position.
            GraphicsNative.Api.PolyBezierTo(handle, Points, (uint)((((Points!=null)?(Points.Length):(0))-
                1)-0+1));
            Changed();
            return ;
        }

        public void Rectangle(int X1, int Y1, int X2, int Y2)
        {
            Changing();
            RequiredState(
                TCanvasState.csHandleValid|TCanvasState.csPenValid|TCanvasState.csBrushValid);
            GraphicsNative.Api.Rectangle(handle, X1, Y1, X2, Y2);
            Changed();
            return ;
        }

        public void Rectangle([In] Elrevia.Vcl.TRect Rect)
        {
            Rectangle(Rect.Left, Rect.Top, Rect.Right, Rect.Bottom);
        }

        /// <summary>
        /// Only releases the selected objects. The handle stays, and the next drawing call
        /// re-applies what it needs.
        /// </summary>
        public void Refresh()
        {
            ReleaseStockObjects();
        }

        public void RoundRect(int X1, int Y1, int X2, int Y2, int X3, int Y3)
        {
            Changing();
            RequiredState(TCanvasState.csHandleValid|TCanvasState.csPenValid|TCanvasState.csBrushValid);
            GraphicsNative.Api.RoundRect(handle, X1, Y1, X2, Y2, X3, Y3);
            Changed();
            return ;
        }

        /// <summary>
        /// Unlike Draw, empty graphics are not skipped and all four state bits are requested. The
        /// graphic is stretched to Rect.
        /// </summary>
        public void StretchDraw([In] Elrevia.Vcl.TRect Rect, TGraphic Graphic)
        {
            if (Graphic!=null)
            {
                Changing();
                RequiredState(
                    TCanvasState.csHandleValid|TCanvasState.csFontValid|TCanvasState.csPenValid|TCanvasState.csBrushValid);
                Graphic.Draw(this, Rect);
                Changed();
            }
            return ;
        }

        /// <summary>
        /// The result is zeroed first, and a null Text is measured with length 0.
        /// </summary>
        public TSize TextExtent([In] string Text)
        {
            RequiredState(TCanvasState.csHandleValid|TCanvasState.csFontValid);
            Elrevia.Vcl.TSize result=default(Elrevia.Vcl.TSize);
            result.cx=0;
            result.cy=0;
            GraphicsNative.Api.GetTextExtentPoint32(handle, Text, Text?.Length??0, out result);
            return result;
        }

        /// <summary>
        /// Each call measures the whole string again through TextExtent.
        /// </summary>
        public int TextHeight([In] string Text)
        {
            int result=TextExtent(Text).cy;
            return result;
        }

        /// <summary>
        /// Draws at X,Y and leaves the pen at the end of the drawn text.
        /// </summary>
        public void TextOut(int X, int Y, [In] string Text)
        {
            Changing();
            RequiredState(TCanvasState.csHandleValid|TCanvasState.csFontValid|TCanvasState.csBrushValid);
            // Right-to-left output shifts X by 1 plus the text width. For example, X=100 and width
            // 40 draw at 141 and then move the pen to 181.
            if (CanvasOrientation==TCanvasOrientation.coRightToLeft)
            {
                X+=1+TextWidth(Text);
            }
            GraphicsNative.Api.ExtTextOut(handle, X, Y, TextFlags, IntPtr.Zero, Text, Text?.Length??0,
                null);
            // MoveTo uses the already shifted X.
            MoveTo(X+TextWidth(Text), Y);
            Changed();
        }

        /// <summary>
        /// Draws Text inside Rect with DrawText flags built from TextFormat. It reaches the context
        /// through the Handle property, which fires Changing and prepares the context, and it fires
        /// no Changed.
        /// </summary>
        public void TextRect(
            ref TRect Rect, ref string Text, [System.Runtime.InteropServices.DefaultParameterValue((TTextFormat)0u)]
            TTextFormat TextFormat)
        {
            int flags=0;
            // Walks TTextFormats ordinals from tfBottom up to, but not including, 18. Each ordinal
            // whose bit is set in TextFormat adds the matching BitMasks entry to flags.
            for (TTextFormats tf=TTextFormats.tfBottom; tf!=(TTextFormats)18; tf=(TTextFormats)((int)tf+1))
            {
                // The check below 32 keeps the shift within an int.
                if (((int)tf<32)&&(((int)TextFormat&(1<<(int)tf))!=0))
                    flags|=BitMaskTables.BitMaskTable.BitMasks[(int)tf];
            }
            // With tfModifyString the text goes through a StringBuilder with 4 spare characters,
            // so DrawText can write back a changed string, which then replaces Text.
            if ((TextFormat&TTextFormat.tfModifyString)!=0)
            {
                StringBuilder s=new StringBuilder(Text, (Text?.Length??0)+4);
                GraphicsNative.Api.DrawText(Handle, s, Text?.Length??0, ref Rect, (uint)flags, IntPtr.Zero);
                Text=s.ToString();
            }
            else
              GraphicsNative.Api.DrawText(Handle, Text, Text?.Length??0, ref Rect, (uint)flags,
                  IntPtr.Zero);
            return ;
        }

        public void TextRect(Elrevia.Vcl.TRect Rect, int X, int Y, [In] string Text)
        {
            Changing();
            RequiredState(TCanvasState.csHandleValid|TCanvasState.csFontValid|TCanvasState.csBrushValid);
            // Options start as 4 combined with TextFlags, a non-clear brush adds 2, and Rect goes
            // to ExtTextOut with these options.
            int Options=4|TextFlags;
            if (Brush.Style!=TBrushStyle.bsClear)
              Options|=2;
            // Here the right-to-left shift also tests bit 128 directly, and unlike TextOut the pen
            // is not moved afterwards.
            if (((TextFlags&128)!=0)&&(CanvasOrientation==TCanvasOrientation.coRightToLeft))
              X+=1+TextWidth(Text);
            GraphicsNative.Api.ExtTextOut(handle, X, Y, Options, ref Rect, Text, Text?.Length??0, null);
            Changed();
        }

        public int TextWidth([In] string Text)
        {
            int result=TextExtent(Text).cx;
            return result;
        }

        public bool TryLock()
        {
            // Returns false at once when another thread holds the monitor. Only a true result must
            // be followed by Unlock.
            bool result=System.Threading.Monitor.TryEnter(this);
            return result;
        }

        public void Unlock()
        {
            // Monitor.Exit throws SynchronizationLockException when the calling thread does not
            // hold the lock.
            System.Threading.Monitor.Exit(this);
        }

        [Browsable(false)]
        public Elrevia.Vcl.TRect ClipRect
        {
            get
            {
                return GetClipRect();
            }
        }

        /// <summary>
        /// The getter goes through GetHandleValue, firing Changing and selecting all objects. The
        /// setter hands the value to SetHandle.
        /// </summary>
        [THandle]
        [Browsable(false)]
        public new IntPtr Handle
        {
            [return: THandle]
            get
            {
                return GetHandleValue();
            }
            [param: THandle]
            set
            {
                SetHandle(value);
            }
        }

        [Browsable(false)]
        public TCanvasOrientation CanvasOrientation
        {
            get
            {
                return GetCanvasOrientation();
            }
        }

        [Browsable(false)]
        public TPoint PenPos
        {
            get
            {
                return GetPenPosition();
            }
            set
            {
                SetPenPosition(value);
            }
        }

        /// <summary>
        /// Exposed as Pixels. Reading needs only the handle, while writing fires Changing and
        /// Changed around each pixel.
        /// </summary>
        [System.Runtime.CompilerServices.IndexerName("Pixels")]
        [Browsable(false)]
        public TColor this[int X, int Y]
        {
            get
            {
                return GetPixel(X, Y);
            }
            set
            {
                SetPixel(X, Y, value);
            }
        }

        /// <summary>
        /// Stores the raw value without checking it. It takes effect on the next text call.
        /// </summary>
        [Browsable(false)]
        public int TextFlags
        {
            get
            {
                return textFlags;
            }
            set
            {
                textFlags=value;
            }
        }

        /// <summary>
        /// Synchronized locks on this instance, sharing the monitor used by Lock.
        /// </summary>
        [MethodImpl(MethodImplOptions.Synchronized)]
        public TNotifyEvent get_OnChange()
        {
            TNotifyEvent result=changeHandler;
            return result;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        public void set_OnChange(TNotifyEvent Value)
        {
            changeHandler=Value;
            return ;
        }

        /// <summary>
        /// Holds one handler: add replaces any existing one, and remove clears it only when the
        /// given delegate equals the current one.
        /// </summary>
        [Browsable(false)]
        public event TNotifyEvent OnChange
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                set_OnChange(value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                if (get_OnChange()==value)
                  set_OnChange(null);
            }
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        public TNotifyEvent get_OnChanging()
        {
            TNotifyEvent result=changingHandler;
            return result;
        }

        [MethodImpl(MethodImplOptions.Synchronized)]
        public void set_OnChanging(TNotifyEvent Value)
        {
            changingHandler=Value;
            return ;
        }

        /// <summary>
        /// Follows the same single-handler rule as OnChange, applied to changingHandler.
        /// </summary>
        [Browsable(false)]
        public event TNotifyEvent OnChanging
        {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add
            {
                set_OnChanging(value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove
            {
                if (get_OnChanging()==value)
                  set_OnChanging(null);
            }
        }

        /// <summary>
        /// The setter copies into the owned brush through SetBrush. The getter returns that owned
        /// instance.
        /// </summary>
        [Browsable(true)]
        public TBrush Brush
        {
            get
            {
                return brush;
            }
            set
            {
                SetBrush(value);
            }
        }

        /// <summary>
        /// Raster value used by CopyRect. The DefaultValue matches the constructor's setting.
        /// </summary>
        [System.ComponentModel.DefaultValue(13369376)]
        [Browsable(true)]
        public int CopyMode
        {
            get
            {
                return copyMode;
            }
            set
            {
                copyMode=value;
            }
        }

        [Browsable(true)]
        public TFont Font
        {
            get
            {
                return font;
            }
            set
            {
                SetFont(value);
            }
        }

        [Browsable(true)]
        public TPen Pen
        {
            get
            {
                return pen;
            }
            set
            {
                SetPen(value);
            }
        }

        /// <summary>
        /// Persistence members forward to TPersistentHelper. The explicit interface implementations
        /// call the virtual versions, so subclass overrides also apply through
        /// IPersistentComponent.
        /// </summary>
        protected internal virtual void AssignTo(MarshalByRefObject Dest)
        {
            TPersistentHelper.AssignTo(this, Dest);
        }

        void IPersistentComponent.AssignTo(MarshalByRefObject Dest)
        {
            this.AssignTo(Dest);
        }

        protected internal virtual void DefineProperties(TFiler Filer)
        {
            TPersistentHelper.DefineProperties(this, Filer);
        }

        void IPersistentComponent.DefineProperties(TFiler Filer)
        {
            this.DefineProperties(Filer);
        }

        protected internal virtual MarshalByRefObject GetOwner()
        {
            return TPersistentHelper.GetOwner(this);
        }

        MarshalByRefObject IPersistentComponent.GetOwner()
        {
            return this.GetOwner();
        }

        public virtual void Assign(MarshalByRefObject Source)
        {
            TPersistentHelper.Assign(this, Source);
        }

        public virtual string GetNamePath()
        {
            return TPersistentHelper.GetNamePath(this);
        }

        public virtual IDesignerNotify GetRootDesigner()
        {
            return TPersistentHelper.GetRootDesigner(this);
        }

        /// <summary>
        /// Free delegates to TObjectHelper. The static class methods below take the metaclass as
        /// Self and forward to it in the same way.
        /// </summary>
        public void Free()
        {
            TObjectHelper.Free(this);
        }

        [return: TAliasType(typeof(Elrevia.Delphi.ClassRef))]
        public Elrevia.Delphi.ClassRef ClassType()
        {
            return TObjectHelper.ClassType(this);
        }

        [TMethod(4)]
        public static string ClassName(Elrevia.Vcl.TCanvas.MetaClass Self)
        {
            return TObjectHelper.ClassName(Self);
        }

        [TMethod(4)]
        public static bool ClassNameIs(Elrevia.Vcl.TCanvas.MetaClass Self, [In]
            string Name)
        {
            return TObjectHelper.ClassNameIs(Self, Name);
        }

        [TMethod(4)]
        [return: TAliasType(typeof(Elrevia.Delphi.ClassRef))]
        public static Elrevia.Delphi.ClassRef ClassParent(Elrevia.Vcl.TCanvas.MetaClass Self)
        {
            return TObjectHelper.ClassParent(Self);
        }

        [TMethod(4)]
        public static global::System.Type ClassInfo(Elrevia.Vcl.TCanvas.MetaClass Self)
        {
            return TObjectHelper.ClassInfo(Self);
        }

        [TMethod(4)]
        public static bool InheritsFrom(Elrevia.Vcl.TCanvas.MetaClass Self, Elrevia.Delphi.ClassRef AClass)
        {
            return TObjectHelper.InheritsFrom(Self, AClass);
        }

        [TMethod(4)]
        public static global::System.Reflection.MemberInfo MethodAddress(
            Elrevia.Vcl.TCanvas.MetaClass Self, [In]
        string AName)
        {
            return TObjectHelper.MethodAddress(Self, AName);
        }

        [TMethod(4)]
        public static string MethodName(Elrevia.Vcl.TCanvas.MetaClass Self, global::System.Reflection.MemberInfo ACode)
        {
            return TObjectHelper.MethodName(Self, ACode);
        }

        public object FieldAddress([In]
        string AName)
        {
            return TObjectHelper.FieldAddress(this, AName);
        }

        public void Dispatch(ref object Message)
        {
            TObjectHelper.Dispatch(this, ref Message);
        }
    }
}
