using System;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.Globalization;
using System.Collections.Generic;
using RallaRia.GISGeneral;
using RallaRia.RaldaLin.GIS.Spatial.Geometry;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
    /// <summary>
    /// Each left click adds a vertex, dragging with the left button moves the newest vertex, a
    /// right click discards the points and a double click finishes. Width 0 draws a plain line; a
    /// positive width draws a band polygon.
    /// </summary>
    public class JDPolyLine : JDLine
    {
        
        /// <summary>
        /// True from the first left click until a right click or double click. It decides whether a
        /// click starts a new point list or extends this one.
        /// </summary>
        private bool _drawingInProcess;

        private double _width;

        /// <summary>
        /// AddPoint, MoveHandleTo and Move write this list at the same index as ScreenPoints.
        /// </summary>
        private List<DoublePoint> _doublePoints;

        /// <summary>
        /// Constructor
        /// </summary>
        public JDPolyLine()
        {
            ScreenPoints = new List<Point>();
            _doublePoints = new List<DoublePoint>();
            // AddAttribute(string, object) iterates this list, so it must exist before any
            // attribute is set.
            this.LayerAttributes = new List<ILayerAttributes>();
            // Cleared last because assigning ScreenPoints above raised the flag.
            ScreenPointsChanged = false;
        }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="width">width with which polyline will be drawn and subsequently shape will be created</param>
        public JDPolyLine(double width)
        {
            ScreenPoints = new List<Point>();
            _doublePoints = new List<DoublePoint>();
            _width = width;
            // Also stores the width in the base Width property. Draw and CalculatePoints read only
            // the private field.
            Width = _width;
            this.LayerAttributes = new List<ILayerAttributes>();
            ScreenPointsChanged = false;
        }

        public List<DoublePoint> DoublePoints
        {
            get { return _doublePoints; }
            set { _doublePoints = value; }
        }

        /// <summary>
        /// Draw routine for polyline figure
        /// </summary>
        /// <param name="graphics">Graphics object used to draw</param>
        public override void Draw(Graphics graphics)
        {
            Color outlineColor =  Color.Black;

            if (GetAttributeValue(OutLineColor) != null)
            {
                // The stored value must be a Color, or unboxing throws InvalidCastException.
                outlineColor = (Color)GetAttributeValue(OutLineColor);
            }

            // The pen is always one pixel wide. The width only shapes the band polygon.
            Pen pen = new Pen(outlineColor, 1);
            pen.DashStyle = DashStyle.Solid;
            if (ScreenPoints.Count > 0)
            {
                // A negative width matches neither branch, so nothing is drawn.
                if (_width == 0)
                {
                    Point[] pointArray = new Point[ScreenPoints.Count];
                    for (int count = 0; count < ScreenPoints.Count; count++)
                    {
                        Point newPoint = ScreenPoints[count];
                        pointArray[count] = newPoint;
                    }

                    byte[] arrTypes = new byte[ScreenPoints.Count];
                    for (int count = 0; count < ScreenPoints.Count; count++)
                    {
                        arrTypes[count] = (byte)PathPointType.Line;

                    }
                    // Every point is typed as a line and no closing flag is set, so the path stays
                    // open and no segment joins the last vertex to the first.
                    GraphicsPath objPath = new GraphicsPath(pointArray, arrTypes);

                    if (objPath != null)
                    {
                        graphics.DrawPath(pen, objPath);
                        objPath.Dispose();
                    }
                }
                else if (_width > 0)
                {
                    if (this.Fill)
                    {
                        // Color.Empty has alpha 0, so without a FillColor attribute the fill is
                        // invisible and only the outline shows.
                        Color fillColor = Color.Empty;
                        if (GetAttributeValue(FillColor) != null)
                        {
                            fillColor = (Color)GetAttributeValue(FillColor);
                        }
                        Brush brush = new SolidBrush(fillColor);
                        Point[] pointArray = CalculatePoints();
                        // CalculatePoints returns null below two points, so a wide line with one
                        // vertex draws nothing.
                        if (pointArray != null)
                        {
                            // Filled before it is outlined, so the outline stays on top of the
                            // fill.
                            graphics.FillPolygon(brush, pointArray);
                            graphics.DrawPolygon(pen, pointArray);
                        }
                        brush.Dispose();
                    }
                    else
                    {
                        Point[] pointArray = CalculatePoints();
                        if (pointArray != null)
                            graphics.DrawPolygon(pen, pointArray);
                    }
                }
            }
           
        }

        

        /// <summary>
        /// Adds a new point to the poly line. This function will be invoked once a new point is added to 
        /// the polyline figure object.
        /// </summary>
        /// <param name="point">new point to be added to the poyline figure.</param>
        public void AddPoint(Point point)
        {
            // A point already anywhere in the list is ignored. The repeated press of a double
            // click therefore adds no zero-length segment.
            if (!ScreenPoints.Contains(point))
            {
                ScreenPoints.Add(point);
                DoublePoint doublePoint = new DoublePoint(point.X, point.Y);
                _doublePoints.Add(doublePoint);
            }
        }

        /// <summary>
        /// overDies the number of handles to be used to fix location of the figure back when user is changing the 
        /// figure location.
        /// </summary>
        public override int HandleCount
        {
            // One handle per vertex, numbered from 1.
            get { return ScreenPoints.Count; }
        }

        /// <summary>
        /// Returns a grip point based on the handle number
        /// </summary>
        /// <param name="handleNumber">handle number for which point to be returned</param>
        /// <returns>point structure for the given grip point.</returns>
        public override Point GetHandle(int handleNumber)
        {
            // Handle numbers are clamped to 1..Count, so 0 gives the first vertex and 9 on a
            // 4-point line gives the fourth. At least one point is required, otherwise index -1 is
            // read.
            if (handleNumber < 1)
            {
                handleNumber = 1;
            }
            if (handleNumber > ScreenPoints.Count)
            {
                handleNumber = ScreenPoints.Count;
            }
            return ScreenPoints[handleNumber - 1];
        }

        /// <summary>
        /// Move the Figure handle to a given location.
        /// </summary>
        /// <param name="point">Location to which the given handle is to be moved</param>
        /// <param name="handleNumber">number of the handle which is to be moved</param>
        public override void MoveHandleTo(Point point, int handleNumber)
        {
            if (handleNumber < 1)
            {
                handleNumber = 1;
            }
            if (ScreenPoints != null && handleNumber > ScreenPoints.Count)
            {
                handleNumber = ScreenPoints.Count;
            }
            // With no points, no screen point is moved.
            if (ScreenPoints != null && ScreenPoints.Count > 0)
            {
                ScreenPoints[handleNumber - 1] = point;
            }

            if (DoublePoints != null && DoublePoints.Count > 0)
            {
                DoublePoints[handleNumber - 1] = new DoublePoint(point.X, point.Y);
            }
            this.Invalidate();
            // Raised here because replacing an item does not go through the ScreenPoints setter.
            ScreenPointsChanged = true;
        }


        /// <summary>
        /// Move the figure's location by the given offsets.
        /// </summary>
        /// <param name="deltaX">x offset by which figure needs to be moved</param>
        /// <param name="deltaY">y offset by which figure needs to be moved</param>
       
        public override void Move(int deltaX, int deltaY)
        {
            // move all the points
            int count = ScreenPoints.Count;
            for (int i = 0; i < count; i++)
            {
                Point point = ScreenPoints[i];
                Point movedPoint = new Point(point.X + deltaX, ScreenPoints[i].Y + deltaY);
                ScreenPoints[i] = movedPoint;

                // While DoublePoints is shorter, moved points are appended until the counts match,
                // and are overwritten after that. For example, an empty DoublePoints with 3 screen
                // points ends up holding the 3 moved points.
                if (DoublePoints.Count <= i)
                {
                    DoublePoints.Add(new DoublePoint(movedPoint.X, movedPoint.Y));
                }
                else
                {
                    DoublePoints[i] = new DoublePoint(movedPoint.X, movedPoint.Y);
                }

                
            }
            this.Invalidate();
            // Raised because the items were replaced in place, bypassing the ScreenPoints setter.
            ScreenPointsChanged = true;
        }

        //This function computes the points required to plot polyline figure with width.
        //If width is not set then simple lines are drawn. otherwise this function is used to 
        //do the required mathematical calculation.
        //It returns the points array required to be used to plot.
        private Point[] CalculatePoints()
        {
            Point[] pointArray = null;
            if (ScreenPoints.Count > 1)
            {
                // For N points the polygon has 2N corners. One side is filled forward from index 0
                // and the other backward from index 2N-1, so the outline runs out along one side
                // and back along the other.
                int k = ScreenPoints.Count * 2;
                int j = 0;

                pointArray = new Point[ScreenPoints.Count * 2];
                bool Istart = true;
                MyPoint point = null;
                MyLine rightParallelLine = null;
                for (int count = 0; count < ScreenPoints.Count; count++)
                {
                    if (point == null)
                    {
                        point = new MyPoint(ScreenPoints[count].X, ScreenPoints[count].Y);
                        continue;
                    }

                    MyPoint tempPoint = point;
                    point = new MyPoint(ScreenPoints[count].X, ScreenPoints[count].Y);

                    // Consecutive equal points are skipped, because their length would be 0 and
                    // the division below would not be finite.
                    if (tempPoint.X == point.X && tempPoint.Y == point.Y)
                    {
                        continue;
                    }
                    // (dy, -dx) is perpendicular to the segment. Dividing by its length and
                    // scaling by half the width gives a cross-section of full width centred on the
                    // vertex.
                    double lineSlopeX = point.Y - tempPoint.Y;
                    double lineSlopeY = (point.X - tempPoint.X) * -1.0;
                    double lengthLine =
                        System.Math.Sqrt(System.Math.Pow(lineSlopeX, 2) + System.Math.Pow(lineSlopeY, 2));

                    //half of the polyline width is laid off on each side of the line.
                    double halfWidth = _width / 2;
                    MyLine leftParellelLine;
                    if (rightParallelLine != null)
                    {
                        // An interior vertex reuses the cross-section built at the end of the
                        // previous segment, so each joint is cut square to the incoming segment
                        // and no miter is computed.
                        leftParellelLine = rightParallelLine;
                    }
                    else
                    {
                        leftParellelLine = new MyLine(
                            new MyPoint(
                                tempPoint.X - lineSlopeX * halfWidth / lengthLine,
                                tempPoint.Y - lineSlopeY * halfWidth / lengthLine),
                            new MyPoint(
                                tempPoint.X + lineSlopeX * halfWidth / lengthLine,
                                tempPoint.Y + lineSlopeY * halfWidth / lengthLine));
                    }

                    //left and right parellels for next segment
                    rightParallelLine = new MyLine(
                        new MyPoint(
                            point.X - lineSlopeX * halfWidth / lengthLine,
                            point.Y - lineSlopeY * halfWidth / lengthLine),
                        new MyPoint(
                            point.X + lineSlopeX * halfWidth / lengthLine,
                            point.Y + lineSlopeY * halfWidth / lengthLine));
                    if (Istart)
                    {
                        // Worked example: (0,0) to (10,0) with width 4 gives slope (0,-10) and
                        // length 10. The corners are [0]=(0,2), [1]=(10,2), [2]=(10,-2) and
                        // [3]=(0,-2), a 10 by 4 rectangle.
                        pointArray[j] = new Point(
                                Convert.ToInt32(leftParellelLine.Point1.X, CultureInfo.InvariantCulture),
                                Convert.ToInt32(leftParellelLine.Point1.Y, CultureInfo.InvariantCulture));
                        pointArray[k - (j + 1)] = new Point(
                                Convert.ToInt32(leftParellelLine.Point2.X, CultureInfo.InvariantCulture),
                                Convert.ToInt32(leftParellelLine.Point2.Y, CultureInfo.InvariantCulture));
                        Istart = false;
                    }
                    // Convert.ToInt32 rounds to the nearest integer with ties to even, so 2.5
                    // becomes 2 and 3.5 becomes 4.
                    pointArray[j + 1] = new Point(
                            Convert.ToInt32(rightParallelLine.Point1.X, CultureInfo.InvariantCulture),
                            Convert.ToInt32(rightParallelLine.Point1.Y, CultureInfo.InvariantCulture));
                    pointArray[k - (j + 2)] = new Point(
                            Convert.ToInt32(rightParallelLine.Point2.X, CultureInfo.InvariantCulture),
                            Convert.ToInt32(rightParallelLine.Point2.Y, CultureInfo.InvariantCulture));
                    // One step per segment. For N points, slots j+1 reach N-1 and slots k-(j+2)
                    // reach N, so all 2N slots are filled.
                    j += 1;
                }

            }
            return pointArray;

        }
        /// <summary>
        /// The overrided version of the function of the parent class.  This creates the Graphics
        /// path and the Region for a figure.  This happens because the Polyline class need not to have
        /// a existing graphicspath and region objects, it will create itself when needed.
        /// </summary>
        protected override void CreateObjects()
        {
            // The path and region are built only once. While AreaPath is set, later point changes
            // do not reach them, so AreaPath has to be null for a rebuild.
            if (this.AreaPath != null)
            {
                return;
            }
            this.AreaPath = new GraphicsPath();
            int x = 0;
            int y = 0;
            System.Collections.IEnumerator enumerator = ScreenPoints.GetEnumerator();
            if (enumerator.MoveNext())
            {
                x = ((Point)enumerator.Current).X;
                y = ((Point)enumerator.Current).Y;
            }

            while (enumerator.MoveNext())
            {
                int x2 = ((Point)enumerator.Current).X;
                int y2 = ((Point)enumerator.Current).Y;
                AreaPath.AddLine(x, y, x2, y2);
                x = x2;
                y = y2;
            }
            // Closing joins the last vertex back to the first, so the region covers the enclosed
            // area rather than only the drawn line.
            AreaPath.CloseFigure();

            this.AreaRegion = new Region(this.AreaPath);
        }

        /// <summary>
        /// Routine which will be triggered when mouse click event is raised for poly line and onward 
        /// actions will be performed.
        /// </summary>
        /// <param name="canvas">the current canvas on which figure to be drawn.</param>
        /// <param name="e">mouseevent arguments object</param>
        public override void OnMouseDown(JDTransparentCanvas canvas, MouseEventArgs e)
        {
            // A right click clears the vertices and ends drawing, so the next left click starts
            // again.
            if (e.Button == MouseButtons.Right)
            {
                _drawingInProcess = false;
                ScreenPoints.Clear();
                _doublePoints.Clear();
                return;
            }
            Point point = canvas.BackTrackMouse(new Point(e.X, e.Y));
            if (!_drawingInProcess)
            {
                // This is the first time a polyLine is selected. Create a new one and add it to the figure list
                ScreenPoints = new List<Point>();

                // The first point is added before AddNewFigure, which refreshes the canvas, so the
                // figure enters the list with a vertex to draw. The flag is set last so the next
                // click extends the line.
                AddPoint(point);
                AddNewFigure(canvas, this);
                _drawingInProcess = true;
            }
            else
            {
                // We're doing more lines in the current polyLine
                AddPoint(point);
                canvas.Refresh();
            }

        }

       


        /// <summary>
        /// Routine which will be called when mouse move event is raised over the 
        /// cnavas.
        /// </summary>
        /// <param name="canvas">current canvas on which events are happening.</param>
        /// <param name="e">Mouse event arguments object.</param>
        public override void OnMouseMove(JDTransparentCanvas canvas, MouseEventArgs e)
        {

            // Only dragging with the left button is handled; plain hovering changes nothing.
            if (e.Button != MouseButtons.Left)
            {
                return;
            }

            if (ScreenPoints == null)
            { return; }

            Point endpoint = canvas.BackTrackMouse(new Point(e.X, e.Y));
            // HandleCount is the newest vertex. It follows the pointer while the button is held,
            // so each vertex lands where the button is released.
            MoveHandleTo(endpoint, HandleCount);
            canvas.Refresh();
        }

        /// <summary>
        /// Called when mouse double click event is raised over the canvas while using this tool
        /// </summary>
        /// <param name="canvas">Current canvas on which tool operation is performed</param>
        /// <param name="e">EventArarg object containing current event's related info</param>
        public override void OnMouseDoubleClick(JDTransparentCanvas canvas, EventArgs e)
        {
            // Clearing the flag makes the next left click start a fresh point list instead of
            // extending this one.
            _drawingInProcess = false;
            //Double click ends the polyline, so the Done property of the figure is set to true.
            Done = true;
            canvas.Refresh();
        }


    }
}
