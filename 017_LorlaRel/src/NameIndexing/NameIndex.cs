/*
 * Keeps two sorted string lists, Entries and Groups, plus two key strings. The constructor leaves
 * both lists null, so InitLists must run before either list is used. Dispose calls FreeLists once
 * to release them. Groups owns a TStringList attached as the object of each of its entries, and
 * FreeLists frees these before Groups itself. Objects attached to Entries are not freed. The
 * nested NameIndexClass is a class reference whose CreateInstance returns a NameIndex whose lists
 * are not yet created.
 */
namespace NameIndexing
{
  using System;
  using System.Windows.Forms;
  using System.Runtime.InteropServices;
  using System.Runtime.CompilerServices;
  using Elrevia.Delphi;
  using Elrevia.Delphi.System;
  using Elrevia.Vcl;
  using Elrevia.Vcl.Units;
  using __delphi_compat_unit = LorlaRel.NDK.Units.GisAddressMatching;
  
  internal class NameIndex : IDisposable
  {
    static NameIndex()
    {
      // Forces the GisAddressMatching unit's class constructor to run before NameIndex is first
      // used.
      RuntimeHelpers.RunClassConstructor( typeof( __delphi_compat_unit ).TypeHandle );
    }

    #region private fields declarations
    // Fields:

    public string FirstKey;

    public string SecondKey;

    public TStringList Entries;

    public TStringList Groups;

    /// <summary>
    /// Disposition flag
    /// </summary>
    protected internal bool IsDisposed;
    #endregion

    #region public constructor

    /// <summary>
    /// Creates no lists, so Entries and Groups stay null until InitLists is called.
    /// </summary>
    public NameIndex()
    {
      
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
        FreeLists(  );
        // Set after FreeLists, so later Dispose calls do nothing.
        IsDisposed = true;
      }
    }
    #endregion 
    
    #region initialization

    public void InitLists(  )
    {
      Entries = new TStringList();
      // Sorted keeps the strings in order as they are added. Together with dupIgnore, adding "Elm"
      // to a list that already holds "Elm" leaves one entry, and the second add is dropped without
      // error.
      Entries.Sorted = true;
      
      // No duplicates
      Entries.Duplicates = TDuplicates.dupIgnore;
      Groups = new TStringList();
      Groups.Sorted = true;
      
      // No duplicates
      Groups.Duplicates = TDuplicates.dupIgnore;
    }
    #endregion

    #region finalization

    /// <summary>
    /// The null checks let this run even if InitLists was never called. For Entries only the list
    /// is released, not any objects attached to its strings.
    /// </summary>
    public void FreeLists(  )
    {
      // free local resources
      if ( Entries != null )
      {
        // FreeObject takes an object reference, so the field goes through a local and then takes
        // back whatever remains in it. Groups is handled the same way below.
        object entries = Entries; LorlaRel.NDK.Units.GisDefs.FreeObject( ref entries ); Entries = entries as TStringList;
      }
      if ( Groups != null )
      {
        // Each Groups entry must carry a TStringList as its object, and these sublists are freed
        // one by one before Groups itself. With no entries, last is -1 and only Groups is freed.
        int last = Groups.Count - 1;
        for ( int i = 0; i <= last; i++ )
          ( Groups.get_Objects(i) as TStringList ).Free(  );
        object groups = Groups; LorlaRel.NDK.Units.GisDefs.FreeObject( ref groups ); Groups = groups as TStringList;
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
    public static string GetClassName( NameIndexClass cls )
    {
      return TObjectHelper.ClassName(cls);
    }

    [TMethod(4)]
    public static bool IsClassNamed( NameIndexClass cls, [In] string name )
    {
      return TObjectHelper.ClassNameIs(cls, name);
    }

    [TMethod(4)]
    [return: TAliasType(typeof(ClassRef))]
    public static ClassRef GetClassParent( NameIndexClass cls )
    {
      return TObjectHelper.ClassParent(cls);
    }

    [TMethod(4)]
    public static Type GetClassInfo( NameIndexClass cls )
    {
      return TObjectHelper.ClassInfo(cls);
    }

    [TMethod(4)]
    public static bool InheritsFromType( NameIndexClass cls, ClassRef parent )
    {
      return TObjectHelper.InheritsFrom(cls, parent);
    }

    [TMethod(4)]
    public static System.Reflection.MemberInfo GetMethodAddress( NameIndexClass cls, [In] string name )
    {
      return TObjectHelper.MethodAddress(cls, name);
    }

    [TMethod(4)]
    public static string GetMethodName( NameIndexClass cls, System.Reflection.MemberInfo method )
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
    public class NameIndexClass : ClassRef
    {
      public static NameIndexClass SharedInstance;

      public NameIndexClass()
      {
        FInstanceTypeHandle = typeof( NameIndex ).TypeHandle;
      }
      /// <summary>
      /// Builds SharedInstance, then runs NameIndex's static constructor, so the compat unit is set
      /// up before instances come from this class reference.
      /// </summary>
      static NameIndexClass()
      {
        SharedInstance = new NameIndexClass();
        RuntimeHelpers.RunClassConstructor( typeof( NameIndex ).TypeHandle );
      }

      public virtual object CreateInstance(  )
      {
        object instance = new NameIndex();
        return instance;
      }
    }
  }
}
