/*
 * Supplies the class reference for ObjectProxy: one shared instance, built on first use, whose
 * instance type is ObjectProxy, plus factory methods that create either bound or unbound proxies.
 * Creating the shared instance also runs ObjectProxy's static setup first.
 */
namespace App.ClassReflection
{
  using Elrevia.Delphi;
  using Elrevia.Vcl;
  using Elrevia.Vcl.Units;



  using System.Runtime.InteropServices;

  using Elrevia.Vcl.Design.DesignIntf;

  using Elrevia.Vcl.Design;

  internal partial class ObjectProxy
  {
    [System.CLSCompliantAttribute(false), System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public class ClassReference : Elrevia.Delphi.ClassRef
    {
      public static ObjectProxy.ClassReference SharedInstance;

      public ClassReference()
        : base()
      {
        // Records ObjectProxy's type handle as the instance type for every ClassReference,
        // SharedInstance included.
        this.FInstanceTypeHandle = typeof(ObjectProxy).TypeHandle;
      }

      static ClassReference()
      {
        ObjectProxy.ClassReference.SharedInstance = new ObjectProxy.ClassReference();
        // Runs ObjectProxy's static constructor, which in turn runs the Classes unit's setup,
        // before any proxy is built.
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(ObjectProxy).TypeHandle);
      }

      // function Create(AClass: MClass): MObject;
      public virtual object CreateInstance(Elrevia.Delphi.ClassRef classRef)
      {
        object Result = default(object);
        Result = new ObjectProxy(classRef);
        return Result;
      }

      // function Create: MObject;
      public virtual object CreateInstance()
      {
        object Result = default(object);
        // Builds an unbound proxy: both its reference and its type name stay null until
        // SetClassRef is called.
        Result = new ObjectProxy();
        return Result;
      }
    }
  }
}
