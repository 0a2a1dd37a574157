/*
 * Walks an IInterfaceList by index for foreach loops. Position starts at -1, and MoveNext advances
 * it only while another item exists; GetCurrent, and through it Current, read the item at Position
 * through the source's indexer. The enumerator does not call Lock, and it reads Count again on
 * each MoveNext, so a change to the list between steps changes how far the walk goes. The nested
 * metaclass creates enumerators from a given list.
 */
using Elrevia.Delphi;
using Elrevia.Vcl.Units;
using System;
using System.ComponentModel;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace Elrevia.Vcl
{
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
	public class TInterfaceListEnumerator
	{
		internal int Position;
		/// <summary>
		/// The list being walked; the enumerator reads from it and does not change it.
		/// </summary>
		internal IInterfaceList Source;
		public TInterfaceListEnumerator([System.Runtime.InteropServices.In] IInterfaceList AInterfaceList)
		{
			// Starts before the first item, so the first MoveNext moves to index 0.
			Position = -1;
			Source = AInterfaceList;
		}
		static TInterfaceListEnumerator()
		{
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
		}
		[return: Elrevia.Delphi.IInterface]
		public object GetCurrent()
		{
			// Before the first MoveNext, Position is -1, and the source is read at that index.
			object Result = Source[Position];
			return Result;
		}
		public bool MoveNext()
		{
			// With Count 2, Position goes from -1 to 0 and then to 1; on the third call 1 < 1 is
			// false. With Count 0, -1 < -1 is false at once, so the loop body never runs.
			bool Result = Position < Source.Count - 1;
			if (Result)
			{
				Position++;
			}
			return Result;
		}
		[Elrevia.Delphi.IInterface]
		[System.ComponentModel.Browsable(false)]
		public object Current
		{
			[return: Elrevia.Delphi.IInterface]
			get
			{
				object tmp_current = GetCurrent();
				return tmp_current;
			}
		}
		public void Free()
		{
			Elrevia.Delphi.TObjectHelper.Free(this);
		}
		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public Elrevia.Delphi.ClassRef ClassType()
		{
			return Elrevia.Delphi.TObjectHelper.ClassType(this);
		}
		[Elrevia.Delphi.TMethodAttribute(4U)]
		public static string ClassName(TInterfaceListEnumerator.InterfaceListEnumeratorMeta Self)
		{
			return Elrevia.Delphi.TObjectHelper.ClassName(Self);
		}
		[Elrevia.Delphi.TMethodAttribute(4U)]
		public static bool ClassNameIs(TInterfaceListEnumerator.InterfaceListEnumeratorMeta Self, [System.Runtime.InteropServices.In]System.String Name)
		{
			return Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
		}
		[Elrevia.Delphi.TMethodAttribute(4U)]
		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public static Elrevia.Delphi.ClassRef ClassParent(TInterfaceListEnumerator.InterfaceListEnumeratorMeta Self)
		{
			return Elrevia.Delphi.TObjectHelper.ClassParent(Self);
		}
		[Elrevia.Delphi.TMethodAttribute(4U)]
		public static System.Type ClassInfo(TInterfaceListEnumerator.InterfaceListEnumeratorMeta Self)
		{
			return Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
		}
		[Elrevia.Delphi.TMethodAttribute(4U)]
		public static bool InheritsFrom(TInterfaceListEnumerator.InterfaceListEnumeratorMeta Self, Elrevia.Delphi.ClassRef AClass)
		{
			return Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
		}
		[Elrevia.Delphi.TMethodAttribute(4U)]
		public static System.Reflection.MemberInfo MethodAddress(TInterfaceListEnumerator.InterfaceListEnumeratorMeta Self, [System.Runtime.InteropServices.In]System.String AName)
		{
			return Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);
		}
		[Elrevia.Delphi.TMethodAttribute(4U)]
		public static System.String MethodName(TInterfaceListEnumerator.InterfaceListEnumeratorMeta Self, System.Reflection.MemberInfo ACode)
		{
			return Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);
		}
		public object FieldAddress([System.Runtime.InteropServices.In]System.String AName)
		{
			return Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
		}
		public void Dispatch(ref object Message)
		{
			Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
		}
		[System.Runtime.InteropServices.ComVisible(false)]
		[System.CLSCompliant(false)]
		public class InterfaceListEnumeratorMeta : Elrevia.Delphi.ClassRef
		{
			/// <summary>
			/// Shared metaclass object, set by the static constructor before the enumerator class
			/// constructor runs.
			/// </summary>
			public static TInterfaceListEnumerator.InterfaceListEnumeratorMeta Instance;
			public InterfaceListEnumeratorMeta()
			{
				FInstanceTypeHandle = typeof(TInterfaceListEnumerator).TypeHandle;
			}
			static InterfaceListEnumeratorMeta()
			{
				Instance = new TInterfaceListEnumerator.InterfaceListEnumeratorMeta();
				RuntimeHelpers.RunClassConstructor(typeof(TInterfaceListEnumerator).TypeHandle);
			}
			public virtual object CreateInstance([System.Runtime.InteropServices.In] IInterfaceList AInterfaceList)
			{
				// Creates an enumerator over AInterfaceList that starts before the first item.
				object tmp_current = new TInterfaceListEnumerator(AInterfaceList);
				return tmp_current;
			}
		}
	}
}
