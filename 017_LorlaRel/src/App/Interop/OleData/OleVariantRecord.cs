/*
 * Pairs a TOleVarData and a TBookmarkFlag with a size and an offset in a sequential,
 * one-byte-packed struct. Its static constructor runs the ADODB unit's type initializer before
 * first use.
 */
namespace App.Interop.OleData
{
    using Elrevia.Vcl;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [StructLayout(LayoutKind.Sequential, Pack=1)]
    internal struct OleVariantRecord
    {
        public TOleVarData VarData;
        public TBookmarkFlag BookmarkFlag;
        public int Size;
        public int Offset;

        static OleVariantRecord()
        {
            RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.ADODB).TypeHandle);
        }
    }
}
