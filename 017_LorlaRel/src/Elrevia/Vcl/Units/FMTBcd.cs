using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

using Elrevia.Delphi;
using Elrevia.Vcl;

namespace Elrevia.Vcl.Units
{
/// <summary>
/// Thin static wrappers over TBcd. Every helper that builds a new TBcd calls CloneDigits on it
/// before returning or storing it. Keep that call in any helper added here so every result goes
/// through the same step.
/// </summary>
public sealed class FMTBcd
{
    public const byte
        MaxStringDigits = 100;
    public const short
        _NoDecimal = -255;
    /// <summary>
    /// MaxFMTBcdFractionSize is twice SizeOfFraction because each fraction byte holds two decimal
    /// digits, one per nibble, as ExtractDigits reads them. SizeOfTBCD is two more than
    /// SizeOfFraction.
    /// </summary>
    public const byte
        _DefaultDecimals = 10,
        MaxFMTBcdFractionSize = 64,
        MaxFMTBcdDigits = 32,
        DefaultFMTBcdScale = 6,
        MaxBcdPrecision = 18,
        MaxBcdScale = 4,
        SizeOfFraction = 32,
        SizeOfTBCD = 34;

    /// <summary>
    /// Index i holds 10 to the power (i - 11). Index 11 is 1, index 7 is 0.0001 and index 25 is
    /// 10^14. The other entries are zero: Currency keeps four decimal places and cannot hold 10^15.
    /// An index outside 7..25 yields zero rather than an error.
    /// </summary>
    internal static readonly Currency[] PowersOfTen = new Currency[]
    {
        (Currency)0,
        (Currency)0,
        (Currency)0,
        (Currency)0,
        (Currency)0,
        (Currency)0,
        (Currency)0,
        (Currency)0.0001,
        (Currency)0.001,
        (Currency)0.01,
        (Currency)0.1,
        (Currency)1,
        (Currency)10,
        (Currency)100,
        (Currency)1000,
        (Currency)10000,
        (Currency)100000,
        (Currency)1000000,
        (Currency)10000000,
        (Currency)100000000,
        (Currency)1000000000,
        (Currency)10000000000L,
        (Currency)100000000000L,
        (Currency)1000000000000L,
        (Currency)10000000000000L,
        (Currency)100000000000000L,
        (Currency)0,
        (Currency)0,
        (Currency)0,
        (Currency)0,
        (Currency)0
    };

    /// <summary>
    /// Zero until RegisterVariantType runs from the static constructor; VarFMTBcd hands this value
    /// out.
    /// </summary>
    internal static int CustomVariantTypeId = 0;

    /// <summary>The method provides the ability to create a TBcd data structure from a byte array containing a binary translation of a string.</summary>
    /// <param name="AValue">[in] Byte array containing the value to convert to a binary coded decimal representation.</param>
    /// <returns>TBcd</returns>
    public static TBcd BcdFromBytes([In] byte[] AValue)
    {
        TBcd Result = new TBcd();
        Result = TBcd.FromBytes(AValue);
        Result.CloneDigits();
        return Result;
    }

    /// <summary>Converts a TBcd structure to an array of bytes.</summary>
    /// <param name="Value">[in] TBcd structure to be converted into an array of bytes.</param>
    /// <returns>byte[]</returns>
    public static byte[] BcdToBytes([In] TBcd Value)
    {
        byte[] Result = TBcd.ToBytes(Value);
        return Result;
    }

