// GraphicsNative.Api: the Win32 calls of the VCL units (Graphics, Registry, SyncObjs, Classes) and,
// through GdiInterop.GdiNative, of the kernel. On Windows each member forwards to the DllImport that
// Interop.NativeMethods already declares (the obfuscated names are the same functions under other
// names). Elsewhere (Mono on Linux: gdi32/user32/advapi32 have no such entry points) each member is a
// STAND-IN: managed, with neutral results and no drawing, so the viewer's own logic runs and its
// window opens blank. The choice is made here and only here, per call, through NativeHost.Windows.
using System;
using System.Collections.Generic;
using System.Text;
using Elrevia.Delphi;
using Native = Interop.NativeMethods;

namespace Elrevia.Vcl
{
    /// <summary>Where the Win32 calls can go: the real DLLs on Windows, the stand-ins elsewhere.</summary>
    internal static class NativeHost
    {
        internal static readonly bool Windows = Environment.OSVersion.Platform == PlatformID.Win32NT;
        /// <summary>
        /// Handles start above 0x10000 and only count up, so each object made off Windows, whether
        /// DIB, region, DC or metafile, gets a handle no other has.
        /// </summary>
        private static long lastHandle = 0x10000;

        /// <summary>A distinct non-zero handle for a GDI or kernel object that the stand-in only pretends to make.</summary>
        internal static IntPtr NewHandle() { return new IntPtr(System.Threading.Interlocked.Increment(ref lastHandle)); }

        /// <summary>The size of a text in the default font, for the stand-ins that measure.</summary>
        internal static TSize Measure(string text)
        {
            System.Drawing.Size s = System.Windows.Forms.TextRenderer.MeasureText(text ?? "", System.Drawing.SystemFonts.DefaultFont);
            return new TSize(string.IsNullOrEmpty(text) ? 0 : s.Width, s.Height);
        }

        /// <summary>The DIB sections the stand-in makes, by handle: each keeps its pixels in a pinned array of its own until DeleteObject.</summary>
        private static readonly Dictionary<long, KeyValuePair<tagDIBSECTION, System.Runtime.InteropServices.GCHandle>> dibs = new Dictionary<long, KeyValuePair<tagDIBSECTION, System.Runtime.InteropServices.GCHandle>>();

        /// <summary>A new DIB section of DIB's size and depth, its pixels zero (black, as CreateDIBSection gives them); DIB gets its scan-line size and pixel address.</summary>
        internal static IntPtr NewDib(ref tagDIBSECTION DIB)
        {
            DIB.dsBm.bmWidthBytes = Units.Graphics.BytesPerScanline(DIB.dsBm.bmWidth, DIB.dsBm.bmBitsPixel * Math.Max((int)DIB.dsBm.bmPlanes, 1), 32);
            System.Runtime.InteropServices.GCHandle pixels = System.Runtime.InteropServices.GCHandle.Alloc(new byte[Math.Max(DIB.dsBm.bmWidthBytes * Math.Abs(DIB.dsBm.bmHeight), 1)], System.Runtime.InteropServices.GCHandleType.Pinned);
            DIB.dsBm.bmBits = pixels.AddrOfPinnedObject();
            IntPtr h = NewHandle();
            lock (dibs) dibs[h.ToInt64()] = new KeyValuePair<tagDIBSECTION, System.Runtime.InteropServices.GCHandle>(DIB, pixels);
            return h;
        }
        internal static bool GetDib(IntPtr h, out tagDIBSECTION DIB)
        {
            KeyValuePair<tagDIBSECTION, System.Runtime.InteropServices.GCHandle> d;
            lock (dibs) { bool found = dibs.TryGetValue(h.ToInt64(), out d); DIB = d.Key; return found; }
        }
        internal static void DeleteDib(IntPtr h)
        {
            KeyValuePair<tagDIBSECTION, System.Runtime.InteropServices.GCHandle> d;
            lock (dibs) { if (!dibs.TryGetValue(h.ToInt64(), out d)) return; dibs.Remove(h.ToInt64()); }
            d.Value.Free();
        }

        internal static System.Windows.Forms.Control Control(IntPtr hWnd)
        {
            return hWnd == IntPtr.Zero ? null : System.Windows.Forms.Control.FromHandle(hWnd);
        }
    }

    internal static class GraphicsNative
    {
        internal static class Api
        {
            static bool W { get { return NativeHost.Windows; } }
            static readonly Dictionary<long, int> scrollPos = new Dictionary<long, int>();
            const int ErrorFileNotFound = 2, ErrorAccessDenied = 5, ErrorNoMoreItems = 259;

