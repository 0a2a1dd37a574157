#pragma warning disable 1591
using System;
using System.Collections.Generic;

namespace LorlaRel.NDK
{
  /// <summary>
  ///   The shape's core: geometry kept in two byte buffers, attribute values, lock and state.
  ///   FParts: extent (4 doubles at 0..31), part count (Int32 at 32), point count (Int32 at 36),
  ///   then the first point of each part (Int32 at 40 + 4 * part). A part ends where the next part
  ///   starts; the last part ends at the point count. FPoints: the points, 16 bytes each
  ///   (32 bytes with Z and M for 3D shapes), in the layer's own (unprojected) coordinates.
  /// </summary>
  public abstract partial class TGIS_Shape
  {
    protected internal TGIS_ShapeType FShapeType;
    protected internal TGIS_Bytes FParts;
    protected internal TGIS_Bytes FPoints;
    protected internal bool FIs3D;
    protected internal bool FIsFixed;
    protected internal TGIS_Lock FLockLevel;
    protected internal bool boundsCached;
    protected internal bool FIsMapped;
    private int FUid;
    private TGIS_LayerVector FLayer;
    private TGIS_ParamsSectionVector FParams;
    private Dictionary<string, object> FFieldValues;
    private TGIS_Extent FExtentCache;

    protected TGIS_Shape(TGIS_Shape _source, TGIS_Bytes _ptr, bool _mapped, int _uid, TGIS_LayerVector _layer)
    {
      Recreate(_source, _ptr, _mapped, _uid, _layer);
    }

    /// <summary>Sets the shape up again, as its constructor does (the type is kept).</summary>
    public void Recreate(TGIS_Shape _source, TGIS_Bytes _ptr, bool _mapped, int _uid, TGIS_LayerVector _layer)
    {
      FParts = null; FPoints = null; FFieldValues = null; boundsCached = false;
      FParams = null; LocalParams = false;
      FLockLevel = TGIS_Lock.gisLockNone; FIsFixed = false;
      IsDeleted = false; IsHidden = false; IsEditable = false; IsNewShape = false; IsTouched = false; IsSelected = false;
      FUid = _uid;
      FLayer = _layer;
      FIsMapped = _mapped && _ptr != null;
      if (_ptr != null) mapGeometry(_ptr);
      if (_source != null)
      {
        FShapeType = _source.FShapeType;
        FIs3D = _source.FIs3D;
        if (_source.FParts != null) FParts = copyBytes(_source.FParts);
        if (_source.FPoints != null) FPoints = copyBytes(_source.FPoints);
        if (_layer == null) FLayer = _source.FLayer;
        CopyFields(_source);
        if (_layer == null) FLayer = null;
      }
    }

    // ------------------------------------------------------------ state

    public int Uid { get { return FUid; } set { FUid = value; } }

    public TGIS_LayerVector Layer { get { return FLayer; } set { FLayer = value; } }

    public TGIS_Viewer Viewer { get { return FLayer == null ? null : FLayer.Viewer; } }

    public TGIS_ShapeType ShapeType { get { return FShapeType; } }

    public bool Is3D { get { return FIs3D; } }
    protected internal bool is3D { get { return FIs3D; } }

    /// <summary>Where points are projected: below gisLockProjection points pass the layer's projection.</summary>
    protected internal TGIS_Lock coordMode { get { return FLockLevel; } }

    public TGIS_Lock LockState { get { return FLockLevel; } protected internal set { FLockLevel = value; } }

    public bool IsFixed { get { return FIsFixed; } set { FIsFixed = value; } }
    public bool IsMapped { get { return FIsMapped; } }
    public bool IsDeleted { get; set; }
    public bool IsHidden { get; set; }
    public bool IsEditable { get; protected internal set; }
    public bool IsNewShape { get; protected internal set; }
    public bool IsTouched { get; protected internal set; }
    public bool IsSelected { get; set; }

    public virtual bool IsEmpty { get { return GetNumPoints() == 0; } }

