//-----------------------------------------------------------------------------
// system TMessageBase
//-----------------------------------------------------------------------------

using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Reflection;
using System.Security;
using System.Security.Permissions;
using System.Windows.Forms;

using Elrevia.Vcl ;
using Elrevia.Vcl.Units;
using Elrevia.Delphi;

namespace Elrevia.Vcl
{
	/// <summary>
	/// TMessageBase pairs a full set of conversion methods named like IConvertible's members with
	/// object helpers. Every To* conversion calls Invalid, which throws, so among these only
	/// GetTypeCode returns a value, reporting Object. Free, ClassType, FieldAddress and Dispatch
	/// pass the instance to TObjectHelper, while the static class methods take a class reference of
	/// as Self instead. The nested reference of builds plain instances through akz and holds one
	/// shared reference in bym.
	/// </summary>
	[TUnitName("Elrevia.Vcl.Messages")]
	public class TMessageBase
	{
		static TMessageBase()
		{
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Messages).TypeHandle);
		}

		public TMessageBase()
		{
		}
		
		protected internal void Invalid()
		{
			// Always throws, with a message from bah given the SysConst unit type and
			// ccl.SLibraryError, so every conversion fails with the same text.
			throw new Exception(Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.SysConst), ccl.SLibraryError));
		}
		
		protected internal TypeCode GetTypeCode()
		{
			return TypeCode.Object;
		}
		
		protected internal bool ToBoolean(IFormatProvider Provider)
		{
			Invalid();
			// Never reached because Invalid always throws; the return only satisfies the compiler,
			// and the same holds for every To* method below.
			return false;
		}
		
		protected internal byte ToByte(IFormatProvider Provider)
		{
			Invalid();
			return 0;
		}
		
		protected internal char ToChar(IFormatProvider Provider)
		{
			Invalid();
			return '\0';
		}
		
		protected internal DateTime ToDateTime(IFormatProvider Provider)
		{
			Invalid();
			return new DateTime();
		}
		
		protected internal decimal ToDecimal(IFormatProvider Provider)
		{
			Invalid();
			return default(decimal);
		}

		protected internal double ToDouble(IFormatProvider Provider)
		{
			Invalid();
			return 0;
		}

		protected internal short ToInt16(IFormatProvider Provider)
		{
			Invalid();
			return 0;
		}

		protected internal int ToInt32(IFormatProvider Provider)
		{
			Invalid();
			return 0;
		}

		protected internal long ToInt64(IFormatProvider Provider)
		{
			Invalid();
			return 0;
		}

		protected internal sbyte ToSByte(IFormatProvider Provider)
		{
			Invalid();
			return 0;
		}

		protected internal float ToSingle(IFormatProvider Provider)
		{
			Invalid();
			return 0;
		}

		protected internal string ToString(IFormatProvider Provider)
		{
			Invalid();
			return "";
		}

		protected internal object ToType(Type ToType, IFormatProvider Provider)
		{
			Invalid();
			return null;
		}

		protected internal ushort ToUInt16(IFormatProvider Provider)
		{
			Invalid();
			return 0;
		}

		protected internal uint ToUInt32(IFormatProvider Provider)
		{
			Invalid();
			return 0;
		}

		protected internal ulong ToUInt64(IFormatProvider Provider)
		{
			Invalid();
			return 0;
		}

		public void Free()
		{
			TObjectHelper.Free(this);
		}
		
		[return: TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public Elrevia.Delphi.ClassRef ClassType()
		{
			return TObjectHelper.ClassType(this);
		}
		
		[TMethodAttribute(4u)]
		public static string ClassName(of Self)
		{
			return TObjectHelper.ClassName(Self);
		}
		
		[TMethodAttribute(4u)]
		public static bool ClassNameIs(of Self, [In] string Name)
		{
			return TObjectHelper.ClassNameIs(Self, Name);
		}
		
		[TMethodAttribute(4u)]
		[return: TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public static Elrevia.Delphi.ClassRef ClassParent(of Self)
		{
			return TObjectHelper.ClassParent(Self);
		}

		[TMethodAttribute(4u)]
		public static Type ClassInfo(of Self)
		{
			return TObjectHelper.ClassInfo(Self);
		}

		[TMethodAttribute(4u)]
		public static bool InheritsFrom(of Self, Elrevia.Delphi.ClassRef AClass)
		{
			return TObjectHelper.InheritsFrom(Self, AClass);
		}

		[TMethodAttribute(4u)]
		public static MemberInfo MethodAddress(of Self, [In] string AName)
		{
			return TObjectHelper.MethodAddress(Self, AName);
		}

		[TMethodAttribute(4u)]
		public static string MethodName(of Self, MemberInfo ACode)
		{
			return TObjectHelper.MethodName(Self, ACode);
		}

		public object FieldAddress([In] string AName)
		{
			return TObjectHelper.FieldAddress(this, AName);
		}

		public void Dispatch(ref object Message)
		{
			// Message is passed by ref so whatever TObjectHelper.Dispatch writes back reaches the
			// caller.
			TObjectHelper.Dispatch(this, ref Message);
		}

		[ComVisible(false)]
		[System.CLSCompliant(false)]
		public class of : Elrevia.Delphi.ClassRef
		{
			public of()
			{
				// Ties this class reference to TMessageBase, the type it describes and creates.
				FInstanceTypeHandle = typeof(TMessageBase).TypeHandle;
			}
			
			static of()
			{
				// Creates the shared bym before forcing TMessageBase's class constructor, which in
				// turn runs the Messages unit's class constructor.
				bym = new TMessageBase.of();
				RuntimeHelpers.RunClassConstructor(typeof(TMessageBase).TypeHandle);
			}
			
			/// <summary>
			/// Virtual so a derived class reference can return its own type; this one takes no
			/// owner and returns a new TMessageBase.
			/// </summary>
			public virtual object akz()
			{
				object Result;
				Result = new TMessageBase();
				return Result;
			}
			public static TMessageBase.of bym;
			
		}
	}
}
