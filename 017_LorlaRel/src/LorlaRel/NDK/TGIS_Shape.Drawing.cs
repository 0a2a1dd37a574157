using System;
using System.Text.RegularExpressions;
using Elrevia.Vcl;
using LorlaRel.NDK.Units;

namespace LorlaRel.NDK
{
  /// <summary>Lets the application move a label before it is drawn.</summary>
  public delegate void TGIS_ShapePosEvent(object _sender, TGIS_ShapePosEventArgs _e);

  public partial class TGIS_LayerVector
  {
    /// <summary>Handler asked for the position of each label.</summary>
    protected internal TGIS_ShapePosEvent FOnLabelPos;

    /// <summary>Asked for the position of each label; it may move the label's point.</summary>
    public TGIS_ShapePosEvent OnLabelPos { get { return FOnLabelPos; } set { FOnLabelPos = value; } }

    /// <summary>Calls OnLabelPos, if set.</summary>
    protected internal void FireEventLabelPos(object _sender, TGIS_ShapePosEventArgs _e)
    {
      if (FOnLabelPos != null) FOnLabelPos(_sender, _e);
    }
  }

  // What a shape uses when it draws itself: the part of it worth drawing, its points in screen
  // pixels (the viewer's DrawBuf/PartsBuf), its label text, markers and editing points.
  public abstract partial class TGIS_Shape
  {
    /// <summary>The geometry changed while the shape was locked: Unlock grows the layer's extent.</summary>
    protected internal bool IsChangePending;

    /// <summary>The cached extent is valid (the same flag as boundsCached).</summary>
    protected internal bool IsCacheValid { get { return boundsCached; } set { boundsCached = value; } }

    /// <summary>Enters the shape's extent into the layer's spatial index, if the layer keeps one.</summary>
    protected internal void UpdateIndex()
    {
      if (Layer != null && Layer.RTreeFile != null && !IsEmpty)
        Layer.RTreeFile.Insert(Extent, Uid);
    }

    /// <summary>The first point of the first part.</summary>
    public TGIS_Point GetFirstPoint()
    {
      return GetPoint(0, 0);
    }

    /// <summary>
    ///   The shape as it is drawn: itself, or null when it lies wholly outside the viewer's visible
    ///   extent grown by its own size on each side (nothing to draw). _mode tells the caller (1
    ///   the geometry, 2 the label) and does not change the answer.
    /// </summary>
    protected internal TGIS_Shape getTruncatedShape(int _mode)
    {
      TGIS_Viewer vwr = Viewer;
      if (vwr == null) return this;
      TGIS_Extent vis = vwr.VisibleExtent;
      double dx = vis.XMax - vis.XMin;
      double dy = vis.YMax - vis.YMin;
      TGIS_Extent grown = GisDefs.GisExtent(vis.XMin - dx, vis.YMin - dy, vis.XMax + dx, vis.YMax + dy);
      if (!GisDefs.GisIsCommonExtent(ProjectedExtent, grown)) return null;
      return this;
    }

    /// <summary>Releases a shape got from getTruncatedShape (the shape itself stays).</summary>
    protected internal void freeTruncatedShape(TGIS_Shape _shape)
    {
      if (_shape != null && _shape != this) _shape.Reset();
    }

    private TPoint toScreen(TGIS_Viewer _vwr, double _x, double _y)
    {
      double startX = -_vwr.Extent.XMin - _vwr.Viewport.X;
      double startY = _vwr.Extent.YMax - _vwr.Viewport.Y;
      int offX = _vwr.ViewportOffset.X + _vwr.PrintShiftPt.X;
      int offY = _vwr.ViewportOffset.Y + _vwr.PrintShiftPt.Y;
      return Elrevia.Vcl.Units.Types.Point(
        (int)((long)((_x + startX) * _vwr.Zoom) + offX),
        (int)((long)((-_y + startY) * _vwr.Zoom) + offY));
    }

