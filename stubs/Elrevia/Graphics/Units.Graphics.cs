// The unit classes Graphics, Messages and WinUtils of the VCL, and the Windows unit's missing import,
// written from their callers in 017_LorlaRel. The GDI work goes through GraphicsNative.Api, so off
// Windows it meets the stand-ins there (nothing is drawn; bitmaps copied through GDI stay empty).
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using Elrevia.Delphi;
using Api = Elrevia.Vcl.GraphicsNative.Api;

namespace Elrevia.Vcl.Units
{
    public sealed partial class Graphics
    {
        public const byte DEFAULT_CHARSET = 1;
        public const TColor clWindowText = TColor.clWindowText;
        /// <summary>Logical pixels per inch of the metafile reference device.</summary>
        public static int JxpyeasyN = 96;
        public static int ScreenPixelsPerInch = 96;
        public static bool DDBsOnly;
        public static readonly object BitmapImageLock = new object();
        public static readonly List<TCanvas> CanvasList = new List<TCanvas>();
        public static readonly TResourceManager FontCache = new TResourceManager();
        public static readonly TResourceManager GraphicsSupport = new TResourceManager();
        public static readonly TResourceManager HPOQAfnMR = new TResourceManager();
        /// <summary>
        /// Height is fixed at -11 here; the VCL sets the default font height to -MulDiv(8,
        /// ScreenPixelsPerInch, 72), which comes to -11 only at 96 pixels per inch.
        /// </summary>
        public static readonly TFontData DefFontData = new TFontData { Name = "MS Sans Serif", Height = -11, Charset = TFontCharset.DEFAULT_CHARSET, Pitch = TFontPitch.fpDefault };
        public static IntPtr StockPen, StockBrush, StockFont;
        public static TPaletteRef SystemPalette16 = new TPaletteRef();
        public static TFileFormatsList FileFormats;
        public static TClipboardFormats ClipboardFormats;

        /// <summary>A palette handle held by the unit.</summary>
        public sealed class TPaletteRef { public IntPtr Handle; }

        static Graphics()
        {
            IntPtr dc = Api.GetDC(IntPtr.Zero);
            ScreenPixelsPerInch = Api.GetDeviceCaps(dc, 90);
            Api.ReleaseDC(IntPtr.Zero, dc);
            if (NativeHost.Windows)
            {
                StockPen = Interop.NativeMethods.GetStockObject(7);     // BLACK_PEN
                StockBrush = Interop.NativeMethods.GetStockObject(5);   // HOLLOW_BRUSH
                StockFont = Interop.NativeMethods.GetStockObject(13);   // SYSTEM_FONT
                SystemPalette16.Handle = Interop.NativeMethods.GetStockObject(15);  // DEFAULT_PALETTE
            }
            else
            {
                StockPen = NativeHost.NewHandle(); StockBrush = NativeHost.NewHandle();
                StockFont = NativeHost.NewHandle(); SystemPalette16.Handle = NativeHost.NewHandle();
            }
        }

        /// <summary>A COLORREF: system colours (top bit set) are looked up, the others lose their top byte.</summary>
        public static int ColorToRGB(TColor Color)
        {
            if ((int)Color < 0) return (int)Api.GetSysColor((int)Color & 0xFF);
            // The VCL returns a non-system colour unchanged, but this stub clears its top byte, so
            // clNone (0x1FFFFFFF) gives 0xFFFFFF here.
            return (int)Color & 0xFFFFFF;
        }

        /// <summary>
        /// The list starts empty in this stub; the VCL's TFileFormatsList constructor first
        /// registers wmf, emf, ico and bmp, so FindExt("bmp") finds nothing here until a class is
        /// added.
        /// </summary>
        public static TFileFormatsList GetFileFormats() { return FileFormats ?? (FileFormats = new TFileFormatsList()); }
        /// <summary>
        /// The list also starts empty; the VCL's TClipboardFormats constructor registers the
        /// metafile and CF_BITMAP formats on creation.
        /// </summary>
        public static TClipboardFormats GetClipboardFormats() { return ClipboardFormats ?? (ClipboardFormats = new TClipboardFormats()); }

