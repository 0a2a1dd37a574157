/*
 * Converts geometry objects to and from byte arrays in the well-known binary layout: a byte-order
 * byte, a 32-bit type code, then counts and double coordinates, all little-endian as BinaryWriter
 * and BinaryReader produce them. WriteGeometryObject picks a writer method by the runtime type of
 * the geometry. ReadWKB dispatches on the type code to a reader that consumes bytes in the same
 * order. Each top-level call replaces the shared _writer, _reader and _baseStream fields, which
 * the private methods use as their stream. Rings and polylines reuse the multi-polygon and
 * multi-line-string codes, and ReadWKB maps those codes back to MyRing and MyPolyLine.
 */
namespace RallaRia.RaldaLin.GIS.Spatial.Geometry
{
    using System;
    using System.IO;
    using System.Text;
    using RallaRia.Exceptions;

    public class WKBFormat
    {
        /// <summary>
        /// Stream state of the call in progress; the private methods write to or read from these
        /// fields instead of taking parameters.
        /// </summary>
        private BinaryWriter _writer;
        private BinaryReader _reader;
        private MemoryStream _baseStream;

        public byte[] WriteGeometryObject(GeometryObject geometry)
        {
            _baseStream = new MemoryStream();
            _writer = new BinaryWriter(_baseStream, System.Text.Encoding.ASCII);
            // The byte-order flag comes first, and every later value follows in BinaryWriter's
            // little-endian order.
            _writer.Write((byte)wkbByteOrder.WkbNDR);
            // The tests run in order and the first match wins, so a geometry that passes more than
            // one test is written by the earlier branch. Types matching none throw a plain
            // Exception.
            if (geometry is MyPointZ)
                WritePointZ(geometry as MyPointZ);
            else if (geometry is MyPoint)
                WritePoint(geometry as MyPoint);
            else if (geometry is MyMultiPointZ)
                WriteMultiPointZ(geometry as MyMultiPointZ);
            else if (geometry is MyMultiPoint)
                WriteMultiPoint(geometry as MyMultiPoint);
            else if (geometry is MyPolyLine)
                WritePolyLine(geometry as MyPolyLine);
            else if (geometry is MyPolygon)
                WritePolygon(geometry as MyPolygon);
            else if (geometry is MyRing)
                WriteRing(geometry as MyRing);
            else if (geometry is MyLineString)
                WriteLineString(geometry as MyLineString);
            else
                throw new Exception("unknown geometry type.");

            // GetBuffer returns the whole internal array, which can be longer than the data
            // written, so only Length bytes are copied. Closing the writer also closes the memory
            // stream.
            byte[] data = new byte[_baseStream.Length];
            Array.Copy(_baseStream.GetBuffer(), data, data.Length);
            _writer.Close();
            return data;
        }

        private void WriteLineString(MyLineString myLineString)
        {
            // The layout is type code, vertex count, then X and Y per vertex. For example, three
            // vertices take 4 + 4 + 48 = 56 bytes after the order byte.
            _writer.Write((int)WkbGeometryType.WkbLineString);
            _writer.Write((int)myLineString.Vertices.Count);
            foreach (MyPoint point in myLineString.Vertices)
            {
                _writer.Write(point.X);
                _writer.Write(point.Y);
            }
        }

        private void WriteRing(MyRing myRing)
        {
            // A ring is tagged with the multi-polygon code but laid out like a line string, a
            // count followed by X,Y pairs. ReadWKBRing, which ReadWKB uses for that code, expects
            // exactly this layout.
            _writer.Write((int)WkbGeometryType.WkbMultiPolygon);
            _writer.Write((int)myRing.Vertices.Count);
            foreach (MyPoint point in myRing.Vertices)
            {
                _writer.Write(point.X);
                _writer.Write(point.Y);
            }
        }

