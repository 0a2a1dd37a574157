/*
 * Holds the ordered list of field objects belonging to one dataset and keeps that dataset informed
 * when the list changes. Fields enter through Add, which checks the field kind against
 * ValidFieldKinds, and leave through Remove or Clear; each of these ends in Changed, which sends
 * deFieldListChange to the dataset unless it is being destroyed and then raises OnChange. Lookups
 * by name or number scan the real list in order, while positional access goes through GetField,
 * which in sparse mode serves every index with the first field re-pointed at that index. Dispose
 * frees the fields and the list once.
 */
using Elrevia.Delphi;

namespace Elrevia.Vcl {
    [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Db")]
    public partial class TFields : System.IDisposable {
        /// <summary>
        /// Constructed with false as its ownership flag; Clear frees each field itself.
        /// </summary>
        internal TObjectList FList;
        internal TDataSet FDataSet;
        /// <summary>
        /// When above zero and the list is not empty, Count reports this value instead of the list
        /// length.
        /// </summary>
        internal int FSparseFields;
        internal TNotifyEvent FOnChange;
        internal TFieldKinds FValidFieldKinds;
        /// <summary>
        /// Set by Dispose so a second call does nothing.
        /// </summary>
        protected internal bool Disposed_;
        public TFields(TDataSet ADataSet) {
            FList = new TObjectList(false);
            FDataSet = ADataSet;
            // By default data, calculated, lookup and internal-calc fields are accepted; any other
            // kind fails CheckFieldKind until ValidFieldKinds is widened.
            FValidFieldKinds = TFieldKinds.fkData | TFieldKinds.fkCalculated | TFieldKinds.fkLookup | TFieldKinds.fkInternalCalc;
        }
        static TFields() {
            System.Runtime.CompilerServices.RuntimeHelpers
                    .RunClassConstructor(
                            typeof(Elrevia.Vcl.Units.Db)
                                    .TypeHandle);
        }
        /// <summary>
        /// Reads the real list slot and bypasses sparse mode, which is why lookups use it instead
        /// of the indexer.
        /// </summary>
        internal TField FieldAt(int index) {
            TField field = (TField)FList[index];
            return field;
        }
        /// <summary>
        /// A dataset whose ComponentState includes csDestroying gets no list-change event, so
        /// tearing it down does not feed notices back into it; OnChange fires either way.
        /// </summary>
        protected internal void Changed() {
            if (FDataSet != null &&
                (TComponentHelper.get_ComponentState(FDataSet) &
                 TComponentState.csDestroying) == 0) {
                FDataSet.DataEvent(TDataEvent.deFieldListChange, null);
            }
            if (get_OnChange() != null) {
                get_OnChange().Invoke(this);
            }
        }
        /// <summary>
        /// Tests the bit numbered by the kind's ordinal in ValidFieldKinds, so ordinal 2 tests mask
        /// 4; any ordinal of 8 or more counts as not allowed. A failed test goes to DatabaseError
        /// with Field as the component.
        /// </summary>
        protected internal void CheckFieldKind(TFieldKind FieldKind, TField Field) {
            if
                ((((byte)FieldKind < 8U) ? (((byte)ValidFieldKinds &
                                             (1 << (byte)FieldKind))) : (0)) == 0) {
                Elrevia.Vcl.Units.Db.DatabaseError(
                        Elrevia.Delphi
                                .Units
                                .System
                                .bah(typeof(Elrevia.Vcl.Units.DBConsts),
                                        cs.akt("")), Field);
            }
        }
        /// <summary>
        /// Sparse mode needs at least one real field, because GetField serves it from FieldAt(0):
        /// FSparseFields 100 with one field gives 100, with no fields gives 0.
        /// </summary>
        protected internal int GetCount() {
            int count;
            if (FSparseFields > 0 && FList.Count > 0) {
                count = FSparseFields;
            }
            else {
                count = FList.Count;
            }
            return count;
        }
        /// <summary>
        /// In sparse mode every index maps to the first field with bvw set to Index, so this[5] and
        /// this[7] return the same object and the later call overwrites bvw; an index at or above
        /// FSparseFields goes to ThrowListIndexError. Otherwise the index goes straight to the
        /// list.
        /// </summary>
        protected internal TField GetField(int Index) {
            TField field;
            if (FSparseFields > 0) {
                if
                    (Index >= FSparseFields) {
                    Elrevia.Vcl.Units.Db.ThrowListIndexError(Index, DataSet);
                }
                field = FieldAt(0);
                field.bvw = Index;
            }
            else {
                field = FieldAt(Index);
            }
            return field;
        }
        /// <summary>
        /// Copies Value into the field already at Index through Assign instead of replacing the
        /// list entry, so order and owner links stay as they were and Changed is not sent.
        /// </summary>
        protected internal void SetField(int Index, TField Value) {
            this[Index].Assign(Value);
        }
        /// <summary>
        /// Moves Field to Value clamped into 0..list length - 1, using the real list length rather
        /// than the sparse Count: with 5 fields, 9 becomes 4 and -2 becomes 0. A field not in the
        /// list, or one already at the target, leaves everything untouched; after a move the field
        /// gets PropertyChanged(true) and Changed runs.
        /// </summary>
        protected internal void SetFieldIndex(TField Field, int Value) {
            int currentIndex = FList.IndexOf(Field);
            if (currentIndex >= 0) {
                int count = FList.Count;
                if (Value < 0) {
                    Value = 0;
                }
                if (Value >= count) {
                    Value = count - 1;
                }
                if (Value != currentIndex) {
                    FList.Delete(currentIndex);
                    FList.Insert(Value, Field);
                    Field.PropertyChanged(true);
                    Changed();
                }
            }
        }
        /// <summary>
        /// Setting it sends no Changed.
        /// </summary>
        protected internal int SparseFields {
            get {
                int result = FSparseFields;
                return result;
            }
            set {
                FSparseFields = value;
            }
        }
        /// <summary>
        /// Synchronized accessors lock on the instance, so the handler is read and written one
        /// thread at a time.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(
                System.Runtime.CompilerServices
                        .MethodImplOptions
                        .Synchronized)]
        protected internal TNotifyEvent get_OnChange() {
            TNotifyEvent result = FOnChange;
            return result;
        }
        [System.Runtime.CompilerServices.MethodImpl(
                System.Runtime.CompilerServices
                        .MethodImplOptions
                        .Synchronized)]
        protected internal void set_OnChange(TNotifyEvent Value) {
            FOnChange = Value;
        }
        /// <summary>
        /// Holds a single handler: add replaces whatever was stored, and remove clears it only when
        /// given the stored handler, so removing any other delegate does nothing.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        protected internal event TNotifyEvent OnChange {
            [System.Runtime.CompilerServices.MethodImpl(
                 System.Runtime.CompilerServices
                         .MethodImplOptions
                         .Synchronized)]
            add {
                set_OnChange(value);
            }
            [System.Runtime.CompilerServices.MethodImpl(
                 System.Runtime.CompilerServices
                         .MethodImplOptions
                         .Synchronized)]
            remove {
                if (get_OnChange() == value) {
                    set_OnChange(null);
                }
            }
        }
        /// <summary>
        /// Changing it does not re-check fields already in the list; only later Add calls see the
        /// new set.
        /// </summary>
        protected internal TFieldKinds ValidFieldKinds {
            get {
                TFieldKinds result = FValidFieldKinds;
                return result;
            }
            set {
                FValidFieldKinds = value;
            }
        }
        /// <summary>
        /// Clear frees every field and sends Changed before the list itself goes through
        /// FreeAndNil. An object local is used because a ref argument must match the parameter type
        /// exactly, and the result is cast back into FList.
        /// </summary>
        public virtual void Dispose() {
            if (!Disposed_) {
                if (FList != null) {
                    Clear();
                }
                object list = FList;
                Elrevia.Vcl
                        .Units
                        .SysUtils.
                        FreeAndNil(
                                ref list);
                FList = list as TObjectList;
                Disposed_ = true;
            }
        }
        /// <summary>
        /// The kind check runs before the insert, so a rejected field never enters the list. Names
        /// are not checked here; CheckFieldName does that.
        /// </summary>
        public void Add(TField Field) {
            CheckFieldKind(Field.FieldKind, Field);
            FList.Add(Field);
            // Links the field back to this collection; Remove clears the same member.
            Field.ZBiMmbQeO = this;
            Changed();
        }
        public void CheckFieldName(
                [System.Runtime.InteropServices.In]
                string FieldName) {
            if
                (Elrevia.Delphi.Units.System.bdb(FieldName, "")
                 == 0) {
                Elrevia.Vcl.Units.Db.DatabaseError(
                        Elrevia.Delphi
                                .Units
                                .System
                                .bah(typeof(Elrevia.Vcl.Units.DBConsts),
                                        cs.akt("")),
                        DataSet);
            }
            // A name that FindField already matches is rejected with a formatted error whose only
            // argument is FieldName.
            if (FindField(FieldName) != null) {
                string message = Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts),
                        cs.akt(
                                "QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBEAHUAcABsAGkAYwBhAHQAZQBGAGkAZQBsAGQATgBhAG0AZQA="));
                object[] args = new object[1];
                args[0] = FieldName;
                Elrevia.Vcl.Units.Db.DatabaseErrorFmt(message, args, DataSet);
            }
        }
        /// <summary>
        /// Walks the names with a 1-based position that ExtractFieldName advances by ref; each
        /// extracted name goes to FieldByName, which reports the first one not found. A null or
        /// empty string skips the loop entirely.
        /// </summary>
        public void CheckFieldNames(
                [System.Runtime.InteropServices.In]
                string FieldNames) {
            int position = 1;
            while (position <= ((FieldNames != null) ? (FieldNames.Length) : (0))) {
                FieldByName(
                        Elrevia.Vcl.Units.Db
                                .ExtractFieldName(
                                        FieldNames,
                                        ref position));
            }
        }
        /// <summary>
        /// Frees from the end, so each Delete removes the last slot without shifting the rest;
        /// Flulaghr5 is cleared before Free. Changed runs once afterwards, even when the list was
        /// already empty.
        /// </summary>
        public void Clear() {
            while (FList.Count > 0) {
                TField field = (TField)FList.Last();
                field.Flulaghr5 = null;
                field.Free();
                FList
                        .Delete(
                                FList
                                        .Count -
                                1);
            }
            Changed();
        }
        /// <summary>
        /// Scans the real list in order, comparing Ve4JK0OdY with CompareText; the first match
        /// wins, null means none, and sparse mode has no effect.
        /// </summary>
        public TField FindField(
                [System.Runtime.InteropServices.In]
                string FieldName) {
            TField result = null;
            int last = FList.Count - 1;
            for (int i = 0; i <= last; i++) {
                TField field = FieldAt(i);
                string name = field.Ve4JK0OdY;
                if (Elrevia.Vcl
                            .Units.
                            SysUtils
                            .CompareText(
                                    name,
                                    FieldName) ==
                    0) {
                    result = field;
                    break;
                }
            }
            return result;
        }
        /// <summary>
        /// A miss goes to DatabaseErrorFmt with FieldName as its argument; the returned value is
        /// FindField's result.
        /// </summary>
        public TField FieldByName(
                [System.Runtime.InteropServices.In]
                string FieldName) {
            TField field = FindField(FieldName);
            if (field == null) {
                string message = Elrevia.Delphi.Units.System.bah(typeof(Elrevia.Vcl.Units.DBConsts),
                        cs.akt(
                                "QgBvAHIAbABhAG4AZAAuAFYAYwBsAC4ARABCAEMAbwBuAHMAdABzADoAUwBGAGkAZQBsAGQATgBvAHQARgBvAHUAbgBkAA=="));
                object[] args = new object[1];
                args[0] = FieldName;
                Elrevia.Vcl.Units.Db.DatabaseErrorFmt(message, args, DataSet);
            }
            return field;
        }
        /// <summary>
        /// Matches on FieldNo and returns the first hit or null; it scans positions, so FieldNo
        /// need not equal the list index.
        /// </summary>
        public TField FieldByNumber(int FieldNo) {
            TField result = null;
            int last = FList.Count - 1;
            for (int i = 0; i <= last; i++) {
                TField field = FieldAt(i);
                if (field.FieldNo == FieldNo) {
                    result = field;
                    break;
                }
            }
            return result;
        }
        /// <summary>
        /// Each call builds a fresh enumerator, so foreach works on TFields and nested loops keep
        /// separate cursors.
        /// </summary>
        public TFieldsEnumerator GetEnumerator() {
            TFieldsEnumerator enumerator = new TFieldsEnumerator(this);
            return enumerator;
        }
        /// <summary>
        /// Replaces List's contents with each field's FieldName in list order. EndUpdate sits in
        /// finally, so an exception from Add still closes the update.
        /// </summary>
        public void GetFieldNames(TStrings List) {
            List.BeginUpdate();
            try {
                List.Clear();
                int first = 0;
                int last = FList.Count - 1;
                int i = first;
                // last is bumped to an exclusive bound for the do-while; an empty list skips the
                // loop.
                if (last >= i) {
                    last++;
                    do {
                        List.Add(((TField)FList[i]).FieldName);
                        i++;
                    }
                    while (i != last);
                }
            }
            finally {
                List.EndUpdate();
            }
        }
        public int IndexOf(TField Field) {
            int index = FList.IndexOf(Field);
            return index;
        }
        /// <summary>
        /// Unlinks the field without freeing it, unlike Clear; Changed runs even if the field was
        /// not in the list.
        /// </summary>
        public void Remove(TField Field) {
            FList.Remove(Field);
            Field.ZBiMmbQeO = null;
            Changed();
        }
        [System.ComponentModel.Browsable(false)]
        public int Count {
            get {
                int result = GetCount();
                return result;
            }
        }
        [System.ComponentModel.Browsable(false)]
        public TDataSet DataSet {
            get {
                TDataSet result = FDataSet;
                return result;
            }
        }
        /// <summary>
        /// IndexerName makes this indexer appear as Fields to other CLR languages.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        [System.Runtime.CompilerServices.IndexerName(
                "Fields")]
        public TField this[int Index] {
            get {
                TField result = GetField(Index);
                return result;
            }
            set {
                SetField(Index, value);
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
        public static string ClassName(TFields.ms Self) {
            return TObjectHelper.ClassName(Self);
        }
        [TMethod(TMemberAttributes.
                Public |
                TMemberAttributes.
                Static)]
        public static bool ClassNameIs(
                TFields.ms Self,
                [System.Runtime.InteropServices.In]
                string Name) {
            return TObjectHelper.ClassNameIs(Self, Name);
        }
        [TMethod(TMemberAttributes.
                Public |
                TMemberAttributes.
                Static)]
        [return: TAliasType(typeof(ClassRef))]
        public static ClassRef ClassParent(TFields.ms Self) {
            return TObjectHelper.ClassParent(Self);
        }
        [TMethod(TMemberAttributes.
                Public |
                TMemberAttributes.
                Static)]
        public static System.Type ClassInfo(TFields.ms Self) {
            return TObjectHelper.ClassInfo(Self);
        }
        [TMethod(TMemberAttributes.
                Public |
                TMemberAttributes.
                Static)]
        public static bool InheritsFrom(
                TFields.ms Self,
                ClassRef AClass) {
            return TObjectHelper.InheritsFrom(Self, AClass);
        }
        [TMethod(TMemberAttributes.
                Public |
                TMemberAttributes.
                Static)]
        public static System.Reflection.MemberInfo MethodAddress(
                TFields.ms Self,
                [System.Runtime.InteropServices.In]
                string AName) {
            return TObjectHelper.MethodAddress(Self, AName);
        }
        [TMethod(TMemberAttributes.
                Public |
                TMemberAttributes.
                Static)]
        public static string MethodName(
                TFields.ms Self,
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
        /// Class reference for TFields: records its type handle, keeps the shared instance in bwm,
        /// and akz builds a collection for the given dataset.
        /// </summary>
        [System.Runtime.InteropServices.ComVisible(false)]
        [System.CLSCompliant(false)]
        public class ms : ClassRef {
            static ms() {
                bwm = new TFields.ms();
                System.Runtime.CompilerServices.RuntimeHelpers
                        .RunClassConstructor(typeof(TFields).TypeHandle);
            }
            public ms() {
                FInstanceTypeHandle = typeof(TFields).TypeHandle;
            }
            public static TFields.ms bwm;
            public virtual object akz(TDataSet ADataSet) {
                object result = new TFields(ADataSet);
                return result;
            }
        }
    }
}
