using System;
using System.Collections.Generic;

namespace LorlaRel.NDK
{
  // The DE-9IM relation test. Relate hands each pair of shapes to the kernel's matchers; for an
  // arc and a polygon, which none of them reads, the dimensions (-1 for none, 0, 1, 2) in which the
  // interior, boundary and exterior of the first shape meet those of the second are computed here
  // and matched against the pattern (T, F, *, 0, 1, 2; missing positions match anything).
  public partial class TGIS_Topology
  {
    private const int relI = 0, relB = 1, relE = 2;

    // Segments and line ends of one shape: dimension 1 (arcs) or 2 (polygons).
    private sealed class RelateGeometry
    {
      public int Dim = -1;
      public readonly List<TGIS_Point[]> Segments = new List<TGIS_Point[]>();
      public readonly List<TGIS_Point> Ends = new List<TGIS_Point>();
    }

    /// <summary>Topology tolerance in map units.</summary>
    public double Tolerance { get { return Tolerance3; } set { setTolerance(value); } }

    public void Free() { Elrevia.Delphi.TObjectHelper.Free(this); }

    /// <summary>
    ///   Union of the shapes of the list (arcs with arcs, polygons with polygons); the list's
    ///   shapes are left as they are. With _fix the result goes through FixShape.
    /// </summary>
    public TGIS_Shape UnionOnList(System.Collections.ArrayList _list, bool _fix)
    {
      TGIS_Shape result = null;
      foreach (object item in _list)
      {
        TGIS_Shape shp = item as TGIS_Shape;
        if (shp == null) continue;
        if (result == null) { result = shp.CreateCopy(); continue; }
        TGIS_Shape next = (result is TGIS_ShapeArc && shp is TGIS_ShapeArc)
          ? CombineArcs((TGIS_ShapeArc)result, (TGIS_ShapeArc)shp, TGIS_TopologyCombineType.gisTopologyCombineTypeUnion)
          : Combine(result, shp, TGIS_TopologyCombineType.gisTopologyCombineTypeUnion, false);
        if (next == null) continue;
        object old = result;
        Units.GisDefs.FreeObject(ref old);
        result = next;
      }
      if (_fix && result != null) result = FixShape(result, false);
      return result;
    }

    /// <summary>
    ///   Prepares the shape that the following Relate calls take as one of their shapes: its
    ///   graph is built once, kept in CachedNode and reused while LastShape is that shape.
    /// </summary>
    public void RelatePrepare(TGIS_Shape _shape)
    {
      if (object.Equals(LastShape, _shape)) return;
      object cached = CachedNode;
      if (object.Equals(FirstGraph, cached)) FirstGraph = null;
      if (object.Equals(ClipGraph, cached)) ClipGraph = null;
      Units.GisDefs.FreeObject(ref cached);
      CachedNode = null;
      LastShape = _shape;
    }

    /// <summary>
    ///   Tests the DE-9IM relation of _shpA to _shpB against the pattern _de9im (up to nine
    ///   characters; missing positions match anything).
    /// </summary>
    public bool Relate(TGIS_Shape _shpA, TGIS_Shape _shpB, string _de9im)
    {
      if (_shpA == null || _shpB == null) return false;
      CurrentShape = _shpA;
      SecondShape = _shpB;
      bool areaA = _shpA is TGIS_ShapePolygon, lineA = _shpA is TGIS_ShapeArc;
      bool areaB = _shpB is TGIS_ShapePolygon, lineB = _shpB is TGIS_ShapeArc;
      if (areaA && areaB) return MatchesPolygonRelation((TGIS_ShapePolygon)_shpA, (TGIS_ShapePolygon)_shpB, _de9im);
      if (lineA && lineB) return MatchesArcRelation((TGIS_ShapeArc)_shpA, (TGIS_ShapeArc)_shpB, _de9im);
      // The point routines test the points of their first shape: a point set second is tested
      // with the transposed pattern.
      if (!areaA && !lineA)
      {
        if (areaB) return MatchPolygonPattern(_shpA, (TGIS_ShapePolygon)_shpB, _de9im);
        if (lineB) return MatchArcPattern(_shpA, (TGIS_ShapeArc)_shpB, _de9im);
        return MatchShapePattern(_shpA, _shpB, _de9im);
      }
      if (!areaB && !lineB)
        return areaA ? MatchPolygonPattern(_shpB, (TGIS_ShapePolygon)_shpA, transposedPattern(_de9im))
                     : MatchArcPattern(_shpB, (TGIS_ShapeArc)_shpA, transposedPattern(_de9im));
      // An arc and a polygon: no matcher of the kernel reads them, so their matrix is computed here.
      UpdateToleranceFromExtent();
      return RelateMatches(relateMatrix(readGeometry(_shpA), readGeometry(_shpB)), _de9im);
    }

