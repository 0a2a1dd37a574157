/*
 * Its static constructor forces the class constructors of this class and two runtime unit types to
 * run, then calls Initialize, which returns immediately.
 */
using System.Runtime.CompilerServices;

namespace DBByteBuffer.Units
{
    public sealed class DBByteBuffer : object
    {
        static DBByteBuffer()
        {
            // When this line runs, the static constructor is already in progress on the same
            // thread, so the runtime returns from this call without running the constructor again.
            RuntimeHelpers.RunClassConstructor(typeof(DBByteBuffer).TypeHandle);
            RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
            RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.SysUtils).TypeHandle);
            Initialize();
        }

        public static void Initialize()
        {
            return;
        }

        private static class BufferHolder
        {
            private static TDBByteBuffer buffer;
            static BufferHolder()
            {
            }
        }
    }
}
