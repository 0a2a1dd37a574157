/*
 * Delphi-style SysUtils routines built on .NET: date/time text, OS error exceptions, multi-byte
 * ANSI string measuring, locale settings and FileStream-based file I/O. Date/time formatting
 * converts Delphi formats with ConvertDelphiDateTimeFormat, and locale loading converts .NET
 * patterns back with ConvertClrDateTimeFormat. The MBCS routines read the shared LeadBytes set and
 * SysLocale.FarEast, which InitSysLocale sets when GetFormatSettings runs, and they call one
 * another through NextCharIndex and CountChars. RaiseLastWin32Error and Win32Check lead into
 * RaiseLastOSError. The file reads and writes report -1 for a null handle, an empty count or a
 * size that does not match the type.
 */
#pragma warning disable

namespace Elrevia.Vcl.Units
{
  using System;
  using System.IO;
  using System.Runtime.InteropServices;
  using System.Text;
  using Elrevia.Delphi;
  using Elrevia.Vcl;

  public sealed partial class SysUtils
  {
    /// <summary>
    /// Builds a private DateTimeFormatInfo from FormatSettings and hands it to the IFormatProvider
    /// overload. Cloning the current culture's info gives a writable copy, so the thread's culture
    /// is not changed. FormatSettings needs at least 12 short and long month names, and day-name
    /// arrays of the 7 entries DayNames accepts.
    /// </summary>
    public static void DateTimeToString(ref string Result, [In] string Format, Elrevia.Delphi.TDateTime ADateTime, [In] TFormatSettings FormatSettings)
    {
      System.Globalization.DateTimeFormatInfo Info = default(System.Globalization.DateTimeFormatInfo);
      string[] monthNames1 = new string[13];
      string[] monthNames2 = new string[13];

      Info = System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.Clone() as System.Globalization.DateTimeFormatInfo;

      // The converted custom format reads these values: '/' takes DateSeparator, ':' takes
      // TimeSeparator, 't' and 'tt' take the designators, MMM and MMMM the month names, and ddd
      // and dddd the day names.
      Info.DateSeparator = FormatSettings.DateSeparator;
      Info.ShortDatePattern = ConvertDelphiDateTimeFormat(FormatSettings.ShortDateFormat);
      Info.LongDatePattern = ConvertDelphiDateTimeFormat(FormatSettings.LongDateFormat);
      Info.TimeSeparator = FormatSettings.TimeSeparator;
      Info.AMDesignator = FormatSettings.TimeAMString;
      Info.PMDesignator = FormatSettings.TimePMString;
      Info.ShortTimePattern = ConvertDelphiDateTimeFormat(FormatSettings.ShortTimeFormat);
      Info.LongTimePattern = ConvertDelphiDateTimeFormat(FormatSettings.LongTimeFormat);
      // .NET requires 13-entry month arrays, so the 12 names are copied and the last slot is set
      // to an empty string.
      System.Array.Copy(FormatSettings.ShortMonthNames, monthNames1, 12);
      monthNames1[12] = "";
      System.Array.Copy(FormatSettings.LongMonthNames, monthNames2, 12);
      monthNames2[12] = "";
      Info.AbbreviatedMonthNames = monthNames1;
      Info.MonthNames = monthNames2;

      Info.AbbreviatedDayNames = FormatSettings.ShortDayNames;
      Info.DayNames = FormatSettings.LongDayNames;

      DateTimeToString(ref Result, Format, ADateTime, Info);
    }

    /// <summary>
    /// Converts the Delphi format (a null or empty one becomes "c") and lets ADateTime.ToString
    /// apply it with Provider's separators and names.
    /// </summary>
    public static void DateTimeToString(ref string Result, [In] string Format, Elrevia.Delphi.TDateTime ADateTime, System.IFormatProvider Provider)
    {
      Result = ADateTime.ToString(ConvertDelphiDateTimeFormat(Format), Provider);
    }

    /// <summary>
    /// Separators and names come from the current culture rather than from the unit's fields.
    /// </summary>
    public static void DateTimeToString(ref string Result, [In] string Format, Elrevia.Delphi.TDateTime ADateTime)
    {
      DateTimeToString(ref Result, Format, ADateTime, System.Globalization.CultureInfo.CurrentCulture);
    }

    public static Elrevia.Delphi.TDateTime MinDateTime()
    {
      Elrevia.Delphi.TDateTime Result;
      Result = TDateTime.MinValue();
      return Result;
    }

    public static Elrevia.Delphi.TDateTime MaxDateTime()
    {
      Elrevia.Delphi.TDateTime Result;
      Result = TDateTime.MaxValue();
      return Result;
    }

