/*
 * Reads an ESRI shapefile: the constructor opens the .shp and .shx files plus any .dbf and .prj
 * files found beside them, then reads the index header to get the shape count, shape type and
 * overall extent. GetGeometriesInBox walks every record index, and ReadGeometry finds each record
 * through GetShapeDataPosition, which looks up its byte offset in the .shx file before seeking the
 * .shp reader. Both readers keep their stream positions between calls, so each helper seeks only
 * when the current position differs. Big-endian header integers go through ChangeByteOrder, while
 * shape types and coordinates are read as little-endian. Close releases the readers and the Dbase
 * file.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using RallaRia.GISGeneral;
using RallaRia.Exceptions;
using RallaRia.RaldaLin.GIS.Spatial.Geometry;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
    /// <summary>
    /// Utilities for reading an ESRI Shapefile.
    /// </summary>
    public class ShapeFile
    {
        #region Instance Variables
        /// <summary>
        /// Stays Null until ReadIndexFileHeader replaces it with the type stored in the index
        /// header.
        /// </summary>
        private ShapeFileShapeType _shapeType = ShapeFileShapeType.Null;
        private string _filename;
        private GisExtent _extent;                          
          
        /// <summary>
        /// Null when no .dbf file exists and checkDbf was false, so every use of it checks for null
        /// first.
        /// </summary>
        private DbaseFile _dbaseFile;

        private FileStream _indexStream;
        private BinaryReader _indexBinaryReader;

        private FileStream _shapeStream;
        private BinaryReader _shapeBinaryReader;

        /// <summary>
        /// Stays null when no .prj file sits next to the shapefile.
        /// </summary>
        private PRJImporter _projectionFileReader = null;

        /// <summary>
        /// Derived from the index file length, not counted from records, so it assumes fixed 8-byte
        /// index entries after a 100-byte header.
        /// </summary>
        private int _shapeCount;
        #endregion


        /// <summary>
        /// Initializes the ShapeFile Object with a shapefile of the given name.
        /// </summary>
        /// <param name="fileName">Path to FileName of the shapefile to use.</param>
        /// <param name="checkDbf">if true, checks for the existence of the related Dbase file and throws an exception if the file is not found.</param>
        public ShapeFile(string fileName, bool checkDbf)
        {
            _filename = fileName;
            
            if (!File.Exists(fileName))
            {
                ExceptionManager.Throw(new FileNotFoundException(string.Format(Strings.File,fileName)));
            }

     
            // The .dbf path keeps everything before the last dot, while the .shx path below drops
            // the last four characters of the name.
            string dbFilename = _filename.Substring(0, _filename.LastIndexOf(".")) + ".dbf";
            if (File.Exists(dbFilename))
            {
                _dbaseFile = new DbaseFile(dbFilename);
            }
            else
            {
                if (checkDbf)
                {
                    ExceptionManager.Throw(new FileNotFoundException(string.Format(Strings.File,dbFilename)));
                }
            }

            string shxFilename = _filename.Remove(_filename.Length - 4, 4) + ".shx";
            if (!File.Exists(shxFilename))
            {
                ExceptionManager.Throw(new FileNotFoundException(string.Format(Strings.File,shxFilename)));
            }

            _indexStream = new FileStream
                (_filename.Remove(_filename.Length - 4, 4) + ".shx", FileMode.Open, FileAccess.Read);
            // The encoding only affects character reads, and this reader reads only integers and
            // doubles.
            _indexBinaryReader = new BinaryReader(_indexStream, Encoding.Unicode);

            //Open the ShapeFileToRead
            _shapeStream = new FileStream(_filename, FileMode.Open, FileAccess.Read);
            _shapeBinaryReader = new BinaryReader(_shapeStream);
           
            // Needs _indexBinaryReader to be open, which is why it runs after both streams are
            // created.
            ReadIndexFileHeader();

            //Look for an associated projection file
            string prjFilename = Path.Combine(Path.GetDirectoryName(_filename),
                    Path.GetFileNameWithoutExtension(_filename) +
                    ".prj");
            if (File.Exists(prjFilename))
            {
                _projectionFileReader = new PRJImporter(prjFilename);
            }
        }

        public void Close()
        {
            // Closing a BinaryReader also closes its FileStream, so the two streams need no
            // separate Close.
            _shapeBinaryReader.Close();
            _indexBinaryReader.Close();

            if (_dbaseFile != null)
            {
                _dbaseFile.Close();
            }
        }

        public GeometryObjects GetAllGeometries()
        {
            // A null extent makes ReadGeometry skip bounding-box tests, so only null or empty
            // records are left out.
            return this.GetGeometriesInBox(null);
        }

        /// <summary>
        /// Reads every shape that lies in the given extent, together with
        /// its Dbase attributes. Null shapes are skipped.
        /// </summary>
        public GeometryObjects GetGeometriesInBox(GisExtent? extent)
        {
            GeometryObjects objs = new GeometryObjects();
            
            for (uint shapeIndex = 0; shapeIndex  < this._shapeCount; shapeIndex++)
            {
                // Returns null for null shapes, for shapes outside the extent and for polylines or
                // polygons with zero parts, so none of these are added.
                GeometryObject g = this.ReadGeometry(shapeIndex, extent);
                if (g != null)
                {
                    if (_dbaseFile != null)
                    {
                       // The attribute row uses the same zero-based index as the shape, so Dbase
                       // rows must be in the same order as shape records.
                       Dictionary<string, object> row = _dbaseFile.GetDataRow(shapeIndex);
                       g.AttributeValues = row;
                    }
                    objs.Add(g);
                }
            }

            return objs;
        }

         #region Properties
            public ShapeFileShapeType ShapeType
            {
                get { return _shapeType; }
            }

            public PRJImporter ProjectionFile
            {
                get { return _projectionFileReader; }
            }

            public GisExtent Extent
            {
                get { return _extent; }
            }

            public DbaseFile DBaseFile
            {
                get { return _dbaseFile; }
            }

            public int ShapeCount
            {
                get { return _shapeCount; }
            }
            #endregion

        #region Helper Methods
        private void ReadIndexFileHeader()
        {
            // Shapefile header integers are big-endian, while BinaryReader reads little-endian,
            // hence the byte swap. 9994 is the file code that starts every valid index file.
            int code = ChangeByteOrder(_indexBinaryReader.ReadInt32());
            if (code != 9994)
            {
                ExceptionManager.Throw(new Exception("Invalid index file code"));
            }

            _indexBinaryReader.BaseStream.Seek(24, SeekOrigin.Begin);
            // The stored length counts 16-bit words. For example, a value of 74 means 148 bytes,
            // and (148 - 100) / 8 gives 6 records.
            int fileLength = ChangeByteOrder(_indexBinaryReader.ReadInt32());
            this._shapeCount = ((2 * fileLength) - 100) / 8;

            _indexBinaryReader.BaseStream.Seek(32, SeekOrigin.Begin);
            // The shape type and the bounding box that follows are little-endian, so they are read
            // without swapping.
            _shapeType = (ShapeFileShapeType)_indexBinaryReader.ReadInt32();

            _indexBinaryReader.BaseStream.Seek(36, SeekOrigin.Begin);

            // XMin, YMin, XMax, YMax is the order of the doubles at header offset 36.
            _extent = new GisExtent();
            _extent.XMin = _indexBinaryReader.ReadDouble();
            _extent.YMin = _indexBinaryReader.ReadDouble();
            _extent.XMax = _indexBinaryReader.ReadDouble();
            _extent.YMax = _indexBinaryReader.ReadDouble();
        }

        /// <summary>
        /// Pass <c>null</c> for <c>selectionRectangle</c> if there is no
        /// rectangle to test against.
        /// </summary>
        private GeometryObject ReadGeometry(uint oid, GisExtent? selectionRectangle)
        {
            GisExtent bbox = new GisExtent();

            //goto the correct position in the shapefile using the shapefile index
            int newPos = this.GetShapeDataPosition(oid) + 8; //8 = fields for record num and length
            // Skipping the seek when the position already matches makes sequential reads cheap.
            // Because the reader always seeks to the next record, earlier cases can return without
            // consuming a record's remaining bytes.
            if (_shapeBinaryReader.BaseStream.Position != newPos)
            {
                try
                {
                    _shapeBinaryReader.BaseStream.Seek(newPos, SeekOrigin.Begin);
                }
                catch (ArgumentException e)
                {
                    ExceptionManager.Throw(new InvalidInputFile(e));
                }
            }

            // Each record's own type is trusted over the header's type, so one file can mix record
            // types.
            ShapeFileShapeType recordType = (ShapeFileShapeType)_shapeBinaryReader.ReadInt32();

            switch (recordType)
            {
                case ShapeFileShapeType.Null:
                    return null;
                case ShapeFileShapeType.Point:
                // Any Z or M values are left unread. The next ReadGeometry call seeks past them.
                case ShapeFileShapeType.PointZ:  //No support for Z or M values yet.
                case ShapeFileShapeType.PointM:
                    MyPoint mypointToAdd =
                        new MyPoint(_shapeBinaryReader.ReadDouble(),
                                    _shapeBinaryReader.ReadDouble());
                    // Whether a null rectangle counts as a match is left to MyPoint.IsInside.
                    if (mypointToAdd.IsInside(selectionRectangle))
                    {
                        return mypointToAdd;
                    }
                    else
                    {
                        return null;
                    }
                case ShapeFileShapeType.Multipoint:
                case ShapeFileShapeType.MultiPointM:  //No support for Z or M values yet.
                case ShapeFileShapeType.MultiPointZ:
                    MyMultiPoint multipoint = new MyMultiPoint();
                    bbox.XMin = _shapeBinaryReader.ReadDouble();
                    bbox.YMin = _shapeBinaryReader.ReadDouble();
                    bbox.XMax = _shapeBinaryReader.ReadDouble();
                    bbox.YMax = _shapeBinaryReader.ReadDouble();

                    // The box is tested before any points are read, so a rejected record costs
                    // only four doubles.
                    if (selectionRectangle.HasValue)
                    {
                        if (!bbox.Intersects(selectionRectangle))
                        {
                            return null;
                        }
                    }

                    multipoint.BoundingBox = bbox;

                    int numberOfPoints = _shapeBinaryReader.ReadInt32();
                    // Each point takes two doubles, or 16 bytes. For example, 10 points need at
                    // least 160 bytes left in the stream, or the record is rejected before the
                    // loop allocates anything.
                    CheckRecordCount(numberOfPoints, 16);

                    for (int i = 0; i < numberOfPoints; i++)
                    {
                        multipoint.Points.Add(
                            new MyPoint(_shapeBinaryReader.ReadDouble(), _shapeBinaryReader.ReadDouble()));
                    }

                    return multipoint;
                case ShapeFileShapeType.PolyLine:
                case ShapeFileShapeType.PolyLineZ:   //No support for Z or M values yet.
                case ShapeFileShapeType.PolyLineM:
                    MyPolyLine polylineToRead = new MyPolyLine();
                    bbox.XMin = _shapeBinaryReader.ReadDouble();
                    bbox.YMin = _shapeBinaryReader.ReadDouble();
                    bbox.XMax = _shapeBinaryReader.ReadDouble();
                    bbox.YMax = _shapeBinaryReader.ReadDouble();
                    if (selectionRectangle.HasValue)
                    {
                        if (!bbox.Intersects(selectionRectangle))
                        {
                            return null;
                        }
                    }
                    polylineToRead.BoundingBox = bbox;
                    int numberOfParts = _shapeBinaryReader.ReadInt32();
                    // A record with no parts yields null, so it never appears in results.
                    if (numberOfParts == 0)
                    {
                        return null;
                    }
                    // The point count is read before the part indices because the file stores both
                    // counts ahead of the part array.
                    int numberOfJustPoints = _shapeBinaryReader.ReadInt32();
                    // Each part index is a 4-byte integer, and each point is two 8-byte doubles.
                    CheckRecordCount(numberOfParts, 4);
                    CheckRecordCount(numberOfJustPoints, 16);
                    // The extra slot holds the total point count, so part i spans partList[i] up
                    // to partList[i + 1]. For example, parts {0, 3} with 5 points give vertices
                    // 0-2 and 3-4.
                    int[] partList = new int[numberOfParts + 1];
                    for (int i = 0; i < numberOfParts; i++)
                    {
                        partList[i] = _shapeBinaryReader.ReadInt32();
                        // A start equal to the point count is allowed, which gives an empty last
                        // part.
                        CheckPartIndex(partList[i], numberOfJustPoints);
                    }
                    partList[numberOfParts] = numberOfJustPoints;
                    for (int i = 0; i < numberOfParts; i++)
                    {
                        MyLineString line = new MyLineString();
                        // Vertices are read in file order, so the part ranges must be ascending
                        // for the reads to line up with each part's points.
                        for (int j = partList[i]; j < partList[i + 1]; j++)
                        {
                            line.Vertices.Add(
                                new MyPoint(_shapeBinaryReader.ReadDouble(), _shapeBinaryReader.ReadDouble()));
                        }
                        polylineToRead.Lines.Add(line);
                    }
                    return polylineToRead;
                case ShapeFileShapeType.Polygon:
                case ShapeFileShapeType.PolygonZ:    //No support for Z or M values yet.
                case ShapeFileShapeType.PolygonM:
                    MyPolygon polygon = new MyPolygon();
                    bbox.XMin = _shapeBinaryReader.ReadDouble();
                    bbox.YMin = _shapeBinaryReader.ReadDouble();
                    bbox.XMax = _shapeBinaryReader.ReadDouble();
                    bbox.YMax = _shapeBinaryReader.ReadDouble();
                    if (selectionRectangle.HasValue)
                    {
                        if (!bbox.Intersects(selectionRectangle))
                        {
                            return null;
                        }
                    }
                    polygon.BoundingBox = bbox;
                    int numberOfPartsForPolygon = _shapeBinaryReader.ReadInt32();
                    if (numberOfPartsForPolygon == 0)
                    {
                        return null;
                    }
                    int numberOfPointsForPolygon = _shapeBinaryReader.ReadInt32();
                    CheckRecordCount(numberOfPartsForPolygon, 4);
                    CheckRecordCount(numberOfPointsForPolygon, 16);
                    int[] partListForPolygon = new int[numberOfPartsForPolygon + 1];
                    for (int i = 0; i < numberOfPartsForPolygon; i++)
                    {
                        partListForPolygon[i] = _shapeBinaryReader.ReadInt32();
                        CheckPartIndex(partListForPolygon[i], numberOfPointsForPolygon);
                    }
                    partListForPolygon[numberOfPartsForPolygon] = numberOfPointsForPolygon;
                    for (int i = 0; i < numberOfPartsForPolygon; i++)
                    {
                        MyRing ring = new MyRing();
                        for (int j = partListForPolygon[i]; j < partListForPolygon[i + 1]; j++)
                        {
                            // A truncated ring surfaces as EndOfStreamException, which is reported
                            // as an invalid input file.
                            try
                            {
                                MyPoint ptTemp = new MyPoint(_shapeBinaryReader.ReadDouble(), _shapeBinaryReader.ReadDouble());
                                ring.Vertices.Add(ptTemp);
                            }
                            catch (EndOfStreamException eose)
                            {
                                ExceptionManager.Throw(new InvalidInputFile(eose));
                            }
                        }
                        // Empty rings are dropped rather than classified.
                        if (ring.Vertices.Count != 0)
                        {
                            // Shapefiles store outer rings clockwise and holes counter-clockwise,
                            // so orientation alone decides exterior or interior.
                            if (!ring.IsCounterClockWise())
                            {
                                polygon.Exteriors.Add(ring);
                            }
                            else
                            {
                                polygon.Interiors.Add(ring);
                            }
                        }
                    }
                    return polygon;
                // Record types not listed above are reported as invalid input. The return null
                // that follows keeps every path returning a value.
                default:
                    //we shouldn't ever get here
                    ExceptionManager.Throw(new InvalidInputFile());
                    return null;
            }
        }

        /// <summary>
        /// Rejects negative counts and counts whose items could not fit in the bytes left in the
        /// stream, before they are used to size arrays or drive loops.
        /// </summary>
        private void CheckRecordCount(int count, int bytesPerItem)
        {
            Stream stream = _shapeBinaryReader.BaseStream;
            long remaining = stream.Length - stream.Position;
            // Dividing remaining by bytesPerItem, instead of multiplying count, avoids integer
            // overflow for huge counts.
            if (count < 0 || count > remaining / bytesPerItem)
            {
                ExceptionManager.Throw(new InvalidInputFile());
            }
        }

        /// <summary>
        /// Part starts may range from 0 up to numberOfPoints inclusive.
        /// </summary>
        private static void CheckPartIndex(int partStart, int numberOfPoints)
        {
            if (partStart < 0 || partStart > numberOfPoints)
            {
                ExceptionManager.Throw(new InvalidInputFile());
            }
        }

        private int GetShapeDataPosition(uint shapeIndex)
        {
            const uint indexFirstRecord = 100;
            // Each index entry is 8 bytes, an offset plus a content length, after the 100-byte
            // header. For example, shape 3 sits at byte 124.
            uint newPosition = indexFirstRecord + (shapeIndex * 8);

            if (_indexBinaryReader.BaseStream.Position != newPosition)
            {
                try
                {
                    _indexBinaryReader.BaseStream.Seek(newPosition, SeekOrigin.Begin);
                }
                catch (ArgumentException e)
                {
                    ExceptionManager.Throw(new InvalidInputFile(e));
                }
            }

            // The stored offset counts 16-bit words, so doubling it gives the byte position of the
            // record header in the .shp file.
            int dataPosition = ChangeByteOrder(_indexBinaryReader.ReadInt32()) * 2;
            return dataPosition;
        }

        private static int ChangeByteOrder(int i)
        {
            // Reverses the four bytes to convert between big-endian and little-endian. Applying it
            // twice returns the original value.
            byte[] inJeb = BitConverter.GetBytes(i);

            Array.Reverse(inJeb, 0, inJeb.Length);
            return BitConverter.ToInt32(inJeb, 0);
        }
        #endregion
    }
}