    /// <summary>
    ///   The shape's own params once a setter has made them (LocalParams), else the layer's
    ///   section marked with this shape, so that a setter reached through it copies the section
    ///   to the shape (TGIS_ParamsVector.GetSharedParams) instead of changing the layer.
    /// </summary>
    public TGIS_ParamsSectionVector Params
    {
      get
      {
        TGIS_ParamsSectionVector section = (LocalParams || FLayer == null) ? null : FLayer.Params;
        if (section != null) { section.shape = this; return section; }
        if (FParams == null) FParams = new TGIS_ParamsSectionVector();
        return FParams;
      }
    }

    /// <summary>True when the shape has params of its own.</summary>
    public bool LocalParams { get; private set; }

    /// <summary>Makes _params the shape's own params (a section copied from the layer's).</summary>
    protected internal void SetParamsInternal(TGIS_ParamsSectionVector _params)
    {
      FParams = _params;
      LocalParams = _params != null;
    }

    /// <summary>Marks the layer as changed.</summary>
    protected internal void touchLayer()
    {
      IsTouched = true;
      if (FLayer != null) FLayer.IsModified = true;
    }

    /// <summary>A mapped shape reads its buffers from the layer's file: copy them before a change.</summary>
    protected internal void unmapGeometry()
    {
      if (!FIsMapped) return;
      if (FParts != null && FParts.Memory != null) FParts = copyBytes(FParts);
      if (FPoints != null && FPoints.Memory != null) FPoints = copyBytes(FPoints);
      FIsMapped = false;
    }

    /// <summary>A copy of the bytes from the buffer's position on, at position 0.</summary>
    private static TGIS_Bytes copyBytes(TGIS_Bytes _bytes)
    {
      byte[] mem = new byte[Math.Max(0, _bytes.Memory.Length - _bytes.Position)];
      Buffer.BlockCopy(_bytes.Memory, _bytes.Position, mem, 0, mem.Length);
      return new TGIS_Bytes(mem, 0);
    }

    /// <summary>
    ///   Points the buffers at a shape record's contents (a shapefile record after its type): a
    ///   point is X, Y; a multipoint is the box, the point count and the points; an arc or a
    ///   polygon is the box, the part and point counts, the parts' first points and the points.
    /// </summary>
    private void mapGeometry(TGIS_Bytes _ptr)
    {
      if (this is TGIS_ShapePoint) { FParts = null; FPoints = _ptr; return; }
      FParts = _ptr;
      int start = this is TGIS_ShapeMultiPoint ? 36 : 40 + 4 * _ptr.ReadInt32(32);
      FPoints = new TGIS_Bytes(_ptr.Memory, _ptr.Position + start);
    }

    /// <summary>Bytes of the parts buffer in a shapefile record: none for a point.</summary>
    public int PartsSize
    {
      get
      {
        if (FParts == null || this is TGIS_ShapePoint) return 0;
        return this is TGIS_ShapeMultiPoint ? 36 : 40 + 4 * GetNumParts();
      }
    }

    /// <summary>Bytes of the points.</summary>
    public int PointsSize { get { return FPoints == null ? 0 : GetNumPoints() * PointSize; } }

    /// <summary>Bytes of the geometry as a record holds it: parts, then points.</summary>
    public int GeometrySize { get { return PartsSize + PointsSize; } }

    /// <summary>The parts buffer from its start, its box set to the shape's extent (null for a point).</summary>
    public byte[] Parts
    {
      get
      {
        if (FParts == null || this is TGIS_ShapePoint) return null;
        if (!FIsMapped)
        {
          TGIS_Extent ext = getExtent();
          FParts.WriteDouble(0, ext.XMin); FParts.WriteDouble(8, ext.YMin);
          FParts.WriteDouble(16, ext.XMax); FParts.WriteDouble(24, ext.YMax);
        }
        return FParts.Position == 0 ? FParts.Memory : copyBytes(FParts).Memory;
      }
    }

    /// <summary>The points buffer from its start.</summary>
    public byte[] Points
    {
      get
      {
        if (FPoints == null) return null;
        return FPoints.Position == 0 ? FPoints.Memory : copyBytes(FPoints).Memory;
      }
    }

