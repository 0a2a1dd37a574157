/*
 * Finds a stretch of one projected arc part that is straight enough to carry a text label, then
 * draws the label rotated along that stretch. The constructor captures the truncated shape, its
 * layer and viewer, and line parameters from the original shape. TryPlaceLabel fills the viewer's
 * DrawBuf for the part, and the geometry helpers walk that buffer in integer screen pixels.
 * Candidate chords start at the segment about a quarter of the spare path length in and move one
 * vertex forward per try. The first chord that fits, and that passes the label allocator when one
 * is enabled, is drawn.
 */
namespace MapLabels
{
    using System;
    using System.ComponentModel;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using Elrevia.Delphi;
    using Elrevia.Vcl;
    using PointModel;
    using LorlaRel.NDK;
    using LorlaRel.NDK.Units;

    internal class LabelPlacer {
        internal TGIS_ShapeArc ArcShape;

        internal TGIS_Viewer ViewerRef;

        internal TGIS_LayerVector LayerRef;

        /// <summary>
        /// Filled by PrepareDrawBufLabel, this is the number of valid points in Viewer.DrawBuf that
        /// every path helper iterates over.
        /// </summary>
        internal int PartIndex;

        internal int PointCount;

        internal string LabelText;

        internal int LabelOffset;

        internal int LabelHeight;

        internal TGIS_ParamsSectionVector Params;

        /// <summary>
        /// ArcShape must be assigned first, because the Shape property reads it to reach the layer
        /// and viewer. Line and label parameters, and the pixel offset, come from _original rather
        /// than the truncated shape. LabelOffset is half the line width plus both outline widths,
        /// converted from twips to pixels, so a label shifted by it clears the drawn stroke.
        /// </summary>
        public LabelPlacer([In] TGIS_ShapeArc _original, [In] TGIS_ShapeArc _truncated, [In] int _part, [In] string _label) {
            ArcShape = _truncated;
            LayerRef = Shape.Layer;
            ViewerRef = LayerRef.Viewer;
            PartIndex = _part;
            LabelText = _label;
            Params = _original.Params;
            TGIS_ParamsLine line = Params.Line;
            LabelOffset = _original.Viewer.TwipsToPixels(line.Width + 2 * line.OutlineWidth) / 2;
            LabelHeight = _original.Viewer.Canvas.TextHeight(LabelText);
        }

        static LabelPlacer() {
            RuntimeHelpers.RunClassConstructor(typeof(GisArcLabel).TypeHandle);
        }

        /// <summary>
        /// Integer-rounded Euclidean length. For example, (0,0) to (3,4) gives 5; coincident points
        /// short-circuit to 0.
        /// </summary>
        internal int Distance([In] TPoint first, [In] TPoint second) {
            int result;
            if (first.X == second.X && first.Y == second.Y) {
                result = 0;
            }
            else {
                int dx = first.X - second.X;
                int dy = first.Y - second.Y;
                result = (int) (long) Math.Round(Math.Sqrt(dx * dx + dy * dy));
            }
            return result;
        }

        /// <summary>
        /// Steps distance pixels from origin toward target. Each axis is moved by its rounded
        /// share, and the sign comes from which side target lies on. For example, origin (0,0),
        /// target (3,4) and distance 10 give length 5, steps (6,8), result (6,8), so a distance
        /// beyond the target overshoots it. Coincident points return origin unchanged.
        /// </summary>
        internal TPoint PointAlongLine([In] TPoint origin, [In] TPoint target, [In] int distance) {
            TPoint result;
            if (origin.X == target.X && origin.Y == target.Y) {
                result = origin;
            }
            else {
                int dx = origin.X - target.X;
                int dy = origin.Y - target.Y;
                double length = Math.Sqrt(dx * dx + dy * dy);
                double cosine = Math.Abs(origin.X - target.X) / length;
                double sine = Math.Abs(origin.Y - target.Y) / length;
                int stepX = (int) (long) Math.Round(cosine * distance);
                int stepY = (int) (long) Math.Round(sine * distance);
                if (target.X < origin.X) {
                    result.X = origin.X - stepX;
                }
                else {
                    result.X = origin.X + stepX;
                }
                if (target.Y < origin.Y) {
                    result.Y = origin.Y - stepY;
                }
                else {
                    result.Y = origin.Y + stepY;
                }
            }
            return result;
        }

