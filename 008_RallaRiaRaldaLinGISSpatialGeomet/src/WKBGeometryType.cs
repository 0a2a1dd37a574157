using System.Drawing.Imaging;

namespace RallaRia.RaldaLin.GIS.Spatial.Geometry
{
    /// <summary>
    /// Defines geometry type in Well Known Bynary format
    /// </summary>
    enum WkbGeometryType
    {
        WkbPoint = 1,
        WkbLineString = 2,
        WkbPolygon = 3,
        WkbMultiPoint = 4,
        WkbMultiLineString = 5,
        WkbMultiPolygon = 6,
        WkbGeometryCollection = 7,
        /// <summary>
        /// Values are fixed by the format's numbering, so they must not be renumbered.
        /// </summary>
        Wkb3DPoint = 10,
        Wkb3DMultiPoint = 11
    }
    /// <summary>
    /// Defines byte order in Well Known Binary format
    /// </summary>
    enum wkbByteOrder
    {
        /// <summary>
        /// XDR is big-endian and NDR is little-endian; the number is the byte-order flag at the
        /// start of each record.
        /// </summary>
        WkbXDR = 0,  //big
        WkbNDR = 1   //small
    }
}
