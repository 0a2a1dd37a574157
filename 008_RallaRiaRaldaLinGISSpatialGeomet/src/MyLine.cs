using System;
using System.Linq;
using LorlaRel.NDK;
using LorlaRel.NDK.GPS;
using LorlaRel.NDK.VCL;
using System.Drawing.Imaging;
using RallaRia.GISGeneral;

namespace RallaRia.RaldaLin.GIS.Spatial.Geometry
{
    /// <summary>
    /// Represents a generic line, defined by two points
    /// </summary>
    public class MyLine : GeometryObject
    {
        /// <summary>
        /// Shared sentinel for an unconstructed line; both points are null, so IsValid() is false.
        /// </summary>
        public static MyLine NoLine = new MyLine(null, null);

        #region Members
        private MyPoint _point1;
        private MyPoint _point2;
        #endregion

        #region Construction / Destruction
        public MyLine(MyPoint point1, MyPoint point2)
        {

            // A null or NaN coordinate in either point leaves both points null rather than keeping
            // one, so a line is either fully defined or not at all.
            if (point1 == null || point2 == null || double.IsNaN(point1.X) || double.IsNaN(point1.Y)
                || double.IsNaN(point2.X) || double.IsNaN(point2.Y))
            {
                _point1 = null;
                _point2 = null;

            }
            else
            {
                _point1 = point1;
                _point2 = point2;
            }

        }

        #endregion

        #region Properties
        /// <summary>
        /// First point used to construct the line
        /// </summary>
        public MyPoint Point1
        {
            get
            {
                return _point1;
            }
        }

        /// <summary>
        /// Second point used to construct the line
        /// </summary>
        public MyPoint Point2
        {
            get
            {
                return _point2;
            }
        }


        #endregion

        #region Methods

        /// <summary>
        /// Determines if lines overlap (intersect)
        /// Note - does not treat parallel edges that do NOT overlap as an intersection
        /// </summary>
        /// <param name="line1"></param>
        /// <param name="line2"></param>
        /// <returns></returns>
        public static MyPoint GetIntersection(MyLine line1, MyLine line2)
        {
            double x = double.NaN;
            double y = double.NaN;

            // Only Point1 of each line is checked, which is enough because the constructor sets
            // both points or neither.
            if (line1.Point1 != null && line2.Point1 != null)
            {
                double xa1 = line1.Point1.X;
                double ya1 = line1.Point1.Y;
                double xa2 = line1.Point2.X;
                double ya2 = line1.Point2.Y;

                double xb1 = line2.Point1.X;
                double yb1 = line2.Point1.Y;
                double xb2 = line2.Point2.X;
                double yb2 = line2.Point2.Y;

                double xal = Math.Min(xa1, xa2);
                double xau = Math.Max(xa1, xa2);
                double yal = Math.Min(ya1, ya2);
                double yau = Math.Max(ya1, ya2);

                double xbl = Math.Min(xb1, xb2);
                double xbu = Math.Max(xb1, xb2);
                double ybl = Math.Min(yb1, yb2);
                double ybu = Math.Max(yb1, yb2);


                // Each line is rewritten as a*x + b*y + c = 0; for (0,0)-(2,2) this gives a=2,
                // b=-2, c=0.
                double a1 = ya2 - ya1;
                double b1 = xa1 - xa2;
                double c1 = xa2 * ya1 - xa1 * ya2;

                double a2 = yb2 - yb1;
                double b2 = xb1 - xb2;
                double c2 = xb2 * yb1 - xb1 * yb2;

                // Parallel lines make the denominator zero, so x and y become NaN or infinity and
                // fail the range test below.
                x = (b1 * c2 - b2 * c1) / (a1 * b2 - a2 * b1);
                y = (c1 * a2 - c2 * a1) / (a1 * b2 - a2 * b1);

                // The point must fall inside both segments' bounding boxes, so an intersection of
                // the infinite lines beyond either end is rejected.
                if (!double.IsNaN(x) && x >= xal && x <= xau && x >= xbl && x <= xbu &&
                    !double.IsNaN(y) && y >= yal && y <= yau && y >= ybl && y <= ybu)
                { }
                else
                {
                    x = y = double.NaN;
                }


            }

            // The result is never null; no intersection is signalled by a point whose X and Y are
            // NaN.
            return new MyPoint(x, y);
        }