            // ---- gdi32: device contexts and objects
            internal static IntPtr CreateCompatibleDC(IntPtr dc) => W ? Native.CreateCompatibleDC(dc) : NativeHost.NewHandle();
            internal static LongBool DeleteDC(IntPtr dc) => W ? Native.DeleteDC(dc) : true;
            /// <summary>
            /// Off Windows this returns the handle passed in, whereas Win32 SelectObject returns
            /// the object it replaced, so restoring an old selection reselects the same one.
            /// </summary>
            internal static IntPtr SelectObject(IntPtr dc, IntPtr h) => W ? Native.SelectObject(dc, h) : h;
            /// <summary>
            /// Off Windows any handle counts as deleted and true comes back even for an unknown
            /// one; only DIBs made by NewDib give memory back.
            /// </summary>
            internal static LongBool DeleteObject(IntPtr h) { if (W) return Native.DeleteObject(h); NativeHost.DeleteDib(h); return true; }
            internal static LongBool xF2nCrSGtF(IntPtr h) => DeleteObject(h);
            internal static LongBool UnrealizeObject(IntPtr h) => W ? Native.UnrealizeObject(h) : true;
            internal static IntPtr CreateFontIndirect(ref tagLOGFONT lf) => W ? Native.CreateFontIndirect(ref lf) : NativeHost.NewHandle();
            internal static IntPtr CreatePenIndirect(ref tagLOGPEN lp) => W ? Native.CreatePenIndirect(ref lp) : NativeHost.NewHandle();
            internal static IntPtr CreateBrushIndirect(ref tagLOGBRUSH lb) => W ? Native.CreateBrushIndirect(ref lb) : NativeHost.NewHandle();
            internal static IntPtr CreateHalftonePalette(IntPtr dc) => W ? Native.CreateHalftonePalette(dc) : NativeHost.NewHandle();
            internal static IntPtr aoq(ref TMaxLogPalette p) => W ? Native.CreatePalette(ref p) : NativeHost.NewHandle();
            /// <summary>
            /// As with SelectObject, off Windows this returns the palette being selected, not the
            /// previous one as Win32 does.
            /// </summary>
            internal static IntPtr SelectPalette(IntPtr dc, IntPtr p, LongBool background) => W ? Native.SelectPalette(dc, p, background) : p;
            internal static IntPtr x1aPHWARLw(IntPtr dc, IntPtr p, LongBool background) => SelectPalette(dc, p, background);
            internal static uint RealizePalette(IntPtr dc) => W ? Native.RealizePalette(dc) : 0u;
            internal static uint aoy(IntPtr dc) => RealizePalette(dc);
            /// <summary>
            /// Off Windows only a DIB made by NewDib is found, giving size; the font, pen, brush
            /// and int overloads below give 0 and a zeroed value even for handles made here.
            /// </summary>
            internal static int GetObject_(IntPtr h, int size, out tagDIBSECTION v) { v = default(tagDIBSECTION); return W ? Native.GetObject(h, size, out v) : NativeHost.GetDib(h, out v) ? size : 0; }
            internal static int GetObject_(IntPtr h, int size, out tagLOGFONT v) { v = default(tagLOGFONT); return W ? Native.GetObject(h, size, out v) : 0; }
            internal static int GetObject_(IntPtr h, int size, out tagLOGPEN v) { v = default(tagLOGPEN); return W ? Native.GetObject(h, size, out v) : 0; }
            internal static int GetObject_(IntPtr h, int size, out tagLOGBRUSH v) { v = default(tagLOGBRUSH); return W ? Native.GetObject(h, size, out v) : 0; }
            internal static int GetObject_(IntPtr h, int size, out tagEXTLOGPEN v) { v = default(tagEXTLOGPEN); return W ? Native.GetObject(h, size, out v) : 0; }
            internal static int GetObject_(IntPtr h, int size, out int v) { v = 0; return W ? Native.GetObject(h, size, out v) : 0; }
            internal static uint GetPaletteEntries(IntPtr p, uint start, uint count, tagPALETTEENTRY[] entries) => W ? Native.GetPaletteEntries(p, start, count, entries) : 0u;
            /// <summary>The stand-in takes the system colours from System.Drawing.</summary>
            internal static uint GetSysColor(int index)
            {
                if (W) return Native.GetSysColor(index);
                // Off Windows the listed indices map to SystemColors and every other index gets
                // SystemColors.Control instead of its own colour.
                System.Drawing.Color c = index == 5 ? System.Drawing.SystemColors.Window : index == 8 ? System.Drawing.SystemColors.WindowText
                    : index == 13 ? System.Drawing.SystemColors.Highlight : index == 14 ? System.Drawing.SystemColors.HighlightText
                    : index == 18 ? System.Drawing.SystemColors.ControlText : index == 17 ? System.Drawing.SystemColors.GrayText
                    : index == 16 ? System.Drawing.SystemColors.ControlDark : index == 24 ? System.Drawing.SystemColors.Info : System.Drawing.SystemColors.Control;
                return (uint)System.Drawing.ColorTranslator.ToWin32(c);
            }
            internal static LongBool GdiFlush() => W ? Native.GdiFlush() : true;

            /// <summary>The stand-in answers as a 96-dpi, 24-bit screen of the primary screen's size.</summary>
            internal static int GetDeviceCaps(IntPtr dc, int index)
            {
                if (W) return Native.GetDeviceCaps(dc, index);
                // Off Windows the DC is ignored and a 1920-pixel-wide primary screen reports
                // round(1920 × 25.4 / 96) = 508 mm, whatever its real dots per inch.
                System.Drawing.Rectangle screen = System.Windows.Forms.Screen.PrimaryScreen.Bounds;
                switch (index)
                {
                    case 4: return (int)Math.Round(screen.Width * 25.4 / 96);   // HORZSIZE (mm)
                    case 6: return (int)Math.Round(screen.Height * 25.4 / 96);  // VERTSIZE (mm)
                    case 8: return screen.Width;                                // HORZRES
                    case 10: return screen.Height;                              // VERTRES
                    case 12: return 24;                                         // BITSPIXEL
                    case 14: return 1;                                          // PLANES
                    case 24: return -1;                                         // NUMCOLORS
                    case 88: case 90: return 96;                                // LOGPIXELSX/Y
                    default: return 0;
                }
            }
            internal static int i9Mnfl89P3(IntPtr dc, int index) => GetDeviceCaps(dc, index);

