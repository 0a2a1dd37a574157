/*
 * Reads and writes a raster grid stored as a binary .flt file of 4-byte floats in row-major order,
 * with its size, origin, cell size and no-data marker in a text .hdr file and an optional .prj
 * projection beside it. The path-only constructor opens the .flt for reading and parses the
 * header. The other constructor writes a header and creates the .flt for writing, either
 * sequentially through Write(float) or at computed cell offsets through Write(List<GridCell>). All
 * read methods share one BinaryReader and the row counter, so each picks up where the previous
 * call stopped. Close releases both streams.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using RallaRia.RaldaLin.GIS.Spatial.Geometry;
using RallaRia.GISGeneral;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
	public class ArcInfoFltGrid 
	{
        string _fltFilePath;

	    private string _hdrFilePath;
	    private string _prjFilePath;
		private int _numberOfRows;
		private int _numberOfCols;
		private double _xllCorner;
		private double _yllCorner;
		private double _cellSize;
        private float _noDataValue;
        bool _memoryMapped = false;
		private BinaryWriter _writer;
		private BinaryReader _reader;
		private int _numberOfCellsWritten;
        /// <summary>
        /// Counts rows handed out by ReadCurrentRow; it is also incremented on calls past the last
        /// row.
        /// </summary>
        private int _currentRow = 0;
        /* For projection files */
        PRJImporter _projectionFileReader = null;
        GisProjection _gisProjection;

		public ArcInfoFltGrid(string filePath)
		{
		    _fltFilePath = filePath;

		    _hdrFilePath = Path.ChangeExtension(filePath, "hdr");
		    _prjFilePath = Path.ChangeExtension(filePath, "prj");

		    _currentRow = 0;
			// The .flt stream stays open for every later read, until Close.
			_reader = new BinaryReader(new FileStream(_fltFilePath, FileMode.Open, FileAccess.Read));
			// read the header file

            StreamReader sr = null;			
            try
			{
				sr = new StreamReader(_hdrFilePath);
				string s;
				while (!sr.EndOfStream)
				{
					s = sr.ReadLine();
					// The value is the last space-separated token, so extra spaces between key and
					// value are tolerated. Numbers are parsed with the invariant culture.
					string[] parts = s.Split(' ');
					// Only lines starting with these keys, in any case, are used; other lines are
					// skipped, and a missing key leaves its field at 0.
					if (s.StartsWith("NCOLS", StringComparison.OrdinalIgnoreCase)) //NCOLS 437
						_numberOfCols = Convert.ToInt32(parts[parts.Length - 1], CultureInfo.InvariantCulture);
					if (s.StartsWith("NROWS", StringComparison.OrdinalIgnoreCase)) //NROWS 464
						_numberOfRows = Convert.ToInt32(parts[parts.Length - 1], CultureInfo.InvariantCulture);
					if (s.StartsWith("XLLCORNER", StringComparison.OrdinalIgnoreCase)) //XLLCORNER 1318267.43244
						_xllCorner = Convert.ToDouble(parts[parts.Length - 1], CultureInfo.InvariantCulture);
					if (s.StartsWith("YLLCORNER", StringComparison.OrdinalIgnoreCase)) //YLLCORNER 322576.877157
						_yllCorner = Convert.ToDouble(parts[parts.Length - 1], CultureInfo.InvariantCulture);
					if (s.StartsWith("CELLSIZE", StringComparison.OrdinalIgnoreCase)) //CELLSIZE 3
						_cellSize = Convert.ToDouble(parts[parts.Length - 1], CultureInfo.InvariantCulture);
					if (s.StartsWith("NODATA_VALUE", StringComparison.OrdinalIgnoreCase)) //NODATA_VALUE -32767
						_noDataValue = Convert.ToSingle(parts[parts.Length - 1], CultureInfo.InvariantCulture);
				}
			}
			finally 
			{
				if(sr != null)
				{
					sr.Close();
				}
			}
            // Get projection information from PRJ file in the .PRJ property
		    string gridProjectionPath = System.IO.Path.Combine(Path.GetDirectoryName(_prjFilePath),
                                                                Path.GetFileNameWithoutExtension(_prjFilePath) + ".prj");

            // GISProjection stays null when no .prj file sits next to the grid.
            if (File.Exists(gridProjectionPath))
            {
                _projectionFileReader = new PRJImporter(gridProjectionPath);
                _gisProjection = _projectionFileReader.ProjectedCoordinateSystem.GetProjection();
            }           
		}

        public ArcInfoFltGrid(string filePath, int numberOfCols, int numberOfRows, double noDataValue, double cellSize, double xmin, double ymin, bool randomWrite)
		{
            // create the ArcInfo header file .hdr
			string fileName = Path.Combine(Path.GetDirectoryName(filePath), Path.GetFileNameWithoutExtension(filePath));
			_fltFilePath = string.Format("{0}.{1}", fileName, "flt");
			_hdrFilePath = string.Format("{0}.{1}", fileName, "hdr");
			StreamWriter sw = new StreamWriter(_hdrFilePath);

			sw.WriteLine("NCOLS {0}", numberOfCols);
			sw.WriteLine("NROWS {0}", numberOfRows);
			sw.WriteLine("XLLCORNER {0}", xmin.ToString("f5", CultureInfo.InvariantCulture));
			sw.WriteLine("YLLCORNER {0}", ymin.ToString("f5", CultureInfo.InvariantCulture));
			sw.WriteLine("CELLSIZE {0}", cellSize.ToString("f5", CultureInfo.InvariantCulture));
            sw.WriteLine("NODATA_VALUE {0}", noDataValue.ToString("f5", CultureInfo.InvariantCulture));
			// BinaryWriter always writes little-endian, which matches this byte order.
			sw.WriteLine("BYTEORDER {0}", "LSBFIRST");
			sw.Close();

            this._memoryMapped = randomWrite;
			_numberOfCols = numberOfCols;
			_numberOfRows = numberOfRows;
			long numberOfCells = _numberOfCols * _numberOfRows;
			// With randomWrite, every cell is first filled with noDataValue, so cells never
			// written later read back as no-data. For example, 3 columns by 2 rows gives 6 floats,
			// or 24 bytes.
			if (_memoryMapped)
			{
				_writer = new BinaryWriter(new FileStream(_fltFilePath, FileMode.Create, FileAccess.Write));
				for (long i = 0; i < numberOfCells; i++)
				{
					_writer.Write((Single) noDataValue);
				}
			}
			else
			{
				_writer = new BinaryWriter(new FileStream(_fltFilePath, FileMode.Create, FileAccess.Write));
			}
		}

		/// <summary>
		/// Reads rows × columns floats from the current reader position into one flat row-major
		/// array, where index = row * columns + col.
		/// </summary>
		public float[] ReadGridData()
		{
			int count = 0;
			float[] grid = new float[_numberOfCols * _numberOfRows];
			for (int row = 0; row < _numberOfRows; row++)
			{
				for (int col = 0; col < _numberOfCols; col++)
				{
					grid[count] = _reader.ReadSingle();
					count++;
				}
			}
			return grid;
		}

		/// <summary>
		/// Appends at the current stream position, so values must arrive in row-major order.
		/// </summary>
		public void Write(float value)
		{
			_writer.Write(value);
		}
		//We will have to assume the gridcells are sorted by gridcell.
		public void Write(List<GridCell> gridCells)
		{
			int BYTES_PER_CELL = 4;
			for (int i = 0; i <= gridCells.Count - 1; i++)
			{
				_numberOfCellsWritten += 1;
				// The byte offset is (row * columns + column) * 4. For example, with 437 columns,
				// row 2 and column 5 give (874 + 5) * 4 = 3516. It only seeks when the stream is
				// not already there, so consecutive cells are written without seeking.
				int writePos = (gridCells[i].Row * BYTES_PER_CELL * _numberOfCols) + (gridCells[i].Column * BYTES_PER_CELL);
				if (_writer.BaseStream.Position != writePos)
				{
					_writer.Seek(writePos, SeekOrigin.Begin);
				}
				_writer.Write((Single) gridCells[i].Value);
			}
		}
		/// <summary>
		/// Adds one table row per cell that is not no-data, in row-major order. The table keeps
		/// only the values, not each cell's row and column.
		/// </summary>
		public SpatialDataTable GetDigitalElevationData()
		{
			int totalCells = _numberOfCols * _numberOfRows;
			int count = 0;
			SpatialDataTable dt = new SpatialDataTable(totalCells);
			SpatialColumn<double> elevationCol = (SpatialColumn<double>)dt.Columns.Add("Elevation", typeof(Double));
			float[] grid = ReadGridData();
			for (int i = 0; i < grid.Length; i++)
			{
				// This is an exact float comparison with the header's no-data value.
				if (grid[i] != _noDataValue)
				{
					dt.NewRow();
					elevationCol[count] = grid[i];
					count += 1;
				}
			}
			return dt;
		}
		public float[] ReadCurrentRow()
		{
				// The counter is pre-incremented, so the call returns the rows 1 to NROWS and then
				// null on every later call.
				if ((_currentRow += 1) <= _numberOfRows)
				{
					float[] row = new float[_numberOfCols];
					for (int col =0; col <  _numberOfCols; col++)
						row[col] = _reader.ReadSingle();
					return row;
				}
			return null;
		}
		/// <summary>
		/// Produces one bit per cell in row-major order. A bit is true when minValue &lt;= value
		/// &lt; maxValue, so with the range [100, 200) a value of 200 gives false. No-data cells
		/// stay false. Rows already taken by ReadCurrentRow are not read again, and their bits stay
		/// false.
		/// </summary>
		public BitArray ReadRows(double minValue, double maxValue)
		{
			BitArray result = new BitArray(_numberOfRows * _numberOfCols);
			for (int row = 0; row <  _numberOfRows; row ++)
			{
				float[] rowData = ReadCurrentRow();
				if (rowData != null)
				{
					for (int col = 0; col < _numberOfCols; col++)
					{
                        if (rowData[col] != _noDataValue)
							result[row * _numberOfCols + col] = (minValue <= rowData[col] && rowData[col] < maxValue);
					}
				}
			}
			return result;
		}
        /// <summary>
        /// Does the same range test as ReadRows for the next row only, and returns null after the
        /// last row.
        /// </summary>
        public BitArray ReadCurrentRow(double minValue, double maxValue)
		{
			float[] rowData = ReadCurrentRow();
			if (rowData != null)
			{
                BitArray result = new BitArray(rowData.Length);
				for (int col = 0; col < result.Length; col++)
				{
					if (rowData[col] != _noDataValue)
                        result[col] = (minValue <= rowData[col] && rowData[col] < maxValue);
				}
				return result;
			}
			return null;
		}

	    public void Close()
	    {
	        if (this._writer != null) _writer.Close();
	        if (this._reader != null)
	        {
	            _reader.Close();
	            _reader = null;
	        }
	    }

	    public SpatialDataTable Read()
		{
			throw new Exception("The method or operation is not implemented.");
		}

	    public string FilePath
	    {
            get { return _fltFilePath; }
	    }

	    public GisProjection GISProjection
	    {
            get { return _gisProjection; }
	    }
	    public int NumberofRows
	    {
            get { return _numberOfRows; }
	    }

	    public int NumberOfColumns
	    {
            get { return _numberOfCols; }
	    }

	    public double XMin
	    {
            get { return _xllCorner; }
	    }

	    public double CellSize
	    {
            get { return _cellSize; }
	    }

	    public double YMax
	    {
            get { return _yllCorner; }
	    }

	    /// <summary>
	    /// Changing this value changes which cells the read methods treat as no-data.
	    /// </summary>
	    public float NoDataValue
	    {
		 get { return _noDataValue; }
         set { _noDataValue = value; }
	    }
	}

	/// <summary>
	/// Holds a zero-based cell position and its value, for the offset-based Write.
	/// </summary>
	public class GridCell
	{
		public int Column;
		public int Row;
		public double Value;
	}
}