        /// <summary>
        /// Returns the signed, rounded perpendicular distance of point from the line through the
        /// segment. The result is used only when the point's projection falls within the segment
        /// ends. A degenerate segment falls back to plain point distance.
        /// </summary>
        internal int DistanceToSegment([In] TPoint segmentStart, [In] TPoint segmentEnd, [In] TPoint point) {
            int result;
            if (segmentStart.X == segmentEnd.X && segmentStart.Y == segmentEnd.Y) {
                result = Distance(segmentStart, point);
            }
            else {
                int dx = segmentEnd.X - segmentStart.X;
                int dy = segmentEnd.Y - segmentStart.Y;
                double lengthSquared = dx * dx + dy * dy;
                double length = Math.Sqrt(lengthSquared);
                // along is the projection parameter t, running from 0 at segmentStart to 1 at
                // segmentEnd. across is the cross product scaled by 1/length². For example,
                // segment (0,0)-(10,0) and point (5,3) give along 0.5, across -0.3, and a result
                // of 3.
                double along = ((segmentStart.Y - point.Y) * (segmentStart.Y - segmentEnd.Y) - (segmentStart.X - point.X) * (segmentEnd.X - segmentStart.X)) / lengthSquared;
                double across = ((segmentStart.Y - point.Y) * (segmentEnd.X - segmentStart.X) - (segmentStart.X - point.X) * (segmentEnd.Y - segmentStart.Y)) / lengthSquared;
                if (along >= 0 && along <= 1) {
                    result = (int) -(long) Math.Round(across * length);
                }
                else {
                    // A point projecting outside the segment gets this fixed large value, which
                    // then dominates the maximum taken in FindClearSpan.
                    result = 16777215;
                }
            }
            return result;
        }

        /// <summary>
        /// Sums rounded segment lengths over the first PointCount buffer points. The result is 0
        /// when fewer than two points exist.
        /// </summary>
        internal int TotalPathLength() {
            int length = 0;
            for (int index = 0; index <= PointCount - 2; index++) {
                length += Distance(Viewer.DrawBuf[index], Viewer.DrawBuf[index + 1]);
            }
            return length;
        }

        /// <summary>
        /// Returns the index of the segment whose cumulative span passes offset. For example,
        /// lengths 40, 30 and 50 with offset 50 give index 1. The result is -1 when offset reaches
        /// or exceeds the whole path, or when there are no segments.
        /// </summary>
        internal int FindSegmentAt([In] int offset) {
            int result = -1;
            int travelled = 0;
            for (int index = 0; index <= PointCount - 2; index++) {
                int length = Distance(Viewer.DrawBuf[index], Viewer.DrawBuf[index + 1]);
                if (travelled + length > offset) {
                    result = index;
                    break;
                }
                travelled += length;
            }
            return result;
        }

        /// <summary>
        /// Walks forward from vertex start to the first vertex whose straight-line distance from it
        /// is at least width; that pair becomes the candidate chord. The result is -1 if no vertex
        /// is far enough away, or if the path walked before reaching it exceeds maxLength.
        /// Otherwise it returns the largest absolute deviation of vertices start..end from the
        /// chord and stores the chord in first and last. Those refs are left untouched on failure.
        /// </summary>
        internal int FindClearSpan([In] int start, [In] int width, [In] int maxLength, ref TPoint first, ref TPoint last) {
            TPoint origin = Viewer.DrawBuf[start];
            TPoint previous = origin;
            TPoint next = default(TPoint);
            int end = -1;
            int walked = 0;
            for (int index = start + 1; index <= PointCount - 1; index++) {
                next = Viewer.DrawBuf[index];
                if (Distance(origin, next) >= width) {
                    end = index;
                    break;
                }
                walked += Distance(previous, next);
                if (walked > maxLength) {
                    return -1;
                }
                previous = next;
            }
            if (end < 0) {
                return -1;
            }
            int deviation = 0;
            for (int index = start; index <= end; index++) {
                int gap = Math.Abs(DistanceToSegment(origin, next, Viewer.DrawBuf[index]));
                if (gap > deviation) {
                    deviation = gap;
                }
            }
            first = origin;
            last = next;
            return deviation;
        }

        /// <summary>
        /// Translates both points by offset pixels perpendicular to their joining line, so the
        /// chord stays parallel and keeps its length. The atan2 takes the X difference first. For
        /// example, first (10,0), second (0,0) and offset 5 give angle π/2, shift (0,-5), and both
        /// Y values grow by 5.
        /// </summary>
        internal void ShiftEndpoints(ref TPoint first, ref TPoint second, [In] int offset) {
            double angle = Math.Atan2(first.X - second.X, first.Y - second.Y);
            int shiftX = (int) (long) Math.Round(Math.Cos(angle) * offset);
            int shiftY = (int) (long) Math.Round(-Math.Sin(angle) * offset);
            first.Y = first.Y - shiftY;
            second.Y = second.Y - shiftY;
            first.X = first.X - shiftX;
            second.X = second.X - shiftX;
        }