        private void WritePolygon(MyPolygon myPolygon)
        {
            _writer.Write((int)WkbGeometryType.WkbPolygon);
            // Rings are written exteriors first, then interiors, each as a point count followed by
            // its coordinates. The ring count covers both lists, but nothing in the bytes marks
            // where the interiors begin.
            int ringCount = myPolygon.Exteriors.Count + myPolygon.Interiors.Count;
            _writer.Write((int)ringCount);

            for (int i = 0; i < myPolygon.Exteriors.Count; i++)
            {
                int numberOfPoints = myPolygon.Exteriors[i].Vertices.Count;
                _writer.Write((int)numberOfPoints);
                
                foreach (MyPoint point in myPolygon.Exteriors[i].Vertices)
                {
                    _writer.Write(point.X);
                    _writer.Write(point.Y);
                }
            }

            for (int i = 0; i < myPolygon.Interiors.Count; i++)
            {
                int numberOfPoints = myPolygon.Interiors[i].Vertices.Count;
                _writer.Write((int)numberOfPoints);
                
                foreach (MyPoint point in myPolygon.Interiors[i].Vertices)
                {
                    _writer.Write(point.X);
                    _writer.Write(point.Y);
                }
            }
        }

        private void WritePolyLine(MyPolyLine myPolyLine)
        {
            // Each line is written as its own vertex count and coordinate pairs, with no per-line
            // byte-order or type header.
            _writer.Write((int)WkbGeometryType.WkbMultiLineString);
            _writer.Write((int)myPolyLine.Lines.Count);
            foreach (MyLineString line in myPolyLine.Lines)
            {
                _writer.Write((int)line.Vertices.Count);
                foreach (MyPoint point in line.Vertices)
                {
                    _writer.Write(point.X);
                    _writer.Write(point.Y);
                }
            }
        }

        private void WriteMultiPoint(MyMultiPoint myMultiPoint)
        {
            // After the count, points are bare X,Y pairs with no per-point header, which is the
            // layout ReadWKBMultiPoint expects.
            _writer.Write((int)WkbGeometryType.WkbMultiPoint);
            _writer.Write((int)myMultiPoint.Points.Count);

            foreach (MyPoint point in myMultiPoint.Points)
            {
                _writer.Write(point.X);
                _writer.Write(point.Y);
            }
        }

        private void WriteMultiPointZ(MyMultiPointZ myMultiPoint)
        {
            // Same as WriteMultiPoint with Z appended to each point, so each point takes 24 bytes.
            _writer.Write((int)WkbGeometryType.Wkb3DMultiPoint);
            _writer.Write((int)myMultiPoint.Points.Count);

            foreach (MyPointZ point in myMultiPoint.Points)
            {
                _writer.Write(point.X);
                _writer.Write(point.Y);
                _writer.Write(point.Z);
            }
        }

        private void WritePoint(MyPoint point)
        {
            // With the order byte, a point takes 1 + 4 + 16 = 21 bytes.
            _writer.Write((int)WkbGeometryType.WkbPoint);
            _writer.Write(point.X);
            _writer.Write(point.Y);
        }

        private void WritePointZ(MyPointZ point)
        {
            _writer.Write((int)WkbGeometryType.Wkb3DPoint);
            _writer.Write(point.X);
            _writer.Write(point.Y);
            _writer.Write(point.Z);
        }

        #region Reader

        public GeometryObject ReadWKB(byte[] wkbData)
        {
            // A null array returns null. Only the WkbNDR byte-order value is decoded; any other
            // value reaches ExceptionManager.Throw.
            if (wkbData != null)
            {
                _baseStream = new MemoryStream(wkbData);
                _reader = new BinaryReader(_baseStream);
                GeometryObject geometry = null;
                wkbByteOrder b = (wkbByteOrder)_reader.ReadByte();
                if (b == wkbByteOrder.WkbNDR)
                {
                    WkbGeometryType type = (WkbGeometryType)_reader.ReadInt32();
                    // A type code with no matching case leaves geometry null, so an unknown type
                    // returns null rather than throwing.
                    switch (type)
                    {
                        case WkbGeometryType.WkbPoint:
                            geometry = ReadWKBPoint();
                            break;
                        case WkbGeometryType.WkbLineString:
                            geometry = ReadWKBLineString();
                            break;
                        case WkbGeometryType.WkbPolygon:
                            geometry = ReadWKBPolygon();
                            break;
                        case WkbGeometryType.WkbMultiPoint:
                            geometry = ReadWKBMultiPoint();
                            break;
                        case WkbGeometryType.WkbMultiLineString:
                            geometry = ReadWKBPolyLine();
                            break;
                        case WkbGeometryType.WkbMultiPolygon:
                            geometry = ReadWKBRing();
                            break;
                        case WkbGeometryType.Wkb3DPoint:
                            geometry = ReadWKBPointZ();
                            break;
                        case WkbGeometryType.Wkb3DMultiPoint:
                            geometry = ReadWKBMultiPointZ();
                            break;
                    }
                    return geometry;
                }
                ExceptionManager.Throw(new NotSupportedException("WKB little endian not supported"));
            }
            return null;
        }