        /// <summary>
        /// Determines if line has been constructed
        /// </summary>
        /// <returns></returns>
        public bool IsValid()
        {
            // Checks construction only; it says nothing about whether the two points coincide.
            return _point1 != null && _point2 != null;
        }
        /// <summary>
        /// Calculates angle between two lines. If after is rotated toward before counterclockwaise result is positive and opposite
        /// or planar geometry X coordinate is to right and Y to top
        /// </summary>
        /// <param name="line2">line after</param>
        /// <returns>difference between two lines</returns>
        public double Phi(MyLine line2)
        {
            double phi1 = this._point1.Phi(this._point2);
            double phi2 = line2.Point1.Phi(line2.Point2);

            // The remainder keeps the sign of the dividend, so the two steps below map the result
            // into (-PI, PI]; for example 3*PI/2 becomes -PI/2.
            double phi = (phi2 - phi1) % (2 * Math.PI);
            if (phi <= -Math.PI) phi += 2 * Math.PI;
            if (phi > Math.PI) phi -= 2 * Math.PI;
            return phi;
        }
        /// <summary>
        /// Specify on which side of lineString is the point
        /// </summary>
        /// <param name="point">point to check</param>
        /// <returns>1 - point on left, -1 on right, 0 on lineString</returns>
        public int GetSemiPlain(MyPoint point)
        {
            // Absolute tolerance on the cross product, so its effect depends on the map units and
            // on the length of the line.
            double tolerance = 0.0005;
            double x1 = point.X - this._point1.X;
            double y1 = point.Y - this._point1.Y;
            double x2 = point.X - this._point2.X;
            double y2 = point.Y - this._point2.Y;
            // Cross product of the vectors from each end point to the point; for the line
            // (0,0)-(1,0) and the point (0,1) it is 1, which is reported as left.
            double phi = x1 * y2 - x2 * y1;
            int result = phi > tolerance ? 1 : phi >= -tolerance ? 0 : -1;
            return result;
        }
        /// <summary>
        /// Performs the actual Intersection check
        /// </summary>
        /// <param name="line2"></param>
        /// <returns></returns>
        public bool Intersects(MyLine line2)
        {
            // The denominator needs to be non-zero for division and 
            // will also tell us if the lines are parallel or not.
            double denominator = ((Point2.X - Point1.X) * (line2.Point2.Y - line2.Point1.Y))
                                - ((Point2.Y - Point1.Y) * (line2.Point2.X - line2.Point1.X));

            // Exact comparison only, so nearly parallel segments still go on to a division by a
            // very small number.
            if (denominator == 0)
            {
                return false; // lines are parallel
            }

            // Always calculate these, if we need them or not...
            double relativeDistance1 = (((line2.Point1.X - Point1.X) * (line2.Point2.Y - line2.Point1.Y))
                                      - ((line2.Point1.Y - Point1.Y) * (line2.Point2.X - line2.Point1.X)))
                                      / denominator;

            double relativeDistance2 = (((Point2.Y - Point1.Y) * (line2.Point1.X - Point1.X))
                                      - ((Point2.X - Point1.X) * (line2.Point1.Y - Point1.Y)))
                                      / denominator;

            // Parameters 0 and 1 are the segment ends and count as hits, so segments that only
            // touch at an end point intersect.
            if (relativeDistance1 < 0 || relativeDistance1 > 1 || relativeDistance2 < 0 || relativeDistance2 > 1)
            {
                return false; // intersection exists but not within segment boundary
            }
            return true;

        }
        /// <summary>
        /// Performs the actual Intersection check and returns its location on both line string
        /// </summary>
        /// <param name="line2"></param>
        /// <param name="relativeDistance1">Location relative to point1 in first lineString</param>
        /// <param name="relativeDistance2">Location relative to point1 in second lineString</param>
        /// <param name="point">Location of intersection point</param>
        /// <returns></returns>
        // for remarks see: http://mathworld.wolfram.com/Line-LineIntersection.html
        public bool Intersects(MyLine line2, out double relativeDistance1, out double relativeDistance2, out MyPoint point)
        {
            // The denominator needs to be non-zero for division and 
            // will also tell us if the lines are parallel or not.
            relativeDistance1 = relativeDistance2 = 0;
            point = null;
            double denominator = ((Point2.X - Point1.X) * (line2.Point2.Y - line2.Point1.Y))
                                - ((Point2.Y - Point1.Y) * (line2.Point2.X - line2.Point1.X));

            if (denominator == 0)
            {
                return false; // lines are parallel
            }

            // Always calculate these, if we need them or not...
            relativeDistance1 = (((line2.Point1.X - Point1.X) * (line2.Point2.Y - line2.Point1.Y))
                                      - ((line2.Point1.Y - Point1.Y) * (line2.Point2.X - line2.Point1.X)))
                                      / denominator;

            relativeDistance2 = (((Point2.Y - Point1.Y) * (line2.Point1.X - Point1.X))
                                      - ((Point2.X - Point1.X) * (line2.Point1.Y - Point1.Y)))
                                      / denominator;

            if (relativeDistance1 < 0 || relativeDistance1 > 1 || relativeDistance2 < 0 || relativeDistance2 > 1)
            {
                return false; // intersection exists but not within segment boundary
            }

            // the intersection is inside the segment boundary
            // 'calculate' the intersection point from either line using a linear equation

            double resultX = Point1.X + relativeDistance1 * (Point2.X - Point1.X);
            double resultY = Point1.Y + relativeDistance1 * (Point2.Y - Point1.Y);

            point = new MyPoint(resultX, resultY);
            // The out distances are recomputed from the intersection point and measure the same
            // fraction along each segment as the parameters above.
            relativeDistance1 = Point1.Distance(point) / Point1.Distance(Point2);
            relativeDistance2 = line2.Point1.Distance(point) / line2.Point1.Distance(line2.Point2);
            return true;

        }