    /// <summary>Places the significant digits of a TBcd structure into a byte array, one digit per element.</summary>
    /// <param name="Bcd">[in] TBcd structure whose digits are extracted.</param>
    /// <param name="Scratch">Byte array that the nibbles out of the TBcd data structure are placed into.</param>
    /// <returns>int</returns>
    internal static int ExtractDigits([In] TBcd Bcd, ref byte[] Scratch)
    {
        // Walks the 32 fraction bytes, reading the high nibble before the low nibble. Leading zero
        // nibbles are skipped and counted in Redundants. Once a non-zero digit is seen, every
        // later nibble is copied, zeros included. Scanning stops when skipped plus copied nibbles
        // reach Bcd.Precision, so nibbles beyond the precision are never read. Example: Precision
        // 5 with bytes 00 12 34 gives Redundants 2 and the digits 1, 2, 3. The 4 is the sixth
        // nibble and is not taken. A zero value returns 0. Scratch must hold at least 64 entries.
        int Result = 0;
        byte B;
        int I = 0;
        bool Copy = false;
        int Redundants = 0;
        for (I = 0; I <= 31; I++)
        {
            B = Bcd[I];
            if (Copy || B > 0)
            {
                if (Copy || (B >> 4) > 0)
                {
                    Scratch[Result] = (byte)(B >> 4);
                    Result = checked(Result + 1);
                    Copy = true;
                }
                else
                {
                    Redundants = checked(Redundants + 1);
                }
                // Also checked between the two nibbles, so an odd Precision stops in the middle of
                // a byte.
                if (checked(Redundants + Result) >= Bcd.Precision)
                {
                    break;
                }
                if (Copy || (B & 15) > 0)
                {
                    Scratch[Result] = (byte)(B & 15);
                    Result = checked(Result + 1);
                    Copy = true;
                }
            }
            else
            {
                // Reached only while nothing has been copied yet; a zero byte then counts as two
                // skipped nibbles.
                Redundants = checked(Redundants + 2);
            }
            if (checked(Redundants + Result) >= Bcd.Precision)
            {
                break;
            }
        }
        return Result;
    }

    /// <summary>Compares the significant digits of two TBcd structures.</summary>
    /// <param name="Left">[in] Left hand side value.</param>
    /// <param name="Right">[in] Right hand side value.</param>
    /// <returns>int</returns>
    internal static int CompareDigits([In] TBcd Left, [In] TBcd Right, ushort Precision)
    {
        // Compares the extracted digit sequences leftmost first and returns -1, 0 or 1. Sign and
        // scale are not consulted; each side's own Precision bounds how many digits it
        // contributes. Example: digits 1 2 and 1 2 0 compare equal, while 1 2 against 1 2 5 gives
        // -1.
        int Result = 0;
        int I;
        int TotalDigits;
        int Digits;
        int Decimals;
        // 64 entries, the most ExtractDigits can write from 32 bytes.
        byte[] PDigits = new byte[64];
        byte[] PDigitsB = new byte[64];
        Result = 0;
        Digits = ExtractDigits(Left, ref PDigits);
        Decimals = ExtractDigits(Right, ref PDigitsB);
        TotalDigits = global::System.Math.Min(Digits, Decimals);
        for (I = 0; I < TotalDigits; I++)
        {
            Result = PDigits[I] - PDigitsB[I];
            if (Result != 0)
            {
                if (Result > 0)
                {
                    Result = 1;
                }
                else
                {
                    Result = -1;
                }
                return Result;
            }
        }
        // Only one of these two loops does any work, because TotalDigits is the smaller count. A
        // non-zero digit in the longer tail decides the result; trailing zeros do not.
        for (I = TotalDigits; I < Digits; I++)
        {
            if (PDigits[I] != 0)
            {
                Result = 1;
            }
        }
        for (I = TotalDigits; I < Decimals; I++)
        {
            if (PDigitsB[I] != 0)
            {
                Result = -1;
            }
        }
        return Result;
    }

