/*
 * Exposes object and class metadata operations for ObjectHelper by forwarding each call to
 * TObjectHelper. Instance methods pass this, while the static methods take the nested factory as
 * the class reference. The factory records ObjectHelper's type handle and keeps one shared
 * Instance. Its static constructor forces ObjectHelper's static constructor, which in turn forces
 * the GisTopology type initializer. So that initializer has run before ObjectHelper is first used
 * directly or through the factory. Anchor, IsActive and IsVisible are plain public state that
 * nothing here reads or writes.
 */
namespace ClassMetadata {
    using System;
    using LorlaRel.NDK;
    using LorlaRel.NDK.Units;
    using Elrevia.Delphi;
    
    internal class ObjectHelper
    {
        public LorlaRel.NDK.TGIS_Point Anchor ;
        public bool IsActive ;
        public bool IsVisible ;
        #region ObjectHelperFactory
        [System.CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class ObjectHelperFactory
            : ClassRef
        {
            /// <summary>
            /// Stores ObjectHelper's type handle in the inherited FInstanceTypeHandle, so this
            /// class reference stands for ObjectHelper.
            /// </summary>
            public ObjectHelperFactory()
                : base()
            {
                FInstanceTypeHandle = typeof(ObjectHelper).TypeHandle;
            }

            /// <summary>
            /// Assigns the shared Instance first, then runs ObjectHelper's type initializer so its
            /// dependencies are ready before the factory is used.
            /// </summary>
            static ObjectHelperFactory()
            {
                Instance = new ObjectHelper.ObjectHelperFactory();
                System.Runtime.CompilerServices
                    .RuntimeHelpers
                    .RunClassConstructor(typeof(ObjectHelper).TypeHandle);
            }

            public static ObjectHelper.ObjectHelperFactory Instance;

            /// <summary>
            /// Builds a new ObjectHelper on every call through its parameterless constructor;
            /// nothing is cached or reused.
            /// </summary>
            public virtual object CreateInstance()
            {
                var result = new ObjectHelper();
                return result;
            }
        }
        #endregion

        /// <summary>
        /// Forces GisTopology's type initializer to run, at most once per application domain,
        /// before any ObjectHelper member is used.
        /// </summary>
        static ObjectHelper()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisTopology).TypeHandle);
        }

        /// <summary>
        /// <para>Destroys the instance and frees allocated memory.</para>
        /// </summary>
        public void Destroy ()
        {
            TObjectHelper.Free(this);
        }

        [return: TAliasType(typeof(ClassRef))]
        public ClassRef GetClassType()
        {
            return TObjectHelper.ClassType(this);
        }
        
        /// <summary>
        /// The static metadata methods need no ObjectHelper instance: each passes the factory
        /// through unchanged to the matching TObjectHelper routine and returns its result.
        /// </summary>
        [TMethodAttribute(4u)]
        public static string GetClassName(ObjectHelper.ObjectHelperFactory classRef)
        {
            return TObjectHelper.ClassName(classRef);
        }

        [TMethodAttribute(4u)]
        public static bool IsClassNamed(ObjectHelper.ObjectHelperFactory classRef, [System.Runtime.InteropServices.In] string name)
        {
            return TObjectHelper.ClassNameIs(classRef, name);
        }

        [TMethodAttribute(4u)]
        [return: TAliasType(typeof(ClassRef))]
        public static ClassRef GetClassParent(ObjectHelper.ObjectHelperFactory classRef)
        {
            return TObjectHelper.ClassParent(classRef);
        }

        [TMethodAttribute(4u)]
        public static System.Type GetClassInfo(ObjectHelper.ObjectHelperFactory classRef)
        {
            return TObjectHelper.ClassInfo(classRef);
        }

        [TMethodAttribute(4u)]
        public static bool IsSubclassOf(ObjectHelper.ObjectHelperFactory classRef, ClassRef parent)
        {
            return TObjectHelper.InheritsFrom(classRef, parent);
        }

        [TMethodAttribute(4u)]
        public static System.Reflection.MemberInfo FindMethod(ObjectHelper.ObjectHelperFactory classRef, [System.Runtime.InteropServices.In] string name)
        {
            return TObjectHelper.MethodAddress(classRef, name);
        }
        
        [TMethodAttribute(4u)]
        public static string GetMethodName(ObjectHelper.ObjectHelperFactory classRef, System.Reflection.MemberInfo method)
        {
            return TObjectHelper.MethodName(classRef, method);
        }
        
        /// <summary>
        /// The field is looked up by name through TObjectHelper on this instance, and the result
        /// comes back typed only as object.
        /// </summary>
        public object GetFieldAddress ( [System.Runtime.InteropServices.In] string name )
        {
            return TObjectHelper.FieldAddress(this, name);
        }
        
        /// <summary>
        /// Because message is passed by ref, the TObjectHelper dispatch may assign a different
        /// object, and the caller's variable then holds it.
        /// </summary>
        public void Dispatch(ref object message)
        {
            TObjectHelper.Dispatch(this, ref message);
        }
    }
}