        public static TPenData DefaultPen() { return new TPenData { Color = TColor.clBlack, Width = 1, Style = TPenStyle.psSolid }; }
        public static TBrushData eC8YyaO95() { return new TBrushData { Color = TColor.clWhite, Style = TBrushStyle.bsSolid }; }

        /// <summary>The settings of an existing pen, brush or font handle.</summary>
        public static TPenData PenFromHandle(IntPtr Handle)
        {
            TPenData data = DefaultPen();
            tagLOGPEN lp;
            if (Api.GetObject_(Handle, Marshal.SizeOf(typeof(tagLOGPEN)), out lp) != 0)
            { data.Color = (TColor)lp.lopnColor; data.Width = lp.lopnWidth.X; data.Style = (TPenStyle)lp.lopnStyle; }
            data.PenHandle = Handle;
            return data;
        }
        public static TBrushData nSZpZ1Q0y(IntPtr Handle)
        {
            TBrushData data = eC8YyaO95();
            tagLOGBRUSH lb;
            if (Api.GetObject_(Handle, Marshal.SizeOf(typeof(tagLOGBRUSH)), out lb) != 0)
            { data.Color = (TColor)lb.lbColor; data.Style = lb.lbStyle == 1 ? TBrushStyle.bsClear : lb.lbStyle == 2 ? (TBrushStyle)((int)lb.lbHatch + 2) : TBrushStyle.bsSolid; }
            data.BrushHandle = Handle;
            return data;
        }
        public static TFontData GetFontData(IntPtr Font)
        {
            TFontData data = DefFontData.Clone();
            tagLOGFONT lf;
            if (Api.GetObject_(Font, Marshal.SizeOf(typeof(tagLOGFONT)), out lf) != 0)
            {
                data.Height = lf.lfHeight; data.Orientation = lf.lfOrientation; data.Name = lf.lfFaceName; data.Charset = (TFontCharset)lf.lfCharSet;
                data.Style = (lf.lfWeight >= 700 ? TFontStyles.fsBold : 0) | (lf.lfItalic != 0 ? TFontStyles.fsItalic : 0)
                    | (lf.lfUnderline != 0 ? TFontStyles.fsUnderline : 0) | (lf.lfStrikeOut != 0 ? TFontStyles.fsStrikeOut : 0);
                data.Pitch = (lf.lfPitchAndFamily & 3) == 1 ? TFontPitch.fpFixed : (lf.lfPitchAndFamily & 3) == 2 ? TFontPitch.fpVariable : TFontPitch.fpDefault;
            }
            data.FontHandle = Font;
            return data;
        }
        public static bool GetFontIsSymbol(TFontData Data) { return Data.Charset == TFontCharset.SYMBOL_CHARSET; }
        /// <summary>
        /// Always DEFAULT_CHARSET here; the VCL's version selects the stock font into the screen DC
        /// and returns the character set from its text metrics.
        /// </summary>
        public static TFontCharset GetDefFontCharSet() { return TFontCharset.DEFAULT_CHARSET; }

        /// <summary>
        /// Always raises with this fixed message; the VCL's GDIError first uses the system text for
        /// GetLastError's code when there is one.
        /// </summary>
        public static void GDIError() { throw new EOutOfResources("Out of system resources"); }
        public static void WH8hdQOQ2() { GDIError(); }
        public static int GDICheck(int Value) { if (Value == 0) GDIError(); return Value; }
        public static void InvalidGraphic(string Msg) { throw new EInvalidGraphic(Msg); }
        public static void InvalidOperation(string Msg) { throw new EInvalidGraphicOperation(Msg); }

