/*
 * Singly linked node: Next chains nodes together, and Reference holds a WeakReference, so the
 * target can be collected while the node stays. The nested ClassRef keeps a single metaclass
 * instance whose CreateInstance returns a new node with both fields null. The static constructor
 * forces the Classes unit to initialize first. The remaining members pass identity and dispatch
 * requests on to TObjectHelper.
 */
namespace WeakLinks
{
	using System;
	using System.Diagnostics;
	using System.Reflection;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	using Elrevia.Delphi;
	using Elrevia.Delphi.Units;
	using Elrevia.Vcl;
	using Elrevia.Vcl.Units;
	using LorlaRel.NDK;
	
	internal class WeakNode
	{
		[CLSCompliant(false)]
		[ComVisible(false)]
		public class ClassRef
			: Elrevia.Delphi.ClassRef
		{
			/// <summary>
			/// Created once in ClassRef's static constructor, which then runs WeakNode's own class
			/// constructor.
			/// </summary>
			public static ClassRef Instance;
			
			static ClassRef()
			{
				Instance = new ClassRef();
				RuntimeHelpers.RunClassConstructor(typeof(WeakNode).TypeHandle);
			}
			/// <summary>
			/// Points the base metaclass at WeakNode so that TObjectHelper queries report this
			/// type.
			/// </summary>
			public ClassRef()
			{
				FInstanceTypeHandle = typeof(WeakNode).TypeHandle;
			}
			
			[DebuggerNonUserCode]
			public virtual object CreateInstance()
			{
				return new WeakNode();
			}
		}
		
		static WeakNode()
		{
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
		}
		
		/// <summary>
		/// Null ends the chain, and a node from CreateInstance starts with Next null.
		/// </summary>
		public WeakNode Next;
		
		/// <summary>
		/// Its Target becomes null once the referenced object is collected, so a reader has to
		/// check it on every use.
		/// </summary>
		public WeakReference Reference;
		
		/// <summary>
		/// This member and the ones below pass this instance, or the given ClassRef, unchanged to
		/// the matching TObjectHelper routine.
		/// </summary>
		[DebuggerNonUserCode]
		public void FreeSelf()
		{
			Elrevia.Delphi.TObjectHelper.Free(this);
		}
		
		[DebuggerNonUserCode]
		public Elrevia.Delphi.ClassRef GetClassType()
		{
			return Elrevia.Delphi.TObjectHelper.ClassType(this);
		}
		
		[DebuggerNonUserCode]
		public static string GetClassName(ClassRef classRef)
		{
			return Elrevia.Delphi.TObjectHelper.ClassName(classRef);
		}
		
		[DebuggerNonUserCode]
		public static bool ClassNameIs(ClassRef classRef, string name)
		{
			return Elrevia.Delphi.TObjectHelper.ClassNameIs(classRef, name);
		}
		
		[DebuggerNonUserCode]
		public static Elrevia.Delphi.ClassRef GetClassParent(ClassRef classRef)
		{
			return Elrevia.Delphi.TObjectHelper.ClassParent(classRef);
		}
		
		[DebuggerNonUserCode]
		public static Type GetClassInfo(ClassRef classRef)
		{
			return Elrevia.Delphi.TObjectHelper.ClassInfo(classRef);
		}
		
		[DebuggerNonUserCode]
		public static bool InheritsFrom(ClassRef classRef, Elrevia.Delphi.ClassRef ancestor)
		{
			return Elrevia.Delphi.TObjectHelper.InheritsFrom(classRef, ancestor);
		}
		
		[DebuggerNonUserCode]
		public static MemberInfo GetMethodAddress(ClassRef classRef, string name)
		{
			return Elrevia.Delphi.TObjectHelper.MethodAddress(classRef, name);
		}
		
		[DebuggerNonUserCode]
		public static string GetMethodName(ClassRef classRef, MemberInfo method)
		{
			return Elrevia.Delphi.TObjectHelper.MethodName(classRef, method);
		}
		
		[DebuggerNonUserCode]
		public object GetFieldAddress(string name)
		{
			return Elrevia.Delphi.TObjectHelper.FieldAddress(this, name);
		}
		
		[DebuggerNonUserCode]
		public void DispatchTo(ref object message)
		{
			Elrevia.Delphi.TObjectHelper.Dispatch(this, ref message);
		}
	}
}
