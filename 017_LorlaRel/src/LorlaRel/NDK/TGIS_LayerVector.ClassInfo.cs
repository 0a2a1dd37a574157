#pragma warning disable 1591
using System;
using System.Runtime.InteropServices;

namespace LorlaRel.NDK
{
  public partial class TGIS_LayerVector
  {
    /// <summary>
    ///   The vector-layer metaclass under the names its subclasses' metaclasses use: they
    ///   override akz or CreateObject to create their layer, and CreateInstance reaches them.
    /// </summary>
    [CLSCompliant(false), ComVisible(false)]
    public class LayerVectorClassInfo : MetaClass
    {
      public static LayerVectorClassInfo egs = new LayerVectorClassInfo();
      public static new LayerVectorClassInfo Instance { get { return egs; } }

      public override object CreateInstance() { return akz(); }
      public virtual object akz() { return CreateObject(); }
      public virtual object CreateObject() { return new TGIS_LayerVector(); }
    }

    [CLSCompliant(false), ComVisible(false)]
    public class adm : LayerVectorClassInfo { }
  }
}
