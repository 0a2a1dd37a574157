// Stand-in for the Delphi runtime (its value types), written from their callers in 017_LorlaRel.
using System;
using System.Reflection;
using System.Runtime.InteropServices;

namespace Elrevia.Delphi
{
    /// <summary>A 32-bit Win32 BOOL: zero is false, any other value true.</summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct LongBool : IEquatable<LongBool>
    {
        public int Value;
        public LongBool(int value) { Value = value; }
        public static implicit operator bool(LongBool b) { return b.Value != 0; }
        public static implicit operator LongBool(bool b) { return new LongBool(b ? -1 : 0); }
        public static explicit operator LongBool(int i) { return new LongBool(i); }
        public static explicit operator int(LongBool b) { return b.Value; }
        public static bool operator true(LongBool b) { return b.Value != 0; }
        public static bool operator false(LongBool b) { return b.Value == 0; }
        public static LongBool operator !(LongBool b) { return b.Value == 0; }
        public static bool operator ==(LongBool a, LongBool b) { return (a.Value != 0) == (b.Value != 0); }
        public static bool operator !=(LongBool a, LongBool b) { return !(a == b); }
        public static bool operator ==(uint a, LongBool b) { return (a != 0) == (b.Value != 0); }
        public static bool operator !=(uint a, LongBool b) { return !(a == b); }
        public bool Equals(LongBool other) { return this == other; }
        public override bool Equals(object obj) { return obj is LongBool b && this == b; }
        public override int GetHashCode() { return Value != 0 ? 1 : 0; }
        public override string ToString() { return (Value != 0).ToString(); }
    }

    /// <summary>A 16-bit boolean: zero is false, any other value true (True is -1).</summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct WordBool : IEquatable<WordBool>
    {
        public short Value;
        public WordBool(short value) { Value = value; }
        public static readonly WordBool MinValue = new WordBool(short.MinValue);
        public static implicit operator bool(WordBool b) { return b.Value != 0; }
        public static implicit operator WordBool(bool b) { return new WordBool((short)(b ? -1 : 0)); }
        public static explicit operator WordBool(short i) { return new WordBool(i); }
        public static explicit operator short(WordBool b) { return b.Value; }
        public static bool operator true(WordBool b) { return b.Value != 0; }
        public static bool operator false(WordBool b) { return b.Value == 0; }
        public static WordBool operator !(WordBool b) { return b.Value == 0; }
        public static bool operator ==(WordBool a, WordBool b) { return (a.Value != 0) == (b.Value != 0); }
        public static bool operator !=(WordBool a, WordBool b) { return !(a == b); }
        public static bool operator ==(WordBool a, int b) { return (a.Value != 0) == (b != 0); }
        public static bool operator !=(WordBool a, int b) { return !(a == b); }
        public bool Equals(WordBool other) { return this == other; }
        public override bool Equals(object obj) { return obj is WordBool b && this == b; }
        public override int GetHashCode() { return Value != 0 ? 1 : 0; }
        public override string ToString() { return (Value != 0).ToString(); }
    }

    /// <summary>An 8-bit boolean: zero is false, any other value true.</summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct ByteBool : IEquatable<ByteBool>
    {
        public sbyte Value;
        public ByteBool(sbyte value) { Value = value; }
        public static implicit operator bool(ByteBool b) { return b.Value != 0; }
        public static implicit operator ByteBool(bool b) { return new ByteBool((sbyte)(b ? -1 : 0)); }
        public static explicit operator ByteBool(sbyte i) { return new ByteBool(i); }
        public static bool operator ==(ByteBool a, ByteBool b) { return (a.Value != 0) == (b.Value != 0); }
        public static bool operator !=(ByteBool a, ByteBool b) { return !(a == b); }
        public bool Equals(ByteBool other) { return this == other; }
        public override bool Equals(object obj) { return obj is ByteBool b && this == b; }
        public override int GetHashCode() { return Value != 0 ? 1 : 0; }
    }

    /// <summary>A one-byte (ANSI) character; an enum so that its casts are constants.</summary>
    public enum AnsiChar : byte { }

    /// <summary>A byte string in the system's ANSI code page.</summary>
    public struct AnsiString
    {
        public byte[] Data;
        public AnsiString(byte[] data) { Data = data; }
        public int Length { get { return Data == null ? 0 : Data.Length; } }
        /// <summary>
        /// Converts through Units.System.AnsiEncoding, which is Encoding.Default: that is the
        /// system ANSI code page on .NET Framework but UTF-8 on .NET Core and later, whereas
        /// Delphi's AnsiString always uses the system ANSI code page.
        /// </summary>
        public static explicit operator AnsiString(string s) { return new AnsiString(Units.System.StringToAnsiBytes(s)); }
        public static implicit operator string(AnsiString s) { return Units.System.AnsiBytesToString(s.Data); }
        public override string ToString() { return Units.System.AnsiBytesToString(Data); }
    }

