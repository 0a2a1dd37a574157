// Stand-in for the Delphi VCL runtime: the Variants unit, VariantHelper/OleVariantHelper and the
// Variant/OleVariant attributes (Elrevia.Vcl), written from the kernel's callers. A variant is a
// plain object: null is Unassigned, DBNull is Null, a System.Array is a variant array.
// The conversions out of a variant (op_Implicit(object)) return a VariantValue, which converts
// the way Delphi's variants do into the type the caller assigns it to.
using System;
using System.Globalization;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl
{
  /// <summary>Marks a parameter or result of type object that holds a Variant.</summary>
  [AttributeUsage(AttributeTargets.All)]
  public sealed class VariantAttribute : Attribute
  {
  }

  /// <summary>Marks a parameter or result of type object that holds an OleVariant.</summary>
  [AttributeUsage(AttributeTargets.All)]
  public sealed class OleVariantAttribute : Attribute
  {
  }


  /// <summary>Marks an int parameter or result that holds a COM HRESULT.</summary>
  [AttributeUsage(AttributeTargets.All)]
  public sealed class HRESULTAttribute : Attribute
  {
  }

  /// <summary>
  /// A variant on its way to a typed target: the implicit conversions do Delphi's variant casts.
  /// Functions of this runtime that take a variant unwrap it again.
  /// </summary>
  public struct VariantValue : IConvertible
  {
    public readonly object Value;

    public VariantValue(object AValue)
    {
      Value = AValue is VariantValue ? ((VariantValue)AValue).Value : AValue;
    }

    internal static object Unwrap(object V)
    {
      return V is VariantValue ? ((VariantValue)V).Value : V;
    }

    public static implicit operator string(VariantValue V) { return Units.Variants.ToStr(V.Value, true); }
    public static implicit operator int(VariantValue V) { return (int)Units.Variants.ToInt64(V.Value); }
    public static implicit operator uint(VariantValue V) { return (uint)Units.Variants.ToInt64(V.Value); }
    public static implicit operator long(VariantValue V) { return Units.Variants.ToInt64(V.Value); }
    public static implicit operator ulong(VariantValue V) { return (ulong)Units.Variants.ToInt64(V.Value); }
    public static implicit operator short(VariantValue V) { return (short)Units.Variants.ToInt64(V.Value); }
    public static implicit operator ushort(VariantValue V) { return (ushort)Units.Variants.ToInt64(V.Value); }
    public static implicit operator byte(VariantValue V) { return (byte)Units.Variants.ToInt64(V.Value); }
    public static implicit operator sbyte(VariantValue V) { return (sbyte)Units.Variants.ToInt64(V.Value); }
    public static implicit operator double(VariantValue V) { return Units.Variants.ToDouble(V.Value); }
    public static implicit operator float(VariantValue V) { return (float)Units.Variants.ToDouble(V.Value); }
    public static implicit operator decimal(VariantValue V) { return (decimal)Units.Variants.ToDouble(V.Value); }
    public static implicit operator bool(VariantValue V) { return Units.Variants.ToBoolean(V.Value); }
    public static implicit operator char(VariantValue V) { string S = V; return S.Length > 0 ? S[0] : '\0'; }
    public static implicit operator DateTime(VariantValue V) { return Units.Variants.VarToDateTime(V.Value); }
    public static implicit operator Elrevia.Delphi.TDateTime(VariantValue V) { return Units.Variants.VarToDateTime(V.Value); }
    public static implicit operator Elrevia.Delphi.Currency(VariantValue V) { return (Elrevia.Delphi.Currency)Units.Variants.ToDouble(V.Value); }
    public static implicit operator byte[](VariantValue V) { return (byte[])V.Value; }
    public static implicit operator Array(VariantValue V) { return (Array)V.Value; }

    public override string ToString() { return Units.Variants.ToStr(Value, false); }
    public override bool Equals(object Obj) { return object.Equals(Value, Unwrap(Obj)); }
    public override int GetHashCode() { return Value == null ? 0 : Value.GetHashCode(); }

    TypeCode IConvertible.GetTypeCode() { return Value is IConvertible ? ((IConvertible)Value).GetTypeCode() : TypeCode.Object; }
    bool IConvertible.ToBoolean(IFormatProvider P) { return this; }
    byte IConvertible.ToByte(IFormatProvider P) { return this; }
    char IConvertible.ToChar(IFormatProvider P) { return this; }
    DateTime IConvertible.ToDateTime(IFormatProvider P) { return this; }
    decimal IConvertible.ToDecimal(IFormatProvider P) { return this; }
    double IConvertible.ToDouble(IFormatProvider P) { return this; }
    short IConvertible.ToInt16(IFormatProvider P) { return this; }
    int IConvertible.ToInt32(IFormatProvider P) { return this; }
    long IConvertible.ToInt64(IFormatProvider P) { return this; }
    sbyte IConvertible.ToSByte(IFormatProvider P) { return this; }
    float IConvertible.ToSingle(IFormatProvider P) { return this; }
    string IConvertible.ToString(IFormatProvider P) { return this; }
    object IConvertible.ToType(Type T, IFormatProvider P) { return Convert.ChangeType(Value, T, P); }
    ushort IConvertible.ToUInt16(IFormatProvider P) { return this; }
    uint IConvertible.ToUInt32(IFormatProvider P) { return this; }
    ulong IConvertible.ToUInt64(IFormatProvider P) { return this; }
  }

  /// <summary>The Variant class operators, called by name.</summary>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Variants")]
  public static class VariantHelper
  {
    public static VariantValue op_Implicit(object V) { return new VariantValue(V); }
    public static object op_Implicit(string V) { return V; }
    public static object op_Implicit(int V) { return V; }
    public static object op_Implicit(uint V) { return V; }
    public static object op_Implicit(long V) { return V; }
    public static object op_Implicit(ulong V) { return V; }
    public static object op_Implicit(short V) { return V; }
    public static object op_Implicit(ushort V) { return V; }
    public static object op_Implicit(byte V) { return V; }
    public static object op_Implicit(sbyte V) { return V; }
    public static object op_Implicit(double V) { return V; }
    public static object op_Implicit(float V) { return V; }
    public static object op_Implicit(decimal V) { return V; }
    public static object op_Implicit(bool V) { return V; }
    public static object op_Implicit(char V) { return V.ToString(); }
    public static object op_Implicit(DateTime V) { return V; }
    public static object op_Implicit(Elrevia.Delphi.TDateTime V) { return (DateTime)V; }
    public static object op_Implicit(Elrevia.Delphi.Currency V) { return V; }
    public static object op_Implicit(Array V) { return V; }
    public static object op_Implicit(VariantValue V) { return V.Value; }

    public static object Unassigned() { return null; }

    public static bool IsError(object V, out int AResult)
    {
      V = VariantValue.Unwrap(V);
      if (V is ErrorWrapper)
      {
        AResult = ((ErrorWrapper)V).ErrorCode;
        return true;
      }
      AResult = 0;
      return false;
    }

    public static VariantValue get_Items(object V, int[] Indices)
    {
      return new VariantValue(((Array)VariantValue.Unwrap(V)).GetValue(Indices));
    }

    public static void set_Items(object V, int[] Indices, object Value)
    {
      ((Array)VariantValue.Unwrap(V)).SetValue(VariantValue.Unwrap(Value), Indices);
    }

    public static bool op_Equality(object A, object B) { return Units.Variants.Compare(A, B) == 0; }
    public static bool op_Inequality(object A, object B) { return Units.Variants.Compare(A, B) != 0; }
    public static bool op_LessThan(object A, object B) { int C = Units.Variants.Compare(A, B); return C != int.MinValue && C < 0; }
    public static bool op_LessThanOrEqual(object A, object B) { int C = Units.Variants.Compare(A, B); return C != int.MinValue && C <= 0; }
    public static bool op_GreaterThan(object A, object B) { int C = Units.Variants.Compare(A, B); return C != int.MinValue && C > 0; }
    public static bool op_GreaterThanOrEqual(object A, object B) { int C = Units.Variants.Compare(A, B); return C != int.MinValue && C >= 0; }

    public static object op_Addition(object A, object B) { return Units.Variants.Arith(A, B, '+'); }
    public static object op_Subtraction(object A, object B) { return Units.Variants.Arith(A, B, '-'); }
    public static object op_Multiply(object A, object B) { return Units.Variants.Arith(A, B, '*'); }
    public static object op_Division(object A, object B) { return Units.Variants.Arith(A, B, '/'); }

    public static object op_UnaryNegation(object A)
    {
      A = VariantValue.Unwrap(A);
      if (A == null || A is DBNull) return A;
      if (Units.Variants.IsOrdinal(A)) return -Units.Variants.ToInt64(A);
      return -Units.Variants.ToDouble(A);
    }

    public static object op_LogicalNot(object A)
    {
      A = VariantValue.Unwrap(A);
      if (A == null || A is DBNull) return A;
      if (A is bool) return !(bool)A;
      return ~Units.Variants.ToInt64(A);
    }

    public static object op_LogicalAnd(object A, object B) { return Units.Variants.Logic(A, B, true); }
    public static object op_LogicalOr(object A, object B) { return Units.Variants.Logic(A, B, false); }
  }

  /// <summary>The OleVariant class operators, called by name.</summary>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Variants")]
  public static class OleVariantHelper
  {
    public static VariantValue op_Implicit(object V) { return new VariantValue(V); }
    public static object op_Implicit(string V) { return V; }
    public static object op_Implicit(int V) { return V; }
    public static object op_Implicit(uint V) { return V; }
    public static object op_Implicit(long V) { return V; }
    public static object op_Implicit(short V) { return V; }
    public static object op_Implicit(ushort V) { return V; }
    public static object op_Implicit(byte V) { return V; }
    public static object op_Implicit(sbyte V) { return V; }
    public static object op_Implicit(double V) { return V; }
    public static object op_Implicit(float V) { return V; }
    public static object op_Implicit(decimal V) { return V; }
    public static object op_Implicit(bool V) { return V; }
    public static object op_Implicit(DateTime V) { return V; }
    public static object op_Implicit(Elrevia.Delphi.TDateTime V) { return (DateTime)V; }
    public static object op_Implicit(Elrevia.Delphi.Currency V) { return V; }
    public static object op_Implicit(Array V) { return V; }
    public static object op_Implicit(VariantValue V) { return V.Value; }

    public static VariantValue get_Items(object V, int[] Indices) { return VariantHelper.get_Items(V, Indices); }
    public static void set_Items(object V, int[] Indices, object Value) { VariantHelper.set_Items(V, Indices, Value); }
    public static bool op_Equality(object A, object B) { return VariantHelper.op_Equality(A, B); }
  }
}

