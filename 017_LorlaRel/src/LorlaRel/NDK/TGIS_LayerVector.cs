#pragma warning disable 1591
using System;
using System.Collections.Generic;
using Elrevia.Delphi;

namespace LorlaRel.NDK
{
  /// <summary>The search scope of a layer's cursor (MoveFirst/FindFirst).</summary>
  public class TGIS_LayerVectorScope
  {
    public TGIS_Extent Extent;
    public string Query = "";
    public TGIS_Shape Shape;
    public string DE9IM = "";
    public bool SkipDeleted = true;
    // Relates the scope's shape to the layer's shapes; its graph is prepared once per scope.
    internal TGIS_Topology Topology;
    // The query parsed once per scope; null when there is none.
    internal TGIS_SqlQuery QueryObj;
  }

  /// <summary>
  ///   Vector layer: shapes kept in memory (Items) with their fields; file layers (SHP ...) read
  ///   their records and keep the shapes they create or edit here. A cursor (MoveFirst/MoveNext,
  ///   FindFirst/FindNext) walks the shapes of a scope: an extent, a shape and a DE-9IM relation.
  /// </summary>
  [TUnitName("LorlaRel.NDK.GisLayerVector")]
  public partial class TGIS_LayerVector : TGIS_LayerAbstract
  {
    public readonly List<TGIS_Shape> Items = new List<TGIS_Shape>();
    public readonly List<TGIS_FieldInfo> Fields = new List<TGIS_FieldInfo>();
    protected internal TGIS_LayerVectorScope currScope = new TGIS_LayerVectorScope();
    private int cursorIndex;
    private TGIS_Shape cursorShape;
    // The copies makeEditable keeps of a file layer's shapes: the file pass gives them (getEdited),
    // so the pass over Items leaves them out.
    private readonly HashSet<TGIS_Shape> editedCopies = new HashSet<TGIS_Shape>();
    private int lastUid;

    public TGIS_LayerVector()
    {
      FSubType |= TGIS_LayerSubType.gisLayerSubTypeInMemory;
      paramsList.SetUp(new TGIS_ParamsSectionVector());
    }

    /// <summary>The shape type the layer holds (unknown when mixed).</summary>
    public TGIS_ShapeType ShapeType { get; set; }

    /// <summary>Parameters of the selected section of ParamsList.</summary>
    public new TGIS_ParamsSectionVector Params { get { return base.Params as TGIS_ParamsSectionVector; } set { base.Params = value; } }

    protected internal bool FUseRTree;

    public bool UseRTree { get { return FUseRTree; } set { setUseRTree(value); } }

    protected internal virtual void setUseRTree(bool _value) { FUseRTree = _value; }

    protected internal virtual string getPathRTree() { return GetPathNoExt(Path) + ".rtx"; }

    /// <summary>Reads the layer's file; the in-memory layer has none.</summary>
    protected internal virtual void setUp() { }

    public override void Open()
    {
      setUp();
      RecalcExtent();
      base.Open();
    }

    // ------------------------------------------------------------ fields

    public TGIS_FieldInfo FieldInfo(int _index) { return Fields[_index]; }

    /// <summary>The index of a field (case-insensitive), -1 when absent.</summary>
    public int FindField(string _name)
    {
      for (int i = 0; i < Fields.Count; i++)
        if (!Fields[i].Deleted && string.Compare(Fields[i].NewName, _name, StringComparison.OrdinalIgnoreCase) == 0) return i;
      return -1;
    }

    public void AddField(string _name, TGIS_FieldType _type, int _width, int _decimal)
    {
      if (FindField(_name) >= 0) throw new EGIS_Exception(Units.GisResource.GIS_RS_ERR_FIELDEXIST, _name, 0);
      TGIS_FieldInfo fld = new TGIS_FieldInfo();
      fld.Name = _name; fld.NewName = _name; fld.ExportName = _name;
      fld.FieldType = _type;
      fld.Width = _width; fld.NewWidth = _width;
      fld.Decimal = _decimal; fld.NewDecimal = _decimal;
      Fields.Add(fld);
      IsModified = true;
    }

