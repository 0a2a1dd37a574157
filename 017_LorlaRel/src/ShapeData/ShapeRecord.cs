/*
 * Groups a shape with its scale, rotation, anchor, origin, bounds and a vertex array in one
 * runtime-laid-out struct.
 */
#pragma warning disable 1574,1584,1591

using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace ShapeData
{
    [StructLayout(LayoutKind.Auto )]
    internal struct ShapeRecord
    {
        public double Scale;
        public LorlaRel.NDK.TGIS_Shape Shape;
        public LorlaRel.NDK.TGIS_Point Anchor;
        public LorlaRel.NDK.TGIS_Point[] Vertices;
        /// <summary>
        /// Stored apart from the Vertices array; nothing here keeps the two in agreement.
        /// </summary>
        public int VertexCount;
        public LorlaRel.NDK.TGIS_Point Origin;
        public double Rotation;
        public LorlaRel.NDK.TGIS_Extent Bounds;
    }
}