namespace Elrevia.Vcl.Units
{
  public sealed class Variants
  {
    public const int varEmpty = 0, varNull = 1, varSmallint = 2, varInteger = 3, varSingle = 4,
      varDouble = 5, varCurrency = 6, varDate = 7, varOleStr = 8, varDispatch = 9, varError = 10,
      varBoolean = 11, varVariant = 12, varUnknown = 13, varDecimal = 14, varShortInt = 16, varByte = 17,
      varWord = 18, varLongWord = 19, varInt64 = 20, varUInt64 = 21, varObject = 0x49, varArray = 0x2000;

    public static object Unassigned() { return null; }

    public static object Null() { return DBNull.Value; }

    private static int ElementType(Type T)
    {
      switch (Type.GetTypeCode(T))
      {
        case TypeCode.Empty: return varEmpty;
        case TypeCode.DBNull: return varNull;
        case TypeCode.Int16: return varSmallint;
        case TypeCode.Int32: return varInteger;
        case TypeCode.Single: return varSingle;
        case TypeCode.Double: return varDouble;
        case TypeCode.DateTime: return varDate;
        case TypeCode.String: return varOleStr;
        case TypeCode.Char: return varOleStr;
        case TypeCode.Boolean: return varBoolean;
        case TypeCode.Decimal: return varDecimal;
        case TypeCode.SByte: return varShortInt;
        case TypeCode.Byte: return varByte;
        case TypeCode.UInt16: return varWord;
        case TypeCode.UInt32: return varLongWord;
        case TypeCode.Int64: return varInt64;
        case TypeCode.UInt64: return varUInt64;
      }
      if (T == typeof(object)) return varVariant;
      if (T == typeof(Elrevia.Delphi.Currency)) return varCurrency;
      if (T == typeof(Elrevia.Delphi.TDateTime)) return varDate;
      if (T == typeof(ErrorWrapper)) return varError;
      return varObject;
    }