    protected internal int PointSize { get { return FIs3D ? 32 : 16; } }

    /// <summary>Makes room for one more point and one more part.</summary>
    protected internal void reallocGeometry()
    {
      if (FParts == null) FParts = new TGIS_Bytes(new byte[64], 0);
      if (FPoints == null) FPoints = new TGIS_Bytes(new byte[PointSize * 8], 0);
      int needParts = 48 + 4 * (FParts.Memory.Length >= 40 ? Math.Max(0, FParts.ReadInt32(32)) : 0);
      if (FParts.Memory.Length < needParts) FParts.ReallocMem(needParts * 2);
      int needPoints = (FParts.ReadInt32(36) + FParts.ReadInt32(32) + 2) * PointSize;
      if (FPoints.Memory.Length < needPoints) FPoints.ReallocMem(needPoints * 2);
    }

    // ------------------------------------------------------------ lock

    public virtual void Lock(TGIS_Lock _level) { FLockLevel = _level; }

    /// <summary>Ends a lock; the layer's extent then takes in the shape, as it does a point added unlocked.</summary>
    public virtual void Unlock()
    {
      FLockLevel = TGIS_Lock.gisLockNone;
      boundsCached = false;
      if (FLayer != null && !IsEmpty) FLayer.Extent = Units.GisDefs.GisMaxExtent(FLayer.Extent, Extent);
    }

    /// <summary>Removes the geometry; the shape keeps its type, uid and fields.</summary>
    public virtual void Reset()
    {
      unmapGeometry();
      FParts = null;
      FPoints = null;
      boundsCached = false;
      touchLayer();
    }

    // ------------------------------------------------------------ geometry

    public virtual int GetNumParts() { return FParts == null ? 0 : FParts.ReadInt32(32); }

    public virtual int GetNumPoints() { return FParts == null ? 0 : FParts.ReadInt32(36); }

    protected internal virtual int getPartOffset(int _part) { return FParts.ReadInt32(40 + 4 * _part); }

    public virtual int GetPartSize(int _part)
    {
      int parts = GetNumParts();
      if (_part < 0 || _part >= parts) return 0;
      int end = _part == parts - 1 ? GetNumPoints() : getPartOffset(_part + 1);
      return end - getPartOffset(_part);
    }

    public virtual void AddPart()
    {
      unmapGeometry();
      FIsFixed = false;
      touchLayer();
      reallocGeometry();
      int parts = FParts.ReadInt32(32);
      FParts.WriteInt32(40 + 4 * parts, FParts.ReadInt32(36));
      FParts.Inc(32);
    }

    public virtual void AddPoint(TGIS_Point _ptg)
    {
      if (FIs3D) { AddPoint3D(Units.GisDefs.GisPoint3DFrom2D(_ptg)); return; }
      unmapGeometry();
      FIsFixed = false;
      touchLayer();
      if (GetNumParts() == 0) AddPart();
      TGIS_Point ptg = ((byte)FLockLevel < 2 && FLayer != null) ? FLayer.Unproject(_ptg) : _ptg;
      setPoint(GetNumParts() - 1, -1, ptg);
    }

    public virtual void AddPoint3D(TGIS_Point3D _ptg)
    {
      if (!FIs3D) { AddPoint(Units.GisDefs.GisPoint2DFrom3D(_ptg)); return; }
      unmapGeometry();
      FIsFixed = false;
      touchLayer();
      if (GetNumParts() == 0) AddPart();
      setPoint3D(GetNumParts() - 1, -1, _ptg);
    }

    /// <summary>Writes a point of a part; _pos -1 appends it to the part.</summary>
    protected internal virtual void setPoint(int _part, int _pos, TGIS_Point _ptg)
    {
      setPoint3D(_part, _pos, Units.GisDefs.GisPoint3DFrom2D(_ptg));
    }