        /// <summary>Before a bitmap is deleted: the canvases here select their bitmaps only while drawing, so none holds it.</summary>
        public static void DeselectBitmap(IntPtr Bitmap) { }
        /// <summary>
        /// DeselectBitmap does nothing in this stub; the VCL's walks the canvas list and deselects
        /// the bitmap from any bitmap canvas that still holds it.
        /// </summary>
        public static void VFdAbqAVu(IntPtr Bitmap) { DeselectBitmap(Bitmap); }

        public static void InternalDeletePalette(IntPtr Palette)
        {
            if (Palette != IntPtr.Zero && Palette != SystemPalette16.Handle) Api.DeleteObject(Palette);
        }
        public static void ZDsbIAAH3(IntPtr Palette) { InternalDeletePalette(Palette); }

        /// <summary>A new palette with the entries of the given one.</summary>
        public static IntPtr CopyPalette(IntPtr Palette)
        {
            if (Palette == IntPtr.Zero) return IntPtr.Zero;
            TMaxLogPalette log = default(TMaxLogPalette);
            log.__Initialize__();
            log.palVersion = 0x300;
            log.palNumEntries = (ushort)Api.GetPaletteEntries(Palette, 0, 256, log.palPalEntry);
            return log.palNumEntries == 0 ? IntPtr.Zero : Api.aoq(ref log);
        }

        /// <summary>A palette made of a DIB's colour table.</summary>
        public static IntPtr PaletteFromDIBColorTable(IntPtr DIBHandle, IntPtr ColorTable, int ColorCount)
        {
            if (ColorCount <= 0 || ColorCount > 256) return IntPtr.Zero;
            uint[] colors = new uint[ColorCount];
            if (ColorTable != IntPtr.Zero) Marshal.Copy(ColorTable, (int[])(object)colors, 0, ColorCount);
            else if (DIBHandle != IntPtr.Zero && NativeHost.Windows)
            {
                IntPtr dc = Api.CreateCompatibleDC(IntPtr.Zero);
                IntPtr old = Api.SelectObject(dc, DIBHandle);
                Interop.NativeMethods.GetDIBColorTable(dc, 0, (uint)ColorCount, colors);
                Api.SelectObject(dc, old);
                Api.DeleteDC(dc);
            }
            TMaxLogPalette log = default(TMaxLogPalette);
            log.__Initialize__();
            log.palVersion = 0x300;
            log.palNumEntries = (ushort)ColorCount;
            for (int i = 0; i < ColorCount; i++)   // RGBQUAD is blue, green, red
                log.palPalEntry[i] = new tagPALETTEENTRY { peBlue = (byte)colors[i], peGreen = (byte)(colors[i] >> 8), peRed = (byte)(colors[i] >> 16) };
            return Api.aoq(ref log);
        }

        /// <summary>The same with the colour table given as RGBQUAD values; an empty table reads the DIB's own.</summary>
        public static IntPtr PaletteFromDIBColorTable(IntPtr DIBHandle, uint[] ColorTable, int ColorCount)
        {
            if (ColorTable == null || ColorTable.Length == 0) return PaletteFromDIBColorTable(DIBHandle, IntPtr.Zero, ColorCount);
            GCHandle pin = GCHandle.Alloc(ColorTable, GCHandleType.Pinned);
            try { return PaletteFromDIBColorTable(DIBHandle, pin.AddrOfPinnedObject(), System.Math.Min(ColorCount, ColorTable.Length)); }
            finally { pin.Free(); }
        }

