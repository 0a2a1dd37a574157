/*
 * Wraps one drawing surface: the Graphics assigned to Canvas, or, while none is assigned, its own
 * TBitmap. The Win32 device context of the Graphics is taken lazily by target and handed back by
 * releaseDc. Each drawing call first runs prepare, which copies the GIS pen and brush onto the VCL
 * canvas and returns the device context; text calls add the font and text colour through
 * prepareText. A clip rectangle is kept alongside the clipping of the device context. The zooming
 * frame is drawn in XOR mode, and inZooming plus zoomingFrame record whether a frame is shown and
 * where.
 */
using System;
using System.Drawing;
using System.Runtime.InteropServices;

using Elrevia.Vcl;
using LorlaRel.NDK.Units;
using Api = Elrevia.Vcl.GraphicsNative.Api;

namespace LorlaRel.NDK
{
    /// <summary>
    ///   Pen of a TGIS_GDI: colour, width in pixels and style.
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisGDI")]
    public class TGIS_Pen
    {
        /// <summary>
        /// Defaults are a black, solid pen one pixel wide; ResetBrushAndPen restores them by
        /// creating a new instance.
        /// </summary>
        public Color Color = Color.Black;
        public int Width = 1;
        public TGIS_PenStyle Style = TGIS_PenStyle.gisPsSolid;
    }

    /// <summary>
    ///   Brush of a TGIS_GDI: colour and fill pattern.
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisGDI")]
    public class TGIS_Brush
    {
        /// <summary>
        /// The brush colour is kept as an already converted TColor, unlike the pen colour, which
        /// prepare converts on each call.
        /// </summary>
        public TColor Color = (TColor)0xFFFFFF;
        public TGIS_BrushStyle Style = TGIS_BrushStyle.gisBsSolid;
    }

    /// <summary>
    ///   Drawing context of the viewer, the legend, the symbols and the shapes. It draws on the
    ///   device context of the Graphics assigned to Canvas, or else on its own Bitmap, through
    ///   the VCL canvas and the Win32 calls of GdiNative, with its own pen, brush and font.
    /// </summary>
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisGDI")]
    public partial class TGIS_GDI : IDisposable
    {
        /// <summary>
        /// Null means drawing goes to bitmap.
        /// </summary>
        internal Graphics graphics;
        /// <summary>
        /// graphicsDc and graphicsCanvas are set together by target and cleared together by
        /// releaseDc.
        /// </summary>
        internal IntPtr graphicsDc;
        internal TCanvas graphicsCanvas;
        internal TBitmap bitmap;
        internal TGIS_Pen pen = new TGIS_Pen();
        internal TGIS_Brush brush = new TGIS_Brush();
        internal TGIS_Font font = new TGIS_Font();
        /// <summary>
        /// With no Graphics, an empty clip stands for the whole bitmap (see ClipRect).
        /// </summary>
        internal System.Drawing.Rectangle clip;
        /// <summary>
        /// True while a frame drawn by DrawZoomingFrame is on screen at the coordinates in
        /// zoomingFrame.
        /// </summary>
        internal bool inZooming;
        internal Elrevia.Vcl.TRect zoomingFrame;
        protected internal bool Disposed_;

        /// <summary>Colour of the rubber-band frame and line drawn while zooming or dragging.</summary>
        public TColor ZoomingColor = (TColor)0;

        /// <summary>
        /// The bitmap is created here, so Bitmap is never null before Dispose.
        /// </summary>
        public TGIS_GDI()
        {
            bitmap = new TBitmap();
        }

        /// <summary>The Graphics to draw on; null draws on Bitmap.</summary>
        public Graphics Canvas
        {
            get { return graphics; }
            set
            {
                // This must run before graphics is replaced, because releaseDc hands the held DC
                // back to the old Graphics.
                releaseDc();
                graphics = value;
                // Rectangle.Round rounds the float bounds, so a width of 99.6 becomes 100.
                clip = value != null ? System.Drawing.Rectangle.Round(value.VisibleClipBounds) : System.Drawing.Rectangle.Empty;
            }
        }

