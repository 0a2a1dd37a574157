/*
 * Private static geometry helpers for TGIS_Shape, plus its factory descriptor. The helpers cover
 * vector math (dot products, lengths, distances, scaling), polyline simplification, Catmull–Rom
 * spline evaluation, highlight style presets, an affine 3D point transform and a truncated modulo.
 * Simplification passes one ShapeRecord by reference through the chain. SimplifyPart2D or
 * SimplifyPart3D fills its scratch Points and Parts arrays, and DouglasPeucker2D or
 * DouglasPeucker3D sets keep-flags in Parts. The flagged points are then appended to
 * record.Geometry. For splines, ComputeSplineCoefficients must fill the coefficients of a segment
 * before EvaluateSpline samples it.
 */
#pragma warning disable 1591

namespace LorlaRel.NDK
{

    public abstract partial class TGIS_Shape : LorlaRel.NDK.TGIS_ShapeAbstract
    {
        /// <summary>
        /// Describes TGIS_Shape for the object factory by linking its runtime type handle to the
        /// TGIS_ShapeAbstract descriptor as parent, mirroring the class hierarchy.
        /// </summary>
        [System.CLSCompliant(false)]
        [System.Runtime.InteropServices.ComVisible(false)]
        public class ShapeDescriptor : TGIS_ShapeAbstract.ShapeAbstractDescriptor
        {

            #region Constructor
            /// <summary>
            /// Shared descriptor, created once by the static constructor below.
            /// </summary>
            public static TGIS_Shape.ShapeDescriptor Instance50;

            static ShapeDescriptor()
            {
                TGIS_Shape.ShapeDescriptor.Instance50 = new TGIS_Shape.ShapeDescriptor();
                // Runs TGIS_Shape's static constructor right after the descriptor exists, so type
                // initialization happens here rather than at first use.
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(typeof(TGIS_Shape).TypeHandle);
            }

            public ShapeDescriptor()
            {
                FInstanceTypeHandle = typeof(TGIS_Shape).TypeHandle;
                // Reading Instance49 runs the ShapeAbstractDescriptor static constructor first if
                // it has not run yet, so the parent link is never null here.
                FClassParent = TGIS_ShapeAbstract.ShapeAbstractDescriptor.Instance49;
            }
            #endregion

            #region Public Methods

            /// <summary>
            /// As written, it ignores every argument and returns null.
            /// </summary>
            public virtual object CreateShape(LorlaRel.NDK.TGIS_Shape _source = null, LorlaRel.NDK.TGIS_Bytes _ptr = null, bool _mapped = false, int _uid = -1, TGIS_LayerVector _layer = null)
            {
                System.Object result = default(System.Object);
                return result;
            }
            #endregion
        }

        #region Private Methods

        /// <summary>
        /// Uses only X, Y and Z; the M value of either point plays no part.
        /// </summary>
        private static double Dot3D(LorlaRel.NDK.TGIS_Point3D first, LorlaRel.NDK.TGIS_Point3D second)
        {
            double result;
            try
            {
                result = first.X * second.X + first.Y * second.Y + first.Z * second.Z;
            }
            finally
            {
            }
            return result;
        }

        /// <summary>
        /// Squared length as the dot product of the point with itself: (3,4) gives 25, with no
        /// square root needed when only comparing.
        /// </summary>
        private static double SquaredLength2D(LorlaRel.NDK.TGIS_Point point)
        {
            double result;
            try
            {
                result = DotProduct(point, point);
            }
            finally
            {
            }
            return result;
        }

        private static double SquaredLength3D(LorlaRel.NDK.TGIS_Point3D point)
        {
            double result;
            try
            {
                result = Dot3D(point, point);
            }
            finally
            {
            }
            return result;
        }

        /// <summary>
        /// Euclidean length: (3,4) gives 5.
        /// </summary>
        private static double Length2D(LorlaRel.NDK.TGIS_Point point)
        {
            double result;
            try
            {
                result = System.Math.Sqrt(SquaredLength2D(point));
            }
            finally
            {
            }
            return result;
        }

