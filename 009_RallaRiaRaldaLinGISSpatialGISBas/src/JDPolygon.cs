/*
 * A polygon figure drawn point by point on a transparent canvas, painted with GDI+, edited through
 * handles and split by a bisecting line. Integer ScreenPoints and DoublePoints are kept as
 * parallel lists, and AddPoint, MoveHandleTo, Move and AddFirstPoint change both at the same
 * index. The mouse handlers drive drawing: a left click starts or extends the figure, a
 * left-button drag moves the last point, a double click closes the ring and a right click discards
 * it. BisectPolygon converts rectangles and ellipses to polygons, finds where the line crosses the
 * edges and builds the two halves.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using RallaRia.Exceptions;
using RallaRia.GISGeneral;
using System;
using System.Globalization;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
    public class JDPolygon : JDLine
    {
        #region Constructor
        /// <summary>
        /// Stored as the GeometryType attribute value when the figure is copied onto a GIS shape.
        /// </summary>
        private const string _polygon = "Polygon";
        /// <summary>
        /// Parallel to ScreenPoints. BisectPolygon also inserts crossing points here, flagged as
        /// intersection points.
        /// </summary>
        private List<DoublePoint> _doublePoints;
        /// <summary>
        /// True from the first left click of a new figure until a double click or a right click.
        /// </summary>
        private bool _drawingInProcess;

        /// <summary>
        /// Starts with empty point and attribute lists so that drawing and bisecting can append to
        /// them at once.
        /// </summary>
        public JDPolygon()
        {
            ScreenPoints = new List<Point>();
            _doublePoints = new List<DoublePoint>();
            LayerAttributes = new List<ILayerAttributes>();
        }

        public List<DoublePoint> DoublePoints
        {
            get { return _doublePoints; }
            set { _doublePoints = value; }
        }

        #endregion

        /// <summary>
        /// The outline uses the OutLineColor attribute, or black when it has none. Two points draw
        /// a single line, and three or more draw a polygon, filled first when Fill is set; with
        /// fewer than two points nothing is drawn.
        /// </summary>
        public override void Draw(Graphics g)
        {
            Color figureColor = Color.Black;
            if (GetAttributeValue(OutLineColor)!=null)
            {
                figureColor = (Color)GetAttributeValue(OutLineColor);
            }

            Pen pen = new Pen(figureColor);
            pen.DashStyle = DashStyle.Solid;

            if (ScreenPoints.Count == 2)
            {
                g.DrawLine(pen, ScreenPoints[0].X, ScreenPoints[0].Y, ScreenPoints[1].X, ScreenPoints[1].Y);
                return;
            }
            if (ScreenPoints.Count > 2)
            {
                if (Fill)
                {
                    // Color.Empty has zero alpha, so without a FillColor attribute the fill paints
                    // nothing visible.
                    Color fillColor = Color.Empty;

                    if (GetAttributeValue(FillColor) != null)
                    {
                        fillColor = (Color)GetAttributeValue(FillColor);
                    }

                    Brush brush = new SolidBrush(fillColor);
                    g.FillPolygon(brush, ScreenPoints.ToArray());
                    // After a fill the outline is drawn in black, whatever OutLineColor held.
                    pen.Color = Color.Black;
                    brush.Dispose();
                }
                g.DrawPolygon(pen, ScreenPoints.ToArray());
            }
        }

        /// <summary>
        /// A point already in ScreenPoints is ignored, and a new one is appended to both lists so
        /// that they grow in step.
        /// </summary>
        public void AddPoint(Point point)
        {
            if (!ScreenPoints.Contains(point))
            {
                ScreenPoints.Add(point);
                var dPoint = new DoublePoint(point.X, point.Y);
                _doublePoints.Add(dPoint);
            }
        }

        #region Scaling handles

        public override int HandleCount
        {
            get { return ScreenPoints.Count; }
        }

        /// <summary>
        /// Handles are numbered from 1, and out-of-range numbers are clamped to the first or last
        /// point. Example: with 4 points, 0 gives point 1 and 9 gives point 4. At least one point
        /// is needed, because an empty list clamps the number to 0 and reads index -1.
        /// </summary>
        public override Point GetHandle(int handleNumber)
        {
            if (handleNumber < 1)
                handleNumber = 1;
            if (handleNumber > ScreenPoints.Count)
                handleNumber = ScreenPoints.Count;

            return ScreenPoints[handleNumber - 1];
        }

        /// <summary>
        /// Clamps the handle number like GetHandle, then replaces the point at that index in both
        /// lists; the count checks let a list that is empty pass without being indexed.
        /// </summary>
        public override void MoveHandleTo(Point point, int handleNumber)
        {
            if (handleNumber < 1)
                handleNumber = 1;
            if (handleNumber > ScreenPoints.Count)
                handleNumber = ScreenPoints.Count;

            if (ScreenPoints != null && ScreenPoints.Count > 0)
                ScreenPoints[handleNumber - 1] = point;
            if (DoublePoints != null && DoublePoints.Count > 0)
                DoublePoints[handleNumber - 1] = new DoublePoint(point.X, point.Y);
            Invalidate();
            ScreenPointsChanged = true;
        }

        #endregion

        /// <summary>
        /// Shifts every screen point by the delta and writes the same shifted integer point into
        /// DoublePoints, so any fractional double values are replaced.
        /// </summary>
        public override void Move(int deltaX, int deltaY)
        {

            for (int i = 0; i < ScreenPoints.Count; i++)
            {
                var point = ScreenPoints[i];
                Point sPoint = new Point(point.X + deltaX, ScreenPoints[i].Y + deltaY);
                ScreenPoints[i] = sPoint;
                // While DoublePoints is shorter, moved points are appended until the counts match,
                // and are overwritten after that.
                if (DoublePoints.Count <= i)
                {
                    DoublePoints.Add(new DoublePoint(sPoint.X, sPoint.Y));
                }
                else
                {
                    DoublePoints[i] = new DoublePoint(sPoint.X, sPoint.Y);
                }
            }

            Invalidate();
            ScreenPointsChanged = true;
        }

        /// <summary>
        /// Builds the outline path and the hit-test region only once. While AreaPath is non-null
        /// the cached objects are reused, so they reflect the points as they were when first built.
        /// </summary>
        protected override void CreateObjects()
        {
            if (AreaPath != null) return;

            AreaPath = new GraphicsPath();
            int x1 = 0, y1 = 0, x2, y2;
            using (IEnumerator<Point> iter = ScreenPoints.GetEnumerator())
            {
                if (iter.MoveNext())
                {
                    x1 = iter.Current.X;
                    y1 = iter.Current.Y;
                }
                // Each step adds the edge from the previous point to the current one, and
                // CloseFigure then joins the last point back to the first.
                while (iter.MoveNext())
                {
                    x2 = iter.Current.X;
                    y2 = iter.Current.Y;
                    AreaPath.AddLine(x1, y1, x2, y2);

                    x1 = x2;
                    y1 = y2;
                }
            }
            AreaPath.CloseFigure();
            AreaRegion = new Region(AreaPath);
        }

        /// <summary>
        /// The named attribute takes the figure's own value, or defaultRate when it has none. The
        /// geometry type is set to Polygon, and every MapPoints entry is added to the shape as a
        /// vertex in order.
        /// </summary>
        public override void SetFigurePropertiesToShape(IGisShape shape, string attributeName, double defaultRate)
        {
            if (GetAttributeValue(attributeName) != null)
            {
                shape.SetAttributeValue(attributeName, GetAttributeValue(attributeName));
            }
            else
            {
                shape.SetAttributeValue(attributeName,defaultRate);
            }
            shape.SetAttributeValue(GeometryType, _polygon);

            for (int i = 0; i < MapPoints.Count; i++)
            {
                shape.AddPoint(MapPoints[i].X, MapPoints[i].Y);
            }
        }

        /// <summary>
        /// Splits a figure along the bisect line into two polygons when the line crosses its
        /// outline on two edges; otherwise it returns a list holding only the unsplit composite.
        /// Rectangles and ellipses are first copied into a new polygon. A JDPolygon is used
        /// directly, with its first point temporarily appended to close the ring. A null figure or
        /// any other figure type yields one empty polygon.
        /// </summary>
        public static List<JDPolygon> BisectPolygon(JDFigure figure, JDBisectLine line)
        {
            Point pt1 = Point.Empty, pt2;
            Point spt1 = line.StartPoint;
            Point spt2 = line.EndPoint;
            List<Point> intersectionPts = new List<Point>(2);

            int cnt = 0;
            Point interSectionPt;
            // Holds the result: one polygon when no split happens, the two halves otherwise.
            List<JDPolygon> fivePolygons = new List<JDPolygon>(2);

            JDPolygon composite;

            if (!(figure != null && figure is JDPolygon))
            {
                //convert figure to a polygon
                composite = new JDPolygon();

                // Both ellipse branches copy ActualPoints. Each coordinate is rounded to the
                // nearest integer, with halves going to even, for ScreenPoints, while DoublePoints
                // keep the exact values with the intersection flag false.
                if (figure is JDEllipse)
                {
                    if (figure is JDCenterPivot)
                    {
                        //render only ellipse coords. the rectangle coords can throw
                        //off the normalization algorithm used to create gaussian curve
                        //rendering
                        foreach (DoublePoint point in (figure as JDCenterPivot).ActualPoints)
                        {
                            composite.ScreenPoints.Add(
                                new Point(Convert.ToInt32(point.X, CultureInfo.InvariantCulture),
                                          Convert.ToInt32(point.Y, CultureInfo.InvariantCulture)));
                            composite.DoublePoints.Add(new DoublePoint(point.X, point.Y, false));
                        }
                    }
                    else
                    {
                        foreach (DoublePoint point in (figure as JDEllipse).ActualPoints)
                        {
                            composite.ScreenPoints.Add(
                                new Point(Convert.ToInt32(point.X, CultureInfo.InvariantCulture),
                                          Convert.ToInt32(point.Y, CultureInfo.InvariantCulture)));
                            composite.DoublePoints.Add(new DoublePoint(point.X, point.Y, false));
                        }
                    }
                }
                else if (figure is JDRectangle)
                {
                    // The corners go from top-left clockwise on screen, and the first corner is
                    // repeated, so each list gets five points.
                    int x = (figure as JDRectangle).Rectangle.X;
                    int y = (figure as JDRectangle).Rectangle.Y;
                    int width = (figure as JDRectangle).Rectangle.Width;
                    int height = (figure as JDRectangle).Rectangle.Height;

                    composite.ScreenPoints.Add(new Point(x, y));
                    composite.ScreenPoints.Add(new Point(x + width, y));
                    composite.ScreenPoints.Add(new Point(x + width, y + height));
                    composite.ScreenPoints.Add(new Point(x, y + height));
                    composite.ScreenPoints.Add(new Point(x, y));

                    composite.DoublePoints.Add(new DoublePoint(x, y, false));
                    composite.DoublePoints.Add(new DoublePoint(x + width, y, false));
                    composite.DoublePoints.Add(new DoublePoint(x + width, y + height, false));
                    composite.DoublePoints.Add(new DoublePoint(x, y + height, false));
                    composite.DoublePoints.Add(new DoublePoint(x, y, false));
                }
            }
            else
            {
                composite = figure as JDPolygon;
                // Closes the ring by appending the first screen point to the passed polygon
                // itself; it is removed again below when no split happens.
                composite.ScreenPoints.Add(composite.ScreenPoints[0]);
            }

            using (IEnumerator<Point> en = composite.ScreenPoints.GetEnumerator())
            {
                if (en.MoveNext())
                    pt1 = en.Current;

                int count = 0;
                int insPoint1 = 0;
                int insPoint2 = 0;
                DoublePoint dpt1 = null;
                DoublePoint dpt2 = null;

                // Walks each edge pt1→pt2 and stops after two crossings. count tracks the
                // DoublePoints index just after the edge's start vertex, and gains one more per
                // crossing because that crossing will be inserted. Example: a square v0..v3
                // crossed on edges v0-v1 and v2-v3 gives insPoint1 1 and insPoint2 4, and
                // inserting at 1 and then at 4 puts the second crossing between v2 and v3.
                while (en.MoveNext() && cnt < 2)
                {
                    pt2 = en.Current;
                    if (Intersects(spt1, spt2, pt1, pt2, out interSectionPt) == true)
                    {
                        intersectionPts.Add(interSectionPt);
                        var insertPoint = new DoublePoint(interSectionPt.X, interSectionPt.Y, true);
                        cnt++;
                        if (cnt == 1)
                        {
                            insPoint1 = count + 1;
                            dpt1 = insertPoint;
                        }
                        else
                        {
                            insPoint2 = count + 1;
                            dpt2 = insertPoint;
                        }
                        count++;
                    }
                    pt1 = pt2;
                    count++;

                }


                // Fewer than two crossings means no split: the temporary closing point is removed
                // from a passed polygon, and the figure is returned as the single result.
                if (dpt1 == null || dpt2 == null)
                {
                    if (figure is JDPolygon)
                        composite.ScreenPoints.RemoveAt(composite.ScreenPoints.Count - 1);
                    fivePolygons.Add(composite);
                    return fivePolygons;
                }
                else
                {
                    // The insertion order matters, because insPoint2 already counts the first
                    // inserted point.
                    composite.DoublePoints.Insert(insPoint1, dpt1);
                    composite.DoublePoints.Insert(insPoint2, dpt2);
                }
            }

            bool ptFound = false;
            JDPolygon three = new JDPolygon();
            JDPolygon four = new JDPolygon();
            cnt = 0;

            // The first half runs from the first crossing, through the vertices after it, to the
            // second crossing, and then repeats its first point to close. In the square example it
            // is I1, v1, v2, I2, I1.
            for (int i = 0; i < composite.DoublePoints.Count; i++)
            {
                if (composite.DoublePoints[i].IsIntersectionPt)
                {
                    Point point = new Point(Convert.ToInt32(composite.DoublePoints[i].X, CultureInfo.InvariantCulture), Convert.ToInt32(composite.DoublePoints[i].Y, CultureInfo.InvariantCulture));
                    three.ScreenPoints.Add(point);
                    three.DoublePoints.Add(composite.DoublePoints[i]);
                    cnt++;
                    ptFound = true;
                    if (cnt == 2)
                    {
                        break;
                    }
                }
                else
                {
                    if (cnt <= 1)
                    {
                        if (ptFound)
                        {
                            Point point = new Point(Convert.ToInt32(composite.DoublePoints[i].X, CultureInfo.InvariantCulture), Convert.ToInt32(composite.DoublePoints[i].Y, CultureInfo.InvariantCulture));
                            three.ScreenPoints.Add(point);
                            three.DoublePoints.Add(composite.DoublePoints[i]);
                        }
                    }
                }
            }
            three.ScreenPoints.Add(three.ScreenPoints[0]);
            three.DoublePoints.Add(three.DoublePoints[0]);

            cnt = 0;
            // The second half keeps the vertices before the first crossing and after the second,
            // plus both crossings, so it continues across the line: v0, I1, I2, v3 in the square
            // example.
            for (int i = 0; i < composite.DoublePoints.Count; i++)
            {
                if (!composite.DoublePoints[i].IsIntersectionPt)
                {
                    if (cnt == 0)
                    {
                        Point point = new Point(Convert.ToInt32(composite.DoublePoints[i].X, CultureInfo.InvariantCulture), Convert.ToInt32(composite.DoublePoints[i].Y, CultureInfo.InvariantCulture));
                        four.ScreenPoints.Add(point);
                        four.DoublePoints.Add(composite.DoublePoints[i]);
                    }
                    else if (!(cnt >= 1 && cnt < 2))
                    {
                        // Reached only after both crossings have been passed, so the vertices
                        // lying between them are skipped.
                        Point point = new Point(Convert.ToInt32(composite.DoublePoints[i].X, CultureInfo.InvariantCulture), Convert.ToInt32(composite.DoublePoints[i].Y, CultureInfo.InvariantCulture));
                        four.ScreenPoints.Add(point);
                        four.DoublePoints.Add(composite.DoublePoints[i]);
                    }
                }
                else
                {
                    Point point = new Point(Convert.ToInt32(composite.DoublePoints[i].X, CultureInfo.InvariantCulture), Convert.ToInt32(composite.DoublePoints[i].Y, CultureInfo.InvariantCulture));
                    four.ScreenPoints.Add(point);
                    four.DoublePoints.Add(composite.DoublePoints[i]);
                    cnt++;
                }
            }

            // Both halves share the source's LayerAttributes list instance, and they take on Fill
            // only when the source is filled.
            if (figure.Fill)
            {
                three.LayerAttributes = figure.LayerAttributes;
                three.Fill = true;

                four.LayerAttributes = figure.LayerAttributes;
                four.Fill = true;
            }
            fivePolygons.Add(three);
            fivePolygons.Add(four);
            return fivePolygons;
        }

        /// <summary>
        /// Appended even though it repeats the first point, which skips the duplicate check in
        /// AddPoint. Indexing [0] throws when ScreenPoints is empty.
        /// </summary>
        public void AddFirstPoint()
        {
            ScreenPoints.Add(ScreenPoints[0]);

            DoublePoint dPoint = new DoublePoint(ScreenPoints[0].X, ScreenPoints[0].Y);
            DoublePoints.Add(dPoint);
        }

        /// <summary>
        /// Tests whether segment linePt1-linePt2 crosses segment pt1-pt2 and returns the rounded
        /// crossing point. A bounding-box test rejects distant pairs first. Then the signed
        /// distances of the line's ends from the edge's line must have opposite signs, so an end
        /// lying exactly on the edge counts as no crossing.
        /// </summary>
        static bool Intersects(Point linePt1, Point linePt2, Point pt1, Point pt2, out Point intersectionPoint)
        {
            int sx1 = linePt1.X;
            int sy1 = linePt1.Y;
            int sx2 = linePt2.X;
            int sy2 = linePt2.Y;

            int x1 = pt1.X;
            int y1 = pt1.Y;
            int x2 = pt2.X;
            int y2 = pt2.Y;

            intersectionPoint = Point.Empty;
            if (Math.Max(sx1, sx2) < Math.Min(x1, x2))
                return false;
            if (Math.Max(x1, x2) < Math.Min(sx1, sx2))
                return false;
            if (Math.Max(sy1, sy2) < Math.Min(y1, y2))
                return false;
            if (Math.Max(y1, y2) < Math.Min(sy1, sy2))
                return false;


            double alpha, beta, gamma;

            if (ComputeNormalLineEquation(pt1, pt2, out alpha, out beta, out gamma))
            {
                double d1 = sx1 * alpha + sy1 * beta + gamma;
                double d2 = sx2 * alpha + sy2 * beta + gamma;


                if ((d1 * d2) >= 0)
                    return false;

                if (d1 < 0) d1 = -d1;
                if (d2 < 0) d2 = -d2;
                // r is the fraction of the way from linePt1 to linePt2 at which the crossing lies.
                // Example: distances 3 and -1 give r = 3 / 4 = 0.75.
                double r = d1 / (d1 + d2);
                double dsx = sx2 - sx1;
                double dsy = sy2 - sy1;
                double sx = sx1 + r * dsx;
                double sy = sy1 + r * dsy;

                // Casting to int truncates toward zero, so each coordinate is first nudged 0.05
                // away from zero; 4.97 becomes 5.02 and truncates to 5 rather than 4.
                double xSmallDelta = sx < 0 ? -.05 : .05;
                double ySmallDelta = sy < 0 ? -.05 : .05;
                sx = sx + xSmallDelta;
                sy = sy + ySmallDelta;


                // On each axis, the truncated crossing must lie within the overlap of both
                // segments' boxes.
                if ((int)(sx ) < Math.Max(Math.Min(x1, x2), Math.Min(sx1, sx2)))
                    return false;
                if ((int)(sx) > Math.Min(Math.Max(x1, x2), Math.Max(sx1, sx2)))
                    return false;

                if ((int)(sy) < Math.Max(Math.Min(y1, y2), Math.Min(sy1, sy2)))
                    return false;
                if ((int)(sy ) > Math.Min(Math.Max(y1, y2), Math.Max(sy1, sy2)))
                    return false;

                // The nudge is added a second time here, so the returned point has moved 0.1 from
                // the computed crossing before truncation.
                Point pt = new Point((int)(sx+xSmallDelta), (int)(sy+ySmallDelta));
                intersectionPoint = pt;
                return true;
            }
            else
            {
                return false;
            }
        }
        /// <summary>
        /// Gives the coefficients of the line through both points, alpha·x + beta·y + gamma = 0,
        /// divided by the segment length so that evaluating them at a point yields its signed
        /// distance. Example: (0,0) and (3,4) give -4, 3, 0 over 5, that is -0.8, 0.6, 0. The
        /// outputs are assigned before the length check, and a false result, for points closer than
        /// 0.01, makes Intersects ignore them.
        /// </summary>
        static bool ComputeNormalLineEquation(Point pt1, Point pt2, out double alpha, out double beta, out double gamma)
        {
            double tempAlpha = pt1.Y - pt2.Y;
            double tempBeta = pt2.X - pt1.X;
            double tempGamma = (double)pt1.X * (double)pt2.Y - (double)pt2.X * (double)pt1.Y;


            double sd = Math.Sqrt(tempAlpha * tempAlpha + tempBeta * tempBeta);
            alpha = tempAlpha / sd;
            beta = tempBeta / sd;
            gamma = tempGamma / sd;
            if (sd < .01)
                return false;                    // Check if line is a point
            return true;
        }

        #region EventHandlers

        /// <summary>
        /// A right click discards the figure in progress. Otherwise the click is mapped with
        /// canvas.BackTrackMouse. The first click of a new figure starts a fresh ScreenPoints list,
        /// passes this figure to AddNewFigure and adds the point, and later clicks add points and
        /// refresh the canvas.
        /// </summary>
        public override void OnMouseDown(JDTransparentCanvas canvas, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Right)
            {
                // A right click drops the polygon in progress and clears its screen points and
                // double points.
                _drawingInProcess = false;
                ScreenPoints.Clear();
                _doublePoints.Clear();
                return;
            }

            var mapPoint = canvas.BackTrackMouse(new Point(e.X, e.Y));
            if (_drawingInProcess == false)
            {
                ScreenPoints = new List<Point>();
                AddNewFigure(canvas, this);
                _drawingInProcess = true;
                AddPoint(mapPoint);
            }
            else
            {
                AddPoint(mapPoint);
                canvas.Refresh();
            }
        }

        /// <summary>
        /// Only a left-button drag acts here: it moves the last point, handle number HandleCount,
        /// to the mapped mouse position.
        /// </summary>
        public override void OnMouseMove(JDTransparentCanvas canvas, MouseEventArgs e)
        {
            if (e.Button != MouseButtons.Left)
                return;
            if (ScreenPoints == null)
                return;

            var mapPoint = canvas.BackTrackMouse(new Point(e.X, e.Y));

            MoveHandleTo(mapPoint, HandleCount);
            canvas.Refresh();
        }

        /// <summary>
        /// Ends drawing and closes the ring by repeating the first point in both lists, so at least
        /// one point must exist by then.
        /// </summary>
        public override void OnMouseDoubleClick(JDTransparentCanvas canvas, EventArgs e)
        {
            _drawingInProcess = false;
            Done = true;
            AddFirstPoint();
            canvas.Refresh();
        }

        #endregion
    }
}
