/*
 * Holds one layer header as a set of public fields, and pairs it with a nested class-reference
 * type that can build instances without naming the class directly. The static helpers take that
 * class reference, cast it to ClassRef and forward each metadata query to TObjectHelper. Instance
 * members such as Release, GetClassType, GetFieldAddress and Dispatch pass the object itself to
 * the same helper. Loading the type first forces GisLayerGDF's static initialization, so its state
 * is ready before any layer is built.
 */
using System;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.Drawing.Imaging;
using Elrevia.Delphi;
using System.Reflection;
using System.Runtime.CompilerServices;
using Elrevia.Vcl.Units;
using LorlaRel.NDK.Units;
using LorlaRel.NDK;

namespace GisLayers
{
    using Exception = System.Exception;

    /// <summary>
    /// <para>Class tracking internal layer header.</para>
    /// <para>header structure.</para>
    /// </summary>
    internal class GisLayer
    {
        #region GisLayer

        public int Index;

        public uint Flags;

        public int Offset;

        public string Title;

        public int Height;

        public int Depth;

        /// <summary>
        /// The constructor assigns none of these fields, so a new layer starts with zeros and null
        /// references, including this array and Tags, until a caller fills them.
        /// </summary>
        public Layers.LayerRecord[] Fields;

        public int Priority;

        public string[] Tags;

        static GisLayer()
        {
            // RunClassConstructor runs GisLayerGDF's static constructor at most once per
            // application domain, so later calls from here cost nothing and the order is fixed:
            // GisLayerGDF first, then GisLayer.
            RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerGDF).TypeHandle);
        }

        public GisLayer()
          : base()
        {
        }

        public void Release()
        {
            // Release hands the object to TObjectHelper.Free; this class adds no cleanup of its
            // own.
            Elrevia.Delphi.TObjectHelper.Free((System.Object)(this));
        }

        [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
        public Elrevia.Delphi.ClassRef GetClassType()
        {
            return (Elrevia.Delphi.ClassRef)(Elrevia.Delphi.TObjectHelper.ClassType((System.Object)(this)));
        }
        #endregion GisLayer

        #region Static Class

        /// <summary>
        /// Base virtual Class support for VCL emulation library
        /// This class supports classection and virtual constructors
        /// </summary>
        [System.CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class GisLayerClass : Elrevia.Delphi.ClassRef
        {
            /// <summary>
            /// Shared class reference, assigned once by the static constructor below; callers use
            /// it rather than creating their own GisLayerClass.
            /// </summary>
            public static GisLayer.GisLayerClass Instance;

            public GisLayerClass()
            {
                // The ClassRef base reads FInstanceTypeHandle to know which type this reference
                // describes, so each GisLayerClass points at GisLayer.
                FInstanceTypeHandle = typeof(GisLayer).TypeHandle;
            }

            static GisLayerClass()
            {
                Instance = new GisLayer.GisLayerClass();

                // Instance is assigned before GisLayer's own static constructor is forced, so that
                // initialization chain (and GisLayerGDF's) has finished by the time code reaches
                // Instance.
                RuntimeHelpers.RunClassConstructor(typeof(GisLayer).TypeHandle);
            }

            /// <summary>
            /// Virtual so a derived class reference can build a derived type; this version always
            /// returns a new GisLayer whose fields hold their defaults.
            /// </summary>
            public virtual object CreateInstance()
            {
                object Result;
                Result = new GisLayer();
                return Result;
            }
        }
        #endregion Static Class

        #region Base Type sympathy

        /// <summary>
        /// Each static helper below takes a GisLayerClass rather than an instance, so it can be
        /// called through GisLayerClass.Instance without creating a layer.
        /// </summary>
        [Elrevia.Delphi.TMethodAttribute(4)]
        public static string GetClassName(GisLayer.GisLayerClass classRef)
        {
            return Elrevia.Delphi.TObjectHelper.ClassName((Elrevia.Delphi.ClassRef)(classRef));
        }

        [Elrevia.Delphi.TMethodAttribute(4)]
        public static bool ClassNameIs(GisLayer.GisLayerClass classRef, [System.Runtime.InteropServices.In] string name)
        {
            return Elrevia.Delphi.TObjectHelper.ClassNameIs((Elrevia.Delphi.ClassRef)(classRef), name);
        }

        [Elrevia.Delphi.TMethodAttribute(4)]
        [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
        public static Elrevia.Delphi.ClassRef GetClassParent(GisLayer.GisLayerClass classRef)
        {
            return (Elrevia.Delphi.ClassRef)(Elrevia.Delphi.TObjectHelper.ClassParent((Elrevia.Delphi.ClassRef)(classRef)));
        }

        [Elrevia.Delphi.TMethodAttribute(4)]
        public static Type GetClassInfo(GisLayer.GisLayerClass classRef)
        {
            return Elrevia.Delphi.TObjectHelper.ClassInfo((Elrevia.Delphi.ClassRef)(classRef));
        }

        [Elrevia.Delphi.TMethodAttribute(4)]
        public static bool InheritsFrom(GisLayer.GisLayerClass classRef, Elrevia.Delphi.ClassRef ancestor)
        {
            return Elrevia.Delphi.TObjectHelper.InheritsFrom((Elrevia.Delphi.ClassRef)(classRef), (Elrevia.Delphi.ClassRef)(ancestor));
        }

        [Elrevia.Delphi.TMethodAttribute(4)]
        public static System.Reflection.MemberInfo GetMethodAddress(GisLayer.GisLayerClass classRef, [System.Runtime.InteropServices.In] string name)
        {
            return Elrevia.Delphi.TObjectHelper.MethodAddress((Elrevia.Delphi.ClassRef)(classRef), name);
        }

        [Elrevia.Delphi.TMethodAttribute(4)]
        public static string GetMethodName(GisLayer.GisLayerClass classRef, System.Reflection.MemberInfo method)
        {
            return Elrevia.Delphi.TObjectHelper.MethodName((Elrevia.Delphi.ClassRef)(classRef), method);
        }

        public object GetFieldAddress([System.Runtime.InteropServices.In] string name)
        {
            return Elrevia.Delphi.TObjectHelper.FieldAddress((System.Object)(this), name);
        }

        public void Dispatch(ref object message)
        {
            Elrevia.Delphi.TObjectHelper.Dispatch((System.Object)(this), ref message);
        }
        #endregion Base Type sympathy
    }
}