        private static double Length3D(LorlaRel.NDK.TGIS_Point3D point)
        {
            double result;
            try
            {
                result = System.Math.Sqrt(SquaredLength3D(point));
            }
            finally
            {
            }
            return result;
        }

        /// <summary>
        /// Squared distance taken from the GisPointsDelta difference vector; the direction of that
        /// delta does not matter because the result is squared.
        /// </summary>
        private static double SquaredDistance2D(LorlaRel.NDK.TGIS_Point first, LorlaRel.NDK.TGIS_Point second)
        {
            double result;
            try
            {
                result = SquaredLength2D(LorlaRel.NDK.Units.GisDefs.GisPointsDelta(first, second));
            }
            finally
            {
            }
            return result;
        }

        private static double SquaredDistance3D(LorlaRel.NDK.TGIS_Point3D first, LorlaRel.NDK.TGIS_Point3D second)
        {
            double result;
            try
            {
                result = SquaredLength3D(LorlaRel.NDK.Units.GisDefs.GisPointsDelta3D(first, second));
            }
            finally
            {
            }
            return result;
        }

        /// <summary>
        /// Distance2D and Distance3D take the square root of the matching squared distance.
        /// </summary>
        private static double Distance2D(LorlaRel.NDK.TGIS_Point first, LorlaRel.NDK.TGIS_Point second)
        {
            double result;
            try
            {
                result = Length2D(LorlaRel.NDK.Units.GisDefs.GisPointsDelta(first, second));
            }
            finally
            {
            }
            return result;
        }

        private static double Distance3D(LorlaRel.NDK.TGIS_Point3D first, LorlaRel.NDK.TGIS_Point3D second)
        {
            double result;
            try
            {
                result = Length3D(LorlaRel.NDK.Units.GisDefs.GisPointsDelta3D(first, second));
            }
            finally
            {
            }
            return result;
        }

        /// <summary>
        /// Multiplies each coordinate by factor: factor 0 gives the origin, and a negative factor
        /// mirrors the point through the origin.
        /// </summary>
        private static LorlaRel.NDK.TGIS_Point ScalePoint2D(LorlaRel.NDK.TGIS_Point point, double factor)
        {
            LorlaRel.NDK.TGIS_Point result;
            try
            {
                result.X = point.X * factor;
                result.Y = point.Y * factor;
            }
            finally
            {
            }
            return result;
        }

        /// <summary>
        /// The result starts from default, so its M stays zero instead of copying point.M.
        /// </summary>
        private static LorlaRel.NDK.TGIS_Point3D ScalePoint3D(LorlaRel.NDK.TGIS_Point3D point, double factor)
        {
            LorlaRel.NDK.TGIS_Point3D result = default(LorlaRel.NDK.TGIS_Point3D);
            try
            {
                result.X = point.X * factor;
                result.Y = point.Y * factor;
                result.Z = point.Z * factor;
            }
            finally
            {
            }
            return result;
        }

