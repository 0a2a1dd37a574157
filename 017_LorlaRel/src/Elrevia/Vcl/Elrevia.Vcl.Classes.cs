/*
 * TList keeps an ArrayList of objects and reports every add, replacement, deletion or extraction
 * to the virtual Notify hook, so subclasses can react to list changes. Bad index, capacity or
 * count values go to the static Error method, which throws EListError. Assign builds set-like
 * combinations of two or three lists from IndexOf, Add and Delete, so each of those steps notifies
 * too. TListEnumerator walks a TList by index and rereads Count on every step. Static constructors
 * make the unit class's static constructor run before these types are used.
 */
using System;
using System.Collections;
using System.Drawing.Text;
using System.Drawing.Printing;
using System.Data.Common;
using System.Reflection;
using System.Resources;
using System.ComponentModel;
using System.Security;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Elrevia.Delphi;
using Elrevia.Vcl;
using Elrevia.Vcl.Design;
using Elrevia.Vcl.Units;
using Microsoft.Win32;

namespace Elrevia.Vcl {
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
	public class TList : System.IDisposable {
		/// <summary>
		/// Backing store for all members. The List property hands it out directly, so changes made
		/// through List skip Notify and the range checks.
		/// </summary>
		internal System.Collections.ArrayList items;
		/// <summary>
		/// Set by the first Dispose so that later calls do nothing.
		/// </summary>
		protected internal bool Disposed_;
		public TList() {
			items = new System.Collections.ArrayList();
		}
		
		static TList() {
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
		}
		protected internal object Get(int Index) {
			object Result;
			Result = items[Index];
			return Result;
		}
		
		protected internal int GetCount() {
			int Result;
			Result = items.Count;
			return Result;
		}
		
		protected internal int GetCapacity() {
			int Result;
			Result = items.Capacity;
			return Result;
		}
		
		protected internal virtual void Grow() {
			int Delta;
			// Grows by a quarter above 64 slots, by 16 above 8, and by 4 otherwise. For example,
			// capacity 100 becomes 125, capacity 20 becomes 36, and capacity 8 or 0 gains 4.
			Delta = items.Capacity > 64 ? items.Capacity / 4 : items.Capacity > 8 ? 16 : 4;
			SetCapacity(items.Capacity + Delta);
		}
		
