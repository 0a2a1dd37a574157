/*
 * Declares interop data records and a class, DelphiObjectBase, that holds a file handle, a map
 * handle and a view pointer and releases them in Dispose through GdiNative calls. Static
 * constructors force the type initializers of related classes to run first, so their static state
 * exists before these types are used. DelphiObjectClass acts as the class reference for
 * DelphiObjectBase, and the static class-query methods pass it straight to TObjectHelper.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace GisInterop
{
  using Elrevia.Delphi;
  using Elrevia.Vcl;
  using LorlaRel.NDK;
  using LorlaRel.NDK.Units;

  /// <summary>
  /// Pack = 1 places Index directly after Point with no padding bytes between them.
  /// </summary>
  [StructLayout(LayoutKind.Sequential, Pack = 1)]
  internal struct GeoPointRecord
  {
    public TGIS_Point Point;
    public int Index;
    static GeoPointRecord()
    {
      // Runs the GisGeocoding type initializer whenever this record's static constructor runs.
      RuntimeHelpers.RunClassConstructor(typeof(GisGeocoding).TypeHandle);
    }
  }

}
namespace VclInterop
{
  using Elrevia.Delphi;
  using Elrevia.Vcl;
  using Elrevia.Vcl.Units;
  using LorlaRel.NDK;
  using LorlaRel.NDK.Units;
  using GdiInterop;

  internal class DelphiObjectBase : System.IDisposable
  {
    protected internal string Name;
    protected internal int HandleMode;
    protected internal IntPtr FileHandle;
    protected internal IntPtr MapHandle;
    protected internal IntPtr ViewPointer;
    protected internal int Length;
    protected internal bool IsDestroyed;

    [ComVisible(false)]
    [CLSCompliant(false)]
    public class DelphiObjectClass : ClassRef
    {
      /// <summary>
      /// Shared reference, assigned once by the static constructor below.
      /// </summary>
      public static DelphiObjectClass Instance;

      public DelphiObjectClass()
        : base()
      {
        // Ties this class reference to DelphiObjectBase, so class queries made through it describe
        // that type.
        FInstanceTypeHandle = typeof(DelphiObjectBase).TypeHandle;
      }

      static DelphiObjectClass()
      {
        Instance = new DelphiObjectClass();
        RuntimeHelpers.RunClassConstructor(typeof(DelphiObjectBase).TypeHandle);
      }

      /// <summary>
      /// Always builds a plain DelphiObjectBase, whatever class reference the call comes through.
      /// </summary>
      public virtual object CreateInstance()
      {
        object _result = new DelphiObjectBase();
        return _result;
      }
    }

    static DelphiObjectBase()
    {
      // Makes sure the GisMappedFiles type initializer has run before any DelphiObjectBase is
      // created.
      RuntimeHelpers.RunClassConstructor(typeof(GisMappedFiles).TypeHandle);
    }

    public DelphiObjectBase()
    {
    }

    public virtual void Dispose()
    {
      // Once the flag is set, further Dispose calls do nothing.
      if (!IsDestroyed)
      {
        // Only mode 0 passes the handles to GdiNative; any other mode skips that and just marks
        // the object destroyed.
        if (HandleMode == 0)
        {
          if (ViewPointer != IntPtr.Zero)
          {
            // The view pointer goes through two GdiNative calls in this order, and a zero result
            // from either one calls SysUtils.Abort.
            if (0u == GdiNative.A14F7Gfj0(ViewPointer, 0u))
              SysUtils.Abort();
            if (0u == GdiNative.ClAbol2FSY(ViewPointer))
              SysUtils.Abort();
          }
          // Zero marks an absent map handle, while -1 marks an absent file handle in the next
          // check.
          if (THandleHelper.op_Inequality(MapHandle, 0L))
          {
            if (0u == GdiNative.inM1fTc2I(MapHandle))
              SysUtils.Abort();
          }
          if (THandleHelper.op_Inequality(FileHandle, -1L))
          {
            if (0u == GdiNative.inM1fTc2I(FileHandle))
              SysUtils.Abort();
          }
        }
        // Set only after the handle steps, so a later Dispose call will not pass the same handles
        // again.
        this.IsDestroyed = true;
      }
    }

    public void DestroyInstance()
    {
      // Frees the object through TObjectHelper instead of calling Dispose directly.
      TObjectHelper.Free(this);
    }

    [return: TAliasType(typeof(ClassRef))]
    public ClassRef GetClassType()
    {
      return TObjectHelper.ClassType(this);
    }

    [TMethod(4U)]
    public static string GetClassName(DelphiObjectClass cls)
    {
      return TObjectHelper.ClassName(cls);
    }

    [TMethod(4U)]
    public static bool IsClassNamed(DelphiObjectClass cls, [In] string name)
    {
      return TObjectHelper.ClassNameIs(cls, name);
    }

    [TMethod(4U)]
    [return: TAliasType(typeof(ClassRef))]
    public static ClassRef GetClassParent(DelphiObjectClass cls)
    {
      return TObjectHelper.ClassParent(cls);
    }

    [TMethod(4U)]
    public static System.Type GetClassInfo(DelphiObjectClass cls)
    {
      return TObjectHelper.ClassInfo(cls);
    }

    [TMethod(4U)]
    public static bool InheritsFromClass(DelphiObjectClass cls, ClassRef parent)
    {
      return TObjectHelper.InheritsFrom(cls, parent);
    }

    [TMethod(4U)]
    public static System.Reflection.MemberInfo GetMethodAddress(DelphiObjectClass cls, [In] string name)
    {
      return TObjectHelper.MethodAddress(cls, name);
    }

    [TMethod(4U)]
    public static string GetMethodName(DelphiObjectClass cls, System.Reflection.MemberInfo method)
    {
      return TObjectHelper.MethodName(cls, method);
    }

    public object GetFieldAddress([In] string name)
    {
      return TObjectHelper.FieldAddress(this, name);
    }

    public void Dispatch(ref object message)
    {
      TObjectHelper.Dispatch(this, ref message);
    }
  }

}
namespace StringListLayouts
{
  using Elrevia.Delphi;
  using Elrevia.Vcl;
  using LorlaRel.NDK;
  using LorlaRel.NDK.Units;

  [StructLayout(LayoutKind.Auto)]
  internal struct StringListHolder
  {
    public TStringList List;
    public int Index;
    public bool IsOwned;

    static StringListHolder()
    {
    }
  }

}
namespace StringLayouts
{
  using Elrevia.Delphi;
  using Elrevia.Vcl;
  using LorlaRel.NDK;

  [StructLayout(LayoutKind.Auto)]
  internal struct StringHolder
  {
    public string Text;

    static StringHolder()
    {
    }
  }

}