    private static Type TypeOfVar(int AVarType)
    {
      switch (AVarType & 0xFFF)
      {
        case varSmallint: return typeof(short);
        case varInteger: return typeof(int);
        case varSingle: return typeof(float);
        case varDouble: return typeof(double);
        case varCurrency: return typeof(Elrevia.Delphi.Currency);
        case varDate: return typeof(DateTime);
        case varOleStr: return typeof(string);
        case varBoolean: return typeof(bool);
        case varDecimal: return typeof(decimal);
        case varShortInt: return typeof(sbyte);
        case varByte: return typeof(byte);
        case varWord: return typeof(ushort);
        case varLongWord: return typeof(uint);
        case varInt64: return typeof(long);
        case varUInt64: return typeof(ulong);
        case 0x100: return typeof(string);
        default: return typeof(object);
      }
    }

    public static int VarType(object V)
    {
      V = Elrevia.Vcl.VariantValue.Unwrap(V);
      if (V == null) return varEmpty;
      Array A = V as Array;
      if (A != null) return varArray | ElementType(A.GetType().GetElementType());
      return ElementType(V.GetType());
    }

    public static bool VarIsNull(object V) { return Elrevia.Vcl.VariantValue.Unwrap(V) is DBNull; }

    public static bool VarIsEmpty(object V) { return Elrevia.Vcl.VariantValue.Unwrap(V) == null; }

