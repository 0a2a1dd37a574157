/*
 * Creates COM objects that are cast to _DBEngine, either on this machine or on a named one, and
 * gives the creator class Delphi-style class members. Both factory methods build the same GUID
 * from an encoded literal passed through cs.akt. The instance and class members forward to
 * TObjectHelper, and the nested MetaClass is the class reference that the static members receive
 * as Self.
 */
using System;
using Elrevia.Delphi;
using LorlaRel.Sys.Dao;
using Elrevia.Vcl;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Reflection;
using TClass = Elrevia.Delphi.ClassRef;

namespace LorlaRel.Sys.Dao
{
  [global::Elrevia.Delphi.TUnitName("LorlaRel.Sys.Dao.Int")]
  public class CoDBEngine
      {
      /// <summary>
      /// Runs the DaoConstants static constructor before any member of this class is used.
      /// </summary>
      static CoDBEngine()
      {
          RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.Sys.Dao.Units.DaoConstants).TypeHandle);
      }
      [global::Elrevia.Delphi.TMethodAttribute(4)]
      public static _DBEngine _Create(MetaClass Self)
      {
          // The GUID string comes from cs.akt applied to the encoded literal. The cast throws
          // InvalidCastException if the created object does not support _DBEngine.
          _DBEngine result = (_DBEngine)global::Elrevia.Vcl.Units.ComObj.CreateComObject(new System.Guid(cs.akt(@"ewAwADAAMAAwADAAMQAwADAALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA2AEQAMgBFA" +
              @"EEANAB9AA==")));
          return result;
      }
      
      [global::Elrevia.Delphi.TMethodAttribute(4)]
      public static _DBEngine CreateRemote(MetaClass Self, [In]string MachineName)
      {
          // Uses the same identifier as _Create. MachineName names the host on which the object is
          // created.
          _DBEngine result = (_DBEngine)global::Elrevia.Vcl.Units.ComObj.CreateRemoteComObject(MachineName, new System.Guid(cs.akt(@"ewAwADAAMAAwADAAMQAwADAALQAwADAAMAAwAC0AMAAwADEAMAAtADgAMAAwADAALQAwADAAQQBBADAAMAA" +
              @"2AEQAMgBFAEEANAB9AA==")));
          return result;
      }
      
      
      public void Free()
      {
          TObjectHelper.Free(this);
      }
      
      [return : global::Elrevia.Delphi.TAliasType(typeof(TClass))]
      public TClass ClassType()
      {
          return TObjectHelper.ClassType(this);
      }
      
      [global::Elrevia.Delphi.TMethodAttribute(4)]
      public static string ClassName(MetaClass Self)
      {
          return TObjectHelper.ClassName(Self);
      }
      
      [global::Elrevia.Delphi.TMethodAttribute(4)]
      public static bool ClassNameIs(MetaClass Self, [In]string Name)
      {
          return TObjectHelper.ClassNameIs(Self, Name);
      }
      
      [global::Elrevia.Delphi.TMethodAttribute(4)]
      [return : global::Elrevia.Delphi.TAliasType(typeof(TClass))]
      public static TClass ClassParent(MetaClass Self)
      {
          return TObjectHelper.ClassParent(Self);
      }
      
      [global::Elrevia.Delphi.TMethodAttribute(4)]
      public static System.Type ClassInfo(MetaClass Self)
      {
          return TObjectHelper.ClassInfo(Self);
      }
      
      [global::Elrevia.Delphi.TMethodAttribute(4)]
      public static bool InheritsFrom(MetaClass Self, TClass AClass)
      {
          return TObjectHelper.InheritsFrom(Self, AClass);
      }
      
      [global::Elrevia.Delphi.TMethodAttribute(4)]
      public static MemberInfo MethodAddress(MetaClass Self, [In]string AName)
      {
          return TObjectHelper.MethodAddress(Self, AName);
      }
      
      [global::Elrevia.Delphi.TMethodAttribute(4)]
      public static string MethodName(MetaClass Self, MemberInfo ACode)
      {
          return TObjectHelper.MethodName(Self, ACode);
      }
      
      public object FieldAddress([In]string AName)
      {
          return TObjectHelper.FieldAddress(this, AName);
      }
      
      public void Dispatch(ref object Message)
      {
          TObjectHelper.Dispatch(this, ref Message);
      }
      
      [global::System.CLSCompliant(false)]
      [global::System.Runtime.InteropServices.ComVisible(false)]
      public class MetaClass : TClass
      {
          public MetaClass()
          {
              this.FInstanceTypeHandle = typeof(CoDBEngine).TypeHandle;
          }

          static MetaClass()
          {
              // Makes sure CoDBEngine's static constructor, and through it the DaoConstants one,
              // has run once MetaClass is initialised.
              RuntimeHelpers.RunClassConstructor(typeof(CoDBEngine).TypeHandle);
          }
          public static MetaClass Instance = new MetaClass();
          
          public virtual object CreateInstance()
          {
                        // Creates a plain CoDBEngine object with new. No COM object is created
                        // here, unlike in _Create.
                        object result = new CoDBEngine();
                          return result;
          }
      }
    }
}