    /// <summary>
    ///   Puts the points of a part, in screen pixels, into the viewer's DrawBuf from _start on;
    ///   a point on the same pixel as the one before is left out. _count gets the number written.
    ///   True when at least two points remain (a line can be drawn).
    /// </summary>
    protected internal bool prepareDrawBufPart(int _start, int _part, ref int _count)
    {
      TGIS_Viewer vwr = Viewer;
      int size = GetPartSize(_part);
      TPoint[] buf = vwr.DrawBuf;
      if (buf.Length < _start + size) { Array.Resize(ref buf, _start + size); vwr.DrawBuf = buf; }
      double x = 0, y = 0;
      _count = 0;
      for (int i = 0; i < size; i++)
      {
        GetPointEx(_part, i, ref x, ref y);
        TPoint pt = toScreen(vwr, x, y);
        if (_count > 0 && buf[_start + _count - 1].X == pt.X && buf[_start + _count - 1].Y == pt.Y) continue;
        buf[_start + _count] = pt;
        _count++;
      }
      return _count > 1;
    }

    /// <summary>
    ///   Puts every part, in screen pixels, into the viewer's DrawBuf, one after another, with the
    ///   count of each in PartsBuf; a part smaller than _minSize pixels in both directions is
    ///   left out. _parts gets the number of parts written.
    /// </summary>
    protected internal void prepareDrawBuf(int _minSize, ref int _parts)
    {
      TGIS_Viewer vwr = Viewer;
      int[] partsBuf = vwr.PartsBuf;
      if (partsBuf.Length < GetNumParts()) { Array.Resize(ref partsBuf, GetNumParts()); vwr.PartsBuf = partsBuf; }
      int offset = 0;
      _parts = 0;
      for (int part = 0; part < GetNumParts(); part++)
      {
        int count = 0;
        if (!prepareDrawBufPart(offset, part, ref count)) continue;
        if (_minSize > 0)
        {
          int l = int.MaxValue, t = int.MaxValue, r = int.MinValue, b = int.MinValue;
          for (int i = offset; i < offset + count; i++)
          {
            TPoint p = vwr.DrawBuf[i];
            l = Math.Min(l, p.X); r = Math.Max(r, p.X); t = Math.Min(t, p.Y); b = Math.Max(b, p.Y);
          }
          if (r - l < _minSize && b - t < _minSize) continue;
        }
        vwr.PartsBuf[_parts] = count;
        _parts++;
        offset += count;
      }
    }

    /// <summary>The points of one part, in screen pixels, at the start of DrawBuf (for a label along it).</summary>
    internal void PrepareDrawBufLabel(int _part, ref int _count)
    {
      prepareDrawBufPart(0, _part, ref _count);
    }

    /// <summary>
    ///   The label's text: the label template (Params.Labels.Value) with each {field} replaced by
    ///   the shape's value of it, else the value of the label field (Params.Labels.Field).
    /// </summary>
    protected internal string getLabel()
    {
      TGIS_ParamsLabel prm = Params.Labels;
      if (!string.IsNullOrEmpty(prm.Value))
        return Regex.Replace(prm.Value, @"\{([^{}]+)\}", m => Convert.ToString(GetField(m.Groups[1].Value)) ?? "");
      if (!string.IsNullOrEmpty(prm.Field))
        return Convert.ToString(GetField(prm.Field)) ?? "";
      return "";
    }

