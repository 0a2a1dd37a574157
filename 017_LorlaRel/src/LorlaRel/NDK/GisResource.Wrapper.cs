/*
 * TGIS_LocalizedNotification keeps a list of callback procedures. Subscribe wraps each procedure
 * in a ResourceBase entry in FCallbacks, and Update calls every entry in the order it was added.
 * Dispose frees the list once, guarded by Disposed_. The static Class* and Method* helpers and the
 * nested adt class reference pass their work on to TObjectHelper, and adt.akz creates new
 * instances.
 */
using System;
using oK9LwIAIlP7aS8Gimry;

namespace LorlaRel.NDK
{
  /// <summary>
  /// <para>
  /// Class used to store list of callback functions
  /// which are notified whenever translation table is changed.
  /// For internal usage.
  /// </para>
  /// </summary>
  [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisResource")]
  public class TGIS_LocalizedNotification : global::System.IDisposable
  {
    /// <summary>
    /// Holds one ResourceBase entry per Subscribe call, in subscription order.
    /// </summary>
    internal Elrevia.Vcl.TObjectList FCallbacks;
    protected internal bool Disposed_;
    public TGIS_LocalizedNotification()
    {
      FCallbacks = new Elrevia.Vcl.TObjectList();
    }

    /// <summary>
    /// Forces the GisResource unit class constructor to run before this type is used.
    /// </summary>
    static TGIS_LocalizedNotification()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::LorlaRel.NDK.Units.GisResource).TypeHandle);
    }

    /// <summary>
    /// The Disposed_ flag makes repeated calls harmless once the list has been freed.
    /// </summary>
    public virtual void Dispose()
    {
      if (!Disposed_)
      {
        FCallbacks.Free();
        Disposed_ = true;
      }

    }

    /// <summary>
    /// Subscribing the same procedure twice adds two entries, so Update then calls it twice.
    /// </summary>
    public void Subscribe([System.Runtime.InteropServices.In] TGIS_LocalizedNotificationProc _prc)
    {
      ResourceObjects.ResourceBase entry = new ResourceObjects.ResourceBase();
      entry.Notifier = _prc;
      FCallbacks.Add(entry);
    }

    /// <summary>
    /// The bound is fixed from Count before the loop, so entries added during the loop are not
    /// called in this pass. With three entries, last becomes 2 and then 3, and indices 0, 1 and 2
    /// are called. An empty list does nothing.
    /// </summary>
    public void Update()
    {
      int first = 0;
      int last = FCallbacks.Count - 1;
      int index = first;
      if (index <= last)
      {
        last += 1;
        do
        {
          (FCallbacks[index] as ResourceObjects.ResourceBase).Notifier();
          index += 1;
        }
        while (index != last);
      }

    }

    public void Free()
    {
      Elrevia.Delphi.TObjectHelper.Free(this);
    }

    [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
    public Elrevia.Delphi.ClassRef ClassType()
    {
      return Elrevia.Delphi.TObjectHelper.ClassType(this);
    }

    /// <summary>
    /// This static helper and the ones after it take the class reference as Self instead of an
    /// instance.
    /// </summary>
    [Elrevia.Delphi.TMethodAttribute(4U)]
    public static string ClassName(TGIS_LocalizedNotification.adt Self)
    {
      return Elrevia.Delphi.TObjectHelper.ClassName(Self);
    }

    [Elrevia.Delphi.TMethodAttribute(4U)]
    public static bool ClassNameIs(TGIS_LocalizedNotification.adt Self, [System.Runtime.InteropServices.In] string Name)
    {
      return Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
    }

    [Elrevia.Delphi.TMethodAttribute(4U)]
    [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
    public static Elrevia.Delphi.ClassRef ClassParent(TGIS_LocalizedNotification.adt Self)
    {
      return Elrevia.Delphi.TObjectHelper.ClassParent(Self);
    }

    [Elrevia.Delphi.TMethodAttribute(4U)]
    public static System.Type ClassInfo(TGIS_LocalizedNotification.adt Self)
    {
      return Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
    }

    [Elrevia.Delphi.TMethodAttribute(4U)]
    public static bool InheritsFrom(TGIS_LocalizedNotification.adt Self, Elrevia.Delphi.ClassRef AClass)
    {
      return Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
    }

    [Elrevia.Delphi.TMethodAttribute(4U)]
    public static System.Reflection.MemberInfo MethodAddress(TGIS_LocalizedNotification.adt Self, [System.Runtime.InteropServices.In] string AName)
    {
      return Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);
    }

    [Elrevia.Delphi.TMethodAttribute(4U)]
    public static string MethodName(TGIS_LocalizedNotification.adt Self, System.Reflection.MemberInfo ACode)
    {
      return Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);
    }

    public object FieldAddress([System.Runtime.InteropServices.In] string AName)
    {
      return Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
    }

    public void Dispatch(ref object Message)
    {
      Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
    }

    /// <summary>
    /// Class reference for TGIS_LocalizedNotification; ehm holds the single instance made in the
    /// static constructor, and akz returns a new instance.
    /// </summary>
    [System.CLSCompliant(false)]
    [System.Runtime.InteropServices.ComVisible(false)]
    public class adt : Elrevia.Delphi.ClassRef
    {
      public static TGIS_LocalizedNotification.adt ehm;

      public adt()
      {
        FInstanceTypeHandle = typeof(TGIS_LocalizedNotification).TypeHandle;
      }

      static adt()
      {
        ehm = new TGIS_LocalizedNotification.adt();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_LocalizedNotification).TypeHandle);
      }

      public virtual object akz()
      {
        return new TGIS_LocalizedNotification();
      }
    }
  }
}
