/*
 * Keeps an ordered list of ClassRegistry2 entries and answers class lookups over them. The
 * constructor seeds the list with a hidden root entry for MarshalByRefObject. AddType appends an
 * entry only for classes no entry lists yet, and RemoveFromAll unregisters a class from every
 * entry and drops entries left empty. FindEntry picks the nearest entry for a class, and
 * ResolveType, Redirect and the single-entry methods build on it; SetCurrentType recomputes each
 * entry's Hidden flag, which FindTypeByName then filters on. None of the methods lock by
 * themselves; EnterLock and ExitLock expose a monitor on the instance for callers.
 */
using System;
using System.Runtime.InteropServices;
using System.Threading;
using System.Windows.Forms;
using Elrevia.Delphi;
using Elrevia.Vcl;
using App.ClassReflection;
using App.Interop.ClassRefs;
using ClassRegistry;

namespace
ObjectRegistry
{
	internal class TypeRegistry
	{
		/// <summary>
		/// Holds only ClassRegistry2 objects, read back with an as-cast; list order decides which
		/// entry wins in FindTypeByName.
		/// </summary>
		internal TList
		entries;

		/// <summary>
		/// Last class passed to SetCurrentType; it lets repeated calls with the same class skip
		/// recomputing the Hidden flags.
		/// </summary>
		internal ClassRef
		currentType;

		public
		TypeRegistry(
		)
		{
			entries = new TList( );
			ClassRegistry2 root = new ClassRegistry2( Elrevia.Delphi.Units.System.ClassRefFromHandle( typeof( System.MarshalByRefObject ).TypeHandle ) );
			entries.Add( root );
			// The root starts hidden, so FindTypeByName searches it even before any SetCurrentType
			// call.
			root.Hidden = true;
		}

		static
		TypeRegistry(
		)
		{
			// Forces the VCL Classes unit's class constructor before any TypeRegistry is used.
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( Elrevia.Vcl.Units.Classes ).TypeHandle );
		}

		/// <summary>
		/// Folds every entry through ChooseNearest, carrying the best candidate so far, which
		/// starts as null; the result is whatever the last call returns.
		/// </summary>
		internal ClassRegistry2
		FindEntry(
			[TAliasType(typeof(ClassRef))]
			ClassRef classRef
		)
		{
			ClassRegistry2
				registry,
				nearest = null;
			int
				last,
				start,
				index;

			start = 0;

			last = entries.Count - 1;

			index = start;

			// The loop pattern used throughout runs index from 0 to Count-1, with Count read once
			// before the loop; an empty list skips the loop.
			if ( last >= index )
			{
				last = last + 1;
				do
				{
					registry = entries[index] as ClassRegistry2;
					nearest = ClassRegistry2.ChooseNearest( ClassRegistry2.RegistryFactory.Instance , registry , nearest , classRef );

					index = index + 1;
				} while ( index != last );
			}

			return nearest;
		}

		public void
		SetCurrentType(
			[TAliasType(typeof(ClassRef))]
			ClassRef classRef
		)
		{
			ClassRegistry2
				registry;
			int
				last,
				index,
				start;

			// Hidden flags are recomputed only when the class changes; passing the current class
			// again does nothing.
			if( !ClassRef.Equals( currentType , classRef ) )
			{
				currentType = classRef;

				start = 0;

				last = entries.Count - 1;

				index = start;

				if ( last >= index )
				{
					last = last + 1;
					do
					{
						registry = entries[index] as ClassRegistry2;

						// Each entry's Hidden becomes true exactly when it reports the class as
						// known, replacing the earlier value.
						registry.Hidden = registry.IsKnownClass( classRef );

						index = index + 1;
					} while ( index != last );
				}
			}
		}

		[return: TAliasType( typeof(ClassRef) )]
		public ClassRef
		FindTypeByName(
			[In] String name
		)
		{
			ClassRegistry2
				registry;
			int
				last,
				index,
				start;
			ClassRef
				resolved,
				found;

			found = null;

			start = 0;

			last = entries.Count - 1;

			index = start;

			if ( last >= index )
			{
				last = last + 1;
				do
				{
					registry = entries[index] as ClassRegistry2;

					// Only hidden entries are asked to resolve the name; non-hidden entries leave
					// found unchanged.
					if ( registry.Hidden )
					{
						resolved = registry.ResolveClass( name );
						found = resolved;
					}

					// The first hidden entry in list order that resolves the name wins; null is
					// returned if none does.
					if ( found != null )
					{
						break;
					}

					index = index + 1;
				} while ( index != last );
			}

			return found;
		}

		[return: TAliasType( typeof(ClassRef) )]
		public ClassRef
		ResolveType(
			[TAliasType(typeof(ClassRef))]
			ClassRef classRef
		)
		{
			ClassRegistry2
				registry;
			ClassRef
				result;

			result = null;

			registry = FindEntry( classRef );
			if ( registry != null )
			{
				// Returns the first class of the nearest entry, or null when FindEntry returns
				// null.
				result = Elrevia.Delphi.Units.System.ToClassRef( registry.Classes[0] );
			}

			return result;
		}

		/// <summary>
		/// Puts classRef under target's entry, creating that entry if needed, then moves instance
		/// proxies of classRef's descendants from other entries into it.
		/// </summary>
		public void
		Redirect(
			[TAliasType(typeof(ClassRef))]
			ClassRef classRef ,
			[TAliasType(typeof(ClassRef))]
			ClassRef target
		)
		{
			ClassRegistry2
				registry,
				other;
			ClassRef
				instanceClass;
			ClassRefRecord
				request;
			ObjectProxy[]
				proxies = null;
			int
				index,
				slot;

			request = new ClassRefRecord( );
			request.ClassRef = target;

			registry = FindEntry( request.ClassRef );
			// If no entry fits the target, AddType is tried once; a second miss throws through
			// ThrowUnknownType.
			if ( registry == null )
			{
				AddType( request.ClassRef );

				registry = FindEntry( request.ClassRef );
				if ( registry == null )
				{
					ThrowUnknownType( ref request );
				}
			}

			registry.AddClass( classRef );

			for ( index = 0 ; index < entries.Count ; index++ )
			{
				other = entries[index] as ClassRegistry2;
				if ( !object.Equals( other , registry ) )
				{
					// Copies the other entry's proxies into an array first, so entries can be
					// removed from its ClassInstances while walking the array.
					System.Array.Resize( ref proxies , other.ClassInstances.Count );
					other.ClassInstances.Values.CopyTo( proxies , 0 );

					for ( slot = proxies.Length - 1 ; slot >= 0 ; slot-- )
					{
						if ( proxies[slot].HasClassRef( ) )
						{
							instanceClass = proxies[slot].GetClassRef( );
							// A proxy moves only if its class descends from classRef and FindEntry
							// now chooses the target's entry for that class; both maps are keyed
							// by class name.
							if ( Elrevia.Delphi.TObjectHelper.InheritsFrom( instanceClass , classRef ) && object.Equals( FindEntry( instanceClass ) , registry ) )
							{
								other.ClassInstances.Remove( Elrevia.Delphi.TObjectHelper.ClassName( instanceClass ) );

								registry.ClassInstances[Elrevia.Delphi.TObjectHelper.ClassName( instanceClass )] = proxies[slot];
							}
						}
					}
				}
			}
		}

		/// <summary>
		/// Must be paired with ExitLock on the same thread; Monitor.Exit throws if this thread does
		/// not hold the lock.
		/// </summary>
		public void
		EnterLock(
		)
		{
			Monitor.Enter( this );
		}

		public void
		RemoveType(
			[TAliasType(typeof(ClassRef))]
			ClassRef classRef
		)
		{
			ClassRegistry2
				registry;

			registry = FindEntry( classRef );
			if ( registry != null )
			{
				registry.Register( classRef );
			}
		}

		public void
		RemoveNamed(
			[TAliasType(typeof(ClassRef))]ClassRef classRef ,
			[In] String name
		)
		{
			ClassRegistry2
				registry;

			registry = FindEntry( classRef );
			if ( registry != null )
			{
				registry.RegisterAlias( classRef , name );
			}
		}

		/// <summary>
		/// Walks backwards so deleting an entry does not shift the indexes still to be visited.
		/// </summary>
		public void
		RemoveFromAll(
			[TAliasType(typeof(ClassRef))]
			ClassRef classRef
		)
		{
			ClassRegistry2
				registry;
			int
				index,
				last;

			last = entries.Count - 1;

			index = last;

			if ( index >= 0 )
			{
				do
				{
					registry = entries[index] as ClassRegistry2;
					registry.Unregister( classRef );
					if ( registry.Classes.Count == 0 )
					{
						// An entry whose Classes list becomes empty is removed, which can include
						// the root entry.
						entries.Delete( index );
					}

					index = index - 1;
				} while ( index != -1 );
			}
		}

		public bool
		ContainsType(
			[TAliasType(typeof(ClassRef))]
			ClassRef classRef
		)
		{
			int
				last,
				index,
				start;

			start = 0;

			last = entries.Count - 1;

			index = start;

			if ( last >= index )
			{
				last = last + 1;
				do
				{
					if ( ( entries[index] as ClassRegistry2 ).IsRegistered( classRef ) )
					{
						return true;
					}
					index = index + 1;
				} while ( index != last );
			}

			return false;
		}

		/// <summary>
		/// Skips the class if any entry already lists it; for example, with the root entry only,
		/// adding a new class appends a second entry holding just that class.
		/// </summary>
		public void
		AddType(
			[TAliasType(typeof(ClassRef))]
			ClassRef classRef
		)
		{
			int
				start,
				last,
				index;

			start = 0;

			last = entries.Count - 1;

			index = start;

			if ( last >= index )
			{
				last = last + 1;
				do
				{
					if ( ( entries[index] as ClassRegistry2 ).Classes.IndexOf( classRef ) >= 0 )
					{
						return;
					}
					index = index + 1;
				} while ( index != last );
			}

			entries.Add( new ClassRegistry2( classRef ) );
		}

		public void
		ExitLock(
		)
		{
			Monitor.Exit( this );
		}

		[TAliasType( typeof(ClassRef) )]
		[System.ComponentModel.Browsable( false )]
		public ClassRef
		CurrentType
		{
			[return: TAliasType( typeof(ClassRef) )]
		get
			{
				ClassRef
					result;

				result = currentType;

				return result;
			}
		}

		/// <summary>
		/// Frees the instance through the Delphi object helper; the registry must not be used
		/// afterwards.
		/// </summary>
		public void
		Release(
		)
		{
			Elrevia.Delphi.TObjectHelper.Free( this );
		}

		[return: TAliasType( typeof(ClassRef) )]
		public ClassRef
		GetClassType(
		)
		{
			return Elrevia.Delphi.TObjectHelper.ClassType( this );
		}

		/// <summary>
		/// Metaclass for TypeRegistry; its static Instance and CreateInstance let callers make
		/// registries through a class reference.
		/// </summary>
		[System.CLSCompliant( false )]
		[System.Runtime.InteropServices.ComVisible( false )]
		public class
		TypeRegistryMeta : ClassRef
		{
			public static TypeRegistry.TypeRegistryMeta
				Instance;

			public
			TypeRegistryMeta(
			)
			{
				FInstanceTypeHandle = typeof( TypeRegistry ).TypeHandle;
			}

			/// <summary>
			/// Creates the shared Instance, then forces TypeRegistry's own class constructor.
			/// </summary>
			static
			TypeRegistryMeta(
			)
			{
				Instance = new TypeRegistry.TypeRegistryMeta( );
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( TypeRegistry ).TypeHandle );
			}

			public virtual
			Object
			CreateInstance(
			)
			{
				Object
					result;

				result = new TypeRegistry( );
				return result;
			}
		}

		/// <summary>
		/// These static members forward to TObjectHelper with the metaclass as the subject, so
		/// class-level queries work without a TypeRegistry instance.
		/// </summary>
		[TMethod( 4 )]
		public static
		String
		GetClassName(
			TypeRegistryMeta meta
		)
		{
			return Elrevia.Delphi.TObjectHelper.ClassName( meta );
		}

		[TMethod( 4 )]
		public static
		bool
		ClassNameIs(
			TypeRegistryMeta meta ,
			[In] String name
		)
		{
			return Elrevia.Delphi.TObjectHelper.ClassNameIs( meta , name );
		}

		[TMethod( 4 )]
		[return: TAliasType( typeof(ClassRef) )]
		public static
		ClassRef
		GetParentClass(
			TypeRegistryMeta meta
		)
		{
			return Elrevia.Delphi.TObjectHelper.ClassParent( meta );
		}

		[TMethod( 4 )]
		public static
		Type
		GetClassInfo(
			TypeRegistryMeta meta
		)
		{
			return Elrevia.Delphi.TObjectHelper.ClassInfo( meta );
		}

		[TMethod( 4 )]
		public static
		bool
		InheritsFrom(
			TypeRegistryMeta meta ,
			ClassRef ancestor
		)
		{
			return Elrevia.Delphi.TObjectHelper.InheritsFrom( meta , ancestor );
		}

		[TMethod( 4 )]
		public static
		System.Reflection.MemberInfo
		FindMethodAddress(
			TypeRegistryMeta meta ,
			[In] String name
		)
		{
			return Elrevia.Delphi.TObjectHelper.MethodAddress( meta , name );
		}

		[TMethod( 4 )]
		public static
		String
		GetMethodName(
			TypeRegistryMeta meta ,
			System.Reflection.MemberInfo method
		)
		{
			return Elrevia.Delphi.TObjectHelper.MethodName( meta , method );
		}

		public Object
		GetFieldAddress(
			[In] String name
		)
		{
			return Elrevia.Delphi.TObjectHelper.FieldAddress( this , name );
		}

		public void
		Dispatch(
			ref Object message
		)
		{
			Elrevia.Delphi.TObjectHelper.Dispatch( this , ref message );
		}
		
		/// <summary>
		/// Builds the error from a resource format string in RTLConsts, filled with the class name
		/// of the requested class.
		/// </summary>
		private static void
		ThrowUnknownType(
			[In] ref ClassRefRecord request
		)
		{
			EFilerError.MetaClass
				code = EFilerError.MetaClass.Instance;

			string
				format;

			// The resource name is stored encoded and decoded at run time before the lookup.
			format = Elrevia.Delphi.Units.System.LoadResourceString( typeof( Elrevia.Vcl.Units.RTLConsts ) , TextHelpers.DecodeBase64Unicode( "QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4AUgBUAEwAQwBvAG4AcwB0AHMAOgBTAFUAbgBrAG4AbwB3AG4ARwByAG8AdQBwAA==" ) );

			object[] args = new object[1];
			args[ 0 ] = Elrevia.Delphi.TObjectHelper.ClassName( request.ClassRef );

			// Throws EStreamError through CreateFmt, passing the EFilerError metaclass instance as
			// the class to create.
			throw EStreamError.CreateFmt( code , format , args );
		}
	}
}