        /// <summary>
        /// One recursive Douglas–Peucker step over record.Points[first..last]. It finds the
        /// interior point with the greatest squared distance to the segment from Points[first] to
        /// Points[last]. If that distance exceeds record.SquaredTolerance, it sets Parts[farthest]
        /// to 1 and recurses on both halves. Flags are only ever set here, never cleared, and
        /// callers flag the endpoints themselves.
        /// </summary>
        private static void DouglasPeucker2D(ref ShapeRecords5.ShapeRecord record, int first, int last)
        {
            // Adjacent indices leave no interior point to test, which ends the recursion.
            if (last > first + 1)
            {
                int index;
                double distance, projection, maxDistance;
                // Starting at first with distance 0 means a run whose interior lies exactly on the
                // segment is never split.
                int farthest = first;
                maxDistance = 0;
                LorlaRel.NDK.TGIS_Line segment = new LorlaRel.NDK.TGIS_Line();
                segment.Start = record.Points[first];
                segment.End = record.Points[last];
                LorlaRel.NDK.TGIS_Point direction = LorlaRel.NDK.Units.GisDefs.GisPointsDelta(segment.Start, segment.End);
                // When the endpoints coincide this is 0, every projection is 0 as well, and each
                // point falls into the first branch and is measured against Start.
                double squaredLength = SquaredLength2D(direction);
                int start = first + 1;
                LorlaRel.NDK.TGIS_Point offset, foot;
                double ratio;
                int limit = last - 1;
                index = start;
                // Walks the interior indices first+1..last-1; limit is raised by one so the
                // do-while, guarded by this test, visits each index exactly once.
                if (limit >= index)
                {
                    limit ++;
                    do
                    {
                        offset = LorlaRel.NDK.Units.GisDefs.GisPointsDelta(segment.Start, record.Points[index]);
                        projection = DotProduct(offset, direction);
                        // A projection at or behind Start means Start is the nearest point of the
                        // segment.
                        if ((projection <= 0))
                        {
                            distance = SquaredDistance2D(record.Points[index], segment.Start);
                        }
                        else
                        if ((squaredLength <= projection))
                        {
                            // A projection of at least the squared length puts the point past End,
                            // so End is nearest.
                            distance = SquaredDistance2D(record.Points[index], segment.End);
                        }
                        else
                        {
                            // Inside the segment, the foot of the perpendicular lies ratio of the
                            // way from Start along direction. Example: Start (0,0), End (10,0) and
                            // point (4,3) give projection 40, squaredLength 100, ratio 0.4, foot
                            // (4,0) and squared distance 9.
                            ratio = projection / squaredLength;
                            foot = LorlaRel.NDK.Units.GisDefs.GisMovePoint(segment.Start, LorlaRel.NDK.Units.GisDefs.GisScalePoint(LorlaRel.NDK.Units.GisDefs.GisPoint(0, 0), direction, ratio));
                            distance = SquaredDistance2D(record.Points[index], foot);
                        }
                        // The strict comparison keeps the earliest index when several points tie
                        // for the maximum.
                        if ((distance > maxDistance))
                        {
                            farthest = index;
                            maxDistance = distance;
                        }
                        index ++;
                    }
                    while(index != limit);
                }
                // Both sides are squared, so the tolerance is held squared. In the example, a
                // distance of 9 splits the run whenever record.SquaredTolerance is below 9.
                if ((maxDistance > record.SquaredTolerance))
                {
                    record.Parts[farthest] = 1;
                    DouglasPeucker2D(ref record, first, farthest);
                    // farthest serves as an endpoint of both halves and is already flagged.
                    DouglasPeucker2D(ref record, farthest, last);
                }
            }
        }

