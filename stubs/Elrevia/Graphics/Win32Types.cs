// The Win32 records, callbacks and small value types that the Windows, Graphics and Messages units
// declare, written from their callers in 017_LorlaRel and the declarations in Interop/NativeMethods.cs.
// Field order and sizes follow the Win32 headers, so the records marshal unchanged where the native
// calls are used.
using System;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl
{
    /// <summary>
    /// Declares the Win32 and Delphi value records with sequential layout so they can be marshalled
    /// to native calls. TRect adds geometry helpers that treat Left and Top as inside and Right and
    /// Bottom as outside the rectangle. tagBITMAPINFO, tagDIBSECTION and TMaxLogPalette each have
    /// an __Initialize__ method that allocates their fixed-size array, because the array field of a
    /// new struct starts as null and must be set before the struct is marshalled.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct TRect
    {
        public int Left, Top, Right, Bottom;

        public TRect(int ALeft, int ATop, int ARight, int ABottom) { Left = ALeft; Top = ATop; Right = ARight; Bottom = ABottom; }
        public TRect(TPoint ATopLeft, TPoint ABottomRight) : this(ATopLeft.X, ATopLeft.Y, ABottomRight.X, ABottomRight.Y) { }

        public static TRect Create(int ALeft, int ATop, int ARight, int ABottom) { return new TRect(ALeft, ATop, ARight, ABottom); }
        public static TRect Create(TPoint ATopLeft, TPoint ABottomRight) { return new TRect(ATopLeft, ABottomRight); }
        /// <summary>A rectangle from its origin and its size.</summary>
        public static TRect Bounds(int ALeft, int ATop, int AWidth, int AHeight) { return new TRect(ALeft, ATop, ALeft + AWidth, ATop + AHeight); }

        public int Width { get { return Right - Left; } }
        public int Height { get { return Bottom - Top; } }
        public TPoint TopLeft { get { return TPoint.Create(Left, Top); } set { Left = value.X; Top = value.Y; } }
        /// <summary>Whether the point lies inside: the left and top edges count, the right and bottom do not.</summary>
        public bool Contains(TPoint P) { return Contains(P.X, P.Y); }
        public bool Contains(int X, int Y) { return X >= Left && X < Right && Y >= Top && Y < Bottom; }
        public bool Contains(TRect R) { return R.Left >= Left && R.Top >= Top && R.Right <= Right && R.Bottom <= Bottom; }
        public bool IsEmpty() { return Right <= Left || Bottom <= Top; }
        public TRect GetOffset(int DX, int DY) { return new TRect(Left + DX, Top + DY, Right + DX, Bottom + DY); }
        public TPoint GetCenterPoint() { return TPoint.Create((Left + Right) / 2, (Top + Bottom) / 2); }
        /// <summary>The common part of both; false (and an empty rectangle) when they do not overlap.</summary>
        public bool GetIntersect(TRect R, out TRect Result)
        {
            Result = new TRect(Math.Max(Left, R.Left), Math.Max(Top, R.Top), Math.Min(Right, R.Right), Math.Min(Bottom, R.Bottom));
            if (Result.IsEmpty()) { Result = default(TRect); return false; }
            return true;
        }
        /// <summary>The smallest rectangle holding both (an empty one counts for nothing); false when that is empty.</summary>
        public bool GetUnion(TRect R, out TRect Result)
        {
            if (R.IsEmpty()) Result = this;
            else if (IsEmpty()) Result = R;
            else Result = new TRect(Math.Min(Left, R.Left), Math.Min(Top, R.Top), Math.Max(Right, R.Right), Math.Max(Bottom, R.Bottom));
            if (Result.IsEmpty()) { Result = default(TRect); return false; }
            return true;
        }
        public TPoint BottomRight { get { return TPoint.Create(Right, Bottom); } set { Right = value.X; Bottom = value.Y; } }
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct TSize
    {
        public int cx, cy;
        public TSize(int Acx, int Acy) { cx = Acx; cy = Acy; }
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct TSmallPoint
    {
        public short X, Y;
        /// <summary>(-1, -1) marks a position that was not given.</summary>
        public bool IsInvalid() { return X == -1 && Y == -1; }
        public static TSmallPoint Create(short AX, short AY) { TSmallPoint p; p.X = AX; p.Y = AY; return p; }
        /// <summary>From a packed value: X in the low word, Y in the high word.</summary>
        public static TSmallPoint Create(uint XY) { return Create((short)(XY & 0xFFFF), (short)(XY >> 16)); }
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct _SMALL_RECT
    {
        public short Left, Top, Right, Bottom;
    }

    /// <summary>Character sets of a font (the LOGFONT lfCharSet values).</summary>
    public enum TFontCharset : byte
    {
        ANSI_CHARSET = 0, DEFAULT_CHARSET = 1, SYMBOL_CHARSET = 2, MAC_CHARSET = 77, SHIFTJIS_CHARSET = 128,
        HANGEUL_CHARSET = 129, JOHAB_CHARSET = 130, GB2312_CHARSET = 134, CHINESEBIG5_CHARSET = 136,
        GREEK_CHARSET = 161, TURKISH_CHARSET = 162, VIETNAMESE_CHARSET = 163, HEBREW_CHARSET = 177,
        ARABIC_CHARSET = 178, BALTIC_CHARSET = 186, RUSSIAN_CHARSET = 204, THAI_CHARSET = 222,
        EASTEUROPE_CHARSET = 238, OEM_CHARSET = 255
    }

    /// <summary>Marks a string that holds a font face name.</summary>
    [AttributeUsage(AttributeTargets.All)]
    public class TFontNameAttribute : Attribute { }

    public delegate IntPtr TFNWndProc(IntPtr hWnd, uint Msg, IntPtr wParam, IntPtr lParam);
    public delegate int TFNOldFontEnumProc(ref tagLOGFONT LogFont, ref tagTEXTMETRIC TextMetric, uint FontType, int Data);
    public delegate Elrevia.Delphi.LongBool TFNLocaleEnumProc(string LocaleString);
    public delegate void TWndMethod(ref TMessage Message);

    [StructLayout(LayoutKind.Sequential)]
    public struct tagBITMAP
    {
        public int bmType, bmWidth, bmHeight, bmWidthBytes;
        public ushort bmPlanes, bmBitsPixel;
        public IntPtr bmBits;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct tagBITMAPINFOHEADER
    {
        public uint biSize;
        public int biWidth, biHeight;
        public ushort biPlanes, biBitCount;
        public uint biCompression, biSizeImage;
        public int biXPelsPerMeter, biYPelsPerMeter;
        public uint biClrUsed, biClrImportant;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct tagBITMAPINFO
    {
        public tagBITMAPINFOHEADER bmiHeader;
        /// <summary>
        /// This stub gives bmiColors 256 entries, so Marshal.SizeOf counts the header plus 1024
        /// bytes of colors. Win32's BITMAPINFO declares bmiColors with a single RGBQUAD, and code
        /// there allocates any further colors past the end of the struct.
        /// </summary>
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 256)]
        public uint[] bmiColors;
        public void __Initialize__() { bmiColors = new uint[256]; }
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct tagDIBSECTION
    {
        public tagBITMAP dsBm;
        public tagBITMAPINFOHEADER dsBmih;
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 3)]
        public uint[] dsBitfields;
        public IntPtr dshSection;
        public uint dsOffset;
        public void __Initialize__() { dsBitfields = new uint[3]; }
        /// <summary>Gives this copy its own bit-field array.</summary>
        public void CloneArrays() { dsBitfields = dsBitfields == null ? new uint[3] : (uint[])dsBitfields.Clone(); }
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct tagPALETTEENTRY
    {
        public byte peRed, peGreen, peBlue, peFlags;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct TMaxLogPalette
    {
        public ushort palVersion, palNumEntries;
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 256)]
        public tagPALETTEENTRY[] palPalEntry;
        public void __Initialize__() { palPalEntry = new tagPALETTEENTRY[256]; }
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
    public struct tagLOGFONT
    {
        public int lfHeight, lfWidth, lfEscapement, lfOrientation, lfWeight;
        public byte lfItalic, lfUnderline, lfStrikeOut, lfCharSet, lfOutPrecision, lfClipPrecision, lfQuality, lfPitchAndFamily;
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 32)]
        public string lfFaceName;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct tagLOGPEN
    {
        public uint lopnStyle;
        public TPoint lopnWidth;
        public uint lopnColor;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct tagLOGBRUSH
    {
        public uint lbStyle, lbColor;
        public IntPtr lbHatch;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct tagEXTLOGPEN
    {
        public uint elpPenStyle, elpWidth, elpBrushStyle, elpColor;
        public IntPtr elpHatch;
        public uint elpNumEntries;
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 1)]
        public uint[] elpStyleEntry;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
    public struct tagTEXTMETRIC
    {
        public int tmHeight, tmAscent, tmDescent, tmInternalLeading, tmExternalLeading, tmAveCharWidth,
            tmMaxCharWidth, tmWeight, tmOverhang, tmDigitizedAspectX, tmDigitizedAspectY;
        public char tmFirstChar, tmLastChar, tmDefaultChar, tmBreakChar;
        public byte tmItalic, tmUnderlined, tmStruckOut, tmPitchAndFamily, tmCharSet;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct tagXFORM
    {
        public float eM11, eM12, eM21, eM22, eDx, eDy;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct tagENHMETAHEADER
    {
        public uint iType, nSize;
        public TRect rclBounds, rclFrame;
        public uint dSignature, nVersion, nBytes, nRecords;
        public ushort nHandles, sReserved;
        public uint nDescription, offDescription, nPalEntries;
        public TSize szlDevice, szlMillimeters;
        public uint cbPixelFormat, offPixelFormat, bOpenGL;
        public TSize szlMicrometers;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct tagMETAFILEPICT
    {
        public int mm, xExt, yExt;
        public IntPtr hMF;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct tagMSG
    {
        public IntPtr hwnd;
        public uint message;
        public IntPtr wParam, lParam;
        public uint time;
        public TPoint pt;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct tagSCROLLINFO
    {
        public uint cbSize, fMask;
        public int nMin, nMax;
        public uint nPage;
        public int nPos, nTrackPos;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
    public struct tagWNDCLASS
    {
        public uint style;
        public TFNWndProc lpfnWndProc;
        public int cbClsExtra, cbWndExtra;
        public IntPtr hInstance, hIcon, hCursor, hbrBackground;
        public string lpszMenuName, lpszClassName;
    }

    /// <summary>A window class as GetClassInfo returns it: the pointers are left unmarshalled.</summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct TWndClassInfo
    {
        public uint style;
        public IntPtr lpfnWndProc;
        public int cbClsExtra, cbWndExtra;
        public IntPtr hInstance, hIcon, hCursor, hbrBackground, lpszMenuName, lpszClassName;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct tagNMHDR
    {
        public IntPtr hwndFrom, idFrom;
        public int code;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct tagMINMAXINFO
    {
        public TPoint ptReserved, ptMaxSize, ptMaxPosition, ptMinTrackSize, ptMaxTrackSize;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct tagMEASUREITEMSTRUCT
    {
        public uint CtlType, CtlID, itemID, itemWidth, itemHeight;
        public IntPtr itemData;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct tagDRAWITEMSTRUCT
    {
        public uint CtlType, CtlID, itemID, itemAction, itemState;
        public IntPtr hwndItem, hDC;
        public TRect rcItem;
        public IntPtr itemData;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct tagDELETEITEMSTRUCT
    {
        public uint CtlType, CtlID, itemID;
        public IntPtr hwndItem, itemData;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct tagMDICREATESTRUCT
    {
        public IntPtr szClass, szTitle, hOwner;
        public int x, y, cx, cy;
        public uint style;
        public IntPtr lParam;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct tagCREATESTRUCT
    {
        public IntPtr lpCreateParams, hInstance, hMenu, hwndParent;
        public int cy, cx, y, x, style;
        public IntPtr lpszName, lpszClass;
        public uint dwExStyle;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct tagHELPINFO
    {
        public uint cbSize;
        public int iContextType, iCtrlId;
        public IntPtr hItemHandle, dwContextId;
        public TPoint MousePos;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct tagNCCALCSIZE_PARAMS
    {
        public TRect rgrc0, rgrc1, rgrc2;
        public IntPtr lppos;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct _FILETIME
    {
        public uint dwLowDateTime, dwHighDateTime;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct _SYSTEMTIME
    {
        public ushort wYear, wMonth, wDayOfWeek, wDay, wHour, wMinute, wSecond, wMilliseconds;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
    public struct _WIN32_FIND_DATA
    {
        public uint dwFileAttributes;
        public _FILETIME ftCreationTime, ftLastAccessTime, ftLastWriteTime;
        public uint nFileSizeHigh, nFileSizeLow, dwReserved0, dwReserved1;
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 260)]
        public string cFileName;
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 14)]
        public string cAlternateFileName;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct _OVERLAPPED
    {
        public IntPtr Internal, InternalHigh;
        public uint Offset, OffsetHigh;
        public IntPtr hEvent;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct _SECURITY_ATTRIBUTES
    {
        public uint nLength;
        public IntPtr lpSecurityDescriptor;
        public int bInheritHandle;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct _RTL_CRITICAL_SECTION
    {
        public IntPtr DebugInfo;
        public int LockCount, RecursionCount;
        public IntPtr OwningThread, LockSemaphore, SpinCount;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
    public struct _OSVERSIONINFO
    {
        public uint dwOSVersionInfoSize, dwMajorVersion, dwMinorVersion, dwBuildNumber, dwPlatformId;
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 128)]
        public string szCSDVersion;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct _DCB
    {
        public uint DCBlength, BaudRate, Flags;
        public ushort wReserved, XonLim, XoffLim;
        public byte ByteSize, Parity, StopBits, XonChar, XoffChar, ErrorChar, EofChar, EvtChar;
        public ushort wReserved1;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct _COMSTAT
    {
        public uint Flags, cbInQue, cbOutQue;
        public void __Initialize__() { }
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct _cpinfo
    {
        public uint MaxCharSize;
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 2)]
        public byte[] DefaultChar;
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 12)]
        public byte[] LeadByte;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
    public struct _UNIVERSAL_NAME_INFO
    {
        public string lpUniversalName;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct tagVS_FIXEDFILEINFO
    {
        public uint dwSignature, dwStrucVersion, dwFileVersionMS, dwFileVersionLS, dwProductVersionMS,
            dwProductVersionLS, dwFileFlagsMask, dwFileFlags, dwFileOS, dwFileType, dwFileSubtype,
            dwFileDateMS, dwFileDateLS;
    }
}
