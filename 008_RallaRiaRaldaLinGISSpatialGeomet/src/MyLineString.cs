/*
 * Holds an ordered list of points and applies simplification, smoothing, unprojection and extent
 * calculation to it. Simplify and Smooth replace the whole list with a new one, while UnProject
 * changes the existing points in place. Smooth hands the list to a smoother, runs it and reads
 * back its output, so those three calls must come in that order.
 */
using System.Collections.Generic;
using LorlaRel.NDK;
using LorlaRel.NDK.GPS;
using LorlaRel.NDK.VCL;
using RallaRia.GISGeneral;

namespace RallaRia.RaldaLin.GIS.Spatial.Geometry
{
    /// <summary>
    /// Represents a collection of points that determine a line string.
    /// </summary>
    public class MyLineString : GeometryObject
    {
        #region member variables
        private List<MyPoint> _vertices;
        #endregion

        #region properties

        public List<MyPoint> Vertices
        {
            get
            {
                // Setting null is allowed; the next read replaces it with an empty list, so
                // callers never get null.
                if (_vertices == null)
                {
                    _vertices = new List<MyPoint>();
                }
                return _vertices;
            }
            set
            {
                _vertices = value;
            }
        }

        #endregion

        #region methods

        public override int Simplify( double tolerance )
        {
            int beforeVerticesCount = Vertices.Count;
            List<MyPoint> reduced = DouglasPeuckerReduction( Vertices, tolerance );
            Vertices = reduced;
            // The number of vertices removed; 10 vertices reduced to 6 returns 4.
            int simplifiedPointsNumber = beforeVerticesCount - Vertices.Count;
            return simplifiedPointsNumber;
        }
        public override void Smooth( PolyLineSmoother smoother )
        {
            smoother.Vertices = Vertices;
            smoother.Smooth();
            Vertices = smoother.SmoothedVertices;
        }

        public override void UnProject( GisProjection gisProjection )
        {
            foreach( MyPoint point in Vertices )
                point.UnProject( gisProjection );
        }

        protected override void CalculateExtent()
        {
            // With no vertices, BoundingBox is left as it was.
            if( Vertices.Count > 0 )
            {
                // Seeding from the first vertex makes min and max start at a real coordinate;
                // vertices (1,5) and (3,2) give X 1 to 3 and Y 2 to 5.
                GisExtent tempExtent = new GisExtent
                {
                    XMin = Vertices[ 0 ].X,
                    XMax = Vertices[ 0 ].X,
                    YMin = Vertices[ 0 ].Y,
                    YMax = Vertices[ 0 ].Y
                };

                foreach( MyPoint point in Vertices )
                {
                    if( tempExtent.XMin > point.X ) tempExtent.XMin = point.X;
                    if( tempExtent.XMax < point.X ) tempExtent.XMax = point.X;
                    if( tempExtent.YMin > point.Y ) tempExtent.YMin = point.Y;
                    if( tempExtent.YMax < point.Y ) tempExtent.YMax = point.Y;

                }

                BoundingBox = tempExtent;
            }
        }

        #endregion
    }//class MyLineString
}
