/*
 * Gives a base object the Delphi TObject surface by forwarding every call to TObjectHelper.
 * Instance members pass the object itself, and static members pass a DelphiObject.ClassRef. The
 * nested ClassRef is the metaclass: its shared Instance stands for DelphiObject at run time, and
 * its Create builds new objects. The static constructors chain so that using ClassRef first runs
 * DelphiObject's class constructor, which in turn forces the System unit's class constructor.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace Delphi.Objects
{
    internal class DelphiObject
    {
        public DelphiObject()
        {
        }

        static DelphiObject()
        {
            // Runs the System unit's static initialisation before any member of this class can be
            // used, because every member here relies on TObjectHelper from that unit.
            RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
        }

        public void Release()
        {
            TObjectHelper.Free(this);
        }

        [return: TAliasType(typeof(Elrevia.Delphi.ClassRef))]
        public Elrevia.Delphi.ClassRef GetClassType()
        {
            // Returns the general Elrevia.Delphi.ClassRef type, while the static members below
            // take the narrower DelphiObject.ClassRef.
            return TObjectHelper.ClassType(this);
        }

        [TMethod(4u)]
        public static string GetClassName(DelphiObject.ClassRef classRef)
        {
            return TObjectHelper.ClassName(classRef);
        }

        [TMethod(4u)]
        public static bool ClassNameIs(DelphiObject.ClassRef classRef, [In] string name)
        {
            return TObjectHelper.ClassNameIs(classRef, name);
        }

        [TMethod(4u)]
        [return: TAliasType(typeof(Elrevia.Delphi.ClassRef))]
        public static Elrevia.Delphi.ClassRef GetClassParent(DelphiObject.ClassRef classRef)
        {
            return TObjectHelper.ClassParent(classRef);
        }

        [TMethod(4u)]
        public static Type GetClassInfo(DelphiObject.ClassRef classRef)
        {
            return TObjectHelper.ClassInfo(classRef);
        }

        [TMethod(4u)]
        public static bool InheritsFrom(DelphiObject.ClassRef classRef, Elrevia.Delphi.ClassRef parent)
        {
            return TObjectHelper.InheritsFrom(classRef, parent);
        }

        [TMethod(4u)]
        public static System.Reflection.MemberInfo GetMethodAddress(DelphiObject.ClassRef classRef, [In] string name)
        {
            return TObjectHelper.MethodAddress(classRef, name);
        }

        [TMethod(4u)]
        public static string GetMethodName(DelphiObject.ClassRef classRef, System.Reflection.MemberInfo method)
        {
            return TObjectHelper.MethodName(classRef, method);
        }

        public object GetFieldAddress([In] string name)
        {
            return TObjectHelper.FieldAddress(this, name);
        }

        public void Dispatch(ref object message)
        {
            TObjectHelper.Dispatch(this, ref message);
        }

        #region ClassRef

        [CLSCompliant(false)]
        [ComVisible(false)]
        public class ClassRef : Elrevia.Delphi.ClassRef
        {
            /// <summary>
            /// Shared metaclass value that callers can pass to the static class members above
            /// without building their own.
            /// </summary>
            public static DelphiObject.ClassRef Instance = new DelphiObject.ClassRef();

            public ClassRef()
            {
                // Records which instance type this metaclass describes, so helpers can tell which
                // class a ClassRef refers to.
                FInstanceTypeHandle = typeof(DelphiObject).TypeHandle;
            }

            static ClassRef()
            {
                // Touching the metaclass first runs DelphiObject's static constructor, which
                // brings in the System unit's static setup as well.
                RuntimeHelpers.RunClassConstructor(typeof(DelphiObject).TypeHandle);
            }

            /// <summary>
            /// Virtual so that a derived metaclass can return its own instance type. The result is
            /// typed as object, so callers must cast it.
            /// </summary>
            public virtual object Create()
            {
                object instance;
                instance = new DelphiObject();
                return instance;
            }
        }

        #endregion ClassRef
    }
}
