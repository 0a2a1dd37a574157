using LorlaRel.Sys.Xml;

namespace Ndk.FieldTypeSets
{
    /// <summary>
    /// Enumeration ids.
    /// </summary>
    [System.Serializable][System.Flags]
    [Elrevia.Delphi.TSetElementType(typeof(Elrevia.Vcl.TFieldType))]
    public enum FieldTypeSet : ulong
    {
        /// <summary>
        /// Enum Value Element0.
        /// </summary>
        Element0  = 1ul,
        /// <summary>
        /// Enum Value Element1.
        /// </summary>
        Element1  = 2ul,
        /// <summary>
        /// Enum Value Element2.
        /// </summary>
        Element2  = 4ul,
        /// <summary>
        /// Enum Value Element3.
        /// </summary>
        Element3  = 8ul,
        /// <summary>
        /// Enum Value Element4.
        /// </summary>
        Element4  = 16ul,
        /// <summary>
        /// Enum Value Element5.
        /// </summary>
        Element5  = 32ul,
        /// <summary>
        /// Enum Value Element6.
        /// </summary>
        Element6  = 64ul,
        /// <summary>
        /// Enum Value Element7.
        /// </summary>
        Element7  = 128ul,
        /// <summary>
        /// Enum Value Element8.
        /// </summary>
        Element8  = 256ul,
        /// <summary>
        /// Enum Value Element9.
        /// </summary>
        Element9  = 512ul,
        /// <summary>
        /// Enum Value Element10.
        /// </summary>
        Element10 = 1024ul,
        /// <summary>
        /// Enum Value Element11.
        /// </summary>
        Element11 = 2048ul,
        /// <summary>
        /// Enum Value Element12.
        /// </summary>
        Element12 = 4096ul,
        /// <summary>
        /// Enum Value Element13.
        /// </summary>
        Element13 = 8192ul,
        /// <summary>
        /// Enum Value Element14.
        /// </summary>
        Element14 = 16384ul,
        /// <summary>
        /// Enum Value Element15.
        /// </summary>
        Element15 = 32768ul,
        /// <summary>
        /// Enum Value Element16.
        /// </summary>
        Element16 = 65536ul,
        /// <summary>
        /// Enum Value Element17.
        /// </summary>
        Element17 = 131072ul,
        /// <summary>
        /// Enum Value Element18.
        /// </summary>
        Element18 = 262144ul,
        /// <summary>
        /// Enum Value Element19.
        /// </summary>
        Element19 = 524288ul,
        /// <summary>
        /// Enum Value Element20.
        /// </summary>
        Element20 = 1048576ul,
        /// <summary>
        /// Enum Value Element21.
        /// </summary>
        Element21 = 2097152ul,
        /// <summary>
        /// Enum Value Element22.
        /// </summary>
        Element22 = 4194304ul,
        /// <summary>
        /// Enum Value Element23.
        /// </summary>
        Element23 = 8388608ul,
        /// <summary>
        /// Enum Value Element24.
        /// </summary>
        Element24 = 16777216ul,
        /// <summary>
        /// Enum Value Element25.
        /// </summary>
        Element25 = 33554432ul,
        /// <summary>
        /// Enum Value Element26.
        /// </summary>
        Element26 = 67108864ul,
        /// <summary>
        /// Enum Value Element27.
        /// </summary>
        Element27 = 134217728ul,
        /// <summary>
        /// Enum Value Element28.
        /// </summary>
        Element28 = 268435456ul,
        /// <summary>
        /// Enum Value Element29.
        /// </summary>
        Element29 = 536870912ul,
        /// <summary>
        /// Enum Value Element30.
        /// </summary>
        Element30 = 1073741824ul,
        /// <summary>
        /// Enum Value Element31.
        /// </summary>
        Element31 = 2147483648ul,
        /// <summary>
        /// Enum Value Element32.
        /// </summary>
        Element32 = 4294967296ul,
        /// <summary>
        /// Enum Value Element33.
        /// </summary>
        Element33 = 8589934592ul,
    }
}
namespace Ndk.TypeKindByteSets
{
    /// <summary>
    /// Enumeration ids.
    /// </summary>
    [System.Serializable][System.Flags]
    [Elrevia.Delphi.TSetElementType(typeof(Elrevia.Vcl.TTypeKind))]
    public enum TypeKindByteSet : byte
    {
        /// <summary>
        /// Enum Value Element0.
        /// </summary>
        Element0 = 1,
        /// <summary>
        /// Enum Value Element1.
        /// </summary>
        Element1 = 2,
        /// <summary>
        /// Enum Value Element2.
        /// </summary>
        Element2 = 4,
        /// <summary>
        /// Enum Value Element3.
        /// </summary>
        Element3 = 8,
        /// <summary>
        /// Enum Value Element4.
        /// </summary>
        Element4 = 16,
        /// <summary>
        /// Enum Value Element5.
        /// </summary>
        Element5 = 32,
        /// <summary>
        /// Enum Value Element6.
        /// </summary>
        Element6 = 64,
        /// <summary>
        /// Enum Value Element7.
        /// </summary>
        Element7 = 128,
    }
}
namespace Ndk.TypeKindSets
{
    /// <summary>
    /// Enumeration ids.
    /// </summary>
    [System.Serializable][System.Flags]
    [Elrevia.Delphi.TSetElementType(typeof(Elrevia.Vcl.TTypeKind))]
    public enum TypeKindSet : ulong
    {
        /// <summary>
        /// Enum Value Element0.
        /// </summary>
        Element0  = 1ul,
        /// <summary>
        /// Enum Value Element1.
        /// </summary>
        Element1  = 2ul,
        /// <summary>
        /// Enum Value Element2.
        /// </summary>
        Element2  = 4ul,
        /// <summary>
        /// Enum Value Element3.
        /// </summary>
        Element3  = 8ul,
        /// <summary>
        /// Enum Value Element4.
        /// </summary>
        Element4  = 16ul,
        /// <summary>
        /// Enum Value Element5.
        /// </summary>
        Element5  = 32ul,
        /// <summary>
        /// Enum Value Element6.
        /// </summary>
        Element6  = 64ul,
        /// <summary>
        /// Enum Value Element7.
        /// </summary>
        Element7  = 128ul,
        /// <summary>
        /// Enum Value Element8.
        /// </summary>
        Element8  = 256ul,
        /// <summary>
        /// Enum Value Element9.
        /// </summary>
        Element9  = 512ul,
        /// <summary>
        /// Enum Value Element10.
        /// </summary>
        Element10 = 1024ul,
        /// <summary>
        /// Enum Value Element11.
        /// </summary>
        Element11 = 2048ul,
        /// <summary>
        /// Enum Value Element12.
        /// </summary>
        Element12 = 4096ul,
        /// <summary>
        /// Enum Value Element13.
        /// </summary>
        Element13 = 8192ul,
        /// <summary>
        /// Enum Value Element14.
        /// </summary>
        Element14 = 16384ul,
        /// <summary>
        /// Enum Value Element15.
        /// </summary>
        Element15 = 32768ul,
        /// <summary>
        /// Enum Value Element16.
        /// </summary>
        Element16 = 65536ul,
        /// <summary>
        /// Enum Value Element17.
        /// </summary>
        Element17 = 131072ul,
    }
}
namespace Ndk.TypeKindFilters
{
    /// <summary>
    /// Enumeration ids.
    /// </summary>
    [System.Serializable][System.Flags]
    [Elrevia.Delphi.TSetElementType(typeof(Elrevia.Vcl.TTypeKind))]
    public enum TypeKindFilter : ulong
    {
        /// <summary>
        /// Enum Value Element0.
        /// </summary>
        Element0  = 1ul,
        /// <summary>
        /// Enum Value Element1.
        /// </summary>
        Element1  = 2ul,
        /// <summary>
        /// Enum Value Element2.
        /// </summary>
        Element2  = 4ul,
        /// <summary>
        /// Enum Value Element3.
        /// </summary>
        Element3  = 8ul,
        /// <summary>
        /// Enum Value Element4.
        /// </summary>
        Element4  = 16ul,
        /// <summary>
        /// Enum Value Element5.
        /// </summary>
        Element5  = 32ul,
        /// <summary>
        /// Enum Value Element6.
        /// </summary>
        Element6  = 64ul,
        /// <summary>
        /// Enum Value Element7.
        /// </summary>
        Element7  = 128ul,
        /// <summary>
        /// Enum Value Element8.
        /// </summary>
        Element8  = 256ul,
        /// <summary>
        /// Enum Value Element9.
        /// </summary>
        Element9  = 512ul,
        /// <summary>
        /// Enum Value Element10.
        /// </summary>
        Element10 = 1024ul,
        /// <summary>
        /// Enum Value Element11.
        /// </summary>
        Element11 = 2048ul,
        /// <summary>
        /// Enum Value Element12.
        /// </summary>
        Element12 = 4096ul,
        /// <summary>
        /// Enum Value Element13.
        /// </summary>
        Element13 = 8192ul,
        /// <summary>
        /// Enum Value Element14.
        /// </summary>
        Element14 = 16384ul,
        /// <summary>
        /// Enum Value Element15.
        /// </summary>
        Element15 = 32768ul,
        /// <summary>
        /// Enum Value Element16.
        /// </summary>
        Element16 = 65536ul,
        /// <summary>
        /// Enum Value Element17.
        /// </summary>
        Element17 = 131072ul,
    }
}
namespace Ndk.StageKinds
{
    /// <summary>
    /// Enumeration ids.
    /// </summary>
    internal enum StageKind : byte
    {
        /// <summary>
        /// Enum Value Value0.
        /// </summary>
        Value0 = 0,
        /// <summary>
        /// Enum Value Value1.
        /// </summary>
        Value1 = 1,
        /// <summary>
        /// Enum Value Value2.
        /// </summary>
        Value2 = 2,
        /// <summary>
        /// Enum Value Value3.
        /// </summary>
        Value3 = 3,
        /// <summary>
        /// Enum Value Value4.
        /// </summary>
        Value4 = 4,
        /// <summary>
        /// Enum Value Value5.
        /// </summary>
        Value5 = 5,
    }
}
namespace Ndk.StepKinds
{
    /// <summary>
    /// Enumeration ids.
    /// </summary>
    internal enum StepKind : byte
    {
        /// <summary>
        /// Enum Value Value0.
        /// </summary>
        Value0 = 0,
        /// <summary>
        /// Enum Value Value1.
        /// </summary>
        Value1 = 1,
        /// <summary>
        /// Enum Value Value2.
        /// </summary>
        Value2 = 2,
    }
}
namespace Ndk.OptionKinds
{
    /// <summary>
    /// Enumeration ids.
    /// </summary>
    internal enum OptionKind : byte
    {
        /// <summary>
        /// Enum Value Value0.
        /// </summary>
        Value0 = 0,
        /// <summary>
        /// Enum Value Value1.
        /// </summary>
        Value1 = 1,
        /// <summary>
        /// Enum Value Value2.
        /// </summary>
        Value2 = 2,
    }
}
namespace Ndk.OptionKindSets
{
    /// <summary>
    /// Enumeration ids.
    /// </summary>
    [System.Serializable][System.Flags]
    [Elrevia.Delphi.TSetElementType(typeof(Ndk.OptionKinds.OptionKind))]
    internal enum OptionKindSet : byte
    {
        /// <summary>
        /// Enum Value Value0.
        /// </summary>
        Value0 = 1,
        /// <summary>
        /// Enum Value Value1.
        /// </summary>
        Value1 = 2,
        /// <summary>
        /// Enum Value Value2.
        /// </summary>
        Value2 = 4,
    }
}
namespace Ndk.SqlTokenSets
{
    /// <summary>
    /// Enumeration ids.
    /// </summary>
    [System.Serializable][System.Flags]
    [Elrevia.Delphi.TSetElementType(typeof(Elrevia.Vcl.TSQLToken))]
    public enum SqlTokenSet : ushort
    {
        /// <summary>
        /// Enum Value Element0.
        /// </summary>
        Element0  = 1,
        /// <summary>
        /// Enum Value Element1.
        /// </summary>
        Element1  = 2,
        /// <summary>
        /// Enum Value Element2.
        /// </summary>
        Element2  = 4,
        /// <summary>
        /// Enum Value Element3.
        /// </summary>
        Element3  = 8,
        /// <summary>
        /// Enum Value Element4.
        /// </summary>
        Element4  = 16,
        /// <summary>
        /// Enum Value Element5.
        /// </summary>
        Element5  = 32,
        /// <summary>
        /// Enum Value Element6.
        /// </summary>
        Element6  = 64,
        /// <summary>
        /// Enum Value Element7.
        /// </summary>
        Element7  = 128,
        /// <summary>
        /// Enum Value Element8.
        /// </summary>
        Element8  = 256,
        /// <summary>
        /// Enum Value Element9.
        /// </summary>
        Element9  = 512,
        /// <summary>
        /// Enum Value Element10.
        /// </summary>
        Element10 = 1024,
        /// <summary>
        /// Enum Value Element11.
        /// </summary>
        Element11 = 2048,
        /// <summary>
        /// Enum Value Element12.
        /// </summary>
        Element12 = 4096,
        /// <summary>
        /// Enum Value Element13.
        /// </summary>
        Element13 = 8192,
        /// <summary>
        /// Enum Value Element14.
        /// </summary>
        Element14 = 16384,
        /// <summary>
        /// Enum Value Element15.
        /// </summary>
        Element15 = 32768,
    }
}
namespace Ndk.FieldTypeByteSets
{
    /// <summary>
    /// Enumeration ids.
    /// </summary>
    [System.Serializable][System.Flags]
    [Elrevia.Delphi.TSetElementType(typeof(Elrevia.Vcl.TFieldType))]
    public enum FieldTypeByteSet : byte
    {
        /// <summary>
        /// Enum Value Element0.
        /// </summary>
        Element0 = 1,
        /// <summary>
        /// Enum Value Element1.
        /// </summary>
        Element1 = 2,
        /// <summary>
        /// Enum Value Element2.
        /// </summary>
        Element2 = 4,
        /// <summary>
        /// Enum Value Element3.
        /// </summary>
        Element3 = 8,
        /// <summary>
        /// Enum Value Element4.
        /// </summary>
        Element4 = 16,
        /// <summary>
        /// Enum Value Element5.
        /// </summary>
        Element5 = 32,
        /// <summary>
        /// Enum Value Element6.
        /// </summary>
        Element6 = 64,
        /// <summary>
        /// Enum Value Element7.
        /// </summary>
        Element7 = 128,
    }
}
namespace Ndk.PhaseKinds
{
    /// <summary>
    /// Enumeration ids.
    /// </summary>
    internal enum PhaseKind : byte
    {
        /// <summary>
        /// Enum Value Value0.
        /// </summary>
        Value0 = 0,
        /// <summary>
        /// Enum Value Value1.
        /// </summary>
        Value1 = 1,
        /// <summary>
        /// Enum Value Value2.
        /// </summary>
        Value2 = 2,
        /// <summary>
        /// Enum Value Value3.
        /// </summary>
        Value3 = 3,
        /// <summary>
        /// Enum Value Value4.
        /// </summary>
        Value4 = 4,
    }
}
namespace Ndk.ModeKinds
{
    /// <summary>
    /// Enumeration ids.
    /// </summary>
    internal enum ModeKind : byte
    {
        /// <summary>
        /// Enum Value Value0.
        /// </summary>
        Value0 = 0,
        /// <summary>
        /// Enum Value Value1.
        /// </summary>
        Value1 = 1,
        /// <summary>
        /// Enum Value Value2.
        /// </summary>
        Value2 = 2,
    }
}
namespace Ndk.LevelKinds
{
    /// <summary>
    /// Enumeration ids.
    /// </summary>
    internal enum LevelKind : byte
    {
        /// <summary>
        /// Enum Value Value0.
        /// </summary>
        Value0 = 0,
        /// <summary>
        /// Enum Value Value1.
        /// </summary>
        Value1 = 1,
        /// <summary>
        /// Enum Value Value2.
        /// </summary>
        Value2 = 2,
        /// <summary>
        /// Enum Value Value3.
        /// </summary>
        Value3 = 3,
        /// <summary>
        /// Enum Value Value4.
        /// </summary>
        Value4 = 4,
        /// <summary>
        /// Enum Value Value5.
        /// </summary>
        Value5 = 5,
    }
}
namespace Ndk.TokenKinds
{
    /// <summary>
    /// Enumeration ids.
    /// </summary>
    internal enum TokenKind : byte
    {
        /// <summary>
        /// Enum Value Value0.
        /// </summary>
        Value0  = 0,
        /// <summary>
        /// Enum Value Value1.
        /// </summary>
        Value1  = 1,
        /// <summary>
        /// Enum Value Value2.
        /// </summary>
        Value2  = 2,
        /// <summary>
        /// Enum Value Value3.
        /// </summary>
        Value3  = 3,
        /// <summary>
        /// Enum Value Value4.
        /// </summary>
        Value4  = 4,
        /// <summary>
        /// Enum Value Value5.
        /// </summary>
        Value5  = 5,
        /// <summary>
        /// Enum Value Value6.
        /// </summary>
        Value6  = 6,
        /// <summary>
        /// Enum Value Value7.
        /// </summary>
        Value7  = 7,
        /// <summary>
        /// Enum Value Value8.
        /// </summary>
        Value8  = 8,
        /// <summary>
        /// Enum Value Value9.
        /// </summary>
        Value9  = 9,
        /// <summary>
        /// Enum Value Value10.
        /// </summary>
        Value10 = 10,
        /// <summary>
        /// Enum Value Value11.
        /// </summary>
        Value11 = 11,
        /// <summary>
        /// Enum Value Value12.
        /// </summary>
        Value12 = 12,
        /// <summary>
        /// Enum Value Value13.
        /// </summary>
        Value13 = 13,
        /// <summary>
        /// Enum Value Value14.
        /// </summary>
        Value14 = 14,
        /// <summary>
        /// Enum Value Value15.
        /// </summary>
        Value15 = 15,
        /// <summary>
        /// Enum Value Value16.
        /// </summary>
        Value16 = 16,
        /// <summary>
        /// Enum Value Value17.
        /// </summary>
        Value17 = 17,
        /// <summary>
        /// Enum Value Value18.
        /// </summary>
        Value18 = 18,
        /// <summary>
        /// Enum Value Value19.
        /// </summary>
        Value19 = 19,
        /// <summary>
        /// Enum Value Value20.
        /// </summary>
        Value20 = 20,
        /// <summary>
        /// Enum Value Value21.
        /// </summary>
        Value21 = 21,
        /// <summary>
        /// Enum Value Value22.
        /// </summary>
        Value22 = 22,
    }
}