        /// <summary>
        /// Same procedure as DouglasPeucker2D, applied to record.Points3D with distances in X, Y
        /// and Z and compared against record.SquaredTolerance.
        /// </summary>
        private static void DouglasPeucker3D(ref ShapeRecords5.ShapeRecord record, int first, int last)
        {
            if (last > first + 1)
            {
                int index;
                double distance, projection, maxDistance;
                int farthest = first;
                maxDistance = 0;
                LorlaRel.NDK.TGIS_Line3D segment = new LorlaRel.NDK.TGIS_Line3D();
                segment.A = record.Points3D[first];
                segment.B = record.Points3D[last];
                LorlaRel.NDK.TGIS_Point3D direction = LorlaRel.NDK.Units.GisDefs.GisPointsDelta3D(segment.A, segment.B);
                // Computed directly with Dot3D, which equals SquaredLength3D(direction).
                double squaredLength = Dot3D(direction, direction);
                int start = first + 1;
                LorlaRel.NDK.TGIS_Point3D offset, foot;
                double ratio;
                int limit = last - 1;
                index = start;
                if (limit >= index)
                {
                    limit ++;
                    do
                    {
                        offset = LorlaRel.NDK.Units.GisDefs.GisPointsDelta3D(segment.A, record.Points3D[index]);
                        projection = Dot3D(offset, direction);
                        if ((projection <= 0))
                        {
                            distance = SquaredDistance3D(record.Points3D[index], segment.A);
                        }
                        else
                        if ((squaredLength <= projection))
                        {
                            distance = SquaredDistance3D(record.Points3D[index], segment.B);
                        }
                        else
                        {
                            ratio = projection / squaredLength;
                            foot = LorlaRel.NDK.Units.GisDefs.GisMovePoint3D(segment.A, LorlaRel.NDK.Units.GisDefs.GisScalePoint3D(LorlaRel.NDK.Units.GisDefs.GisPoint3D(0, 0, 0, 0), direction, ratio));
                            distance = SquaredDistance3D(record.Points3D[index], foot);
                        }
                        if ((distance > maxDistance))
                        {
                            farthest = index;
                            maxDistance = distance;
                        }
                        index ++;
                    }
                    while(index != limit);
                }
                if ((maxDistance > record.SquaredTolerance))
                {
                    record.Parts[farthest] = 1;
                    DouglasPeucker3D(ref record, first, farthest);
                    DouglasPeucker3D(ref record, farthest, last);
                }
            }
        }

        /// <summary>
        /// Simplifies one part of shape and appends the kept vertices to record.Geometry. A radial
        /// pass first drops points closer than the tolerance to the last kept point, then
        /// DouglasPeucker2D thins the survivors. record.Points and record.Parts act as scratch
        /// buffers carried between calls.
        /// </summary>
        private static void SimplifyPart2D(ref ShapeRecords5.ShapeRecord record, TGIS_Shape shape, int part)
        {
            int index, oldLength, newLength, copyLength, count, lastKept, limit;
            int partSize = shape.GetPartSize(part);
            // An empty part adds nothing and leaves the buffers untouched.
            if ((partSize > 0))
            {
                {
                    // Reallocates record.Points to the larger of its old length and partSize and
                    // copies the old contents across, so the buffer never shrinks.
                    oldLength = record.Points == null ? 0 : record.Points.Length;
                    newLength = global::System.Math.Max(oldLength, partSize);
                    LorlaRel.NDK.TGIS_Point[] oldPoints = record.Points;
                    LorlaRel.NDK.TGIS_Point[] newPoints;
                    newPoints = new LorlaRel.NDK.TGIS_Point[newLength];
                    if (((newLength > 0) && (oldPoints != null)))
                    {
                        copyLength = oldPoints.Length;
                        if (copyLength > newLength)
                        {
                            copyLength = newLength;
                        }
                        if (copyLength > 0)
                        {
                            global::System.Array.Copy(oldPoints, newPoints, copyLength);
                        }
                    }
                    record.Points = newPoints;
                }
                {
                    // Same growth applied to the flag buffer record.Parts.
                    oldLength = record.Parts == null ? 0 : record.Parts.Length;
                    newLength = global::System.Math.Max(oldLength, partSize);
                    int[] oldParts = record.Parts;
                    int[] newParts;
                    newParts = new int[newLength];
                    if (((newLength > 0) && (oldParts != null)))
                    {
                        copyLength = oldParts.Length;
                        if (copyLength > newLength)
                        {
                            copyLength = newLength;
                        }
                        if (copyLength > 0)
                        {
                            global::System.Array.Copy(oldParts, newParts, copyLength);
                        }
                    }
                    record.Parts = newParts;
                }
                // Clearing the first partSize flags is enough, because count can never exceed
                // partSize.
                global::System.Array.Clear(record.Parts, 0, partSize);
                // The first vertex is always kept and becomes the first reference for the radial
                // pass.
                record.Points[0] = shape.GetPoint(part, 0);
                count = 1;
                lastKept = 0;
                LorlaRel.NDK.TGIS_Point point;
                index = 1;
                limit = partSize - 1;
                if (limit >= index)
                {
                    limit ++;
                    do
                    {
                        point = shape.GetPoint(part, index);
                        // Distance is measured from the last kept vertex, not the previous one, so
                        // a run of small steps is kept once it adds up to the tolerance. A point
                        // whose squared distance equals record.SquaredTolerance is kept.
                        if (!((SquaredDistance2D(point, shape.GetPoint(part, lastKept)) < record.SquaredTolerance)))
                        {
                            record.Points[count] = point;
                            lastKept = index;
                            count ++;
                        }
                        index ++;
                    }
                    while(index != limit);
                }
                // Appends the last vertex of the part if the radial pass dropped it. Example: with
                // partSize 5 and indices 1..4 all within tolerance of index 0, count is 1 after
                // the loop and becomes 2 once index 4 is added.
                if ((lastKept < partSize - 1))
                {
                    record.Points[count] = shape.GetPoint(part, partSize - 1);
                    count ++;
                }
                // Both ends are flagged here because DouglasPeucker2D flags interior points only.
                record.Parts[0] = 1;
                record.Parts[count - 1] = 1;
                // A one-vertex part gives count 1 and the range 0..0, so DouglasPeucker2D returns
                // at once and only that vertex is output.
                DouglasPeucker2D(ref record, 0, count - 1);
                index = 0;
                limit = count - 1;
                if (limit >= index)
                {
                    limit ++;
                    do
                    {
                        // Flagged entries are emitted in their original order.
                        if ((record.Parts[index] != 0))
                        {
                            record.Geometry.AddPoint(record.Points[index]);
                        }
                        index ++;
                    }
                    while(index != limit);
                }
            }
        }

