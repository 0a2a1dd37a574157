// The VCL colour: a Win32 COLORREF (0x00BBGGRR); values with the top bit set name a system colour
// (0x80000000 | COLOR_* index), which Graphics.ColorToRGB resolves. Written from its callers in 017_LorlaRel.
namespace Elrevia.Vcl
{
    public enum TColor : int
    {
        clBlack = 0x000000, clMaroon = 0x000080, clGreen = 0x008000, clOlive = 0x008080, clNavy = 0x800000,
        clPurple = 0x800080, clTeal = 0x808000, clGray = 0x808080, clSilver = 0xC0C0C0, clRed = 0x0000FF,
        clLime = 0x00FF00, clYellow = 0x00FFFF, clBlue = 0xFF0000, clFuchsia = 0xFF00FF, clAqua = 0xFFFF00,
        clWhite = 0xFFFFFF, clNone = 0x1FFFFFFF, clDefault = 0x20000000,
        Red = clRed, Yellow = clYellow,
        clScrollBar = unchecked((int)0x80000000), clBackground = unchecked((int)0x80000001),
        clWindow = unchecked((int)0x80000005), clWindowFrame = unchecked((int)0x80000006),
        clWindowText = unchecked((int)0x80000008), clBtnFace = unchecked((int)0x8000000F),
        clHighlight = unchecked((int)0x8000000D), clHighlightText = unchecked((int)0x8000000E),
        clBtnShadow = unchecked((int)0x80000010), clGrayText = unchecked((int)0x80000011),
        clBtnText = unchecked((int)0x80000012), clInfoBk = unchecked((int)0x80000018)
    }
}
