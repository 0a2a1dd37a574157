using System;
using System.Drawing;
using System.Collections.Generic;
using System.Collections;
using RallaRia.RaldaLin.GIS.Spatial.Geometry;
using RallaRia.GISBase;
using RallaRia.GISGeneral;
using RallaRia.GISGeneral.Exceptions;
using RallaRia.GISGeneral.Interfaces;
using RallaRia.GISGeneral.Serialization;
using RallaRia.RepresentationSystem;
using RallaRia.UnitSystem;

namespace RallaRia.PridaLio
{
    /// <summary>
    /// Raster view of a prescription layer: the map is drawn into a bitmap, overlaid with a grid of
    /// square cells grouped in square blocks, and walked cell by cell to report a rate index or the
    /// out-of-field value for each cell.
    /// </summary>
    public class PrescriptionRasterLayer : PrescriptionSpatialLayer, IPrescriptionRasterLayer
    {
        private List<VariableNumber> _rates;
        private ArrayList _rateColors;
        private bool _isLegacyTarget;
        /// <summary>
        /// Starts as Off to match IsLegacyTarget's default of false; the setter keeps it in step
        /// afterwards.
        /// </summary>
        private GridIndex _outOfField = GridIndex.Off;
        /// <summary>
        /// Grid extent height and width in decimeters, filled by LoadLayer; both stay zero until
        /// then, which makes each block count one.
        /// </summary>
        private int _maxDmLatitude = 0;
        private int _maxDmLongitude = 0;
        private int _cellsPerBlock = 10;
        /// <summary>
        /// Cell edge in decimeters; 80 gives 8 m cells and, with 10 cells per block, 80 m blocks.
        /// </summary>
        private int _cellSize = 80;
        /// <summary>
        /// Half a cell, so coordinates land on cell centres; must be recomputed whenever _cellSize
        /// changes, as CellSize does.
        /// </summary>
        private int _cellOffset;

        // block-related fields
        private int _verticalBlockNumber;
        private int _horizontalBlockNumber;
        private int _verticalBlockCell;
        private int _horizontalBlockCell;
        private GisExtent _internalGridExtent = new GisExtent();

        private BitMapAccess _bitMapAccess;
        private double _pixelHeightInMeter;
        private double _pixelHeightInDegree;
        private double _pixelWidthInDegree;
        private int _row = 0;
        private int _column = 0;

        internal PrescriptionRasterLayer(PrescriptionLayer prescriptionLayer) : base(prescriptionLayer)
        {
            _cellOffset = _cellSize / 2;
        }

        protected override void LoadLayer()
        {
            // The destination projection must be set before base.LoadLayer, which reads it while
            // loading the spatial data.
            var dp = new RaldaLin.GIS.Spatial.Geometry.GisProjection();
            dp.Initialize("GED", 0, 0, 0, Coordinate.Empty, Coordinate.Empty, Coordinate.Empty, Coordinate.Empty, Coordinate.Empty, Coordinate.Empty);

            DestinationProjection = dp;
            base.LoadLayer();
            if (ValidSpatialData)
            {
                // Opem legends for both raster and vector prescriptions.
                // Note that open legends is defined in PrescriptionSpatialLayer.cs
                OpenLegends();

                // Rates parameter is only used for raster prescriptions right now.
                _rates = new List<VariableNumber>();

                // Get the distinct rates from the spatial layer.
                // Note that GetDistinctRates is defined in PrescriptionSpatialLayer.cs
                ArrayList ratesAsArrayList = GetDistinctRates();
                // Only VariableNumber entries become rates; anything else in the distinct list is
                // skipped, so rate indexes follow the order of the filtered list.
                foreach (object obj in ratesAsArrayList)
                {
                    if (obj is VariableNumber)
                    {
                        _rates.Add(obj as VariableNumber);
                    }
                }

                // Rate colours are indexed by Rates, so Rates must be filled first; GridLayer must
                // run before the distance block below because it sets _internalGridExtent and
                // _pixelHeightInDegree.
                LoadRateColors();
                GridLayer();
                {
                    CoordinateProjection coordinateProjection = new CoordinateProjection();
                    // GetDistance returns metres here and is scaled by 10 to decimeters, the unit
                    // of CellSize; e.g. a 412.34 m wide field gives 4123.
                    _maxDmLongitude = Convert.ToInt32(coordinateProjection.GetDistance(_internalGridExtent.YMax, _internalGridExtent.XMax, _internalGridExtent.YMax, _internalGridExtent.XMin) * 10);
                    _maxDmLatitude = Convert.ToInt32(coordinateProjection.GetDistance(_internalGridExtent.YMax, _internalGridExtent.XMax, _internalGridExtent.YMin, _internalGridExtent.XMax) * 10);
                    // Metres covered by one bitmap pixel vertically, used to turn decimeter
                    // offsets back into degrees.
                    _pixelHeightInMeter = coordinateProjection.GetDistance(_internalGridExtent.YMin, _internalGridExtent.XMin, _internalGridExtent.YMin + _pixelHeightInDegree, _internalGridExtent.XMin);
                }
            }
        }