    /// <summary>A fixed-point amount with four decimals, held as a 64-bit integer times 10,000.</summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct Currency : IComparable, IFormattable
    {
        public long Value;
        private Currency(long scaled) { Value = scaled; }
        public static Currency FromOACurrency(long scaled) { return new Currency(scaled); }
        public long ToOACurrency() { return Value; }
        public static Currency FromBytes(byte[] bytes) { return new Currency(BitConverter.ToInt64(bytes, 0)); }
        public static byte[] ToBytes(Currency c) { return BitConverter.GetBytes(c.Value); }
        public static long op_Round(Currency c) { return (long)Math.Round(c.Value / 10000m, MidpointRounding.ToEven); }
        public static long op_Trunc(Currency c) { return c.Value / 10000; }
        public static implicit operator Currency(int i) { return new Currency(i * 10000L); }
        public static implicit operator Currency(long i) { return new Currency(checked(i * 10000L)); }
        public static explicit operator Currency(double d) { return new Currency((long)Math.Round(d * 10000.0, MidpointRounding.ToEven)); }
        public static explicit operator Currency(decimal d) { return new Currency((long)Math.Round(d * 10000m, MidpointRounding.ToEven)); }
        public static implicit operator double(Currency c) { return c.Value / 10000.0; }
        public static explicit operator decimal(Currency c) { return c.Value / 10000m; }
        public static Currency operator +(Currency a, Currency b) { return new Currency(checked(a.Value + b.Value)); }
        public static Currency operator -(Currency a, Currency b) { return new Currency(checked(a.Value - b.Value)); }
        public static Currency operator -(Currency a) { return new Currency(-a.Value); }
        public static Currency operator *(Currency a, Currency b) { return (Currency)((decimal)a * (decimal)b); }
        public static Currency operator /(Currency a, Currency b) { return (Currency)((decimal)a / (decimal)b); }
        public static bool operator ==(Currency a, Currency b) { return a.Value == b.Value; }
        public static bool operator !=(Currency a, Currency b) { return a.Value != b.Value; }
        public static bool operator <(Currency a, Currency b) { return a.Value < b.Value; }
        public static bool operator >(Currency a, Currency b) { return a.Value > b.Value; }
        public static bool operator <=(Currency a, Currency b) { return a.Value <= b.Value; }
        public static bool operator >=(Currency a, Currency b) { return a.Value >= b.Value; }
        public int CompareTo(object obj) { return Value.CompareTo(((Currency)obj).Value); }
        public override bool Equals(object obj) { return obj is Currency c && c.Value == Value; }
        public override int GetHashCode() { return Value.GetHashCode(); }
        public override string ToString() { return ((decimal)this).ToString(); }
        public string ToString(string format, IFormatProvider provider) { return ((decimal)this).ToString(format, provider); }
    }

    /// <summary>A date and time as days since 30 December 1899; the fraction is the time of day.</summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct TDateTime : IComparable, IFormattable
    {
        public double Value;
        public TDateTime(double value) { Value = value; }
        public static readonly DateTime Epoch = new DateTime(1899, 12, 30);
        public static TDateTime MinValue() { return new TDateTime(-657434.0); }    // 1 Jan 0100
        public static TDateTime MaxValue() { return new TDateTime(2958465.99999); } // 31 Dec 9999
        public static TDateTime Now() { return DateTime.Now; }
        /// <summary>The current time of day (no date part).</summary>
        public static TDateTime TheTime() { return new TDateTime(DateTime.Now.TimeOfDay.TotalDays); }
        /// <summary>The time of day: the fraction of the day.</summary>
        public TDateTime Time() { return new TDateTime(Math.Abs(Value - Math.Truncate(Value))); }
        public static long op_Trunc(TDateTime d) { return (long)Math.Truncate(d.Value); }
        public static implicit operator TDateTime(double d) { return new TDateTime(d); }
        public static implicit operator double(TDateTime d) { return d.Value; }
        public static implicit operator TDateTime(DateTime d) { return new TDateTime(d.ToOADate()); }
        public static implicit operator DateTime(TDateTime d) { return DateTime.FromOADate(d.Value); }
        public static bool operator ==(TDateTime a, TDateTime b) { return a.Value == b.Value; }
        public static bool operator !=(TDateTime a, TDateTime b) { return a.Value != b.Value; }
        public static bool operator <(TDateTime a, TDateTime b) { return a.Value < b.Value; }
        public static bool operator >(TDateTime a, TDateTime b) { return a.Value > b.Value; }
        public static bool operator <=(TDateTime a, TDateTime b) { return a.Value <= b.Value; }
        public static bool operator >=(TDateTime a, TDateTime b) { return a.Value >= b.Value; }
        public int CompareTo(object obj) { return Value.CompareTo(((TDateTime)obj).Value); }
        public override bool Equals(object obj) { return obj is TDateTime d && d.Value == Value; }
        public override int GetHashCode() { return Value.GetHashCode(); }
        public override string ToString() { return ((DateTime)this).ToString(); }
        public string ToString(string format, IFormatProvider provider) { return ((DateTime)this).ToString(format, provider); }
    }

    /// <summary>A method pointer: the method and the object it is called on.</summary>
    public struct TMethod
    {
        public MemberInfo Code;
        public object Data;
        public TMethod(object data, MemberInfo code) { Data = data; Code = code; }
        public bool IsEmpty() { return Code == null; }
        public static explicit operator TMethod(Delegate d) { return d == null ? new TMethod() : new TMethod(d.Target, d.Method); }
    }

    public class EConvertError : global::System.Exception
    {
        public EConvertError(string message) : base(message) { }
    }

    /// <summary>
    /// Derives straight from System.Exception in this stub; in Delphi, ERangeError derives from
    /// EIntError, which is not declared here, so no handler can catch it as an EIntError.
    /// </summary>
    public class ERangeError : global::System.Exception
    {
        public ERangeError(string message) : base(message) { }
    }
}