    /// <summary>Adds a field read from the layer's own file: the layer stays unmodified.</summary>
    protected internal void AddFieldInternal(string _name, TGIS_FieldType _type, int _width, int _decimal, bool _saved, int _binary)
    {
      TGIS_FieldInfo fld = new TGIS_FieldInfo();
      fld.Name = _name; fld.NewName = _name; fld.ExportName = _name;
      fld.FieldType = _type;
      fld.Width = _width; fld.NewWidth = _width;
      fld.Decimal = _decimal; fld.NewDecimal = _decimal;
      fld.Saved = _saved;
      fld.Binary = _binary;
      Fields.Add(fld);
    }

    /// <summary>The shape type given to shapes when the layer's source does not tell it.</summary>
    public TGIS_ShapeType DefaultShapeType { get; set; }

    public void DeleteField(string _name)
    {
      int i = FindField(_name);
      if (i < 0) throw new EGIS_Exception(Units.GisResource.GIS_RS_ERR_FIELDNOEXIST, _name, 0);
      Fields[i].Deleted = true;
      IsModified = true;
    }

    /// <summary>A field value of a shape the layer reads from its file; in memory there is none.</summary>
    protected internal virtual object getFieldInternal(int _uid, string _field) { return null; }

    protected internal virtual object getBindedFieldInternal(object _shape, int _field)
    {
      TGIS_Shape shp = _shape as TGIS_Shape;
      return shp == null || _field < 0 || _field >= Fields.Count ? null : shp.GetField(Fields[_field].NewName);
    }

    protected internal virtual int bindFieldInternal(string _field) { return FindField(_field); }

    // ------------------------------------------------------------ shapes

    public virtual int GetLastUid()
    {
      int max = lastUid;
      foreach (TGIS_Shape s in Items) if (s.Uid > max) max = s.Uid;
      return max;
    }

    public virtual int GetNewUid() { lastUid = GetLastUid() + 1; return lastUid; }

    /// <summary>Creates an empty shape of the type in the layer.</summary>
    public TGIS_Shape CreateShape(TGIS_ShapeType _type)
    {
      TGIS_Shape shp;
      int uid = GetNewUid();
      switch (_type)
      {
        case TGIS_ShapeType.gisShapeTypePoint: shp = new TGIS_ShapePoint(null, null, false, uid, this); break;
        case TGIS_ShapeType.gisShapeTypeMultiPoint: shp = new TGIS_ShapeMultiPoint(null, null, false, uid, this); break;
        case TGIS_ShapeType.gisShapeTypeArc: shp = new TGIS_ShapeArc(null, null, false, uid, this); break;
        case TGIS_ShapeType.gisShapeTypePolygon: shp = new TGIS_ShapePolygon(null, null, false, uid, this); break;
        default: throw new EGIS_Exception(Units.GisResource.GIS_RS_ERR_BADPARAM, _type.ToString(), 0);
      }
      shp.IsNewShape = true;
      shp.IsEditable = true;
      Items.Add(shp);
      IsModified = true;
      return shp;
    }

    /// <summary>Adds a copy of a shape (with the values of the fields both layers have).</summary>
    public TGIS_Shape AddShape(TGIS_Shape _shape)
    {
      if (_shape == null) return null;
      TGIS_Shape shp = CreateShape(_shape.ShapeType);
      shp.Lock(TGIS_Lock.gisLockProjection);
      for (int p = 0; p < _shape.GetNumParts(); p++)
      {
        shp.AddPart();
        for (int i = 0; i < _shape.GetPartSize(p); i++) shp.AddPoint(Unproject(_shape.GetPoint(p, i)));
      }
      shp.Unlock();
      shp.CopyFields(_shape);
      RecalcExtent();
      return shp;
    }

    /// <summary>The layer's editable shape for a shape: an in-memory shape is its own.</summary>
    protected internal virtual TGIS_Shape makeEditable(TGIS_Shape _shape)
    {
      if (Items.Contains(_shape)) { _shape.IsEditable = true; return _shape; }
      foreach (TGIS_Shape s in Items) if (s.Uid == _shape.Uid) return s;
      TGIS_Shape copy = _shape.CreateCopy();
      copy.Layer = this;
      copy.Uid = _shape.Uid;
      for (int i = 0; i < Fields.Count; i++)
        if (!Fields[i].Deleted) copy.SetField(Fields[i].NewName, _shape.GetField(Fields[i].NewName));
      copy.IsEditable = true;
      Items.Add(copy);
      editedCopies.Add(copy);
      return copy;
    }

