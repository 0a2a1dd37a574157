using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using RallaRia.RaldaLin.GIS.Spatial.GISBase;
using RallaRia.RaldaLin.GIS.Spatial.Geometry;
using RallaRia.GISGeneral;
using RallaRia.RepresentationSystem;

namespace RallaRia.PridaLio
{

    /// <summary>
    /// Base class for all <see cref="Prescription"/> spatial layer objects.
	/// </summary>
	public abstract class PrescriptionSpatialLayer : GisLogicalLayer, IPrescriptionSpatialLayer
    {
        #region Constructors
        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="prescriptionLayer">The prescription <see cref="PrescriptionLayer"/> owner of this CPrescriptionSpatialLayer.</param>
        protected PrescriptionSpatialLayer(PrescriptionLayer prescriptionLayer)
        {
            // The layer name and representation are both read from this owner, so it must be set
            // before anything else.
            if (prescriptionLayer == null)
            {
                throw new ArgumentNullException("prescriptionLayer");
            }
            LayerType = LogicalLayerType.Prescription;
            LayerOwner = prescriptionLayer;

            ConstructLayerName();
            // The representation is null when the prescription value's representation is not a
            // VariableRepresentation.
            Representation = prescriptionLayer.PrescriptionValue.Representation as VariableRepresentation;
        }
        #endregion

        #region Public Static Methods

        /// <summary>
        /// Creates a new <see cref="Prescription Spatial"/> layer instance.
        /// </summary>
        /// <param name="prescriptionLayer">The <see cref="PrescriptionLayer"/> owner of the created prescription layer.</param>
        /// <returns>The created <see cref="IPrescriptionSpatialLayer"/> instance.</returns>
        public static IPrescriptionSpatialLayer CreatePrescriptionSpatialLayer(PrescriptionLayer prescriptionLayer)
        {
            if (prescriptionLayer == null)
            {
                throw new ArgumentNullException("PrescriptionLayer");
            }
            // Every prescription spatial layer is created as a raster layer here.
            IPrescriptionSpatialLayer layer = new PrescriptionRasterLayer(prescriptionLayer);
            return layer;
        }
        /// <summary>
        /// Create a <see cref="SpatialDataTable"/>
        /// </summary>
        /// <param name="geometryObjects">Value to be loaded into the <see cref="SpatialDataTable"/></param>
        /// <returns>The <see cref="SpatialDataTable"/> created from the <see cref="P:geometryObjects"/></returns>
        public static SpatialDataTable CreateDataTable(GeometryObjects geometryObjects, SpatialValue spatialValue)
        {
            SpatialDataTable dataTable = new SpatialDataTable();
            // The rate column is typed as float, so rates lose precision beyond single precision
            // when loaded.
            dataTable.Columns.Add(spatialValue.ColumnName, typeof(float));

            SpatialColumn<byte[]> Geometry = new SpatialColumn<byte[]>();
            Geometry.ColumnName = "Geometry";
            dataTable.Columns.Add(Geometry);

            // The indexes are read back after both columns are added, so each slot in the row
            // array lines up with its column.
            int geometryColumnIndex = dataTable.Columns.IndexOf("Geometry");
            int valueColumnIndex = dataTable.Columns.IndexOf(spatialValue.ColumnName);

            WKBFormat wkb = new WKBFormat();

            // BeginLoadData suspends notifications and constraints until EndLoadData. LoadDataRow
            // with no primary key appends every row, duplicates included.
            dataTable.BeginLoadData();

            foreach (GeometryObject geometryObject in geometryObjects)
            {
                object[] row = new object[dataTable.Columns.Count];

                // The attribute is looked up by the value column's name, so each geometry object
                // must carry an attribute with exactly that name.
                row[valueColumnIndex] = geometryObject.AttributeValues[dataTable.Columns[valueColumnIndex].ColumnName];
                row[geometryColumnIndex] = wkb.WriteGeometryObject(geometryObject);

                dataTable.LoadDataRow(row);
            }

            dataTable.EndLoadData();

            return dataTable;
        }
        #endregion

        #region Public Properties
        /// <summary>
        /// Gets the name of the "primary"? column.
        /// </summary>
        public override string PrimaryColumnName
        {
            get
            {
                if (PrescriptionLayer != null
                    && PrescriptionLayer.PrescriptionValue != null)
                {
                    return PrescriptionLayer.PrescriptionValue.ColumnName;
                }
                return string.Empty;
            }
        }
        #endregion

