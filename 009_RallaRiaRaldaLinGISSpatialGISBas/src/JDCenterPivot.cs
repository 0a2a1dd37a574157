/*
 * Draws and edits a circle whose stored rectangle holds the center in X,Y and a radius vector in
 * Width,Height, building on the ellipse and rectangle figures it derives from. Drawing, handles,
 * hit testing and point sampling all turn that stored rectangle into the circle's bounding square
 * through GetManipulatedRectangle first. Resizing uses the inherited JDRectangle.MoveHandleTo,
 * which changes Width and Height directly. Moving handle 5 of a figure created at (100,100) to
 * (103,104) therefore stores width 3 and height 4, giving radius 5.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using RallaRia.GISGeneral;
namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
    public class JDCenterPivot:JDEllipse
    {
        /// <summary>
        /// Written as the GeometryType attribute on export, replacing the value the base classes
        /// write.
        /// </summary>
        private const string _centerPivot = "CenterPivot";
        public JDCenterPivot()
        {
            // The implicit base constructors run first; this leaves a 1x1 rectangle at the origin,
            // whose radius is sqrt(2) rounded to 1.
            SetRectangle(0, 0, 1, 1);
            ScreenPoints = new System.Collections.Generic.List<Point>();            
        }
        public JDCenterPivot(int x, int y, int width, int height)
        {
            // Overwrites the 1x1 rectangle set by the implicit base constructor chain; x,y becomes
            // the circle's center.
            Rectangle = new Rectangle(x, y, width, height);
            ScreenPoints = new System.Collections.Generic.List<Point>();
            LayerAttributes = new System.Collections.Generic.List<ILayerAttributes>();
        }
        public override void Draw(Graphics g)
        {
            Color outlineColor = Color.Black;
            // The outline falls back to black when the figure has no OutLineColor attribute.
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
                // Fill and outline both use the bounding square, so what is drawn is a circle of
                // the computed radius around X,Y.
                g.FillEllipse(brush, GetManipulatedRectangle(Rectangle));
                // When filled, the outline is drawn in black whatever OutLineColor holds.
                pen.Color = Color.Black;
                brush.Dispose();
            }           
            pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid;
            
            g.DrawEllipse(pen, GetManipulatedRectangle(Rectangle));
            pen.Dispose();
           
        }      
        public override System.Drawing.Point GetHandle(int handleNumber)
        {
            int x, y;
            // Handles sit on the circle's bounding square, not on the stored center-and-vector
            // rectangle.
            Rectangle rectangle = GetManipulatedRectangle(Rectangle);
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
                // Handle 9 is the center; HitTest only loops up to HandleCount, which JDRectangle
                // sets to 8, so a hit test never returns it.
                case 9:
                    x = xCenter;
                    y = yCenter;
                    break;
            }
            return new Point(x, y);
        }
        public override Cursor GetHandleCursor(int handleNumber)
        {
            switch (handleNumber)
            {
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
                // Handle 9 and any other number get the default cursor.
                default:
                    return Cursors.Default;
            }
        }
        public override int HitTest(Point point)
        {
            if (Selected)
            {
                // Handles are checked only while selected, and the lowest-numbered match wins; 0
                // means inside the figure and -1 a miss.
                for (int i = 1; i <= HandleCount; ++i)
                {
                    if (GetHandleRectangle(i).Contains(point))
                        return i;
                }
            }
            if (PointInObject(point))
            { 
                return 0; 
            }
            return -1;
        }
        /// <summary>
        /// This method helps to create the circle..
        /// </summary>
        private static Rectangle GetManipulatedRectangle(Rectangle rectangle)
        {
            // The radius is the length of the Width,Height vector rounded to the nearest integer;
            // (100,100,3,4) gives radius 5 and the square (95,95,10,10). Negative width or height
            // give the same radius because both are squared.
            try
            {
                int radius = Convert.ToInt32(Math.Sqrt(rectangle.Width * rectangle.Width + rectangle.Height * rectangle.Height));
                return new Rectangle(rectangle.X - radius, rectangle.Y - radius, 2 * radius, 2*radius);
            }
            catch (Exception)
            {
                // If the calculation throws, a message goes to the console and the stored
                // rectangle is returned unchanged.
                Console.WriteLine("Overflow exception occured...!");                
            }
            return rectangle;
        }
        /// <summary>
        /// This function is used to increase the speed of redrawing the shape when the view is Panned/Zoomed.
        /// </summary>
        public override void GetActualPoints()
        {
            // Points are sampled on the bounding square, so the polygon follows the circle rather
            // than the stored rectangle.
            Rectangle tmpRect = GetManipulatedRectangle(Rectangle);
            ComputePoints(tmpRect);
        }
        /// <summary>
        /// This method is used to set the shape values to
        /// add to a GisShape file.
        /// </summary>
        public override void SetFigurePropertiesToShape(IGisShape shape, string attributeName, double defaultRate)
        {
            base.SetFigurePropertiesToShape(shape,attributeName,defaultRate);
            // Runs after the base call so that "CenterPivot" overwrites the GeometryType the base
            // classes set.
            shape.SetAttributeValue(Shape.GeometryType, _centerPivot);            
        }
        protected override bool PointInObject(Point point)
        {
            // Tests the whole bounding square, so points in its corners outside the circle still
            // count as inside.
            Rectangle rectangle = GetManipulatedRectangle(Rectangle);            
            return rectangle.Contains(point);            
        }
        public override void OnMouseDown(JDTransparentCanvas canvas, MouseEventArgs e)
        {
            // The new figure starts as a 1x1 rectangle at the mouse, so it is centered where the
            // button was pressed.
            AddNewFigure(canvas, new JDCenterPivot(e.X, e.Y, 1, 1));
        }
    }
}
