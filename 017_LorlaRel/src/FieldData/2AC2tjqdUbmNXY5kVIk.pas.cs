/*
 * Pairs a field with its OLE variant data, the offset and size of its value as native-sized
 * integers, and a flag showing whether a value is set.
 */
using System;
using System.Runtime.InteropServices;

namespace FieldData
{
    [StructLayout(LayoutKind.Auto)]
    internal struct FieldState
    {
        public Elrevia.Vcl.TField Field;
        public Elrevia.Vcl.TOleVarData OleData;
        public IntPtr ValueOffset;
        public IntPtr ValueSize;
        public bool IsSet;

        static FieldState()
        {
        }
    }
}