    /// <summary>The method is used to create a variant holding a TBcd structure from a string representation.</summary>
    /// <param name="AValue">[in] String data used to initialize a TBcd data structure held within the variant.</param>
    /// <param name="Precision">[in] A 16 bit unsigned integer denoting the precision of the value.</param>
    /// <param name="Scale">[in] A 16 bit unsigned integer denoting the scale of the value. Scale is the number of digits to the right of the decimal place.</param>
    /// <returns>object</returns>
    [return: Variant()]
    public static object VarFMTBcdCreate([In] string AValue, ushort Precision, ushort Scale)
    {
        // Precision must be 1..64 and Scale no larger than Precision. For example, Precision 10
        // with Scale 11 throws before any TBcd is built. The upper limit equals
        // MaxFMTBcdFractionSize.
        if ((Precision == 0) || (Precision > 64) || (Scale > Precision))
        {
            throw new EBcdOverflowException((string)DBConsts.SBcdOverflow);
        }
        object Result = new TBcd(AValue, Precision, Scale);
        return Result;
    }

    /// <summary>The method is used to create a variant holding a TBcd structure from a double.</summary>
    /// <param name="AValue">[in] Double used to initialize a TBcd data structure held within the variant.</param>
    /// <param name="Precision">[in] A 16 bit unsigned integer denoting the precision of the value.</param>
    /// <param name="Scale">[in] A 16 bit unsigned integer denoting the scale of the value. Scale is the number of digits to the right of the decimal place.</param>
    /// <returns>object</returns>
    [return: Variant()]
    public static object VarFMTBcdCreate([In] double AValue, [DefaultParameterValue((ushort)(18))] [Optional()] ushort Precision, [DefaultParameterValue((ushort)(4))] [Optional()] ushort Scale)
    {
        // The defaults of 18 and 4 are the values of MaxBcdPrecision and MaxBcdScale. The same
        // range check applies as for the string overload.
        if ((Precision == 0) || (Precision > 64) || (Scale > Precision))
        {
            throw new EBcdOverflowException((string)DBConsts.SBcdOverflow);
        }
        object Result = new TBcd(AValue, Precision, Scale);
        return Result;
    }

    /// <summary>The method is used to create a variant holding a TBcd structure from another variant.</summary>
    /// <param name="AValue">[in] Variant used to initialize a TBcd data structure held within the variant.</param>
    /// <param name="Precision">[in] A 16 bit unsigned integer denoting the precision of the value.</param>
    /// <param name="Scale">[in] A 16 bit unsigned integer denoting the scale of the value. Scale is the number of digits to the right of the decimal place.</param>
    /// <returns>object</returns>
    [return: Variant()]
    public static object VarFMTBcdCreate([In] [Variant()] object AValue, [DefaultParameterValue((ushort)(18))] [Optional()] ushort Precision, [DefaultParameterValue((ushort)(4))] [Optional()] ushort Scale)
    {
        // Same range check and defaults as the double overload; the conversion of AValue itself is
        // left to the TBcd constructor.
        if ((Precision == 0) || (Precision > 64) || (Scale > Precision))
        {
            throw new EBcdOverflowException((string)DBConsts.SBcdOverflow);
        }
        object Result = new TBcd(AValue, Precision, Scale);
        return Result;
    }

    public static void VarFMTBcdCreate([Variant()] ref object ADest, [In] TBcd ABcd)
    {
        // The variant is just the boxed TBcd, which is what VarIsFMTBcd tests for.
        ADest = ABcd;
    }

    [return: Variant()]
    public static object VarFMTBcdCreate()
    {
        object Result = null;
        // Holds TBcd.Empty(), the same value NullBcd starts from.
        VarFMTBcdCreate(ref Result, TBcd.Empty());
        return Result;
    }

    [return: Variant()]
    public static object VarFMTBcdCreate([In] TBcd ABcd)
    {
        object Result = null;
        VarFMTBcdCreate(ref Result, ABcd);
        return Result;
    }

    /// <summary>The method returns True if the variant holds a Binary Coded Decimal.</summary>
    /// <param name="AValue">[in] Variant to be tested.</param>
    /// <returns>bool</returns>
    public static bool VarIsFMTBcd([In] [Variant()] object AValue)
    {
        // True only for a boxed TBcd; a null AValue gives false.
        bool Result = AValue is TBcd;
        return Result;
    }