            // ---- gdi32: drawing state (the stand-ins report the defaults as the previous values)
            internal static uint SetBkColor(IntPtr dc, uint c) => W ? Native.SetBkColor(dc, c) : 0xFFFFFFu;
            internal static uint SetTextColor(IntPtr dc, uint c) => W ? Native.SetTextColor(dc, c) : 0u;
            internal static int SetBkMode(IntPtr dc, int m) => W ? Native.SetBkMode(dc, m) : 2;
            internal static int SetROP2(IntPtr dc, int m) => W ? Native.SetROP2(dc, m) : 13;
            internal static int SetStretchBltMode(IntPtr dc, int m) => W ? Native.SetStretchBltMode(dc, m) : 1;
            internal static LongBool SetBrushOrgEx(IntPtr dc, int x, int y, out TPoint old) { old = default(TPoint); return W ? Native.SetBrushOrgEx(dc, x, y, out old) : true; }
            internal static LongBool GetBrushOrgEx(IntPtr dc, out TPoint p) { p = default(TPoint); return W ? Native.GetBrushOrgEx(dc, out p) : true; }
            internal static LongBool GetCurrentPositionEx(IntPtr dc, out TPoint p) { p = default(TPoint); return W ? Native.GetCurrentPositionEx(dc, out p) : true; }
            internal static LongBool GetViewportOrgEx(IntPtr dc, out TPoint p) { p = default(TPoint); return W ? Native.GetViewportOrgEx(dc, out p) : true; }
            internal static int GetClipBox(IntPtr dc, out TRect r) { r = default(TRect); return W ? Native.GetClipBox(dc, out r) : 1; }
            internal static int yufnhHIuZg(IntPtr dc, out TRect r) => GetClipBox(dc, out r);
            internal static int SelectClipRgn(IntPtr dc, IntPtr rgn) => W ? Native.SelectClipRgn(dc, rgn) : 1;
            internal static int IntersectClipRect(IntPtr dc, int l, int t, int r, int b) => W ? Native.IntersectClipRect(dc, l, t, r, b) : 1;

            // ---- gdi32: drawing (the stand-ins draw nothing and report success)
            internal static LongBool MoveToEx(IntPtr dc, int x, int y, IntPtr old) => W ? Native.MoveToEx(dc, x, y, old) : true;
            internal static LongBool LineTo(IntPtr dc, int x, int y) => W ? Native.LineTo(dc, x, y) : true;
            internal static LongBool Arc(IntPtr dc, int x1, int y1, int x2, int y2, int x3, int y3, int x4, int y4) => W ? Native.Arc(dc, x1, y1, x2, y2, x3, y3, x4, y4) : true;
            internal static LongBool Chord(IntPtr dc, int x1, int y1, int x2, int y2, int x3, int y3, int x4, int y4) => W ? Native.Chord(dc, x1, y1, x2, y2, x3, y3, x4, y4) : true;
            internal static LongBool Pie(IntPtr dc, int x1, int y1, int x2, int y2, int x3, int y3, int x4, int y4) => W ? Native.Pie(dc, x1, y1, x2, y2, x3, y3, x4, y4) : true;
            internal static LongBool Ellipse(IntPtr dc, int x1, int y1, int x2, int y2) => W ? Native.Ellipse(dc, x1, y1, x2, y2) : true;
            internal static LongBool Rectangle(IntPtr dc, int x1, int y1, int x2, int y2) => W ? Native.Rectangle(dc, x1, y1, x2, y2) : true;
            internal static LongBool RoundRect(IntPtr dc, int x1, int y1, int x2, int y2, int w, int h) => W ? Native.RoundRect(dc, x1, y1, x2, y2, w, h) : true;
            internal static LongBool Polygon(IntPtr dc, TPoint[] p, int n) => W ? Native.Polygon(dc, p, n) : true;
            internal static LongBool Polyline(IntPtr dc, TPoint[] p, int n) => W ? Native.Polyline(dc, p, n) : true;
            internal static LongBool PolyPolyline(IntPtr dc, TPoint[] p, uint[] counts, uint n) => W ? Native.PolyPolyline(dc, p, counts, n) : true;
            internal static LongBool PolyBezier(IntPtr dc, TPoint[] p, uint n) => W ? Native.PolyBezier(dc, p, n) : true;
            internal static LongBool PolyBezierTo(IntPtr dc, TPoint[] p, uint n) => W ? Native.PolyBezierTo(dc, p, n) : true;
            /// <summary>
            /// Off Windows SetPixel echoes the requested colour and GetPixel always reads 0, since
            /// nothing is stored.
            /// </summary>
            internal static uint SetPixel(IntPtr dc, int x, int y, uint c) => W ? Native.SetPixel(dc, x, y, c) : c;
            internal static uint GetPixel(IntPtr dc, int x, int y) => W ? Native.GetPixel(dc, x, y) : 0u;
            internal static LongBool FloodFill(IntPtr dc, int x, int y, uint c, uint type) => W ? Native.ExtFloodFill(dc, x, y, c, type) : true;
            internal static int FillRect(IntPtr dc, ref TRect r, IntPtr brush) => W ? Native.FillRect(dc, ref r, brush) : 1;
            internal static int FrameRect(IntPtr dc, ref TRect r, IntPtr brush) => W ? Native.FrameRect(dc, ref r, brush) : 1;
            internal static LongBool DrawFocusRect(IntPtr dc, ref TRect r) => W ? Native.DrawFocusRect(dc, ref r) : true;
            internal static LongBool StretchBlt(IntPtr dc, int x, int y, int w, int h, IntPtr src, int sx, int sy, int sw, int sh, uint rop) => W ? Native.StretchBlt(dc, x, y, w, h, src, sx, sy, sw, sh, rop) : true;
            /// <summary>
            /// Off Windows the result claims all sh source scan lines were copied although nothing
            /// is drawn.
            /// </summary>
            internal static int StretchDIBits(IntPtr dc, int x, int y, int w, int h, int sx, int sy, int sw, int sh, byte[] bits, IntPtr info, uint usage, uint rop) => W ? Native.StretchDIBits(dc, x, y, w, h, sx, sy, sw, sh, bits, info, usage, rop) : sh;

