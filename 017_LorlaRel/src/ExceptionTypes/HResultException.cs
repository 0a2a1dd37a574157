/*
 * Defines an application exception that carries an HRESULT code, a message and an ExceptionKind,
 * all handed to the AppException base constructor. Three further constructors give the default,
 * message-only and message-plus-inner forms. The nested HResultExceptionClass is a class-reference
 * object with a single shared Instance. Each of its Create methods mirrors one constructor and
 * returns the new exception typed as object, so callers holding only the class reference can still
 * build the exception.
 */
namespace ExceptionTypes
{
    using System;
    using Elrevia.Delphi;
    using Elrevia.Vcl;
    using Elrevia.Vcl.Units;
    using App.Exceptions;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    internal class HResultException : AppException {
        /// <summary>
        /// Forces WinUtils' static initialization to finish before any HResultException is
        /// constructed or its members are used.
        /// </summary>
        static HResultException() {
            RuntimeHelpers.RunClassConstructor(typeof(WinUtils).TypeHandle);
        }

        [TIdentifier("CreateHResult")]
        public HResultException([HRESULT] int AResult, [In, DefaultParameterValue("")] string AMessage, [In, DefaultParameterValue(ExceptionKind.None)] ExceptionKind AKind) : base(AResult, AMessage, AKind) {
        }

        public HResultException() {
        }

        public HResultException(string message) : base(message) {
        }

        public HResultException(string message, Exception innerException) : base(message, innerException) {
        }

        [ComVisible(false), CLSCompliant(false)]
        public class HResultExceptionClass : AppException.ExceptionClass {
            public static HResultException.HResultExceptionClass Instance;

            /// <summary>
            /// Binds this class reference to the HResultException runtime type. It names
            /// AppException's default class reference as its parent, so class-hierarchy queries
            /// walk up to AppException.
            /// </summary>
            public HResultExceptionClass() {
                FInstanceTypeHandle = typeof(HResultException).TypeHandle;
                FClassParent = AppException.ExceptionClass.Default;
            }

            /// <summary>
            /// Sets Instance first, then runs HResultException's static constructor, which in turn
            /// initializes WinUtils.
            /// </summary>
            static HResultExceptionClass() {
                Instance = new HResultException.HResultExceptionClass();
                RuntimeHelpers.RunClassConstructor(typeof(HResultException).TypeHandle);
            }

            public virtual object Create([HRESULT] int AResult, [In, DefaultParameterValue("")] string AMessage, [In, DefaultParameterValue(ExceptionKind.None)] ExceptionKind AKind) {
                object exception = new HResultException(AResult, AMessage, AKind);
                return exception;
            }

            public virtual object CreateDefault() {
                object exception = new HResultException();
                return exception;
            }

            public virtual object CreateWithMessage(string message) {
                object exception = new HResultException(message);
                return exception;
            }

            public virtual object CreateWithInner(string message, Exception innerException) {
                object exception = new HResultException(message, innerException);
                return exception;
            }
        }
    }
}
