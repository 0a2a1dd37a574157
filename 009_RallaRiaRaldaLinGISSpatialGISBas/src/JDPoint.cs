using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
    /// <summary>
    /// A single-point figure on the transparent canvas with exactly one handle, numbered 1.
    /// </summary>
    public class JDPoint : JDFigure
    {
        #region Private Variables
        private Point _point;
        #endregion

        public JDPoint()
            : base()
        {
            _point.X = 0;
            _point.Y = 0;
            LayerAttributes = new List<RallaRia.GISGeneral.ILayerAttributes>();
        }

        public JDPoint(int x1, int y1)
            : base()
        {
            _point.X = x1;
            _point.Y = y1;
            LayerAttributes = new List<RallaRia.GISGeneral.ILayerAttributes>();
        }

        #region Overridden methods

        /// <summary>
        /// Method used to determine if this figure intersects with the passed rectangle.
        /// </summary>
        /// <param name="rectangle"></param>
        /// <returns></returns>
        public override bool IntersectsWith(Rectangle rectangle)
        {
            // Contains treats the right and bottom edges as outside, so a point on those edges
            // does not intersect.
            if (rectangle.Contains(_point))
            {
                return true;
            }
            return false;
        }

        public override int HandleCount
        {
            get { return 1; }
        }

        /// <summary>
        /// Method to Draw this Figure
        /// </summary>
        /// <param name="g"></param>
        public override void Draw(Graphics g)
        {
            Color outLineColor = Color.Black;
            // Black is used when no outline colour attribute is set; a set value must be a Color
            // or the cast throws.
            if (GetAttributeValue(base.OutLineColor) != null)
            {
                outLineColor = (Color)GetAttributeValue(base.OutLineColor);
            }
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            Pen transPen = new Pen(outLineColor, 1f);
            // A line from the point to itself marks the point with a one-pixel mark.
            g.DrawLine(transPen, _point.X, _point.Y, _point.X, _point.Y);
            transPen.Dispose();
        }

        /// <summary>
        /// Method to return the selected Handle
        /// </summary>
        /// <param name="handleNumber"></param>
        /// <returns></returns>
        public override Point GetHandle(int handleNumber)
        {
            // Only handle 1 exists; any other number returns (0,0) rather than failing.
            if (handleNumber == 1)
            {
                return _point;
            }
            return new Point(0, 0);
        }

        /// <summary>
        /// Method to determine if a particular point lies inside the object or inside any of the handles.
        /// </summary>
        /// <param name="point"></param>
        /// <returns></returns>
        public override int HitTest(Point point)
        {
            // Handles are tested only while the figure is selected; a hit on the handle wins over
            // a hit on the body, which returns 0, and -1 means a miss.
            if (Selected)
            {
                for (int i = 1; i <= HandleCount; i++)
                {
                    if (GetHandleRectangle(i).Contains(point))
                        return i;
                }
            }
            if (PointInObject(point))
                return 0;

            return -1;
        }

        /// <summary>
        /// Method to return the cursor to be used for the handle passed as a parameter.
        /// </summary>
        /// <param name="handleNumber"></param>
        /// <returns></returns>
        public override Cursor GetHandleCursor(int handleNumber)
        {
            switch (handleNumber)
            {
                case 1:
                    return System.Windows.Forms.Cursors.SizeAll;
                default:
                    return Cursors.Default;
            }
        }

        /// <summary>
        /// Method to move the handle passed as a parameter.
        /// </summary>
        /// <param name="point"></param>
        /// <param name="handleNumber"></param>
        public override void MoveHandleTo(Point point, int handleNumber)
        {
            if (handleNumber == 1)
            {
                _point = point;
                // update our screenpoints
                List<System.Drawing.Point> pnts = new List<Point>(1);
                pnts.Add(_point);
                // ScreenPoints is replaced with a one-element list holding the new position, so it
                // always mirrors _point.
                ScreenPoints = pnts;
            }
            // The changed flag is set even for an unknown handle number, where the point itself
            // did not move.
            ScreenPointsChanged = true;
        }

        /// <summary>
        /// Method to move the entire point.
        /// </summary>
        /// <param name="deltaX"></param>
        /// <param name="deltaY"></param>
        public override void Move(int deltaX, int deltaY)
        {
            _point.X += deltaX;
            _point.Y += deltaY;
            // update our screenpoints
            List<System.Drawing.Point> pnts = new List<Point>(1);
            pnts.Add(_point);
            ScreenPoints = pnts;
            ScreenPointsChanged = true;
        }

        /// <summary>
        /// Overloaded method to represent a AddFigure operation.
        /// </summary>
        /// <param name="canvas"></param>
        /// <param name="e"></param>
        public override void OnMouseDown(JDTransparentCanvas canvas, MouseEventArgs e)
        {
            // The new figure is expected at index 0 of GraphicsList, so its single handle is moved
            // to the press position.
            AddNewFigure(canvas, new JDPoint(e.X, e.Y));
            //Move the Second handle to new position.		
            if (canvas.GraphicsList != null && canvas.GraphicsList.Count > 0)
            {
                canvas.GraphicsList[0].MoveHandleTo(new Point(e.X, e.Y), 1);
            }
        }
        #endregion 
    }
}
