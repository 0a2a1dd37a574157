using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using Elrevia.Delphi;

namespace Elrevia.Vcl.Units
{
  /// <summary>The text that TryStrToBool compares with the strings of TrueBoolStrs and FalseBoolStrs.</summary>
  internal static class TryStrToBoolHolder
  {
    internal struct TryStrToBoolFrame
    {
      internal string i2ObgHMb2;
    }
  }

  /// <summary>A set of AnsiChar: the lead bytes of the multi-byte ANSI code page.</summary>
  public struct TLeadBytes
  {
    private ulong[] bits;

    public TLeadBytes(params byte[] bytes)
    {
      bits = new ulong[4];
      foreach (byte b in bytes) bits[b >> 6] |= 1UL << (b & 63);
    }

    public static bool op_In(AnsiChar c, TLeadBytes S)
    {
      byte b = (byte)c;
      return S.bits != null && (S.bits[b >> 6] & (1UL << (b & 63))) != 0;
    }
  }

  public sealed partial class SysUtils
  {
    /// <summary>The strings StrToBool accepts and BoolToStr gives (index 0 is the one written); filled on first use.</summary>
    public static string[] TrueBoolStrs;
    public static string[] FalseBoolStrs;

    /// <summary>BoolToStr without the bool strings: False, True.</summary>
    internal static readonly string[] UDh0qxIVA = { "0", "-1" };

    /// <summary>Lead bytes of the ANSI code page; empty (every byte stands alone) until a caller fills it.</summary>
    public static TLeadBytes LeadBytes;

    /// <summary>The user-interface culture RunInitProcedure chose (the locale override of the registry, else the thread's).</summary>
    internal static System.Globalization.CultureInfo kn2SgpcrJ;

    /// <summary>The CLR access of fmOpenRead, fmOpenWrite, fmOpenReadWrite.</summary>
    internal static readonly FileAccess[] JEOE8SOsw = { FileAccess.Read, FileAccess.Write, FileAccess.ReadWrite };

    /// <summary>Raises EConvertError with a formatted message.</summary>
    internal static void ZDsbIAAH3([In] string Msg, [In] object[] Args)
    {
      throw new EConvertError(Format(Msg, Args));
    }

    public static bool SameText([In] string S1, [In] string S2, TLocaleOptions LocaleOptions)
    {
      return LocaleOptions == TLocaleOptions.loUserLocale ? WideCompareText(S1, S2) == 0 : CompareText(S1, S2) == 0;
    }

    /// <summary>
    /// Reads the quoted text that starts at the 1-based Index of S (a doubled quote stands for one)
    /// and moves Index past the closing quote; gives "" when no quote starts there.
    /// </summary>
    public static string DequotedStr([In] string S, char AQuote, ref int Index)
    {
      if (S == null || Index < 1 || Index > S.Length || S[Index - 1] != AQuote) return string.Empty;
      StringBuilder B = new StringBuilder();
      int I = Index;
      while (I < S.Length)
      {
        if (S[I] == AQuote)
        {
          if (I + 1 < S.Length && S[I + 1] == AQuote) { B.Append(AQuote); I += 2; continue; }
          I++;
          break;
        }
        B.Append(S[I++]);
      }
      Index = I + 1;
      return B.ToString();
    }

    public static bool TryStrToCurr([In] string S, out Currency Value, IFormatProvider Provider)
    {
      decimal d;
      bool result = decimal.TryParse(S, System.Globalization.NumberStyles.Float, Provider, out d);
      Value = result ? (Currency)d : default(Currency);
      return result;
    }

    /// <summary>The last write time of an open file; false for a stream that is not a file on disk.</summary>
    public static bool FileGetDate(FileStream Handle, out TDateTime FileDateTime)
    {
      bool result = Handle != null && File.Exists(Handle.Name);
      FileDateTime = result ? (TDateTime)File.GetLastWriteTime(Handle.Name) : default(TDateTime);
      return result;
    }

    /// <summary>
    /// Turns a Delphi date/time format (d..dddddd, m..mmmm, yy/yyyy, h, n, s, z, t, tt, c, am/pm,
    /// a/p, ampm, quoted text) into a .NET custom format for DateTime.ToString.
    /// </summary>
    internal static string ConvertDelphiDateTimeFormat([In] string Format)
    {
      string result = DelphiToClrPattern(string.IsNullOrEmpty(Format) ? "c" : Format);
      // A single-character custom format would be read by .NET as a standard one.
      return result.Length == 1 ? "%" + result : result;
    }

    /// <summary>A format the settings name (ShortDateFormat ...), or the culture's own pattern while it is empty.</summary>
    private static string SettingPattern(string DelphiFormat, string ClrPattern)
    {
      return string.IsNullOrEmpty(DelphiFormat) ? ClrPattern : DelphiToClrPattern(DelphiFormat);
    }

