/*
 * Declares exception types, each tagged with a unit name and paired with a nested MetaClass object
 * that stands for that exception type. When an exception type is first used, its static
 * constructor runs the class constructor of the matching Elrevia.Vcl.Units type. A MetaClass's
 * static constructor first stores its singleton Instance and then initializes its exception type,
 * so reading MetaClass.Instance initializes the whole chain. Derived MetaClasses link to a parent
 * through FClassParent and build their own exception type in CreateInstance. The four types that
 * derive directly from System.Exception also expose static members that take a MetaClass as Self
 * and forward to ExceptionHelper or TObjectHelper.
 */
namespace Elrevia.Vcl
{
  using System;
  using System.Drawing;
  using System.Windows.Forms;
  using System.Reflection;

  /// <summary>
  /// The unit named here matches the Elrevia.Vcl.Units type whose class constructor the static
  /// constructor below runs, and every type in this namespace keeps that pairing, for example
  /// Classes with Elrevia.Vcl.Units.Classes.
  /// </summary>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
  public class EDatabaseError : System.Exception {
    /// <summary>
    /// Makes Elrevia.Vcl.Units.Db finish its class constructor before any EDatabaseError is created
    /// or any static member here is used. RunClassConstructor returns at once if that constructor
    /// has already run, so types that share a unit initialize it only once.
    /// </summary>
    static EDatabaseError() {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Db).TypeHandle);
    }
    /// <summary>
    /// These three constructors mirror System.Exception's, and the three MetaClass CreateInstance
    /// overloads call them one for one.
    /// </summary>
    public EDatabaseError() : base() {
    }
    public EDatabaseError(string message) : base(message) {
    }
    public EDatabaseError(string message, System.Exception innerException) : base(message, innerException) {
    }
    /// <summary>
    /// This method contains no throw. It returns what ExceptionHelper.CreateFmt builds for the
    /// class passed as Self, with Msg and Args passed on unchanged, so the caller decides whether
    /// to throw the result.
    /// </summary>
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public System.Exception CreateFmt(EDatabaseError.MetaClass Self, [System.Runtime.InteropServices.InAttribute()] string Msg, [System.Runtime.InteropServices.InAttribute()] params object[] Args) {
      return Elrevia.Vcl.ExceptionHelper.CreateFmt(Self, Msg, Args);
    }
    /// <summary>
    /// AHelpContext is passed on as is, and the returned exception comes straight from
    /// ExceptionHelper.CreateHelp for the class given as Self.
    /// </summary>
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public System.Exception CreateHelp(EDatabaseError.MetaClass Self, [System.Runtime.InteropServices.InAttribute()] string Msg, int AHelpContext) {
      return Elrevia.Vcl.ExceptionHelper.CreateHelp(Self, Msg, AHelpContext);
    }
    /// <summary>
    /// Args is a plain array rather than params because AHelpContext follows it, and C# allows a
    /// params array only as the last parameter. Callers must therefore build the object[]
    /// themselves.
    /// </summary>
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public System.Exception CreateFmtHelp(EDatabaseError.MetaClass Self, [System.Runtime.InteropServices.InAttribute()] string Msg, [System.Runtime.InteropServices.InAttribute()] object[] Args, int AHelpContext) {
      return Elrevia.Vcl.ExceptionHelper.CreateFmtHelp(Self, Msg, Args, AHelpContext);
    }
    /// <summary>
    /// Msg goes to ExceptionHelper.CreateRes unchanged together with Self, and the result is
    /// returned without further handling.
    /// </summary>
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public System.Exception CreateRes(EDatabaseError.MetaClass Self, [System.Runtime.InteropServices.InAttribute()] string Msg) {
      return Elrevia.Vcl.ExceptionHelper.CreateRes(Self, Msg);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public System.Exception CreateResFmt(EDatabaseError.MetaClass Self, [System.Runtime.InteropServices.InAttribute()] string Msg, [System.Runtime.InteropServices.InAttribute()] params object[] Args) {
      return Elrevia.Vcl.ExceptionHelper.CreateResFmt(Self, Msg, Args);
    }
    /// <summary>
    /// Free is an instance member and passes this to TObjectHelper.Free, so any effect it has is
    /// defined entirely by that helper.
    /// </summary>
    public void Free() {
      Elrevia.Delphi.TObjectHelper.Free(this);
    }
    /// <summary>
    /// Unlike the static members that receive the class as Self, ClassType starts from this
    /// instance and returns the class reference that TObjectHelper finds for it.
    /// </summary>
    [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
    public Elrevia.Delphi.ClassRef ClassType() {
      return Elrevia.Delphi.TObjectHelper.ClassType(this);
    }
    /// <summary>
    /// The static members from here on take EDatabaseError.MetaClass as an explicit Self. A caller
    /// passes EDatabaseError.MetaClass.Instance, or any object whose type derives from this
    /// MetaClass.
    /// </summary>
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public string ClassName(EDatabaseError.MetaClass Self) {
      return Elrevia.Delphi.TObjectHelper.ClassName(Self);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public bool ClassNameIs(EDatabaseError.MetaClass Self, [System.Runtime.InteropServices.InAttribute()] string Name) {
      return Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
    static public Elrevia.Delphi.ClassRef ClassParent(EDatabaseError.MetaClass Self) {
      return Elrevia.Delphi.TObjectHelper.ClassParent(Self);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public System.Type ClassInfo(EDatabaseError.MetaClass Self) {
      return Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
    }
    /// <summary>
    /// AClass is typed as the general ClassRef, so Self can be tested against a class reference
    /// from any family, not only against these exception types.
    /// </summary>
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public bool InheritsFrom(EDatabaseError.MetaClass Self, Elrevia.Delphi.ClassRef AClass) {
      return Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
    }
    /// <summary>
    /// The lookup by AName happens in TObjectHelper, and the result comes back as a MemberInfo
    /// rather than a raw address.
    /// </summary>
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public MemberInfo MethodAddress(EDatabaseError.MetaClass Self, [System.Runtime.InteropServices.InAttribute()] string AName) {
      return Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);
    }
    /// <summary>
    /// This is the counterpart of MethodAddress: it takes a MemberInfo and returns the name that
    /// TObjectHelper reports for it under Self.
    /// </summary>
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public string MethodName(EDatabaseError.MetaClass Self, MemberInfo ACode) {
      return Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);
    }
    public object FieldAddress([System.Runtime.InteropServices.InAttribute()] string AName) {
      return Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
    }
    /// <summary>
    /// Message is passed by ref, so TObjectHelper.Dispatch can replace the caller's object, and the
    /// caller should read Message again after the call.
    /// </summary>
    public void Dispatch(ref object Message) {
      Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
    }
    [System.Runtime.InteropServices.ComVisibleAttribute(false), System.CLSCompliantAttribute(false)]
    public class MetaClass : Elrevia.Delphi.ClassRef {
      /// <summary>
      /// A singleton filled in by the static constructor below. Reading it from outside this class
      /// runs that constructor first, so the first read already sees the object.
      /// </summary>
      static public Elrevia.Vcl.EDatabaseError.MetaClass Instance;
      /// <summary>
      /// Records which exception type this class reference stands for. FInstanceTypeHandle is
      /// inherited from ClassRef, and no parent link is set here.
      /// </summary>
      public MetaClass() {
        FInstanceTypeHandle = typeof(EDatabaseError).TypeHandle;
      }
      /// <summary>
      /// Instance is assigned before EDatabaseError's class constructor is triggered. That
      /// constructor then runs Elrevia.Vcl.Units.Db. A class constructor already running on this
      /// thread is not entered again, so code reached through that chain that reads Instance finds
      /// it already set instead of null.
      /// </summary>
      static MetaClass() {
        Instance = new Elrevia.Vcl.EDatabaseError.MetaClass();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(EDatabaseError).TypeHandle);
      }
      /// <summary>
      /// The result is typed as object, so callers must cast it to EDatabaseError or
      /// System.Exception before they throw it or use its members.
      /// </summary>
      public virtual object CreateInstance() {
        object Result;
        Result = new EDatabaseError();
        return Result;
      }
      public virtual object CreateInstance(string message) {
        object Result;
        Result = new EDatabaseError(message);
        return Result;
      }
      /// <summary>
      /// innerException is stored by the System.Exception constructor as InnerException, so a
      /// caller can chain the original failure through the class reference.
      /// </summary>
      public virtual object CreateInstance(string message, System.Exception innerException) {
        object Result;
        Result = new EDatabaseError(message, innerException);
        return Result;
      }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.TypInfo")]
  public class EEnumerationError : Elrevia.Vcl.EPropertyError {
    /// <summary>
    /// EEnumerationError initializes Elrevia.Vcl.Units.TypInfo. Its base type EPropertyError has
    /// its own static constructor, which runs independently of this one.
    /// </summary>
    static EEnumerationError() {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.TypInfo).TypeHandle);
    }
    public EEnumerationError() : base() {
    }
    public EEnumerationError(string message) : base(message) {
    }
    public EEnumerationError(string message, System.Exception innerException) : base(message, innerException) {
    }
    [System.Runtime.InteropServices.ComVisibleAttribute(false), System.CLSCompliantAttribute(false)]
    public class MetaClass : Elrevia.Vcl.EPropertyError.iu {
      static public Elrevia.Vcl.EEnumerationError.MetaClass Instance;
      public MetaClass() {
        FInstanceTypeHandle = typeof(EEnumerationError).TypeHandle;
        // The base constructor runs first. After that, this line takes the parent link from the
        // static member Elrevia.Vcl.EPropertyError.iu.bin, and reading it triggers iu's static
        // initialization if it has not yet run.
        FClassParent = Elrevia.Vcl.EPropertyError.iu.bin;
      }
      static MetaClass() {
        Instance = new Elrevia.Vcl.EEnumerationError.MetaClass();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(EEnumerationError).TypeHandle);
      }
      public virtual object CreateInstance() {
        object Result;
        Result = new EEnumerationError();
        return Result;
      }
      public virtual object CreateInstance(string message) {
        object Result;
        Result = new EEnumerationError(message);
        return Result;
      }
      public virtual object CreateInstance(string message, System.Exception innerException) {
        object Result;
        Result = new EEnumerationError(message, innerException);
        return Result;
      }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.SysUtils")]
  public class EExternal : System.Exception {
    /// <summary>
    /// EExternal and EExternalException both initialize Elrevia.Vcl.Units.SysUtils. The second call
    /// finds the class constructor done and returns at once.
    /// </summary>
    static EExternal() {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SysUtils).TypeHandle);
    }
    public EExternal() : base() {
    }
    public EExternal(string message) : base(message) {
    }
    public EExternal(string message, System.Exception innerException) : base(message, innerException) {
    }
    /// <summary>
    /// Same forwarding as in the other root types: Self picks the class, and
    /// ExceptionHelper.CreateFmt builds the exception and returns it.
    /// </summary>
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public System.Exception CreateFmt(EExternal.MetaClass Self, [System.Runtime.InteropServices.InAttribute()] string Msg, [System.Runtime.InteropServices.InAttribute()] params object[] Args) {
      return Elrevia.Vcl.ExceptionHelper.CreateFmt(Self, Msg, Args);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public System.Exception CreateHelp(EExternal.MetaClass Self, [System.Runtime.InteropServices.InAttribute()] string Msg, int AHelpContext) {
      return Elrevia.Vcl.ExceptionHelper.CreateHelp(Self, Msg, AHelpContext);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public System.Exception CreateFmtHelp(EExternal.MetaClass Self, [System.Runtime.InteropServices.InAttribute()] string Msg, [System.Runtime.InteropServices.InAttribute()] object[] Args, int AHelpContext) {
      return Elrevia.Vcl.ExceptionHelper.CreateFmtHelp(Self, Msg, Args, AHelpContext);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public System.Exception CreateRes(EExternal.MetaClass Self, [System.Runtime.InteropServices.InAttribute()] string Msg) {
      return Elrevia.Vcl.ExceptionHelper.CreateRes(Self, Msg);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public System.Exception CreateResFmt(EExternal.MetaClass Self, [System.Runtime.InteropServices.InAttribute()] string Msg, [System.Runtime.InteropServices.InAttribute()] params object[] Args) {
      return Elrevia.Vcl.ExceptionHelper.CreateResFmt(Self, Msg, Args);
    }
    public void Free() {
      Elrevia.Delphi.TObjectHelper.Free(this);
    }
    [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
    public Elrevia.Delphi.ClassRef ClassType() {
      return Elrevia.Delphi.TObjectHelper.ClassType(this);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public string ClassName(EExternal.MetaClass Self) {
      return Elrevia.Delphi.TObjectHelper.ClassName(Self);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public bool ClassNameIs(EExternal.MetaClass Self, [System.Runtime.InteropServices.InAttribute()] string Name) {
      return Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
    static public Elrevia.Delphi.ClassRef ClassParent(EExternal.MetaClass Self) {
      return Elrevia.Delphi.TObjectHelper.ClassParent(Self);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public System.Type ClassInfo(EExternal.MetaClass Self) {
      return Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public bool InheritsFrom(EExternal.MetaClass Self, Elrevia.Delphi.ClassRef AClass) {
      return Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public MemberInfo MethodAddress(EExternal.MetaClass Self, [System.Runtime.InteropServices.InAttribute()] string AName) {
      return Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public string MethodName(EExternal.MetaClass Self, MemberInfo ACode) {
      return Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);
    }
    /// <summary>
    /// The field is looked up by AName in TObjectHelper and returned as object, so callers need to
    /// know the field's type in order to use the result.
    /// </summary>
    public object FieldAddress([System.Runtime.InteropServices.InAttribute()] string AName) {
      return Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
    }
    public void Dispatch(ref object Message) {
      Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
    }
    [System.Runtime.InteropServices.ComVisibleAttribute(false), System.CLSCompliantAttribute(false)]
    public class MetaClass : Elrevia.Delphi.ClassRef {
      /// <summary>
      /// EExternalException.MetaClass declares its own Instance with new. The two singletons are
      /// separate objects, and EExternal.MetaClass.Instance always refers to the base class
      /// reference.
      /// </summary>
      static public Elrevia.Vcl.EExternal.MetaClass Instance;
      /// <summary>
      /// Derived MetaClass constructors run this one first, so the handle briefly names EExternal
      /// before EExternalException.MetaClass overwrites it with its own type.
      /// </summary>
      public MetaClass() {
        FInstanceTypeHandle = typeof(EExternal).TypeHandle;
      }
      static MetaClass() {
        Instance = new Elrevia.Vcl.EExternal.MetaClass();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(EExternal).TypeHandle);
      }
      public virtual object CreateInstance() {
        object Result;
        Result = new EExternal();
        return Result;
      }
      public virtual object CreateInstance(string message) {
        object Result;
        Result = new EExternal(message);
        return Result;
      }
      public virtual object CreateInstance(string message, System.Exception innerException) {
        object Result;
        Result = new EExternal(message, innerException);
        return Result;
      }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.SysUtils")]
  public class EExternalException : Elrevia.Vcl.EExternal {
    static EExternalException() {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SysUtils).TypeHandle);
    }
    public EExternalException() : base() {
    }
    public EExternalException(string message) : base(message) {
    }
    public EExternalException(string message, System.Exception innerException) : base(message, innerException) {
    }
    [System.Runtime.InteropServices.ComVisibleAttribute(false), System.CLSCompliantAttribute(false)]
    public new class MetaClass : Elrevia.Vcl.EExternal.MetaClass {
      static public new Elrevia.Vcl.EExternalException.MetaClass Instance;
      public MetaClass() {
        // Overwrites the handle that the base constructor just set to EExternal. Without this
        // line, the class reference would stand for EExternal.
        FInstanceTypeHandle = typeof(EExternalException).TypeHandle;
        // Reading EExternal.MetaClass.Instance runs EExternal.MetaClass's static constructor first
        // if needed, so the parent singleton exists before this link is stored.
        FClassParent = Elrevia.Vcl.EExternal.MetaClass.Instance;
      }
      static MetaClass() {
        Instance = new Elrevia.Vcl.EExternalException.MetaClass();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(EExternalException).TypeHandle);
      }
      /// <summary>
      /// This is new virtual, not override, so the method is chosen by the static type of the
      /// reference. A call through a variable typed EExternal.MetaClass runs the base method and
      /// builds an EExternal, even when the object is EExternalException.MetaClass.Instance.
      /// </summary>
      public new virtual object CreateInstance() {
        object Result;
        Result = new EExternalException();
        return Result;
      }
      public new virtual object CreateInstance(string message) {
        object Result;
        Result = new EExternalException(message);
        return Result;
      }
      public new virtual object CreateInstance(string message, System.Exception innerException) {
        object Result;
        Result = new EExternalException(message, innerException);
        return Result;
      }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public class EFCreateError : Elrevia.Vcl.EFileStreamError {
    static EFCreateError() {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
    }
    public EFCreateError() : base() {
    }
    public EFCreateError(string message) : base(message) {
    }
    public EFCreateError(string message, System.Exception innerException) : base(message, innerException) {
    }
    [System.Runtime.InteropServices.ComVisibleAttribute(false), System.CLSCompliantAttribute(false)]
    public new class MetaClass : Elrevia.Vcl.EFileStreamError.MetaClass {
      static public new Elrevia.Vcl.EFCreateError.MetaClass Instance;
      /// <summary>
      /// Trace for new EFCreateError.MetaClass(). First EStreamError.jc's constructor runs. Next,
      /// EFileStreamError.MetaClass sets the handle to EFileStreamError and the parent to
      /// EStreamError.jc.biv. Last, this body sets the handle to EFCreateError and the parent to
      /// EFileStreamError.MetaClass.Instance.
      /// </summary>
      public MetaClass() {
        FInstanceTypeHandle = typeof(EFCreateError).TypeHandle;
        FClassParent = Elrevia.Vcl.EFileStreamError.MetaClass.Instance;
      }
      /// <summary>
      /// Creating Instance runs the constructor above, which reads
      /// EFileStreamError.MetaClass.Instance. That runs EFileStreamError's initialization, which
      /// includes Units.Classes, before EFCreateError's own class constructor is triggered on the
      /// next line.
      /// </summary>
      static MetaClass() {
        Instance = new Elrevia.Vcl.EFCreateError.MetaClass();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(EFCreateError).TypeHandle);
      }
      /// <summary>
      /// Hidden with new like the other derived MetaClasses. Only a call through an
      /// EFCreateError.MetaClass reference yields an EFCreateError, while a base-typed reference
      /// yields an EFileStreamError.
      /// </summary>
      public new virtual object CreateInstance() {
        object Result;
        Result = new EFCreateError();
        return Result;
      }
      public new virtual object CreateInstance(string message) {
        object Result;
        Result = new EFCreateError(message);
        return Result;
      }
      public new virtual object CreateInstance(string message, System.Exception innerException) {
        object Result;
        Result = new EFCreateError(message, innerException);
        return Result;
      }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public class EFilerError : Elrevia.Vcl.EStreamError {
    static EFilerError() {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
    }
    public EFilerError() : base() {
    }
    public EFilerError(string message) : base(message) {
    }
    public EFilerError(string message, System.Exception innerException) : base(message, innerException) {
    }
    [System.Runtime.InteropServices.ComVisibleAttribute(false), System.CLSCompliantAttribute(false)]
    public class MetaClass : Elrevia.Vcl.EStreamError.jc {
      static public Elrevia.Vcl.EFilerError.MetaClass Instance;
      public MetaClass() {
        FInstanceTypeHandle = typeof(EFilerError).TypeHandle;
        // EFilerError and EFileStreamError both take their parent link from
        // Elrevia.Vcl.EStreamError.jc.biv, so the two class references share the same parent
        // object.
        FClassParent = Elrevia.Vcl.EStreamError.jc.biv;
      }
      static MetaClass() {
        Instance = new Elrevia.Vcl.EFilerError.MetaClass();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(EFilerError).TypeHandle);
      }
      public virtual object CreateInstance() {
        object Result;
        Result = new EFilerError();
        return Result;
      }
      public virtual object CreateInstance(string message) {
        object Result;
        Result = new EFilerError(message);
        return Result;
      }
      public virtual object CreateInstance(string message, System.Exception innerException) {
        object Result;
        Result = new EFilerError(message, innerException);
        return Result;
      }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public class EFileStreamError : Elrevia.Vcl.EStreamError {
    static EFileStreamError() {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
    }
    public EFileStreamError() : base() {
    }
    public EFileStreamError(string message) : base(message) {
    }
    public EFileStreamError(string message, System.Exception innerException) : base(message, innerException) {
    }
    [System.Runtime.InteropServices.ComVisibleAttribute(false), System.CLSCompliantAttribute(false)]
    public class MetaClass : Elrevia.Vcl.EStreamError.jc {
      static public Elrevia.Vcl.EFileStreamError.MetaClass Instance;
      public MetaClass() {
        FInstanceTypeHandle = typeof(EFileStreamError).TypeHandle;
        // This value survives only on EFileStreamError.MetaClass itself. In the two derived class
        // references the derived constructor replaces it with EFileStreamError.MetaClass.Instance.
        FClassParent = Elrevia.Vcl.EStreamError.jc.biv;
      }
      static MetaClass() {
        Instance = new Elrevia.Vcl.EFileStreamError.MetaClass();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(EFileStreamError).TypeHandle);
      }
      public virtual object CreateInstance() {
        object Result;
        Result = new EFileStreamError();
        return Result;
      }
      public virtual object CreateInstance(string message) {
        object Result;
        Result = new EFileStreamError(message);
        return Result;
      }
      public virtual object CreateInstance(string message, System.Exception innerException) {
        object Result;
        Result = new EFileStreamError(message, innerException);
        return Result;
      }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public class EFOpenError : Elrevia.Vcl.EFileStreamError {
    static EFOpenError() {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Classes).TypeHandle);
    }
    public EFOpenError() : base() {
    }
    public EFOpenError(string message) : base(message) {
    }
    public EFOpenError(string message, System.Exception innerException) : base(message, innerException) {
    }
    [System.Runtime.InteropServices.ComVisibleAttribute(false), System.CLSCompliantAttribute(false)]
    public new class MetaClass : Elrevia.Vcl.EFileStreamError.MetaClass {
      static public new Elrevia.Vcl.EFOpenError.MetaClass Instance;
      public MetaClass() {
        FInstanceTypeHandle = typeof(EFOpenError).TypeHandle;
        // EFOpenError and EFCreateError point their FClassParent at the same
        // EFileStreamError.MetaClass.Instance object, so both report the same parent.
        FClassParent = Elrevia.Vcl.EFileStreamError.MetaClass.Instance;
      }
      static MetaClass() {
        Instance = new Elrevia.Vcl.EFOpenError.MetaClass();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(EFOpenError).TypeHandle);
      }
      /// <summary>
      /// Like EFCreateError's, this hides the base method rather than overriding it, so the
      /// reference type decides whether an EFOpenError or an EFileStreamError is built.
      /// </summary>
      public new virtual object CreateInstance() {
        object Result;
        Result = new EFOpenError();
        return Result;
      }
      public new virtual object CreateInstance(string message) {
        object Result;
        Result = new EFOpenError(message);
        return Result;
      }
      public new virtual object CreateInstance(string message, System.Exception innerException) {
        object Result;
        Result = new EFOpenError(message, innerException);
        return Result;
      }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.IniFiles")]
  public class EIniFileException : System.Exception {
    static EIniFileException() {
      // Initializes Elrevia.Vcl.Units.IniFiles before EIniFileException is first used, following
      // the same pattern as the other root exception types.
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.IniFiles).TypeHandle);
    }
    public EIniFileException() : base() {
    }
    public EIniFileException(string message) : base(message) {
    }
    public EIniFileException(string message, System.Exception innerException) : base(message, innerException) {
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public System.Exception CreateFmt(EIniFileException.MetaClass Self, [System.Runtime.InteropServices.InAttribute()] string Msg, [System.Runtime.InteropServices.InAttribute()] params object[] Args) {
      return Elrevia.Vcl.ExceptionHelper.CreateFmt(Self, Msg, Args);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public System.Exception CreateHelp(EIniFileException.MetaClass Self, [System.Runtime.InteropServices.InAttribute()] string Msg, int AHelpContext) {
      return Elrevia.Vcl.ExceptionHelper.CreateHelp(Self, Msg, AHelpContext);
    }
    /// <summary>
    /// The same rule as in EDatabaseError applies: Args must be given as an explicit array because
    /// AHelpContext comes after it.
    /// </summary>
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public System.Exception CreateFmtHelp(EIniFileException.MetaClass Self, [System.Runtime.InteropServices.InAttribute()] string Msg, [System.Runtime.InteropServices.InAttribute()] object[] Args, int AHelpContext) {
      return Elrevia.Vcl.ExceptionHelper.CreateFmtHelp(Self, Msg, Args, AHelpContext);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public System.Exception CreateRes(EIniFileException.MetaClass Self, [System.Runtime.InteropServices.InAttribute()] string Msg) {
      return Elrevia.Vcl.ExceptionHelper.CreateRes(Self, Msg);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public System.Exception CreateResFmt(EIniFileException.MetaClass Self, [System.Runtime.InteropServices.InAttribute()] string Msg, [System.Runtime.InteropServices.InAttribute()] params object[] Args) {
      return Elrevia.Vcl.ExceptionHelper.CreateResFmt(Self, Msg, Args);
    }
    public void Free() {
      Elrevia.Delphi.TObjectHelper.Free(this);
    }
    [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
    public Elrevia.Delphi.ClassRef ClassType() {
      return Elrevia.Delphi.TObjectHelper.ClassType(this);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public string ClassName(EIniFileException.MetaClass Self) {
      return Elrevia.Delphi.TObjectHelper.ClassName(Self);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public bool ClassNameIs(EIniFileException.MetaClass Self, [System.Runtime.InteropServices.InAttribute()] string Name) {
      return Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
    static public Elrevia.Delphi.ClassRef ClassParent(EIniFileException.MetaClass Self) {
      return Elrevia.Delphi.TObjectHelper.ClassParent(Self);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public System.Type ClassInfo(EIniFileException.MetaClass Self) {
      return Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public bool InheritsFrom(EIniFileException.MetaClass Self, Elrevia.Delphi.ClassRef AClass) {
      return Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public MemberInfo MethodAddress(EIniFileException.MetaClass Self, [System.Runtime.InteropServices.InAttribute()] string AName) {
      return Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public string MethodName(EIniFileException.MetaClass Self, MemberInfo ACode) {
      return Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);
    }
    public object FieldAddress([System.Runtime.InteropServices.InAttribute()] string AName) {
      return Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
    }
    public void Dispatch(ref object Message) {
      Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
    }
    [System.Runtime.InteropServices.ComVisibleAttribute(false), System.CLSCompliantAttribute(false)]
    public class MetaClass : Elrevia.Delphi.ClassRef {
      static public Elrevia.Vcl.EIniFileException.MetaClass Instance;
      public MetaClass() {
        FInstanceTypeHandle = typeof(EIniFileException).TypeHandle;
      }
      static MetaClass() {
        // Instance is stored before the exception type's class constructor is triggered, so code
        // reached through Units.IniFiles that reads Instance on this thread finds it already set.
        Instance = new Elrevia.Vcl.EIniFileException.MetaClass();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(EIniFileException).TypeHandle);
      }
      public virtual object CreateInstance() {
        object Result;
        Result = new EIniFileException();
        return Result;
      }
      public virtual object CreateInstance(string message) {
        object Result;
        Result = new EIniFileException(message);
        return Result;
      }
      public virtual object CreateInstance(string message, System.Exception innerException) {
        object Result;
        Result = new EIniFileException(message, innerException);
        return Result;
      }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Math")]
  public class EInvalidArgument : System.ArithmeticException {
    static EInvalidArgument() {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Math).TypeHandle);
    }
    public EInvalidArgument() : base() {
    }
    public EInvalidArgument(string message) : base(message) {
    }
    public EInvalidArgument(string message, System.Exception innerException) : base(message, innerException) {
    }
    [System.Runtime.InteropServices.ComVisibleAttribute(false), System.CLSCompliantAttribute(false)]
    public class MetaClass : Elrevia.Delphi.ClassRef {
      static public Elrevia.Vcl.EInvalidArgument.MetaClass Instance;
      public MetaClass() {
        FInstanceTypeHandle = typeof(EInvalidArgument).TypeHandle;
      }
      static MetaClass() {
        Instance = new Elrevia.Vcl.EInvalidArgument.MetaClass();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(EInvalidArgument).TypeHandle);
      }
      public virtual object CreateInstance() {
        object Result;
        Result = new EInvalidArgument();
        return Result;
      }
      public virtual object CreateInstance(string message) {
        object Result;
        Result = new EInvalidArgument(message);
        return Result;
      }
      public virtual object CreateInstance(string message, System.Exception innerException) {
        object Result;
        Result = new EInvalidArgument(message, innerException);
        return Result;
      }
    }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Graphics")]
  public class EInvalidGraphic : System.Exception {
    static EInvalidGraphic() {
      // Initializes Elrevia.Vcl.Units.Graphics, so loading EInvalidGraphic also pulls in that
      // unit's static state.
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
    }
    public EInvalidGraphic() : base() {
    }
    public EInvalidGraphic(string message) : base(message) {
    }
    public EInvalidGraphic(string message, System.Exception innerException) : base(message, innerException) {
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public System.Exception CreateFmt(EInvalidGraphic.MetaClass Self, [System.Runtime.InteropServices.InAttribute()] string Msg, [System.Runtime.InteropServices.InAttribute()] params object[] Args) {
      return Elrevia.Vcl.ExceptionHelper.CreateFmt(Self, Msg, Args);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public System.Exception CreateHelp(EInvalidGraphic.MetaClass Self, [System.Runtime.InteropServices.InAttribute()] string Msg, int AHelpContext) {
      return Elrevia.Vcl.ExceptionHelper.CreateHelp(Self, Msg, AHelpContext);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public System.Exception CreateFmtHelp(EInvalidGraphic.MetaClass Self, [System.Runtime.InteropServices.InAttribute()] string Msg, [System.Runtime.InteropServices.InAttribute()] object[] Args, int AHelpContext) {
      return Elrevia.Vcl.ExceptionHelper.CreateFmtHelp(Self, Msg, Args, AHelpContext);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public System.Exception CreateRes(EInvalidGraphic.MetaClass Self, [System.Runtime.InteropServices.InAttribute()] string Msg) {
      return Elrevia.Vcl.ExceptionHelper.CreateRes(Self, Msg);
    }
    /// <summary>
    /// Msg and Args go on unchanged to ExceptionHelper.CreateResFmt, and because Args is params a
    /// caller can list the values inline.
    /// </summary>
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public System.Exception CreateResFmt(EInvalidGraphic.MetaClass Self, [System.Runtime.InteropServices.InAttribute()] string Msg, [System.Runtime.InteropServices.InAttribute()] params object[] Args) {
      return Elrevia.Vcl.ExceptionHelper.CreateResFmt(Self, Msg, Args);
    }
    public void Free() {
      Elrevia.Delphi.TObjectHelper.Free(this);
    }
    [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
    public Elrevia.Delphi.ClassRef ClassType() {
      return Elrevia.Delphi.TObjectHelper.ClassType(this);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public string ClassName(EInvalidGraphic.MetaClass Self) {
      return Elrevia.Delphi.TObjectHelper.ClassName(Self);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public bool ClassNameIs(EInvalidGraphic.MetaClass Self, [System.Runtime.InteropServices.InAttribute()] string Name) {
      return Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
    static public Elrevia.Delphi.ClassRef ClassParent(EInvalidGraphic.MetaClass Self) {
      return Elrevia.Delphi.TObjectHelper.ClassParent(Self);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public System.Type ClassInfo(EInvalidGraphic.MetaClass Self) {
      return Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public bool InheritsFrom(EInvalidGraphic.MetaClass Self, Elrevia.Delphi.ClassRef AClass) {
      return Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public MemberInfo MethodAddress(EInvalidGraphic.MetaClass Self, [System.Runtime.InteropServices.InAttribute()] string AName) {
      return Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);
    }
    [Elrevia.Delphi.TMethodAttribute(4u)]
    static public string MethodName(EInvalidGraphic.MetaClass Self, MemberInfo ACode) {
      return Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);
    }
    public object FieldAddress([System.Runtime.InteropServices.InAttribute()] string AName) {
      return Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
    }
    /// <summary>
    /// As in the other root types, Message is passed by ref and may come back changed after
    /// TObjectHelper.Dispatch.
    /// </summary>
    public void Dispatch(ref object Message) {
      Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
    }
    [System.Runtime.InteropServices.ComVisibleAttribute(false), System.CLSCompliantAttribute(false)]
    public class MetaClass : Elrevia.Delphi.ClassRef {
      static public Elrevia.Vcl.EInvalidGraphic.MetaClass Instance;
      public MetaClass() {
        FInstanceTypeHandle = typeof(EInvalidGraphic).TypeHandle;
      }
      /// <summary>
      /// Same order as in the other MetaClasses: Instance first, then the exception type's class
      /// constructor, which reaches Elrevia.Vcl.Units.Graphics.
      /// </summary>
      static MetaClass() {
        Instance = new Elrevia.Vcl.EInvalidGraphic.MetaClass();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(EInvalidGraphic).TypeHandle);
      }
      public virtual object CreateInstance() {
        object Result;
        Result = new EInvalidGraphic();
        return Result;
      }
      public virtual object CreateInstance(string message) {
        object Result;
        Result = new EInvalidGraphic(message);
        return Result;
      }
      /// <summary>
      /// Builds the exception with innerException kept as its InnerException, returned as object,
      /// so callers cast it before throwing.
      /// </summary>
      public virtual object CreateInstance(string message, System.Exception innerException) {
        object Result;
        Result = new EInvalidGraphic(message, innerException);
        return Result;
      }
    }
  }
}
