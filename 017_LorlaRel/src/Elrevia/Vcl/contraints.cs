/*
 * Defines the check-constraint item and its collection, a class finder over registry groups, a
 * client-and-event record, and a TStream adapter over a System.IO.Stream. Every class has a nested
 * factory: its static constructor builds the singleton Instance and forces the outer class's
 * static constructor, which in turn forces the Db or Classes unit type's static constructor. The
 * constraint setters compare the old and new text and call Changed(true) only when they differ.
 * TClassFinder picks its registry groups once, at construction, under the registry lock. Its later
 * lookups walk that stored list in order, also under the lock.
 */
using System;
using Elrevia.Delphi;
using Elrevia.Vcl;
using ClassRegistry;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl
{
	[TUnitName(@"Elrevia.Vcl.Db")]
	public class TCheckConstraint : TCollectionItem
	{
		/// <summary>
		/// Backing fields for the properties below; the three strings are written through their Set
		/// methods so a real change raises Changed(true).
		/// </summary>
		internal string importedConstraint;
		internal string customConstraint;
		internal string errorMessage;
		/// <summary>
		/// Unlike the strings, this flag is written directly by its property setter and raises no
		/// change notification.
		/// </summary>
		internal bool fromDictionary;

		[ComVisible(false)]
		[CLSCompliant(false)]
		public class CheckConstraintFactory : TCollectionItem.CollectionItemFactory
		{
			public static CheckConstraintFactory Instance;
			public CheckConstraintFactory() : base()
			{
				// Records the type this factory builds and links it to the base item factory,
				// mirroring the class inheritance.
				FInstanceTypeHandle = typeof(TCheckConstraint).TypeHandle;
				FClassParent = TCollectionItem.CollectionItemFactory.Instance;
			}

			/// <summary>
			/// Creates the singleton first, then runs TCheckConstraint's static constructor so the
			/// Db unit is initialised before any item exists.
			/// </summary>
			static CheckConstraintFactory()
			{
				Instance = new CheckConstraintFactory();
				System.Type t = typeof(TCheckConstraint);
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(t.TypeHandle);
			}

			/// <summary>
			/// Builds an item already attached to the given collection; TCheckConstraints uses this
			/// factory for items made by Add.
			/// </summary>
			public override object Create(TCollection Collection)
			{
				object Result = new TCheckConstraint(Collection);
				return Result;
			}

		}

		/// <summary>
		/// Forces the Db unit type's static constructor to run before this class is first used.
		/// </summary>
		static TCheckConstraint()
		{
			System.Type t = typeof(Elrevia.Vcl.Units.Db);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(t.TypeHandle);
		}

		public TCheckConstraint(TCollection Collection) : base(Collection)
		{
		}

		internal void SetImportedConstraint([System.Runtime.InteropServices.InAttribute()] string Value)
		{
			// Assigns and notifies only when CompareStrings reports a difference, e.g. setting
			// "A>0" over "A>0" gives 0 and does nothing.
			if (Elrevia.Delphi.Units.System.CompareStrings(ImportedConstraint, Value) != 0)
			{
				importedConstraint = Value;
				Changed(true);
			}
		}

		internal void SetCustomConstraint([System.Runtime.InteropServices.InAttribute()] string Value)
		{
			if (Elrevia.Delphi.Units.System.CompareStrings(CustomConstraint, Value) != 0)
			{
				customConstraint = Value;
				Changed(true);
			}
		}

		internal void SetErrorMessage([System.Runtime.InteropServices.InAttribute()] string Value)
		{
			if (Elrevia.Delphi.Units.System.CompareStrings(ErrorMessage, Value) != 0)
			{
				errorMessage = Value;
				Changed(true);
			}
		}

		/// <summary>
		/// Falls back in order: imported text, then custom text, then the base display name. For
		/// example, with an empty ImportedConstraint and CustomConstraint "X&gt;1", the result is
		/// "X&gt;1"; with both empty, the base name is used.
		/// </summary>
		protected internal override string GetDisplayName()
		{
			string Temp0;
			Temp0 = ImportedConstraint;
			if (Elrevia.Delphi.Units.System.CompareStrings(Temp0, "") == 0)
			{
				Temp0 = CustomConstraint;
			}
			if (Elrevia.Delphi.Units.System.CompareStrings(Temp0, "") == 0)
			{
				Temp0 = base.GetDisplayName();
			}
			return Temp0;
		}

		/// <summary>
		/// Copies through the properties, so each differing string calls Changed(true), giving up
		/// to three notifications. FromDictionary is not copied, and sources of any other type go
		/// to base.Assign.
		/// </summary>
		public override void Assign(System.MarshalByRefObject Source)
		{
			if (Source is TCheckConstraint)
			{
				ImportedConstraint = (Source as TCheckConstraint).ImportedConstraint;
				CustomConstraint = (Source as TCheckConstraint).CustomConstraint;
				ErrorMessage = (Source as TCheckConstraint).ErrorMessage;
			}
			else
				base.Assign(Source);
		}

		[System.ComponentModel.BrowsableAttribute(true)]
		public string CustomConstraint
		{
			get
			{
				string Result = customConstraint;
				return Result;
			}
			set
			{
				SetCustomConstraint(value);
			}
		}

		[System.ComponentModel.BrowsableAttribute(true)]
		public string ErrorMessage
		{
			get
			{
				string Result = errorMessage;
				return Result;
			}
			set
			{
				SetErrorMessage(value);
			}
		}

		/// <summary>
		/// Plain flag with no Set method; changing it does not mark the item changed.
		/// </summary>
		[System.ComponentModel.BrowsableAttribute(true)]
		public bool FromDictionary
		{
			get
			{
				bool Result = fromDictionary;
				return Result;
			}
			set
			{
				fromDictionary = value;
			}
		}

		[System.ComponentModel.BrowsableAttribute(true)]
		public string ImportedConstraint
		{
			get
			{
				string Result = importedConstraint;
				return Result;
			}
			set
			{
				SetImportedConstraint(value);
			}
		}

	}

	[TUnitName(@"Elrevia.Vcl.Db")]
	public class TCheckConstraints : TCollection
	{
		[ComVisible(false)]
		[CLSCompliant(false)]
		public class CheckConstraintsFactory : TCollection.CollectionFactory
		{
			public static CheckConstraintsFactory Instance;
			public CheckConstraintsFactory() : base()
			{
				FInstanceTypeHandle = typeof(TCheckConstraints).TypeHandle;
				FClassParent = TCollection.CollectionFactory.Instance;
			}

			static CheckConstraintsFactory()
			{
				Instance = new CheckConstraintsFactory();
				System.Type t = typeof(TCheckConstraints);
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(t.TypeHandle);
			}

			public virtual object Create(System.MarshalByRefObject Owner)
			{
				object Result = new TCheckConstraints(Owner);
				return Result;
			}

		}

		/// <summary>
		/// Returned by GetOwner; stored as given with no null check.
		/// </summary>
		internal System.MarshalByRefObject owner;

		/// <summary>
		/// Passing the constraint item factory makes every item created by Add a TCheckConstraint.
		/// </summary>
		public TCheckConstraints(System.MarshalByRefObject Owner) : base(TCheckConstraint.CheckConstraintFactory.Instance)
		{
			owner = Owner;
		}

		static TCheckConstraints()
		{
			System.Type t = typeof(Elrevia.Vcl.Units.Db);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(t.TypeHandle);
		}

		/// <summary>
		/// The as cast yields null rather than throwing if the stored item is not a
		/// TCheckConstraint.
		/// </summary>
		internal TCheckConstraint GetConstraint(int Index)
		{
			TCheckConstraint Result = GetItem(Index) as TCheckConstraint;
			return Result;
		}

		internal void SetConstraint(int Index, TCheckConstraint Value)
		{
			SetItem(Index, Value);
		}

		protected internal override System.MarshalByRefObject GetOwner()
		{
			System.MarshalByRefObject Result = owner;
			return Result;
		}

		/// <summary>
		/// Hides the base Add so callers get the item already typed as TCheckConstraint.
		/// </summary>
		public new TCheckConstraint Add()
		{
			TCheckConstraint Result = base.Add() as TCheckConstraint;
			return Result;
		}

		/// <summary>
		/// IndexerName makes this indexer appear as the member Items.
		/// </summary>
		[System.ComponentModel.BrowsableAttribute(false)]
		[System.Runtime.CompilerServices.IndexerNameAttribute("Items")]
		public TCheckConstraint this[int Index]
		{
			get
			{
				TCheckConstraint Result = GetConstraint(Index);
				return Result;
			}
			set
			{
				SetConstraint(Index, value);
			}
		}

	}

	[TUnitName(@"Elrevia.Vcl.Classes")]
	public class TClassFinder
	{
		/// <summary>
		/// Registry groups chosen by the constructor; their order decides which group wins in
		/// GetClass.
		/// </summary>
		internal TList matchingGroups;

		[ComVisible(false)]
		[CLSCompliant(false)]
		public class ClassFinderFactory : ClassRef
		{
			public static ClassFinderFactory Instance;
			public ClassFinderFactory() : base()
			{
				FInstanceTypeHandle = typeof(TClassFinder).TypeHandle;
			}

			static ClassFinderFactory()
			{
				Instance = new ClassFinderFactory();
				System.Type t = typeof(TClassFinder);
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(t.TypeHandle);
			}

			public virtual object Create([System.Runtime.InteropServices.DefaultParameterValueAttribute(null)][TAliasType(typeof(ClassRef))] ClassRef AClass,[System.Runtime.InteropServices.DefaultParameterValueAttribute(false)] bool AIncludeActiveGroups)
			{
				object Result = new TClassFinder(AClass, AIncludeActiveGroups);
				return Result;
			}

		}

		/// <summary>
		/// A null AClass defaults to the registry's CurrentType. The first pass adds every group
		/// that knows the class, in registry order. The optional second pass appends hidden groups
		/// not yet listed, and IndexOf prevents duplicates. Example: entries [G0 knows, G1 hidden,
		/// G2 knows] with the flag set give [G0, G2, G1]. The finally block releases the lock even
		/// if a call throws.
		/// </summary>
		public TClassFinder([System.Runtime.InteropServices.DefaultParameterValueAttribute(null)][TAliasType(typeof(ClassRef))] ClassRef AClass,[System.Runtime.InteropServices.DefaultParameterValueAttribute(false)] bool AIncludeActiveGroups)
		{
			matchingGroups = new TList();
			Elrevia.Vcl.Units.Classes.ClassRegistry.EnterLock();
			try
			{
				if (AClass == null)
				{
					AClass = Elrevia.Vcl.Units.Classes.ClassRegistry.CurrentType;
				}
				for (int C = 0; C < Elrevia.Vcl.Units.Classes.ClassRegistry.entries.Count; C++)
				{
					ClassRegistry2 G = Elrevia.Vcl.Units.Classes.ClassRegistry.entries[C] as ClassRegistry2;
					if (G.IsKnownClass(AClass))
						matchingGroups.Add(G);
				}
				// Then the Hidden (active) groups that are not in the list yet.
				if (AIncludeActiveGroups)
				{
					for (int C = 0; C < Elrevia.Vcl.Units.Classes.ClassRegistry.entries.Count; C++)
					{
						ClassRegistry2 G = Elrevia.Vcl.Units.Classes.ClassRegistry.entries[C] as ClassRegistry2;
						if (G.Hidden && matchingGroups.IndexOf(G) == -1)
							matchingGroups.Add(G);
					}
				}
			}
			finally
			{
				Elrevia.Vcl.Units.Classes.ClassRegistry.ExitLock();
			}
		}

		static TClassFinder()
		{
			System.Type t = typeof(Elrevia.Vcl.Units.Classes);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(t.TypeHandle);
		}

		/// <summary>
		/// Asks each selected group in list order and returns the first non-null class, or null
		/// when no group resolves the name. On a hit, CurrentException is cleared before leaving
		/// the loop.
		/// </summary>
		[return: TAliasType(typeof(ClassRef))]
		public ClassRef GetClass([System.Runtime.InteropServices.InAttribute()] string AClassName)
		{
			ClassRef Result = null;
			Elrevia.Vcl.Units.Classes.ClassRegistry.EnterLock();
			try
			{
				for (int C = 0; C < matchingGroups.Count; C++)
				{
					ClassRegistry2 G = matchingGroups[C] as ClassRegistry2;
					Result = G.ResolveClass(AClassName);
					if (Result != null)
					{
						Elrevia.Delphi.Units.System.CurrentException = null;
						break;
					}
				}
			}
			finally
			{
				Elrevia.Vcl.Units.Classes.ClassRegistry.ExitLock();
			}
			return Result;
		}

		/// <summary>
		/// Passes Proc to every selected group in list order while holding the registry lock, so
		/// Proc runs under that lock.
		/// </summary>
		public void GetClasses(TGetClass Proc)
		{
			Elrevia.Vcl.Units.Classes.ClassRegistry.EnterLock();
			try
			{
				for (int C = 0; C < matchingGroups.Count; C++)
				{
					ClassRegistry2 G = matchingGroups[C] as ClassRegistry2;
					G.ForEachInstance(Proc);
				}
			}
			finally
			{
				Elrevia.Vcl.Units.Classes.ClassRegistry.ExitLock();
			}
		}

	}

	[TUnitName(@"Elrevia.Vcl.Db")]
	public class TClientEntry
	{
		/// <summary>
		/// Client and handler are stored exactly as passed to the constructor.
		/// </summary>
		internal object client;
		internal TConnectChangeEvent connectChangeEvent;

		[ComVisible(false)]
		[CLSCompliant(false)]
		public class ClientEntryFactory : ClassRef
		{
			public static ClientEntryFactory Instance;
			public ClientEntryFactory() : base()
			{
				FInstanceTypeHandle = typeof(TClientEntry).TypeHandle;
			}

			static ClientEntryFactory()
			{
				Instance = new ClientEntryFactory();
				System.Type t = typeof(TClientEntry);
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(t.TypeHandle);
			}

			public virtual object Create([System.Runtime.InteropServices.InAttribute()] object AClient, [System.Runtime.InteropServices.InAttribute()] TConnectChangeEvent AEvent)
			{
				object Result = new TClientEntry(AClient, AEvent);
				return Result;
			}

		}

		public TClientEntry([System.Runtime.InteropServices.InAttribute()] object AClient, [System.Runtime.InteropServices.InAttribute()] TConnectChangeEvent AEvent)
		{
			client = AClient;
			connectChangeEvent = AEvent;
		}

		static TClientEntry()
		{
			System.Type t = typeof(Elrevia.Vcl.Units.Db);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(t.TypeHandle);
		}

		[System.ComponentModel.BrowsableAttribute(false)]
		public object Client
		{
			get
			{
				object Result = client;
				return Result;
			}
			set
			{
				client = value;
			}
		}

		/// <summary>
		/// Synchronized accessors lock on this instance, so get and set of the handler do not
		/// interleave with add or remove.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
		public TConnectChangeEvent get_ConnectChangeEvent()
		{
			TConnectChangeEvent Result = connectChangeEvent;
			return Result;
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
		public void set_ConnectChangeEvent(TConnectChangeEvent Value)
		{
			connectChangeEvent = Value;
		}

		/// <summary>
		/// Holds a single handler, not a multicast chain. Add replaces the current handler, and
		/// remove clears it only when it is the same delegate. Example: add A, add B, then remove A
		/// leaves B in place.
		/// </summary>
		[System.ComponentModel.BrowsableAttribute(false)]
		public event TConnectChangeEvent ConnectChangeEvent
		{
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			add
			{
				set_ConnectChangeEvent(value);
			}
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
			remove
			{
				if (get_ConnectChangeEvent() == value)
					set_ConnectChangeEvent(null);
			}
		}
	}

	[TUnitName(@"Elrevia.Vcl.Classes")]
	public partial class TCLRStreamWrapper : TStream, IDisposable
	{
		/// <summary>
		/// FHandle is the wrapped stream that every override forwards to; Disposed_ makes Dispose
		/// run its work once.
		/// </summary>
		protected internal System.IO.Stream FHandle;
		protected internal bool Disposed_;

		[ComVisible(false)]
		[CLSCompliant(false)]
		public class StreamWrapperFactory : TStream.StreamFactory
		{
			public static StreamWrapperFactory Instance;
			public StreamWrapperFactory() : base()
			{
				FInstanceTypeHandle = typeof(TCLRStreamWrapper).TypeHandle;
				FClassParent = TStream.StreamFactory.Instance;
			}

			static StreamWrapperFactory()
			{
				Instance = new StreamWrapperFactory();
				System.Type t = typeof(TCLRStreamWrapper);
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(t.TypeHandle);
			}

			public virtual object Create(System.IO.Stream AHandle)
			{
				object Result = new TCLRStreamWrapper(AHandle);
				return Result;
			}

		}

		public TCLRStreamWrapper(System.IO.Stream AHandle) : base()
		{
			FHandle = AHandle;
		}

		static TCLRStreamWrapper()
		{
			System.Type t = typeof(Elrevia.Vcl.Units.Classes);
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(t.TypeHandle);
		}

		/// <summary>
		/// Resizes by forwarding straight to the wrapped stream's SetLength.
		/// </summary>
		protected internal override void SetSize(long NewSize)
		{
			FHandle.SetLength(NewSize);
		}

		/// <summary>
		/// Closes the wrapped stream on the first call only; later calls do nothing. A null handle
		/// is skipped but still marks the wrapper disposed.
		/// </summary>
		public virtual void Dispose()
		{
			if (!(Disposed_))
			{
				if (FHandle != null)
					FHandle.Close();

				Disposed_ = true;
			}
		}

		/// <summary>
		/// Returns the wrapped stream's count of bytes actually read, which may be less than Count.
		/// </summary>
		public override int Read(ref System.Byte[] Buffer, int Offset, int Count)
		{
			int Result = FHandle.Read(Buffer, Offset, Count);
			return Result;
		}

		/// <summary>
		/// On success the result is Count. Any exception is caught, and a non-Exception throw is
		/// unwrapped from RuntimeWrappedException. The exception is recorded in CurrentException
		/// and cleared again, and the method returns 0. For example, a failed 10-byte write returns
		/// 0, not an error.
		/// </summary>
		public override int Write([System.Runtime.InteropServices.InAttribute()] System.Byte[] Buffer, int Offset, int Count)
		{
			int Result = new int();
			try
			{
				FHandle.Write(Buffer, Offset, Count);
				Result = Count;
			}
			catch (System.Exception T)
			{
				object E = T is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)T).WrappedException : T;
				Elrevia.Delphi.Units.System.CurrentException = E;
				Result = 0;
				Elrevia.Delphi.Units.System.CurrentException = null;
			}
			return Result;
		}

		/// <summary>
		/// Maps the TSeekOrigin by its ordinal through SeekOrigins and returns the new position
		/// reported by the wrapped stream.
		/// </summary>
		public override long Seek(long Offset, TSeekOrigin Origin)
		{
			long Result = FHandle.Seek(Offset, Elrevia.Vcl.Units.Classes.SeekOrigins[(int)Origin]);
			return Result;
		}

		/// <summary>
		/// Read-only access to the wrapped stream; there is no setter to swap it after
		/// construction.
		/// </summary>
		[System.ComponentModel.BrowsableAttribute(false)]
		public System.IO.Stream Handle
		{
			get
			{
				System.IO.Stream Result = FHandle;
				return Result;
			}
		}

	}
}