    protected internal virtual void setPoint3D(int _part, int _pos, TGIS_Point3D _ptg)
    {
      reallocGeometry();
      int index;
      if (_pos < 0)
      {
        index = getPartOffset(_part) + GetPartSize(_part);
        int count = GetNumPoints();
        byte[] mem = FPoints.Memory;
        Buffer.BlockCopy(mem, index * PointSize, mem, (index + 1) * PointSize, (count - index) * PointSize);
        for (int p = _part + 1; p < GetNumParts(); p++) FParts.Inc(40 + 4 * p);
        FParts.Inc(36);
      }
      else
        index = getPartOffset(_part) + _pos;
      FPoints.WriteDouble(index * PointSize, _ptg.X);
      FPoints.WriteDouble(index * PointSize + 8, _ptg.Y);
      if (FIs3D)
      {
        FPoints.WriteDouble(index * PointSize + 16, _ptg.Z);
        FPoints.WriteDouble(index * PointSize + 24, _ptg.M);
      }
      boundsCached = false;
      // As a point shape's AddPoint does, an unlocked shape widens its layer's extent.
      if (FLockLevel == TGIS_Lock.gisLockNone && FLayer != null)
        FLayer.Extent = Units.GisDefs.GisMaxExtent(FLayer.Extent, Units.GisDefs.GisExtent(_ptg.X, _ptg.Y, _ptg.X, _ptg.Y));
    }

    /// <summary>Widens the stored extent by a point.</summary>
    protected internal virtual void setExtentByPoint(TGIS_Point _ptg)
    {
      FExtentCache = Units.GisDefs.GisMaxExtent(getExtent(), Units.GisDefs.GisExtent(_ptg.X, _ptg.Y, _ptg.X, _ptg.Y));
      boundsCached = true;
    }

    /// <summary>A point in the layer's own coordinates.</summary>
    protected internal TGIS_Point3D getRawPoint3D(int _part, int _pos)
    {
      int index = (getPartOffset(_part) + _pos) * PointSize;
      TGIS_Point3D p = new TGIS_Point3D();
      p.X = FPoints.ReadDouble(index);
      p.Y = FPoints.ReadDouble(index + 8);
      if (FIs3D) { p.Z = FPoints.ReadDouble(index + 16); p.M = FPoints.ReadDouble(index + 24); }
      return p;
    }

    public virtual TGIS_Point GetPoint(int _part, int _pos)
    {
      TGIS_Point p = Units.GisDefs.GisPoint2DFrom3D(getRawPoint3D(_part, _pos));
      if ((byte)FLockLevel < 2 && FLayer != null) p = FLayer.Project(p);
      return p;
    }

    public virtual void GetPointEx(int _part, int _pos, ref double _x, ref double _y)
    {
      TGIS_Point p = GetPoint(_part, _pos);
      _x = p.X; _y = p.Y;
    }

    public virtual TGIS_Point3D GetPoint3D(int _part, int _pos)
    {
      TGIS_Point3D p = getRawPoint3D(_part, _pos);
      if ((byte)FLockLevel < 2 && FLayer != null)
      {
        TGIS_Point q = FLayer.Project(Units.GisDefs.GisPoint2DFrom3D(p));
        p.X = q.X; p.Y = q.Y;
      }
      return p;
    }

    public virtual void GetPoint3DEx(int _part, int _pos, ref double _x, ref double _y) { GetPointEx(_part, _pos, ref _x, ref _y); }

    /// <summary>The extent of the stored points (layer coordinates).</summary>
    protected internal virtual TGIS_Extent getExtent()
    {
      if (boundsCached) return FExtentCache;
      TGIS_Extent ext = Units.GisDefs.GisNoWorld();
      for (int part = 0; part < GetNumParts(); part++)
        for (int i = 0; i < GetPartSize(part); i++)
        {
          TGIS_Point3D p = getRawPoint3D(part, i);
          ext = Units.GisDefs.GisMaxExtent(ext, Units.GisDefs.GisExtent(p.X, p.Y, p.X, p.Y));
        }
      FExtentCache = ext;
      boundsCached = true;
      return ext;
    }

    public TGIS_Extent Extent { get { return getExtent(); } }

