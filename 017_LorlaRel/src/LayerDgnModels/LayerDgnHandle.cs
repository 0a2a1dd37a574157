/*
 * Carries one storage reference for a layer, which the parameterless constructor leaves null until
 * a caller assigns it. Its instance and static methods forward to TObjectHelper with this handle
 * or a LayerDgnHandleClass reference. The nested LayerDgnHandleClass is the class reference whose
 * CreateInstance builds empty handles, and the static constructors chain so that GisLayerDGN is
 * initialized before this type is used.
 */
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace LayerDgnModels
{
    /// <summary>
    /// Handle holding the storage of a DGN layer.
    /// </summary>
    internal class LayerDgnHandle
    {
        /// <summary>
        /// Holds an interface reference only; the handle has no Dispose, so nothing in this class
        /// releases the storage.
        /// </summary>
        public Elrevia.Vcl.IStorage Storage;

        static LayerDgnHandle()
        {
            // Forces GisLayerDGN's static constructor to run, at most once, before any
            // LayerDgnHandle member is used.
            RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerDGN).TypeHandle);
        }

        public LayerDgnHandle()
        {
        }

        public void FreeInstance()
        {
            // FreeInstance passes this handle to TObjectHelper.Free and does not touch Storage
            // itself.
            TObjectHelper.Free(this);
        }

        public ClassRef GetClassType()
        {
            return TObjectHelper.ClassType(this);
        }

        public static string GetClassName(LayerDgnHandle.LayerDgnHandleClass classRef)
        {
            return TObjectHelper.ClassName(classRef);
        }

        public static bool IsClassNamed(LayerDgnHandle.LayerDgnHandleClass classRef, [In] string name)
        {
            return TObjectHelper.ClassNameIs(classRef, name);
        }

        public static ClassRef GetClassParent(LayerDgnHandle.LayerDgnHandleClass classRef)
        {
            return TObjectHelper.ClassParent(classRef);
        }

        public static Type GetClassInfo(LayerDgnHandle.LayerDgnHandleClass classRef)
        {
            return TObjectHelper.ClassInfo(classRef);
        }

        public static bool InheritsFromClass(LayerDgnHandle.LayerDgnHandleClass classRef, ClassRef parent)
        {
            return TObjectHelper.InheritsFrom(classRef, parent);
        }

        public static MemberInfo FindMethodAddress(LayerDgnHandle.LayerDgnHandleClass classRef, [In] string name)
        {
            return TObjectHelper.MethodAddress(classRef, name);
        }

        public static string GetMethodName(LayerDgnHandle.LayerDgnHandleClass classRef, MemberInfo method)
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
        [ComVisible(false)]
        [CLSCompliant(false)]
        public class LayerDgnHandleClass : ClassRef
        {
            public static LayerDgnHandle.LayerDgnHandleClass Instance;

            public LayerDgnHandleClass()
            {
                FInstanceTypeHandle = typeof(LayerDgnHandle).TypeHandle;
            }

            static LayerDgnHandleClass()
            {
                // Sets the singleton first, then runs LayerDgnHandle's static constructor, which
                // in turn initializes GisLayerDGN if it has not run yet.
                Instance = new LayerDgnHandle.LayerDgnHandleClass();
                RuntimeHelpers.RunClassConstructor(typeof(LayerDgnHandle).TypeHandle);
            }

            public virtual object CreateInstance()
            {
                // Returns a handle with Storage null, so the caller must cast the object and
                // assign Storage.
                object result = new LayerDgnHandle();
                return result;
            }
        }
    }
}
