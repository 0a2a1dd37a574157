/*
 * Hosts a transparent WinForms control that draws a list of figures over a GIS viewer and routes
 * mouse, keyboard and context-menu input to the active drawing tool. Mouse events reach ActiveTool
 * only while pan and zoom modes are off. After a tool finishes, FireFigureEvents raises the add,
 * selection and geometry events and records an undo snapshot. Each figure keeps screen points for
 * drawing and map points for storage, and the CalculateMapCoordinates and
 * CalculateScreenCoordinates methods convert between the two through GisViewer, so GisViewer must
 * be set before any conversion runs. Undo and redo keep duplicated GraphicsList snapshots on two
 * stacks, and Initialize must run first to create the list and push the baseline snapshot.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

using LorlaRel.NDK;

using RallaRia.GISGeneral;
using RallaRia.Preference;
using RallaRia.RepresentationSystem;
using RallaRia.RepresentationReference;
using RallaRia.UnitSystem;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
    /// <summary>
    /// Transparent drawing canvas layered over the GIS viewer.
    /// </summary>
    public class JDTransparentCanvas : UserControl, ICanvas
    {
        #region Constants
        /// <summary>
        /// Attribute key under which a figure's fill color is stored. SetLegendsToFigures writes a
        /// legend color to it, and ResetGraphicsListProperties sets it back to Color.Empty.
        /// </summary>
        const string _fillColor = "FillColor";
        /// <summary>
        /// A bounding rectangle is stored as a closed ring of five points, the fifth repeating the
        /// first, so the loops that read bounding points run exactly this many times.
        /// </summary>
        const int _boundingRectangleMapPointsCount = 5;
        #endregion

        #region Public Members
        /// <summary>
        /// Subscribers are optional, and every raise site checks for null first.
        /// FigureSelectionChanged and FigureGeometryChanged fire only after a pointer interaction.
        /// NewFigureAdded fires after a drawing tool finishes. FigureDeleted fires only after
        /// DeleteSelectedItems removes at least one figure.
        /// </summary>
        public event SelectionChangedHandler FigureSelectionChanged;
        public event GeometryChangedHandler FigureGeometryChanged;
        public event NewFigureAddedHandler NewFigureAdded;
        public event FigureDeletedHandler FigureDeleted;

        /// <summary>
        /// EditPropertiesClick reads this unit's Label for the properties dialog, so it must be set
        /// before that menu item is used.
        /// </summary>
        public UnitOfMeasure RxRateUnitOfMeasure
        {
            get
            {
                return this._rxRateUnitOfMeasure;
            }
            set
            {
                this._rxRateUnitOfMeasure = value;
            }
        }
        /// <summary>
        /// Handed to the center pivot dialog in CanvasActiveTool; no other member of this class
        /// reads it.
        /// </summary>
        public GisExtent MapExtent
        {
            get
            {
                return this._mapExtent;
            }
            set
            {
                this._mapExtent = value;
            }
        }
        /// <summary>
        /// Scale factor used by both the paint transform and BackTrackMouse. Setting it does not
        /// repaint, so the drawing keeps the old scale until the next paint.
        /// </summary>
        public float Zoom
        {
            get
            {
                return _zoom;
            }
            set
            {
                _zoom = value;
            }
        }
        /// <summary>
        /// Screen rectangle that DrawNetSelection draws as a dotted focus rectangle, but only while
        /// DrawNetRectangle is true.
        /// </summary>
        public Rectangle NetRectangle
        {
            get
            {
                return this._netRectangle;
            }
            set
            {
                this._netRectangle = value;
            }
        }
        public bool DrawNetRectangle
        {
            get
            {
                return this._drawNetRectangle;
            }
            set
            {
                this._drawNetRectangle = value;
            }
        }
        /// <summary>
        /// Receives the mouse-down, move, up and double-click events from the handlers below. Those
        /// handlers replace it with a new JDPointer once a single-gesture tool finishes.
        /// </summary>
        public JDTool ActiveTool
        {
            get
            {
                return this._activeTool;
            }
            set
            {
                this._activeTool = value;
            }
        }
        /// <summary>
        /// While this or PanEnabled is true, the mouse handlers forward nothing to ActiveTool and
        /// raise no figure events.
        /// </summary>
        public bool ZoomEnabled
        {
            get
            {
                return _zoomEnabled;
            }
            set
            {
                _zoomEnabled = value;
            }
        }
        public bool FullExtent
        {
            get
            {
                return _fullExtent;
            }
            set
            {
                _fullExtent = value;
            }
        }
        public bool PanEnabled
        {
            get
            {
                return _panEnabled;
            }
            set
            {
                _panEnabled = value;
            }
        }
        /// <summary>
        /// Setting this replaces the live list without recording an undo snapshot. Undo and Redo
        /// use this setter to install the lists they rebuild.
        /// </summary>
        public GraphicsList GraphicsList
        {
            get
            {
                return this._graphicsList;
            }
            set
            {
                this._graphicsList = value;
            }
        }
        /// <summary>
        /// A null value is ignored, so once a viewer is assigned it cannot be cleared through this
        /// property. Every screen-to-map and map-to-screen conversion in this class goes through
        /// this viewer.
        /// </summary>
        public TGIS_ViewerWnd GisViewer
        {
            get
            {
                return this._gisViewer;
            }
            set
            {
                if (value != null)
                    this._gisViewer = value;
            }
        }
        /// <summary>
        /// Includes the baseline snapshot pushed by Initialize, so right after initialization this
        /// reads 1, although an Undo at that point leaves the figures unchanged.
        /// </summary>
        public int UndoListCount
        {
            get
            {
                return this._undoList.Count;
            }
        }
        /// <summary>
        /// Grows by one with each Undo and is emptied by every UpdateUndoList call, so any new edit
        /// discards the redo history.
        /// </summary>
        public int RedoListCount
        {
            get
            {
                return this._redoList.Count;
            }
        }
        /// <summary>
        /// Worked out on first read and then cached: a one-metre base value is expressed in the
        /// user's preferred unit system, and that target unit is kept. Later changes to the
        /// preference do not affect the cached unit.
        /// </summary>
        public UnitOfMeasure RadiusUnitOfMeasure
        {
            get
            {
                if (_radiusUnitOfMeasure == null)
                {
                    BaseNumber radiusBaseNumber = new BaseNumber(1.0, UnitSystemManager.Instance.UnitOfMeasures["m"]);
                    VariableNumber radiusNumber = new VariableNumber(78, radiusBaseNumber, PreferenceManager.Instance.UserPreferences.UnitOfMeasureSystem);
                    this._radiusUnitOfMeasure = radiusNumber.TargetUnitOfMeasure;
                }
                return _radiusUnitOfMeasure;
            }
        }
        /// <summary>
        /// Bit flags that choose which context menu items are visible. ShowHideContextMenuItems
        /// applies them, so set this before Initialize or call that method again afterwards.
        /// </summary>
        public MenuItemsShow ShowContextMenuItems
        {
            set
            {
                this._showContextMenuItems = value;
            }

            get
            {
                return this._showContextMenuItems;
            }
        }
        #endregion

        #region Private Members
        /// <summary>
        /// The 10 is only each stack's starting capacity, and Stack grows past it as more snapshots
        /// are pushed. Each entry is a duplicate of the whole graphics list, and after an edit the
        /// top of _undoList matches the current state.
        /// </summary>
        private Stack<GraphicsList> _undoList = new Stack<GraphicsList>(10);
        private Stack<GraphicsList> _redoList = new Stack<GraphicsList>(10);
        private float _zoom = 1.0F;
        private GraphicsList _graphicsList;
        private UnitOfMeasure _rxRateUnitOfMeasure;
        private UnitOfMeasure _radiusUnitOfMeasure;
        private JDTool _activeTool = null;
        private ContextMenu _contextMenu = null;
        private GisExtent _mapExtent = null;
        private TGIS_ViewerWnd _gisViewer = null;
        private Rectangle _netRectangle;
        private bool _drawNetRectangle = false;
        private bool _zoomEnabled = false;
        private bool _panEnabled = false;
        private bool _fullExtent = false;
        #endregion

        #region Constructors
        /// <summary>
        /// Initializes the canvas and its context menu.
        /// </summary>
        public JDTransparentCanvas()
        {
            // InitializeComponent wires the input and paint handlers. CreateContextMenu then
            // builds the menu items and their Click handlers, which Dispose later detaches.
            InitializeComponent();
            CreateContextMenu();
        }
        #endregion

        #region Protected Members
        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Handlers are detached only on an explicit dispose with a components container
            // present. When disposing is false, only the base class runs.
            if (disposing)
            {
                if (components != null)
                {
                    // Unhook event handlers.
                    this._selectAll.Click -= new EventHandler(this.SelectAllClick);
                    this._unSelectAll.Click -= new EventHandler(this.UnSelectAllClick);
                    this._delete.Click -= new EventHandler(this.DeleteClick);
                    this._clone.Click -= new EventHandler(this.CloneClick);
                    this._moveToTop.Click -= new EventHandler(this.MoveToFrontClick);
                    this._moveUp.Click -= new EventHandler(this.MoveUpClick);
                    this._moveToBottom.Click -= new EventHandler(this.MoveToBackClick);
                    this._moveDown.Click -= new EventHandler(this.MoveDownClick);
                    this._editProperties.Click -= new EventHandler(this.EditPropertiesClick);
                    this.DoubleClick -= new EventHandler(this.JDTransparentCanvasDoubleClick);
                    this.MouseDown -= new MouseEventHandler(this.JDTransparentCanvasMouseDown);
                    this.MouseMove -= new MouseEventHandler(this.JDTransparentCanvasMouseMove);
                    this.Paint -= new PaintEventHandler(this.JDTransparentCanvasPaint);
                    this.MouseUp -= new MouseEventHandler(this.JDTransparentCanvasMouseUp);
                    this.KeyDown -= new KeyEventHandler(this.JDTransparentCanvasKeyDown);
                    components.Dispose();
                }
            }

            base.Dispose(disposing);
        }
        #endregion

        #region Private Methods
        /// <summary>
        /// BackTrackMouse inverts the same matrix that this handler builds, so any change to the
        /// transform must be made in both places or mouse positions will no longer line up with the
        /// drawn figures.
        /// </summary>
        private void JDTransparentCanvasPaint(object sender, PaintEventArgs e)
        {
            System.Drawing.Drawing2D.Matrix matrix = new System.Drawing.Drawing2D.Matrix();
            matrix.Translate(-this.ClientSize.Width / 2, -this.ClientSize.Height / 2, System.Drawing.Drawing2D.MatrixOrder.Append);
            matrix.Translate(this.ClientSize.Width / 2, this.ClientSize.Height / 2, System.Drawing.Drawing2D.MatrixOrder.Append);
            matrix.Scale(_zoom, _zoom, System.Drawing.Drawing2D.MatrixOrder.Append);
            // From here on, every figure coordinate is scaled by Zoom as it is drawn.
            e.Graphics.Transform = matrix;

            // Figures are drawn in list order, and the net selection rectangle is drawn after them
            // so it lies on top. The brush is disposed at the end of the handler.
            SolidBrush brush = new SolidBrush(Color.Transparent);
            e.Graphics.FillRectangle(brush, this.ClientRectangle);
            if (this.GraphicsList != null)
                this.GraphicsList.Draw(e.Graphics);

            this.DrawNetSelection(e.Graphics);

            brush.Dispose();
        }

        /// <summary>
        /// Only left-button presses reach the tool, and none do while pan or zoom mode is on.
        /// </summary>
        private void JDTransparentCanvasMouseDown(object sender, MouseEventArgs e)
        {
            if (this.PanEnabled == false && this.ZoomEnabled == false &&
                e.Button == MouseButtons.Left && this.ActiveTool != null)
            {
                this.ActiveTool.OnMouseDown(this, e);
            }
        }

        private void JDTransparentCanvasMouseMove(object sender, MouseEventArgs e)
        {
            if (this.PanEnabled == false && this.ZoomEnabled == false)
            {
                // Moves with no button held are forwarded as well, so tools can react to hovering
                // as well as to dragging. Right-button and middle-button drags are ignored.
                if (e.Button == MouseButtons.Left || e.Button == MouseButtons.None)
                {
                    if (this.ActiveTool != null)
                        this.ActiveTool.OnMouseMove(this, e);
                }
            }
        }

        private void JDTransparentCanvasMouseUp(object sender, MouseEventArgs e)
        {
            if (this.ZoomEnabled == false && this.PanEnabled == false)
            {
                if (e.Button == MouseButtons.Left && this.ActiveTool != null)
                {
                    // The tool completes its gesture first, so that FireFigureEvents sees the
                    // figure the tool just created or changed.
                    this.ActiveTool.OnMouseUp(this, e);

                    if (this.GraphicsList != null && this.GraphicsList.Count > 0)
                    {
                        // Events fire only when the list holds at least one figure, because
                        // FireFigureEvents reads index 0 directly.
                        FireFigureEvents();
                    }

                    // Bisect-line, polyline and polygon tools collect several clicks, so they stay
                    // active between mouse-ups. Every other tool returns to the pointer once one
                    // gesture ends.
                    if (!(this.ActiveTool is JDBisectLine) && !(this.ActiveTool is JDPolyLine) && !(this.ActiveTool is JDPolygon))
                        this.ActiveTool = new JDPointer();
                }
                else if (e.Button == MouseButtons.Right)
                {
                    // A right click ends any drawing tool and opens the context menu at the click
                    // position.
                    this.ActiveTool = new JDPointer();
                    this.OnContextMenu(e);
                }

                // This check runs for every button release, so a non-left release, such as the
                // middle button, also resets the single-gesture tools.
                if (!(this.ActiveTool is JDBisectLine) && !(this.ActiveTool is JDPolyLine) && !(this.ActiveTool is JDPolygon))
                    this.ActiveTool = new JDPointer();

            }
        }

        /// <summary>
        /// Treats index 0 of GraphicsList as the figure just drawn. It marks that figure done and
        /// clears its changed flag before raising NewFigureAdded, so later geometry checks do not
        /// report it again. Polygon and polyline tools are excluded here and report their new
        /// figures from the double-click handler instead.
        /// </summary>
        private void FireFigureEvents()
        {
            if (this.NewFigureAdded != null && !(this.ActiveTool is JDPointer) && !(this.ActiveTool is JDPolygon) && !(this.ActiveTool is JDPolyLine))
            {
                this.GraphicsList[0].Done = true;
                this.GraphicsList[0].ScreenPointsChanged = false;
                this.NewFigureAdded(this, this.GraphicsList[0]);
                UpdateUndoList();
            }

            // With the pointer, the whole current selection is reported on every mouse-up. A
            // geometry event and an undo snapshot follow only when at least one figure has
            // ScreenPointsChanged set. Example: dragging one of three figures while two are
            // selected reports two selected figures and one changed figure.
            if (this.ActiveTool is JDPointer)
            {
                if (this.FigureSelectionChanged != null)
                {
                    List<IJDFigure> list = new List<IJDFigure>();
                    for (int i = 0; i < this.GraphicsList.Count; i++)
                    {
                        if (this.GraphicsList[i].Selected)
                        {
                            list.Add(this.GraphicsList[i]);
                        }
                    }

                    this.FigureSelectionChanged(this, new SelectionChangedEventArgs(list));
                }

                if (this.FigureGeometryChanged != null)
                {
                    List<IJDFigure> list = new List<IJDFigure>();
                    for (int i = 0; i < this.GraphicsList.Count; i++)
                    {
                        if (this.GraphicsList[i].ScreenPointsChanged)
                        {
                            list.Add(this.GraphicsList[i]);
                        }
                    }

                    if (list.Count != 0)
                    {
                        this.FigureGeometryChanged(this, new GeometryChangedEventArgs(list));
                        UpdateUndoList();
                    }
                }
            }
        }

        /// <summary>
        /// A double-click finishes the multi-click tools. The tool is not called when the list is
        /// empty, but the active tool is reset to the pointer in every case.
        /// </summary>
        private void JDTransparentCanvasDoubleClick(object sender, EventArgs e)
        {
            if (this.ActiveTool != null && this.GraphicsList != null && this.GraphicsList.Count > 0)
            {
                this.ActiveTool.OnMouseDoubleClick(this, e);

                if (this.NewFigureAdded != null)
                {
                    // Polygons and polylines are reported only here, because FireFigureEvents
                    // skips them. The figure at index 0 is the one just closed.
                    if (this.ActiveTool is JDPolygon || this.ActiveTool is JDPolyLine)
                    {
                        this.GraphicsList[0].ScreenPointsChanged = false;
                        this.NewFigureAdded(this, this.GraphicsList[0]);
                    }
                }
            }

            // It is required because in Precision Farming application, the figures, 
            // drawn by the toolbar tools are attached to the MouseDown event of the cached grid
            // and if the active tool is something other than pointer, then the rate grid gets selected 
            // and the figure is not drawn. So for all the tools the active tool should be pointer.
            // since we are actually required to reset tool to pointer in the other scenario also if after 
            // using a different tool from the toolbar, then the user clicks on the zoom buttons,
            // which are there on the context menu of canvas.
            this.ActiveTool = new JDPointer();

        }

        /// <summary>
        /// The Delete key asks for confirmation only when something is selected. GraphicsList must
        /// already exist, because it is not checked for null here.
        /// </summary>
        private void JDTransparentCanvasKeyDown(object sender, KeyEventArgs e)
        {
            switch (e.KeyCode)
            {
                case Keys.Delete:
                    if (this.GraphicsList.SelectionCount > 0)
                    {
                        DialogResult res = MessageBox.Show(Strings.DeleteSelectedFigures,
                                                            Strings.greenStarApex,
                                                            MessageBoxButtons.OKCancel, MessageBoxIcon.Warning);
                        if (res == DialogResult.OK)
                        {
                            DeleteSelectedItems();
                            this.Refresh();
                        }
                    }
                    break;
            }
        }

        /// <summary>
        /// The dialog is given the rate unit label. An undo snapshot and a repaint follow only when
        /// ShowPropertiesDialog returns true.
        /// </summary>
        private void EditPropertiesClick(object sender, EventArgs e)
        {
            if (this.GraphicsList != null && this.GraphicsList.ShowPropertiesDialog(this, this.RxRateUnitOfMeasure.Label))
            {
                UpdateUndoList();
                this.Refresh();
            }
        }

        /// <summary>
        /// Passes the index of the first selected figure, or 0 when nothing is selected. Example:
        /// with figures 0 to 3 and figure 2 selected, index 2 is passed to MoveSelectionDown.
        /// </summary>
        private void MoveDownClick(object sender, EventArgs e)
        {
            int selectedIndex = 0;
            if (this.GraphicsList != null)
            {

                for (int i = 0; i < this.GraphicsList.Count; i++)
                {
                    if (this.GraphicsList[i].Selected == true)
                    {
                        selectedIndex = i;
                        break;
                    }
                }

                if (this.GraphicsList.MoveSelectionDown(selectedIndex))
                {
                    UpdateUndoList();
                    this.Refresh();
                }
            }
        }

        /// <summary>
        /// Runs the same search as MoveDownClick and passes the first selected index to
        /// MoveSelectionUp.
        /// </summary>
        private void MoveUpClick(object sender, EventArgs e)
        {
            int selectedIndex = 0;
            if (this.GraphicsList != null)
            {
                for (int i = 0; i < this.GraphicsList.Count; i++)
                {
                    if (this.GraphicsList[i].Selected == true)
                    {
                        selectedIndex = i;
                        break;
                    }
                }

                if (this.GraphicsList.MoveSelectionUp(selectedIndex))
                {
                    UpdateUndoList();
                    this.Refresh();
                }
            }
        }

        /// <summary>
        /// Reordering and cloning follow one pattern: act on GraphicsList, and only when it reports
        /// a change, push an undo snapshot and repaint.
        /// </summary>
        private void MoveToBackClick(object sender, EventArgs e)
        {
            if (this.GraphicsList != null && this.GraphicsList.MoveSelectionToBack())
            {
                UpdateUndoList();
                this.Refresh();
            }
        }

        private void MoveToFrontClick(object sender, EventArgs e)
        {
            if (this.GraphicsList != null && this.GraphicsList.MoveSelectionToFront())
            {
                UpdateUndoList();
                this.Refresh();
            }
        }

        private void CloneClick(object sender, EventArgs e)
        {
            if (this.GraphicsList != null && this.GraphicsList.Clone())
            {
                UpdateUndoList();
                this.Refresh();
            }
        }

        /// <summary>
        /// Asks for confirmation every time this handler runs, including when it is reached through
        /// DeleteSelection. Cancel leaves the list untouched.
        /// </summary>
        private void DeleteClick(object sender, EventArgs e)
        {
            DialogResult res = MessageBox.Show(Strings.DeleteSelectedFigures,
                                                Strings.greenStarApex,
                                                MessageBoxButtons.OKCancel, MessageBoxIcon.Warning);
            if (res == DialogResult.OK)
            {
                DeleteSelectedItems();
            }
        }

        /// <summary>
        /// Public entry point that deletes without asking. The index list from
        /// GraphicsList.DeleteSelection is handed unchanged to FigureDeleted. When nothing is
        /// selected the list is empty, and no event, snapshot or repaint follows.
        /// </summary>
        public void DeleteSelectedItems()
        {
            if (this.GraphicsList != null)
            {
                List<int> indexList = this.GraphicsList.DeleteSelection();
                if (indexList.Count > 0)
                {
                    if (this.FigureDeleted != null)
                    {
                        this.FigureDeleted(this, indexList);
                    }

                    UpdateUndoList();
                    this.Refresh();
                }
            }
        }

        /// <summary>
        /// Clearing the selection repaints but records no undo snapshot, whereas SelectAllClick
        /// does record one.
        /// </summary>
        private void UnSelectAllClick(object sender, EventArgs e)
        {
            if (this.GraphicsList != null && this.GraphicsList.UnselectAll())
                this.Refresh();
        }

        private void SelectAllClick(object sender, EventArgs e)
        {
            if (this.GraphicsList != null && this.GraphicsList.SelectAll())
            {
                UpdateUndoList();
                this.Refresh();
            }
        }

        /// <summary>
        /// After the control is resized, map points are recomputed for figures that have none yet
        /// or whose screen points changed. Resized also reaches this handler.
        /// </summary>
        private void JDTransparentCanvasResize(object sender, EventArgs e)
        {
            if (this.GraphicsList != null)
                this.CalculateMapCoordinates(false);
        }
        #endregion

        #region Public Methods
        /// <summary>
        /// Must run once before the canvas is used. It turns on double-buffered user painting,
        /// applies the menu visibility flags, creates the list if there is none, stamps the
        /// attribute name and pushes the baseline undo snapshot. The snapshot is taken after
        /// AttributeName is set, so an undo back to it keeps the name.
        /// </summary>
        public void Initialize(string attributeName)
        {
            SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.DoubleBuffer, true);
            this.ShowHideContextMenuItems();

            if (this.GraphicsList == null)
                this.GraphicsList = new GraphicsList();

            this.GraphicsList.AttributeName = attributeName;
            
            GraphicsList gList = this.GraphicsList.Duplicate();
            this._undoList.Push(gList);

            this._activeTool = new JDPointer();
        }

        /// <summary>
        /// Called from the paint handler with the zoom transform already applied, so the rectangle
        /// is scaled like the figures.
        /// </summary>
        public void DrawNetSelection(Graphics g)
        {
            if (!this._drawNetRectangle)
                return;

            ControlPaint.DrawFocusRectangle(g, this._netRectangle, Color.Black, Color.Transparent);
        }

        /// <summary>
        /// Converts the mouse coordingates to temp image coordinates.
        /// </summary>
        /// <param name="p">Point to be back tracked.</param>
        /// <returns>Back tracked point.</returns>
        public Point BackTrackMouse(Point p)
        {
            Point[] pts = new Point[1];
            pts[0] = p;

            // Builds the paint transform and inverts it, so a point in control pixels maps back to
            // drawing coordinates. Example: at zoom 2, the mouse point (100,60) becomes (50,30).
            System.Drawing.Drawing2D.Matrix matrix = new System.Drawing.Drawing2D.Matrix();
            matrix.Translate(-this.ClientSize.Width / 2, -this.ClientSize.Height / 2, System.Drawing.Drawing2D.MatrixOrder.Append);
            matrix.Translate(this.ClientSize.Width / 2, this.ClientSize.Height / 2, System.Drawing.Drawing2D.MatrixOrder.Append);
            matrix.Scale(_zoom, _zoom, System.Drawing.Drawing2D.MatrixOrder.Append);
            matrix.Invert();

            matrix.TransformPoints(pts);
            return pts[0];
        }

        /// <summary>
        /// Sets which menu items are enabled for the current list before the menu is shown. With 3
        /// figures and 1 selected, every item is enabled. With 2 selected, _clone and the four move
        /// items are disabled, while _delete and _editProperties stay enabled. With none selected,
        /// only _selectAll is enabled.
        /// </summary>
        public void SetContextMenuItemsStatus()
        {
            if (this.GraphicsList != null)
            {
                int count = this.GraphicsList.Count;
                int selection = this.GraphicsList.SelectionCount;

                this._selectAll.Enabled = count > 0;
                this._unSelectAll.Enabled = count > 0 && selection > 0;
                this._delete.Enabled = selection > 0;
                this._clone.Enabled = selection == 1;

                if (selection == 1 && count > 1)
                {
                    this._moveToTop.Enabled = true;
                    this._moveToBottom.Enabled = true;
                    this._moveUp.Enabled = true;
                    this._moveDown.Enabled = true;
                }
                else
                {
                    this._moveToTop.Enabled = false;
                    this._moveToBottom.Enabled = false;
                    this._moveUp.Enabled = false;
                    this._moveDown.Enabled = false;
                }

                this._editProperties.Enabled = selection > 0;
            }
        }

        /// <summary>
        /// These public wrappers call PerformClick on the matching menu item, so they reach the
        /// same Click handlers as the context menu.
        /// </summary>
        public void ShapeUp()
        {
            this._moveUp.PerformClick();
        }

        public void ShapeDown()
        {
            this._moveDown.PerformClick();
        }

        public void ShapeToTop()
        {
            this._moveToTop.PerformClick();
        }

        public void ShapeToBottom()
        {
            this._moveToBottom.PerformClick();
        }

        public void DeleteSelection()
        {
            this._delete.PerformClick();
        }

        public void SelectAll()
        {
            this._selectAll.PerformClick();
        }

        /// <summary>
        /// ClearAll clears the selection, not the figures, because it maps to the unselect-all
        /// item.
        /// </summary>
        public void ClearAll()
        {
            this._unSelectAll.PerformClick();
        }

        /// <summary>
        /// Goes through the assign-rates item, which opens the properties dialog with the rate unit
        /// label.
        /// </summary>
        public void EditRate()
        {
            this._editProperties.PerformClick();
        }
        public void CopyShape()
        {
            this._clone.PerformClick();
        }

        /// <summary>
        /// Based on whether processActualPoints is true/false,
        /// calculates mapPoints from the actualPoints/screenPoints and sets them to the figures.
        /// </summary>
        /// <param name="processActualPoints">Flag indicating whether the Actual or the screen points need to be processed.</param>
        public void CalculateMapCoordinates(bool processActualPoints)
        {
            // Converts only figures that have no map points yet or have ScreenPointsChanged set.
            // Each converted figure has its flag cleared at the end, so a second call with no
            // edits in between converts nothing.
            if (this.GraphicsList != null)
            {
                for (int i = 0; i < this.GraphicsList.Count; i++)
                {
                    if (this.GraphicsList[i].MapPoints == null || this.GraphicsList[i].ScreenPointsChanged)
                    {
                        // With processActualPoints, ellipse and center-pivot map points come from
                        // their ActualPoints, and rectangles get a five-point ring built from
                        // their Rectangle. Other figure types fall through to the type checks
                        // below.
                        if (processActualPoints)
                        {
                            List<DoublePoint> list = new List<DoublePoint>();
                            if (this.GraphicsList[i] is JDCenterPivot || this.GraphicsList[i] is JDEllipse)
                            {
                                // Each actual point is rounded to whole pixels before conversion,
                                // because ScreenToMap takes an integer Point. Convert.ToInt32
                                // rounds halves to the even neighbour, so 2.5 becomes 2 and 3.5
                                // becomes 4.
                                List<DoublePoint> actualPoints = ((JDEllipse)this.GraphicsList[i]).ActualPoints;

                                for (int j = 0; j < actualPoints.Count; j++)
                                {
                                    TGIS_Point tp = GisViewer.ScreenToMap(new Point(Convert.ToInt32(actualPoints[j].X, CultureInfo.InvariantCulture),
                                                                                    Convert.ToInt32(actualPoints[j].Y, CultureInfo.InvariantCulture)));
                                    DoublePoint point = new DoublePoint(tp.X, tp.Y);
                                    list.Add(point);
                                }
                                this.GraphicsList[i].MapPoints = list;
                            }

                            // Same now for the rectangle.
                            else if (this.GraphicsList[i] is JDRectangle)
                            {
                                GetFigureMapPoints(this.GraphicsList[i], out list);
                                this.GraphicsList[i].MapPoints = list;
                            }
                        }
                        else if (this.GraphicsList[i] is JDRectangle)
                        {
                            // Since we couldn't move the JDRectangle using the screen points during edit mode, we update the map co-ords
                            // here.
                            List<DoublePoint> points;
                            // Without processActualPoints, every JDRectangle gets its bounding
                            // ring refreshed. Figures that are also ellipses or center pivots keep
                            // their existing MapPoints, while other rectangles take the ring as
                            // their MapPoints as well.
                            GetFigureMapPoints(this.GraphicsList[i], out points);

                            if (this.GraphicsList[i] is JDEllipse || this.GraphicsList[i] is JDCenterPivot)
                            {
                                ((JDRectangle)this.GraphicsList[i]).BoundingRectangleMapPoints = points;
                            }
                            else
                            {
                                ((JDRectangle)this.GraphicsList[i]).BoundingRectangleMapPoints = points;
                                this.GraphicsList[i].MapPoints = points;
                            }
                        }

                        // Polygons, polylines, points and lines are converted from their screen
                        // points whatever the flag, one map point per screen point. A JDPoint uses
                        // only its first screen point.
                        if (this.GraphicsList[i] is JDPolygon || this.GraphicsList[i] is JDPolyLine)
                        {

                            List<DoublePoint> list = new List<DoublePoint>();
                            for (int j = 0; j < this.GraphicsList[i].ScreenPoints.Count; j++)
                            {
                                TGIS_Point tp = this.GisViewer.ScreenToMap(this.GraphicsList[i].ScreenPoints[j]);
                                DoublePoint point = new DoublePoint(tp.X, tp.Y);
                                list.Add(point);
                            }
                            this.GraphicsList[i].MapPoints = list;
                        }
                        else if (this.GraphicsList[i] is JDPoint)
                        {
                            List<DoublePoint> list = new List<DoublePoint>();

                            TGIS_Point tp = this.GisViewer.ScreenToMap(this.GraphicsList[i].ScreenPoints[0]);
                            DoublePoint point = new DoublePoint(tp.X, tp.Y);
                            list.Add(point);
                            this.GraphicsList[i].MapPoints = list;
                        }
                        else if (this.GraphicsList[i] is JDLine)
                        {
                            List<DoublePoint> list = new List<DoublePoint>();

                            for (int j = 0; j < this.GraphicsList[i].ScreenPoints.Count; j++)
                            {
                                TGIS_Point tp = this.GisViewer.ScreenToMap(this.GraphicsList[i].ScreenPoints[j]);
                                DoublePoint point = new DoublePoint(tp.X, tp.Y);
                                list.Add(point);
                            }
                            this.GraphicsList[i].MapPoints = list;
                        }
                        this.GraphicsList[i].ScreenPointsChanged = false;
                    }
                }
            }
        }

        /// <summary>
        /// Converts a rectangle figure's screen Rectangle into a closed ring of map points running
        /// TL, TR, BR, BL and back to TL. Example: Rectangle (10,20,30,40) gives the screen corners
        /// (10,20), (40,20), (40,60), (10,60) and (10,20) again, and each then goes through
        /// ScreenToMap. The figure must be a JDRectangle, or the cast throws.
        /// </summary>
        private void GetFigureMapPoints(JDFigure figure, out List<DoublePoint> mapPoints)
        {
            const int fiveMapPointsCount = 5;

            mapPoints = new List<DoublePoint>(fiveMapPointsCount);
            Point p = new Point(((JDRectangle)figure).Rectangle.X, ((JDRectangle)figure).Rectangle.Y);

            int w = ((JDRectangle)figure).Rectangle.Width;
            int h = ((JDRectangle)figure).Rectangle.Height;

            List<Point> pntList = new List<Point>(fiveMapPointsCount);
            pntList.Add(p); // Add the top left corner.
            pntList.Add(new Point(p.X + w, p.Y)); // Add the top right corner.
            pntList.Add(new Point(p.X + w, p.Y + h)); // Add the bottom right corner.
            pntList.Add(new Point(p.X, p.Y + h)); // Add the bottom left corner.
            pntList.Add(p);

            for (int i = 0; i < fiveMapPointsCount; i++)
            {
                TGIS_Point tp = GisViewer.ScreenToMap(pntList[i]);
                DoublePoint point = new DoublePoint(tp.X, tp.Y);
                mapPoints.Add(point);
            }
        }

        /// <summary>
        /// Calculates the ScreenPoints from MapPoints for Editing of the Figures.
        /// </summary>
        public void CalculateScreenCoordinatesForEditing()
        {
            // GraphicsList must not be null here. The selection is cleared and all screen
            // coordinates are reset first, and then only rectangles and polygons get new screen
            // points in this method.
            this.GraphicsList.UnselectAll();
            this.GraphicsList.ResetAllScreenCoordinates();

            for (int i = 0; i < this.GraphicsList.Count; i++)
            {
                if (this.GraphicsList[i].MapPoints != null)
                {
                    if (this.GraphicsList[i] is JDRectangle)
                    {
                        JDRectangle rect = this.GraphicsList[i] as JDRectangle;
                        if (rect.BoundingRectangleMapPoints != null && rect.BoundingRectangleMapPoints.Count > 0)
                        {
                            // Each of the five bounding map points is projected to the screen
                            // using the viewer's current extent.
                            List<Point> boundingRectangleScreenPoints = new List<Point>(_boundingRectangleMapPointsCount);
                            for (int j = 0; j < _boundingRectangleMapPointsCount; j++)
                            {
                                JDRectangle figure = this.GraphicsList[i] as JDRectangle;
                                if (figure != null)
                                {
                                    TGIS_Point tp = new TGIS_Point(figure.BoundingRectangleMapPoints[j].X,
                                                                   figure.BoundingRectangleMapPoints[j].Y);
                                    Point point = this.GisViewer.MapToScreen(tp);
                                    boundingRectangleScreenPoints.Add(point);
                                }
                            }

                            // The stored ring runs BL, TL, TR, BR, BL (GisLayerBase builds it
                            // from the shape's extent), so indices 1, 2 and 3 are TL, TR and BR.
                            // Exactly five bounding points are needed.
                            int width = boundingRectangleScreenPoints[2].X - boundingRectangleScreenPoints[1].X;
                            int height = boundingRectangleScreenPoints[3].Y - boundingRectangleScreenPoints[2].Y;

                            (this.GraphicsList[i] as JDRectangle).Rectangle = new Rectangle(boundingRectangleScreenPoints[1].X,
                                                                                            boundingRectangleScreenPoints[1].Y,
                                                                                            width, height);

                            // The five projected points become the figure's screen points,
                            // alongside the rebuilt Rectangle. Example: TL (100,50), TR (300,50)
                            // and BR (300,200) give Rectangle (100,50,200,150).
                            this.GraphicsList[i].ScreenPoints = boundingRectangleScreenPoints;
                        }
                    }
                    else if (this.GraphicsList[i] is JDPolygon)
                    {
                        // A polygon's screen points map one-to-one from its map points, in the
                        // same order.
                        List<Point> list = new List<Point>();
                        for (int j = 0; j < this.GraphicsList[i].MapPoints.Count; j++)
                        {
                            JDPolygon currentFigure = this.GraphicsList[i] as JDPolygon;
                            if (currentFigure != null)
                            {
                                TGIS_Point tp = new TGIS_Point(currentFigure.MapPoints[j].X,
                                                               currentFigure.MapPoints[j].Y);
                                Point p = this.GisViewer.MapToScreen(tp);
                                list.Add(p);
                            }
                        }
                        this.GraphicsList[i].ScreenPoints = list;
                    }
                }
            }
        }

        /// <summary>
        /// Calculates the ScreenPoints from the MapPoints of the Figures.
        /// </summary>
        /// <param name="processActualPoints">Flag indicating whether the map points of the rectangles need to be processed.</param>
        public void CalculateScreenCoordinates(bool processActualPoints)
        {
            // As in the editing variant, the selection and screen coordinates are reset first.
            // Rectangles use indices 0, 1 and 2 as top-left, top-right and bottom-right, which
            // matches the ring that GetFigureMapPoints and CalculateBoundingBoxMapPoints build.
            // Example: projected points (10,20), (40,20) and (40,60) give Rectangle (10,20,30,40).
            if (this.GraphicsList != null)
            {
                this.GraphicsList.UnselectAll();
                this.GraphicsList.ResetAllScreenCoordinates();

                int x = 0;
                int y = 1;
                int rightBottomCornerIndex = 2;

                for (int i = 0; i < this.GraphicsList.Count; i++)
                {
                    // With processActualPoints, rectangles are rebuilt from MapPoints. Otherwise
                    // they are rebuilt from BoundingRectangleMapPoints, and a figure is skipped
                    // when that list is null or empty.
                    if (processActualPoints && this.GraphicsList[i].MapPoints != null)
                    {
                        if (this.GraphicsList[i] is JDRectangle)
                        {
                            List<Point> list = new List<Point>(_boundingRectangleMapPointsCount);

                            JDRectangle figure = this.GraphicsList[i] as JDRectangle;
                            if (figure != null)
                            {
                                for (int j = 0; j < this.GraphicsList[i].MapPoints.Count; j++)
                                {
                                    TGIS_Point tp = new TGIS_Point(figure.MapPoints[j].X,
                                                                   figure.MapPoints[j].Y);
                                    list.Add(this.GisViewer.MapToScreen(tp));
                                }

                                int width = list[y].X - list[x].X;
                                int height = list[rightBottomCornerIndex].Y - list[x].Y;

                                (this.GraphicsList[i] as JDRectangle).Rectangle =
                                    new Rectangle(list[x].X, list[x].Y, width, height);

                                this.GraphicsList[i].ScreenPoints = list;
                            }
                        }
                    }
                    else if (this.GraphicsList[i] is JDRectangle)
                    {
                        // Do the calculation based on the "BoundingRectangleMapPoints" value.
                        List<Point> list = new List<Point>(_boundingRectangleMapPointsCount);

                        JDRectangle figure = this.GraphicsList[i] as JDRectangle;
                        if (figure != null && figure.BoundingRectangleMapPoints != null && figure.BoundingRectangleMapPoints.Count > 0)
                        {
                            for (int j = 0; j < figure.BoundingRectangleMapPoints.Count; j++)
                            {
                                TGIS_Point tp = new TGIS_Point(figure.BoundingRectangleMapPoints[j].X,
                                                               figure.BoundingRectangleMapPoints[j].Y);
                                list.Add(this.GisViewer.MapToScreen(tp));
                            }

                            if (list.Count > 0)
                            {
                                int width = list[y].X - list[x].X;
                                int height = list[rightBottomCornerIndex].Y - list[x].Y;

                                (this.GraphicsList[i] as JDRectangle).Rectangle =
                                    new Rectangle(list[x].X, list[x].Y, width, height);

                                this.GraphicsList[i].ScreenPoints = list;
                            }
                        }
                    }
                    // Runs for every figure whatever the flag, because it is a separate if and not
                    // part of the chain above.
                    if (this.GraphicsList[i].MapPoints != null)
                    {
                        if (this.GraphicsList[i] is JDPolygon || this.GraphicsList[i] is JDPolyLine)
                        {
                            List<Point> list = new List<Point>();

                            JDFigure figure = this.GraphicsList[i];
                            for (int j = 0; j < this.GraphicsList[i].MapPoints.Count; j++)
                            {
                                TGIS_Point tp = new TGIS_Point(figure.MapPoints[j].X,
                                                               figure.MapPoints[j].Y);
                                list.Add(this.GisViewer.MapToScreen(tp));
                            }
                            this.GraphicsList[i].ScreenPoints = list;
                        }
                        else if (this.GraphicsList[i] is JDPoint)
                        {
                            List<Point> list = new List<Point>();

                            JDFigure figure = this.GraphicsList[i];
                            TGIS_Point tp = new TGIS_Point(figure.MapPoints[0].X, figure.MapPoints[0].Y);
                            Point p = this.GisViewer.MapToScreen(tp);
                            list.Add(p);
                            this.GraphicsList[i].ScreenPoints = list;
                            // Handle 1 is moved to the projected position, so the point's grab
                            // handle follows it.
                            this.GraphicsList[i].MoveHandleTo(p, 1);
                        }
                        else if (this.GraphicsList[i] is JDLine)
                        {
                            List<Point> list = new List<Point>();

                            JDFigure figure = this.GraphicsList[i];
                            TGIS_Point tp = new TGIS_Point(figure.MapPoints[0].X, figure.MapPoints[0].Y);
                            Point p = this.GisViewer.MapToScreen(tp);
                            list.Add(p);
                            // A line needs at least two map points. Handles 1 and 2 are its start
                            // and end.
                            this.GraphicsList[i].MoveHandleTo(p, 1);

                            tp = new TGIS_Point(figure.MapPoints[1].X, figure.MapPoints[1].Y);
                            p = this.GisViewer.MapToScreen(tp);
                            list.Add(p);
                            this.GraphicsList[i].ScreenPoints = list;
                            this.GraphicsList[i].MoveHandleTo(p, 2);
                        }
                   }
                }
            }
        }

        public void ShowHideContextMenuItems()
        {
            // Visibility is a bitwise test of each item's tag against _showContextMenuItems.
            // Example: with Delete | Clone set, only the delete and clone items stay visible. An
            // item with no Tag is hidden, although every item that CreateContextMenu builds
            // carries one.
            foreach (MenuItem item in this._contextMenu.MenuItems)
            {
                if (item.Tag == null)
                {
                    item.Visible = false;
                }
                else if ((((MenuItemsShow)item.Tag) & this._showContextMenuItems) == 0)
                {
                    item.Visible = false;
                }
                else
                {
                    item.Visible = true;
                }
            }
        }
        #endregion

        #region Private methods
        /// <summary>
        /// The first figure in list order whose hit test reports inside becomes the target. If it
        /// was not already selected, the rest of the selection is cleared, so right-clicking inside
        /// an existing multi-selection keeps that selection. Clicking empty space clears the
        /// selection. GraphicsList must not be null.
        /// </summary>
        private void OnContextMenu(MouseEventArgs e)
        {
            Point p = new Point(e.X, e.Y);
            int count = this.GraphicsList.Count;

            JDFigure figure = null;
            for (int i = 0; i < count; ++i)
            {
                if (this.GraphicsList[i].HitTest(p) == JDHitTestResult.HTINSIDE)
                {
                    figure = this.GraphicsList[i];
                    break;
                }
            }

            if (figure != null)
            {
                if (!(figure.Selected))
                    this.GraphicsList.UnselectAll();

                figure.Selected = true;
            }
            else
            {
                this.GraphicsList.UnselectAll();
            }

            this.SetContextMenuItemsStatus();
            // The menu opens at the click point in control coordinates, and the repaint then shows
            // the changed selection.
            this._contextMenu.Show(this, p);
            this.Refresh();
        }

        private void CreateContextMenu()
        {
            // Nine items, each created disabled and tagged with its MenuItemsShow flag.
            // SetContextMenuItemsStatus enables them, and ShowHideContextMenuItems reads the tags.
            // The order of the items array is the order shown in the menu.
            MenuItem[] items = new MenuItem[9];

            this._selectAll = new MenuItem(Strings.SelectAll);
            this._selectAll.Enabled = false;
            this._selectAll.Tag = MenuItemsShow.SelectAll;
            this._selectAll.Click += new EventHandler(this.SelectAllClick);

            this._unSelectAll = new MenuItem(Strings.UnSelectAll);
            this._unSelectAll.Enabled = false;
            this._unSelectAll.Tag = MenuItemsShow.UnSelectAll;
            this._unSelectAll.Click += new EventHandler(this.UnSelectAllClick);

            this._delete = new MenuItem(Strings.Delete);
            this._delete.Enabled = false;
            this._delete.Tag = MenuItemsShow.Delete;
            this._delete.Click += new EventHandler(this.DeleteClick);

            this._clone = new MenuItem(Strings.Copy);
            this._clone.Enabled = false;
            this._clone.Tag = MenuItemsShow.Clone;
            this._clone.Click += new EventHandler(this.CloneClick);

            this._moveToTop = new MenuItem(Strings.MovetoTop);
            this._moveToTop.Enabled = false;
            this._moveToTop.Tag = MenuItemsShow.MoveToTop;
            this._moveToTop.Click += new EventHandler(this.MoveToFrontClick);

            this._moveUp = new MenuItem(Strings.MoveUp);
            this._moveUp.Enabled = false;
            this._moveUp.Tag = MenuItemsShow.MoveUp;
            this._moveUp.Click += new EventHandler(this.MoveUpClick);

            this._moveDown = new MenuItem(Strings.MoveDown);
            this._moveDown.Enabled = false;
            this._moveDown.Tag = MenuItemsShow.MoveDown;
            this._moveDown.Click += new EventHandler(this.MoveDownClick);

            this._moveToBottom = new MenuItem(Strings.MovetoBottom);
            this._moveToBottom.Enabled = false;
            this._moveToBottom.Tag = MenuItemsShow.MoveToBottom;
            this._moveToBottom.Click += new EventHandler(this.MoveToBackClick);

            this._editProperties = new MenuItem(Strings.AssignRates);
            this._editProperties.Enabled = false;
            this._editProperties.Tag = MenuItemsShow.EditProperties;
            this._editProperties.Click += new EventHandler(this.EditPropertiesClick);

            items[0] = this._selectAll;
            items[1] = this._unSelectAll;
            items[2] = this._delete;
            items[3] = this._clone;
            items[4] = this._moveToTop;
            items[5] = this._moveUp;
            items[6] = this._moveDown;
            items[7] = this._moveToBottom;
            items[8] = this._editProperties;

            this._contextMenu = new ContextMenu(items);
        }
        #endregion

        #region Component Designer generated code
        private MenuItem _selectAll;
        private MenuItem _unSelectAll;
        private MenuItem _delete;
        private MenuItem _clone;
        private MenuItem _moveUp;
        private MenuItem _moveDown;
        private MenuItem _moveToTop;
        private MenuItem _moveToBottom;
        private MenuItem _editProperties;

        /// <summary>
        /// Defaults to no flags, so unless ShowContextMenuItems is set, Initialize hides every
        /// item.
        /// </summary>
        private MenuItemsShow _showContextMenuItems;

        private Container components;

        /// <summary>
        /// Sets up the control's layout and wires its input, paint and resize handlers.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // JDTransparentCanvas
            // 
            this.AutoScroll = true;
            this.AutoSize = true;
            this.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.Name = "JDTransparentCanvas";
            this.Size = new System.Drawing.Size(0, 0);
            this.DoubleClick += new System.EventHandler(this.JDTransparentCanvasDoubleClick);
            this.MouseDown += new System.Windows.Forms.MouseEventHandler(this.JDTransparentCanvasMouseDown);
            this.MouseMove += new System.Windows.Forms.MouseEventHandler(this.JDTransparentCanvasMouseMove);
            this.Resize += new System.EventHandler(this.JDTransparentCanvasResize);
            this.Paint += new System.Windows.Forms.PaintEventHandler(this.JDTransparentCanvasPaint);
            this.MouseUp += new System.Windows.Forms.MouseEventHandler(this.JDTransparentCanvasMouseUp);
            this.KeyDown += new KeyEventHandler(this.JDTransparentCanvasKeyDown);
            this.ResumeLayout(false);
        } //end InitializeComponent()

        #endregion

        public void SetGraphicsList(IGraphicsList graphicsList)
        {
            // The list is replaced only when one already exists: the old list is cleared, the new
            // one installed, and screen points recomputed from its map points using the editing
            // rules. Before Initialize has created a list, this call does nothing.
            if (this._graphicsList != null)
            {
                this._graphicsList.Clear();
                this._graphicsList = graphicsList as GraphicsList;
                CalculateScreenCoordinatesForEditing();
            }
        }

        /// <summary>
        /// Sets the active tool for the canvas.
        /// </summary>
        /// <param name="toolType"></param>
        public void CanvasActiveTool(ToolType toolType)
        {
            switch (toolType)
            {
                // A modal dialog asks for the pivot. If it is confirmed with latitude and
                // longitude, the pivot is added directly. On Cancel the pointer returns. If it is
                // confirmed without coordinates, the JDCenterPivot tool stays active.
                case ToolType.CenterPivot:

                    this.ActiveTool = new JDCenterPivot();
                    CenterPivotDialog cpDialog = new CenterPivotDialog(this.RadiusUnitOfMeasure.Label);
                    cpDialog.MapExtent = this.MapExtent;
                    cpDialog.Focus();
                    cpDialog.ShowDialog(this);

                    if (cpDialog.DialogResult == DialogResult.OK && cpDialog.LatLongChecked)
                    {
                        // Setting TargetUnitOfMeasure to metres makes TargetValue the radius in
                        // metres, which AddCenterPivot adds to UTM coordinates.
                        VariableNumber radiusNumber = new VariableNumber(78, this.RadiusUnitOfMeasure, cpDialog.Radius);
                        radiusNumber.TargetUnitOfMeasure = UnitSystemManager.Instance.UnitOfMeasures["m"];

                        this.AddCenterPivot(cpDialog.Latitude, cpDialog.Longitude, radiusNumber.TargetValue);
                        this.Refresh();
                        this.UpdateUndoList();
                    }
                    else if (cpDialog.DialogResult == DialogResult.Cancel)
                    {
                        this.ActiveTool = new JDPointer();
                    }
                    break;

                case ToolType.Ellipse:
                    this.ActiveTool = new JDEllipse();
                    break;

                case ToolType.Image:
                    this.ActiveTool = new JDPoint();
                    break;

                case ToolType.Rectangle:
                    this.ActiveTool = new JDRectangle();
                    break;

                // The selection is cleared and repainted before the bisect line tool starts.
                case ToolType.Reference:
                    this.GraphicsList.UnselectAll();
                    this.Refresh();
                    this.ActiveTool = new JDBisectLine();
                    break;

                case ToolType.PolyLine:
                    // If the width dialog is not confirmed, the polyline tool still starts, with
                    // width 0 and the selection left as it was.
                    double width = 0;
                    PolyLineWidthDialog dlg = new PolyLineWidthDialog();
                    dlg.ShowDialog(this);
                    if (dlg.DialogResult == DialogResult.OK)
                    {
                        width = dlg.PolylineWidth;
                        this.GraphicsList.UnselectAll();
                    }
                    this.ActiveTool = new JDPolyLine(width);
                    this.Refresh();
                    break;

                case ToolType.Polygon:
                    this.ActiveTool = new JDPolygon();
                    break;

                case ToolType.Line:
                    this.ActiveTool = new JDLine();
                    break;

                default:
                    this.ActiveTool = new JDPointer();
                    break;
            }
        }

        /// <summary>
        /// Create Center Pivot using position provided by user through the center pivot dialog box.
        /// </summary>
        /// <param name="latitude1">Latitude of the center point.</param>
        /// <param name="longitude1">Longitude of the center point.</param>
        /// <param name="radius">Radius of the circle.</param>
        private void AddCenterPivot(double latitude1, double longitude1, double radius)
        {
            // Convert the radius to screen value.
            // Create the circle with center and radius value in screen.

            CoordinateProjection converter = new CoordinateProjection();

            // The center is projected to UTM, whose coordinates are in metres, so adding the
            // radius to X gives a point that distance to grid east. Both points are then projected
            // to the screen, and the difference of their X values is used as the screen radius.
            Coordinate centerCoordinates = converter.LLtoUTM(latitude1, longitude1);
            Coordinate topCoordinates = new Coordinate(centerCoordinates.X + radius, centerCoordinates.Y);

            TGIS_Point centerPoint = new TGIS_Point(centerCoordinates.X, centerCoordinates.Y);
            TGIS_Point topPoint = new TGIS_Point(topCoordinates.X, topCoordinates.Y);
            TGIS_Utils.GisLineLength(centerPoint, topPoint);

            Point screenCenter = this.GisViewer.MapToScreen(centerPoint);
            Point screenTop = this.GisViewer.MapToScreen(topPoint);
            int screenRadius = screenCenter.X - screenTop.X;

            GraphicsList.AddCenterPivot(screenCenter, screenRadius);
            this.ActiveTool = new JDPointer();
        }

        /// <summary>
        /// Replaces the first selected figure with a new point or line built from map points. The
        /// screen points are projected at the current extent, and the new figure is added in the
        /// selected state. For any other tool type, figure is returned null and nothing is added,
        /// although the selected figure has already been removed. Image needs at least one map
        /// point, and Line needs two.
        /// </summary>
        public void CanvasActiveTool(ToolType toolType, List<DoublePoint> mapPoints, out IJDFigure figure)
        {
            // Remove the currently selected figure.
            JDFigure seletedFigure = null;
            for (int i = 0; i < this.GraphicsList.Count; i++)
            {
                if (this.GraphicsList[i].Selected == true)
                {
                    // Only the first selected figure is removed.
                    this.GraphicsList.Remove(i);
                    break;
                }
            }

            List<Point> screenPointsList = new List<Point>();

            switch (toolType)
            {
                case ToolType.Image:
                    seletedFigure = new JDPoint();
                    seletedFigure.MapPoints = mapPoints;

                    TGIS_Point tp = new TGIS_Point(seletedFigure.MapPoints[0].X, seletedFigure.MapPoints[0].Y);
                    Point p = this.GisViewer.MapToScreen(tp);
                    screenPointsList.Add(p);
                    break;

                case ToolType.Line:
                    seletedFigure = new JDLine();
                    seletedFigure.MapPoints = mapPoints;

                    tp = new TGIS_Point(seletedFigure.MapPoints[0].X, seletedFigure.MapPoints[0].Y);
                    p = this.GisViewer.MapToScreen(tp);
                    screenPointsList.Add(p);

                    tp = new TGIS_Point(seletedFigure.MapPoints[1].X, seletedFigure.MapPoints[1].Y);
                    p = this.GisViewer.MapToScreen(tp);
                    screenPointsList.Add(p);
                    break;
            }

            if (seletedFigure != null)
            {
                seletedFigure.ScreenPoints = screenPointsList;
                seletedFigure.Selected = true;
                this.GraphicsList.Add(seletedFigure);
            }

            figure = seletedFigure;
        }

        /// <summary>
        /// Adds a duplicate of the current graphics list to the undo stack
        /// and clears the redo stack.
        /// </summary>
        public void UpdateUndoList()
        {
            // A duplicate is pushed rather than the live list, so later edits do not change the
            // stored history. Clearing the redo stack means that a new edit made after an Undo
            // discards whatever could have been redone.
            if (this.GraphicsList != null)
            {
                GraphicsList list = this.GraphicsList.Duplicate();
                this._undoList.Push(list);

                if (this._undoList.Count >= 10)
                {
                    Stack<GraphicsList> oldestElementList = new Stack<GraphicsList>(10);

                    int undoListElementCount = _undoList.Count;
                    if (undoListElementCount <= 10)
                    {
                        for (int i = 0; i < undoListElementCount; i++)
                        {
                            oldestElementList.Push(this._undoList.Pop());
                        }

                        this._undoList.Clear();

                        for (int i = 0; i < undoListElementCount; i++)
                        {
                            this._undoList.Push(oldestElementList.Pop());
                        }

                        oldestElementList.Clear();
                    }
                }

                this._redoList.Clear();
            }
        }

        /// <summary>
        /// This function sets the legend colors on the figures whose attribute value matches a legend's minimum filter value.
        /// </summary>
        /// <param name="legendCollection">The collection of legends.</param>
        /// <param name="attributeName">AttributeName for which the legends colors need to be set.</param>
        public void SetLegendsToFigures(IGisRangedLegendCollection legendCollection, string attributeName)
        {
            // Matching is exact double equality between the figure's attribute, converted with the
            // current culture's number format, and the legend's FilterMin.SourceValue. Example: a
            // figure whose attribute converts to 12.5 and a legend with FilterMin 12.5 gets that
            // legend's color, with fill turned on. One RateColorItem is added per matching figure,
            // so two figures with the same rate add two entries.
            if (this.GraphicsList != null)
            {
                List<RateColorItem> list = new List<RateColorItem>();
                foreach (IGisRangedLegend legend in legendCollection)
                {
                    for (int j = 0; j < this.GraphicsList.Count; j++)
                    {
                        if (this.GraphicsList[j].GetAttributeValue(attributeName) != null &&
                            Convert.ToDouble(this.GraphicsList[j].GetAttributeValue(attributeName), CultureInfo.CurrentCulture.NumberFormat) == legend.FilterMin.SourceValue)
                        {
                            this.GraphicsList[j].AddAttribute(_fillColor, legend.LegendColor);
                            this.GraphicsList[j].Fill = true;

                            list.Add(new RateColorItem(legend.FilterMin.SourceValue, legend.LegendColor));
                        }
                    }
                }
                this.GraphicsList.UpdateUsedProperties(list);
                this.Refresh();
            }
        }

        /// <summary>
        /// clears the undo list.
        /// </summary>
        public void ClearUndoList()
        {
            // Clears only the history and leaves the live list untouched. UndoListCount reads 0
            // until the next snapshot is pushed.
            this._undoList.Clear();
        }

        /// <summary>
        /// clears the redo list.
        /// </summary>
        public void ClearRedoList()
        {
            this._redoList.Clear();
        }

        internal void ShowFullExtent()
        {
            // Uses the same refresh path as UpdateDrawings.
            this.UpdateDrawings();
        }

        internal void UpdateDrawings()
        {
            // Screen points are rebuilt from the stored map and bounding points so that figures
            // follow the viewer's current extent. Nothing happens while the list is empty. Setting
            // Capture sends mouse input to this control.
            if (this.GraphicsList != null && this.GraphicsList.Count > 0)
            {
                this.CalculateScreenCoordinates(false);
                this.Capture = true;
                this.Refresh();
            }
        }

        /// <summary>
        /// Backtrack the drawn items to previous step.
        /// </summary>
        internal void Undo()
        {
            // Moves the newest snapshot to redo and restores the one beneath it. Example: after
            // Initialize (S0) and one edit (S1), Undo moves S1 to redo and restores S0. A second
            // Undo moves S0 to redo as well, but with the undo stack now empty it leaves the
            // figures as they are.
            if (this.GraphicsList != null && this._undoList != null && this._undoList.Count > 0)
            {
                this._redoList.Push(_undoList.Pop());

                if (this._undoList.Count > 0)
                {
                    GraphicsList graphicsList = new GraphicsList();
                    GraphicsList elementList = this._undoList.Peek().Duplicate();
                    // The restored list is built from a duplicate of the snapshot, so later edits
                    // do not change the stored history. Add inserts at index 0, so copying back to
                    // front keeps the snapshot's order.
                    for (int i = elementList.Count - 1; i >= 0; i--)
                    {
                        graphicsList.Add(elementList[i]);
                    }

                    graphicsList.AttributeName = elementList.AttributeName;
                    graphicsList.UsedProperties = elementList.UsedProperties;
                    this.GraphicsList = graphicsList;
                }

                this.Refresh();
            }
        }

        internal void Redo()
        {
            if (this.GraphicsList != null && this._redoList != null && this._redoList.Count > 0)
            {
                // The popped snapshot goes back onto undo, and the live list is built from a
                // duplicate of it, the same way Undo rebuilds it.
                GraphicsList graphicsList = new GraphicsList();
                GraphicsList elementList = this._redoList.Pop();
                GraphicsList duplicateList = elementList.Duplicate();
                for (int i = duplicateList.Count - 1; i >= 0; i--)
                {
                    graphicsList.Add(duplicateList[i]);
                }

                this.GraphicsList = graphicsList;
                // These two assignments copy the snapshot's properties onto the live list.
                this.GraphicsList.AttributeName = duplicateList.AttributeName;
                this.GraphicsList.UsedProperties = duplicateList.UsedProperties;

                // Example: after one edit and one Undo, Redo pops S1, shows a copy of it, and S1
                // is the top of undo again, so a further Undo restores S0.
                this._undoList.Push(elementList);

                this.Refresh();
            }
        }

        /// <summary>
        /// Stores, for every rectangle figure, a closed ring of map points running TL, TR, BR, BL
        /// and back to TL, built from its current screen Rectangle. ScreenPointsChanged is not
        /// checked here. CalculateScreenCoordinates(false) reads these rings back with the same
        /// corner order.
        /// </summary>
        internal void CalculateBoundingBoxMapPoints()
        {
            if (this.GraphicsList != null)
            {
                for (int i = 0; i < this.GraphicsList.Count; i++)
                {
                    if (this.GraphicsList[i] is JDRectangle)
                    {
                        List<DoublePoint> mapPoints = new List<DoublePoint>();

                        Point p = new Point(((JDRectangle)this.GraphicsList[i]).Rectangle.X, 
                                            ((JDRectangle)this.GraphicsList[i]).Rectangle.Y);
                        int w = ((JDRectangle)this.GraphicsList[i]).Rectangle.Width;
                        int h = ((JDRectangle)this.GraphicsList[i]).Rectangle.Height;

                        List<Point> boundingBoxScreenPoints = new List<Point>(_boundingRectangleMapPointsCount);
                        boundingBoxScreenPoints.Add(p);
                        boundingBoxScreenPoints.Add(new Point(p.X + w, p.Y));
                        boundingBoxScreenPoints.Add(new Point(p.X + w, p.Y + h));
                        boundingBoxScreenPoints.Add(new Point(p.X, p.Y + h));
                        boundingBoxScreenPoints.Add(p);

                        for (int j = 0; j < _boundingRectangleMapPointsCount; j++)
                        {
                            TGIS_Point tp = GisViewer.ScreenToMap(boundingBoxScreenPoints[j]);
                            DoublePoint point = new DoublePoint(tp.X, tp.Y);
                            mapPoints.Add(point);
                        }

                        ((JDRectangle)this.GraphicsList[i]).BoundingRectangleMapPoints = mapPoints;
                    }
                }
            }
        }

        /// <summary>
        /// Since, the figure is created before we have a draw canvas to put it on.
        /// It holds on to the required attributes of the figure we want to draw.
        /// It is only when we create the canvas, and process the graphicsList
        /// that we process the attributes to be set on the figure.
        /// </summary>
        /// <param name="defaultRate">Rate to set on each figure.</param>
        /// <param name="attributeName">Attribute that holds the rate.</param>
        internal void ResetGraphicsListProperties(double defaultRate, string attributeName)
        {
            // Each figure gets the default rate under attributeName and has its fill color reset
            // to Color.Empty. Nothing is done for a null or empty list, and no undo snapshot or
            // repaint follows.
            if (this._graphicsList != null && this._graphicsList.Count > 0)
            {
                for (int i = 0; i < this._graphicsList.Count; i++)
                {
                    this._graphicsList[i].SetAttributeValue(attributeName, defaultRate);
                    this._graphicsList[i].SetAttributeValue(JDTransparentCanvas._fillColor, Color.Empty);
                }
            }
        }

        internal void Resized()
        {
            // Calling OnResize raises Resize, which reaches JDTransparentCanvasResize and
            // recomputes map points even though the size has not changed.
            EventArgs e = new EventArgs();
            this.OnResize(e);
        }

        internal void UpdateGraphicsListProperties(Color oldColor, Color newColor)
        {
            // Both overloads hand the replacement to GraphicsList and then repaint. No undo
            // snapshot is taken, and GraphicsList must not be null.
            this.GraphicsList.UpdateGraphicsListProperties(oldColor, newColor);
            this.Refresh();
        }

        internal void UpdateGraphicsListProperties(double oldRate, double newRate)
        {
            this.GraphicsList.UpdateGraphicsListProperties(oldRate, newRate);
            this.Refresh();
        }
    }
}
