/*
 * Holds a record with a tag, kind, point location, item list, envelope, scale and link-cost
 * options, plus object-model helpers that forward to TObjectHelper. Items is allocated at
 * construction and freed by Dispose, so each DelphiObject owns its list. The nested
 * DelphiObjectMeta supplies a shared Instance and builds default objects through CreateInstance.
 * Loading DelphiObjectMeta also runs the static initializer of DelphiObject, which in turn runs
 * the static initializer of GisShortestPath.
 */
namespace ObjectModel
{
  using System;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;
  using Elrevia.Delphi;
  using Elrevia.Vcl;
  using LorlaRel.NDK;

  internal class DelphiObject : IDisposable
  {
    static DelphiObject()
    {
      RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisShortestPath).TypeHandle);
    }

    #region DelphiObjectMeta

    [CLSCompliant(false)]
    [ComVisible(false)]
    public class DelphiObjectMeta : Elrevia.Delphi.ClassRef
    {
      public static DelphiObject.DelphiObjectMeta Instance;

      public DelphiObjectMeta()
      {
        // Records DelphiObject's runtime type handle as the type this class reference describes.
        FInstanceTypeHandle = typeof(DelphiObject).TypeHandle;
      }

      static DelphiObjectMeta()
      {
        Instance = new DelphiObject.DelphiObjectMeta();
        RuntimeHelpers.RunClassConstructor(typeof(DelphiObject).TypeHandle);
      }

      #region CreateInstance

      /// <summary>
      /// Returns a new DelphiObject with Tag 0 and its own newly created Items list.
      /// </summary>
      public virtual object CreateInstance()
      {
        object Result = new DelphiObject();
        return Result;
      }

      #endregion
    }

    #endregion

    public int Tag;
    public int Kind;
    
    public TGIS_Point Location;
    /// <summary>
    /// Allocated per instance by this field initializer; Dispose frees it.
    /// </summary>
    public TList Items = new TList();
    public Graph.EnvelopeBounds Envelope;
    public double Scale;
    public RouteModel.LinkCostMode Options;

    public DelphiObject()
    {
      Tag = 0;
    }
    /// <summary>
    /// Set once Items has been freed, so a repeated Dispose call skips the free.
    /// </summary>
    protected internal bool Disposed;

    #region Dispose

    public virtual void Dispose()
    {
      if (!Disposed)
      {
        Items.Free();
        Disposed = true;
      }
    }

    #endregion

    #region FreeInstance

    /// <summary>
    /// Passes this instance to TObjectHelper.Free; the method itself touches neither Items nor
    /// Disposed.
    /// </summary>
    public void FreeInstance()
    {
      Elrevia.Delphi.TObjectHelper.Free(this);
    }

    #endregion

    #region GetClassType

    /// <summary>
    /// Returns whatever class reference TObjectHelper reports for this instance.
    /// </summary>
    [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
    public Elrevia.Delphi.ClassRef GetClassType()
    {
      return Elrevia.Delphi.TObjectHelper.ClassType(this);
    }

    #endregion

    #region GetClassName

    /// <summary>
    /// This and the following static helpers take a DelphiObjectMeta class reference rather than an
    /// instance, and each forwards it unchanged to the matching TObjectHelper call.
    /// </summary>
    [TMethodAttribute(4u)]
    public static string GetClassName(DelphiObject.DelphiObjectMeta classRef)
    {
      return Elrevia.Delphi.TObjectHelper.ClassName(classRef);
    }

    #endregion

    #region IsClassNamed

    [TMethodAttribute(4u)]
    public static bool IsClassNamed(DelphiObject.DelphiObjectMeta classRef, [In] string name)
    {
      return Elrevia.Delphi.TObjectHelper.ClassNameIs(classRef, name);
    }

    #endregion

    #region GetClassParent

    [TMethodAttribute(4u)]
    [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
    public static Elrevia.Delphi.ClassRef GetClassParent(DelphiObject.DelphiObjectMeta classRef)
    {
      return Elrevia.Delphi.TObjectHelper.ClassParent(classRef);
    }

    #endregion

    #region GetClassInfo

    [TMethodAttribute(4u)]
    public static System.Type GetClassInfo(DelphiObject.DelphiObjectMeta classRef)
    {
      return Elrevia.Delphi.TObjectHelper.ClassInfo(classRef);
    }

    #endregion

    #region DerivesFrom

    [TMethodAttribute(4u)]
    public static bool DerivesFrom(DelphiObject.DelphiObjectMeta classRef, Elrevia.Delphi.ClassRef parent)
    {
      return Elrevia.Delphi.TObjectHelper.InheritsFrom(classRef, parent);
    }

    #endregion

    #region FindMethod

    [TMethodAttribute(4u)]
    public static System.Reflection.MemberInfo FindMethod(DelphiObject.DelphiObjectMeta classRef, [In] string name)
    {
      return Elrevia.Delphi.TObjectHelper.MethodAddress(classRef, name);
    }

    #endregion

    #region GetMethodName

    [TMethodAttribute(4u)]
    public static string GetMethodName(DelphiObject.DelphiObjectMeta classRef, System.Reflection.MemberInfo method)
    {
      return Elrevia.Delphi.TObjectHelper.MethodName(classRef, method);
    }

    #endregion

    #region GetFieldAddress

    /// <summary>
    /// This method and DispatchMessage pass the instance itself to TObjectHelper; DispatchMessage
    /// passes message by reference, so the callee can replace it.
    /// </summary>
    public object GetFieldAddress([In] string name)
    {
      return Elrevia.Delphi.TObjectHelper.FieldAddress(this, name);
    }

    #endregion

    #region DispatchMessage

    public void DispatchMessage(ref object message)
    {
      Elrevia.Delphi.TObjectHelper.Dispatch(this, ref message);
    }

    #endregion
  }
}