    public static bool VarIsClear(object V) { return Elrevia.Vcl.VariantValue.Unwrap(V) == null; }

    public static bool VarIsArray(object V) { return Elrevia.Vcl.VariantValue.Unwrap(V) is Array; }

    /// <summary>Bounds holds low/high pairs, one pair per dimension.</summary>
    public static object VarArrayCreate(int[] Bounds, int AVarType)
    {
      int Dims = Bounds.Length / 2;
      Type T = TypeOfVar(AVarType);
      // Elements start at their CLR default, so an item of a varOleStr array reads back as null,
      // that is Unassigned, before it is set. A Delphi varOleStr array gives an empty string of
      // type varOleStr instead. The same applies on the general path below.
      if (Dims == 1 && Bounds[0] == 0) return Array.CreateInstance(T, Bounds[1] + 1);
      int[] Lengths = new int[Dims];
      int[] Lows = new int[Dims];
      for (int I = 0; I < Dims; I++)
      {
        Lows[I] = Bounds[2 * I];
        Lengths[I] = Bounds[2 * I + 1] - Bounds[2 * I] + 1;
      }
      return Array.CreateInstance(T, Lengths, Lows);
    }

    public static object VarArrayOf(object[] Values)
    {
      object[] Result = new object[Values.Length];
      for (int I = 0; I < Values.Length; I++) Result[I] = Elrevia.Vcl.VariantValue.Unwrap(Values[I]);
      return Result;
    }

