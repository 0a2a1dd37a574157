/*
 * Groups several line strings into one geometry and forwards simplify, smooth and unproject to
 * each part in list order. Simplify returns the total number of vertices removed across all parts,
 * and the extent is the union of the parts' bounding boxes.
 */
using System.Collections.Generic;
using LorlaRel.NDK;
using LorlaRel.NDK.GPS;
using LorlaRel.NDK.VCL;
using System.Drawing.Imaging;
using RallaRia.GISGeneral;

namespace RallaRia.RaldaLin.GIS.Spatial.Geometry
{
    /// <summary>
    /// Represents a multi-part line.
    /// </summary>
    public class MyPolyLine : GeometryObject
    {
        #region member variables
        private List<MyLineString> _lines;
        #endregion

        #region properties

        public List<MyLineString> Lines
        {
            get
            {
                // Created on first read, so an unset or nulled list reads as empty and the loops
                // below do nothing.
                if (_lines == null)
                {
                    _lines = new List<MyLineString>();
                }
                return _lines;
            }
            set
            {
                _lines = value;
            }
        }

        #endregion

        #region methods

        public override int Simplify( double tolerance )
        {
            int simplifiedPointsCount = 0;
            foreach( MyLineString line in Lines )
                simplifiedPointsCount += line.Simplify( tolerance );
            return simplifiedPointsCount;
        }
        public override void Smooth( PolyLineSmoother smoother )
        {
            // One smoother instance serves every part; this works because each part sets the
            // smoother's input before running it.
            foreach( MyLineString line in Lines )
            {
                line.Smooth( smoother );
            }
        }

        public override void UnProject( GisProjection gisProjection )
        {
            foreach( MyLineString line in Lines )
                line.UnProject( gisProjection );
        }

        protected override void CalculateExtent()
        {
            // With no parts, the result is a newly constructed GisExtent.
            GisExtent totalExtent = new GisExtent();
            if( Lines.Count > 0 )
                totalExtent = Lines[ 0 ].BoundingBox;


            foreach( MyLineString line in Lines )
            {
                GisExtent extent = line.BoundingBox;
                if( totalExtent.XMin > extent.XMin ) totalExtent.XMin = extent.XMin;
                if( totalExtent.XMax < extent.XMax ) totalExtent.XMax = extent.XMax;
                if( totalExtent.YMin > extent.YMin ) totalExtent.YMin = extent.YMin;
                if( totalExtent.YMax < extent.YMax ) totalExtent.YMax = extent.YMax;

            }

            BoundingBox = totalExtent;
        }

        #endregion
    }//class MyPolyLine
}
