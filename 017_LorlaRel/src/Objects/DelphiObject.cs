/*
 * Defines a class whose public fields hold two flags, two ArcLabel values, start and end
 * TGIS_Point values, a PolygonTopology, a TList and references to other DelphiObject,
 * Collections.DelphiObject and TopologyNode instances. The class itself never sets or reads these
 * fields. Its instance and static helpers mirror Delphi TObject services and forward every call to
 * TObjectHelper, passing either this or a DelphiObjectMeta class reference. The nested
 * DelphiObjectMeta keeps one shared Instance and creates objects through the parameterless
 * constructor.
 */
namespace Objects
{
    internal class DelphiObject
    {
        public bool IsActive;

        public bool IsDirty;

        public global::EdgeKindModel.ArcLabel LeftType;

        public global::EdgeKindModel.ArcLabel RightType;

        public global::Objects.DelphiObject Child;

        public global::LorlaRel.NDK.TGIS_Point StartPoint;

        public global::LorlaRel.NDK.TGIS_Point EndPoint;

        public global::Gis.Topology.PolygonTopology Bounds;

        public global::Elrevia.Vcl.TList Items;

        public global::Collections.DelphiObject LeftLink;

        public global::Collections.DelphiObject RightLink;

        public global::Links.TopologyNode Owner;

        public global::Links.TopologyNode Target;

        public global::Objects.DelphiObject Sibling;

        public global::Objects.DelphiObject Last;

        static DelphiObject()
        {
            // Forces the GisTopology unit's static constructor to run before DelphiObject is first
            // used; the runtime runs it once, so later calls do nothing.
            global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::LorlaRel.NDK.Units.GisTopology).TypeHandle);
        }

        /// <summary>
        /// Leaves both flags false and every other field at its type default.
        /// </summary>
        public DelphiObject()
        {

        }

        /// <summary>
        /// Delegates release to TObjectHelper.Free; the class adds no cleanup of its own for the
        /// objects its fields reference.
        /// </summary>
        public void Free()
        {
            global::Elrevia.Delphi.TObjectHelper.Free(this);
        }

        /// <summary>
        /// Returns this instance's class reference from TObjectHelper; the static helpers below
        /// take a DelphiObjectMeta instead of an instance.
        /// </summary>
        [return: global::Elrevia.Delphi.TAliasTypeAttribute(typeof(global::Elrevia.Delphi.ClassRef))]
        public global::Elrevia.Delphi.ClassRef ClassType()
        {
            return global::Elrevia.Delphi.TObjectHelper.ClassType(this);
        }

        [global::Elrevia.Delphi.TMethodAttribute(4)]
        public static string ClassName(global::Objects.DelphiObject.DelphiObjectMeta b)
        {
            return global::Elrevia.Delphi.TObjectHelper.ClassName(b);
        }

        /// <summary>
        /// Return true if class name complies with parameter.
        /// </summary>
        [global::Elrevia.Delphi.TMethodAttribute(4)]
        public static bool ClassNameIs(global::Objects.DelphiObject.DelphiObjectMeta b, [global::System.Runtime.InteropServices.InAttribute()] string c)
        {
            return global::Elrevia.Delphi.TObjectHelper.ClassNameIs(b, c);
        }

        /// <summary>
        /// Returns parent class.
        /// </summary>
        [global::Elrevia.Delphi.TMethodAttribute(4)]
        [return: global::Elrevia.Delphi.TAliasTypeAttribute(typeof(global::Elrevia.Delphi.ClassRef))]
        public static global::Elrevia.Delphi.ClassRef ClassParent(global::Objects.DelphiObject.DelphiObjectMeta b)
        {
            return global::Elrevia.Delphi.TObjectHelper.ClassParent(b);
        }

        /// <summary>
        /// Returns RTTI information about class.
        /// </summary>
        [global::Elrevia.Delphi.TMethodAttribute(4)]
        public static global::System.Type ClassInfo(global::Objects.DelphiObject.DelphiObjectMeta b)
        {
            return global::Elrevia.Delphi.TObjectHelper.ClassInfo(b);
        }

        /// <summary>
        /// Check class inheritance.
        /// </summary>
        [global::Elrevia.Delphi.TMethodAttribute(4)]
        public static bool InheritsFrom(global::Objects.DelphiObject.DelphiObjectMeta b, global::Elrevia.Delphi.ClassRef c)
        {
            return global::Elrevia.Delphi.TObjectHelper.InheritsFrom(b, c);
        }

        /// <summary>
        /// Return given method address in VMT table.
        /// </summary>
        [global::Elrevia.Delphi.TMethodAttribute(4)]
        public static global::System.Reflection.MemberInfo MethodAddress(global::Objects.DelphiObject.DelphiObjectMeta b, [global::System.Runtime.InteropServices.InAttribute()] string c)
        {
            return global::Elrevia.Delphi.TObjectHelper.MethodAddress(b, c);
        }

        /// <summary>
        /// Takes a MemberInfo, such as one MethodAddress returns, and gives back the name
        /// TObjectHelper reports for it in class b.
        /// </summary>
        [global::Elrevia.Delphi.TMethodAttribute(4)]
        public static string MethodName(global::Objects.DelphiObject.DelphiObjectMeta b, global::System.Reflection.MemberInfo c)
        {
            return global::Elrevia.Delphi.TObjectHelper.MethodName(b, c);
        }

        /// <summary>
        /// Return given field address in current class (read and write).
        /// </summary>
        public object FieldAddress([global::System.Runtime.InteropServices.InAttribute()] string b)
        {
            return global::Elrevia.Delphi.TObjectHelper.FieldAddress(this, b);
        }

        /// <summary>
        /// The message object is passed by reference, so anything TObjectHelper.Dispatch writes to
        /// it is visible to the caller.
        /// </summary>
        public void Dispatch(ref object b)
        {
            global::Elrevia.Delphi.TObjectHelper.Dispatch(this, ref b);
        }

        /// <summary>
        /// Class reference for DelphiObject; its constructor stores DelphiObject's type handle in
        /// FInstanceTypeHandle, so the ClassRef identifies this class.
        /// </summary>
        [global::System.Runtime.InteropServices.ComVisible(false)]
        [global::System.CLSCompliant(false)]
        public class DelphiObjectMeta : global::Elrevia.Delphi.ClassRef
        {
            /// <summary>
            /// Shared class reference created once by the static constructor and available before
            /// any DelphiObject exists.
            /// </summary>
            public static global::Objects.DelphiObject.DelphiObjectMeta Instance;

            public DelphiObjectMeta()
            {
                FInstanceTypeHandle = typeof(global::Objects.DelphiObject).TypeHandle;
            }

            static DelphiObjectMeta()
            {
                // Instance is created first, then DelphiObject's own static constructor is forced,
                // so touching the meta class also initializes DelphiObject and, through it,
                // GisTopology.
                Instance = new global::Objects.DelphiObject.DelphiObjectMeta();
                global::System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(global::Objects.DelphiObject).TypeHandle);
            }

            /// <summary>
            /// Create instance of class.
            /// </summary>
            public virtual object CreateInstance()
            {
                // Always builds a new DelphiObject with its empty constructor and returns it typed
                // as object.
                object result = new global::Objects.DelphiObject();
                return result;
            }
        }
    }
}