        /// <summary>
        /// Same two-pass simplification as SimplifyPart2D, working over Points3D and adding results
        /// with AddPoint3D.
        /// </summary>
        private static void SimplifyPart3D(ref ShapeRecords5.ShapeRecord record, TGIS_Shape shape, int part)
        {
            int index, oldLength, newLength, copyLength, count, lastKept, limit;
            int partSize = shape.GetPartSize(part);
            if ((partSize > 0))
            {
                // The radial pass here squares record.Tolerance itself, while DouglasPeucker3D
                // reads record.SquaredTolerance.
                double squaredTolerance = record.Tolerance * record.Tolerance;
                {
                    oldLength = record.Points3D == null ? 0 : record.Points3D.Length;
                    newLength = global::System.Math.Max(oldLength, partSize);
                    LorlaRel.NDK.TGIS_Point3D[] oldPoints = record.Points3D;
                    LorlaRel.NDK.TGIS_Point3D[] newPoints;
                    newPoints = new LorlaRel.NDK.TGIS_Point3D[newLength];
                    if (((newLength > 0) && (oldPoints != null)))
                    {
                        copyLength = oldPoints.Length;
                        if (copyLength > newLength)
                        {
                            copyLength = newLength;
                        }
                        if (copyLength > 0)
                        {
                            global::System.Array.Copy(oldPoints, newPoints, copyLength);
                        }
                    }
                    record.Points3D = newPoints;
                }
                {
                    oldLength = record.Parts == null ? 0 : record.Parts.Length;
                    newLength = global::System.Math.Max(oldLength, partSize);
                    int[] oldParts = record.Parts;
                    int[] newParts;
                    newParts = new int[newLength];
                    if (((newLength > 0) && (oldParts != null)))
                    {
                        copyLength = oldParts.Length;
                        if (copyLength > newLength)
                        {
                            copyLength = newLength;
                        }
                        if (copyLength > 0)
                        {
                            global::System.Array.Copy(oldParts, newParts, copyLength);
                        }
                    }
                    record.Parts = newParts;
                }
                global::System.Array.Clear(record.Parts, 0, partSize);
                record.Points3D[0] = shape.GetPoint3D(part, 0);
                count = 1;
                lastKept = 0;
                LorlaRel.NDK.TGIS_Point3D point;
                index = 1;
                limit = partSize - 1;
                if (limit >= index)
                {
                    limit ++;
                    do
                    {
                        point = shape.GetPoint3D(part, index);
                        if (!((SquaredDistance3D(point, shape.GetPoint3D(part, lastKept)) < squaredTolerance)))
                        {
                            record.Points3D[count] = point;
                            lastKept = index;
                            count ++;
                        }
                        index ++;
                    }
                    while(index != limit);
                }
                if ((lastKept < partSize - 1))
                {
                    record.Points3D[count] = shape.GetPoint3D(part, partSize - 1);
                    count ++;
                }
                record.Parts[0] = 1;
                record.Parts[count - 1] = 1;
                DouglasPeucker3D(ref record, 0, count - 1);
                index = 0;
                limit = count - 1;
                if (limit >= index)
                {
                    limit ++;
                    do
                    {
                        if ((record.Parts[index] != 0))
                        {
                            record.Geometry.AddPoint3D(record.Points3D[index]);
                        }
                        index ++;
                    }
                    while(index != limit);
                }
            }
        }