    // The pattern of the relation seen from the other shape: rows and columns exchanged.
    private static string transposedPattern(string _de9im)
    {
      char[] p = (_de9im ?? "").PadRight(9, '*').ToCharArray();
      return new string(new char[] { p[0], p[3], p[6], p[1], p[4], p[7], p[2], p[5], p[8] });
    }

    internal static bool RelateMatches(int[] _matrix, string _de9im)
    {
      int len = _de9im == null ? 0 : Math.Min(_de9im.Length, 9);
      for (int i = 0; i < len; i++)
      {
        int d = _matrix[i];
        switch (char.ToUpperInvariant(_de9im[i]))
        {
          case 'T': if (d < 0) return false; break;
          case 'F': if (d >= 0) return false; break;
          case '0': case '1': case '2': if (d != _de9im[i] - '0') return false; break;
        }
      }
      return true;
    }

    private static RelateGeometry readGeometry(TGIS_Shape _shape)
    {
      RelateGeometry g = new RelateGeometry();
      if (_shape.IsEmpty) return g;
      bool area = _shape is TGIS_ShapePolygon;
      bool line = _shape is TGIS_ShapeArc;
      for (int part = 0; part < _shape.GetNumParts(); part++)
      {
        List<TGIS_Point> pts = new List<TGIS_Point>();
        for (int i = 0; i < _shape.GetPartSize(part); i++) pts.Add(_shape.GetPoint(part, i));
        if (area && pts.Count > 1 && samePoint(pts[0], pts[pts.Count - 1], 0)) pts.RemoveAt(pts.Count - 1);
        int n = area ? pts.Count : pts.Count - 1;
        for (int i = 0; i < n; i++)
        {
          TGIS_Point p = pts[i], q = pts[(i + 1) % pts.Count];
          if (!samePoint(p, q, 0)) g.Segments.Add(new TGIS_Point[] { p, q });
        }
        if (line && pts.Count > 1)
        {
          toggleEnd(g.Ends, pts[0]);
          toggleEnd(g.Ends, pts[pts.Count - 1]);
        }
      }
      if (g.Segments.Count > 0) g.Dim = area ? 2 : 1;
      return g;
    }

    // Mod-2 rule: an end shared by an even number of line ends is not on the boundary.
    private static void toggleEnd(List<TGIS_Point> _ends, TGIS_Point _pt)
    {
      int i = _ends.FindIndex(e => samePoint(e, _pt, 0));
      if (i >= 0) _ends.RemoveAt(i); else _ends.Add(_pt);
    }

    private static bool samePoint(TGIS_Point _a, TGIS_Point _b, double _eps)
    {
      return Math.Abs(_a.X - _b.X) <= _eps && Math.Abs(_a.Y - _b.Y) <= _eps;
    }

    private static double segmentDistance(TGIS_Point _p, TGIS_Point[] _s, out double _t)
    {
      double dx = _s[1].X - _s[0].X, dy = _s[1].Y - _s[0].Y;
      double len2 = dx * dx + dy * dy;
      _t = len2 > 0 ? ((_p.X - _s[0].X) * dx + (_p.Y - _s[0].Y) * dy) / len2 : 0;
      double t = Math.Max(0, Math.Min(1, _t));
      double x = _s[0].X + t * dx - _p.X, y = _s[0].Y + t * dy - _p.Y;
      return Math.Sqrt(x * x + y * y);
    }

    // Location of a point: interior, boundary or exterior of the geometry.
    private static int locate(TGIS_Point _p, RelateGeometry _g, double _eps)
    {
      double t;
      switch (_g.Dim)
      {
        case 1:
          foreach (TGIS_Point q in _g.Ends) if (samePoint(q, _p, _eps)) return relB;
          foreach (TGIS_Point[] s in _g.Segments) if (segmentDistance(_p, s, out t) <= _eps) return relI;
          return relE;
        case 2:
          bool inside = false;
          foreach (TGIS_Point[] s in _g.Segments)
          {
            if (segmentDistance(_p, s, out t) <= _eps) return relB;
            if ((s[0].Y > _p.Y) != (s[1].Y > _p.Y) &&
                _p.X < s[0].X + (_p.Y - s[0].Y) * (s[1].X - s[0].X) / (s[1].Y - s[0].Y))
              inside = !inside;
          }
          return inside ? relI : relE;
      }
      return relE;
    }

