#pragma warning disable 1591
using System;

namespace LorlaRel.NDK
{
  /// <summary>
  ///   Polygon: each part a closed ring (outer rings and holes); the area and the centroid count
  ///   holes negatively by the rings' orientation.
  /// </summary>
  [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerVector")]
  public class TGIS_ShapePolygon : TGIS_Shape
  {
    public TGIS_ShapePolygon(TGIS_Shape _source = null, TGIS_Bytes _ptr = null, bool _mapped = false, int _uid = -1, TGIS_LayerVector _layer = null)
      : base(_source, _ptr, _mapped, _uid, _layer)
    {
      FShapeType = TGIS_ShapeType.gisShapeTypePolygon;
    }

    public override TGIS_Shape CreateCopy()
    {
      TGIS_Shape shp = new TGIS_ShapePolygon(this, null, false, 0, null);
      shp.unmapGeometry();
      return shp;
    }

    /// <summary>Signed area of a ring (shoelace formula): positive counter-clockwise.</summary>
    private double signedArea(int _part)
    {
      double a = 0;
      int n = GetPartSize(_part);
      for (int i = 0; i < n; i++)
      {
        TGIS_Point p = GetPoint(_part, i), q = GetPoint(_part, (i + 1) % n);
        a += p.X * q.Y - q.X * p.Y;
      }
      return a / 2;
    }

    /// <summary>Area of the polygon: the largest ring counts positive, the others (holes) negative.</summary>
    public override double Area()
    {
      double total = 0, max = 0;
      for (int p = 0; p < GetNumParts(); p++)
      {
        double a = Math.Abs(signedArea(p));
        total += a;
        if (a > max) max = a;
      }
      return GetNumParts() <= 1 ? total : max - (total - max);
    }

    /// <summary>Perimeter: each ring closed.</summary>
    public override double PartLength(int _part)
    {
      int n = GetPartSize(_part);
      double len = base.PartLength(_part);
      if (n > 2) len += Units.GisDefs.GisPoint2Point(GetPoint(_part, n - 1), GetPoint(_part, 0));
      return len;
    }

    public override TGIS_Point Centroid()
    {
      double cx = 0, cy = 0, area = 0;
      for (int p = 0; p < GetNumParts(); p++)
      {
        int n = GetPartSize(p);
        for (int i = 0; i < n; i++)
        {
          TGIS_Point a = GetPoint(p, i), b = GetPoint(p, (i + 1) % n);
          double f = a.X * b.Y - b.X * a.Y;
          cx += (a.X + b.X) * f; cy += (a.Y + b.Y) * f; area += f;
        }
      }
      if (Math.Abs(area) < 1E-12) return base.Centroid();
      return Units.GisDefs.GisPoint(cx / (3 * area), cy / (3 * area));
    }

    /// <summary>Distance to the rings; 0 for a point inside.</summary>
    public override double Distance2Part(TGIS_Point _ptg, double _prec, int _part, ref TGIS_Point _proj)
    {
      if (Units.GisLayerVector.GisIsPointInsidePolygon(_ptg, this, _part)) { _proj = _ptg; return 0; }
      double best = double.MaxValue;
      int first = _part < 0 ? 0 : _part, last = _part < 0 ? GetNumParts() - 1 : _part;
      for (int p = first; p <= last; p++)
      {
        int n = GetPartSize(p);
        for (int i = 0; i < n; i++)
        {
          TGIS_Point on = Units.GisDefs.GisPointOnLine(GetPoint(p, i), GetPoint(p, (i + 1) % n), _ptg);
          double d = Units.GisDefs.GisPoint2Point(on, _ptg);
          if (d < best) { best = d; _proj = on; }
        }
      }
      return best;
    }
      /// <summary>Adds the point to the last part as it is, as the topology writes its rings.</summary>
    public void AddPointUnconditional(TGIS_Point _ptg)
    {
      AddPoint(_ptg);
    }
  }
}
