/*
 * Turns the shapes of one or more vector layers into a single boundary polygon by rasterising them
 * onto a grid over their combined extent, or by merging convex hulls without a grid. The
 * constructor gathers the vector layers and their combined extent. One of the sizing methods must
 * then allocate the grid before any grid-based output is made. CreateBoundary marks hit cells,
 * closes diagonal-only gaps, flags interior cells and traces the boundary of the hit cells as
 * chains of grid vertices. It then filters and simplifies the chains and merges islands before
 * writing one polygon. The cell size, extent and options are shared by every coordinate
 * conversion, so they must not change between grid building and output.
 */
using System;
using System.Collections;
using System.Security.Permissions;
using System.Security;

using LorlaRel.NDK;
using RallaRia.GISGeneral;
using RallaRia.Exceptions;
using RallaRia.RaldaLin.GIS.Spatial.Geometry;
using System.Windows.Forms;
namespace RallaRia.RaldaLin.GIS.Spatial.GISBase.FieldBoundary
{
	/// <summary>
	/// Holds one grid at a time. Calling a sizing method again replaces the grid and the cell size,
	/// so any chains traced earlier no longer match GetPoint.
	/// </summary>
	internal class FieldBoundaryGrid : IDisposable
	{

		/// <summary>
		/// Bit flags stored per cell: Hit marks a covered cell, Interior a hit cell whose four edge
		/// neighbours are also hit, Handled a cell already walked by a traced chain, and HitEx a
		/// cell added by ExtendTouchedCells that has not yet been promoted to Hit.
		/// </summary>
		[Flags]
		public enum CellState : byte
		{
			Exterior=0,
			Handled=128,
			Hit=64,
			Interior=32,
			/// <summary>
			/// Hit plus Interior; masking with it and comparing to Hit selects hit cells that are
			/// not interior, which are the boundary cells.
			/// </summary>
			BoundaryMask=96,
			/// <summary>
			/// Handled, Hit and Interior together; a masked value equal to Hit means a boundary
			/// cell that no chain has walked yet.
			/// </summary>
			HandledMask=224,
			Within=16,
			HitWithin=80,
			/// <summary>
			/// Staging bit, so that cells added during one ExtendTouchedCells pass do not affect
			/// the tests made later in the same pass.
			/// </summary>
			HitEx=8
		}

		/// <summary>
		/// Relative tolerance; SetCellEpsilons scales it by the cell width and height to get the
		/// snapping distance used at grid lines.
		/// </summary>
		private const double _epsilon = 0.000001d;

		TGIS_LayerVector[]					_layers = null;
		TGIS_Extent							_layersExtent;
		int									_numberOfRows;
		int									_numberOfColumns;

		double								_cellX;
		double								_cellY;
		/// <summary>
		/// Cell width times ten, because GetPoint of column 1 minus column 0 equals _cellX.
		/// GetDistance divides by ten again to turn grid distances into map units.
		/// </summary>
		double								_cellXDm;
		/// <summary>
		/// Extent width and height in tenths of a map unit, rounded to the nearest integer by
		/// GetExtentDm; only SetCellSizeDm reads them.
		/// </summary>
		int									_extentWidthDm;
		int									_extentHeightDm;
		/// <summary>
		/// Used by TestInclination as the unit for the maximum inclination when it is not given in
		/// meters.
		/// </summary>
		double								_cellDiagonal;
		
		CellState[,]						_grid = null;
		double								_epsX;
		double								_epsY;
		/// <summary>
		/// Closed chains of IntPair grid vertices, with First as row and Second as column, as
		/// produced by FindChain and rewritten by the optimisation steps.
		/// </summary>
		ArrayList							_boundaryChains = null;
		FieldBoundaryGeneratorOptions		_options;

		/// <summary>
		/// Indexed by the 4-bit neighbourhood key built in FindNextPoint. It yields 0 for stop, 1
		/// Left, 2 Up, 3 Right and 4 Down. Keys 0 and 15 (no cell or all four filled) and the
		/// diagonal-only keys 6 and 9 map to 0.
		/// </summary>
		int[]								_decision_matrix = new int[]{0, 3, 4, 3, 2, 2, 0, 2, 1, 0, 4, 3, 1, 1, 4, 0};

		/// <summary>
		/// Options, the extent and its tenth-unit size are set only when at least one vector layer
		/// was found; with none, the sizing methods show a message and return.
		/// </summary>
		public FieldBoundaryGrid(IGisLogicalLayer logLayer, FieldBoundaryGeneratorOptions options)
		{
			SetLayerArray(logLayer);
			if (_layers.Length > 0)
			{
				SetExtent();
				_options = options;
				GetExtentDm();
			}
		}

		public void Dispose()
		{
		}

		#region Public properties

		public int NumberOfRows
		{
			get
			{
				return _numberOfRows;
			}
		}

		public int NumberOfColumns
		{
			get
			{
				return _numberOfColumns;
			}
		}

		public double CellX
		{
			get
			{
				return _cellX;
			}
		}

		public double CellY
		{
			get
			{
				return _cellY;
			}
		}

		#endregion Public properties

		#region Public functions