        /// <summary>
        /// Evaluates the current Catmull–Rom segment in X and Y at parameter t. The division by 2
        /// offsets the doubled coefficients set by ComputeSplineCoefficients. t = 0 gives
        /// ControlPoints[index], since only CoefD/2 remains.
        /// </summary>
        private static LorlaRel.NDK.TGIS_Point EvaluateSpline(ref bg.CubicSplineState spline, double t)
        {
            LorlaRel.NDK.TGIS_Point result = default(LorlaRel.NDK.TGIS_Point);
            try
            {
                {
                    double tSquared = t * t;
                    double tCubed = tSquared * t;
                    result.X = ((spline.CoefA.X * tCubed + spline.CoefB.X * tSquared + spline.CoefC.X * t + spline.CoefD.X) / 2);
                    result.Y = ((spline.CoefA.Y * tCubed + spline.CoefB.Y * tSquared + spline.CoefC.Y * t + spline.CoefD.Y) / 2);
                }
            }
            finally
            {
            }
            return result;
        }

        /// <summary>
        /// Fills CoefA to CoefD for the segment from ControlPoints[index] to ControlPoints[index +
        /// 1], also reading index - 1 and index + 2. index must therefore be at least 1 and at most
        /// the length minus 3. At t = 1 the four coefficients add up to 2·ControlPoints[index + 1],
        /// which EvaluateSpline halves to hit that point.
        /// </summary>
        private static void ComputeSplineCoefficients(ref bg.CubicSplineState spline, int index)
        {
            spline.CoefA.X = -spline.ControlPoints[index - 1].X + 3 * spline.ControlPoints[index].X - 3 * spline.ControlPoints[index + 1].X + spline.ControlPoints[index + 2].X;
            spline.CoefB.X = 2 * spline.ControlPoints[index - 1].X - 5 * spline.ControlPoints[index].X + 4 * spline.ControlPoints[index + 1].X - spline.ControlPoints[index + 2].X;
            spline.CoefC.X = -spline.ControlPoints[index - 1].X + spline.ControlPoints[index + 1].X;
            spline.CoefD.X = 2 * spline.ControlPoints[index].X;
            spline.CoefA.Y = -spline.ControlPoints[index - 1].Y + 3 * spline.ControlPoints[index].Y - 3 * spline.ControlPoints[index + 1].Y + spline.ControlPoints[index + 2].Y;
            spline.CoefB.Y = 2 * spline.ControlPoints[index - 1].Y - 5 * spline.ControlPoints[index].Y + 4 * spline.ControlPoints[index + 1].Y - spline.ControlPoints[index + 2].Y;
            spline.CoefC.Y = -spline.ControlPoints[index - 1].Y + spline.ControlPoints[index + 1].Y;
            spline.CoefD.Y = 2 * spline.ControlPoints[index].Y;
        }

