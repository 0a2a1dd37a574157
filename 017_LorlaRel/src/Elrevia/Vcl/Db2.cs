/*
 * Provides forward-only iteration over a TFields collection and a marker type aliased to string.
 * TFieldsEnumerator keeps a cursor that starts before the first field; MoveNext advances it while
 * a further entry exists below the collection's Count, and Current reads the entry at the cursor
 * through the collection's indexer. TFileName reports string as its implementation type.
 */
using Elrevia.Delphi;

namespace Elrevia.Vcl {
    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
    public class TFieldsEnumerator {
        /// <summary>
        /// Starts at -1 so the first MoveNext lands on index 0.
        /// </summary>
        internal int FIndex;
        internal TFields FFields;
        public TFieldsEnumerator(TFields AFields) {
            FIndex = -1;
            FFields = AFields;
        }
        /// <summary>
        /// Forces the static constructor of Elrevia.Vcl.Units.Db to run before this type is used.
        /// </summary>
        static TFieldsEnumerator() {
            System.Runtime.CompilerServices.RuntimeHelpers
                    .RunClassConstructor(
                            typeof(Elrevia.Vcl.Units.Db)
                                    .TypeHandle);
        }
        /// <summary>
        /// Reads through the TFields indexer, so in sparse mode it returns the shared first field
        /// re-pointed at FIndex. MoveNext must be called first, since FIndex is -1 until then.
        /// </summary>
        public TField GetCurrent() {
            TField result = FFields[FIndex];
            return result;
        }
        /// <summary>
        /// With Count 3, successive calls move FIndex to 0, 1 and 2 and the fourth returns false,
        /// leaving FIndex at 2. Count is read again on every call, so fields added during a loop
        /// are reached.
        /// </summary>
        public bool MoveNext() {
            bool hasNext = FIndex < FFields.Count - 1;
            if (hasNext) {
                FIndex++;
            }
            return hasNext;
        }
        [System.ComponentModel.Browsable(false)]
        public TField Current {
            get {
                TField result = GetCurrent();
                return result;
            }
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
        public static string ClassName(TFieldsEnumerator.mt Self) {
            return TObjectHelper.ClassName(Self);
        }
        [TMethod(TMemberAttributes.
                Public |
                TMemberAttributes.
                Static)]
        public static bool ClassNameIs(
                TFieldsEnumerator.mt Self,
                [System.Runtime.InteropServices.In]
                string Name) {
            return TObjectHelper.ClassNameIs(Self, Name);
        }
        [TMethod(TMemberAttributes.
                Public |
                TMemberAttributes.
                Static)]
        [return: TAliasType(typeof(ClassRef))]
        public static ClassRef ClassParent(TFieldsEnumerator.mt Self) {
            return TObjectHelper.ClassParent(Self);
        }
        [TMethod(TMemberAttributes.
                Public |
                TMemberAttributes.
                Static)]
        public static System.Type ClassInfo(
                TFieldsEnumerator.mt Self) {
            return TObjectHelper.ClassInfo(Self);
        }
        [TMethod(TMemberAttributes.
                Public |
                TMemberAttributes.
                Static)]
        public static bool InheritsFrom(
                TFieldsEnumerator.mt Self,
                ClassRef AClass) {
            return TObjectHelper.InheritsFrom(Self, AClass);
        }
        [TMethod(TMemberAttributes.
                Public |
                TMemberAttributes.
                Static)]
        public static System.Reflection.MemberInfo MethodAddress(
                TFieldsEnumerator.mt Self,
                [System.Runtime.InteropServices.In]
                string AName) {
            return TObjectHelper.MethodAddress(Self, AName);
        }
        [TMethod(TMemberAttributes.
                Public |
                TMemberAttributes.
                Static)]
        public static string MethodName(
                TFieldsEnumerator.mt Self,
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
        /// Class reference for TFieldsEnumerator: records its type handle, keeps the shared
        /// instance in bwn, and akz builds an enumerator over the given fields.
        /// </summary>
        [System.Runtime.InteropServices.ComVisible(false)]
        [System.CLSCompliant(false)]
        public class mt : ClassRef {
            static mt() {
                bwn = new TFieldsEnumerator.mt();
                System.Runtime.CompilerServices.RuntimeHelpers
                        .RunClassConstructor(typeof(TFieldsEnumerator).TypeHandle);
            }
            public mt() {
                FInstanceTypeHandle =
                        typeof(TFieldsEnumerator)
                                .TypeHandle;
            }
            public static TFieldsEnumerator.mt bwn;
            public virtual object akz(TFields AFields) {
                object result = new TFieldsEnumerator(AFields);
                return result;
            }
        }
    }
    /// <summary>
    /// Aliases string; GetImplType returns typeof(string) as the underlying type.
    /// </summary>
    [TAlias(typeof(string))]
    public class TFileName : TUniqueTypeModifier {
        public TFileName() {
        }
        static TFileName() {
        }
        public static System.Type GetImplType() {
            System.Type result = typeof(string);
            return result;
        }
    }
}