            // ---- gdi32/user32: text (the stand-ins measure in the default font and draw nothing)
            internal static LongBool ExtTextOut(IntPtr dc, int x, int y, int options, ref TRect r, string text, int count, int[] dx) => W ? Native.ExtTextOut(dc, x, y, options, ref r, text, count, dx) : true;
            internal static LongBool ExtTextOut(IntPtr dc, int x, int y, int options, IntPtr r, string text, int count, int[] dx) => W ? Native.ExtTextOut(dc, x, y, options, r, text, count, dx) : true;
            internal static LongBool GetTextExtentPoint32(IntPtr dc, string text, int count, out TSize size)
            {
                if (W) return Native.GetTextExtentPoint32(dc, text, count, out size);
                // Off Windows the DC's selected font is ignored; the first count characters are
                // measured in SystemFonts.DefaultFont.
                size = NativeHost.Measure(text == null ? null : text.Substring(0, Math.Min(count, text.Length)));
                return true;
            }
            /// <summary>DT_CALCRECT (0x400) makes the stand-in fit the rectangle to the measured text.</summary>
            internal static int DrawText(IntPtr dc, string text, int count, ref TRect r, uint format, IntPtr parameters)
            {
                if (W) return Native.DrawTextEx(dc, text, count, ref r, format, parameters);
                // Off Windows count, the DC's font and every format bit except 0x400 are ignored;
                // the whole text is measured in the default font and its height returned.
                TSize size = NativeHost.Measure(text);
                if ((format & 0x400) != 0) { r.Right = r.Left + size.cx; r.Bottom = r.Top + size.cy; }
                return size.cy;
            }
            internal static int DrawText(IntPtr dc, StringBuilder text, int count, ref TRect r, uint format, IntPtr parameters)
            {
                if (W) return Native.DrawTextEx(dc, text, count, ref r, format, parameters);
                return DrawText(dc, text?.ToString(), count, ref r, format, parameters);
            }