        /// <summary>
        /// Overwrites line, area and marker styling with solid red and a yellow outline, clearing
        /// bitmaps and symbols so the solid colours show. Line width is set to -3 only when it is
        /// under 3 pixels on shape.Viewer or holds -268435455. Marker size is set to -5 under the
        /// same kind of test against 5.
        /// </summary>
        private static void ApplyDefaultStyle(ref aj.ShapeStyleHolder style, TGIS_Shape shape)
        {
            if (((shape.Viewer.TwipsToPixels(style.Target.Params.Line.Width) < 3) || (style.Target.Params.Line.Width == -268435455)))
            {
                style.Target.Params.Line.Width = -3;
            }
            style.Target.Params.Line.Color = LorlaRel.NDK.Units.GisDefs.ConvertColor(LorlaRel.NDK.Units.GisDefs.GisSafeColor(Elrevia.Vcl.TColor.Red));
            style.Target.Params.Line.Pattern = TGIS_BrushStyle.gisBsSolid;
            style.Target.Params.Line.Bitmap = null;
            style.Target.Params.Line.Symbol = null;
            style.Target.Params.Line.OutlineColor = LorlaRel.NDK.Units.GisDefs.ConvertColor(LorlaRel.NDK.Units.GisDefs.GisSafeColor(Elrevia.Vcl.TColor.Yellow));
            style.Target.Params.Area.Color = LorlaRel.NDK.Units.GisDefs.ConvertColor(LorlaRel.NDK.Units.GisDefs.GisSafeColor(Elrevia.Vcl.TColor.Red));
            style.Target.Params.Area.Pattern = TGIS_BrushStyle.gisBsSolid;
            style.Target.Params.Area.Bitmap = null;
            style.Target.Params.Area.Symbol = null;
            style.Target.Params.Area.OutlineColor = LorlaRel.NDK.Units.GisDefs.ConvertColor(LorlaRel.NDK.Units.GisDefs.GisSafeColor(Elrevia.Vcl.TColor.Yellow));
            if (((shape.Viewer.TwipsToPixels(style.Target.Params.Marker.Size) < 5) || (style.Target.Params.Marker.Size == -268435455)))
            {
                style.Target.Params.Marker.Size = -5;
            }
            style.Target.Params.Marker.Color = LorlaRel.NDK.Units.GisDefs.ConvertColor(LorlaRel.NDK.Units.GisDefs.GisSafeColor(Elrevia.Vcl.TColor.Red));
            style.Target.Params.Marker.Pattern = TGIS_BrushStyle.gisBsSolid;
            style.Target.Params.Marker.Bitmap = null;
            style.Target.Params.Marker.Symbol = null;
            style.Target.Params.Marker.OutlineColor = LorlaRel.NDK.Units.GisDefs.ConvertColor(LorlaRel.NDK.Units.GisDefs.GisSafeColor(Elrevia.Vcl.TColor.Yellow));
        }

