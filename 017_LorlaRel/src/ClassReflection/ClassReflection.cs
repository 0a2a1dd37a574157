/*
 * Wraps TObjectHelper runtime-type services for ClassHelper. Instance methods pass the object
 * itself to free it, read its class, look up a named field or dispatch a message. Static methods
 * take a Metaclass and answer name, parent, type-info, inheritance and method lookups.
 */
using System;
using System.Runtime.InteropServices;
using System.Reflection;
using Elrevia.Delphi;
using Elrevia.Delphi.System;
using Elrevia.Vcl;
using LorlaRel.NDK;
namespace ClassReflection
{
	internal class ClassHelper
	{
		public String Label;
		
		public System.String Caption;
		
		public System.String Hint;
		
		public void DisposeInstance()
		{
			TObjectHelper.Free(this);
		}
		
		public ClassRef GetClassType()
		{
			return TObjectHelper.ClassType(this);
		}
		
		/// <summary>
		/// Metaclass ties itself to ClassHelper through the stored type handle, so TObjectHelper
		/// calls given this metaclass describe ClassHelper, and Create builds a new ClassHelper on
		/// every call.
		/// </summary>
		[ComVisible(false)]
		[System.CLSCompliant(false)]
		public class Metaclass : ClassRef
		{
			/// <summary>
			/// Shared metaclass, created once when the type initializes, for callers that need a
			/// class reference without allocating one.
			/// </summary>
			public static Metaclass Instance = new Metaclass();
			public Metaclass()
			{
				FInstanceTypeHandle = typeof(ClassHelper).TypeHandle;
			}
			public virtual System.Object Create()
			{
				System.Object Result = new ClassHelper();
				return Result;
			}
		}
		
		public static System.String GetClassName(Metaclass b)
		{
			return TObjectHelper.ClassName(b);
		}
		
		public static bool IsClassNamed(Metaclass b, System.String c)
		{
			return TObjectHelper.ClassNameIs(b, c);
		}
		
		public static ClassRef GetClassParent(Metaclass b)
		{
			return TObjectHelper.ClassParent(b);
		}
		
		public static Type GetClassInfo(Metaclass b)
		{
			return TObjectHelper.ClassInfo(b);
		}
		
		public static bool InheritsFrom(Metaclass b, ClassRef c)
		{
			return TObjectHelper.InheritsFrom(b, c);
		}
		
		public static MemberInfo GetMethodAddress(Metaclass b, System.String c)
		{
			return TObjectHelper.MethodAddress(b, c);
		}
		
		public static System.String GetMethodName(Metaclass b, MemberInfo c)
		{
			return TObjectHelper.MethodName(b, c);
		}
		
		public System.Object GetFieldAddress(System.String b)
		{
			return TObjectHelper.FieldAddress(this, b);
		}
		
		public void Dispatch(ref System.Object b)
		{
			TObjectHelper.Dispatch(this, ref b);
		}
	}
}