        private MyRing ReadWKBRing()
        {
            // Reads the layout that WriteRing produces, a count followed by X,Y pairs. A truncated
            // array makes BinaryReader throw EndOfStreamException.
            int numPoints = _reader.ReadInt32();
            MyRing ring = new MyRing();
            for (int i = 0; i < numPoints; i++)
            {
                MyPoint point = new MyPoint();
                point.X = _reader.ReadDouble();
                point.Y = _reader.ReadDouble();
                ring.Vertices.Add(point);
            }
            return ring;
        }

        private MyPolyLine ReadWKBPolyLine()
        {
            MyPolyLine polyline = new MyPolyLine();
            // Mirrors WritePolyLine: a line count, then for each line its own point count and X,Y
            // pairs.
            int numLines = _reader.ReadInt32();
            for (int i = 0; i < numLines; i++)
            {
                MyLineString line = new MyLineString();
                int numPoints = _reader.ReadInt32();
                for (int j = 0; j < numPoints; j++)
                {
                    MyPoint point = new MyPoint();
                    point.X = _reader.ReadDouble();
                    point.Y = _reader.ReadDouble();
                    line.Vertices.Add(point);
                }
                polyline.Lines.Add(line);
            }
            return polyline;
        }

        private MyMultiPoint ReadWKBMultiPoint()
        {
            MyMultiPoint multiPoint = new MyMultiPoint();
            int numPoints = _reader.ReadInt32();
            for (int j = 0; j < numPoints; j++)
            {
                MyPoint point = new MyPoint();
                point.X = _reader.ReadDouble();
                point.Y = _reader.ReadDouble();
                multiPoint.Points.Add(point);
            }
            return multiPoint;
        }

        private MyMultiPointZ ReadWKBMultiPointZ()
        {
            MyMultiPointZ multiPoint = new MyMultiPointZ();
            int numPoints = _reader.ReadInt32();
            for (int j = 0; j < numPoints; j++)
            {
                MyPointZ point = new MyPointZ();
                point.X = _reader.ReadDouble();
                point.Y = _reader.ReadDouble();
                point.Z = _reader.ReadDouble();
                multiPoint.Points.Add(point);
            }
            return multiPoint;
        }

        private MyPolygon ReadWKBPolygon()
        {
            MyPolygon polygon = new MyPolygon();

            // Every ring is added to Exteriors because the layout carries no exterior or interior
            // marker. A polygon written with interiors therefore reads back with all its rings as
            // exteriors.
            int numRings = _reader.ReadInt32();

            for (int i = 0; i < numRings; i++)
            {
                MyRing ring = new MyRing();

                int numPoints = _reader.ReadInt32();
                for (int j = 0; j < numPoints; j++)
                {
                    MyPoint point = new MyPoint();
                    point.X = _reader.ReadDouble();
                    point.Y = _reader.ReadDouble();
                    ring.Vertices.Add(point);
                }
                polygon.Exteriors.Add(ring);
            }

            return polygon;
        }

        private GeometryObject ReadWKBLineString()
        {
            MyLineString ls = new MyLineString();
            // A count followed by X,Y pairs, as WriteLineString writes them.
            int numPoints = _reader.ReadInt32();
            for (int i = 0; i < numPoints; i++)
            {
                MyPoint point = new MyPoint();
                point.X = _reader.ReadDouble();
                point.Y = _reader.ReadDouble();
                ls.Vertices.Add(point);
            }
            return ls;
        }

        private MyPoint ReadWKBPoint()
        {
            MyPoint point = new MyPoint();
            point.X = _reader.ReadDouble();
            point.Y = _reader.ReadDouble();
            return point;
        }

        private MyPointZ ReadWKBPointZ()
        {
            // Reads X, Y and Z in the order WritePointZ writes them.
            MyPointZ point = new MyPointZ();
            point.X = _reader.ReadDouble();
            point.Y = _reader.ReadDouble();
            point.Z = _reader.ReadDouble();
            return point;
        }

        #endregion

    }
}
