/*
 * Implements an interactive split line on a JDTransparentCanvas. A first click hit-tests the
 * figures and remembers the one it hits. A later click, with exactly one selection and a
 * remembered index, adds a new short line figure, and dragging moves that line's second handle.
 * Releasing the left button passes the selected figure and the line to JDPolygon.BisectPolygon.
 * The line keeps a lazily built, widened path and region for hit testing, which Invalidate
 * disposes whenever the endpoints change. The mouse handlers share _lineStarted and
 * _selectedFigureIndex, and the move and up handlers read the line from index 0 of the graphics
 * list.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.Windows.Forms.Design;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
    /// <summary>
    /// Line tool used to split a selected figure into two polygons.
    /// </summary>
    public class JDBisectLine : JDFigure
    {
        Point _startPoint;
        Point _endPoint;
        /// <summary>
        /// Set only by a click that adds a line; the move and up handlers do nothing until it is
        /// true.
        /// </summary>
        bool _lineStarted = false;
        /// <summary>
        /// Index in the graphics list of the figure to split; -1 means none has been chosen yet,
        /// and it returns to -1 after a successful split.
        /// </summary>
        int _selectedFigureIndex = -1;
        
        /// <summary>
        /// Cached hit-test geometry built by CreateObjects; a null path means all three must be
        /// rebuilt.
        /// </summary>
        System.Drawing.Drawing2D.GraphicsPath _areaPath;
        System.Drawing.Pen _areaPen;
        System.Drawing.Region _areaRegion;

        public Point StartPoint
        {
            get { return _startPoint; }
            set { _startPoint = value; }
        }

        public Point EndPoint
        {
            get { return _endPoint; }
            set { _endPoint = value; }
        }

        /// <summary>
        /// Default endpoints (0,0) and (1,1) give the line a nonzero length before any handle is
        /// dragged.
        /// </summary>
        public JDBisectLine()
        {
            _startPoint.X = 0;
            _startPoint.Y = 0;
            _endPoint.X = 1;
            _endPoint.Y = 1;
            LayerAttributes = new List<RallaRia.GISGeneral.ILayerAttributes>();
        }

        public JDBisectLine(int x1, int y1, int x2, int y2)
        {
            _startPoint.X = x1;
            _startPoint.Y = y1;
            _endPoint.X = x2;
            _endPoint.Y = y2;
            LayerAttributes = new List<RallaRia.GISGeneral.ILayerAttributes>();
        }

        public override int HandleCount
        {
            get { return 2; }
        }

        /// <summary>
        /// Uses the OutLineColor attribute when it is set, otherwise black, and draws a 1-pixel
        /// antialiased line; the wider hit-test band is never drawn.
        /// </summary>
        public override void Draw(Graphics g)
        {
            Color outLineClr = Color.Black;
            if( GetAttributeValue( OutLineColor ) != null )
            {
                outLineClr = (Color)GetAttributeValue(OutLineColor);
            }

            g.SmoothingMode = SmoothingMode.AntiAlias;
            using (Pen pen = new Pen(outLineClr, 1))
            {
                g.DrawLine(pen, _startPoint.X, _startPoint.Y, _endPoint.X, _endPoint.Y);
            }
        }
        
        /// <summary>
        /// Handle 1 is the start point; every other number, including 2, yields the end point.
        /// </summary>
        public override Point GetHandle(int handleNumber)
        {
            if (1 == handleNumber) return _startPoint;
            return _endPoint;
        }

        /// <summary>
        /// Returns 1 or 2 when the line is selected and the point lies in that handle's rectangle,
        /// 0 for a point inside the widened line band, and -1 otherwise; handles are checked first
        /// so they win over the body.
        /// </summary>
        public override int HitTest(Point point)
        {
            // hit testing has to take provide a smaller handle 
            if (Selected)
                for (int i = 1; i <= HandleCount; i++)
                    if (GetHandleRectangle(i).Contains(point))
                        return i;
                    
            // if line is not selected check whether 
            // the point is in the line polygon
            if (PointInObject(point))
                return 0;

            // no hit detected
            return -1;
        }
        
        protected GraphicsPath AreaPath
        {
            get { return _areaPath; }
            set { _areaPath = value; }
        }

        protected Pen AreaPen
        {
            get { return _areaPen; }
            set { _areaPen = value; }
        }

        protected Region AreaRegion
        {
            get { return _areaRegion; }
            set { _areaRegion = value; }
        }

        /// <summary>
        /// CreateObjects rebuilds the region only if Invalidate cleared it, so the test follows the
        /// current endpoints.
        /// </summary>
        public override bool IntersectsWith(Rectangle rectangle)
        {
            CreateObjects();
            return AreaRegion.IsVisible(rectangle);
        }

        public override System.Windows.Forms.Cursor GetHandleCursor(int handleNumber)
        {
            switch (handleNumber)
            {
                case 1:
                case 2:
                    return Cursors.SizeAll;
                default:
                    return Cursors.Default;
            }
        }

        public override void MoveHandleTo(Point point, int handleNumber)
        {
            if (1 == handleNumber)
                _startPoint = point;
            else
                _endPoint = point;

            // Disposes the cached path, pen and region so the next hit test rebuilds them around
            // the moved point; without this, PointInObject would keep testing the old position.
            Invalidate();
            ScreenPointsChanged = true;
        }

        public override void Move(int deltaX, int deltaY)
        {
            _startPoint.X += deltaX;
            _startPoint.Y += deltaY;
            _endPoint.X += deltaX;
            _endPoint.Y += deltaY;

            Invalidate();
            ScreenPointsChanged = true;
        }

        protected override bool PointInObject(Point point)
        {
            CreateObjects();
            return AreaRegion.IsVisible(point);
        }

        protected void Invalidate()
        {
            if (AreaPath != null)
            {
                AreaPath.Dispose();
                AreaPath = null;
            }
            if (AreaPen != null)
            {
                AreaPen.Dispose();
                AreaPen = null;
            }
            if (AreaRegion != null)
            {
                AreaRegion.Dispose();
                AreaRegion = null;
            }
        }

        /// <summary>
        /// Builds the hit area once by widening the segment with a 7-pixel pen, so a point about
        /// 3.5 pixels either side of the line counts as on it. Returns at once while a cached path
        /// exists, which is why every move must call Invalidate first.
        /// </summary>
        protected virtual void CreateObjects()
        {
            // assure that the line is created
            if (AreaPath != null)
                return;

            AreaPath = new GraphicsPath();
            AreaPen = new Pen(Color.Black, 7f);

            AreaPath.AddLine(_startPoint.X, _startPoint.Y, _endPoint.X, _endPoint.Y);
            AreaPath.Widen(AreaPen);
            AreaRegion = new Region(AreaPath);
        }

        public override void OnMouseDown(JDTransparentCanvas canvas, MouseEventArgs e)
        {
            Point point = new Point(e.X, e.Y);
            if (canvas.GraphicsList != null)
            {
                // A click with one figure chosen starts the line at the click and ends it one
                // pixel away; a click at (50,20) gives (50,20)-(51,21), and the drag then moves
                // the end.
                if (canvas.GraphicsList.SelectionCount == 1 && _selectedFigureIndex != -1)
                {
                    AddNewFigure(canvas, new JDBisectLine(e.X, e.Y, e.X + 1, e.Y + 1));
                    _lineStarted = true;
                }
                else
                {
                    // Otherwise this click chooses the figure to split: the first figure in list
                    // order whose HitTest returns 0 or more is selected, and its index is stored.
                    _lineStarted = false;
                    // Hit test against all the figures in the canvas
                    int nCount = canvas.GraphicsList.Count;
                    for (int i = 0; i < nCount; i++)
                    {
                        // get the figure
                        JDFigure figCurrent = canvas.GraphicsList[i];
                        // check the hit testing
                        int nHandle = figCurrent.HitTest(point);
                        if (nHandle >= 0 && figCurrent != null)
                        {
                            // SET selected manually - since DrawTracker state is set INSIDE of graphlist
                            // this is done first - BECAUSE - DrawTracker actually reflects
                            // the state.
                            figCurrent.Selected = true;
                            figCurrent.DrawTracker(canvas.CreateGraphics());

                            // GraphicsList stuff
                            canvas.GraphicsList.SelectedFigure = figCurrent;
                            canvas.GraphicsList.SelectedFigureIndex = i;
                            _selectedFigureIndex = i;
                            break;
                        }
                    }
                }
            }
        }
        public override void OnMouseMove(JDTransparentCanvas canvas, MouseEventArgs e)
        {
            // Only a left-button drag after a line was started moves anything; handle 2 is the end
            // point, so the start stays where the user clicked.
            if (canvas.GraphicsList != null && _lineStarted && _selectedFigureIndex != -1 && e.Button == MouseButtons.Left)
            {
                Point point = new Point(e.X, e.Y);
                canvas.GraphicsList[0].MoveHandleTo(point, 2);
                canvas.Refresh();
            }
        }

        public override void OnMouseUp(JDTransparentCanvas canvas, MouseEventArgs e)
        {
            if (canvas.GraphicsList != null && _lineStarted && _selectedFigureIndex != -1
                && e.Button == MouseButtons.Left && canvas.GraphicsList.SelectedFigure != null)
            {
                // The temporary line at index 0 is removed whether or not the split succeeds.
                List<JDPolygon> list = JDPolygon.BisectPolygon(canvas.GraphicsList.SelectedFigure,
                    canvas.GraphicsList[0] as JDBisectLine);
                canvas.GraphicsList.Remove(0);
                // Only a result of exactly two polygons replaces the original figure; any other
                // result leaves the figure in place, the tool active and _selectedFigureIndex
                // unchanged.
                if (list != null && list.Count == 2)
                {
                    canvas.GraphicsList.Remove(_selectedFigureIndex);
                    canvas.GraphicsList.Add(list[0]);
                    canvas.GraphicsList.Add(list[1]);
                    _selectedFigureIndex = -1;
                    // Switching to JDPointer ends this tool after a single split.
                    canvas.ActiveTool = new JDPointer();
                }
            }
        }
    }
}
