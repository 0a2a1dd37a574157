/*
 * Stores interface references in a list guarded by a TThreadList, so each public operation runs
 * while the inner TList is locked. Almost every method calls LockList, works on the TList and
 * calls UnlockList in a finally block, so the lock is released even when a step fails. The
 * protected Get, Put, GetCount, SetCount, GetCapacity and SetCapacity methods back the
 * IInterfaceList members and the Items, Count and Capacity properties. Slots are written with null
 * before removal, and filled after a null is added, so the list is the only place a stored item is
 * set or cleared. GetEnumerator hands the list to TInterfaceListEnumerator for foreach loops.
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
	public class TInterfaceList : IInterfaceList
	{
		/// <summary>
		/// Owns the lock and the inner TList; the constructor creates it, and every method except
		/// Clear uses it without a null check.
		/// </summary>
		internal TThreadList ThreadList;
		public TInterfaceList()
		{
			ThreadList = new TThreadList();
		}
		static TInterfaceList()
		{
			// Runs the Classes unit's class constructor before this type is first used.
			RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
		}
		[return: Elrevia.Delphi.IInterface]
		protected internal object Get(int Index)
		{
			TList list = ThreadList.LockList();
			try
			{
				// Valid indexes run from 0 to Count - 1; with Count 3, an Index of 3 or -1 goes to
				// TList.Error before the list is read.
				if (0 > Index || Index >= list.Count)
				{
					// Passes the out-of-range Index to TList.Error, together with a message looked
					// up through bah on RTLConsts.
					TList.Error(Elrevia.Delphi.Units.System.bbt(list) as TList.TListClass, Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAEwAaQBzAHQASQBuAGQAZQB4AEUAcgByAG8AcgA=")), Index);
				}
				return list.List[Index];
			}
			finally
			{
				ThreadList.UnlockList();
			}
		}
		object IInterfaceList.Get(int Index)
		{
			return this.Get(Index);
		}
		protected internal int GetCapacity()
		{
			TList list = ThreadList.LockList();
			try
			{
				return list.Capacity;
			}
			finally
			{
				ThreadList.UnlockList();
			}
		}
		int IInterfaceList.GetCapacity()
		{
			return this.GetCapacity();
		}
		protected internal int GetCount()
		{
			TList list = ThreadList.LockList();
			try
			{
				return list.Count;
			}
			finally
			{
				ThreadList.UnlockList();
			}
		}
		int IInterfaceList.GetCount()
		{
			return this.GetCount();
		}
		protected internal void Put(int Index, [System.Runtime.InteropServices.In][Elrevia.Delphi.IInterface] object Item)
		{
			TList list = ThreadList.LockList();
			try
			{
				// Uses the same range check as Get, so Put only overwrites an existing slot and
				// never grows the list.
				if (Index < 0 || Index >= list.Count)
				{
					TList.Error(Elrevia.Delphi.Units.System.bbt(list) as TList.TListClass, Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAEwAaQBzAHQASQBuAGQAZQB4AEUAcgByAG8AcgA=")), Index);
				}
				list.List[Index] = Item;
			}
			finally
			{
				ThreadList.UnlockList();
			}
		}
		void IInterfaceList.Put(int Index, [System.Runtime.InteropServices.In][Elrevia.Delphi.IInterface] object Item)
		{
			this.Put(Index, Item);
		}
		protected internal void SetCapacity(int NewCapacity)
		{
			TList list = ThreadList.LockList();
			try
			{
				list.Capacity = NewCapacity;
			}
			finally
			{
				ThreadList.UnlockList();
			}
		}
		void IInterfaceList.SetCapacity(int NewCapacity)
		{
			this.SetCapacity(NewCapacity);
		}
		protected internal void SetCount(int NewCount)
		{
			TList list = ThreadList.LockList();
			try
			{
				list.Count = NewCount;
			}
			finally
			{
				ThreadList.UnlockList();
			}
		}
		void IInterfaceList.SetCount(int NewCount)
		{
			this.SetCount(NewCount);
		}
		public void Clear()
		{
			// Clear tests ThreadList for null, unlike the other methods, which use it directly.
			if (ThreadList != null)
			{
				TList list = ThreadList.LockList();
				try
				{
					// Sets every slot to null before clearing. With Count 3, j becomes 2 and then
					// 3, and the loop clears slots 0, 1 and 2; with Count 0, j is -1, the test i
					// <= j fails and the loop is skipped.
					int i = 0, j = list.Count - 1;
					if (i <= j)
					{
						j++;
						do
						{
							list.List[i] = null;
							i++;
						}
						while (i != j);
					}
					list.Clear();
				}
				finally
				{
					ThreadList.UnlockList();
				}
			}
		}
		public void Delete(int Index)
		{
			TList list = ThreadList.LockList();
			try
			{
				// Put checks Index and clears the slot before the inner list removes it, so an
				// out-of-range Index is reported by Put's check. Put takes the lock again while
				// Delete already holds it.
				this.Put(Index, null);
				list.Delete(Index);
			}
			finally
			{
				ThreadList.UnlockList();
			}
		}
		public void Exchange(int Index1, int Index2)
		{
			TList list = ThreadList.LockList();
			try
			{
				list.Exchange(Index1, Index2);
			}
			finally
			{
				ThreadList.UnlockList();
			}
		}
		public TInterfaceList Expand()
		{
			TList list = ThreadList.LockList();
			try
			{
				// Returns this so the call can be chained.
				list.Expand();
				return this;
			}
			finally
			{
				ThreadList.UnlockList();
			}
		}
		[return: Elrevia.Delphi.IInterface]
		public object First()
		{
			// On an empty list Get(0) fails its range check and reports the index error.
			object tmp_current = this.Get(0);
			return tmp_current;
		}
		public int IndexOf([System.Runtime.InteropServices.In][Elrevia.Delphi.IInterface] object Item)
		{
			TList list = ThreadList.LockList();
			try
			{
				return list.IndexOf(Item);
			}
			finally
			{
				ThreadList.UnlockList();
			}
		}
		public int Add([System.Runtime.InteropServices.In][Elrevia.Delphi.IInterface] object Item)
		{
			TList list = ThreadList.LockList();
			int Result;
			try
			{
				// Adds a null placeholder first, then writes Item into the slot whose index Add
				// returned, so the item is stored by a slot write.
				Result = list.Add(null);
				list.List[Result] = Item;
			}
			finally
			{
				ThreadList.UnlockList();
			}
			return Result;
		}
		public void Insert(int Index, [System.Runtime.InteropServices.In][Elrevia.Delphi.IInterface] object Item)
		{
			TList list = ThreadList.LockList();
			try
			{
				// Inserts a null placeholder at Index and then writes Item into that slot, the
				// same two steps Add uses.
				list.Insert(Index, null);
				list.List[Index] = Item;
			}
			finally
			{
				ThreadList.UnlockList();
			}
		}
		[return: Elrevia.Delphi.IInterface]
		public object Last()
		{
			TList list = ThreadList.LockList();
			try
			{
				// Count - 1 is -1 on an empty list, so Get's range check reports the error. Get
				// takes the lock again while Last holds it.
				return this.Get(list.Count - 1);
			}
			finally
			{
				ThreadList.UnlockList();
			}
		}
		public int Remove([System.Runtime.InteropServices.In][Elrevia.Delphi.IInterface] object Item)
		{
			int Result;
			TList list = ThreadList.LockList();
			try
			{
				// Result is the IndexOf position, or -1 when the item is absent; the slot is
				// cleared only when the item is found, and Result is returned either way.
				Result = list.IndexOf(Item);
				if (Result > -1)
				{
					list.List[Result] = null;
					list.Delete(Result);
				}
			}
			finally
			{
				ThreadList.UnlockList();
			}
			return Result;
		}
		public void Lock()
		{
			// Lock and Unlock hold the lock across several calls; every Lock needs a matching
			// Unlock.
			ThreadList.LockList();
		}
		public void Unlock()
		{
			ThreadList.UnlockList();
		}
		public TInterfaceListEnumerator GetEnumerator()
		{
			// Each call returns a new enumerator that starts before the first item.
			TInterfaceListEnumerator Result = new TInterfaceListEnumerator(this);
			return Result;
		}
		[System.ComponentModel.Browsable(false)]
		public int Capacity
		{
			get
			{
				int tmp_current = GetCapacity();
				return tmp_current;
			}
			set
			{
				SetCapacity(value);
			}
		}
		[System.ComponentModel.Browsable(false)]
		public int Count
		{
			get
			{
				int tmp_current = GetCount();
				return tmp_current;
			}
			set
			{
				SetCount(value);
			}
		}
		[System.Runtime.CompilerServices.IndexerName("Items")]
		[System.ComponentModel.Browsable(false)]
		public object this[int Index]
		{
			[return: Elrevia.Delphi.IInterface]
			get
			{
				object tmp_current = Get(Index);
				return tmp_current;
			}
			[param: System.Runtime.InteropServices.In]
			[param: Elrevia.Delphi.IInterface]
			set
			{
				Put(Index, value);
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
		public static string ClassName(TInterfaceList.InterfaceListMeta Self)
		{
			return Elrevia.Delphi.TObjectHelper.ClassName(Self);
		}
		[Elrevia.Delphi.TMethodAttribute(4U)]
		public static bool ClassNameIs(TInterfaceList.InterfaceListMeta Self, [System.Runtime.InteropServices.In]System.String Name)
		{
			return Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
		}
		[Elrevia.Delphi.TMethodAttribute(4U)]
		[return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public static Elrevia.Delphi.ClassRef ClassParent(TInterfaceList.InterfaceListMeta Self)
		{
			return Elrevia.Delphi.TObjectHelper.ClassParent(Self);
		}
		[Elrevia.Delphi.TMethodAttribute(4U)]
		public static System.Type ClassInfo(TInterfaceList.InterfaceListMeta Self)
		{
			return Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
		}
		[Elrevia.Delphi.TMethodAttribute(4U)]
		public static bool InheritsFrom(TInterfaceList.InterfaceListMeta Self, Elrevia.Delphi.ClassRef AClass)
		{
			return Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
		}
		[Elrevia.Delphi.TMethodAttribute(4U)]
		public static System.Reflection.MemberInfo MethodAddress(TInterfaceList.InterfaceListMeta Self, [System.Runtime.InteropServices.In]System.String AName)
		{
			return Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);
		}
		[Elrevia.Delphi.TMethodAttribute(4U)]
		public static System.String MethodName(TInterfaceList.InterfaceListMeta Self, System.Reflection.MemberInfo ACode)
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
		public class InterfaceListMeta : Elrevia.Delphi.ClassRef
		{
			/// <summary>
			/// Shared metaclass object, created by the static constructor.
			/// </summary>
			public static TInterfaceList.InterfaceListMeta Instance;
			public InterfaceListMeta()
			{
				// Records TInterfaceList as the type this metaclass stands for.
				FInstanceTypeHandle = typeof(TInterfaceList).TypeHandle;
			}
			static InterfaceListMeta()
			{
				Instance = new TInterfaceList.InterfaceListMeta();
				// Runs TInterfaceList's class constructor after Instance is set, which in turn
				// runs the Classes unit's class constructor.
				RuntimeHelpers.RunClassConstructor(typeof(TInterfaceList).TypeHandle);
			}
			public virtual object CreateInstance()
			{
				// Creates an empty list through the parameterless constructor.
				object tmp_current = new TInterfaceList();
				return tmp_current;
			}
		}
	}
}