            // ---- gdi32: enhanced metafiles (the stand-in records no drawing: a metafile it makes is
            // empty; one made from bytes keeps them, so its bits and header read back)
            static readonly Dictionary<IntPtr, byte[]> emfBits = new Dictionary<IntPtr, byte[]>();
            static readonly Dictionary<IntPtr, byte[]> wmfBits = new Dictionary<IntPtr, byte[]>();
            static byte[] bitsOf(Dictionary<IntPtr, byte[]> table, IntPtr h) { lock (table) { byte[] b; return table.TryGetValue(h, out b) ? b : null; } }
            static IntPtr keepBits(Dictionary<IntPtr, byte[]> table, byte[] data)
            {
                IntPtr h = NativeHost.NewHandle();
                // The bytes are cloned, so later changes to the caller's array do not reach the
                // metafile; null data gives a handle with no bits.
                if (data != null) lock (table) table[h] = (byte[])data.Clone();
                return h;
            }
            static uint copyBits(byte[] bits, uint size, byte[] d)
            {
                if (bits == null) return 0u;
                if (d == null) return (uint)bits.Length;
                int n = Math.Min(bits.Length, Math.Min((int)size, d.Length));
                Array.Copy(bits, d, n);
                return (uint)n;
            }
            /// <summary>
            /// Off Windows the bytes are kept without any check of their format, where Win32 gives
            /// no handle for data that is not an enhanced metafile.
            /// </summary>
            internal static IntPtr SetEnhMetaFileBits(byte[] data) => W ? Native.SetEnhMetaFileBits((uint)data.Length, data) : keepBits(emfBits, data);
            /// <summary>An enhanced metafile from the records of a Windows metafile (off Windows: the records kept as they are).</summary>
            internal static IntPtr SetWinMetaFileBits(byte[] data, ref tagMETAFILEPICT pict) => W ? Native.SetWinMetaFileBits((uint)data.Length, data, IntPtr.Zero, ref pict) : keepBits(wmfBits, data);
            internal static uint GetWinMetaFileBits(IntPtr emf, uint size, byte[] d, int mapMode) => W ? Native.GetWinMetaFileBits(emf, size, d, mapMode, IntPtr.Zero) : copyBits(bitsOf(wmfBits, emf), size, d);
            internal static IntPtr HygbsQq3D0(IntPtr refDc, IntPtr fileName, ref TRect r, StringBuilder description) => W ? Native.CreateEnhMetaFile(refDc, fileName, ref r, description) : NativeHost.NewHandle();
            internal static IntPtr OLvb6PkKNE(IntPtr dc) => W ? Native.CloseEnhMetaFile(dc) : NativeHost.NewHandle();
            internal static IntPtr WYRbZk2I7e(IntPtr emf, IntPtr fileName)
            {
                if (W) return Native.CopyEnhMetaFile(emf, fileName);
                // Off Windows fileName is ignored and no file is written; a copy of a handle from
                // SetWinMetaFileBits stays in wmfBits, anything else is copied from emfBits.
                byte[] wmf = bitsOf(wmfBits, emf);
                return wmf != null ? keepBits(wmfBits, wmf) : keepBits(emfBits, bitsOf(emfBits, emf));
            }
            internal static LongBool AvMnI7bn6O(IntPtr emf)
            {
                if (W) return Native.DeleteEnhMetaFile(emf);
                lock (emfBits) emfBits.Remove(emf);
                lock (wmfBits) wmfBits.Remove(emf);
                return true;
            }
            internal static LongBool KvqnagTl9r(IntPtr dc, IntPtr emf, ref TRect r) => W ? Native.PlayEnhMetaFile(dc, emf, ref r) : true;
            internal static uint s7xnusw29V(IntPtr emf, uint size, out tagENHMETAHEADER h)
            {
                h = default(tagENHMETAHEADER);
                if (W) return Native.GetEnhMetaFileHeader(emf, size, out h);
                // Off Windows the header is read from the first bytes kept by SetEnhMetaFileBits
                // and size is ignored; fewer bytes than one header give 0.
                byte[] bits = bitsOf(emfBits, emf);
                int hs = System.Runtime.InteropServices.Marshal.SizeOf(typeof(tagENHMETAHEADER));
                if (bits == null || bits.Length < hs) return 0u;
                byte[] head = new byte[hs];
                Array.Copy(bits, head, hs);
                h = (tagENHMETAHEADER)Units.WinUtils.BytesToStructure(head, typeof(tagENHMETAHEADER));
                return (uint)hs;
            }
            internal static uint LFvnrnGxmO(IntPtr emf, uint size, StringBuilder d) => W ? Native.GetEnhMetaFileDescription(emf, size, d) : 0u;
            internal static uint ZkWnv5l8jd(IntPtr emf, uint size, byte[] d) => W ? Native.GetEnhMetaFileDescription(emf, size, d) : 0u;
            internal static uint D7xnRNWmUh(IntPtr emf, uint size, IntPtr d)
            {
                if (W) return Native.GetEnhMetaFileBits(emf, size, d);
                byte[] bits = bitsOf(emfBits, emf);
                if (bits == null) return 0u;
                if (d == IntPtr.Zero) return (uint)bits.Length;
                int n = Math.Min(bits.Length, (int)size);
                System.Runtime.InteropServices.Marshal.Copy(bits, 0, d, n);
                return (uint)n;
            }
            internal static uint ylPn11j1og(IntPtr emf, uint size, byte[] d) => W ? Native.GetEnhMetaFileBits(emf, size, d) : copyBits(bitsOf(emfBits, emf), size, d);
            internal static uint odfnLMtDAs(IntPtr emf, uint count, IntPtr entries) => W ? Native.GetEnhMetaFilePaletteEntries(emf, count, entries) : 0u;
            internal static uint aot(IntPtr emf, uint count, tagPALETTEENTRY[] entries)
            {
                if (!W) return 0u;
                uint[] packed = new uint[count];
                uint n = Native.GetEnhMetaFilePaletteEntries(emf, count, packed);
                for (int i = 0; i < n && i < entries.Length; i++)
                    entries[i] = new tagPALETTEENTRY { peRed = (byte)packed[i], peGreen = (byte)(packed[i] >> 8), peBlue = (byte)(packed[i] >> 16), peFlags = (byte)(packed[i] >> 24) };
                return n;
            }

            // ---- kernel32
            internal static int MulDiv(int number, int numerator, int denominator) => W ? Native.MulDiv(number, numerator, denominator) : NativeHost_MulDiv(number, numerator, denominator);
            /// <summary>number * numerator / denominator through 64 bits, rounded half away from zero; -1 on a zero denominator.</summary>
            static int NativeHost_MulDiv(int number, int numerator, int denominator)
            {
                if (denominator == 0) return -1;
                return (int)Math.Round((long)number * numerator / (double)denominator, MidpointRounding.AwayFromZero);
            }
            internal static int tBqbweLKhr(int number, int numerator, int denominator) => MulDiv(number, numerator, denominator);
#pragma warning disable 618
            internal static uint GetCurrentThreadId() => W ? Native.GetCurrentThreadId() : (uint)AppDomain.GetCurrentThreadId();
#pragma warning restore 618
            internal static IntPtr GetModuleHandle(string name) => W ? Native.GetModuleHandle(name) : IntPtr.Zero;
            internal static IntPtr LoadLibrary(string name) => W ? Native.LoadLibrary(name) : IntPtr.Zero;
            internal static IntPtr GetProcAddress(IntPtr module, string name) => W ? Native.GetProcAddress(module, name) : IntPtr.Zero;
            internal static LongBool FreeLibrary(IntPtr module) => W ? Native.FreeLibrary(module) : true;
            internal static LongBool YuDkYocuH(IntPtr module) => FreeLibrary(module);
            internal static uint GetVersion() => W ? Native.GetVersion() : 0x1DB10106u; // Windows NT 6.1
            internal static LongBool GetVersionEx(ref _OSVERSIONINFO info)
            {
                if (W) return Native.GetVersionEx(ref info);
                // Off Windows only the version, build and platform fields are set; the rest of
                // info is left as passed.
                info.dwMajorVersion = 6; info.dwMinorVersion = 1; info.dwBuildNumber = 7601; info.dwPlatformId = 2;
                return true;
            }
            internal static void SetLastError(uint code) { if (W) Native.SetLastError(code); }
            internal static LongBool CopyFile(string from, string to, LongBool failIfExists)
            {
                if (W) return Native.CopyFile(from, to, failIfExists);
                // Off Windows File.Copy overwrites unless failIfExists is set, and any exception
                // becomes false without setting a last-error code as Win32 would.
                try { System.IO.File.Copy(from, to, !failIfExists); return true; } catch (Exception) { return false; }
            }
            internal static LongBool DeleteFile(string name)
            {
                if (W) return Native.DeleteFile(name);
                try { if (!System.IO.File.Exists(name)) return false; System.IO.File.Delete(name); return true; } catch (Exception) { return false; }
            }
            internal static LongBool CloseHandle(IntPtr h) => W ? Native.CloseHandle(h) : true;
            internal static LongBool FlushViewOfFile(IntPtr p, uint n) => W ? Native.FlushViewOfFile(p, n) : true;
            internal static LongBool UnmapViewOfFile(IntPtr p) => W ? Native.UnmapViewOfFile(p) : true;