        public bool AssignedGraphics { get { return graphics != null; } }
        public bool AssignedCanvas { get { return graphics != null; } }

        /// <summary>Off-screen bitmap; it is the drawing surface while no Graphics is assigned.</summary>
        public TBitmap Bitmap { get { return bitmap; } }

        public TGIS_Pen Pen { get { return pen; } }
        public TGIS_Brush Brush { get { return brush; } }
        public TGIS_Font Font { get { return font; } }

        /// <summary>The VCL canvas that draws on the current surface.</summary>
        internal TCanvas target
        {
            get
            {
                // No Graphics: the bitmap's own canvas is the target.
                if (graphics == null) return bitmap.Canvas;
                // The DC is taken once and reused until releaseDc, so repeated drawing calls don't
                // call GetHdc again.
                if (graphicsCanvas == null)
                {
                    graphicsDc = NativeHost.Windows ? graphics.GetHdc() : NativeHost.NewHandle();
                    graphicsCanvas = new TCanvas();
                    graphicsCanvas.Handle = graphicsDc;
                }
                return graphicsCanvas;
            }
        }

        internal void releaseDc()
        {
            // With no canvas there is no DC held, so calling this more than once does nothing
            // further.
            if (graphicsCanvas == null) return;
            graphicsCanvas.Handle = IntPtr.Zero;
            graphicsCanvas.Free();
            graphicsCanvas = null;
            // The DC is given back only on Windows, matching how target obtained it.
            if (NativeHost.Windows) graphics.ReleaseHdc(graphicsDc);
            graphicsDc = IntPtr.Zero;
        }

        /// <summary>Device context of the current surface, with the pen and the brush selected.</summary>
        public IntPtr Handle { get { return prepare(); } }

        internal IntPtr prepare()
        {
            TCanvas c = target;
            // TGIS_Pen keeps a System.Drawing.Color, so it is converted to TColor here on every
            // call.
            c.Pen.Color = GisDefs.ConvertColor(pen.Color);
            c.Pen.Width = pen.Width;
            // These casts rely on TGIS_PenStyle and TGIS_BrushStyle having the same numeric values
            // as TPenStyle and TBrushStyle.
            c.Pen.Style = (TPenStyle)pen.Style;
            // The mode is reset because xorPen leaves the shared canvas in pmXor; without this,
            // shapes drawn after a zooming frame would also be XORed.
            c.Pen.Mode = TPenMode.pmCopy;
            c.Brush.Color = brush.Color;
            c.Brush.Style = (TBrushStyle)brush.Style;
            // Because every drawing method goes through prepare, changes made to Pen or Brush take
            // effect at the next call.
            return c.Handle;
        }

        internal IntPtr prepareText()
        {
            IntPtr dc = prepare();
            font.SelectFont(dc);
            GdiInterop.GdiNative.SetTextColor(dc, (uint)Elrevia.Vcl.Units.Graphics.ColorToRGB(GisDefs.ConvertColor(font.Color)));
            // Mode 1 (TRANSPARENT) leaves the background of the text untouched under a clear
            // brush; otherwise mode 2 (OPAQUE) fills it.
            Api.SetBkMode(dc, brush.Style == TGIS_BrushStyle.gisBsClear ? 1 : 2);
            return dc;
        }

        /// <summary>Visible part of the surface; narrowed by IntersectClipRect.</summary>
        public System.Drawing.Rectangle ClipRect
        {
            get
            {
                if (graphics != null) return clip;
                // Example: an empty clip on a 200×100 bitmap gives (0, 0, 200, 100).
                return clip.IsEmpty ? new System.Drawing.Rectangle(0, 0, bitmap.Width, bitmap.Height) : clip;
            }
        }

