/*
 * Wraps an operating-system handle in a THandleObject and uses it as a mutex. Each constructor
 * calls a native routine through GraphicsNative.Api, stores the result in FHandle and raises the
 * last OS error if that handle is zero, so construction never completes with a zero handle.
 * Acquire waits on the handle with no timeout through the inherited WaitFor, and Release passes
 * the handle to another native routine; both turn failure into an exception. The nested metaclass
 * keeps one shared Instance and offers a CreateMutex overload for each constructor.
 */
using System;
namespace Elrevia.Vcl
{
    using System.Runtime.InteropServices;
    using Elrevia.Delphi;
    using Elrevia.Vcl;

    [TUnitName("Elrevia.Vcl.SyncObjs")]
    public class TMutex : THandleObject
    {
        /// <summary>
        /// Forwards to the pointer overload with a null attributes pointer, no initial ownership
        /// and an empty name; UseCOMWait reaches the base constructor unchanged.
        /// </summary>
        public TMutex([DefaultParameterValue(false)] bool UseCOMWait)
            : this(
                IntPtr.Zero,
                false,
                "",
                UseCOMWait)
        {
        }

        public TMutex(
            ref _SECURITY_ATTRIBUTES MutexAttributes,
            bool InitialOwner,
            [In] string Name,
            [DefaultParameterValue(false)] bool UseCOMWait)
            : base(UseCOMWait)
        {
            // InitialOwner is sent as a LongBool holding -1 for true and 0 for false.
            this.FHandle = GraphicsNative.Api.KtmNNUKnA(MutexAttributes, (LongBool)(InitialOwner ? -1 : 0), Name);
            // A zero handle marks a failed native call; RaiseLastOSError raises the thread's last
            // OS error so the object is not handed back.
            if (THandleHelper.op_Equality(FHandle, 0L))
            {
                Elrevia.Vcl.Units.SysUtils.RaiseLastOSError();
            }
        }

        public TMutex(
            nint MutexAttributes,
            bool InitialOwner,
            [In] string Name,
            [DefaultParameterValue(false)] bool UseCOMWait)
            : base(UseCOMWait)
        {
            // Same steps as the structure overload, but the attributes arrive as a raw pointer,
            // which the parameterless constructor sets to zero.
            this.FHandle = GraphicsNative.Api.vAHMZrqfp(MutexAttributes, (LongBool)(InitialOwner ? -1 : 0), Name);
            if (THandleHelper.op_Equality(FHandle, 0L))
            {
                Elrevia.Vcl.Units.SysUtils.RaiseLastOSError();
            }
        }

        public TMutex(
            uint DesiredAccess,
            bool InheritHandle,
            [In] string Name,
            [DefaultParameterValue(false)] bool UseCOMWait)
            : base(UseCOMWait)
        {
            // Passes access rights and an inherit flag in place of attributes and ownership, to a
            // different native routine; a zero handle is handled the same way.
            this.FHandle = GraphicsNative.Api.fqnbBASsGJ(DesiredAccess, (LongBool)(InheritHandle ? -1 : 0), Name);
            if (THandleHelper.op_Equality(FHandle, 0L))
            {
                Elrevia.Vcl.Units.SysUtils.RaiseLastOSError();
            }
        }

        static TMutex()
        {
            // Makes sure the SyncObjs type initializer has run before this class is used.
            System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SyncObjs).TypeHandle);
        }

        public override void Acquire()
        {
            // uint.MaxValue is passed as the timeout, and only wrError raises, so every other wait
            // result returns normally.
            if (WaitFor(uint.MaxValue) == TWaitResult.wrError)
            {
                Elrevia.Vcl.Units.SysUtils.RaiseLastOSError();
            }
        }

        public override void Release()
        {
            // The native result is read as an int and zero counts as failure, which raises the
            // last OS error.
            if ((int)GraphicsNative.Api.WwMbfnOR13(FHandle) == 0)
            {
                Elrevia.Vcl.Units.SysUtils.RaiseLastOSError();
            }
        }

        [ComVisible(false), CLSCompliant(false)]
        public class MutexMetaclass : THandleObject.ni
        {
            static MutexMetaclass()
            {
                // Instance is set before the TMutex initializer is triggered.
                Instance = new MutexMetaclass();
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TMutex).TypeHandle);
            }

            public MutexMetaclass()
            {
                FInstanceTypeHandle = typeof(TMutex).TypeHandle;
                // Records the parent metaclass for class-hierarchy queries.
                FClassParent = THandleObject.ni.bxl;
            }

            public static TMutex.MutexMetaclass Instance;

            /// <summary>
            /// Each CreateMutex overload hands its arguments straight to the matching constructor
            /// and returns the result as object, so any OS error raised there reaches the caller.
            /// </summary>
            public virtual object CreateMutex(
                [DefaultParameterValue(false)] bool UseCOMWait)
            {
                object _object_ = new TMutex(UseCOMWait);
                return _object_;
            }

            public virtual object CreateMutex(
                ref _SECURITY_ATTRIBUTES MutexAttributes,
                bool InitialOwner,
                [In] string Name,
                [DefaultParameterValue(false)] bool UseCOMWait)
            {
                object _object_ = new TMutex(
                    ref MutexAttributes,
                    InitialOwner,
                    Name,
                    UseCOMWait);
                return _object_;
            }

            public virtual object CreateMutex(
                nint MutexAttributes,
                bool InitialOwner,
                [In] string Name,
                [DefaultParameterValue(false)] bool UseCOMWait)
            {
                object _object_ = new TMutex(
                    MutexAttributes,
                    InitialOwner,
                    Name,
                    UseCOMWait);
                return _object_;
            }

            public virtual object CreateMutex(
                uint DesiredAccess,
                bool InheritHandle,
                [In] string Name,
                [DefaultParameterValue(false)] bool UseCOMWait)
            {
                object _object_ = new TMutex(
                    DesiredAccess,
                    InheritHandle,
                    Name,
                    UseCOMWait);
                return _object_;
            }
        }
    }
}
