using System;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace TextRecords2
{
    /// <summary>
    /// Record holding a text value.
    /// </summary>
    [StructLayout(LayoutKind.Auto)]
    internal struct TextRecord
    {
        /// <summary>
        /// LayoutKind.Auto lets the runtime reorder these fields, so this record must not be passed
        /// to native code or read as a fixed byte layout.
        /// </summary>
        public string Text;
    }
}

namespace ExtentRecords2
{
    /// <summary>
    /// Record holding an extent and a value.
    /// </summary>
    [StructLayout(LayoutKind.Auto)]
    internal struct ExtentRecord
    {
        public LorlaRel.NDK.TGIS_Extent Extent;
        public double Value;
    }
}

namespace NameRecords2
{
    /// <summary>
    /// Record holding a label.
    /// </summary>
    [StructLayout(LayoutKind.Auto)]
    internal struct LabelRecord
    {
        public string Label;
    }
}

namespace GdiRecords
{
    /// <summary>
    /// Record holding a GDI context and a value.
    /// </summary>
    [StructLayout(LayoutKind.Auto)]
    internal struct GdiRecord
    {
        public LorlaRel.NDK.TGIS_GDI GdiContext;
        public double Value;
    }
}

namespace ShapeRecords3
{
    /// <summary>
    /// Record describing an arc of a shape.
    /// </summary>
    [StructLayout(LayoutKind.Auto)]
    internal struct ShapeArcRecord
    {
        public LorlaRel.NDK.TGIS_ShapeArc Arc;
        public LorlaRel.NDK.TGIS_Shape Shape;
        public bool IsVisible;
        public int Style;
        public double Weight;
        public int ColorIndex;
        public int Order;
        public bool IsSelected;
    }
}

namespace MathRecords
{
    /// <summary>
    /// Rectangle given by double coordinates.
    /// </summary>
    [StructLayout(LayoutKind.Auto)]
    internal struct RectRecord
    {
        public double Left;
        public double Top;
        public double Right;
        public double Bottom;

        /// <summary>
        /// Forces the Math unit's static initialization to run before this record's statics are
        /// used.
        /// </summary>
        static RectRecord()
        {
            RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.Math).TypeHandle);
        }
    }
}

namespace DrawingRecords
{
    /// <summary>
    /// Record holding drawing bounds and a graphics surface.
    /// </summary>
    [StructLayout(LayoutKind.Auto)]
    internal struct DrawRecord
    {
        /// <summary>
        /// Graphics is a reference type, so copies of this record share one drawing surface rather
        /// than duplicating it.
        /// </summary>
        public Rectangle Bounds;
        public Graphics Graphics;
    }
}

namespace WinApiStructs
{
    /// <summary>
    /// Window class information record.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
    internal struct SystemInfoRecord
    {
        public uint CbSize;
        public IntPtr Hwnd;
        public IntPtr Instance;
        public IntPtr Icon;
        public uint Style;
        public uint ExStyle;
        public uint Cursor;
        public uint Background;
        public uint Menu;
        public uint Extra;
        public uint Width;
        public uint Height;
        public ushort Left;
        public ushort Top;
        /// <summary>
        /// IntPtr is 4 bytes in a 32-bit process and 8 in a 64-bit one, so the struct's total size
        /// differs between the two.
        /// </summary>
        public IntPtr Right;
        public IntPtr Bottom;
        public IntPtr Param;
        public IntPtr Result;

        /// <summary>
        /// Forces the WinUtils unit's static initialization to run before this record's statics are
        /// used.
        /// </summary>
        static SystemInfoRecord()
        {
            RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Vcl.Units.WinUtils).TypeHandle);
        }
    }
}

namespace IdRecords
{
    /// <summary>
    /// Record holding an index.
    /// </summary>
    [StructLayout(LayoutKind.Auto)]
    internal struct IdRecord
    {
        public int Index;
    }
}

namespace DoubleRecords
{
    /// <summary>
    /// Record holding a pair of doubles.
    /// </summary>
    [StructLayout(LayoutKind.Auto)]
    internal struct DoubleRecord
    {
        public double X;
        public double Y;
    }
}