        public int IntersectClipRect(int _left, int _top, int _right, int _bottom)
        {
            // ClipRect is read before clip is overwritten. Example: (0,0,200,100) intersected with
            // LTRB(50,50,300,300) gives x 50, y 50, width 150, height 50, while the DC is narrowed
            // by the same rectangle.
            clip = System.Drawing.Rectangle.Intersect(ClipRect, System.Drawing.Rectangle.FromLTRB(_left, _top, _right, _bottom));
            return Api.IntersectClipRect(prepare(), _left, _top, _right, _bottom);
        }

        /// <summary>Selects a clipping region; IntPtr.Zero removes the clipping.</summary>
        public int SelectClipRgn(IntPtr _rgn)
        {
            // Removing the clipping resets clip the same way as assigning Canvas does.
            if (_rgn == IntPtr.Zero)
                clip = graphics != null ? System.Drawing.Rectangle.Round(graphics.VisibleClipBounds) : System.Drawing.Rectangle.Empty;
            else
            {
                Elrevia.Vcl.TRect r;
                GdiInterop.GdiNative.GetRgnBox(_rgn, out r);
                // clip becomes the bounding box of the region, which may cover more than the
                // region itself.
                clip = System.Drawing.Rectangle.FromLTRB(r.Left, r.Top, r.Right, r.Bottom);
            }
            return Api.SelectClipRgn(prepare(), _rgn);
        }

        /// <summary>
        /// Lock and Unlock use Monitor on this object, so they must be paired on the same thread.
        /// </summary>
        public void Lock() { System.Threading.Monitor.Enter(this); }
        public void Unlock() { System.Threading.Monitor.Exit(this); }

        // ---- pens and brushes

        public void ResetBrushAndPen()
        {
            // New instances replace the old ones, so pens or brushes fetched earlier through Pen
            // or Brush no longer affect drawing.
            pen = new TGIS_Pen();
            brush = new TGIS_Brush();
        }

        public void SetFillBrush(Color _color, Bitmap _bitmap, TGIS_BrushStyle _pattern)
        {
            // Only the colour and the pattern are kept, and the colour is converted to TColor.
            brush.Color = GisDefs.ConvertColor(_color);
            brush.Style = _pattern;
        }

        public void SetOutlinePen(Color _color, TGIS_PenStyle _style, Bitmap _bitmap, TGIS_BrushStyle _pattern, int _width, bool _clear)
        {
            pen.Color = _color;
            // A clear pattern makes the pen invisible; widths of 0 or less become 1.
            pen.Style = _pattern == TGIS_BrushStyle.gisBsClear ? TGIS_PenStyle.gisPsClear : _style;
            pen.Width = Math.Max(1, _width);
        }

        public void SetLinePen(Color _color, TGIS_PenStyle _style, Bitmap _bitmap, TGIS_BrushStyle _pattern, int _width, int _outlineWidth, bool _clear)
        {
            SetOutlinePen(_color, _style, _bitmap, _pattern, _width, _clear);
        }

        public void SetSymbolLinePen(Color _color, int _width, int _count)
        {
            pen.Color = _color;
            pen.Style = TGIS_PenStyle.gisPsSolid;
            pen.Width = Math.Max(1, _width);
        }

        /// <summary>Pen that outlines the selection; a path widened with it gives the selection region.</summary>
        public void SetSelectionPen(int _width, TGIS_PenStyle _style)
        {
            // The pen colour is left as it was.
            pen.Style = _style;
            pen.Width = Math.Max(1, _width);
        }

        public bool SetBrushOrgEx(int _x, int _y)
        {
            TPoint old;
            // The previous brush origin is read and discarded.
            return Api.SetBrushOrgEx(prepare(), _x, _y, out old);
        }

        public int SetBkMode(int _mode) { return Api.SetBkMode(prepare(), _mode); }
        public int SetPolyFillMode(int _mode) { return GdiInterop.GdiNative.SetPolyFillMode(prepare(), _mode); }
        public int SetTextAlign(int _align) { return (int)GdiInterop.GdiNative.SetTextAlign(prepare(), (uint)_align); }

