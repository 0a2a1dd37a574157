/*
 * Gives any object Delphi-style TObject operations through static helpers built on .NET
 * reflection: freeing, class identity and names, inheritance checks, method and field lookup by
 * name, and message dispatch. The instance wrappers at the end forward to these helpers with
 * FInstance. The helpers share state and hooks on Units.System: the free and class-name hooks,
 * TraditionalClassNames, ProxySystemSupport, CurrentException and msgCache. Dispatch walks the
 * runtime type toward its bases and invokes the first handler cached for the message's id. If no
 * class has one, it falls back to a default handler. TTime maps to TDateTime.
 */
using System;
using System.Collections;
using System.Security;
using System.Security.Cryptography;
using System.Reflection;
using System.Runtime.InteropServices;

namespace Elrevia.Delphi
{
    [TUnitName("Elrevia.Delphi.System")]
    [CLSCompliant(false), ComVisible(false)]
    [TClassHelper(typeof(object))]
    public partial class TObjectHelper: TClassHelperBase
    {
      [TMethod(TMethodKinds.mkProcedure)]
      public static void Free(object Self)
      {
        // Null and objects that are not IDisposable are left untouched. Otherwise
        // IFreeNotify.BeforeFree runs first, then the global VCLFreeNotify hook, and Dispose runs
        // last, so both listeners see the object before it is disposed.
        if (Self != null && Self is IDisposable)
        {
          IFreeNotify Intf = Self as IFreeNotify;
          if (Intf != null) { Intf.BeforeFree(); Intf = null; }
          if (Units.System.VCLFreeNotify != null)
            Units.System.VCLFreeNotify(Self);
          ((IDisposable)Self).Dispose();
        }
      }
      [TMethod(TMethodKinds.mkProcedure)]
      public static ClassRef ClassType(object Self)
      {
        // Goes from object to class, then to its Type, then to the type handle, and back to a
        // ClassRef, so the result stands for the runtime type of Self.
        ClassRef _Result = Units.System.TypeHandleToClass(ClassInfo(Units.System.ObjectToClass(Self)).TypeHandle);
        return _Result;
      }
      [TMethod(TMethodKinds.mkClassProcedure)]
      public static string ClassName(ClassRef Self)
      {
        Type _Type = Self.InstanceType();
        string _Result = _Type.Name;
        // With the flag off, the plain .NET name is returned, e.g. "Object". With it on, three
        // types get Delphi names, and the VCLGetClassName hook then receives both the type and
        // that name and has the last word.
        if (Units.System.TraditionalClassNames)
        {
          if (_Type.Equals(typeof(object)))
            _Result = "TObject";
          else if (_Type.Equals(typeof(Guid)))
            _Result = "TGUID";
          else if (_Type.Equals(typeof(ClassRef)))
            _Result = "TClass";
          if (Units.System.VCLGetClassName != null)
            _Result = Units.System.VCLGetClassName(_Type, _Result);
        }
        return _Result;
      }
      [TMethod(TMethodKinds.mkClassProcedure)]
      public static bool ClassNameIs(ClassRef Self, [In] string Name)
      {
        // The comparison ignores case, so with traditional names on, "tobject" matches the class
        // of object.
        bool _Result = String.Compare(ClassName(Self), Name, true) == 0;
        return _Result;
      }
      [TMethod(TMethodKinds.mkClassProcedure)]
      public static ClassRef ClassParent(ClassRef Self)
      {
        ClassRef _Result = Self.ClassParent();
        return _Result;
      }
      [TMethod(TMethodKinds.mkClassProcedure)]
      public static Type ClassInfo(ClassRef Self)
      {
        Type _Result = Self.InstanceType();
        return _Result;
      }
      [TMethod(TMethodKinds.mkClassProcedure)]
      public static bool InheritsFrom(ClassRef Self, ClassRef AClass)
      {
        bool _Result = false;
        // A null on either side yields false instead of throwing.
        if (Self == null || AClass == null) { }
        else
        {
          Type cSelf = ClassInfo(Self);
          Type cAClas = ClassInfo(AClass);
          // True when AClass is the same type as Self, a base of it, or an interface it
          // implements.
          _Result = cAClas.IsAssignableFrom(cSelf);
        }
        return _Result;
      }
      [TMethod(TMethodKinds.mkClassProcedure)]
      public static MemberInfo MethodAddress(ClassRef Self, [In] string AName)
      {
        Type _Type;
        MemberInfo _Result = null;
        // ProxySystemSupport gets the first chance to resolve the name. Reflection is used only
        // when there is no proxy or the proxy returns false. A null or empty name gives null.
        if (Units.System.ProxySystemSupport == null || !Units.System.ProxySystemSupport.GetMethodAddress(Self, AName, out _Result))
        {
          try { _Result = AName?.Length > 0 ? Self.InstanceType().GetMethod(AName, BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.InvokeMethod) : null; }
          catch (AmbiguousMatchException ex)
          {
            // The ambiguity exception is recorded only while the fallback search runs and is not
            // rethrown.
            Units.System.CurrentException = ex;
            // Overloads make GetMethod ambiguous, so search each class alone from the most derived
            // upward; the first class declaring the name wins, with the first of its overloads.
            for (_Type = Self.InstanceType(); _Result == null && _Type != null; _Result = Array.Find(_Type.GetMethods(BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.DeclaredOnly | BindingFlags.InvokeMethod), m => m.Name == AName), _Type = _Type.BaseType)
            { }
            Units.System.CurrentException = null;
          }
        }
        return _Result;
      }
      [TMethod(TMethodKinds.mkClassProcedure)]
      public static string MethodName(ClassRef Self, MemberInfo ACode)
      {
        string _Result;
        // Returns "" for null or nameless members, and for those whose declaring type is neither
        // Self's type nor a base of it, so a method of an unrelated class never yields a name.
        if (ACode == null || !(ACode.Name != "") || ACode.DeclaringType == null
          || !ACode.DeclaringType.Equals(ClassInfo(Self)) && !ACode.DeclaringType.IsAssignableFrom(ClassInfo(Self)))
          _Result = "";
        else
          _Result = ACode.Name;
        return _Result;
      }
      [TMethod(TMethodKinds.mkProcedure)]
      public static object FieldAddress(object Self, [In] string AName)
      {
        object _Result;
        // Returns the FieldInfo rather than the field's value. The one-argument GetField finds
        // only public fields.
        if (AName?.Length > 0) _Result = Self.GetType().GetField(AName);
        else _Result = null;
        return _Result;
      }
      [TMethod(TMethodKinds.mkProcedure)]
      public static void Dispatch(object Self, ref object Message)
      {
        // Dynamic dispatcher does not use pool of parameters arrays, 
        // which requires almost every Invoke use new array to encapsulate its arguments;
        // optimize it manually creating one array instance and refilling it on every call!
        const int _MAX_Parameters = 1;
        object _Message = Message;
        // The message's type id selects the handler entry in each class's cache.
        int _dmtId = Units.System.msgTypeId(_Message);
        Type _Self = Self.GetType();

        // invoke the instance method;
        // look for the HM-handling-method in the class hierarchy of Self-object, walking upper and upper
        Object[] _Parameters = new object[_MAX_Parameters];
        MethodInfo mi, _mbh = null;
        Type _PT;
        bool changed;
        if (_Self != null)
          do
          {
            // The cache is created lazily, shared by all types and keyed by type handle, so each
            // class's handler table is built once and then reused.
            if (Units.System.msgCache == null)
              Units.System.msgCache = new Hashtable();
            Units.System.DelphiDMTCacheItemClass _Meths = (Units.System.DelphiDMTCacheItemClass)Units.System.msgCache[_Self.TypeHandle];
            if (_Meths == null)
            {
              _Meths = new Units.System.DelphiDMTCacheItemClass(_Self);
              Units.System.msgCache[_Self.TypeHandle] = _Meths;
            }

            // Classes are tried from the most derived upward, so a handler in a subclass takes
            // precedence over one in its base.
            if ((mi = _Meths[_dmtId]) != null)
            {
              // A by-ref parameter is unwrapped to its element type so that the type check
              // compares against the message type itself.
              _PT = mi.GetParameters()[0].ParameterType;
              if (_PT.IsByRef)
                _PT = _PT.GetElementType();
              changed = false;

              if (_PT.IsInstanceOfType(_Message))
              {
                _Parameters[0] = _Message;
              }
              else
              {
                // A message of another type is converted using invariant culture, e.g. an int 5
                // given to a handler taking long becomes 5L. A failed conversion throws before the
                // handler runs.
                changed = true;
                _Parameters[0] = Convert.ChangeType(_Message, _PT, global::System.Globalization.NumberFormatInfo.InvariantInfo);
              }
              try
              {
                mi.Invoke(Self, _Parameters);
              }
              catch (Exception _E)
              {
                Units.System.CurrentException = _E;
                // Reflection wraps handler exceptions, so they are unwrapped to the innermost one
                // before rethrowing, while CurrentException keeps the outer wrapper.
                while (_E is TargetInvocationException && (_E as TargetInvocationException).InnerException != null)
                  _E = (_E as TargetInvocationException).InnerException;
                throw _E;
              }
              // Invoke copies by-ref results back into slot 0. These are handed back only when no
              // conversion was made, so the caller's Message never changes to the converted type.
              if (!changed)
                Message = _Parameters[0];
              return;
            }

            //
            // "default" method for above class
            //
            if (_mbh == null)
              _mbh = _Meths.DefaultHandlerMethod;

            // A default handler found on a class is kept before moving to its base, so the most
            // derived class that supplies one wins.
            _Self = _Self.BaseType;

          } while (_Self != null);

        // method not found, call default handler
        if (_mbh != null)
        {
          // The default handler gets the unconverted message, and its slot is copied back without
          // checks.
          _Parameters[0] = _Message;
          try
          {
            _mbh.Invoke(Self, _Parameters);
          }
          catch (Exception _E)
          {
            Units.System.CurrentException = _E;
            while (_E is TargetInvocationException && (_E as TargetInvocationException).InnerException != null)
              _E = (_E as TargetInvocationException).InnerException;
            throw _E;
          }
          Message = _Parameters[0];
        }
      }
      // naming convention: object="TObject", method="Dispatch"
      //<-- Elrevia.Delphi.System.TObject.Dispatch
      [TMethod(TMethodKinds.mkFunction)]
      public void TObjectDispatch(ref object Message)
      {
        // The instance wrappers apply the static helpers to FInstance, the object this helper
        // wraps.
        Dispatch(FInstance, ref Message);
      }
      // naming convention: object="TObject", method="FieldAddress"
      //<-- Elrevia.Delphi.System.TObject.FieldAddress
      [TMethod(TMethodKinds.mkFunction)]
      public object TObjectFieldAddress([In] string AName)
      {
        object _Result = FieldAddress(FInstance, AName);
        return _Result;
      }
      // naming convention: object="TObject", method="ClassType"
      //<-- Elrevia.Delphi.System.TObject.ClassType
      [TMethod(TMethodKinds.mkFunction)]
      public ClassRef TObjectClassType()
      {
        ClassRef _Result = ClassType(FInstance);
        return _Result;
      }
      // naming convention: object="TObject", method="Free"
      //<-- Elrevia.Delphi.System.TObject.Free
      [TMethod(TMethodKinds.mkFunction)]
      public void TObjectFree()
      {
        Free(FInstance);
      }
    }

	[TAlias(typeof(TDateTime))]
	public class TTime : TUniqueTypeModifier
	{
		/// <summary>
		/// Returns TDateTime, the same type named in the TAlias attribute.
		/// </summary>
		public static Type GetImplType()
		{
			Type result = typeof(TDateTime);
			return result;
		}
	}
}