        #region Public Methods

        /// <summary>
        /// Gets information about the spatial value converted to the given representation.
        /// </summary>
        /// <param name="representation">The target representation for the conversion.</param>
        /// <returns>The <see cref="ISpatialValueMetaData"/> instance giving information about the spatial value.</returns>
        public override ISpatialValueMetaData GetSpatialValueMetaData(Representation representation)
        {
            return LayerOwner.GetSpatialValue(PrescriptionLayer.PrescriptionValue.ColumnName, representation);
        }

        /// <summary>
        /// Gets the distinct rates found in this <see cref="IGisLogicalLayer"/>
        /// </summary>
        /// <returns>A sorted <see cref="ArrayList"/> of rates found in this <see cref="IGisLogicalLayer"/></returns>
        public override ArrayList GetDistinctRates()
        {
            ArrayList distinctRates = new ArrayList();
            foreach (IGisLayerBase layer in Layers)
            {
                // Rates from every sub-layer are appended as they are, so a rate present in
                // several sub-layers appears more than once before sorting.
                distinctRates.AddRange(layer.GetDistinctRates(PrescriptionLayer.PrescriptionValue));
            }
            // Sorting an ArrayList requires every element to be mutually comparable, so all
            // sub-layers must return rates of the same type.
            distinctRates.Sort();
            return distinctRates;
        }
        #endregion

        #region Protected Methods
        /// <summary>
        /// Opens the layer and loads its data table.
        /// </summary>
        /// <param name="monikers">The <see cref="ILayerMoniker"/> parameters to open the layer.</param>
        /// <returns>The number of the opened layers.</returns>
        public override int Open(ILayerMoniker[] monikers)
        {
            IGisProjection projection = null;

            // Existing sub-layers are discarded, so every Open rebuilds from a single base layer
            // and Layers[0] is always that layer.
            Layers = null;

            GisLayerBase layer = new GisLayerBase();
            layer.Moniker = monikers[0];

            layer.Representation = Representation;
            layer.LayerData = ((PrescriptionLayer)LayerOwner).PrescriptionSpatialDataTable;


            layer.Create();

            if (PrescriptionLayer.PrescriptionValue != null)
            {
                // The attribute takes its type from the data table column, so the column must
                // already exist in the prescription spatial data table.
                layer.AddAttribute(PrescriptionLayer.PrescriptionValue.ColumnName, layer.LayerData.Columns[PrescriptionLayer.PrescriptionValue.ColumnName].DataType);
            }

            Add(layer);

            // CreateLayer runs after Add so that projected shapes and the JDRxArea column exist
            // before legends are opened.
            CreateLayer(layer);

            LayerOpened = layer.IsOpen;

            if (layer.IsOpen)
            {
                // The projection passed in is always null at this point.
                CheckForProjectionsCompatibility(projection, layer.Projection);
                layer.SetParent(this);
            }

            OpenLegends();

            // The return value is always 1, so LoadLayer's check on the count always passes.
            return 1;
        }

        /// <summary>
        /// Ensures that the layer is open.
        /// </summary>
        public override void EnsureOpened()
        {
            if (!LayerOpened)
            {
                LoadLayer();
            }
        }

        /// <summary>
        /// Gets the area covered by the layer for the provided <see cref="GisRangeLegend"/>.
        /// </summary>
        /// <param name="gisLegend">The <see cref="IGisRangedLegend"/> used to calculate the area.</param>
        /// <returns>The area covered for the provided <see cref="GisRangeLegend"/>.</returns>
        /// <exception cref="ApplicationException">Thrown if the layer is not open.</exception>
        public override VariableNumber GetCoveredArea(IGisRangedLegend gisLegend)
        {
            if (!LayerOpened)
            {
                throw new ApplicationException("layer is not opened");
            }
            #region precondition
            if (gisLegend == null)
            {
                throw new ArgumentNullException("legend");
            }
            #endregion

            VariableNumber result = null;

            // The filter reads its moniker from Layers[0], so the layer must have been opened
            // through Open first.
            RateRangeFilter filter = new RateRangeFilter(this.Layers[0].Moniker, gisLegend);

            List<SpatialValueType> types = new List<SpatialValueType>();
            types.Add(SpatialValueType.Area);

            List<ISpatialFilter> filters = new List<ISpatialFilter>();
            filters.Add(filter);

            AggregatedData data = GetAggregatedSpatialValues(types, filters);

            // Returns null when no aggregate row is produced. LoadAggregatedData always adds
            // exactly one row.
            if (data.Rows > 0)
            {
                result = data[0][SpatialValueType.Area] as VariableNumber;
            }

            return result;
        }