        /// <summary>Writes the palette's colours into the DIB's colour table.</summary>
        public static void UpdateDIBColorTable(IntPtr DIBHandle, IntPtr Palette, tagDIBSECTION DIB)
        {
            if (DIBHandle == IntPtr.Zero || Palette == IntPtr.Zero || DIB.dsBmih.biBitCount > 8 || !NativeHost.Windows) return;
            int count = 1 << DIB.dsBmih.biBitCount;
            tagPALETTEENTRY[] entries = new tagPALETTEENTRY[count];
            uint n = Api.GetPaletteEntries(Palette, 0, (uint)count, entries);
            uint[] colors = new uint[n];
            for (int i = 0; i < n; i++) colors[i] = entries[i].peBlue | (uint)entries[i].peGreen << 8 | (uint)entries[i].peRed << 16;
            IntPtr dc = Api.CreateCompatibleDC(IntPtr.Zero);
            IntPtr old = Api.SelectObject(dc, DIBHandle);
            Interop.NativeMethods.SetDIBColorTable(dc, 0, n, colors);
            Api.SelectObject(dc, old);
            Api.DeleteDC(dc);
        }

        /// <summary>A copy of a bitmap in the format NewImage describes, drawn through GDI (off Windows a blank one; a DIB section keeps its pixels in memory of its own).</summary>
        public static IntPtr CopyBitmap(IntPtr Handle, IntPtr Palette, IntPtr NewPalette, ref tagDIBSECTION DIB, TCanvas Canvas)
        {
            if (Handle == IntPtr.Zero && DIB.dsBm.bmWidth == 0) return IntPtr.Zero;
            int width = DIB.dsBm.bmWidth, height = DIB.dsBm.bmHeight;
            IntPtr screen = Api.GetDC(IntPtr.Zero);
            IntPtr result = NativeHost.Windows
                ? (DIB.dsBmih.biSize == 0 || !NativeHost.Windows ? Interop.NativeMethods.CreateCompatibleBitmap(screen, width, height) : CreateDIB(screen, ref DIB))
                : DIB.dsBmih.biSize != 0 ? NativeHost.NewDib(ref DIB) : NativeHost.NewHandle();
            if (result == IntPtr.Zero) { Api.ReleaseDC(IntPtr.Zero, screen); GDIError(); }
            IntPtr dst = Api.CreateCompatibleDC(screen), oldDst = Api.SelectObject(dst, result);
            if (Canvas != null) Api.StretchBlt(dst, 0, 0, width, height, Canvas.Handle, 0, 0, width, height, 0x00CC0020);
            else if (Handle != IntPtr.Zero)
            {
                IntPtr src = Api.CreateCompatibleDC(screen), oldSrc = Api.SelectObject(src, Handle);
                Api.StretchBlt(dst, 0, 0, width, height, src, 0, 0, width, height, 0x00CC0020);
                Api.SelectObject(src, oldSrc); Api.DeleteDC(src);
            }
            Api.SelectObject(dst, oldDst); Api.DeleteDC(dst);
            Api.ReleaseDC(IntPtr.Zero, screen);
            return result;
        }

        private static IntPtr CreateDIB(IntPtr dc, ref tagDIBSECTION DIB)
        {
            tagBITMAPINFO info = default(tagBITMAPINFO);
            info.__Initialize__();
            info.bmiHeader = DIB.dsBmih;
            info.bmiHeader.biSize = (uint)Marshal.SizeOf(typeof(tagBITMAPINFOHEADER));
            IntPtr bits;
            IntPtr result = Interop.NativeMethods.CreateDIBSection(dc, ref info, 0, out bits, IntPtr.Zero, 0);
            DIB.dsBm.bmBits = bits;
            return result;
        }

        /// <summary>A monochrome mask: white where the bitmap has TransparentColor, black elsewhere.</summary>
        public static IntPtr CopyBitmapAsMask(IntPtr Handle, IntPtr Palette, uint TransparentColor)
        {
            if (!NativeHost.Windows) return Handle == IntPtr.Zero ? IntPtr.Zero : NativeHost.NewHandle();
            tagDIBSECTION dib;
            if (Handle == IntPtr.Zero || Api.GetObject_(Handle, Marshal.SizeOf(typeof(tagBITMAP)), out dib) == 0) return IntPtr.Zero;
            IntPtr mask = Interop.NativeMethods.CreateBitmap(dib.dsBm.bmWidth, dib.dsBm.bmHeight, 1, 1, IntPtr.Zero);
            IntPtr src = Api.CreateCompatibleDC(IntPtr.Zero), dst = Api.CreateCompatibleDC(IntPtr.Zero);
            IntPtr oldSrc = Api.SelectObject(src, Handle), oldDst = Api.SelectObject(dst, mask);
            Api.SetBkColor(src, TransparentColor);
            Api.StretchBlt(dst, 0, 0, dib.dsBm.bmWidth, dib.dsBm.bmHeight, src, 0, 0, dib.dsBm.bmWidth, dib.dsBm.bmHeight, 0x00CC0020);
            Api.SelectObject(src, oldSrc); Api.SelectObject(dst, oldDst);
            Api.DeleteDC(src); Api.DeleteDC(dst);
            return mask;
        }

