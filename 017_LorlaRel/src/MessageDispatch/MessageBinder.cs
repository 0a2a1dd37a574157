/*
 * Builds, for one class, a table that maps a message id to the instance method handling it, plus
 * an optional default handler. The constructor scans the class's own instance methods for
 * MessageMethodAttribute and keeps only one-parameter methods. It files each method under every
 * attribute's ID. GetHandler and the Handlers indexer then look ids up in that table. The default
 * handler is found by a decoded method name and is dropped unless it takes exactly one parameter.
 */
namespace MessageDispatch
{
	using System;
	using System.Collections;
	using System.ComponentModel;
	using System.Diagnostics;
	using System.Reflection;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;
	using Elrevia.Delphi;
	using Elrevia.Delphi.Units;
	using Elrevia.Vcl;
	using Elrevia.Vcl.Units;
	using LorlaRel.NDK;
	
	internal class MessageBinder
	{
		[CLSCompliant(false)]
		[ComVisible(false)]
		public class ClassRef
			: Elrevia.Delphi.ClassRef
		{
			public static ClassRef Instance;
			
			static ClassRef()
			{
				Instance = new ClassRef();
				RuntimeHelpers.RunClassConstructor(typeof(MessageBinder).TypeHandle);
			}
			public ClassRef()
			{
				FInstanceTypeHandle = typeof(MessageBinder).TypeHandle;
			}
			
			[DebuggerNonUserCode]
			public virtual object CreateInstance(Type classType)
			{
				return new MessageBinder(classType);
			}
		}
		
		static MessageBinder()
		{
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
		}
		
		/// <summary>
		/// Maps each message id to its MethodInfo and is filled only by the constructor. A later
		/// attribute with the same ID replaces an earlier entry, so with duplicate ids the winner
		/// depends on the order GetMethods returns.
		/// </summary>
		internal Hashtable MessageHandlers;
		
		/// <summary>
		/// Null when the named method is missing, is not a public instance method declared on the
		/// class, or does not take exactly one parameter.
		/// </summary>
		internal MethodInfo DefaultHandler;
		
		public MessageBinder(Type ClassType)
		{
			MessageHandlers = new Hashtable();
			MethodInfo method;
			MethodInfo[] methods;
			object[] attributes;
			int lastAttribute, lastMethod;
			// DeclaredOnly leaves out inherited methods, so handlers declared on base classes are
			// not entered for this class.
			methods = ClassType.GetMethods(BindingFlags.DeclaredOnly
				| BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic);
			int firstMethod;
			firstMethod = 0;
			// The null-guarded length gives -1 for an empty array, so the loop body does not run.
			lastMethod = (methods != null ? methods.Length : 0) - 1;
			for (int n = firstMethod; n <= lastMethod; ++n)
			{
				method = (MethodInfo)methods[n];
				attributes = method.GetCustomAttributes(typeof(MessageMethodAttribute), false);
				if ((attributes != null ? attributes.Length : 0) > 0)
				{
					// Attributed methods with zero parameters or several parameters are skipped
					// and never reach the table.
					if ((method.GetParameters() != null ? method
						.GetParameters().Length : 0) == 1)
					{
						int firstAttribute;
						firstAttribute = 0;
						lastAttribute = (attributes != null ? attributes.Length : 0) - 1;
						// One method may carry several attributes and is stored under each ID; for
						// IDs 5 and 7, both keys map to the same method.
						for (int f = firstAttribute; f <= lastAttribute; ++f)
						{
							object attribute;
							attribute = attributes[f];
							// The key falls back to 0 when the converted attribute is not a
							// MessageMethodAttribute.
							MessageHandlers[TObjectHelper.As(attribute, typeof(MessageMethodAttribute),
								null) is MessageMethodAttribute ? ((MessageMethodAttribute)TObjectHelper.As(attribute,
								typeof(MessageMethodAttribute), null)).ID : 0] = method;
						}
					}
				}
			}
			// Only public instance methods declared on ClassType itself are considered here, while
			// the handler scan also accepts non-public ones.
			DefaultHandler = ClassType.GetMethod(TextHelpers.DecodeBase64Unicode("RABlAGYAYQB1AGwAdABIAGEAbgBkAGwAZQByAA=="),
				BindingFlags.DeclaredOnly | BindingFlags.Instance | BindingFlags.Public);
			if (DefaultHandler != null)
			{
				if ((DefaultHandler.GetParameters() != null ? DefaultHandler.GetParameters()
					.Length : 0) != 1)
				{
					DefaultHandler = null;
				}
			}
		}
		
		[DebuggerNonUserCode]
		internal MethodInfo GetHandler(int messageId)
		{
			MethodInfo handler;
			// Hashtable returns null for a missing key, so an id with no handler yields null
			// rather than an exception.
			handler = (MethodInfo)MessageHandlers[messageId];
			return handler;
		}
		
		[IndexerName("Handlers")]
		[Browsable(false)]
		public MethodInfo this[int messageId]
		{
			[DebuggerNonUserCode]
			get
			{
				return GetHandler(messageId);
			}
		}
		
		[Browsable(false)]
		public MethodInfo DefaultHandlerInfo
		{
			[DebuggerNonUserCode]
			get
			{
				return DefaultHandler;
			}
		}
		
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
