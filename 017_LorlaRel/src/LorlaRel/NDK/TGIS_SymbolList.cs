/*
 * Caches symbols under a normalized key in a sorted string list, building each one on first
 * request and returning the same instance afterwards. Prepare derives both the key and the symbol
 * type from the name. Names containing a decoded marker become line symbols, and names without an
 * extension become font symbols. Other names are keyed by their uppercased absolute path and
 * become TGIS_SymbolCGM when the extension matches one decoded value, TGIS_SymbolPicture
 * otherwise. The list owns the cached symbols: Clear frees them and empties the cache, ClearCache
 * forwards to each symbol, and Dispose runs Clear before freeing the container.
 */
using System;

using System.Reflection;
using System.IO;
using System.Runtime.CompilerServices;

using LorlaRel.NDK.Units;
using LorlaRel.NDK;

using Elrevia.Delphi;
using Elrevia.Vcl;
using System.Runtime.InteropServices;

namespace LorlaRel.NDK
{
	/// <summary>
	///   TGIS_SymbolList is a class for cashing symbols. No need to manually create
	///   TGIS_SymbolList or free it. The object is created in the background
	///   when layer uses it first time.
	///   It links string definitions, like 'circle3.gif' to the prepared TGIS_Symbol.
	///   Each Shape Layer has its own TGIS_SymbolList.
	/// </summary>
	[TUnitName("LorlaRel.NDK.GisSymbol")]
	public class TGIS_SymbolList : IDisposable {

