namespace RallaRia.RaldaLin.GIS.Spatial.GISBase.FieldBoundary
{
    /// <summary>
    /// Used to get or set GPS data filters to be used while
    /// generating boundary
    /// </summary>
    public class FieldBoundaryGeneratorOptions
    {
        bool _simpleAlgorithm;
        bool _removeIntermediatePoints;
        bool _smoothBoundary;
        bool _removeSmallAreas;
        int _gridSizeMethod;
        int _gridRowsNumber;
        int _gridColumnsNumber;
        double _cellX;
        double _cellY;
        double _smallAreaThreshold;
        int _smallAreaThresholdUnit;
        bool _straightenPoints;
        bool _cellCentric;
        double _maxInclination;
        int _maxInclinationUnit;
        bool _supportHoles;
        MergeIslandsMethod _mergeIslands;
        bool _excludeRemoteIslands;
        double _excludeRemoteIslandsThreshold;
        BoundaryCreationMethod _creationMethod;
        /// <summary>
        /// These initial values are set again by ResetDefaults, which the constructor calls.
        /// </summary>
        double _extentToAreaThreshold = 1.2;
        /// <summary>
        /// This starts at 250, but ResetDefaults changes it to 10000, so a new instance reports
        /// 10000.
        /// </summary>
        int _lowDetailShapeCountThreshold = 250;
        double _lowDetailMinimumCellSize = 40.0;
        double _lowDetailMaximumCellSize = 100.0;

        /// <summary>
        /// Codes of GridSizeMethod: a fixed number of rows and columns, or a cell size.
        /// </summary>
        public static class GridSizeMethodEnum
        {
            public const int GridSize = 1;
            public const int CellSize = 2;
            public const int CellSizeDM = 3;
        }

        /// <summary>
        /// <Description>Constructor</Description>
        /// </summary>
        internal FieldBoundaryGeneratorOptions()
        {
            // Every setting, including the low-detail limits set above, is overwritten here with
            // its default value.
            ResetDefaults();
        }

        /// <summary>
        /// Enable/disable simpler boundary algorithm.
        /// </summary>
        public bool SimpleAlgorithm
        {
            get { return _simpleAlgorithm; }
            set { _simpleAlgorithm = value; }
        }

        /// <summary>
        /// Enable/disable removal of interior points in boundary.
        /// </summary>
        public bool RemoveIntermediatePoints
        {
            get { return _removeIntermediatePoints; }
            set { _removeIntermediatePoints = value; }
        }

        /// <summary>
        /// Enable/disable removal of inlets and outlets in boundary.
        /// </summary>
        public bool SmoothBoundary
        {
            get { return _smoothBoundary; }
            set { _smoothBoundary = value; }
        }

        /// <summary>
        /// Enable/disable removal of small islands within boundary.
        /// This creates holes within boundary.
        /// </summary>
        public bool RemoveSmallAreas
        {
            get { return _removeSmallAreas; }
            set { _removeSmallAreas = value; }
        }

        /// <summary>
        /// Get or set whether to use fixed number of cells or 
        /// resolution.
        /// </summary>
        public int GridSizeMethod
        {
            // This is a numeric code rather than an enum, and its meaning is decided by the code
            // that reads it; the default is 3.
            get { return _gridSizeMethod; }
            set { _gridSizeMethod = value; }
        }

        /// <summary>
        /// Get or set the grid rows count to specify grid size.
        /// </summary>
        public int GridRowsNumber
        {
            get { return _gridRowsNumber; }
            set { _gridRowsNumber = value; }
        }

        /// <summary>
        /// Get or Set Grid Columns number to specify grid size
        /// </summary>
        public int GridColumnsNumber
        {
            get { return _gridColumnsNumber; }
            set { _gridColumnsNumber = value; }
        }

        /// <summary>
        /// Get or Set CellX to specifying cell size.
        /// </summary>
        public double CellX
        {
            // Cell width and height are used together with GridSizeMethod; with the defaults the
            // cells are 10 by 10 in the units of the data.
            get { return _cellX; }
            set { _cellX = value; }
        }

        /// <summary>
        /// get or set cellY to specify cell size.
        /// </summary>
        public double CellY
        {
            get { return _cellY; }
            set { _cellY = value; }
        }

        /// <summary>
        /// Get/Set Small area threshold value. Areas less than this threshold
        /// value will be treated as a small area and will be removed.
        /// </summary>
        public double SmallAreaThreshold
        {
            // The value is read in the unit coded by SmallAreaThresholdUnit, so 0.1 with unit 3 is
            // read as 0.1 of that unit.
            get { return _smallAreaThreshold; }
            set { _smallAreaThreshold = value; }
        }
        /// <summary>
        /// Get/Set Small area threshold value unit.
        /// </summary>
        public int SmallAreaThresholdUnit
        {
            get { return _smallAreaThresholdUnit; }
            set { _smallAreaThresholdUnit = value; }
        }

