/*
 * Wraps a .NET ReaderWriterLock so that many threads can hold read access at once while a single
 * writer holds it alone, through paired BeginRead/EndRead and BeginWrite/EndWrite calls. Each
 * Begin must be matched by its End on the same thread, because ReaderWriterLock tracks ownership
 * per thread. RevisionLevel exposes the lock's writer sequence number so a caller can tell whether
 * a writer has held the lock since an earlier reading. The other members pass object and class
 * queries straight to TObjectHelper, and the nested metaclass holds one shared Instance that can
 * build new synchronizers.
 */
using System;
namespace Elrevia.Vcl
{
    using System.ComponentModel;
    using System.Runtime.InteropServices;
    using System.Threading;
    using Elrevia.Delphi;

    [TUnitName("Elrevia.Vcl.SysUtils")]
    public class TMultiReadExclusiveWriteSynchronizer : IReadWriteSync
    {
        /// <summary>
        /// Set by the instance constructor; every lock operation on this object goes through it.
        /// </summary>
        internal ReaderWriterLock RwLock;

        public TMultiReadExclusiveWriteSynchronizer()
        {
            this.RwLock = new ReaderWriterLock();
        }

        /// <summary>
        /// Forces the SysUtils type initializer to run before this class is first used.
        /// </summary>
        static TMultiReadExclusiveWriteSynchronizer()
        {
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SysUtils).TypeHandle);
        }

        internal int GetWriterSequence()
        {
            int _int_ = this.RwLock.WriterSeqNum;
            return _int_;
        }

        public void BeginRead()
        {
            // A timeout of -1 means wait forever, so this returns only once read access is
            // granted.
            this.RwLock.AcquireReaderLock(-1);
        }

        public void EndRead() => RwLock.ReleaseReaderLock();

        public bool BeginWrite()
        {
            // Blocks with no timeout, so by the time IsWriterLockHeld is checked the calling
            // thread holds the writer lock and the result is true.
            this.RwLock.AcquireWriterLock(-1);
            bool _bool_ = this.RwLock.IsWriterLockHeld;
            return _bool_;
        }

        public void EndWrite() => RwLock.ReleaseWriterLock();

        [Browsable(false)]
        public int RevisionLevel
        {
            // A value that differs from one saved earlier shows that a writer has taken the lock
            // in between.
            get { int _int_ = GetWriterSequence(); return _int_; }
        }

        public void Free() => TObjectHelper.Free(this);

        [return: TAliasType(typeof(ClassRef))]
        public ClassRef ClassType() => TObjectHelper.ClassType(this);

        /// <summary>
        /// Class-level queries take the metaclass as Self in place of an instance and forward it
        /// unchanged.
        /// </summary>
        [TMethod(4u)]
        public static string ClassName(SynchronizerMetaclass Self) => TObjectHelper.ClassName(Self);

        [TMethod(4u)]
        public static bool ClassNameIs(
            SynchronizerMetaclass Self,
            [In] string Name) =>
            TObjectHelper.ClassNameIs(
                Self,
                Name);

        [TMethod(4u)]
        [return: TAliasType(typeof(ClassRef))]
        public static ClassRef ClassParent(SynchronizerMetaclass Self) => TObjectHelper.ClassParent(Self);

        [TMethod(4u)]
        public static Type ClassInfo(SynchronizerMetaclass Self) => TObjectHelper.ClassInfo(Self);

        [TMethod(4u)]
        public static bool InheritsFrom(
            SynchronizerMetaclass Self,
            ClassRef AClass) =>
            TObjectHelper.InheritsFrom(
                Self,
                AClass);

        [TMethod(4u)]
        public static System.Reflection.MemberInfo MethodAddress(
            SynchronizerMetaclass Self,
            [In] string AName) =>
            TObjectHelper.MethodAddress(
                Self,
                AName);

        [TMethod(4u)]
        public static string MethodName(SynchronizerMetaclass Self, System.Reflection.MemberInfo ACode) =>
            TObjectHelper.MethodName(
                Self,
                ACode);

        public object FieldAddress(
            [In] string AName) =>
            TObjectHelper.FieldAddress(
                this,
                AName);

        public void Dispatch(
            ref object Message) =>
            TObjectHelper.Dispatch(
                this,
                ref Message);


        [ComVisible(false), CLSCompliant(false)]
        public class SynchronizerMetaclass : ClassRef
        {
            static SynchronizerMetaclass()
            {
                // Instance is assigned before the outer class's initializer runs, so that
                // initializer already sees a set Instance.
                Instance = new SynchronizerMetaclass();
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TMultiReadExclusiveWriteSynchronizer).TypeHandle);
            }

            public SynchronizerMetaclass()
            {
                // Ties this metaclass to the synchronizer type.
                FInstanceTypeHandle = typeof(TMultiReadExclusiveWriteSynchronizer).TypeHandle;
            }

            public static TMultiReadExclusiveWriteSynchronizer.SynchronizerMetaclass Instance;

            public virtual object CreateSynchronizer()
            {
                // Returned as object, so callers must cast it back to the synchronizer type.
                object _object_ = new TMultiReadExclusiveWriteSynchronizer();
                return _object_;
            }
        }
    }
}
