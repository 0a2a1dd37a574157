using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System;
using System.Globalization;
using RallaRia.GISGeneral;


namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
    /// <summary>
    /// JDFigure is an abstract base class for figures that will be drawn on the Canvas.since class 
    /// is abstract someone cannot create object directly but this class will be derived in actual 
    /// figures like Polyline,rectangle etc.
    /// </summary>
    public abstract class JDFigure : JDTool, IJDFigure
    {
        #region First standard AttributeNames

        //These are the Reserved Attribute Names that will be required for any fill in the GIS Module
        private const string _fillColor = "FillColor";
        /// <summary>
        /// These constants hold attribute names, not values. Names are matched against attributes
        /// ignoring case, so "outlinecolor" finds an "OutlineColor" entry.
        /// </summary>
        private const string _outlineColor = "OutlineColor";
        private const string _geometryType = "GeometryType";

        #endregion

        #region Private member variables

        /// <summary>
        /// Determines whether the current figure is selected or not
        /// </summary>
        private bool _selected;

        /// <summary>
        /// Determines whether the figure will filled or not.
        /// </summary>
        private bool _fillMode;

        /// <summary>
        /// List of attributes associated with the figure
        /// </summary>
        private List<ILayerAttributes> _layerAttributes;

        /// <summary>
        /// array holding shape points for the figure like in case of rectangle will hold 
        /// left top, right top, right bottom, left bottom 
        /// </summary>
        private List<DoublePoint> _mapPoints;

        /// <summary>
        /// set to true if the Draw function is completed.  this is needed because programmer can interrupt 
        /// the draw functionality by releasing the mouse button.
        /// </summary>
        private bool _done;

        /// <summary>
        /// List of screen points which are actually picked actually.i.e.
        /// For rectangles starting and ending mouse point for polygons starting 
        /// and subsequent points where mouse up event happens.
        /// </summary>
        private List<System.Drawing.Point> _screenPoints;

        /// <summary>
        /// Raised by the ScreenPoints setter. A constructor that assigns ScreenPoints must clear it
        /// afterwards if the new figure is to count as unchanged.
        /// </summary>
        private bool _screenPointsChanged;

        #endregion

        #region public properties

        /// <summary>
        /// Map coordinates of the figure. CreateShapeFromFigure picks the shape type from how many
        /// there are, and returns no shape for null or empty.
        /// </summary>
        public List<DoublePoint> MapPoints
        {
            get { return _mapPoints; }
            set
            {
                if (_mapPoints == null)
                {
                    _mapPoints = new List<DoublePoint>();
                }
                _mapPoints = value;
            }
        }

        public bool ScreenPointsChanged
        {
            get { return _screenPointsChanged; }
            set { _screenPointsChanged = value; }
        }

        /// <summary>
        /// Returns the attribute name "FillColor", not a colour. Pass it to GetAttributeValue to
        /// read the colour that is actually set.
        /// </summary>
        public string FillColor
        {
            get { return _fillColor; }
        }

        private double _width;
        
        public double Width
        {
            get { return _width; }
            set { _width = value; }
        }

        public string OutLineColor
        {
            get { return _outlineColor; }
        }

        public string GeometryType
        {
            get { return _geometryType; }
        }

        public List<ILayerAttributes> LayerAttributes
        {
            get { return _layerAttributes; }
            set { _layerAttributes = value; }
        }

        /// <summary>
        /// Only replacing the whole list raises ScreenPointsChanged. Edits to items of the existing
        /// list bypass this setter, so MoveHandleTo and Move raise the flag themselves.
        /// </summary>
        public List<System.Drawing.Point> ScreenPoints
        {
            get { return _screenPoints; }

            set
            {
                _screenPoints = value;
                ScreenPointsChanged = true;
            }
        }

        public bool Fill
        {
            get { return _fillMode; }
            set { _fillMode = value; }
        }

        public bool Done
        {
            get { return _done; }
            set { _done = value; }
        }

        public bool Selected
        {
            get { return (_selected); }

            set
            {
                // A figure that is not selectable always ends up unselected, whatever is assigned.
                // Clearing IsSelectable later does not clear an existing selection.
                if (_isSelectable)
                {
                    this._selected = value;
                }
                else
                {
                    this._selected = false;
                }
            }
        }

        private bool _isSelectable = true;

        public bool IsSelectable
        {
            get { return _isSelectable; }
            set { _isSelectable = value; }
        }

        #endregion

        #region Attribute related functionality

        /// <summary>
        /// Replaces the attribute list with the caller's list rather than appending to it.
        /// AddAttribute(string, object) needs the list to be non-null.
        /// </summary>
        public void AddAttribute(List<ILayerAttributes> attributes)
        {
            _layerAttributes = new List<ILayerAttributes>();
            _layerAttributes = attributes;
        }

        /// <summary>
        /// Returns an instance of ILayerAttributes interface
        /// </summary>
        /// <param name="columnName">Name of the attribute</param>
        /// <param name="value">Value of the given attribute</param>
        /// <returns>Instance of LayerAttributes class</returns>
        public ILayerAttributes GetLayerAttributeInstance(String columnName, object value)
        {
            // Only creates the attribute; it is not added to this figure.
            return new LayerAttributes(columnName, value);
        }

        /// <summary>
        /// Adds a new attribute to the attribute collection of the figure object.
        /// </summary>
        /// <param name="columnName">Name of the attribute</param>
        /// <param name="value">Value of the attribute</param>
        public void AddAttribute(String columnName, object value)
        {
            bool canAddNewAttribute = true;
            // Iterates the list without a null check, so the list must exist first; the JDPolyLine
            // constructors create an empty one.
            foreach (ILayerAttributes attr in _layerAttributes)
            {
                // Matching ignores case under the invariant culture. Every matching entry is
                // updated, and a new entry is appended only when none matched.
                if (string.Compare(attr.AttributeName, columnName, true, CultureInfo.InvariantCulture) == 0)
                {
                    canAddNewAttribute = false;
                    attr.AttributeValue = value;
                }   
            }
            
            if (canAddNewAttribute)
            {
                LayerAttributes laytAttr = new LayerAttributes(columnName, value);
                _layerAttributes.Add(laytAttr);
            }
        }

        /// <summary>
        /// Returns the value of the attribute corresponding to the incoming parameter.
        /// </summary>
        /// <param name="attributeName">Name of the attribute whose value needed</param>
        /// <returns></returns>
        public object GetAttributeValue(string attributeName)
        {
            object val = null;
            if (this.LayerAttributes != null)
            {
                // Scans the whole list, so if several entries share a name, ignoring case, the
                // last one's value wins. Null is returned both for an absent name and for a null
                // value.
                foreach (ILayerAttributes attr in this.LayerAttributes)
                {
                    if (string.Compare(attr.AttributeName, attributeName, true, CultureInfo.InvariantCulture) == 0)
                    {
                        val = attr.AttributeValue;
                    }
                }
            }
            return val;
        }

        /// <summary>
        ///Sets the value of the attribute with the given name
        /// </summary>
        /// <param name="attributeName"></param>
        /// <param name="value"></param>
        public void SetAttributeValue(string attributeName, object value)
        {
            // Only updates existing entries. An unknown name is ignored here, whereas AddAttribute
            // appends it.
            if (this.LayerAttributes != null)
            {
                foreach (ILayerAttributes attr in this.LayerAttributes)
                {
                    if (string.Compare(attr.AttributeName, attributeName, true, CultureInfo.InvariantCulture) == 0)
                    {
                        attr.AttributeValue = value;
                    }
                }
            }
        }

        /// <summary>
        /// Creates the full GIS shape using the values of the figure
        /// </summary>
        /// <param name="layerBase">layer in which shape will be inserted</param>
        /// <returns>shape interface instance</returns>
        public IGisShape CreateShapeFromFigure(IGisLayerBase layerBase)
        {
            IGisShape shp = null;
            List<DoublePoint> mPoints = this.MapPoints;
            // Three or more points give a polygon, exactly two a polyline and one a point. For
            // example, four points become one polygon part with four vertices.
            if (mPoints != null && mPoints.Count >= 3)
            {
                // The enum cast converts by underlying numeric value.
                shp = layerBase.CreateShape((GisShapeType)GIS.Spatial.Geometry.MyShapeType.PolygonType);
                // Lock is called before any point is added. The single Unlock below releases
                // whichever branch created the shape.
                shp.Lock();
                shp.AddPart();
                for (int count1 = 0; count1 < mPoints.Count; count1++)
                {
                    shp.AddPoint(mPoints[count1].X, mPoints[count1].Y);
                }
            }
            else if (mPoints != null && mPoints.Count == 2)
            {
                shp = layerBase.CreateShape((GisShapeType)GIS.Spatial.Geometry.MyShapeType.PolylineType);
                shp.Lock();
                shp.AddPart();
                shp.AddPoint(mPoints[0].X, mPoints[0].Y);
                shp.AddPoint(mPoints[1].X, mPoints[1].Y);
            }
            else if (mPoints != null && mPoints.Count == 1)
            {
                // A point shape takes its coordinate directly, without AddPart.
                shp = layerBase.CreateShape((GisShapeType)GIS.Spatial.Geometry.MyShapeType.PointType);
                shp.Lock();
                shp.AddPoint(mPoints[0].X, mPoints[0].Y);
            }

            if (shp != null)
            {
                shp.Unlock();
            }

            return shp;
        }

        #endregion

        #region Figure handling functionality 

        /// <summary>
        /// Number of Figure Tracker Handles for this figure
        /// </summary>
        public virtual int HandleCount
        {
            // Zero handles means DrawTracker draws nothing for a figure that does not override
            // this.
            get
            {
                /*
                 * Default implementation.  The derived class must override this property
                 * to indicate how many handles this particular figure uses.
                 */
                return (0);
            }
        }


        /// <summary>
        ///  Return a rectangle that defines the Figure Tracker handle
        /// </summary>
        /// <param name="handleNumber">handle number for which to return bounding rectangle</param>
        /// <returns>Rectangle that is the Figure Tracker handle</returns>
        public virtual Rectangle GetHandleRectangle(int handleNumber)
        {
            Point point = this.GetHandle(handleNumber);
            // A 5x5 square starting 3 pixels up and left of the handle. For a handle at (10,10) it
            // covers pixels 7 to 11 on each axis, so the point sits one pixel right of and below
            // centre.
            return (new Rectangle(point.X - 3, point.Y - 3, 5, 5));
        }


        /// <summary>
        /// Return the Cursor for a given handle.
        /// </summary>
        /// <param name="handleNumber">handle number for which curson to be returned</param>
        /// <returns></returns>
        public abstract Cursor GetHandleCursor(int handleNumber);

        /// <summary>
        /// Draw the tracking handles for the Figure.  This code simply draws 
        /// a black rectangle on the corners of the Figure
        /// </summary>
        /// <param name="g">graphics object to be used to draw tracker handles</param>
        public virtual void DrawTracker(Graphics g)
        {
            // Handles are drawn only for selected figures.
            if (!_selected) return;

            SolidBrush brush = new SolidBrush(Color.Black);
            // Handle numbers run from 1 to HandleCount, matching the 1-based numbering of
            // GetHandle.
            for (int i = 1; i <= this.HandleCount; i++)
                g.FillRectangle(brush, this.GetHandleRectangle(i));

            brush.Dispose();
        }
        /// <summary>
        /// Routine to Draw the GIS figure Canvas. This routine is supposed to overriden by all the figures
        /// which inherit this base figure class.
        /// </summary>
        /// <param name="g">graphics object to be used to draw the figure</param>
        public abstract void Draw(Graphics g);

        /// <summary>
        /// Return the Point for a given handle
        /// </summary>
        /// <param name="handleNumber">handle number for which grip point to be returned</param>
        /// <returns>Grip point mapped to the given handle</returns>
        public abstract Point GetHandle(int handleNumber);

        /// <summary>
        /// Determine whether this Figure intersects the given point.  If so, return 0.  If not,
        /// return -1.
        /// </summary>
        /// <param name="point">Point which is to be tested with</param>
        /// <returns>0 if point is with in the boundary of the figure else -1</returns>
        public abstract int HitTest(Point point);

        /// <summary>
        /// Determine whether this Figure intersects the given rectangle.   If so, return true.  
        /// If not,return false.
        /// </summary>
        /// <param name="rectangle">Rectangle to be used to determine intersection</param>
        /// <returns>true if given rectangle is intersecting with the figure else false</returns>
        public abstract bool IntersectsWith(Rectangle rectangle);

        /// <summary>
        /// Move the figure's location by the given offsets.
        /// </summary>
        /// <param name="deltaX">x Offset by which figure is to be moved</param>
        /// <param name="deltaY">y Offset by which figre is to be moved</param>
        public abstract void Move(int deltaX, int deltaY);

        /// <summary>
        /// Move the Figure handle to a given point.
        /// </summary>
        /// <param name="point">Location to which the given handle is to be moved</param>
        /// <param name="handleNumber">number of the handle which is to be moved</param>
        public abstract void MoveHandleTo(Point point, int handleNumber);

        #endregion

        /// <summary>
        /// Determine whether the given point is inside the Figure.
        /// </summary>
        /// <param name="point">point to be used for inside object testing</param>
        /// <returns>true if the point is inside the object else false.</returns>
        protected virtual bool PointInObject(Point point)
        {
            // By default no point is inside the figure.
            return false;
        }


        /// <summary>
        /// Get the actual points.derived classes should implement this
        /// </summary>
        public virtual void GetActualPoints()
        {

        }

        /// <summary>
        /// Adjust figure points if anything is negative
        /// </summary>
        public virtual void Normalize()
        {

        }

        public virtual void SetFigurePropertiesToShape(IGisShape shape, string attributeName, double defaultRate)
        {
        }

        public virtual void SetShapeExtent(IGisShape shape)
        {

        }

        /// <summary>
        /// Adds a new figure to canvas graphiclist.
        /// </summary>
        /// <param name="canvas">the canvas to which figure needs to be added</param>
        /// <param name="figure">Object of the class inherited from JDFigure needs to be added to the graphic list.</param>
        protected void AddNewFigure(JDTransparentCanvas canvas, JDFigure figure)
        {
            // We are going to create a new graphic figure so first make sure
            // that nothing else is selected and then create the standard
            // GIS figure, make it selected and add it to the graphic list
            if (canvas.GraphicsList != null)
            {
                // Everything else is unselected before this figure is marked, so the new figure
                // ends up as the only selected one.
                canvas.GraphicsList.UnselectAll();
                // Writing the field bypasses the Selected setter, so the new figure is selected
                // even when IsSelectable is false.
                figure._selected = true;
                canvas.GraphicsList.Add(figure);
                // Capture is taken here and released in OnMouseUp. With no graphics list, the
                // figure is not added and none of this happens.
                canvas.Capture = true;
                canvas.Refresh();
            }
        }

        public override void OnMouseUp(JDTransparentCanvas canvas, MouseEventArgs e)
        {
            // Normalize is applied to the item at index 0 of the graphics list, not to this
            // instance. A null or empty list skips it.
            if (canvas.GraphicsList != null && canvas.GraphicsList.Count >= 1)
            {
                canvas.GraphicsList[0].Normalize();
            }
            // Capture is released and the canvas redrawn in every case.
            canvas.Capture = false;
            canvas.Refresh();
        }

        /// <summary>
        /// Constructor to initialize object
        /// </summary>
        protected JDFigure()
        {
        }
    }
}
