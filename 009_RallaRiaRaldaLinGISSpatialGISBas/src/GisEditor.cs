using System;
using System.Drawing;
using System.Windows.Forms;
using Elrevia.Vcl;
using RallaRia.Exceptions;
using RallaRia.GISGeneral;
using LorlaRel;
using LorlaRel.NDK;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
    /// <summary>
    /// A Class for editing GIS objects
    /// </summary>
    public class GisEditor : IGisEditor
    {
        private GisMapControlBase _mapControl;
        private Point _previousScreenPoint = Point.Empty;
        private Point _nextScreenPoint = Point.Empty;
        private Point _currentScreenPoint = Point.Empty;
        private EditStatus _status;
        private GisShape _currentShape;
        private IGisLayerStyle _style;
        private TGIS_Topology _topology;
        private bool _createdShape;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="mapControl"></param>
        internal GisEditor(GisMapControlBase mapControl)
        {
            _mapControl = mapControl;
            // The topology helper is owned by this editor and released in Dispose, which also
            // drops the map control, so no member may be used after Dispose.
            _topology = new TGIS_Topology();
            this.Editor.ShowTracking = false;
            // This handler stays attached for the editor's lifetime; EndEditImpl detaches only the
            // point handlers, so change notifications arrive even while not editing.
            _mapControl._GIS.EditorChange += new EventHandler(_GIS_EditorChange);
        }

        /// <summary>
        /// IDisposable implementation
        /// </summary>
        public void Dispose()
        {
            _mapControl = null;
            _currentShape = null;
            _style = null;
            _topology.Free();
            _topology = null;
        }

        /// <summary>
        /// The style used for the boundary(outline) of the shape being edited.
        /// By default the style is "OutlineColor = Color.Yellow, OutlineWidth = 3, Pattern = Outline"
        /// but you can change it as needed.
        /// </summary>
        public IGisLayerStyle Style
        {
            get
            {
                // While editing, the style in force is the edited layer's own style, which
                // SetBoundaryStyle copied from _style; changes to it alter the layer directly.
                if (_status == EditStatus.Editing)
                {
                    return _currentShape.Parent.Style;
                }
                else if (_style == null)
                {
                    this.MakeDefaultStyle();
                }
                return _style;
            }
        }

        /// <summary>
        /// Represents the current shape being edited.  A Delete operation will delete this object and removed
        /// the logical layer.
        /// </summary>
        public IGisShape CurrentShape
        {
            get { return _currentShape; }
        }

        /// <summary>
        /// Does the shape have a bowtie in it.  Bowties can only occur when the shape is or was being edited.
        /// </summary>
        public bool HasBowties
        {
            get
            {
                if (_currentShape == null)
                {
                    return false;
                }
                bool fixCreated = false;
                // Fixing the shape splits a self-crossing polygon into separate parts, so more
                // parts in the fixed copy than in the shape itself means a bowtie.
                TGIS_Shape hasBowties = _topology.FixShapeEx(_currentShape.Shape, true, ref fixCreated);
                return hasBowties.GetNumParts() > _currentShape.Shape.GetNumParts();
            }
        }

        /// <summary>
        /// Current Editing status.
        /// </summary>
        public EditStatus Status
        {
            get { return _status; }
        }

        /// <summary>
        /// The editor of the map control.
        /// </summary>
        private TGIS_Editor Editor
        {
            get { return _mapControl._GIS.Editor; }
        }

        /// <summary>
        /// Starts edit mode.  Shape passed in should be part of a layer(despite the type this should be a GisShape)
        /// it will be cast into a GisShape.  If null, then a new shape is created.
        /// </summary>
        /// <param name="shape">shape to edit, or null</param>
        public void BeginEdit(IGisShape shape)
        {
            // Any non-null shape of another implementation is rejected; null is allowed and means
            // a new shape is drawn on the first click.
            if (shape != null && !(shape is GisShape))
            {
                ExceptionManager.Throw(new ArgumentNullException("shape"));
            }
            // A second call while already started or editing does nothing, so the point handlers
            // are never attached twice.
            if (_status == EditStatus.NotEditing)
            {
                _mapControl.PointSelectionStarted += new PointSelectedEventHandler(_mapControl_PointSelectionStarted);
                _mapControl.PointDragged += new PointSelectedEventHandler(_mapControl_PointDragged);
                _mapControl.PointSelected += new PointSelectedEventHandler(_mapControl_PointSelected);
                _status = EditStatus.Started;
                _currentShape = shape as GisShape;
                _createdShape = false;
                if (_style == null)
                {
                    this.MakeDefaultStyle();
                }
                // A shape with no points stays in the Started state; editing then begins on the
                // first selected point in _mapControl_PointSelected.
                if (_currentShape != null && _currentShape.Shape != null && _currentShape.Shape.PointsSize > 0)
                {
                    // Part 0 is edited, so only the first part of a multi-part shape is active for
                    // vertex editing.
                    Editor.EditShape(_currentShape.Shape, 0);
                    Editor.SnapLayer = _currentShape.Shape.Layer;
                    this.SetBoundaryStyle();
                    _status = EditStatus.Editing;
                }
            }
        }

        /// <summary>
        /// End editing of the shape
        /// </summary>
        /// <returns>The edited shape, or null if no shape was edited.  Caller's can cast this to a GisShape</returns>
        public IGisShape EndEdit()
        {
            this.EndEditImpl();
            // After EndEdit the shape is still kept, so CurrentShape and a later CancelEdit still
            // refer to it.
            return _currentShape;
        }

        /// <summary>
        /// End editing cancelling any shape editing.
        /// </summary>
        public void CancelEdit()
        {
            this.EndEditImpl();
            if (_currentShape != null)
            {
                // Cancelling removes the whole logical layer that owns the shape, which suits the
                // temporary "Editing Layer" created for a new shape; for an existing shape its
                // layer is kept.
                if (_createdShape)
                    _mapControl.RemoveLogicalLayer(_currentShape.Parent.Parent);
                _currentShape = null;
            }
        }

        /// <summary>
        /// Undo the last change made to the edited shape.
        /// </summary>
        public void UnDoEdit()
        {
            Editor.Undo();
        }

        /// <summary>
        /// Check whether Undo operation is available.
        /// </summary>
        public bool CanUndo
        {
            get { return this.Editor.CanUndo; }
        }

        /// <summary>
        /// Check whether Redo operation is available.
        /// </summary>
        public bool CanRedo
        {
            get { return this.Editor.CanRedo; }
        }

        /// <summary>
        /// Whether or not to display the point number on the screen when editing.
        /// </summary>
        public bool ShowPointNumber
        {
            get { return Editor.ShowPointsNumbers; }
            set { Editor.ShowPointsNumbers = value; }
        }

        /// <summary>
        /// Remove bowties from the shape being edited.  This will return the largest shape found.  So if you start drawing a multi
        /// part shape and then later join it with a bowtie you can remove the bowtie and retain the multi-part shape.  Essentially select
        /// the shape to keep.
        /// </summary>
        public IGisShape RemoveBowties()
        {
            if (HasBowties)
            {
                double max = 0;
                TGIS_Shape maxShape = null;
                // A single-part shape is passed through one edit and end cycle before splitting,
                // so Split works on the committed geometry.
                if (_currentShape.Shape.GetNumParts() == 1)
                {
                    Editor.EditShape(_currentShape.Shape, 0);
                    Editor.EndEdit();
                }
                TObjectList shapes = _currentShape.Shape.Split();
                for (int i = 0; i < shapes.Count; i++)
                {
                    TGIS_Shape shape = (TGIS_Shape)shapes[i];
                    double area = shape.Area();
                    // Parts with zero or negative area never replace the maximum, so if no part
                    // has positive area maxShape stays null and the returned GisShape wraps null.
                    if (area > max)
                    {
                        max = area;
                        maxShape = shape;
                    }
                }
                return new GisShape(maxShape, (GisLayerBase)_currentShape.Parent);
            }
            else
            {
                return this.CurrentShape;
            }
        }

        /// <summary>
        /// Delete the point at the given the world coordinates
        /// </summary>
        public void DeletePoint(Coordinate mapPoint)
        {
            Point screenPoint = _mapControl._GIS.MapToScreen(new TGIS_Point(mapPoint.X, mapPoint.Y));
            // MouseBegin with the screen position selects the vertex nearest that point, and
            // PointPos then names the vertex to delete.
            this.Editor.MouseBegin(screenPoint, true);
            this.Editor.DeletePoint(this.Editor.PointPos);
        }

        /// <summary>
        /// Delete the point at the given position
        /// </summary>
        public void DeletePoint(int position)
        {
            this.Editor.DeletePoint(position);
        }

        /// <summary>
        /// Insert the point into the shape at the given position and location
        /// </summary>
        /// <param name="position"></param>
        /// <param name="point"></param>
        public void InsertPoint(int position, Coordinate point)
        {
            // Snapping and tolerance are cleared so the point lands exactly at the given
            // coordinate; the previous settings are restored afterwards. If InsertPoint throws,
            // the zeroed settings stay in place.
            TGIS_EditorSnapType snapType = Editor.SnapType;
            int snapMargin = Editor.SnapMargin;
            int snapTolerance = Editor.SelectTolerance;
            Editor.SnapMargin = 0;
            Editor.SelectTolerance = 0;
            Editor.SnapType = TGIS_EditorSnapType.Line;
            Editor.InsertPoint(position, new TGIS_Point(point.X, point.Y));
            Editor.SnapType = snapType;
            Editor.SnapMargin = snapMargin;
            Editor.SelectTolerance = snapTolerance;
        }

        public event EventHandler EditorChanged;

        private void EndEditImpl()
        {
            if(_status != EditStatus.NotEditing)
            {                
                // The engine edit is ended before the handlers are detached and the status reset,
                // so the shape is committed while the state still says editing.
                Editor.EndEdit();
                _mapControl.Mode = GISMapControlMode.DrawPoints;
                _mapControl.PointSelectionStarted -= new PointSelectedEventHandler(_mapControl_PointSelectionStarted);
                _mapControl.PointDragged -= new PointSelectedEventHandler(_mapControl_PointDragged);
                _mapControl.PointSelected -= new PointSelectedEventHandler(_mapControl_PointSelected);
                _status = EditStatus.NotEditing;
            }
        }

        private void SetBoundaryStyle()
        {
            _currentShape.Parent.Style.Pattern = _style.Pattern;
            _currentShape.Parent.Style.OutlineColor = _style.OutlineColor;
            _currentShape.Parent.Style.OutlineWidth = _style.OutlineWidth;
        }

        private void MakeDefaultStyle()
        {
            _style = new GisLayerStyle(null);
            _style.Pattern = LayerPattern.Outline;
            _style.OutlineColor = Color.Yellow;
            _style.OutlineWidth = 3;
        }

        /// <summary>
        /// The first click while Started creates or opens the shape; later clicks while Editing
        /// finish the current vertex move.
        /// </summary>
        void _mapControl_PointSelected(object sender, PointSelectedEventArgs e)
        {
            if (_mapControl.Mode == GISMapControlMode.DrawPoints)
            {
                if (_status == EditStatus.Started)
                {
                    if (_currentShape == null)
                    {
                        TGIS_Point gisPoint = TGIS_Utils.GisPoint(e.MapX, e.MapY);
                        // A new shape gets its own layer inside a logical layer named "Editing
                        // Layer", which CancelEdit removes again.
                        GisLayerBase layer = new GisLayerBase();
                        layer.Create();
                        GisLogicalLayer llayer = new GisLogicalLayer();
                        llayer.Name = "Editing Layer";                    
                        llayer.Add(layer);                    
                        _mapControl.AddLogicalLayer(llayer);
                        _mapControl.ShowLogicalLayer(llayer.Name, true);
                        Editor.CreateShape(layer.Layer, gisPoint, TGIS_ShapeType.Polygon);
                        // The engine's current shape is made editable and wrapped so later calls
                        // work on the same shape the engine edits.
                        _currentShape = new GisShape(((TGIS_Shape)this.Editor.CurrentShape).MakeEditable(), layer);
                        _createdShape = true;
                    }
                    Editor.ShowTracking = true;
                    Editor.EditShape(_currentShape.Shape, 0);
                    this.SetBoundaryStyle();
                    _status = EditStatus.Editing;
                }
                else if (_status == EditStatus.Editing)
                {
                    Editor.MouseEnd(new Point(e.ScreenX, e.ScreenY));
                    // Clearing the stored rubber-band points makes the next drag start fresh
                    // without erasing lines from this one.
                    _previousScreenPoint = Point.Empty;
                    _nextScreenPoint = Point.Empty;
                    _currentScreenPoint = Point.Empty;   
                    _mapControl.InvalidateViewableExtent();
                }
            }
        }

        void _GIS_EditorChange(object sender, EventArgs e)
        {
            /// it is possible that a polygon could make a bowtie and then jump out to another
            /// layer and back in making the bowtie get fixed without really noticing it.  So we
            /// check here and fix it right away regardless.
            if (this.HasBowties)
            {
                // Any change that leaves a bowtie is undone at once, before listeners see the
                // change, so subscribers only ever observe bowtie-free shapes.
                Editor.Undo();
            }
            if (this.EditorChanged != null)
            {
                this.EditorChanged(sender, e);
            }
        }

        void _mapControl_PointDragged(object sender, PointSelectedEventArgs e)
        {
            if (_status == EditStatus.Editing && _mapControl.Mode == GISMapControlMode.DrawPoints)
            {
                Point point = new Point(e.ScreenX, e.ScreenY);
                // the GIS will refresh the image when the tmage is dragged.
                // so we need to reset the canvas before are lines are drawn
                // to draw them on top.
                _mapControl._GIS.Canvas.Canvas = _mapControl._GIS.CreateGraphics();
                // NotXor drawing lets the same line drawn twice erase itself, which is how the
                // previous rubber-band lines are removed below.
                _mapControl._GIS.Canvas.Pen.Mode = TGIS_PenMode.NotXor;
                // if we aren't starting to the first point, then erase the lines from the
                // previous dragg position before getting new positions.
                if (_previousScreenPoint != Point.Empty)
                {
                    _mapControl._GIS.Canvas.MoveTo(_previousScreenPoint.X, _previousScreenPoint.Y);
                    _mapControl._GIS.Canvas.LineTo(_currentScreenPoint.X, _currentScreenPoint.Y);
                    if (_nextScreenPoint != Point.Empty)
                    {
                        _mapControl._GIS.Canvas.LineTo(_nextScreenPoint.X, _nextScreenPoint.Y);
                    }
                }
                // set the current point.
                Editor.MouseMove(new Point(e.ScreenX, e.ScreenY));
                // previous position for the line.
                int previousPosition = Editor.PointPos - 1;
                // Neighbour indexes around the dragged vertex; at the first vertex the previous
                // one falls back to the cursor point, at the last there is no next line.
                int nextPosition = Editor.PointPos + 1;
                int max = _currentShape.Shape.GetPartSize(Editor.Part);
                // draw a new line from the previous point to the new one
                _previousScreenPoint = previousPosition >= 0 ?
                    _mapControl._GIS.MapToScreen(_currentShape.Shape.GetPoint(Editor.Part, previousPosition)) :
                    point;
                // Point.Empty marks a missing next vertex, so a real neighbour at screen (0,0) is
                // treated as absent.
                _nextScreenPoint = nextPosition < max ?
                    _mapControl._GIS.MapToScreen(_currentShape.Shape.GetPoint(Editor.Part, nextPosition)) :
                    Point.Empty;
                _mapControl._GIS.Canvas.MoveTo(_previousScreenPoint.X, _previousScreenPoint.Y);
                _mapControl._GIS.Canvas.LineTo(e.ScreenX, e.ScreenY);
                if (_nextScreenPoint != Point.Empty)
                {
                    _mapControl._GIS.Canvas.LineTo(_nextScreenPoint.X, _nextScreenPoint.Y);
                }
                // Stored so the next drag can redraw, and so erase, exactly the lines drawn now.
                _currentScreenPoint = point;
            }
        }

        void _mapControl_PointSelectionStarted(object sender, PointSelectedEventArgs e)
        {
            if (_status == EditStatus.Editing && _mapControl.Mode == GISMapControlMode.DrawPoints)
            {                
                // The press selects the vertex under the cursor, which later drags and the release
                // then move.
                Editor.MouseBegin(new Point(e.ScreenX, e.ScreenY), true);
            }
        }
    }
}
