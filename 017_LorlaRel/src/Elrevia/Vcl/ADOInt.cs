/*
 * Creates COM objects and answers class queries for four classes, each pairing two static
 * factories with a set of object and class queries. `_Create` makes a local COM object through
 * `ComObj.CreateComObject`, and `CreateRemote` makes one on a named machine through
 * `ComObj.CreateRemoteComObject`. Both parse a class ID from an embedded Base64 Unicode string and
 * cast the result to the matching interface. The object and class queries are forwarded to
 * `Elrevia.Delphi.TObjectHelper`, and the class-level ones take a nested metaclass as `Self`.
 * Touching a metaclass fills its singleton `Instance` and then forces the outer class's static
 * constructor, which in turn forces the `ADOInt` unit class's static constructor.
 */
using io=System.IO;
using Elrevia.Delphi;
using System.Windows.Forms;
using System.Reflection;
using System.Runtime.InteropServices;
using System;

namespace Elrevia.Vcl
{
  /// <summary>
  /// Factory and query surface for the command object; the COM object itself is reached through the
  /// `_Command` interface that `_Create` or `CreateRemote` returns, since a `CoCommand` instance
  /// holds no fields.
  /// </summary>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.ADOInt")]
  public class CoCommand
  {
    /// <summary>
    /// Forces the unit class's static constructor to run before the first use of any `CoCommand`
    /// member, so that setup is in place first; `RunClassConstructor` does nothing if that
    /// constructor has already run.
    /// </summary>
    static CoCommand()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.ADOInt).TypeHandle);
    }
    /// <summary>
    /// Holds no state; instances serve the instance-level queries below and are what
    /// `CommandMetaclass.CreateCommand` returns.
    /// </summary>
    public CoCommand()
    {
    }
    /// <summary>
    /// The class ID string is decoded and parsed afresh on every call. The `Guid` constructor
    /// throws `FormatException` if the decoded text is not a GUID. The cast throws
    /// `InvalidCastException` if the created object does not implement `_Command`, while a null
    /// result passes through as null.
    /// </summary>
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static _Command _Create(CoCommand.CommandMetaclass Self)
    {
      _Command result;
      result = ((_Command)Elrevia.Vcl.Units.ComObj.CreateComObject(new System.Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAANQAwADcALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="))));
      return result;
    }
    /// <summary>
    /// Works like `_Create` with the identical encoded class ID, but has `CreateRemoteComObject`
    /// create the object on `MachineName`, so the same cast and parse rules apply.
    /// </summary>
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static _Command CreateRemote(CoCommand.CommandMetaclass Self, [System.Runtime.InteropServices.InAttribute()]string MachineName)
    {
      _Command result;
      result = ((_Command)Elrevia.Vcl.Units.ComObj.CreateRemoteComObject(MachineName, new System.Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAANQAwADcALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="))));
      return result;
    }
    /// <summary>
    /// Hands this managed instance to `TObjectHelper.Free`; any COM object obtained from `_Create`
    /// is separate and is not reached from here.
    /// </summary>
    public void Free()
    {
      Elrevia.Delphi.TObjectHelper.Free(this);
    }
    /// <summary>
    /// Instance-level counterpart of the static class queries: it passes `this` rather than a
    /// metaclass, so it reports the runtime class of this object.
    /// </summary>
    [return: Elrevia.Delphi.TAliasTypeAttribute(typeof(Elrevia.Delphi.ClassRef))]
    public Elrevia.Delphi.ClassRef ClassType()
    {
      Elrevia.Delphi.ClassRef result;
      result = Elrevia.Delphi.TObjectHelper.ClassType(this);
      return result;
    }
    /// <summary>
    /// The class-level methods from here on take the metaclass object as `Self` in place of an
    /// instance and pass it unchanged to the `TObjectHelper` method of the same name. They can
    /// therefore be called with `CommandMetaclass.Instance` before any `CoCommand` exists.
    /// </summary>
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static string ClassName(CoCommand.CommandMetaclass Self)
    {
      string result;
      result = Elrevia.Delphi.TObjectHelper.ClassName(Self);
      return result;
    }
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static bool ClassNameIs(CoCommand.CommandMetaclass Self, [System.Runtime.InteropServices.InAttribute()]string Name)
    {
      bool result;
      result = Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
      return result;
    }
    [Elrevia.Delphi.TMethodAttribute(4)]
    [return: Elrevia.Delphi.TAliasTypeAttribute(typeof(Elrevia.Delphi.ClassRef))]
    public static Elrevia.Delphi.ClassRef ClassParent(CoCommand.CommandMetaclass Self)
    {
      Elrevia.Delphi.ClassRef result;
      result = Elrevia.Delphi.TObjectHelper.ClassParent(Self);
      return result;
    }
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static System.Type ClassInfo(CoCommand.CommandMetaclass Self)
    {
      System.Type result;
      result = Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
      return result;
    }
    /// <summary>
    /// `AClass` is any `ClassRef`, so this can test against metaclasses of other classes as well as
    /// this one.
    /// </summary>
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static bool InheritsFrom(CoCommand.CommandMetaclass Self, Elrevia.Delphi.ClassRef AClass)
    {
      bool result;
      result = Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
      return result;
    }
    /// <summary>
    /// Forms a lookup pair with `MethodName`: this maps a method name to reflection `MemberInfo`,
    /// and `MethodName` maps a `MemberInfo` back to a name.
    /// </summary>
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static System.Reflection.MemberInfo MethodAddress(CoCommand.CommandMetaclass Self, [System.Runtime.InteropServices.InAttribute()]string AName)
    {
      System.Reflection.MemberInfo result;
      result = Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);
      return result;
    }
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static string MethodName(CoCommand.CommandMetaclass Self, System.Reflection.MemberInfo ACode)
    {
      string result;
      result = Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);
      return result;
    }
    /// <summary>
    /// Looks a field up by name on this instance, so unlike the static queries it needs an existing
    /// object; the result comes back untyped as `object`.
    /// </summary>
    public object FieldAddress([System.Runtime.InteropServices.InAttribute()]string AName)
    {
      object result;
      result = Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
      return result;
    }
    /// <summary>
    /// `Message` is passed by `ref`, so any replacement value the helper assigns is visible to the
    /// caller afterwards.
    /// </summary>
    public void Dispatch(ref object Message)
    {
      Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
    }
    /// <summary>
    /// Class-reference type for `CoCommand`; its shared `Instance` stands for the class itself
    /// wherever the static methods above expect `Self`.
    /// </summary>
    [System.CLSCompliant(false)]
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public class CommandMetaclass : Elrevia.Delphi.ClassRef
    {
      /// <summary>
      /// Set by the static constructor below before anything else in this type runs; callers pass
      /// it as `Self` to the `CoCommand` class-level methods.
      /// </summary>
      public static Elrevia.Vcl.CoCommand.CommandMetaclass Instance;
      public CommandMetaclass()
      {
        // Stores `CoCommand`'s type handle in the `FInstanceTypeHandle` field inherited from
        // `ClassRef`, so every instance of this metaclass, not only `Instance`, refers to
        // `CoCommand`.
        this.FInstanceTypeHandle = typeof(Elrevia.Vcl.CoCommand).TypeHandle;
      }
      static CommandMetaclass()
      {
        // `Instance` is assigned before the outer constructor is forced on the next line, so it is
        // already non-null while `CoCommand`'s and then the unit's static constructors run.
        Elrevia.Vcl.CoCommand.CommandMetaclass.Instance = new Elrevia.Vcl.CoCommand.CommandMetaclass();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.CoCommand).TypeHandle);
      }
      /// <summary>
      /// Returns a plain managed `CoCommand`, not a COM object; it is virtual so a derived
      /// metaclass can supply another object, and it is typed `object`, so callers cast the result.
      /// </summary>
      public virtual object CreateCommand()
      {
        object result;
        result = new Elrevia.Vcl.CoCommand();
        return result;
      }
    }
  }
  /// <summary>
  /// Same layout as `CoCommand`, applied to the connection object with its own encoded class ID;
  /// the factories return `_Connection`.
  /// </summary>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.ADOInt")]
  public class CoConnection
  {
    /// <summary>
    /// As in `CoCommand`, first use of this class forces the `ADOInt` unit class's static
    /// constructor.
    /// </summary>
    static CoConnection()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.ADOInt).TypeHandle);
    }
    public CoConnection()
    {
    }
    /// <summary>
    /// Each call decodes and parses the class ID again and casts the created object to
    /// `_Connection`; a non-GUID string or an object lacking that interface throws, and null passes
    /// through.
    /// </summary>
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static _Connection _Create(CoConnection.ConnectionMetaclass Self)
    {
      _Connection result;
      result = ((_Connection)Elrevia.Vcl.Units.ComObj.CreateComObject(new System.Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAANQAxADQALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="))));
      return result;
    }
    /// <summary>
    /// Uses the same encoded class ID as `_Create`, but the object is created on `MachineName`.
    /// </summary>
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static _Connection CreateRemote(CoConnection.ConnectionMetaclass Self, [System.Runtime.InteropServices.InAttribute()]string MachineName)
    {
      _Connection result;
      result = ((_Connection)Elrevia.Vcl.Units.ComObj.CreateRemoteComObject(MachineName, new System.Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAANQAxADQALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="))));
      return result;
    }
    /// <summary>
    /// Frees only this managed wrapper through `TObjectHelper`; connection objects from the
    /// factories are not held here.
    /// </summary>
    public void Free()
    {
      Elrevia.Delphi.TObjectHelper.Free(this);
    }
    [return: Elrevia.Delphi.TAliasTypeAttribute(typeof(Elrevia.Delphi.ClassRef))]
    public Elrevia.Delphi.ClassRef ClassType()
    {
      Elrevia.Delphi.ClassRef result;
      result = Elrevia.Delphi.TObjectHelper.ClassType(this);
      return result;
    }
    /// <summary>
    /// Class-level queries take `ConnectionMetaclass` as `Self` and forward it to `TObjectHelper`
    /// unchanged.
    /// </summary>
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static string ClassName(CoConnection.ConnectionMetaclass Self)
    {
      string result;
      result = Elrevia.Delphi.TObjectHelper.ClassName(Self);
      return result;
    }
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static bool ClassNameIs(CoConnection.ConnectionMetaclass Self, [System.Runtime.InteropServices.InAttribute()]string Name)
    {
      bool result;
      result = Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
      return result;
    }
    [Elrevia.Delphi.TMethodAttribute(4)]
    [return: Elrevia.Delphi.TAliasTypeAttribute(typeof(Elrevia.Delphi.ClassRef))]
    public static Elrevia.Delphi.ClassRef ClassParent(CoConnection.ConnectionMetaclass Self)
    {
      Elrevia.Delphi.ClassRef result;
      result = Elrevia.Delphi.TObjectHelper.ClassParent(Self);
      return result;
    }
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static System.Type ClassInfo(CoConnection.ConnectionMetaclass Self)
    {
      System.Type result;
      result = Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
      return result;
    }
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static bool InheritsFrom(CoConnection.ConnectionMetaclass Self, Elrevia.Delphi.ClassRef AClass)
    {
      bool result;
      result = Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
      return result;
    }
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static System.Reflection.MemberInfo MethodAddress(CoConnection.ConnectionMetaclass Self, [System.Runtime.InteropServices.InAttribute()]string AName)
    {
      System.Reflection.MemberInfo result;
      result = Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);
      return result;
    }
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static string MethodName(CoConnection.ConnectionMetaclass Self, System.Reflection.MemberInfo ACode)
    {
      string result;
      result = Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);
      return result;
    }
    public object FieldAddress([System.Runtime.InteropServices.InAttribute()]string AName)
    {
      object result;
      result = Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
      return result;
    }
    /// <summary>
    /// The message is passed by `ref`, so a value the helper writes back replaces the caller's.
    /// </summary>
    public void Dispatch(ref object Message)
    {
      Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
    }
    /// <summary>
    /// Class reference for `CoConnection`, used as `Self` in the static queries above.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    [System.CLSCompliant(false)]
    public class ConnectionMetaclass : Elrevia.Delphi.ClassRef
    {
      public static Elrevia.Vcl.CoConnection.ConnectionMetaclass Instance;
      public ConnectionMetaclass()
      {
        // Binds every `ConnectionMetaclass` to `CoConnection` through the inherited type-handle
        // field.
        this.FInstanceTypeHandle = typeof(Elrevia.Vcl.CoConnection).TypeHandle;
      }
      static ConnectionMetaclass()
      {
        // Fills `Instance` first, then forces `CoConnection`'s static constructor, which in turn
        // forces the unit's.
        Elrevia.Vcl.CoConnection.ConnectionMetaclass.Instance = new Elrevia.Vcl.CoConnection.ConnectionMetaclass();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.CoConnection).TypeHandle);
      }
      /// <summary>
      /// Builds a managed `CoConnection` rather than a COM connection; override it in a derived
      /// metaclass to change what is built.
      /// </summary>
      public virtual object CreateConnection()
      {
        object result;
        result = new Elrevia.Vcl.CoConnection();
        return result;
      }
    }
  }
  /// <summary>
  /// Parameter counterpart of `CoCommand`: the same factories and queries, with a different encoded
  /// class ID and results cast to `_Parameter`.
  /// </summary>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.ADOInt")]
  public class CoParameter
  {
    static CoParameter()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.ADOInt).TypeHandle);
    }
    public CoParameter()
    {
    }
    /// <summary>
    /// The encoded class ID is parsed on every call; the cast to `_Parameter` fails with
    /// `InvalidCastException` if the object does not implement it.
    /// </summary>
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static _Parameter _Create(CoParameter.ParameterMetaclass Self)
    {
      _Parameter result;
      result = ((_Parameter)Elrevia.Vcl.Units.ComObj.CreateComObject(new System.Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAANQAwAEIALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="))));
      return result;
    }
    /// <summary>
    /// Remote variant of `_Create` with the identical class ID string, creating the object on
    /// `MachineName`.
    /// </summary>
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static _Parameter CreateRemote(CoParameter.ParameterMetaclass Self, [System.Runtime.InteropServices.InAttribute()]string MachineName)
    {
      _Parameter result;
      result = ((_Parameter)Elrevia.Vcl.Units.ComObj.CreateRemoteComObject(MachineName, new System.Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAANQAwAEIALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="))));
      return result;
    }
    public void Free()
    {
      Elrevia.Delphi.TObjectHelper.Free(this);
    }
    [return: Elrevia.Delphi.TAliasTypeAttribute(typeof(Elrevia.Delphi.ClassRef))]
    public Elrevia.Delphi.ClassRef ClassType()
    {
      Elrevia.Delphi.ClassRef result;
      result = Elrevia.Delphi.TObjectHelper.ClassType(this);
      return result;
    }
    /// <summary>
    /// From here the static queries pass `ParameterMetaclass` as `Self` straight through to
    /// `TObjectHelper`.
    /// </summary>
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static string ClassName(CoParameter.ParameterMetaclass Self)
    {
      string result;
      result = Elrevia.Delphi.TObjectHelper.ClassName(Self);
      return result;
    }
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static bool ClassNameIs(CoParameter.ParameterMetaclass Self, [System.Runtime.InteropServices.InAttribute()]string Name)
    {
      bool result;
      result = Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
      return result;
    }
    [Elrevia.Delphi.TMethodAttribute(4)]
    [return: Elrevia.Delphi.TAliasTypeAttribute(typeof(Elrevia.Delphi.ClassRef))]
    public static Elrevia.Delphi.ClassRef ClassParent(CoParameter.ParameterMetaclass Self)
    {
      Elrevia.Delphi.ClassRef result;
      result = Elrevia.Delphi.TObjectHelper.ClassParent(Self);
      return result;
    }
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static System.Type ClassInfo(CoParameter.ParameterMetaclass Self)
    {
      System.Type result;
      result = Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
      return result;
    }
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static bool InheritsFrom(CoParameter.ParameterMetaclass Self, Elrevia.Delphi.ClassRef AClass)
    {
      bool result;
      result = Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
      return result;
    }
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static System.Reflection.MemberInfo MethodAddress(CoParameter.ParameterMetaclass Self, [System.Runtime.InteropServices.InAttribute()]string AName)
    {
      System.Reflection.MemberInfo result;
      result = Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);
      return result;
    }
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static string MethodName(CoParameter.ParameterMetaclass Self, System.Reflection.MemberInfo ACode)
    {
      string result;
      result = Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);
      return result;
    }
    /// <summary>
    /// Name-based field lookup on this parameter wrapper instance, returned as `object`.
    /// </summary>
    public object FieldAddress([System.Runtime.InteropServices.InAttribute()]string AName)
    {
      object result;
      result = Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
      return result;
    }
    public void Dispatch(ref object Message)
    {
      Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
    }
    /// <summary>
    /// Class reference for `CoParameter`; its `Instance` is the object to pass as `Self`.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    [System.CLSCompliant(false)]
    public class ParameterMetaclass : Elrevia.Delphi.ClassRef
    {
      public static Elrevia.Vcl.CoParameter.ParameterMetaclass Instance;
      public ParameterMetaclass()
      {
        this.FInstanceTypeHandle = typeof(Elrevia.Vcl.CoParameter).TypeHandle;
      }
      static ParameterMetaclass()
      {
        // `Instance` is non-null before the outer and unit static constructors are forced on the
        // next line.
        Elrevia.Vcl.CoParameter.ParameterMetaclass.Instance = new Elrevia.Vcl.CoParameter.ParameterMetaclass();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.CoParameter).TypeHandle);
      }
      /// <summary>
      /// Returns a new managed `CoParameter`, typed as `object`; a COM parameter comes only from
      /// `_Create` or `CreateRemote`.
      /// </summary>
      public virtual object CreateParameter()
      {
        object result;
        result = new Elrevia.Vcl.CoParameter();
        return result;
      }
    }
  }
  /// <summary>
  /// Recordset counterpart of the classes above, with its own encoded class ID and results cast to
  /// `_Recordset`.
  /// </summary>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.ADOInt")]
  public class CoRecordset
  {
    static CoRecordset()
    {
      System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.ADOInt).TypeHandle);
    }
    public CoRecordset()
    {
    }
    /// <summary>
    /// Decodes and parses the class ID on each call, creates the COM object locally, and casts it
    /// to `_Recordset`; parse and cast failures throw, and a null result stays null.
    /// </summary>
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static _Recordset _Create(CoRecordset.RecordsetMetaclass Self)
    {
      _Recordset result;
      result = ((_Recordset)Elrevia.Vcl.Units.ComObj.CreateComObject(new System.Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAANQAzADUALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="))));
      return result;
    }
    /// <summary>
    /// Same class ID as `_Create`, but the object is created on the machine named by `MachineName`.
    /// </summary>
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static _Recordset CreateRemote(CoRecordset.RecordsetMetaclass Self, [System.Runtime.InteropServices.InAttribute()]string MachineName)
    {
      _Recordset result;
      result = ((_Recordset)Elrevia.Vcl.Units.ComObj.CreateRemoteComObject(MachineName, new System.Guid(TextHelpers.DecodeBase64Unicode("ewAwADAAMAAwADAANQAzADUALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFAEEANAB9AA=="))));
      return result;
    }
    public void Free()
    {
      Elrevia.Delphi.TObjectHelper.Free(this);
    }
    [return: Elrevia.Delphi.TAliasTypeAttribute(typeof(Elrevia.Delphi.ClassRef))]
    public Elrevia.Delphi.ClassRef ClassType()
    {
      Elrevia.Delphi.ClassRef result;
      result = Elrevia.Delphi.TObjectHelper.ClassType(this);
      return result;
    }
    /// <summary>
    /// The recordset class queries take `RecordsetMetaclass` as `Self` and forward it to the
    /// same-named `TObjectHelper` methods.
    /// </summary>
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static string ClassName(CoRecordset.RecordsetMetaclass Self)
    {
      string result;
      result = Elrevia.Delphi.TObjectHelper.ClassName(Self);
      return result;
    }
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static bool ClassNameIs(CoRecordset.RecordsetMetaclass Self, [System.Runtime.InteropServices.InAttribute()]string Name)
    {
      bool result;
      result = Elrevia.Delphi.TObjectHelper.ClassNameIs(Self, Name);
      return result;
    }
    [Elrevia.Delphi.TMethodAttribute(4)]
    [return: Elrevia.Delphi.TAliasTypeAttribute(typeof(Elrevia.Delphi.ClassRef))]
    public static Elrevia.Delphi.ClassRef ClassParent(CoRecordset.RecordsetMetaclass Self)
    {
      Elrevia.Delphi.ClassRef result;
      result = Elrevia.Delphi.TObjectHelper.ClassParent(Self);
      return result;
    }
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static System.Type ClassInfo(CoRecordset.RecordsetMetaclass Self)
    {
      System.Type result;
      result = Elrevia.Delphi.TObjectHelper.ClassInfo(Self);
      return result;
    }
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static bool InheritsFrom(CoRecordset.RecordsetMetaclass Self, Elrevia.Delphi.ClassRef AClass)
    {
      bool result;
      result = Elrevia.Delphi.TObjectHelper.InheritsFrom(Self, AClass);
      return result;
    }
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static System.Reflection.MemberInfo MethodAddress(CoRecordset.RecordsetMetaclass Self, [System.Runtime.InteropServices.InAttribute()]string AName)
    {
      System.Reflection.MemberInfo result;
      result = Elrevia.Delphi.TObjectHelper.MethodAddress(Self, AName);
      return result;
    }
    [Elrevia.Delphi.TMethodAttribute(4)]
    public static string MethodName(CoRecordset.RecordsetMetaclass Self, System.Reflection.MemberInfo ACode)
    {
      string result;
      result = Elrevia.Delphi.TObjectHelper.MethodName(Self, ACode);
      return result;
    }
    public object FieldAddress([System.Runtime.InteropServices.InAttribute()]string AName)
    {
      object result;
      result = Elrevia.Delphi.TObjectHelper.FieldAddress(this, AName);
      return result;
    }
    /// <summary>
    /// Passes the caller's message by `ref` to the helper, so changes to it are seen on return.
    /// </summary>
    public void Dispatch(ref object Message)
    {
      Elrevia.Delphi.TObjectHelper.Dispatch(this, ref Message);
    }
    /// <summary>
    /// Class reference for `CoRecordset`, supplying the `Self` object for the static queries.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    [System.CLSCompliant(false)]
    public class RecordsetMetaclass : Elrevia.Delphi.ClassRef
    {
      public static Elrevia.Vcl.CoRecordset.RecordsetMetaclass Instance;
      public RecordsetMetaclass()
      {
        // Every `RecordsetMetaclass` records `CoRecordset`'s type handle, whether or not it is the
        // shared `Instance`.
        this.FInstanceTypeHandle = typeof(Elrevia.Vcl.CoRecordset).TypeHandle;
      }
      static RecordsetMetaclass()
      {
        // Order matters here as in the other metaclasses: the singleton is set before
        // `CoRecordset`'s static constructor, and through it the unit's, is forced.
        Elrevia.Vcl.CoRecordset.RecordsetMetaclass.Instance = new Elrevia.Vcl.CoRecordset.RecordsetMetaclass();
        System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.CoRecordset).TypeHandle);
      }
      /// <summary>
      /// Produces a managed `CoRecordset` wrapper typed as `object`, not a recordset COM object; it
      /// is virtual for derived metaclasses.
      /// </summary>
      public virtual object CreateRecordset()
      {
        object result;
        result = new Elrevia.Vcl.CoRecordset();
        return result;
      }
    }
  }
}
