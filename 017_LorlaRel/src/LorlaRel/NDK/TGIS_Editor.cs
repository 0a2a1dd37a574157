using System;
using System.Collections.Generic;
using System.Drawing;

namespace LorlaRel.NDK
{
  /// <summary>
  ///   The viewer's shape editor: one part of one shape is edited at a time. In edit mode a press
  ///   near a vertex takes it and the drag moves it; with Ctrl the vertex is deleted; a press away
  ///   from any vertex appends a point to the part.
  /// </summary>
  [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisEditor")]
  public class TGIS_Editor
  {
    // Distance in pixels within which a press takes a vertex.
    private const int Tolerance = 5;

    private readonly TGIS_Viewer viewer;
    private TGIS_Shape shape;
    private int part;
    private int dragged = -1;

    protected internal EventHandler FOnChange;

    public TGIS_Editor(TGIS_Viewer _viewer) { viewer = _viewer; }

    /// <summary>Raised after each change of the edited shape.</summary>
    public event EventHandler Change { add { FOnChange += value; } remove { FOnChange -= value; } }

    public bool InEdit { get { return shape != null; } }

    public TGIS_Shape CurrentShape { get { return shape; } }

    public TGIS_LayerVector CurrentLayer { get { return shape == null ? null : shape.Layer; } }

    public int Part { get { return part; } }

    /// <summary>Layer whose vertices a moved or added point snaps to (none when null).</summary>
    public TGIS_LayerVector SnapLayer { get; set; }

    /// <summary>Number of points of the edited part.</summary>
    public int PointCount { get { return shape == null ? 0 : shape.GetPartSize(part); } }

    /// <summary>Starts editing a part of a shape (the layer's editable copy of it).</summary>
    public void EditShape(TGIS_Shape _shape, int _part)
    {
      if (InEdit)
        EndEdit();
      if (_shape == null)
        return;
      shape = _shape.MakeEditable();
      part = Math.Max(0, _part);
      dragged = -1;
      shape.Invalidate();
    }

    /// <summary>Ends editing; the shape keeps its changes.</summary>
    public void EndEdit()
    {
      if (shape == null)
        return;
      TGIS_Shape s = shape;
      shape = null;
      dragged = -1;
      s.Invalidate();
      if (viewer != null)
        viewer.Invalidate();
    }

    /// <summary>Deletes the point at that index of the edited part.</summary>
    public void DeletePoint(int _index)
    {
      List<TGIS_Point>[] parts = readParts();
      if (parts == null || _index < 0 || _index >= parts[part].Count)
        return;
      parts[part].RemoveAt(_index);
      writeParts(parts);
    }

    /// <summary>Press at a screen point; _normal is false when Ctrl is held (delete).</summary>
    public void MouseBegin(Point _pt, bool _normal)
    {
      if (shape == null || viewer == null)
        return;
      int idx = nearest(_pt);
      if (idx >= 0)
      {
        if (_normal)
          dragged = idx;
        else
          DeletePoint(idx);
        return;
      }
      if (_normal)
      {
        List<TGIS_Point>[] parts = readParts();
        parts[part].Add(snap(viewer.ScreenToMap(_pt)));
        writeParts(parts);
        dragged = parts[part].Count - 1;
      }
    }

    /// <summary>Drag to a screen point: moves the taken vertex.</summary>
    public void MouseMove(Point _pt)
    {
      if (shape == null || viewer == null || dragged < 0)
        return;
      List<TGIS_Point>[] parts = readParts();
      if (dragged >= parts[part].Count)
        return;
      parts[part][dragged] = snap(viewer.ScreenToMap(_pt));
      writeParts(parts);
    }

    /// <summary>Release at a screen point: the vertex stays there.</summary>
    public void MouseEnd(Point _pt)
    {
      MouseMove(_pt);
      dragged = -1;
    }

    // Index of the vertex of the edited part within Tolerance pixels of the point, or -1.
    private int nearest(Point _pt)
    {
      int best = -1;
      double bestDist = Tolerance + 0.5;
      for (int i = 0; i < shape.GetPartSize(part); i++)
      {
        Point p = viewer.MapToScreen(shape.GetPoint(part, i));
        double d = Math.Sqrt((double)(p.X - _pt.X) * (p.X - _pt.X) + (double)(p.Y - _pt.Y) * (p.Y - _pt.Y));
        if (d <= bestDist)
        {
          bestDist = d;
          best = i;
        }
      }
      return best;
    }

    // The nearest vertex of the snap layer within Tolerance pixels, else the point itself.
    private TGIS_Point snap(TGIS_Point _ptg)
    {
      if (SnapLayer == null || viewer.Zoom <= 0)
        return _ptg;
      double prec = Tolerance / viewer.Zoom;
      TGIS_Shape s = SnapLayer.Locate(_ptg, prec) as TGIS_Shape;
      if (s == null)
        return _ptg;
      TGIS_Point best = _ptg;
      double bestDist = prec;
      for (int p = 0; p < s.GetNumParts(); p++)
        for (int i = 0; i < s.GetPartSize(p); i++)
        {
          TGIS_Point q = s.GetPoint(p, i);
          double d = Math.Sqrt((q.X - _ptg.X) * (q.X - _ptg.X) + (q.Y - _ptg.Y) * (q.Y - _ptg.Y));
          if (d <= bestDist)
          {
            bestDist = d;
            best = q;
          }
        }
      return best;
    }

    private List<TGIS_Point>[] readParts()
    {
      if (shape == null)
        return null;
      int n = Math.Max(shape.GetNumParts(), part + 1);
      List<TGIS_Point>[] parts = new List<TGIS_Point>[n];
      for (int p = 0; p < n; p++)
      {
        parts[p] = new List<TGIS_Point>();
        for (int i = 0; i < shape.GetPartSize(p); i++)
          parts[p].Add(shape.GetPoint(p, i));
      }
      return parts;
    }

    private void writeParts(List<TGIS_Point>[] _parts)
    {
      shape.Reset();
      foreach (List<TGIS_Point> pts in _parts)
      {
        shape.AddPart();
        foreach (TGIS_Point pt in pts)
          shape.AddPoint(pt);
      }
      shape.Invalidate();
      if (FOnChange != null)
        FOnChange(this, EventArgs.Empty);
    }
  }
}
