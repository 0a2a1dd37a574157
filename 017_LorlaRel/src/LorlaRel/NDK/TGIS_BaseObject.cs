#pragma warning disable 1591
using System;
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace LorlaRel.NDK
{
  /// <summary>
  ///   Root of the kernel's objects (shapes, layers): a disposable object with a class reference.
  /// </summary>
  [TUnitName("LorlaRel.NDK.GisBaseObject")]
  public class TGIS_BaseObject : IDisposable
  {
    protected bool disposed;

    static TGIS_BaseObject()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisBaseObject).TypeHandle);
    }

    public TGIS_BaseObject() { }

    /// <summary>Releases what the object holds; called once.</summary>
    protected virtual void doDestroy() { }

    public virtual void Dispose()
    {
      if (disposed) return;
      disposed = true;
      doDestroy();
      GC.SuppressFinalize(this);
    }

    public void Free() { Dispose(); }

    /// <summary>The class name of a class reference.</summary>
    public static string ClassName(ClassRef _class)
    {
      return _class == null ? "" : Type.GetTypeFromHandle(_class.InstanceTypeHandle).Name;
    }

    [CLSCompliant(false), ComVisible(false)]
    public class ObjectFactory : ClassRef
    {
      public static ObjectFactory Instance = new ObjectFactory();

      public ObjectFactory() { FInstanceTypeHandle = typeof(TGIS_BaseObject).TypeHandle; }
    }
  }

  /// <summary>
  ///   Root of the kernel's window controls (viewer, legend, scale): a Windows Forms control.
  /// </summary>
  [TUnitName("LorlaRel.NDK.GisBaseObject")]
  public class TGIS_BaseControl : System.Windows.Forms.UserControl
  {
    static TGIS_BaseControl()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisBaseObject).TypeHandle);
    }

    public TGIS_BaseControl() { }

    public int ClientWidth { get { return ClientSize.Width; } set { ClientSize = new System.Drawing.Size(value, ClientSize.Height); } }

    public int ClientHeight { get { return ClientSize.Height; } set { ClientSize = new System.Drawing.Size(ClientSize.Width, value); } }

    [CLSCompliant(false), ComVisible(false)]
    public class ControlFactory : ClassRef
    {
      public static ControlFactory Instance = new ControlFactory();

      public ControlFactory() { FInstanceTypeHandle = typeof(TGIS_BaseControl).TypeHandle; }
    }
  }
}