		/// <summary>
		/// Splits the extent exactly into the requested rows and columns, so cells need not be
		/// square. Afterwards _cellXDm and the grid are rebuilt from the new size.
		/// </summary>
		public void SetGridSize(int numberOfRows, int numberOfColumns)
		{
			if (numberOfRows < 1 || numberOfColumns < 1)
			{
				ExceptionManager.Throw(new ArgumentException());
			}

			if (_layers.Length <= 0)
			{
				MessageBox.Show(Strings.generateLayer, Strings.greenStarApex, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				return;
			}

			// For example, an extent 250 units wide with 10 columns gives cells 25 units wide.
			_cellX = (_layersExtent.XMax - _layersExtent.XMin) / numberOfColumns;
			_cellY = (_layersExtent.YMax - _layersExtent.YMin) / numberOfRows;
			_numberOfRows = numberOfRows;
			_numberOfColumns = numberOfColumns;
			
			// Create distance calculatin
			_cellXDm = (GetPoint(new IntPair(0, 1)).X - GetPoint(new IntPair(0, 0)).X) * 10;

			// Create the grid
			CreateGrid();
		}

		/// <summary>
		/// Keeps the requested cell size and rounds the row and column counts up. The last row and
		/// column may therefore reach past the extent.
		/// </summary>
		public void SetCellSize(double cellX, double cellY)
		{
			if (cellX <= 0 || cellY <= 0)
			{
				ExceptionManager.Throw(new ArgumentException());
			}

			if (_layers.Length <= 0)
			{
				MessageBox.Show(Strings.generateLayer, Strings.greenStarApex, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				return;
			}

			int nColumnsIntPart = (int)((_layersExtent.XMax - _layersExtent.XMin) / cellX);
			double nColumnsFracPart = (_layersExtent.XMax - _layersExtent.XMin) % cellX;
			int nRowsIntPart = (int)((_layersExtent.YMax - _layersExtent.YMin) / cellY);
			double nRowsFracPart = (_layersExtent.YMax - _layersExtent.YMin) % cellY;

			// For example, a height of 105 with cellY 10 gives integer part 10 and remainder 5, so
			// 11 rows.
			_numberOfRows = nRowsIntPart + (nRowsFracPart > 0 ? 1 : 0);
			_numberOfColumns = nColumnsIntPart + (nColumnsFracPart > 0 ? 1 : 0);
			_cellX = cellX;
			_cellY = cellY;

			CreateGrid();
		}

		/// <summary>
		/// Takes cell sizes in tenths of a unit and derives rounded-up counts from the tenth-unit
		/// extent. It then calls SetGridSize, which recomputes the cell size as an exact fraction
		/// of the extent and also sets _cellXDm.
		/// </summary>
		public void SetCellSizeDm(double cellX, double cellY)
		{
			if (cellX <= 0 || cellY <= 0)
			{
				ExceptionManager.Throw(new ArgumentException());
			}

			if (_layers.Length <= 0)
			{
				MessageBox.Show(Strings.generateLayer, Strings.greenStarApex, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				return;
			}

			int nColumnsIntPart = (int)(_extentWidthDm / cellX);
			double nColumnsFracPart = _extentWidthDm % cellX;
			int nRowsIntPart = (int)(_extentHeightDm / cellY);
			double nRowsFracPart = _extentHeightDm % cellY;

			int numberOfRows = nRowsIntPart + (nRowsFracPart > 0 ? 1 : 0);
			int numberOfColumns = nColumnsIntPart + (nColumnsFracPart > 0 ? 1 : 0);

			// For example, a width of 10.0 is 100 tenths; cellX 30 gives 3 with remainder 10, so 4
			// columns. SetGridSize then makes each cell 2.5 units wide instead of 3.
			SetGridSize(numberOfRows, numberOfColumns);
		}

		/// <summary>
		/// Requires a sized grid. It traces and optimises the chains, optionally drops holes and
		/// remote islands, and builds one polygon with a part per chain. It then joins islands
		/// according to the merge method and softens the result with a 0.5 buffer. Only the largest
		/// part is added to the layer.
		/// </summary>
		public void CreateBoundary(TGIS_LayerVector layer)
		{
			TGIS_Topology topology = new TGIS_Topology();
			TGIS_Shape boundaryUnion = null;
			this.FindBoundaryCells();

			// Without hole support, only chains with positive signed area are kept; chains with
			// zero or negative signed area are dropped.
			if (!_options.SupportHoles)
			{
				ArrayList temp = new ArrayList();

				foreach(PairsChain chain in _boundaryChains)
				{
					if(chain.GetSignedArea() > 0.0)
					{
						temp.Add(chain);
					}
				}

				_boundaryChains = temp;
			}

			if (_options.ExcludeRemoteIslands && _boundaryChains.Count > 1)
			{
				ExcludeRemoteIslands();
			}

			// Merging applies only when more than one chain is left. SmartMerge is then resolved
			// into Bridge or ConvexHull from how much the chain extents fill their combined
			// extent.
			MergeIslandsMethod mergeMethod = (_boundaryChains.Count > 1) ? (MergeIslandsMethod)_options.MergeIslands : MergeIslandsMethod.NoMerge;

			if (mergeMethod == MergeIslandsMethod.SmartMerge)
			{
				mergeMethod = SmartChooseMergeMethod();
			}

			TGIS_LayerVector currentLayer = layer;

			// When merging, the intermediate polygon and bridge lines are created on a separate
			// opened layer, so only the final shape reaches the target layer.
			if (mergeMethod != MergeIslandsMethod.NoMerge)
			{
				currentLayer = new TGIS_LayerVector();
				currentLayer.Open();
			}

			TGIS_Shape boundaryArea = currentLayer.CreateShape(
				TGIS_ShapeType.gisShapeTypePolygon);

			boundaryArea.Lock(TGIS_Lock.Projection);
			
			// Each chain becomes one part of the polygon, with its grid vertices converted to map
			// coordinates by GetPoint.
			foreach (PairsChain chain in _boundaryChains)
			{
				boundaryArea.AddPart();
				foreach (IntPair pair in chain)
				{
					RallaRia.GISGeneral.Coordinate point = GetPoint(pair);
					boundaryArea.AddPoint(
						TGIS_Utils.GisPoint(point.X, point.Y));
				}
			}
			boundaryArea.Unlock();

			switch (mergeMethod)
			{
				case MergeIslandsMethod.ConvexHull:
					boundaryUnion = topology.ConvexHull(boundaryArea, null,
						false);
					break;

				case MergeIslandsMethod.Bridge:
				{
					ArrayList connected = new ArrayList();
					connected.Add(_boundaryChains[0]);
					ArrayList notConnected = new ArrayList();
					for (int i = 1; i < _boundaryChains.Count; i++)
					{
						notConnected.Add(_boundaryChains[i]);
					}

					TGIS_Shape buffers = null;
					TGIS_Point tp = new TGIS_Point();

					// Each MakeBridge call links the nearest unconnected chain to the connected
					// set and moves it over. The loop therefore runs once per chain after the
					// first.
					while (notConnected.Count > 0)
					{
						PairsChain pc = MakeBridge(connected, notConnected);
						TGIS_Shape polyline = currentLayer.CreateShape(
							TGIS_ShapeType.gisShapeTypeArc);

						polyline.Lock(TGIS_Lock.Projection);
						polyline.AddPart();
						foreach (IntPair p in pc)
						{
							RallaRia.GISGeneral.Coordinate point = GetPoint(p);
							tp.X = point.X;
							tp.Y = point.Y;
							polyline.AddPoint(tp);
						}
						polyline.Unlock();

						// The two-point bridge line is widened into a strip by a buffer of 3, and
						// the strips are unioned so that the area union joins the islands.
						TGIS_Shape buffer = topology.MakeBuffer(polyline, 3, 0,
							true);
						if (buffers == null)
						{
							buffers = buffer;
						}
						else
						{
							buffers = topology.Union(buffers,
								buffer, false);
						}
					}

					boundaryUnion = topology.Union(boundaryArea, buffers,
						false);
				}
					break;

				case MergeIslandsMethod.NoMerge:
					boundaryUnion = boundaryArea;
					break;
			}

			// The 0.5 buffer is applied to the result of every merge method, including NoMerge.
			boundaryUnion = topology.MakeBuffer(boundaryUnion,
				0.5, 0, true);

			// A split result keeps the part with the largest area; with equal areas the earlier
			// part wins.
			int partsNum = boundaryUnion.GetNumParts();
			if (partsNum > 1)
			{
				Elrevia.Vcl.TObjectList parts = boundaryUnion.Split();
				boundaryUnion = parts[0] as TGIS_Shape;
				for (int i = 1; i < parts.Count; i++)
				{
					TGIS_Shape part = parts[i] as TGIS_Shape;
					if (part.Area() > boundaryUnion.Area())
					{
						boundaryUnion = part;
					}
				}
			}

			layer.AddShape(boundaryUnion, false);

			// The intermediate polygon is removed after the buffered copy has been added to the
			// layer.
			boundaryArea.Delete();
			topology.Free();
		}

		/// <summary>
		/// Grid-free boundary: shapes in the extent are hulled in consecutive pairs, with pairs
		/// closer than maxDistance merged into one hull. The hull list is then halved repeatedly in
		/// the same way until it has at most numOfLayerParts entries. The union of the hulls,
		/// repaired, gives the biggest part that is added to the layer.
		/// </summary>
		public void CreateBoundaryUnion(TGIS_LayerVector layer)
		{
			TGIS_Topology topology = new TGIS_Topology();

			const double maxDistance = 200;
			const int numOfLayerParts = 125;
			
			ArrayList shapes = new ArrayList();
			int iLayer;
			for (iLayer = 0; iLayer < _layers.Length; iLayer++)
			{
				_layers[iLayer].MoveFirst(_layersExtent,
					string.Empty, null, string.Empty, true);
				// Shapes are read two at a time in layer order, so only neighbours in that order
				// are tested for closeness.
				while (!_layers[iLayer].Eof())
				{
					TGIS_Shape first = _layers[iLayer].Shape();
					_layers[iLayer].MoveNext();
					TGIS_Shape second = null;
					if (!_layers[iLayer].Eof())
					{
						second = _layers[iLayer].Shape();
						_layers[iLayer].MoveNext();
						if (first.Distance2Shape(second) < maxDistance)
						{
							shapes.Add(topology.ConvexHull(first, second, false));
						}
						else
						{
							shapes.Add(topology.ConvexHull(first, null, false));
							shapes.Add(topology.ConvexHull(second, null, false));
						}
					}
					else
					{
						// A single trailing shape is hulled on its own, with null as the second
						// shape.
						shapes.Add(topology.ConvexHull(first, second, false));
					}
				}
			}

			// For example, 130 hulls all within maxDistance of their partner become 65, which is
			// at most 125, so the loop ends.
			while (shapes.Count > numOfLayerParts)
			{
				ArrayList tmp = new ArrayList();
				int prevCount = shapes.Count;
				int i;
				for (i = 0; i < shapes.Count / 2; i++)
				{
					TGIS_Shape first = shapes[i * 2] as TGIS_Shape;
					TGIS_Shape second = shapes[i * 2 + 1] as TGIS_Shape;
					if (first != null && first.Distance2Shape(second) < maxDistance)
					{
						tmp.Add(topology.ConvexHull(first, second, false));
					}
					else
					{
						tmp.Add(topology.ConvexHull(first, null, false));
						tmp.Add(topology.ConvexHull(second, null, false));
					}
				}
				// i now indexes the first hull not paired above; with an odd count that single
				// leftover joins the last new hull if it is close enough, otherwise it is hulled
				// alone.
				i *= 2;
				for (; i > 0 && i < shapes.Count; i++)
				{
					TGIS_Shape last = tmp[tmp.Count - 1] as TGIS_Shape;
					TGIS_Shape shape = shapes[i] as TGIS_Shape;
					if (last != null && last.Distance2Shape(shape) < maxDistance)
					{
						tmp[tmp.Count - 1] = topology.ConvexHull(last, shape, false);
						last.Destroy();
					}
					else
					{
						tmp.Add(topology.ConvexHull(shape, null, false));
					}
				}
				foreach (TGIS_Shape shp in shapes)
				{
					shp.Destroy();
				}
				shapes.Clear();
				shapes = tmp;
				// A pass that merges nothing does not shrink the list, and stopping here keeps the
				// loop from repeating forever.
				if (shapes.Count >= prevCount)
				{
					break;
				}
			}

			// The cast returns null if the union is not a polygon shape.
			TGIS_Shape shpFixedUnion = topology.UnionOnList(shapes, false) as TGIS_ShapePolygon;
			shpFixedUnion = topology.FixShape(shpFixedUnion, false);
			
			shpFixedUnion = GetBiggestPart(shpFixedUnion);

			layer.AddShape(shpFixedUnion, false);

			foreach (TGIS_Shape shp in shapes)
			{
				shp.Destroy();
			}
			shapes.Clear();

			topology.Free();
		}

		/// <summary>
		/// Grid-free boundary: folds every shape in the extent, across all layers, into one running
		/// convex hull. The hull is then repaired, reduced to its biggest part and added to the
		/// layer; with no shapes nothing is added.
		/// </summary>
		public void CreateBoundaryConvexHull(TGIS_LayerVector layer)
		{
			TGIS_Topology topology = new TGIS_Topology();

			TGIS_Shape convexHullUnion = null;
			for (int iLayer = 0; iLayer < _layers.Length; iLayer++)
			{
				_layers[iLayer].MoveFirst(_layersExtent,
					string.Empty, null, string.Empty, true);
				
				// The first shape found in any layer is copied to seed the hull, and the layer
				// cursor is moved past it.
				if (!_layers[iLayer].Eof() && convexHullUnion == null)
				{
					convexHullUnion = _layers[iLayer].Shape().CreateCopy();
					_layers[iLayer].MoveNext();
				}

				if (convexHullUnion != null)
				{
					while (!_layers[iLayer].Eof())
					{
						TGIS_Shape shape = _layers[iLayer].Shape();
						// Each new hull replaces the previous one, which is destroyed so that only
						// one intermediate hull exists at a time.
						TGIS_Shape convexHullUnionNew = topology.ConvexHull(convexHullUnion, shape, false);
						convexHullUnion.Destroy();
						convexHullUnion = convexHullUnionNew;
						_layers[iLayer].MoveNext();
					}
				}
			}

			if (convexHullUnion != null)
			{
				TGIS_Shape shpFixedUnion = topology.FixShape(convexHullUnion, true);
				convexHullUnion.Destroy();
				
				shpFixedUnion = GetBiggestPart(shpFixedUnion);

				layer.AddShape(shpFixedUnion, false);
			}

			topology.Free();
		}

		/// <summary>
		/// Returns the shape unchanged when it has one part. Otherwise it splits the shape and
		/// returns the part with the largest area, the first one on ties.
		/// </summary>
		private static TGIS_Shape GetBiggestPart(TGIS_Shape testShape)
		{
			int numParts = testShape.GetNumParts();
			if (numParts > 1)
			{
				Elrevia.Vcl.TObjectList parts = testShape.Split();
				testShape = parts[0] as TGIS_Shape;
				for (int i = 1; i < parts.Count; i++)
				{
					TGIS_Shape part = parts[i] as TGIS_Shape;
					if (part.Area() > testShape.Area())
					{
						testShape = part;
					}
				}
			}
			return testShape;
		}

		/// <summary>
		/// Converts a grid vertex (First = row, Second = column) to map coordinates. For example,
		/// with XMin 100, cellX 5 and column 3, X is 115, or 117.5 when CellCentric adds half a
		/// cell.
		/// </summary>
		public Coordinate GetPoint(IntPair pair)
		{
			Coordinate point = new Coordinate(
				_layersExtent.XMin + _cellX * pair.Second +
				(_options.CellCentric ? _cellX / 2 : 0),
				_layersExtent.YMin + _cellY * pair.First +
				(_options.CellCentric ? _cellY / 2 : 0));
			return point;
		}

		/// <summary>
		/// Draws every cell that has the Hit bit as a square, interior cells included.
		/// </summary>
		public void CreateEntireGridLayer(TGIS_LayerVector layer)
		{
			GetCellsLayer(layer, CellState.Hit, CellState.Hit);
		}

		/// <summary>
		/// Draws only hit cells without the Interior bit, so FindBoundaryCells must have run first.
		/// </summary>
		public void CreateBoundaryGridLayer(TGIS_LayerVector layer)
		{
			GetCellsLayer(layer, CellState.BoundaryMask, CellState.Hit);
		}

		#endregion Public functions

		#region Private functions

		/// <summary>
		/// The order matters. Diagonal gaps must be closed before interior cells are found and
		/// before chains are traced, because FindNextPoint stops at diagonal-only vertices. Chains
		/// are traced until no untraced boundary cell remains, then optimised.
		/// </summary>
		private void FindBoundaryCells()
		{
			FindTouchedCells();
			while (ExtendTouchedCells()) ;
			FindInteriorCells();
			_boundaryChains = new ArrayList();
			while (true)
			{
				PairsChain chain = FindChain();
				if (chain == null)
				{
					break;
				}
				_boundaryChains.Add(chain);
			}
			OptimizeBoundary();
		}

		/// <summary>
		/// For example, a width of 12.34 gives 123.4 + 0.5, which truncates to 123.
		/// </summary>
		private void GetExtentDm()
		{
			_extentWidthDm = (int)((_layersExtent.XMax - _layersExtent.XMin) * 10 + 0.5);
			_extentHeightDm = (int)((_layersExtent.YMax - _layersExtent.YMin) * 10 + 0.5);
		}

		/// <summary>
		/// Cells outside the grid read as Exterior, so the edge of the grid acts as empty space
		/// when neighbours are tested.
		/// </summary>
		private CellState GetCellState(int i, int j)
		{
			if (i < 0 || i >= _numberOfRows || j < 0 || j >= _numberOfColumns)
			{
				return CellState.Exterior;
			}		
			return _grid[i, j];
		}

		/// <summary>
		/// Writes outside the grid are ignored, since FindNextPoint may mark cells beyond the edge.
		/// </summary>
		private void OrState(int i, int j, CellState state)
		{
			if (i >= 0 && i < _numberOfRows &&
				j >= 0 && j < _numberOfColumns)
			{
				_grid[i, j] |= state;
			}
		}

		/// <summary>
		/// Must run after the cell size is set, because the epsilons and the diagonal are derived
		/// from it.
		/// </summary>
		private void CreateGrid()
		{
			_grid = new CellState[_numberOfRows, _numberOfColumns];
			for (int i = 0; i < _numberOfRows; i++)
			{
				for (int j = 0; j < _numberOfColumns; j++)
				{
					_grid[i, j] = CellState.Exterior;
				}
			}
			SetCellEpsilons();
			_cellDiagonal = System.Math.Sqrt(_cellX*_cellX + _cellY*_cellY);
		}

		private void FindTouchedCells()
		{
			for (int ilayer = 0; ilayer < _layers.Length; ilayer++)
			{
				_layers[ilayer].MoveFirst(_layersExtent,
					string.Empty, null, string.Empty, true);
				while (!_layers[ilayer].Eof())
				{
					TGIS_Shape shape = _layers[ilayer].Shape();
					FindTouchedCells(shape);
					_layers[ilayer].MoveNext();
				}
			}
		}

		/// <summary>
		/// Finds the rows and columns covered by the shape's bounding box, measured from the
		/// layers' extent. It marks cells Hit either without a test or after a corner-in-polygon
		/// test.
		/// </summary>
		private void FindTouchedCells(TGIS_Shape shp)
		{
			TGIS_Extent extent = shp.Extent;
			int rowFirst = (int)((extent.YMin - _layersExtent.YMin) / _cellY);
			int rowLast = (int)((extent.YMax - _layersExtent.YMin) / _cellY);
			// A box edge that ends within epsilon of a grid line does not claim the next cell. For
			// example, YMin 0, cellY 10 and YMax 30 give rowLast 3, and the remainder of 0 drops
			// it to 2.
			if (extent.YMax - _layersExtent.YMin - rowLast * _cellY < _epsY)
			{
				rowLast--;
			}
			int colFirst = (int)((extent.XMin - _layersExtent.XMin) / _cellX);
			int colLast = (int)((extent.XMax - _layersExtent.XMin) / _cellX);
			if (extent.XMax - _layersExtent.XMin - colLast * _cellX < _epsX)
			{
				colLast--;
			}

			// A box only one row or one column wide, or the simple algorithm, marks every cell in
			// the box without testing containment.
			bool touch = _options.SimpleAlgorithm ||
				(rowFirst == rowLast ||
					colFirst == colLast);

			MyPolygon polygon = null;

			for (int iRow = rowFirst; iRow <= rowLast; iRow++)
			{
				for (int iCol = colFirst; iCol <= colLast; iCol++)
				{
					if (touch || ChkCellWithin(iRow, iCol, shp, ref polygon))
					{
						// This is an assignment, not an OR, so any other bits already on the cell
						// are replaced by Hit.
						_grid[iRow, iCol] =
							CellState.Hit;
					}
				}
			}
		}

		/// <summary>
		/// Returns true if the cell or its up and right neighbours already carry Within, or if any
		/// of their lower-left corners lies inside the shape. Near the last row or column the
		/// neighbour range is clamped to the grid.
		/// </summary>
		private bool ChkCellWithin(int iRow, int iCol, TGIS_Shape shp, ref MyPolygon polygon)
		{
			bool within = false;
			int maxRow = System.Math.Min(_numberOfRows - 1, iRow + 1);
			int maxCol = System.Math.Min(_numberOfColumns - 1, iCol + 1);
			// The cheap flag check runs first, so the polygon is built only when it is needed.
			for (int iRowNear = iRow; !within && iRowNear <= maxRow; iRowNear++)
			{
				for (int iColNear = iCol; !within && iColNear <= maxCol; iColNear++)
				{
					within = (_grid[iRowNear, iColNear] & CellState.Within) != 0;
				}
			}
			for (int iRowNear = iRow; !within && iRowNear <= maxRow; iRowNear++)
			{
				for (int iColNear = iCol; !within && iColNear <= maxCol; iColNear++)
				{
					// Built lazily from part 0 only and returned through ref, so later cells of
					// the same shape reuse it.
					if (polygon == null)
					{
						int numPoints = shp.GetPartSize(0);
						ArrayList list = new ArrayList(numPoints);
						for (int i = 0; i < numPoints; i++)
						{
							TGIS_Point pt = shp.GetPoint(0, i);
							list.Add(new Coordinate(pt.X, pt.Y));
						}
						polygon = new MyPolygon(list.ToArray(typeof(Coordinate)) as Coordinate[]);
					}
					Coordinate pt2 = new Coordinate(
						_layersExtent.XMin + _cellX * iColNear,
						_layersExtent.YMin + _cellY * iRowNear);
					within = polygon.Contains(pt2);
				}
			}
			return within;
		}

		private void SetCellEpsilons()
		{
			_epsX = _epsilon * _cellX;
			_epsY = _epsilon * _cellY;
		}

		/// <summary>
		/// Cells in the first and last rows and columns are never marked interior, so boundary
		/// tracing always sees them as boundary cells.
		/// </summary>
		private void FindInteriorCells()
		{
			for (int i = 1; i < _numberOfRows - 1; i++)
			{
				for (int j = 1; j < _numberOfColumns - 1; j++)
				{
					if ((_grid[i, j] & CellState.Hit) == CellState.Hit &&
						(_grid[i-1, j] & CellState.Hit) == CellState.Hit &&
						(_grid[i+1, j] & CellState.Hit) == CellState.Hit &&
						(_grid[i, j-1] & CellState.Hit) == CellState.Hit &&
						(_grid[i, j+1] & CellState.Hit) == CellState.Hit)
					{
						_grid[i, j] |= CellState.Interior;
					}
				}
			}
		}

		/// <summary>
		/// Scans in row-major order for a hit, non-interior, unhandled cell whose left or lower-row
		/// neighbour is not hit. It returns (-1, -1) when there is none, which ends chain tracing.
		/// </summary>
		private IntPair FindNotHandledCell()
		{
			IntPair result = new IntPair(-1, -1);
			bool found = false;
			for (int i = 0; !found && i < _numberOfRows; i++)
			{
				for(int j = 0; !found && j < _numberOfColumns; j++)
				{
					if ((this.GetCellState(i, j) & CellState.HandledMask) == 
						CellState.Hit)
					{
						if ((this.GetCellState(i, j - 1) & CellState.Hit) !=
						CellState.Hit ||
						(this.GetCellState(i - 1, j) & CellState.Hit) !=
						CellState.Hit ||
						(this.GetCellState(i - 1, j) & CellState.Hit) !=
						CellState.Hit)
						{
							result.First = i;
							result.Second = j;
							found = true;
						}
					}
				}
			}
			return result;
		}

		/// <summary>
		/// Starts at the found cell, marks it Handled and follows FindNextPoint from vertex to
		/// vertex. It stops when no step is possible or when the walk reaches a vertex already in
		/// the chain, which is not added again. It returns null when no start cell is left.
		/// </summary>
		private PairsChain FindChain()
		{
			PairsChain result = null;
			IntPair firstPoint = FindNotHandledCell();
			if (firstPoint.First >= 0)
			{
				_grid[firstPoint.First,
					firstPoint.Second] |= CellState.Handled;
				IntPair point = firstPoint;
				result = new PairsChain();
				result.Add(point);
				while (true)
				{
					point = FindNextPoint(point);
					if (point == null)
					{
						break;
					}
					result.GetIndex(point);
					// A repeated vertex means the walk has closed the ring.
					if (result.GetIndex(point) >= 0)
					{
						break;
					}
					result.Add(point);
				}
			}
			return result;
		}

		/// <summary>
		/// Reads the four cells around the vertex and uses _decision_matrix to choose the next
		/// vertex. It also marks Handled the cell it walks along, so FindNotHandledCell does not
		/// start a second chain from that cell.
		/// </summary>
		private IntPair FindNextPoint(IntPair point)
		{
			IntPair result = null;
			bool isLeftCellFilled = (GetCellState(point.First,
				point.Second - 1) & CellState.Hit) == CellState.Hit;
			bool isRightCellFilled = (GetCellState(point.First,
				point.Second) & CellState.Hit) == CellState.Hit;
			bool isLeftUpCellFilled = (GetCellState(point.First - 1,
				point.Second - 1) & CellState.Hit) == CellState.Hit;
			bool isRightUpCellFilled = (GetCellState(point.First - 1,
				point.Second) & CellState.Hit) == CellState.Hit;
			// Weights are 8 for left, 4 for right, 2 for left-up and 1 for right-up. For example,
			// only the cell at (row, column) filled gives key 4, entry 2, so point.Up() is taken
			// and that cell is marked Handled.
			int key = (isLeftCellFilled ? 1 : 0) * (int)(System.Math.Pow(2, 3)) +
				(isRightCellFilled ? 1 : 0) * (int)(System.Math.Pow(2, 2)) +
				(isLeftUpCellFilled ? 1 : 0) * (int)(System.Math.Pow(2, 1)) +
				(isRightUpCellFilled ? 1 : 0);
			int result_key = _decision_matrix[key];
			switch (result_key)
			{
				case 1:
					result = point.Left();
					OrState(point.First, point.Second - 1, CellState.Handled);
					break;
				case 2:
					result = point.Up();
					OrState(point.First, point.Second, CellState.Handled);
					break;
				case 3:
					result = point.Right();
					OrState(point.First - 1, point.Second, CellState.Handled);
					break;
				case 4:
					result = point.Down();
					OrState(point.First - 1, point.Second - 1, CellState.Handled);
					break;
			}
			return result;
		}

		/// <summary>
		/// Looks at every 2x2 block, and where only one diagonal pair is hit, flags the other two
		/// cells with HitEx. After the scan all HitEx cells are promoted to Hit. It returns whether
		/// anything was added, so the caller repeats until a pass adds nothing.
		/// </summary>
		private bool ExtendTouchedCells()
		{
			bool cellsAdded = false;
			for (int i = 1; i < _numberOfRows; i++)
			{
				for (int j = 1; j < _numberOfColumns; j++)
				{
					// The first pattern is the lower-left and upper-right cells hit with the other
					// two empty; the second branch handles the opposite diagonal.
					if ((_grid[i - 1, j - 1] & CellState.Hit) != 0 &&
						(_grid[i - 1, j] & CellState.Hit) == 0 &&
						(_grid[i, j] & CellState.Hit) != 0 &&
						(_grid[i, j - 1] & CellState.Hit) == 0)
					{
						_grid[i, j - 1] |= CellState.HitEx;
						_grid[i - 1, j] |= CellState.HitEx;
						cellsAdded = true;
					}
					else if ((_grid[i - 1, j - 1] & CellState.Hit) == 0 &&
						(_grid[i - 1, j] & CellState.Hit) != 0 &&
						(_grid[i, j] & CellState.Hit) == 0 &&
						(_grid[i, j - 1] & CellState.Hit) != 0)
					{
						_grid[i - 1, j - 1] |= CellState.HitEx;
						_grid[i, j] |= CellState.HitEx;
						cellsAdded = true;
					}
				}
			}
			// Promotion happens only after the whole scan, so a filled block cannot trigger new
			// matches within the same pass.
			for (int i = 0; i < _numberOfRows; i++)
			{
				for (int j = 0; j < _numberOfColumns; j++)
				{
					if ((_grid[i, j] & CellState.HitEx) != 0)
					{
						_grid[i, j] |= CellState.Hit;
					}
				}
			}
			return cellsAdded;
		}

		/// <summary>
		/// Runs in a fixed order: cell-centric conversion, point reduction, smoothing, small-area
		/// removal, then straightening. Small-area removal and straightening therefore work on the
		/// already converted chains.
		/// </summary>
		private void OptimizeBoundary()
		{
			if (_options.CellCentric)
			{
				ConvertToCellCentric();
			}
			if (_options.RemoveIntermediatePoints)
			{
				EliminateIntermediatePoints();
			}
			if (_options.SmoothBoundary)
			{
				SmoothBoundary();
			}
			if (_options.RemoveSmallAreas)
			{
				EliminateSmallAreas();
			}
			if (_options.StraightenPoints)
			{
				foreach (PairsChain chain in _boundaryChains)
				{
					TestInclination(chain);
				}
			}
		}

		private void EliminateIntermediatePoints()
		{
			foreach (PairsChain chain in _boundaryChains)
			{
				chain.EliminateIntermediatePoints();
			}
		}

		/// <summary>
		/// Unit 2 means multiples of one cell's area and unit 3 means percent of the extent's area;
		/// any other unit uses the value as given. Chain areas in grid units are scaled by the cell
		/// area before the comparison.
		/// </summary>
		private void EliminateSmallAreas()
		{
			int count = 0;
			double threshold = _options.SmallAreaThreshold;
			if (_options.SmallAreaThresholdUnit == 2)
			{
				threshold *= _cellX * _cellY;
			}
			else if (_options.SmallAreaThresholdUnit == 3)
			{
				threshold *= (_layersExtent.XMax - _layersExtent.XMin) * (_layersExtent.YMax - _layersExtent.YMin) / 100d;
			}
			ArrayList chainsTemp = new ArrayList(_boundaryChains.Count);
			double area;
			foreach (PairsChain chain in _boundaryChains)
			{
				// For example, with 10x10 cells and a threshold of 2 cells, the threshold is 200;
				// a chain with signed area 1.5 gives 150 and is dropped.
				area = chain.GetSignedArea() * _cellX * _cellY;
				if (System.Math.Abs(area) >= threshold)
				{
					chainsTemp.Add(chain);
					count++;
				}
			}
			// If every chain would be removed, the original list is kept, so the boundary never
			// becomes empty here.
			if (count < _boundaryChains.Count && count > 0)
			{
				_boundaryChains = chainsTemp;
			}
		}

		private static void SmoothBoundary()
		{
		}

		private void ConvertToCellCentric()
		{
			for (int i = 0; i < _boundaryChains.Count; i++)
			{
				PairsChain chain = (PairsChain)_boundaryChains[i];
				PairsChain result = ConvertToCellCentric(chain);
				_boundaryChains[i] = result;
			}
		}

		/// <summary>
		/// Turns a vertex chain into a chain of cell indexes by choosing, for each unit step, the
		/// cell on one side of that edge. AddIfNotExist keeps a cell from being listed twice. Any
		/// step that is not one row or one column ends the conversion early.
		/// </summary>
		private static PairsChain ConvertToCellCentric(PairsChain chain)
		{
			PairsChain result = new PairsChain();
			for (int i = 0; i < chain.Count; i++)
			{
				int j = chain[i].Second;
				int i1 = chain[i].First;
				int dj = chain[i + 1].Second - j;
				int di = chain[i + 1].First - i1;
				// For example, a step from (2,3) to (3,3) records cell (2,3), while a step from
				// (2,3) to (1,3) records cell (1,2).
				if (dj == 0 && di == 1)
				{
					result.AddIfNotExist(new IntPair(i1, j));
				}
				else if (dj == 0 && di == -1)
				{
					result.AddIfNotExist(new IntPair(i1 - 1, j - 1));
				}
				else if (dj == 1 && di == 0)
				{
					result.AddIfNotExist(new IntPair(i1 - 1, j));
				}
				else if (dj == -1 && di == 0)
				{
					result.AddIfNotExist(new IntPair(i1, j - 1));
				}
				else
				{
					break;
				}
			}
			return result;
		}

		/// <summary>
		/// Greedily grows parts from each start index while BoundaryPart.ChkInclination accepts
		/// them, replacing the stored part with each longer accepted one. It then deletes every
		/// vertex strictly inside each part, keeping only its end points.
		/// </summary>
		private void TestInclination(PairsChain chain)
		{
			double maxInclination = _options.MaxInclination;
			bool isUnitMeters = _options.MaxInclinationUnit == 2;
			if (!isUnitMeters)
			{
				// Unless the unit is 2 (meters), the limit is given in cell diagonals; for
				// example, 0.5 with a 3x4 cell becomes 2.5.
				maxInclination = maxInclination * _cellDiagonal;
			}
			BoundaryParts parts = new BoundaryParts();
			int startIndex = 0;
			while (startIndex < chain.Count)
			{
				int iPoint = startIndex + 1;
				bool ok = true;
				BoundaryPart currentPart = null;
				// The first part tested at each start has two points, and each accepted part grows
				// by one point.
				while (ok && iPoint <= chain.Count)
				{
					int count = iPoint - startIndex + 1;
					BoundaryPart part = new BoundaryPart(chain, startIndex, count);
					ok = part.ChkInclination(this, maxInclination, isUnitMeters);
					if (ok)
					{
						if (currentPart != null && currentPart.StartingIndex == startIndex)
						{
							parts[parts.Count - 1] = part;
						}
						else
						{
							parts.Add(part);
						}
						currentPart = part;
						iPoint++;
					}
				}
				// The next part begins right after the last point of the longest accepted part.
				startIndex = currentPart.StartingIndex + currentPart.Count;
			}
			// Removal runs from the last part back to the first, so deleting points does not shift
			// the indexes of parts not yet processed.
			for (int i = parts.Count - 1; i >= 0; i--)
			{
				BoundaryPart part = (BoundaryPart)parts[i];
				chain.RemoveRange(part.StartingIndex + 1, part.Count - 2);
			}
		}

		#region Private setters and getters
		/// <summary>
		/// Null entries and non-vector layers are skipped; the rest keep their order from the
		/// logical layer.
		/// </summary>
		private void SetLayerArray(IGisLogicalLayer logLayer)
		{
			ArrayList layers = new ArrayList();
			for (int i = 0; i < logLayer.Layers.Length; i++)
			{
				GisLayerBase layer = (GisLayerBase)logLayer.Layers[i];
				if (layer != null)
				{
					if (layer.Layer is TGIS_LayerVector)
					{
						// We're not dealing with image layers
						layers.Add(layer.Layer);
					}
				}
			}

			_layers = new TGIS_LayerVector[layers.Count];
			for (int i = 0; i < layers.Count; i++)
			{
				_layers[i] = layers[i] as TGIS_LayerVector;
			}
		}

		/// <summary>
		/// Sets the "extent" variable to be the one which contains all of the extents
		/// of all the layers in the _layers variable.
		/// </summary>
		private void SetExtent()
		{
			int layerIndex = 0;

			// set extent based on the first layer with a non-empty extent
			for(; layerIndex < this._layers.Length; ++layerIndex)
			{
				// The extent is copied into a GisExtent only so that its IsEmpty test can be used.
				TGIS_Extent tempExtent = _layers[layerIndex].Extent;			

				GisExtent tempGisExtent;
				tempGisExtent.XMax = tempExtent.XMax;
				tempGisExtent.XMin = tempExtent.XMin;
				tempGisExtent.YMax = tempExtent.YMax;
				tempGisExtent.YMin = tempExtent.YMin;
					
				if (tempGisExtent.IsEmpty() == false)
				{
					_layersExtent = _layers[layerIndex].Extent;
					break;
				}
			}

			// If all the layers were empty, use the extent of the first layer
			if (layerIndex == this._layers.Length)
			{
				_layersExtent = _layers[0].Extent;
			}

			// Merge the other extents into one
			for(; layerIndex < this._layers.Length; ++layerIndex)
			{
				TGIS_Extent tempExtent = _layers[layerIndex].Extent;			

				GisExtent tempGisExtent;
				tempGisExtent.XMax = tempExtent.XMax;
				tempGisExtent.XMin = tempExtent.XMin;
				tempGisExtent.YMax = tempExtent.YMax;
				tempGisExtent.YMin = tempExtent.YMin;

				if (tempGisExtent.IsEmpty() == false)
				{
					_layersExtent.XMin = System.Math.Min(_layersExtent.XMin, tempExtent.XMin);
					_layersExtent.XMax = System.Math.Max(_layersExtent.XMax, tempExtent.XMax);
					_layersExtent.YMin = System.Math.Min(_layersExtent.YMin, tempExtent.YMin);
					_layersExtent.YMax = System.Math.Max(_layersExtent.YMax, tempExtent.YMax);
				}
			}
		}

		#endregion Private setters and getters

		/// <summary>
		/// Adds one square polygon per cell whose flags masked with mask equal state. Corners come
		/// from the raw cell grid, without the cell-centric offset.
		/// </summary>
		private void GetCellsLayer(TGIS_LayerVector layer,
			CellState mask, CellState state)
		{
			for (int row = 0; row < _numberOfRows; row++)
			{
				for (int col = 0; col < _numberOfColumns; col++)
				{
					if ((_grid[row, col] & mask) == state)
					{
						TGIS_Shape shape = layer.CreateShape(
							TGIS_ShapeType.gisShapeTypePolygon);
						shape.Lock(TGIS_Lock.Projection);
						shape.AddPart();
						shape.AddPoint(
							TGIS_Utils.GisPoint(
							_layersExtent.XMin + _cellX * col,
							_layersExtent.YMin + _cellY * row));
						shape.AddPoint(
							TGIS_Utils.GisPoint(
							_layersExtent.XMin + _cellX * col,
							_layersExtent.YMin + _cellY * (row + 1)));
						shape.AddPoint(
							TGIS_Utils.GisPoint(
							_layersExtent.XMin + _cellX * (col + 1),
							_layersExtent.YMin + _cellY * (row + 1)));
						shape.AddPoint(
							TGIS_Utils.GisPoint(
							_layersExtent.XMin + _cellX *(col + 1),
							_layersExtent.YMin + _cellY * row));
						shape.Unlock();
					}
				}
			}
			layer.Lock();
		}

		/// <summary>
		/// Finds the closest pair of vertices between the two island lists by squared grid
		/// distance, keeping the first pair on ties, and records their indexes. Only the final
		/// minimum is converted to map units.
		/// </summary>
		private IslandsDistanceInfo GetDistance(ArrayList islands1, ArrayList islands2)
		{
			IslandsDistanceInfo ii = new IslandsDistanceInfo();
			for (int i1 = 0; i1 < islands1.Count; i1++)
			{
				PairsChain chain1 = (PairsChain)islands1[i1];
				for (int j1 = 0; j1 < chain1.Count; j1++)
				{
					IntPair point1 = chain1[j1];
					for (int i2 = 0; i2 < islands2.Count; i2++)
					{
						PairsChain chain2 = (PairsChain)islands2[i2];
						for (int j2 = 0; j2 < chain2.Count; j2++)
						{
							IntPair point2 = chain2[j2];
							double distance = (((double)point2.First - (double)point1.First) * ((double)point2.First - (double)point1.First) +
								((double)point2.Second - (double)point1.Second) * ((double)point2.Second - (double)point1.Second));
							if (distance < ii.Distance)
							{
								ii.Distance = distance;
								ii.FirstIslandIndex = i1;
								ii.FirstChainIndex = j1;
								ii.SecondIslandIndex = i2;
								ii.SecondChainIndex = j2;
							}
						}
					}
				}
			}
			if (ii.Distance < double.MaxValue)
			{
				// The square root gives the distance in cells, and _cellXDm / 10 equals the cell
				// width. For example, vertices 3 rows and 4 columns apart give 5 times cellX.
				ii.Distance = System.Math.Sqrt(ii.Distance) * _cellXDm / 10;
			}
			return ii;
		}

		/// <summary>
		/// Finds the globally nearest vertex pair between any connected and any unconnected chain,
		/// using squared grid distance. It returns those two vertices as a chain and moves the
		/// reached chain from the unconnected list into the connected list.
		/// </summary>
		public PairsChain MakeBridge(ArrayList connectedChains, ArrayList notConnectedChains)
		{
			PairsChain bridge = new PairsChain();
			PairsChain connectedPC = null;
			PairsChain notConnectedPC = null;
			int connectedPtIndex = -1;
			int notConnectedPtIndex = -1;
			double minLen = double.MaxValue;

			for (int i = 0; i < connectedChains.Count; i++)
			{
				PairsChain connected = (PairsChain)connectedChains[i];
				for (int j = 0; j < notConnectedChains.Count; j++)
				{
					PairsChain notConnected = (PairsChain)notConnectedChains[j];
					for (int cIndex = 0; cIndex < connected.Count; cIndex++)
					{
						IntPair cPt = connected[cIndex];
						for (int ncIndex = 0; ncIndex < notConnected.Count; ncIndex++)
						{
							IntPair ncPt = notConnected[ncIndex];
							double len = ((double)ncPt.First - (double)cPt.First) * ((double)ncPt.First - (double)cPt.First) +
								((double)ncPt.Second - (double)cPt.Second) * ((double)ncPt.Second - (double)cPt.Second);
							if (len < minLen)
							{
								minLen = len;
								connectedPC = connected;
								notConnectedPC = notConnected;
								connectedPtIndex = cIndex;
								notConnectedPtIndex = ncIndex;
							}
						}
					}
				}
			}

			bridge.Add(connectedPC[connectedPtIndex]);
			bridge.Add(notConnectedPC[notConnectedPtIndex]);

			// Both lists are changed in place, which is what lets the caller's loop end.
			connectedChains.Add(notConnectedPC);
			notConnectedChains.Remove(notConnectedPC);
			return bridge;
		}

		/// <summary>
		/// Keeps the chain with the largest positive signed area, plus every other chain whose
		/// nearest vertex distance to that chain is at most the threshold in map units. Distance is
		/// measured only to the largest chain, never through other kept islands.
		/// </summary>
		private void ExcludeRemoteIslands()
		{
			// Find max square
			int maxChainIndex = -1;
			double maxChainArea = 0;
			for (int i = 0; i < _boundaryChains.Count; i++)
			{
				PairsChain chain = (PairsChain)_boundaryChains[i];
				double area = chain.GetSignedArea();
				if (area > maxChainArea)
				{
					maxChainIndex = i;
					maxChainArea = area;
				}
			}
			
			// Find not remote islands
			ArrayList notRemoteIslands = new ArrayList();
			ArrayList islands2 = new ArrayList();

			notRemoteIslands.Add(_boundaryChains[maxChainIndex]);
			
			ArrayList resultIslands = new ArrayList();
			resultIslands.Add(_boundaryChains[maxChainIndex]);

			for (int i = 0; i < _boundaryChains.Count; i ++)
			{
				if (i != maxChainIndex)
				{
					islands2.Clear();
					islands2.Add(_boundaryChains[i]);
					
					IslandsDistanceInfo ii = GetDistance(notRemoteIslands, islands2);
					
					// An island exactly at the threshold distance is kept.
					if (ii.Distance <= _options.ExcludeRemoteIslandsThreshold)
					{
						resultIslands.Add(_boundaryChains[i]);
					}
				}
			}

			_boundaryChains = resultIslands;
		}

		/// <summary>
		/// Compares the summed areas of the chain bounding boxes with the area of their union box.
		/// </summary>
		private MergeIslandsMethod SmartChooseMergeMethod()
		{
			ChainExtent[] extents = new ChainExtent[_boundaryChains.Count];
			ChainExtent allExtent = new ChainExtent();
			double extentAreaSum = 0.0;

			for (int i = 0; i < extents.Length; i += 1)
			{
				extents[i] = (_boundaryChains[i] as PairsChain).GetExtent();

				if (i == 0)
				{
					allExtent = extents[0];
				}
				else
				{
					allExtent = ChainExtent.GetExtentsUnion(allExtent, extents[i]);
				}
				
				extentAreaSum += extents[i].GetArea();
			}

			// For example, two 10x10 boxes side by side in a 20x10 union give 100 percent and
			// ConvexHull. The same boxes spread across a 100x10 union give 20 percent and Bridge.
			// Overlapping boxes can push the value above 100.
			double percentageOfOverlapArea = ((extentAreaSum / allExtent.GetArea()) * 100);
			if (percentageOfOverlapArea < 90.0)
			{
				return MergeIslandsMethod.Bridge;
			}
			else
			{
				return MergeIslandsMethod.ConvexHull;
			}
		}

		#endregion Private functions
	}
}