        /// <summary>
        /// For raster prescriptions, there are many different rates.
        /// This property gets those rates.
        /// </summary>
        public List<VariableNumber> Rates
        {
            get { return _rates; }
        }

        /// <summary>
        ///   Gets or sets a value indicating whether or not this is a legacy
        ///   prescription. The target type determines how out-of-range rates
        ///   are processed.
        /// </summary>
        public bool IsLegacyTarget
        {
            get { return _isLegacyTarget; }
            set
            {
                _isLegacyTarget = value;
                // Legacy targets use a different sentinel for cells with no rate; every
                // out-of-field result in this class returns _outOfField.
                _outOfField = (GridIndex)(value ? GridIndex.LegacyOff : GridIndex.Off);
            }
        }

        /// <summary>
        /// For raster layers, the number of blocks in the horizontal direction.
        /// </summary>
        public int HorizontalBlockCount
        {
            // Integer division plus one always rounds up to whole blocks, and adds a whole extra
            // block when the width is an exact multiple; e.g. 4123 dm / (10 * 80) = 5, so 6
            // blocks.
            get { return _maxDmLongitude / (_cellsPerBlock * _cellSize) + 1; }
        }

        /// <summary>
        /// For raster layers, the number of blocks in the vertical direction.
        /// </summary>
        public int VerticalBlockCount
        {
            get { return _maxDmLatitude / (_cellsPerBlock * _cellSize) + 1; }
        }

        /// <summary>
        /// For raster layers, the number of columns.
        /// </summary>
        public int ColumnCount
        {
            // Columns and rows always cover whole blocks, so the grid can extend past the field;
            // those extra cells read as out of field.
            get { return HorizontalBlockCount * _cellsPerBlock; }
        }

        /// <summary>
        /// For raster layers, the number of rows.
        /// </summary>
        public int RowCount
        {
            get { return VerticalBlockCount * _cellsPerBlock; }
        }

        /// <summary>
        /// For raster layers, traversal column.
        /// </summary>
        public int CurrentColumn
        {
            get { return _column; }
        }

        /// <summary>
        /// For raster layers, traversal row.
        /// </summary>
        public int CurrentRow
        {
            get { return _row; }
        }


        /// <summary>
        /// For raster layers,  controls the physical size of each cell in decimeters.
        /// </summary>
        public int CellSize
        {
            get { return _cellSize; }
            set
            {
                _cellSize = value;
                // Keeps the centre offset consistent with the new size; BlockSize has no such
                // dependent value.
                _cellOffset = _cellSize / 2;
            }
        }

        /// <summary>
        /// For raster layers, the size of a block in cells.
        /// </summary>
        public int BlockSize
        {
            get { return _cellsPerBlock; }
            set { _cellsPerBlock = value; }
        }

