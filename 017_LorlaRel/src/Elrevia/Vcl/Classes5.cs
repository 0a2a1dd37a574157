/*
 * Defines the abstract base for stream filers and a small adapter that forwards
 * component-lifecycle calls to one wrapped object. TFiler holds a stream, a byte buffer with two
 * positions, and the root, lookup root, ancestor and ignore-children settings, all in internal
 * fields that derived filers in the assembly can reach; derived filers supply property definition
 * and buffer flushing. TFilerAccess keeps the wrapped object and forwards each call to an
 * interface obtained for it through a helper type. Each class carries a nested class-reference
 * type whose static constructor creates one shared instance and then forces the outer type's
 * static constructor to run.
 */
using Elrevia.Delphi;

namespace Elrevia.Vcl {
    /// <summary>
    /// Abstract, so only derived filers are instantiated. The Root setter goes through the virtual
    /// SetRoot, while LookupRoot has only a getter and is set through its field.
    /// </summary>
    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
    public abstract class TFiler {
        internal TStream FStream;
        /// <summary>
        /// Sized by the constructor to BufSize bytes. FBufPos and FBufEnd start at 0 and are not
        /// changed anywhere in this class.
        /// </summary>
        internal byte[] FBuffer;
        internal int FBufPos;
        internal int FBufEnd;
        internal System.ComponentModel.Component FRoot;
        /// <summary>
        /// Exposed read-only by LookupRoot, so it can only be assigned through this internal field.
        /// </summary>
        internal System.ComponentModel.Component FLookupRoot;
        internal System.MarshalByRefObject FAncestor;
        internal bool FIgnoreChildren;
        /// <summary>
        /// Derived filers decide what to do with the name, the read and write callbacks and
        /// HasData; nothing in this class calls them.
        /// </summary>
        public abstract void DefineProperty(
                [System.Runtime.InteropServices.In]
                string Name,
                TReaderProc ReadData,
                TWriterProc WriteData,
                bool HasData);
        /// <summary>
        /// Same shape as DefineProperty but with stream callbacks, for properties whose data is raw
        /// bytes.
        /// </summary>
        public abstract void DefineBinaryProperty(
                [System.Runtime.InteropServices.In]
                string Name,
                TStreamProc ReadData,
                TStreamProc WriteData,
                bool HasData);
        public abstract void FlushBuffer();
        /// <summary>
        /// Stores the stream and gives FBuffer a new array of BufSize bytes, clamping a negative
        /// size to an empty array: BufSize 4096 gives 4096 bytes, BufSize -1 gives length 0. If a
        /// buffer were already set, up to BufSize of its bytes would be copied across before the
        /// new array replaces it.
        /// </summary>
        public TFiler(TStream Stream, int BufSize) {
            FStream = Stream;
            TFiler filer = this;
            byte[] oldBuffer = filer.FBuffer;
            int length = BufSize;
            if
                (BufSize < 0) {length = 0;}
            byte[] newBuffer = new byte[length];
            byte[] target = newBuffer;
            if (BufSize > 0 && oldBuffer != null) {
                int copyLength;
                // copyLength is the smaller of the old length and BufSize, so Array.Copy never
                // writes past the end of the new array.
                if ((copyLength = oldBuffer.Length) >
                    BufSize) {copyLength = BufSize;}
                if (copyLength > 0) {
                    System.Array
                            .Copy(oldBuffer, target, copyLength);
                }
            }
            filer.FBuffer = newBuffer;
        }
        /// <summary>
        /// Forces the static constructor of Elrevia.Vcl.Units.Classes to run before TFiler is first
        /// used, so whatever that class initializes is ready.
        /// </summary>
        static TFiler() {
            System.Runtime.CompilerServices.RuntimeHelpers
                    .RunClassConstructor(
                            typeof(Elrevia.Vcl.Units.Classes)
                                    .TypeHandle);
        }
        /// <summary>
        /// Virtual so a derived filer can react when Root changes; the Root setter has no other
        /// path.
        /// </summary>
        protected internal virtual void SetRoot(
                System.ComponentModel.Component Value) {
            FRoot = Value;
        }
        /// <summary>
        /// Browsable(false) keeps this property out of designer property grids, as with the other
        /// properties here.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public System.ComponentModel.Component Root {
            get {
                System.ComponentModel.Component
                        result =
                        FRoot;
                return result;
            }
            set {
                SetRoot(value);
            }
        }
        [System.ComponentModel.Browsable(false)]
        public System.ComponentModel.Component LookupRoot {
            get {
                System.ComponentModel.Component
                        result =
                        FLookupRoot;
                return result;
            }
        }
        [System.ComponentModel.Browsable(false)]
        public System.MarshalByRefObject Ancestor {
            get {
                System.MarshalByRefObject result = FAncestor;
                return result;
            }
            set {
                FAncestor = value;
            }
        }
        [System.ComponentModel.Browsable(false)]
        public bool IgnoreChildren {
            get {
                bool result = FIgnoreChildren;
                return result;
            }
            set {
                FIgnoreChildren = value;
            }
        }
        /// <summary>
        /// Free and the members below delegate to TObjectHelper, passing this instance or the class
        /// reference.
        /// </summary>
        public void Free() {
            TObjectHelper.Free(this);
        }
        [return: TAliasType(typeof(ClassRef))]
        public ClassRef ClassType() {
            return TObjectHelper.ClassType(this);
        }
        /// <summary>
        /// Class-level methods take the class reference as Self rather than an instance.
        /// </summary>
        [TMethod(TMemberAttributes.
                Public |
                TMemberAttributes.
                Static)]
        public static string ClassName(TFiler.mu Self) {
            return TObjectHelper.ClassName(Self);
        }
        [TMethod(TMemberAttributes.
                Public |
                TMemberAttributes.
                Static)]
        public static bool ClassNameIs(
                TFiler.mu Self,
                [System.Runtime.InteropServices.In]
                string Name) {
            return TObjectHelper.ClassNameIs(Self, Name);
        }
        [TMethod(TMemberAttributes.
                Public |
                TMemberAttributes.
                Static)]
        [return: TAliasType(typeof(ClassRef))]
        public static ClassRef ClassParent(TFiler.mu Self) {
            return TObjectHelper.ClassParent(Self);
        }
        [TMethod(TMemberAttributes.
                Public |
                TMemberAttributes.
                Static)]
        public static System.Type ClassInfo(TFiler.mu Self) {
            return TObjectHelper.ClassInfo(Self);
        }
        [TMethod(TMemberAttributes.
                Public |
                TMemberAttributes.
                Static)]
        public static bool InheritsFrom(TFiler.mu Self, ClassRef AClass) {
            return TObjectHelper.InheritsFrom(Self, AClass);
        }
        [TMethod(TMemberAttributes.
                Public |
                TMemberAttributes.
                Static)]
        public static System.Reflection.MemberInfo MethodAddress(
                TFiler.mu Self,
                [System.Runtime.InteropServices.In]
                string AName) {
            return TObjectHelper.MethodAddress(Self, AName);
        }
        [TMethod(TMemberAttributes.
                Public |
                TMemberAttributes.
                Static)]
        public static string MethodName(
                TFiler.mu Self,
                System.Reflection.MemberInfo ACode) {
            return TObjectHelper.MethodName(Self, ACode);
        }
        public object FieldAddress(
                [System.Runtime.InteropServices.In]
                string AName) {
            return TObjectHelper.FieldAddress(this, AName);
        }
        /// <summary>
        /// Message is passed by ref so the helper may replace it.
        /// </summary>
        public void Dispatch(ref object Message) {
            TObjectHelper.Dispatch(this, ref Message);
        }
        /// <summary>
        /// Class reference for TFiler: the constructor points FInstanceTypeHandle at TFiler, and
        /// the static constructor creates the shared instance bwp and then runs TFiler's static
        /// constructor.
        /// </summary>
        [System.Runtime.InteropServices.ComVisible(false)]
        [System.CLSCompliant(false)]
        public class mu : ClassRef {
            static mu() {
                bwp = new TFiler.mu();
                System.Runtime.CompilerServices.RuntimeHelpers
                        .RunClassConstructor(typeof(TFiler).TypeHandle);
            }
            public mu() {
                FInstanceTypeHandle = typeof(TFiler).TypeHandle;
            }
            public static TFiler.mu bwp;
            /// <summary>
            /// Returns null because TFiler is abstract and cannot be constructed; Stream and
            /// BufSize are not read.
            /// </summary>
            public virtual object akz(TStream Stream, int BufSize) {
                object result = null;
                return result;
            }
        }
    }
    /// <summary>
    /// Wraps the object given at construction and forwards designer and streaming calls to it; the
    /// wrapped object is its only state.
    /// </summary>
    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
    public class TFilerAccess {
        internal System.MarshalByRefObject FPersistent;
        public TFilerAccess(System.MarshalByRefObject APersistent) {
            FPersistent = APersistent;
        }
        static TFilerAccess() {
            System.Runtime.CompilerServices.RuntimeHelpers
                    .RunClassConstructor(
                            typeof(Elrevia.Vcl.Units.Classes)
                                    .TypeHandle);
        }
        /// <summary>
        /// Passes FPersistent to bbq with TPersistentHelper and casts the result to
        /// IPersistentComponent; if that as cast yields null, the call throws
        /// NullReferenceException.
        /// </summary>
        public void DefineProperties(TFiler AFiler) {
            (Elrevia.Delphi.Units.System.bbq(FPersistent, typeof(TPersistentHelper)) as IPersistentComponent).DefineProperties(AFiler);
        }
        /// <summary>
        /// Unlike DefineProperties, first casts FPersistent to Component, so a wrapped object that
        /// is not a Component reaches bbq as null. The remaining forwards follow the same route
        /// through TComponentHelper and IDesignableComponent.
        /// </summary>
        public void GetChildren(
                TGetChildProc Proc,
                System.ComponentModel.Component Root) {
            (Elrevia.Delphi.Units.System.bbq(FPersistent as System.ComponentModel.Component,
                     typeof(TComponentHelper)) as IDesignableComponent)
                    .GetChildren(Proc, Root);
        }
        public System.ComponentModel.Component
                GetChildOwner() {
            System.ComponentModel.Component result = (Elrevia.Delphi.Units.System.bbq(FPersistent as
                                                                                          System.ComponentModel.Component,
                                  typeof(TComponentHelper)) as
                                 IDesignableComponent).GetChildOwner();
            return result;
        }
        /// <summary>
        /// Same route as GetChildOwner, returning the interface's child parent instead.
        /// </summary>
        public System.ComponentModel.Component
                GetChildParent() {
            System.ComponentModel.Component result = (Elrevia.Delphi.Units.System.bbq(FPersistent as
                                                                                          System.ComponentModel.Component,
                                  typeof(TComponentHelper)) as
                                 IDesignableComponent).GetChildParent();
            return result;
        }
        /// <summary>
        /// Calls the TComponentHelper static directly instead of going through the interface; a
        /// non-component FPersistent is passed as null.
        /// </summary>
        public void SetAncestor(bool Value) {
            TComponentHelper.SetAncestor(FPersistent as System.ComponentModel.Component, Value);
        }
        public void SetChildOrder(
                System.ComponentModel.Component Child,
                int Order) {
            (Elrevia.Delphi.Units.System.bbq(FPersistent as System.ComponentModel.Component,
                     typeof(TComponentHelper)) as IDesignableComponent)
                    .SetChildOrder(Child, Order);
        }
        /// <summary>
        /// Updating and Updated are separate forwards; nothing here pairs them, so the caller must.
        /// </summary>
        public void Updated() {
            (Elrevia.Delphi.Units.System.bbq(FPersistent as System.ComponentModel.Component,
                     typeof(TComponentHelper)) as IDesignableComponent).Updated();
        }
        public void Updating() {
            (Elrevia.Delphi.Units.System.bbq(FPersistent as System.ComponentModel.Component,
                     typeof(TComponentHelper)) as IDesignableComponent).Updating();
        }
        public void Free() {
            TObjectHelper.Free(this);
        }
        [return: TAliasType(typeof(ClassRef))]
        public ClassRef ClassType() {
            return TObjectHelper.ClassType(this);
        }
        [TMethod(TMemberAttributes.
                Public |
                TMemberAttributes.
                Static)]
        public static string ClassName(TFilerAccess.mv Self) {
            return TObjectHelper.ClassName(Self);
        }
        [TMethod(TMemberAttributes.
                Public |
                TMemberAttributes.
                Static)]
        public static bool ClassNameIs(
                TFilerAccess.mv Self,
                [System.Runtime.InteropServices.In]
                string Name) {
            return TObjectHelper.ClassNameIs(Self, Name);
        }
        [TMethod(TMemberAttributes.
                Public |
                TMemberAttributes.
                Static)]
        [return: TAliasType(typeof(ClassRef))]
        public static ClassRef ClassParent(TFilerAccess.mv Self) {
            return TObjectHelper.ClassParent(Self);
        }
        [TMethod(TMemberAttributes.
                Public |
                TMemberAttributes.
                Static)]
        public static System.Type ClassInfo(
                TFilerAccess.mv Self) {
            return TObjectHelper.ClassInfo(Self);
        }
        [TMethod(TMemberAttributes.
                Public |
                TMemberAttributes.
                Static)]
        public static bool InheritsFrom(
                TFilerAccess.mv Self,
                ClassRef AClass) {
            return TObjectHelper.InheritsFrom(Self, AClass);
        }
        [TMethod(TMemberAttributes.
                Public |
                TMemberAttributes.
                Static)]
        public static System.Reflection.MemberInfo MethodAddress(
                TFilerAccess.mv Self,
                [System.Runtime.InteropServices.In]
                string AName) {
            return TObjectHelper.MethodAddress(Self, AName);
        }
        [TMethod(TMemberAttributes.
                Public |
                TMemberAttributes.
                Static)]
        public static string MethodName(
                TFilerAccess.mv Self,
                System.Reflection.MemberInfo ACode) {
            return TObjectHelper.MethodName(Self, ACode);
        }
        public object FieldAddress(
                [System.Runtime.InteropServices.In]
                string AName) {
            return TObjectHelper.FieldAddress(this, AName);
        }
        public void Dispatch(ref object Message) {
            TObjectHelper.Dispatch(this, ref Message);
        }
        /// <summary>
        /// Class reference for TFilerAccess, with the shared instance in bwq; unlike TFiler.mu, its
        /// akz builds a real instance because this class is concrete.
        /// </summary>
        [System.Runtime.InteropServices.ComVisible(false)]
        [System.CLSCompliant(false)]
        public class mv : ClassRef {
            static mv() {
                bwq = new TFilerAccess.mv();
                System.Runtime.CompilerServices.RuntimeHelpers
                        .RunClassConstructor(typeof(TFilerAccess).TypeHandle);
            }
            public mv() {
                FInstanceTypeHandle =
                        typeof(TFilerAccess)
                                .TypeHandle;
            }
            public static TFilerAccess.mv bwq;
            public virtual object akz(System.MarshalByRefObject APersistent) {
                object result = new TFilerAccess(APersistent);
                return result;
            }
        }
    }
}