    private int[] relateMatrix(RelateGeometry _a, RelateGeometry _b)
    {
      double scale = 1;
      foreach (RelateGeometry g in new RelateGeometry[] { _a, _b })
        foreach (TGIS_Point[] s in g.Segments) scale = Math.Max(scale, Math.Max(Math.Abs(s[0].X), Math.Abs(s[0].Y)));
      double eps = Math.Max(Tolerance3, scale * 1e-12);
      int[] m = new int[] { -1, -1, -1, -1, -1, -1, -1, -1, 2 };
      if (_a.Dim == 2 && _b.Dim < 2) m[relI * 3 + relE] = 2;
      if (_b.Dim == 2 && _a.Dim < 2) m[relE * 3 + relI] = 2;
      relateSide(m, _a, _b, eps, false);
      relateSide(m, _b, _a, eps, true);
      return m;
    }

    private static void relateSet(int[] _m, int _lx, int _ly, int _dim, bool _swap)
    {
      int i = _swap ? _ly * 3 + _lx : _lx * 3 + _ly;
      if (_m[i] < _dim) _m[i] = _dim;
    }

    // Records where the parts of _x lie in _y: line ends, then each piece of _x's
    // segments cut at the points where _y's segments cross or touch them.
    private static void relateSide(int[] _m, RelateGeometry _x, RelateGeometry _y, double _eps, bool _swap)
    {
      double t;
      foreach (TGIS_Point p in _x.Ends) relateSet(_m, relB, locate(p, _y, _eps), 0, _swap);
      int edge = _x.Dim == 1 ? relI : relB;
      List<TGIS_Point> others = new List<TGIS_Point>();
      foreach (TGIS_Point[] s in _y.Segments) { others.Add(s[0]); others.Add(s[1]); }
      foreach (TGIS_Point[] s in _x.Segments)
      {
        double dx = s[1].X - s[0].X, dy = s[1].Y - s[0].Y;
        double len = Math.Sqrt(dx * dx + dy * dy);
        List<double> cuts = new List<double> { 0, 1 };
        foreach (TGIS_Point p in others)
          if (segmentDistance(p, s, out t) <= _eps && t > 0 && t < 1) cuts.Add(t);
        foreach (TGIS_Point[] r in _y.Segments)
        {
          double ex = r[1].X - r[0].X, ey = r[1].Y - r[0].Y;
          double den = dx * ey - dy * ex;
          if (Math.Abs(den) <= 1e-12 * len * Math.Sqrt(ex * ex + ey * ey)) continue;
          double fx = r[0].X - s[0].X, fy = r[0].Y - s[0].Y;
          double ua = (fx * ey - fy * ex) / den, ub = (fx * dy - fy * dx) / den;
          if (ua > 0 && ua < 1 && ub >= 0 && ub <= 1) cuts.Add(ua);
        }
        cuts.Sort();
        for (int k = 0; k < cuts.Count; k++)
        {
          TGIS_Point v = pointAt(s, cuts[k]);
          relateSet(_m, locate(v, _x, _eps), locate(v, _y, _eps), 0, _swap);
          if (k == 0 || (cuts[k] - cuts[k - 1]) * len <= _eps) continue;
          double tm = (cuts[k] + cuts[k - 1]) / 2;
          TGIS_Point mid = pointAt(s, tm);
          relateSet(_m, edge, locate(mid, _y, _eps), 1, _swap);
          // Beside the piece lie areas: which interiors and exteriors meet there.
          double d = 8 * _eps / len;
          foreach (int side in new int[] { 1, -1 })
          {
            TGIS_Point q;
            q.X = mid.X - side * dy * d;
            q.Y = mid.Y + side * dx * d;
            int lx = locate(q, _x, _eps), ly = locate(q, _y, _eps);
            if (lx != relB && ly != relB) relateSet(_m, lx, ly, 2, _swap);
          }
        }
      }
    }

    private static TGIS_Point pointAt(TGIS_Point[] _s, double _t)
    {
      TGIS_Point p;
      p.X = _s[0].X + _t * (_s[1].X - _s[0].X);
      p.Y = _s[0].Y + _t * (_s[1].Y - _s[0].Y);
      return p;
    }
  }
}
