/*
 * Keeps an axis-aligned rectangle figure in screen coordinates and supplies drawing, eight resize
 * handles, hit testing, moving and export, which the ellipse and center-pivot figures build on.
 * While being dragged the rectangle may carry negative width or height; drawing uses a normalized
 * copy, and Normalize fixes the stored value. Move and MoveHandleTo change the rectangle, rebuild
 * ScreenPoints as a closed five-point ring and set ScreenPointsChanged so cached outlines are
 * recomputed. OnMouseDown adds a 1x1 rectangle at the press, and OnMouseMove with the left button
 * drags handle 5 of the canvas's first figure. Export writes an attribute value, the extent from
 * BoundingRectangleMapPoints, the geometry type and MapPoints to an IGisShape.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using RallaRia.GISGeneral;
namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
    public class JDRectangle : JDFigure
    {
        /// <summary>
        /// Geometry type written on export; subclasses overwrite it after calling this class.
        /// </summary>
        private const string _rectangle = "Rectangle";
        /// <summary>
        /// A struct, so the Rectangle property hands out a copy; changes must go through the
        /// setter, SetRectangle or this class's methods.
        /// </summary>
        private Rectangle rectangle;
        /// <summary>
        /// Map-coordinate corners read by SetShapeExtent, which uses entries 0, 1 and 3, so at
        /// least four must be present before export.
        /// </summary>
        private List<DoublePoint> _boundingRectangleMapPoints = new List<DoublePoint>(5);
        public JDRectangle()
        {
            SetRectangle(0, 0, 1, 1);
            LayerAttributes = new List<ILayerAttributes>();
            ScreenPoints = new List<Point>();
        }
        public JDRectangle(int x, int y, int width, int height)
        {
            rectangle.X = x;
            rectangle.Y = y;
            rectangle.Width = width;
            rectangle.Height = height;
            ScreenPoints = new List<Point>();
            LayerAttributes = new List<ILayerAttributes>();
        }
        public Rectangle Rectangle
        {
            set
            {
                rectangle = value;
            }
            get
            {
                return rectangle;
            }
        }
        public List<DoublePoint> BoundingRectangleMapPoints
        {
            set
            {
                _boundingRectangleMapPoints = value;
            }
            get
            {
                return _boundingRectangleMapPoints;
            }
        }
        public override void Draw(Graphics g)
        {
            Color outlineColor = Color.Black;
            if (GetAttributeValue(Shape.OutLineColor) != null)
            {
                outlineColor = (Color)GetAttributeValue(Shape.OutLineColor);
            }
            Pen pen = new Pen(outlineColor,1.0f);            
            if (Fill)
            {
                Color fillColor = Color.Empty;
                if (GetAttributeValue(Shape.FillColor) != null)
                {
                    fillColor = (Color)GetAttributeValue(Shape.FillColor);
                }
                Brush brush = new SolidBrush(fillColor);
                // Normalizing lets a rectangle with negative size, such as (50,50,-20,-10), draw
                // as (30,40,20,10).
                g.FillRectangle(brush, GetNormalizedRectangle(Rectangle));
                // When filled, the outline is drawn in black whatever OutLineColor holds.
                pen.Color = Color.Black;
                brush.Dispose();
            }
            pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid;            
            g.DrawRectangle(pen, GetNormalizedRectangle(Rectangle));
            pen.Dispose();
        }
        public override int HandleCount
        {
            get
            {
                // Handles are numbered 1 to 8 clockwise from the top-left corner, as laid out in
                // GetHandle.
                return 8;
            }
        }
        public override Point GetHandle(int handleNumber)
        {
            int x, y;
            // Integer division places the midpoint handles at X+2 for width 5; numbers outside
            // 1..8 fall through to the top-left corner.
            int xCenter = rectangle.X + rectangle.Width / 2;
            int yCenter = rectangle.Y + rectangle.Height / 2;
            x = rectangle.X;
            y = rectangle.Y;
            switch (handleNumber)
            {
                case 1:
                    x = rectangle.X;
                    y = rectangle.Y;
                    break;
                case 2:
                    x = xCenter;
                    y = rectangle.Y;
                    break;
                case 3:
                    x = rectangle.Right;
                    y = rectangle.Y;
                    break;
                case 4:
                    x = rectangle.Right;
                    y = yCenter;
                    break;
                case 5:
                    x = rectangle.Right;
                    y = rectangle.Bottom;
                    break;
                case 6:
                    x = xCenter;
                    y = rectangle.Bottom;
                    break;
                case 7:
                    x = rectangle.X;
                    y = rectangle.Bottom;
                    break;
                case 8:
                    x = rectangle.X;
                    y = yCenter;
                    break;
            }
            return new Point(x, y);
        }
        public override int HitTest(Point point)
        {
            if (Selected)
            {
                // Handles are checked only while selected, and the lowest-numbered match wins; 0
                // means inside the body, -1 a miss.
                for (int i = 1; i <= HandleCount; ++i)
                {
                    if (GetHandleRectangle(i).Contains(point))
                    {
                        return i;
                    }
                }
            }
            if (PointInObject(point))
            {
                return 0;
            }
            return -1;
        }
        public override Cursor GetHandleCursor(int handleNumber)
        {
            switch (handleNumber)
            {
                // Corners get diagonal cursors and edge midpoints straight ones, matching the
                // numbering in GetHandle; other numbers get the default cursor.
                case 1:
                    return Cursors.SizeNWSE;
                case 2:
                    return Cursors.SizeNS;
                case 3:
                    return Cursors.SizeNESW;
                case 4:
                    return Cursors.SizeWE;
                case 5:
                    return Cursors.SizeNWSE;
                case 6:
                    return Cursors.SizeNS;
                case 7:
                    return Cursors.SizeNESW;
                case 8:
                    return Cursors.SizeWE;
                default:
                    return Cursors.Default;
            }
        }
        public override void MoveHandleTo(Point point, int handleNumber)
        {
            // Starts from the current edges and replaces only those the handle controls;
            // (10,10,20,20) with handle 5 moved to (50,40) becomes (10,10,40,30). Dragging past
            // the opposite edge leaves a negative width or height until Normalize is called.
            int left, top, right, bottom;
            left = Rectangle.Left;
            top = Rectangle.Top;
            right = Rectangle.Right;
            bottom = Rectangle.Bottom;
            switch (handleNumber)
            {
                case 1:
                    left = point.X;
                    top = point.Y;
                    break;
                case 2:
                    top = point.Y;
                    break;
                case 3:
                    right = point.X;
                    top = point.Y;
                    break;
                case 4:
                    right = point.X;
                    break;
                case 5:
                    right = point.X;
                    bottom = point.Y;
                    break;
                case 6:
                    bottom = point.Y;
                    break;
                case 7:
                    left = point.X;
                    bottom = point.Y;
                    break;
                case 8:
                    left = point.X;
                    break;
            }
            SetRectangle(left, top, right - left, bottom - top);
            // Five points with the first repeated close the outline; ScreenPointsChanged tells
            // cached outlines such as JDEllipse.ActualPoints to rebuild.
            List<Point> ps = new List<Point>(5); 
            ps.Add(new Point(rectangle.X, rectangle.Y));
            ps.Add(new Point(rectangle.X + rectangle.Width, rectangle.Y));
            ps.Add(new Point(rectangle.X + rectangle.Width, rectangle.Y + rectangle.Height));
            ps.Add(new Point(rectangle.X, rectangle.Y + rectangle.Height));
            ps.Add(new Point(rectangle.X, rectangle.Y));
            ScreenPoints = ps;
            ScreenPointsChanged = true; 
        }
        public override bool IntersectsWith(Rectangle rect)
        {
            // Uses the stored rectangle as it is, without normalizing.
            return Rectangle.IntersectsWith(rect);
        }
        public override void Move(int deltaX, int deltaY)
        {           
            // Only the origin shifts; the size stays the same.
            rectangle.X = rectangle.X + deltaX;
            rectangle.Y = rectangle.Y + deltaY;
            List<Point> ps = new List<Point>(5);
            ps.Add(new Point(rectangle.X, rectangle.Y));
            ps.Add(new Point(rectangle.X + rectangle.Width, rectangle.Y));
            ps.Add(new Point(rectangle.X + rectangle.Width, rectangle.Y + rectangle.Height));
            ps.Add(new Point(rectangle.X, rectangle.Y + rectangle.Height));
            ps.Add(new Point(rectangle.X, rectangle.Y));
            ScreenPoints = ps;
            ScreenPointsChanged = true;
        }
        public override void GetActualPoints()
        {
            // Appends rather than replaces, so the caller has to clear ScreenPoints first or the
            // ring is duplicated.
            ScreenPoints.Add(new Point(Rectangle.X, Rectangle.Y));
            ScreenPoints.Add(new Point(Rectangle.X + Rectangle.Width, Rectangle.Y));
            ScreenPoints.Add(new Point(Rectangle.X + Rectangle.Width, Rectangle.Y + Rectangle.Height));
            ScreenPoints.Add(new Point(Rectangle.X, Rectangle.Y + Rectangle.Height));
            ScreenPoints.Add(new Point(Rectangle.X, Rectangle.Y));
        }
        public override void Normalize()
        {
            //normalize the rectangle and assign directly to rectangle
            rectangle = GetNormalizedRectangle(rectangle);
        }
        public static Rectangle GetNormalizedRectangle(int x1, int y1, int x2, int y2)
        {
            // Swaps coordinates so the first pair becomes the top-left corner; (30,40,10,20) gives
            // (10,20,20,20).
            if (x2 < x1)
            {
                int tmp = x2;
                x2 = x1;
                x1 = tmp;
            }
            if (y2 < y1)
            {
                int tmp = y2;
                y2 = y1;
                y1 = tmp;
            }
            return new Rectangle(x1, y1, x2 - x1, y2 - y1);
        }
        public override void SetFigurePropertiesToShape(IGisShape shape, string attributeName, double defaultRate)
        {
            // Writes the figure's own value for attributeName when it has one, otherwise
            // defaultRate.
            if (GetAttributeValue(attributeName) != null)
            {
                shape.SetAttributeValue(attributeName, GetAttributeValue(attributeName));
            }
            else
            {
                shape.SetAttributeValue(attributeName, defaultRate);
            }
            // Extent and geometry type are written before the points; subclasses call this first
            // and then overwrite GeometryType.
            SetShapeExtent(shape);
            shape.SetAttributeValue(Shape.GeometryType, _rectangle);
            // MapPoints are copied to the shape in their stored order.
            for (int i = 0; i < MapPoints.Count; i++)
            {
                shape.AddPoint(MapPoints[i].X, MapPoints[i].Y);
            }
        }
        public override void SetShapeExtent(IGisShape shape)
        {
            // XMin comes from entry 0, XMax and YMax from entry 1 and YMin from entry 3, so the
            // list's order decides the extent, and fewer than four entries throws.
            shape.SetAttributeValue("ShapeXMin", BoundingRectangleMapPoints[0].X);
            shape.SetAttributeValue("ShapeXMax", BoundingRectangleMapPoints[1].X);
            shape.SetAttributeValue("ShapeYMin", BoundingRectangleMapPoints[3].Y);
            shape.SetAttributeValue("ShapeYMax", BoundingRectangleMapPoints[1].Y);            
        }
        public static Rectangle GetNormalizedRectangle(Point p1, Point p2)
        {
            return GetNormalizedRectangle(p1.X, p1.Y, p2.X, p2.Y);
        }
        public static Rectangle GetNormalizedRectangle(Rectangle r)
        {
            // Turns width and height into the opposite corner before normalizing.
            return GetNormalizedRectangle(r.X, r.Y, (r.X + r.Width), (r.Y + r.Height));
        }
        protected void SetRectangle(int x, int y, int width, int height)
        {
            // Sets the field directly, bypassing the property, and leaves ScreenPoints as they
            // are.
            rectangle.X = x;
            rectangle.Y = y;
            rectangle.Width = width;
            rectangle.Height = height;
        }
        protected override bool PointInObject(Point point)
        {
            // Rectangle.Contains includes the left and top edges, excludes the right and bottom
            // ones, and never matches when width or height is zero or negative.
            return rectangle.Contains(point);
        }
        public override void OnMouseDown(JDTransparentCanvas canvas, MouseEventArgs e)
        {
            // Each press adds a 1x1 rectangle at the mouse position through AddNewFigure.
            AddNewFigure(canvas, new JDRectangle(e.X, e.Y, 1, 1));
        }
        public override void OnMouseMove(JDTransparentCanvas canvas, MouseEventArgs e)
        {
            // Only left-button drags resize; handle 5 (bottom-right) of the first figure in
            // GraphicsList follows the mouse, so a drag from the press point sets width and height
            // to the mouse offset.
            if (e.Button == MouseButtons.Left)
            {
                Point point2 = new Point(e.X, e.Y);
                if (canvas.GraphicsList != null && canvas.GraphicsList.Count > 0)
                {
                    canvas.GraphicsList[0].MoveHandleTo(point2, 5);
                }
                // Refresh runs on every left-button move, even when there is no figure to resize.
                canvas.Refresh();
            }
        } 
    }
}
