/*
 * Declares two classes, TWMMouse and TWMMouseMove, with the same shape: three internal int fields,
 * a nested MetaClass, and members that forward to Elrevia.Delphi.TObjectHelper. Each MetaClass
 * keeps one shared Instance and records its owner's type handle, so object-level and class-level
 * calls resolve to the right type. The static members take a MetaClass as Self instead of using
 * this. Touching a MetaClass first creates Instance, then runs its owner's static constructor,
 * which in turn forces the GisViewerWnd class constructor. The two classes share no base type in
 * this code.
 */
#pragma warning disable 628
namespace LorlaRel.NDK
{
  [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisViewerWnd")]
  public partial class TWMMouse
  {
    /// <summary>
    /// Msg, Keys and Pos start at zero on construction, and nothing in this class assigns them.
    /// </summary>
    internal int Msg;
    internal int Keys;
    internal int Pos;
    [System.CLSCompliant(false)]
    [System.Runtime.InteropServices.ComVisible(false)]
    public class MetaClass : Elrevia.Delphi.ClassRef
    {
      /// <summary>
      /// Assigned once in the static constructor below, before the owner class's static constructor
      /// is forced.
      /// </summary>
      public static LorlaRel.NDK.TWMMouse.MetaClass Instance;

      /// <summary>
      /// Instance is set first so that it already exists when the TWMMouse class constructor runs.
      /// </summary>
      static MetaClass()
      {
        Instance = new LorlaRel.NDK.TWMMouse.MetaClass();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.TWMMouse).TypeHandle);
      }
      public MetaClass()
      {
        {
          // Sets FInstanceTypeHandle, inherited from ClassRef, which binds this metaclass to
          // TWMMouse for the helper calls that receive it.
          FInstanceTypeHandle = typeof(LorlaRel.NDK.TWMMouse).TypeHandle;
        }
      }
      /// <summary>
      /// Returns a fresh TWMMouse built with the parameterless constructor; its fields are all
      /// zero. Being virtual, a derived metaclass can override it.
      /// </summary>
      public virtual object CreateInstance()
      {
        LorlaRel.NDK.TWMMouse b = default(LorlaRel.NDK.TWMMouse);
        b = new LorlaRel.NDK.TWMMouse();
        return b;
      }
    }
    static TWMMouse()
    {
      // Forces the GisViewerWnd unit's static setup before any TWMMouse members are used.
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisViewerWnd).TypeHandle);
    }
    public TWMMouse()
    {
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
    [Elrevia.Delphi.TMethod(4u)]
    public static string ClassName(LorlaRel.NDK.TWMMouse.MetaClass Self)
    {
      // Self is cast explicitly to ClassRef; ClassParent below passes Self uncast, which compiles
      // because MetaClass derives from ClassRef.
      return Elrevia.Delphi.TObjectHelper.ClassName((Elrevia.Delphi.ClassRef)Self);
    }
    [Elrevia.Delphi.TMethod(4u)]
    public static bool ClassNameIs(LorlaRel.NDK.TWMMouse.MetaClass Self, [System.Runtime.InteropServices.In]string Name)
    {
      return Elrevia.Delphi.TObjectHelper.ClassNameIs((Elrevia.Delphi.ClassRef)Self, Name);
    }
    [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
    [Elrevia.Delphi.TMethod(4u)]
    public static Elrevia.Delphi.ClassRef ClassParent(LorlaRel.NDK.TWMMouse.MetaClass Self)
    {
      return Elrevia.Delphi.TObjectHelper.ClassParent(Self);
    }
    [Elrevia.Delphi.TMethod(4u)]
    public static System.Type ClassInfo(LorlaRel.NDK.TWMMouse.MetaClass Self)
    {
      return Elrevia.Delphi.TObjectHelper.ClassInfo((Elrevia.Delphi.ClassRef)Self);
    }
    [Elrevia.Delphi.TMethod(4u)]
    public static bool InheritsFrom(LorlaRel.NDK.TWMMouse.MetaClass Self, Elrevia.Delphi.ClassRef AClass)
    {
      return Elrevia.Delphi.TObjectHelper.InheritsFrom((Elrevia.Delphi.ClassRef)Self, AClass);
    }
    [Elrevia.Delphi.TMethod(4u)]
    public static System.Reflection.MemberInfo MethodAddress(LorlaRel.NDK.TWMMouse.MetaClass Self, [System.Runtime.InteropServices.In]string AName)
    {
      return Elrevia.Delphi.TObjectHelper.MethodAddress((Elrevia.Delphi.ClassRef)Self, AName);
    }
    [Elrevia.Delphi.TMethod(4u)]
    public static string MethodName(LorlaRel.NDK.TWMMouse.MetaClass Self, System.Reflection.MemberInfo ACode)
    {
      return Elrevia.Delphi.TObjectHelper.MethodName((Elrevia.Delphi.ClassRef)Self, ACode);
    }
    /// <summary>
    /// Looks up a field of this instance by name through the helper; the name is passed as given.
    /// </summary>
    public object FieldAddress([System.Runtime.InteropServices.In]string AName)
    {
      return Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
    }
    /// <summary>
    /// Message is passed by reference, so the helper can replace the caller's object.
    /// </summary>
    public void Dispatch(ref object Message)
    {
      Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
    }
  }
  [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisViewerWnd")]
  public partial class TWMMouseMove
  {
    /// <summary>
    /// These fields match TWMMouse's and likewise stay zero unless code in this assembly sets them.
    /// </summary>
    internal int Msg;
    internal int Keys;
    internal int Pos;
    [System.CLSCompliant(false)]
    [System.Runtime.InteropServices.ComVisible(false)]
    public class MetaClass : Elrevia.Delphi.ClassRef
    {
      /// <summary>
      /// Shared singleton metaclass for TWMMouseMove, created once by the static constructor.
      /// </summary>
      public static LorlaRel.NDK.TWMMouseMove.MetaClass Instance;

      static MetaClass()
      {
        // As in TWMMouse, Instance exists before the owner class constructor is forced on the next
        // line.
        Instance = new LorlaRel.NDK.TWMMouseMove.MetaClass();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.TWMMouseMove).TypeHandle);
      }
      public MetaClass()
      {
        {
          // Binds this metaclass to TWMMouseMove rather than TWMMouse, keeping the two class
          // references distinct.
          FInstanceTypeHandle = typeof(LorlaRel.NDK.TWMMouseMove).TypeHandle;
        }
      }
      public virtual object CreateInstance()
      {
        // Returns a new TWMMouseMove as object; callers must cast it back to use the fields.
        LorlaRel.NDK.TWMMouseMove b = default(LorlaRel.NDK.TWMMouseMove);
        b = new LorlaRel.NDK.TWMMouseMove();
        return b;
      }
    }
    static TWMMouseMove()
    {
      // Forces the same GisViewerWnd setup as TWMMouse does.
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisViewerWnd).TypeHandle);
    }
    public TWMMouseMove()
    {
    }
    public void Free()
    {
      // Release is delegated to the helper.
      Elrevia.Delphi.TObjectHelper.Free(this);
    }
    [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
    public Elrevia.Delphi.ClassRef ClassType()
    {
      return Elrevia.Delphi.TObjectHelper.ClassType(this);
    }
    [Elrevia.Delphi.TMethod(4u)]
    public static string ClassName(LorlaRel.NDK.TWMMouseMove.MetaClass Self)
    {
      return Elrevia.Delphi.TObjectHelper.ClassName((Elrevia.Delphi.ClassRef)Self);
    }
    [Elrevia.Delphi.TMethod(4u)]
    public static bool ClassNameIs(LorlaRel.NDK.TWMMouseMove.MetaClass Self, [System.Runtime.InteropServices.In]string Name)
    {
      return Elrevia.Delphi.TObjectHelper.ClassNameIs((Elrevia.Delphi.ClassRef)Self, Name);
    }
    [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
    [Elrevia.Delphi.TMethod(4u)]
    public static Elrevia.Delphi.ClassRef ClassParent(LorlaRel.NDK.TWMMouseMove.MetaClass Self)
    {
      // Self goes to the helper without a cast, relying on MetaClass deriving from ClassRef.
      return Elrevia.Delphi.TObjectHelper.ClassParent(Self);
    }
    [Elrevia.Delphi.TMethod(4u)]
    public static System.Type ClassInfo(LorlaRel.NDK.TWMMouseMove.MetaClass Self)
    {
      return Elrevia.Delphi.TObjectHelper.ClassInfo((Elrevia.Delphi.ClassRef)Self);
    }
    [Elrevia.Delphi.TMethod(4u)]
    public static bool InheritsFrom(LorlaRel.NDK.TWMMouseMove.MetaClass Self, Elrevia.Delphi.ClassRef AClass)
    {
      return Elrevia.Delphi.TObjectHelper.InheritsFrom((Elrevia.Delphi.ClassRef)Self, AClass);
    }
    [Elrevia.Delphi.TMethod(4u)]
    public static System.Reflection.MemberInfo MethodAddress(LorlaRel.NDK.TWMMouseMove.MetaClass Self, [System.Runtime.InteropServices.In]string AName)
    {
      return Elrevia.Delphi.TObjectHelper.MethodAddress((Elrevia.Delphi.ClassRef)Self, AName);
    }
    [Elrevia.Delphi.TMethod(4u)]
    public static string MethodName(LorlaRel.NDK.TWMMouseMove.MetaClass Self, System.Reflection.MemberInfo ACode)
    {
      return Elrevia.Delphi.TObjectHelper.MethodName((Elrevia.Delphi.ClassRef)Self, ACode);
    }
    public object FieldAddress([System.Runtime.InteropServices.In]string AName)
    {
      return Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
    }
    /// <summary>
    /// The helper may replace the object that Message refers to, and the caller sees that change.
    /// </summary>
    public void Dispatch(ref object Message)
    {
      Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
    }
  }
}
