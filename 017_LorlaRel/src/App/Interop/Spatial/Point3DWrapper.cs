/*
 * Holds a TGIS_Point3D inside a Delphi-style object, and its constructor copies X, Y, Z and M from
 * the given value. Each instance method and each class method forwards to TObjectHelper. The class
 * methods take the nested Point3DFactory reference as their class argument. Point3DFactory creates
 * its shared Instance in its static constructor and then triggers the outer class initializer,
 * which in turn initialises the GisDefs unit. Its CreateInstance passes the point argument through
 * to the constructor.
 */
namespace App.Interop.Spatial
{
    using Elrevia.Delphi;
    using System;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using LorlaRel.NDK;

    internal class Point3DWrapper
    {
        public TGIS_Point3D Point;

        /// <summary>
        /// Only the four named coordinates are copied field by field, so any other members of Point
        /// keep their default values.
        /// </summary>
        public Point3DWrapper([In] TGIS_Point3D _value)
        {
            this.Point.X = _value.X;
            this.Point.Y = _value.Y;
            this.Point.Z = _value.Z;
            this.Point.M = _value.M;
        }

        static Point3DWrapper()
        {
            RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisDefs).TypeHandle);
        }

        /// <summary>
        /// Frees the wrapper through TObjectHelper's Free emulation rather than through C#
        /// disposal.
        /// </summary>
        public void Release()
        {
            TObjectHelper.Free(this);
        }

        [return: TAliasType(typeof(ClassRef))]
        public ClassRef GetInstanceType()
        {
            return TObjectHelper.ClassType(this);
        }

        /// <summary>
        /// Class methods take the factory reference as a parameter in place of an instance and hand
        /// it straight to TObjectHelper.
        /// </summary>
        [TMethod(4u)]
        public static string GetClassName(Point3DFactory b)
        {
            return TObjectHelper.ClassName(b);
        }

        [TMethod(4u)]
        public static bool IsClassNamed(Point3DFactory b, [In] string c)
        {
            return TObjectHelper.ClassNameIs(b, c);
        }

        [TMethod(4u)]
        [return: TAliasType(typeof(ClassRef))]
        public static ClassRef GetClassParent(Point3DFactory b)
        {
            return TObjectHelper.ClassParent(b);
        }

        [TMethod(4u)]
        public static Type GetClassInfo(Point3DFactory b)
        {
            return TObjectHelper.ClassInfo(b);
        }

        [TMethod(4u)]
        public static bool InheritsFromClass(Point3DFactory b, ClassRef c)
        {
            return TObjectHelper.InheritsFrom(b, c);
        }

        [TMethod(4u)]
        public static MemberInfo GetMethodAddress(Point3DFactory b, [In] string c)
        {
            return TObjectHelper.MethodAddress(b, c);
        }

        [TMethod(4u)]
        public static string GetMethodName(Point3DFactory b, MemberInfo c)
        {
            return TObjectHelper.MethodName(b, c);
        }

        public object GetFieldAddress([In] string b)
        {
            return TObjectHelper.FieldAddress(this, b);
        }

        /// <summary>
        /// The message is passed by reference, so whatever TObjectHelper dispatches to can change
        /// the caller's value.
        /// </summary>
        public void DispatchMessage(ref object b)
        {
            TObjectHelper.Dispatch(this, ref b);
        }

        [ComVisible(false), CLSCompliant(false)]
        public class Point3DFactory : ClassRef
        {
            public static Point3DWrapper.Point3DFactory Instance;

            static Point3DFactory()
            {
                // Instance is set before the outer class initializer runs, so code in that
                // initializer can already use it.
                Point3DWrapper.Point3DFactory.Instance = new Point3DWrapper.Point3DFactory();
                RuntimeHelpers.RunClassConstructor(typeof(Point3DWrapper).TypeHandle);
            }

            public Point3DFactory()
            {
                base.FInstanceTypeHandle = typeof(Point3DWrapper).TypeHandle;
            }

            /// <summary>
            /// The point is required here, so each wrapper built through the factory starts with
            /// copied coordinates.
            /// </summary>
            public virtual object CreateInstance([In] TGIS_Point3D b)
            {
                object c = new Point3DWrapper(b);
                return c;
            }
        }
    }
}