    public static int VarArrayHighBound(object A, int Dim)
    {
      return ((Array)Elrevia.Vcl.VariantValue.Unwrap(A)).GetUpperBound(Dim - 1);
    }

    public static int VarArrayLowBound(object A, int Dim)
    {
      return ((Array)Elrevia.Vcl.VariantValue.Unwrap(A)).GetLowerBound(Dim - 1);
    }

    public static string VarToStr(object V) { return ToStr(Elrevia.Vcl.VariantValue.Unwrap(V), false); }

    public static string VarToWideStr(object V) { return VarToStr(V); }

    public static Elrevia.Delphi.TDateTime VarToDateTime(object V)
    {
      V = Elrevia.Vcl.VariantValue.Unwrap(V);
      if (V is DateTime) return (DateTime)V;
      if (V is Elrevia.Delphi.TDateTime) return (Elrevia.Delphi.TDateTime)V;
      string S = V as string;
      if (S != null)
      {
        DateTime D;
        if (DateTime.TryParse(S, CultureInfo.CurrentCulture, DateTimeStyles.None, out D)) return D;
        throw CastError(V, "Date");
      }
      return new Elrevia.Delphi.TDateTime(ToDouble(V));
    }

    public static object VarAsType(object V, int AVarType)
    {
      V = Elrevia.Vcl.VariantValue.Unwrap(V);
      switch (AVarType & 0xFFF)
      {
        case varEmpty: return null;
        case varNull: return DBNull.Value;
        case varSmallint: return (short)ToInt64(V);
        case varInteger: return (int)ToInt64(V);
        case varSingle: return (float)ToDouble(V);
        case varDouble: return ToDouble(V);
        case varCurrency: return (Elrevia.Delphi.Currency)ToDouble(V);
        case varDate: return (DateTime)VarToDateTime(V);
        case varOleStr: case 0x100: return ToStr(V, true);
        case varBoolean: return ToBoolean(V);
        case varDecimal: return (decimal)ToDouble(V);
        case varShortInt: return (sbyte)ToInt64(V);
        case varByte: return (byte)ToInt64(V);
        case varWord: return (ushort)ToInt64(V);
        case varLongWord: return (uint)ToInt64(V);
        case varInt64: return ToInt64(V);
        case varUInt64: return (ulong)ToInt64(V);
        default: return V;
      }
    }

    public static Elrevia.Vcl.TVariantRelationship VarCompareValue(object A, object B)
    {
      A = Elrevia.Vcl.VariantValue.Unwrap(A);
      B = Elrevia.Vcl.VariantValue.Unwrap(B);
      if ((A == null || A is DBNull) && (B == null || B is DBNull)) return Elrevia.Vcl.TVariantRelationship.vrEqual;
      if (A == null || A is DBNull || B == null || B is DBNull) return Elrevia.Vcl.TVariantRelationship.vrNotEqual;
      int C = Compare(A, B);
      return C == 0 ? Elrevia.Vcl.TVariantRelationship.vrEqual
        : C < 0 ? Elrevia.Vcl.TVariantRelationship.vrLessThan : Elrevia.Vcl.TVariantRelationship.vrGreaterThan;
    }

    private static readonly System.Collections.Generic.List<Type> CustomVariantTypes = new System.Collections.Generic.List<Type>();

    /// <summary>Custom variant types are plain CLR values here: registering one names its type and gives its
    /// variant type code, the first user code (0x10F) on, the same code again for a type already registered.</summary>
    public static int RegisterCustomVariantType(Type AType)
    {
      lock (CustomVariantTypes)
      {
        int index = CustomVariantTypes.IndexOf(AType);
        if (index < 0) { CustomVariantTypes.Add(AType); index = CustomVariantTypes.Count - 1; }
        return 0x10F + index;
      }
    }

