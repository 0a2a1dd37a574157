#pragma warning disable 1591
using System;
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace LorlaRel.NDK
{
  public delegate void TGIS_BusyEvent(object _sender, TGIS_BusyEventArgs _e);

  public delegate void TGIS_HelpEvent(object _sender, TGIS_HelpEventArgs _e);

  public delegate void TGIS_ReadWriteEvent(object _sender, TGIS_ReadWriteEventArgs _e);

  /// <summary>A block of a file that was read or written: its position, bytes and count.</summary>
  public class TGIS_ReadWriteEventArgs : EventArgs
  {
    public readonly int Position;
    public readonly byte[] Buffer;
    public readonly int Count;

    public TGIS_ReadWriteEventArgs(int _pos, byte[] _buffer, int _count)
    {
      Position = _pos; Buffer = _buffer; Count = _count;
    }
  }

  /// <summary>
  ///   Root of the layers: name, path, visibility, extent, the viewer it belongs to and the
  ///   projection between the layer's own coordinates and the viewer's.
  /// </summary>
  [TUnitName("LorlaRel.NDK.GisLayer")]
  public partial class TGIS_LayerAbstract : TGIS_BaseObject
  {
    protected internal TGIS_LayerSubType FSubType;
    protected internal string FFileInfo = "";
    protected internal DateTime FAge;
    protected internal TGIS_Extent FExtent;
    protected internal TGIS_ReadWriteEvent FOnRead;
    protected internal TGIS_ReadWriteEvent FOnWrite;
    protected internal TGIS_BusyEvent FOnBusy;
    /// <summary>Set once Dispose has run, so a second call does nothing.</summary>
    protected internal bool Disposed_;
    private string FName = "";
    private string FCaption;

    public TGIS_LayerAbstract()
    {
      FExtent = Units.GisDefs.GisNoWorld();
      Active = true;
      FSubType = TGIS_LayerSubType.gisLayerSubTypePersistent | TGIS_LayerSubType.gisLayerSubTypeExportable;
      paramsList = new TGIS_ParamsList();
      paramsList.Layer = this;
    }

    /// <summary>The layer's name, unique in a viewer (upper case comparison).</summary>
    public string Name { get { return FName; } set { FName = value ?? ""; } }

    public string Caption { get { return string.IsNullOrEmpty(FCaption) ? FName : FCaption; } set { FCaption = value; } }

    /// <summary>
    ///   The layer's file. The program gives Windows paths; under another system its "\" is
    ///   taken as that system's separator, as GisDefs.GetPathAbsolute does.
    /// </summary>
    public string Path { get { return FPath; } set { FPath = value == null ? null : value.Replace('\\', System.IO.Path.DirectorySeparatorChar); } }
    private string FPath;

    public bool Active { get; set; }

    public bool HideFromLegend { get; set; }

    public bool IsModified { get; set; }

    protected internal bool FIsOpened;

    public bool IsOpened { get { return FIsOpened; } protected internal set { FIsOpened = value; } }

    public int Tag { get; set; }

    public string Comments { get; set; }

    public int CodePage { get; set; }

    public int OutCodePage { get; set; }

    public int Transparency { get; set; }

    /// <summary>The layer's kind: Vector for a vector layer, Image for a pixel layer.</summary>
    public TGIS_LayerSubType SubType { get { return this is TGIS_LayerVector ? TGIS_LayerSubType.Vector : TGIS_LayerSubType.Image; } }

    public string FileInfo { get { return FFileInfo; } }

    public DateTime Age { get { return FAge; } }

    /// <summary>The viewer the layer was added to.</summary>
    public TGIS_Viewer Viewer { get; protected internal set; }

    internal void setViewer(TGIS_Viewer _viewer) { Viewer = _viewer; }

    public virtual TGIS_Extent Extent { get { return FExtent; } set { FExtent = value; } }

    public TGIS_Extent ProjectedExtent { get { return projectExtent(Extent); } }

    /// <summary>The projected extent is worked out from Extent on each read: nothing to keep.</summary>
    public virtual void RecalcProjectedExtent() { }

    /// <summary>Whether the legend shows the layer's details folded.</summary>
    public bool Collapsed { get; set; }

    public event TGIS_BusyEvent Busy
    {
      add { FOnBusy = (TGIS_BusyEvent)Delegate.Combine(FOnBusy, value); }
      remove { FOnBusy = (TGIS_BusyEvent)Delegate.Remove(FOnBusy, value); }
    }

    /// <summary>A layer coordinate in the viewer's coordinates (the same here: no reprojection).</summary>
    public virtual TGIS_Point Project(TGIS_Point _ptg) { return _ptg; }

    public virtual TGIS_Point Unproject(TGIS_Point _ptg) { return _ptg; }

    protected internal virtual TGIS_Extent projectExtent(TGIS_Extent _extent)
    {
      if (Units.GisDefs.GisIsNoWorld(_extent)) return _extent;
      TGIS_Point a = Project(Units.GisDefs.GisPoint(_extent.XMin, _extent.YMin));
      TGIS_Point b = Project(Units.GisDefs.GisPoint(_extent.XMax, _extent.YMax));
      return Units.GisDefs.GisExtent(Math.Min(a.X, b.X), Math.Min(a.Y, b.Y), Math.Max(a.X, b.X), Math.Max(a.Y, b.Y));
    }

    protected internal virtual TGIS_Extent unprojectExtent(TGIS_Extent _extent)
    {
      if (Units.GisDefs.GisIsNoWorld(_extent)) return _extent;
      TGIS_Point a = Unproject(Units.GisDefs.GisPoint(_extent.XMin, _extent.YMin));
      TGIS_Point b = Unproject(Units.GisDefs.GisPoint(_extent.XMax, _extent.YMax));
      return Units.GisDefs.GisExtent(Math.Min(a.X, b.X), Math.Min(a.Y, b.Y), Math.Max(a.X, b.X), Math.Max(a.Y, b.Y));
    }

    public static string GetPathNoExt(string _path) { return Units.GisDefs.GetPathNoExt(_path); }

    /// <summary>Opens the layer (reads its file); called by the viewer when the layer is added.</summary>
    public virtual void Open()
    {
      IsOpened = true;
    }

    /// <summary>Releases what can be read again; Alive brings it back.</summary>
    public virtual void Dormant() { }

    public virtual void Alive() { }

    /// <summary>Writes the changes; the flag stays set here, since a file layer's SaveData asks MustSave after this.</summary>
    public virtual void SaveData() { }

    public virtual void SaveAll() { SaveData(); IsModified = false; }

    /// <summary>Draws the layer on its viewer.</summary>
    public virtual bool Draw() { return true; }

    /// <summary>Paints the layer: through the paint event's handler when one is set, else Draw.</summary>
    public virtual void Paint()
    {
      if (FOnPaintLayer != null)
        FOnPaintLayer(Viewer, new TGIS_PaintLayerEventArgs(this));
      else
        Draw();
    }

    protected internal void freeObject<T>(ref T _obj) where T : class { Units.GisDefs.FreeObject(ref _obj); }

    [CLSCompliant(false), ComVisible(false)]
    public class MetaClass : TGIS_BaseObject.ObjectFactory
    {
      public static new MetaClass Instance = new MetaClass();

      public MetaClass() { FInstanceTypeHandle = typeof(TGIS_LayerAbstract).TypeHandle; FClassParent = TGIS_BaseObject.ObjectFactory.Instance; }

      public virtual object CreateInstance(string _name) { TGIS_LayerAbstract l = (TGIS_LayerAbstract)CreateInstance(); l.Name = _name; return l; }
    }
  }
}
