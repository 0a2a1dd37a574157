/*
 * Defines a smoothing contract in which the caller sets Vertices, calls Smooth and then reads
 * SmoothedVertices. One implementation turns consecutive groups of four vertices into sampled
 * cubic Bezier curves. Neighbouring curves share an end vertex, and vertices left after the last
 * full curve are copied unchanged.
 */
using System;
using System.Collections.Generic;
using LorlaRel.NDK;
using LorlaRel.NDK.GPS;
using LorlaRel.NDK.VCL;
using System.Drawing.Imaging;

namespace RallaRia.RaldaLin.GIS.Spatial.Geometry
{
    /// <summary>
    /// object which defines interface for all polyline smoothing algorithms
    /// </summary>
    public abstract class PolyLineSmoother
    {
        /// <summary>
        /// performs smoothing operation
        /// </summary>
        internal abstract void Smooth();
        internal abstract List<MyPoint> Vertices { get; set; }
        internal abstract List<MyPoint> SmoothedVertices { get; }
    }
    /// <summary>
    /// smoothes polyline with cubic bezier curve
    /// </summary>
    public class BezierCurveSmoother : PolyLineSmoother
    {
        private List<MyPoint> _sourceVertices;
        private List<MyPoint> _smoothedVertices;
        /// <summary>
        /// The number of sampling steps per curve, kept between 2 and 100 by the constructor.
        /// </summary>
        private int _smoothness;

        public BezierCurveSmoother( int smoothnessFactor )
        {
            if( smoothnessFactor < 2 || smoothnessFactor > 100 )
                throw new ArgumentOutOfRangeException( "smoothness factor (2-100" );
            _smoothness = smoothnessFactor;
        }

        internal override void Smooth()
        {
            // A new list is created on each run, so output from an earlier call is never appended
            // to.
            _smoothedVertices = new List<MyPoint>();
            if( _sourceVertices != null && _sourceVertices.Count > 3 ) //there is something to smooth
            {
                // Steps of three vertices mean each curve uses vertices first-1 to first+2 and
                // shares its end with the next curve's start; with 10 vertices, curves start at
                // indices 0, 3 and 6.
                for( int first = 1; first < _sourceVertices.Count - 2; first += 3 )
                {
                    // Only the curve's start vertex is kept exactly; its end vertex is added as
                    // the next curve's start or by the tail loop.
                    _smoothedVertices.Add( _sourceVertices[ first - 1 ] );
                    for( int i = 1; i < _smoothness - 1; i++ )
                    {
                        // u runs from 1/s to (s-2)/s, so smoothness 4 gives u values of 0.25 and
                        // 0.5, and smoothness 2 adds no points.
                        double u = (double)i / _smoothness;
                        double uu = 1.0 - u;

                        // The four weights sum to 1; at u = 0.5 they are 0.125, 0.375, 0.375 and
                        // 0.125.
                        double resultX = uu * uu * uu * _sourceVertices[ first - 1 ].X
                                             + 3.0 * u * uu * uu * _sourceVertices[ first ].X
                                             + 3.0 * u * u * uu * _sourceVertices[ first + 1 ].X
                                             + u * u * u * _sourceVertices[ first + 2 ].X;

                        double resultY = uu * uu * uu * _sourceVertices[ first - 1 ].Y
                                             + 3.0 * u * uu * uu * _sourceVertices[ first ].Y
                                             + 3.0 * u * u * uu * _sourceVertices[ first + 1 ].Y
                                             + u * u * u * _sourceVertices[ first + 2 ].Y;

                        _smoothedVertices.Add( new MyPoint( resultX, resultY ) );
                    }

                }
                // Tail start index: 8 vertices give (7/3)*3 = 6, copying vertices 6 and 7; 10
                // vertices give 9.
                for( int rest = ( ( _sourceVertices.Count - 1 ) / 3 ) * 3; rest < _sourceVertices.Count; rest++ )
                    _smoothedVertices.Add( _sourceVertices[ rest ] );
                // The result replaces the input, so both SmoothedVertices and Vertices return it,
                // and a second Smooth call smooths it again.
                _sourceVertices = _smoothedVertices;
            }
        }

        internal override List<MyPoint> Vertices { get { return _sourceVertices; } set { _sourceVertices = value; } }

        /// <summary>
        /// Reads the input field, so lists of three or fewer vertices come back unchanged.
        /// </summary>
        internal override List<MyPoint> SmoothedVertices { get { return _sourceVertices; } }
    }
}
