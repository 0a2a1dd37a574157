/*
 * Wraps one byte array field, RuubiQy8j, in a struct with an empty static constructor.
 */
using System;
using System.Runtime.InteropServices;

namespace ByteModels
{

    [StructLayout(LayoutKind.Auto)]
    internal struct ByteHolder
    {
        static ByteHolder()
        {
        }

        public Byte[] RuubiQy8j;
    }

}