            // ---- kernel32: synchronisation (the stand-in objects are always signalled)
            internal static IntPtr KtmNNUKnA(_SECURITY_ATTRIBUTES a, LongBool owner, string name) => W ? Native.CreateMutex(ref a, (int)owner != 0 ? 1 : 0, name) : NativeHost.NewHandle();
            internal static IntPtr vAHMZrqfp(IntPtr a, LongBool owner, string name) => W ? Native.CreateMutex(a, (int)owner != 0 ? 1 : 0, name) : NativeHost.NewHandle();
            internal static IntPtr fqnbBASsGJ(uint access, LongBool inherit, string name) => W ? Native.OpenMutex(access, inherit, name) : NativeHost.NewHandle();
            internal static LongBool WwMbfnOR13(IntPtr mutex) => W ? Native.ReleaseMutex(mutex) : true;
            internal static IntPtr CreateEvent(IntPtr a, LongBool manual, LongBool initial, string name) => W ? Native.CreateEvent(a, manual, initial, name) : NativeHost.NewHandle();
            internal static LongBool SetEvent(IntPtr h) => W ? Native.SetEvent(h) : true;
            /// <summary>
            /// Off Windows waits return 0 at once, as if the first handle were signalled, whatever
            /// the timeout.
            /// </summary>
            internal static uint WaitForMultipleObjects(uint n, IntPtr[] h, LongBool all, uint ms) => W ? Native.WaitForMultipleObjects(n, h, all, ms) : 0u;
            internal static uint WaitForMultipleObjectsEx(uint n, IntPtr[] h, LongBool all, uint ms, LongBool alertable) => W ? Native.WaitForMultipleObjectsEx(n, h, all, ms, alertable) : 0u;
            internal static uint MsgWaitForMultipleObjectsEx(uint n, IntPtr[] h, uint ms, uint wake, uint flags) => W ? Native.MsgWaitForMultipleObjectsEx(n, h, ms, wake, flags) : 0u;

            // ---- kernel32: serial ports (there is no port here: CreateFile fails, the rest report failure)
            internal static IntPtr CreateFile(string name, uint access, uint share, IntPtr sa, uint disposition, uint flags, IntPtr template) => W ? Native.CreateFile(name, access, share, sa, disposition, flags, template) : new IntPtr(-1);
            internal static LongBool GetCommState(IntPtr h, out _DCB dcb) { dcb = default(_DCB); return W ? Native.GetCommState(h, out dcb) : false; }
            internal static LongBool SetCommState(IntPtr h, ref _DCB dcb) => W ? Native.SetCommState(h, ref dcb) : false;
            internal static LongBool SetCommMask(IntPtr h, uint mask) => W ? Native.SetCommMask(h, mask) : false;
            internal static LongBool PurgeComm(IntPtr h, uint flags) => W ? Native.PurgeComm(h, flags) : false;
            internal static LongBool ClearCommError(IntPtr h, out uint errors, out _COMSTAT stat) { errors = 0; stat = default(_COMSTAT); return W ? Native.ClearCommError(h, out errors, out stat) : false; }
            internal static LongBool WaitCommEvent(IntPtr h, out uint mask, ref _OVERLAPPED ov) { mask = 0; return W ? Native.WaitCommEvent(h, out mask, ref ov) : false; }
            internal static LongBool GetOverlappedResult(IntPtr h, ref _OVERLAPPED ov, out uint n, LongBool wait) { n = 0; return W ? Native.GetOverlappedResult(h, ref ov, out n, wait) : false; }
            internal static LongBool WriteFile(IntPtr h, byte[] data, uint count, out uint written, ref _OVERLAPPED ov) { written = 0; return W ? Native.WriteFile(h, data, count, out written, ref ov) : false; }

            // ---- kernel32: resources (the stand-in finds none)
            internal static IntPtr aob(IntPtr module, string name, string type) => W ? Native.FindResource(module, name, type) : IntPtr.Zero;
            internal static IntPtr kn2SgpcrJ(IntPtr module, string name, int type) => W ? Native.FindResource(module, name, type) : IntPtr.Zero;
            internal static IntPtr HPOQAfnMR(IntPtr module, int name, int type) => W ? Native.FindResource(module, name, type) : IntPtr.Zero;
            internal static IntPtr PF2ejTba2(IntPtr module, int name, string type) => W ? Native.FindResource(module, name, type) : IntPtr.Zero;
            internal static IntPtr aog(IntPtr module, IntPtr info) => W ? Native.LoadResource(module, info) : IntPtr.Zero;
            internal static uint Uf1bAkTS7W(IntPtr module, IntPtr info) => W ? Native.SizeofResource(module, info) : 0u;
            internal static LongBool YDm6rQo2f(IntPtr data) => W ? Native.FreeResource(data) : true;

