#pragma warning disable 1591
using System;

namespace LorlaRel.NDK
{
  public partial class TGIS_LayerAbstract
  {
    /// <summary>Keeps the hourglass turning during long reads: the cursor is Windows' own, nothing to do here.</summary>
    protected internal void hourglassShake() { }
  }

  /// <summary>The members a file layer (SHP, SQL ...) uses when it reads and exports its shapes and fields.</summary>
  public partial class TGIS_LayerVector
  {
    /// <summary>The query the layer's shapes are limited to ("" for all).</summary>
    public string Scope { get; set; } = "";

    /// <summary>The spatial index the layer keeps in its RTree file (PathRTree) while UseRTree is set.</summary>
    public TGIS_RTree RTreeFile { get; set; }

    /// <summary>A shape was changed since the layer was read: the same flag as IsModified.</summary>
    protected internal bool isTouched { get { return IsModified; } set { IsModified = value; } }

    /// <summary>The field index under the field's current name (FindField).</summary>
    protected internal int FindFieldInternal(string _name) { return FindField(_name); }

    /// <summary>The edited copy the layer keeps of a shape read from its file, else the shape itself.</summary>
    protected internal TGIS_Shape getEdited(TGIS_Shape _shape)
    {
      if (_shape == null) return null;
      foreach (TGIS_Shape s in Items) if (s.Uid == _shape.Uid) return s;
      return _shape;
    }

    /// <summary>Adds the fields of another layer that this one does not have yet.</summary>
    public void ImportStructure(TGIS_LayerVector _layer)
    {
      if (_layer == null || _layer == this) return;
      for (int i = 0; i < _layer.Fields.Count; i++)
      {
        TGIS_FieldInfo f = _layer.Fields[i];
        if (!f.Deleted && FindField(f.NewName) < 0) AddField(f.NewName, f.FieldType, f.NewWidth, f.NewDecimal);
      }
    }

    /// <summary>
    ///   Sets the names the fields are written under in a file whose names have at most
    ///   _maxLength characters: each name cut to the length, made unique with a number at its end.
    ///   With _fromOther (another layer exports them) every name is made again; else a field keeps
    ///   an export name that already fits.
    /// </summary>
    public void PrepareExportFieldNames(int _maxLength, bool _fromOther)
    {
      System.Collections.Generic.HashSet<string> used = new System.Collections.Generic.HashSet<string>(StringComparer.OrdinalIgnoreCase);
      foreach (TGIS_FieldInfo f in Fields)
      {
        if (f.Deleted) continue;
        string name = !_fromOther && !string.IsNullOrEmpty(f.ExportName) && f.ExportName.Length <= _maxLength ? f.ExportName : f.NewName ?? "";
        if (name.Length > _maxLength) name = name.Substring(0, _maxLength);
        for (int n = 1; used.Contains(name); n++)
        {
          string tail = n.ToString();
          string head = f.NewName.Length + tail.Length > _maxLength ? f.NewName.Substring(0, Math.Max(0, _maxLength - tail.Length)) : f.NewName;
          name = head + tail;
        }
        used.Add(name);
        f.ExportName = name;
      }
    }
  }
}
