namespace Elrevia.Vcl.Units
{
    using System;
    using Elrevia.Delphi;

    /// <summary>
    /// The type data of a type (its ordinal range and, for a set, its element type), read from the
    /// CLR type as TypInfo resolves it.
    /// </summary>
    public class TTypeData
    {
        internal readonly Type FType;
        internal readonly Type FResolved;

        public TTypeData(Type AType)
        {
            FType = AType;
            FResolved = AType == null ? null : TypInfo.ResolveAliasType(AType);
        }

        internal bool Subrange(out long AMin, out long AMax)
        {
            AMin = 0;
            AMax = 0;
            if (FType == null)
                return false;
            foreach (object a in FType.GetCustomAttributes(typeof(TSubrangeAttribute), true))
            {
                TUInt32SubrangeAttribute u32 = a as TUInt32SubrangeAttribute;
                if (u32 != null) { AMin = u32.MinValue; AMax = u32.MaxValue; return true; }
                TUInt64SubrangeAttribute u64 = a as TUInt64SubrangeAttribute;
                if (u64 != null) { AMin = unchecked((long)u64.MinValue); AMax = unchecked((long)u64.MaxValue); return true; }
            }
            return false;
        }

        /// <summary>The lowest and highest ordinal as 64-bit values (an unsigned 64-bit maximum wraps as in Delphi).</summary>
        internal void Range(out long AMin, out long AMax)
        {
            AMin = 0;
            AMax = 0;
            if (FResolved == null || Subrange(out AMin, out AMax))
                return;
            Type t = FResolved;
            if (t.IsEnum)
            {
                Type element = CompType();
                if (element != null)
                    t = element;
                bool first = true;
                foreach (object v in Enum.GetValues(t))
                {
                    long n = Convert.ToInt64(v);
                    if (first || n < AMin) AMin = n;
                    if (first || n > AMax) AMax = n;
                    first = false;
                }
                return;
            }
            switch (Type.GetTypeCode(t))
            {
                case TypeCode.Boolean: AMin = 0; AMax = 1; break;
                case TypeCode.Char: AMin = char.MinValue; AMax = char.MaxValue; break;
                case TypeCode.SByte: AMin = sbyte.MinValue; AMax = sbyte.MaxValue; break;
                case TypeCode.Byte: AMin = byte.MinValue; AMax = byte.MaxValue; break;
                case TypeCode.Int16: AMin = short.MinValue; AMax = short.MaxValue; break;
                case TypeCode.UInt16: AMin = ushort.MinValue; AMax = ushort.MaxValue; break;
                case TypeCode.Int32: AMin = int.MinValue; AMax = int.MaxValue; break;
                case TypeCode.UInt32: AMin = uint.MinValue; AMax = uint.MaxValue; break;
                case TypeCode.Int64: AMin = long.MinValue; AMax = long.MaxValue; break;
                case TypeCode.UInt64: AMin = 0; AMax = -1; break;
            }
        }

        /// <summary>The lowest ordinal as a 32-bit value (an unsigned 32-bit range gives 0 and -1, as Delphi stores it).</summary>
        public int MinValue()
        {
            long min, max;
            Range(out min, out max);
            return unchecked((int)min);
        }

        public int MaxValue()
        {
            long min, max;
            Range(out min, out max);
            return unchecked((int)max);
        }

        public long MinInt64Value()
        {
            long min, max;
            Range(out min, out max);
            return min;
        }

        public long MaxInt64Value()
        {
            long min, max;
            Range(out min, out max);
            return max;
        }

        /// <summary>The element type of a set type, or null.</summary>
        public Type CompType()
        {
            return FType == null ? null : TypInfo.GetSetEnumType(FType);
        }
    }

    /// <summary>The type kind and type data of a type.</summary>
    public static class TTypeInfoHelper
    {
        public static TTypeKind TypeKind(Type Self)
        {
            return Self == null ? TTypeKind.tkUnknown : TypInfo.KindOf(Self);
        }

        public static TTypeData TypeData(Type Self)
        {
            return Self == null ? null : new TTypeData(Self);
        }
    }

    /// <summary>
    /// A hook that reads and writes method (event) properties in place of TypInfo's own reflection;
    /// each call answers false where it leaves the property to TypInfo. Nothing sets one by default.
    /// </summary>
    public interface IProxyTypInfoSupport
    {
        bool GetMethodProp(object AInstance, System.Reflection.MemberInfo APropInfo, out TMethod Value);
        bool SetMethodProp(object AInstance, System.Reflection.MemberInfo APropInfo, TMethod Value);
    }
}