        // ---- shapes

        public void Polygon(TPoint[] _points) { Polygon(_points, _points.Length); }
        /// <summary>
        /// The final true closes the outline; polygons and polylines share PolylineAt and always
        /// start at offset 0 unless PolylineEx is used.
        /// </summary>
        public void Polygon(TPoint[] _points, int _count) { GdiInterop.GdiNative.PolylineAt(prepare(), _points, 0, _count, true); }
        public void Polyline(TPoint[] _points) { Polyline(_points, _points.Length); }
        public void Polyline(TPoint[] _points, int _count) { GdiInterop.GdiNative.PolylineAt(prepare(), _points, 0, _count, false); }

        /// <summary>Polyline of _count points of _points starting at _offset.</summary>
        public void PolylineEx(TPoint[] _points, int _offset, int _count)
        {
            GdiInterop.GdiNative.PolylineAt(prepare(), _points, _offset, _count, false);
        }

        public void Rectangle(int _left, int _top, int _right, int _bottom) { Api.Rectangle(prepare(), _left, _top, _right, _bottom); }
        public void Ellipse(int _left, int _top, int _right, int _bottom) { Api.Ellipse(prepare(), _left, _top, _right, _bottom); }

        public void FillRect(System.Drawing.Rectangle _rect)
        {
            // prepare sets up the same canvas that target then returns.
            prepare();
            target.FillRect(Elrevia.Vcl.Units.Types.Rect(_rect.Left, _rect.Top, _rect.Right, _rect.Bottom));
        }

        public void Draw(int _x, int _y, TGraphic _graphic) { prepare(); target.Draw(_x, _y, _graphic); }
        public void StretchDraw(Elrevia.Vcl.TRect _rect, TGraphic _graphic) { prepare(); target.StretchDraw(_rect, _graphic); }

        /// <summary>Draws image _index of an image list.</summary>
        public void Draw(int _x, int _y, System.Windows.Forms.ImageList _images, int _index)
        {
            // With no Graphics assigned, nothing is drawn; the image list draws only through a
            // Graphics.
            if (graphics == null) return;
            // The held DC is released first because a Graphics can't draw while its HDC is taken;
            // the next prepare takes it again.
            releaseDc();
            _images.Draw(graphics, _x, _y, _index);
        }

        public void CopyRect(Elrevia.Vcl.TRect _dest, TGIS_GDI _source, Elrevia.Vcl.TRect _src)
        {
            prepare();
            // Reading _source.target may take the source's own DC.
            target.CopyRect(_dest, _source.target, _src);
        }

        // ---- paths and regions

        public void BeginPath() { GdiInterop.GdiNative.BeginPath(prepare()); }
        public void EndPath() { GdiInterop.GdiNative.EndPath(prepare()); }
        /// <summary>
        /// Widens the current path by the pen width; the path must already be closed by BeginPath,
        /// the shapes and EndPath, and PathToRegion then turns it into a region.
        /// </summary>
        public void WidenPath() { GdiInterop.GdiNative.WidenPath(prepare(), pen.Width); }
        /// <summary>
        /// The caller owns the returned region and frees it with DeleteRgn.
        /// </summary>
        public IntPtr PathToRegion() { return GdiInterop.GdiNative.PathToRegion(prepare()); }
        public int GetRgnBox(IntPtr _rgn, out Elrevia.Vcl.TRect _box) { return GdiInterop.GdiNative.GetRgnBox(_rgn, out _box); }
        public int CombineRgn(IntPtr _dest, IntPtr _src1, IntPtr _src2, int _mode) { return GdiInterop.GdiNative.CombineRgn(_dest, _src1, _src2, _mode); }

        public void DeleteRgn(ref IntPtr _rgn)
        {
            // The caller's variable is zeroed, so a second call with it does nothing.
            if (_rgn != IntPtr.Zero) GdiInterop.GdiNative.DeleteRgn(_rgn);
            _rgn = IntPtr.Zero;
        }