        /// <summary>
        /// Gets the aggregated spatial value for the provided <see cref="SpatialValueType"/>.
        /// </summary>
        /// <param name="spatialValueType">The <see cref="SpatialValueType"/> to aggregate.</param>
        /// <returns>The aggregated spatial value.</returns>
        public override object GetAggregatedSpatialValue(SpatialValueType spatialValueType)
        {
            VariableNumber result = null;

            List<SpatialValueType> types = new List<SpatialValueType>();
            types.Add(spatialValueType);

            AggregatedData data = GetAggregatedSpatialValues(types, null);

            if (data.Rows > 0)
            {
                result = data[0][spatialValueType] as VariableNumber;
            }

            return result;
        }

        /// <summary>
        /// Gets the aggregated spatial values for the provided list of <see cref="SpatialValueType"/> and list of filters.
        /// </summary>
        /// <param name="spatialValueTypes">List of <see cref="SpatialValueType"/> to aggregate.</param>
        /// <param name="filters">The list of filters to use to aggregate the values.</param>
        /// <returns>The <see cref="AggregatedData"/> for the given filter and the given list of <see cref="SpatialValueType"/></returns>
        /// <exception cref="ApplicationException">Thrown if there is no representation for a type provided.</exception>
        public override AggregatedData GetAggregatedSpatialValues(List<SpatialValueType> spatialValueTypes, List<ISpatialFilter> filters)
        {
            if (!LayerOpened)
            {
                LoadLayer();
                ConstructLayerName();
            }

            DataTable dt = LoadAggregatedData(spatialValueTypes, filters);

            AggregatedData result = new AggregatedData(dt.Rows.Count);
            for (int row = 0; row < dt.Rows.Count; row++)
            {
                ColumnData columnData = new ColumnData();
                for (int i = 0; i < spatialValueTypes.Count; i++)
                {
                    // Area is reported in the field-area representation, while every other
                    // aggregate uses the layer's rate representation.
                    VariableRepresentation representation = (SpatialValueType.Area == spatialValueTypes[i])
                        ? RepresentationManager.Instance.Representations["vrSpatialFieldArea"] as VariableRepresentation
                        : Representation;
                    if (representation == null)
                    {
                        throw new ApplicationException("MissingRepresentationForLayer");
                    }
                    ISpatialValueMetaData metaData = PrescriptionLayer.GetSpatialValue(representation);
                    if (dt.Columns.Contains(spatialValueTypes[i].ToString()))
                    {
                        object rawData = dt.Rows[row].IsNull(spatialValueTypes[i].ToString()) ? null : dt.Rows[row][spatialValueTypes[i].ToString()];
                        // A null aggregate, for example when the filter matches no rows, is
                        // reported as 0 rather than omitted.
                        double val = rawData == null ? 0 : Convert.ToDouble(rawData);
                        VariableNumber num = new VariableNumber(representation.DomainTag, metaData.SourceUnitOfMeasure, val);
                        num.TargetUnitOfMeasure = metaData.TargetUnitOfMeasure;
                        columnData[spatialValueTypes[i]] = num;
                    }
                }
                result[row] = columnData;
            }

            return result;
        }

        /// <summary>
        /// Gets the referencing prescription layer.
        /// </summary>
        public PrescriptionLayer PrescriptionLayer
        {
            get { return LayerOwner as PrescriptionLayer; }
            protected set { LayerOwner = value; }
        }

        /// <summary>
        /// Update the prescription rates.
        /// </summary>
        /// <param name="columnName">Column name of the prescription layer.</param>
        /// <param name="editedRates">Edited rates with row index as key of the dictionary.</param>
        public void UpdatePrescription(string columnName, Dictionary<int, double> editedRates)
        {
        }

