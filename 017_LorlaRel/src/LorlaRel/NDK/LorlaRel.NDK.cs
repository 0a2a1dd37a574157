namespace LorlaRel.NDK {
  using Elrevia.Delphi;
  using LorlaRel.NDK.Units;

  /// <summary>
  ///   2D bounding box.
  /// </summary>
  public struct TGIS_Extent {
    /// <summary>
    ///   Minimum (left-bottom) x coordinate.
    /// </summary>
    public double XMin;
    /// <summary>
    ///   Minimum (left-bottom) y coordinate.
    /// </summary>
    public double YMin;
    /// <summary>
    ///   Maximum(right-top) x coordinate.
    /// </summary>
    public double XMax;
    /// <summary>
    ///   Maximum(right-top) y coordinate.
    /// </summary>
    public double YMax;

    static TGIS_Extent()
    {
      // Accessing this struct first forces GisDefs to run its static initializer, so unit-level
      // setup in GisDefs is done before any extent is used.
      global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
    }
  }

  /// <summary>
  ///   3D bounding box.
  /// </summary>
  [global::System.Runtime.InteropServices.StructLayout(global::System.Runtime.InteropServices.LayoutKind.Auto)]
  public struct TGIS_Extent3D {
    /// <summary>
    ///   Minimum (left-bottom) x coordinate.
    /// </summary>
    public double XMin;
    /// <summary>
    ///   Minimum (left-bottom) y coordinate.
    /// </summary>
    public double YMin;
    /// <summary>
    ///   Minimum (left-bottom) z coordinate.
    /// </summary>
    public double ZMin;
    /// <summary>
    ///   Maximum(right-top) x coordinate.
    /// </summary>
    public double XMax;
    /// <summary>
    ///   Maximum(right-top) y coordinate.
    /// </summary>
    public double YMax;
    /// <summary>
    ///   Maximum(right-top) z coordinate.
    /// </summary>
    public double ZMax;

    static TGIS_Extent3D()
    {
      // Same as for the 2D extent: forces GisDefs static initialization before this type is first
      // used.
      global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
    }
  }

  /// <summary>
  ///   Record with layer's field detail informations.
  /// </summary>
  [global::Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisDefs")]
  public class TGIS_FieldInfo {
    /// <summary>
    /// Class-reference metadata for TGIS_FieldInfo. The static helpers below take an instance of it
    /// as Self in place of a class reference.
    /// </summary>
    [global::System.CLSCompliant(false)]
    [global::System.Runtime.InteropServices.ComVisible(false)]
    public class zq : global::Elrevia.Delphi.ClassRef
    {

      /// <summary>
      /// The single shared metadata instance. It is set in the static constructor, so it is never
      /// null once zq has been touched.
      /// </summary>
      public static TGIS_FieldInfo.zq drg;

      public zq()
      {
        // Binds this metadata object to TGIS_FieldInfo, so calls made through it resolve to that
        // type.
        this.FInstanceTypeHandle = typeof(TGIS_FieldInfo).TypeHandle;
      }

      static zq()
      {
        // The instance is created before the outer class initializer runs, so code started from
        // that initializer can already read drg.
        drg = new TGIS_FieldInfo.zq();
        // Makes sure TGIS_FieldInfo, and through it GisDefs, are initialized whenever the metadata
        // is.
        global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_FieldInfo).TypeHandle);
      }

      /// <summary>
      /// Virtual factory. Each call returns a new TGIS_FieldInfo with default field values: empty
      /// strings are null, numbers are zero and flags are false.
      /// </summary>
      public virtual object akz()
      {
        TGIS_FieldInfo b = new TGIS_FieldInfo();
        return b;
      }

    }

    /// <summary>
    ///   If field has been deleted.
    /// </summary>
    public bool Deleted;
    /// <summary>
    ///   If field is saved in cache.
    /// </summary>
    public bool Saved;
    /// <summary>
    ///   Type of field.
    /// </summary>
    public TGIS_FieldType FieldType;
    /// <summary>
    ///   Name of field.
    /// </summary>
    public string Name;
    /// <summary>
    ///   Width of field [characters].
    /// </summary>
    public int Width;
    /// <summary>
    ///   Decimals for floating point; do not care otherwise.
    /// </summary>
    public int Decimal;
    /// <summary>
    ///   New name of the field.
    /// </summary>
    public string NewName;
    /// <summary>
    ///   New width of the field [characters].
    /// </summary>
    public int NewWidth;
    /// <summary>
    ///   New decimals of the field.
    /// </summary>
    public int NewDecimal;
    /// <summary>
    ///   Id of binary structure
    /// </summary>
    public int Binary;
    /// <summary>
    ///   Local name of field.
    /// </summary>
    public string ExportName;
    /// <summary>
    ///   If field was hidden
    /// </summary>
    public bool Hidden;
    /// <summary>
    ///   If field was read-only
    /// </summary>
    public bool ReadOnly;
    /// <summary>
    ///   If field does not belongs to binary storage
    /// </summary>
    public bool FileFormat;
    /// <summary>
    ///   If field is predefined
    /// </summary>
    public bool Predefined;

    static TGIS_FieldInfo()
    {
      // Forces GisDefs static initialization before any field record is used.
      global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(GisDefs).TypeHandle);
    }

    /// <summary>
    /// Leaves every field at its default. Callers fill in the name, type and widths themselves.
    /// </summary>
    public TGIS_FieldInfo()
    {
    }

    /// <summary>
    /// Goes through the runtime helper instead of dropping the reference, so any cleanup hooks it
    /// defines still run.
    /// </summary>
    public void Free()
    {
      global::Elrevia.Delphi.TObjectHelper.Free(this);
    }

    [return: global::Elrevia.Delphi.TAliasType(typeof(global::Elrevia.Delphi.ClassRef))]
    public ClassRef ClassType()
    {
      return global::Elrevia.Delphi.TObjectHelper.ClassType(this);
    }

    /// <summary>
    /// The methods marked with this attribute are class-level operations. Self is the metadata
    /// object, not a record instance.
    /// </summary>
    [global::Elrevia.Delphi.TMethodAttribute(4u)]
    public static string ClassName(TGIS_FieldInfo.zq Self)
    {
      return global::Elrevia.Delphi.TObjectHelper.ClassName(Self);
    }

    [global::Elrevia.Delphi.TMethodAttribute(4u)]
    public static bool ClassNameIs(TGIS_FieldInfo.zq Self, [global::System.Runtime.InteropServices.In] string Name)
    {
      return global::Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
    }

    [global::Elrevia.Delphi.TMethodAttribute(4u)]
    [return: global::Elrevia.Delphi.TAliasType(typeof(global::Elrevia.Delphi.ClassRef))]
    public static ClassRef ClassParent(TGIS_FieldInfo.zq Self)
    {
      return global::Elrevia.Delphi.TObjectHelper.ClassParent(Self);
    }

    [global::Elrevia.Delphi.TMethodAttribute(4u)]
    public static global::System.Type ClassInfo(TGIS_FieldInfo.zq Self)
    {
      return global::Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
    }

    [global::Elrevia.Delphi.TMethodAttribute(4u)]
    public static bool InheritsFrom(TGIS_FieldInfo.zq Self, ClassRef AClass)
    {
      return global::Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
    }

    [global::Elrevia.Delphi.TMethodAttribute(4u)]
    public static global::System.Reflection.MemberInfo MethodAddress(TGIS_FieldInfo.zq Self, [global::System.Runtime.InteropServices.In] string AName)
    {
      return global::Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);
    }

    [global::Elrevia.Delphi.TMethodAttribute(4u)]
    public static string MethodName(TGIS_FieldInfo.zq Self, global::System.Reflection.MemberInfo ACode)
    {
      return global::Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);
    }

    public object FieldAddress([global::System.Runtime.InteropServices.In] string AName)
    {
      return global::Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
    }

    public void Dispatch(ref object Message)
    {
      global::Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
    }

  }

}