        /// <summary>
        /// For raster layers, the extent of the grid.
        /// </summary>
        public GisExtent GridExtent
        {
            get
            {
                GisExtent extent = new GisExtent();
                extent.XMin = _internalGridExtent.XMin;
                extent.YMin = _internalGridExtent.YMin;

                CoordinateProjection coordinateProjection = new CoordinateProjection();


                // Adjust the extent maximums to block corners and recompute the raster dimensions:
                double grandMaxLatitude = _internalGridExtent.YMin + VerticalBlockCount * BlockSize * CellSize / 10 * _pixelHeightInDegree / _pixelHeightInMeter;
                // The metre length of one pixel of longitude depends on latitude, so it is
                // measured at the new top edge before converting the width.
                double yWidth = coordinateProjection.GetDistance(grandMaxLatitude, _internalGridExtent.XMin, grandMaxLatitude, _internalGridExtent.XMin + _pixelWidthInDegree);
                double grandMaxLongitude = _internalGridExtent.XMin + HorizontalBlockCount * BlockSize * CellSize / 10 * _pixelWidthInDegree / yWidth;

                extent.YMax = grandMaxLatitude;
                extent.XMax = grandMaxLongitude;
                 return extent;
            }
        }

        /// <summary>
        /// For raster layers, the extent of the grid.
        /// </summary>
        public GisExtent UnprojectedLayerExtent
        {
            get { return GridExtent; }
        }

        /// <summary>
        /// Ensures that the current cell is within bounds
        /// </summary>
        /// <value><c>true</c> if Current Cell is valid; otherwise, <c>false</c>.</value>
        public bool IsCurrentCellValid
        {
            // MoveNext never sets _row or _column to -1, so this only reports false if they were
            // set that way elsewhere.
            get { return CurrentColumn != -1 && CurrentRow != -1; }
        }
 
        /// <summary>
        /// For raster layers, the rate index at the current cell.
        /// </summary>
        /// <returns></returns>
        public int GetCurrentRateIndex()
        {
            CoordinateProjection coordinateProjection = new CoordinateProjection();

            //Compute latitude:
            int latitude = YCoordinate;
            // latitude / 10 is integer division, so the decimeter centre is truncated to whole
            // metres; e.g. row 2 with 80 dm cells gives 200 dm, 20 m above the south edge.
            double newlatitude = _internalGridExtent.YMin + (latitude / 10) * _pixelHeightInDegree / _pixelHeightInMeter;
            // Metres per pixel of longitude at this row's latitude, used to convert the column's
            // metre offset into degrees.
            double newX = coordinateProjection.GetDistance(newlatitude, _internalGridExtent.XMin, newlatitude, _internalGridExtent.XMin + _pixelWidthInDegree);

            // Bitmap rows count down from the top while latitude counts up, so the row is measured
            // from Height.
            int currentRow = Convert.ToInt32(_bitMapAccess.Height - (newlatitude - _internalGridExtent.YMin) / _pixelHeightInDegree);

            //Compute longitude:
            int longitude = XCoordinate;
            double newLongitude = _internalGridExtent.XMin + (longitude / 10) * _pixelWidthInDegree / newX;

            int currentColumn = Convert.ToInt32((newLongitude - _internalGridExtent.XMin) / _pixelWidthInDegree);

            // Any failure while reading the bitmap is reported as out of field rather than thrown.
            try
            {
                // First see if the point is within the bit map
                if (!_bitMapAccess.IsPointInBitMap(currentColumn, currentRow))
                {
                    // A cell centre outside the bitmap still gets its neighbours probed before
                    // being declared out of field.
                    return ProcessOutOfFieldOrNoRate(currentColumn, currentRow);
                }

                // If the point is in the bit map, get the pixel there:
                PixelData pixelData = _bitMapAccess.GetValue(currentColumn, currentRow);

                // Check for out of field cell indicator (it's used when rate value is missing in input)
                if (pixelData.Blue == ImageTransformer.MissingDataColor.Blue &&
                    pixelData.Red == ImageTransformer.MissingDataColor.Red &&
                    pixelData.Green == ImageTransformer.MissingDataColor.Green)
                {
                    return ProcessOutOfFieldOrNoRate(currentColumn, currentRow);
                }

                return GetRateIndex(pixelData);
            }
            catch
            {
                // Not surprising that it failed...could have just been
                // queried on a non-contiguous grid (out of field)
                return (int)_outOfField;
            }
        }

        #region Indexing and index values

        /// <summary>
        /// Cell centre north of the grid origin, in decimeters.
        /// </summary>
        private int YCoordinate
        {
            get { return _row * _cellSize + _cellOffset; }
        }

        /// <summary>
        /// Cell centre east of the grid origin, in decimeters.
        /// </summary>
        private int XCoordinate
        {
            get { return _column * _cellSize + _cellOffset; }
        }