    public TGIS_Extent ProjectedExtent { get { return FLayer == null ? getExtent() : FLayer.projectExtent(getExtent()); } }

    protected internal virtual TGIS_Extent getBoundingBoxFull() { return ProjectedExtent; }

    public TGIS_Extent BoundingBox { get { return getBoundingBoxFull(); } }

    protected internal virtual int getSmartSize() { return 0; }

    public int SmartSize { get { return getSmartSize(); } }

    public virtual double Length()
    {
      double len = 0;
      for (int part = 0; part < GetNumParts(); part++) len += PartLength(part);
      return len;
    }

    public virtual double PartLength(int _part)
    {
      double len = 0;
      for (int i = 1; i < GetPartSize(_part); i++) len += Units.GisDefs.GisPoint2Point(GetPoint(_part, i - 1), GetPoint(_part, i));
      return len;
    }

    public virtual double Area() { return 0; }

    public virtual TGIS_Point Centroid() { return Units.GisDefs.GisCenterPoint(ProjectedExtent); }

    /// <summary>Whether the shape lies in the extent (fully, partly, or by its centroid).</summary>
    public virtual bool IsInsideExtent(TGIS_Extent _extent, TGIS_InsideType _itype)
    {
      TGIS_Extent ext = ProjectedExtent;
      switch (_itype)
      {
        case TGIS_InsideType.gisInsideTypeFull: return Units.GisDefs.GisIsContainExtent(ext, _extent);
        case TGIS_InsideType.gisInsideTypeCentroid:
          TGIS_Point c = Centroid();
          return c.X >= _extent.XMin && c.X <= _extent.XMax && c.Y >= _extent.YMin && c.Y <= _extent.YMax;
        default: return Units.GisDefs.GisIsCommonExtent(ext, _extent);
      }
    }

    /// <summary>Distance from a point to a part (all parts for -1); _proj gets the nearest point.</summary>
    public virtual double Distance2Part(TGIS_Point _ptg, double _prec, int _part, ref TGIS_Point _proj)
    {
      double best = double.MaxValue;
      int first = _part < 0 ? 0 : _part, last = _part < 0 ? GetNumParts() - 1 : _part;
      for (int part = first; part <= last; part++)
      {
        int size = GetPartSize(part);
        for (int i = 0; i < size; i++)
        {
          TGIS_Point a = GetPoint(part, i), b = size == 1 ? a : GetPoint(part, Math.Min(i + 1, size - 1));
          TGIS_Point on = Units.GisDefs.GisPointOnLine(a, b, _ptg);
          double d = Units.GisDefs.GisPoint2Point(on, _ptg);
          if (d < best) { best = d; _proj = on; }
        }
      }
      return best;
    }

    public double Distance(TGIS_Point _ptg, double _prec)
    {
      TGIS_Point proj = new TGIS_Point();
      // The polygon's Distance2Part takes all its parts at once (a point in a hole is outside);
      // the arc's and the point's take one part, so they are measured part by part.
      if (this is TGIS_ShapePolygon) return Distance2Part(_ptg, _prec, -1, ref proj);
      double best = 1.7E+308;
      for (int part = 0; part < GetNumParts(); part++) best = Math.Min(best, Distance2Part(_ptg, _prec, part, ref proj));
      return best;
    }

    public virtual bool IsInsideCircle(TGIS_Point _center, double _range, TGIS_InsideType _itype)
    {
      return Distance(_center, 0) <= _range;
    }

    public virtual bool IsInsidePolygon(TGIS_ShapePolygon _shape, TGIS_InsideType _itype)
    {
      return _shape != null && Units.GisLayerVector.GisIsPointInsidePolygon(Centroid(), _shape, -1);
    }

    public virtual bool IsCommonPoint(TGIS_Shape _shape)
    {
      if (_shape == null) return false;
      for (int p = 0; p < GetNumParts(); p++)
        for (int i = 0; i < GetPartSize(p); i++)
          for (int q = 0; q < _shape.GetNumParts(); q++)
            for (int j = 0; j < _shape.GetPartSize(q); j++)
              if (Units.GisDefs.GisIsSamePoint(GetPoint(p, i), _shape.GetPoint(q, j))) return true;
      return false;
    }

