/*
 * Draws an axis-aligned ellipse inscribed in the figure's rectangle and approximates its outline
 * with a polygon of double-precision and screen points. ComputePoints samples four quarter arcs
 * around the center, each with between 10 and 50 points depending on the horizontal radius. It
 * appends them in order so the outline runs once around the ellipse, filling the double list and
 * the rounded ScreenPoints together. ActualPoints rebuilds both lists lazily when they are empty
 * or when ScreenPointsChanged is set, which the inherited Move and MoveHandleTo do. Subclasses
 * reuse ComputePoints with their own rectangle by overriding GetActualPoints.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using RallaRia.GISGeneral;
namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
    public class JDEllipse:JDRectangle
    {
        private const string _ellipse = "Ellipse";
        /// <summary>
        /// Double-precision outline points, filled by ComputePoints in step with ScreenPoints.
        /// </summary>
        List<DoublePoint> _points = new List<DoublePoint>();
        /// <summary>
        /// This function is used to increase the speed of redrawing the shape when the view is Panned.
        /// </summary>
        public List<DoublePoint> ActualPoints
        {
            get
            {                
                // Both lists are cleared before recomputing because ComputePoints appends rather
                // than replaces; GetActualPoints is virtual, so the subclass decides which
                // rectangle is sampled.
                if(_points.Count == 0 || this.ScreenPointsChanged)
                {
                    _points.Clear();
                    ScreenPoints.Clear();
                    GetActualPoints();
                }                
                return _points;
            }
        }        
        /// <summary>
        /// This enum name decides the number of points that form the ellipse.
        /// </summary>
        private enum NumberOfPoints
        {
            /// <summary>
            /// Bounds on the points per quarter arc; the whole outline holds four times the chosen
            /// count.
            /// </summary>
            Mininum = 10,
            Maximum = 50,
        }
        public JDEllipse()
        {
            SetRectangle(0, 0, 1, 1);
            ScreenPoints = new List<Point>();
            LayerAttributes = new List<ILayerAttributes>();
        }
        public JDEllipse(int x, int y, int width, int height)
        {
            Rectangle=new Rectangle(x, y, width, height);
            ScreenPoints = new List<Point>();
            LayerAttributes = new List<ILayerAttributes>();
        }
        public override void Draw(Graphics g)
        {
            Color outlineColor = Color.Black;
            if (GetAttributeValue(Shape.OutLineColor) != null)
            {
                outlineColor = (Color)GetAttributeValue(Shape.OutLineColor);
            }
            Pen pen = new Pen(outlineColor,1.0f);
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality;
            if (Fill)
            {
                Color fillColor = Color.Empty;
                if (GetAttributeValue(Shape.FillColor) != null)
                {
                    fillColor = (Color)GetAttributeValue(Shape.FillColor);
                }
                Brush brush = new SolidBrush(fillColor);
                // Normalizing lets a rectangle dragged up or left still draw; (100,100,-20,-10)
                // becomes (80,90,20,10).
                g.FillEllipse(brush, GetNormalizedRectangle(Rectangle));
                // When filled, the outline is drawn in black whatever OutLineColor holds.
                pen.Color=Color.Black;
                brush.Dispose();
            }
            pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid;            
            g.DrawEllipse(pen, GetNormalizedRectangle(Rectangle));
            pen.Dispose(); 
        }
        public override void GetActualPoints()
        {            
            ComputePoints(Rectangle);
        }
        protected void ComputePoints(Rectangle rectangle)
        {            
            double right = rectangle.X + rectangle.Width;
            double bottom = rectangle.Y + rectangle.Height;
            double left = rectangle.X;
            double top = rectangle.Y;
            // Math.Abs keeps the radii positive when width or height is negative, and the center
            // is still the midpoint of the two edges.
            double rx = Math.Abs(right - left)/2;
            double ry = Math.Abs(top - bottom) / 2;
            double centerX = (right + left) / 2;
            double centerY = (top + bottom) / 2;
            // One point per unit of horizontal radius, clamped to 10..50: width 40 gives rx 20 and
            // 20 points per arc, width 6 gives 10, width 400 gives 50.
            int number = Convert.ToInt32(Math.Ceiling(rx / 1.0),CultureInfo.InvariantCulture);
            if (number < Convert.ToInt32(NumberOfPoints.Mininum,CultureInfo.InvariantCulture))
            {
                number = Convert.ToInt32(NumberOfPoints.Mininum, CultureInfo.InvariantCulture);
            }
            else if (number > Convert.ToInt32(NumberOfPoints.Maximum, CultureInfo.InvariantCulture))
            {
                number = Convert.ToInt32(NumberOfPoints.Maximum, CultureInfo.InvariantCulture);
            }
            // With zero width, rx is 0, so y1 is taken as ry rather than dividing x1 by rx.
            double hstep = rx / number;
            // p1 runs from the left end (-rx,0) with positive y offsets to one step before x=0; p4
            // is filled backwards, so it starts at (0,-ry) and returns toward the left end with
            // negative offsets.
            double x1 = -rx;
            double y1 = 0;
            DoublePoint[] p1 = new DoublePoint[number];
            DoublePoint[] p2 = new DoublePoint[number];
            DoublePoint[] p3 = new DoublePoint[number];
            DoublePoint[] p4 = new DoublePoint[number];
            p1[0] = new DoublePoint(x1, y1);
            double x2=0;
            double y2=-ry;
            p4[0] = new DoublePoint(x2, y2);
            for (int i = 1; i < number; i++)
            {
                x1 = x1 + hstep;
                // From the ellipse equation, y = ry*sqrt(1-(x/rx)^2), measured from the center.
                y1 = rx == 0 ? ry : ry * Math.Sqrt(1 - x1 / rx * (x1 / rx));
                p1[i] = new DoublePoint(x1, y1);
                p4[number - i] = new DoublePoint(x1, -y1);
                
            }
            // The second half restarts at x=0: p2 begins at (0,ry) and moves right with positive
            // offsets, and p3 is filled backwards so it begins at (rx,0) and comes back toward x=0
            // with negative offsets.
            x1 = 0;
            y1 = ry;
            p2[0] = new DoublePoint(x1, y1);
            double x3 = rx;
            double y3 = 0;
            p3[0] = new DoublePoint(x3, y3);
            for (int i = 1; i < number; i++)
            {
                x1 = x1 + hstep;
                y1 = rx == 0 ? ry : ry * Math.Sqrt(1 - x1 / rx * (x1 / rx));
                p2[i] = new DoublePoint(x1, y1);
                p3[number - i] = new DoublePoint(x1, -y1);
                
            }
            // Appending p1, p2, p3 and p4 in that order gives one continuous walk, from the left
            // end along the positive-y half to the right end and back along the negative-y half;
            // the first point is not repeated. Each offset is shifted to the center, kept as a
            // double, and rounded to the nearest integer for ScreenPoints.
            foreach (DoublePoint dp in p1)
            {
                DoublePoint dp1 = new DoublePoint(dp.X + centerX, dp.Y + centerY);
                _points.Add(dp1);
                ScreenPoints.Add(new Point(Convert.ToInt32(dp1.X, CultureInfo.InvariantCulture), Convert.ToInt32(dp1.Y, CultureInfo.InvariantCulture)));
            }
            foreach (DoublePoint dp in p2)
            {
                DoublePoint dp1 = new DoublePoint(dp.X + centerX, dp.Y + centerY);
                _points.Add(dp1);
                ScreenPoints.Add(new Point(Convert.ToInt32(dp1.X, CultureInfo.InvariantCulture), Convert.ToInt32(dp1.Y, CultureInfo.InvariantCulture)));
            }
            foreach (DoublePoint dp in p3)
            {
                DoublePoint dp1 = new DoublePoint(dp.X + centerX, dp.Y + centerY);
                _points.Add(dp1);
                ScreenPoints.Add(new Point(Convert.ToInt32(dp1.X, CultureInfo.InvariantCulture), Convert.ToInt32(dp1.Y, CultureInfo.InvariantCulture)));
            }
            foreach (DoublePoint dp in p4)
            {
                DoublePoint dp1 = new DoublePoint(dp.X + centerX, dp.Y + centerY);
                _points.Add(dp1);
                ScreenPoints.Add(new Point(Convert.ToInt32(dp1.X, CultureInfo.InvariantCulture), Convert.ToInt32(dp1.Y, CultureInfo.InvariantCulture)));
            }
        }
        public override void SetFigurePropertiesToShape(IGisShape shape, string attributeName, double defaultRate)
        {
            base.SetFigurePropertiesToShape(shape, attributeName, defaultRate);
            
            // Runs after the base call, overwriting the "Rectangle" geometry type the base writes.
            shape.SetAttributeValue(Shape.GeometryType, _ellipse);
        }
        public override void OnMouseDown(JDTransparentCanvas canvas, MouseEventArgs e)
        {
            // The new ellipse starts as a 1x1 rectangle at the mouse; JDRectangle.OnMouseMove then
            // moves handle 5 of the canvas's first figure.
            AddNewFigure(canvas, new JDEllipse(e.X, e.Y, 1, 1));           
        }
    }
}