    /// <summary>
    ///   Draws a marker of _size pixels centred on _pt in the style of Params.Marker, with the
    ///   canvas's current pen and brush; a selected marker is outlined with the selection pen.
    /// </summary>
    protected internal void drawMarker(int _size, TPoint _pt, bool _selected)
    {
      TGIS_GDI cnv = Viewer.Canvas;
      int h = Math.Max(1, _size / 2);
      int l = _pt.X - h, t = _pt.Y - h, r = _pt.X + h, b = _pt.Y + h;
      if (_selected) cnv.SetSelectionPen(2, TGIS_PenStyle.gisPsSolid);
      switch (Params.Marker.Style)
      {
        case TGIS_MarkerStyle.gisMarkerStyleCircle:
          cnv.Ellipse(l, t, r + 1, b + 1);
          break;
        case TGIS_MarkerStyle.gisMarkerStyleCross:
          cnv.Polyline(new TPoint[] { Elrevia.Vcl.Units.Types.Point(l, _pt.Y), Elrevia.Vcl.Units.Types.Point(r + 1, _pt.Y) });
          cnv.Polyline(new TPoint[] { Elrevia.Vcl.Units.Types.Point(_pt.X, t), Elrevia.Vcl.Units.Types.Point(_pt.X, b + 1) });
          break;
        case TGIS_MarkerStyle.gisMarkerStyleDiagCross:
          cnv.Polyline(new TPoint[] { Elrevia.Vcl.Units.Types.Point(l, t), Elrevia.Vcl.Units.Types.Point(r + 1, b + 1) });
          cnv.Polyline(new TPoint[] { Elrevia.Vcl.Units.Types.Point(l, b), Elrevia.Vcl.Units.Types.Point(r + 1, t - 1) });
          break;
        case TGIS_MarkerStyle.gisMarkerStyleTriangleUp:
          cnv.Polygon(new TPoint[] { Elrevia.Vcl.Units.Types.Point(_pt.X, t), Elrevia.Vcl.Units.Types.Point(r, b), Elrevia.Vcl.Units.Types.Point(l, b) });
          break;
        case TGIS_MarkerStyle.gisMarkerStyleTriangleDown:
          cnv.Polygon(new TPoint[] { Elrevia.Vcl.Units.Types.Point(l, t), Elrevia.Vcl.Units.Types.Point(r, t), Elrevia.Vcl.Units.Types.Point(_pt.X, b) });
          break;
        case TGIS_MarkerStyle.gisMarkerStyleTriangleLeft:
          cnv.Polygon(new TPoint[] { Elrevia.Vcl.Units.Types.Point(l, _pt.Y), Elrevia.Vcl.Units.Types.Point(r, t), Elrevia.Vcl.Units.Types.Point(r, b) });
          break;
        case TGIS_MarkerStyle.gisMarkerStyleTriangleRight:
          cnv.Polygon(new TPoint[] { Elrevia.Vcl.Units.Types.Point(l, t), Elrevia.Vcl.Units.Types.Point(r, _pt.Y), Elrevia.Vcl.Units.Types.Point(l, b) });
          break;
        default:
          cnv.Rectangle(l, t, r + 1, b + 1);
          break;
      }
      if (_selected) cnv.ResetBrushAndPen();
    }

    /// <summary>Draws a small box on every point of the shape (its editing handles).</summary>
    protected internal void drawEditingPointsWithoutLines()
    {
      drawEditingPoints(false);
    }

    /// <summary>Draws each part as a line through its points, then a small box on every point.</summary>
    protected internal void drawEditingPointsWithLines()
    {
      drawEditingPoints(true);
    }

    private void drawEditingPoints(bool _lines)
    {
      TGIS_Viewer vwr = Viewer;
      if (vwr == null) return;
      TGIS_GDI cnv = vwr.Canvas;
      for (int part = 0; part < GetNumParts(); part++)
      {
        int count = 0;
        prepareDrawBufPart(0, part, ref count);
        if (_lines && count > 1) cnv.PolylineEx(vwr.DrawBuf, 0, count);
        for (int i = 0; i < count; i++)
        {
          TPoint p = vwr.DrawBuf[i];
          cnv.Rectangle(p.X - 2, p.Y - 2, p.X + 3, p.Y + 3);
        }
      }
      cnv.ResetBrushAndPen();
    }
  }
}
