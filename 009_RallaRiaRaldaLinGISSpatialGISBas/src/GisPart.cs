/*
 * Lets a caller step through the points of one part of a shape through the IPart cursor interface.
 * When the parent has a projection, each point is unprojected before it is returned. The point
 * cursor starts before the first point and moves forward one point at a time. Creating points and
 * reading the extent are not supported.
 */
using System;
using RallaRia.GISGeneral;
using RallaRia.GISGeneral.Interfaces;

using RallaRia.Exceptions;

namespace RallaRia.RaldaLin.GIS.Spatial.GISBase
{
  public class GisPart : IPart
  {
    GisShape _shape;
    int _partNo;
    int _currentPointNo;
    GisPoint _currentPoint;
    int _pointsCount;

    internal GisPart(GisShape shape, int partNo)
    {
      // Check inputs
      if (shape == null)
        ExceptionManager.Throw(new ArgumentNullException("shape"));
      // The part number must be between 0 and the shape's part count minus 1.
      if (partNo < 0 || partNo >= shape.Shape.GetNumParts())
        ExceptionManager.Throw(new OutOfRangeException(0, shape.Shape.GetNumParts()));

      _shape = shape;
      _partNo = partNo;
      // The size is cached here for the cursor, while Count asks the shape again each time.
      _pointsCount = _shape.Shape.GetPartSize(_partNo);

      Reset();
    }

    void IPart.ResetPointCursor()
    {
      Reset();
    }
    bool IPart.MoveToNextPoint()
    {
      _currentPoint = null;
      // For a 3-point part, the calls return points 0, 1 and 2 and then false. Once the end is
      // reached, every further call returns false until the cursor is reset.
      if (_currentPointNo < _pointsCount)
      {
        _currentPointNo += 1;
        _currentPoint = GetPoint(_currentPointNo);
      }
      return _currentPoint != null;
    }

    IPoint IPart.CurrentPoint
    {
      get { return _currentPoint; }
    }

    IPoint IPart.NewPoint()
    {
      ExceptionManager.Throw(new InvalidOperationException());
      return null;
    }

    ISpatialExtent IPart.Extent
    {
      get { ExceptionManager.Throw(new InvalidOperationException()); return null; }
    }

    public int Count
    {
      get
      {
        if (_shape != null && _shape.Shape != null)
          return _shape.Shape.GetPartSize(_partNo);
        else
          return 0;
      }
    }
    private void Reset()
    {
      // -1 means "before the first point", so the first MoveToNextPoint lands on index 0.
      _currentPointNo = -1;
      _currentPoint = null;
    }

    /// <summary>
    /// Returns null for an index outside the part, which is how MoveToNextPoint detects the end.
    /// </summary>
    private GisPoint GetPoint(int i)
    {
      GisPoint p = null;
      if (i >= 0 && i < _pointsCount)
      {
        Coordinate c = new Coordinate(_shape.Shape.GetPoint(_partNo, i).X, _shape.Shape.GetPoint(_partNo, i).Y);
        // check projection table
        if (this._shape.Parent.Projection != null)
        {
          Coordinate cc = _shape.Parent.Projection.Unproject(c);          
          p = new GisPoint(cc.X, cc.Y);
        }
        else
        {
          p = new GisPoint(c.X,c.Y);
        }
      }
      return p;
    }
  }
}