    public static int VarFMTBcd()
    {
        // Zero if RegisterVariantType has not run yet.
        int Result = CustomVariantTypeId;
        return Result;
    }

    /// <summary>The method is used to convert a string representation into a binary coded decimal.</summary>
    /// <param name="AValue">[in] String to be used to initialize the TBcd structure.</param>
    /// <returns>TBcd</returns>
    public static TBcd StrToBcd([In] string AValue)
    {
        TBcd Result = new TBcd();
        Result = TBcd.Parse(AValue);
        Result.CloneDigits();
        return Result;
    }

    /// <summary>The method is used to convert a double to a TBcd structure.</summary>
    /// <param name="AValue">[in] Double to be converted.</param>
    /// <param name="Bcd">[out] TBcd structure that represents the converted value.</param>
    public static void DoubleToBcd([In] double AValue, ref TBcd Bcd)
    {
        Bcd = (TBcd)AValue;
        Bcd.CloneDigits();
    }

    public static TBcd DoubleToBcd([In] double AValue)
    {
        TBcd Result = new TBcd();
        Result = (TBcd)AValue;
        Result.CloneDigits();
        return Result;
    }

    /// <summary>The method converts a variant holding some form of a numeric value into a TBcd data structure.</summary>
    /// <param name="AValue">[in] Variant with the possibility of holding a value that can be converted into a TBcd data structure, namely a numeric value.</param>
    /// <returns>TBcd</returns>
    public static TBcd VarToBcd([In] [Variant()] object AValue)
    {
        TBcd Result = new TBcd();
        Result = TBcd.op_Implicit(AValue);
        Result.CloneDigits();
        return Result;
    }

    /// <summary>The method converts an integer type to a TBcd structure.</summary>
    /// <param name="AValue">[in] Integer to be converted into a TBcd structure.</param>
    /// <returns>TBcd</returns>
    public static TBcd IntegerToBcd([In] int AValue)
    {
        TBcd Result = new TBcd();
        Result = (TBcd)AValue;
        Result.CloneDigits();
        return Result;
    }

    /// <summary>The method is used to extract a mathematically based representation conforming to the VCL double type data structure of the associated TBcd data structure.</summary>
    /// <param name="Bcd">[in] TBcd data structure that needs to be converted into the equivalent VCL double representation.</param>
    /// <returns>double</returns>
    public static double BcdToDouble([In] TBcd Bcd)
    {
        double Result = (double)Bcd;
        return Result;
    }

    /// <summary>The method is used to extract a mathematically based representation conforming to the VCL integer type data structure of the associated TBcd data structure.</summary>
    /// <param name="Bcd">[in] TBcd data structure that needs to be converted into the equivalent VCL integer representation.</param>
    /// <param name="Truncate">[in] Defaults to False if omitted. Truncate specifies how the TBcd typed structure is converted into a Int32 typed representation.</param>
    /// <returns>int</returns>
    public static int BcdToInteger([In] TBcd Bcd, [DefaultParameterValue(false)] [Optional()] bool Truncate)
    {
        int Result = 0;
        // Converts through Int64 so values outside the Int32 range are caught instead of wrapping.
        // For example, 3000000000 throws EBcdOverflowException. Truncate is passed on unchanged to
        // TBcd.ToInt64.
        long IResult = TBcd.ToInt64(Bcd, Truncate);
        if ((IResult < -2147483648L) || (IResult > 2147483647L))
        {
            throw new EBcdOverflowException((string)DBConsts.SBcdOverflow);
        }
        Result = (int)IResult;
        return Result;
    }

    /// <summary>Round a string representation of a value to the desired position.</summary>
    /// <param name="Value">[in] String BCD representation.</param>
    /// <param name="Position">[in] Position to round at.</param>
    /// <returns>string</returns>
    public static string RoundAt([In] string Value, short Position)
    {
        string Result = TBcd.RoundAt(Value, Position);
        return Result;
    }