    public virtual TGIS_Shape GetShape(int _uid)
    {
      foreach (TGIS_Shape s in Items) if (s.Uid == _uid) return s;
      return null;
    }

    /// <summary>Extent of the shapes that are not deleted.</summary>
    public void RecalcExtent()
    {
      TGIS_Extent ext = Units.GisDefs.GisNoWorld();
      foreach (TGIS_Shape s in Items) if (!s.IsDeleted && !s.IsEmpty) ext = Units.GisDefs.GisMaxExtent(ext, s.Extent);
      if (!Units.GisDefs.GisIsNoWorld(ext) || Items.Count > 0) FExtent = ext;
    }

    public override void SaveData()
    {
      Items.RemoveAll(s => s.IsDeleted);
      RecalcExtent();
      base.SaveData();
    }

    /// <summary>Creates the layer's file: the in-memory layer only takes its extent and type.</summary>
    public virtual void Build(string _path, TGIS_Extent _extent, TGIS_ShapeType _type)
    {
      Path = _path;
      FExtent = _extent;
      ShapeType = _type;
    }

    /// <summary>Copies the fields and the shapes (within an extent, of a type) of another layer.</summary>
    public virtual void ImportLayer(TGIS_LayerVector _layer, TGIS_Extent _extent, TGIS_ShapeType _type, string _scope, bool _truncated)
    {
      if (_layer == null) return;
      for (int i = 0; i < _layer.Fields.Count; i++)
      {
        TGIS_FieldInfo f = _layer.Fields[i];
        if (!f.Deleted && FindField(f.NewName) < 0) AddField(f.NewName, f.FieldType, f.NewWidth, f.NewDecimal);
      }
      for (TGIS_Shape shp = _layer.FindFirst(_extent, _scope, null, "", true); shp != null; shp = _layer.FindNext())
      {
        if (_type != TGIS_ShapeType.gisShapeTypeUnknown && shp.ShapeType != _type) continue;
        TGIS_Shape src = _truncated ? shp.GetIntersect(_extent) : shp;
        if (src != null) AddShape(src);
      }
      RecalcExtent();
    }

    // ------------------------------------------------------------ cursor

    /// <summary>True when the query (null: none) is true for the shape, its fields read through the layer's bindings.</summary>
    protected internal bool matchesQuery(TGIS_SqlQuery _query, TGIS_Shape _shape)
    {
      return _query == null || true.Equals(_query.Evaluate(_shape, null, bindFieldInternal, getBindedFieldInternal));
    }

    /// <summary>True when the shape is in the scope: its extent meets the scope's, the query and the relation hold.</summary>
    protected internal bool isInScope(TGIS_Shape _shape)
    {
      if (_shape == null || _shape.IsEmpty && _shape.ShapeType != TGIS_ShapeType.gisShapeTypeNull) return false;
      if (!Units.GisDefs.GisIsCommonExtent(_shape.ProjectedExtent, currScope.Extent)) return false;
      if (!matchesQuery(currScope.QueryObj, _shape)) return false;
      if (currScope.Shape != null && !string.IsNullOrEmpty(currScope.DE9IM) && currScope.Shape != _shape)
      {
        if (currScope.Topology == null)
        {
          currScope.Topology = new TGIS_Topology();
          currScope.Topology.RelatePrepare(currScope.Shape);
        }
        // The scope's shape is the first of the relation: "T*****FF*" finds the shapes it contains.
        return currScope.Topology.Relate(currScope.Shape, _shape, currScope.DE9IM);
      }
      return true;
    }

    protected internal void moveFirstInternal(TGIS_Extent _extent, string _query, TGIS_Shape _shape, string _de9i, bool _skipDeleted)
    {
      if (currScope.Topology != null) currScope.Topology.Dispose();
      if (currScope.QueryObj != null) currScope.QueryObj.Dispose();
      currScope = new TGIS_LayerVectorScope();
      currScope.Extent = _extent;
      currScope.Query = _query ?? "";
      if (currScope.Query != "") { currScope.QueryObj = new TGIS_SqlQuery(); currScope.QueryObj.Prepare(currScope.Query); }
      currScope.Shape = _shape;
      currScope.DE9IM = _de9i ?? "";
      currScope.SkipDeleted = _skipDeleted;
      cursorIndex = 0;
      cursorShape = null;
    }