        /// <summary>
        /// Returns true only when the label was actually drawn. An empty shape or empty label
        /// returns false without touching the canvas.
        /// </summary>
        public bool TryPlaceLabel() {
            PointPair span = default(PointPair);
            bool placed = false;
            if (!Shape.IsEmpty && !string.IsNullOrEmpty(LabelText)) {
                // This must run before any path helper, because they read DrawBuf up to the
                // PointCount set here.
                Shape.PrepareDrawBufLabel(PartIndex, ref PointCount);
                TGIS_GDI canvas = Viewer.Canvas;
                TGIS_ParamsLabel labelParams = Params.Labels;
                canvas.Font.Assign(labelParams.Font);
                canvas.Font.GdiCharset = Layer.GdiCharset;
                canvas.Font.Color = labelParams.FontColor;
                canvas.Brush.Style = TGIS_BrushStyle.gisBsClear;
                canvas.Pen.Color = labelParams.Color;
                int textWidth = canvas.TextWidth(LabelText);
                int textHeight = canvas.TextHeight(LabelText);
                int pathLength = TotalPathLength();
                // Starts searching about a quarter of the spare length into the path. For example,
                // pathLength 300 and textWidth 100 give 2*(200/2)/4 = 50, and maxLength becomes
                // 250. A label longer than the path clamps the start to 0.
                int startOffset = 2 * ((pathLength - textWidth) / 2) / 4;
                if (startOffset < 0) {
                    startOffset = 0;
                }
                int maxLength = pathLength - startOffset;
                if (maxLength > pathLength) {
                    maxLength = pathLength;
                }
                int segment = FindSegmentAt(startOffset);
                if (segment >= 0) {
                    // The loop ends only by drawing or when FindClearSpan returns -1. Each retry
                    // starts the chord one vertex later, both when the span is too curved and when
                    // the allocator refuses it.
                    while (true) {
                        int deviation = FindClearSpan(segment, textWidth, maxLength, ref span.Origin, ref span.Corner);
                        if (deviation < 0) {
                            break;
                        }
                        segment++;
                        // A chord is accepted only if no covered vertex strays more than half the
                        // text height from it.
                        if (deviation <= textHeight / 2) {
                            if (GisDefs.GisLabelPosition(Shape.Params.Labels.Position, TGIS_LabelPositions.gisLabelPositionMiddleCenter)) {
                                // Middle-center labels move the chord half a text height the
                                // opposite way. Other positions move it past the deviation plus
                                // the line's half width.
                                ShiftEndpoints(ref span.Origin, ref span.Corner, -textHeight / 2);
                            }
                            else {
                                ShiftEndpoints(ref span.Origin, ref span.Corner, deviation + LabelOffset);
                            }
                            // The sine of this angle is non-negative when Origin.X ≥ Corner.X.
                            // Swapping then makes the baseline run toward larger X, so text is not
                            // drawn upside down.
                            double angle = Math.Atan2(span.Origin.X - span.Corner.X, span.Origin.Y - span.Corner.Y);
                            bool flipped = Math.Sin(angle) >= 0;
                            if (flipped) {
                                TPoint swap = span.Origin;
                                span.Origin = span.Corner;
                                span.Corner = swap;
                            }
                            // Centers the text on the chord. Corner is recomputed from the already
                            // moved Origin, so the baseline ends up exactly textWidth long.
                            int inset = (Distance(span.Origin, span.Corner) - textWidth) / 2;
                            span.Origin = PointAlongLine(span.Origin, span.Corner, inset);
                            span.Corner = PointAlongLine(span.Origin, span.Corner, textWidth);
                            TPoint topStart = span.Origin;
                            TPoint topEnd = span.Corner;
                            // The top edge sits one text height away, on the side that depends on
                            // whether the ends were swapped.
                            if (flipped) {
                                ShiftEndpoints(ref topStart, ref topEnd, -textHeight);
                            }
                            else {
                                ShiftEndpoints(ref topStart, ref topEnd, textHeight);
                            }
                            TGIS_Point mapOrigin = Viewer.ScreenToMap(GisDefs.GisTPoint2Point(span.Origin));
                            TGIS_Point mapCorner = Viewer.ScreenToMap(GisDefs.GisTPoint2Point(span.Corner));
                            TGIS_Point mapTopStart = Viewer.ScreenToMap(GisDefs.GisTPoint2Point(topStart));
                            TGIS_Point mapTopEnd = Viewer.ScreenToMap(GisDefs.GisTPoint2Point(topEnd));
                            // When the layer's label allocator is enabled, the four screen corners
                            // are converted to map units and must be reserved in the viewer's
                            // label register. A refused reservation sends the loop to the next
                            // vertex.
                            if (!Layer.Params.Labels.Allocator || Viewer.LabelsReg.AllocateEx(mapOrigin, mapCorner, mapTopStart, mapTopEnd)) {
                                TRect bounds = default(TRect);
                                // DrawText's anchor is whichever of the two edges is the top-left
                                // for the chosen orientation.
                                if (!flipped) {
                                    bounds.Left = topStart.X;
                                    bounds.Top = topStart.Y;
                                }
                                else {
                                    bounds.Left = span.Origin.X;
                                    bounds.Top = span.Origin.Y;
                                }
                                angle = LineAngle(ref span);
                                // The color-difference flag passes whether the label color and the
                                // font color differ once both are made safe.
                                canvas.DrawText(LabelText, ref bounds, 4, angle, angle, GisDefs.GisSafeColor(labelParams.Color) != GisDefs.GisSafeColor(canvas.Font.Color), true);
                                placed = true;
                                break;
                            }
                        }
                    }
                }
            }
            return placed;
        }