        /// <summary>Fills a region with the brush in the pen colour (the selection mark).</summary>
        public void BuildSelectionRegion(bool _fill, IntPtr _rgn, bool _restoreClip)
        {
            Elrevia.Vcl.TRect box;
            // Nothing happens when _fill is false or GetRgnBox returns 0.
            if (!_fill || GdiInterop.GdiNative.GetRgnBox(_rgn, out box) == 0) return;
            // The brush is saved here and restored at the end, so the caller's fill settings
            // survive.
            TColor old = brush.Color;
            TGIS_BrushStyle oldStyle = brush.Style;
            brush.Color = GisDefs.ConvertColor(pen.Color);
            brush.Style = TGIS_BrushStyle.gisBsSolid;
            IntPtr dc = prepare();
            // Selecting the region as clip limits the FillRect of its bounding box to the region's
            // shape.
            Api.SelectClipRgn(dc, _rgn);
            target.FillRect(box);
            // Without _restoreClip the region stays selected on the DC, and the clip field is not
            // updated to it.
            if (_restoreClip) Api.SelectClipRgn(dc, IntPtr.Zero);
            brush.Color = old;
            brush.Style = oldStyle;
        }

        // ---- text

        public void TextOut(int _x, int _y, string _text)
        {
            IntPtr dc = prepareText();
            // A null text is passed with length 0.
            Api.ExtTextOut(dc, _x, _y, 0, IntPtr.Zero, _text, _text == null ? 0 : _text.Length, null);
        }

        internal Elrevia.Vcl.TSize textExtent(string _text)
        {
            Elrevia.Vcl.TSize size;
            // Measuring also goes through prepareText, so the extent uses the current font.
            Api.GetTextExtentPoint32(prepareText(), _text, _text == null ? 0 : _text.Length, out size);
            return size;
        }

        public int TextWidth(string _text) { return textExtent(_text).cx; }
        public int TextHeight(string _text) { return textExtent(_text).cy; }

        /// <summary>
        ///   Draws (or with _draw false only measures) a text in _rect, which gets the text's bounds.
        ///   _align: 0 none, 1 left, 2 centre, 3 right justified, 4 single line at the top-left
        ///   corner; _angle turns the text (radians); _shadow draws it first in the brush colour
        ///   around the position.
        /// </summary>
        public void DrawText(string _text, ref Elrevia.Vcl.TRect _rect, int _align, double _angle, double _angleText, bool _shadow, bool _draw)
        {
            // The first DrawText call only measures; align 1 adds no alignment flag and so stays
            // left aligned.
            uint format = 0x400; // DT_CALCRECT
            if (_align == 2) format |= 0x1;            // DT_CENTER
            else if (_align == 3) format |= 0x2;       // DT_RIGHT
            // Aligns 0 and 4 draw on one line without clipping; the others wrap words within the
            // rectangle's width.
            if (_align == 0 || _align == 4) format |= 0x20 | 0x100; // DT_SINGLELINE | DT_NOCLIP
            else format |= 0x10;                       // DT_WORDBREAK
            int orientation = font.Orientation;
            // Orientation is in tenths of a degree: _angleText of π/2 gives 900. _angle itself is
            // not used.
            font.Orientation = (int)Math.Round(_angleText * 180 / Math.PI * 10);
            try
            {
                IntPtr dc = prepareText();
                Elrevia.Vcl.TRect measured = _rect;
                // A rectangle of zero or negative width is widened so wrapping has room: Left 10,
                // Right 10 gives Right 32777.
                if (measured.Right <= measured.Left) measured.Right = measured.Left + 32767;
                Api.DrawText(dc, _text, -1, ref measured, format, IntPtr.Zero);
                // _rect takes the measured bounds even when _draw is false.
                _rect = measured;
                if (!_draw) return;
                // Clearing DT_CALCRECT makes the later calls draw.
                format &= ~0x400u;
                if (_shadow)
                {
                    uint back = (uint)Elrevia.Vcl.Units.Graphics.ColorToRGB(brush.Color);
                    GdiInterop.GdiNative.SetTextColor(dc, back);
                    // The shadow is four copies, one pixel left, right, up and down, in the brush
                    // colour, drawn before the text itself.
                    for (int d = -1; d <= 1; d += 2)
                    {
                        Elrevia.Vcl.TRect s = _rect; s.Left += d; s.Right += d;
                        Api.DrawText(dc, _text, -1, ref s, format, IntPtr.Zero);
                        s = _rect; s.Top += d; s.Bottom += d;
                        Api.DrawText(dc, _text, -1, ref s, format, IntPtr.Zero);
                    }
                    // The text colour is set back to the font colour before the main text is
                    // drawn.
                    GdiInterop.GdiNative.SetTextColor(dc, (uint)Elrevia.Vcl.Units.Graphics.ColorToRGB(GisDefs.ConvertColor(font.Color)));
                }
                Elrevia.Vcl.TRect r = _rect;
                Api.DrawText(dc, _text, -1, ref r, format, IntPtr.Zero);
            }
            finally
            {
                // The font's orientation is restored even if drawing throws.
                font.Orientation = orientation;
            }
        }

