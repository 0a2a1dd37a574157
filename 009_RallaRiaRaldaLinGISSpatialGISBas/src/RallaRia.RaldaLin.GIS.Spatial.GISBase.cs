using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using RallaRia.RaldaLin.GIS.Spatial.GISBase;
using System.Windows.Forms.Design;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
    /// <summary>
    /// This boolean rule helps set the Legends
    /// </summary>
    public enum LegendRule
    {
        IgnoreMinimum,
        IgnoreMaximum,
        IgnoreNeither
    }

    /// <summary>
    /// Shape types of a shape file.
    /// </summary>
    public enum ShapeFileShapeType
    {
        /// <summary>
        /// The numeric values are the type codes written in shape files, so they must not be
        /// renumbered.
        /// </summary>
        Null = 0,
        Point = 1,
        PolyLine = 3,
        Polygon = 5,
        Multipoint = 8,
        PointZ = 11,
        PolyLineZ = 13,
        PolygonZ = 15,
        MultiPointZ = 18,
        PointM = 21,
        PolyLineM = 23,
        PolygonM = 25,
        MultiPointM = 28,
        MultiPatch = 31
    }


    /// <summary>
    /// Describes the layout of one field in a dBase table
    /// </summary>
    public struct DbaseFieldDescriptor
    {
        public string FieldName; // name of the field
        public Type FieldType;   // type of field
        public int Length;       // length of field data

        // position of the field within the data
        public int Address;

        public int Decimals;     // digits to right of decimal point for float/double
    }
}