        /// <summary>
        /// The Shape, Viewer and Layer getters return the references fixed in the constructor.
        /// </summary>
        [Browsable(false)]
        public TGIS_ShapeArc Shape {
            get {
                TGIS_ShapeArc shape = ArcShape;
                return shape;
            }
        }

        [Browsable(false)]
        public TGIS_Viewer Viewer {
            get {
                TGIS_Viewer viewer = ViewerRef;
                return viewer;
            }
        }

        [Browsable(false)]
        public TGIS_LayerVector Layer {
            get {
                TGIS_LayerVector layer = LayerRef;
                return layer;
            }
        }

        public void Destroy() {
            TObjectHelper.Free(this);
        }

        public ClassRef GetClassType() {
            return TObjectHelper.ClassType(this);
        }

        /// <summary>
        /// These class-level helpers forward to TObjectHelper with the LabelPlacerClass reference
        /// and add no logic of their own.
        /// </summary>
        [TMethod(4u)]
        public static string GetClassName(LabelPlacerClass cls) {
            return TObjectHelper.ClassName(cls);
        }

        [TMethod(4u)]
        public static bool ClassNameIs(LabelPlacerClass cls, [In] string name) {
            return TObjectHelper.ClassNameIs(cls, name);
        }

        [TMethod(4u)]
        public static ClassRef GetClassParent(LabelPlacerClass cls) {
            return TObjectHelper.ClassParent(cls);
        }

        [TMethod(4u)]
        public static Type GetClassInfo(LabelPlacerClass cls) {
            return TObjectHelper.ClassInfo(cls);
        }

        [TMethod(4u)]
        public static bool InheritsFrom(LabelPlacerClass cls, ClassRef ancestor) {
            return TObjectHelper.InheritsFrom(cls, ancestor);
        }

        [TMethod(4u)]
        public static MemberInfo GetMethodAddress(LabelPlacerClass cls, [In] string name) {
            return TObjectHelper.MethodAddress(cls, name);
        }

        [TMethod(4u)]
        public static string GetMethodName(LabelPlacerClass cls, MemberInfo method) {
            return TObjectHelper.MethodName(cls, method);
        }

        public object GetFieldAddress([In] string name) {
            return TObjectHelper.FieldAddress(this, name);
        }

        public void Dispatch(ref object message) {
            TObjectHelper.Dispatch(this, ref message);
        }

        /// <summary>
        /// Screen Y grows downward, so dy is taken origin-minus-corner, and the angle is negated
        /// before return. For example, Origin (0,10) and Corner (10,0) give atan2(10,10) = π/4,
        /// returned as -π/4.
        /// </summary>
        private static double LineAngle([In] ref PointPair span) {
            double dy = span.Origin.Y - span.Corner.Y;
            double dx = span.Corner.X - span.Origin.X;
            return -Math.Atan2(dy, dx);
        }

        [ComVisible(false), CLSCompliant(false)]
        public class LabelPlacerClass : ClassRef {
            public static LabelPlacerClass Instance;

            public LabelPlacerClass() {
                FInstanceTypeHandle = typeof(LabelPlacer).TypeHandle;
            }

            static LabelPlacerClass() {
                Instance = new LabelPlacerClass();
                RuntimeHelpers.RunClassConstructor(typeof(LabelPlacer).TypeHandle);
            }

            public virtual object CreateInstance([In] TGIS_ShapeArc original, [In] TGIS_ShapeArc truncated, [In] int part, [In] string label) {
                object placer = new LabelPlacer(original, truncated, part, label);
                return placer;
            }
        }
    }
}