    // Conversions shared with VariantHelper.

    internal static Exception CastError(object V, string Target)
    {
      // Every failed cast in this stub raises the base EVariantError. Delphi raises
      // EVariantTypeCastError, a descendant of it, with this same message, so a handler that
      // catches only the descendant misses these errors here.
      return new Elrevia.Vcl.EVariantError(string.Format("Could not convert variant of type ({0}) into type ({1})",
        V == null ? "Empty" : V is DBNull ? "Null" : V.GetType().Name, Target));
    }

    internal static bool IsOrdinal(object V)
    {
      return V is int || V is long || V is short || V is byte || V is sbyte || V is ushort || V is uint || V is ulong;
    }

    internal static bool IsNumber(object V)
    {
      return IsOrdinal(V) || V is double || V is float || V is decimal || V is Elrevia.Delphi.Currency;
    }

    /// <summary>Unassigned is ''; Null is '' for VarToStr and an error for a cast (Strict).</summary>
    internal static string ToStr(object V, bool Strict)
    {
      if (V == null) return string.Empty;
      if (V is DBNull)
      {
        if (Strict) throw CastError(V, "String");
        return string.Empty;
      }
      if (V is bool) return (bool)V ? "True" : "False";
      if (V is double) return ((double)V).ToString(CultureInfo.CurrentCulture);
      if (V is float) return ((float)V).ToString(CultureInfo.CurrentCulture);
      if (V is DateTime) return ((DateTime)V).ToString(CultureInfo.CurrentCulture);
      return Convert.ToString(V, CultureInfo.CurrentCulture);
    }

    internal static long ToInt64(object V)
    {
      V = Elrevia.Vcl.VariantValue.Unwrap(V);
      if (V == null) return 0;
      if (V is DBNull) throw CastError(V, "Integer");
      if (V is bool) return (bool)V ? -1 : 0;
      if (V is double || V is float || V is decimal || V is Elrevia.Delphi.Currency)
        return (long)System.Math.Round(ToDouble(V), MidpointRounding.ToEven);
      if (V is DateTime) return (long)System.Math.Round(((DateTime)V).ToOADate(), MidpointRounding.ToEven);
      string S = V as string;
      if (S != null)
      {
        long L;
        S = S.Trim();
        if (long.TryParse(S, NumberStyles.Integer, CultureInfo.InvariantCulture, out L)) return L;
        if (S.StartsWith("$") && long.TryParse(S.Substring(1), NumberStyles.HexNumber, CultureInfo.InvariantCulture, out L)) return L;
        double D;
        if (double.TryParse(S, NumberStyles.Float, CultureInfo.CurrentCulture, out D)) return (long)System.Math.Round(D, MidpointRounding.ToEven);
        throw CastError(V, "Integer");
      }
      try { return Convert.ToInt64(V, CultureInfo.InvariantCulture); }
      catch (InvalidCastException) { throw CastError(V, "Integer"); }
    }

    internal static double ToDouble(object V)
    {
      V = Elrevia.Vcl.VariantValue.Unwrap(V);
      if (V == null) return 0;
      if (V is DBNull) throw CastError(V, "Double");
      if (V is bool) return (bool)V ? -1 : 0;
      if (V is DateTime) return ((DateTime)V).ToOADate();
      if (V is Elrevia.Delphi.TDateTime) return (Elrevia.Delphi.TDateTime)V;
      if (V is Elrevia.Delphi.Currency) return (Elrevia.Delphi.Currency)V;
      string S = V as string;
      if (S != null)
      {
        double D;
        if (double.TryParse(S.Trim(), NumberStyles.Float, CultureInfo.CurrentCulture, out D)) return D;
        throw CastError(V, "Double");
      }
      try { return Convert.ToDouble(V, CultureInfo.InvariantCulture); }
      catch (InvalidCastException) { throw CastError(V, "Double"); }
    }