        #endregion

        #region Traversing Raster Layer

        /// <summary>
        /// Sets rate index iterator to the upper left corner of the raster grid.
        /// </summary>
        public void Start()
        {
            // An empty rate column name is rejected before the bitmap is locked, so no unlock is
            // needed on this path.
            if (PrescriptionLayer.PrescriptionValue.ColumnName.Length == 0)
            {
                throw new NullReferenceException("BadRateColumnName");
            }

            // Initialize "cell" location
            _verticalBlockNumber = 0;
            _horizontalBlockNumber = 0;
            _verticalBlockCell = 0;
            // -1 so that the first MoveNext lands on cell 0 of block 0.
            _horizontalBlockCell = -1;

            _row = 0;
            _column = 0;

            // Start must be paired with End; the bitmap stays locked between them while
            // GetCurrentRateIndex reads it.
            LockBitMap();
        }

        /// <summary>
        /// Free resources acquired for traversing the raster layer
        /// </summary>
        public void End()
        {
            UnLockBitMap();

        }

        /// <summary>
        /// Advance the rate index iterator to the next cell
        /// </summary>
        /// <returns></returns>
        public bool MoveNext()
        {
            // Cells are visited row by row inside a block, then block by block left to right, then
            // down by block rows; e.g. with 10 cells per block the 11th call moves to row 1,
            // column 0.
            bool moreCells = false;

            // The horizontal cell index is incremented at every step.
            _horizontalBlockCell++;
            if (_horizontalBlockCell < _cellsPerBlock)
            {
                // do nothing - the horizontal cell index was incremented
                moreCells = true;
            }
            else
            {
                // If we are here, we didn't increment the horizontal cell index;
                // therefore, we need to start over with a new cell index, and
                // increment the vertical index.
                _horizontalBlockCell = 0;
                _verticalBlockCell++;
                if (_verticalBlockCell < _cellsPerBlock)
                {
                    // do nothing - the vertical cell index was incremented
                    moreCells = true;
                }
                else
                {
                    // If we are here, we didn't increment the vertical cell index;
                    // therefore, we need to start over with a new vertical cell index,
                    // and increment the horizontal block number.
                    _verticalBlockCell = 0;
                    _horizontalBlockNumber++;
                    if (_horizontalBlockNumber < HorizontalBlockCount)
                    {
                        // do nothing - the horizontal block number was incremented.
                        moreCells = true;
                    }
                    else
                    {
                        // If we are here, we didn't increment the horizontal block number;
                        // therefore, we need to start over with a new horizontal
                        // block number, and increment the vertical block number.
                        _horizontalBlockNumber = 0;
                        _verticalBlockNumber++;
                        if (_verticalBlockNumber < VerticalBlockCount)
                        {
                            // do nothing - the vertical block number was incremented.
                            moreCells = true;
                        }
                        // Note: if _verticalBlockNumber is now not less than VerticalBlockCount,
                        // we are finished traversing the cells in the grid, so we don't do
                        // anything to pretend to increment the last number.
                    }
                }
            }

            // After the last cell, every counter has wrapped except the vertical block number, so
            // the final row is one past the grid while false is returned.
            _column = _horizontalBlockNumber * _cellsPerBlock + _horizontalBlockCell;
            _row = _verticalBlockNumber * _cellsPerBlock + _verticalBlockCell;

            return moreCells;

        }

        #endregion

        #region Helper Functions