		static TGIS_SymbolList()
		{ RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisSymbol).TypeHandle); }

		/// <summary>
		///   Cache container.
		/// </summary>
		internal Elrevia.Vcl.TStringList entries;
  
		/// <summary>
		///   True if object was disposed.
		/// </summary>
		 protected internal bool Disposed_;

		/// <inheritdoc/>
		public TGIS_SymbolList()
		  : base()
		{
			entries        = new  Elrevia.Vcl.TStringList() ;
			// Sorting is required for Find in Prepare, which locates a key and its index.
			entries.Sorted = true ;
		}

		/// <inheritdoc/>
		public virtual void Dispose()
		{
			if ( !Disposed_) {
			  // Symbols are freed before the container, since the list owns them.
			  Clear() ;
			  entries.Free() ;
			  Disposed_ = true;
			}
		}

	public void Clear()
	{
		int i, j;

		j = entries.Count - 1;
		// Each cached symbol is freed and then every key removed; the list stays usable
		// afterwards.
		for ( i = 0;i <= j ; ++i )
	  ( entries.get_Objects(i) as TGIS_SymbolAbstract).Free();

		entries.Clear()  ;
	 }

	public void ClearCache()
	{
		int i, j;

		j = entries.Count - 1;
		// Unlike Clear, entries stay cached; only each symbol's own ClearCache is called.
		for ( i = 0;i <= j ; ++i )
	  ( entries.get_Objects(i) as TGIS_SymbolAbstract).ClearCache();
	}

		/// <summary>
		///   Prepare a symbol from a given parameters.
		/// </summary>
		/// <param name="_name">
		///   symbol name from 'SYMBOL' tag
		/// </param>
		/// <param name="_stream">
		///   stream containing symbol data
		/// </param>
		/// <returns>
		///   Symbol  on null if name is invalid.
		/// </returns>
		public TGIS_SymbolAbstract Prepare( [In] string _name,
			[In] Stream _stream)
		{
			TGIS_SymbolAbstract Result = default( TGIS_SymbolAbstract );
			TGIS_SymbolAbstract p;
			int i = 0;
			string  n         ;
			string  e         ;
			string  r         ;
			string s;

			p = null;
			// A null or empty name skips everything and returns null.
			if (!string.IsNullOrEmpty( _name)) {
			n = GisDefs.GetFileExt( _name);
			e = string.IsNullOrEmpty( n) ? "" : n.ToUpper();
			// A name containing the decoded marker, or one without an extension, is used verbatim
			// as the key. A file name is made absolute and uppercased, so differently cased
			// spellings of one file share an entry.
			if (  Elrevia.Delphi.Units.System.Pos( TextHelpers.DecodeBase64Unicode("PAA="), _name) > 0) {
			s = _name;
			}
			else
			{
			if (string.IsNullOrEmpty( e)) {
			 s = _name;
			}
			else {
			 r = GisDefs.GetPathAbsolute( "", _name);
			 s = string.IsNullOrEmpty( r) ? "" : r.ToUpper();
			 }
			}
			// On a hit, Find sets i to the matching index, and the cached instance is returned
			// without using _stream.
			if  ( entries.Find( s, ref i)) {
			Result = entries.get_Objects(i) as TGIS_SymbolAbstract;
			}
			else {
			 try {
			  // The marker test comes first, so a marker name that also has an extension still
			  // becomes a line symbol.
			  if (  Elrevia.Delphi.Units.System.Pos( TextHelpers.DecodeBase64Unicode("PAA="), s) > 0) {
			   p = new TGIS_SymbolLine( s);
			  }
			  else if ( string.IsNullOrEmpty( e)) {
			   p = new TGIS_SymbolFont( s);
			  }
			  else {
			   try {
			    if ( e == TextHelpers.DecodeBase64Unicode("LgBDAEcATQA=")) {
			     // With a stream, the constructor overload that takes it is used; the key still
			     // comes only from the name.
			     if (_stream == null) {
						p = new TGIS_SymbolCGM( s);
						} else {
						p = new TGIS_SymbolCGM( s, _stream);
						}
			    }
			    else {
			     if (_stream == null) {
						p = new TGIS_SymbolPicture( s);
						} else {
						p = new TGIS_SymbolPicture( s, _stream);
						}
			    }
			    }
			    catch (Exception)
			    { }
			   }
			   // Only successful builds are cached. A failed build is swallowed, returns null, and
			   // is tried again on the next call with the same name.
			   if ( p != null) entries.AddObject( s, p);
			   Result = p;
			  }
			  catch (Exception)
			  { }
			 }
			 }
			 return Result;
		}

	/// <inheritdoc cref="Prepare(String,Stream)"/>
	public TGIS_SymbolAbstract Prepare( [In] string _name)	{
		// Passes no stream, so file-based symbols are built from the name alone.
		return Prepare(_name, null);
	}

		/// Free the instance.
		public void Free()
		{
			// Free and the members below delegate to TObjectHelper; the static ones take the
			// factory reference as Self.
			TObjectHelper.Free(this);
		}

		[return: TAliasType(typeof(ClassRef))]
		public ClassRef ClassType()
		{
			return TObjectHelper.ClassType(this);
		}
		[TMethodAttribute(4u)]
		public static string ClassName(TGIS_SymbolList.SymbolListFactory Self)
		{
			return TObjectHelper.ClassName(Self);
		}

		[TMethodAttribute(4u)]
		public static bool ClassNameIs(TGIS_SymbolList.SymbolListFactory Self, [In]string Name)
		{
			return TObjectHelper.ClassNameIs(Self, Name);
		}

		[TMethodAttribute(4u)]
		[return: TAliasType(typeof(ClassRef))]
		public static ClassRef ClassParent(TGIS_SymbolList.SymbolListFactory Self)
		{
			return TObjectHelper.ClassParent(Self);
		}

		[TMethodAttribute(4u)]
		public static Type ClassInfo(TGIS_SymbolList.SymbolListFactory Self)
		{
			return TObjectHelper.ClassInfo(Self);
		}

		[TMethodAttribute(4u)]
		public static bool InheritsFrom(TGIS_SymbolList.SymbolListFactory Self, ClassRef AClass)
		{
			return TObjectHelper.InheritsFrom(Self, AClass);
		}

		[TMethodAttribute(4u)]
		public static MemberInfo MethodAddress(TGIS_SymbolList.SymbolListFactory Self, [In]string AName)
		{
			return TObjectHelper.MethodAddress(Self, AName);
		}

		[TMethodAttribute(4u)]
		public static string MethodName(TGIS_SymbolList.SymbolListFactory Self, MemberInfo ACode)
		{
			return TObjectHelper.MethodName(Self, ACode);
		}
		public object FieldAddress([In]string AName)
		{
		  return TObjectHelper.FieldAddress( this, AName );
		}
		public void Dispatch(ref object Message)
		{
			TObjectHelper.Dispatch( this, ref Message );
		}
	#region ancestors structure

		#region ClassRef TGIS_SymbolList.SymbolListFactory

		/// <summary>
		///   Class reference of TGIS_SymbolList
		/// </summary>
		[ComVisible(false), CLSCompliant(false)]
		public class SymbolListFactory : ClassRef
		{
			/// <summary>
			///   Singleton
			/// </summary>
			public static TGIS_SymbolList.SymbolListFactory Instance;
			static  SymbolListFactory()
			{
			  // Creating the singleton and then running TGIS_SymbolList's static constructor also
			  // triggers the unit setup.
			  Instance = new TGIS_SymbolList.SymbolListFactory();
			  RuntimeHelpers.RunClassConstructor(typeof(TGIS_SymbolList).TypeHandle);
			}

			public SymbolListFactory()
				: base()
			{
				// Records TGIS_SymbolList as the type this reference creates.
				FInstanceTypeHandle = typeof(TGIS_SymbolList).TypeHandle;
			}
			public virtual object Create()
			{
				// Each call returns a new, empty, sorted cache.
				object Result = new TGIS_SymbolList();
				return Result;
			}
		}
		#endregion ClassRef TGIS_SymbolList.SymbolListFactory


	#endregion ancestors structure
	}
}
