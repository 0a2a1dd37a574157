// The WinUtils unit: copying records and variants between managed objects and native buffers for the
// COM and ADO callers in 017_LorlaRel, done through System.Runtime.InteropServices.Marshal.
using System;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl.Units
{
    public sealed partial class WinUtils
    {
        const int VariantSize = 16;

        /// <summary>Raises the COM error of a failed HRESULT.</summary>
        public static void SafeArrayCheck(int Result) { if (Result < 0) Marshal.ThrowExceptionForHR(Result); }

        public static byte[] StructureToBytes(object Value)
        {
            byte[] bytes = new byte[Marshal.SizeOf(Value)];
            GCHandle h = GCHandle.Alloc(bytes, GCHandleType.Pinned);
            try { Marshal.StructureToPtr(Value, h.AddrOfPinnedObject(), false); } finally { h.Free(); }
            return bytes;
        }

        public static object BytesToStructure(byte[] Bytes, Type AType)
        {
            GCHandle h = GCHandle.Alloc(Bytes, GCHandleType.Pinned);
            try { return Marshal.PtrToStructure(h.AddrOfPinnedObject(), AType); } finally { h.Free(); }
        }

        /// <summary>Fills the array with the records that follow one another in the native buffer.</summary>
        public static Array NativeBufToArray(IntPtr Buffer, Array Value)
        {
            Type element = Value.GetType().GetElementType();
            int size = Marshal.SizeOf(element);
            for (int i = 0; i < Value.Length; i++)
                Value.SetValue(Marshal.PtrToStructure(new IntPtr(Buffer.ToInt64() + (long)i * size), element), i);
            return Value;
        }

        /// <summary>A native block of VARIANTs holding the objects, in their order; FreeNativeVariants releases it.</summary>
        public static IntPtr GetNativeVariantsForObjects(object[] Values)
        {
            int n = Values == null ? 0 : Values.Length;
            IntPtr block = Marshal.AllocHGlobal(System.Math.Max(n, 1) * VariantSize);
            for (int i = 0; i < n; i++) Marshal.GetNativeVariantForObject(Values[i], new IntPtr(block.ToInt64() + i * VariantSize));
            return block;
        }

        public static void FreeNativeVariants(IntPtr Variants, int Count)
        {
            FinalizeNativeVariants(Variants, VariantSize, Count);
            Marshal.FreeHGlobal(Variants);
        }

        /// <summary>Empties Count variants spaced Size bytes apart (their contents are dropped, not released through COM).</summary>
        public static void FinalizeNativeVariants(IntPtr Buffer, int Size, int Count)
        {
            if (Buffer == IntPtr.Zero) return;
            byte[] empty = new byte[VariantSize];
            for (int i = 0; i < Count; i++) Marshal.Copy(empty, 0, new IntPtr(Buffer.ToInt64() + (long)i * Size), VariantSize);
        }
    }
}

namespace Elrevia.Vcl
{
    [StructLayout(LayoutKind.Sequential)]
    public struct tagDISPPARAMS
    {
        public IntPtr rgvarg, rgdispidNamedArgs;
        public int cArgs, cNamedArgs;
    }

    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
    public struct tagEXCEPINFO
    {
        public ushort wCode, wReserved;
        [MarshalAs(UnmanagedType.BStr)] public string bstrSource;
        [MarshalAs(UnmanagedType.BStr)] public string bstrDescription;
        [MarshalAs(UnmanagedType.BStr)] public string bstrHelpFile;
        public uint dwHelpContext;
        public IntPtr pvReserved, pfnDeferredFillIn;
        public int scode;
    }
}