        private void GridLayer()
        {
            // Grid the layer
            base.Layers[0].SetActive(true);
            CoordinateProjection projection = new CoordinateProjection();

            double pixelSizeInMeter = 1;
            // Start at one pixel per metre: height is the field's north-south distance in metres,
            // width scaled by the degree aspect ratio.
            int pixelHeight = (int)projection.GetDistance(base.Extent.YMin, base.Extent.XMin, base.Extent.YMax, base.Extent.XMin);
            int pixelWidth = (int)(((base.Extent.XMax - base.Extent.XMin) / (base.Extent.YMax - base.Extent.YMin) * pixelHeight));
            double numberOfPixel = (double)pixelWidth * (double)pixelHeight;
            // Ensure that we don't exceed the bitmap pixel maximum
            while (numberOfPixel > 1024 * 1024 * 5)
            {
                // This formula permanently changes the maximum bitmap pixel density for this grid
                // ensuring that all high resolution grids of this prescription will not exceed the bitmap limit
                pixelSizeInMeter += 0.5;
                pixelHeight = (int)(projection.GetDistance(base.Extent.YMin, base.Extent.XMin, base.Extent.YMax, base.Extent.XMin) / pixelSizeInMeter);
                pixelWidth = (int)(((base.Extent.XMax - base.Extent.XMin) / (base.Extent.YMax - base.Extent.YMin) * pixelHeight));
                numberOfPixel = (double)pixelWidth * (double)pixelHeight;
            }

            // The full-size bitmap is kept for sampling; only the scaled copies below are stored
            // as previews.
            Bitmap gridBitmap = base.GetAsBitMap(pixelWidth, pixelHeight);

            // Previews are keyed by the parent layer name, so removing first keeps Add from
            // throwing for a name already loaded.
            if (Program.ProcessedPrescriptionsImage.ContainsKey(base.Layers[0].Parent.Name))
                Program.ProcessedPrescriptionsImage.Remove(base.Layers[0].Parent.Name);
            Program.ProcessedPrescriptionsImage.Add(base.Layers[0].Parent.Name, new Bitmap(gridBitmap, new Size(190, 190)));

            if (Program.ProcessedPrescriptionsImageBig.ContainsKey(base.Layers[0].Parent.Name))
                Program.ProcessedPrescriptionsImageBig.Remove(base.Layers[0].Parent.Name);
            Program.ProcessedPrescriptionsImageBig.Add(base.Layers[0].Parent.Name, new Bitmap(gridBitmap, new Size(400, 400)));

            // Create the bitmap access
            _bitMapAccess = new BitMapAccess(gridBitmap);

            _internalGridExtent = base.Extent;
            // Degrees per pixel along each axis, derived from the final pixel counts so bitmap
            // positions map exactly onto the extent.
            _pixelHeightInDegree = (base.Extent.YMax - base.Extent.YMin) / pixelHeight;
            _pixelWidthInDegree = (base.Extent.XMax - base.Extent.XMin) / pixelWidth;
        }


        /// <summary>
        /// Load rates that have been assigned pixel data from the Raster layer
        /// </summary>
        private void LoadRateColors()
        {
            _rateColors = new ArrayList();

            RaldaLin.GIS.Spatial.Geometry.PixelData pixelData = ImageTransformer.MissingDataColor;

            // Initialize all rate colors to be missing data -> out of field
            int i;
            // One slot per rate, so _rateColors and Rates always share indexes; rates without a
            // matching legend stay at the missing-data colour.
            for (i = 0; i < Rates.Count; i++)
            {
                _rateColors.Add(pixelData);
            }


            foreach (object obj in LegendCollection)
            {
                if (!(obj is IGisRangedLegend))
                {
                    // Every legend must be ranged, because its FilterMin is what ties a colour to
                    // a rate.
                    throw new ApplicationException("The legend could not be cast as an IGisRangedLegend as expected.");
                }
                IGisRangedLegend legend = obj as IGisRangedLegend;

                pixelData = new RaldaLin.GIS.Spatial.Geometry.PixelData();

                pixelData.Red = legend.LegendColor.R;
                pixelData.Green = legend.LegendColor.G;
                pixelData.Blue = legend.LegendColor.B;

                // Matches on the legend's lower bound; a legend whose FilterMin is not in Rates
                // sets no colour.
                int rateIndex = Rates.IndexOf(legend.FilterMin);

                if (rateIndex != -1)
                {
                    _rateColors[rateIndex] = pixelData;
                }
            }

        }