            // ---- user32: windows and messages
            internal static IntPtr GetDC(IntPtr hWnd) => W ? Native.GetDC(hWnd) : NativeHost.NewHandle();
            internal static IntPtr ape(IntPtr hWnd) => GetDC(hWnd);
            internal static int ReleaseDC(IntPtr hWnd, IntPtr dc) => W ? Native.ReleaseDC(hWnd, dc) : 1;
            internal static int KV852gAkDr(IntPtr hWnd, IntPtr dc) => ReleaseDC(hWnd, dc);
            /// <summary>
            /// Off Windows only handles of Windows Forms controls in this process count as windows.
            /// </summary>
            internal static LongBool IsWindow(IntPtr hWnd) => W ? Native.IsWindow(hWnd) : NativeHost.Control(hWnd) != null;
            internal static LongBool IsWindowVisible(IntPtr hWnd) => W ? Native.IsWindowVisible(hWnd) : NativeHost.Control(hWnd)?.Visible == true;
            internal static IntPtr GetWindow(IntPtr hWnd, uint cmd) => W ? Native.GetWindow(hWnd, cmd) : IntPtr.Zero;
            internal static LongBool GetWindowRect(IntPtr hWnd, out TRect r)
            {
                if (W) return Native.GetWindowRect(hWnd, out r);
                System.Windows.Forms.Control c = NativeHost.Control(hWnd);
                System.Drawing.Rectangle b = c == null ? System.Drawing.Rectangle.Empty : c.RectangleToScreen(new System.Drawing.Rectangle(System.Drawing.Point.Empty, c.Size));
                r = new TRect(b.Left, b.Top, b.Right, b.Bottom);
                return c != null;
            }
            internal static IntPtr FindWindowEx(IntPtr parent, IntPtr after, string className, IntPtr windowName) => W ? Native.FindWindowEx(parent, after, className, windowName) : IntPtr.Zero;
            internal static uint GetWindowThreadProcessId(IntPtr hWnd, IntPtr processId) => W ? Native.GetWindowThreadProcessId(hWnd, processId) : 0u;
            internal static int GetSystemMetrics(int index)
            {
                if (W) return Native.GetSystemMetrics(index);
                System.Drawing.Rectangle screen = System.Windows.Forms.Screen.PrimaryScreen.Bounds;
                // Off Windows index 0 gives the primary screen's width, 1 its height, and every
                // other index 0.
                return index == 0 ? screen.Width : index == 1 ? screen.Height : 0;
            }
            internal static LongBool PeekMessage(out tagMSG msg, IntPtr hWnd, uint min, uint max, uint remove) { msg = default(tagMSG); return W ? Native.PeekMessage(out msg, hWnd, min, max, remove) : false; }
            internal static LongBool TranslateMessage(ref tagMSG msg) => W ? Native.TranslateMessage(ref msg) : false;
            internal static int DispatchMessage(ref tagMSG msg) => W ? Native.DispatchMessage(ref msg) : 0;
            internal static IntPtr SendMessage(IntPtr hWnd, uint msg, IntPtr wParam, IntPtr lParam) => W ? Native.SendMessage(hWnd, msg, wParam, lParam) : IntPtr.Zero;
            internal static LongBool ValidateRect(IntPtr hWnd, IntPtr r) => W ? Native.ValidateRect(hWnd, r) : true;
            internal static LongBool ScrollWindowEx(IntPtr hWnd, int dx, int dy, ref TRect scroll, ref TRect clip, IntPtr rgn, out TRect update, uint flags)
            {
                if (W) return Native.ScrollWindowEx(hWnd, dx, dy, ref scroll, ref clip, rgn, out update, flags);
                // Off Windows no pixels move and dx, dy, scroll, rgn and flags are ignored: the
                // whole control is repainted and the update rectangle is simply clip.
                update = clip;
                NativeHost.Control(hWnd)?.Invalidate();
                return true;
            }
            /// <summary>The stand-in scroll bars only remember their position.</summary>
            internal static int SetScrollInfo(IntPtr hWnd, int bar, ref tagSCROLLINFO si, LongBool redraw)
            {
                if (W) return Native.SetScrollInfo(hWnd, bar, ref si, redraw);
                // Positions are keyed by hWnd shifted left two bits with bar in the low bits, e.g.
                // hWnd 0x10001 and bar 1 give 0x40005; nPos comes back even when flag 4 is clear.
                if ((si.fMask & 4) != 0) scrollPos[((long)hWnd << 2) | (uint)bar] = si.nPos;   // SIF_POS
                return si.nPos;
            }
            internal static int GetScrollPos(IntPtr hWnd, int bar)
            {
                if (W) return Native.GetScrollPos(hWnd, bar);
                int pos;
                return scrollPos.TryGetValue(((long)hWnd << 2) | (uint)bar, out pos) ? pos : 0;
            }
            internal static LongBool SetScrollRange(IntPtr hWnd, int bar, int min, int max, LongBool redraw) => W ? Native.SetScrollRange(hWnd, bar, min, max, redraw) : true;
            internal static IntPtr LoadImage(IntPtr module, string name, uint type, int w, int h, uint flags) => W ? Native.LoadImage(module, name, type, w, h, flags) : IntPtr.Zero;
            internal static IntPtr LoadImage(IntPtr module, int name, uint type, int w, int h, uint flags) => W ? Native.LoadImage(module, name, type, w, h, flags) : IntPtr.Zero;
            internal static LongBool wihPy4epq0(IntPtr cursor) => W ? Native.DestroyCursor(cursor) : true;