        /// <summary>Copies Src to Dst where the mask is black and keeps Dst where it is white: ((Dst xor Src) and Mask) xor Src.</summary>
        public static void TransparentStretchBlt(IntPtr DstDC, int DstX, int DstY, int DstW, int DstH, IntPtr SrcDC, int SrcX, int SrcY, int SrcW, int SrcH, IntPtr MaskDC, int MaskX, int MaskY)
        {
            Api.StretchBlt(DstDC, DstX, DstY, DstW, DstH, SrcDC, SrcX, SrcY, SrcW, SrcH, 0x00660046);     // SRCINVERT
            Api.StretchBlt(DstDC, DstX, DstY, DstW, DstH, MaskDC, MaskX, MaskY, SrcW, SrcH, 0x008800C6);  // SRCAND
            Api.StretchBlt(DstDC, DstX, DstY, DstW, DstH, SrcDC, SrcX, SrcY, SrcW, SrcH, 0x00660046);     // SRCINVERT
        }

        /// <summary>Bytes of one scan line, padded to Alignment bits.</summary>
        public static int BytesPerScanline(int PixelsPerScanline, int BitsPerPixel, int Alignment)
        {
            Alignment--;
            return ((PixelsPerScanline * BitsPerPixel + Alignment) & ~Alignment) / 8;
        }

        /// <summary>The sizes of the BITMAPINFO (with its colour table) and of the pixels of a DIB copy of Bitmap.</summary>
        public static void GetDIBSizes(IntPtr Bitmap, ref uint InfoHeaderSize, ref uint ImageSize)
        {
            tagDIBSECTION dib;
            Api.GetObject_(Bitmap, Marshal.SizeOf(typeof(tagDIBSECTION)), out dib);
            int bits = dib.dsBm.bmBitsPixel * dib.dsBm.bmPlanes;
            if (bits == 0) bits = 24;
            InfoHeaderSize = (uint)(Marshal.SizeOf(typeof(tagBITMAPINFOHEADER)) + (bits <= 8 ? 4 << bits : 0));
            ImageSize = (uint)(BytesPerScanline(dib.dsBm.bmWidth, bits, 32) * System.Math.Abs(dib.dsBm.bmHeight));
        }

        /// <summary>Fills BitmapInfo and Bits with a DIB copy of Bitmap; false where GDI gives none.</summary>
        public static bool GetDIB(IntPtr Bitmap, IntPtr Palette, IntPtr BitmapInfo, ref byte[] Bits)
        {
            tagDIBSECTION dib;
            Api.GetObject_(Bitmap, Marshal.SizeOf(typeof(tagDIBSECTION)), out dib);
            int bits = dib.dsBm.bmBitsPixel * dib.dsBm.bmPlanes;
            if (bits == 0) bits = 24;
            tagBITMAPINFOHEADER header = new tagBITMAPINFOHEADER
            {
                biSize = (uint)Marshal.SizeOf(typeof(tagBITMAPINFOHEADER)), biWidth = dib.dsBm.bmWidth, biHeight = dib.dsBm.bmHeight,
                biPlanes = 1, biBitCount = (ushort)bits
            };
            Marshal.StructureToPtr(header, BitmapInfo, false);
            if (!NativeHost.Windows || Bitmap == IntPtr.Zero) return false;
            IntPtr dc = Api.CreateCompatibleDC(IntPtr.Zero);
            IntPtr oldPalette = Palette != IntPtr.Zero ? Api.SelectPalette(dc, Palette, false) : IntPtr.Zero;
            if (Palette != IntPtr.Zero) Api.RealizePalette(dc);
            int lines = Interop.NativeMethods.GetDIBits(dc, Bitmap, 0, (uint)System.Math.Abs(header.biHeight), Bits, BitmapInfo, 0);
            if (oldPalette != IntPtr.Zero) Api.SelectPalette(dc, oldPalette, false);
            Api.DeleteDC(dc);
            return lines != 0;
        }