		protected internal void Put(int Index, object Item) {
			// The index is checked against Count, not Capacity, so only existing slots can be
			// replaced.
			if (Index < 0 || Index >= Count) {
				Error(Elrevia.Delphi.Units.System.bbt(this) as TList.TListClass, Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAEwAaQBzAHQASQBuAGQAZQB4AEUAcgByAG8AcgA=")), Index);
			}
			// Nothing happens when the new item equals the old one by object.Equals. Otherwise the
			// old item is reported as deleted before the new one is reported as added, and a null
			// on either side sends no notice.
			if (!object.Equals(Item, items[Index])) {
				object Temp;
				Temp = items[Index];
				items[Index] = Item;
				if (Temp != null) {
					Notify(Temp, TListNotification.lnDeleted);
				}
				if (Item != null) {
					Notify(Item, TListNotification.lnAdded);
				}
			}
		}
		
		/// <summary>
		/// Does nothing in TList. Add, Insert, Delete, Extract, Put and SetCount call it after the
		/// ArrayList has already changed.
		/// </summary>
		protected internal virtual void Notify(object Instance, TListNotification Action) {
		}
		
		protected internal void SetCapacity(int NewCapacity) {
			if (NewCapacity < Count) {
				Error(Elrevia.Delphi.Units.System.bbt(this) as TList.TListClass, Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAEwAaQBzAHQAQwBhAHAAYQBjAGkAdAB5AEUAcgByAG8AcgA=")), NewCapacity);
			}
			items.Capacity = NewCapacity;
		}
		
		protected internal void SetCount(int NewCount) {
			if (NewCount < 0) {
				Error(Elrevia.Delphi.Units.System.bbt(this) as TList.TListClass, Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAEwAaQBzAHQAQwBvAHUAbgB0AEUAcgByAG8AcgA=")), NewCount);
			}
			{
				int I;
				int Old;
				Old = items.Count;
				object[] Temp;
				// Growing pads the list with nulls and sends no notices. Shrinking first copies
				// the removed tail, so each removed entry can still be reported after RemoveRange.
				// For example, going from Count 5 to 2 reports the items at indexes 2, 3 and 4.
				// Unlike Delete, null entries in the tail are also passed to Notify.
				if (NewCount > Old) {
					Temp = new object[NewCount - Old];
					items.AddRange(Temp);
				} else {
					Temp = new object[Old - NewCount];
					items.CopyTo(NewCount, Temp, 0, Old - NewCount);
					items.RemoveRange(NewCount, Old - NewCount);
					for (I = 0; I <= Temp.Length - 1; I++) {
						Notify(Temp[I], TListNotification.lnDeleted);
					}
				}
			}
		}
		
		public virtual void Dispose() {
			if (!Disposed_) {
				// Clear sends lnDeleted for each remaining item before the object is marked
				// disposed.
				Clear();
				Disposed_ = true;
			}
		}
		
		public int Add(object Item) {
			int Result;
			Result = items.Add(Item);
			if (Item != null) {
				Notify(Item, TListNotification.lnAdded);
			}
			return Result;
		}
		
		public virtual void Clear() {
			// The count must drop to zero first, because SetCapacity rejects any capacity below
			// Count.
			SetCount(0);
			SetCapacity(0);
		}
		
		/// <summary>
		/// There is no range check here. A bad index makes the ArrayList throw
		/// ArgumentOutOfRangeException instead of EListError.
		/// </summary>
		public void Delete(int Index) {
			object Temp;
			Temp = items[Index];
			items.RemoveAt(Index);
			if (Temp != null) {
				Notify(Temp, TListNotification.lnDeleted);
			}
		}
		
		[Elrevia.Delphi.TMethodAttribute(4)]
		public static void Error(TList.TListClass Self, string Msg, int Data) {
			throw EListError.CreateFmt(EListError.ic.bhx, Msg, new object[] {Data});
		}
		
		/// <summary>
		/// Swaps the two slots without notifying.
		/// </summary>
		public void Exchange(int Index1, int Index2) {
			object Item;
			Item = items[Index1];
			items[Index1] = items[Index2];
			items[Index2] = Item;
		}
		
		/// <summary>
		/// Grows only when every slot is in use. It returns this so calls can be chained.
		/// </summary>
		public TList Expand() {
			TList Result;
			if (items.Count == items.Capacity) {
				Grow();
			}
			Result = this;
			return Result;
		}
		
		/// <summary>
		/// Removes only the first entry that matches by Equals. It returns the argument itself, not
		/// the stored object, or null if there is no match. The notice is lnExtracted rather than
		/// lnDeleted.
		/// </summary>
		public object Extract(object Item) {
			object Result;
			int I;
			Result = null;
			I = IndexOf(Item);
			if (I >= 0) {
				Result = Item;
				items.RemoveAt(I);
				Notify(Result, TListNotification.lnExtracted);
			}
			return Result;
		}
		
		public object First() {
			object Result;
			Result = Get(0);
			return Result;
		}
		
		public TListEnumerator GetEnumerator() {
			TListEnumerator Result;
			Result = new TListEnumerator(this);
			return Result;
		}
		
		public int IndexOf(object Item) {
			int Result;
			Result = items.IndexOf(Item);
			return Result;
		}
		
		public void Insert(int Index, object Item) {
			items.Insert(Index, Item);
			if (Item != null) {
				Notify(Item, TListNotification.lnAdded);
			}
		}
		
		public object Last() {
			object Result;
			// On an empty list this reads index -1, and the ArrayList throws.
			Result = Get(Count - 1);
			return Result;
		}
		
		/// <summary>
		/// Only NewIndex is checked; a bad CurIndex fails in the ArrayList indexer. Removing and
		/// then reinserting moves the item to the new position. For example, [A,B,C,D] with
		/// Move(0,2) becomes [B,C,A,D]. No notices are sent.
		/// </summary>
		public void Move(int CurIndex, int NewIndex) {
			object Item;
			if (CurIndex != NewIndex) {
				if (NewIndex < 0 || NewIndex >= Count) {
					Error(Elrevia.Delphi.Units.System.bbt(this) as TList.TListClass, Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAEwAaQBzAHQASQBuAGQAZQB4AEUAcgByAG8AcgA=")), NewIndex);
				}
				Item = Get(CurIndex);
				items.RemoveAt(CurIndex);
				items.Insert(NewIndex, Item);
			}
		}
		
		/// <summary>
		/// Returns the index the item had, or -1 when nothing was removed.
		/// </summary>
		public int Remove(object Item) {
			int Result;
			Result = IndexOf(Item);
			if (Result >= 0) {
				Delete(Result);
			}
			return Result;
		}
		
		public void Pack() {
			int I;
			// The loop runs from the end, so deleting an entry never shifts an index that is still
			// to be visited.
			for (I = Count - 1; I >= 0; I--) {
				if (this[I] == null) {
					Delete(I);
				}
			}
		}
		
		public void Sort(TListSortCompare Compare) {
			// ArrayList.Sort is not stable, so items that compare equal may change their relative
			// order.
			items.Sort(new ListSorting.ListComparer(Compare));
		}
		
		/// <summary>
		/// When ListB is given, ListA is first copied into this list and the result is then
		/// combined with ListB. Otherwise this list is combined with ListA. Every change goes
		/// through Add or Delete and is therefore notified.
		/// </summary>
		public void Assign(TList ListA, [System.Runtime.InteropServices.DefaultParameterValue(TListAssignOp.laCopy)] TListAssignOp AOperator, [System.Runtime.InteropServices.DefaultParameterValue(null)] TList ListB) {
			int I;
			TList LTemp;
			TList Temp;
			if (ListB != null) {
				LTemp = ListB;
				Assign(ListA, TListAssignOp.laCopy, null);
			} else {
				LTemp = ListA;
			}
			switch (AOperator) {
				case TListAssignOp.laCopy: {
					// Clear notifies the deletion of the current items. The source's capacity is
					// then copied before its items are appended in order.
					Clear();
					Capacity = LTemp.Capacity;
					for (I = 0; I <= LTemp.Count - 1; I++) {
						Add(LTemp[I]);
					}
				}
					break;
				case TListAssignOp.laAnd: {
					// Keeps only the items that also occur in the source, walking backward so
					// deletions don't skip entries.
					for (I = Count - 1; I >= 0; I--) {
						if (LTemp.IndexOf(this[I]) == -1) {
							Delete(I);
						}
					}
				}
					break;
				case TListAssignOp.laOr: {
					// Appends the source items not yet present. A value repeated in the source is
					// added once, because the second IndexOf finds the first copy.
					for (I = 0; I <= LTemp.Count - 1; I++) {
						if (IndexOf(LTemp[I]) == -1) {
							Add(LTemp[I]);
						}
					}
				}
					break;
				case TListAssignOp.laXor: {
					// Collects the source items missing here, deletes the items found in the
					// source, then appends the collected ones. For example, [A,B] xor [B,C]
					// becomes [A,C].
					Temp = new TList();
					Temp.Capacity = LTemp.Count;
					for (I = 0; I <= LTemp.Count - 1; I++) {
						if (IndexOf(LTemp[I]) == -1) {
							Temp.Add(LTemp[I]);
						}
					}
					for (I = Count - 1; I >= 0; I--) {
						if (LTemp.IndexOf(this[I]) != -1) {
							Delete(I);
						}
					}
					I = Count + Temp.Count;
					if (Capacity < I) {
						Capacity = I;
					}
					for (I = 0; I <= Temp.Count - 1; I++) {
						Add(Temp[I]);
					}
				}
					break;
				case TListAssignOp.laSrcUnique: {
					// Deletes every item found in the source. For example, [A,B] against [B,C]
					// leaves [A].
					for (I = Count - 1; I >= 0; I--) {
						if (LTemp.IndexOf(this[I]) != -1) {
							Delete(I);
						}
					}
				}
					break;
				case TListAssignOp.laDestUnique: {
					Temp = new TList();
					Temp.Capacity = LTemp.Count;
					// Collects the source items absent here, walking the source backward, and then
					// replaces this list's contents with them. For example, this [A,B] with source
					// [B,C,D] becomes [D,C].
					for (I = LTemp.Count - 1; I >= 0; I--) {
						if (IndexOf(LTemp[I]) == -1) {
							Temp.Add(LTemp[I]);
						}
					}
					Assign(Temp, TListAssignOp.laCopy, null);
				}
					break;
			}
		}
		
		[System.ComponentModel.Browsable(false)]
		public int Capacity {
			get {
				int Result;
				Result = GetCapacity();
				return Result;
			}
			set {
				SetCapacity(value);
			}
		}
		
		[System.ComponentModel.Browsable(false)]
		public int Count {
			get {
				int Result;
				Result = GetCount();
				return Result;
			}
			set {
				SetCount(value);
			}
		}
		
		[System.Runtime.CompilerServices.IndexerName("Items")]
		[System.ComponentModel.Browsable(false)]
		public object this[int Index] {
			get {
				object Result;
				Result = Get(Index);
				return Result;
			}
			set {
				Put(Index, value);
			}
		}
		
		[System.ComponentModel.Browsable(false)]
		public System.Collections.ArrayList List {
			get {
				System.Collections.ArrayList Result;
				Result = items;
				return Result;
			}
		}
		
		public void Free() {
			Elrevia.Delphi.TObjectHelper.Free(this);
		}
		
		[return : Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public Elrevia.Delphi.ClassRef ClassType() {
			return Elrevia.Delphi.TObjectHelper.ClassType(this);
		}
		
		[Elrevia.Delphi.TMethodAttribute(4)]
		public static string ClassName(TList.TListClass Self) {
			return Elrevia.Delphi.TObjectHelper.ClassName(Self);
		}
		
		[Elrevia.Delphi.TMethodAttribute(4)]
		public static bool ClassNameIs(TList.TListClass Self, string Name) {
			return Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
		}
		
		[Elrevia.Delphi.TMethodAttribute(4)]
		[return : Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public static Elrevia.Delphi.ClassRef ClassParent(TList.TListClass Self) {
			return Elrevia.Delphi.TObjectHelper.ClassParent(Self);
		}
		
		[Elrevia.Delphi.TMethodAttribute(4)]
		public static System.Type ClassInfo(TList.TListClass Self) {
			return Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
		}
		
		[Elrevia.Delphi.TMethodAttribute(4)]
		public static bool InheritsFrom(TList.TListClass Self, Elrevia.Delphi.ClassRef AClass) {
			return Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
		}
		
		[Elrevia.Delphi.TMethodAttribute(4)]
		public static System.Reflection.MemberInfo MethodAddress(TList.TListClass Self, string AName) {
			return Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);
		}
		
		[Elrevia.Delphi.TMethodAttribute(4)]
		public static string MethodName(TList.TListClass Self, System.Reflection.MemberInfo ACode) {
			return Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);
		}
		
		public object FieldAddress(string AName) {
			return Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
		}
		
		public void Dispatch(ref object Message) {
			Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
		}
		
		[System.Runtime.InteropServices.ComVisible(false)]
		[System.CLSCompliant(false)]
		public class TListClass : Elrevia.Delphi.ClassRef {
			public static TList.TListClass SharedInstance;
			public TListClass() {
				FInstanceTypeHandle = typeof(TList).TypeHandle;
			}
			
			static TListClass() {
				SharedInstance = new TList.TListClass();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TList).TypeHandle);
			}
			
			public virtual object CreateInstance() {
				object Result;
				Result = new TList();
				return Result;
			}
		}
	}
	[Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
	public class TListEnumerator {
		internal int position;
		internal TList list;
		public TListEnumerator(TList AList) {
			// Starts before the first item, so the first MoveNext lands on index 0.
			position = -1;
			list = AList;
		}
		
		static TListEnumerator() {
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
		}
		public object GetCurrent() {
			object Result;
			// Calling this before MoveNext, or after MoveNext has returned false on an empty list,
			// indexes -1 and the ArrayList throws.
			Result = list[position];
			return Result;
		}
		
		public bool MoveNext() {
			bool Result;
			// Count is reread on every call, so adds or deletes during a loop change how far it
			// goes. With three items, the position moves to 0, 1 and 2, and the fourth call
			// returns false.
			Result = position < list.Count - 1;
			if (Result) {
				position++;
			}
			return Result;
		}
		
		[System.ComponentModel.Browsable(false)]
		public object Current {
			get {
				object Result;
				Result = GetCurrent();
				return Result;
			}
		}
		
		public void Free() {
			Elrevia.Delphi.TObjectHelper.Free(this);
		}
		
		[return : Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public Elrevia.Delphi.ClassRef ClassType() {
			return Elrevia.Delphi.TObjectHelper.ClassType(this);
		}
		
		[Elrevia.Delphi.TMethodAttribute(4)]
		public static string ClassName(TListEnumerator.TListEnumeratorClass Self) {
			return Elrevia.Delphi.TObjectHelper.ClassName(Self);
		}
		
		[Elrevia.Delphi.TMethodAttribute(4)]
		public static bool ClassNameIs(TListEnumerator.TListEnumeratorClass Self, string Name) {
			return Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
		}
		
		[Elrevia.Delphi.TMethodAttribute(4)]
		[return : Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
		public static Elrevia.Delphi.ClassRef ClassParent(TListEnumerator.TListEnumeratorClass Self) {
			return Elrevia.Delphi.TObjectHelper.ClassParent(Self);
		}
		
		[Elrevia.Delphi.TMethodAttribute(4)]
		public static System.Type ClassInfo(TListEnumerator.TListEnumeratorClass Self) {
			return Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
		}
		
		[Elrevia.Delphi.TMethodAttribute(4)]
		public static bool InheritsFrom(TListEnumerator.TListEnumeratorClass Self, Elrevia.Delphi.ClassRef AClass) {
			return Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
		}
		
		[Elrevia.Delphi.TMethodAttribute(4)]
		public static System.Reflection.MemberInfo MethodAddress(TListEnumerator.TListEnumeratorClass Self, string AName) {
			return Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);
		}
		
		[Elrevia.Delphi.TMethodAttribute(4)]
		public static string MethodName(TListEnumerator.TListEnumeratorClass Self, System.Reflection.MemberInfo ACode) {
			return Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);
		}
		
		public object FieldAddress(string AName) {
			return Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
		}
		
		public void Dispatch(ref object Message) {
			Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
		}
		
		[System.Runtime.InteropServices.ComVisible(false)]
		[System.CLSCompliant(false)]
		public class TListEnumeratorClass : Elrevia.Delphi.ClassRef {
			public static TListEnumerator.TListEnumeratorClass SharedInstance;
			public TListEnumeratorClass() {
				FInstanceTypeHandle = typeof(TListEnumerator).TypeHandle;
			}
			
			static TListEnumeratorClass() {
				SharedInstance = new TListEnumerator.TListEnumeratorClass();
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TListEnumerator).TypeHandle);
			}
			
			public virtual object CreateInstance(TList AList) {
				object Result;
				Result = new TListEnumerator(AList);
				return Result;
			}
		}
	}
}