            // ---- advapi32: the registry (the stand-in has no keys: opens fail, enumerations are empty)
            internal static int ZDsbIAAH3(IntPtr key) => W ? Native.RegCloseKey(key) : 0;
            internal static int nSZpZ1Q0y(IntPtr key) => W ? Native.RegFlushKey(key) : 0;
            internal static int BNLjaecC1(IntPtr key, string sub, uint options, uint access, out IntPtr result) { result = IntPtr.Zero; return W ? Native.RegOpenKeyEx(key, sub, options, access, out result) : ErrorFileNotFound; }
            internal static int fRu5cmwNv(IntPtr key, string sub, uint reserved, IntPtr cls, uint options, uint access, IntPtr sa, out IntPtr result, out uint disposition) { result = IntPtr.Zero; disposition = 0; return W ? Native.RegCreateKeyEx(key, sub, reserved, cls, options, access, sa, out result, out disposition) : ErrorAccessDenied; }
            internal static int afqISustZ(IntPtr key, string sub) => W ? Native.RegDeleteKey(key, sub) : ErrorFileNotFound;
            internal static int jCHCqdU7H(IntPtr key, string name) => W ? Native.RegDeleteValue(key, name) : ErrorFileNotFound;
            internal static int qka7QPZYc(IntPtr key, uint i, StringBuilder name, ref uint len, IntPtr reserved, StringBuilder cls, IntPtr clsLen, IntPtr time) => W ? Native.RegEnumKeyEx(key, i, name, ref len, reserved, cls, clsLen, time) : ErrorNoMoreItems;
            internal static int eC8YyaO95(IntPtr key, uint i, StringBuilder name, ref uint len, IntPtr reserved, IntPtr type, IntPtr data, IntPtr dataLen) => W ? Native.RegEnumValue(key, i, name, ref len, reserved, type, data, dataLen) : ErrorNoMoreItems;
            internal static int opkKxDWE4(IntPtr key, IntPtr cls, IntPtr clsLen, IntPtr reserved, ref uint subKeys, ref uint maxSubKeyLen, IntPtr maxClassLen, out uint values, out uint maxValueNameLen, out uint maxValueLen, IntPtr sd, out _FILETIME time)
            {
                values = maxValueNameLen = maxValueLen = 0; time = default(_FILETIME);
                return W ? Native.RegQueryInfoKey(key, cls, clsLen, reserved, ref subKeys, ref maxSubKeyLen, maxClassLen, out values, out maxValueNameLen, out maxValueLen, sd, out time) : ErrorFileNotFound;
            }
            internal static int Xy8JJ1v6w(IntPtr key, string name, IntPtr reserved, out uint type, IntPtr data, ref uint len) { type = 0; return W ? Native.RegQueryValueEx(key, name, reserved, out type, data, ref len) : ErrorFileNotFound; }
            internal static int igKWAZjOa(IntPtr key, string name, IntPtr reserved, out uint type, byte[] data, ref uint len) { type = 0; return W ? Native.RegQueryValueEx(key, name, reserved, out type, data, ref len) : ErrorFileNotFound; }
            internal static int eT8UMjBiS(IntPtr key, string name, uint reserved, uint type, byte[] data, uint len) => W ? Native.RegSetValueEx(key, name, reserved, type, data, len) : ErrorAccessDenied;
            internal static int fHsnS0599(string machine, IntPtr key, out IntPtr result) { result = IntPtr.Zero; return W ? Native.RegConnectRegistry(machine, key, out result) : ErrorFileNotFound; }
            internal static int LNEH9sMDt(IntPtr key, string sub, string file) => W ? Native.RegLoadKey(key, sub, file) : ErrorAccessDenied;
            internal static int Gy0iQ6dpN(IntPtr key, string sub) => W ? Native.RegUnLoadKey(key, sub) : ErrorAccessDenied;
            internal static int anx(IntPtr key, string sub, string newFile, string oldFile) => W ? Native.RegReplaceKey(key, sub, newFile, oldFile) : ErrorAccessDenied;
            internal static int aRhwDWJRv(IntPtr key, string file, uint flags) => W ? Native.RegRestoreKey(key, file, flags) : ErrorAccessDenied;
            internal static int dP4BPCdw1(IntPtr key, string file, IntPtr sa) => W ? Native.RegSaveKey(key, file, sa) : ErrorAccessDenied;
        }
    }
}

namespace Interop
{
    /// <summary>The Win32 functions that the callers use and NativeMethods does not declare.</summary>
    internal sealed partial class NativeMethods
    {
        [System.Runtime.InteropServices.DllImport("gdi32.dll", SetLastError = true)]
        internal static extern Elrevia.Delphi.LongBool GetViewportOrgEx(nint dc, out Elrevia.Vcl.TPoint point);
        [System.Runtime.InteropServices.DllImport("kernel32.dll", SetLastError = true)]
        internal static extern Elrevia.Delphi.LongBool WriteFile(nint hFile, [System.Runtime.InteropServices.In] byte[] buffer, uint count, out uint written, ref Elrevia.Vcl._OVERLAPPED overlapped);
    }
}
