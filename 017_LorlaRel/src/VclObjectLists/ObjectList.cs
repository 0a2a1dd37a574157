/*
 * Keeps a list of Queries.ParamValue entries in a VCL TList and stores a newly constructed
 * ParamValue for every value added. Count, the Items indexer and GetLast all read through GetEntry
 * and GetCount. RemoveLast destroys and deletes the tail entry, but only while more than one entry
 * remains. Dispose clears and frees the list once, guarded by IsDisposed.
 */
namespace VclObjectLists
{
	using System;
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

	internal class ObjectList
		: IDisposable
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
				RuntimeHelpers.RunClassConstructor(typeof(ObjectList).TypeHandle);
			}
			public ClassRef()
			{
				FInstanceTypeHandle = typeof(ObjectList).TypeHandle;
			}
			
			[DebuggerNonUserCode]
			public virtual object CreateInstance()
			{
				return new ObjectList();
			}
		}
		
		static ObjectList()
		{
			RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisSqlQuery).TypeHandle);
		}
		
		/// <summary>
		/// Holds the ParamValue objects created by AddEntry; an entry of any other type reads back
		/// as null through GetEntry.
		/// </summary>
		internal Elrevia.Vcl.TList entries;
		
		/// <summary>
		/// Set by Dispose after the list is freed, so later Dispose calls return without touching
		/// it.
		/// </summary>
		protected internal bool IsDisposed;
		
		public ObjectList()
		{
			entries = new Elrevia.Vcl.TList();
		}
		
		[DebuggerNonUserCode]
		internal Queries.ParamValue GetEntry(int index)
		{
			Queries.ParamValue entry;
			entry = entries[index] as Queries.ParamValue;
			return entry;
		}
		
		[DebuggerNonUserCode]
		internal int GetCount()
		{
			int count;
			count = entries.Count;
			return count;
		}
		
		[DebuggerNonUserCode]
		public virtual void Dispose()
		{
			if (!IsDisposed)
			{
				ClearEntries();
				entries.Free();
				IsDisposed = true;
			}
		}
		
		[DebuggerNonUserCode]
		public void ClearEntries()
		{
			entries.Clear();
		}
		
		[DebuggerNonUserCode]
		public bool IsEmpty()
		{
			bool empty;
			empty = Count <= 0;
			return empty;
		}
		
		[DebuggerNonUserCode]
		public void AddEntry(Queries.ParamValue value)
		{
			entries.Add(new Queries.ParamValue(value));
		}
		
		[DebuggerNonUserCode]
		public void AddEntry(ItemTypes.ItemRecord item)
		{
			entries.Add(new Queries.ParamValue(item));
		}
		
		[DebuggerNonUserCode]
		public Queries.ParamValue GetLast()
		{
			Queries.ParamValue last;
			last = this[Count - 1];
			return last;
		}
		
		[DebuggerNonUserCode]
		public void RemoveLast()
		{
			if (Count > 1)
			{
				this[Count - 1].Destroy();
				entries.Delete(Count - 1);
			}
		}
		
		[IndexerName("Items")]
		[Browsable(false)]
		public Queries.ParamValue this[int index]
		{
			[DebuggerNonUserCode]
			get
			{
				return GetEntry(index);
			}
		}
		
		[Browsable(false)]
		public int Count
		{
			[DebuggerNonUserCode]
			get
			{
				return GetCount();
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