    private static string DelphiToClrPattern(string Format)
    {
      System.Globalization.DateTimeFormatInfo Info = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat;
      StringBuilder B = new StringBuilder();
      string lower = Format.ToLowerInvariant();
      bool twelveHour = lower.Contains("am/pm") || lower.Contains("a/p") || lower.Contains("ampm");
      bool afterHour = false;
      int I = 0;
      while (I < Format.Length)
      {
        char C = char.ToLowerInvariant(Format[I]);
        int N = 1;
        while (I + N < Format.Length && char.ToLowerInvariant(Format[I + N]) == C && C != '\'' && C != '"') N++;
        switch (C)
        {
          case '\'':
          case '"':
            int close = Format.IndexOf(Format[I], I + 1);
            if (close < 0) close = Format.Length;
            B.Append('\'').Append(Format.Substring(I + 1, close - I - 1).Replace("'", "\\'")).Append('\'');
            N = close - I + 1;
            break;
          case 'c':
            B.Append(SettingPattern(ShortDateFormat, Info.ShortDatePattern)).Append(' ').Append(SettingPattern(LongTimeFormat, Info.LongTimePattern));
            break;
          case 'd':
            if (N == 5) B.Append(SettingPattern(ShortDateFormat, Info.ShortDatePattern));
            else if (N >= 6) B.Append(SettingPattern(LongDateFormat, Info.LongDatePattern));
            else B.Append('d', N);
            break;
          case 'y':
            B.Append(N <= 2 ? "yy" : "yyyy");
            break;
          case 'm':
            if (afterHour) B.Append('m', global::System.Math.Min(N, 2)); else B.Append('M', global::System.Math.Min(N, 4));
            break;
          case 'n':
            B.Append('m', global::System.Math.Min(N, 2));
            break;
          case 'h':
            B.Append(twelveHour ? 'h' : 'H', global::System.Math.Min(N, 2));
            break;
          case 's':
            B.Append('s', global::System.Math.Min(N, 2));
            break;
          case 'z':
            B.Append(N >= 3 ? "fff" : "FFF");
            break;
          case 't':
            B.Append(N == 1 ? SettingPattern(ShortTimeFormat, Info.ShortTimePattern) : SettingPattern(LongTimeFormat, Info.LongTimePattern));
            break;
          case 'a':
            if (string.Compare(Format, I, "am/pm", 0, 5, StringComparison.OrdinalIgnoreCase) == 0) { B.Append("tt"); N = 5; }
            else if (string.Compare(Format, I, "ampm", 0, 4, StringComparison.OrdinalIgnoreCase) == 0) { B.Append("tt"); N = 4; }
            else if (string.Compare(Format, I, "a/p", 0, 3, StringComparison.OrdinalIgnoreCase) == 0) { B.Append('t'); N = 3; }
            else { B.Append('\\').Append(Format[I]); N = 1; }
            break;
          case '/':
          case ':':
            B.Append(C, N);
            break;
          default:
            for (int K = 0; K < N; K++) B.Append('\\').Append(Format[I + K]);
            break;
        }
        if (C == 'h') afterHour = true;
        else if (char.IsLetter(C) && C != 'm') afterHour = false;
        I += N;
      }
      return B.ToString();
    }

    /// <summary>Turns a .NET custom date/time pattern of the culture data into a Delphi date/time format.</summary>
    internal static string ConvertClrDateTimeFormat([In] string Format)
    {
      StringBuilder B = new StringBuilder();
      if (Format == null) return string.Empty;
      int I = 0;
      while (I < Format.Length)
      {
        char C = Format[I];
        int N = 1;
        while (I + N < Format.Length && Format[I + N] == C && C != '\'' && C != '"' && C != '\\') N++;
        switch (C)
        {
          case '\'':
          case '"':
            int close = Format.IndexOf(C, I + 1);
            if (close < 0) close = Format.Length;
            B.Append('"').Append(Format.Substring(I + 1, close - I - 1)).Append('"');
            N = close - I + 1;
            break;
          case '\\':
            if (I + 1 < Format.Length) B.Append('"').Append(Format[I + 1]).Append('"');
            N = 2;
            break;
          case 'd': B.Append('d', global::System.Math.Min(N, 4)); break;
          case 'M': B.Append('m', global::System.Math.Min(N, 4)); break;
          case 'y': B.Append(N <= 2 ? "yy" : "yyyy"); break;
          case 'h':
          case 'H': B.Append('h', global::System.Math.Min(N, 2)); break;
          case 'm': B.Append('n', global::System.Math.Min(N, 2)); break;
          case 's': B.Append('s', global::System.Math.Min(N, 2)); break;
          case 'f':
          case 'F': B.Append(N >= 3 ? "zzz" : "z"); break;
          case 't': B.Append(N == 1 ? "a/p" : "ampm"); break;
          case 'g':
          case 'K':
          case 'z':
            break;
          default:
            if (char.IsLetter(C)) B.Append('"').Append(C, N).Append('"'); else B.Append(C, N);
            break;
        }
        I += N;
      }
      return B.ToString();
    }
  }
}
