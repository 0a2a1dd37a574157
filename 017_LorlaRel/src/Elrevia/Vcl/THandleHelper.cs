/*
 * Static conversions and operators, attached to THandle through TClassHelperAttribute, let a
 * handle held as IntPtr mix with integer values. The op_Implicit overloads from long, int, uint,
 * ushort and byte build an IntPtr, and the one to long reads it back with ToInt64. Every
 * comparison, arithmetic and bitwise method converts its handle operands with ToInt64 and works in
 * 64-bit long, so handles compare by value and arithmetic yields plain long results, not handles.
 * The methods keep no state, so they can be called in any order.
 */
namespace Elrevia.Vcl
{
    using System;
    using System.Windows.Forms;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using Elrevia.Vcl.Units;
    using Elrevia.Delphi;
    using Elrevia.Delphi.Units;


    [TUnitNameAttribute("Elrevia.Vcl.Windows")]
    [ComVisibleAttribute(false)]
    [TClassHelperAttribute(typeof(Elrevia.Vcl.THandle))]
    [CLSCompliant(false)]
    public partial class THandleHelper
    {
        // Methods
        static THandleHelper()
        {
        }
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        [return: THandle]
        public static global::System.IntPtr op_Implicit (long AValue)
        {
            // The IntPtr(long) constructor throws OverflowException in a 32-bit process when
            // AValue is outside the Int32 range, for example 4294967296; in a 64-bit process every
            // long fits.
            global::System.IntPtr b = new global::System.IntPtr(AValue);
            return b;
        }     // op_Implicit 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static long op_Implicit ([THandle] IntPtr AValue)
        {
            // ToInt64 sign-extends a 32-bit handle, so one whose bits are 0xFFFFFFFF comes back as
            // -1, not 4294967295.
            long b = AValue.ToInt64();
            return b;
        }     // op_Implicit 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        [return: THandle]
        public static global::System.IntPtr op_Implicit (int AValue)
        {
            // Every int fits an IntPtr of either size, so this conversion cannot overflow.
            global::System.IntPtr b = new global::System.IntPtr(AValue);
            return b;
        }     // op_Implicit 
        
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static global::System.IntPtr ToHandle ([THandle] IntPtr AValue)
        {
            // Rebuilding from ToInt64 yields an IntPtr equal to AValue; the result only drops the
            // THandle marking carried by the parameter.
            global::System.IntPtr b = new global::System.IntPtr(AValue.ToInt64());
            return b;
        }     // ToHandle 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        [return: THandle]
        public static global::System.IntPtr op_Implicit (uint AValue)
        {
            // In an unchecked context the cast to int wraps values above Int32.MaxValue:
            // 4294967295 becomes -1, so the handle holds -1 on 32-bit and 64-bit alike, and the
            // IntPtr(int) constructor never overflows.
            global::System.IntPtr b = new global::System.IntPtr((int) AValue);
            return b;
        }     // op_Implicit 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        [return: THandle]
        public static global::System.IntPtr op_Implicit (ushort AValue)
        {
            // The ushort widens to int, so every value from 0 to 65535 fits and the result is
            // never negative.
            global::System.IntPtr b = new global::System.IntPtr(AValue);
            return b;
        }     // op_Implicit 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        [return: THandle]
        public static global::System.IntPtr op_Implicit (byte AValue)
        {
            // The byte widens to int the same way, giving a handle between 0 and 255.
            global::System.IntPtr b = new global::System.IntPtr(AValue);
            return b;
        }     // op_Implicit 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        [return: THandle]
        public static global::System.IntPtr op_Explicit (Elrevia.Delphi.LongBool AValue)
        {
            // The LongBool is cast to int and passed through the int overload above, so the handle
            // takes whatever integer that cast produces.
            global::System.IntPtr b = THandleHelper.op_Implicit((int) AValue);
            return b;
        }     // op_Explicit 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static Elrevia.Delphi.LongBool op_Explicit ([THandle] IntPtr AValue)
        {
            // A nonzero handle, negative ones included, becomes the integer -1 (all bits set) and
            // a zero handle becomes 0 before the cast to LongBool.
            Elrevia.Delphi.LongBool b = (Elrevia.Delphi.LongBool) (-(AValue.ToInt64() != 0L ? 1 : 0));
            return b;
        }     // op_Explicit 
        
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static bool ToBoolean ([THandle] IntPtr AValue)
        {
            // Unlike op_Explicit to LongBool, this gives a plain bool: true for any nonzero
            // handle.
            bool b = AValue.ToInt64() != 0L;
            return b;
        }     // ToBoolean 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static bool op_Equality (long ALeft, [THandle] IntPtr ARight)
        {
            // Both op_Equality overloads compare sign-extended 64-bit values, so a handle made
            // from the uint 4294967295 equals -1L but not 4294967295L.
            bool b = ALeft == ARight.ToInt64();
            return b;
        }     // op_Equality 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static bool op_Equality ([THandle] IntPtr ALeft, long ARight)
        {
            bool b = ALeft.ToInt64() == ARight;
            return b;
        }     // op_Equality 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static bool op_GreaterThan (long ALeft, [THandle] IntPtr ARight)
        {
            // Ordering is signed here and in the other comparison overloads: a handle of -1 is
            // less than 0, even when it came from a large uint.
            bool b = ALeft > ARight.ToInt64();
            return b;
        }     // op_GreaterThan 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static bool op_GreaterThan ([THandle] IntPtr ALeft, long ARight)
        {
            bool b = ALeft.ToInt64() > ARight;
            return b;
        }     // op_GreaterThan 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static bool op_GreaterThanOrEqual (long ALeft, [THandle] IntPtr ARight)
        {
            bool b = ALeft >= ARight.ToInt64();
            return b;
        }     // op_GreaterThanOrEqual 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static bool op_GreaterThanOrEqual ([THandle] IntPtr ALeft, long ARight)
        {
            bool b = ALeft.ToInt64() >= ARight;
            return b;
        }     // op_GreaterThanOrEqual 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static bool op_LessThan (long ALeft, [THandle] IntPtr ARight)
        {
            bool b = ALeft < ARight.ToInt64();
            return b;
        }     // op_LessThan 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static bool op_LessThan ([THandle] IntPtr ALeft, long ARight)
        {
            bool b = ALeft.ToInt64() < ARight;
            return b;
        }     // op_LessThan 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static bool op_LessThanOrEqual (long ALeft, [THandle] IntPtr ARight)
        {
            bool b = ALeft <= ARight.ToInt64();
            return b;
        }     // op_LessThanOrEqual 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static bool op_LessThanOrEqual ([THandle] IntPtr ALeft, long ARight)
        {
            bool b = ALeft.ToInt64() <= ARight;
            return b;
        }     // op_LessThanOrEqual 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static bool op_Inequality (long ALeft, [THandle] IntPtr ARight)
        {
            // Inequality is the negation of the same 64-bit test, so it always gives the opposite
            // of op_Equality for the same operands.
            bool b = !(ALeft == ARight.ToInt64());
            return b;
        }     // op_Inequality 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static bool op_Inequality ([THandle] IntPtr ALeft, long ARight)
        {
            bool b = !(ALeft.ToInt64() == ARight);
            return b;
        }     // op_Inequality 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static long op_Addition (long Left, [THandle] IntPtr Right)
        {
            // Sums are long, not handles; converting one back with op_Implicit(long) throws on
            // 32-bit if the result leaves the Int32 range.
            long b = Left + Right.ToInt64();
            return b;
        }     // op_Addition 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static long op_Addition ([THandle] IntPtr Left, long Right)
        {
            long b = Left.ToInt64() + Right;
            return b;
        }     // op_Addition 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static long op_Addition ([THandle] IntPtr Left, [THandle] IntPtr Right)
        {
            // Adding two handles adds their sign-extended values, so on 32-bit a handle of -1 plus
            // a handle of 1 gives 0.
            long b = Left.ToInt64() + Right.ToInt64();
            return b;
        }     // op_Addition 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static long op_Subtraction (long Left, [THandle] IntPtr Right)
        {
            long b = Left - Right.ToInt64();
            return b;
        }     // op_Subtraction 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static long op_Subtraction ([THandle] IntPtr Left, long Right)
        {
            // Subtraction follows the same rule: a handle of 0 minus 1 gives -1, a long that
            // op_Implicit(long) turns back into a handle of -1.
            long b = Left.ToInt64() - Right;
            return b;
        }     // op_Subtraction 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static long op_Subtraction ([THandle] IntPtr Left, [THandle] IntPtr Right)
        {
            long b = Left.ToInt64() - Right.ToInt64();
            return b;
        }     // op_Subtraction 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static long op_Multiply (long Left, [THandle] IntPtr Right)
        {
            // Products are formed in long as well; in an unchecked context a product past the long
            // range wraps instead of growing.
            long b = Left * Right.ToInt64();
            return b;
        }     // op_Multiply 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static long op_Multiply ([THandle] IntPtr Left, long Right)
        {
            long b = Left.ToInt64() * Right;
            return b;
        }     // op_Multiply 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static long op_Multiply ([THandle] IntPtr Left, [THandle] IntPtr Right)
        {
            long b = Left.ToInt64() * Right.ToInt64();
            return b;
        }     // op_Multiply 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static long op_IntDivide (long Left, [THandle] IntPtr Right)
        {
            // Division truncates toward zero, so -7 divided by a handle of 2 gives -3, and a zero
            // handle as divisor throws DivideByZeroException.
            long b = Left / Right.ToInt64();
            return b;
        }     // op_IntDivide 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static long op_IntDivide ([THandle] IntPtr Left, long Right)
        {
            // A zero Right throws DivideByZeroException; a handle of 7 divided by -2 gives -3.
            long b = Left.ToInt64() / Right;
            return b;
        }     // op_IntDivide 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static long op_IntDivide ([THandle] IntPtr Left, [THandle] IntPtr Right)
        {
            // Dividing handles needs a nonzero Right handle, as in the other op_IntDivide
            // overloads.
            long b = Left.ToInt64() / Right.ToInt64();
            return b;
        }     // op_IntDivide 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static long op_Modulus (long Left, [THandle] IntPtr Right)
        {
            // The remainder takes the sign of the dividend: -7 modulo a handle of 2 gives -1, and
            // a zero divisor throws DivideByZeroException.
            long b = Left % Right.ToInt64();
            return b;
        }     // op_Modulus 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static long op_Modulus ([THandle] IntPtr Left, long Right)
        {
            long b = Left.ToInt64() % Right;
            return b;
        }     // op_Modulus 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static long op_Modulus ([THandle] IntPtr Left, [THandle] IntPtr Right)
        {
            long b = Left.ToInt64() % Right.ToInt64();
            return b;
        }     // op_Modulus 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static long op_LeftShift ([THandle] IntPtr Left, long Right)
        {
            // Right is cut to int and C# uses only its low six bits as a 64-bit shift count, so a
            // count of 64 leaves the value unchanged and 65 shifts by 1.
            long b = Left.ToInt64() << (int) Right;
            return b;
        }     // op_LeftShift 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static long op_RightShift ([THandle] IntPtr Left, long Right)
        {
            // Going through ulong makes this a logical shift that fills with zeros: a handle of -8
            // shifted by 1 gives 0x7FFFFFFFFFFFFFFC rather than -4; the count is masked to six
            // bits as in op_LeftShift.
            long b = (long) ((ulong) Left.ToInt64() >> (int) Right);
            return b;
        }     // op_RightShift 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static long op_BitwiseAnd ([THandle] IntPtr Left, long Right)
        {
            // The bitwise overloads use the handle's sign-extended value, so a 32-bit handle of -1
            // ANDed with 0xFF00000000 keeps those upper bits and gives 0xFF00000000.
            long b = Left.ToInt64() & Right;
            return b;
        }     // op_BitwiseAnd 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static long op_BitwiseOr ([THandle] IntPtr Left, long Right)
        {
            // A handle of 4 ORed with 1 gives 5; the result is a long and needs op_Implicit to
            // become a handle again.
            long b = Left.ToInt64() | Right;
            return b;
        }     // op_BitwiseOr 
        
        [SpecialName]
        [TMethodAttribute((ushort) TMethodImplementationFlags.Standalone)]
        public static long op_BitwiseXOR ([THandle] IntPtr Left, long Right)
        {
            long b = Left.ToInt64() ^ Right;
            return b;
        }     // op_BitwiseXOR 
    }
}
