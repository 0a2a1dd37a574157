namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Drawing;
    using System.Globalization;
    using System.IO;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;
    using Elrevia.Vcl;
    using Exceptions;
    using RallaRia.RaldaLin.GIS.Spatial.Geometry;
    using RallaRia.Preference;
    using RallaRia.RepresentationSystem;
    using RallaRia.UnitSystem;
    using RallaRia.GISGeneral;
    using GIS = LorlaRel.NDK;
    using Interfaces = RallaRia.GISGeneral.Interfaces;

    /// <summary>
    /// This class corresponds to a GIS layer
    /// </summary>
    public class GisLayerBase : IGisLayerBase, Interfaces.ISpatialShapeLayer
    {
        private const string _geometryTypeColumn = "GeometryType";
        private GIS.TGIS_LayerAbstract _layer;
        private ILayerMoniker _moniker;
        private List<IGisAttribute> _attributeCollection;
        private GisLogicalLayer _parentLogicalLayer;
        private GisLayerStyle _style;
        private bool _onMapControl;
        private string _labelAttributeName;
        private int _enumeratorStatus = -1;
        private GisShape _currentShape;
        private IGisProjection _projection;
        private VariableRepresentation _representation;
        private LabelPosition _labelPosition = LabelPosition.CenterStart;
        private SpatialDataTable _layerData;
        private LabelAlignment _labelAlignment;
        /// <summary>
        /// Event signalled when drawing a shape
        /// </summary>
        public event ShapePainted ShapePainted;


        /// <summary>
        /// Constructor for GIS Layer class
        /// </summary>
        public GisLayerBase()
        {
            this._style = new GisLayerStyle(this);
        }

        public void Dispose()
        {
            Dispose(true);
        }

        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                _attributeCollection = null;
                _currentShape = null;
                _labelAttributeName = null;
                _layer = null;
                _layerData = null;
                _moniker = null;
                _parentLogicalLayer = null;
                _projection = null;
                _representation = null;
                _style = null;
            }
        }

        #region PROTECTED/PRIVATE PROPERTIES

        /// <summary>
        /// Gets the GIS layer
        /// </summary>
        internal GIS.TGIS_LayerAbstract Layer
        {
            get { return _layer; }
        }

        /// <summary>
        /// this method is used to check whether this layer is added to a map control
        /// </summary>
        internal bool IsOnMapControl
        {
            get { return this._onMapControl; }
        }

        public int NumberOfRows
        {
            get { return _layerData.Rows.Count; }
        }

        public void SetActive(bool active)
        {
            _layer.Active = active;
        }
        #endregion
        #region IGisLayerBase Members

        /// <summary>
        /// Gets or sets the representation system used in measuring values in this layer
        /// </summary>
        public VariableRepresentation Representation
        {
            get
            {
                return this._representation; ;
            }
            set
            {
                this._representation = value;
                if (Moniker != null)
                {
                    Moniker.Representation = value;
                }
            }
        }

        /// <summary>
        /// Gets the id of the layer
        /// </summary>
        public int ID
        {
            get { return this._moniker.Id; }
        }

        /// <summary>
        /// Gets or sets the name of the layer, ID for printing
        /// </summary>
        public string Name
        {
            get
            {
                if ((null == this._layer) || (null == this._layer.Name))
                {
                    return this._moniker.Name;
                }

                return this._layer.Name;
            }
            set
            {
                if (null == this._layer)
                {
                    ExceptionManager.Throw(new InvalidOperationException());
                }

                this._layer.Name = value;
            }
        }

        public IGisLogicalLayer Parent
        {
            get { return this._parentLogicalLayer; }
        }

        /// <summary>
        /// Gets or sets the layer moniker
        /// </summary>
        public ILayerMoniker Moniker
        {
            get { return this._moniker; }
            set { this._moniker = value; }
        }

        /// <summary>
        /// Returns a flag indicating if the layer is opened
        /// </summary>
        public bool IsOpen
        {
            get { return this._layer != null; }
        }

        /// <summary>
        /// Gets the style object of the layer
        /// </summary>
        public IGisLayerStyle Style
        {
            get { return this._style; }
        }

        /// <summary>
        /// this method decides whether we currently show the layer or not
        /// </summary>
        public bool Hidden
        {
            get
            {
                if (_layer == null)
                {
                    return true;                
                }

                return !_layer.Active;
            }

            set
            {
                if (_layer != null)
                {
                    bool currentState = _layer.Active;
                    _layer.Active = !value;
                    if ((currentState != _layer.Active) && (this._parentLogicalLayer != null) && (null != _parentLogicalLayer.MapControl))
                    {
                        GisMapControlBase gmcb = _parentLogicalLayer.MapControl as GisMapControlBase;

                        if (gmcb != null)
                        {
                            gmcb.OnLayersVisibilityChanged();
                        }

                    }
                }
            }
        }

        /// <summary>
        /// Gets the list of attributes
        /// </summary>
        public List<IGisAttribute> AttributeCollection
        {
            get
            {
                if (this._attributeCollection == null)
                {
                    this.LoadAttributes();
                }

                return this._attributeCollection;
            }
        }

        /// <summary>
        /// Gets or sets the attribute name to use for labeling features
        /// </summary>
        public string LabelAttributeName
        {
            get { return this._labelAttributeName; }
            set
            {
                this._labelAttributeName = value;
                this._layer.ParamsList.Selected = 0;
                GIS.TGIS_ParamsSectionVector param = (GIS.TGIS_ParamsSectionVector)this._layer.Params;
                param.Labels.Field = this._labelAttributeName;
            }
        }

        /// <summary>
        /// Gets or sets the label alignment
        /// </summary>
        public LabelAlignment LabelAlignment
        {
            get { return this._labelAlignment; }
            set
            {
                _labelAlignment = value;
                this._layer.ParamsList.Selected = 0;
                GIS.TGIS_ParamsSectionVector param = (GIS.TGIS_ParamsSectionVector)this._layer.Params;
                param.Labels.Alignment = GisLayerStyle.GetLabelAlignment(_labelAlignment);
            }
        }

        /// <summary>
        /// Gets or sets the label position
        /// </summary>
        public LabelPosition LabelPosition
        {
            get { return this._labelPosition; }
            set
            {
                _labelPosition = value;
                this._layer.ParamsList.Selected = 0;
                GIS.TGIS_ParamsSectionVector param = (GIS.TGIS_ParamsSectionVector)this._layer.Params;
                param.Labels.Position = GisLayerStyle.GetLabelPosition(_labelPosition);
            }
        }

        public GisExtent GISExtent
        {
            get
            {
                GisExtent mybounds;

                mybounds = new GisExtent();
                GIS.TGIS_Extent ext = this._layer.Extent;
                mybounds.XMax = ext.XMax;
                mybounds.YMax = ext.YMax;
                mybounds.XMin = ext.XMin;
                mybounds.YMin = ext.YMin;

                return mybounds;
            }
            set
            {
                GIS.TGIS_Extent ext;
                ext = new GIS.TGIS_Extent();
                ext.XMin = value.XMin;
                ext.XMax = value.XMax;
                ext.YMin = value.YMin;
                ext.YMax = value.YMax;

                _layer.Extent = ext;
            }
        }

        /// <summary>
        /// Gets the target unit of measure
        /// </summary>
        public UnitOfMeasure TargetUnitOfMeasure
        {
            get { return null; }
        }

        /// <summary>
        /// Method to BeginUpdate to logical layer for optimized shape manipulations.
        /// </summary>
        public void BeginUpdate()
        {
        }

        /// <summary>
        /// Method to EndUpdate to logical layer for optimized shape manipulations.
        /// </summary>
        public void EndUpdate()
        {
        }
        /// <summary>
        /// Gets and Sets the Transparency for the given layer
        /// </summary>
        public double Transparency
        {
            get
            {
                if (_layer != null)
                {
                    return (1 - (((double)_layer.Transparency) / 100)); 
                }
                return -1;
            }
            set
            {
                if (_layer != null && value >= 0 && value <= 1)
                {
                    _layer.Transparency = (int)(100.5 - (value * 100));
                }
            }
        }

        /// <summary>
        /// Gets or sets the projection used by the layer.
        /// Note: Setting the projection does not perform any projection tasks.
        /// </summary>
        public IGisProjection Projection
        {
            get { return this._projection; }
            set { this._projection = value; }
        }

        /// <summary>
        /// Gets the layer height.
        /// Only valid if the layer is a raster layer
        /// </summary>
        public double Height
        {
            get
            {
                if (this._layer is GIS.TGIS_LayerPixel)
                {
                    return ((GIS.TGIS_LayerPixel)this._layer).CellHeight;
                }

                return -1;
            }
        }

        /// <summary>
        /// Gets the layer width
        /// Only valid if the layer is a raster layer.
        /// </summary>
        public double Width
        {
            get
            {
                if (this._layer is GIS.TGIS_LayerPixel)
                {
                    return ((GIS.TGIS_LayerPixel)this._layer).CellWidth;
                }

                return -1;
            }
        }
        /// <summary>
        /// Gets the layer's owner
        /// </summary>
        public ILayerOwner LayerOwner
        {
            get
            {
                if (this._moniker.Owner == null)
                {
                    this._moniker.Owner = this.Parent.LayerOwner;
                }
                return this._moniker.Owner;
            }
        }
        public string ColumnName
        {
            get
            {
                return this._moniker.Column;
            }
        }
        /// <summary>
        /// Gets or sets the Z order of the layer in the map control
        /// </summary>
        public int ZOrder
        {
            set { this._layer.ZOrder = value; }
        }
        #endregion
        #region IGisLayerBase methods

        public IGraphicsList GetGraphicsList(string attributeName)
        {
            bool UseQueryCriteria = false;
            GraphicsList gl = new GraphicsList();
            gl.AttributeName = attributeName;
            string columnName = string.Empty;
            if (this.GetAttributeByName(_geometryTypeColumn) != null)
            {
                UseQueryCriteria = true;
                columnName = _geometryTypeColumn;
            }
            else if (this.GetAttributeByName("PolygonType") != null)
            {
                columnName = "PolygonType";
                UseQueryCriteria = true;
            }

            GIS.TGIS_LayerVector layerVector = this._layer as GIS.TGIS_LayerVector;
            if (layerVector != null)
            {
                layerVector.Lock();
                layerVector.MoveFirst(Layer.Extent, string.Empty, null, string.Empty, true);
                while (!layerVector.Eof())
                {
                    GIS.TGIS_Shape gs = layerVector.Shape();
                    if (gs != null)
                    {
                        JDFigure figure;
                        if (UseQueryCriteria)
                        {
                            switch (gs.GetField(columnName).ToString())
                            {
                                case "Ellipse":
                                    figure = new JDEllipse();
                                    GetBoundingBoxFromExtent(gs, (JDEllipse)figure);
                                    break;
                                case "CenterPivot":
                                    figure = new JDCenterPivot();
                                    GetBoundingBoxFromExtent(gs, (JDCenterPivot)figure);
                                    break;
                                case "Rectangle":
                                    figure = new JDRectangle();
                                    GetBoundingBoxFromExtent(gs, (JDRectangle)figure);
                                    break;
                                case "PolyLine":
                                    figure = new JDPolyLine();
                                    break;
                                case "0":
                                    figure = new JDPoint();
                                    break;
                                case "1":

                                    figure = new JDLine();
                                    switch (gs.ShapeType)
                                    {
                                        case GIS.TGIS_ShapeType.Point:
                                        case GIS.TGIS_ShapeType.MultiPoint:
                                            figure = new JDPoint();
                                            break;
                                        case GIS.TGIS_ShapeType.Arc:
                                            figure = new JDLine();
                                            break;
                                        case GIS.TGIS_ShapeType.Polygon:
                                            figure = new JDPolygon();
                                            break;
                                        default:
                                            break;
                                    }

                                    break;
                                case "2":
                                    figure = new JDRectangle();
                                    GetBoundingBoxFromExtent(gs, (JDRectangle)figure);
                                    break;
                                default:
                                    figure = new JDPolygon();
                                    break;
                            }
                        }
                        else
                        {
                            figure = new JDPolygon();
                        }

                        List<DoublePoint> refList = new List<DoublePoint>();
                        for (int i = 0; i < gs.GetNumParts(); i++)
                        {
                            for (int j = 0; j < gs.GetPartSize(i); j++)
                            {
                                DoublePoint r = new DoublePoint(gs.GetPoint(i, j).X, gs.GetPoint(i, j).Y);
                                refList.Add(r);
                            }
                        }

                        figure.MapPoints = refList;
                        figure.ScreenPointsChanged = false;
                        if (this.GetAttributeByName("PolygonType") != null)
                        {
                            figure.AddAttribute("FlagSessionLayerErid", (Guid)gs.GetField("FlagSessionLayerErid"));
                        }
                        else
                        {
                            double value = Convert.ToDouble(gs.GetField(attributeName), CultureInfo.InvariantCulture);
                            figure.AddAttribute(attributeName, value);
                        }

                        figure.Fill = true;
                        gl.Add(figure);
                    }

                    layerVector.MoveNext();
                }

                layerVector.Unlock();
            }

            //set the last shape to be not selectable
            if (UseQueryCriteria && gl.Count > 0)
            {
                gl[gl.Count - 1].IsSelectable = false;
            }

            return gl;
        }

        private static void GetBoundingBoxFromExtent(GIS.TGIS_Shape shape, JDRectangle rectangle)
        {
            List<DoublePoint> pointList = new List<DoublePoint>(5);

            double xMin = Convert.ToDouble(shape.GetField("ShapeXMin"), CultureInfo.InvariantCulture);
            double xMax = Convert.ToDouble(shape.GetField("ShapeXMax"), CultureInfo.InvariantCulture);
            double yMin = Convert.ToDouble(shape.GetField("ShapeYMin"), CultureInfo.InvariantCulture);
            double yMax = Convert.ToDouble(shape.GetField("ShapeYMax"), CultureInfo.InvariantCulture);

            DoublePoint point = new DoublePoint(xMin, yMin);
            pointList.Add(point);
            pointList.Add(new DoublePoint(xMin, yMax));
            pointList.Add(new DoublePoint(xMax, yMax));
            pointList.Add(new DoublePoint(xMax, yMin));
            pointList.Add(point);

            rectangle.BoundingRectangleMapPoints = pointList;
        }

        /// <summary>
        /// Gets if the given layer has shapes
        /// </summary>
        public bool HasShapes
        {
            get { return GetFirstShape() != null; }
        }

        public ArrayList GetDistinctRates(ISpatialValueMetaData spatialValue)
        {

            List<ISpatialFilter> scopeFilter = new List<ISpatialFilter>();
            scopeFilter.Add(this.Moniker.Scope);
            SpatialDataTable table = _layerData.SelectDistinct(spatialValue.ColumnName, scopeFilter, null);
            ArrayList datalist = new ArrayList();
            foreach (SpatialRow row in table.Rows)
            {
                object valueRow = row[0];
                if (_layerData.Columns[spatialValue.ColumnName].DataType == typeof(double)
                    || _layerData.Columns[spatialValue.ColumnName].DataType == typeof(float))
                {
                    if (row[0] != null)
                    {
                        double valueInDouble = Convert.ToDouble(valueRow);
                        valueRow = new VariableNumber(this.Representation, new BaseNumber(valueInDouble, spatialValue.SourceUnitOfMeasure));
                    }
                    else
                    {
                        valueRow = null;
                    }
                }

                datalist.Add(valueRow);
            }

            return datalist;
        }

        /// <summary>
        /// Gets the /calculates the area of the first shape in the given layer.
        /// </summary>
        public VariableNumber FieldArea
        {
            get
            {
                IGisShape shape;
                double area;
                shape = this.GetFirstShape();
                area = shape != null ? shape.Area : 0;

                return new VariableNumber("vrSpatialFieldArea", UnitSystemManager.Instance.UnitOfMeasures["m2"], area,
                    PreferenceManager.Instance.UserPreferences.UnitOfMeasureSystem);
            }
        }
        /// <summary>
        /// Creates a new GIS layer
        /// </summary>
        public void Create()
        {
            this._layer = new GIS.TGIS_LayerVector();
            this._layer.Active = false;
            ((GIS.TGIS_LayerVector)this._layer).UseRTree = true;
            ((GIS.TGIS_LayerVector)this._layer).PaintShape += new GIS.TGIS_PaintShapeEvent(this.GisLayerBasePaintShape);
            this._layer.Open();
            this._layer.Lock();
        }

        /// <summary>
        /// Opens a layer given a layer moniker
        /// </summary>
        /// <param name="moniker"> The moniker used to identify the layer</param>
        public void Open(ILayerMoniker moniker)
        {
            if (null == moniker)
            {
                ExceptionManager.Throw(new ArgumentNullException("Moniker"));
            }

            this._moniker = moniker;
            this._moniker.Representation = this.Representation;
            _projection = null;

            if (moniker.Source == LayerSource.File)
            {
                try
                {
                    this.OpenFileLayer(moniker.FilePath);
                    if (this._layer != null)
                    {
                        this._layer.Open();
                    }
                }
                catch (GIS.EGIS_Exception)
                {
                    this._layer = null;
                    File.Delete(moniker.FilePath);
                    ExceptionManager.Show(new Exception(Strings.FileNotProcessed));
                }
            }
            else if (moniker.Source == LayerSource.Database)
            {
                _projection = _moniker.Projection;
                Create();
            }
        }

        /// <summary>
        /// Closes the layer
        /// </summary>
        public void CloseLayer()
        {
            if (this._layer != null)
            {
                this._layer.Destroy();
                this._layer = null;
            }

            _attributeCollection = null;
            _currentShape = null;
            _labelAttributeName = null;
            _layerData = null;
            _moniker = null;
            _parentLogicalLayer = null;
            _projection = null;
            _representation = null;
            _style = null;
        }

        /// <summary>
        /// Saves the layer as a shape file
        /// </summary>
        public void Save()
        {
            if (this._layer != null)
            {
                this.SaveLayerData(null);
            }
        }

        /// <summary>
        /// Saves the layer to a new location
        /// </summary>
        /// <param name="moniker"> The new location of the file; should be of GIS the file type</param>
        public void SaveAs(ILayerMoniker moniker)
        {
            if (null == moniker)
            {
                ExceptionManager.Throw(new ArgumentNullException("Moniker"));
            }

            // can't really save as the same type of layer "in place" because
            // TGIS does not lock the file, and we actually destroy it in the
            // process of SaveAll, so that must be avoided.

            if (null != this._moniker)
            {
                if (moniker.Source == this._moniker.Source &&
                        0 == string.Compare(moniker.FilePath, this._moniker.FilePath, true, CultureInfo.InvariantCulture) &&
                        0 == string.Compare(moniker.Name, this._moniker.Name, true, CultureInfo.InvariantCulture) &&
                        moniker.Id == this._moniker.Id)
                {
                    this.Save();
                    return;
                }
            }

            if (moniker.Source == LayerSource.File)
            {
                GIS.TGIS_LayerVector newlayer = new GIS.TGIS_LayerSHP();
                newlayer.Path = moniker.FilePath;
                newlayer.Name = this.Layer.Name;

                newlayer.ImportLayer(this.Layer as GIS.TGIS_LayerVector, GIS.TGIS_Utils.GisWholeWorld(), GIS.TGIS_ShapeType.Unknown, string.Empty, false);
            }
            else if (moniker.Source == LayerSource.Database)
            {
                this._moniker = moniker;
                this.Save();
                this.StoreProjection();
            }
        }

        /// <summary>
        /// Updates the layer to the spatial data manager
        /// </summary>
        public void Update(DeleteOldDataMethod deleteOldDataMethod)
        {
            if (this._layer != null)
            {
                this.SaveLayerData(deleteOldDataMethod);
            }
        }

        /// <summary>
        /// Determines if the bounding boxes for this and other gis layers
        /// are overlapping.
        /// </summary>
        /// <param name="layer">Layer containing bounding box to be matched with this layer</param>
        /// <returns>true if bounds match, false if bounds do not match</returns>
        public bool CompareExtents(IGisLayerBase layer)
        {
            GIS.TGIS_Extent vector1 = ((GisLayerBase)layer).Layer.Extent;
            GIS.TGIS_Extent vector2 = this.Layer.Extent;

            GIS.TGIS_Extent vector3 = GIS.TGIS_Utils.GisCommonExtent(vector1, vector2);

            return vector3.XMax != 0 && vector3.XMin != 0 && vector3.YMax != 0 && vector3.YMin != 0;
        }

        /// <summary>
        /// Gets the IGisAttribute object given the attribute name.
        /// </summary>
        /// <param name="attributeName">Name of the attribute.</param>
        public IGisAttribute GetAttributeByName(string attributeName)
        {
            IGisAttribute attribute = null;
            if (this.AttributeCollection != null && attributeName != null)
            {
                foreach (IGisAttribute searchedAttribute in this.AttributeCollection)
                {
                    if (0 == string.Compare(searchedAttribute.Name, attributeName, true, CultureInfo.InvariantCulture))
                    {
                        attribute = searchedAttribute;
                        break;
                    }
                }
            }

            return attribute;
        }

        /// <summary>
        /// Adss new attribute to the shape file
        /// </summary>
        /// <param name="attrName">Name of the attribute</param>
        /// <param name="attrType">Type of attribute</param>
        public void AddAttribute(string attrName, Type attrType)
        {
            AddAttribute(this._layer, attrName, attrType);
        }

        /// <summary>
        /// removes the attribute from the shape file
        /// </summary>
        /// <param name="attrName">Name of the attribute</param>
        public void RemoveAttribute(string attrName)
        {
            RemoveAttribute(this._layer, attrName);
        }

        /// <summary>
        /// Creates a new shape
        /// </summary>
        /// <param name="shapeType">The shape type</param>
        /// <returns>GIS shape object</returns>
        public IGisShape CreateShape(GisShapeType shapeType)
        {
            IGisShape shape = null;
            if (this._layer != null)
            {
                GIS.TGIS_ShapeType tgisShapeType = GisShape.ToObdatecShapeType(shapeType);
                GIS.TGIS_LayerVector v = this._layer as GIS.TGIS_LayerVector;
                if (null != v)
                {
                    GIS.TGIS_Shape tgisShape = v.CreateShape(tgisShapeType);
                    if (tgisShape != null)
                    {
                        shape = new GisShape(tgisShape, this);
                    }
                }
            }

            return shape;
        }

        /// <summary>
        /// Locks the Layer.
        /// </summary>
        public void Lock()
        {
            this.Layer.Lock();
        }

        /// <summary>
        /// Unlocks the layer.
        /// </summary>
        public void Unlock()
        {
            this.Layer.Unlock();
        }

        /// <summary>
        /// Adds a new shape by making a copy
        /// </summary>
        /// <param name="shape">The shape to add</param>
        /// <returns>The new shape</returns>
        public IGisShape AddShape(IGisShape shape)
        {
            GIS.TGIS_Shape copyShape = ((GisShape)shape).Shape;
            if (copyShape != null)
            {
                try
                {
                    copyShape = ((GIS.TGIS_LayerVector)this.Layer).AddShape(copyShape, false);
                }
                catch (Exception exception)
                {
#if DEBUG
                    Console.WriteLine(exception.Message);
#endif
                }
            }

            return new GisShape(copyShape, this);
        }

        /// <summary>
        /// Reverses the shapes order i.e the shapes will be inserted in the reversed order into the layer.
        /// </summary>
        public void ReverseShapeOrder()
        {
            if (this._layer != null)
            {
                GIS.TGIS_LayerVector sourceLayer = (GIS.TGIS_LayerVector)this.Layer;

                int shapeCount = sourceLayer.GetLastUid();
                List<GIS.TGIS_Shape> shapeList = new List<GIS.TGIS_Shape>(shapeCount);
                sourceLayer.MoveFirst(this.Layer.Extent, string.Empty, null, string.Empty, true);
                while (!sourceLayer.Eof())
                {
                    GIS.TGIS_Shape currentShape = sourceLayer.Shape();
                    shapeList.Add(currentShape);
                    sourceLayer.MoveNext();
                }

                GIS.TGIS_LayerVector destinationLayer = new GIS.TGIS_LayerVector();
                destinationLayer.ImportStructure(sourceLayer);
                for (int i = shapeList.Count - 1; i >= 0; i--)
                {
                    destinationLayer.AddShape(shapeList[i], true);
                }

                this._layer.Destroy();
                this._layer = null;
                this._layer = destinationLayer;
            }
        }

        /// <summary>
        /// Gets the shape defined by the shape Id
        /// </summary>
        /// <param name="shapeId">The given shape Id</param>
        /// <returns>A Shape</returns>
        public IGisShape GetShape(int shapeId)
        {
            GisShape shape = null;
            GIS.TGIS_LayerVector v = this._layer as GIS.TGIS_LayerVector;
            GIS.TGIS_Shape tgisShape = null == v ? null : v.GetShape(shapeId);
            if (tgisShape != null)
            {
                shape = new GisShape(tgisShape, this);
            }

            return shape;
        }

        /// <summary>
        /// Gets the shapes of which a given attribute falls in a given range.
        /// </summary>
        public List<IGisShape> GetShape(string attribute, double minValue, double maxValue)
        {
            List<IGisShape> shapeList = new List<IGisShape>();
            GIS.TGIS_LayerVector v = this._layer as GIS.TGIS_LayerVector;
            GIS.TGIS_Shape shape = v == null ? null : v.FindFirst(GIS.TGIS_Utils.GisWholeWorld(),
                string.Format("{0} >='{1}' AND {0} < '{2}'", attribute, minValue, maxValue));
            while (shape != null)
            {
                shapeList.Add(new GisShape(shape, this));
                shape = v.FindNext();
            }

            return shapeList;
        }

        /// <summary>
        /// Gets the shape of which a given attribute has a given value
        /// </summary>
        public IGisShape GetShape(string attribute, object value)
        {
            GisShape shape = null;
            string expression = string.Format("{0}='{1}'", attribute, value);
            GIS.TGIS_LayerVector v = this._layer as GIS.TGIS_LayerVector;
            GIS.TGIS_Shape tgisShape = v == null ? null : v.FindFirst(GIS.TGIS_Utils.GisWholeWorld(), expression);
            if (tgisShape != null)
            {
                shape = new GisShape(tgisShape, this);
            }

            return shape;
        }

        /// <summary>
        /// Locates the first visible shape that is near the given x, y. Locates the first
        /// visible shape. Shape MUST have precision defined!
        /// </summary>
        /// <param name="x">The X coordinate to search for</param>
        /// <param name="y">The Y coordinate to search for</param>
        /// <returns>The shape found on the given search; Null when no shape found</returns>
        public IGisShape GetShape(double x, double y)
        {
            return this.GetShape(x, y, true);
        }

        /// <summary>
        /// Locates the first visible or hidden shape that is near the given x, y . Locates the
        /// first matching visible shape on first try. Then tries to locate first matching hidden
        /// shape. Shape MUST have precision defined!
        /// </summary>
        /// <param name="x">The X coordinate to search for</param>
        /// <param name="y">The Y coordinate to search for</param>
        /// <param name="precision">The precision of search</param>
        /// <returns>The shape found on the given search; Null when no shape found.</returns>
        public IGisShape GetShape(double x, double y, double precision)
        {
            return this.GetShape(x, y, false, precision);
        }

        /// <summary>
        /// Locates the first visible or hidden shape that is near the given x, y . Locates the
        /// first matching visible shape on first try. Then tries to locate first matching hidden
        /// shape
        /// </summary>
        /// <param name="x">The X coordinate to search for</param>
        /// <param name="y">The Y coordinate to search for</param>
        /// <param name="visible">If true, visible shapes will be returned</param>
        /// <returns>The shape found on the given search; Null when no shape found</returns>
        public IGisShape GetShape(double x, double y, bool visible)
        {
            return this.GetShape(x, y, visible, null);
        }

        public IGisShape GetShape(double x, double y, bool visible, double? precision)
        {
            GIS.TGIS_LayerVector layer = this._layer as GIS.TGIS_LayerVector;

            if (layer == null)
            {
                return null;
            }

            GIS.TGIS_Point p;
            p = new GIS.TGIS_Point();
            p.X = x;
            p.Y = y;

            if (!precision.HasValue)
            {
                precision = 0.000005;
            }

            GIS.TGIS_Shape shape = layer.Locate(p, precision.Value, visible);
            if (shape == null)
            {
                shape = layer.Locate(p, precision.Value, !visible);
            }

            if (shape == null)
            {
                return null;
            }

            return new GisShape(shape, this);
        }

        /// <summary>
        /// Gets the first shape.
        /// REMARKS:	An item of the given class should be destroyed externally. After the shape
        /// is destroyed, then you can request the next shape. It is not recommended to use manual
        /// cycle with FindFirst/FindNext without any condition. Otherwise, you will get all shapes
        /// on the layer.
        /// </summary>
        /// <returns>The first shape that is available in the layer.</returns>
        public IGisShape GetFirstShape()
        {
            GisShape shape = null;
            GIS.TGIS_LayerVector layervector = this._layer as GIS.TGIS_LayerVector;
            GIS.TGIS_Shape tgisShape = layervector == null ? null : layervector.FindFirst(this._layer.Extent, string.Empty, null, string.Empty, true);
            if (tgisShape != null)
            {
                shape = new GisShape(tgisShape, this);
            }

            return shape;
        }

        /// <summary>
        /// Gets the Next Shape in the Layer from the GetFirstShape method call.
        /// </summary>
        /// <returns>Reference to the IGisShape object which is the next shape in the layer</returns>
        public IGisShape GetNextShape()
        {
            GisShape shape = null;
            GIS.TGIS_LayerVector v = this._layer as GIS.TGIS_LayerVector;
            GIS.TGIS_Shape tgisShape = v == null ? null : v.FindNext();
            if (tgisShape != null)
            {
                shape = new GisShape(tgisShape, this);
            }

            return shape;
        }

        /// <summary>
        /// Gets the first shape in the given bounding box
        /// </summary>
        /// <param name="minX">Minimum X coordinate</param>
        /// <param name="minY">Minimum Y coordinate</param>
        /// <param name="maxX">Minimum X coordinate</param>
        /// <param name="maxY">Minimum Y coordinate</param>
        /// <returns>Reference to the IGisShape object found in the given layer falling in the bounding box defined by the parameters passed.</returns>
        public IGisShape GetFirstShape(double minX, double minY, double maxX, double maxY)
        {
            GisShape returnShape = null;
            GIS.TGIS_LayerVector layervector = this._layer as GIS.TGIS_LayerVector;
            GIS.TGIS_Extent extent;
            extent = new GIS.TGIS_Extent();
            extent.XMin = minX;
            extent.XMax = maxX;
            extent.YMin = minY;
            extent.YMax = maxY;
            GIS.TGIS_Shape shape = layervector == null ? null : layervector.FindFirst(extent, string.Empty, null, string.Empty, true);
            if (null != shape)
            {
                returnShape = new GisShape(shape, this);
            }

            return returnShape;
        }

        /// <summary>
        /// Gets the first shape containing the attribute value
        /// </summary>
        public IGisShape GetFirstShape(string attribute, string value)
        {
            GisShape returnShape = null;
            GIS.TGIS_LayerVector layervector = this._layer as GIS.TGIS_LayerVector;
            GIS.TGIS_Shape shape = layervector == null ? null : layervector.FindFirst(this.Layer.Extent, attribute + "=" + value);
            if (shape != null)
            {
                returnShape = new GisShape(shape, this);
            }

            return returnShape;
        }

        /// <summary>
        /// Refreshes the layer.
        /// </summary>
        public void Refresh()
        {
            GIS.TGIS_LayerVector layervector = this._layer as GIS.TGIS_LayerVector;
            if (layervector != null)
            {
                layervector.InvalidateScope(string.Empty, string.Empty, true);
            }
        }

        /// <summary>
        /// Exports the given shape file to the file location given by the user.
        /// Will fail if the file path passed does not exist
        /// </summary>
        /// <returns>Reference to the file path of the new shape file created on the given location</returns>
        public string ExportAsShapeFile(string basepath)
        {
            DirectoryInfo exportDir = Directory.CreateDirectory(basepath);

            GIS.TGIS_LayerSHP layerShape = new GIS.TGIS_LayerSHP();
            string dstPath = Path.Combine(exportDir.FullName, this._moniker.Name);
            dstPath = Path.ChangeExtension(dstPath, ".shp"); // create a new destination shape file path
            layerShape.Path = dstPath;
            layerShape.ImportLayer(this._layer as GIS.TGIS_LayerVector, this._layer.Extent, GIS.TGIS_ShapeType.Unknown, string.Empty, true);
            return layerShape.Path;
        }

        /// <summary>
        /// Exports the shapefile to the given destination path with the new attributes added and values assigned.
        /// </summary>
        public void ExportAsShapeFile(string filePath, List<IGisAttribute> newAttributes, AttributeValueProvider attributeValueprovider)
        {
            GIS.TGIS_LayerSHP outputLayer = new GIS.TGIS_LayerSHP();
            outputLayer.Path = filePath;
            if (newAttributes != null)
            {
                foreach (IGisAttribute attribute in newAttributes)
                {
                    switch (attribute.Type)
                    {
                        case AttributeType.Double: // base layer's attributes depend on data upload type
                            outputLayer.AddField(attribute.Name, GIS.TGIS_FieldType.Float, 0, 0);
                            break;
                        case AttributeType.Boolean:
                            AddAttribute(outputLayer, attribute.Name, typeof(bool));
                            break;
                        case AttributeType.DateTime:
                            AddAttribute(outputLayer, attribute.Name, typeof(DateTime));
                            break;
                        case AttributeType.Integer:
                            AddAttribute(outputLayer, attribute.Name, typeof(Int32));
                            break;
                        case AttributeType.String:
                            outputLayer.AddField(attribute.Name, GIS.TGIS_FieldType.String, 256, 0);
                            break;
                    }
                }
            }

            outputLayer.ImportLayer(this._layer as GIS.TGIS_LayerVector, this._layer.Extent, GIS.TGIS_ShapeType.Unknown, string.Empty, true);
            outputLayer.Open();
            outputLayer.MoveFirst(outputLayer.Extent, string.Empty, null, string.Empty, true);

            if (null != newAttributes)
            {
                while (!outputLayer.Eof())
                {
                    GIS.TGIS_Shape shape = outputLayer.Shape().MakeEditable();
                    foreach (IGisAttribute attribute in newAttributes)
                    {
                        IGisShape gisShape = new GisShape(shape, this);

                        // pass the current shape properties to provider function.
                        object val = attributeValueprovider(gisShape, attribute.Name);
                        shape.SetField(attribute.Name, val);
                    }

                    outputLayer.MoveNext();
                }
            }

            outputLayer.SaveAll();
        }

        /// <summary>
        /// Deletes a shape given the shape id
        /// </summary>
        /// <param name="shapeId">Id of the shape to delete</param>
        public void DeleteShape(int shapeId)
        {
            GIS.TGIS_LayerVector layervector = this._layer as GIS.TGIS_LayerVector;
            GIS.TGIS_Shape shape = layervector == null ? null : layervector.GetShape(shapeId);
            if (shape != null)
            {
                layervector.Delete(shape.Uid);
            }
        }

        /// <summary>
        /// hatches a line over a boundary vector layer  i.e creates a grid map of the
        /// layer defining the start and end coordinates of the hatch line and the offset
        /// </summary>
        /// <param name="xA">Start X</param>
        /// <param name="yA">Start Y</param>
        /// <param name="xB">End X</param>
        /// <param name="yB">End Y</param>
        /// <param name="step">Offset to be given between the two lines being hatched</param>
        /// <param name="color">Color of the hatch lines</param>
        /// <param name="width">Width of the hatch lines</param>
        /// <returns>The hatched layer</returns>
        public IGisLayerBase Hatch(double xA, double yA, double xB, double yB, double step, Color color, int width)
        {
            GisLayerBase hatchedLayer = new GisLayerBase();
            GIS.TGIS_Shape shapeBndr = this._layer is GIS.TGIS_LayerVector ? ((GIS.TGIS_LayerVector)this._layer).GetShape(1) : null;
            GIS.TGIS_LayerAbstract lbHatchLayer;
            if (shapeBndr != null)
            {
                // get bounding box of boundary shape
                GIS.TGIS_Extent ext = shapeBndr.Extent;
                double xBMin = ext.XMin;
                double xBMax = ext.XMax;
                double yBMin = ext.YMin;
                double yBMax = ext.YMax;

                // create virual layer for hatch lines. other solutions may be better,
                // but this works well.
                GIS.TGIS_LayerVector vlay = new GIS.TGIS_LayerVector();
                vlay.Open();

                // initial line for hatch
                GIS.TGIS_Shape iShape = vlay.CreateShape(GIS.TGIS_ShapeType.Arc);
                iShape.Lock(GIS.TGIS_Lock.Extent);
                iShape.AddPart();
                iShape.AddPoint(GIS.TGIS_Utils.GisPoint(xA, yA));
                iShape.AddPoint(GIS.TGIS_Utils.GisPoint(xB, yB));
                iShape.Unlock();

                double yvect = yB - yA;
                double xvect = xA - xB;
                double scalar = xB * yA - xA * yB;
                double length = System.Math.Sqrt(yvect * yvect + xvect * xvect);

                double[,] pt = new double[4, 2];
                GIS.TGIS_Topology topology = new GIS.TGIS_Topology();

                // create layer for hatch lines
                hatchedLayer.Create();
                GIS.TGIS_LayerVector lvHatch = (GIS.TGIS_LayerVector)hatchedLayer.Layer;

                // create abstract layer for legend
                lbHatchLayer = new GIS.TGIS_LayerVector();
                lbHatchLayer.ParamsList.Selected = 0;
                GIS.TGIS_ParamsSectionVector prm = (GIS.TGIS_ParamsSectionVector)lbHatchLayer.Params;

                // initialize hatch section
                prm.Line.Color = color;

                // initialize tags for additional preperties
                prm.Line.Width = width;

                for (int sign = -1; sign <= 1; sign += 2)
                {
                    int i = sign < 0 ? 0 : 1;
                    while (true)
                    {
                        double offset = sign * step * i;
                        double scalarOffset = scalar - offset * length;
                        // find the 4 points where the line y = m.x + b enters the rectangle
                        pt[0, 0] = xBMin;
                        pt[0, 1] = -(yvect * xBMin + scalarOffset) / xvect;
                        pt[1, 0] = -(xvect * yBMax + scalarOffset) / yvect;
                        pt[1, 1] = yBMax;
                        pt[2, 0] = xBMax;
                        pt[2, 1] = -(yvect * xBMax + scalarOffset) / xvect;
                        pt[3, 0] = -(xvect * yBMin + scalarOffset) / yvect;
                        pt[3, 1] = yBMin;

                        // create the line
                        GIS.TGIS_Shape shpHatch = vlay.CreateShape(GIS.TGIS_ShapeType.Arc);
                        shpHatch.Lock(GIS.TGIS_Lock.Extent);
                        shpHatch.AddPart();

                        int numValid = 0; // for counting number of points inside rectangle
                        for (int u = 0; u <= 3; u++)
                        {
                            if (!double.IsNaN(pt[u, 0]) && !double.IsNaN(pt[u, 1]) && pt[u, 0] >= xBMin && pt[u, 0] <= xBMax && pt[u, 1] >= yBMin && pt[u, 1] <= yBMax)
                            {
                                numValid++; // increment number of line points in rectangle
                                if (numValid <= 2)
                                {
                                    shpHatch.AddPoint(GIS.TGIS_Utils.GisPoint(pt[u, 0], pt[u, 1]));
                                }
                            }
                        }

                        if (numValid < 2)
                        {
                            break; // break if less than 2 points are within rectangle
                        }

                        shpHatch.Unlock();

                        // overlay
                        GIS.TGIS_Shape shpResult = topology.Intersection(shapeBndr, shpHatch, false);
                        if (shpResult != null)
                        {
                            lvHatch.AddShape(shpResult, false);
                        }

                        i++;
                    }
                }

                // release topology
                topology.Free();
            }

            // if something goes wrong with the hatch, return null
            return hatchedLayer.Layer != null ? hatchedLayer : null;
        }

        /// <summary>
        /// Adds a label to shape file
        /// </summary>
        /// <param name="label">Label to be added</param>
        /// <param name="position">Label's position</param>
        /// <param name="alignment">Label's alignment</param>
        public void AddLabel(string label, LabelPosition position, LabelAlignment alignment)
        {
            GIS.TGIS_LayerVector lv = (GIS.TGIS_LayerVector)this._layer;
            lv.ParamsList.Selected = 0;
            GIS.TGIS_ParamsSectionVector vec = lv.Params;
            vec.Labels.Value = label;
            vec.Labels.Alignment = GisLayerStyle.GetLabelAlignment(alignment);
            vec.Labels.Position = GisLayerStyle.GetLabelPosition(position);
        }

        /// <summary>
        /// Prints the shape details in the layer
        /// </summary>
        public void DumpLayer()
        {
            DumpLayer(this.Layer as GIS.TGIS_LayerVector);
        }

        /// <summary>
        /// Prints the shape details in a layer
        /// </summary>
        /// <param name="lv">The layer to print out</param>
        [CLSCompliant(false)]
        public void DumpLayer(GIS.TGIS_LayerVector lv)
        {
            if (lv != null)
            {
                int shapeCount = 0;
                lv.MoveFirst(this.Layer.Extent, string.Empty, null, string.Empty, true);
                Console.WriteLine("\t\t Dumping Physical Layer : {0}", this.Name);

                while (!lv.Eof())
                {
                    shapeCount++;
                    GIS.TGIS_Shape shape = lv.Shape();

                    Console.WriteLine("\t\t\t Shapes Id is: {0} and type is: {1}", shape.Uid, shape.ShapeType);
                    GIS.TGIS_Extent ext = shape.Extent;
                    Console.WriteLine("\t\t\t Shape Extent is: Xmin = {0}, Ymin = {1}, Xmax = {2}, Ymax = {3}", ext.XMin, ext.YMin, ext.XMax, ext.YMax);

                    GisShape.DumpShape(shape);

                    lv.MoveNext();
                }

                Console.WriteLine("\t\t Layer named {0} has {1} number of shapes in it.", this.Name, shapeCount);
            }
        }

        /// <summary>
        /// Sets the Rate for ranges for a given attribute name provided for all shapes in the layer which falls
        /// in the min & max values provided
        /// </summary>
        /// <param name="attrName">The attribute for which the rate has to be set</param>
        /// <param name="val1">Min value of the range</param>
        /// <param name="val2">Max value of the range</param>
        /// <param name="rateAttrName">The rate attribute for the layer.This will be always Rate throughout the system but since
        /// this is a generic DLL the rate attribute is passed as a parameter</param>
        /// <param name="val3">The value to be set to be that of Rate for all shapes that falls between the min and max values passed</param>
        public void SetRangeRate(string attrName, object val1, object val2, string rateAttrName, object val3)
        {
            GIS.TGIS_LayerVector layervector = (GIS.TGIS_LayerVector)this.Layer;
            layervector.Open();
            layervector.Lock();
            layervector.MoveFirst(this.Layer.Extent, string.Empty, null, string.Empty, true);
            while (!layervector.Eof())
            {
                GIS.TGIS_Shape shape = layervector.Shape();
                shape = shape.MakeEditable();
                if (shape.GetField(attrName) != null && Convert.ToDouble(shape.GetField(attrName), CultureInfo.CurrentCulture) >= Convert.ToDouble(val1, CultureInfo.CurrentCulture) && Convert.ToDouble(shape.GetField(attrName), CultureInfo.CurrentCulture) <= Convert.ToDouble(val2, CultureInfo.CurrentCulture))
                {
                    shape.SetField(rateAttrName, val3);
                }

                layervector.MoveNext();
            }

            layervector.Unlock();
        }

        /// <summary>
        /// Sets the value for the given assigned rate for the given filter expression for the shapes in the given layer
        /// </summary>
        /// <param name="filterAttribute">Attribute for which the match has to be made</param>
        /// <param name="filterValue">The value to be matched</param>
        /// <param name="assignedAttribute">The attribute for which the rate has to be set in the given shape for all shapes matching the filter criteria</param>
        /// <param name="assignedValue">The value to be set for the assigned attribute for all values matching the filter criteria</param>
        public void SetRate(string filterAttribute, object filterValue, string assignedAttribute, double assignedValue)
        {
            bool layerHasRateAssigned = false;
            if (this.GetAttributeByName("RateAssigned") != null)
            {
                layerHasRateAssigned = true;
            }

            GIS.TGIS_LayerVector layervector = (GIS.TGIS_LayerVector)this.Layer;
            layervector.Open();
            layervector.Lock();
            layervector.MoveFirst(this.Layer.Extent, string.Empty, null, string.Empty, true);
            while (!layervector.Eof())
            {
                GIS.TGIS_Shape shape = layervector.Shape();
                shape = shape.MakeEditable();
                if (layerHasRateAssigned)
                {
                    if (Convert.ToBoolean(shape.GetField("RateAssigned")))
                    {
                        layervector.MoveNext();
                        continue;
                    }
                }

                if ((shape.GetField(filterAttribute) != null) && (0 == string.Compare(shape.GetField(filterAttribute).ToString(), filterValue.ToString(), true, CultureInfo.InvariantCulture)))
                {
                    shape.SetField(assignedAttribute, assignedValue);
                    if (layerHasRateAssigned)
                    {
                        shape.SetField("RateAssigned", true);
                    }
                }

                layervector.MoveNext();
            }

            layervector.Unlock();
        }

        /// <summary>
        /// sets the rate for the given layer and changes the shape color to the given color for the
        /// shapes that falls in the filter criteria
        /// </summary>
        /// <param name="attrName">The attribute for which the matching has to happen</param>
        /// <param name="val1">The value to be matched</param>
        /// <param name="rateAttrName">This will be always Rate throughout the system but since
        /// this is a generic DLL the rate attribute is passed as a parameter</param>
        /// <param name="val2">The valure to be set as a rate for all shapes that falls in the matching criteria</param>
        /// <param name="shapeColor">Color which has to be set for all shapes that falls in the match criteria</param>
        public void SetRate(string attrName, object val1, string rateAttrName, object val2, Color shapeColor)
        {
            GIS.TGIS_LayerVector layervector = (GIS.TGIS_LayerVector)this.Layer;
            layervector.Open();
            layervector.Lock();
            layervector.MoveFirst(this.Layer.Extent, string.Empty, null, string.Empty, true);
            while (!layervector.Eof())
            {
                GIS.TGIS_Shape shape = layervector.Shape();
                shape = shape.MakeEditable();
                if ((shape.GetField(attrName) != null) && (0 == string.Compare(shape.GetField(attrName).ToString(), val1.ToString(), true, CultureInfo.InvariantCulture)))
                {
                    shape.SetField(rateAttrName, val2);
                    shape.Params.Area.Color = shapeColor;
                }

                layervector.MoveNext();
            }

            layervector.Unlock();
        }

        /// <summary>
        /// To remove the layer scope
        /// </summary>
        public void RemoveScope()
        {
            ((GIS.TGIS_LayerVector)_layer).Scope = string.Empty;
        }

        /// <summary>
        /// To reset the layer scope
        /// </summary>
        public void ResetScope()
        {
            ((GIS.TGIS_LayerVector)_layer).Scope = _moniker.Scope.FilterClause;
        }

        /// <summary>
        /// read all shape information
        /// </summary>
        public SpatialDataTable GetAsDataTable()
        {
            SpatialDataTable dataTable = new SpatialDataTable();
            foreach (GisAttribute attr in AttributeCollection)
            {
                dataTable.Columns.Add(attr.Name, attr.SystemType);
            }
            try
            {
                GisLayerBase layer = this.UnProjectLayer();

                dataTable.Columns.Add("Geometry", typeof(byte[]));
                GIS.TGIS_LayerVector lv = (GIS.TGIS_LayerVector)layer.Layer;
                lv.MoveFirst(lv.Extent);
                dataTable.BeginLoadData();
                while (!lv.Eof())
                {
                    GIS.TGIS_Shape shape = lv.Shape();
                    SpatialRow spatialRow = dataTable.NewRow();
                    object wkb = null;
                    shape.ExportToWKB(ref wkb);
                    byte[] byteValue = (byte[])wkb;
                    spatialRow["Geometry"] = byteValue;

                    foreach (IGisAttribute attribute in this._attributeCollection)
                    {
                        if (0 == string.Compare(attribute.Name, "OriginalUID", true, CultureInfo.InvariantCulture))
                        {
                            spatialRow[attribute.Name] = shape.Uid;
                        }
                        else
                        {
                            spatialRow[attribute.Name] = shape.GetField(attribute.Name);
                        }
                    }
                    lv.MoveNext();
                }
                dataTable.EndLoadData();
            }
            catch (GIS.EGIS_Exception ex)
            {

                ExceptionManager.Throw(new InvalidBoundaryDataException(ex));

            }
            _layerData = dataTable;
            return _layerData;
        }

        #endregion

        #region Interfaces.ISpatialShapeLayer members

        Interfaces.SpatialLayerType RallaRia.GISGeneral.Interfaces.ISpatialLayer.SpatialLayerType
        {
            get { return Interfaces.SpatialLayerType.Shape; }
        }

        Interfaces.ISpatialExtent RallaRia.GISGeneral.Interfaces.ISpatialLayer.Extent
        {
            get { return new SpatialExtent(this.Projection.UnProjectExtent(this.GISExtent)); }
        }

        public long ShapeCount
        {
            get
            {
                GIS.TGIS_LayerVector lv = this._layer as GIS.TGIS_LayerVector;
                if (lv != null)
                {
                    return lv.Items.Count;
                }

                return 0;
            }
        }

        public Interfaces.SpatialShapeLayerType ShapeLayerType
        {
            get
            {
                Interfaces.SpatialShapeLayerType result = Interfaces.SpatialShapeLayerType.MultiPolygon;

                if (this._layer is GIS.TGIS_LayerVector)
                {
                    GIS.TGIS_ShapeType type = ((GIS.TGIS_LayerVector)this._layer).DefaultShapeType;
                    switch (type)
                    {
                        case GIS.TGIS_ShapeType.Point:
                        case GIS.TGIS_ShapeType.MultiPoint:
                            result = Interfaces.SpatialShapeLayerType.Point;
                            break;
                        case GIS.TGIS_ShapeType.Arc:
                            result = Interfaces.SpatialShapeLayerType.Line;
                            break;
                        case GIS.TGIS_ShapeType.Polygon:
                            result = Interfaces.SpatialShapeLayerType.MultiPolygon;
                            break;
                    }

                    return result;
                }

                return Interfaces.SpatialShapeLayerType.MultiPolygon;
            }
        }

        public Interfaces.IShape CurrentShape
        {
            get
            {
                return _currentShape;
            }
        }

        public bool MoveToNextShape()
        {
            _currentShape = null;

            GIS.TGIS_LayerVector layer = this._layer as GIS.TGIS_LayerVector;
            if (layer != null)
            {
                if (_enumeratorStatus < 0)
                {
                    layer.MoveFirst(layer.Extent, string.Empty, null, string.Empty, true);
                }
                else if (_enumeratorStatus == 0)
                {
                    layer.MoveNext();
                }

                _enumeratorStatus = (layer.Eof() ? 1 : 0);

                if (_enumeratorStatus == 0)
                {
                    GIS.TGIS_Shape shape = layer.Shape();
                    _currentShape = new RallaRia.RaldaLin.GIS.Spatial.GISBase.GisShape(shape, this);
                }

            }
            return _enumeratorStatus == 0;
        }

        public void ResetShapeCursor()
        {
            _enumeratorStatus = -1;
            _currentShape = null;
        }


        public Interfaces.IShape NewShape()
        {
            ExceptionManager.Throw(new NotSupportedException());
            return null;
        }

        #endregion

        /// <summary>
        /// Adds a new attribute to the given layer by converting the data type
        /// given by the user to that of Tatook types
        /// </summary>
        private static void AddAttribute(GIS.TGIS_LayerAbstract layer, string attrName, Type attrType)
        {
            GIS.TGIS_LayerVector layervector = (GIS.TGIS_LayerVector)layer;
            if ((attrType != null) && (layervector != null))
            {
                switch (attrType.FullName)
                {
                    case "System.Double":
                    case "System.Single":
                        layervector.AddField(attrName, GIS.TGIS_FieldType.Float, 0, 0);
                        break;
                    case "System.Int32":
                    case "System.UInt32":
                    case "System.Int64":
                    case "System.Int16":
                    case "System.UInt64":
                        layervector.AddField(attrName, GIS.TGIS_FieldType.Number, 12, 0);
                        break;
                    case "System.String":
                        layervector.AddField(attrName, GIS.TGIS_FieldType.String, 32, 0);
                        break;
                    case "System.DateTime":
                        layervector.AddField(attrName, GIS.TGIS_FieldType.Date, 32, 0);
                        break;
                    case "System.Guid":
                        //set the field as a string, as we don't have the guid type in the Tatook library
                        //during retrieval the valye can be made back into a GUID
                        layervector.AddField(attrName, GIS.TGIS_FieldType.String, 32, 0);
                        break;
                    case "System.Boolean":
                        layervector.AddField(attrName, GIS.TGIS_FieldType.Boolean, 0, 0);
                        break;
                    case "RallaRia.HostGISProvider.Domain.RateType":
                        layervector.AddField(attrName, GIS.TGIS_FieldType.Number, 12, 0);
                        break;
                    default:
                        ExceptionManager.Throw(new NotSupportedException(string.Format("Unknown type: {0}; field: {1}", attrType.FullName, attrName)));
                        break;
                }
            }
        }

        /// <summary>
        /// Removes the given attribute from the TGIS supported shape file
        /// </summary>
        private static void RemoveAttribute(GIS.TGIS_LayerAbstract layer, string attributeName)
        {
            GIS.TGIS_LayerVector layervector = (GIS.TGIS_LayerVector)layer;
            if (layervector.FindField(attributeName) != -1)
            {
                layervector.DeleteField(attributeName);
            }
        }

        /// <summary>
        /// Opens a file layer (shape or raster) given the file path
        /// </summary>
        /// <param name="filepath"> Path to the file</param>
        private void OpenFileLayer(string filepath)
        {
            if (filepath != null)
            {
                filepath = filepath.ToLower();
                this._layer = null;

                // create the correct layer for a vector file
                if (filepath.EndsWith(".shp"))
                {
                    // enable the R-Tree.  This is what makes layer.locate
                    // significantly faster.
                    this._layer = new GIS.TGIS_LayerSHP();
                    ((GIS.TGIS_LayerVector)this._layer).UseRTree = true;
                }

                #region Raster layers

                // create the correct layer for other file types (raster)
                // "windows" image types
                else if (filepath.EndsWith(".bmp")) // bitmap
                {
                    this._layer = new GIS.TGIS_LayerBMP();
                }
                else if (filepath.EndsWith(".jpg") || filepath.EndsWith(".jpeg") || // jpeg
                         filepath.EndsWith(".jp2") || filepath.EndsWith(".j2k") || // J2K 2000
                         filepath.EndsWith(".jpf") || filepath.EndsWith(".jpx") || // JP2 File Format Module
                         filepath.EndsWith(".jpc"))
                {
                    this._layer = new GIS.TGIS_LayerJPG();
                }
                else if (filepath.EndsWith(".tif") || filepath.EndsWith(".tiff")) // tagged image file
                {
                    this._layer = new GIS.TGIS_LayerTIFF();
                }
                else if (filepath.EndsWith(".png")) // Portable Network Graphics
                {
                    this._layer = new GIS.TGIS_LayerPNG();
                }
                // "GIS" types
                else if (filepath.EndsWith(".sid")) // MrSID
                {
                    this._layer = new GIS.TGIS_LayerMrSID();
                }
                else if (filepath.EndsWith(".dem")) // USGS elevation maps
                {
                    this._layer = new GIS.TGIS_LayerDEM();
                }
                else if (filepath.EndsWith(".bil")) // ERDAS Imagine ESRI
                {
                    this._layer = new GIS.TGIS_LayerBIL();
                }
                else if (filepath.EndsWith(".ecw")) // ERDAS Compressed Wavete
                {
                    this._layer = new GIS.TGIS_LayerECW();
                }
                else if (filepath.EndsWith(".dt0") || filepath.EndsWith(".dt1") || filepath.EndsWith(".dt2")) // Digital Terrain Elevation Data
                {
                    this._layer = new GIS.TGIS_LayerDTED();
                }
                else if (filepath.EndsWith(".adf")) // Esri ArcInfo Grid
                {
                    this._layer = new GIS.TGIS_LayerADF();
                }
                else if (filepath.EndsWith(".gml")) // Geography Markup Language
                {
                    this._layer = new GIS.TGIS_LayerGML();
                }
                else if (filepath.EndsWith(".flt")) // Floating point File Format
                {
                    this._layer = new GIS.TGIS_LayerFLT();
                }

                #endregion

                if (this._layer == null)
                {
                    return;
                }

                this._layer.Path = filepath;
                this._layer.Active = false; // vector layers require special pens/brushes to be set.  by deactivating
                // the layer in tgis we are sure the window system does not actively
                // try to draw a layer without sufficent info.
            }
        }

        /// <summary>
        /// Loads the attributes of a vector layer into the attribute collection
        /// </summary>
        private void OpenLayerAttributes()
        {
            GIS.TGIS_LayerVector layer = this._layer as GIS.TGIS_LayerVector;
            List<int> fieldIndexes = new List<int>();
            if (layer != null)
            {
                //get all fields in the layer that are neither deleted nor internal
                int layerFieldCount = layer.Fields.Count;
                for (int layerFieldIndex = 0; layerFieldIndex < layerFieldCount; layerFieldIndex++)
                {
                    GIS.TGIS_FieldInfo fieldInfo = layer.FieldInfo(layerFieldIndex);
                    if (!fieldInfo.Deleted &&
                        !(fieldInfo.Name.Equals("shape", StringComparison.InvariantCultureIgnoreCase)) &&
                        !(fieldInfo.Name.Equals("se_row_id", StringComparison.InvariantCultureIgnoreCase)))
                    {
                        fieldIndexes.Add(layerFieldIndex);
                    }
                }


                // set the attribute collection capacity early to avoid multiple insertions
                this._attributeCollection = new List<IGisAttribute>(fieldIndexes.Count);

                foreach (int fieldIndex in fieldIndexes)
                {
                    GIS.TGIS_FieldInfo fieldInfo = layer.FieldInfo(fieldIndex);
                    if (!fieldInfo.Deleted)
                    {
                        // convert attribute types between Lorlarel and our type system
                        AttributeType attrType = default(AttributeType);
                        switch (fieldInfo.FieldType)
                        {
                            case GIS.TGIS_FieldType.Float:
                                attrType = AttributeType.Double;
                                break;
                            case GIS.TGIS_FieldType.Number:
                                attrType = AttributeType.Integer;
                                break;
                            case GIS.TGIS_FieldType.String:
                                attrType = AttributeType.String;
                                break;
                            case GIS.TGIS_FieldType.Boolean:
                                attrType = AttributeType.Boolean;
                                break;
                            case GIS.TGIS_FieldType.Date:
                                attrType = AttributeType.DateTime;
                                break;
                        }

                        this._attributeCollection.Add(new GisAttribute(fieldInfo.Name, attrType));
                    }
                }
            }
        }

        /// <summary>
        /// To Set Default Rates for a given attribute for a given shape file
        /// </summary>
        /// <param name="attributeName">The attribute name for which the default rate has be set
        /// the logic is the try to set all default rate to zero if a rate value is not set</param>
        /// <param name="defaultRate">The default rate that has to be set
        /// </param>
        /// <returns>Flag indicating whether default rates were set or no</returns>
        public bool SetDefaultRates(string attributeName, double defaultRate)
        {
            GIS.TGIS_LayerVector layer = this.Layer as GIS.TGIS_LayerVector;
            bool defaultValuesSet = false;
            if (layer != null && this.GetAttributeByName(attributeName) != null)
            {
                layer.MoveFirst(layer.Extent);
                while (!layer.Eof())
                {
                    GIS.TGIS_Shape shape = layer.Shape();
                    if (shape != null && shape.GetField(attributeName) != null && Convert.ToDouble(shape.GetField(attributeName), CultureInfo.InvariantCulture) == 0)
                    {
                        shape.SetField(attributeName, defaultRate);
                        defaultValuesSet = true;
                    }

                    layer.MoveNext();
                }
            }

            return defaultValuesSet;
        }

        /// <summary>
        /// Clips a layer given a boundary layer. This boundary layer should defiantly
        /// have a single shape. The resultant is retained with the calling object and the  clipped
        /// shape has the properties of the clipped shape
        /// </summary>
        /// <param name="boundaryLayer">The boundary given to clip</param>
        private GIS.TGIS_LayerVector ClipLayer(GisLayerBase boundaryLayer)
        {
            GIS.TGIS_LayerVector lv1 = new GIS.TGIS_LayerVector();
            GIS.TGIS_LayerVector bndrLayer = (GIS.TGIS_LayerVector)this.Layer;
            for (int j = 0; j <= bndrLayer.Fields.Count - 1; j++)
            {
                if (bndrLayer.FieldInfo(j).Hidden == false)
                {
                    lv1.AddField(bndrLayer.FieldInfo(j).Name, bndrLayer.FieldInfo(j).FieldType, bndrLayer.FieldInfo(j).Width, bndrLayer.FieldInfo(j).Decimal);
                }
            }

            lv1.Open();
            lv1.Lock();
            GIS.TGIS_LayerVector boundaryLayerVector = (GIS.TGIS_LayerVector)boundaryLayer.Layer;
            boundaryLayerVector.MoveFirst(boundaryLayerVector.Extent, string.Empty, null, string.Empty, true);
            GIS.TGIS_Shape boundaryShape = boundaryLayerVector.Shape();
            GIS.TGIS_Shape shp2 = null;
            if (boundaryShape != null)
            {
                shp2 = bndrLayer.FindFirst(boundaryShape.Extent, string.Empty, null, string.Empty, true);
            }

            while (shp2 != null)
            {
                if (shp2.Intersect(boundaryShape))
                {
                    GIS.TGIS_Shape inter = shp2.Intersection(boundaryShape, true);

                    if (inter != null)
                    {
                        GIS.TGIS_Shape newshp = lv1.CreateShape(inter.ShapeType);

                        newshp.Lock(GIS.TGIS_Lock.Extent);
                        inter.Lock(GIS.TGIS_Lock.Extent);
                        for (int i = 0; i < inter.GetNumParts(); i++)
                        {
                            newshp.AddPart();
                            for (int z = 0; z < inter.GetPartSize(i); z++)
                            {
                                GIS.TGIS_Point point = inter.GetPoint(i, z);
                                GIS.TGIS_Point newpoint;
                                newpoint = new GIS.TGIS_Point();
                                newpoint.X = point.X;
                                newpoint.Y = point.Y;
                                newshp.AddPoint(newpoint);
                            }
                        }

                        // set new shape values
                        for (int j = 0; j <= bndrLayer.Fields.Count - 1; j++)
                        {
                            if (bndrLayer.FieldInfo(j).Hidden == false)
                            {
                                newshp.SetField(bndrLayer.FieldInfo(j).Name, shp2.GetField(bndrLayer.FieldInfo(j).Name));
                            }
                        }

                        inter.Unlock();
                        newshp.Unlock();
                    }
                }

                shp2 = bndrLayer.FindNext();
            }

            lv1.Unlock();

            return lv1;
        }

        /// <summary>
        /// Stores the projection to moniker if coordinate system is present
        /// </summary>
        private void StoreProjection()
        {
            if (null == this._projection && null != this.Parent && null != this.Parent.MapControl)
            {
                _projection = this.Parent.MapControl.Projection;
            }

            this._moniker.Projection = this._projection;
            if (null == this._moniker.Owner)
            {
                this._moniker.Owner = this.LayerOwner;
            }

            this._moniker.Store();
        }

        /// <summary>
        /// Gets the term evaluation result for a given term
        /// </summary>
        /// <param name="term">The term for which the evaluation has to happen</param>
        /// <param name="easting">For the given easting</param>
        /// <param name="northing">For the given northing</param>
        /// <returns>The result of evaluation of the specified term at the specified position
        /// </returns>
        private static double Term(int term, double easting, double northing)
        {
            switch (term)
            {
                case 0:
                    return 1;
                case 1:
                    return easting;
                case 2:
                    return northing;
                case 3:
                    return easting * easting;
                case 4:
                    return easting * northing;
                case 5:
                    return northing * northing;
                case 6:
                    return easting * easting * easting;
                case 7:
                    return easting * easting * northing;
                case 8:
                    return easting * northing * northing;
                case 9:
                    return northing * northing * northing;
                default:
                    return 0;
            }
        }

        /// <summary>
        /// solves the matrix for the easting northing values passed
        /// <param name="matrix">the matrix pased</param>
        /// <param name="a">easting values</param>
        /// <param name="b">northing values</param>
        /// <param name="eastingCoefficents"> eastingCoefficents</param>
        /// <param name="northingCoefficients">northingCoefficients</param>
        /// </summary>
        private static void SolveMatrix(double[,] matrix, double[] a, double[] b, ref double[] eastingCoefficents, ref double[] northingCoefficients)
        {
            for (int i = 0; i <= matrix.GetUpperBound(0); i++)
            {
                int mainColumn = i;
                double mainCoef = matrix[i, mainColumn];
                int mainRow = i;
                double currentCoef;
                for (int j = i + 1; j <= matrix.GetUpperBound(0); j++)
                {
                    currentCoef = System.Math.Abs(matrix[j, mainColumn]);
                    if (currentCoef > System.Math.Abs(mainCoef))
                    {
                        mainCoef = matrix[j, mainColumn];
                        mainRow = j;
                    }
                }

                if (mainCoef == 0)
                {
                    throw new COLLinearGCPException();
                }

                if (mainRow != i)
                {
                    for (int j = 0; j <= matrix.GetUpperBound(0); j++)
                    {
                        currentCoef = matrix[mainRow, j];
                        matrix[mainRow, j] = matrix[i, j];
                        matrix[i, j] = currentCoef;
                    }

                    currentCoef = a[mainRow];
                    a[mainRow] = a[i];
                    a[i] = currentCoef;

                    currentCoef = b[mainRow];
                    b[mainRow] = b[i];
                    b[i] = currentCoef;
                }

                for (int j = 0; j <= matrix.GetUpperBound(0); j++)
                {
                    if (j != i)
                    {
                        double ratioForRow = matrix[j, mainColumn] / mainCoef;
                        for (int k = mainColumn; k <= matrix.GetUpperBound(0); k++) // we can ignore columns 0 to mainColumn
                        {
                            matrix[j, k] -= ratioForRow * matrix[i, k];
                        }

                        a[j] -= ratioForRow * a[i];
                        b[j] -= ratioForRow * b[i];
                    }
                }
            }

            for (int i = 0; i <= matrix.GetUpperBound(0); i++)
            {
                eastingCoefficents[i] = a[i] / matrix[i, i];
                northingCoefficients[i] = b[i] / matrix[i, i];
            }
        }

        /// <summary>
        /// Load the World file
        /// </summary>
        private void LoadWorldFile(out bool worldFileFound, out WorldFile worldFile)
        {
            worldFileFound = false;
            worldFile = null;

            #region Implementation

            string path = Path.GetDirectoryName(this._moniker.FilePath);
            string ext = Path.GetExtension(this._moniker.FilePath);
            // If the extenstion is .SID then don't look for the world file; just use the info in the header.
            //also for DEM and BIL types just rely on the header information.
            if (0 == string.Compare(ext, ".sid", true, CultureInfo.InvariantCulture) ||
                0 == string.Compare(ext, ".dem", true, CultureInfo.InvariantCulture) ||
                0 == string.Compare(ext, ".bil", true, CultureInfo.InvariantCulture))
            {
                worldFileFound = false;
                return;
            }

            string wFileName = Path.GetFileNameWithoutExtension(this._moniker.FilePath) + "." + ext[1] + ext[ext.Length - 1] + "w";
            string[] filesInDirectory = Directory.GetFiles(path, wFileName);
            // 1. If inside directory is directly named as layer,then load directly
            if (filesInDirectory != null && filesInDirectory.Length == 1)
            {
                try
                {
                    worldFile = new WorldFile(filesInDirectory[0]);
                    worldFileFound = true;
                }
                catch
                {
                    worldFileFound = false;
                }
            }
            // 2. If not found load the file for each waorld file found in that directory.
            else
            {
                filesInDirectory = Directory.GetFiles(path, Path.GetFileNameWithoutExtension(this._moniker.FilePath) + ".*");
                for (int i = 0; i < filesInDirectory.Length; i++)
                {
                    try
                    {
                        worldFile = new WorldFile(filesInDirectory[i]);
                        worldFileFound = true;
                    }
                    catch
                    {
                        worldFileFound = false;
                        continue;
                    }

                    break;
                }
            }

            #endregion
        }

        /// <summary>
        /// saves the given layer to the current file
        /// </summary>
        private void SaveLayerData(DeleteOldDataMethod deleteOldDataMethod)
        {
            this._moniker.SpatialLayer.Save(this._layerData, deleteOldDataMethod);
            RecalculateExtent();
            StoreProjection();
        }

        /// <summary>
        /// Applies the legend properties on the specified GIS layer.
        /// </summary>
        private void ApplyLegendProperties(IGisLegend legend, GIS.TGIS_ParamsSectionVector param)
        {
            LayerPattern pattern = ((GisLogicalLayer)this.Parent).WireframeActive ? this.Style.Pattern : legend.Pattern;

            // set the width and pattern for all shapes
            param.Area.OutlineWidth = legend.Width;
            param.Area.Pattern = GisLayerStyle.GetBrushStyle(pattern);
            param.Area.OutlineStyle = GisLayerStyle.GetPenStyle(legend.Pen);

            // set the width and pattern for line
            param.Line.Width = -(legend.Width);
            param.Line.OutlineWidth = 0;
            param.Line.Pattern = GisLayerStyle.GetBrushStyle(pattern);
            param.Line.OutlineStyle = GisLayerStyle.GetPenStyle(legend.Pen);

            // set text position
            param.Labels.Position = GisLayerStyle.GetLabelPosition(legend.ShapeLabelPosition);

            // set the color for all shapes
            switch (pattern)
            {
                case LayerPattern.SolidWithOutline:
                    param.Area.Color = legend.LegendColor;
                    param.Area.OutlineColor = legend.LegendColor;

                    param.Marker.Color = legend.LegendColor;

                    param.Line.OutlineColor = legend.LegendColor;
                    param.Line.Color = legend.LegendColor;
                    param.Line.ShowLegend = true;
                    break;
                case LayerPattern.HollowWithBlackBorder:
                    param.Area.Color = legend.LegendColor;
                    param.Area.OutlineColor = System.Drawing.Color.Black;

                    param.Marker.Color = legend.LegendColor;
                    param.Marker.OutlineColor = System.Drawing.Color.Black;

                    param.Line.Color = legend.LegendColor;
                    param.Line.OutlineColor = System.Drawing.Color.Black;
                    break;
                case LayerPattern.SolidWithoutOutline:
                    param.Area.Color = legend.LegendColor;
                    param.Area.OutlineColor = param.Area.Color;

                    param.Marker.Color = param.Area.Color;
                    break;
                case LayerPattern.SolidWithLine:
                    param.Area.Color = legend.LegendColor;
                    param.Area.OutlineColor = param.Area.Color;

                    param.Marker.Color = param.Area.Color;
                    break;
            }
        }

        private void GisLayerBasePaintShape(object sender, GIS.TGIS_PaintShapeEventArgs e)
        {
            // draw the shape
            e.Shape.Draw();

            //fire the ShapePainted event
            if (this.ShapePainted != null)
            {
                this.ShapePainted(this, new GisShape(e.Shape, this));
            }
        }

        internal double[] GetMinMaxAttributeValues(string attrName)
        {
            double[] minMax = new double[2] { 0, 0 };

            GIS.TGIS_LayerVector layervector = this._layer as GIS.TGIS_LayerVector;
            if (null != layervector)
            {
                bool firstShape = true;
                layervector.MoveFirst(this._layer.Extent, string.Empty, null, string.Empty, true);
                while (!layervector.Eof())
                {
                    GIS.TGIS_Shape shp = layervector.Shape();
                    double shpValue = (double)shp.GetField(attrName);

                    if (firstShape || shpValue < minMax[0])
                    {
                        minMax[0] = shpValue;
                    }

                    if (firstShape || shpValue > minMax[1])
                    {
                        minMax[1] = shpValue;
                    }

                    layervector.MoveNext();
                    firstShape = false;
                }
            }

            return minMax;
        }

        internal void OnMapControlRemoved()
        {
            this._onMapControl = false;
        }

        internal void OnMapControlAdded()
        {
            this._onMapControl = true;

            this.OpenLayerAttributes();
            this.ApplyStyles();
        }

        internal ShapeProcessResult ScanShapes(ShapeChangedDelegate callback)
        {
            ShapeProcessResult result = ShapeProcessResult.Continue;

            GIS.TGIS_LayerVector layervector = this._layer as GIS.TGIS_LayerVector;
            if (layervector != null)
            {
                layervector.MoveFirst(this._layer.Extent, string.Empty, null, string.Empty, true);
                bool firstShape = true;

                while (!layervector.Eof())
                {
                    GIS.TGIS_Shape shape = layervector.Shape();

                    GisShape innerShape = new GisShape(shape, this);

                    result = callback(innerShape, firstShape);

                    if (result != ShapeProcessResult.Continue)
                    {
                        if (result == ShapeProcessResult.SkipLayer)
                        {
#if DEBUG
                            Console.WriteLine("Layer {0} skipped.", this.Name);
#endif
                            break;
                        }
                        else
                        {
                            break;
                        }
                    }
                    else
                    {
                        layervector.MoveNext();
                        firstShape = false;
                    }
                }
            }
            return result;
        }

        internal void MergeAttributeValues(string attrName, ref double[] mergedArray, ref int actualSize)
        {
            int i = actualSize;
            int arraySize = mergedArray.Length;

            GIS.TGIS_LayerVector layervector = this._layer as GIS.TGIS_LayerVector;
            if (null != layervector)
            {
                layervector.MoveFirst(this._layer.Extent, string.Empty, null, string.Empty, true);
                while (!layervector.Eof())
                {
                    GIS.TGIS_Shape shp = layervector.Shape();
                    object shpValueObject = shp.GetField(attrName);
                    if (null != shpValueObject)
                    {
                        double shpValue = Convert.ToDouble(shpValueObject, CultureInfo.InvariantCulture);
                        int p = Array.BinarySearch(mergedArray, 0, i, shpValue);
                        if (p < 0)
                        {
                            // shp not found in list, need to add to not break the sorting order, so find the next greater
                            int index = ~p;
                            if (i == arraySize)
                            {
                                // resize, as we reached the end of allocation
                                arraySize *= 2;
                                double[] newArr = new double[arraySize];
                                Array.Copy(mergedArray, newArr, i);
                                mergedArray = newArr;
                            }
                            for (int j = i; j > index; j--)
                            {
                                mergedArray[j] = mergedArray[j - 1];
                            }

                            mergedArray[index] = shpValue;
                            i++;
                        }
                    }

                    layervector.MoveNext();
                }
            }
            actualSize = i;
        }

        /// <summary>
        /// Applys the styles of the layer.
        /// </summary>
        internal void ApplyStyles()
        {
            if (this._layer is GIS.TGIS_LayerVector)
            {
                GIS.TGIS_LayerVector lvector = (GIS.TGIS_LayerVector)this._layer;

                this._style.FillColor = this._style.FillColor;
                this._style.Pattern = this._style.Pattern;
                this._style.OutlineColor = this._style.OutlineColor;
                this._style.OutlineWidth = this._style.OutlineWidth;

                lvector.Params.Marker.SmartSize = 0;
                lvector.Params.Area.SmartSize = -1;
                lvector.Params.Line.SmartSize = 0;
            }
        }

        public void SetParent(GisLogicalLayer parent)
        {
            this._parentLogicalLayer = parent;
        }

        public int ImageWidth
        {
            get
            {
                GIS.TGIS_LayerPixel pixelLayer = this._layer as GIS.TGIS_LayerPixel;
                if (pixelLayer == null)
                {
                    ExceptionManager.Throw(new Exception(Strings.NotPixelLayer));
                }
                return pixelLayer.BitWidth;
            }
        }

        public int ImageHeight
        {
            get
            {
                GIS.TGIS_LayerPixel pixelLayer = this._layer as GIS.TGIS_LayerPixel;
                if (pixelLayer == null)
                {
                    ExceptionManager.Throw(new Exception(Strings.NotPixelLayer));
                }
                return pixelLayer.BitHeight;
            }
        }

        public double CellWidth
        {
            get
            {
                GIS.TGIS_LayerPixel pixelLayer = this._layer as GIS.TGIS_LayerPixel;
                if (pixelLayer == null)
                {
                    ExceptionManager.Throw(new Exception(Strings.NotPixelLayer));
                }
                return (this.GISExtent.XMax - this.GISExtent.XMin) / pixelLayer.BitWidth;
            }
        }

        public double CellHeight
        {
            get
            {
                GIS.TGIS_LayerPixel pixelLayer = this._layer as GIS.TGIS_LayerPixel;
                if (pixelLayer == null)
                {
                    ExceptionManager.Throw(new Exception(Strings.NotPixelLayer));
                }
                return (this.GISExtent.YMax - this.GISExtent.YMin) / pixelLayer.BitHeight;
            }
        }

        #region IGisLayerBase Members

        public SpatialDataTable LayerData
        {
            get { return _layerData; }
            set { _layerData = value; }
        }

        #endregion


        public void ApplyDiscreteLegends()
        {
            if (this.Moniker == null)
            {
                return;
            }

            if (this.Layer != null)
            {
                this.Layer.ParamsList.Clear();

                this.ApplyStyles();

                bool oneRecord = true;
                for (int i = 0; i < this.Parent.LegendCollection.Count; i++)
                {
                    if (this.Parent.LegendCollection.GetAt(i).FilterMin.SourceValue != this.Parent.LegendCollection.GetAt(i).FilterMax.SourceValue)
                    {
                        oneRecord = false;
                        break;
                    }
                }

                if (this.Layer.Params is GIS.TGIS_ParamsSectionPixel)
                {
                    this.Layer.ParamsList.Add();
                    GIS.TGIS_ParamsSectionPixel param = (GIS.TGIS_ParamsSectionPixel)this.Layer.Params;
                    param.Pixel.AltitudeMapZones.Clear();
                    param.Pixel.GridShadow = false;
                }

                if (this.Parent.LegendCollection.Count > 0)
                {
                    this.Parent.LegendCollection.SortLegend(true);
                    for (int i = 0; i < this.Parent.LegendCollection.Count; i++)
                    {
                        GisRangedLegend legend = (GisRangedLegend)this.Parent.LegendCollection.GetAt(i);
                        LegendRule lRule = LegendRule.IgnoreNeither;

                        if (!oneRecord && i == 0)
                        {
                            lRule = LegendRule.IgnoreMinimum;
                        }

                        if (!oneRecord && i == this.Parent.LegendCollection.Count - 1)
                        {
                            lRule = LegendRule.IgnoreMaximum;
                        }

                        if (this.Layer.Params is GIS.TGIS_ParamsSectionVector)
                        {
                            this.Layer.ParamsList.Add();

                            GIS.TGIS_ParamsSectionVector vectorParam = (GIS.TGIS_ParamsSectionVector)this.Layer.Params;
                            vectorParam.Query = legend.GetObdatecQuery(this.Moniker, lRule);
                            this.ApplyLegendProperties(legend, vectorParam);
                        }
                        else if (this.Layer.Params is GIS.TGIS_ParamsSectionPixel)
                        {
                            GIS.TGIS_ParamsSectionPixel pixelParam = (GIS.TGIS_ParamsSectionPixel)this.Layer.Params;
                            pixelParam.Pixel.AltitudeMapZones.Add(legend.GetObdatecQueryPixel());
                        }
                    }
                }
                else if (this.Parent.DiscreteLegendCollection.Count > 0)
                {
                    this.ApplyDiscreteLegends(this.Moniker.Column);
                }
            }
        }

        public void ApplyDiscreteLegends(string representationAttributeName)
        {
            GIS.TGIS_LayerVector tgisLayer = this.Layer as GIS.TGIS_LayerVector;
            string columnName = this.GetAttributeByName(representationAttributeName) != null ? this.GetAttributeByName(representationAttributeName).Name : null;

            if (tgisLayer != null && columnName != null && columnName.Length > 0)
            {
                this.Layer.ParamsList.Clear();

                this.ApplyStyles();

                foreach (GisDiscreteLegend legend in this.Parent.DiscreteLegendCollection)
                {
                    this.Layer.ParamsList.Add();

                    GIS.TGIS_ParamsSectionVector vectorParam = (GIS.TGIS_ParamsSectionVector)this.Layer.Params;
                    if (legend.FilterExpression.Length > 0)
                    {
                        vectorParam.Query = legend.FilterExpression;
                    }
                    else if (legend.Label.Length > 0)
                    {
                        vectorParam.Query = legend.GetExpression(columnName);
                    }
                    else
                    {
                        // Default
                        tgisLayer.Params.Area.Color = legend.LegendColor;
                        tgisLayer.Params.Area.OutlineColor = legend.LegendColor;
                        tgisLayer.Params.Area.Pattern = GisLayerStyle.GetBrushStyle(legend.Pattern);
                    }

                    this.ApplyLegendProperties(legend, vectorParam);
                }
            }
        }

        public void ApplyLegends(string representationAttributeName)
        {
            string columnName = this.GetAttributeByName(representationAttributeName) != null ? this.GetAttributeByName(representationAttributeName).Name : null;

            if (this.Layer != null && columnName != null && columnName.Length > 0)
            {
                this.Layer.ParamsList.Clear();
                this.ApplyStyles();

                foreach (GisRangedLegend legend in this.Parent.LegendCollection)
                {
                    this.Layer.ParamsList.Add();
                    GIS.TGIS_ParamsSectionVector paramTopLayer = (GIS.TGIS_ParamsSectionVector)this.Layer.Params;
                    paramTopLayer.Query = legend.GetObdatecQuery(columnName, LegendRule.IgnoreNeither);
                    this.ApplyLegendProperties(legend, paramTopLayer);
                }
            }
        }

        public void ApplyConditionalLegends()
        {
            if (this.Layer != null && this.Parent.DiscreteLegendCollection != null)
            {
                this.Layer.ParamsList.Clear();
                this.ApplyStyles();
                foreach (IGisDiscreteLegend legend in this.Parent.DiscreteLegendCollection)
                {
                    if (this.ID == legend.SpatialLayerOID)
                    {
                        this.Layer.ParamsList.Add();

                        GIS.TGIS_ParamsSectionVector topLayerParam = (GIS.TGIS_ParamsSectionVector)this.Layer.Params;
                        topLayerParam.Query = legend.FilterExpression;
                        this.ApplyLegendProperties(legend, topLayerParam);
                    }
                }
            }
        }

        public void ApplySymbol(string symbolPath)
        {
            GIS.TGIS_LayerVector layer = this._layer as GIS.TGIS_LayerVector;
            if (layer != null)
            {
                layer.MoveFirst(layer.Extent);

                while (!layer.Eof())
                {
                    GIS.TGIS_Shape shape = layer.Shape();
                    shape.Params.Marker.Symbol = GIS.TGIS_Utils.SymbolList.Prepare(symbolPath + "?TRUE");
                    shape.Params.Marker.Size = -24;
                    shape.Params.Marker.Color = GIS.TGIS_Utils.GIS_RENDER_COLOR();
                    shape.Params.Marker.OutlineColor = GIS.TGIS_Utils.GIS_RENDER_COLOR();

                    layer.MoveNext();
                }
            }
        }

        public void CopyLayer(IGisLayerBase layer, string scope)
        {
            GIS.TGIS_LayerVector srcLayer = ((GisLayerBase)layer).Layer as GIS.TGIS_LayerVector;
            GIS.TGIS_LayerVector destLayer = this._layer as GIS.TGIS_LayerVector;
            destLayer.ImportLayer(srcLayer, srcLayer.Extent, GIS.TGIS_ShapeType.Unknown, scope, true);
        }

        public IGisLayerBase SplitLayer(IGisShape splittingShape)
        {
            GisLayerBase newLayer = new GisLayerBase();
            newLayer.Create();
            for (IGisShape shape = this.GetFirstShape(); shape != null; shape = this.GetNextShape())
            {
                if (splittingShape.GISShapeType == GisShapeType.PolyLine)
                {
                    shape.SplitByLine(newLayer, splittingShape);
                }
                else if (splittingShape.GISShapeType == GisShapeType.Polygon)
                {
                    IGisShape leftPortion = shape.Difference(splittingShape);
                    IGisShape rightPortion = shape.Intersection(splittingShape);
                    if (rightPortion != null)
                    {
                        rightPortion.ConvertMultipartShapeToShapes(newLayer);
                    }
                    if (leftPortion != null)
                    {
                        leftPortion.ConvertMultipartShapeToShapes(newLayer);
                    }
                }
            }
            return newLayer;
        }

        public void RecalculateExtent()
        {
            _layer.RecalcExtent();
        }

        /// <summary>
        /// Gets the first selected shape from the layer passed.This method will be used 
        ///  in Zoom to regions of interest from various applications where the Shape Selection
        /// functionality is provided
        /// </summary>
        /// <returns>The selected shape, if there is no shape that is selected then null</returns>
        public IGisShape GetSelectedShape()
        {
            GIS.TGIS_LayerVector layervector = this._layer as GIS.TGIS_LayerVector;
            if (layervector != null)
            {
                layervector.MoveFirst(this.Layer.Extent, string.Empty, null, string.Empty, true);
                while (!layervector.Eof())
                {
                    GIS.TGIS_Shape shape = layervector.Shape();
                    if (shape.IsSelected)
                    {
                        return new RaldaLin.GIS.Spatial.GISBase.GisShape(shape, this);
                    }

                    layervector.MoveNext();
                }
            }

            return null;
        }

        /// <summary>
        /// Determines if a layer has more than the supplied number of shapes.
        /// </summary>
        /// <returns>true if the layer has more shapes than the supplied number otherwise false.</returns>
        public bool IsShapeCountGreaterThan(int noShapes)
        {
            GIS.TGIS_LayerVector layervector = this._layer as GIS.TGIS_LayerVector;
            if (layervector != null)
            {
                int shpCount = 0;
                layervector.MoveFirst(this.Layer.Extent, string.Empty, null, string.Empty, true);
                while (!layervector.Eof())
                {
                    shpCount++;
                    if (shpCount > noShapes)
                    {
                        return true;
                    }

                    layervector.MoveNext();
                }
            }

            return false;
        }

        /// <summary>
        /// Loads the attributes in the layer
        /// </summary>
        public void LoadAttributes()
        {
            this.OpenLayerAttributes();
        }

        /// <summary>
        /// Projects the layer given the projection
        /// </summary>
        public GisLayerBase ProjectLayer(IGisProjection projection)
        {
            return this.ProjectLayer(projection, null);
        }

        /// <summary>
        /// Restores the World file to its intial value
        /// </summary>
        public void RestoreWorldFile()
        {

            GIS.TGIS_LayerPixel pixelLayer = this._layer as GIS.TGIS_LayerPixel;
            if (pixelLayer == null)
            {
                ExceptionManager.Throw(new Exception(Strings.NotPixelLayer));
            }
            WorldFile worldFile;
            bool worldFileFound;
            LoadWorldFile(out worldFileFound, out worldFile);
            if (worldFileFound)
            {
                worldFile.RestoreWorldFile();
            }
        }

        /// <summary>
        /// Corrects the Image based on the given transform matrix
        /// </summary>
        public void CorrectImage(TransformMatrix matrix)
        {
            WorldFile worldFile;
            GIS.TGIS_LayerPixel pixelLayer = this._layer as GIS.TGIS_LayerPixel;
            bool worldFileFound;
            if (pixelLayer == null)
            {
                ExceptionManager.Throw(new ApplicationException(Strings.NotPixelLayer));
            }
            LoadWorldFile(out worldFileFound, out worldFile);

            if (worldFileFound)
            {

                Coordinate topRight = this.GeoReferenceSinglePoint(matrix, 0, 0);

                worldFile.Easting = topRight.X;
                worldFile.Northing = topRight.Y;

                Coordinate topRightX = this.GeoReferenceSinglePoint(matrix, 1, 0);
                Coordinate topRightY = this.GeoReferenceSinglePoint(matrix, 0, 1);


                worldFile.XScale = (topRightX.X - topRight.X);
                worldFile.YScale = topRightY.Y - topRight.Y;
                worldFile.YRotation = topRightY.X - topRight.X;
                worldFile.XRotation = topRightX.Y - topRight.Y;
                worldFile.ReWriteFile(true);
            }
        }

        /// <summary>
        /// Projects the layer given a projection and certain attributes that has to be removed
        /// </summary>
        public GisLayerBase ProjectLayer(IGisProjection projection, System.Collections.ArrayList fieldsToRemove)
        {

            GIS.TGIS_LayerVector lv1 = new GIS.TGIS_LayerVector();
            //Add Fields
            GIS.TGIS_LayerVector layerVector = (GIS.TGIS_LayerVector)this.Layer;
            int layerFieldsCount = layerVector.Fields.Count;

            for (int i = 0; i < layerFieldsCount; i++)
            {
                GIS.TGIS_FieldInfo fieldInfo = layerVector.FieldInfo(i);
                if (fieldsToRemove == null || !fieldsToRemove.Contains(fieldInfo.Name))
                {
                    if (!fieldInfo.Deleted)
                    {
                        lv1.AddField(fieldInfo.Name, fieldInfo.FieldType, fieldInfo.Width, fieldInfo.Decimal);
                    }
                }
            }

            lv1.Name = layerVector.Name;
            lv1.Open();

            lv1.Lock();
            layerVector.MoveFirst(this.Layer.Extent, string.Empty, null, string.Empty, true);
            while (!layerVector.Eof())
            {
                GIS.TGIS_Shape shape = layerVector.Shape();
                shape.Lock(GIS.TGIS_Lock.Extent);
                GIS.TGIS_Shape newShape = lv1.CreateShape(shape.ShapeType);
                newShape.Lock(GIS.TGIS_Lock.Extent);
                for (int j = 0; j < layerFieldsCount; j++)
                {
                    GIS.TGIS_FieldInfo fieldInfo = layerVector.FieldInfo(j);
                    if (fieldsToRemove == null || !fieldsToRemove.Contains(fieldInfo.Name))
                    {
                        if (!fieldInfo.Deleted)
                        {
                            newShape.SetField(fieldInfo.Name, shape.GetField(fieldInfo.Name));
                        }
                    }
                }

                //Set geometry
                int parts = shape.GetNumParts();
                for (int i = 0; i < parts; i++)
                {
                    newShape.AddPart();
                    int partsSize = shape.GetPartSize(i);
                    for (int j = 0; j < partsSize; j++)
                    {
                        GIS.TGIS_Point point = shape.GetPoint(i, j);
                        Coordinate coor = new Coordinate(point.X, point.Y);
                        Coordinate proj = projection.Project(coor);
                        GIS.TGIS_Point newPoint;
                        newPoint = new GIS.TGIS_Point();
                        newPoint.X = proj.X;
                        newPoint.Y = proj.Y;
                        newShape.AddPoint(newPoint);
                    }
                }

                shape.Unlock();
                newShape.Unlock();

                layerVector.MoveNext();
            }
            lv1.Unlock();

            GisLayerBase newLayer = new GisLayerBase();
            newLayer._layer = lv1;
            newLayer.LoadAttributes();

            return newLayer;
        }

        public GisLayerBase UnProjectLayer()
        {
            if (this.Projection != null)
            {
                return UnProjectLayer(this.Projection, this.GISExtent, null);
            }
            return this;
        }

        public GisLayerBase UnProjectLayer(IGisProjection projection, GisExtent unprojectedExtent, System.Collections.ArrayList fieldsToRemove)
        {
            GIS.TGIS_LayerVector lv1 = new GIS.TGIS_LayerVector();
            GIS.TGIS_LayerVector lvb = this.Layer as GIS.TGIS_LayerVector;
            if (lvb != null)
            {
                //Add Fields
                if (lvb.Fields != null)
                {
                    for (int i = 0; i < lvb.Fields.Count; i++)
                    {
                        GIS.TGIS_FieldInfo fieldInfo = lvb.FieldInfo(i);
                        if (fieldsToRemove == null || !fieldsToRemove.Contains(fieldInfo.Name))
                        {
                            lv1.AddField(fieldInfo.Name, fieldInfo.FieldType, fieldInfo.Width, fieldInfo.Decimal);
                        }
                    }
                }

                lv1.Name = lvb.Name;
                lv1.Open();

                lv1.Lock();
                lvb.MoveFirst(this.Layer.Extent, string.Empty, null, string.Empty, true);
                while (!lvb.Eof())
                {
                    GIS.TGIS_Shape shp2 = lvb.Shape();
                    shp2.Lock(GIS.TGIS_Lock.Extent);

                    GIS.TGIS_Shape newShape = lv1.CreateShape(shp2.ShapeType);
                    newShape.Lock(GIS.TGIS_Lock.Extent);
                    if (lvb.Fields != null)
                    {
                        for (int i = 0; i < lvb.Fields.Count; i++)
                        {
                            if (fieldsToRemove == null || !fieldsToRemove.Contains(lvb.FieldInfo(i).Name))
                            {
                                newShape.SetField(lvb.FieldInfo(i).Name, shp2.GetField(lvb.FieldInfo(i).Name));
                            }
                        }
                    }

                    //Set geometry
                    int parts = shp2.GetNumParts();
                    for (int i = 0; i < parts; i++)
                    {
                        newShape.AddPart();
                        int partsSize = shp2.GetPartSize(i);
                        for (int j = 0; j < partsSize; j++)
                        {
                            GIS.TGIS_Point point = shp2.GetPoint(i, j);
                            Coordinate coor = new Coordinate(point.X, point.Y);
                            Coordinate proj = projection.Unproject(coor);
                            GIS.TGIS_Point newPoint;
                            newPoint = new GIS.TGIS_Point();
                            newPoint.X = proj.X;
                            newPoint.Y = proj.Y;
                            newShape.AddPoint(newPoint);
                        }
                    }

                    shp2.Unlock();
                    newShape.Unlock();

                    lvb.MoveNext();
                }
                lv1.Unlock();
            }

            GisLayerBase newLayer = new GisLayerBase();
            newLayer._layer = lv1;
            newLayer.LoadAttributes();

            return newLayer;
        }

        public bool Clip(GisLayerBase layer)
        {
            GIS.TGIS_LayerVector lv1 = new GIS.TGIS_LayerVector();
            GIS.TGIS_LayerVector lvb = this.Layer as GIS.TGIS_LayerVector;
            if (lvb != null)
            {
                lv1.ImportStructure(lvb);
                lv1.Name = lvb.Name;
                lv1.Open();
                lv1.Lock();
                lvb.MoveFirst(this.Layer.Extent, string.Empty, null, string.Empty, true);
                GIS.TGIS_LayerVector lvb2 = (GIS.TGIS_LayerVector)layer.Layer;
                GIS.TGIS_Shape shp2 = lvb2.FindFirst(lvb2.Extent, string.Empty, null, string.Empty, true);
                GIS.TGIS_Shape shp1 = lvb.FindFirst(lvb2.Extent, string.Empty, shp2, "T", true);

                if (shp1 == null)
                {
                    return false;
                }

                while (shp1 != null)
                {
                    GIS.TGIS_Shape result = shp1.Intersection(shp2, true);
                    if (result != null)
                    {
                        for (int i = 0; i < lvb.Fields.Count; i++)
                        {
                            result.SetField(lvb.FieldInfo(i).Name, shp1.GetField(lvb.FieldInfo(i).Name));
                        }

                        lv1.AddShape(result, true);
                    }

                    shp1 = lvb.FindNext();
                }

                lv1.Unlock();
                this._layer = null;
                this._layer = lv1;
                return true;
            }
            return false;
        }

        public IGisLayerBase ClipAsNew(IGisLayerBase boundaryLayer)
        {
            GIS.TGIS_LayerVector clippedLayer = this.ClipLayer((GisLayerBase)boundaryLayer);
            GisLayerBase newLayer = new GisLayerBase();
            newLayer._layer = clippedLayer;
            if (clippedLayer != null)
            {
                clippedLayer.Lock();
            }

            GIS.TGIS_LayerVector bndryLayer = (GIS.TGIS_LayerVector)this.Layer;
            bndryLayer.MoveFirst(this.Layer.Extent, string.Empty, null, string.Empty, true);

            GIS.TGIS_LayerVector otherLayer = (GIS.TGIS_LayerVector)((GisLayerBase)boundaryLayer).Layer;
            otherLayer.MoveFirst(otherLayer.Extent, string.Empty, null, string.Empty, true);
            GIS.TGIS_Shape shpBoundaryLayer = otherLayer.Shape();

            // clip the bndryLayer takeing shape from otherLayer
            if (shpBoundaryLayer != null)
            {
                GIS.TGIS_Topology topology = new GIS.TGIS_Topology();
                shpBoundaryLayer.Lock(GIS.TGIS_Lock.Extent);
                while (!bndryLayer.Eof())
                {
                    GIS.TGIS_Shape shpBndryLayer = bndryLayer.Shape();

                    // remove any slivers
                    topology.Tolerance = 0.01;

                    shpBoundaryLayer = topology.Difference(shpBoundaryLayer, shpBndryLayer, false);

                    // work with bndryLayer's next shape
                    bndryLayer.MoveNext();
                }
                topology.Free(); // release topology
            }
            if (shpBoundaryLayer != null)
            {
                GisShape returnShape = new GisShape(shpBoundaryLayer, null);
                returnShape.ConvertMultipartShapeToShapes(newLayer);
                if (clippedLayer != null)
                {
                    clippedLayer.Unlock();
                }

                shpBoundaryLayer.Unlock();
            }

            // attribute collection will be null without this
            newLayer.LoadAttributes();

            return newLayer;
        }

        public bool Intersect(GisLayerBase layer)
        {
            bool isInside =
                (((layer.GISExtent.XMin >= this.GISExtent.XMin) && (layer.GISExtent.XMin <= this.GISExtent.XMax)) ||
                ((layer.GISExtent.XMax >= this.GISExtent.XMin) && (layer.GISExtent.XMax <= this.GISExtent.XMax))) &&
                (((this.GISExtent.YMin <= layer.GISExtent.YMax) && (layer.GISExtent.YMax <= this.GISExtent.YMax)) ||
                ((this.GISExtent.YMin <= layer.GISExtent.YMin) && (layer.GISExtent.YMin <= this.GISExtent.YMax)));

            return isInside;
        }

        public Coordinate GeoReferenceSinglePoint(TransformMatrix matrix, int x, int y)
        {
            double valueXCoords = 0;
            double valueYCoords = 0;

            switch (matrix.polynomialOrder)
            {
                #region Affine
                case 1:
                    // Affine Term 1 = 1
                    valueXCoords = matrix.XCoefficents[0] + matrix.XCoefficents[1] * x + matrix.XCoefficents[2] * y;
                    valueYCoords = matrix.YCoefficents[0] + matrix.YCoefficents[1] * x + matrix.YCoefficents[2] * y;
                    break;

                #endregion

                #region Second degree polynomial transform
                case 2:
                    double easting = x * x;
                    double northing = y * y;
                    double product = x * y;

                    valueXCoords = matrix.XCoefficents[0] + matrix.XCoefficents[1] * x + matrix.XCoefficents[2] * y + matrix.XCoefficents[3] * easting +
                               matrix.XCoefficents[4] * product + matrix.XCoefficents[5] * northing;

                    valueYCoords = matrix.YCoefficents[0] + matrix.YCoefficents[1] * x + matrix.YCoefficents[2] * y + matrix.YCoefficents[3] * easting +
                               matrix.YCoefficents[4] * product + matrix.YCoefficents[5] * northing;
                    break;

                #endregion

                #region Third degree polynomial transform

                case 3:
                    easting = x * x;
                    product = x * y;
                    northing = y * y;
                    double xEasting = x * easting;
                    double xProduct = x * product;
                    double yProduct = y * product;
                    double yNorthing = y * northing;

                    valueXCoords = matrix.XCoefficents[0] + matrix.XCoefficents[1] * x + matrix.XCoefficents[2] * y + matrix.XCoefficents[3] * easting +
                           matrix.XCoefficents[4] * product + matrix.XCoefficents[5] * northing + matrix.XCoefficents[6] * xEasting +
                           matrix.XCoefficents[7] * xProduct + matrix.XCoefficents[8] * yProduct + matrix.XCoefficents[9] * yNorthing;

                    valueYCoords = matrix.YCoefficents[0] + matrix.YCoefficents[1] * x + matrix.YCoefficents[2] * y + matrix.YCoefficents[3] * easting +
                               matrix.YCoefficents[4] * product + matrix.YCoefficents[5] * northing + matrix.YCoefficents[6] * xEasting +
                               matrix.YCoefficents[7] * xProduct + matrix.YCoefficents[8] * yProduct + matrix.YCoefficents[9] * yNorthing;
                    break;

                    #endregion
            }

            Coordinate convertedPoint = new Coordinate(valueXCoords, valueYCoords);

            return convertedPoint;
        }

        public double GetGeoReferenceMatrixError(TransformMatrix matrix, GCPonRasterLayer gcp)
        {
            if (gcp.MatchingGcpOnVectorLayer != null)
            {
                Coordinate point = this.GeoReferenceSinglePoint(matrix, gcp.PixelX, gcp.PixelY);

                double error = System.Math.Sqrt(System.Math.Pow(point.X - gcp.MatchingGcpOnVectorLayer.Easting, 2) +
                                                 System.Math.Pow(point.Y - gcp.MatchingGcpOnVectorLayer.Northing, 2));
                return error;
            }
            else
            {
                return 0;
            }
        }

        public TransformMatrix GetGeoReferenceMatrix(System.Collections.ArrayList groundControlPointsOnImage)
        {
            TransformMatrix matrix;
            matrix = new TransformMatrix();

            int n = groundControlPointsOnImage.Count;
            int polynomialOrder = (int)System.Math.Floor((System.Math.Sqrt((8 * n) + 1) - 3) / 2);
            if (polynomialOrder > 3)
            {
                polynomialOrder = 3;
            }

            matrix.polynomialOrder = polynomialOrder;
            int termQuantity = (polynomialOrder + 1) * (polynomialOrder + 2) / 2;
            double[,] coefMatrix = new double[termQuantity, termQuantity];
            double[] vValues = new double[termQuantity];
            double[] hValues = new double[termQuantity];

            if (termQuantity == groundControlPointsOnImage.Count)
            {
                for (int pointIndex = 0; pointIndex < groundControlPointsOnImage.Count; pointIndex++)
                {
                    GCPonRasterLayer gcp = (GCPonRasterLayer)groundControlPointsOnImage[pointIndex];
                    for (int curTerm = 0; curTerm < termQuantity; curTerm++)
                    {
                        coefMatrix[pointIndex, curTerm] = Term(curTerm, gcp.PixelX, gcp.PixelY);
                    }

                    vValues[pointIndex] = gcp.MatchingGcpOnVectorLayer.Easting;
                    hValues[pointIndex] = gcp.MatchingGcpOnVectorLayer.Northing;
                }

                matrix.XCoefficents = new double[termQuantity];
                matrix.YCoefficents = new double[termQuantity];

                SolveMatrix(coefMatrix, vValues, hValues, ref matrix.XCoefficents, ref matrix.YCoefficents);
            }
            else    // more points than terms: least squares fit
            {
                for (int i = 0; i <= coefMatrix.GetUpperBound(0); i++)
                {
                    for (int j = i; j <= coefMatrix.GetUpperBound(1); j++)
                    {
                        coefMatrix[i, j] = 0;
                    }

                    vValues[i] = 0;
                    hValues[i] = 0;
                }

                for (int k = 0; k < groundControlPointsOnImage.Count; k++)
                {
                    GCPonRasterLayer gcp = (GCPonRasterLayer)groundControlPointsOnImage[k];
                    for (int i = 0; i <= coefMatrix.GetUpperBound(0); i++)
                    {
                        for (int j = i; j <= coefMatrix.GetUpperBound(1); j++)
                        {
                            coefMatrix[i, j] += (Term(i, gcp.PixelX, gcp.PixelY) * Term(j, gcp.PixelX, gcp.PixelY));
                        }

                        vValues[i] += gcp.MatchingGcpOnVectorLayer.Easting * Term(i, gcp.PixelX, gcp.PixelY);
                        hValues[i] += gcp.MatchingGcpOnVectorLayer.Northing * Term(i, gcp.PixelX, gcp.PixelY);
                    }
                }

                for (int i = 1; i <= coefMatrix.GetUpperBound(0); i++)
                {
                    for (int j = 0; j < i; j++)
                    {
                        coefMatrix[i, j] = coefMatrix[j, i];
                    }
                }

                matrix.XCoefficents = new double[termQuantity];
                matrix.YCoefficents = new double[termQuantity];
                SolveMatrix(coefMatrix, vValues, hValues, ref matrix.XCoefficents, ref matrix.YCoefficents);
            }

            return matrix;
        }

        public Coordinate GetPixel(double x, double y)
        {
            GIS.TGIS_LayerPixel pixelLayer = this._layer as GIS.TGIS_LayerPixel;
            if (pixelLayer == null)
            {
                ExceptionManager.Throw(new Exception(Strings.NotPixelLayer));
            }
            int px = Convert.ToInt32((x - this.GISExtent.XMin) / this.CellWidth, CultureInfo.InvariantCulture);
            int py = Convert.ToInt32((this.GISExtent.YMax - y) / this.CellHeight, CultureInfo.InvariantCulture);
            return new Coordinate(px, py);
        }

        public Color GetPixelColor(int x, int y)
        {
            GIS.TGIS_LayerPixel pixelLayer = this._layer as GIS.TGIS_LayerPixel;
            if (pixelLayer == null)
            {
                ExceptionManager.Throw(new Exception(Strings.NotPixelLayer));
            }
            GIS.TGIS_RGBTriple colorvalue;
            colorvalue = new GIS.TGIS_RGBTriple();
            double[] buffer;
            buffer = new double[3];
            bool lockrectvalue = false;

            GIS.TGIS_Point point;
            point = new GIS.TGIS_Point();
            point.X = x;
            point.Y = y;

            bool found = pixelLayer.Locate(point, ref colorvalue, ref buffer, ref lockrectvalue);

            if (found)
            {
                return Color.FromArgb(colorvalue.rgbtRed, colorvalue.rgbtGreen, colorvalue.rgbtBlue);
            }

            return Color.Empty;
        }

        /// <summary>
        /// Exports an existing LorlaRel raster layer as an image with file name passed in the new created folder
        /// </summary>
        public void ExportToImage(string newFilePath, GisExtent extent)
        {
            GisMapControlBase layerDisplay = new GisMapControlBase();
            GisLogicalLayer layer = new GisLogicalLayer();
            try
            {
                layerDisplay.Show();
                layer.Add(this);
                layerDisplay.AddLogicalLayer(layer);
                this._layer.Active = true;
                int width;
                int height;
                GIS.TGIS_LayerPixel pixellayer = this._layer as GIS.TGIS_LayerPixel;
                if (pixellayer != null && extent.IsEmpty())
                {
                    width = (int)pixellayer.CellWidth;
                    height = (int)pixellayer.CellHeight;
                }
                else if (extent.IsEmpty())
                {
                    width = (int)(this.GISExtent.XMax - this.GISExtent.XMin);
                    height = (int)(this.GISExtent.YMax - this.GISExtent.YMin);
                }
                else
                {
                    width = (int)(extent.XMax - extent.XMin);
                    height = (int)(extent.YMax - extent.YMin);
                }

                if (extent.IsEmpty())
                {
                    layerDisplay.ShowFullExtent();
                }
                else
                {
                    layerDisplay.SetVisibleExtent(extent);
                    layerDisplay.InvalidateViewableExtent();
                }

                try
                {
                    layerDisplay._GIS.ExportToImage(newFilePath, layerDisplay._GIS.VisibleExtent, width, height, 100, 0, 96);
                }
                catch (EOutOfResources)
                {
                    ExceptionManager.Throw(new ImageToBigOutofMemory(Strings.ImageTooBig));
                }
                string directoryPath = Path.GetDirectoryName(newFilePath);
                File.Delete(directoryPath + "\\" + Path.GetFileNameWithoutExtension(newFilePath) + ".tab");
                File.Delete(directoryPath + "\\" + Path.GetFileNameWithoutExtension(newFilePath) + ".jfw");
            }
            finally
            {
                layerDisplay.RemoveLogicalLayer(layer, false);
                layerDisplay.SetWaitCursor();
                layerDisplay.Clear();
                layerDisplay.Dispose();
            }
        }

        public void ExportToImage(string newFilePath)
        {
            this.ExportToImage(newFilePath, new GisExtent());
        }

        public void ReleaseComObject(object obj)
        {
            if (obj != null)
            {
                try
                {
                    Marshal.ReleaseComObject(obj);
                }
                catch
                {
                    //Nothing TO DO as we dispose
                }
            }
        }

        public void PrepareLayerStructure(GisLayerBase layer)
        {
            GIS.TGIS_LayerVector vectorLayer = layer.Layer as GIS.TGIS_LayerVector;
            ((GIS.TGIS_LayerVector)this._layer).ImportStructure(vectorLayer);
            this.OpenLayerAttributes();
        }

        public IGisLayerBase AddLayerShapes(IGisLayerBase boundary, string attributeName, double defaultRate)
        {
            GIS.TGIS_LayerVector destinationLayer = this.Layer as GIS.TGIS_LayerVector;
            bool hasRate = false;
            //local variable for checking if attribute exists - after new fields are read
            if (this.GetAttributeByName(attributeName) != null)
            {
                hasRate = true;
            }

            GIS.TGIS_LayerVector boundaryLayer = ((boundary as GisLayerBase).Layer) as GIS.TGIS_LayerVector;

            if (boundaryLayer != null && destinationLayer != null)
            {
                boundaryLayer.Open();
                destinationLayer.Open();
                boundaryLayer.Lock();
                destinationLayer.Lock();
                boundaryLayer.MoveFirst(boundaryLayer.Extent, string.Empty, null, string.Empty, true);
                while (!boundaryLayer.Eof())
                {
                    GIS.TGIS_Shape currentShape = boundaryLayer.Shape();

                    if (currentShape != null)
                    {
                        currentShape.Lock(GIS.TGIS_Lock.Extent);
                        GIS.TGIS_Shape shape = destinationLayer.CreateShape(currentShape.ShapeType);
                        if (shape != null)
                        {
                            shape.Lock(GIS.TGIS_Lock.Extent);
                            shape.CopyGeometry(currentShape);
                            if (hasRate)
                            {
                                shape.SetField(attributeName, defaultRate);
                            }

                            shape.Unlock();
                        }

                        currentShape.Unlock();
                    }

                    boundaryLayer.MoveNext();
                }

                boundaryLayer.Unlock();
                destinationLayer.Unlock();
            }

            return this;
        }
    }
}
