#pragma warning disable 1591
using System;

namespace LorlaRel.NDK
{
  public partial class TGIS_ShapeArc
  {
    /// <summary>
    ///   The direction (radians, counter-clockwise from the X axis) of the arc's first segment
    ///   seen from its start, or with _end of its last segment seen from its end; 0 for an arc
    ///   of fewer than two points.
    /// </summary>
    public double GetAngle(bool _end)
    {
      int part = _end ? GetNumParts() - 1 : 0;
      if (part < 0) return 0;
      int size = GetPartSize(part);
      if (size < 2) return 0;
      TGIS_Point a = _end ? GetPoint(part, size - 1) : GetPoint(part, 0);
      TGIS_Point b = _end ? GetPoint(part, size - 2) : GetPoint(part, 1);
      return Math.Atan2(b.Y - a.Y, b.X - a.X);
    }
  }
}