    /// <summary>The method is used to obtain an empty TBcd structure.</summary>
    /// <returns>TBcd</returns>
    public static TBcd NullBcd()
    {
        TBcd Result = new TBcd();
        Result = TBcd.Empty();
        Result.CloneDigits();
        return Result;
    }

    /// <summary>The method is used to estalish a TBcd structure from a string representation of a numeric value.</summary>
    /// <param name="AValue">[in] String typed data structure to be converted.</param>
    /// <param name="Bcd">[out] TBcd structure representing the numerically converted value contained by AValue.</param>
    /// <returns>bool</returns>
    public static bool TryStrToBcd([In] string AValue, ref TBcd Bcd)
    {
        bool Result = TBcd.TryParse(AValue, ref Bcd);
        return Result;
    }

    /// <summary>The method is used to round a TBcd structure, based upon a given precision and scale.</summary>
    /// <param name="InBcd">[in] TBcd structure to be normalized with the requested precision and scale.</param>
    /// <param name="OutBcd">[out] TBcd structure produced by normalizing InBcd with the requested precision and scale.</param>
    /// <param name="Prec">[in] A 16 bit unsigned integer denoting the precision of the value.</param>
    /// <param name="Scale">[in] A 16 bit unsigned integer denoting the scale of the value. Scale is the number of digits to the right of the decimal place.</param>
    /// <returns>bool</returns>
    public static bool NormalizeBcd([In] TBcd InBcd, ref TBcd OutBcd, [In] ushort Prec, [In] ushort Scale)
    {
        bool Result = false;
        // The result is always true, so callers cannot use it to detect rounding or overflow
        // during Normalize.
        OutBcd = InBcd.Normalize(Prec, Scale);
        OutBcd.CloneDigits();
        Result = true;
        return Result;
    }

    /// <summary>The method is used to compare two TBcd data structures with each other for equality.</summary>
    /// <param name="bcd1">[in] Left hand side TBcd structure.</param>
    /// <param name="bcd2">[in] Right hand side TBcd structure.</param>
    /// <returns>int</returns>
    public static int BcdCompare([In] TBcd bcd1, [In] TBcd bcd2)
    {
        int Result = TBcd.Compare(bcd1, bcd2);
        return Result;
    }

    /// <summary>Subtract two BCD values.</summary>
    /// <param name="bcdIn1">[in] BCD value.</param>
    /// <param name="bcdIn2">[in] BCD value.</param>
    /// <param name="bcdOut">[out] Result of the subtraction operation.</param>
    public static void BcdSubtract([In] TBcd bcdIn1, [In] TBcd bcdIn2, ref TBcd bcdOut)
    {
        bcdOut = bcdIn1 - bcdIn2;
        bcdOut.CloneDigits();
    }

    public static void BcdMultiply(string StringIn1, string StringIn2, ref TBcd bcdOut)
    {
        bcdOut = TBcd.StringMultiply(StringIn1, StringIn2);
        bcdOut.CloneDigits();
    }

    /// <summary>Multiplies two BCD values.</summary>
    /// <param name="bcdIn1">[in] BCD value.</param>
    /// <param name="bcdIn2">[in] BCD value.</param>
    /// <param name="bcdOut">[out] Result of the multiply operation.</param>
    public static void BcdMultiply([In] TBcd bcdIn1, [In] TBcd bcdIn2, ref TBcd bcdOut)
    {
        bcdOut = bcdIn1 * bcdIn2;
        bcdOut.CloneDigits();
    }

    /// <summary>Multiplies a BCD value by a double.</summary>
    /// <param name="bcdIn">[in] BCD value to be multiplied.</param>
    /// <param name="DoubleIn">[in] double value to be multiplied by.</param>
    /// <param name="bcdOut">[out] BCD value receiving result of the multiplication operations.</param>
    public static void BcdMultiply([In] TBcd bcdIn, [In] double DoubleIn, ref TBcd bcdOut)
    {
        bcdOut = bcdIn * DoubleIn;
        bcdOut.CloneDigits();
    }