        public static bool CompareMem(byte[] P1, byte[] P2, int Length)
        {
            for (int i = 0; i < Length; i++) if (P1[i] != P2[i]) return false;
            return true;
        }
    }

    /// <summary>The graphic classes registered for file extensions (TPicture.RegisterFileFormat).</summary>
    public sealed class TFileFormatsList
    {
        private readonly List<KeyValuePair<string, TGraphic.TGraphicClass>> formats = new List<KeyValuePair<string, TGraphic.TGraphicClass>>();
        public readonly Dictionary<string, string> Descriptions = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

        public void Add(string Ext, string Desc, string DescResID, TGraphic.TGraphicClass AClass)
        {
            formats.Add(new KeyValuePair<string, TGraphic.TGraphicClass>(Ext.TrimStart('.'), AClass));
            Descriptions[Ext.TrimStart('.')] = Desc != "" ? Desc : DescResID;
        }
        public TGraphic.TGraphicClass FindExt(string Ext)
        {
            Ext = (Ext ?? "").TrimStart('.');
            for (int i = formats.Count - 1; i >= 0; i--) if (string.Equals(formats[i].Key, Ext, StringComparison.OrdinalIgnoreCase)) return formats[i].Value;
            return null;
        }
        public TGraphic.TGraphicClass FindClassName(string ClassName)
        {
            for (int i = formats.Count - 1; i >= 0; i--) if (string.Equals(formats[i].Value.ToString(), ClassName, StringComparison.OrdinalIgnoreCase)) return formats[i].Value;
            return null;
        }
        public void Remove(TGraphic.TGraphicClass AClass) { formats.RemoveAll(f => f.Value == AClass); }
    }

    /// <summary>The graphic classes registered for clipboard formats.</summary>
    public sealed class TClipboardFormats
    {
        private readonly List<KeyValuePair<ushort, TGraphic.TGraphicClass>> formats = new List<KeyValuePair<ushort, TGraphic.TGraphicClass>>();
        public void Add(ushort Fmt, TGraphic.TGraphicClass AClass) { formats.Insert(0, new KeyValuePair<ushort, TGraphic.TGraphicClass>(Fmt, AClass)); }
        public TGraphic.TGraphicClass FindFormat(ushort Fmt)
        {
            foreach (KeyValuePair<ushort, TGraphic.TGraphicClass> f in formats) if (f.Key == Fmt) return f.Value;
            return null;
        }
        public void Remove(TGraphic.TGraphicClass AClass) { formats.RemoveAll(f => f.Value == AClass); }
    }

    public sealed partial class Messages
    {
        static Messages() { }
    }

    internal sealed partial class Windows
    {
        private static int _CreateMutex(ref _SECURITY_ATTRIBUTES lpMutexAttributes, int bInitialOwner, string lpName)
        {
            return (int)Api.KtmNNUKnA(lpMutexAttributes, (LongBool)bInitialOwner, lpName);
        }
        private static int _CreateMutex(IntPtr lpMutexAttributes, int bInitialOwner, string lpName)
        {
            return (int)Api.vAHMZrqfp(lpMutexAttributes, (LongBool)bInitialOwner, lpName);
        }
    }
}
