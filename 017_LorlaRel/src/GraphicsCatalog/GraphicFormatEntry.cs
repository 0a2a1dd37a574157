/*
 * DelphiObject carries a graphic class reference along with caption, hint and tag strings. Its
 * nested MetaClass is a single shared class reference that creates DelphiObject instances. Every
 * instance and static member forwards its call to TObjectHelper. Instance members pass this, and
 * static members pass a MetaClass. Type setup follows a fixed chain. MetaClass's static
 * constructor sets Instance and then forces DelphiObject's static constructor, which in turn
 * forces the Graphics unit's static constructor.
 */
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace GraphicsCatalog
{
    using TGraphic = Elrevia.Vcl.TGraphic;

    internal class DelphiObject
    {
        public TGraphic.TGraphicClass Graphic;
        public string Caption;
        public string Hint;
        public string Tag;

        static DelphiObject()
        {
            // Makes the Graphics unit's static initialization run before any DelphiObject is built
            // or its statics are used.
            RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Graphics).TypeHandle);
        }
        
        public DelphiObject()
            : base()
        {
            return;
        }

        [ComVisible(false)]
        [CLSCompliant(false)]
        public class MetaClass : Elrevia.Delphi.ClassRef
        {
            /// <summary>
            /// Assigned only in the static constructor below, so it is set as soon as MetaClass is
            /// first touched.
            /// </summary>
            public static MetaClass Instance;
            public MetaClass() : base()
            {
                // Ties this class reference to DelphiObject's type handle, so the helper queries
                // made through it resolve to DelphiObject.
                FInstanceTypeHandle = typeof(DelphiObject).TypeHandle;
                return;
            }

            static MetaClass()
            {
                // Instance is assigned before DelphiObject's static constructor is forced, so it
                // is already set while that initialization runs.
                Instance = new MetaClass();
                RuntimeHelpers.RunClassConstructor(typeof(DelphiObject).TypeHandle);
            }

            /// <summary>
            /// Builds a new DelphiObject with the parameterless constructor on each call and
            /// returns it typed as object.
            /// </summary>
            public virtual object CreateInstance()
            {
                object result;
                result = new DelphiObject();
                return result;
            }

        }

        public void Release()
        {
            TObjectHelper.Free(this);
        }

        [return: TAliasType(typeof(Elrevia.Delphi.ClassRef))]
        public Elrevia.Delphi.ClassRef GetClassType()
        {
            Elrevia.Delphi.ClassRef result;
            result = TObjectHelper.ClassType(this);
            return result;
        }

        /// <summary>
        /// The class-level queries take a MetaClass argument in place of an instance, so they work
        /// without creating a DelphiObject.
        /// </summary>
        [TMethod(4)]
        public static string GetClassName(MetaClass b)
        {
            string result;
            result = TObjectHelper.ClassName(b);
            return result;
        }

        [TMethod(4)]
        public static bool IsClassNamed(MetaClass b, [In] string c)
        {
            bool result;
            result = TObjectHelper.ClassNameIs(b, c);
            return result;
        }

        [TMethod(4)]
        [return: TAliasType(typeof(Elrevia.Delphi.ClassRef))]
        public static Elrevia.Delphi.ClassRef GetClassParent(MetaClass b)
        {
            Elrevia.Delphi.ClassRef result;
            result = TObjectHelper.ClassParent(b);
            return result;
        }

        [TMethod(4)]
        public static Type GetClassInfo(MetaClass b)
        {
            Type result;
            result = TObjectHelper.ClassInfo(b);
            return result;
        }

        [TMethod(4)]
        public static bool InheritsFrom(MetaClass b, Elrevia.Delphi.ClassRef c)
        {
            bool result;
            result = TObjectHelper.InheritsFrom(b, c);
            return result;
        }

        /// <summary>
        /// Looks up a member by name through the metaclass and returns it as a MemberInfo.
        /// </summary>
        [TMethod(4)]
        public static MemberInfo GetMethodAddress(MetaClass b, [In] string c)
        {
            MemberInfo result;
            result = TObjectHelper.MethodAddress(b, c);
            return result;
        }

        [TMethod(4)]
        public static string GetMethodName(MetaClass b, MemberInfo c)
        {
            string result;
            result = TObjectHelper.MethodName(b, c);
            return result;
        }

        public object GetFieldAddress([In] string b)
        {
            object result;
            result = TObjectHelper.FieldAddress(this, b);
            return result;
        }

        /// <summary>
        /// The message is passed by reference, so the helper's dispatch can replace the caller's
        /// object.
        /// </summary>
        public void DispatchMessage(ref object b)
        {
            TObjectHelper.Dispatch(this, ref b);
        }

    }
}