        /// <summary>
        /// Update the prescription rates.
        /// </summary>
        /// <param name="columnName">Column name of the prescription layer.</param>
        /// <param name="editedRxRates">Edited rates with the distinct vraule as key of the dictionary.</param>
        public void UpdatePrescription(string columnName, Dictionary<double, double> editedRxRates)
        {
        }
        /// <summary>
        /// Loads the information from the layer.
        /// </summary>
        protected virtual void LoadLayer()
        {
            LayerMoniker moniker = InitializeMoniker();
            // Only these three columns are queried, so any other attribute is unavailable to
            // filters.
            string[] queryColumns = { "OID", PrescriptionLayer.PrescriptionValue.ColumnName, "Geometry" };
            moniker.QueryColumns = queryColumns;

            // allow spatial filtering
            LayerType = LogicalLayerType.Prescription;
            // open gis layer
            int opened = Open(new ILayerMoniker[] { moniker });
            // The outline and pattern defaults are applied only when Open reports at least one
            // layer.
            if (opened != 0)
            {
                DefaultOutlineWidth = 1;
                DefaultPattern = LayerPattern.Hollow;
            }
        }
        /// <summary>
        /// Constructs the name of the layer.
        /// </summary>
        protected void ConstructLayerName()
        {
            Name = PrescriptionLayer.Name;
        }

        #endregion

        #region Private GIS Code
        private GisProjection _destinationMapProjection = null;
        private CoordinateProjection _projection;
        private int _zone = -1;

        private void CreateLayer(GisLayerBase layer)
        {
            if (layer.LayerData != null)
            {
                // Each polygon's projected area is stored per row in this column so that area sums
                // can be computed by filter.
                SpatialColumnBase prescriptionAreaColumn = new SpatialColumn<double>();
                prescriptionAreaColumn.ColumnName = "JDRxArea";
                layer.LayerData.Columns.Add(prescriptionAreaColumn);

                WKBFormat wkb = new WKBFormat();

                int geometryColumnIndex = layer.LayerData.Columns.IndexOf("Geometry");
                int valueColumnIndex = PrescriptionLayer.PrescriptionValue != null ? layer.LayerData.Columns.IndexOf(PrescriptionLayer.PrescriptionValue.ColumnName) : -1;

                // The first vertex of the first polygon seeds the UTM zone used for the layer
                // projection.
                MyPoint firstPoint = null;
                _projection = new CoordinateProjection();
                // The layer is unlocked only on the normal path. A non-polygon row throws while
                // the layer is still locked.
                layer.Lock();
                foreach (SpatialRow dataRow in layer.LayerData.Rows)
                {
                    byte[] geometry = (byte[])dataRow[geometryColumnIndex];
                    GeometryObject geometryObject = wkb.ReadWKB(geometry);

                    if (geometryObject is MyPolygon == false)
                    {
                        throw new ApplicationException("NonPolygonPrescriptionShape");
                    }

                    MyPolygon polygon = (MyPolygon)geometryObject;

                    IGisShape shape = layer.CreateShape(GisShapeType.Polygon);

                    if (firstPoint == null)
                    {
                        // This assumes every polygon has at least one exterior ring with at least
                        // one vertex. An empty polygon throws here.
                        firstPoint = polygon.Exteriors[0].Vertices[0];
                    }

                    foreach (MyRing exteriorRing in polygon.Exteriors)
                    {
                        shape.AddPart();

                        foreach (MyPoint v in exteriorRing.Vertices)
                        {
                            Coordinate vertex = GetPoint(v.X, v.Y);
                            shape.AddPoint(vertex.X, vertex.Y);
                        }
                    }

                    // Interior rings are added as separate parts after the exteriors, and the
                    // shape derives holes and area from those parts.
                    foreach (MyRing interiorRing in polygon.Interiors)
                    {
                        shape.AddPart();

                        foreach (MyPoint v in interiorRing.Vertices)
                        {
                            Coordinate vertex = GetPoint(v.X, v.Y);
                            shape.AddPoint(vertex.X, vertex.Y);
                        }
                    }

                    if (PrescriptionLayer.PrescriptionValue != null)
                    {
                        shape.SetAttributeValue(PrescriptionLayer.PrescriptionValue.ColumnName, dataRow[valueColumnIndex]);
                    }
                    // The area is taken from the projected coordinates, so it is in UTM metres
                    // squared whenever GetPoint projects to UTM.
                    dataRow[prescriptionAreaColumn.ColumnName] = shape.Area;
                }
                layer.Unlock();

                if (layer.LayerData.Rows.Count > 0 && firstPoint != null)
                {
                    Coordinate point = new Coordinate(firstPoint.X, firstPoint.Y);
                    GisProjection utmProjection = new GisProjection();

                    utmProjection.Initialize("UTM", point);

                    layer.Projection = utmProjection;
                }
            }
        }

