// GdiInterop.GdiNative: the kernel's names for the Win32 calls. Each is the same function as a member
// of Elrevia.Vcl.GraphicsNative.Api, which decides between the real DLL and the stand-in (see there).
using System;
using System.Text;
using Elrevia.Delphi;
using Elrevia.Vcl;
using Api = Elrevia.Vcl.GraphicsNative.Api;

namespace GdiInterop
{
    internal sealed partial class GdiNative
    {
        internal static int GetDeviceCaps(IntPtr dc, int index) => Api.GetDeviceCaps(dc, index);
        internal static int MulDiv(int number, int numerator, int denominator) => Api.MulDiv(number, numerator, denominator);
        internal static IntPtr CreateFontIndirect(ref tagLOGFONT lf) => Api.CreateFontIndirect(ref lf);
        internal static LongBool DeleteObject(IntPtr h) => Api.DeleteObject(h);
        internal static IntPtr SelectObject(IntPtr dc, IntPtr h) => Api.SelectObject(dc, h);
        internal static uint SetTextColor(IntPtr dc, uint color) => Api.SetTextColor(dc, color);
        internal static uint GetPaletteEntries(IntPtr p, uint start, uint count, tagPALETTEENTRY[] entries) => Api.GetPaletteEntries(p, start, count, entries);
        internal static LongBool PolyPolyline(IntPtr dc, TPoint[] points, uint[] counts, uint n) => Api.PolyPolyline(dc, points, counts, n);
        internal static int StretchDIBits(IntPtr dc, int x, int y, int w, int h, int sx, int sy, int sw, int sh, byte[] bits, IntPtr info, uint usage, uint rop) => Api.StretchDIBits(dc, x, y, w, h, sx, sy, sw, sh, bits, info, usage, rop);
        internal static int TwhPYXgtcO(IntPtr dc, IntPtr rgn) => Api.SelectClipRgn(dc, rgn);
        internal static int aow(IntPtr dc, int l, int t, int r, int b) => Api.IntersectClipRect(dc, l, t, r, b);
        internal static int yufnhHIuZg(IntPtr dc, out TRect r) => Api.GetClipBox(dc, out r);
        /// <summary>A COLORREF from its three components (red in the low byte).</summary>
        internal static uint RGB(byte r, byte g, byte b) => Elrevia.Vcl.Units.Windows.RGB(r, g, b);
        internal static uint MakeRgb(byte r, byte g, byte b) => RGB(r, g, b);

        internal static IntPtr GetProcAddress(IntPtr module, string name) => Api.GetProcAddress(module, name);
        internal static IntPtr gdvbChV7g8(IntPtr module, string name) => Api.GetProcAddress(module, name);
        internal static IntPtr Sw5bbnpXTk(string name) => Api.GetModuleHandle(name);
        internal static LongBool FreeLibrary(IntPtr module) => Api.FreeLibrary(module);
        internal static LongBool YuDkYocuH(IntPtr module) => Api.FreeLibrary(module);
        internal static uint GetCurrentThreadId() => Api.GetCurrentThreadId();
        internal static uint GetVersion() => Api.GetVersion();
        internal static LongBool j8CbHKKDMS(ref _OSVERSIONINFO info) => Api.GetVersionEx(ref info);
        internal static void SetLastError(uint code) => Api.SetLastError(code);
        internal static LongBool CopyFile(string from, string to, LongBool failIfExists) => Api.CopyFile(from, to, failIfExists);
        internal static LongBool DeleteFile(string name) => Api.DeleteFile(name);
        internal static LongBool inM1fTc2I(IntPtr h) => Api.CloseHandle(h);
        /// <summary>
        /// The Win32 function reports success as any nonzero BOOL, but this stub turns the bool
        /// from Api into exactly 1 or 0, as the line below does for UnmapViewOfFile.
        /// </summary>
        internal static uint A14F7Gfj0(IntPtr p, uint n) => Api.FlushViewOfFile(p, n) ? 1u : 0u;
        internal static uint ClAbol2FSY(IntPtr p) => Api.UnmapViewOfFile(p) ? 1u : 0u;