        /// <summary>
        /// Counterpart of ApplyDefaultStyle with yellow and red swapped. Marker size is always set
        /// to -8, line width is left unchanged, and no viewer is consulted.
        /// </summary>
        private static void ApplyInverseStyle(ref aj.ShapeStyleHolder style)
        {
            style.Target.Params.Line.Color = LorlaRel.NDK.Units.GisDefs.ConvertColor(LorlaRel.NDK.Units.GisDefs.GisSafeColor(Elrevia.Vcl.TColor.Yellow));
            style.Target.Params.Line.Pattern = TGIS_BrushStyle.gisBsSolid;
            style.Target.Params.Line.Bitmap = null;
            style.Target.Params.Line.Symbol = null;
            style.Target.Params.Line.OutlineColor = LorlaRel.NDK.Units.GisDefs.ConvertColor(LorlaRel.NDK.Units.GisDefs.GisSafeColor(Elrevia.Vcl.TColor.Red));
            style.Target.Params.Area.Color = LorlaRel.NDK.Units.GisDefs.ConvertColor(LorlaRel.NDK.Units.GisDefs.GisSafeColor(Elrevia.Vcl.TColor.Yellow));
            style.Target.Params.Area.Pattern = TGIS_BrushStyle.gisBsSolid;
            style.Target.Params.Area.Bitmap = null;
            style.Target.Params.Area.Symbol = null;
            style.Target.Params.Area.OutlineColor = LorlaRel.NDK.Units.GisDefs.ConvertColor(LorlaRel.NDK.Units.GisDefs.GisSafeColor(Elrevia.Vcl.TColor.Red));
            style.Target.Params.Marker.Size = -8;
            style.Target.Params.Marker.Color = LorlaRel.NDK.Units.GisDefs.ConvertColor(LorlaRel.NDK.Units.GisDefs.GisSafeColor(Elrevia.Vcl.TColor.Yellow));
            style.Target.Params.Marker.Pattern = TGIS_BrushStyle.gisBsSolid;
            style.Target.Params.Marker.Bitmap = null;
            style.Target.Params.Marker.Symbol = null;
            style.Target.Params.Marker.OutlineColor = LorlaRel.NDK.Units.GisDefs.ConvertColor(LorlaRel.NDK.Units.GisDefs.GisSafeColor(Elrevia.Vcl.TColor.Red));
        }

        /// <summary>
        /// Applies an affine map about state.Origin. The point is shifted so Origin becomes zero,
        /// and each output axis is a weighted mix of X, Y and Z plus a constant (Heading, Bottom or
        /// Pitch). Origin is then added back and M passes through unchanged. With X, Right and Tilt
        /// at 1 and every other weight and constant at 0, the point comes back unchanged.
        /// </summary>
        private static LorlaRel.NDK.TGIS_Point3D TransformPoint3D(ref Point3DData.Point3DState state, LorlaRel.NDK.TGIS_Point3D point)
        {
            LorlaRel.NDK.TGIS_Point3D result;
            try
            {
                LorlaRel.NDK.TGIS_Point3D relative = default(LorlaRel.NDK.TGIS_Point3D);
                relative.X = point.X - state.Origin.X;
                relative.Y = point.Y - state.Origin.Y;
                relative.Z = point.Z - state.Origin.Z;
                LorlaRel.NDK.TGIS_Point3D transformed = default(LorlaRel.NDK.TGIS_Point3D);
                transformed.X = relative.X * state.X + relative.Y * state.Y + relative.Z * state.Z + state.Heading;
                transformed.Y = relative.X * state.Left + relative.Y * state.Right + relative.Z * state.Top + state.Bottom;
                transformed.Z = relative.X * state.Near + relative.Y * state.Far + relative.Z * state.Tilt + state.Pitch;
                transformed.X = transformed.X + state.Origin.X;
                transformed.Y = transformed.Y + state.Origin.Y;
                transformed.Z = transformed.Z + state.Origin.Z;
                transformed.M = point.M;
                result = transformed;
            }
            finally
            {
            }
            return result;
        }

        /// <summary>
        /// Remainder after truncated division, so the result takes the sign of value: Modulo(7, 3)
        /// is 1 and Modulo(-7, 3) is -1, from quotient -2. The quotient passes through int, so it
        /// has to fit in 32 bits.
        /// </summary>
        private static double Modulo(double value, double divisor)
        {
            int quotient;
            double result;
            try
            {
                quotient = (int)(global::Elrevia.Delphi.Units.System.Trunc(value / divisor));
                result = value - divisor * quotient;
            }
            finally
            {
            }
            return result;
        }
        #endregion
    }
}

#pragma warning restore 1591