        /// <summary>
        /// Compares a pixeldata to the ArrayList of rates.  
        /// This routine helps obtain a rate index when 
        /// the color in the given pixel is not exactly a known rate color 
        /// -- due to use of anti-aliasing when building the bitmap.
        /// </summary>
        /// <param name="pixelData">The pixel data to check</param>
        /// <returns>RateIndex</returns>
        private int GetRateIndex(RaldaLin.GIS.Spatial.Geometry.PixelData pixelData)
        {

            // Only let exact missing data colors by here as 'out of field' anything else
            // should be computed to a rate color
            if (pixelData.Blue == ImageTransformer.MissingDataColor.Blue &&
                pixelData.Red == ImageTransformer.MissingDataColor.Red &&
                pixelData.Green == ImageTransformer.MissingDataColor.Green)
            {
                return (int)_outOfField;
            }


            // Exact colour match first; ArrayList.IndexOf compares with Equals on the boxed
            // PixelData.
            int rateIndex = _rateColors.IndexOf(pixelData);

            // If pixel data not within range of rate indexes closest match is used.
            if (rateIndex == -1)
            {
                // Nearest colour by Euclidean RGB distance; ties keep the lower index, and an
                // empty rate list leaves rateIndex at -1 so the next lookup throws.
                double closestMatch = double.MaxValue;
                for (int i = 0; i < _rateColors.Count; i++)
                {
                    RaldaLin.GIS.Spatial.Geometry.PixelData rateColorPixelData = (RaldaLin.GIS.Spatial.Geometry.PixelData)_rateColors[i];
                    double colorDistance = Math.Sqrt(Math.Pow(rateColorPixelData.Blue - pixelData.Blue, 2) +
                                                    Math.Pow(rateColorPixelData.Green - pixelData.Green, 2) +
                                                    Math.Pow(rateColorPixelData.Red - pixelData.Red, 2));

                    if (colorDistance < closestMatch)
                    {
                        closestMatch = colorDistance;
                        rateIndex = i;
                    }
                }
                RaldaLin.GIS.Spatial.Geometry.PixelData rateIndexPixelData = (RaldaLin.GIS.Spatial.Geometry.PixelData)_rateColors[rateIndex];
                // If the nearest colour is a rate that never got a legend colour, the pixel counts
                // as out of field.
                if (rateIndexPixelData.Blue == ImageTransformer.MissingDataColor.Blue &&
                    rateIndexPixelData.Red == ImageTransformer.MissingDataColor.Red &&
                    rateIndexPixelData.Green == ImageTransformer.MissingDataColor.Green)
                {
                    return (int)_outOfField;
                }
            }
            return rateIndex;
        }


        /// <summary>
        /// Incrementally examine the area surrounding a point (cell offset / 10)
        /// far if a suitable rate color is not located at the given row
        /// and column.
        /// </summary>
        /// <param name="column">Column representing a point on the bitmap</param>
        /// <param name="row">Row representing a point on the bitmap</param>
        /// <returns>Out of field or NoRate index</returns>
        private int ProcessOutOfFieldOrNoRate(int column, int row)
        {
            // Probes right, left, below, then above the start, each one shift away; steps are
            // cumulative, so each case undoes the previous move.
            int examineStep = 0;

            // The default is set to out of field and if no suitable
            // replacement is found this value is returned.
            int rateIndex = (int)_outOfField;
            
            // Ensure that the distance traveled away from the calculated point
            // does not exceed the cell size.
            int shiftGridSpaces = _cellOffset / 10;
            // Stops at the first probe that yields something other than the out-of-field value.
            while (rateIndex == (int)_outOfField && examineStep < 4)
            {
                switch (examineStep)
                {
                    case 0:
                        column += shiftGridSpaces;
                        break;
                    case 1:
                        column -= 2 * shiftGridSpaces;
                        break;
                    case 2:
                        column += shiftGridSpaces;
                        row += shiftGridSpaces;
                        break;
                    case 3:
                        row -= 2 * shiftGridSpaces;
                        break;
                }
                examineStep++;

                // ensure that we haven't traveled outside the boundary of the bitmap
                if (_bitMapAccess.IsPointInBitMap(column, row))
                {
                    RaldaLin.GIS.Spatial.Geometry.PixelData pixeldata = _bitMapAccess.GetValue(column, row);
                    rateIndex = GetRateIndex(pixeldata);
                }
            }
            return rateIndex;
        }

        #endregion
        #region Locking
        private void LockBitMap()
        {
            _bitMapAccess.LockBitMap();
        }

        private void UnLockBitMap()
        {
            _bitMapAccess.UnLockBitMap();
        }
        #endregion
    }
}