        /// <summary>
        /// A two-point line has no interior vertices to drop, so nothing is ever removed.
        /// </summary>
        public override int Simplify( double tolerance )
        {
            return 0; //no vertices removed by simplyfing line
        }
        public override void Smooth( PolyLineSmoother smoother )
        {
            //no smoothing for line
        }

        /// <summary>
        /// Converts both end points in place, so the extent has to be recalculated afterwards.
        /// </summary>
        public override void UnProject( GisProjection gisProjection )
        {
            Point1.UnProject( gisProjection );
            Point2.UnProject( gisProjection );
        }

        protected override void CalculateExtent()
        {
            GisExtent extent = new GisExtent
            {
                XMin = ( Point1.X < Point2.X ) ? Point1.X : Point2.X,
                XMax = ( Point1.X > Point2.X ) ? Point1.X : Point2.X,
                YMin = ( Point1.Y < Point2.Y ) ? Point1.Y : Point2.Y,
                YMax = ( Point1.Y > Point2.Y ) ? Point1.Y : Point2.Y
            };
            BoundingBox = extent;
        }

        #endregion //Methods
        public void Dump()
        {
            if( _point1 != null )
                Console.Write( "Point1: ({0}, {1})", _point1.X, _point1.Y );
            else
                Console.Write( "Point1 is undefined" );

            if( _point2 != null )
                Console.Write( " Point2: ({0}, {1})", _point2.X, _point2.Y );
            else
                Console.Write( "Point2 is undefined" );
        }
    }//class MyLine
}
