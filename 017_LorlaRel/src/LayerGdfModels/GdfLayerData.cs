/*
 * Groups the values that describe one layer: index, flags, offset, length, name, title, position
 * and an array of per-field info records. The parameterless constructor sets none of them, so
 * numbers start at zero and the strings and the Fields array start as null until a caller fills
 * them. Other methods forward to TObjectHelper, the nested GdfLayerDataClass creates instances,
 * and the static constructors chain so that GisLayerGDF is initialized first.
 */
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace LayerGdfModels
{
    /// <summary>
    /// Data describing a GDF layer and its fields.
    /// </summary>
    internal class GdfLayerData
    {
        public int FirstIndex;
        /// <summary>
        /// Unsigned, so all 32 bits can carry flags without the value ever turning negative.
        /// </summary>
        public uint Flags;
        public int Offset;
        public int Length;
        public string Name;
        public string Title;
        public int Position;
        /// <summary>
        /// Null until assigned, so readers need a null check; nothing here ties its length to
        /// Length or any other field.
        /// </summary>
        public App.Interop.Gdf.GdfLayerInfo[] Fields;

        static GdfLayerData()
        {
            // Runs GisLayerGDF's static constructor at most once, before any GdfLayerData member
            // is used.
            RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerGDF).TypeHandle);
        }

        public GdfLayerData()
        {
        }

        public void FreeInstance()
        {
            TObjectHelper.Free(this);
        }

        public ClassRef GetClassType()
        {
            return TObjectHelper.ClassType(this);
        }

        public static string GetClassName(GdfLayerData.GdfLayerDataClass classRef)
        {
            return TObjectHelper.ClassName(classRef);
        }

        public static bool IsClassNamed(GdfLayerData.GdfLayerDataClass classRef, [In] string name)
        {
            return TObjectHelper.ClassNameIs(classRef, name);
        }

        public static ClassRef GetClassParent(GdfLayerData.GdfLayerDataClass classRef)
        {
            return TObjectHelper.ClassParent(classRef);
        }

        public static Type GetClassInfo(GdfLayerData.GdfLayerDataClass classRef)
        {
            return TObjectHelper.ClassInfo(classRef);
        }

        public static bool InheritsFromClass(GdfLayerData.GdfLayerDataClass classRef, ClassRef parent)
        {
            return TObjectHelper.InheritsFrom(classRef, parent);
        }

        public static MemberInfo FindMethodAddress(GdfLayerData.GdfLayerDataClass classRef, [In] string name)
        {
            return TObjectHelper.MethodAddress(classRef, name);
        }

        public static string GetMethodName(GdfLayerData.GdfLayerDataClass classRef, MemberInfo method)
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
        public class GdfLayerDataClass : ClassRef
        {
            public static GdfLayerData.GdfLayerDataClass Instance;

            public GdfLayerDataClass()
            {
                FInstanceTypeHandle = typeof(GdfLayerData).TypeHandle;
            }

            static GdfLayerDataClass()
            {
                // Instance is assigned before GdfLayerData is initialized, so the singleton is
                // already in place when the GisLayerGDF chain runs.
                Instance = new GdfLayerData.GdfLayerDataClass();
                RuntimeHelpers.RunClassConstructor(typeof(GdfLayerData).TypeHandle);
            }

            public virtual object CreateInstance()
            {
                // Returns a blank record as object, for example with FirstIndex 0, Flags 0 and
                // Name null.
                object result = new GdfLayerData();
                return result;
            }
        }
    }
}
