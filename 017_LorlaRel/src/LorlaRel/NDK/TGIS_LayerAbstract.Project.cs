using System;

namespace LorlaRel.NDK
{
  // What the viewer asks of every layer when a project is saved or reverted, and the layer's
  // dormant mode and character set.
  public partial class TGIS_LayerAbstract
  {
    protected internal TGIS_LayerDormantMode FDormantMode = TGIS_LayerDormantMode.gisLayerDormantStandard;

    /// <summary>How far the layer releases its data when dormant.</summary>
    public TGIS_LayerDormantMode DormantMode { get { return FDormantMode; } set { FDormantMode = value; } }

    /// <summary>Character set for the layer's texts: the viewer's.</summary>
    public byte GdiCharset { get { return Viewer != null ? Viewer.GdiCharset : (byte)1; } }

    /// <summary>True when the layer holds changes not yet saved.</summary>
    public virtual bool MustSave() { return IsModified; }

    /// <summary>Drops the changes not yet saved.</summary>
    public virtual void RevertAll() { IsModified = false; }

    /// <summary>
    ///   Writes the layer's settings into the viewer's project; the project's own list of
    ///   layers (name and path) is written by TGIS_IniProject.BuildProject.
    /// </summary>
    public virtual void WriteConfig()
    {
      if (Viewer != null && Viewer.ProjectFile != null)
        Viewer.ProjectFile.SetLayer(this);
    }
  }

  public partial class TGIS_LayerVector
  {
    protected internal TGIS_ShapeSet FSupportedShapes =
      TGIS_ShapeSet.gisShapeTypePoint | TGIS_ShapeSet.gisShapeTypeMultiPoint |
      TGIS_ShapeSet.gisShapeTypeArc | TGIS_ShapeSet.gisShapeTypePolygon;

    /// <summary>Shape types the layer can hold (a file layer: the type of its file).</summary>
    public TGIS_ShapeSet SupportedShapes { get { return FSupportedShapes; } }

    /// <summary>Table joined to the layer's shapes (a .NET DataTable).</summary>
    public object JoinNET { get; set; }

    /// <summary>ADO recordset joined to the layer's shapes.</summary>
    public Elrevia.Vcl._Recordset JoinADO { get; set; }

    /// <summary>Field of the layer that the join matches.</summary>
    public string JoinPrimary { get; set; }

    /// <summary>Field of the joined table that the join matches.</summary>
    public string JoinForeign { get; set; }

    /// <summary>Code page of the joined table's texts.</summary>
    public int JoinCodePage { get; set; }

    /// <summary>Position in the joined recordset while the shapes read their joined values.</summary>
    public readonly TGIS_JoinCursor JoinCursor = new TGIS_JoinCursor();

    /// <summary>
    ///   Nearest shape to _ptg within _prec (uid _uid only when it is not -1; visible shapes only
    ///   with _visible), with its distance, the nearest part and the nearest point on it.
    /// </summary>
    public TGIS_Shape LocateEx(TGIS_Point _ptg, double _prec, int _uid, ref double _dist,
      ref int _part, ref TGIS_Point _proj, bool _visible)
    {
      TGIS_Shape best = null;
      _dist = double.MaxValue;
      _part = -1;
      TGIS_Extent ext = Units.GisDefs.GisExtent(_ptg.X - _prec, _ptg.Y - _prec, _ptg.X + _prec, _ptg.Y + _prec);
      // Through the layer's cursor, as Locate: a file layer (SHP ...) keeps its shapes in its file, not in Items.
      for (TGIS_Shape shp = FindFirst(ext); shp != null; shp = FindNext())
      {
        if (shp.IsDeleted || (_visible && shp.IsHidden) || (_uid != -1 && shp.Uid != _uid)) continue;
        if (!Units.GisDefs.GisIsCommonExtent(shp.Extent, ext)) continue;
        for (int part = 0; part < shp.GetNumParts(); part++)
        {
          TGIS_Point proj = new TGIS_Point();
          double d = shp.Distance2Part(_ptg, _prec, part, ref proj);
          if (d <= _prec && d < _dist) { _dist = d; _part = part; _proj = proj; best = shp; }
        }
      }
      return best;
    }
  }

  /// <summary>Cursor of a layer's join: the foreign field, the last value read, and whether to rewind.</summary>
  public class TGIS_JoinCursor
  {
    public bool Rewind = true;
    public object ForeignField;
    public object LastValue;
  }

  public partial class TGIS_Shape
  {
    private static int lastSerial;
    private int serial;

    /// <summary>Number telling this shape object from any other read for the same uid.</summary>
    public int Serial
    {
      get
      {
        if (serial == 0) serial = System.Threading.Interlocked.Increment(ref lastSerial);
        return serial;
      }
    }
  }
}
