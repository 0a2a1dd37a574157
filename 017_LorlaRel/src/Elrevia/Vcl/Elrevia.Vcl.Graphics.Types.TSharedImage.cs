/*
 * Base for image data shared by several owners through a manual reference count. Owners call
 * Reference when they take a share and Release when they drop it. The Release that brings the
 * count to zero calls the subclass's FreeHandle and then Free. Dispose calls FreeHandle once,
 * guarded by Disposed_, and suppresses finalization. The static class-function methods forward to
 * TObjectHelper with a SharedImageFactory as Self.
 */
using System;
using Elrevia.Delphi;
using Elrevia.Vcl;
using Elrevia.Vcl.Units;

namespace Elrevia.Vcl
{
  [ Elrevia.Delphi.TUnitName(@"Elrevia.Vcl.Graphics") ]
  public abstract class TSharedImage : System.IDisposable
  {
    /// <summary>
    /// Starts at 0 on a new object and is changed only by Reference and Release.
    /// </summary>
    internal int referenceCount;
    protected internal bool Disposed_;

    /// <summary>
    /// Subclasses free their underlying image resource here. It is reached from both Release and
    /// Dispose.
    /// </summary>
    protected internal abstract void FreeHandle();
    static TSharedImage()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).
        TypeHandle);
    }

    public TSharedImage() { }

    protected internal void Reference()
    {
      referenceCount++;
    }

    /// <summary>
    /// Freeing happens only when the decrement lands exactly on zero. After two Reference calls,
    /// the second Release frees. A Release on a fresh object leaves the count at -1 and frees
    /// nothing.
    /// </summary>
    protected internal void Release()
    {
      if (this != null)
      {
        referenceCount--;
        if (referenceCount == 0)
        {
          FreeHandle();
          Free();
        } // if referenceCount == 0
      } // if this != null
    }

    protected internal int RefCount
    {
      get
      {
        int result = referenceCount;
        return result;
      }
    }

    /// <summary>
    /// Disposed_ turns every call after the first into a no-op, so this path runs FreeHandle once.
    /// </summary>
    public virtual void Dispose()
    {
      if (!Disposed_)
      {
        FreeHandle();
        System.GC.SuppressFinalize(this);
        Disposed_ = true;
      } // if !Disposed_
    }

    /// <summary>
    /// Delegates to TObjectHelper.Free.
    /// </summary>
    public void Free()
    {
      TObjectHelper.Free(this);
    }

    [ return: TAliasType(typeof(Elrevia.Delphi.ClassRef)) ]
    public Elrevia.Delphi.ClassRef ClassType()
    {
      return TObjectHelper.ClassType(this);
    }

    /// <summary>
    /// These static class-level queries take the class reference as Self and pass it to
    /// TObjectHelper.
    /// </summary>
    [ TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction) ]
    public static string ClassName(TSharedImage.SharedImageFactory Self)
    {
      return TObjectHelper.ClassName(Self);
    }

    [ TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction) ]
    public static bool ClassNameIs(TSharedImage.SharedImageFactory Self,
      [ System.Runtime.InteropServices.In ] string Name)
    {
      return TObjectHelper.ClassNameIs(Self, Name);
    }

    [ TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction) ]
    [ return: TAliasType(typeof(Elrevia.Delphi.ClassRef)) ]
    public static Elrevia.Delphi.ClassRef ClassParent(
      TSharedImage.SharedImageFactory Self)
    {
      return TObjectHelper.ClassParent(Self);
    }

    [ TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction) ]
    public static System.Type ClassInfo(TSharedImage.SharedImageFactory Self)
    {
      return TObjectHelper.ClassInfo(Self);
    }

    [ TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction) ]
    public static bool InheritsFrom(TSharedImage.SharedImageFactory Self,
      Elrevia.Delphi.ClassRef AClass)
    {
      return TObjectHelper.InheritsFrom(Self, AClass);
    }

    [ TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction) ]
    public static System.Reflection.MemberInfo MethodAddress(
      TSharedImage.SharedImageFactory Self,
      [ System.Runtime.InteropServices.In ] string AName)
    {
      return TObjectHelper.MethodAddress(Self, AName);
    }

    [ TMethod(Elrevia.Delphi.TMethodKind.mkClassFunction) ]
    public static string MethodName(
      TSharedImage.SharedImageFactory Self,
      System.Reflection.MemberInfo ACode)
    {
      return TObjectHelper.MethodName(Self, ACode);
    }

    /// <summary>
    /// Instance-level counterparts, which pass this to TObjectHelper instead of a class reference.
    /// </summary>
    public object FieldAddress([ System.Runtime.InteropServices.In ] string AName)
    {
      return TObjectHelper.FieldAddress(this, AName);
    }

    public void Dispatch(ref object Message)
    {
      TObjectHelper.Dispatch(this, ref Message);
    }

    [ System.CLSCompliant(false) ]
    [ System.Runtime.InteropServices.ComVisible(false) ]
    public class
    SharedImageFactory
    :
    Elrevia.Delphi.ClassRef
    {
      public static TSharedImage.SharedImageFactory Instance;
      public SharedImageFactory()
      {
        FInstanceTypeHandle = typeof(TSharedImage).TypeHandle;
      }

      static SharedImageFactory()
      {
        Instance = new TSharedImage.SharedImageFactory();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TSharedImage).
          TypeHandle);
      }

      /// <summary>
      /// Returns null because TSharedImage is abstract, so no instance is made here.
      /// </summary>
      public virtual object Create()
      {
        object result = null;
        return result;
      }
    }
  }
}
