/*
 * Wraps a class reference in a proxy that can return it later, and forwards object and class
 * queries to TObjectHelper. The reference is stored by the constructor or SetClassRef. The
 * constructor also records a type name, which GetClassRef can use to rebuild and cache the
 * reference once the field is null. The static class-level methods read their ClassReference
 * argument, not any proxy's stored reference.
 */
namespace App.ClassReflection
{
  using Elrevia.Delphi;
  using Elrevia.Vcl;
  using Elrevia.Vcl.Units;




  using Elrevia.Vcl.Design.DesignIntf;

  using Elrevia.Vcl.Design;

  internal partial class ObjectProxy
  {
    private string typeName;

    private Elrevia.Delphi.ClassRef classRef;

    // constructor Create(AClass: MClass);
    public ObjectProxy(Elrevia.Delphi.ClassRef AClassRef)
    {
      this.classRef = AClassRef;
      // Stores the full name of the reference object's own runtime type. AClassRef must be
      // non-null, or GetType throws NullReferenceException, and SetClassRef never updates this
      // name.
      this.typeName = this.classRef.GetType().FullName;
    }

    static ObjectProxy()
    {
      // Runs the Classes unit's static constructor before the first proxy is created.
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
    }

    // constructor Create;
    public ObjectProxy()
    {
    }

    // function HasClassRef: Boolean;
    public bool HasClassRef()
    {
      bool Result = default(bool);
      // Reads only the field and never rebuilds it from typeName, so it can be false while
      // GetClassRef would still succeed.
      Result = this.classRef != null;
      return Result;
    }

    // function GetClassRef: MClass;
    public Elrevia.Delphi.ClassRef GetClassRef()
    {
      Elrevia.Delphi.ClassRef Result = default(Elrevia.Delphi.ClassRef);
      // The reference is rebuilt only when it is missing and a name was recorded. For example,
      // construct with A, then call SetClassRef(null), and the next call looks A's recorded name
      // up again. Type.GetType with false returns null for an unknown name, so null comes back
      // without an exception.
      if (this.classRef == null && this.typeName != null)
      {
        System.Type type = System.Type.GetType(this.typeName, false);
        if (type != null)
        {
          // Caches the result, so later calls return the field directly.
          this.classRef = Elrevia.Delphi.Units.System.bbs(type.TypeHandle);
        }
      }

      Result = this.classRef;
      return Result;
    }

    // procedure SetClassRef(value: MClass);
    public void SetClassRef(Elrevia.Delphi.ClassRef value)
    {
      // A null value is always accepted and clears the reference. A non-null value while one is
      // stored throws EStreamError naming the new class, so the order A then B fails but A, null,
      // B works.
      if ((value != null) && (this.classRef != null))
      {
        throw Elrevia.Vcl.EStreamError.CreateFmt(Elrevia.Vcl.EFilerError.MetaClass.Instance, Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.RTLConsts), TextHelpers.DecodeBase64Unicode("")), new object[] { Elrevia.Delphi.TObjectHelper.ClassName(value) });
      }

      this.classRef = value;
    }

    // procedure Release;
    public void Release()
    {
      // The stored reference is not cleared here.
      Elrevia.Delphi.TObjectHelper.Free(this);
    }

    // function GetClassType: MClass;
    public Elrevia.Delphi.ClassRef GetClassType()
    {
      // Passes the proxy itself, not the stored classRef, so the answer concerns the proxy object.
      return Elrevia.Delphi.TObjectHelper.ClassType(this);
    }

    // class function ClassName(classReference: MClass): string;
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static string GetClassName(ObjectProxy.ClassReference classReference)
    {
      // This and the static methods below forward only their ClassReference argument to
      // TObjectHelper.
      return Elrevia.Delphi.TObjectHelper.ClassName(classReference);
    }

    // class function ClassNameIs(classReference: MClass; name: string): Boolean;
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static bool IsClassNamed(ObjectProxy.ClassReference classReference, string name)
    {
      return Elrevia.Delphi.TObjectHelper.ClassNameIs(classReference, name);
    }

    // class function ClassParent(classReference: MClass): MClass;
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static Elrevia.Delphi.ClassRef GetClassParent(ObjectProxy.ClassReference classReference)
    {
      return Elrevia.Delphi.TObjectHelper.ClassParent(classReference);
    }

    // class function ClassInfo(classReference: MClass): Pointer;
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static System.Type GetClassInfo(ObjectProxy.ClassReference classReference)
    {
      return Elrevia.Delphi.TObjectHelper.ClassInfo(classReference);
    }

    // class function InheritsFrom(classReference: MClass; ancestor: MClass): Boolean;
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static bool InheritsFromClass(ObjectProxy.ClassReference classReference, Elrevia.Delphi.ClassRef ancestor)
    {
      return Elrevia.Delphi.TObjectHelper.InheritsFrom(classReference, ancestor);
    }

    // class function MethodAddress(classReference: MClass; name: string): MemberInfo;
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static System.Reflection.MemberInfo GetMethodAddress(ObjectProxy.ClassReference classReference, string name)
    {
      return Elrevia.Delphi.TObjectHelper.MethodAddress(classReference, name);
    }

    // class function MethodName(classReference: MClass; member: MemberInfo): string;
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static string GetMethodName(ObjectProxy.ClassReference classReference, System.Reflection.MemberInfo member)
    {
      return Elrevia.Delphi.TObjectHelper.MethodName(classReference, member);
    }

    // function GetFieldAddress(name: string): MObject;
    public object GetFieldAddress(string name)
    {
      return Elrevia.Delphi.TObjectHelper.FieldAddress(this, name);
    }

    // procedure Dispatch(var message: MObject);
    public void Dispatch(ref object message)
    {
      Elrevia.Delphi.TObjectHelper.Dispatch(this, ref message);
    }
  }
}
