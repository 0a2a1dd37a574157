/*
 * Delphi-style SysUtils routines on .NET: string trimming, comparison and quoting, integer
 * parsing, float and currency formatting, and conversions between TDateTime, TTimeStamp,
 * milliseconds and DOS file dates. The static locale globals on SysUtils hold the separators,
 * currency symbol and currency patterns. FloatToStrF and AssignDefaultNumberFormat copy them into
 * a NumberFormatInfo on every call, so changing a global affects all later formatting. TryStrToInt
 * does the parsing for StrToInt and StrToIntDef, and CompareText decides SameText. TTimeStamp is
 * the exchange form between TDateTime and milliseconds, with DateDelta linking the two day counts.
 */
using System;
using System.Globalization;
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace Elrevia.Vcl.Units
{
  /// <summary>
  /// The locale settings of the SysUtils unit, as one value that the formatting routines take.
  /// </summary>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.SysUtils")]
  public class TFormatSettings
  {
    public byte CurrencyFormat;
    public byte NegCurrFormat;
    public string ThousandSeparator = ",";
    public string DecimalSeparator = ".";
    public byte CurrencyDecimals;
    public string DateSeparator = "/";
    public string TimeSeparator = ":";
    public string ListSeparator = ",";
    public string CurrencyString = string.Empty;
    public string ShortDateFormat = string.Empty;
    public string LongDateFormat = string.Empty;
    public string TimeAMString = string.Empty;
    public string TimePMString = string.Empty;
    public string ShortTimeFormat = string.Empty;
    public string LongTimeFormat = string.Empty;
    /// <summary>
    /// The name arrays only fix the counts, 12 months and 7 days; each element stays null until
    /// something assigns it.
    /// </summary>
    public string[] ShortMonthNames = new string[12];
    public string[] LongMonthNames = new string[12];
    public string[] ShortDayNames = new string[7];
    public string[] LongDayNames = new string[7];
    public int TwoDigitYearCenturyWindow = 50;
  }

  /// <summary>
  /// LayoutKind.Auto lets the runtime order the fields, so this struct cannot be marshalled to
  /// unmanaged code as a fixed layout.
  /// </summary>
  [StructLayout(LayoutKind.Auto)]
  public struct TSysLocale
  {
    public int DefaultLCID;
    public int PriLangID;
    public int SubLangID;
    public bool FarEast;
    public bool MiddleEast;
  }

  /// <summary>Time as whole days since 1/1/0001 (Date) and milliseconds since midnight (Time).</summary>
  [StructLayout(LayoutKind.Auto)]
  public struct TTimeStamp
  {
    /// <summary>
    /// DateTimeToTimeStamp always stores 0 through 86399999 here, even for negative TDateTime
    /// values, because it keeps the absolute remainder.
    /// </summary>
    public int Time;
    public int Date;
  }

  public sealed partial class SysUtils
  {
    // The locale globals; GetFormatSettings fills them from the current culture.
    public static string CurrencyString = string.Empty;
    /// <summary>
    /// This value becomes CurrencyPositivePattern, which accepts only 0 to 3 (the same numbering as
    /// AddCurrencySymbol); a larger value makes the setter throw when it is assigned.
    /// </summary>
    public static byte CurrencyFormat;
    public static byte NegCurrFormat;
    public static string ThousandSeparator = ",";
    public static string DecimalSeparator = ".";
    /// <summary>
    /// Only AssignDefaultNumberFormat reads this; FloatToStrF's currency format takes its decimals
    /// from the Digits argument instead.
    /// </summary>
    public static byte CurrencyDecimals;
    public static string DateSeparator = "/";
    public static string ShortDateFormat = string.Empty;
    public static string LongDateFormat = string.Empty;
    public static string TimeSeparator = ":";
    public static string TimeAMString = string.Empty;
    public static string TimePMString = string.Empty;
    public static string ShortTimeFormat = string.Empty;
    public static string LongTimeFormat = string.Empty;
    public static string[] ShortMonthNames = new string[12];
    public static string[] LongMonthNames = new string[12];
    public static string[] ShortDayNames = new string[7];
    public static string[] LongDayNames = new string[7];
    public static string ListSeparator = ",";
    public static TSysLocale SysLocale;

    /// <summary>
    /// These three are read from System.IO.Path once, when the class initializes, so they follow
    /// the running platform.
    /// </summary>
    public static char PathDelim = System.IO.Path.DirectorySeparatorChar;
    public static char DriveDelim = System.IO.Path.VolumeSeparatorChar;
    public static char PathSep = System.IO.Path.PathSeparator;
    public static string HexDisplayPrefix = "$";

    // The platform globals, from the running system (2 is Win32 NT).
    public static int Win32Platform = Environment.OSVersion.Platform == PlatformID.Win32NT ? 2 : Environment.OSVersion.Platform == PlatformID.Win32Windows ? 1 : 0;
    /// <summary>
    /// Read once at class initialization from Environment.OSVersion, so on any platform they hold
    /// whatever version that OS reports; the service pack is an empty string when there is none.
    /// </summary>
    public static int Win32MajorVersion = Environment.OSVersion.Version.Major;
    public static int Win32MinorVersion = Environment.OSVersion.Version.Minor;
    public static int Win32BuildNumber = Environment.OSVersion.Version.Build;
    public static string Win32CSDVersion = Environment.OSVersion.ServicePack;

    /// <summary>The CLR seek origins in TSeekOrigin order.</summary>
    internal static readonly System.IO.SeekOrigin[] gT23MwaTd =
      { System.IO.SeekOrigin.Begin, System.IO.SeekOrigin.Current, System.IO.SeekOrigin.End };

    /// <summary>The share modes of fmShareCompat, fmShareExclusive, fmShareDenyWrite, fmShareDenyRead, fmShareDenyNone.</summary>
    internal static readonly System.IO.FileShare[] col =
    {
      System.IO.FileShare.ReadWrite, System.IO.FileShare.None, System.IO.FileShare.Read,
      System.IO.FileShare.Write, System.IO.FileShare.ReadWrite
    };

    public static void FreeAndNil(ref object Obj)
    {
      // The caller's variable is cleared before Free runs, so anything reached during Free no
      // longer sees the reference through it.
      object Temp = Obj;
      Obj = null;
      TObjectHelper.Free(Temp);
    }

    /// <summary>
    /// TrimChars covers only codes 0 to 32, unlike string.Trim(): tab and NUL are removed, but a
    /// non-breaking space (U+00A0) is kept. Null gives an empty string.
    /// </summary>
    public static string Trim([In] string S) { return S == null ? string.Empty : S.Trim(TrimChars); }
    public static string TrimLeft([In] string S) { return S == null ? string.Empty : S.TrimStart(TrimChars); }
    public static string TrimRight([In] string S) { return S == null ? string.Empty : S.TrimEnd(TrimChars); }

    /// <summary>Delphi trims every character up to the space, control characters included.</summary>
    private static readonly char[] TrimChars = MakeTrimChars();

    private static char[] MakeTrimChars()
    {
      // 33 entries, the characters with codes 0 through 32 inclusive.
      char[] Result = new char[33];
      for (int I = 0; I <= 32; I++) Result[I] = (char)I;
      return Result;
    }

    /// <summary>Ordinal comparison that ignores the case of ASCII letters only.</summary>
    public static int CompareText([In] string S1, [In] string S2)
    {
      // Null counts as empty, so CompareText(null, "") is 0. Callers should test only the sign;
      // the magnitude is not limited to -1 or 1.
      return string.Compare(S1 ?? string.Empty, S2 ?? string.Empty, StringComparison.OrdinalIgnoreCase);
    }

    public static int CompareStr([In] string S1, [In] string S2)
    {
      // The result is the difference of the first unequal UTF-16 code units, or of the lengths.
      return string.CompareOrdinal(S1 ?? string.Empty, S2 ?? string.Empty);
    }

    public static bool SameText([In] string S1, [In] string S2) { return CompareText(S1, S2) == 0; }

    public static int WideCompareStr([In] string S1, [In] string S2)
    {
      // Nulls are passed on as they are, and string.Compare orders null before every string, so
      // WideCompareStr(null, "") is negative while CompareStr(null, "") is 0.
      return string.Compare(S1, S2, StringComparison.CurrentCulture);
    }

    public static int WideCompareText([In] string S1, [In] string S2)
    {
      return string.Compare(S1, S2, StringComparison.CurrentCultureIgnoreCase);
    }

    /// <summary>
    /// ToLower and ToUpper use the current culture's casing rules.
    /// </summary>
    public static string WideLowerCase([In] string S) { return S == null ? string.Empty : S.ToLower(); }
    public static string WideUpperCase([In] string S) { return S == null ? string.Empty : S.ToUpper(); }

    public static string QuotedStr([In] string S)
    {
      // Each embedded quote is doubled: O'Brien becomes 'O''Brien', and null becomes ''.
      return "'" + (S ?? string.Empty).Replace("'", "''") + "'";
    }

    /// <summary>Removes the quotes QuotedStr adds; a string that does not start with a quote is kept.</summary>
    public static string DequotedStr([In] string S, char AQuote = '\'')
    {
      if (string.IsNullOrEmpty(S) || S[0] != AQuote) return S ?? string.Empty;
      System.Text.StringBuilder B = new System.Text.StringBuilder();
      int I = 1;
      while (I < S.Length)
      {
        // A doubled quote yields one quote character, and a single quote ends the value with the
        // rest discarded: 'a''b'c gives a'b. Without a closing quote everything after the opening
        // quote is kept, so 'ab gives ab.
        if (S[I] == AQuote)
        {
          if (I + 1 < S.Length && S[I + 1] == AQuote) { B.Append(AQuote); I += 2; continue; }
          break;
        }
        B.Append(S[I++]);
      }
      return B.ToString();
    }

    /// <summary>Decimal or hexadecimal ($ or 0x) integers; anything else raises EConvertError.</summary>
    public static bool TryStrToInt([In] string S, out int Value)
    {
      // string.Trim() here removes all Unicode white space, not the 0 to 32 set of SysUtils.Trim.
      string T = (S ?? string.Empty).Trim();
      bool Neg = T.StartsWith("-");
      // The sign is stripped only for the hex branch; the decimal branch parses T with its sign.
      string U = Neg || T.StartsWith("+") ? T.Substring(1) : T;
      if (U.StartsWith("$") || U.StartsWith("0x") || U.StartsWith("0X"))
      {
        uint H;
        // "$" or "0x" with no digits fails. Hex parses as uint, so with the default unchecked cast
        // "$FFFFFFFF" gives -1 and "-$10" gives -16.
        if (uint.TryParse(U.Substring(U[0] == '$' ? 1 : 2), NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture, out H))
        {
          Value = Neg ? -(int)H : (int)H;
          return true;
        }
        Value = 0;
        return false;
      }
      // Only a leading sign is allowed, so "1,000", "1.0" and out-of-range values return false.
      return int.TryParse(T, NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture, out Value);
    }

    public static int StrToInt([In] string S)
    {
      int Result;
      if (!TryStrToInt(S, out Result))
        throw new Elrevia.Delphi.EConvertError(string.Format("'{0}' is not a valid integer value", S));
      return Result;
    }

    public static int StrToIntDef([In] string S, int Default)
    {
      int Result;
      // Any text that fails, null included, gives Default rather than an exception.
      return TryStrToInt(S, out Result) ? Result : Default;
    }

    public static string IntToHex(long Value, int Digits)
    {
      // Digits is a minimum width (IntToHex(255, 4) is "00FF"). A negative value prints its full
      // two's complement, so IntToHex(-1, 4) gives 8 F's for int and 16 for long.
      return Value.ToString("X" + Digits);
    }

    public static string IntToHex(int Value, int Digits)
    {
      return Value.ToString("X" + Digits);
    }

    /// <summary>The float formats of Delphi (general, exponent, fixed, number, currency) on the locale globals.</summary>
    public static string FloatToStrF([Extended] double Value, TFloatFormat Format, int Precision, int Digits)
    {
      // Cloning gives a writable copy, leaving the current culture's NumberFormat untouched while
      // the globals are written in.
      NumberFormatInfo Info = (NumberFormatInfo)CultureInfo.CurrentCulture.NumberFormat.Clone();
      Info.NumberDecimalSeparator = DecimalSeparator;
      Info.NumberGroupSeparator = ThousandSeparator;
      Info.CurrencyDecimalSeparator = DecimalSeparator;
      Info.CurrencyGroupSeparator = ThousandSeparator;
      Info.CurrencySymbol = CurrencyString;
      // These spellings are returned before any format applies, so they ignore Format, Precision
      // and the separators.
      if (double.IsNaN(Value)) return "NAN";
      if (double.IsPositiveInfinity(Value)) return "INF";
      if (double.IsNegativeInfinity(Value)) return "-INF";
      // The cap matters for general and exponent formats; CurrToStrF's 19 becomes 18 here.
      if (Precision > 18) Precision = 18;
      switch (Format)
      {
        case TFloatFormat.ffExponent:
          // Precision 4 and Digits 2 build "0.000E+00", so 1234.5 gives "1.235E+03"; Digits is the
          // minimum count of exponent digits.
          return Value.ToString("0." + new string('0', System.Math.Max(Precision - 1, 0)) + "E+" + new string('0', System.Math.Max(Digits, 0)), Info);
        case TFloatFormat.ffFixed:
          return Value.ToString("F" + System.Math.Max(Digits, 0), Info);
        case TFloatFormat.ffNumber:
          // "N" inserts ThousandSeparator groups; "F" above does not.
          return Value.ToString("N" + System.Math.Max(Digits, 0), Info);
        case TFloatFormat.ffCurrency:
          // The patterns come from the globals, so NegCurrFormat indexes the same sixteen layouts
          // as AddNegCurrencySymbol.
          Info.CurrencyDecimalDigits = System.Math.Max(Digits, 0);
          Info.CurrencyPositivePattern = CurrencyFormat;
          Info.CurrencyNegativePattern = NegCurrFormat;
          return Value.ToString("C", Info);
        default:
          // At least one significant digit is kept. The Replace turns 1e20's "1E+20" into Delphi's
          // "1E20"; negative exponents keep "E-".
          string Result = Value.ToString("G" + System.Math.Max(Precision, 1), Info);
          return Result.Replace("E+", "E");
      }
    }

    public static string CurrToStrF(Currency Value, TFloatFormat Format, int Digits)
    {
      // Precision 19 is capped to 18 and only affects the general and exponent formats.
      return FloatToStrF((double)Value, Format, 19, Digits);
    }

    public static string AddCurrencySymbol([In] string Value, [In] string CurrSymbol, byte CurrFormat)
    {
      switch (CurrFormat)
      {
        // 12.50 with "$": 0 gives $12.50, 1 gives 12.50$, 2 gives $ 12.50, and 3 or any higher
        // value gives 12.50 $.
        case 0: return CurrSymbol + Value;
        case 1: return Value + CurrSymbol;
        case 2: return CurrSymbol + " " + Value;
        default: return Value + " " + CurrSymbol;
      }
    }

    /// <summary>The sixteen negative-currency layouts of the locale (Value has no sign).</summary>
    public static string AddNegCurrencySymbol([In] string Value, [In] string CurrSymbol, byte CurrFormat)
    {
      string[] Patterns =
      {
        "({1}{0})", "-{1}{0}", "{1}-{0}", "{1}{0}-", "({0}{1})", "-{0}{1}", "{0}-{1}", "{0}{1}-",
        "-{0} {1}", "-{1} {0}", "{0} {1}-", "{1} {0}-", "{1} -{0}", "{0}- {1}", "({1} {0})", "({0} {1})"
      };
      // Masking with 15 keeps any byte inside the table: 0 gives ($12.50), and 17 masks to 1,
      // giving -$12.50. The order matches .NET's CurrencyNegativePattern numbering.
      return string.Format(Patterns[CurrFormat & 15], Value, CurrSymbol);
    }

    public static void AssignNumberFormat(NumberFormatInfo Info, bool WithCurrency, [In] TFormatSettings Settings)
    {
      ApplyFormatSettings(Info, WithCurrency, Settings);
    }

    public static void AssignDefaultNumberFormat(NumberFormatInfo Info, bool WithCurrency)
    {
      // Info must be writable, since setting a property on a read-only NumberFormatInfo throws.
      // The separators are always copied; the currency fields only when WithCurrency is true.
      Info.NumberDecimalSeparator = DecimalSeparator;
      Info.NumberGroupSeparator = ThousandSeparator;
      if (WithCurrency)
      {
        Info.CurrencyDecimalSeparator = DecimalSeparator;
        Info.CurrencyGroupSeparator = ThousandSeparator;
        Info.CurrencySymbol = CurrencyString;
        Info.CurrencyDecimalDigits = CurrencyDecimals;
        Info.CurrencyPositivePattern = CurrencyFormat;
        Info.CurrencyNegativePattern = NegCurrFormat;
      }
    }

    public static TDateTime EncodeDate(ushort Year, ushort Month, ushort Day)
    {
      // The DateTime constructor rejects month 13, February 30, year 0 or a year above 9999; that
      // exception becomes EConvertError.
      try { return new DateTime(Year, Month, Day); }
      catch (ArgumentOutOfRangeException) { throw new Elrevia.Delphi.EConvertError("Invalid argument to date encode"); }
    }

    public static void DecodeDate(TDateTime Date, ref ushort Year, ref ushort Month, ref ushort Day)
    {
      DateTime D = Date;
      Year = (ushort)D.Year;
      Month = (ushort)D.Month;
      Day = (ushort)D.Day;
    }

    public static void DecodeTime(TDateTime Time, ref ushort Hour, ref ushort Min, ref ushort Sec, ref ushort MSec)
    {
      DateTime D = Time;
      Hour = (ushort)D.Hour;
      Min = (ushort)D.Minute;
      Sec = (ushort)D.Second;
      MSec = (ushort)D.Millisecond;
    }

    /// <summary>
    /// TTimeStamp.Date is DateDelta plus the whole days of the TDateTime.
    /// </summary>
    private const int DateDelta = 693594; // days from 1/1/0001 to 12/31/1899

    public static TTimeStamp DateTimeToTimeStamp(TDateTime DateTime)
    {
      double V = DateTime;
      // Rounding to whole milliseconds before splitting keeps Time below 86400000. For V = 1.5:
      // MSecs 129600000, Days 1, Rest 43200000, so Date 693595, Time 43200000.
      long MSecs = (long)System.Math.Round(V * 86400000.0);
      TTimeStamp Result;
      long Days = MSecs / 86400000;
      // Division truncates toward zero, so V = -1.25 gives MSecs -108000000, Days -1 and Rest
      // 21600000: Date 693593, Time 21600000 (6:00).
      long Rest = System.Math.Abs(MSecs % 86400000);
      Result.Date = (int)(DateDelta + Days);
      Result.Time = (int)Rest;
      return Result;
    }

    public static TDateTime TimeStampToDateTime(TTimeStamp TimeStamp)
    {
      double Days = TimeStamp.Date - DateDelta;
      double Frac = TimeStamp.Time / 86400000.0;
      // For negative days the fraction is subtracted, undoing DateDelta: Date 693593 with Time
      // 21600000 gives -1 - 0.25 = -1.25.
      return new TDateTime(Days < 0 ? Days - Frac : Days + Frac);
    }

    /// <summary>Milliseconds since 1/1/0001 as a Comp (64-bit integer), the type its callers take.</summary>
    public static long TimeStampToMSecs(TTimeStamp TimeStamp)
    {
      // Date is widened before the multiply; a present-day Date near 730000 times 86400000 would
      // overflow int.
      return (long)TimeStamp.Date * 86400000L + TimeStamp.Time;
    }

    public static TTimeStamp MSecsToTimeStamp(double MSecs)
    {
      TTimeStamp Result;
      // The casts truncate toward zero, so any fraction of a millisecond is dropped from Time.
      Result.Date = (int)(MSecs / 86400000.0);
      Result.Time = (int)(MSecs - (double)Result.Date * 86400000.0);
      return Result;
    }

    /// <summary>A DOS file date (date in the high word, time in the low word).</summary>
    public static TDateTime FileDateToDateTime(int FileDate)
    {
      // Shifting as uint keeps bit 31 from sign-extending. The date word holds year-1980 in bits 9
      // to 15, month in 5 to 8 and day in 0 to 4; the time word holds hour in bits 11 to 15,
      // minute in 5 to 10 and seconds/2 in 0 to 4.
      int D = (int)((uint)FileDate >> 16), T = FileDate & 0xFFFF;
      // 0x00210000 decodes to 1980-01-01 00:00:00. A month or day of 0, as in FileDate 0, makes
      // the constructor throw ArgumentOutOfRangeException.
      return new DateTime(((D >> 9) & 127) + 1980, (D >> 5) & 15, D & 31, T >> 11, (T >> 5) & 63, (T & 31) * 2);
    }

    public static TDateTime StrToDateTime([In] string S)
    {
      DateTime D;
      // Parsing uses the current culture's own patterns, not the DateSeparator or ShortDateFormat
      // globals; null fails and raises EConvertError.
      if (!DateTime.TryParse(S, CultureInfo.CurrentCulture, DateTimeStyles.None, out D))
        throw new Elrevia.Delphi.EConvertError(string.Format("'{0}' is not a valid date and time", S));
      return D;
    }

    public static TDateTime StrToTime([In] string S)
    {
      DateTime D;
      // With NoCurrentDateDefault, a time-only string gets 1/1/0001 instead of today. Only the
      // time of day is kept, so "13:30" gives 0.5625 and any date in the string is dropped.
      if (!DateTime.TryParse(S, CultureInfo.CurrentCulture, DateTimeStyles.NoCurrentDateDefault, out D))
        throw new Elrevia.Delphi.EConvertError(string.Format("'{0}' is not a valid time", S));
      return new TDateTime(D.TimeOfDay.TotalDays);
    }
  }
}
