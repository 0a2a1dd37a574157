// Stand-in for the Delphi VCL runtime: the SysUtils unit's TSearchRec and TLanguages
// (Elrevia.Vcl.Units), written from the kernel's callers (SysUtils.FindFirst/FindNext/FindClose,
// SysUtils.Languages).
using System;
using System.Globalization;

namespace Elrevia.Vcl.Units
{
  /// <summary>One entry of a FindFirst/FindNext directory search, and the open search itself.</summary>
  public struct TSearchRec
  {
    public int Time;
    public long Size;
    public int Attr;
    public string Name;
    public int ExcludeAttr;
    public IntPtr FindHandle;
    public Elrevia.Vcl._WIN32_FIND_DATA FindData;
  }

  /// <summary>The languages (cultures) that the system knows, in the order it lists them.</summary>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.SysUtils")]
  public class TLanguages
  {
    internal readonly CultureInfo[] FCultures = CultureInfo.GetCultures(CultureTypes.SpecificCultures);

    public int Count { get { return FCultures.Length; } }
    public string get_Name(int Index) { return FCultures[Index].DisplayName; }
    public int get_LocaleID(int Index) { return FCultures[Index].LCID; }
  }

  public sealed partial class SysUtils
  {
    /// <summary>The list that Languages() creates on first use.</summary>
    internal static TLanguages com;

    /// <summary>S between two AQuote characters, each AQuote inside it doubled.</summary>
    public static string QuotedStr(string S, char AQuote)
    {
      string Q = AQuote.ToString();
      return Q + (S ?? string.Empty).Replace(Q, Q + Q) + Q;
    }
  }
}