        /// <summary>
        /// Get/Set whether to straighten boundary points that lie in within
        /// straightness threshold.
        /// </summary>
        public bool StraightenPoints
        {
            get { return _straightenPoints; }
            set { _straightenPoints = value; }
        }

        /// <summary>
        /// Enable/disable cell centric approach for straightening the locally
        /// collinear points.
        /// </summary>
        internal bool CellCentric
        {
            get { return _cellCentric; }
            set { _cellCentric = value; }
        }

        /// <summary>
        /// Get/Set maximum turn tolerance to merge locally staright boundary points.
        /// Turn angle between two points less than this value
        /// will be considered a straight one and will be merged.
        /// </summary>
        public double MaxInclination
        {
            // The value is read in the unit coded by MaxInclinationUnit, so the default 0.5
            // depends on unit 1.
            get { return _maxInclination; }
            set { _maxInclination = value; }
        }

        /// <summary>
        /// Get/Set inclination measuring units.
        /// </summary>
        public int MaxInclinationUnit
        {
            get { return _maxInclinationUnit; }
            set { _maxInclinationUnit = value; }
        }

        /// <summary>
        /// Get or Set whether or not to allow holes in the boundary.
        /// </summary>
        public bool SupportHoles
        {
            get { return _supportHoles; }
            set { _supportHoles = value; }
        }

        /// <summary>
        /// Get or Set merge islands method
        /// </summary>
        public MergeIslandsMethod MergeIslands
        {
            get { return _mergeIslands; }
            set { _mergeIslands = value; }
        }

        /// <summary>
        /// Get or Set whether remote islands have to be excluded.
        /// </summary>
        public bool ExcludeRemoteIslands
        {
            get { return _excludeRemoteIslands; }
            set { _excludeRemoteIslands = value; }
        }

        /// <summary>
        /// Get or Set threshold to exclude remote islands.
        /// </summary>
        public double ExcludeRemoteIslandsThreshold
        {
            get { return _excludeRemoteIslandsThreshold; }
            set { _excludeRemoteIslandsThreshold = value; }
        }

        /// <summary>
        /// Get or Set boundary creation method
        /// </summary>
        public BoundaryCreationMethod CreateMethod
        {
            get { return _creationMethod; }
            set { _creationMethod = value; }
        }

        /// <summary>
        /// Get or Set threshold to detect the fields with non-symmetrical shapes.
        /// </summary>
        public double ExtentToAreaThreshold
        {
            // This is a ratio; the default 1.2 means the extent is 20 percent larger than the
            // area.
            get { return _extentToAreaThreshold; }
            set { _extentToAreaThreshold = value; }
        }

        /// <summary>
        /// Gets or sets the points count threshold for detecting low detail shape.
        /// </summary>
        public int LowDetailShapeCountThreshold
        {
            get { return _lowDetailShapeCountThreshold; }
            set { _lowDetailShapeCountThreshold = value; }
        }

        /// <summary>
        /// Gets or sets the minimum cell size for low detail shape.
        /// </summary>
        public double LowDetailMinimumCellSize
        {
            get { return _lowDetailMinimumCellSize; }
            set { _lowDetailMinimumCellSize = value; }
        }

        /// <summary>
        /// Gets or sets the maximum cell size for low detail shape.
        /// </summary>
        public double LowDetailMaximumCellSize
        {
            get { return _lowDetailMaximumCellSize; }
            set { _lowDetailMaximumCellSize = value; }
        }

        /// <summary>
        /// Resets all options to their default values.
        /// </summary>
        void ResetDefaults()
        {
            _simpleAlgorithm = false;
            _removeIntermediatePoints = true;
            _smoothBoundary = true;
            _removeSmallAreas = true;

            _gridRowsNumber = 500;
            _gridColumnsNumber = 500;
            _cellX = 10.0;
            _cellY = 10.0;
            _gridSizeMethod = 3;

            _smallAreaThreshold = .1;
            _smallAreaThresholdUnit = 3;

            _straightenPoints = true;
            _cellCentric = false;

            _maxInclination = .5;
            _maxInclinationUnit = 1;

            _supportHoles = false;
            // Islands are bridged to the boundary by default, because SupportHoles is false.
            _mergeIslands = MergeIslandsMethod.Bridge;
            _excludeRemoteIslandsThreshold = 200d;
            _excludeRemoteIslands = true;

            _creationMethod = BoundaryCreationMethod.Grid;
            _extentToAreaThreshold = 1.2;
            // This goes through the property setter, unlike the other defaults, and gives a
            // different value from the field initializer.
            LowDetailShapeCountThreshold = 10000;
            LowDetailMinimumCellSize = 40.0;
            LowDetailMaximumCellSize = 100.0;
        }
    }
}
