// GdiInterop.GdiNative: the paths, regions and drawing modes that TGIS_GDI calls. On Windows each
// forwards to the DllImport of Interop.NativeMethods. Elsewhere it is a STAND-IN written from its
// callers: nothing is drawn, but a path records the bounds of what is drawn into it and a region is
// its bounding rectangle, so the code that measures paths and regions gets real boxes.
using System;
using System.Collections.Generic;
using Elrevia.Delphi;
using Elrevia.Vcl;
using Native = Interop.NativeMethods;

namespace GdiInterop
{
    internal sealed partial class GdiNative
    {
        static bool W { get { return NativeHost.Windows; } }
        static readonly Dictionary<IntPtr, TRect> openPaths = new Dictionary<IntPtr, TRect>();
        static readonly Dictionary<IntPtr, TRect> paths = new Dictionary<IntPtr, TRect>();
        static readonly Dictionary<IntPtr, TRect> regions = new Dictionary<IntPtr, TRect>();

        internal static LongBool BeginPath(IntPtr dc)
        {
            if (W) return Native.BeginPath(dc);
            lock (regions) { openPaths[dc] = new TRect(int.MaxValue, int.MaxValue, int.MinValue, int.MinValue); paths.Remove(dc); }
            return true;
        }

        internal static LongBool EndPath(IntPtr dc)
        {
            if (W) return Native.EndPath(dc);
            lock (regions) { TRect r; if (!openPaths.TryGetValue(dc, out r)) return false; openPaths.Remove(dc); paths[dc] = r; }
            return true;
        }

        /// <summary>On Windows the pen selected in the DC widens the path; the stand-in grows the box by half of _penWidth.</summary>
        internal static LongBool WidenPath(IntPtr dc, int _penWidth)
        {
            if (W) return Native.WidenPath(dc);
            lock (regions)
            {
                TRect r; if (!paths.TryGetValue(dc, out r) || r.Left > r.Right) return false;
                int d = (Math.Max(1, _penWidth) + 1) / 2;
                paths[dc] = new TRect(r.Left - d, r.Top - d, r.Right + d, r.Bottom + d);
            }
            return true;
        }

        internal static IntPtr PathToRegion(IntPtr dc)
        {
            if (W) return Native.PathToRegion(dc);
            lock (regions)
            {
                TRect r; if (!paths.TryGetValue(dc, out r) || r.Left > r.Right) return IntPtr.Zero;
                paths.Remove(dc);
                IntPtr h = NativeHost.NewHandle(); regions[h] = r; return h;
            }
        }

        /// <summary>Draws a polyline (or a polygon) of _count points from _offset; inside an open path the stand-in records its bounds.</summary>
        internal static LongBool PolylineAt(IntPtr dc, TPoint[] _points, int _offset, int _count, bool _closed)
        {
            TPoint[] pts = _points;
            if (_offset != 0) { pts = new TPoint[_count]; Array.Copy(_points, _offset, pts, 0, _count); }
            if (W) return _closed ? Native.Polygon(dc, pts, _count) : Native.Polyline(dc, pts, _count);
            lock (regions)
            {
                TRect r;
                if (openPaths.TryGetValue(dc, out r))
                {
                    for (int i = 0; i < _count; i++)
                    {
                        r.Left = Math.Min(r.Left, pts[i].X); r.Top = Math.Min(r.Top, pts[i].Y);
                        r.Right = Math.Max(r.Right, pts[i].X); r.Bottom = Math.Max(r.Bottom, pts[i].Y);
                    }
                    openPaths[dc] = r;
                }
            }
            return true;
        }

        internal static int GetRgnBox(IntPtr rgn, out TRect r)
        {
            r = default(TRect);
            if (W) return Native.GetRgnBox(rgn, out r);
            lock (regions) { if (!regions.TryGetValue(rgn, out r)) return 0; }
            return r.Left >= r.Right || r.Top >= r.Bottom ? 1 : 2;
        }

        /// <summary>Modes: 1 AND, 2 OR, 3 XOR, 4 DIFF, 5 COPY. The stand-in combines the bounding boxes.</summary>
        internal static int CombineRgn(IntPtr dest, IntPtr src1, IntPtr src2, int mode)
        {
            if (W) return Native.CombineRgn(dest, src1, src2, mode);
            lock (regions)
            {
                TRect a, b; regions.TryGetValue(src1, out a); regions.TryGetValue(src2, out b);
                TRect r = a;
                if (mode == 1) r = new TRect(Math.Max(a.Left, b.Left), Math.Max(a.Top, b.Top), Math.Min(a.Right, b.Right), Math.Min(a.Bottom, b.Bottom));
                else if (mode == 2 || mode == 3) r = new TRect(Math.Min(a.Left, b.Left), Math.Min(a.Top, b.Top), Math.Max(a.Right, b.Right), Math.Max(a.Bottom, b.Bottom));
                if (r.Left >= r.Right || r.Top >= r.Bottom) r = default(TRect);
                regions[dest] = r;
                return r.Left == r.Right ? 1 : 2;
            }
        }

        internal static LongBool DeleteRgn(IntPtr rgn)
        {
            if (W) return Native.DeleteObject(rgn);
            lock (regions) { return regions.Remove(rgn); }
        }

        internal static int SetPolyFillMode(IntPtr dc, int mode) => W ? Native.SetPolyFillMode(dc, mode) : 1;
        internal static uint SetTextAlign(IntPtr dc, uint align) => W ? Native.SetTextAlign(dc, align) : 0u;

        internal static LongBool InvalidateRect(IntPtr hWnd, IntPtr rect, LongBool erase)
        {
            if (W) return Native.InvalidateRect(hWnd, rect, erase);
            NativeHost.Control(hWnd)?.Invalidate();
            return true;
        }

        internal static LongBool InvalidateRect(IntPtr hWnd, ref TRect rect, LongBool erase)
        {
            if (W) return Native.InvalidateRect(hWnd, ref rect, erase);
            NativeHost.Control(hWnd)?.Invalidate(System.Drawing.Rectangle.FromLTRB(rect.Left, rect.Top, rect.Right, rect.Bottom));
            return true;
        }
    }
}
