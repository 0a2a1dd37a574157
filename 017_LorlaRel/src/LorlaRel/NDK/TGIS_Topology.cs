/*
 * Holds tolerance settings and working state for topology operations on GIS shapes. Its helpers
 * copy parts between shapes, widen points or short lines into small polygons or arcs, check
 * pattern masks, and group items into chains by start point. Tolerance3 is the shared state:
 * setTolerance and UpdateToleranceFromExtent both write it and then recompute HalfTolerance and
 * Tolerance2 from it in the same way. CreatePolygonFromPoints and CreateArcFromPoint size their
 * output from Tolerance3, and FindOrCreateChain matches points with Tolerance2, so a tolerance
 * should be set before these run.
 */
using System;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

using Elrevia.Vcl;
using Elrevia.Delphi;

using LorlaRel.NDK;


namespace LorlaRel.NDK
{
    [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisTopology")]
    public partial class TGIS_Topology : System.IDisposable
    {
        protected internal TGIS_BusyEvent FOnBusy;
        /// <summary>
        /// Main tolerance in map units; whenever either tolerance method writes it, HalfTolerance
        /// and Tolerance2 are recomputed from it.
        /// </summary>
        internal double Tolerance3;
        internal bool IsDirty;
        internal object FirstGraph;
        internal object ClipGraph;
        internal TGIS_Shape CurrentShape;
        internal TGIS_Shape SecondShape;
        internal TGIS_Shape LastShape;
        internal string FirstPattern;
        internal string SecondPattern;
        internal object CachedNode;
        internal object Overlap;
        internal TGIS_TopologyCombineType CombineType;
        internal Elrevia.Vcl.TList CurrentChain;
        /// <summary>
        /// List of chains, each a TList whose first entry FindOrCreateChain uses to match start
        /// points.
        /// </summary>
        internal Elrevia.Vcl.TList Chains;
        internal Elrevia.Vcl.TList Arcs;
        internal double HalfTolerance;
        /// <summary>
        /// Ninety percent of HalfTolerance; FindOrCreateChain uses it as the strict start-point
        /// match distance.
        /// </summary>
        internal double Tolerance2;
        internal int LinkCount;
        internal int BusyPosition;
        internal int BusyCount;
        internal int RetryCount;
        internal bool IsSnapped;
        internal bool Aborted;
        internal bool IsDirty2;
        protected internal bool Disposed_;
        /// <summary>
        ///   Create an instance of TGIS_Topology.
        /// </summary>
        public TGIS_Topology()
        {
            // Copies the unit-wide ShapeFixingEnabled value once at construction, so later changes
            // to that setting do not reach existing instances.
            IsDirty =
                                                LorlaRel.NDK.Units.GisTopology.
                ShapeFixingEnabled;
        }
        static TGIS_Topology()
        {
            // Forces the static constructor of the GisTopology unit class to run first, so
            // unit-level values read by the instance constructor are initialized.
            System.Runtime.
                CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(
                LorlaRel.NDK.Units.GisTopology).TypeHandle);
        }
        /// <summary>
        ///   Set topology tolerance in map units.
        /// </summary>
        /// <param name="_tolerance">
        ///   tolerance in map units.
        /// </param>
        protected internal void setTolerance([System.Runtime.InteropServices.In]
            double _tolerance)
        {
            // Zero and negative inputs both clamp to 0, so the stored tolerance is never negative.
            if (_tolerance > 0)
            {
                Tolerance3 = _tolerance;
            }
            else
            {
                Tolerance3 = 0;
            }
            // HalfTolerance is half the tolerance times 1/sqrt(2), and Tolerance2 is 90% of that;
            // a tolerance of 1 gives about 0.3536 and 0.3182.
            HalfTolerance = Tolerance3 / 2 * 0.7071067811865476;
            Tolerance2 = HalfTolerance * 0.9;
        }
        /// <summary>
        /// Appends each part of source to target as a new part, copying points in order or, when
        /// reverse is true, last to first within each part; part order is kept. Point targets and
        /// empty sources leave target unchanged, and existing target parts stay.
        /// </summary>
        internal void CopyShapeParts([System.Runtime.InteropServices.In] TGIS_Shape target,
            [System.Runtime.InteropServices.In] TGIS_Shape source, [System.Runtime.
            InteropServices.In] [System.Runtime.InteropServices.
            DefaultParameterValue(false)] bool reverse)
        {
            int point;
            int part;
            TGIS_Shape shape;
            int start;
            if (!(target is TGIS_ShapePoint))
            {
                if (!source.IsEmpty)
                {
                    shape = target;
                    // The projection lock spans all appends; the Unlock at the end must stay
                    // paired with it.
                    shape.Lock(TGIS_Lock.gisLockProjection);
                    start = 0;
                    {
                        part = start;
                        int lastPart = (source.GetNumParts() - 1);
                        if (part <= lastPart)
                        {
                            while (true)
                            {
                                shape.AddPart();
                                if (reverse)
                                {
                                    // Reverse walk starts at the last index and stops after index
                                    // 0; a part with no points still adds an empty part.
                                    point = (source.GetPartSize(part) - 1);
                                    {
                                        if (point >= 0)
                                        {
                                            while (true)
                                            {
                                                shape.AddPoint(source.GetPoint(part, point));
                                                point--;
                                                if (point == -1)
                                                {
                                                    break;
                                                }
                                            }
                                        }
                                    }
                                }
                                else
                                {
                                    {
                                        int lastPoint = (source.GetPartSize(part) - 1);
                                        if (0 <= lastPoint)
                                        {
                                            point = 0;
                                            while (true)
                                            {
                                                shape.AddPoint(source.GetPoint(part, point));
                                                point++;
                                                if (point > lastPoint)
                                                {
                                                    break;
                                                }
                                            }
                                        }
                                    }
                                }
                                part++;
                                if (part > lastPart)
                                {
                                    break;
                                }
                            }
                        }
                    }
                    shape.Unlock();
                }
            }
        }
        /// <summary>
        /// Builds a four-point parallelogram from the first two points of part 0, which source must
        /// have. Example with tolerance 2, first (0,0), second (1,1): they are 1.41 apart, not more
        /// than 3, so first becomes (-1.5,-1.5) and second (-3,0), giving third (0,0) and fourth
        /// (1.5,-1.5).
        /// </summary>
        internal TGIS_ShapePolygon CreatePolygonFromPoints([System.Runtime.InteropServices.In]
            TGIS_Shape source)
        {
            TGIS_ShapePolygon polygon;
            TGIS_Point first;
            TGIS_Point second;
            TGIS_Point third;
            TGIS_Point fourth;
            first = source.GetPoint(0, 0);
            second = source.GetPoint(0, 1);
            // Points no more than 1.5 tolerances apart are replaced by a fixed pair derived from
            // the first point; farther points are kept and form one side.
            if (LorlaRel.NDK.Units.GisDefs.GisPoint2Point(first, second) <= (1.5 * Tolerance3))
            {
                first.X -= Tolerance3 * 0.75;
                first.Y -= Tolerance3 * 0.75;
                second.X = first.X - Tolerance3 * 0.75;
                second.Y = first.Y + Tolerance3 * 0.75;
            }
            third.X = second.X + Tolerance3 * 1.5;
            third.Y = second.Y;
            fourth.X = first.X + Tolerance3 * 1.5;
            fourth.Y = first.Y;
            polygon = new TGIS_ShapePolygon(null, null, false, -1, null);
            polygon.AddPart();
            polygon.AddPoint(first);
            polygon.AddPoint(second);
            polygon.AddPoint(third);
            polygon.AddPoint(fourth);
            return polygon;
        }
        /// <summary>
        /// Makes a two-point arc from the first point of source to a point 1.5 tolerances further
        /// in both X and Y; tolerance 2 and (10,10) give an arc to (13,13), and tolerance 0 makes
        /// both ends coincide.
        /// </summary>
        internal TGIS_ShapeArc CreateArcFromPoint([System.Runtime.InteropServices.In]
            TGIS_Shape source)
        {
            TGIS_ShapeArc arc;
            TGIS_Point start;
            TGIS_Point end;
            start = source.GetPoint(0, 0);
            end.X = start.X + Tolerance3 * 1.5;
            end.Y = start.Y + Tolerance3 * 1.5;
            arc = new TGIS_ShapeArc(null, null, false, -1, null);
            arc.AddPart();
            arc.AddPoint(start);
            arc.AddPoint(end);
            return arc;
        }
        /// <summary>
        /// Checks positions 0, 1 and 2 in order, accepting only '*', 'F' or 'f', and returns false
        /// at the first position that fails. After each accepted position, bds is called with that
        /// index and '*'. Positions beyond the length are not read, so "f" alone passes, while
        /// "F*1" fails at position 2.
        /// </summary>
        internal bool ValidateShortMask(ref string mask)
        {
            bool result;
            int length;
            {
                string text = mask;
                // The length is taken once, before any bds call, and decides which later positions
                // are checked.
                length = (((text) == null) ? (0) : (text.Length));
            }
            result = true;
            if (mask[0] != '*' && mask[0] != 'F' && mask[0] != 'f')
            {
                result = false;
            }
            else
            {
                Elrevia.Delphi.Units.System.bds(ref mask, 0, '*');
                if (length > 1)
                {
                    if (mask[1] != '*' && mask[1] != 'F' && mask[1] != 'f')
                    {
                        result = false;
                    }
                    else if (length > 2)
                    {
                        Elrevia.Delphi.Units.System.bds(ref mask, 1, '*');
                        if (mask[2] != '*' && mask[2] != 'F' && mask[2] != 'f')
                        {
                            result = false;
                        }
                        else
                        {
                            Elrevia.Delphi.Units.System.bds(ref mask, 2, '*');
                        }
                    }
                }
            }
            return result;
        }
        /// <summary>
        /// Same check as ValidateShortMask but on positions 0, 3 and 6, the first character of each
        /// group of three. "F**T*****" passes position 0 and fails at 3, so the method returns
        /// false and position 6 is never read.
        /// </summary>
        internal bool ValidateLongMask(ref string mask)
        {
            bool result;
            int length;
            {
                string text = mask;
                length = (((text) == null) ? (0) : (text.Length));
            }
            result = true;
            if (mask[0] != '*' && mask[0] != 'F' && mask[0] != 'f')
            {
                result = false;
            }
            else
            {
                Elrevia.Delphi.Units.System.bds(ref mask, 0, '*');
                if (length > 3)
                {
                    if (mask[3] != '*' && mask[3] != 'F' && mask[3] != 'f')
                    {
                        result = false;
                    }
                    else
                    {
                        Elrevia.Delphi.Units.System.bds(ref mask, 3, '*');
                        if (length > 6)
                        {
                            if (mask[6] != '*' && mask[6] != 'F' && mask[6] != 'f')
                            {
                                result = false;
                            }
                            else
                            {
                                Elrevia.Delphi.Units.System.bds(ref mask, 6, '*');
                            }
                        }
                    }
                }
            }
            return result;
        }
        /// <summary>
        /// Fits Tolerance3 to the combined projected extents of CurrentShape and SecondShape. It
        /// raises the tolerance to a precision floor, or caps it by extent size, then refreshes the
        /// derived tolerances and returns the floor.
        /// </summary>
        internal double UpdateToleranceFromExtent()
        {
            double minCoord, minTolerance, width, height, width2, height2, minCoord2;
            TGIS_Extent extent, extent2;
            if (CurrentShape != null)
            {
                extent = CurrentShape.ProjectedExtent;
                width = extent.XMax - extent.XMin;
                height = extent.YMax - extent.YMin;
                double xMin = extent.XMin;
                double yMin = extent.YMin;
                double lower = System.Math.Min(xMin, yMin);
                minCoord = lower;
            }
            else
            {
                width = 0;
                height = 0;
                // A missing shape adds no size and a huge minimum coordinate, so the other shape's
                // minimum wins in the Math.Min below.
                minCoord = 3.4e+38;
            }
            if (SecondShape != null)
            {
                extent2 = SecondShape.ProjectedExtent;
                width2 = extent2.XMax - extent2.XMin;
                height2 = extent2.YMax - extent2.YMin;
                double xMin2 = extent2.XMin;
                double yMin2 = extent2.YMin;
                double lower2 = System.Math.Min(xMin2, yMin2);
                minCoord2 = lower2;
            }
            else
            {
                width2 = 0;
                height2 = 0;
                minCoord2 = 3.4e+38;
            }
            width = System.Math.Max(width, width2);
            height = System.Math.Max(height, height2);
            minCoord = System.Math.Min(minCoord, minCoord2);
            if (width2 > width)
            {
                width = width2;
            }
            if (height2 > height)
            {
                height = height2;
            }
            // From here on, width holds the larger of the two dimensions.
            if (height > width)
            {
                width = height;
            }
            // The floor is the larger dimension times 2*sqrt(2)*1e-14; a size of 1000 gives about
            // 2.83e-11.
            minTolerance = (width / 1e+14 / 0.7071067811865476 * 2);
            // The floor grows tenfold per step while the minimum coordinate exceeds 1000 and the
            // floor is below 1e-8. A minimum of 500000 with floor 2.83e-11 takes three steps, to
            // 500 and about 2.83e-8. With no shapes the floor stays 0, and negative minimums skip
            // the loop.
            while ((minCoord > 1000) && (minTolerance < 1e-08))
            {
                minCoord /= 10;
                minTolerance *= 10;
            }
            if (Tolerance3 < minTolerance)
            {
                Tolerance3 = minTolerance;
            }
            else
            {
                // The cap applies only when the tolerance was not raised. Since width already
                // holds the larger dimension, this minimum equals height, and a tolerance above
                // 49% of it is cut back; height 10 limits it to 4.9.
                width = System.Math.Min(width, height);
                if ((width > 0) && (Tolerance3 > (width * 0.49)))
                {
                    Tolerance3 = width * 0.49;
                }
            }
            // Derived values are refreshed exactly as in setTolerance.
            HalfTolerance = Tolerance3 / 2 * 0.7071067811865476;
            Tolerance2 = HalfTolerance * 0.9;
            return minTolerance;
        }
        /// <summary>
        /// Scans Chains linearly and returns the first chain whose first entry's ClassRef has a
        /// StartPoint closer than Tolerance2 to the StartPoint of point. If none matches, it
        /// appends a new empty chain to Chains and returns it. Chains must be assigned, every
        /// existing chain must hold at least one entry, and point must be an Objects.DelphiObject.
        /// </summary>
        internal Elrevia.Vcl.TList FindOrCreateChain([System.Runtime.InteropServices.In] object
            point)
        {
            Elrevia.Vcl.TList chain;
            int index;
            Objects.DelphiObject start;
            Collections.DelphiObject node;
            Elrevia.Vcl.TList found = null;
            if (Chains.Count > 0)
            {
                {
                    index = 0;
                    int last = (Chains.Count - 1);
                    if (index <= last)
                    {
                        do
                        {
                            chain = (Chains[index] as Elrevia.Vcl.TList);
                            node =
                                (chain[0] as
                                Collections.DelphiObject);
                            start = node.ClassRef;
                            if (LorlaRel.NDK.Units.GisDefs.GisPoint2Point(
                                start.StartPoint,
                                (point as
                                Objects.DelphiObject).StartPoint) <
                                Tolerance2)
                            {
                                found = chain;
                                break;
                            }
                            index++;
                        }
                        while (index != (last + 1));
                    }
                }
            }
            if (found == null)
            {
                found = new Elrevia.Vcl.TList();
                Chains.Add(found);
            }
            return found;
        }
    }
}
