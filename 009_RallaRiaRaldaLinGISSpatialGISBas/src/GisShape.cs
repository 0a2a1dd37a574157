/*
 * Wraps one shape from the underlying TGIS vector library and exposes it through IGisShape:
 * measurements, attributes, styling, geometry edits, topology operations and a forward cursor over
 * its parts. Each instance holds the native shape together with the GisLayerBase it belongs to,
 * which is used for label attributes and projection. A shape type is worked out once, in the
 * constructor, and many members only act on polygons or lines. Part iteration keeps its state in
 * three fields: ResetPartCursor sets it up, MoveToNextPart advances it and CurrentPart reads it.
 * Some operations return new wrappers, and some add their results straight to a layer.
 */
namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
	using System;
	using System.Collections.Generic;
	using System.Drawing;
	using System.Globalization;
	using System.IO;

	using RallaRia.Exceptions;
	using RallaRia.GISGeneral;
	using RallaRia.Preferences;

	using LorlaRel.NDK;
	/// <summary>
	/// Summary description for Shape.
	/// </summary>
	public class GisShape : IGisShape
	{
		/// <summary>
		/// The wrapped native shape. Dispose sets it to null, and SplitByLine and SetShapeColor can
		/// replace it with an editable copy.
		/// </summary>
		private TGIS_Shape _shape;
		private GisLayerBase _parentLayer;
		private GisShapeType _shapeType;

		/// <summary>
		/// Part-cursor state: the part number is -1 before the first MoveToNextPart call. The part
		/// count is a cached value that AddPart and ResetParts refresh; other methods that add
		/// native parts do not update it.
		/// </summary>
		GisPart _currentPart;
		int _currentPartNumber;
		int _numberOfParts;

		/// <summary>
		/// Fails through ExceptionManager on a null shape or on a native type other than polygon,
		/// arc, point or multipoint. For a line, an empty part is added before the parts are
		/// counted, so that part is included in the count.
		/// </summary>
		internal GisShape(TGIS_Shape shape, GisLayerBase parentLayer)
		{
			if (null == shape) {
				ExceptionManager.Throw(new ArgumentNullException("shape"));
			}
			_shape = shape;
			_parentLayer = parentLayer;
			_shapeType = FromObdatecShapeType(shape.ShapeType);

			if (_shapeType == GisShapeType.Line) {
				_shape.AddPart();
			}
			_numberOfParts = _shape.GetNumParts();
			ResetParts();
		}

		/// <summary>
		/// After this, Id returns -1, and Lock, AddPart and MoveToNextPart do nothing. Most other
		/// members use the shape without a null check.
		/// </summary>
		public void Dispose()
		{
			_shape = null;
		}

		#region IGisShape Members

		// returns shape's area in [sq.m]
		public double Area
		{
			// Non-polygons give 0. A non-zero stored "Area" field is used first; otherwise the
			// area is computed from the geometry.
			get
			{
				if (GisShapeType.Polygon != _shapeType) {
					return 0;
				}
				object area = this._shape.GetField("Area");
				if (Convert.ToDouble(area) != 0)
					return Convert.ToDouble(area, CultureInfo.InvariantCulture);
				return _shape.Area();

			}
		}

		public double Length
		{
			// Works like Area: it gives 0 unless the shape is a polygon, then prefers a non-zero
			// "Distance" field over the computed length.
			get
			{
				if (GisShapeType.Polygon != _shapeType) {
					return 0;
				}
				object area = this._shape.GetField("Distance");
				if (Convert.ToDouble(area) != 0)
					return Convert.ToDouble(area, CultureInfo.InvariantCulture);
				return _shape.Length();

			}
		}

		public IGisLayerBase Parent
		{
			get
			{
				return _parentLayer;
			}
		}


		/// <summary>
		/// Always computes the area from the geometry and ignores any stored "Area" field, unlike
		/// the Area property.
		/// </summary>
		public double NativeArea()
		{
			if (GisShapeType.Polygon == _shapeType) {
				return _shape.Area();
			}
			return 0;
		}
		public GisShapeType GISShapeType
		{
			get
			{
				return _shapeType;
			}
		}

		public GisExtent GISExtent
		{
			// Copies the four bounds of the native extent into a new GisExtent, in the layer's
			// projected coordinates.
			get
			{
				var tgisExt = new TGIS_Extent();
				var gisExt = new GisExtent();
				tgisExt = this._shape.Extent;
				gisExt.XMax = tgisExt.XMax;
				gisExt.YMax = tgisExt.YMax;
				gisExt.XMin = tgisExt.XMin;
				gisExt.YMin = tgisExt.YMin;
				return gisExt;
			}
		}

		public Color FillColor
		{
			// Reads the line, area or marker colour according to the native type; any other type
			// gives black.
			get
			{
				Color color = Color.Black;
				switch (_shape.ShapeType) {
					case TGIS_ShapeType.Arc:
						color = _shape.Params.Line.Color;
						break;
					case TGIS_ShapeType.Polygon:
						color = _shape.Params.Area.Color;
						break;
					case TGIS_ShapeType.Point:
						color = _shape.Params.Marker.Color;
						break;
				}
				return color;
			}
		}

		public long PartCount
		{
			get
			{
				return _numberOfParts;
			}
		}

		/// <summary>
		/// Adds the point to the shape's current native part; it does not start a new part.
		/// </summary>
		public void AddPoint(double x, double y)
		{
			var pt = new TGIS_Point();
			pt.X = x;
			pt.Y = y;
			this._shape.AddPoint(pt);
		}

		public int Id
		{
			get
			{
				// A disposed wrapper returns -1 instead of a native uid.
				if (null == _shape) {
					return -1;
				}
				return _shape.Uid;
			}
		}

		public object GetAttributeValue(string attrName)
		{
			return _shape.GetField(attrName);
		}

		public void SetAttributeValue(string attrName, object value)
		{
			_shape.SetField(attrName, value);
		}

		/// <summary>
		/// The label is stored only when the parent layer exists and names a label attribute;
		/// otherwise only the point is added.
		/// </summary>
		public void AddPoint(double x, double y, string label)
		{
			AddPoint(x, y);
			if (null != _parentLayer && null != _parentLayer.LabelAttributeName) {
				_shape.SetField(_parentLayer.LabelAttributeName, label);
			}
		}


		#region 2.0 code
		internal TGIS_Shape Shape
		{
			get
			{
				return _shape;
			}
		}

		/// <summary>
		/// Only polygons are accepted. Returns a new wrapper in the same parent layer, or null when
		/// the topology fix gives no shape; this shape is not changed.
		/// </summary>
		public IGisShape FixShape()
		{
			if (this._shapeType != GisShapeType.Polygon) {
				ExceptionManager.Throw(new InvalidOperationException(Strings.WrongShapeType));
			}
			IGisShape fixedShape = null;
			var shp = (this._shape as TGIS_ShapePolygon);
			var createTopology = new TGIS_Topology();
			TGIS_Shape shp1 = createTopology.FixShape(shp, true);
			if (shp1 != null) {
				fixedShape = new GisShape(shp1, (GisLayerBase)Parent);
			}
			createTopology.Free();
			return fixedShape;
		}

		/// <summary>
		/// Any argument that is not a GisShape, including null, fails with ArgumentNullException.
		/// The test uses only the two bounding extents, not the geometry.
		/// </summary>
		public bool CommonExtent(IGisShape shape)
		{
			if (!(shape is GisShape)) {
				ExceptionManager.Throw(new ArgumentNullException("shape"));
			}
			var extToCheck = ((GisShape)shape)._shape.Extent;
			var ext = this._shape.Extent;
			bool success = TGIS_Utils.GisIsCommonExtent(extToCheck, ext);
			return success;

		}


		/// <summary>
		/// True when this shape lies within the argument's shape. A non-GisShape argument fails as
		/// in CommonExtent.
		/// </summary>
		public bool Within(IGisShape shape)
		{
			if (!(shape is GisShape)) {
				ExceptionManager.Throw(new ArgumentNullException("shape"));
			}
			TGIS_Shape shp = ((GisShape)shape).Shape;
			return _shape.Within(shp);
		}

		/// <summary>
		/// The coordinate is turned into a temporary point shape created in this shape's own layer,
		/// and that point is then tested against this shape as a polygon.
		/// </summary>
		public bool IsInsidePolygon(Coordinate pt)
		{
			var gisPointToCheck = new TGIS_Point(pt.X, pt.Y);
			TGIS_Shape ptToCheck = this._shape.Layer.CreateShape(TGIS_ShapeType.Point);
			ptToCheck.Lock(TGIS_Lock.Projection);
			ptToCheck.AddPart();
			ptToCheck.AddPoint(gisPointToCheck);
			ptToCheck.Unlock();
			return ptToCheck.IsInsidePolygon(this._shape as TGIS_ShapePolygon, TGIS_InsideType.Inside);
		}
		#endregion

		#region Asymmetric code
		public void Lock()
		{
			if (null != _shape) {
				this._shape.Lock(TGIS_Lock.Projection);
			}
		}

		public void Unlock()
		{
			this._shape.Unlock();
		}

		/// <summary>
		/// Refreshes the cached part count so that MoveToNextPart can reach the new part.
		/// </summary>
		public void AddPart()
		{
			if (null != _shape) {
				this._shape.AddPart();
				_numberOfParts = _shape.GetNumParts();
			}
		}

		/// <summary>
		/// Only polygons and lines are accepted. Each call adds a separate two-point part, and the
		/// cached part count is not refreshed.
		/// </summary>
		public void AddLine(double x1, double y1, double x2, double y2)
		{
			if (this._shapeType != GisShapeType.Polygon && _shapeType != GisShapeType.Line) {
				ExceptionManager.Throw(new InvalidOperationException(Strings.WrongShapeType));
			}

			this._shape.Lock(TGIS_Lock.Projection);
			this._shape.AddPart();
			var firstPoint = new TGIS_Point();
			firstPoint.X = x1;
			firstPoint.Y = y1;
			this._shape.AddPoint(firstPoint);

			var lastPoint = new TGIS_Point();
			lastPoint.X = x2;
			lastPoint.Y = y2;
			this._shape.AddPoint(lastPoint);
			this._shape.Unlock();
		}
		/// <summary>
		/// The radius is the distance from the centre to (rx, ry). For example, centre (0,0) and
		/// (3,4) give 5. A buffer around the centre point is added to the given layer, and the
		/// stored shape is looked up again by uid to be wrapped.
		/// </summary>
		public IGisShape AddCircle(double cx, double cy, double rx, double ry, IGisLayerBase layer)
		{

			// The layer is assumed to be a GisLayerBase whose native layer is a TGIS_LayerVector;
			// the casts below fail otherwise.
			TGIS_LayerAbstract ObdatecLayer = ((GisLayerBase)layer).Layer;
			// A new scratch vector layer holds the temporary point shapes, so the target layer
			// only gets the final circle.
			var shpLayer = new TGIS_LayerVector();
			shpLayer.Open();
			//createing point
			var ptCenter = new TGIS_Point();
			ptCenter.X = cx;
			ptCenter.Y =cy;
			TGIS_Shape ptShp = shpLayer.CreateShape(TGIS_ShapeType.Point);
			ptShp.Lock(TGIS_Lock.Projection);
			ptShp.AddPart();
			ptShp.AddPoint(ptCenter);
			ptShp.Unlock();

			double radius = Math.Sqrt((cx - rx) * (cx - rx) + (cy - ry) * (cy - ry));
			var ptPoints = new TGIS_Point();
			ptPoints.X = ptCenter.X + radius;
			ptPoints.Y = ptCenter.Y;

			TGIS_Shape tempPtShp = shpLayer.CreateShape(TGIS_ShapeType.Point);
			tempPtShp.Lock(TGIS_Lock.Projection);
			tempPtShp.AddPart();
			tempPtShp.AddPoint(ptPoints);
			tempPtShp.Unlock();

			// A zero radius, which happens when (rx, ry) equals the centre, becomes 0.1 so that
			// the buffer is not empty.
			double shpRadius = ptPoints.X - ptCenter.X;
			if (shpRadius == 0) {
				shpRadius = 0.1;
			}

			var topology = new TGIS_Topology();
			var bufferedShp = topology.MakeBuffer(ptShp, shpRadius, 45, true);
			TGIS_Shape createdshp = ((TGIS_LayerVector)ObdatecLayer).AddShape(bufferedShp, true);
			topology.Free();

			TGIS_Shape shpToAdd = ((TGIS_LayerVector)ObdatecLayer).GetShape(createdshp.Uid);

			return new GisShape(shpToAdd, (GisLayerBase)layer);
		}

		/// <summary>
		/// Overwrites the whole label style of this shape. Alignment and position are mapped by
		/// GisLayerStyle, and the font and colours are fixed.
		/// </summary>
		public void AddLabel(string label, LabelPosition position, LabelAlignment alignment, double rotateAngle)
		{
			var paramsSectionVector = this._shape.Params;
			// building styling parameters
			paramsSectionVector.Labels.Value = label;
			paramsSectionVector.Labels.Alignment = GisLayerStyle.GetLabelAlignment(alignment);
			paramsSectionVector.Labels.Position = GisLayerStyle.GetLabelPosition(position);
			paramsSectionVector.Labels.Rotate = rotateAngle;
			paramsSectionVector.Labels.Font = SystemFonts.SmallCaptionFont;
			paramsSectionVector.Labels.FontColor = Color.Black;
			paramsSectionVector.Labels.Color = Color.White;
			paramsSectionVector.Labels.SmartSize = -1;//For visiblity of all labels even when overlapping.
		}
		/// <summary>
		/// Reads the native point at the given part and index. Coordinates are in the layer's
		/// projected space.
		/// </summary>
		public Coordinate GetPoint(int part, int pointPosition)
		{
			TGIS_Point pt = this._shape.GetPoint(part, pointPosition);
			Coordinate ptCoord = new Coordinate(pt.X, pt.Y);
			return ptCoord;
		}
		public RallaRia.GISGeneral.Interfaces.ShapeType ShapeType
		{
			get
			{
				return RallaRia.GISGeneral.Interfaces.ShapeType.MultiPart;
			}
		}

		public void ResetPartCursor()
		{
			ResetParts();
		}

		/// <summary>
		/// Starting from -1, the first call moves to part 0. With 3 parts, the calls return true
		/// for parts 0, 1 and 2, then false, and CurrentPart becomes null.
		/// </summary>
		public bool MoveToNextPart()
		{
			_currentPart = null;
			if (null != this._shape) {
				if (_currentPartNumber < this._numberOfParts - 1) {
					if (_currentPartNumber < 0) {
						_currentPartNumber = 0;
					} else {
						_currentPartNumber++;
					}
					_currentPart = new GisPart(this, _currentPartNumber);
				}

			}
			return (null != _currentPart);
		}

		public RallaRia.GISGeneral.Interfaces.IPart CurrentPart
		{
			get
			{
				return _currentPart;
			}
		}

		/// <summary>
		/// Always fails: parts cannot be created through this interface.
		/// </summary>
		public RallaRia.GISGeneral.Interfaces.IPart NewPart()
		{
			ExceptionManager.Throw(new InvalidOperationException());
			return null;
		}

		public RallaRia.GISGeneral.Interfaces.ISpatialExtent Extent
		{
			// Unlike GISExtent, the bounds are converted back through the parent layer's
			// projection.
			get
			{
				return new SpatialExtent(Parent.Projection.UnProjectExtent(GISExtent));
			}
		}

		/// <summary>
		/// Exports the projected WKB, parses it, unprojects the geometry with the parent layer's
		/// projection, then encodes it again. The parent projection must be a GisProjection.
		/// </summary>
		public byte[] GetAsWKB()
		{
			byte[] wkb = GetAsWKBProjected();
			var wkbFormat = new RallaRia.RaldaLin.GIS.Spatial.Geometry.WKBFormat();
			var geometry = wkbFormat.ReadWKB(wkb);
			geometry.UnProject((_parentLayer.Projection as RallaRia.RaldaLin.GIS.Spatial.Geometry.GisProjection));
			wkb = wkbFormat.WriteGeometryObject(geometry);
			return wkb;
		}

		/// <summary>
		/// Give the projected co-ordinate information in WKB format to place in the shape file.
		/// </summary>
		/// <returns></returns>
		public byte[] GetAsWKBProjected()
		{
			object WKB = null;
			this._shape.ExportToWKB(ref WKB);
			var WKBBytearray = (byte[])WKB;
			return WKBBytearray;
		}

		public bool IsSelected()
		{
			return _shape.IsSelected;

		}
		/// <summary>
		/// Draws a marker at the shape's last point, turned to face along the line from the first
		/// point to the last. The symbol file is loaded from the application folder the first time,
		/// and the shape's marker settings are kept.
		/// </summary>
		public void DisplayArrow()
		{
			string fileName;
			if (null == _shape.Params.Marker.Symbol) {
				fileName = Path.Combine(System.Windows.Forms.Application.StartupPath, "flowDirection_arrow.cgm");
				_shape.Params.Marker.Symbol = TGIS_Utils.SymbolList.Prepare(fileName);
				_shape.Params.Marker.Size = -16;
				_shape.Params.Marker.Color = Color.Black;
				_shape.Params.Marker.SmartSize = 1;
			}
			TGIS_Point FirstPoint = _shape.GetFirstPoint();
			TGIS_Point LastPoint = _shape.GetLastPoint();
			// Atan2 takes its arguments in (dx, dy) order, so the angle is measured from the Y
			// axis; adding PI reverses the first-minus-last direction.
			double angle1 = System.Math.PI + Math.Atan2(FirstPoint.X - LastPoint.X, FirstPoint.Y - LastPoint.Y);
			double d = _shape.Layer.Viewer.Zoom;
			double d1 = _shape.Layer.Viewer.FullExtentZoom();
			// Scale factor: 1 when the current zoom is larger than the full-extent zoom, otherwise
			// the zoom ratio times 1.9.
			d = d > d1 ? 1 : d / d1 * 1.9;


			_shape.Params.Marker.Symbol.Prepare(_shape.Layer.Viewer, (int)d * _shape.Params.Marker.Size, _shape.Params.Marker.Color,
			_shape.Params.Marker.OutlineColor, angle1, 0, TGIS_LabelPositions.MiddleCenter);

			Point ptPoint = _shape.Layer.Viewer.MapToScreen(LastPoint);
			_shape.Params.Marker.Symbol.Draw(ptPoint.X, ptPoint.Y);
			_shape.Params.Marker.Symbol.Unprepare();
		}

		/// <summary>
		/// Finds the Y value where the shape crosses the vertical line at x, searching parts and
		/// then segments in order and stopping at the first hit. It returns null, and empty end
		/// points, when no segment spans x.
		/// </summary>
		public double? GetY(double x, out Coordinate firstPoint, out Coordinate secondPoint)
		{
			double? delYatx = null;
			bool isFound = false;
			firstPoint = Coordinate.Empty;
			secondPoint = Coordinate.Empty;
			// On each part, x1/y1 begin at the part's first vertex. Because the inner loop also
			// starts at index 0, its first step compares that vertex with itself.
			for (int part = 0; part < this._shape.GetNumParts() && !isFound; part++) {

				double x1 = this._shape.GetPoint(part, 0).X;
				double y1 = this._shape.GetPoint(part, 0).Y;

				for (int i = 0; i < this._shape.GetPartSize(part) && !isFound; i++) {

					double x2 = this._shape.GetPoint(part, i).X;
					double y2 = this._shape.GetPoint(part, i).Y;

					// The strict bounds skip vertical segments and leave the ends to the
					// exact-match case below. Example: (0,0) to (10,20) with x=5 gives slope 2 and
					// y=10.
					if ((x1 < x && x < x2) || (x2 < x && x < x1)) {
						double slopeDegree = (y2 - y1) / (x2 - x1);
						delYatx = slopeDegree * x + (y1 - slopeDegree * x1);
						isFound = true;
						firstPoint = new Coordinate(x1, y1);
						secondPoint = new Coordinate(x2, y2);

					}

					// A vertex exactly at x returns that vertex's Y. This can also replace an
					// interpolated value found in the same step.
					if (x2 == x) {
						delYatx = this._shape.GetPoint(part, i).Y;
						firstPoint = new Coordinate(x1, y1);
						secondPoint = new Coordinate(x2, y2);
						isFound = true;
					}
					x1 = x2;
					y1 = y2;
				}

			}

			return delYatx;
		}

		/// <summary>
		/// Round-trips the geometry through WKB, simplifies it with the given tolerance, and copies
		/// the result back into this native shape. The return value is the status code from
		/// GeometryObject.Simplify.
		/// </summary>
		public int Simplify(double tolerance)
		{
			int simplificationStatus = 0;
			object WKB = null;

			this._shape.ExportToWKB(ref WKB);
			var WKBBytearray = (byte[])WKB;

			var _wkbFormat = new RallaRia.RaldaLin.GIS.Spatial.Geometry.WKBFormat();
			RallaRia.RaldaLin.GIS.Spatial.Geometry.GeometryObject geoObject = _wkbFormat.ReadWKB(WKBBytearray);

			simplificationStatus = geoObject.Simplify(tolerance);
			WKBBytearray = _wkbFormat.WriteGeometryObject(geoObject);
			this._shape.CopyGeometry(this._shape.CreateFromWKB(WKBBytearray));
			return simplificationStatus;
		}
		#endregion
		#endregion

		#region ConversionHelperFunctions
		/// <summary>
		/// Maps GisShapeType to TGIS_ShapeType
		/// </summary>
		/// <param name="gisShapeType">Gis Shape type</param>
		/// <returns>TGIS_Shape type</returns>
		internal static TGIS_ShapeType ToObdatecShapeType(GisShapeType gisShapeType)
		{
			// Reverse of FromObdatecShapeType; Line maps to the native Arc type.
			switch (gisShapeType) {
				case GisShapeType.Polygon:
					return TGIS_ShapeType.Polygon;

				case GisShapeType.Line:
					return TGIS_ShapeType.Arc;

				case GisShapeType.Point:
					return TGIS_ShapeType.Point;

				default:
					ExceptionManager.Throw(new InvalidOperationException(Strings.WrongShapeType));
					return TGIS_ShapeType.Polygon; //Just to appease the compiler
			}
		}

		internal static GisShapeType FromObdatecShapeType(TGIS_ShapeType obdatecShapeType)
		{
			// MultiPoint is folded into Point, so converting back gives the native Point type, not
			// MultiPoint.
			switch (obdatecShapeType) {
				case TGIS_ShapeType.Polygon:
					return GisShapeType.Polygon;

				case TGIS_ShapeType.Arc:
					return GisShapeType.Line;

				case TGIS_ShapeType.Point:
				case TGIS_ShapeType.MultiPoint:
					return GisShapeType.Point;

				default:
					ExceptionManager.Throw(new InvalidOperationException(Strings.WrongShapeType));
					return GisShapeType.Polygon; //Just to appease the compiler
			}
		}

		/// <summary>
		/// Puts the cursor before the first part and re-reads the part count from the native shape.
		/// </summary>
		private void ResetParts()
		{
			_currentPart = null;
			_currentPartNumber = -1;
			_numberOfParts = _shape.GetNumParts();
		}
		#endregion

		#region 2.0 Methods used to Verify Tolerance
		/// <summary>
		/// Invalidate makes the viewer redraw the shape with the new state.
		/// </summary>
		public void Hide(bool hide)
		{
			this._shape.IsHidden = hide;
			this._shape.Invalidate();
		}
		public void Select(bool highLight)
		{
			this._shape.IsSelected = highLight;
			this._shape.Invalidate();
		}
		/// <summary>
		/// Nothing happens unless the argument lies within this shape and is a polygon. Only the
		/// argument's first part is copied, as a new part of this shape.
		/// </summary>
		public void AddAsHole(IGisShape shape)
		{
			if (shape.Within(this) && shape is GisShape) {

				TGIS_Shape shp = (shape as GisShape).Shape;
				TGIS_Topology TempTopology = new TGIS_Topology();
				if (shp is TGIS_ShapePolygon) {
					// The copy uses reverse point order when CheckShape returns false and the
					// original order when it returns true.
					if (!TempTopology.CheckShape(shp as TGIS_ShapePolygon)) {
						this._shape.AddPart();
						for (int i = shp.GetPartSize(0) - 1; i >= 0; --i) {
							TGIS_Point pt = shp.GetPoint(0, i);
							this._shape.AddPoint(TGIS_Utils.GisPoint(pt.X, pt.Y));
						}
					} else {
						int numParts = shp.GetPartSize(0) - 1;
						this._shape.AddPart();
						for (int i = 0; i <= numParts; ++i) {
							TGIS_Point pt = shp.GetPoint(0, i);
							this._shape.AddPoint(TGIS_Utils.GisPoint(pt.X, pt.Y));
						}
					}

				}
			}
		}

		/// <summary>
		/// Splits this shape by the argument's arc and adds the pieces to the layer with a white
		/// fill. If the split gives one piece or none, the editable copy of this shape is added
		/// instead. Either way this wrapper now holds the editable copy.
		/// </summary>
		public void SplitByLine(IGisLayerBase layer, IGisShape shape)
		{
			if (!(shape is GisShape)) {
				ExceptionManager.Throw(new ArgumentNullException("shape"));
			}
			TGIS_Topology newTopology = new TGIS_Topology();
			GisShape parentShape = (GisShape)shape;
			TGIS_ShapeArc cutlineArc = parentShape.Shape as TGIS_ShapeArc;
			if (this._shape != null) {
				this._shape = this._shape.MakeEditable();
				var alSplitted = newTopology.SplitByArc(_shape, cutlineArc, false);

				if (alSplitted != null && alSplitted.Count > 1) {
					for (int i = 0; i < alSplitted.Count; i++) {
						TGIS_Shape tempshape = (TGIS_Shape)alSplitted[i];
						tempshape.Params.Area.Color = System.Drawing.Color.White;
						IGisShape gisShape = new GisShape(tempshape, layer as GisLayerBase);
						layer.AddShape(gisShape);
					}
				} else {
					IGisShape gisShape = null;
					gisShape = new GisShape(_shape, layer as GisLayerBase);
					layer.AddShape(gisShape);
				}
			}
			newTopology.Free();
		}

		/// <summary>
		/// Returns a new wrapper in this shape's parent layer, or null when the native difference
		/// is null.
		/// </summary>
		public IGisShape Difference(IGisShape shape)
		{
			if (!(shape is GisShape)) {
				ExceptionManager.Throw(new ArgumentNullException("shape"));
			}
			var gisShape = default(GisShape);
			TGIS_Shape shape1 = this._shape.Difference(((GisShape)shape).Shape, true);
			if (shape1 != null) {
				gisShape = new GisShape(shape1, this.Parent as GisLayerBase);

			}
			return gisShape;
		}

		/// <summary>
		/// Same contract as Difference: a null native result gives null.
		/// </summary>
		public IGisShape Intersection(IGisShape shape)
		{
			if (!(shape is GisShape)) {
				ExceptionManager.Throw(new ArgumentNullException("shape"));
			}
			var gisShape = default(GisShape);
			TGIS_Shape shape1 = this._shape.Intersection(((GisShape)shape).Shape, true);
			if (shape1 != null) {
				gisShape = new GisShape(shape1, this.Parent as GisLayerBase);

			}
			return gisShape;
		}
		/// <summary>
		/// Method was implemented to separate island shapes out off holes from a multipart shape.
		/// </summary>
		/// <param name="layer"></param>
		public void ConvertMultipartShapeToShapes(IGisLayerBase layer)
		{

			bool firstPartIsIslandandProducesNoShapeOutput = true;
			TGIS_Shape islandShape = null, holeShape = null;
			// Scratch layer that owns the new polygons until they are added to the target layer.
			var LayerToCreateShapes = new TGIS_LayerVector();
			LayerToCreateShapes.Open();
			if (this._shape != null) {
				for (int i = 0; i < this._shape.GetNumParts(); ++i) {
					double signedArea = GetPartSignedArea(_shape, i); // for a hole circle it's negative area
					if (signedArea > 0) {
						if (!firstPartIsIslandandProducesNoShapeOutput && holeShape != null) {
							layer.AddShape(new GisShape(holeShape, (GisLayerBase)layer));
						}
						holeShape = LayerToCreateShapes.CreateShape(TGIS_ShapeType.Polygon);

						holeShape.Lock(TGIS_Lock.Projection);
						holeShape.AddPart();
						for (int j = 0; j < this._shape.GetPartSize(i); ++j) {
							var ptt = new TGIS_Point();
							ptt.X = this._shape.GetPoint(i, j).X;
							ptt.Y = this._shape.GetPoint(i, j).Y;
							holeShape.AddPoint(ptt);
						}
						holeShape.Unlock();
						holeShape.Params.Area.Color = System.Drawing.Color.White;
						islandShape = holeShape;

					} else if (islandShape != null) {

						islandShape.Lock(TGIS_Lock.Projection);
						islandShape.AddPart();

						for (int a = 0; a < this._shape.GetPartSize(i); ++a) {
							var ptt1 = new TGIS_Point();
							ptt1.X = this._shape.GetPoint(i, a).X;
							ptt1.Y = this._shape.GetPoint(i, a).Y;
							islandShape.AddPoint(ptt1);
						}
						islandShape.Unlock();
					}

					firstPartIsIslandandProducesNoShapeOutput = false;
				}
				if (islandShape != null) {
					layer.AddShape(new GisShape(islandShape, (GisLayerBase)layer));
				}
			}
		}

		/// <summary>
		/// The wrapped reference is replaced by the editable copy, so later calls act on that copy.
		/// </summary>
		public void SetShapeColor(Color color)
		{
			if (!_shape.IsEditable) {
				_shape = _shape.MakeEditable();
			}
			_shape.Params.Area.Color = color;
		}

		/// <summary>
		/// Samples points every distance units along each segment of the part, restarting at 0 on
		/// each segment. A segment of length 10 with distance 4 gives points at 0, 4 and 8. Fails
		/// when the part index is out of range.
		/// </summary>
		public Coordinate[] PeekPoints(double distance, int part)
		{
			if (part >= this._shape.GetNumParts()) {
				throw new ArgumentOutOfRangeException("distance");
			}
			int nPoints = _shape.GetPartSize(part);
			var pts = new List<Coordinate>();
			double offset = default(double);
			var first = new Coordinate(_shape.GetPoint(part, 0).X, _shape.GetPoint(part, 0).Y);// new Coordinate;
			for (int position = 1; position < nPoints; ++position) {
				var second = new Coordinate(_shape.GetPoint(part, position).X, _shape.GetPoint(part, position).Y); //new Coordinate;
				//Length of segment 
				double segmentLength = Math.Sqrt(Math.Pow(second.X - first.X, 2) +
					Math.Pow(second.Y - first.Y, 2));

				while (offset < segmentLength) {
					double ratio = offset / segmentLength;
					double pointX = (1 - ratio) * first.X + ratio * second.X;
					double pointY = (1 - ratio) * first.Y + ratio * second.Y;
					pts.Add(new Coordinate(pointX, pointY));
					offset += distance;
				}
				first = second;
				offset = 0;
			}
			// The part's last vertex is added unless the final sample is already equal to it. A
			// part with a single vertex gives an empty array.
			if (nPoints > 1) {
				var last = new Coordinate(_shape.GetPoint(part, nPoints - 1).X, _shape.GetPoint(part, nPoints - 1).Y);
				if (pts.Count > 1) {
					if (pts[pts.Count - 1].X != last.X || pts[pts.Count - 1].Y != last.Y) {
						pts.Add(last);
					}
				} else {
					pts.Add(last);
				}

			}
			return pts.ToArray();
		}
		#endregion

		#region 2.0 Debugging methods
		/// <summary>
		/// The argument must be a GisShape, because it is cast directly.
		/// </summary>
		public static void Dump(IGisShape shape)
		{
			DumpShape(((GisShape)shape).Shape);
		}

		/// <summary>
		/// Writes the part count and every point of every part to the console.
		/// </summary>
		internal static void DumpShape(TGIS_Shape shp)
		{
			Console.WriteLine("\t\t\t\t ***** Shape Dump ****");

			Console.WriteLine("\t\t\t\t Parts: {0}", shp.GetNumParts());

			for (int part = 0; part < shp.GetNumParts(); ++part)
			{
				Console.WriteLine("\t\t\t\t Part #{0} Points: {1}", part, shp.GetPartSize(part));

				for (int point = 0; point < shp.GetPartSize(part); ++point)
				{
					Console.WriteLine("\t\t\t\t Point #{0}\t({1}\t,\t{2})", point, shp.GetPoint(part, point).X, shp.GetPoint(part, point).Y);
				}
			}

			Console.WriteLine("\t\t\t\t***** End of Shape Dump ****");
		}
	
		/// <summary>
		/// Returns half the sum of (x2-x1)*(y2+y1) over all edges, including the closing edge back
		/// to point 0, or 0 for fewer than 3 points. The clockwise square (0,0),(0,1),(1,1),(1,0)
		/// gives 1; the same square anticlockwise gives -1.
		/// </summary>
		private static double GetPartSignedArea(TGIS_Shape shp, int partnumber)
		{
			double area = 0;
			int partsize = shp.GetPartSize(partnumber);

			if (partsize >= 3)
			{
				double x1 = shp.GetPoint(partnumber, 0).X;
				double y1 = shp.GetPoint(partnumber, 0).Y;

				for (int i = 1; i < partsize + 1; ++i)
				{
					int j = i % partsize;

					double x2 = shp.GetPoint(partnumber, j).X;
					double y2 = shp.GetPoint(partnumber, j).Y;

					area += (x2 - x1) * (y2 + y1);

					x1 = x2;
					y1 = y2;
				}
			}
			return area / 2;
		}
		#endregion
	}
}
