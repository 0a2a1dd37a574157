/*
 * Holds one connection object with its connection string and timeout, and releases it in Dispose.
 * Dispose closes the connection when its State is nonzero and then drops the reference. The
 * IsDisposed flag makes every Dispose after the first do nothing. The other methods forward to
 * TObjectHelper, the nested ConnectionHandleClass is the class reference that creates handles, and
 * the static constructors chain so that GisSharedConnections is initialized first.
 */
using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace ConnectionModels
{
    /// <summary>
    /// Holds a shared database connection and closes it when disposed.
    /// </summary>
    internal class ConnectionHandle : IDisposable
    {
        protected internal string ConnectionString;
        protected internal int Timeout;
        protected internal Elrevia.Vcl._Connection Connection;
        protected internal bool IsDisposed;

        static ConnectionHandle()
        {
            // RunClassConstructor runs the GisSharedConnections static constructor at most once,
            // so its static state exists before any handle member runs.
            RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisSharedConnections).TypeHandle);
        }

        public ConnectionHandle()
        {
        }

        public virtual void Dispose()
        {
            // Because IsDisposed is checked first, a second Dispose call returns without reading
            // or closing Connection again.
            if (!IsDisposed)
            {
                if (Connection != null)
                {
                    // A zero State skips Close, but the reference below is still cleared and the
                    // handle still counts as disposed.
                    if (Connection.State != 0)
                    {
                        Connection.Close();
                    }
                    Connection = null;
                }
                IsDisposed = true;
            }
        }

        public void FreeInstance()
        {
            TObjectHelper.Free(this);
        }

        public ClassRef GetClassType()
        {
            return TObjectHelper.ClassType(this);
        }

        public static string GetClassName(ConnectionHandle.ConnectionHandleClass classRef)
        {
            return TObjectHelper.ClassName(classRef);
        }

        public static bool IsClassNamed(ConnectionHandle.ConnectionHandleClass classRef, [In] string name)
        {
            return TObjectHelper.ClassNameIs(classRef, name);
        }

        public static ClassRef GetClassParent(ConnectionHandle.ConnectionHandleClass classRef)
        {
            return TObjectHelper.ClassParent(classRef);
        }

        public static Type GetClassInfo(ConnectionHandle.ConnectionHandleClass classRef)
        {
            return TObjectHelper.ClassInfo(classRef);
        }

        public static bool InheritsFromClass(ConnectionHandle.ConnectionHandleClass classRef, ClassRef parent)
        {
            return TObjectHelper.InheritsFrom(classRef, parent);
        }

        public static MemberInfo FindMethodAddress(ConnectionHandle.ConnectionHandleClass classRef, [In] string name)
        {
            return TObjectHelper.MethodAddress(classRef, name);
        }

        public static string GetMethodName(ConnectionHandle.ConnectionHandleClass classRef, MemberInfo method)
        {
            return TObjectHelper.MethodName(classRef, method);
        }

        public object GetFieldAddress([In] string name)
        {
            return TObjectHelper.FieldAddress(this, name);
        }

        public void DispatchMessage(ref object message)
        {
            TObjectHelper.Dispatch(this, ref message);
        }

        /// <summary>
        /// TClass used for TObject static methods and/or static fields.
        /// </summary>
        [CLSCompliant(false)]
        [ComVisible(false)]
        public class ConnectionHandleClass : ClassRef
        {
            public static ConnectionHandle.ConnectionHandleClass Instance;

            public ConnectionHandleClass()
            {
                // Ties this class reference to ConnectionHandle through the inherited
                // FInstanceTypeHandle field.
                FInstanceTypeHandle = typeof(ConnectionHandle).TypeHandle;
            }

            static ConnectionHandleClass()
            {
                // Instance is set before ConnectionHandle's static constructor is forced. The
                // first use of either type therefore ends with the singleton assigned and
                // GisSharedConnections initialized.
                Instance = new ConnectionHandle.ConnectionHandleClass();
                RuntimeHelpers.RunClassConstructor(typeof(ConnectionHandle).TypeHandle);
            }

            public virtual object CreateInstance()
            {
                // Returns a new handle as object with Connection null and IsDisposed false, so
                // callers must cast it.
                object result = new ConnectionHandle();
                return result;
            }
        }
    }
}