        internal static IntPtr nkSuiBGqG(IntPtr sa, LongBool manual, LongBool initial, string name) => Api.CreateEvent(sa, manual, initial, name);
        internal static LongBool aoi(IntPtr h) => Api.SetEvent(h);
        internal static uint aom(uint n, IntPtr[] handles, LongBool all, uint ms) => Api.WaitForMultipleObjects(n, handles, all, ms);
        internal static IntPtr uWEmgt1EK(string name, uint access, uint share, IntPtr sa, uint disposition, uint flags, IntPtr template) => Api.CreateFile(name, access, share, sa, disposition, flags, template);
        internal static LongBool aod(IntPtr h, out _DCB dcb) => Api.GetCommState(h, out dcb);
        internal static LongBool eD6bvkY8TJ(IntPtr h, ref _DCB dcb) => Api.SetCommState(h, ref dcb);
        internal static LongBool GN0bRgC04M(IntPtr h, uint mask) => Api.SetCommMask(h, mask);
        internal static LongBool UXfbUgw9lq(IntPtr h, uint flags) => Api.PurgeComm(h, flags);
        internal static LongBool txUf4jbis(IntPtr h, out uint errors, out _COMSTAT stat) => Api.ClearCommError(h, out errors, out stat);
        internal static LongBool aol(IntPtr h, out uint mask, ref _OVERLAPPED ov) => Api.WaitCommEvent(h, out mask, ref ov);
        internal static LongBool Q8Pbnl8VkH(IntPtr h, ref _OVERLAPPED ov, out uint n, LongBool wait) => Api.GetOverlappedResult(h, ref ov, out n, wait);
        internal static LongBool GnDbiBnp6B(IntPtr h, byte[] data, uint count, out uint written, ref _OVERLAPPED ov) => Api.WriteFile(h, data, count, out written, ref ov);

        internal static int GetSystemMetrics(int index) => Api.GetSystemMetrics(index);
        internal static IntPtr GetWindow(IntPtr hWnd, uint cmd) => Api.GetWindow(hWnd, cmd);
        internal static LongBool GetWindowRect(IntPtr hWnd, out TRect r) => Api.GetWindowRect(hWnd, out r);
        internal static LongBool IsWindowVisible(IntPtr hWnd) => Api.IsWindowVisible(hWnd);
        internal static LongBool PeekMessage(out tagMSG msg, IntPtr hWnd, uint min, uint max, uint remove) => Api.PeekMessage(out msg, hWnd, min, max, remove);
        internal static IntPtr SendMessage(IntPtr hWnd, uint msg, IntPtr wParam, IntPtr lParam) => Api.SendMessage(hWnd, msg, wParam, lParam);
        internal static LongBool Sbq5UDse64(IntPtr hWnd, IntPtr r) => Api.ValidateRect(hWnd, r);
        internal static LongBool XZn5jiVQ05(IntPtr hWnd, int dx, int dy, ref TRect scroll, ref TRect clip, IntPtr rgn, out TRect update, uint flags) => Api.ScrollWindowEx(hWnd, dx, dy, ref scroll, ref clip, rgn, out update, flags);
        internal static int oB15JmqrZO(IntPtr hWnd, int bar, ref tagSCROLLINFO si, LongBool redraw) => Api.SetScrollInfo(hWnd, bar, ref si, redraw);
        internal static int X31PZ4Fy6B(IntPtr hWnd, int bar) => Api.GetScrollPos(hWnd, bar);
        internal static LongBool hhY5VbjLDu(IntPtr hWnd, int bar, int min, int max, LongBool redraw) => Api.SetScrollRange(hWnd, bar, min, max, redraw);
    }
}