    internal static bool ToBoolean(object V)
    {
      V = Elrevia.Vcl.VariantValue.Unwrap(V);
      if (V == null) return false;
      if (V is DBNull) throw CastError(V, "Boolean");
      if (V is bool) return (bool)V;
      string S = V as string;
      if (S != null)
      {
        if (string.Equals(S, "True", StringComparison.OrdinalIgnoreCase)) return true;
        if (string.Equals(S, "False", StringComparison.OrdinalIgnoreCase)) return false;
        return ToDouble(S) != 0;
      }
      return ToDouble(V) != 0;
    }

    /// <summary>
    /// Delphi's comparison: numbers (and strings against numbers) by value, strings by text,
    /// Null equals Null only. int.MinValue means the two are not ordered (Null against a value).
    /// </summary>
    internal static int Compare(object A, object B)
    {
      A = Elrevia.Vcl.VariantValue.Unwrap(A);
      B = Elrevia.Vcl.VariantValue.Unwrap(B);
      bool NA = A == null || A is DBNull, NB = B == null || B is DBNull;
      if (NA || NB)
      {
        if (A is DBNull || B is DBNull) return (A is DBNull && B is DBNull) ? 0 : int.MinValue;
        if (NA && NB) return 0;
        object Other = NA ? B : A;
        int C = Other is string ? string.CompareOrdinal(string.Empty, (string)Other) : 0.0.CompareTo(ToDouble(Other));
        return NA ? C : -C;
      }
      if (A is string && B is string) return string.CompareOrdinal((string)A, (string)B);
      if (A is bool && B is bool) return ((bool)A).CompareTo((bool)B);
      if (A is DateTime || B is DateTime) return ToDouble(A).CompareTo(ToDouble(B));
      if (IsOrdinal(A) && IsOrdinal(B)) return ToInt64(A).CompareTo(ToInt64(B));
      if ((IsNumber(A) || A is string || A is bool) && (IsNumber(B) || B is string || B is bool))
        return ToDouble(A).CompareTo(ToDouble(B));
      return object.Equals(A, B) ? 0 : int.MinValue;
    }

    internal static object Arith(object A, object B, char Op)
    {
      A = Elrevia.Vcl.VariantValue.Unwrap(A);
      B = Elrevia.Vcl.VariantValue.Unwrap(B);
      if (A is DBNull || B is DBNull) return DBNull.Value;
      if (Op == '+' && A is string && B is string) return (string)A + (string)B;
      if (Op != '/' && (A == null || IsOrdinal(A) || A is bool) && (B == null || IsOrdinal(B) || B is bool))
      {
        long X = ToInt64(A), Y = ToInt64(B);
        long R = Op == '+' ? X + Y : Op == '-' ? X - Y : X * Y;
        if (R >= int.MinValue && R <= int.MaxValue) return (int)R;
        return R;
      }
      double DX = ToDouble(A), DY = ToDouble(B);
      switch (Op)
      {
        case '+': return DX + DY;
        case '-': return DX - DY;
        case '*': return DX * DY;
        default: return DX / DY;
      }
    }

    /// <summary>and/or: logical for two booleans, bitwise for integers.</summary>
    internal static object Logic(object A, object B, bool IsAnd)
    {
      A = Elrevia.Vcl.VariantValue.Unwrap(A);
      B = Elrevia.Vcl.VariantValue.Unwrap(B);
      if (A is DBNull || B is DBNull) return DBNull.Value;
      if ((A is bool || A is string) && (B is bool || B is string))
        return IsAnd ? ToBoolean(A) && ToBoolean(B) : ToBoolean(A) || ToBoolean(B);
      long X = ToInt64(A), Y = ToInt64(B);
      long R = IsAnd ? X & Y : X | Y;
      if (R >= int.MinValue && R <= int.MaxValue) return (int)R;
      return R;
    }
  }
}