    /// <summary>
    /// Accepts values from -657434 up to but not including Int(2958465.0)+1 = 2958466, so
    /// 2958465.99 passes and 2958466 fails. On failure AResult gets the default TDateTime.
    /// </summary>
    public static bool TryFloatToDateTime([Elrevia.Delphi.Extended][In] double Value, out Elrevia.Delphi.TDateTime AResult)
    {
      bool Result;
      Result = Value >= -657434 && Value < Elrevia.Delphi.Units.System.Int(2958465.0)+1;
      if (Result)
        AResult = Value;
      else
        AResult = default(Elrevia.Delphi.TDateTime);
      return Result;
    }

    /// <summary>
    /// An out-of-range value raises EConvertError through ZDsbIAAH3, with a message formatted with
    /// Value.
    /// </summary>
    public static Elrevia.Delphi.TDateTime FloatToDateTime([Elrevia.Delphi.Extended][In] double Value)
    {
      Elrevia.Delphi.TDateTime Result;
      if (!TryFloatToDateTime(Value, out Result))
        ZDsbIAAH3(Elrevia.Delphi.Units.System.bah(typeof(SysConst), cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUwB5AHMAQwBvAG4AcwB0ADoAUwBJAG4AdgBhAGwAaQBkAEQAYQB0AGUAVABpAG0AZQBGAGwAbwBhAHQA")), new object[] { Value });
      return Result;
    }

    public static void Sleep(uint milliseconds)
    {
      // uint.MaxValue becomes -1 after the cast, and Thread.Sleep treats -1 as an infinite wait.
      System.Threading.Thread.Sleep((int)milliseconds);
    }

    /// <summary>
    /// Fills a 256-character buffer through dq.xAmcwbCfc and uses its return value as the text
    /// length, so a zero return gives an empty string.
    /// </summary>
    public static string SysErrorMessage(int ErrorCode)
    {
      int Len;
      StringBuilder Buffer = new StringBuilder(256);
      Len = (int)WindowsUnitCalls.dq.xAmcwbCfc(0x3200, System.IntPtr.Zero, (uint)ErrorCode, 0, Buffer, 256, System.IntPtr.Zero);
      // Trims trailing periods and characters below code 33 (space, tab, CR, LF and other control
      // characters), so text ending in ".\r\n" loses all three.
      while (Len > 0)
      {
        char ch;
        ch = Buffer[Len - 1];
        if (ch < 33u || ch == '.')
          Len--;
        else
          break;
      }

      Buffer.Length = Len;
      return Buffer.ToString();
    }

    public static void RaiseLastOSError()
    {
      // Passes the code from GetLastError on to the overload below.
      RaiseLastOSError(Elrevia.Delphi.Units.System.GetLastError());
    }

    /// <summary>
    /// A nonzero code gives an EOSError whose message is formatted from the code and its
    /// SysErrorMessage text, and zero gives one with a fixed message. ErrorCode is set in both
    /// cases before the throw, so a handler can read it even for zero.
    /// </summary>
    public static void RaiseLastOSError(int LastError)
    {
      EOSError E;
      E = (LastError != 0) ? ((EOSError.CreateFmt(EOSError.ip.bij, Elrevia.Delphi.Units.System.bah(typeof(SysConst), cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUwB5AHMAQwBvAG4AcwB0ADoAUwBPAFMARQByAHIAbwByAA==")), new object[] { LastError, SysErrorMessage(LastError) })) as EOSError) : (new EOSError(Elrevia.Delphi.Units.System.bah(typeof(SysConst), cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUwB5AHMAQwBvAG4AcwB0ADoAUwBVAG4AawBPAFMARQByAHIAbwByAA=="))));
      E.ErrorCode = (uint)LastError;
      throw E;
    }

    public static void RaiseLastWin32Error()
    {
      RaiseLastOSError();
    }

    /// <summary>
    /// A zero RetVal raises from the last OS error through RaiseLastWin32Error and
    /// RaiseLastOSError. Any nonzero value comes back unchanged, so a call can be wrapped inline.
    /// </summary>
    public static Elrevia.Delphi.LongBool Win32Check(Elrevia.Delphi.LongBool RetVal)
    {
      Elrevia.Delphi.LongBool Result;
      if (((int)(RetVal) == 0))
        RaiseLastWin32Error();
      Result = RetVal;
      return Result;
    }

    /// <summary>
    /// For a System.Exception whose innermost exception differs, a trailing '.' of the outer
    /// message is passed to bds with ':' and the message is joined with the innermost one's
    /// message. The innermost exception's stack trace is then added. A non-Exception object is
    /// formatted from its ToString.
    /// </summary>
    public static string ExceptionErrorMessage(object AExceptObject)
    {
      string Result;
      if (AExceptObject is System.Exception)
      {
        System.Exception LException = AExceptObject as System.Exception;
        string LMessage = LException.Message;
        System.Exception LBase;
        // GetBaseException of the innermost exception is that same exception, so once LException
        // becomes LBase the next pass breaks. The merge happens at most once, however deep the
        // chain is.
        while (true)
        {
          LBase = LException.GetBaseException();
          if (!object.Equals(LBase, LException))
          {
            if (Elrevia.Delphi.Units.System.bdb(LMessage, "") != 0)
              if (LMessage[((LMessage != null) ? LMessage.Length : 0) - 1] == '.')
                Elrevia.Delphi.Units.System.bds(ref LMessage, ((LMessage != null) ? LMessage.Length : 0) - 1, ':');
            LMessage = Format(cs.akt(""), new object[] { LMessage, LBase.Message });
            LException = LBase;
          }
          else
            break;
        }

        // LException is now the innermost exception, so its StackTrace is the one shown.
        Result = Format(Elrevia.Delphi.Units.System.bah(typeof(SysConst), cs.akt("")), new object[] { LMessage, LException.StackTrace });
      }
      else
        Result = Format(Elrevia.Delphi.Units.System.bah(typeof(SysConst), cs.akt("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUwB5AHMAQwBvAG4AcwB0ADoAUwBOAG8AbgBzAHQAYQBuAGQAYQByAGQARQB4AGMAZQBwAHQAaQBvAG4A")), new object[] { AExceptObject.ToString() });
      return Result;
    }

    /// <summary>
    /// Console programs get the message on the text output, followed by bbg. Other programs pass it
    /// to dq.yW75CC5WAv along with a second text from bah. ExceptAddr takes no part.
    /// </summary>
    public static void ShowException(object AExceptObject, nint ExceptAddr)
    {
      string LMessage = ExceptionErrorMessage(AExceptObject);
      if (Elrevia.Delphi.Units.System.IsConsole)
      {
        Elrevia.Delphi.TextOutput.Output.WriteWideString(LMessage, 0).WriteLn();
        Elrevia.Delphi.Units.System.bbg();
      }
      else
        WindowsUnitCalls.dq.yW75CC5WAv(System.IntPtr.Zero, LMessage, Elrevia.Delphi.Units.System.bah(typeof(SysConst), cs.akt("")), 0x2010);
    }

    /// <summary>
    /// Classifies the byte at 1-based Index. The first byte is a lead byte or a single byte by
    /// LeadBytes alone. For later bytes, the run of lead bytes just before Index is counted
    /// backwards: an odd run means the last of them pairs with this byte, making it a trail byte.
    /// </summary>
    internal static TMbcsByteType ByteTypeTest([In] Elrevia.Delphi.AnsiString S, int Index)
    {
      int I;
      TMbcsByteType Result = TMbcsByteType.mbSingleByte;
      if (Elrevia.Delphi.Units.System.bdb(Elrevia.Delphi.Units.System.bed(S.Data), "") != 0)
      {
        if (Index == 1)
        {
          if (TLeadBytes.op_In((Elrevia.Delphi.AnsiChar)S.Data[0], LeadBytes))
            Result = TMbcsByteType.mbLeadByte;
        }
        else
        {
          for (I = Index - 1; (I >= 1 && TLeadBytes.op_In((Elrevia.Delphi.AnsiChar)S.Data[I - 1], LeadBytes)); I--)
          {
          }

          if ((Index - I)%2 == 0)
            Result = TMbcsByteType.mbTrailByte;
          else if (TLeadBytes.op_In((Elrevia.Delphi.AnsiChar)S.Data[Index-1], LeadBytes))
            Result = TMbcsByteType.mbLeadByte;
        }
      }

      return Result;
    }

    /// <summary>
    /// The byte test runs only when SysLocale.FarEast is set; otherwise every byte counts as
    /// single.
    /// </summary>
    public static TMbcsByteType ByteType([In] Elrevia.Delphi.AnsiString S, int Index)
    {
      TMbcsByteType Result = TMbcsByteType.mbSingleByte;
      if (SysLocale.FarEast)
        Result = ByteTypeTest(S, Index);
      return Result;
    }

    /// <summary>
    /// A UTF-16 string has no lead or trail bytes here, whatever Index is.
    /// </summary>
    public static TMbcsByteType ByteType([In] string S, int Index)
    {
      TMbcsByteType Result = TMbcsByteType.mbSingleByte;
      return Result;
    }

    /// <summary>
    /// MaxLen is first clamped to S's byte length. ByteToCharIndex then counts the characters that
    /// start within those bytes.
    /// </summary>
    public static int ByteToCharLen([In] Elrevia.Delphi.AnsiString S, int MaxLen)
    {
      int Result;
      if (((S.Data != null) ? S.Data.Length : 0) < MaxLen)
        MaxLen = (S.Data != null) ? S.Data.Length : 0;
      Result = ByteToCharIndex(S, MaxLen);
      return Result;
    }

    /// <summary>
    /// Each UTF-16 character counts once: the result is the smaller of S's length (0 for null) and
    /// MaxLen.
    /// </summary>
    public static int ByteToCharLen([In] string S, int MaxLen)
    {
      int Result;
      Result = (S != null) ? S.Length : 0;
      if (Result > MaxLen)
        Result = MaxLen;
      return Result;
    }

    /// <summary>
    /// Walks S one character at a time from byte 1 until MaxByte characters are counted or the walk
    /// reaches the last byte. MaxChar gets the count, and MaxLen gets the 1-based byte position
    /// where the walk ended.
    /// </summary>
    internal static void CountChars([In] Elrevia.Delphi.AnsiString S, int MaxByte, ref int MaxChar, ref int MaxLen)
    {
      int Len, CharCount;
      int StrLen;
      StrLen = (S.Data != null) ? S.Data.Length : 0;
      CharCount = 1;
      Len = 1;
      while (Len < StrLen && CharCount < MaxByte)
      {
        CharCount++;
        if (TLeadBytes.op_In((Elrevia.Delphi.AnsiChar)S.Data[Len - 1], LeadBytes))
          Len = NextCharIndex(S, Len);
        else
          Len++;
      }

      // When the limit stopped the walk on a lead byte, Len moves to that character's last byte.
      // Example: with S = 'A', lead, trail and MaxByte 2, the loop ends with CharCount 2 at Len 2,
      // a lead byte. If CharNextLength gives 2, Len becomes 2 + 2 - 1 = 3.
      if ((CharCount == MaxByte) && (Len < StrLen) && TLeadBytes.op_In((Elrevia.Delphi.AnsiChar)S.Data[Len - 1], LeadBytes))
        Len = NextCharIndex(S, Len) - 1;
      MaxChar = CharCount;
      MaxLen = Len;
    }

    /// <summary>
    /// Gives the bytes taken by the first MaxLen characters, and 0 when MaxLen is 0 or less.
    /// Outside a FarEast locale each byte is a character, so the clamped MaxLen is the answer. In a
    /// FarEast locale CountChars finds where the bytes end, and that end is clamped to the length.
    /// </summary>
    public static int CharToByteLen([In] Elrevia.Delphi.AnsiString S, int MaxLen)
    {
      int Result = 0;
      int MaxChar = 0;
      if (MaxLen > 0)
      {
        if (MaxLen > ((S.Data != null) ? S.Data.Length : 0))
          MaxLen = (S.Data != null) ? S.Data.Length : 0;
        if (SysLocale.FarEast)
        {
          CountChars(S, MaxLen, ref MaxChar, ref Result);
          if (Result > ((S.Data != null) ? S.Data.Length : 0))
            Result = (S.Data != null) ? S.Data.Length : 0;
        }
        else
          Result = MaxLen;
      }

      return Result;
    }

    /// <summary>
    /// Counts two bytes per UTF-16 character: "abc" with MaxLen 2 gives 4, and with MaxLen 5 gives
    /// 6.
    /// </summary>
    public static int CharToByteLen([In] string S, int MaxLen)
    {
      int Result;
      if (((S != null) ? S.Length : 0) > MaxLen)
        Result = MaxLen << 1;
      else
        Result = ((S != null) ? S.Length : 0) << 1;
      return Result;
    }

    /// <summary>
    /// Counts the characters that start within the first Index bytes. An Index outside 1 to the
    /// byte length gives 0, and outside a FarEast locale the count is Index itself.
    /// </summary>
    public static int ByteToCharIndex([In] Elrevia.Delphi.AnsiString S, int Index)
    {
      int Result;
      int I;
      Result = 0;
      if (Index > 0)
      {
        if (Index <= ((S.Data != null) ? S.Data.Length : 0))
        {
          Result = Index;
          if (SysLocale.FarEast)
          {
            I = 1;
            Result = 0;
            while (I <= Index)
            {
              if (TLeadBytes.op_In((Elrevia.Delphi.AnsiChar)S.Data[I - 1], LeadBytes))
                I = NextCharIndex(S, I);
              else
                I++;
              Result++;
            }
          }
        }
      }

      return Result;
    }

    public static int ByteToCharIndex([In] string S, int Index)
    {
      int Result = Index;
      return Result;
    }

    /// <summary>
    /// Gives the 1-based byte where character number Index starts, or 0. Outside a FarEast locale,
    /// or for Index 1, the answer is Index. Otherwise CountChars measures the first Index - 1
    /// characters, and the following byte is the answer if that many characters were found and
    /// bytes remain.
    /// </summary>
    public static int CharToByteIndex([In] Elrevia.Delphi.AnsiString S, int Index)
    {
      int MaxChar = 0, MaxLen = 0;
      int Result = 0;
      if (Index > 0 && Index <= ((S.Data != null) ? S.Data.Length : 0))
      {
        if (Index > 1 && SysLocale.FarEast)
        {
          // Example: with S = 'A', lead, trail, 'B' and Index 3, CountChars(S, 2) gives MaxChar 2
          // and MaxLen 3 when the pair is two bytes, so 'B' starts at byte 4.
          CountChars(S, Index-1, ref MaxChar, ref MaxLen);
          if ((MaxChar >= Index - 1) && (MaxLen < ((S.Data != null) ? S.Data.Length : 0)))
            Result = MaxLen + 1;
          else
            Result = 0;
        }
        else
          Result = Index;
      }

      return Result;
    }

    public static int CharToByteIndex([In] string S, int Index)
    {
      int Result = Index;
      return Result;
    }

    /// <summary>
    /// Copies S's text, as bed gives it, into unmanaged ANSI memory and moves the pointer on by the
    /// 0-based Index. The result is how far the pointer returned by dq.apa lies past that position.
    /// The finally block frees the memory even when the call throws.
    /// </summary>
    internal static int CharNextLength([In] Elrevia.Delphi.AnsiString S, int Index)
    {
      int Result;
      System.IntPtr P, PNext;
      P = System.Runtime.InteropServices.Marshal.StringToHGlobalAnsi(Elrevia.Delphi.Units.System.bed(S.Data));
      try
      {
        PNext = new System.IntPtr(P.ToInt64() + Index);
        Result = (int)(((System.IntPtr)WindowsUnitCalls.dq.apa(PNext)).ToInt64() - PNext.ToInt64());
      }
      finally
      {
        System.Runtime.InteropServices.Marshal.FreeHGlobal(P);
      }
      return Result;
    }

    /// <summary>
    /// Index is 1-based, and the 0-based position goes to CharNextLength. Without FarEast, or on a
    /// byte outside LeadBytes, the length is 1.
    /// </summary>
    public static int CharLength([In] Elrevia.Delphi.AnsiString S, int Index)
    {
      int Result = 1;
      if (SysLocale.FarEast && TLeadBytes.op_In((Elrevia.Delphi.AnsiChar)S.Data[Index - 1], LeadBytes))
        Result = CharNextLength(S, Index - 1);
      return Result;
    }

    /// <summary>
    /// Each UTF-16 character is taken as two bytes, as in CharToByteLen.
    /// </summary>
    public static int CharLength([In] string S, int Index)
    {
      int Result = 2;
      return Result;
    }

    /// <summary>
    /// Gives the 1-based index of the next character: one further for a single byte, and
    /// CharNextLength further for a lead byte in a FarEast locale. CountChars and ByteToCharIndex
    /// step through S with it.
    /// </summary>
    public static int NextCharIndex([In] Elrevia.Delphi.AnsiString S, int Index)
    {
      int Result = Index + 1;
      if (SysLocale.FarEast && TLeadBytes.op_In((Elrevia.Delphi.AnsiChar)S.Data[Index - 1], LeadBytes))
        Result = Index + CharNextLength(S, Index - 1);
      return Result;
    }

    public static int NextCharIndex([In] string S, int Index)
    {
      int Result = Index + 1;
      return Result;
    }

    /// <summary>
    /// Reads locale data for ALcid into a 7-character buffer through dq.oWCzrEFZa and parses it
    /// with StrToIntDef. Text that does not parse falls back to the value from dq.bOGd8kWBV.
    /// </summary>
    internal static int LCIDToCodePage(uint ALcid)
    {
      int Result;
      StringBuilder LastName = new StringBuilder(7);
      WindowsUnitCalls.dq.oWCzrEFZa(ALcid, 0x1004, LastName, LastName.Capacity);
      Result = StrToIntDef(LastName.ToString(), (int)WindowsUnitCalls.dq.bOGd8kWBV());
      return Result;
    }

    /// <summary>
    /// Sets SysLocale from the current culture's LCID and keeps the preset 0x0409, 0x0009 and
    /// 0x0001 when the LCID is 0. PriLangID is the low 10 bits of the low 16 and SubLangID the bits
    /// above them: 0x0409 splits into 0x009 and 1.
    /// </summary>
    internal static void InitSysLocale()
    {
      uint I;
      ushort L;

      SysLocale.DefaultLCID = 0x0409;
      SysLocale.PriLangID = 0x0009;
      SysLocale.SubLangID = 0x0001;
      I = (uint)System.Threading.Thread.CurrentThread.CurrentCulture.LCID;
      if (I != 0)
        SysLocale.DefaultLCID = (int)I;
      L = (ushort)I;
      if (L != 0)
      {
        SysLocale.PriLangID = (int)(L & 0x3FF);
        SysLocale.SubLangID = L >> 10;
      }

      // With a platform value of 2 and a major version above 4, both MiddleEast and FarEast are
      // set. Otherwise each flag comes from a nonzero dq.apf result. The MBCS routines above take
      // their FarEast branch on this flag.
      if (Win32Platform == 2 && Win32MajorVersion > 4)
      {
        SysLocale.MiddleEast = true;
        SysLocale.FarEast = true;
      }
      else
      {
        SysLocale.MiddleEast = (WindowsUnitCalls.dq.apf(74) != 0);
        SysLocale.FarEast = (WindowsUnitCalls.dq.apf(42) != 0);
      }
    }

    /// <summary>
    /// Fills the unit's global settings from the current thread culture, running InitSysLocale
    /// first so SysLocale matches the same culture. ConvertClrDateTimeFormat turns the date and
    /// time patterns into Delphi formats.
    /// </summary>
    public static void GetFormatSettings()
    {
      int I;
      System.Globalization.DateTimeFormatInfo Info;
      System.Globalization.NumberFormatInfo NumInfo;
      InitSysLocale();
      NumInfo = System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat;
      CurrencyString = NumInfo.CurrencySymbol;
      CurrencyFormat = (byte)NumInfo.CurrencyPositivePattern;
      NegCurrFormat = (byte)NumInfo.CurrencyNegativePattern;
      ThousandSeparator = NumInfo.NumberGroupSeparator;
      DecimalSeparator = NumInfo.NumberDecimalSeparator;
      CurrencyDecimals = (byte)NumInfo.CurrencyDecimalDigits;
      Info = System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat;
      DateSeparator = Info.DateSeparator;
      ShortDateFormat = ConvertClrDateTimeFormat(Info.ShortDatePattern);
      LongDateFormat = ConvertClrDateTimeFormat(Info.LongDatePattern);
      TimeSeparator = Info.TimeSeparator;
      TimeAMString = Info.AMDesignator;
      TimePMString = Info.PMDesignator;
      ShortTimeFormat = ConvertClrDateTimeFormat(Info.ShortTimePattern);
      LongTimeFormat = ConvertClrDateTimeFormat(Info.LongTimePattern);
      // .NET month arrays have 13 entries, and only the first 12 are copied. The 7 day names start
      // at Sunday, as in DayNames.
      I = 0;
      do
      {
        ShortMonthNames[I + 1 - 1] = Info.AbbreviatedMonthNames[I];
        LongMonthNames[I + 1 - 1] = Info.MonthNames[I];
        I++;
      }
      while (I != 12);
      I = 0;
      do
      {
        ShortDayNames[I + 1 - 1] = Info.AbbreviatedDayNames[I];
        LongDayNames[I + 1 - 1] = Info.DayNames[I];
        I++;
      }
      while (I != 7);
      ListSeparator = System.Threading.Thread.CurrentThread.CurrentCulture.TextInfo.ListSeparator;
    }

    /// <summary>
    /// Fills the given FormatSettings for LCID, or for the current culture's LCID when
    /// dq.Gy2bjhZE5i returns 0. Its month and day arrays must already hold 12 and 7 entries,
    /// because they are written by index. An LCID that .NET does not know makes the CultureInfo
    /// constructor throw.
    /// </summary>
    public static void GetLocaleFormatSettings(int LCID, ref TFormatSettings FormatSettings)
    {
      int I;
      System.Globalization.CultureInfo Info;
      int LElLCID;
      if ((int)WindowsUnitCalls.dq.Gy2bjhZE5i((uint)LCID, 1u) != 0)
        LElLCID = LCID;
      else
        LElLCID = System.Threading.Thread.CurrentThread.CurrentCulture.LCID;
      Info = new System.Globalization.CultureInfo(LElLCID);
      FormatSettings.CurrencyString = Info.NumberFormat.CurrencySymbol;
      FormatSettings.CurrencyFormat = (byte)Info.NumberFormat.CurrencyPositivePattern;
      FormatSettings.NegCurrFormat = (byte)Info.NumberFormat.CurrencyNegativePattern;
      FormatSettings.ThousandSeparator = Info.NumberFormat.NumberGroupSeparator;
      FormatSettings.DecimalSeparator = Info.NumberFormat.NumberDecimalSeparator;
      FormatSettings.CurrencyDecimals = (byte)Info.NumberFormat.CurrencyDecimalDigits;
      FormatSettings.DateSeparator = Info.DateTimeFormat.DateSeparator;
      FormatSettings.ShortDateFormat = ConvertClrDateTimeFormat(Info.DateTimeFormat.ShortDatePattern);
      FormatSettings.LongDateFormat = ConvertClrDateTimeFormat(Info.DateTimeFormat.LongDatePattern);
      FormatSettings.TimeSeparator = Info.DateTimeFormat.TimeSeparator;
      FormatSettings.TimeAMString = Info.DateTimeFormat.AMDesignator;
      FormatSettings.TimePMString = Info.DateTimeFormat.PMDesignator;
      FormatSettings.ShortTimeFormat = ConvertClrDateTimeFormat(Info.DateTimeFormat.ShortTimePattern);
      FormatSettings.LongTimeFormat = ConvertClrDateTimeFormat(Info.DateTimeFormat.LongTimePattern);
      I = 0;
      do
      {
        FormatSettings.ShortMonthNames[I + 1 - 1] = Info.DateTimeFormat.AbbreviatedMonthNames[I];
        FormatSettings.LongMonthNames[I + 1 - 1] = Info.DateTimeFormat.MonthNames[I];
        I++;
      }
      while (I != 12);
      I = 0;
      do
      {
        FormatSettings.ShortDayNames[I + 1 - 1] = Info.DateTimeFormat.AbbreviatedDayNames[I];
        FormatSettings.LongDayNames[I + 1 - 1] = Info.DateTimeFormat.DayNames[I];
        I++;
      }
      while (I != 7);
      FormatSettings.ListSeparator = Info.TextInfo.ListSeparator;
    }

    /// <summary>
    /// The low two bits of Mode choose the access from JEOE8SOsw (0 Read, 1 Write, 2 ReadWrite),
    /// bits 4 to 7 index col for the share mode, and an access value of 3 gives null. Example: Mode
    /// 0x12 opens for ReadWrite with col[1]. FileMode.Open throws when the file does not exist.
    /// </summary>
    public static System.IO.FileStream FileOpen([In] string FileName, uint Mode)
    {
      System.IO.FileStream Result = null;
      if (((Mode & 3u) <= 2u && (Mode & 240u) >> 4 <= 64u))
        Result = System.IO.File.Open(FileName, System.IO.FileMode.Open, JEOE8SOsw[Mode & 3], col[(Mode & 240) >> 4]);
      return Result;
    }

    /// <summary>
    /// FileMode.Create makes the file or truncates an existing one to zero length, and the stream
    /// opens for reading and writing.
    /// </summary>
    public static System.IO.FileStream FileCreate([In] string FileName)
    {
      System.IO.FileStream Result = System.IO.File.Open(FileName, System.IO.FileMode.Create);
      return Result;
    }

    /// <summary>
    /// Rights takes no part, so this overload behaves like the one-argument one.
    /// </summary>
    public static System.IO.FileStream FileCreate([In] string FileName, int Rights)
    {
      System.IO.FileStream Result = System.IO.File.Open(FileName, System.IO.FileMode.Create);
      return Result;
    }

    /// <summary>
    /// Count is clamped to the buffer length. A null handle, or a count that ends up 0 (as with a
    /// null or empty buffer), gives -1. Otherwise the result is Stream.Read's count, which can be
    /// below Count and is 0 at end of file.
    /// </summary>
    public static int FileRead(System.IO.FileStream Handle, ref byte[] Buffer, uint Count)
    {
      int Result;
      if (Count > ((Buffer != null) ? Buffer.Length : 0))
        Count = (uint)((Buffer != null) ? Buffer.Length : 0);
      if (Handle != null && Count > 0)
        Result = Handle.Read(Buffer, 0, (int)Count);
      else
        Result = -1;
      return Result;
    }

    /// <summary>
    /// Each typed overload accepts only a Count equal to its type's size: 1 here, 2 for char, short
    /// and ushort, 4 for int, uint and float, 8 for double and long. Any other Count gives -1 and
    /// leaves Buffer untouched, and BitConverter decodes the bytes in the machine's byte order.
    /// </summary>
    public static int FileRead(System.IO.FileStream Handle, ref bool Buffer, uint Count)
    {
      int Result;
      byte[] TmpBuffer = default(byte[]);
      if (Count != 1)
        Result = -1;
      else
      {
        TmpBuffer = new byte[(int)(((int)Count < 0) ? 0u : Count)];
        Result = FileRead(Handle, ref TmpBuffer, Count);
        // BitConverter.ToBoolean gives true for any nonzero byte.
        Buffer = System.BitConverter.ToBoolean(TmpBuffer, 0);
      }

      return Result;
    }

    public static int FileRead(System.IO.FileStream Handle, ref char Buffer, uint Count)
    {
      int Result;
      byte[] TmpBuffer = default(byte[]);
      if (Count != 2)
        Result = -1;
      else
      {
        TmpBuffer = new byte[(int)(((int)Count < 0) ? 0u : Count)];
        Result = FileRead(Handle, ref TmpBuffer, Count);
        Buffer = System.BitConverter.ToChar(TmpBuffer, 0);
      }

      return Result;
    }

    public static int FileRead(System.IO.FileStream Handle, ref double Buffer, uint Count)
    {
      int Result;
      byte[] TmpBuffer = default(byte[]);
      if (Count != 8)
        Result = -1;
      else
      {
        TmpBuffer = new byte[(int)(((int)Count < 0) ? 0u : Count)];
        Result = FileRead(Handle, ref TmpBuffer, Count);
        Buffer = System.BitConverter.ToDouble(TmpBuffer, 0);
      }

      return Result;
    }

    public static int FileRead(System.IO.FileStream Handle, ref float Buffer, uint Count)
    {
      int Result;
      byte[] TmpBuffer = default(byte[]);
      if (Count != 4)
        Result = -1;
      else
      {
        TmpBuffer = new byte[(int)(((int)Count < 0) ? 0u : Count)];
        Result = FileRead(Handle, ref TmpBuffer, Count);
        Buffer = System.BitConverter.ToSingle(TmpBuffer, 0);
      }

      return Result;
    }

    public static int FileRead(System.IO.FileStream Handle, ref int Buffer, uint Count)
    {
      int Result;
      byte[] TmpBuffer = default(byte[]);
      if (Count != 4)
        Result = -1;
      else
      {
        TmpBuffer = new byte[(int)(((int)Count < 0) ? 0u : Count)];
        Result = FileRead(Handle, ref TmpBuffer, Count);
        Buffer = System.BitConverter.ToInt32(TmpBuffer, 0);
      }

      return Result;
    }

    public static int FileRead(System.IO.FileStream Handle, ref uint Buffer, uint Count)
    {
      int Result;
      byte[] TmpBuffer = default(byte[]);
      if (Count != 4)
        Result = -1;
      else
      {
        TmpBuffer = new byte[(int)(((int)Count < 0) ? 0u : Count)];
        Result = FileRead(Handle, ref TmpBuffer, Count);
        Buffer = System.BitConverter.ToUInt32(TmpBuffer, 0);
      }

      return Result;
    }

    public static int FileRead(System.IO.FileStream Handle, ref short Buffer, uint Count)
    {
      int Result;
      byte[] TmpBuffer = default(byte[]);
      if (Count != 2)
        Result = -1;
      else
      {
        TmpBuffer = new byte[(int)(((int)Count < 0) ? 0u : Count)];
        Result = FileRead(Handle, ref TmpBuffer, Count);
        Buffer = System.BitConverter.ToInt16(TmpBuffer, 0);
      }

      return Result;
    }

    public static int FileRead(System.IO.FileStream Handle, ref ushort Buffer, uint Count)
    {
      int Result;
      byte[] TmpBuffer = default(byte[]);
      if (Count != 2)
        Result = -1;
      else
      {
        TmpBuffer = new byte[(int)(((int)Count < 0) ? 0u : Count)];
        Result = FileRead(Handle, ref TmpBuffer, Count);
        Buffer = System.BitConverter.ToUInt16(TmpBuffer, 0);
      }

      return Result;
    }

    public static int FileRead(System.IO.FileStream Handle, ref long Buffer, uint Count)
    {
      int Result;
      byte[] TmpBuffer = default(byte[]);
      if (Count != 8)
        Result = -1;
      else
      {
        TmpBuffer = new byte[(int)(((int)Count < 0) ? 0u : Count)];
        Result = FileRead(Handle, ref TmpBuffer, Count);
        Buffer = System.BitConverter.ToInt64(TmpBuffer, 0);
      }

      return Result;
    }

    /// <summary>
    /// Reads up to Count bytes into a buffer of that size and decodes the whole buffer, as UTF-16
    /// little-endian when IsWide and otherwise through StringOf. A Count above int.MaxValue gives a
    /// buffer of size 0, so the read returns -1.
    /// </summary>
    public static int FileRead(System.IO.FileStream Handle, ref string Buffer, uint Count, [DefaultParameterValue(false)] bool IsWide)
    {
      int Result;
      byte[] TmpBuffer = default(byte[]);
      TmpBuffer = new byte[(int)(((int)Count < 0) ? 0u : Count)];

      Result = FileRead(Handle, ref TmpBuffer, Count);
      if (IsWide)
        Buffer = System.Text.Encoding.Unicode.GetString(TmpBuffer, 0, (TmpBuffer != null) ? TmpBuffer.Length : 0);
      else
        Buffer = Elrevia.Delphi.Units.System.StringOf(TmpBuffer);
      return Result;
    }

    /// <summary>
    /// Uses the same clamping and -1 cases as FileRead. The result is how far the stream position
    /// moved, taken from Position before and after the write.
    /// </summary>
    public static int FileWrite(System.IO.FileStream Handle, [In] byte[] Buffer, uint Count)
    {
      int Result;
      if (Count > ((Buffer != null) ? Buffer.Length : 0))
        Count = (uint)((Buffer != null) ? Buffer.Length : 0);
      if (Handle != null && Count > 0)
      {
        long Pos;
        Pos = Handle.Position;
        Handle.Write(Buffer, 0, (int)Count);
        Result = (int)(Handle.Position - Pos);
      }
      else
        Result = -1;
      return Result;
    }

    /// <summary>
    /// Only a Count of 1 is accepted; BitConverter writes true as 1 and false as 0.
    /// </summary>
    public static int FileWrite(System.IO.FileStream Handle, [In] bool Buffer, uint Count)
    {
      int Result;
      if (Count != 1)
        Result = -1;
      else
        Result = FileWrite(Handle, System.BitConverter.GetBytes(Buffer), Count);
      return Result;
    }

    /// <summary>
    /// Only a Count of 2 is accepted; the char's two UTF-16 bytes go out in the machine's byte
    /// order.
    /// </summary>
    public static int FileWrite(System.IO.FileStream Handle, [In] char Buffer, uint Count)
    {
      int Result;
      if (Count != 2)
        Result = -1;
      else
        Result = FileWrite(Handle, System.BitConverter.GetBytes(Buffer), Count);
      return Result;
    }
  }
}