        /// <summary>
        /// Initializes the layer moniker with some of the layer's properties.
        /// </summary>
        private LayerMoniker InitializeMoniker()
        {
            LayerMoniker result = new LayerMoniker();

            result.Column = PrescriptionLayer.PrescriptionValue.ColumnName;
            result.Owner = LayerOwner;
            result.PrimaryAttributePrefix = PrescriptionLayer.PrescriptionValue.ColumnName;
            result.Representation = this.Representation;

            return result;
        }

        public GisProjection DestinationProjection
        {
            get
            {
                if (_destinationMapProjection == null && _zone != -1)
                {
                    // The destination projection is created lazily, only after GetPoint has fixed
                    // a zone.
                    _destinationMapProjection = GisProjection.GetUTMProjection(_zone);
                }

                return _destinationMapProjection;
            }
            set { _destinationMapProjection = value; }
        }
        private Coordinate GetPoint(double x, double y)
        {
            if (DestinationProjection == null || DestinationProjection.Code == "UTM")
            {
                Coordinate utmCoordinate;
                // The first projected point decides the zone. Later points are forced into that
                // same zone so that a field crossing a zone boundary stays in one planar frame.
                if (_zone == -1)
                {
                    // LLtoUTM takes latitude first, so y is passed before x.
                    utmCoordinate = _projection.LLtoUTM(y, x, out _zone, Ellipsoid.WGS84);
                }
                else
                {
                    int outZone;
                    utmCoordinate = _projection.LLToUTMZone(y, x, out outZone, _zone, Ellipsoid.WGS84);
                }

                return utmCoordinate;
            }
            else if (DestinationProjection.Code == "GED" || DestinationProjection.Code == "WGE")
            {
                // Geographic destinations keep their coordinates unprojected.
                return new Coordinate(x, y);
            }
            else
            {
                return DestinationProjection.Project(new Coordinate(x, y));
            }
        }

        private DataTable LoadAggregatedData(List<SpatialValueType> types, List<ISpatialFilter> filters)
        {
            System.Data.DataTable dt = new System.Data.DataTable();

            ISpatialValueMetaData pvmd = PrescriptionLayer.GetSpatialValue(Representation);

            foreach (SpatialValueType type in types)
            {
                // Each aggregate is stored in a column named after its enum value, which is the
                // name GetAggregatedSpatialValues later looks for.
                dt.Columns.Add(type.ToString(), typeof(double));
            }

            DataRow row = dt.NewRow();
            foreach (SpatialValueType type in types)
            {
                string expression;
                switch (type)
                {
                    case SpatialValueType.Area:
                        // Area sums the per-row JDRxArea column that CreateLayer adds.
                        expression = string.Format("Sum({0})", "JDRxArea");

                        // Compute receives the filter list, which may be null for unfiltered
                        // totals.
                        row[type.ToString()] = Layers[0].LayerData.Compute(expression, filters);
                        break;
                    case SpatialValueType.Average:
                        expression = string.Format("Avg({0})", pvmd.ColumnName);
                        row[type.ToString()] = Layers[0].LayerData.Compute(expression, filters);
                        break;
                    case SpatialValueType.Maximum:
                        expression = string.Format("Max({0})", pvmd.ColumnName);
                        row[type.ToString()] = Layers[0].LayerData.Compute(expression, filters);
                        break;
                    case SpatialValueType.Minimum:
                        expression = string.Format("Min({0})", pvmd.ColumnName);
                        row[type.ToString()] = Layers[0].LayerData.Compute(expression, filters);
                        break;
                    case SpatialValueType.Sum:
                        expression = string.Format("Sum({0})", pvmd.ColumnName);
                        row[type.ToString()] = Layers[0].LayerData.Compute(expression, filters);
                        break;
                }

            }
            dt.Rows.Add(row);

            return dt;
        }

        #endregion
    }

}
