/*
 * Declares plain data holders with no behaviour: two structs whose fields are set and read
 * directly, three byte-backed enums numbered from zero, and two 64-bit flag sets over TTypeKind
 * ordinals 0 to 17.
 */
using Styles;
using GisModel;
using ag;
using TypeSets;
using Stages;
using TypeKinds;
using SlotKinds;

namespace Styles
{
    /// <summary>
    /// Auto layout lets the runtime reorder these fields, so the struct cannot be marshalled to
    /// unmanaged code and source order says nothing about memory order.
    /// </summary>
    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
    internal struct CellStyle
    {
        public string Label;

        public Elrevia.Vcl.TColor FontColor;

        public byte Mode;

        public byte Style;

        public byte Index;

        public Elrevia.Vcl.TColor BackColor;
    }
}

namespace GisModel
{
    /// <summary>
    /// A default instance has null strings, shapes, payload and layer, IsDirty false and Version 0,
    /// so readers must allow for unset references.
    /// </summary>
    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)]
    internal struct ShapeEditState
    {
        public int Row;

        public int Column;

        public string Name;

        public string Path;

        public LorlaRel.NDK.TGIS_Shape OriginShape;

        public LorlaRel.NDK.TGIS_Shape TargetShape;

        public LorlaRel.NDK.TGIS_Bytes Payload;

        public bool IsDirty;

        public int Version;

        public LorlaRel.NDK.TGIS_LayerVector Layer;
    }
}

namespace ag
{
    /// <summary>
    /// Off is 0, Partial 1 and Full 2, so a default value is Off.
    /// </summary>
    internal enum CoverageMode : byte
    {
        Off,

        Partial,

        Full,
    }
}

namespace TypeSets
{
    /// <summary>
    /// Each member is one bit of a 64-bit mask tagged with Elrevia.Vcl.TTypeKind as its element
    /// type, so bit n stands for the type kind with ordinal n; members combine with bitwise OR.
    /// </summary>
    [System.Serializable]
    [System.Flags]
    [Elrevia.Delphi.TSetElementType(typeof(Elrevia.Vcl.TTypeKind))]
    public enum TypeKindSet : System.UInt64
    {
        BitFlag0 = 1UL,

        BitFlag1 = 2UL,

        BitFlag2 = 4UL,

        BitFlag3 = 8UL,

        BitFlag4 = 16UL,

        BitFlag5 = 32UL,

        BitFlag6 = 64UL,

        BitFlag7 = 128UL,

        BitFlag8 = 256UL,

        BitFlag9 = 512UL,

        BitFlag10 = 1024UL,

        BitFlag11 = 2048UL,

        BitFlag12 = 4096UL,

        BitFlag13 = 8192UL,

        BitFlag14 = 16384UL,

        BitFlag15 = 32768UL,

        BitFlag16 = 65536UL,

        BitFlag17 = 131072UL,
    }
}

namespace Stages
{
    /// <summary>
    /// Ordinals run from First = 0 to Sixth = 5; casting any other byte gives an unnamed value.
    /// </summary>
    internal enum Stage : byte
    {
        First,

        Second,

        Third,

        Fourth,

        Fifth,

        Sixth,
    }
}

namespace TypeKinds
{
    /// <summary>
    /// Holds the same eighteen bits as TypeKindSet but is a distinct type, so moving a mask between
    /// them needs an explicit cast; BitFlag2 is 4 in both.
    /// </summary>
    [System.Serializable]
    [System.Flags]
    [Elrevia.Delphi.TSetElementType(typeof(Elrevia.Vcl.TTypeKind))]
    public enum TypeKindSetAlt : System.UInt64
    {
        BitFlag0 = 1UL,

        BitFlag1 = 2UL,

        BitFlag2 = 4UL,

        BitFlag3 = 8UL,

        BitFlag4 = 16UL,

        BitFlag5 = 32UL,

        BitFlag6 = 64UL,

        BitFlag7 = 128UL,

        BitFlag8 = 256UL,

        BitFlag9 = 512UL,

        BitFlag10 = 1024UL,

        BitFlag11 = 2048UL,

        BitFlag12 = 4096UL,

        BitFlag13 = 8192UL,

        BitFlag14 = 16384UL,

        BitFlag15 = 32768UL,

        BitFlag16 = 65536UL,

        BitFlag17 = 131072UL,
    }
}

namespace SlotKinds
{
    /// <summary>
    /// Slot0 to Slot5 are 0 to 5, and the default is Slot0.
    /// </summary>
    internal enum SlotKind : byte
    {
        Slot0,

        Slot1,

        Slot2,

        Slot3,

        Slot4,

        Slot5,
    }
}
