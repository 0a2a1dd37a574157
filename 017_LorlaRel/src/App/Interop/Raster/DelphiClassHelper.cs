/*
 * Emulates Delphi TObject behaviour for an object holding TIFF reading state: row and column
 * counts, a decoder, a strip table, a compression code and a tiling flag. Every instance method
 * and every static class method forwards to TObjectHelper. The static methods take the nested
 * ClassReference as their class argument. ClassReference is this type's class-reference object:
 * its static constructor creates the shared Instance and then runs the outer type's initializer.
 * Its CreateInstance builds a new helper whose fields start at their defaults.
 */
namespace App.Interop.Raster
{
    using Elrevia.Delphi;
    using System;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using LorlaRel.NDK;

    internal class DelphiClassHelper
    {
        public int RowCount;
        public int ColumnCount;
        public TGIS_FileTIFFDecoder Decoder;
        public int StripCount;
        public byte Compression;
        public bool IsTiled;
        public xl Reader;
        /// <summary>
        /// The array starts with one element, and that slot holds the element type's default value
        /// until it is assigned.
        /// </summary>
        public TGIS_FileTIFF_StripInfo[] Strips = new TGIS_FileTIFF_StripInfo[1];

        /// <summary>
        /// Initialises the GisLayerADF unit's statics before this class is first used.
        /// </summary>
        static DelphiClassHelper()
        {
            RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisLayerADF).TypeHandle);
        }

        public DelphiClassHelper()
        {
        }

        /// <summary>
        /// Releases the object through TObjectHelper's Free emulation rather than through C#
        /// disposal.
        /// </summary>
        public void DestroyInstance()
        {
            TObjectHelper.Free(this);
        }

        [return: TAliasType(typeof(ClassRef))]
        public ClassRef GetInstanceType()
        {
            return TObjectHelper.ClassType(this);
        }

        /// <summary>
        /// The class methods receive the class reference as a parameter in place of an instance,
        /// and they pass it to the matching TObjectHelper call.
        /// </summary>
        [TMethod(4u)]
        public static string GetClassName(ClassReference b)
        {
            return TObjectHelper.ClassName(b);
        }

        [TMethod(4u)]
        public static bool IsClassNamed(ClassReference b, [In] string c)
        {
            return TObjectHelper.ClassNameIs(b, c);
        }

        [TMethod(4u)]
        [return: TAliasType(typeof(ClassRef))]
        public static ClassRef GetClassParent(ClassReference b)
        {
            return TObjectHelper.ClassParent(b);
        }

        [TMethod(4u)]
        public static Type GetClassInfo(ClassReference b)
        {
            return TObjectHelper.ClassInfo(b);
        }

        [TMethod(4u)]
        public static bool InheritsFromClass(ClassReference b, ClassRef c)
        {
            return TObjectHelper.InheritsFrom(b, c);
        }

        [TMethod(4u)]
        public static MemberInfo GetMethodAddress(ClassReference b, [In] string c)
        {
            return TObjectHelper.MethodAddress(b, c);
        }

        [TMethod(4u)]
        public static string GetMethodName(ClassReference b, MemberInfo c)
        {
            return TObjectHelper.MethodName(b, c);
        }

        /// <summary>
        /// Looks up a field of this instance by name through TObjectHelper and returns it as an
        /// object rather than as a raw pointer.
        /// </summary>
        public object GetFieldAddress([In] string b)
        {
            return TObjectHelper.FieldAddress(this, b);
        }

        /// <summary>
        /// The message is passed by reference, so the dispatched handler can change the caller's
        /// value.
        /// </summary>
        public void DispatchMessage(ref object b)
        {
            TObjectHelper.Dispatch(this, ref b);
        }

        [ComVisible(false), CLSCompliant(false)]
        public class ClassReference : ClassRef
        {
            public static DelphiClassHelper.ClassReference Instance;

            static ClassReference()
            {
                // Instance is assigned before the outer class initializer runs, so that
                // initializer can already see it.
                DelphiClassHelper.ClassReference.Instance = new DelphiClassHelper.ClassReference();
                RuntimeHelpers.RunClassConstructor(typeof(DelphiClassHelper).TypeHandle);
            }

            public ClassReference()
            {
                // Binds this class reference to the DelphiClassHelper runtime type.
                base.FInstanceTypeHandle = typeof(DelphiClassHelper).TypeHandle;
            }

            public virtual object CreateInstance()
            {
                object b = new DelphiClassHelper();
                return b;
            }
        }
    }
}