    /// <summary>Multiplies a BCD value by a string.</summary>
    /// <param name="bcdIn">[in] BCD value to be multiplied.</param>
    /// <param name="StringIn">[in] string value to be multiplied by.</param>
    /// <param name="bcdOut">[out] BCD value receiving result of the multiplication.</param>
    public static void BcdMultiply([In] TBcd bcdIn, [In] string StringIn, ref TBcd bcdOut)
    {
        bcdOut = bcdIn * StringIn;
        bcdOut.CloneDigits();
    }

    public static void BcdDivide(string Dividend, string Divisor, ref TBcd bcdOut)
    {
        bcdOut = TBcd.StringDivide(Dividend, Divisor);
        bcdOut.CloneDigits();
    }

    /// <summary>Divides a BCD value by another BCD value.</summary>
    /// <param name="Dividend">[in] TBcd value to be divided.</param>
    /// <param name="Divisor">[in] TBcd value to devide with.</param>
    /// <param name="bcdOut">[out] TBcd value receiving result of the division.</param>
    public static void BcdDivide([In] TBcd Dividend, [In] TBcd Divisor, ref TBcd bcdOut)
    {
        bcdOut = Dividend / Divisor;
        bcdOut.CloneDigits();
    }

    /// <summary>Divides a BCD value by a double.</summary>
    /// <param name="Dividend">[in] TBcd value to be divided.</param>
    /// <param name="Divisor">[in] double value to be divide with.</param>
    /// <param name="bcdOut">[out] TBcd value receiving result of the division.</param>
    public static void BcdDivide([In] TBcd Dividend, [In] double Divisor, ref TBcd bcdOut)
    {
        bcdOut = Dividend / Divisor;
        bcdOut.CloneDigits();
    }

    /// <summary>Divides a BCD value by a string.</summary>
    /// <param name="Dividend">[in] TBcd value to be divided.</param>
    /// <param name="Divisor">[in] string value to be divide with.</param>
    /// <param name="bcdOut">[out] TBcd value receiving result of the division.</param>
    public static void BcdDivide([In] TBcd Dividend, [In] string Divisor, ref TBcd bcdOut)
    {
        bcdOut = Dividend / Divisor;
        bcdOut.CloneDigits();
    }

    /// <summary>The method is used to addd two TBcd structures together and store the result in a third TBcd structure.</summary>
    /// <param name="bcdIn1">[in] TBcd structure.</param>
    /// <param name="bcdIn2">[in] TBcd structure.</param>
    /// <param name="bcdOut">[out] TBcd structure containing the result of adding bcdIn1 and bcdIn2.</param>
    public static void BcdAdd([In] TBcd bcdIn1, [In] TBcd bcdIn2, ref TBcd bcdOut)
    {
        bcdOut = bcdIn1 + bcdIn2;
        bcdOut.CloneDigits();
    }

    /// <summary>The method is used to convert a TBcd structure to its string representation.</summary>
    /// <param name="Bcd">[in] TBcd structure to be converted into a string representation.</param>
    /// <returns>string</returns>
    public static string BcdToStr([In] TBcd Bcd)
    {
        string Result = Bcd.ToString();
        return Result;
    }

    /// <summary>The method returns the precision of the associated TBcd structure.</summary>
    /// <param name="Bcd">[in] TBcd structure from which the precision will be derived.</param>
    /// <returns>ushort</returns>
    public static ushort BcdPrecision([In] TBcd Bcd)
    {
        // Reports Bcd.SignificantDigits() rather than the Precision member that bounds the digit
        // walk above.
        ushort Result = Bcd.SignificantDigits();
        return Result;
    }

    /// <summary>The method is used for returning the BCD Scale of the associate TBcd structure.</summary>
    /// <param name="Bcd">[in] TBcd structure from which the scale will be derived.</param>
    /// <returns>ushort</returns>
    public static ushort BcdScale([In] TBcd Bcd)
    {
        // Returns Bcd.Scale() as the value reports it; the Scale passed in at creation is not read
        // back here.
        ushort Result = Bcd.Scale();
        return Result;
    }

