/*
 * Holds a named, described TList of AddressMatcher objects and owns them. The constructor creates
 * the empty list. Dispose calls ReleaseObject on each matcher and then frees the list. The nested
 * EntryListClass is a class reference whose CreateInstance builds a fresh EntryList, and the
 * static helpers pass class queries on to TObjectHelper.
 */
namespace AddressMatching
{
  using System;
  using System.Windows.Forms;
  using System.ComponentModel;
  using System.Runtime.InteropServices;
  using System.Runtime.CompilerServices;
  using Elrevia.Delphi;
  using Elrevia.Delphi.System;
  using Elrevia.Vcl;
  using Elrevia.Vcl.Units;
  using __delphi_compat_unit = LorlaRel.NDK.Units.GisAddressMatching;
  
  internal class EntryList : IDisposable
  {
    /// <summary>
    /// Runs the GisAddressMatching unit's class constructor first, so that unit's state is set up
    /// before any EntryList is used.
    /// </summary>
    static EntryList()
    {
      RuntimeHelpers.RunClassConstructor( typeof( __delphi_compat_unit ).TypeHandle );
      
    }

    #region private fields declarations

    public string Name;

    /// <summary>
    /// Every entry must be an AddressMatcher, because Dispose casts each one with as, and any other
    /// object becomes null before ReleaseObject is called on it.
    /// </summary>
    public TList Items;

    public string Description;

    /// <summary>
    /// Disposition flag
    /// </summary>
    protected internal bool IsDisposed;
    #endregion

    #region public constructor

    public EntryList()
    {
      
      Items = new TList();
    }
    #endregion

    #region IDisposable

    /// <summary>
    /// IDisposable implementation.
    /// </summary>
    public virtual void Dispose()
    {
      if ( !IsDisposed )
      {
        if ( Items != null )
        {
          // With an empty list, last is -1 and the loop body never runs, so only the list itself
          // is freed.
          int last = Items.Count - 1;
          for ( int i = 0; i <= last; i++ )
            ( Items[i] as AddressMatching.AddressMatcher ).ReleaseObject(  );
          // FreeObject takes an object reference, so the list goes through a local. Items then
          // takes back whatever is left in that local, cast to TList.
          object items = Items; LorlaRel.NDK.Units.GisDefs.FreeObject( ref items ); Items = items as TList;
        }
        // Set only after the release, so a second Dispose call skips both the matcher release and
        // the list free.
        IsDisposed = true;
      }
    }
    #endregion 

    #region TObject methods

    public void FreeInstance(  )
    {
      TObjectHelper.Free( this );
    }

    [return: TAliasType(typeof(ClassRef))]
    public ClassRef GetClassType(  )
    {
      return TObjectHelper.ClassType( this );
    }


    [TMethod(4)]
    public static string GetClassName( EntryListClass cls )
    {
      return TObjectHelper.ClassName(cls);
    }

    [TMethod(4)]
    public static bool IsClassNamed( EntryListClass cls, [In] string name )
    {
      return TObjectHelper.ClassNameIs(cls, name);
    }

    [TMethod(4)]
    [return: TAliasType(typeof(ClassRef))]
    public static ClassRef GetClassParent( EntryListClass cls )
    {
      return TObjectHelper.ClassParent(cls);
    }

    [TMethod(4)]
    public static Type GetClassInfo( EntryListClass cls )
    {
      return TObjectHelper.ClassInfo(cls);
    }

    [TMethod(4)]
    public static bool InheritsFromType( EntryListClass cls, ClassRef parent )
    {
      return TObjectHelper.InheritsFrom(cls, parent);
    }

    [TMethod(4)]
    public static System.Reflection.MemberInfo GetMethodAddress( EntryListClass cls, [In] string name )
    {
      return TObjectHelper.MethodAddress(cls, name);
    }

    [TMethod(4)]
    public static string GetMethodName( EntryListClass cls, System.Reflection.MemberInfo method )
    {
      return TObjectHelper.MethodName(cls, method);
    }

    public object GetFieldAddress( [In] string name )
    {
      return TObjectHelper.FieldAddress( this, name );
    }

    public void DispatchMessage( ref object message )
    {
      TObjectHelper.Dispatch( this, ref message );
    }
    #endregion


    [CLSCompliant(false)]
    [ComVisible(false)]
    public class EntryListClass : ClassRef
    {
      public static EntryListClass SharedInstance;

      public EntryListClass()
      {
        FInstanceTypeHandle = typeof( EntryList ).TypeHandle;
      }
      /// <summary>
      /// Creates the shared class reference, then forces EntryList's own static constructor, so the
      /// compat unit is initialised before any instance is made through SharedInstance.
      /// </summary>
      static EntryListClass()
      {
        SharedInstance = new EntryListClass();
        RuntimeHelpers.RunClassConstructor( typeof( EntryList ).TypeHandle );
      }

      /// <summary>
      /// Returns a new EntryList typed as object, with Items already created by its constructor.
      /// </summary>
      public virtual object CreateInstance(  )
      {
        object instance = new EntryList();
        return instance;
      }
    }
  }
}
