/*
 * Delphi-style string conversion and formatting helpers for a partial SysUtils class: parsing
 * 64-bit integers, booleans, floats and currency values from text, replacing substrings, and
 * expanding Delphi % format strings. Each conversion comes in a raising form, a Def form that
 * falls back to a default, and a Try form that reports success, and the first two are built on the
 * Try form. Culture data comes from the current thread's NumberFormat, which is cloned and
 * overlaid with either the class-wide separator and currency fields or a TFormatSettings value
 * before the IFormatProvider overload does the work. The format path runs Format → FmtStr →
 * FormatBuf, where the provider overload rewrites each % specifier as a .NET composite item and
 * appends it to a StringBuilder. On invalid input the raising forms pass a SysConst message and
 * the offending string to ZDsbIAAH3.
 */
namespace Elrevia.Vcl.Units {
  using System;
  using System.Drawing;
  using System.Windows.Forms;
  using System.Runtime.InteropServices;
  using System.Runtime.CompilerServices;
  using System.Text;
  using System.Threading;
  using System.Globalization;
  using Elrevia.Delphi.Units;
  using Elrevia.Delphi;


  /// https://docwiki.embarcadero.com/Libraries/Sydney/en/System.SysUtils
  public sealed partial class SysUtils {

    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="StrToInt64StrObject"]/*' />
    public static long StrToInt64([In] string S) {

      long result;
      int e = 0;

      // System.bar sets e to a nonzero value when S cannot be read as a 64-bit integer; only that
      // flag decides failure, and the returned number itself is not checked.
      result = System.bar(S, ref e);
      if (e != 0) {
        // The SInvalidInteger text from SysConst, looked up through System.bah, is paired with S
        // as its single argument and passed to ZDsbIAAH3.
        string msg = System.bah(typeof(SysConst), "SInvalidInteger");
        object[] argsCons = new object[]
          {S};
        ZDsbIAAH3(msg, argsCons);
      }

      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="StrToInt64DefStrObject"]/*' />
    public static long StrToInt64Def([In] string S, [In] long Default) {

      long result;

      // A failed parse overwrites whatever TryStrToInt64 wrote to result, so any text
      // TryStrToInt64 rejects yields exactly Default.
      if (TryStrToInt64(S, out result) == false) {
        result = Default;
      }
      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="TryStrToInt64StrObject"]/*' />
    public static bool TryStrToInt64([In] string S, out long Value) {

      int e = 0;
      bool result;

      // Value is assigned even when parsing fails, so callers must check the returned flag before
      // using it.
      Value = System.bar(S, ref e);
      // Success means e stayed zero, the same test StrToInt64 applies.
      result = e == 0;
      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="StrToUInt64StrObject"]/*' />
    public static ulong StrToUInt64([In] string S) {

      ulong result;
      int e = 0;

      // Unsigned counterpart of StrToInt64: System.bas reports failure through a nonzero e, and
      // the same SInvalidInteger message path follows.
      result = System.bas(S, ref e);
      if (e != 0) {
        string msg = System.bah(typeof(SysConst), "SInvalidInteger");
        object[] argsCons = new object[]
          {S};
        ZDsbIAAH3(msg, argsCons);
      }

      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="StrToUInt64DefStrObject"]/*' />
    public static ulong StrToUInt64Def([In] string S, [In] ulong Default) {

      ulong result;

      // Any text TryStrToUInt64 rejects gives Default, discarding the value it wrote.
      if (TryStrToUInt64(S, out result) == false) {
        result = Default;
      }

      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="TryStrToUInt64StrObject"]/*' />
    public static bool TryStrToUInt64([In] string S, out ulong Value) {

      bool result;
      int e = 0;

      // As in the signed version, Value is written whether or not e signals failure.
      Value = System.bas(S, ref e);
      result = e == 0;

      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="StringReplaceString StringString StringTReplaceFlags"]/*' />
    public static string StringReplace([In] string S, [In] string OldPattern, [In] string NewPattern,
      TReplaceFlags Flags) {

      int p;
      StringBuilder sb;
      string str;
      string oldPatternLocal;
      string s;

      // With rfIgnoreCase the search runs on upper-cased copies while s keeps the original text,
      // so matches are found regardless of case but the output keeps the source's case outside the
      // replaced spans.
      if ((Flags & TReplaceFlags.rfIgnoreCase) != 0) {

        // S is upper-cased only when it is non-null and System.bdb reports it differs from null;
        // otherwise str becomes the literal "" so later calls on str never receive null.
        str = S != null && System.bdb(S, null) != 0 ? S.ToUpper() : "";
        oldPatternLocal = OldPattern != null && System.bdb(OldPattern, null) != 0 ? OldPattern.ToUpper() : "";
      } else {
        str = S;
        oldPatternLocal = OldPattern;
      }
      // s holds the unconsumed original text that is copied to the output, and str is the
      // searchable copy; both are cut in step so a position found in str also indexes into s.
      s = S;

      sb = new StringBuilder();
      // Each pass finds the next match in str, appends the original text before it plus
      // NewPattern, then drops the consumed part of both strings; the loop ends once System.bdb
      // reports str equal to "".
      while (System.bdb(str, "") != 0) {

        // Pos gives a 1-based position with 0 for no match, so p - 1 below is the number of
        // characters before the match.
        p = System.Pos(oldPatternLocal, str);
        if (p == 0) {
          sb.Append(s);
          break;
        }
        // Example: S = "aXbXc", OldPattern = "X", NewPattern = "-", rfReplaceAll: the first p is
        // 2, so "a" and "-" are appended and both strings move on to "bXc"; the next p is 2 again,
        // adding "b" and "-"; the last pass finds no match and appends "c", giving "a-b-c".
        sb.Append(s, 0, p - 1);
        sb.Append(NewPattern);
        // s is cut using OldPattern's length, while str below is cut using the upper-cased
        // pattern's length.
        s = System.bdn(s, p + (OldPattern != null ? OldPattern.Length : 0), int.MaxValue);
        // Without rfReplaceAll only the first match is replaced, and the rest of the original text
        // is appended unchanged.
        if ((Flags & TReplaceFlags.rfReplaceAll) == 0) {
          sb.Append(s);
          break;
        }
        str = System.bdn(str, p + (oldPatternLocal != null ? oldPatternLocal.Length : 0), int.MaxValue);
      }

      return sb.ToString();
    }


    /// <summary>
    /// Gives TrueBoolStrs and FalseBoolStrs two-element defaults when either is null or empty, and
    /// leaves a non-empty array untouched; TryStrToBool and BoolToStr call it before reading those
    /// arrays. In each default, element 0 is the literal "" and element 1 comes from System.bdz
    /// applied to 'T' or 'F'.
    /// </summary>
    internal static void EnsureBoolStrs() {

      if ((TrueBoolStrs != null ? TrueBoolStrs.Length : 0) == 0) {
        TrueBoolStrs = new string[2];
        TrueBoolStrs[0] = "";
        TrueBoolStrs[1] = System.bdz("T"[0]);
      }

      if ((FalseBoolStrs != null ? FalseBoolStrs.Length : 0) == 0) {
        FalseBoolStrs = new string[2];
        FalseBoolStrs[0] = "";
        FalseBoolStrs[1] = System.bdz("F"[0]);
      }
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="StrToBoolStringBoolean"]/*' />
    public static bool StrToBool([In] string S, [DefaultParameterValue(false)] bool StrOnlyTest) {

      bool result;

      // StrOnlyTest is passed through, so when it is false numeric text such as "0" or "3" is
      // accepted as well as the listed strings.
      if (TryStrToBool(S, out result, StrOnlyTest) == false) {
        string msg = System.bah(typeof(SysConst), "SInvalidBoolean");
        object[] argsCons = new object[]
          {S};
        ZDsbIAAH3(msg, argsCons);
      }

      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="StrToBoolDefStringBooleanBoolean"]/*' />
    public static bool StrToBoolDef([In] string S, [In] bool Default,
      [DefaultParameterValue(false)] bool StrOnlyTest) {

      bool result;

      // Any text TryStrToBool rejects yields Default instead of the false it leaves in result.
      if (TryStrToBool(S, out result, StrOnlyTest) == false) {
        result = Default;
      }

      return result;
    }


    /// <summary>
    /// Compares the string held in the frame's i2ObgHMb2 field with each entry of values using
    /// WideCompareText. It returns true at the first entry that compares equal, and false when
    /// values is null, empty or has no match.
    /// </summary>
    internal static bool MatchesAny([In] ref TryStrToBoolHolder.TryStrToBoolFrame ctx,
       [In] params string[] values) {

      int last;
      int index;
      bool result;

      result = false;
      index = 0;
      // last starts one below the array length, so a null or empty array (length 0, last -1) skips
      // the loop; it is then raised to the length and used as the exclusive stop. Example: two
      // entries give last 1, then 2, so indexes 0 and 1 are tested.
      last = (values != null ? values.Length : 0) - 1;

      if (last >= index) {
        last++;
        do {

          string p = ctx.i2ObgHMb2;

          // WideCompareText returning 0 counts as a match; the stored string is read from ctx
          // again on each pass.
          result = WideCompareText(p, values[index]) == 0;
          if (result == true) {

            result = true;
            break;
          }

          index++;
        } while (index != last);
      }
      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="TryStrToBoolStringBooleanBoolean"]/*' />
    public static bool TryStrToBool([In] string S, out bool Value,
      [DefaultParameterValue(false)] bool StrOnlyTest) {

      TryStrToBoolHolder.TryStrToBoolFrame ctx;
      bool result;
      // S is placed in a frame so MatchesAny can read it by reference.
      ctx.i2ObgHMb2 = S;
      // Value is set to false first so it has a defined value when every test fails.
      Value = false;

      // Unless StrOnlyTest is set, numeric text is tried first through TryStrToFloat with the
      // global settings: "0" yields false, while "2.5" or "-1" yields true, and for such input the
      // listed strings are never consulted.
      if (StrOnlyTest == false) {
        double r;
        result = TryStrToFloat(ctx.i2ObgHMb2, out r);
        if (result == true) {
          Value = r != 0;
          return result;
        }
      }
      // The true list is checked before the false list, so a string present in both yields true.
      EnsureBoolStrs();
      result = MatchesAny(ref ctx, TrueBoolStrs);
      if (result == true) {
        Value = true;
      } else {
        result = MatchesAny(ref ctx, FalseBoolStrs);
        if (result == true) {
          Value = false;
        }
      }
      // False here means neither a number nor any listed string matched, and Value stays false.
      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="BoolToStrBooleanBoolean"]/*' />
    public static string BoolToStr(bool B, [DefaultParameterValue(false)] bool UseBoolStrs) {

      string result;

      // With UseBoolStrs, element 0 of the matching list is returned after EnsureBoolStrs has
      // filled any empty list; otherwise the text comes from UDh0qxIVA, indexed 1 for true and 0
      // for false.
      if (UseBoolStrs == true) {
        EnsureBoolStrs();
        result = B ? TrueBoolStrs[0]
          : FalseBoolStrs[0];
      } else {
        result = UDh0qxIVA[B ? 1 : 0];
      }
      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="FormatStringObject"]/*' />
    public static string Format([In] string Format, [In] params object[] Args) {

      // Format passes its arguments to FmtStr, which builds the text in a StringBuilder and stores
      // it in result.
      string result = null;

      FmtStr(ref result, Format, Args);
      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="FormatStringObjectTFormatSettings"]/*' />
    public static string Format([In] string Format, [In] object[] Args,
      [In] TFormatSettings FormatSettings) {

      string result = null;

      FmtStr(ref result, Format, Args, FormatSettings);
      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="FormatStringObjectIFormatProvider"]/*' />
    public static string Format([In] string Format, [In] object[] Args,
      global::System.IFormatProvider Provider) {

      string result = null;

      FmtStr(ref result, Format, Args, Provider);
      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="FmtStrStringStringObject"]/*' />
    public static void FmtStr(ref string Result, [In] string Format, [In] params object[] Args) {

      StringBuilder sb;
      // The builder starts with capacity twice the format length and grows as needed; a null
      // Format gives capacity 0 and a length of 0 to FormatBuf.
      sb = new StringBuilder((Format != null ? Format.Length : 0) << 1);
      FormatBuf(ref sb, Format, (uint)(Format != null ? Format.Length : 0), Args);
      Result = sb.ToString();
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="FmtStrStringStringObjectTFormatSettings"]/*' />
    public static void FmtStr(ref string Result, [In] string Format, [In] object[] Args,
      [In] TFormatSettings FormatSettings) {

      StringBuilder sb;
      sb = new StringBuilder((Format != null ? Format.Length : 0) << 1);
      FormatBuf(ref sb, Format, (uint)(Format != null ? Format.Length : 0), Args, FormatSettings);
      Result = sb.ToString();
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="FmtStrStringStringObjectIFormatProvider"]/*' />
    public static void FmtStr(ref string Result, [In] string Format, [In] object[] Args,
      global::System.IFormatProvider Provider) {

      StringBuilder sb;
      sb = new StringBuilder((Format != null ? Format.Length : 0) << 1);
      FormatBuf(ref sb, Format, (uint)(Format != null ? Format.Length : 0), Args, Provider);
      Result = sb.ToString();
    }


    /// <summary>
    /// Overlays the class-wide DecimalSeparator and ThousandSeparator onto both the currency and
    /// the number separators of info. When withCurrency is set it also overlays CurrencyString,
    /// CurrencyFormat and NegCurrFormat. info must be writable, so each caller shown passes a clone
    /// of the current culture's NumberFormat; changing the clone leaves the thread's culture as it
    /// was.
    /// </summary>
    internal static void ApplyGlobalSettings(NumberFormatInfo info, bool withCurrency) {

      // Each property is assigned only when System.bdb reports a difference from the target value.
      if (System.bdb(info.CurrencyDecimalSeparator, DecimalSeparator) != 0) {
        info.CurrencyDecimalSeparator = DecimalSeparator;
      }
      if (System.bdb(info.CurrencyGroupSeparator, ThousandSeparator) != 0) {
        info.CurrencyGroupSeparator = ThousandSeparator;
      }
      if (System.bdb(info.NumberDecimalSeparator, DecimalSeparator) != 0) {
        info.NumberDecimalSeparator = DecimalSeparator;
      }
      if (System.bdb(info.NumberGroupSeparator, ThousandSeparator) != 0) {
        info.NumberGroupSeparator = ThousandSeparator;
      }

      if (withCurrency == true) {
        if (System.bdb(info.CurrencySymbol, CurrencyString) != 0) {
          info.CurrencySymbol = CurrencyString;
        }
        // NumberFormatInfo accepts only 0–3 for the positive currency pattern and 0–15 for the
        // negative one, so CurrencyFormat and NegCurrFormat must stay in those ranges or the
        // setters throw.
        if (info.CurrencyPositivePattern != CurrencyFormat) {
          info.CurrencyPositivePattern = CurrencyFormat;
        }
        if (info.CurrencyNegativePattern != NegCurrFormat) {
          info.CurrencyNegativePattern = NegCurrFormat;
        }
      }
    }


    /// <summary>
    /// Same overlay as ApplyGlobalSettings, but the values come from the given TFormatSettings, so
    /// a single call can use its own separators without touching class-wide state.
    /// </summary>
    internal static void ApplyFormatSettings(NumberFormatInfo info, bool withCurrency, [In] TFormatSettings settings) {

      if (System.bdb(info.CurrencyDecimalSeparator, settings.DecimalSeparator) != 0) {
        info.CurrencyDecimalSeparator = settings.DecimalSeparator;
      }
      if (System.bdb(info.CurrencyGroupSeparator, settings.ThousandSeparator) != 0) {
        info.CurrencyGroupSeparator = settings.ThousandSeparator;
      }
      if (System.bdb(info.NumberDecimalSeparator, settings.DecimalSeparator) != 0) {
        info.NumberDecimalSeparator = settings.DecimalSeparator;
      }
      if (System.bdb(info.NumberGroupSeparator, settings.ThousandSeparator) != 0) {
        info.NumberGroupSeparator = settings.ThousandSeparator;
      }

      if (withCurrency == true) {
        if (System.bdb(info.CurrencySymbol, settings.CurrencyString) != 0) {
          info.CurrencySymbol = settings.CurrencyString;
        }
        if (info.CurrencyPositivePattern != settings.CurrencyFormat) {
          info.CurrencyPositivePattern = settings.CurrencyFormat;
        }
        if (info.CurrencyNegativePattern != settings.NegCurrFormat) {
          info.CurrencyNegativePattern = settings.NegCurrFormat;
        }
      }
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="FormatBufStringBuilderStringuintObject"]/*' />
    public static uint FormatBuf(ref StringBuilder Buffer, [In] string Format, uint FmtLen,
      [In] params object[] Args) {

      NumberFormatInfo nfInfo;

      // Clone gives a writable copy, so the overlay below leaves the thread's culture unchanged;
      // currency fields are included because the %m specifier formats with them.
      nfInfo = Thread.CurrentThread.CurrentCulture.NumberFormat.Clone() as NumberFormatInfo;

      ApplyGlobalSettings(nfInfo, true);

      return FormatBuf(ref Buffer, Format, FmtLen, Args, nfInfo);
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="FormatBufStringBuilderStringuintObjectTFormatSettings"]/*' />
    public static uint FormatBuf(ref StringBuilder Buffer, [In] string Format, uint FmtLen,
      [In] object[] Args, [In] TFormatSettings FormatSettings) {

      NumberFormatInfo nfInfo;

      // Same cloning as the parameterless overload, with separators and currency data taken from
      // FormatSettings.
      nfInfo = Thread.CurrentThread.CurrentCulture.NumberFormat.Clone() as NumberFormatInfo;

      ApplyFormatSettings(nfInfo, true, FormatSettings);

      return FormatBuf(ref Buffer, Format, FmtLen, Args, nfInfo);
    }


    /// <summary>
    /// Throws FormatException with a message looked up through System.bah under the key shown;
    /// FormatBuf calls it for a specifier cut off by the end of Format and for an unknown type
    /// letter.
    /// </summary>
    internal static void RaiseFormatError() {

      throw new global::System.FormatException(System.bah(typeof(System), "eOTFIQQCo6mtjxKES1s"));
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="FormatBufStringBuilderStringuintObjectIFormatProvider"]/*' />
    public static uint FormatBuf(ref StringBuilder Buffer, [In] string Format, uint FmtLen,
      [In] object[] Args, global::System.IFormatProvider Provider) {

       // i and count describe the precision: for digits, i is the 0-based start of the digits in
       // Format and count is how many there are; for '*', i is the value taken from Args and count
       // is -1; with no precision both are 0.
       uint i;
       uint j;
       uint p;
       int count;
       StringBuilder sbFmt;
       uint low;

      // j is the index of the next argument: each '*' and each finished specifier advances it, and
      // an explicit index before ':' resets it.
      j = 0;

      p = (uint)(Format != null ? Format.Length : 0);
      sbFmt = new StringBuilder();
      // low walks Format as a 1-based position, so each character is read as Format[low - 1].
      low = 1;
      if (low <= p) {
        do {
          if (Format[(int)low - 1] == '%') {

            low++;
            // A '%' as the last character ends the scan without output.
            if (low > p) {
              break;
            }
            // "%%" writes one literal '%'.
            if (Format[(int)low - 1] == '%') {
              Buffer.Append(Format[(int)low - 1]);
              low++;
              continue;
            }

            // Each specifier is rebuilt as a .NET composite item that always refers to argument 0,
            // starting as "{0," so an alignment can follow; the chosen argument is passed
            // separately to AppendFormat.
            sbFmt.Length = 0;
            sbFmt.Append("{0,");
            if (Format[(int)low - 1] == '-') {
              sbFmt.Append('-');
              low++;
            }

            // A '*' width takes its value from the next argument. Example: Format("%-*d", [5, 42])
            // builds "{0,-5" here, moves j to 1, and ends as "{0,-5:d}" applied to 42, which gives
            // "42" padded on the right to five characters.
            if (Format[(int)low - 1] == '*') {
              sbFmt.Append(Args[(int)j]);
              j++;
              low++;
            } else {
              // Digit scanning stops before the last character (low < p), so the final character
              // is never taken as a digit and remains for the type letter.
              while (low < p && char.IsDigit(Format[(int)low - 1])) {
                sbFmt.Append(Format[(int)low - 1]);
                low++;
              }
            }

            if (low > p) {
              RaiseFormatError();
            }

            // A ':' means the digits just read were an argument index, not a width: they are
            // parsed into j, the item is cut back to "{0,", and the optional '-' and width are
            // read again. Example: "%1:5d" sets j to 1 and builds "{0,5:d}".
            if (Format[(int)low - 1] == ':') {

              low++;
              if (sbFmt.Length > 3) {
                string str = sbFmt.ToString(3, sbFmt.Length - 3);
                j = (uint)int.Parse(str);
                sbFmt.Length = 3;
              } else {
                // A ':' with no digits before it selects argument 0.
                j = 0;
              }

              if (Format[(int)low - 1] == '-') {
                sbFmt.Append('-');
                low++;
              }
              if (Format[(int)low - 1] == '*') {
                sbFmt.Append(Args[(int)j]);
                j++;
                low++;
              } else {
                while (low < p && char.IsDigit(Format[(int)low - 1])) {
                  sbFmt.Append(Format[(int)low - 1]);
                  low++;
                }
              }
            }

            // When no alignment was written the item is still "{0,", so the comma is dropped; for
            // example "%d" becomes "{0:d}".
            if (sbFmt.Length == 3) {
              sbFmt.Length = 2;
            }

            if (low > p) {
              RaiseFormatError();
            }

            // Precision example: for "%.2f", i becomes 2 (the 0-based position of '2') and the
            // scan leaves low on 'f', so count = 4 - 2 - 1 = 1 and "2" is copied after the type
            // letter, giving "{0:f2}".
            if ((Format[(int)low - 1] == '.')) {

              low++;
              if (Format[(int)low - 1] == '*') {

                // A '*' precision reads the next argument through Convert.ToUInt32, which throws
                // for values that don't fit; count -1 marks that i holds a value, not a position.
                i = global::System.Convert.ToUInt32(Args[(int)j]);
                count = -1;
                j++;
                low++;
              } else {

                i = low - 1;

                while (low < p && char.IsDigit(Format[(int)low - 1])) {
                  low++;
                }

                count = (int)(low - i) - 1;
              }

            } else {
              i = 0;
              count = 0;
            }

            // The type letter is mapped to a .NET standard format character, and any precision
            // follows it.
            sbFmt.Append(':');

            switch (Format[(int)low - 1]) {

              case 'D':
              case 'U':
              case 'd':
              case 'u':

                // d and u both map to .NET's decimal integer format.
                sbFmt.Append('d');
                break;

              case 'E':
              case 'F':
              case 'G':
              case 'N':
              case 'e':
              case 'f':
              case 'g':
              case 'n':

                sbFmt.Append(Format[(int)low - 1]);
                break;

              case 'X':
              case 'x':

                sbFmt.Append('X');
                break;

              case 'M':
              case 'm':

                // m maps to .NET currency format, which uses the currency symbol and patterns
                // overlaid on the provider.
                sbFmt.Append('c');
                break;

              case 'P':
              case 'p':

                // p is written as upper-case hexadecimal, the same as x.
                sbFmt.Append('X');
                break;

              case 'S':
              // s adds no format character, so the argument's default string form is used.
              case 's':
                break;

              default:
                RaiseFormatError();
                break;
            }

            // Precision digits are copied from Format in the digit form and appended as a number
            // in the '*' form; with no precision nothing is added.
            if (count > 0) {
              sbFmt.Append(Format, (int)i, count);
            } else if (count < 0) {
              sbFmt.Append(i);
            }

            sbFmt.Append('}');

            // IntPtr arguments are converted to an integer of the pointer's size (Int32 when
            // IntPtr.Size is 4, Int64 otherwise), so the format string is applied to an ordinary
            // integer.
            if (!(Args[(int)j] is global::System.IntPtr)) {
              Buffer.AppendFormat(Provider, sbFmt.ToString(), Args[(int)j]);
            } else if (global::System.IntPtr.Size == 4) {
              Buffer.AppendFormat(Provider, sbFmt.ToString(), ((global::System.IntPtr)Args[(int)j]).ToInt32());
            }
            else {
              Buffer.AppendFormat(Provider, sbFmt.ToString(), ((global::System.IntPtr)Args[(int)j]).ToInt64());
            }

            // After an item, j moves on, so consecutive specifiers without an index consume Args
            // in order.
            j = j + 1;

          } else {
            // Any character outside a specifier is copied as is.
            Buffer.Append(Format[(int)low - 1]);
          }

          // Steps past the type letter or the character just copied.
          low++;
        } while (low <= p);
      }

      // The returned count is the length of the whole builder, including any text it held before
      // this call.
      uint result = (uint)Buffer.Length;

      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="WideFormatStringObject"]/*' />
    public static string WideFormat([In] string AFormat, [In] params object[] Args) {

      // The Wide overloads forward directly to the matching Format, FmtStr and FormatBuf overloads
      // and add no behaviour of their own.
      string result = Format(AFormat, Args);

      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="WideFormatStringObjectTFormatSettings"]/*' />
    public static string WideFormat([In] string AFormat, [In] object[] Args,
      [In] TFormatSettings FormatSettings) {

      string result = Format(AFormat, Args, FormatSettings);

      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="WideFormatStringObjectIFormatProvider"]/*' />
    public static string WideFormat([In] string AFormat, [In] object[] Args,
      global::System.IFormatProvider Provider) {

      string result = Format(AFormat, Args, Provider);

      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="WideFmtStrStringStringObject"]/*' />
    public static void WideFmtStr(ref string AResult, [In] string AFormat, [In] params object[] Args) {

      FmtStr(ref AResult, AFormat, Args);
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="WideFmtStrStringStringObjectTFormatSettings"]/*' />
    public static void WideFmtStr(ref string AResult, [In] string AFormat, [In] object[] Args,
      [In] TFormatSettings FormatSettings) {

      FmtStr(ref AResult, AFormat, Args, FormatSettings);
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="WideFmtStrStringStringObjectIFormatProvider"]/*' />
    public static void WideFmtStr(ref string AResult, [In] string AFormat, [In] object[] Args,
      global::System.IFormatProvider Provider) {

      FmtStr(ref AResult, AFormat, Args, Provider);
    }

    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="WideFormatBufStringBuilderStringuintObject"]/*' />
    public static uint WideFormatBuf(ref StringBuilder ABuffer, [In] string AFormat, uint AFmtLen,
      [In] params object[] Args) {

      uint result = FormatBuf(ref ABuffer, AFormat, AFmtLen, Args);

      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="WideFormatBufStringBuilderStringuintObjectTFormatSettings"]/*' />
    public static uint WideFormatBuf(ref StringBuilder ABuffer, [In] string AFormat, uint AFmtLen,
      [In] object[] Args, [In] TFormatSettings FormatSettings) {

      uint result = FormatBuf(ref ABuffer, AFormat, AFmtLen, Args, FormatSettings);

      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="WideFormatBufStringBuilderStringuintObjectIFormatProvider"]/*' />
    public static uint WideFormatBuf(ref StringBuilder ABuffer, [In] string AFormat, uint AFmtLen,
      [In] object[] Args, global::System.IFormatProvider Provider) {

      uint result = FormatBuf(ref ABuffer, AFormat, AFmtLen, Args, Provider);

      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="StrToFloatStringExtended"]/*' />
    [return: Extended] public static double StrToFloat([In] string S) {

      double result;
      double dtemp;

      // On failure the SInvalidFloat message with S goes to ZDsbIAAH3, and dtemp keeps whatever
      // TryStrToFloat left in it.
      if (TryStrToFloat(S, out dtemp) == false) {
        string msg = System.bah(typeof(SysConst), "SInvalidFloat");
        object[] argsCons = new object[]
          {S};
        ZDsbIAAH3(msg, argsCons);
      }
      result = dtemp;
      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="StrToFloatStringExtendedTFormatSettings"]/*' />
    [return: Extended] public static double StrToFloat([In] string S, [In] TFormatSettings FormatSettings) {

      double result;
      double dtemp;

      if (TryStrToFloat(S, out dtemp, FormatSettings) == false) {

        string msg = System.bah(typeof(SysConst), "SInvalidFloat");
        object[] argsCons = new object[]
          {S};
        ZDsbIAAH3(msg, argsCons);
      }
      result = dtemp;
      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="StrToFloatStringExtendedIFormatProvider"]/*' />
    [return: Extended] public static double StrToFloat([In] string S, global::System.IFormatProvider Provider) {

      double result;
      double dtemp;

      if (TryStrToFloat(S, out dtemp, Provider) == false) {

        string msg = System.bah(typeof(SysConst), "SInvalidFloat");
        object[] argsCons = new object[]
          {S};
        ZDsbIAAH3(msg, argsCons);
      }
      result = dtemp;
      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="StrToFloatDefStringExtendedExtended"]/*' />
    [return: Extended] public static double StrToFloatDef([In] string S, [In] [Extended] double Default) {

      double result;
      double dtemp;

      // Only a successful parse is returned; any rejected text gives Default.
      if (TryStrToFloat(S, out dtemp) == true) {
        result = dtemp;
      } else {
        result = Default;
      }
      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="StrToFloatDefStringExtendedExtendedTFormatSettings"]/*' />
    [return: Extended] public static double StrToFloatDef([In] string S, [In] [Extended] double Default,
      [In] TFormatSettings FormatSettings) {

      double result;
      double dtemp;

      if (TryStrToFloat(S, out dtemp, FormatSettings) == true) {
        result = dtemp;
      } else {
        result = Default;
      }
      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="StrToFloatDefStringExtendedExtendedIFormatProvider"]/*' />
    [return: Extended] public static double StrToFloatDef([In] string S, [In] [Extended] double Default,
      global::System.IFormatProvider Provider) {

      double result;
      double dtemp;

      if (TryStrToFloat(S, out dtemp, Provider) == true) {
        result = dtemp;
      } else {
        result = Default;
      }

      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="TryStrToFloatStringExtended"]/*' />
    public static bool TryStrToFloat([In] string S, out double Value) {

      NumberFormatInfo nfInfo;
      bool result;

      // The culture's format is cloned and given the global separators but not the currency
      // fields, since only number parsing follows.
      nfInfo = Thread.CurrentThread.CurrentCulture.NumberFormat.Clone() as NumberFormatInfo;

      ApplyGlobalSettings(nfInfo, false);

      result = TryStrToFloat(S, out Value, nfInfo);

      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="TryStrToFloatStringExtendedTFormatSettings"]/*' />
    public static bool TryStrToFloat([In] string S, out double Value, [In] TFormatSettings FormatSettings) {

      NumberFormatInfo nfInfo;
      bool result;

      // Separators come from FormatSettings instead of the class-wide fields; the clone keeps the
      // thread's culture unchanged.
      nfInfo = Thread.CurrentThread.CurrentCulture.NumberFormat.Clone() as NumberFormatInfo;

      ApplyFormatSettings(nfInfo, false, FormatSettings);

      result = TryStrToFloat(S, out Value, nfInfo);

      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="TryStrToFloatStringExtendedIFormatProvider"]/*' />
    public static bool TryStrToFloat([In] string S, out double Value, global::System.IFormatProvider Provider) {

      // NumberStyles.Float accepts surrounding whitespace, a leading sign, a decimal point and an
      // exponent, but no group separators or currency symbol; with '.' as the decimal separator,
      // "1e3" parses to 1000 while "1,000" is rejected. A null S returns false.
      return double.TryParse(S, NumberStyles.Float, Provider, out Value);
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="TryStrToFloatStringSingle"]/*' />
    public static bool TryStrToFloat([In] string S, out float Value) {

      double dtemp;
      bool result;

      // Value starts at 0 so it is defined when parsing fails.
      Value = 0;
      result = TryStrToFloat(S, out dtemp);

      float f;
      if (result) {

        // A finite double outside float's range becomes infinity when narrowed; that case, like
        // text that parses to NaN, throws OverflowException instead of returning false. Example:
        // "1e39" parses as a double but exceeds float's maximum of about 3.4e38, so it throws.
        Value = !float.IsInfinity(f = (float)dtemp) && !float.IsNaN(f) ? f : throw new global::System.OverflowException();
      }
      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="TryStrToFloatStringSingleTFormatSettings"]/*' />
    public static bool TryStrToFloat([In] string S, out float Value, [In] TFormatSettings FormatSettings) {

      double dtemp;
      bool result;

      Value = 0;
      // Same narrowing as the overload above, with the double parsed under FormatSettings.
      result = TryStrToFloat(S, out dtemp, FormatSettings);

      float f;

      if (result) {

        Value = !float.IsInfinity(f = (float)dtemp) && !float.IsNaN(f) ? f : throw new global::System.OverflowException();
      }
      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="TryStrToFloatStringSingleIFormatProvider"]/*' />
    public static bool TryStrToFloat([In] string S, out float Value, global::System.IFormatProvider Provider) {

      double dtemp;
      bool result;

      Value = 0;
      // Same narrowing again, with the double parsed through the given provider.
      result = TryStrToFloat(S, out dtemp, Provider);

      float f;

      if (result) {

        Value = !float.IsInfinity(f = (float)dtemp) && !float.IsNaN(f) ? f : throw new global::System.OverflowException();
      }
      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="StrToCurrStringCurrency"]/*' />
    public static Elrevia.Delphi.Currency StrToCurr([In] string S) {

      Elrevia.Delphi.Currency result;

      // TryStrToCurr does the parsing; on failure the SInvalidFloat message with S goes to
      // ZDsbIAAH3.
      if (TryStrToCurr(S, out result) == false) {
        string msg = System.bah(typeof(SysConst), "SInvalidFloat");
        object[] argsCons = new object[]
          {S};
        ZDsbIAAH3(msg, argsCons);
      }
      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="StrToCurrStringCurrencyTFormatSettings"]/*' />
    public static Elrevia.Delphi.Currency StrToCurr([In] string S, [In] TFormatSettings FormatSettings) {

      Elrevia.Delphi.Currency result;

      if (TryStrToCurr(S, out result, FormatSettings) == false) {

        string msg = System.bah(typeof(SysConst), "SInvalidFloat");
        object[] argsCons = new object[]
          {S};
        ZDsbIAAH3(msg, argsCons);
      }
      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="StrToCurrStringCurrencyIFormatProvider"]/*' />
    public static Elrevia.Delphi.Currency StrToCurr([In] string S, global::System.IFormatProvider Provider) {

      Elrevia.Delphi.Currency result;

      if (TryStrToCurr(S, out result, Provider) == false) {

        string msg = System.bah(typeof(SysConst), "SInvalidFloat");
        object[] argsCons = new object[]
          {S};
        ZDsbIAAH3(msg, argsCons);
      }
      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="StrToCurrDefStringCurrencyCurrency"]/*' />
    public static Elrevia.Delphi.Currency StrToCurrDef([In] string S, [In] Elrevia.Delphi.Currency Default) {

      Elrevia.Delphi.Currency result;

      // Any text TryStrToCurr rejects yields Default.
      if (TryStrToCurr(S, out result) == false) {
        result = Default;
      }

      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="StrToCurrDefStringCurrencyCurrencyTFormatSettings"]/*' />
    public static Elrevia.Delphi.Currency StrToCurrDef([In] string S, [In] Elrevia.Delphi.Currency Default,
      [In] TFormatSettings FormatSettings) {

      Elrevia.Delphi.Currency result;

      if (TryStrToCurr(S, out result, FormatSettings) == false) {
        result = Default;
      }

      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="StrToCurrDefStringCurrencyCurrencyIFormatProvider"]/*' />
    public static Elrevia.Delphi.Currency StrToCurrDef([In] string S, [In] Elrevia.Delphi.Currency Default,
      global::System.IFormatProvider Provider) {

      Elrevia.Delphi.Currency result;

      if (TryStrToCurr(S, out result, Provider) == false) {
        result = Default;
      }

      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="TryStrToCurrStringCurrency"]/*' />
    public static bool TryStrToCurr([In] string S, out Elrevia.Delphi.Currency Value) {

      NumberFormatInfo nfInfo;
      bool result;

      // Currency parsing uses the same cloned, overlaid NumberFormatInfo as float parsing, without
      // the currency fields, and passes it on to the overload that takes a provider.
      nfInfo = Thread.CurrentThread.CurrentCulture.NumberFormat.Clone() as NumberFormatInfo;

      ApplyGlobalSettings(nfInfo, false);

      result = TryStrToCurr(S, out Value, nfInfo);

      return result;
    }


    /// <include file='Elrevia/Vcl/Units/SysUtils.xml' path='//Member[@name="TryStrToCurrStringCurrencyTFormatSettings"]/*' />
    public static bool TryStrToCurr([In] string S, out Elrevia.Delphi.Currency Value,
      [In] TFormatSettings FormatSettings) {

      NumberFormatInfo nfInfo;
      bool result;

      nfInfo = Thread.CurrentThread.CurrentCulture.NumberFormat.Clone() as NumberFormatInfo;

      // As in the parameterless overload, except that the separators come from FormatSettings
      // rather than the class-wide fields.
      ApplyFormatSettings(nfInfo, false, FormatSettings);

      result = TryStrToCurr(S, out Value, nfInfo);

      return result;
    }

  }
}