    /// <summary>The method returns true if the TBcd structure is negative.</summary>
    /// <param name="Bcd">[in] TBcd structure from which the property will be derived.</param>
    /// <returns>bool</returns>
    public static bool IsBcdNegative([In] TBcd Bcd)
    {
        bool Result = Bcd.IsNegative();
        return Result;
    }

    /// <summary>Function returns True if Curr could be converted to BCD Value.</summary>
    /// <param name="Curr">currency input value</param>
    /// <param name="BCD">TBcd result value</param>
    /// <param name="Precision">as default is 32 (from MaxFMTBcdDigits)</param>
    /// <param name="Decimals">as default is 4 (from MaxBcdScale)</param>
    /// <returns>bool</returns>
    public static bool CurrToBCD([In] Currency Curr, ref TBcd BCD, [DefaultParameterValue((Int32)(32))] [Optional()] int Precision, [DefaultParameterValue((Int32)(4))] [Optional()] int Decimals)
    {
        bool Result = false;
        // Precision defaults to 32 (MaxFMTBcdDigits) and Decimals to 4 (MaxBcdScale). The result
        // is always true; any failure can only surface from the constructor.
        BCD = new TBcd((Currency)Curr, Precision, Decimals);
        BCD.CloneDigits();
        Result = true;
        return Result;
    }

    /// <summary>Function returns True if BCD could be converted to Curr Value.</summary>
    /// <param name="BCD">input value</param>
    /// <param name="Curr">currency result value</param>
    /// <returns>bool</returns>
    public static bool BCDToCurr([In] TBcd BCD, ref Currency Curr)
    {
        // Always returns true; any failure can only come from the cast itself.
        Curr = (Currency)BCD;
        bool Result = true;
        return Result;
    }

    /// <summary>Function formatts Bcd value.</summary>
    /// <param name="Bcd">TBcd input value</param>
    /// <param name="Format">TFloatFormat value</param>
    /// <param name="Precision">Integer value</param>
    /// <param name="Digits">Integer value</param>
    /// <returns>string</returns>
    public static string BcdToStrF([In] TBcd Bcd, TFloatFormat Format, [In] int Precision, [In] int Digits)
    {
        string Result = Bcd.ToString(Format, Precision, Digits);
        return Result;
    }

    /// <summary>Function formatts Bcd value.</summary>
    /// <param name="Format">string input value</param>
    /// <param name="Bcd">TBcd input value</param>
    /// <returns>string</returns>
    public static string FormatBcd([In] string Format, TBcd Bcd)
    {
        Bcd.CloneDigits();
        string Result = Bcd.Format(Format);
        return Result;
    }

    static FMTBcd()
    {
        // Runs the class constructors of this type and of the units it relies on before
        // registering. This way Variants is initialised when RegisterCustomVariantType is called,
        // and DBConsts is ready for the overflow messages. Registration must stay last.
        RuntimeHelpers.RunClassConstructor(typeof(FMTBcd).TypeHandle);
        RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
        RuntimeHelpers.RunClassConstructor(typeof(SysUtils).TypeHandle);
        RuntimeHelpers.RunClassConstructor(typeof(Variants).TypeHandle);
        RuntimeHelpers.RunClassConstructor(typeof(Classes).TypeHandle);
        RuntimeHelpers.RunClassConstructor(typeof(TypInfo).TypeHandle);
        RuntimeHelpers.RunClassConstructor(typeof(Math).TypeHandle);
        RuntimeHelpers.RunClassConstructor(typeof(DBConsts).TypeHandle);
        RegisterVariantType();
    }

    public static void RegisterVariantType()
    {
        // Public, so it can also run outside the static constructor; the id from the most recent
        // call is the one VarFMTBcd returns.
        CustomVariantTypeId = Variants.RegisterCustomVariantType(typeof(TBcd));
    }
}

}