        // ---- window invalidation and the rubber band of zooming and dragging

        public void InvalidateRect(IntPtr _wnd, IntPtr _rect, bool _erase) { GdiInterop.GdiNative.InvalidateRect(_wnd, _rect, _erase); }
        public void InvalidateRect(IntPtr _wnd, Elrevia.Vcl.TRect _rect, bool _erase) { GdiInterop.GdiNative.InvalidateRect(_wnd, ref _rect, _erase); }

        /// <summary>
        /// The recorded frame is forgotten without being erased.
        /// </summary>
        public void StartZooming() { inZooming = false; }

        /// <summary>
        /// XOR drawing of the same figure twice restores the pixels. This changes the shared
        /// canvas, which prepare later resets to pmCopy.
        /// </summary>
        internal void xorPen()
        {
            TCanvas c = target;
            c.Pen.Color = ZoomingColor;
            c.Pen.Width = 1;
            c.Pen.Style = TPenStyle.psDot;
            c.Pen.Mode = TPenMode.pmXor;
            c.Brush.Style = TBrushStyle.bsClear;
        }

        /// <summary>Draws the zooming frame in XOR mode, first erasing the previous one.</summary>
        public void DrawZoomingFrame(int _x1, int _y1, int _x2, int _y2)
        {
            // The previous frame is erased at its recorded coordinates before the new one is
            // drawn.
            if (inZooming) HideZoomingFrame(zoomingFrame.Left, zoomingFrame.Top, zoomingFrame.Right, zoomingFrame.Bottom);
            xorPen();
            target.Rectangle(_x1, _y1, _x2, _y2);
            zoomingFrame = new Elrevia.Vcl.TRect(_x1, _y1, _x2, _y2);
            inZooming = true;
        }

        /// <summary>Erases a frame drawn by DrawZoomingFrame (XOR drawn again).</summary>
        public void HideZoomingFrame(int _x1, int _y1, int _x2, int _y2)
        {
            // The guard keeps a second hide from drawing the frame back.
            if (!inZooming) return;
            xorPen();
            target.Rectangle(_x1, _y1, _x2, _y2);
            inZooming = false;
        }

        /// <summary>Draws (or, drawn twice, erases) the XOR line of a drag.</summary>
        public void DrawZoomingLine(int _x1, int _y1, int _x2, int _y2)
        {
            // No state is kept, so the caller must repeat the same coordinates to erase the line.
            xorPen();
            target.MoveTo(_x1, _y1);
            target.LineTo(_x2, _y2);
        }

        public virtual void Dispose()
        {
            // A second Dispose returns here.
            if (Disposed_) return;
            // The DC is handed back before the bitmap and the font are freed.
            releaseDc();
            bitmap.Free();
            font.Dispose();
            Disposed_ = true;
        }
    }
}