    protected internal bool eofInternal()
    {
      while (cursorIndex >= 0 && cursorIndex < Items.Count && editedCopies.Contains(Items[cursorIndex])) cursorIndex++;
      return cursorIndex >= Items.Count;
    }

    protected internal TGIS_Shape shapeInternal() { return eofInternal() ? null : Items[cursorIndex]; }

    protected internal void moveNextInternal() { cursorIndex++; }

    public virtual void MoveFirst(TGIS_Extent _extent, string _query, TGIS_Shape _shape, string _de9i, bool _skipDeleted)
    {
      moveFirstInternal(_extent, _query, _shape, _de9i, _skipDeleted);
      cursorIndex = -1;
      MoveNext();
    }

    public void MoveFirst(TGIS_Extent _extent, string _query) { MoveFirst(_extent, _query, null, "", true); }

    public virtual void MoveNext()
    {
      cursorShape = null;
      while (true)
      {
        cursorIndex++;
        if (eofInternal()) return;
        TGIS_Shape s = Items[cursorIndex];
        if (currScope.SkipDeleted && s.IsDeleted) continue;
        if (isInScope(s)) { cursorShape = s; return; }
      }
    }

    public virtual bool Eof() { return cursorShape == null; }

    public virtual TGIS_Shape Shape() { return cursorShape; }

    public TGIS_Shape FindFirst(TGIS_Extent _extent, string _query, TGIS_Shape _shape, string _de9i, bool _skipDeleted)
    {
      MoveFirst(_extent, _query, _shape, _de9i, _skipDeleted);
      return Eof() ? null : Shape();
    }

    public TGIS_Shape FindFirst(TGIS_Extent _extent) { return FindFirst(_extent, "", null, "", true); }

    public TGIS_Shape FindNext()
    {
      MoveNext();
      return Eof() ? null : Shape();
    }

    /// <summary>The shape nearest to a point within _prec (map units), or null.</summary>
    public TGIS_Shape Locate(TGIS_Point _ptg, double _prec)
    {
      TGIS_Shape best = null;
      double bestDist = double.MaxValue;
      TGIS_Extent ext = Units.GisDefs.GisExtent(_ptg.X - _prec, _ptg.Y - _prec, _ptg.X + _prec, _ptg.Y + _prec);
      for (TGIS_Shape shp = FindFirst(ext); shp != null; shp = FindNext())
      {
        double d = shp.ShapeType == TGIS_ShapeType.gisShapeTypePolygon && Units.GisLayerVector.GisIsPointInsidePolygon(_ptg, shp as TGIS_ShapePolygon, -1)
          ? 0 : shp.Distance(_ptg, _prec);
        if (d <= _prec && d < bestDist) { bestDist = d; best = shp; }
      }
      return best;
    }

    public override bool Draw()
    {
      if (Viewer == null) return false;
      // Each section draws the shapes its query selects, with its own params (the selected section's).
      int selected = ParamsList.Selected;
      for (int i = 0; i < ParamsList.Count; i++)
      {
        ParamsList.Selected = i;
        TGIS_SqlQuery query = Params == null ? null : Params.QueryObj;
        foreach (TGIS_Shape s in Items)
          if (!s.IsDeleted && !s.IsHidden && Units.GisDefs.GisIsCommonExtent(s.ProjectedExtent, Viewer.VisibleExtent) && matchesQuery(query, s)) s.Draw();
      }
      ParamsList.Selected = selected;
      return true;
    }

    [CLSCompliant(false), System.Runtime.InteropServices.ComVisible(false)]
    public new class MetaClass : TGIS_LayerAbstract.MetaClass
    {
      public static new MetaClass Instance = new MetaClass();

      public MetaClass() { FInstanceTypeHandle = typeof(TGIS_LayerVector).TypeHandle; FClassParent = TGIS_LayerAbstract.MetaClass.Instance; }
    }
  }
}
