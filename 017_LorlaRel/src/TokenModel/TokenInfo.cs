/*
 * Stores a string value and an integer position as a small token object. The Text and Index
 * properties are aliases for the Value and Position fields. The remaining instance and static
 * methods pass straight through to TObjectHelper, and the static ones take the nested metaclass in
 * place of an instance. The nested TokenInfoMetaclass acts as a class reference with a shared
 * Instance, and its Create method builds new tokens.
 */
namespace TokenModel {
    using System;

    internal class TokenInfo {
        internal string Value;

        internal int Position;

        /// <summary>
        /// Stores both arguments as given, with no checks, so a null value or a negative position
        /// is kept unchanged.
        /// </summary>
        public TokenInfo(string Val, int Pos) {
            Value = Val;
            Position = Pos;
        } // constructor TokenInfo

        /// <summary>
        /// Reads and writes the Value field directly, so a change made through Text or through
        /// Value is visible through both.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public string Text {
            get {
                return Value;
            }
            set {
                Value = value;
            }
        } // property Text

        /// <summary>
        /// Alias for Position, sharing the same storage as the field.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public int Index {
            get {
                return Position;
            } // get
            set  {
                Position = value;
            } // set
        } // property Index

        /// <summary>
        /// Release is delegated to TObjectHelper.Free, which receives this instance.
        /// </summary>
        public void Free() {
            Elrevia.Delphi.TObjectHelper.Free(this);
        } // Free
        [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
        public global::Elrevia.Delphi.ClassRef GetClassType() {
            return Elrevia.Delphi.TObjectHelper.ClassType(this);
        } // GetClassType

        /// <summary>
        /// Class-level queries such as this one take a TokenInfoMetaclass argument, normally
        /// TokenInfoMetaclass.Instance, and forward it unchanged to the matching TObjectHelper
        /// method.
        /// </summary>
        [global::Elrevia.Delphi.TMethodAttribute(Elrevia.Delphi.TMethodKind.ClassProcedure)]
        public static System.String GetClassName(TokenInfoMetaclass metaclass) {
            return Elrevia.Delphi.TObjectHelper.ClassName(metaclass);
        } // GetClassName

        [global::Elrevia.Delphi.TMethodAttribute(Elrevia.Delphi.TMethodKind.ClassProcedure)]
        public static bool ClassNameIs(TokenInfoMetaclass metaclass, [System.Runtime.InteropServices.In] string name) {
            return Elrevia.Delphi.TObjectHelper.ClassNameIs(metaclass, name);
        } // ClassNameIs

        [global::Elrevia.Delphi.TMethodAttribute(Elrevia.Delphi.TMethodKind.ClassProcedure)]
        [return: Elrevia.Delphi.TAliasType(typeof(Elrevia.Delphi.ClassRef))]
        public static Elrevia.Delphi.ClassRef GetClassParent(TokenInfoMetaclass metaclass) {
            return Elrevia.Delphi.TObjectHelper.ClassParent(metaclass);
        } // GetClassParent

        [global::Elrevia.Delphi.TMethodAttribute(Elrevia.Delphi.TMethodKind.ClassProcedure)]
        public static System.Type GetClassInfo(TokenInfoMetaclass metaclass) {
            return Elrevia.Delphi.TObjectHelper.ClassInfo(metaclass);
        } // GetClassInfo

        [global::Elrevia.Delphi.TMethodAttribute(Elrevia.Delphi.TMethodKind.ClassProcedure)]
        public static bool InheritsFrom(TokenInfoMetaclass metaclass, Elrevia.Delphi.ClassRef parent) {
            return Elrevia.Delphi.TObjectHelper.InheritsFrom(metaclass, parent);
        } // InheritsFrom

        [global::Elrevia.Delphi.TMethodAttribute(Elrevia.Delphi.TMethodKind.ClassProcedure)]
        public static System.Reflection.MemberInfo GetMethodAddress(TokenInfoMetaclass metaclass, [System.Runtime.InteropServices.In] string name) {
            return Elrevia.Delphi.TObjectHelper.MethodAddress(metaclass, name);
        } // GetMethodAddress

        [global::Elrevia.Delphi.TMethodAttribute(Elrevia.Delphi.TMethodKind.ClassProcedure)]
        public static System.String GetMethodName(TokenInfoMetaclass metaclass, System.Reflection.MemberInfo method) {
            return Elrevia.Delphi.TObjectHelper.MethodName(metaclass, method);
        } // GetMethodName

        /// <summary>
        /// Looks a field up by name through TObjectHelper, passing this instance.
        /// </summary>
        public object GetFieldAddress([System.Runtime.InteropServices.In] string name) {
            return Elrevia.Delphi.TObjectHelper.FieldAddress(this, name);
        } // GetFieldAddress

        /// <summary>
        /// Message is passed by reference, so TObjectHelper.Dispatch can replace the caller's
        /// object.
        /// </summary>
        public void Dispatch(ref object message) {
           Elrevia.Delphi.TObjectHelper.Dispatch(this, ref message);
        }

        [System.CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class TokenInfoMetaclass : Elrevia.Delphi.ClassRef {
            public virtual System.Object Create(System.String value, System.Int32 position) {
                System.Object token = new TokenInfo(value, position);
                return token;
            } // Create

            /// <summary>
            /// Creates the single shared Instance when the type is first used, so Instance is set
            /// before any static access completes.
            /// </summary>
            static TokenInfoMetaclass() {
                Instance = new TokenModel.TokenInfo.TokenInfoMetaclass();
            } // TokenInfoMetaclass

            public static TokenModel.TokenInfo.TokenInfoMetaclass Instance;
            /// <summary>
            /// Binds this class reference to the TokenInfo type through FInstanceTypeHandle, and
            /// this is what ties the metaclass to the tokens it describes.
            /// </summary>
            public TokenInfoMetaclass() : base() {
                FInstanceTypeHandle = typeof(TokenModel.TokenInfo).TypeHandle;
            }
        }
    }
}