    protected internal virtual TGIS_Shape getIntersectInternal(TGIS_Extent _extent, bool _lockInternal2)
    {
      return IsInsideExtent(_extent, TGIS_InsideType.gisInsideTypePartial) ? CreateCopy() : null;
    }

    public TGIS_Shape GetIntersect(TGIS_Extent _extent) { return getIntersectInternal(_extent, false); }

    public abstract TGIS_Shape CreateCopy();

    // ------------------------------------------------------------ drawing

    public virtual void Draw() { }
    public virtual void DrawLabel() { }
    public virtual void DrawEditingPoints() { }

    /// <summary>Asks the viewer to repaint the shape's area.</summary>
    public virtual void Invalidate()
    {
      TGIS_Viewer v = Viewer;
      if (v != null) v.Invalidate();
    }

    /// <summary>Shows the shape selected and back _times times, _delay ms apart.</summary>
    public virtual void Flash(int _times, int _delay)
    {
      bool sel = IsSelected;
      for (int i = 0; i < 2 * _times; i++)
      {
        IsSelected = !IsSelected;
        Invalidate();
        TGIS_Viewer v = Viewer;
        if (v != null) v.Update();
        System.Threading.Thread.Sleep(Math.Max(0, _delay));
      }
      IsSelected = sel;
      Invalidate();
    }

    public virtual string ExportToWKT() { return ""; }
    public virtual void ExportToWKB(ref object _wkb) { _wkb = null; }
    public virtual void ExportToGDO(ref object _gdo) { _gdo = null; }
    /// <summary>A shape that draws no contour gives the zero scale that marks "no bitmap" to PolygonTopology.</summary>
    public virtual TGIS_Point PrepareContour(Elrevia.Vcl.TBitmap _bmp, int _margin) { return new TGIS_Point(); }

    // ------------------------------------------------------------ fields

    /// <summary>The shape the layer keeps for editing (for an in-memory layer the shape itself).</summary>
    public TGIS_Shape MakeEditable()
    {
      if (FLayer == null) { IsEditable = true; return this; }
      return FLayer.makeEditable(this);
    }

    public virtual object GetField(string _name)
    {
      object val;
      if (FFieldValues != null && _name != null && FFieldValues.TryGetValue(_name.ToUpperInvariant(), out val)) return val;
      if (FLayer != null) return FLayer.getFieldInternal(FUid, _name);
      return null;
    }

    public object GetFieldEx(string _name) { return GetField(_name); }

    public virtual void SetField(string _name, object _value)
    {
      if (FLayer != null && FLayer.FindField(_name) < 0)
        throw new EGIS_Exception(Units.GisResource.GIS_RS_ERR_FIELDNOEXIST, _name, 0);
      if (FFieldValues == null) FFieldValues = new Dictionary<string, object>();
      FFieldValues[_name.ToUpperInvariant()] = _value;
      touchLayer();
    }

    /// <summary>Copies the values of the fields of the same name from another shape.</summary>
    public void CopyFields(TGIS_Shape _shape)
    {
      if (_shape == null) return;
      if (_shape.FFieldValues != null)
        foreach (KeyValuePair<string, object> kv in _shape.FFieldValues)
        {
          if (FFieldValues == null) FFieldValues = new Dictionary<string, object>();
          FFieldValues[kv.Key] = kv.Value;
        }
      if (_shape.FLayer != null && FLayer != null && FLayer != _shape.FLayer)
        for (int i = 0; i < _shape.FLayer.Fields.Count; i++)
        {
          string name = _shape.FLayer.FieldInfo(i).NewName;
          if (FLayer.FindField(name) >= 0) SetField(name, _shape.GetField(name));
        }
    }

    /// <summary>The geometry as text (for debugging and comparison).</summary>
    public override string ToString() { return GetType().Name + "(" + FUid + ")"; }
  }
}
