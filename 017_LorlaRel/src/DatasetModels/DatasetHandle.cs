/*
 * Wraps a single integer uid that the only constructor sets, so a uid must be supplied whenever a
 * handle is created. Its instance and static methods forward to TObjectHelper, passing this handle
 * or a DatasetHandleClass reference. The nested DatasetHandleClass is the class reference whose
 * CreateInstance builds handles from a uid, and the static constructors chain so that GisDataSet
 * is initialized before this type is used.
 */
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace DatasetModels
{
    /// <summary>
    /// Handle identifying a dataset by its uid.
    /// </summary>
    internal class DatasetHandle
    {
        /// <summary>
        /// Public and writable, so the value given to the constructor can be replaced later by any
        /// holder of the handle.
        /// </summary>
        public int Uid;

        public DatasetHandle([In] int uid)
        {
            Uid = uid;
        }

        static DatasetHandle()
        {
            // Runs the GisDataSet static constructor at most once, before any DatasetHandle member
            // or instance is used.
            RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisDataSet).TypeHandle);
        }

        public void FreeInstance()
        {
            TObjectHelper.Free(this);
        }

        public ClassRef GetClassType()
        {
            return TObjectHelper.ClassType(this);
        }

        public static string GetClassName(DatasetHandle.DatasetHandleClass classRef)
        {
            return TObjectHelper.ClassName(classRef);
        }

        public static bool IsClassNamed(DatasetHandle.DatasetHandleClass classRef, [In] string name)
        {
            return TObjectHelper.ClassNameIs(classRef, name);
        }

        public static ClassRef GetClassParent(DatasetHandle.DatasetHandleClass classRef)
        {
            return TObjectHelper.ClassParent(classRef);
        }

        public static Type GetClassInfo(DatasetHandle.DatasetHandleClass classRef)
        {
            return TObjectHelper.ClassInfo(classRef);
        }

        public static bool InheritsFromClass(DatasetHandle.DatasetHandleClass classRef, ClassRef parent)
        {
            return TObjectHelper.InheritsFrom(classRef, parent);
        }

        public static MemberInfo FindMethodAddress(DatasetHandle.DatasetHandleClass classRef, [In] string name)
        {
            return TObjectHelper.MethodAddress(classRef, name);
        }

        public static string GetMethodName(DatasetHandle.DatasetHandleClass classRef, MemberInfo method)
        {
            return TObjectHelper.MethodName(classRef, method);
        }

        public object GetFieldAddress([In] string name)
        {
            return TObjectHelper.FieldAddress(this, name);
        }

        public void DispatchMessage(ref object message)
        {
            TObjectHelper.Dispatch(this, ref message);
        }

        /// <summary>
        /// TClass used for TObject static methods and/or static fields.
        /// </summary>
        [CLSCompliant(false)]
        [ComVisible(false)]
        public class DatasetHandleClass : ClassRef
        {
            public static DatasetHandle.DatasetHandleClass Instance;

            public DatasetHandleClass()
            {
                FInstanceTypeHandle = typeof(DatasetHandle).TypeHandle;
            }

            static DatasetHandleClass()
            {
                // Instance is assigned first, and only then are DatasetHandle and, through it,
                // GisDataSet initialized if that has not happened yet.
                Instance = new DatasetHandle.DatasetHandleClass();
                RuntimeHelpers.RunClassConstructor(typeof(DatasetHandle).TypeHandle);
            }

            public virtual object CreateInstance([In] int uid)
            {
                // The uid goes straight to the constructor with no range check; for example,
                // CreateInstance(7) returns an object whose Uid is 7.
                object result = new DatasetHandle(uid);
                return result;
            }
        }
    }
}
