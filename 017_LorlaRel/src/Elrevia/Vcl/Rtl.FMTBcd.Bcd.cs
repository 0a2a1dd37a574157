/*
 * TBcd stores a signed decimal as packed BCD: a precision byte, a byte holding the sign bit and a
 * six-bit scale, and 32 bytes with two digits each. Addition and subtraction stay in packed form:
 * AlignOperands brings both operands to one precision and scale through MakeEvenPrecision and
 * Normalize, and Add walks the bytes with a carry or borrow. Multiplication and division instead
 * print the operands with ToString, do digit-string arithmetic (MultiplyStrings, or DivideStrings
 * through Reciprocal, then RoundAt) and read the result back with Parse and TryParse. Formatting
 * takes the same text route: a mask is split into a section, currency text and literals, and these
 * are put back around FormatNumber's output. The digit array is a reference shared by struct
 * copies, so code calls __Initialize__ on fresh values and CloneDigits after each copy, and every
 * text conversion reads SysUtils.DecimalSeparator at call time.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using RtlSystem = Elrevia.Delphi.Units.System;
using SysUtils = Elrevia.Vcl.Units.SysUtils;

namespace Elrevia.Vcl {

  /// <summary>
  ///   Struct representing a Binary Decimal value. The digits are
  ///   stored as binary coded decimals, the precision and the
  ///   sign/scale as binary. The purpose of this type
  ///   is to avoid rounding off errors for decimal fractions.
  ///   This type only supports values with a precision smaller or
  ///   equal to 64 decimal digits.
  /// </summary>
  [StructLayout(LayoutKind.Sequential, Pack = 1)]
  public partial struct TBcd
    : IComparable, IConvertible {

    /// <summary>
    /// Count of decimal digits stored, counted from the high nibble of digits[0]. TryParse never
    /// produces more than 64, and ToString raises an overflow error for a non-empty value with
    /// precision 0 or above 64.
    /// </summary>
    internal byte precision;

    /// <summary>
    /// Bit 7 (128) is the sign and the low six bits (mask 63) are the scale, the number of trailing
    /// digits that lie after the decimal point. Code that sets the sign writes (scale &amp; 63) |
    /// 128.
    /// </summary>
    internal byte signSpecialPlaces;

    /// <summary>
    /// Packed digits, two per byte: digit i lives in byte i / 2, in the high nibble when i is even
    /// (see GetNibble). Because this is an array, struct copies share it, which is why copies are
    /// followed by CloneDigits.
    /// </summary>
    [MarshalAs(UnmanagedType.ByValArray, SizeConst = 32)]
    internal byte[] digits;

    /// <summary>
    ///   Create a BCD from a string.
    /// </summary>
    /// <param name="AValue">
    ///   Text to convert to BCD
    /// </param>
    /// <param name="APrecision">
    ///   Precision (number of significant decimal digits in the BCD)
    /// </param>
    /// <param name="AScale">
    ///   Number of fractional digits in the BCD
    /// </param>
    public TBcd(
      [In] String AValue,
      UInt16 APrecision,
      UInt16 AScale
    ) {
      // Struct constructors must assign every field; the array is allocated first so the final
      // Array.Copy has a target.
      this.digits = new byte[ 32 ];
      TBcd LBcd = default( TBcd );
      LBcd.__Initialize__();
      TBcd LBcd2 = default( TBcd );
      LBcd2.__Initialize__();
      // Parse picks the precision and scale that the text itself needs; Normalize then refits the
      // digits to APrecision and AScale.
      LBcd2 = Parse( AValue );
      LBcd2.CloneDigits();
      LBcd = LBcd2.Normalize( APrecision, AScale );
      LBcd.CloneDigits();
      precision = LBcd.precision;
      signSpecialPlaces = LBcd.signSpecialPlaces;
      // Copying the bytes rather than the reference leaves this value with its own array.
      Array.Copy( LBcd.digits, digits, 32 );
    } // TBcd.TBcd

    /// <summary>
    ///   Create a BCD from a currency value.
    /// </summary>
    /// <param name="AValue">
    ///   Currency value
    /// </param>
    /// <param name="APrecision">
    ///   Precision (number of significant decimal digits in the BCD)
    /// </param>
    /// <param name="ADecimals">
    ///   Number of fractional digits in the BCD
    /// </param>
    public TBcd(
      [In] Elrevia.Delphi.Currency AValue,
      [Optional, DefaultParameterValue(32)] Int32 APrecision,
      [Optional, DefaultParameterValue(4)] Int32 ADecimals
    ) {
      this.digits = new byte[ 32 ];
      // Both bytes are range-checked; a negative argument cast to uint becomes huge and fails the
      // same check.
      if( (uint)APrecision > 255u )
        throw RtlSystem.CreateRangeError();
      precision = (Byte)( APrecision );
      if( (uint)ADecimals > 255u )
        throw RtlSystem.CreateRangeError();
      signSpecialPlaces = (Byte)( ADecimals );
      for( int i = 0; i != 32; i++ )
        this.digits[ i ] = 0;
      // A zero amount skips the extraction and keeps the all-zero digits and the positive sign,
      // with the requested precision and scale.
      if( !( AValue == (Elrevia.Delphi.Currency)0 ) ) {
        Byte LNibble;
        Byte LNextNibble;
        Elrevia.Delphi.Currency LStart;
        // Digits are extracted from the magnitude; the sign bit is set only after the loop.
        if( AValue < (Elrevia.Delphi.Currency)0 )
          LStart = -AValue;
        else
          LStart = AValue;
        // Each pass fills one byte with digit positions i and i + 1, most significant first. A
        // position's decade exponent is APrecision - ADecimals - i, the same mapping the Currency
        // conversion feeds to DigitValue, so the two conversions agree. With the defaults 32 and 4
        // the exponents run from 28 down to -3; ExtractNibble returns 0 outside -10..20, so the
        // leading positions stay zero.
        for( int i = 0; i < this.Precision; i = checked( i + 2 ) ) {
          // ExtractNibble removes as many copies of that power as fit from LStart, so the
          // remainder carries on to the next, smaller position.
          LNibble = ExtractNibble( ref LStart, checked( APrecision - ( ADecimals + i ) ) );
          LNextNibble = ExtractNibble( ref LStart, checked( APrecision - ( ADecimals + i + 1 ) ) );
          PackDigits( LNibble, LNextNibble, ref this, i );
        }
        // The scale is masked to six bits before the sign bit is set.
        if( AValue < (Elrevia.Delphi.Currency)0 )
          signSpecialPlaces = (Byte)( signSpecialPlaces & 63u | 128u );
      } // if AValue <> 0
    } // TBcd.TBcd

    /// <summary>
    /// Forces the FMTBcd unit's static constructor to run first, so the FMTBcd members read here,
    /// such as PowersOfTen, have been through its static initialization before any TBcd code uses
    /// them.
    /// </summary>
    static TBcd() {
      RuntimeHelpers.RunClassConstructor( typeof( Elrevia.Vcl.Units.FMTBcd ).TypeHandle );
    }

    /// <summary>
    ///   Adds two decimal digit characters and the carry.
    /// </summary>
    private static String AddDigitChars(
      char ALeft,
      char ARight,
      ref Byte ACarry
    ) {
      // Subtracting 48 turns digit chars into values; the sum is at most 9 + 9 + 1 = 19. Example:
      // '7' + '5' with carry 1 gives 13, so the digit is '3' and the carry becomes 1.
      Byte LSum = (Byte)checked( ALeft - 48 + ( ARight - 48 ) + ACarry );
      string LResult;
      // Sums of 10 or more keep only the units digit and pass a carry of 1 to the next, more
      // significant pair.
      if( LSum > 9 ) {
        LResult = RtlSystem.CharToString( (char)checked( (byte)checked( LSum - 10 ) + 48u ) );
        ACarry = 1;
      } else {
        LResult = RtlSystem.CharToString( (char)(byte)checked( LSum + 48u ) );
        ACarry = 0;
      }
      if( RtlSystem.CompareStr( LResult, TextHelpers.DecodeBase64Unicode("Uw") ) == 0 )
        LResult = TextHelpers.DecodeBase64Unicode("MAA=");
      return LResult;
    }

    /// <summary>
    ///   Inserts AnInsert into ABuf at the one-based position APosition.
    /// </summary>
    private static void InsertAt(
      ref String ABuf,
      [In] Int32 APosition,
      [In] String AnInsert
    ) {
      // APosition is one-based. Position 1 prepends, a position at or past the length appends, and
      // otherwise the text is split before that char: "12345" at position 3 with "$" gives
      // "12$345". A position equal to the length also appends, so "1234" at 4 gives "1234$".
      if( APosition == 1 )
        ABuf = AnInsert + ABuf;
      else if( APosition >= ( ABuf?.Length ?? 0 ) )
        ABuf = ABuf + AnInsert;
      else
        ABuf = RtlSystem.Copy( ABuf, 1, checked( APosition - 1 ) ) + AnInsert
          + RtlSystem.Copy( ABuf, APosition, ABuf?.Length ?? 0 );
    }

    /// <summary>
    ///   Puts the literal parts of a format mask back into the formatted text.
    /// </summary>
    private static void InsertLiterals(
      TList ADelimiters,
      ref String AText,
      [In] String AValue
    ) {
      FormatParts.TokenInfo LDelimiter;
      int Li;
      int LResult;
      // get min index to put a literal in
      LResult = checked( ( AText?.Length ?? 0 ) + 1 - ( AValue?.Length ?? 0 ) );
      if( LResult < 0 )
        LResult = 0;
      // Literals are applied in list order, each against the text as already changed by the
      // earlier ones. Index 0 prepends, an index whose shifted value falls inside the text inserts
      // before that one-based position, and anything else appends.
      for( int i = 0; i <= checked( ADelimiters.Count - 1 ); i++ ) {
        LDelimiter = (FormatParts.TokenInfo)ADelimiters[ i ];
        Li = LDelimiter.Index;
        if( Li == 0 )
          AText = LDelimiter.Text + AText;
        else if( checked( Li + LResult ) < ( AText?.Length ?? 0 ) ) {
          Li = checked( Li + LResult );
          AText = RtlSystem.Copy( AText, 1, checked( Li - 1 ) ) + LDelimiter.Text
            + RtlSystem.Copy( AText, Li, checked( ( AText?.Length ?? 0 ) - ( Li - 1 ) ) );
        } else
          AText = AText + LDelimiter.Text;
        // Every token is freed once it has been used; the caller frees only the list itself.
        LDelimiter.Free();
      }
    }

    /// <summary>
    ///   Adds the digits of two aligned Bcds, ignoring the sign.
    /// </summary>
    private static void AddMagnitudes(
      [In] TBcd BValue,
      [In] TBcd BPackedOne,
      ref TBcd BResult
    ) {
      // Add with ASubtract false; only the precision and digits of BResult are written, so the
      // caller sets its sign and scale.
      Add( BValue, BPackedOne, ref BResult, false );
    }

    /// <summary>
    ///   Adds two decimal strings.
    /// </summary>
    private static String StringAdd(
      [In] String ALeft,
      [In] String ARight
    ) {
      string LResult;
      if( RtlSystem.CompareStr( ALeft, TextHelpers.DecodeBase64Unicode("Uw") ) == 0 ||
          RtlSystem.CompareStr( ALeft, TextHelpers.DecodeBase64Unicode("MAA=") ) == 0 )
        LResult = ARight;
      else if( RtlSystem.CompareStr( ARight, TextHelpers.DecodeBase64Unicode("UwBp") ) == 0 ||
          RtlSystem.CompareStr( ARight, TextHelpers.DecodeBase64Unicode("MAA=") ) == 0 )
        LResult = ALeft;
      else {
        // Right-aligned addition: chars are taken from the ends towards the start, the shorter
        // operand is padded with '0', and each sum digit is prepended. Example "95" + "7": 5 + 7 =
        // 12 gives "2" with carry 1, then 9 + 0 + 1 = 10 gives "02" with carry 1.
        Byte LCarry = 0;
        int LLeftLen = ALeft?.Length ?? 0;
        int LRightLen = ARight?.Length ?? 0;
        int LMaxLen = Math.Max( LLeftLen, LRightLen );
        LResult = "";
        for( int i = 0; i <= checked( LMaxLen - 1 ); i++ ) {
          char LLeftDigit;
          if( i < LLeftLen )
            LLeftDigit = ALeft[ LLeftLen - i - 1 ];
          else
            LLeftDigit = '0';
          char LRightDigit;
          if( i < LRightLen )
            LRightDigit = ARight[ LRightLen - i - 1 ];
          else
            LRightDigit = '0';
          // concat result to overall string
          LResult = AddDigitChars( LLeftDigit, LRightDigit, ref LCarry ) + LResult;
        }
        // A carry left after the most significant pair adds one more leading digit.
        if( LCarry > 0 )
          LResult = TextHelpers.DecodeBase64Unicode("MQA=") + LResult;
      }
      return LResult;
    }

    /// <summary>
    ///   Adds (or subtracts, when ASubtract is set) the digits of two
    ///   Bcds of the same precision and scale, ignoring the sign.
    /// </summary>
    private static void Add(
      [In] TBcd bLeft,
      [In] TBcd BValue,
      ref TBcd ARemainder,
      bool ASubtract
    ) {
      // Only the precision is written; ARemainder keeps whatever sign and scale the caller set.
      // Both operands must share precision and scale, since bytes are combined by index.
      ARemainder.precision = bLeft.precision;
      int LIndex;
      // LIndex starts at the last byte holding digits: an even precision p gives p / 2 - 1, an odd
      // p gives p / 2, whose high nibble holds the last digit. Example: p = 6 starts at byte 2, p
      // = 7 at byte 3.
      if( ( bLeft.precision & 1 ) == 0 )
        LIndex = checked( ( bLeft.precision >> 1 ) - 1 );
      else
        LIndex = bLeft.precision >> 1;
      Byte LCarry = 0;
      // Bytes are processed from the least significant end, low nibble before high nibble, so
      // LCarry moves towards digits[0]. A carry or borrow still left after byte 0 is dropped.
      while( LIndex >= 0 ) {
        if( (uint)LIndex > 31u ) throw RtlSystem.CreateRangeError();
        Byte LLeftByte = bLeft.digits[ LIndex ];
        Byte LRightByte = BValue.digits[ LIndex ];
        Byte LLeftNibble = (Byte)( LLeftByte & 15u );
        Byte LRightNibble = (Byte)( LRightByte & 15u );
        SByte LLow;
        SByte LHigh;
        if( ASubtract ) {
          // Subtraction borrows: left 3, right 7 with carry 0 gives -4, which becomes 6 with a
          // borrow of 1 into the next nibble. The magnitudes come out right only when the left
          // operand is the larger one.
          LLow = (SByte)checked( LLeftNibble - ( LRightNibble + LCarry ) );
          if( LLow < 0 ) {
            LCarry = 1;
            LLow = checked( (SByte)( LLow + 10 ) );
          } else
            LCarry = 0;
        } else {
          // Addition: the nibble sum is at most 19; the quotient by 10 is the carry and the
          // remainder the digit, e.g. 8 + 7 + 1 = 16 gives digit 6 and carry 1.
          LLow = (SByte)checked( LLeftNibble + LRightNibble + LCarry );
          LCarry = (Byte)( LLow / 10 );
          LLow = (SByte)( LLow % 10 );
        }
        LLeftNibble = (Byte)( LLeftByte >> 4 );
        LRightNibble = (Byte)( LRightByte >> 4 );
        if( ASubtract ) {
          LHigh = (SByte)checked( LLeftNibble - ( LRightNibble + LCarry ) );
          if( LHigh < 0 ) {
            LCarry = 1;
            LHigh = checked( (SByte)( LHigh + 10 ) );
          } else
            LCarry = 0;
        } else {
          LHigh = (SByte)checked( LLeftNibble + LRightNibble + LCarry );
          LCarry = (Byte)( LHigh / 10 );
          LHigh = (SByte)( LHigh % 10 );
        }
        // The two result digits are repacked, high nibble first.
        ARemainder.digits[ LIndex ] = (Byte)( (Byte)( LHigh << 4 ) | LLow & 15 );
        LIndex = checked( LIndex - 1 );
      }
    } // Add

    /// <summary>
    ///   Places the decimal separator in a digit string according to a
    ///   decade exponent.
    /// </summary>
    private static string ApplyExponent(
      [In] string AValue,
      short AExponent
    ) {
      string LSeparator = SysUtils.DecimalSeparator;
      // Leading zeros are dropped first so that the exponent alone decides where the digits sit.
      string LResult = TrimLeadingZeros( AValue );
      // A zero or positive exponent builds a pure fraction: a fixed leading literal, the
      // separator, AExponent zeros, then the digits. A negative exponent -n makes the first n
      // digits the integer part: "12345" with -2 gives "12", the separator and "345"; when n
      // reaches the length, zeros are appended and no separator is added, so "12" with -4 gives
      // "1200".
      if( AExponent == 0 )
        LResult = TextHelpers.DecodeBase64Unicode("MAA=") + LSeparator + LResult;
      else if( AExponent > 0 )
        LResult = TextHelpers.DecodeBase64Unicode("MAA=") + LSeparator + RtlSystem.StringOfChar( '0', (int)AExponent ) + LResult;
      else if( checked( 0 - AExponent ) >= ( LResult?.Length ?? 0 ) )
        LResult += RtlSystem.StringOfChar( '0', checked( 0 - AExponent - ( LResult?.Length ?? 0 ) ) );
      else
        LResult = RtlSystem.Copy( LResult, 1, checked( 0 - AExponent ) ) + LSeparator
          + RtlSystem.Copy( LResult, checked( 0 - AExponent + 1 ), LResult?.Length ?? 0 );
      return LResult;
    }

    /// <summary>
    ///   Formats a plain decimal string as fixed or number (with thousand
    ///   separators) and rounds it to ADigits decimals.
    /// </summary>
    private static string FormatNumber(
      [In] string AValue,
      TFloatFormat AFormat,
      [In] int APrecision,
      [In] int ADigits
    ) {
      string LSeparator = SysUtils.DecimalSeparator;
      string LThousands = SysUtils.ThousandSeparator;
      int LCount = 0;
      string LResult = AValue;
      int LLength = AValue?.Length ?? 0;
      int i = 1;
      int LDecimals = -1;
      // One-based position of the first separator, 0 when there is none.
      int LDotPos = RtlSystem.Pos( LSeparator, LResult );
      int LSepLen = LSeparator?.Length ?? 0;
      int LIntDigits;
      // Only ffNumber gets thousands separators: LIntDigits is the count of chars before the
      // separator, or the whole length without one; ffFixed sets it to 0, so no grouping happens.
      if( AFormat == TFloatFormat.ffNumber ) {
        LIntDigits = LDotPos;
        if( LIntDigits > 0 )
          LIntDigits = checked( LIntDigits - 1 );
        else
          LIntDigits = LResult?.Length ?? 0;
      } else
        LIntDigits = 0;
      // A leading minus is stepped over: it counts as a char of the result but not as an integer
      // digit.
      if( LLength > 0 && AValue[ 0 ] == '-' ) {
        LCount = checked( LCount + 1 );
        i = checked( i + 1 );
        if( LIntDigits > 0 )
          LIntDigits = checked( LIntDigits - 1 );
      }
      // One pass per char of AValue. LCount is the one-based position of that char in LResult,
      // including thousands separators already inserted; LDecimals stays -1 until the separator
      // and then counts the chars after it.
      while( i <= LLength ) {
        LCount = checked( LCount + 1 );
        if( i >= LDotPos && i < checked( LDotPos + LSepLen ) )
          LDecimals = 0;
        else if( LDecimals > -1 )
          LDecimals = checked( LDecimals + 1 );
        i = checked( i + 1 );
        // LIntDigits counts down the integer digits still to come; when it drops to a multiple of
        // 3, a thousands separator goes right after the current char. Example "1234567": after '1'
        // six digits remain, giving "1,234567"; after '4' three remain, giving "1,234,567".
        if( LIntDigits > 3 ) {
          LIntDigits = checked( LIntDigits - 1 );
          if( LIntDigits % 3 == 0 ) {
            RtlSystem.Insert( LThousands, ref LResult, checked( LCount + 1 ) );
            LCount = checked( LCount + ( LThousands?.Length ?? 0 ) );
          }
        }
      }
      // Without a separator in the input, one is appended only when decimals are requested.
      if( LDecimals == -1 ) {
        if( ADigits > 0 )
          RtlSystem.Insert( LSeparator, ref LResult, checked( LCount + 1 ) );
        LDecimals = 0;
      }
      // The fraction is padded with zeros up to ADigits; longer fractions are left to RoundAt.
      if( LDecimals < ADigits )
        LResult += RtlSystem.StringOfChar( '0', checked( ADigits - LDecimals ) );
      // When the first separator sits directly after the chars scanned from AValue, the result is
      // cut to LCount - LSepLen chars, which removes that separator and anything appended after
      // it.
      if( RtlSystem.Pos( LSeparator, LResult ) == checked( LCount + 1 - LSepLen ) ) {
        int LNewLen = checked( LCount - LSepLen );
        if( LResult == null )
          LResult = string.Empty;
        if( LNewLen > LResult.Length )
          LResult = LResult.PadRight( LNewLen );
        else
          LResult = LResult.Substring( 0, LNewLen );
      }
      // ADigits must fit Int16 for RoundAt.
      if( (uint)( ADigits + 32768 ) > 65535u )
        throw RtlSystem.CreateRangeError();
      // RoundAt cuts the fraction to ADigits decimals, rounding up when the first dropped digit is
      // 5 or more.
      LResult = RoundAt( LResult, (short)ADigits );
      return LResult;
    }

    /// <summary>
    ///   Formats a plain decimal string as a currency value.
    /// </summary>
    private static string FormatCurrency(
      [In] TBcd AValue,
      [In] string AText,
      [In] int APrecision,
      [In] int ADigits
    ) {
      // ffNumber supplies thousands separators and ADigits decimals before the currency symbol is
      // added.
      string LResult = FormatNumber( AText, TFloatFormat.ffNumber, APrecision, ADigits );
      // For a negative value the first char of the number text is dropped and the rest is wrapped
      // using NegCurrFormat; positive values use CurrencyFormat.
      if( AValue.IsNegative() )
        LResult = SysUtils.AddNegCurrencySymbol( RtlSystem.Copy( LResult, 2, LResult?.Length ?? 0 ),
          SysUtils.CurrencyString, SysUtils.NegCurrFormat );
      else
        LResult = SysUtils.AddCurrencySymbol( LResult, SysUtils.CurrencyString, SysUtils.CurrencyFormat );
      return LResult;
    }

    /// <summary>
    ///   Raise a division by zero error
    /// </summary>
    private static void RaiseDivByZero()
    {
      // Always throws EBcdDivByZero with a message loaded from the resources, so code after a call
      // never runs.
      throw new EBcdDivByZero( RtlSystem.LoadResString( typeof( RtlSystem ),
        TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAEQAZQBsAHAAaABpAC4AUwB5AHMAdABlAG0AOgBTAEQAaQB2AEIAeQBaAGUAcgBvAA==") ) );
    }

    /// <summary>
    ///   Raise a BCD error
    /// </summary>
    private static void RaiseBcdError(
      [In] string AMessage
    ) {
      // Always throws, so callers stop at the call.
      throw new EBcdException( AMessage );
    }

    /// <summary>
    ///   Raise a BCD error with a formatted message
    /// </summary>
    private static void RaiseBcdErrorFmt(
      [In] string AFormat,
      [In] string AValue
    ) {
      // The message is AFormat filled with the single argument AValue.
      object[] LArgs = new object[ 1 ];
      LArgs[ 0 ] = AValue;
      throw new EBcdException( SysUtils.Format( AFormat, LArgs ) );
    }

    /// <summary>
    /// APrecision and ADigits are not used: the result is the default ToString text, and callers
    /// round or format it afterwards.
    /// </summary>
    private static string ToPlainString(
      [In] TBcd AValue,
      [In] int APrecision,
      [In] int ADigits
    ) {
      string LResult = AValue.ToString();
      return LResult;
    }

    /// <summary>
    /// Always raises EBcdException with a resource message, so ToString with ffExponent ends in
    /// that exception; the return is never reached.
    /// </summary>
    private static string ToExponentString(
      [In] TBcd AValue,
      [In] int APrecision,
      [In] int ADigits
    ) {
      RaiseBcdError( RtlSystem.LoadResString( typeof( Elrevia.Vcl.Units.DBConsts ),
        TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBJAG4AdgBhAGwAaQBkAEYAbwByAG0AYQB0AFQAeQBwAGUA") ) );
      return null;
    }

    /// <summary>
    ///   Return true if the string holds only zeros and the decimal separator.
    /// </summary>
    private static bool IsZeroString(
      [In] string AValue
    ) {
      // Returns true when every char outside the first separator is '0'.
      string LSeparator = SysUtils.DecimalSeparator;
      bool LResult = true;
      int LLength = AValue?.Length ?? 0;
      int LDotPos = RtlSystem.Pos( LSeparator, AValue );
      int LSepLen = LSeparator?.Length ?? 0;
      // Without a separator LDotPos becomes -LSepLen, a span that contains no position, so every
      // char must be '0'.
      if( LDotPos == 0 )
        LDotPos = checked( LDotPos - LSepLen );
      for( int i = 1; i <= LLength; i++ ) {
        if( AValue[ i - 1 ] != '0' ) {
          // A char inside the span of the first separator is skipped; any other char that is not
          // '0' ends the scan. With '.' as separator, "00.0" is a zero string, "-0" is not, and an
          // empty string is.
          if( i < LDotPos || i >= checked( LDotPos + LSepLen ) ) {
            LResult = false;
            break;
          }
        }
      }
      return LResult;
    }

    /// <summary>
    ///   Determines the digit counts a format mask asks for.
    /// </summary>
    private static void AnalyzeFormat(
      [In] string AFormat,
      out int ADigits,
      out int ADecimals,
      out int AIntZeros,
      out int AMinDecimals
    ) {
      // LDotPos is the mask's point position, 0 when the mask has none.
      int LDotPos = RtlSystem.Pos( TextHelpers.DecodeBase64Unicode("LgA="), AFormat );
      if( LDotPos > 0 ) {
        // AIntZeros is first the position of the placeholder literal within the mask up to the
        // point, then the count of chars from it to the point: placeholder at 2 with the point at
        // 5 gives 3; no placeholder leaves 0.
        AIntZeros = RtlSystem.Pos( TextHelpers.DecodeBase64Unicode("MAA="), RtlSystem.Copy( AFormat, 1, LDotPos ) );
        if( AIntZeros > 0 )
          AIntZeros = checked( LDotPos - AIntZeros );
        // Every mask char except the point counts as a digit slot.
        ADigits = checked( ( AFormat?.Length ?? 0 ) - 1 );
        // AMinDecimals is the last position of the placeholder literal in the fraction, so
        // fraction slots up to it are forced; ADecimals is the count of chars after the point.
        AMinDecimals = SysUtils.LastDelimiter( TextHelpers.DecodeBase64Unicode("MAA="),
          RtlSystem.Copy( AFormat, checked( LDotPos + 1 ), int.MaxValue ) );
        ADecimals = checked( ( AFormat?.Length ?? 0 ) - LDotPos );
      } else {
        // Without a point all chars are integer slots, and AIntZeros counts from the first
        // placeholder to the end: length 5 with the placeholder at 3 gives 3.
        ADigits = AFormat?.Length ?? 0;
        AIntZeros = RtlSystem.Pos( TextHelpers.DecodeBase64Unicode("MAA="), AFormat );
        if( AIntZeros > 0 )
          AIntZeros = checked( ADigits - AIntZeros + 1 );
        ADecimals = 0;
        AMinDecimals = 0;
      }
    }

    /// <summary>
    ///   Compare two positive decimal strings by length, then by text.
    /// </summary>
    private static int CompareNumberStrings(
      string ALeft,
      string ARight
    ) {
      // Only ALeft loses its leading zeros, so ARight must already be free of them for the length
      // test to mean magnitude. The longer text wins; equal lengths fall back to string.Compare,
      // whose sign is all callers should read. Example "0012" against "9": "12" is longer, so 1.
      ALeft = TrimLeadingZeros( ALeft );
      int LResult;
      if( ( ALeft?.Length ?? 0 ) > ( ARight?.Length ?? 0 ) )
        LResult = 1;
      else if( ( ARight?.Length ?? 0 ) > ( ALeft?.Length ?? 0 ) )
        LResult = -1;
      else
        LResult = string.Compare( ALeft, ARight, false );
      return LResult;
    }

    /// <summary>
    ///   Return true when the significant digits of both operands together
    ///   do not exceed AMaxDigits.
    /// </summary>
    private static bool FitsInDigits(
      string ALeft,
      string ARight,
      SByte AMaxDigits
    ) {
      // Total length of both texts; it must fit SByte, so a combined length above 127 raises a
      // range error.
      int LTotal = checked( ( ALeft?.Length ?? 0 ) + ( ARight?.Length ?? 0 ) );
      if( (uint)( LTotal + 128 ) > 255u )
        throw RtlSystem.CreateRangeError();
      SByte LCount = (SByte)LTotal;
      // The cheap test comes first; separators and then leading zeros are discounted only when it
      // fails.
      bool LResult = LCount <= AMaxDigits;
      if( !LResult ) {
        string LSeparator = SysUtils.DecimalSeparator;
        // Example with '.' and a limit of 5: "0.5" and "12.25" total 8; dropping both separators
        // leaves 6, and the leading zero of "0.5" brings it to 5, which fits.
        if( RtlSystem.Pos( LSeparator, ALeft ) > 0 )
          LCount = checked( (SByte)( LCount - unchecked( (SByte)( LSeparator?.Length ?? 0 ) ) ) );
        if( RtlSystem.Pos( LSeparator, ARight ) > 0 )
          LCount = checked( (SByte)( LCount - unchecked( (SByte)( LSeparator?.Length ?? 0 ) ) ) );
        LResult = LCount <= AMaxDigits;
        if( !LResult ) {
          SByte i = 1;
          // Leading zeros of each operand are taken off the count while it stays above 0.
          while( LCount > 0 && ALeft[ i - 1 ] == '0' && i <= ( ALeft?.Length ?? 0 ) ) {
            i = checked( (SByte)( i + 1 ) );
            LCount = checked( (SByte)( LCount - 1 ) );
          }
          i = 1;
          while( LCount > 0 && ARight[ i - 1 ] == '0' && i <= ( ARight?.Length ?? 0 ) ) {
            i = checked( (SByte)( i + 1 ) );
            LCount = checked( (SByte)( LCount - 1 ) );
          }
          LResult = LCount <= AMaxDigits;
        }
      }
      return LResult;
    }

    /// <summary>
    ///   Drop leading zero bytes until the precision fits APrecision.
    /// </summary>
    private static TBcd ShrinkPrecision(
      [In] TBcd AValue,
      [In] int APrecision
    ) {
      TBcd LResult = default( TBcd );
      LResult.__Initialize__();
      // A value already within APrecision is returned as a copy with its own array.
      if( AValue.precision <= APrecision ) {
        LResult = AValue;
        LResult.CloneDigits();
      } else {
        // Sign and scale are kept and the digits cleared; leading zero bytes are then skipped two
        // digits at a time until the precision fits or a nonzero byte is met, so a value with
        // significant leading digits can stay above APrecision.
        LResult.precision = AValue.precision;
        LResult.signSpecialPlaces = AValue.signSpecialPlaces;
        Clear( ref LResult, true );
        int LOffset = 0;
        while( LResult.precision > APrecision ) {
          if( (uint)LOffset > 31u ) throw RtlSystem.CreateRangeError();
          if( AValue.digits[ LOffset ] != 0 )
            break;
          LResult.precision = checked( (byte)( LResult.precision - 2u ) );
          LOffset = checked( LOffset + 1 );
        }
        // Bytes to copy: (2 + precision + scale) / 2, capped at 32. Example: precision 40, scale 4
        // and four zero leading bytes shrink to 32 at offset 4 and copy (2 + 32 + 4) / 2 = 19
        // bytes.
        int LCount = (int)checked( 2u + ( (uint)LResult.precision + (uint)LResult.Scale() ) ) >> 1;
        if( LCount > 32 )
          LCount = 32;
        for( int i = 0; i <= checked( LCount - 1 ); i++ ) {
          int LSource = checked( LOffset + i );
          if( (uint)LSource > 31u ) throw RtlSystem.CreateRangeError();
          LResult.digits[ i ] = AValue.digits[ LSource ];
        }
      }
      return LResult;
    }

    /// <summary>
    ///   Compare the digits of two aligned Bcds; positive when ALeft is larger.
    /// </summary>
    private static int CompareFractions(
      [In] TBcd ALeft,
      [In] TBcd ARight,
      short ALeftDigits,
      short ARightDigits
    ) {
      int LResult;
      // Whole bytes common to both lengths are compared first.
      short LCount = (short)( Math.Min( (int)ALeftDigits, (int)ARightDigits ) / 2 );
      for( short i = 0; i <= LCount - 1; i++ ) {
        if( (uint)i > 31u ) throw RtlSystem.CreateRangeError();
        // The first differing byte decides; the result is the difference of its high digits, or of
        // its low digits when the high ones match, e.g. 0x72 against 0x35 gives 7 - 3 = 4.
        if( ALeft.digits[ i ] != ARight.digits[ i ] ) {
          LResult = checked( ( ALeft.digits[ i ] >> 4 ) - ( ARight.digits[ i ] >> 4 ) );
          if( LResult == 0 )
            LResult = checked( ( ALeft.digits[ i ] & 15 ) - ( ARight.digits[ i ] & 15 ) );
          return LResult;
        }
      }
      // With equal common bytes, the longer operand wins with the length difference as result if
      // any of its remaining bytes is nonzero; otherwise the values are equal and 0 is returned.
      // The + operator passes equal lengths, so only the first loop matters there.
      LResult = checked( ALeftDigits - ARightDigits );
      if( ALeftDigits > ARightDigits ) {
        for( short i = LCount; i <= ALeftDigits / 2 - 1; i++ ) {
          if( (uint)i > 31u ) throw RtlSystem.CreateRangeError();
          if( ALeft.digits[ i ] != 0 )
            return LResult;
        }
      } else {
        for( short i = LCount; i <= ARightDigits / 2 - 1; i++ ) {
          if( (uint)i > 31u ) throw RtlSystem.CreateRangeError();
          if( ARight.digits[ i ] != 0 )
            return LResult;
        }
      }
      return 0;
    }

    /// <summary>
    ///   Collect the literal (non digit placeholder) parts of a format mask
    ///   into ALiterals and remove them from the mask.
    /// </summary>
    private static void ExtractLiterals(
      TList ALiterals,
      ref string AFormat
    ) {
      // Scans the mask one-based. Chars other than '#', ',', '.' and '0' start a literal run, and
      // quote chars toggle quoting so that placeholder chars inside quotes stay part of the run.
      int LPos = 1;
      bool LInQuote = false;
      int LTokenPos = 0;
      string LToken = "";
      while( LPos <= ( AFormat?.Length ?? 0 ) ) {
        char LChar = AFormat[ LPos - 1 ];
        if( LChar == '"' || LChar == '\'' )
          LInQuote = !LInQuote;
        else if( LChar != '#' && LChar != ',' && LChar != '.' && LChar != '0' ) {
          // LTokenPos is the zero-based mask index where the run starts; InsertLiterals later
          // shifts it into the formatted text.
          LTokenPos = checked( LPos - 1 );
          int LStart = LPos;
          while( true ) {
            if( !LInQuote ) {
              char LNext = AFormat[ LPos - 1 ];
              if( LNext == '#' || LNext == ',' || LNext == '.' || LNext == '0' )
                break;
            }
            LPos = checked( LPos + 1 );
            if( LPos < ( AFormat?.Length ?? 0 ) ) {
              char LQuote = AFormat[ LPos - 1 ];
              if( LQuote != '"' && LQuote != '\'' )
                continue;
            }
            LInQuote = false;
            LPos = checked( LPos + 1 );
            break;
          }
          // The run is copied from LStart up to the char before LPos.
          LToken = RtlSystem.Copy( AFormat, LStart, checked( LPos - LStart ) );
        }
        // A run is stored only once it has ended outside quotes.
        if( !LInQuote && RtlSystem.CompareStr( LToken, "" ) != 0 ) {
          ALiterals.Add( new FormatParts.TokenInfo( LToken, LTokenPos ) );
          LToken = "";
        }
        LPos = checked( LPos + 1 );
      }
      // Each stored run is then removed from the mask by StringReplace with default flags, leaving
      // the placeholders for AnalyzeFormat.
      for( int i = 0; i <= checked( ALiterals.Count - 1 ); i++ )
        AFormat = SysUtils.StringReplace( AFormat, ( (FormatParts.TokenInfo)ALiterals[ i ] ).Text, "", default( TReplaceFlags ) );
    }

    /// <summary>
    ///   Remove the currency placeholder and its surrounding spaces from
    ///   the mask and return them with the placeholder replaced by the
    ///   currency symbol.
    /// </summary>
    private static string ExtractCurrency(
      ref int APos,
      ref string AFormat
    ) {
      // The placeholder text is widened by the spaces around it: each space to the left moves APos
      // back by one, so the currency text is later inserted where the spaces began.
      int LEnd = APos;
      string LResult = TextHelpers.DecodeBase64Unicode("JAA=");
      while( APos > 1 && AFormat[ APos - 2 ] == ' ' ) {
        APos = checked( APos - 1 );
        LResult = TextHelpers.DecodeBase64Unicode("IAA=") + LResult;
      }
      while( LEnd < ( AFormat?.Length ?? 0 ) && AFormat[ LEnd ] == ' ' ) {
        LEnd = checked( LEnd + 1 );
        LResult += TextHelpers.DecodeBase64Unicode("IAA=");
      }
      // The whole run, spaces included, leaves the mask; the returned text keeps the spaces but
      // shows CurrencyString in place of the placeholder.
      AFormat = SysUtils.StringReplace( AFormat, LResult, "", default( TReplaceFlags ) );
      LResult = SysUtils.StringReplace( LResult, TextHelpers.DecodeBase64Unicode("JAA="), SysUtils.CurrencyString, default( TReplaceFlags ) );
      return LResult;
    }

    /// <summary>
    ///   Format a value with a single section of a format mask.
    /// </summary>
    private static string FormatWithMask(
      [In] string AFormat,
      TBcd AValue
    ) {
      // The struct arrives as a copy sharing its digit array; cloning gives this call its own
      // array.
      AValue.CloneDigits();
      int LDotPos;
      // Holds the literal tokens; the finally block frees the list, and InsertLiterals frees the
      // tokens.
      TList LLiterals = new TList();
      bool LThousands;
      TFloatFormat LFormat;
      string LResult;
      int LDigits, LDecimals, LIntZeros, LMinDecimals, LCurrencyPos;
      string LCurrency = null;
      try {
        bool LPadZeros;
        string LMask = AFormat;
        // The currency placeholder is taken out before literals are collected, so it and its
        // spaces are not handled as ordinary literals.
        LCurrencyPos = RtlSystem.Pos( TextHelpers.DecodeBase64Unicode("JAA="), AFormat );
        if( LCurrencyPos > 0 )
          LCurrency = ExtractCurrency( ref LCurrencyPos, ref LMask );
        ExtractLiterals( LLiterals, ref LMask );
        // The thousands marker only switches on grouping; it is removed so AnalyzeFormat does not
        // count it as a digit slot.
        LThousands = RtlSystem.Pos( TextHelpers.DecodeBase64Unicode("LAA="), LMask ) > 0;
        if( LThousands )
          LMask = SysUtils.StringReplace( LMask, TextHelpers.DecodeBase64Unicode("LAA="), "", default( TReplaceFlags ) );
        AnalyzeFormat( LMask, out LDigits, out LDecimals, out LIntZeros, out LMinDecimals );
        // Plain digits with the current separator; the digit counts from the mask do not shape
        // this text.
        LResult = ToPlainString( AValue, LDigits, LDecimals );
        // For a negative value a fixed literal is removed from the text, and the currency position
        // moves one left to match the shorter text.
        if( Elrevia.Vcl.Units.FMTBcd.IsBcdNegative( AValue ) ) {
          LResult = SysUtils.StringReplace( LResult, TextHelpers.DecodeBase64Unicode("LQA="), "", default( TReplaceFlags ) );
          LCurrencyPos = checked( LCurrencyPos - 1 );
        }
        LDotPos = RtlSystem.Pos( SysUtils.DecimalSeparator, LResult );
        // With no integer zeros in the mask, an integer part equal to a fixed literal is deleted
        // so the text starts at the separator; a whole value equal to it becomes empty.
        if( LIntZeros == 0 ) {
          if( LDotPos > 0 && RtlSystem.CompareStr( RtlSystem.Copy( LResult, 1, checked( LDotPos - 1 ) ), TextHelpers.DecodeBase64Unicode("MAA=") ) == 0 ) {
            RtlSystem.Delete( ref LResult, 1, checked( LDotPos - 1 ) );
            LDotPos = 1;
          } else if( LDotPos == 0 && RtlSystem.CompareStr( LResult, TextHelpers.DecodeBase64Unicode("MAA=") ) == 0 )
            LResult = "";
        }
        // LDotPos now counts the chars after the separator's position, which for a one-char
        // separator is the number of decimals present.
        if( LDotPos > 0 )
          LDotPos = checked( ( LResult?.Length ?? 0 ) - LDotPos );
        // Decimals are at least AMinDecimals and otherwise no more than the value has: a mask with
        // 3 decimal slots and a minimum of 1 shows 2 decimals for a value with 2, and 1 for a
        // whole number.
        if( LDotPos < LMinDecimals )
          LDecimals = LMinDecimals;
        else if( LDotPos < LDecimals )
          LDecimals = LDotPos;
        // Zero padding applies only when the placeholder appears in the reduced mask before
        // position LIntZeros.
        LDotPos = RtlSystem.Pos( TextHelpers.DecodeBase64Unicode("MAA="), LMask );
        LPadZeros = LDotPos > 0 && LDotPos < LIntZeros;
        // Grouping forces ffNumber, decimals give ffFixed, and otherwise ffGeneral leaves the text
        // as it is.
        if( LThousands )
          LFormat = TFloatFormat.ffNumber;
        else if( LDecimals > 0 )
          LFormat = TFloatFormat.ffFixed;
        else
          LFormat = TFloatFormat.ffGeneral;
        if( LPadZeros )
          PadLeadingZeros( ref LResult, ref LDigits, LIntZeros );
        if( LFormat != TFloatFormat.ffGeneral )
          LResult = FormatNumber( LResult, LFormat, LDigits, LDecimals );
        // Currency text and then literals are put back last, at positions relative to the finished
        // digits.
        if( RtlSystem.CompareStr( LCurrency, "" ) != 0 )
          InsertAt( ref LResult, LCurrencyPos, LCurrency );
        InsertLiterals( LLiterals, ref LResult, LMask );
      } finally {
        LLiterals.Free();
      }
      return LResult;
    }

    /// <summary>
    ///   Return the digit at nibble position AIndex.
    /// </summary>
    private static Byte GetNibble(
      [In] TBcd AValue,
      int AIndex
    ) {
      Byte LResult;
      // Digit AIndex sits in byte AIndex / 2: even indices in the high nibble, odd ones in the low
      // nibble. Example: index 5 reads the low nibble of byte 2.
      int LByte = AIndex / 2;
      if( (uint)LByte > 31u ) throw RtlSystem.CreateRangeError();
      if( AIndex % 2 == 0 )
        LResult = (Byte)( AValue.digits[ LByte ] >> 4 );
      else
        LResult = (Byte)( AValue.digits[ LByte ] & 15u );
      return LResult;
    }

    /// <summary>
    ///   Remove a decade exponent from a normalized Currency and return
    ///   the number of times it fitted.
    /// </summary>
    private static Byte ExtractNibble(
      ref Elrevia.Delphi.Currency ACurr,
      int AExponent
    ) {
      Byte LResult = 0;
      // Exponents outside -10..20 have no table entry: 0 is returned and ACurr is left as it is.
      // The table is indexed by exponent + 10.
      if( AExponent >= -10 && AExponent <= 20 ) {
        Elrevia.Delphi.Currency LExponentValue = Elrevia.Vcl.Units.FMTBcd.PowersOfTen[ AExponent + 10 ];
        if( !( LExponentValue == (Elrevia.Delphi.Currency)0 ) ) {
          Byte LNibble = 0;
          // Repeated subtraction counts how many times the power fits and leaves the remainder in
          // ACurr for the next, smaller exponent.
          while( ACurr >= LExponentValue ) {
            ACurr = ACurr - LExponentValue;
            LNibble = checked( (Byte)( LNibble + 1u ) );
          }
          LResult = LNibble;
        }
      }
      return LResult;
    }

    /// <summary>
    ///   Return the part of a format string that applies to ASection.
    /// </summary>
    private static string GetFormatSection(
      [In] string AFormat,
      TFormatSection ASection
    ) {
      string LResult;
      string LFirst = null;
      // With no section separator the whole mask serves every section; for the negative section a
      // fixed literal is put in front.
      if( RtlSystem.Pos( RtlSystem.CharToString( FormatSymbols.Separators.Section ), AFormat ) == 0 ) {
        LResult = AFormat;
        if( ASection == TFormatSection.sectionNegative )
          LResult = TextHelpers.DecodeBase64Unicode("LQA=") + LResult;
      } else {
        int LStart = 1;
        int LSection = 0;
        int i = LStart;
        bool LInQuote = false;
        int LLength = AFormat?.Length ?? 0;
        // Separators inside quotes are ignored. Counting sections from zero, the walk stops at the
        // separator that ends the requested section and records the first section on the way.
        while( i <= LLength ) {
          char LChar = AFormat[ i - 1 ];
          if( LChar == '"' || LChar == '\'' )
            LInQuote = !LInQuote;
          else if( AFormat[ i - 1 ] == FormatSymbols.Separators.Section && !LInQuote ) {
            if( (int)ASection == LSection )
              break;
            if( LSection == 0 )
              LFirst = RtlSystem.Copy( AFormat, LStart, checked( i - LStart ) );
            LStart = checked( i + 1 );
            LSection = checked( LSection + 1 );
          }
          i = checked( i + 1 );
        }
        // If the requested section was reached, it runs from LStart to the stop point (the end of
        // the mask for the last section); otherwise the first section is used. Example: a
        // two-section mask asked for section index 2 ends with LSection 1 and falls back to the
        // first section.
        if( LSection == (int)ASection )
          LResult = RtlSystem.Copy( AFormat, LStart, checked( i - LStart ) );
        else
          LResult = LFirst;
      }
      return LResult;
    }

    /// <summary>
    ///   Order the operands of a multiplication, strip their decimal
    ///   separators and compute the number of decimals of the product
    ///   (-255 when neither operand has decimals).
    /// </summary>
    private static void PrepareOperands(
      string ALeft,
      string ARight,
      ref string ALarger,
      ref string ASmaller,
      int ALeftLen,
      int ARightLen,
      ref int ALargerLen,
      ref int ASmallerLen,
      ref int ADecimals
    ) {
      string LSeparator = SysUtils.DecimalSeparator;
      int LSepLen = LSeparator?.Length ?? 0;
      // ADecimals collects the decimal count of the product; -255 marks that neither operand has a
      // separator, so callers skip placing one.
      ADecimals = 0;
      // The pair is ordered from CompareNumberStrings' result; the decimal count below does not
      // depend on that order.
      if( CompareNumberStrings( ALeft, ARight ) > 1 ) {
        ALarger = ALeft;
        ASmaller = ARight;
        ALargerLen = ALeftLen;
        ASmallerLen = ARightLen;
      } else {
        ASmaller = ALeft;
        ALarger = ARight;
        ALargerLen = ARightLen;
        ASmallerLen = ALeftLen;
      }
      int LLargerDot = RtlSystem.Pos( LSeparator, ALarger );
      int LSmallerDot = RtlSystem.Pos( LSeparator, ASmaller );
      if( LLargerDot == 0 && LSmallerDot == 0 )
        ADecimals = -255;
      else {
        // Each separator is removed, the digits after it are added to ADecimals, and the length
        // drops by the separator length. With '.': "12.345" adds 6 - 3 = 3 and "1.5" adds 3 - 2 -
        // 1 + 1 = 1, so the product has 4 decimals.
        if( LLargerDot > 0 ) {
          ALarger = SysUtils.StringReplace( ALarger, LSeparator, "", default( TReplaceFlags ) );
          ADecimals = checked( ALargerLen - LLargerDot );
          ALargerLen = checked( ALargerLen - LSepLen );
        }
        if( LSmallerDot > 0 ) {
          ASmaller = SysUtils.StringReplace( ASmaller, LSeparator, "", default( TReplaceFlags ) );
          ADecimals = checked( ADecimals + ( ASmallerLen - LSmallerDot - LSepLen + 1 ) );
          ASmallerLen = checked( ASmallerLen - LSepLen );
        }
      }
    }

    /// <summary>
    ///   Divide two positive decimal strings.
    /// </summary>
    private static string DivideStrings(
      [In] string ALeft,
      [In] string ARight
    ) {
      string LResult = null;
      // When both operands are zero strings, a dividend that is empty or equal to a fixed literal
      // gives that literal, and any other raises division by zero.
      if( IsZeroString( ALeft ) && IsZeroString( ARight ) ) {
        if( RtlSystem.CompareStr( ALeft, "" ) == 0 || RtlSystem.CompareStr( ALeft, TextHelpers.DecodeBase64Unicode("MAA=") ) == 0 )
          LResult = TextHelpers.DecodeBase64Unicode("MAA=");
        else
          RaiseDivByZero();
      } else if( RtlSystem.CompareStr( ARight, TextHelpers.DecodeBase64Unicode("MQA=") ) == 0 )
        LResult = ALeft;
      else if( RtlSystem.CompareStr( ARight, TextHelpers.DecodeBase64Unicode("LQAxAA==") ) == 0 )
        LResult = TextHelpers.DecodeBase64Unicode("LQA=") + ALeft;
      else if( string.Compare( ALeft, ARight, false ) == 0 )
        LResult = TextHelpers.DecodeBase64Unicode("MQA=");
      else
        LResult = DivideByReciprocal( ALeft, ARight );
      return LResult;
    }

    /// <summary>
    ///   Divide by multiplying with the reciprocal of ARight.
    /// </summary>
    private static string DivideByReciprocal(
      string ALeft,
      string ARight
    ) {
      string LSeparator = SysUtils.DecimalSeparator;
      // LSepExtra is the separator length minus one, so the decimal counts below come out the same
      // for longer separators.
      int LSepExtra = checked( ( LSeparator?.Length ?? 0 ) - 1 );
      string LResult = TextHelpers.DecodeBase64Unicode("MAA=");
      // True only when exactly one operand starts with a minus.
      bool LNegative = !( ALeft[ 0 ] == ARight[ 0 ] || ALeft[ 0 ] != '-' && ARight[ 0 ] != '-' );
      if( ALeft[ 0 ] == '-' )
        ALeft = RtlSystem.Copy( ALeft, 2, checked( ( ALeft?.Length ?? 0 ) - 1 ) );
      if( ARight[ 0 ] == '-' )
        ARight = RtlSystem.Copy( ARight, 2, checked( ( ARight?.Length ?? 0 ) - 1 ) );
      // A dividend equal to the initial literal returns it unchanged.
      if( RtlSystem.CompareStr( ALeft, TextHelpers.DecodeBase64Unicode("MAA=") ) != 0 ) {
        // Leading zeros are removed; a zero integer part goes too, leaving a leading separator,
        // which Reciprocal handles.
        while( ALeft[ 0 ] == '0' )
          ALeft = RtlSystem.Copy( ALeft, 2, checked( ( ALeft?.Length ?? 0 ) - 1 ) );
        while( ARight[ 0 ] == '0' )
          ARight = RtlSystem.Copy( ARight, 2, checked( ( ARight?.Length ?? 0 ) - 1 ) );
        // The quotient is ALeft times the reciprocal of ARight, both computed on digit strings.
        LResult = Reciprocal( ARight );
        LResult = MultiplyStrings( ALeft, LResult );
        // LDecimals becomes the larger decimal count of the two operands; an operand without a
        // separator counts its whole length here, because Pos returns 0.
        int LDecimals = checked( ( ALeft?.Length ?? 0 ) - RtlSystem.Pos( LSeparator, ALeft ) - LSepExtra );
        if( checked( ( ARight?.Length ?? 0 ) - RtlSystem.Pos( LSeparator, ARight ) - LSepExtra ) > LDecimals )
          LDecimals = checked( ( ARight?.Length ?? 0 ) - RtlSystem.Pos( LSeparator, ARight ) - LSepExtra );
        int LDotPos = RtlSystem.Pos( LSeparator, LResult );
        // The result is cut, not rounded, to LDecimals + 20 fraction chars: operands with 2 and 3
        // decimals keep 23.
        if( checked( ( LResult?.Length ?? 0 ) - LDotPos - LSepExtra > LDecimals + 20 ) ) {
          int LNewLen = checked( LDotPos + LDecimals + 20 + LSepExtra );
          if( LResult == null )
            LResult = string.Empty;
          if( LNewLen > LResult.Length )
            LResult = LResult.PadRight( LNewLen );
          else
            LResult = LResult.Substring( 0, LNewLen );
        }
        if( LNegative )
          LResult = TextHelpers.DecodeBase64Unicode("LQA=") + LResult;
      }
      return LResult;
    }

    /// <summary>
    ///   Multiply two decimal strings digit by digit.
    /// </summary>
    private static String MultiplyLong(
      [In] String ALeft,
      [In] String ARight
    ) {
      int LIndex;
      long LProduct;
      int LLargerLen;
      int LSmallerLen;
      string LResult;
      int LDecimals = 0;
      int LLargerDigits = 0;
      int LSmallerDigits = 0;
      string LShift;
      string LSum;
      string LPartial;
      string LLarger = null;
      string LSmaller = null;
      string LSeparator = SysUtils.DecimalSeparator;
      // PrepareOperands orders the operands, strips the separators and reports the digit counts
      // and the product's decimals.
      PrepareOperands( ALeft, ARight, ref LLarger, ref LSmaller, ALeft?.Length ?? 0, ARight?.Length ?? 0,
        ref LLargerDigits, ref LSmallerDigits, ref LDecimals );
      LLargerLen = LLarger?.Length ?? 0;
      LSmallerLen = LSmaller?.Length ?? 0;
      LShift = "";
      LSum = "";
      // Long multiplication: each digit of the smaller operand, from the right, multiplies the
      // whole larger one; the partial gets one more trailing zero per step and is added to the
      // running sum.
      for( LIndex = LSmallerDigits; LIndex >= 1; LIndex-- ) {
        // With fewer than 9 digits the larger operand is below 10^8, so digit times value stays
        // under 9 * 10^8 and fits the uint cast; longer operands go through MultiplyByDigit.
        if( LLargerDigits < 9 ) {
          LProduct = (long)(uint)checked( ( LSmaller[ LIndex - 1 ] - 48 ) * SysUtils.StrToInt64( LLarger ) );
          LPartial = Convert.ToString( LProduct ) + LShift;
        } else {
          int LDigit = checked( LSmaller[ LIndex - 1 ] - 48 );
          if( (uint)LDigit > 255u )
            throw RtlSystem.CreateRangeError();
          LPartial = MultiplyByDigit( LLarger, (Byte)LDigit ) + LShift;
        }
        LSum = StringAdd( LPartial, LSum );
        LShift += TextHelpers.DecodeBase64Unicode("MAA=");
      }
      // Leading zeros left by the sums are removed before the separator is placed.
      LResult = TrimLeadingZeros( LSum );
      // fix decimals
      if( LDecimals != -255 ) {
        // The separator goes LDecimals chars from the right: "1275" with 3 decimals gives "1.275".
        // Exactly LDecimals chars get a fixed leading literal before the separator; fewer get the
        // separator, zeros, then the digits, so "75" with 4 decimals gives the separator and
        // "0075".
        LIndex = checked( ( LResult?.Length ?? 0 ) - LDecimals );
        if( LIndex == 0 )
          LResult = TextHelpers.DecodeBase64Unicode("MAA=") + LSeparator + LResult;
        else if( LIndex > 0 )
          LResult = RtlSystem.Copy( LResult, 1, LIndex ) + LSeparator + RtlSystem.Copy( LResult, checked( LIndex + 1 ), LDecimals );
        else
          LResult = LSeparator + RtlSystem.StringOfChar( '0', checked( 0 - LIndex ) ) + LResult;
        // When the operand lengths together exceed 1024 chars the result becomes an empty string;
        // this only happens on the path with decimals.
        if( checked( LLargerLen + LSmallerLen ) > 1024 )
          LResult = "";
      }
      return LResult;
    }

    /// <summary>
    ///   Multiplication of two positive decimal strings
    /// </summary>
    private static String MultiplyStrings(
      [In] String ALeft,
      [In] String ARight
    ) {
      String LResult;
      // Zero operands short-cut to a fixed literal. If the digits of both operands together fit in
      // 9, the product is below 10^9 and MultiplyShort computes it in uint arithmetic; otherwise
      // MultiplyLong works digit by digit on strings.
      if( IsZeroString( ALeft ) || IsZeroString( ARight ) )
        LResult = TextHelpers.DecodeBase64Unicode("MAA=");
      else if( FitsInDigits( ALeft, ARight, 9 ) )
        LResult = MultiplyShort( ALeft, ARight );
      else
        LResult = MultiplyLong( ALeft, ARight );
      return LResult;
    }

    /// <summary>
    ///   Multiply two decimal strings that fit in 32 bits.
    /// </summary>
    private static String MultiplyShort(
      [In] String ALeft,
      [In] String ARight
    ) {
      uint LFactor;
      uint LProduct;
      uint LTotal;
      string LResult;
      int LDecimals = 0;
      int LLargerDigits = 0;
      int LSmallerDigits = 0;
      string LLarger = null;
      string LSmaller = null;
      string LSeparator = SysUtils.DecimalSeparator;
      PrepareOperands( ALeft, ARight, ref LLarger, ref LSmaller, ALeft?.Length ?? 0, ARight?.Length ?? 0,
        ref LLargerDigits, ref LSmallerDigits, ref LDecimals );
      // LFactor is 10^k for the k-th digit from the right of the smaller operand.
      LFactor = 1u;
      LTotal = 0u;
      for( int i = LSmallerDigits; i >= 1; i-- ) {
        // The checked arithmetic raises OverflowException instead of wrapping. Example "123" times
        // "45": 5 * 123 * 1 = 615, then 4 * 123 * 10 = 4920, total 5535.
        LProduct = checked( unchecked( (uint)( LSmaller[ i - 1 ] - 48 ) ) * unchecked( (uint)SysUtils.StrToInt64( LLarger ) ) * LFactor );
        LTotal = checked( LTotal + LProduct );
        LFactor = checked( LFactor * 10u );
      }
      LResult = Convert.ToString( (long)LTotal );
      // fix decimals
      if( LDecimals != -255 ) {
        int Lp = checked( ( LResult?.Length ?? 0 ) - LDecimals );
        if( Lp == 0 )
          LResult = TextHelpers.DecodeBase64Unicode("MAA=") + LSeparator + LResult;
        else if( Lp > 0 )
          LResult = RtlSystem.Copy( LResult, 1, Lp ) + LSeparator + RtlSystem.Copy( LResult, checked( Lp + 1 ), LDecimals );
        else
          LResult = LSeparator + RtlSystem.StringOfChar( '0', checked( 0 - Lp ) ) + LResult;
      }
      return LResult;
    }

    /// <summary>
    ///   Return true if the passed value contains characters other than
    ///   '-', '0'..'9' and the decimal separator.
    /// </summary>
    private static bool HasInvalidChars(
      string AValue
    ) {
      bool LResult = false;
      string LSeparator = SysUtils.DecimalSeparator;
      int LDotPos = RtlSystem.Pos( LSeparator, AValue );
      int LDotEnd;
      // LDotPos up to LDotEnd - 1 is the span of the first separator; without one LDotEnd is 0 and
      // no char is exempt.
      if( LDotPos == 0 )
        LDotEnd = LDotPos;
      else
        LDotEnd = checked( LDotPos + ( LSeparator?.Length ?? 0 ) );
      int LLength = AValue?.Length ?? 0;
      for( int i = 1; i <= LLength; i++ ) {
        char LChar = AValue[ i - 1 ];
        // A minus is accepted at any place and any number of times. Every other non-digit outside
        // the first separator makes the text invalid, including spaces, '+' and a second
        // separator.
        if( LChar != '-' ) {
          if( LChar < '0' || LChar > '9' ) {
            if( i < LDotPos || i >= LDotEnd ) {
              LResult = true;
              break;
            }
          }
        }
      }
      return LResult;
    }

    /// <summary>
    ///   Return true if AStr holds ALit, ending at position APos
    /// </summary>
    private static bool MatchesAt(
      [In] String AStr,
      [In] String ALit,
      Int16 APos
    ) {
      bool LResult;
      // A one-char literal compares the char at one-based APos; a longer one compares the
      // substring that ends at APos, so a two-char literal at 5 checks chars 4 and 5.
      if( ( ALit?.Length ?? 0 ) == 1 )
        LResult = AStr[ APos - 1 ] == ALit[ 0 ];
      else {
        int LLen = ALit?.Length ?? 0;
        APos = checked( (Int16)( APos - unchecked( (Int16)checked( LLen - 1 ) ) ) );
        LResult = RtlSystem.CompareStr( RtlSystem.Copy( AStr, APos, LLen ), ALit ) == 0;
      }
      return LResult;
    }

    /// <summary>
    ///   Check if the variable holds all zeros.
    /// </summary>
    private bool IsZero()
    {
      // Checks the precision / 2 whole bytes, then, for an odd precision, the high nibble of the
      // next byte. The sign is ignored, so a negative zero counts as zero here. Example: precision
      // 5 checks bytes 0 and 1 and the high nibble of byte 2.
      int i = 0;
      bool LResult = true;
      for( ; LResult && i < this.Precision >> 1; i = checked( i + 1 ) ) {
        if( (uint)i > 31u ) throw RtlSystem.CreateRangeError();
        if( this.digits[ i ] != 0 )
          LResult = false;
      }
      if( LResult && ( this.Precision & 1 ) > 0 ) {
        if( (uint)i > 31u ) throw RtlSystem.CreateRangeError();
        if( ( this.digits[ i ] >> 4 ) > 0 )
          LResult = false;
      }
      return LResult;
    }

    /// <summary>
    ///   Remove all leading zeroes (except last digit).
    /// </summary>
    private static String TrimLeadingZeros(
      [In] String ABuf
    ) {
      string LResult = ABuf;
      // At least one char is kept, so "000" becomes "0". A zero before the separator is removed
      // too: with '.' "0.5" becomes ".5".
      while( ( LResult?.Length ?? 0 ) > 1 && LResult[ 0 ] == '0' )
        LResult = RtlSystem.Copy( LResult, 2, checked( LResult.Length - 1 ) );
      return LResult;
    }

    /// <summary>
    ///   Shift the bytes of ARemainder one byte to the right into ALeft
    /// </summary>
    private static void ShiftBytesRight(
      ref TBcd bLeft,
      TBcd BRemainder
    ) {
      BRemainder.CloneDigits();
      // LPrevious delays each byte by one place, so byte i of bLeft receives byte i - 1 of
      // BRemainder and byte 0 becomes 0: the value moves two digits right and gains two leading
      // zeros.
      Byte LPrevious = 0;
      // Number of whole bytes in bLeft's precision.
      int LPrecEven = bLeft.Precision >> 1;
      for( int i = 0; i <= LPrecEven - 1; i++ ) {
        if( (uint)i > 31u ) throw RtlSystem.CreateRangeError();
        bLeft.digits[ i ] = LPrevious;
        LPrevious = BRemainder[ i ];
      }
      // Below 64 digits the last carried byte is also written at index LPrecEven.
      if( bLeft.Precision < 64 ) {
        if( (uint)LPrecEven > 31u ) throw RtlSystem.CreateRangeError();
        bLeft.digits[ LPrecEven ] = LPrevious;
        if( LPrecEven % 2 == 1 ) {
          int LNext = checked( LPrecEven + 1 );
          if( (uint)LNext > 31u ) throw RtlSystem.CreateRangeError();
          bLeft.digits[ LNext ] = (Byte)( LPrevious & 15u );
        }
      }
    }

    /// <summary>
    ///   Shift the bytes of BValue one byte to the left into bSmaller
    /// </summary>
    private static void ShiftBytesLeft(
      ref TBcd bSmaller,
      TBcd BValue
    ) {
      BValue.CloneDigits();
      // error if the highest byte is not 0
      if( BValue[ 0 ] != 0 )
        RaiseBcdError( RtlSystem.LoadResString( typeof( Elrevia.Vcl.Units.DBConsts ),
          TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBCAGMAZABPAHYAZQByAGYAbABvAHcA") ) );
      int LPrecEven = bSmaller.Precision >> 1;
      Byte LCurrent = 0;
      for( int i = 0; i <= LPrecEven - 1; i++ ) {
        if( i > 0 ) {
          if( (uint)( i - 1 ) > 31u ) throw RtlSystem.CreateRangeError();
          bSmaller.digits[ i - 1 ] = LCurrent;
        }
        if( (uint)i > 31u ) throw RtlSystem.CreateRangeError();
        LCurrent = BValue.digits[ i ];
      }
      if( ( bSmaller.Precision & 1 ) == 1 ) {
        if( (uint)LPrecEven > 31u ) throw RtlSystem.CreateRangeError();
        bSmaller.digits[ LPrecEven ] = bSmaller.digits[ LPrecEven ];
      }
    }

    /// <summary>
    ///   Shift the digits of BRemainder one nibble to the right into bLeft.
    /// </summary>
    private static void ShiftNibbleRight(
      ref TBcd bLeft,
      TBcd BRemainder
    ) {
      // A separate copy of the source, so reading it is not affected by writes to bLeft.
      BRemainder.CloneDigits();
      Byte LRemainder;
      Byte LMig;
      // Nibble buffer: entry 0 is a zero, then each source byte adds its high and its low nibble.
      Byte[] LShiftedRemainder = new byte[ 64 ];
      int Lp = BRemainder.Precision;
      LShiftedRemainder[ 0 ] = 0;
      int li = 1;
      // Output byte j holds the low nibble of source byte j - 1 (0 for j = 0) followed by the high
      // nibble of source byte j, so all digits move one place right and a zero enters at the
      // front: bytes 0x12 0x34 become 0x01 0x23.
      for( int j = 0; j <= Lp / 2; j++ ) {
        LMig = BRemainder[ j ];
        if( (uint)( li - 1 ) > 63u ) throw RtlSystem.CreateRangeError();
        uint LHigh = (uint)LShiftedRemainder[ li - 1 ] << 4;
        if( LHigh > 255u ) throw RtlSystem.CreateRangeError();
        LRemainder = (Byte)LHigh;
        if( (uint)li > 63u ) throw RtlSystem.CreateRangeError();
        LShiftedRemainder[ li ] = (Byte)( LMig >> 4 );
        // Merge them
        LRemainder = (Byte)( LRemainder | LShiftedRemainder[ li ] & 15u );
        li = checked( li + 1 );
        // Last nibble to tmp Remainder buf
        if( (uint)li > 63u ) throw RtlSystem.CreateRangeError();
        LShiftedRemainder[ li ] = (Byte)( LMig & 15u );
        li = checked( li + 1 );
        // Copy full byte to Left
        if( (uint)j > 31u ) throw RtlSystem.CreateRangeError();
        bLeft.digits[ j ] = LRemainder;
      }
      // clear the next byte
      if( li < 32 )
        bLeft.digits[ li ] = 0;
    }

    /// <summary>
    ///   Copy the digits of AValue into ALeft, dropping the integer
    ///   digits that do not fit the precision of ALeft.
    /// </summary>
    private static void ReduceDigits(
      ref TBcd ALeft,
      TBcd AValue
    ) {
      AValue.CloneDigits();
      Byte LByte;
      byte[] LNibbles = new byte[ 64 ];
      // A nonzero top digit raises the overflow error with a resource message.
      if( ( AValue[ 0 ] >> 4 ) != 0 )
        RaiseBcdError( RtlSystem.LoadResString( typeof( Elrevia.Vcl.Units.DBConsts ),
          TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBCAGMAZABPAHYAZQByAGYAbABvAHcA") ) );
      int LPrecision = Elrevia.Vcl.Units.FMTBcd.BcdPrecision( AValue );
      int LCount = 0;
      // LSkip is the number of leading digits dropped: the source's integer digits minus the
      // target's. Example: source precision 10 scale 2 into target precision 8 scale 2 gives 10 -
      // 8 + (2 - 2) = 2.
      int LSkip = checked( AValue.Precision - ALeft.Precision
        + ( Elrevia.Vcl.Units.FMTBcd.BcdScale( ALeft ) - Elrevia.Vcl.Units.FMTBcd.BcdScale( AValue ) ) );
      // Kept digits are unpacked into LNibbles in order, skipping the first LSkip positions.
      for( int i = 0; i <= LPrecision / 2; i++ ) {
        LByte = AValue[ i ];
        if( checked( i * 2 ) >= LSkip ) {
          if( (uint)LCount > 63u ) throw RtlSystem.CreateRangeError();
          LNibbles[ LCount ] = (Byte)( LByte >> 4 );
          LCount = checked( LCount + 1 );
        }
        if( checked( 1 + i * 2 ) >= LSkip ) {
          if( (uint)LCount > 63u ) throw RtlSystem.CreateRangeError();
          LNibbles[ LCount ] = (Byte)( LByte & 15u );
          LCount = checked( LCount + 1 );
        }
      }
      if( (uint)LCount > 63u ) throw RtlSystem.CreateRangeError();
      // A zero after the last kept digit, so an odd count repacks with a zero low nibble.
      LNibbles[ LCount ] = 0;
      int LIndex = 0;
      // The nibbles are repacked in pairs into ALeft, starting at byte 0.
      for( int j = 0; j <= LPrecision / 2; j++ ) {
        if( (uint)LIndex > 63u ) throw RtlSystem.CreateRangeError();
        LByte = (Byte)( LNibbles[ LIndex ] << 4 );
        LIndex = checked( LIndex + 1 );
        if( (uint)LIndex > 63u ) throw RtlSystem.CreateRangeError();
        LByte = (Byte)( LByte | LNibbles[ LIndex ] & 15u );
        if( (uint)j > 31u ) throw RtlSystem.CreateRangeError();
        ALeft.digits[ j ] = LByte;
        LIndex = checked( LIndex + 1 );
      }
    }

    /// <summary>
    ///   Copy ADigits digits of ASource into ATarget, shifted one nibble to the right.
    /// </summary>
    private static void ShiftNibblesInto(
      ref TBcd ATarget,
      [In] TBcd ASource,
      [In] Byte ADigits
    ) {
      // Target byte k takes the low nibble of source byte k - 1 (zero for k = 0) as its high digit
      // and the high nibble of source byte k as its low digit, so the digits move one place right.
      // Example: 0x12 0x30 with 3 digits become 0x01 0x23.
      int LSource = 0;
      int LTarget = 0;
      Byte LPrevious = 0;
      for( int i = 0; i < ADigits; i = checked( i + 2 ) ) {
        if( (uint)LSource > 31u ) throw RtlSystem.CreateRangeError();
        Byte LByte = ASource.digits[ LSource ];
        if( (uint)LTarget > 31u ) throw RtlSystem.CreateRangeError();
        ATarget.digits[ LTarget ] = (Byte)( ( LPrevious & 15 ) << 4 | (Byte)( LByte >> 4 ) );
        LPrevious = LByte;
        LTarget = checked( LTarget + 1 );
        LSource = checked( LSource + 1 );
      }
    }

    /// <summary>
    ///   Divide two decimal strings by repeated subtraction; returns
    ///   the quotient and passes out the remainder.
    /// </summary>
    private static String DivideStep(
      [In] String ALeft,
      [In] String ARight,
      ref String AReminder
    ) {
      // Repeated subtraction: the quotient counts the subtractions and the remainder is what is
      // left, trimmed of leading zeros. Example "47" by "12": 35, 23, 11, then 11 is smaller,
      // giving quotient 3 and remainder "11".
      AReminder = ALeft;
      string LResult = TextHelpers.DecodeBase64Unicode("MAA=");
      while( CompareNumberStrings( AReminder, ARight ) >= 0 ) {
        long LCount = checked( SysUtils.StrToInt64( LResult ) + 1L );
        LResult = Convert.ToString( LCount );
        AReminder = TrimLeadingZeros( StringSubtract( AReminder, ARight ) );
      }
      return LResult;
    }

    /// <summary>
    ///   Bring two Bcds to the same precision and scale, leaving room
    ///   for AddExtraDigits more integer digits.
    /// </summary>
    private static void AlignOperands(
      [In] TBcd Left,
      [In] TBcd Right,
      ref TBcd RNew,
      ref TBcd RPack,
      [Optional, DefaultParameterValue((UInt16)(0))] UInt16 AddExtraDigits
    ) {
      ushort LPrecision;
      ushort LScale;
      TBcd LLeft = default( TBcd );
      LLeft.__Initialize__();
      TBcd LRight = default( TBcd );
      LRight.__Initialize__();
      // Odd precisions are first padded with a leading zero digit so the digits fill whole bytes.
      LLeft = MakeEvenPrecision( Left );
      LLeft.CloneDigits();
      LRight = MakeEvenPrecision( Right );
      LRight.CloneDigits();
      if( LLeft.precision > 32 || LRight.precision > 32 ) {
        int LMax = Math.Max( SignificantLength( Left ), SignificantLength( Right ) );
        if( (uint)LMax > 65535u )
          throw RtlSystem.CreateRangeError();
        LPrecision = (UInt16)LMax;
        if( LPrecision < LLeft.precision )
          LPrecision = LLeft.precision;
        if( LPrecision < LRight.precision )
          LPrecision = LRight.precision;
        LLeft = ShrinkPrecision( LLeft, LPrecision );
        LLeft.CloneDigits();
        LRight = ShrinkPrecision( LRight, LPrecision );
        LRight.CloneDigits();
      }
      // The common layout uses the larger precision and the larger scale.
      LPrecision = (UInt16)Math.Max( (int)LLeft.precision, (int)LRight.precision );
      LScale = (UInt16)Math.Max( (int)LLeft.Scale(), (int)LRight.Scale() );
      // Precision grows in steps of 2, up to 64, until both operands' integer digits plus
      // AddExtraDigits fit. Example: 6 digits with scale 2 and 4 digits with scale 3 start at 6
      // and 3; with one extra digit the left needs 5 integer places, so the precision becomes 8
      // with scale 3.
      while( LPrecision < 64 &&
        checked( LPrecision - LScale < unchecked( (int)checked( (uint)LLeft.precision + (uint)AddExtraDigits ) ) - LLeft.Scale() ||
                 LPrecision - LScale < unchecked( (int)checked( (uint)LRight.precision + (uint)AddExtraDigits ) ) - LRight.Scale() ) )
        LPrecision = checked( (UInt16)( LPrecision + 2u ) );
      // Both operands are normalized to the same precision and scale, so Add and CompareDigits can
      // pair bytes by index.
      RNew = LLeft.Normalize( LPrecision, LScale );
      RNew.CloneDigits();
      RPack = LRight.Normalize( LPrecision, LScale );
      RPack.CloneDigits();
    } // AlignOperands

    /// <summary>
    ///   Return the precision that remains after dropping leading zero bytes.
    /// </summary>
    private static Int32 SignificantLength(
      [In] TBcd Value
    ) {
      int lLen = Value.precision;
      UInt16 lOff = 0;
      // Each leading zero byte removes two digits; the scan stops at the first nonzero byte or
      // when one digit is left. Example: precision 10 with bytes 0 and 1 zero and byte 2 nonzero
      // gives 6.
      while( lLen > 1 ) {
        if( lOff > 31u ) throw RtlSystem.CreateRangeError();
        if( Value.digits[ lOff ] != 0 )
          break;
        lLen = checked( lLen - 2 );
        lOff = checked( (UInt16)( lOff + 1u ) );
      }
      return lLen;
    }

    /// <summary>
    ///   Raise an overflow exception
    /// </summary>
    private static void RaiseOverflow(
      [In] String AMessage
    ) {
      // Always throws EBcdOverflowException with the given message.
      throw new EBcdOverflowException( AMessage );
    }

    /// <summary>
    ///   Pad the integer part with zeros up to AIntZeros digits.
    /// </summary>
    private static bool PadLeadingZeros(
      ref string AValue,
      ref int APrecision,
      [In] int AIntZeros
    ) {
      bool LResult = true;
      string LSeparator = SysUtils.DecimalSeparator;
      // Length of the integer part: the chars before the separator, or the whole text without one.
      int LDotPos = RtlSystem.Pos( LSeparator, AValue );
      if( LDotPos == 0 )
        LDotPos = AValue?.Length ?? 0;
      else
        LDotPos = checked( LDotPos - 1 );
      // Missing zeros are prepended: "5.25" with AIntZeros 3 becomes "005.25". Returns false when
      // nothing was added; APrecision is not written.
      int LMissing = checked( AIntZeros - LDotPos );
      if( LMissing > 0 )
        AValue = RtlSystem.StringOfChar( '0', LMissing ) + AValue;
      else
        LResult = false;
      return LResult;
    }

    /// <summary>
    ///   Value of a digit at a decade exponent as Currency.
    /// </summary>
    private static Elrevia.Delphi.Currency DigitValue(
      Byte b,
      Int32 Exponent
    ) {
      // Exponents outside -10..20 raise a range error; the table is indexed by exponent + 10, the
      // same mapping as in ExtractNibble.
      if( (uint)( Exponent + 10 ) > 30u )
        throw RtlSystem.CreateRangeError();
      Elrevia.Delphi.Currency LNumeric = Elrevia.Vcl.Units.FMTBcd.PowersOfTen[ Exponent + 10 ] * (Elrevia.Delphi.Currency)(int)b;
      return LNumeric;
    }

    /// <summary>
    ///   Combines two digits into one BCD byte at digit position i
    /// </summary>
    private static void PackDigits(
      [In] Byte b,
      [In] Byte c,
      ref TBcd BBCD,
      int i
    ) {
      Byte LBCD;
      // b becomes the high digit and must stay below 16; c goes into the low nibble. The byte
      // lands at i / 2, so i is an even digit position: b = 4, c = 7, i = 6 sets digits[3] to
      // 0x47.
      uint LShifted = (uint)b << 4;
      if( LShifted > 255u )
        throw RtlSystem.CreateRangeError();
      LBCD = (Byte)LShifted;
      LBCD = (Byte)( LBCD | c & 15u );
      int LIndex = i / 2;
      if( (uint)LIndex > 31u )
        throw RtlSystem.CreateRangeError();
      BBCD.digits[ LIndex ] = LBCD;
    }

    /// <summary>
    ///   Flip the sign bit, keeping the scale.
    /// </summary>
    private static Byte ToggleSign(
      Byte b
    ) {
      Byte LResult;
      // Flips bit 7 and keeps only the six scale bits, clearing bit 6: 0x82 becomes 0x02 and 0x05
      // becomes 0x85.
      if( ( b & 128 ) != 0 )
        LResult = (Byte)( b & 63u );
      else
        LResult = (Byte)( b & 63u | 128u );
      return LResult;
    }

    /// <summary>
    ///   Returns ASignificantDigits minus the number of leading zero nibbles
    ///   in the passed Bcd.
    /// </summary>
    private static UInt16 CountIntegerDigits(
      [In] TBcd Value,
      UInt16 ASignificantDigits
    ) {
      // Starts from ASignificantDigits and removes 2 for each leading zero byte, plus 1 when the
      // first nonzero byte has a zero high digit. Example: 6 with bytes 0x00 0x03 gives 6 - 2 - 1
      // = 3. Reaching 0 stops the scan.
      UInt16 LResult = ASignificantDigits;
      int LIndex = 0;
      while( LResult > 0 ) {
        if( (uint)LIndex > 31u ) throw RtlSystem.CreateRangeError();
        Byte LByte = Value.digits[ LIndex ];
        if( LByte == 0 ) {
          for( int i = 2; i != 0; i-- ) {
            if( LResult > 0 )
              LResult = (UInt16)( LResult - 1 );
          }
          if( LResult == 0 )
            break;
          LIndex = checked( LIndex + 1 );
        } else {
          // Decrease once for the 4 bits we do not want.
          if( ( LByte >> 4 ) == 0 )
            LResult = checked( (UInt16)( LResult - 1u ) );
          break;
        }
      }
      return LResult;
    }

    /// <summary>
    ///   Multiply a decimal string with a decimal digit
    /// </summary>
    private static String MultiplyByDigit(
      [In] String ALeft,
      Byte ADigit
    ) {
      Byte Lc;
      Byte LCarry = 0;
      String LResult = TextHelpers.DecodeBase64Unicode("Ag8Q");
      int LLength = ALeft?.Length ?? 0;
      if( (uint)( LLength + 32768 ) > 65535u )
        throw RtlSystem.CreateRangeError();
      // Digits are processed from the last char; each product plus carry keeps its units digit and
      // passes the tens on as carry.
      Int16 LIndex = (Int16)LLength;
      // last digit first
      while( LIndex >= 1 ) {
        // Example "47" times 3: 7 * 3 = 21 keeps 1 with carry 2, 4 * 3 + 2 = 14 keeps 4 with carry
        // 1, and the final carry prepends one more digit 1.
        int LValue = checked( ( unchecked( (byte)ALeft[ LIndex - 1 ] ) - 48 ) * ADigit + LCarry );
        if( (uint)LValue > 255u )
          throw RtlSystem.CreateRangeError();
        Lc = (Byte)LValue;
        LCarry = (Byte)( Lc / 10 );
        // A value below 10 already is the digit, so the remainder is taken only when there is a
        // carry.
        if( LCarry > 0 )
          Lc = (Byte)( Lc % 10 );
        LResult = RtlSystem.CharToString( (char)(byte)checked( 48u + Lc ) ) + LResult;
        LIndex--;
      }
      if( LCarry > 0 )
        LResult = RtlSystem.CharToString( (char)(byte)checked( 48u + LCarry ) ) + LResult;
      return LResult;
    }

    /// <summary>
    ///   Subtract two digit characters, storing the borrow
    /// </summary>
    private static String SubtractDigitChars(
      char b,
      char c,
      ref Byte Carry
    ) {
      // The difference is computed as int and cast to a byte; in an unchecked context a negative
      // value wraps above 9, and adding 10 wraps it back to the right digit. Example '3' - '6'
      // with no borrow: -3 becomes 253, 10 + 253 wraps to 7, giving '7' and borrow 1.
      Byte t1 = (Byte)checked( b - 48 - ( c - 48 + Carry ) );
      String LResult;
      if( t1 > 9 ) {
        LResult = RtlSystem.CharToString( (char)( (byte)( 10u + t1 ) + 48u ) );
        Carry = 1;
      } else {
        LResult = RtlSystem.CharToString( (char)(byte)checked( t1 + 48u ) );
        Carry = 0;
      }
      return LResult;
    }

    /// <summary>
    ///   Subtract two positive decimal strings
    /// </summary>
    private static String StringSubtract(
      [In] String ALeft,
      [In] String ARight
    ) {
      string LResult;
      string ATmp;
      string ATmp2;
      // The larger magnitude by CompareNumberStrings becomes the minuend ATmp.
      if( CompareNumberStrings( ALeft, ARight ) >= 0 ) {
        ATmp = ALeft;
        ATmp2 = ARight;
        LResult = "";
      } else {
        ATmp2 = ALeft;
        ATmp = ARight;
        LResult = TextHelpers.DecodeBase64Unicode("LQA=");
      }
      if( RtlSystem.CompareStr( ATmp, "" ) == 0 || RtlSystem.CompareStr( ATmp2, "" ) == 0 ) {
        if( RtlSystem.CompareStr( ATmp, "" ) == 0 )
          LResult = TextHelpers.DecodeBase64Unicode("LQA=") + ATmp2;
        else
          LResult = ATmp;
      }
      if( RtlSystem.CompareStr( ATmp, TextHelpers.DecodeBase64Unicode("MAA=") ) == 0 ||
          RtlSystem.CompareStr( ATmp2, TextHelpers.DecodeBase64Unicode("MAA=") ) == 0 ) {
        // if we subtract zero from something we end up with something
        if( RtlSystem.CompareStr( ATmp2, TextHelpers.DecodeBase64Unicode("MAA=") ) == 0 )
          LResult = ATmp;
        else if( RtlSystem.CompareStr( ATmp, TextHelpers.DecodeBase64Unicode("MAA=") ) == 0 )
          LResult = TextHelpers.DecodeBase64Unicode("MAA=");
        else
          LResult = ATmp2;
      } else {
        // Right-aligned digit subtraction with borrow, the shorter operand padded with '0'.
        // Example "52" - "17": 2 - 7 gives 5 with a borrow, then 5 - 1 - 1 gives 3, so "35".
        // Leading zeros can remain; DivideStep trims them.
        Byte LBorrow = 0;
        int LLargerLen = ATmp?.Length ?? 0;
        int LSmallerLen = ATmp2?.Length ?? 0;
        int LNewLen = Math.Max( LLargerLen, LSmallerLen );
        LResult = "";
        for( int i = 0; i <= checked( LNewLen - 1 ); i++ ) {
          char t5;
          if( i < LLargerLen )
            t5 = ATmp[ LLargerLen - i - 1 ];
          else
            t5 = '0';
          char t6;
          if( i < LSmallerLen )
            t6 = ATmp2[ LSmallerLen - i - 1 ];
          else
            t6 = '0';
          LResult = SubtractDigitChars( t5, t6, ref LBorrow ) + LResult;
        }
        if( RtlSystem.CompareStr( LResult, "" ) == 0 )
          LResult = TextHelpers.DecodeBase64Unicode("MAA=");
      }
      return LResult;
    } // StringSubtract

    /// <summary>
    ///   Subtract the digits of BValue from those of Left, ignoring the sign.
    /// </summary>
    private static void SubtractMagnitudes(
      [In] TBcd Left,
      [In] TBcd BValue,
      ref TBcd ABcd
    ) {
      // Add in subtract mode; Left's magnitude must be at least BValue's, because the final borrow
      // is dropped.
      Add( Left, BValue, ref ABcd, true );
    }

    /// <summary>
    ///   Compute 1 / AValue as a decimal string.
    /// </summary>
    private static String Reciprocal(
      string AValue
    ) {
      Int16 LExponent;
      Int16 LPadding;
      string ZResult;
      string LRemainder;
      string LDividend;
      string t4 = SysUtils.DecimalSeparator;
      // The separator position decides the scale handling; LExponent later tells ApplyExponent
      // where the separator of the result goes.
      int LPos = RtlSystem.Pos( t4, AValue );
      if( (uint)( LPos + 32768 ) > 65535u )
        throw RtlSystem.CreateRangeError();
      LExponent = (Int16)LPos;
      // With a separator, ZResult starts from a fixed literal and LExponent is the separator
      // position minus 2. A separator in first place gives -1: the separator is cut off, and each
      // following zero is removed while ZResult is extended by a literal and LExponent drops by
      // one; otherwise the separator is just removed.
      if( LExponent > 0 ) {
        ZResult = TextHelpers.DecodeBase64Unicode("MQAwAA==");
        LExponent = checked( (Int16)( LExponent - 2 ) );
        if( LExponent == -1 ) {
          AValue = RtlSystem.Copy( AValue, 2, checked( ( AValue?.Length ?? 0 ) - 1 ) );
          while( AValue[ 0 ] == '0' ) {
            ZResult += TextHelpers.DecodeBase64Unicode("MAA=");
            AValue = RtlSystem.Copy( AValue, 2, checked( ( AValue?.Length ?? 0 ) - 1 ) );
            LExponent = checked( (Int16)( LExponent - 1 ) );
          }
        } else
          // remove decimal separator from unpacked value
          AValue = SysUtils.StringReplace( AValue, t4, "", default( TReplaceFlags ) );
      } else {
        // Without a separator LExponent is the digit count minus 1.
        int LLength = checked( ( AValue?.Length ?? 0 ) - 1 );
        if( (uint)( LLength + 32768 ) > 65535u )
          throw RtlSystem.CreateRangeError();
        LExponent = (Int16)LLength;
        ZResult = TextHelpers.DecodeBase64Unicode("MQA=");
      }
      // nothing to divide if the number is an exact power of ten
      if( RtlSystem.CompareStr( AValue, TextHelpers.DecodeBase64Unicode("MQA=") ) == 0 ||
          RtlSystem.CompareStr( AValue, TextHelpers.DecodeBase64Unicode("MQA=")
            + RtlSystem.StringOfChar( '0', checked( ( AValue?.Length ?? 0 ) - 1 ) ) ) == 0 ) {
        int LShift = checked( LExponent - 1 );
        if( (uint)( LShift + 32768 ) > 65535u )
          throw RtlSystem.CreateRangeError();
        ZResult = ApplyExponent( ZResult, (Int16)LShift );
      } else {
        // Long division starts from a fixed dividend literal; LPadding is one less than its length
        // and that many zeros are appended, plus one more zero when the dividend is still smaller
        // than the divisor.
        LDividend = TextHelpers.DecodeBase64Unicode("MQA=");
        LRemainder = LDividend;
        int LZeros = checked( ( LDividend?.Length ?? 0 ) - 1 );
        if( (uint)( LZeros + 32768 ) > 65535u )
          throw RtlSystem.CreateRangeError();
        LPadding = (Int16)LZeros;
        LDividend += RtlSystem.StringOfChar( '0', (int)LPadding );
        if( CompareNumberStrings( LDividend, AValue ) < 0 )
          LDividend += TextHelpers.DecodeBase64Unicode("MAA=");
        ZResult = "";
        // Each step appends DivideStep's quotient, and the remainder with one zero appended
        // becomes the next dividend. The loop ends when the remainder equals a fixed literal or
        // after 64 + LPadding chars, so a reciprocal that does not terminate is cut at that
        // length.
        while( RtlSystem.CompareStr( LRemainder, TextHelpers.DecodeBase64Unicode("MAA=") ) != 0 &&
               ( ZResult?.Length ?? 0 ) < checked( 64 + LPadding ) ) {
          ZResult += DivideStep( LDividend, AValue, ref LRemainder );
          LDividend = LRemainder + TextHelpers.DecodeBase64Unicode("MAA=");
        }
        // ApplyExponent drops leading zeros and inserts the separator according to LExponent.
        ZResult = ApplyExponent( ZResult, LExponent );
      }
      return ZResult;
    } // Reciprocal

    /// <summary>
    ///   Zero the digits; unless AKeepFormat is set, also reset
    ///   precision and scale to 10 and 2.
    /// </summary>
    private static void Clear(
      ref TBcd ABcd,
      [Optional, DefaultParameterValue(false)] bool AKeepFormat
    ) {
      // AKeepFormat false resets the value to precision 10, scale 2, positive; true keeps both
      // bytes. All 32 digit bytes are zeroed either way, so the array must already be allocated.
      if( !AKeepFormat ) {
        ABcd.precision = 10;
        ABcd.signSpecialPlaces = 2;
      }
      for( int i = 0; i != 32; i++ )
        ABcd.digits[ i ] = 0;
    }

    /// <summary>
    ///   Convert an array of bytes (precision, sign/scale, digits) to BCD.
    /// </summary>
    public static TBcd FromBytes(
      [In] byte[] AValue
    ) {
      TBcd Result = default( TBcd );
      Result.__Initialize__();
      // Fewer than 34 bytes, with null counting as 0, raise EConvertError with a resource message.
      // The layout matches ToBytes: precision, sign/scale byte, then 32 digit bytes; extra bytes
      // are ignored.
      if( ( AValue != null ? AValue.Length : 0 ) < 34 )
        throw new Elrevia.Delphi.EConvertError( RtlSystem.LoadResString( typeof( Elrevia.Vcl.Units.DBConsts ),
          TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBCAHUAZgBmAGUAcgBOAG8AdABCAEMARAA=") ) );
      Result.precision = AValue[ 0 ];
      Result.signSpecialPlaces = AValue[ 1 ];
      // The 32 digit bytes start at offset 2.
      byte[] LByteArray = (byte[])RtlSystem.CopyArray( AValue, typeof( byte ).TypeHandle, 2, 32 );
      if( LByteArray != null ) {
        int ALoopCount = LByteArray.Length;
        if( ALoopCount > 32 )
          ALoopCount = 32;
        Array.Copy( LByteArray, Result.digits, ALoopCount );
      }
      return Result;
    }

    /// <summary>
    ///   Convert BCD to array of bytes (precision, sign/scale, digits).
    /// </summary>
    public static byte[] ToBytes(
      [In] TBcd Value
    ) {
      // Fixed 34-byte layout: precision, sign/scale, then the 32 digit bytes, so
      // FromBytes(ToBytes(x)) gives back the same fields.
      byte[] LBcd = new byte[ 34 ];
      LBcd[ 0 ] = Value.precision;
      LBcd[ 1 ] = Value.signSpecialPlaces;
      for( int i = 0; i != 32; i++ )
        LBcd[ i + 2 ] = Value.digits[ i ];
      return LBcd;
    }

    /// <summary>
    ///   Create a BCD from a variant.
    /// </summary>
    public static TBcd FromObject(
      Object AObject
    ) {
      TBcd Result = default( TBcd );
      Result.__Initialize__();
      // null gives Empty(): precision, scale and digits all zero.
      if( AObject == null ) {
        Result = Empty();
        Result.CloneDigits();
      } else if( AObject is TBcd ) {
        Result = (TBcd)AObject;
        Result.CloneDigits();
      } else if( AObject is DateTime ) {
        DateTime LDateTimeObject = (DateTime)AObject;
        Result = (TBcd)LDateTimeObject.ToOADate();
        Result.CloneDigits();
      } else {
        // Other objects are turned into text by VariantHelper and parsed. On failure the exception
        // is stored in RtlSystem.LastException while a direct variant cast is tried, and it is
        // cleared only if that cast succeeds.
        try {
          Result = Parse( VariantHelper.op_Implicit( AObject ) );
          Result.CloneDigits();
        } catch( Exception EXTmp ) {
          object LException = EXTmp is RuntimeWrappedException
            ? ( (RuntimeWrappedException)EXTmp ).WrappedException
            : EXTmp;
          RtlSystem.LastException = LException;
          Result = (TBcd)VariantHelper.op_Implicit( AObject );
          Result.CloneDigits();
          RtlSystem.LastException = null;
        }
      }
      return Result;
    }

    /// <summary>
    ///   Formats the Bcd according to the format specifier
    /// </summary>
    public string Format(
      [In] String Format
    ) {
      string LResult;
      // The sign is tested before zero, so a negative zero uses the negative section. Each section
      // is taken from the mask by GetFormatSection and formatted by FormatWithMask.
      if( IsNegative() )
        LResult = FormatWithMask( GetFormatSection( Format, TFormatSection.sectionNegative ), this );
      else if( IsZero() )
        LResult = FormatWithMask( GetFormatSection( Format, TFormatSection.sectionZero ), this );
      else
        LResult = FormatWithMask( GetFormatSection( Format, TFormatSection.sectionPositive ), this );
      return LResult;
    }

    /// <summary>
    ///   Is this TBcd an empty number?
    /// </summary>
    public bool IsEmpty()
    {
      // == goes through Compare, so this compares numerically against Empty() rather than checking
      // the raw bytes.
      bool LResult = ( this == Empty() );
      return LResult;
    }

    /// <summary>
    ///   Return a zero filled BCD
    /// </summary>
    public static TBcd Empty()
    {
      // default(TBcd) has a null array; __Initialize__ supplies 32 zero bytes, leaving precision,
      // sign and scale at 0.
      TBcd LResult = default( TBcd );
      LResult.__Initialize__();
      return LResult;
    }

    /// <summary>
    ///   Returns True if the BCD value is negative.
    /// </summary>
    public bool IsNegative()
    {
      // Reads bit 7 only; the digits are not looked at, so a zero with the bit set reports true.
      bool LResult = ( this.signSpecialPlaces & 128 ) != 0;
      return LResult;
    }

    /// <summary>
    ///   Return the value with the given precision and scale
    /// </summary>
    public TBcd Normalize(
      UInt16 APrecision,
      UInt16 AScale
    ) {
      int LDelta;
      bool LReduce;
      bool LNegative;
      TBcd LResult = default( TBcd );
      LResult.__Initialize__();
      TBcd LRem = default( TBcd );
      LRem.__Initialize__();
      // Same precision and scale: a copy with its own array is returned.
      if( this.precision == APrecision && (UInt16)( this.signSpecialPlaces & 63 ) == AScale ) {
        LResult = this;
        LResult.CloneDigits();
      } else {
        if( APrecision > 255 )
          throw RtlSystem.CreateRangeError();
        LResult.precision = (Byte)APrecision;
        if( AScale > 255 )
          throw RtlSystem.CreateRangeError();
        // The scale is stored without the sign; the sign is put back at the end.
        LResult.signSpecialPlaces = (Byte)AScale;
        int LScale = Scale();
        // Lm and Lim are the integer digit counts of source and target. More source integer digits
        // means leading digits are dropped through ReduceDigits; fewer means the digits move right
        // and zeros enter at the front.
        int Lm = checked( this.precision - LScale );
        int Lim = checked( APrecision - AScale );
        if( Lm > Lim ) {
          LDelta = checked( Lm - Lim );
          LReduce = true;
        } else {
          LDelta = checked( Lim - Lm );
          LReduce = false;
        }
        LNegative = Elrevia.Vcl.Units.FMTBcd.IsBcdNegative( this );
        // Equal integer counts line up digit for digit, so the bytes are copied as they are.
        if( LDelta == 0 )
          Array.Copy( digits, LResult.digits, 32 );
        else {
          LRem = this;
          LRem.CloneDigits();
          // The target's digit bytes, including the half byte of an odd precision, are cleared
          // before shifting.
          for( int i = 0; i <= checked( ( APrecision >> 1 ) - 1 ); i++ ) {
            if( (uint)i > 31u ) throw RtlSystem.CreateRangeError();
            LResult.digits[ i ] = 0;
          }
          if( ( APrecision & 1 ) == 1 ) {
            uint LHalf = (uint)APrecision >> 1;
            if( LHalf > 31u ) throw RtlSystem.CreateRangeError();
            LResult.digits[ LHalf ] = 0;
          }
          int LStep = 0;
          // A reduction runs ReduceDigits, which rebuilds the result from this value each time. An
          // even LDelta moves whole bytes, counting two steps per shift; an odd LDelta moves one
          // nibble per step. Example: precision 4 scale 2 into precision 8 scale 2 gives LDelta 4,
          // so two byte shifts add four leading zeros.
          while( LStep < LDelta ) {
            if( LReduce )
              ReduceDigits( ref LResult, this );
            else if( LDelta % 2 == 0 ) {
              ShiftBytesRight( ref LResult, LRem );
              // LRem becomes a separate copy of the latest output, so the next shift starts from
              // it.
              LRem = LResult;
              LRem.CloneDigits();
              LStep = checked( LStep + 1 ); // a byte holds two digits
            } else {
              ShiftNibbleRight( ref LResult, LRem );
              LRem = LResult;
              LRem.CloneDigits();
            }
            LStep = checked( LStep + 1 );
          }
        }
        // recover sign
        if( LNegative )
          LResult.signSpecialPlaces = (Byte)( LResult.SignSpecialPlaces & 63u | 128u );
      }
      return LResult;
    }

    /// <summary>
    ///   Round operation, rounds Value at Position decimals
    /// </summary>
    public static String RoundAt(
      [In] String Value,
      Int16 Position
    ) {
      LabelRecords2.LabelHolder LValue = default( LabelRecords2.LabelHolder );
      Int16 LIndex;
      Int16 LDotPos;
      Int16 LSepLen;
      Int16 LOrgLen;
      char LChar;
      bool LUpMustHold;
      string LSign;
      string LSeparator = SysUtils.DecimalSeparator;
      int LLength = LSeparator?.Length ?? 0;
      if( (uint)( LLength + 32768 ) > 65535u )
        throw RtlSystem.CreateRangeError();
      LSepLen = (Int16)LLength;
      // The sign is set aside and put back in front of the rounded magnitude.
      if( Value[ 0 ] == '-' ) {
        LValue.Label = RtlSystem.Copy( Value, 2, int.MaxValue );
        LSign = TextHelpers.DecodeBase64Unicode("LQA=");
      } else {
        LValue.Label = Value;
        LSign = "";
      }
      // LOrgLen is the number of chars after the separator.
      int LPos = RtlSystem.Pos( LSeparator, LValue.Label );
      if( (uint)( LPos + 32768 ) > 65535u )
        throw RtlSystem.CreateRangeError();
      LDotPos = (Int16)LPos;
      if( LDotPos > 0 ) {
        int Le = checked( ( LValue.Label?.Length ?? 0 ) - ( LDotPos + LSepLen - 1 ) );
        if( (uint)( Le + 32768 ) > 65535u )
          throw RtlSystem.CreateRangeError();
        LOrgLen = (Int16)Le;
      } else
        LOrgLen = 0;
      // Nothing to cut: Value is returned as given, sign included.
      if( LDotPos == 0 || LOrgLen <= Position )
        LValue.Label = Value;
      else {
        // The first dropped digit sits at one-based LDotPos + Position + 1. Below '5' the text is
        // cut after Position decimals, and at 0 decimals the separator goes too. Example with '.'
        // and 2 decimals: "12.344" gives "12.34".
        if( LValue.Label[ checked( LDotPos + Position + 1 ) - 1 ] < '5' ) {
          if( Position == 0 )
            LValue.Label = LSign + RtlSystem.Copy( LValue.Label, LSepLen, checked( LDotPos + Position - 1 ) );
          else
            LValue.Label = LSign + RtlSystem.Copy( LValue.Label, LSepLen, checked( LDotPos + Position ) );
        } else {
          // Rounding up walks from the last char down to the first dropped one; each char that is
          // '5' or more, or a pending carry, adds one to the char on its left. Example "12.345" at
          // 2: the '5' raises the '4', giving "12.35".
          LUpMustHold = false;
          LIndex = 1;
          int LEnd = checked( LDotPos + LOrgLen );
          if( (uint)( LEnd + 32768 ) > 65535u )
            throw RtlSystem.CreateRangeError();
          int LStart = checked( LDotPos + LSepLen + Position );
          if( (uint)( LStart + 32768 ) > 65535u )
            throw RtlSystem.CreateRangeError();
          for( Int16 i = (Int16)LEnd; i >= (Int16)LStart; i-- ) {
            LChar = LValue.Label[ i - 1 ];
            LIndex = (Int16)( i - 1 );
            // When the char on the left is part of the separator, the index skips over it and
            // Position shrinks by the separator length.
            if( MatchesAt( LValue.Label, LSeparator, LIndex ) ) {
              LIndex = checked( (Int16)( LIndex - LSepLen ) );
              Position = checked( (Int16)( Position - LSepLen ) );
            }
            if( (Byte)LChar >= '5' | LUpMustHold )
              IncrementDigit( ref LValue, LIndex, ref LUpMustHold );
          }
          // A carry that passes the dropped chars keeps moving left over the kept digits; while it
          // is at or after the separator, Position is lowered by one, which shortens the copy
          // below by one char. Index 0 means it has run past the first char.
          while( LUpMustHold ) {
            if( LIndex >= LDotPos )
              Position = checked( (Int16)( Position - 1 ) );
            LIndex = checked( (Int16)( LIndex - 1 ) );
            if( LIndex == 0 )
              break;
            if( !MatchesAt( LValue.Label, LSeparator, LIndex ) )
              IncrementDigit( ref LValue, LIndex, ref LUpMustHold );
          }
          // A carry still pending means every digit overflowed; a fixed leading literal is
          // prefixed to hold it.
          if( LUpMustHold )
            LValue.Label = LSign + TextHelpers.DecodeBase64Unicode("MQA=")
              + RtlSystem.Copy( LValue.Label, 1, checked( LDotPos + Position ) );
          else
            LValue.Label = LSign + RtlSystem.Copy( LValue.Label, 1, checked( LDotPos + Position ) );
        }
      }
      return LValue.Label;
    }

    /// <summary>
    ///   Returns the number of fractional digits of a BCD
    /// </summary>
    public ushort Scale()
    {
      // Low six bits, so 0 to 63.
      ushort result = (UInt16)( this.signSpecialPlaces & 63 );
      return result;
    }

    /// <summary>
    ///   Return Precision - Scale
    /// </summary>
    public ushort SignificantDigits()
    {
      // A scale larger than the precision gives a negative value and a range error.
      int LDigits = checked( this.precision - Scale() );
      if( (uint)LDigits > 65535u )
        throw RtlSystem.CreateRangeError();
      ushort LResult = (UInt16)LDigits;
      return LResult;
    }

    /// <summary>
    ///   Divide two decimal strings
    /// </summary>
    public static TBcd StringDivide(
      [In] String Left,
      [In] String Right
    ) {
      int LiSign;
      Byte LDigits;
      TBcd LResult = default( TBcd );
      LResult.__Initialize__();
      // A divisor that is empty or equal to a fixed literal raises EBcdDivByZero before any work.
      if( RtlSystem.CompareStr( Right, TextHelpers.DecodeBase64Unicode("MAA=") ) == 0 ||
          RtlSystem.CompareStr( Right, "" ) == 0 )
        RaiseDivByZero();
      LiSign = 0;
      string ALeft;
      string ARight;
      // LResult is still default here, so its scale is 0 and LDigits is always 10: quotients are
      // rounded to 10 decimals.
      uint LDigitCount = checked( (uint)( LResult.signSpecialPlaces & 63 ) + 10u );
      if( LDigitCount > 255u )
        throw RtlSystem.CreateRangeError();
      LDigits = (Byte)LDigitCount;
      // Signs are stripped and counted; an odd count makes the result negative after parsing, so
      // DivideStrings only sees unsigned operands.
      if( Left[ 0 ] == '-' ) {
        LiSign = checked( LiSign + 1 );
        ALeft = RtlSystem.Copy( Left, 2, checked( ( Left?.Length ?? 0 ) - 1 ) );
      } else
        ALeft = Left;
      if( Right[ 0 ] == '-' ) {
        LiSign = checked( LiSign + 1 );
        ARight = RtlSystem.Copy( Right, 2, checked( ( Right?.Length ?? 0 ) - 1 ) );
      } else
        ARight = Right;
      // The quotient text is rounded by RoundAt and parsed, which picks precision and scale from
      // the text.
      LResult = Parse( RoundAt( DivideStrings( ALeft, ARight ), LDigits ) );
      LResult.CloneDigits();
      // fix sign
      if( LiSign % 2 != 0 )
        LResult.signSpecialPlaces = (Byte)( LResult.signSpecialPlaces & 63u | 128u );
      return LResult;
    } // StringDivide

    /// <summary>
    ///   Multiply two decimal strings
    /// </summary>
    public static TBcd StringMultiply(
      [In] String Left,
      [In] String Right
    ) {
      int LiSign;
      TBcd LResult = default( TBcd );
      LResult.__Initialize__();
      LiSign = 0;
      string ALeft;
      // Same sign handling as StringDivide: a leading minus is stripped and counted for each
      // operand.
      if( Left[ 0 ] == '-' ) {
        LiSign = checked( LiSign + 1 );
        ALeft = RtlSystem.Copy( Left, 2, checked( ( Left?.Length ?? 0 ) - 1 ) );
      } else
        ALeft = Left;
      string ARight;
      if( Right[ 0 ] == '-' ) {
        LiSign = checked( LiSign + 1 );
        ARight = RtlSystem.Copy( Right, 2, checked( ( Right?.Length ?? 0 ) - 1 ) );
      } else
        ARight = Right;
      // Precision and scale come from parsing the product text, not from the operands.
      LResult = Parse( MultiplyStrings( ALeft, ARight ) );
      LResult.CloneDigits();
      if( LiSign % 2 != 0 )
        LResult.signSpecialPlaces = (Byte)( LResult.signSpecialPlaces & 63u | 128u );
      return LResult;
    } // StringMultiply

    public static Int64 ToInt64(
      [In] TBcd AValue,
      [Optional, DefaultParameterValue(false)] Boolean Truncate
    ) {
      Int64 LResult;
      TBcd LValue = default( TBcd );
      LValue.__Initialize__();
      // With Truncate, Normalize to scale 0 at the same precision shifts the digits right by the
      // scale and pushes the fraction out: precision 6 scale 2 holding 1234.56 becomes 001234,
      // i.e. 1234. The value is truncated toward zero, not rounded.
      if( Truncate && AValue.Scale() > 0 ) {
        LValue = AValue.Normalize( AValue.precision, 0 );
        LValue.CloneDigits();
      } else {
        LValue = AValue;
        LValue.CloneDigits();
      }
      // The integer is read back from the text form.
      LResult = SysUtils.StrToInt64( LValue.ToString() );
      return LResult;
    }

    /// <summary>
    ///   Index the individual bytes of the digits
    /// </summary>
    [IndexerName("Fraction")]
    public Byte this[int Index]
    {
      get
      {
        // The raw packed byte 0..31, holding two digits.
        if( (uint)Index > 31u )
          throw RtlSystem.CreateRangeError();
        Byte LResult = digits[ Index ];
        return LResult;
      }
    }

    /// <summary>
    ///   Number of significant decimal digits
    /// </summary>
    public Byte Precision
    {
      get {
        Byte LResult = this.precision;
        return LResult;
      }
    }

    /// <summary>
    ///   Sign bit and number of decimal digits behind the point.
    /// </summary>
    public Byte SignSpecialPlaces
    {
      get {
        Byte LResult = this.signSpecialPlaces;
        return LResult;
      }
      set {
        // Writes the raw byte without checks; bit 7 is the sign and the low six bits the scale.
        this.signSpecialPlaces = value;
      }
    }

    /// <summary>
    ///   Convert string to Bcd. If text could not be read, an exception is raised.
    /// </summary>
    public static TBcd Parse(
      [In] String AText
    ) {
      TBcd LBcd = default( TBcd );
      LBcd.__Initialize__();
      // The provider is ignored: TryParse reads the separator from SysUtils.DecimalSeparator.
      LBcd = Parse( AText, (IFormatProvider)null );
      LBcd.CloneDigits();
      return LBcd;
    }

    /// <summary>
    ///   Convert string to Bcd. If text could not be read, an exception is raised.
    /// </summary>
    public static TBcd Parse(
      [In] String AText,
      [In] IFormatProvider AProvider
    ) {
      TBcd B = default( TBcd );
      B.__Initialize__();
      // A failure raises EBcdException whose message is a resource format filled with the text.
      if( !TryParse( AText, ref B ) )
        RaiseBcdErrorFmt( RtlSystem.LoadResString( typeof( Elrevia.Vcl.Units.DBConsts ),
          TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBJAG4AdgBhAGwAaQBkAEIAYwBkAFYAYQBsAHUAZQA=") ), AText );
      return B;
    }

    /// <summary>
    ///   Convert string to Bcd. Return false on error.
    /// </summary>
    public static bool TryParse(
      [In] String AValue,
      ref TBcd Bcd
    ) {
      UInt16 i;
      UInt16 LLen;
      Int16 LOdd;
      bool LNegative;
      bool ZResult;
      Byte LTemp;
      Byte LLow;
      String ABuf;
      String LSeparator = SysUtils.DecimalSeparator;
      // The target is reset to a positive zero with precision 10 and scale 2 first, so it holds
      // that value when false is returned; its digit array must already exist.
      Clear( ref Bcd, false );
      // Any char other than digits, minus and the first separator fails the parse.
      if( HasInvalidChars( AValue ) )
        ZResult = false;
      // empty string acts as a zero
      else if( RtlSystem.CompareStr( AValue, TextHelpers.DecodeBase64Unicode("MAA=") ) == 0 ||
               RtlSystem.CompareStr( AValue, "" ) == 0 )
        ZResult = true;
      else {
        ZResult = true;
        LNegative = false;
        // LOdd tracks the separator's position in the text still to be read, -1 when there is
        // none; it moves left as leading chars are skipped.
        int LDotPos = RtlSystem.Pos( LSeparator, AValue );
        if( (uint)( LDotPos + 32768 ) > 65535u )
          throw RtlSystem.CreateRangeError();
        LOdd = (Int16)LDotPos;
        if( LOdd == 0 )
          LOdd = -1;
        int LLength = AValue?.Length ?? 0;
        if( (uint)LLength > 65535u )
          throw RtlSystem.CreateRangeError();
        LLen = (UInt16)LLength;
        // find begin of digits in string
        i = 1;
        // Leading chars from a small set of control chars, space, '+', '-' and '0' are skipped;
        // any '-' among them makes the value negative.
        while( i <= LLen ) {
          char LChar = AValue[ i - 1 ];
          if( !( LChar == '\u0006' || LChar == '\n' || LChar >= 13 && ( LChar < 15 || LChar == ' ' ) ||
                 LChar == '+' || LChar == '-' || LChar == '0' ) )
            break;
          if( LChar == '-' )
            LNegative = true;
          i = checked( (UInt16)( i + 1u ) );
          if( LOdd > 0 )
            LOdd = checked( (Int16)( LOdd - 1 ) );
        }
        // LLen and ABuf now cover the text from the first significant char. Example with '.':
        // "-0012.5" skips three chars, leaving "12.5" with LOdd 3.
        int LRest = checked( (int)checked( LLen + 1u ) - i );
        if( (uint)LRest > 65535u )
          throw RtlSystem.CreateRangeError();
        LLen = (UInt16)LRest;
        ABuf = RtlSystem.Copy( AValue, i, LLen );
        if( !( LLen == 0 ||
               RtlSystem.CompareStr( AValue, TextHelpers.DecodeBase64Unicode("MAA=") ) == 0 ||
               RtlSystem.CompareStr( AValue, "" ) == 0 ) ) {
          // trim right
          i = LLen;
          while( true ) {
            char LChar = ABuf[ i - 1 ];
            if( !( LChar == '\u0006' || LChar == '\n' || LChar >= 13 && ( LChar < 15 || LChar == ' ' ) ) )
              break;
            i = checked( (UInt16)( i - 1u ) );
          }
          if( i != LLen ) {
            int LNewLen = i;
            if( ABuf == null )
              ABuf = string.Empty;
            if( LNewLen > ABuf.Length )
              ABuf = ABuf.PadRight( LNewLen );
            else
              ABuf = ABuf.Substring( 0, LNewLen );
            LLen = i;
          }
          // With more than 64 chars, the length is capped at 64 when the separator lies within the
          // first 64, and the overflow error is raised otherwise.
          if( LLen > 64 ) {
            if( LOdd >= 0 && LOdd <= 64 )
              LLen = 64;
            else
              RaiseBcdError( RtlSystem.LoadResString( typeof( Elrevia.Vcl.Units.DBConsts ),
                TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBCAGMAZABPAHYAZQByAGYAbABvAHcA") ) );
          }
          if( LLen > 0 ) {
            // The separator is removed and LOdd becomes the count of digits before it: "12.5"
            // gives "125" with LOdd 2.
            if( LOdd > 0 ) {
              ABuf = SysUtils.StringReplace( ABuf, LSeparator, "", default( TReplaceFlags ) );
              LLen = checked( (UInt16)( LLen - 1u ) );
              LOdd = checked( (Int16)( LOdd - 1 ) );
            }
            // Fix odd number of digits
            if( ( ABuf?.Length ?? 0 ) % 2 == 1 ) {
              ABuf = TextHelpers.DecodeBase64Unicode("MAA=") + ABuf;
              LLen = checked( (UInt16)( LLen + 1u ) );
              if( LOdd >= 0 )
                LOdd = checked( (Int16)( LOdd + 1 ) );
            }
            // Start fabricating value
            for( i = 1; i <= LLen; i = checked( (UInt16)( i + 2u ) ) ) {
              LTemp = (Byte)checked( ABuf[ i - 1 ] - 48 );
              int LNext = checked( ABuf[ i ] - 48 );
              if( (uint)LNext > 255u )
                throw RtlSystem.CreateRangeError();
              LLow = (Byte)LNext;
              LLow = (Byte)( LLow & 15u );
              PackDigits( LTemp, LLow, ref Bcd, checked( i - 1 ) );
            }
            if( LLen > 255 )
              throw RtlSystem.CreateRangeError();
            // The precision is the digit count and the scale the digits after the separator: LLen
            // 4 with LOdd 3 gives scale 1; no separator gives scale 0.
            Bcd.precision = (Byte)LLen;
            if( LOdd >= 0 ) {
              int LScale = checked( LLen - LOdd );
              if( (uint)LScale > 255u )
                throw RtlSystem.CreateRangeError();
              Bcd.signSpecialPlaces = (Byte)LScale;
            } else
              Bcd.signSpecialPlaces = 0;
          } else {
            Bcd.precision = 10;
            Bcd.signSpecialPlaces = 2;
          }
          // The sign goes on last. Text made only of signs and zeros, like "-00", leaves nothing
          // to read, skips this block and stays the cleared positive value.
          if( LNegative )
            Bcd.signSpecialPlaces = (Byte)( Bcd.signSpecialPlaces & 63u | 128u );
        }
      }
      return ZResult;
    }

    /// <summary>
    ///   Default format settings on .Net
    /// </summary>
    public override string ToString()
    {
      // Routed through the IFormatProvider overload, which does not use the provider.
      string LResult = ToString( (IFormatProvider)null );
      return LResult;
    }

    /// <summary>
    ///   Convert Bcd to string with specific format and precision
    /// </summary>
    public string ToString(
      TFloatFormat Format,
      [In] int APrecision,
      [In] int ADigits
    ) {
      // The plain text is built first; ffExponent replaces it by raising, ffFixed and ffNumber
      // format it and round to ADigits, ffCurrency adds the currency symbol, and other formats
      // return it unrounded.
      string ATmpStr = ToPlainString( this, APrecision, ADigits );
      switch( Format ) {
      case TFloatFormat.ffExponent:
        ATmpStr = ToExponentString( this, APrecision, ADigits );
        break;
      case TFloatFormat.ffFixed:
      case TFloatFormat.ffNumber:
        ATmpStr = FormatNumber( ATmpStr, Format, APrecision, ADigits );
        break;
      case TFloatFormat.ffCurrency:
        ATmpStr = FormatCurrency( this, ATmpStr, APrecision, ADigits );
        break;
      }
      return ATmpStr;
    }

    /// <summary>
    ///   Compare two bcds
    /// </summary>
    public static int Compare(
      [In] TBcd Left,
      [In] TBcd Right
    ) {
      int LResult;
      SByte LLeftDigits;
      SByte LRightDigits;
      bool LSign;
      TBcd LNew = default( TBcd );
      LNew.__Initialize__();
      TBcd LPacked = default( TBcd );
      LPacked.__Initialize__();
      // When sign is different, negative number is smaller
      if( ( Left.signSpecialPlaces & 128 ) != ( Right.signSpecialPlaces & 128 ) ) {
        if( ( Left.signSpecialPlaces & 128 ) != 0 )
          LResult = -1;
        else
          LResult = 1;
      } else {
        LSign = ( Left.signSpecialPlaces & 128 ) != 0;
        // Each side's integer digit count without leading zeros.
        short LLeftInt = (short)checked( Left.precision - ( Left.signSpecialPlaces & 63 ) );
        if( (uint)LLeftInt > 65535u )
          throw RtlSystem.CreateRangeError();
        UInt16 LLeftCount = CountIntegerDigits( Left, (UInt16)LLeftInt );
        if( (uint)( LLeftCount + 128 ) > 255u )
          throw RtlSystem.CreateRangeError();
        LLeftDigits = (SByte)LLeftCount;
        short LRightInt = (short)checked( Right.precision - ( Right.signSpecialPlaces & 63 ) );
        if( (uint)LRightInt > 65535u )
          throw RtlSystem.CreateRangeError();
        UInt16 LRightCount = CountIntegerDigits( Right, (UInt16)LRightInt );
        if( (uint)( LRightCount + 128 ) > 255u )
          throw RtlSystem.CreateRangeError();
        LRightDigits = (SByte)LRightCount;
        // check if we have different exponents
        if( LLeftDigits != LRightDigits ) {
          if( LLeftDigits > LRightDigits )
            LResult = 1;
          else
            LResult = -1;
        } else {
          // With equal counts the operands are aligned and FMTBcd.CompareDigits compares them; its
          // result is used as is.
          AlignOperands( Left, Right, ref LNew, ref LPacked, 0 );
          LResult = Elrevia.Vcl.Units.FMTBcd.CompareDigits( LNew, LPacked, (UInt16)LLeftDigits );
        }
        // For two negatives the order of magnitudes is reversed.
        if( LSign )
          LResult = checked( 0 - LResult );
      }
      return LResult;
    }

    /// <summary>
    ///   Return true when Left and Right are the same
    ///   numeric values in BCD format.
    /// </summary>
    public static bool Equals(
      [In] TBcd Left,
      [In] TBcd Right
    ) {
      // Numeric equality through Compare, so precision and scale need not match.
      bool LResult = Left == Right;
      return LResult;
    }

    /// <summary>
    ///   Compares if AValue is equal to this
    /// </summary>
    public override bool Equals(
      object AValue
    ) {
      int LResult;
      // Objects that are not TBcd are never equal; TBcd values are compared numerically.
      if( !( AValue is TBcd ) || !( this == (TBcd)AValue ) )
        LResult = 0;
      else
        LResult = 1;
      return LResult != 0;
    }

    /// <summary>
    ///   Addition
    /// </summary>
    public static TBcd operator +(
      [In] TBcd Left,
      [In] TBcd Right
    ) {
      UInt16 LPrecision;
      bool LLeftNeg;
      bool LRightNeg;
      UInt16 LSignScale;
      TBcd LResult = default( TBcd );
      LResult.__Initialize__();
      TBcd LNew = default( TBcd );
      LNew.__Initialize__();
      TBcd LPacked = default( TBcd );
      LPacked.__Initialize__();
      // Alignment leaves one extra integer digit of room, so the carry out of the top digit fits
      // instead of being dropped by Add.
      AlignOperands( Left, Right, ref LNew, ref LPacked, 1 );
      LPrecision = LNew.precision;
      LSignScale = LNew.signSpecialPlaces;
      LLeftNeg = ( Left.signSpecialPlaces & 128 ) != 0;
      LRightNeg = ( Right.signSpecialPlaces & 128 ) != 0;
      LResult.precision = (Byte)LPrecision;
      // Both aligned operands carry the same scale, so the result starts with LNew's sign and
      // scale byte.
      if( LLeftNeg == LRightNeg ||
          ( LNew.signSpecialPlaces & 63 ) >= ( LPacked.signSpecialPlaces & 63 ) )
        LResult.signSpecialPlaces = (Byte)LSignScale;
      else
        LResult.signSpecialPlaces = ToggleSign( (Byte)LSignScale );
      // Digits are zeroed; precision and sign/scale stay.
      Clear( ref LResult, true );
      // Same signs: the magnitudes add and the starting sign byte stays.
      if( LLeftNeg == LRightNeg )
        AddMagnitudes( LNew, LPacked, ref LResult );
      else {
        // Opposite signs: the larger magnitude becomes the minuend. Counting digits from the first
        // nonzero one over the full aligned precision orders magnitudes on equal layouts, and on a
        // tie CompareFractions decides; when the right operand is larger the sign is flipped.
        // Example 5.25 + -7.5: the counts tie, the right is larger, 7.50 - 5.25 = 2.25, and the
        // flip gives -2.25.
        int LLeftInt = CountIntegerDigits( LNew, LPrecision );
        int LRightInt = CountIntegerDigits( LPacked, LPrecision );
        if( LLeftInt > LRightInt )
          SubtractMagnitudes( LNew, LPacked, ref LResult );
        else if( LRightInt > LLeftInt ) {
          SubtractMagnitudes( LPacked, LNew, ref LResult );
          LResult.signSpecialPlaces = ToggleSign( LResult.signSpecialPlaces );
        } else {
          if( CompareFractions( LNew, LPacked, (Int16)LPrecision, (Int16)LPrecision ) >= 0 )
            SubtractMagnitudes( LNew, LPacked, ref LResult );
          else {
            SubtractMagnitudes( LPacked, LNew, ref LResult );
            LResult.signSpecialPlaces = ToggleSign( LResult.signSpecialPlaces );
          }
        }
      }
      return LResult;
    }

    /// <summary>
    ///   Subtract
    /// </summary>
    public static TBcd operator -(
      [In] TBcd Left,
      [In] TBcd Right
    ) {
      TBcd LResult = default( TBcd );
      LResult.__Initialize__();
      TBcd LNew = default( TBcd );
      LNew.__Initialize__();
      // A copy of Right with its own array gets the flipped sign, and subtraction becomes
      // addition.
      LNew = Right;
      LNew.CloneDigits();
      LNew.signSpecialPlaces = ToggleSign( LNew.signSpecialPlaces );
      LResult = Left + LNew;
      LResult.CloneDigits();
      return LResult;
    }

    /// <summary>
    ///   Multiply, using string arithmetic.
    /// </summary>
    public static TBcd operator *(
      [In] TBcd Left,
      [In] TBcd Right
    ) {
      TBcd LResult = default( TBcd );
      LResult.__Initialize__();
      // Both operands go through their text form and string multiplication; precision and scale
      // come from parsing the product.
      LResult = StringMultiply( Left.ToString(), Right.ToString() );
      LResult.CloneDigits();
      return LResult;
    }

    public static TBcd operator *(
      [In] TBcd Left,
      double Right
    ) {
      TBcd LResult = default( TBcd );
      LResult.__Initialize__();
      // The double becomes text with FloatToStrF in general format with 15 significant digits, so
      // its binary value is rounded to 15 digits before multiplying.
      LResult = StringMultiply( Left.ToString(),
        SysUtils.FloatToStrF( Right, TFloatFormat.ffGeneral, 15, 0 ) );
      LResult.CloneDigits();
      return LResult;
    }

    public static TBcd operator *(
      [In] TBcd Left,
      string Right
    ) {
      TBcd LResult = default( TBcd );
      LResult.__Initialize__();
      // The string operand is passed straight to string multiplication without being parsed first.
      LResult = StringMultiply( Left.ToString(), Right );
      LResult.CloneDigits();
      return LResult;
    }

    public static TBcd operator /(
      [In] TBcd Left,
      [In] TBcd Right
    ) {
      TBcd LResult = default( TBcd );
      LResult.__Initialize__();
      // Division on the text forms; StringDivide rounds to 10 decimals.
      LResult = StringDivide( Left.ToString(), Right.ToString() );
      LResult.CloneDigits();
      return LResult;
    }

    public static TBcd operator /(
      [In] TBcd Left,
      double Right
    ) {
      TBcd LResult = default( TBcd );
      LResult.__Initialize__();
      // As with multiplication, the double is first written with 15 significant digits.
      LResult = StringDivide( Left.ToString(),
        SysUtils.FloatToStrF( Right, TFloatFormat.ffGeneral, 15, 0 ) );
      LResult.CloneDigits();
      return LResult;
    }

    /// <summary>
    ///   Divides two values using string arithmetic.
    /// </summary>
    public static TBcd operator /(
      [In] TBcd Left,
      string Right
    ) {
      TBcd LResult = default( TBcd );
      LResult.__Initialize__();
      // The string operand goes straight to StringDivide.
      LResult = StringDivide( Left.ToString(), Right );
      LResult.CloneDigits();
      return LResult;
    }

    [SpecialName]
    public static int op_IntDivide(
      [In] TBcd Left,
      [In] TBcd Right
    ) {
      int LResult;
      // The quotient is truncated toward zero and must fit Int32: 7 / 2 gives 3.5, then 3.
      Int64 LQuotient = ToInt64( Left / Right, true );
      // Adding 2^31 maps the Int32 range onto 0..2^32 - 1, so one unsigned test checks both ends.
      if( unchecked( (ulong)( LQuotient + 2147483648L ) ) > 4294967295ul )
        throw RtlSystem.CreateRangeError();
      LResult = (int)LQuotient;
      return LResult;
    }

    /// <summary>
    ///   Negates the sign bit
    /// </summary>
    public static TBcd operator -(
      [In] TBcd Value
    ) {
      // Only the sign bit changes; negating zero gives a zero with the sign bit set, which Compare
      // ranks below a positive zero.
      TBcd LResult = default( TBcd );
      LResult.__Initialize__();
      LResult = Value;
      LResult.CloneDigits();
      LResult.signSpecialPlaces = ToggleSign( LResult.signSpecialPlaces );
      return LResult;
    }

    /// <summary>
    ///   compare equal
    /// </summary>
    public static bool operator ==(
      [In] TBcd Left,
      [In] TBcd Right
    ) {
      // All comparison operators rest on Compare, so a negative zero is not equal to a positive
      // zero.
      bool LResult = Compare( Left, Right ) == 0;
      return LResult;
    }

    /// <summary>
    ///   compare not equal
    /// </summary>
    public static bool operator !=(
      [In] TBcd Left,
      [In] TBcd Right
    ) {
      bool LResult = Compare( Left, Right ) != 0;
      return LResult;
    }

    /// <summary>
    ///   compare smaller than
    /// </summary>
    public static bool operator <(
      [In] TBcd Left,
      [In] TBcd Right
    ) {
      bool LResult = Compare( Left, Right ) < 0;
      return LResult;
    }

    /// <summary>
    ///   compare smaller than or equal
    /// </summary>
    public static bool operator <=(
      [In] TBcd Left,
      [In] TBcd Right
    ) {
      bool LResult = Compare( Left, Right ) <= 0;
      return LResult;
    }

    /// <summary>
    ///   compare greater than
    /// </summary>
    public static bool operator >(
      [In] TBcd Left,
      [In] TBcd Right
    ) {
      bool LResult = Compare( Left, Right ) > 0;
      return LResult;
    }

    /// <summary>
    ///   compare greater than or equal
    /// </summary>
    public static bool operator >=(
      [In] TBcd Left,
      [In] TBcd Right
    ) {
      bool LResult = Compare( Left, Right ) >= 0;
      return LResult;
    }

    /// <summary>
    ///   Cast from Currency to TBcd
    /// </summary>
    public static implicit operator TBcd(
      [In] Elrevia.Delphi.Currency AValue
    ) {
      TBcd LBcd = default( TBcd );
      LBcd.__Initialize__();
      // Precision 32 with 4 decimals, the scale of a Currency.
      LBcd = new TBcd( AValue, 32, 4 );
      LBcd.CloneDigits();
      return LBcd;
    }

    /// <summary>
    ///   Cast from Double to TBcd
    /// </summary>
    public static implicit operator TBcd(
      [In] double AValue
    ) {
      TBcd LBcd = default( TBcd );
      LBcd.__Initialize__();
      // The custom format, "0." followed by 64 '#', writes the double without an exponent and with
      // up to 64 decimals. It uses the current culture's separator, which must match
      // SysUtils.DecimalSeparator for Parse to accept it; NaN and infinities are not numeric text
      // and make Parse raise.
      LBcd = Parse( AValue.ToString( "0." + new string( '#', 64 ) ) );
      LBcd.CloneDigits();
      return LBcd;
    }

    /// <summary>
    ///   Implicit cast to BCD
    /// </summary>
    public static implicit operator TBcd(
      [In] int AValue
    ) {
      TBcd LBcd = default( TBcd );
      LBcd.__Initialize__();
      // Integer types go through their current-culture text and Parse.
      LBcd = Parse( AValue.ToString() );
      LBcd.CloneDigits();
      return LBcd;
    }

    /// <summary>
    ///   Implicit cast to BCD
    /// </summary>
    public static implicit operator TBcd(
      [In] long AValue
    ) {
      TBcd LBcd = default( TBcd );
      LBcd.__Initialize__();
      LBcd = Parse( AValue.ToString() );
      LBcd.CloneDigits();
      return LBcd;
    }

    /// <summary>
    ///   Implicit cast to BCD
    /// </summary>
    public static implicit operator TBcd(
      [In] ushort AValue
    ) {
      TBcd LBcd = default( TBcd );
      LBcd.__Initialize__();
      LBcd = Parse( AValue.ToString() );
      LBcd.CloneDigits();
      return LBcd;
    }

    /// <summary>
    ///   Implicit cast to BCD
    /// </summary>
    public static implicit operator TBcd(
      [In] uint AValue
    ) {
      TBcd LBcd = default( TBcd );
      LBcd.__Initialize__();
      LBcd = Parse( AValue.ToString() );
      LBcd.CloneDigits();
      return LBcd;
    }

    /// <summary>
    ///   Implicit cast to BCD
    /// </summary>
    public static implicit operator TBcd(
      [In] ulong AValue
    ) {
      TBcd LBcd = default( TBcd );
      LBcd.__Initialize__();
      LBcd = Parse( AValue.ToString() );
      LBcd.CloneDigits();
      return LBcd;
    }

    /// <summary>
    ///   Implicit cast to BCD
    /// </summary>
    public static TBcd op_Implicit(
      [In] [Variant] Object AValue
    ) {
      Object LObject;
      TBcd LResult = default( TBcd );
      LResult.__Initialize__();
      LObject = AValue;
      // A boxed TBcd is unboxed with its own array; anything else goes through variant text and
      // TryParse, and a failed parse throws InvalidCastException.
      if( LObject is TBcd ) {
        LResult = (TBcd)LObject;
        LResult.CloneDigits();
      } else if( !TryParse( VariantHelper.op_Implicit( AValue ), ref LResult ) )
        throw new InvalidCastException();
      return LResult;
    }

    /// <summary>
    ///   Implicit cast from TBcd into double
    /// </summary>
    public static implicit operator double(
      [In] TBcd AValue
    ) {
      // Goes through the text form and SysUtils.StrToFloat.
      double LResult = SysUtils.StrToFloat( AValue.ToString() );
      return LResult;
    }

    /// <summary>
    ///   Implicit cast from TBcd into Currency
    /// </summary>
    public static implicit operator Elrevia.Delphi.Currency(
      [In] TBcd AValue
    ) {
      Byte LDigit;
      Elrevia.Delphi.Currency LResult = (Elrevia.Delphi.Currency)0;
      // Each nonzero digit adds DigitValue(digit, precision - scale - i), the exponent mapping of
      // the Currency constructor. Zero digits are skipped, so only nonzero digits meet
      // DigitValue's -10..20 range check.
      bool LSigned = ( AValue.signSpecialPlaces & 128 ) != 0;
      int LExponent = AValue.signSpecialPlaces & 63;
      for( int i = 0; i <= checked( AValue.precision - 1 ); i++ ) {
        LDigit = GetNibble( AValue, i );
        if( LDigit != 0 )
          LResult += DigitValue( LDigit, checked( AValue.precision - ( LExponent + i ) ) );
      }
      // round the fraction at four decimals
      if( LExponent > 4 ) {
        LDigit = GetNibble( AValue, checked( 4 + ( AValue.precision - LExponent ) ) );
        if( LDigit >= 5 ) {
          if( LDigit > 5 )
            LResult += (Elrevia.Delphi.Currency)0.0001;
          else {
            for( int i = checked( 5 + ( AValue.precision - LExponent ) ); i <= checked( AValue.precision - 1 ); i++ ) {
              if( GetNibble( AValue, i ) != 0 ) {
                LResult += (Elrevia.Delphi.Currency)0.0001;
                break;
              }
            }
          }
        }
      }
      // The sign is applied to the finished magnitude.
      if( LSigned )
        LResult = -LResult;
      return LResult;
    }

    /// <summary>
    ///   Compare this with Right
    /// </summary>
    public int CompareTo(
      Object Right
    ) {
      int LResult;
      TBcd AValue = default( TBcd );
      AValue.__Initialize__();
      // Anything other than a TBcd goes through FromObject, so null compares as Empty().
      if( Right is TBcd ) {
        AValue = (TBcd)Right;
        AValue.CloneDigits();
      } else {
        AValue = FromObject( Right );
        AValue.CloneDigits();
      }
      LResult = Compare( this, AValue );
      return LResult;
    }

    /// <summary>
    ///   Return BCD type as TypeCode enum value
    /// </summary>
    public TypeCode GetTypeCode()
    {
      // Reported as Object, since TypeCode has no BCD entry.
      TypeCode LResult = TypeCode.Object;
      return LResult;
    }

    /// <summary>
    ///   Cast to boolean type
    /// </summary>
    public Boolean ToBoolean(
      IFormatProvider AProvider
    ) {
      // True for any nonzero digit; the sign plays no part.
      Boolean LResult = !IsZero();
      return LResult;
    }

    /// <summary>
    ///   Cast to unsigned 8 bits integer
    /// </summary>
    public Byte ToByte(
      IFormatProvider AProvider
    ) {
      long LValue = this.ToInt64( AProvider );
      // A negative value cast to ulong becomes huge, so one test enforces 0..255.
      if( (ulong)LValue > 255ul )
        throw RtlSystem.CreateRangeError();
      Byte LResult = (Byte)LValue;
      return LResult;
    }

    /// <summary>
    ///   Cast to char
    /// </summary>
    public Char ToChar(
      IFormatProvider AProvider
    ) {
      // First char of the text form.
      Char LResult = ToString( AProvider )[ 0 ];
      return LResult;
    }

    /// <summary>
    ///   Cast to DateTime
    /// </summary>
    public DateTime ToDateTime(
      IFormatProvider AProvider
    ) {
      // Read as an OLE Automation date through the double conversion.
      DateTime LResult = DateTime.FromOADate( (double)this );
      return LResult;
    }

    /// <summary>
    ///   Cast to Decimal
    /// </summary>
    public Decimal ToDecimal(
      IFormatProvider AProvider
    ) {
      // Decimal.Parse reads the text with the current culture.
      Decimal LResult = Decimal.Parse( ToString( AProvider ) );
      return LResult;
    }

    /// <summary>
    ///   cast to Double
    /// </summary>
    public Double ToDouble(
      IFormatProvider AProvider
    ) {
      Double LResult = (double)this;
      return LResult;
    }

    /// <summary>
    ///   cast to Int16
    /// </summary>
    public Int16 ToInt16(
      IFormatProvider AProvider
    ) {
      long LValue = this.ToInt64( AProvider );
      // Adding 32768 maps -32768..32767 onto 0..65535 for one unsigned test.
      if( unchecked( (ulong)( LValue + 32768L ) ) > 65535ul )
        throw RtlSystem.CreateRangeError();
      Int16 LResult = (Int16)LValue;
      return LResult;
    }

    /// <summary>
    ///   cast to Int32
    /// </summary>
    public Int32 ToInt32(
      IFormatProvider AProvider
    ) {
      long LValue = this.ToInt64( AProvider );
      if( unchecked( (ulong)( LValue + 2147483648L ) ) > 4294967295ul )
        throw RtlSystem.CreateRangeError();
      Int32 LResult = (Int32)LValue;
      return LResult;
    }

    /// <summary>
    ///   cast to Int64
    /// </summary>
    public Int64 ToInt64(
      IFormatProvider AProvider
    ) {
      // Fractions are truncated toward zero, as in ToInt64(value, true).
      Int64 LResult = ToInt64( this, true );
      return LResult;
    }

    /// <summary>
    ///   cast to signed 8 bits integer
    /// </summary>
    public SByte ToSByte(
      IFormatProvider AProvider
    ) {
      long LValue = this.ToInt64( AProvider );
      // The offset 128 maps the SByte range onto 0..255.
      if( unchecked( (ulong)( LValue + 128L ) ) > 255ul )
        throw RtlSystem.CreateRangeError();
      SByte LResult = (SByte)LValue;
      return LResult;
    }

    /// <summary>
    ///   cast to Single
    /// </summary>
    public Single ToSingle(
      IFormatProvider AProvider
    ) {
      Single LResult;
      float lValue = (float)(double)this;
      // Doubles beyond the float range turn into infinity and raise OverflowException.
      if( float.IsNaN( lValue ) || float.IsInfinity( lValue ) )
        throw new OverflowException();
      LResult = lValue;
      return LResult;
    }

    /// <summary>
    ///   cast to string
    /// </summary>
    public String ToString(
      IFormatProvider AProvider
    ) {
      string LResult = null;
      // A value equal to Empty() prints as a fixed literal.
      if( IsEmpty() )
        LResult = TextHelpers.DecodeBase64Unicode("MAA=");
      else if( precision == 0 || precision > 64 ||
               (uint)Elrevia.Vcl.Units.FMTBcd.BcdScale( this ) > (uint)precision )
        RaiseOverflow( RtlSystem.LoadResString( typeof( Elrevia.Vcl.Units.DBConsts ),
          TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBCAGMAZABPAHYAZQByAGYAbABvAHcA") ) );
      else {
        Char LChar;
        string LSeparator = SysUtils.DecimalSeparator;
        // LDot is the index of the first fraction digit, which is the integer digit count.
        bool LNeg = ( signSpecialPlaces & 128 ) != 0;
        short LDot = (SByte)checked( precision - ( signSpecialPlaces & 63 ) );
        LResult = "";
        // Digits are emitted in order; leading zeros are skipped until the first nonzero digit or
        // the separator, and the separator gets a fixed literal in front when nothing came before
        // it.
        for( int i = 0; i <= checked( precision - 1 ); i++ ) {
          if( i == LDot ) {
            if( i == 0 || RtlSystem.CompareStr( LResult, "" ) == 0 )
              LResult = TextHelpers.DecodeBase64Unicode("MAA=") + LSeparator;
            else
              LResult += LSeparator;
          }
          LChar = (char)checked( GetNibble( this, i ) + 48u );
          if( RtlSystem.CompareStr( LResult, "" ) != 0 || LChar != '0' || i >= LDot )
            LResult += RtlSystem.CharToString( LChar );
        }
        // Only values with a fraction are trimmed. Example with '.': precision 6 scale 3 holding
        // 001250 builds "1.250" and ends as "1.25".
        if( LDot < precision ) {
          // remove trailing zeros and a trailing separator
          while( LResult[ ( LResult?.Length ?? 0 ) - 1 ] == '0' )
            LResult = RtlSystem.Copy( LResult, 1, checked( ( LResult?.Length ?? 0 ) - 1 ) );
          int LLength = LResult?.Length ?? 0;
          if( (uint)( LLength + 32768 ) > 65535u )
            throw RtlSystem.CreateRangeError();
          if( MatchesAt( LResult, LSeparator, (short)LLength ) )
            LResult = RtlSystem.Copy( LResult, 1, checked( ( LResult?.Length ?? 0 ) - ( LSeparator?.Length ?? 0 ) ) );
        }
        // An empty result becomes a fixed literal; a negative value gets a sign prefix unless the
        // text equals that literal, so a negative zero prints as that literal without a sign.
        if( RtlSystem.CompareStr( LResult, "" ) == 0 )
          LResult = TextHelpers.DecodeBase64Unicode("MAA=");
        else if( LNeg && RtlSystem.CompareStr( LResult, TextHelpers.DecodeBase64Unicode("MAA=") ) != 0 )
          LResult = TextHelpers.DecodeBase64Unicode("LQA=") + LResult;
      }
      return LResult;
    }

    /// <summary>
    ///   cast to specified type
    /// </summary>
    public Object ToType(
      Type AType,
      IFormatProvider AProvider
    ) {
      Object LResult = this;
      // Each TypeCode is routed to the matching conversion; Empty gives null, Object returns this
      // boxed value when the type accepts it, and any other code throws InvalidCastException.
      switch( Type.GetTypeCode( AType ) ) {
      case TypeCode.Boolean:
        LResult = ToBoolean( AProvider );
        break;
      case TypeCode.Byte:
        LResult = ToByte( AProvider );
        break;
      case TypeCode.Char:
        LResult = ToChar( AProvider );
        break;
      case TypeCode.DateTime:
        LResult = ToDateTime( AProvider );
        break;
      case TypeCode.Decimal:
        LResult = ToDecimal( AProvider );
        break;
      case TypeCode.Double:
        LResult = ToDouble( AProvider );
        break;
      case TypeCode.Empty:
        LResult = null;
        break;
      case TypeCode.Int16:
        LResult = ToInt16( AProvider );
        break;
      case TypeCode.Int32:
        LResult = ToInt32( AProvider );
        break;
      case TypeCode.Int64:
        LResult = this.ToInt64( AProvider );
        break;
      case TypeCode.SByte:
        LResult = ToSByte( AProvider );
        break;
      case TypeCode.Single:
        LResult = ToSingle( AProvider );
        break;
      case TypeCode.String:
        LResult = ToString( AProvider );
        break;
      case TypeCode.UInt16:
        LResult = ToUInt16( AProvider );
        break;
      case TypeCode.UInt32:
        LResult = ToUInt32( AProvider );
        break;
      case TypeCode.UInt64:
        LResult = ToUInt64( AProvider );
        break;
      case TypeCode.Object:
        if( !AType.IsInstanceOfType( (object)this ) )
          throw new InvalidCastException();
        break;
      default:
        throw new InvalidCastException();
      }
      return LResult;
    }

    /// <summary>
    ///   cast to UInt16
    /// </summary>
    public UInt16 ToUInt16(
      IFormatProvider AProvider
    ) {
      // Goes through ToInt32; a negative value cast to uint fails the 0..65535 test.
      int LValue = ToInt32( AProvider );
      if( (uint)LValue > 65535u )
        throw RtlSystem.CreateRangeError();
      UInt16 LResult = (UInt16)LValue;
      return LResult;
    }

    /// <summary>
    ///   cast to UInt32
    /// </summary>
    public UInt32 ToUInt32(
      IFormatProvider AProvider
    ) {
      long LValue = this.ToInt64( AProvider );
      // Negative values cast to ulong exceed the limit, so only 0..4294967295 pass.
      if( (ulong)LValue > 4294967295ul )
        throw RtlSystem.CreateRangeError();
      UInt32 LResult = (UInt32)LValue;
      return LResult;
    }

    /// <summary>
    ///   cast to UInt64
    /// </summary>
    public UInt64 ToUInt64(
      IFormatProvider AProvider
    ) {
      UInt64 LResult;
      TBcd LValue = default( TBcd );
      LValue.__Initialize__();
      // The fraction is cut off by Normalize to scale 0 before the text is parsed.
      if( Scale() > 0 ) {
        LValue = Normalize( precision, 0 );
        LValue.CloneDigits();
      } else {
        LValue = this;
        LValue.CloneDigits();
      }
      LResult = SysUtils.StrToUInt64( LValue.ToString( AProvider ) );
      return LResult;
    }

    public void __Initialize__()
    {
      // default(TBcd) leaves digits null; each local gets a fresh 32-byte array here before
      // anything writes to it.
      this.digits = new byte[ 32 ];
    }

    public void CloneDigits()
    {
      // Struct assignment copies only the array reference; cloning makes this copy's digits
      // independent, so later writes such as Clear, PackDigits or the shifts leave the source
      // value untouched.
      this.digits = (byte[])this.digits.Clone();
    }

    /// <summary>
    ///   Increment the digit at one-based position AIndex; a '9' becomes
    ///   '0' and sets ACarry.
    /// </summary>
    private static void IncrementDigit(
      ref LabelRecords2.LabelHolder AValue,
      [In] short AIndex,
      ref bool ACarry
    ) {
      // Chars other than digits are left alone and ACarry keeps its value; '9' wraps to '0' with a
      // carry, and any other digit becomes the next char with no carry.
      char LChar = AValue.Label[ AIndex - 1 ];
      if( LChar >= '0' && LChar <= '9' ) {
        if( AValue.Label[ AIndex - 1 ] == '9' ) {
          RtlSystem.SetChar( ref AValue.Label, AIndex - 1, '0' );
          ACarry = true;
        } else {
          RtlSystem.SetChar( ref AValue.Label, AIndex - 1, (char)checked( unchecked( (byte)AValue.Label[ AIndex - 1 ] ) + 1u ) );
          ACarry = false;
        }
      }
    }

    /// <summary>
    ///   Return the value with an even precision and the unused bytes cleared.
    /// </summary>
    private static TBcd MakeEvenPrecision(
      TBcd AValue
    ) {
      // The parameter shares the caller's array; cloning keeps the caller's digits intact.
      AValue.CloneDigits();
      TBcd LResult = default( TBcd );
      LResult.__Initialize__();
      LResult = AValue;
      LResult.CloneDigits();
      // An odd precision gets one more leading zero digit: all digits move one nibble right and
      // the precision grows by one while the scale stays, so the value is unchanged. Example: 1,
      // 2, 3 at precision 3 become 0, 1, 2, 3 at precision 4.
      if( ( AValue.precision & 1 ) != 0 ) {
        LResult.digits[ 0 ] = 0;
        uint LPrecision = checked( AValue.precision + 1u );
        if( LPrecision > 255u )
          throw RtlSystem.CreateRangeError();
        LResult.precision = (Byte)LPrecision;
        ShiftNibblesInto( ref LResult, AValue, AValue.precision );
      }
      // Bytes past the precision are zeroed so leftover digits do not enter the byte-wise
      // arithmetic.
      for( int i = LResult.precision >> 1; i <= 31; i++ )
        LResult.digits[ i ] = 0;
      return LResult;
    }

  } // TBcd
}
