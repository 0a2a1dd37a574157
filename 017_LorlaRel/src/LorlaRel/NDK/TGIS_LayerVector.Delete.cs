namespace LorlaRel.NDK
{
  public partial class TGIS_LayerVector
  {
    /// <summary>
    ///   Deletes the shape of the uid: its editable copy is marked deleted, so it is no longer drawn
    ///   or found, and SaveData removes it from the layer's store.
    /// </summary>
    public virtual void Delete(int _uid)
    {
      TGIS_Shape shp = GetShape(_uid);
      if (shp == null) return;
      shp = shp.MakeEditable();
      shp.IsDeleted = true;
      shp.touchLayer();
      shp.Invalidate();
    }

    /// <summary>Holds off the viewer's repaint during a batch of changes (see TGIS_Viewer.Lock); pair with Unlock.</summary>
    public void Lock() { if (Viewer != null) Viewer.Lock(); }

    /// <summary>Ends a Lock; the viewer repaints when its last lock ends.</summary>
    public void Unlock() { if (Viewer != null) Viewer.Unlock(); }

    /// <summary>The value of a field of the shape of the uid, or null when there is no such shape.</summary>
    public object GetField(int _uid, string _name)
    {
      TGIS_Shape shp = GetShape(_uid);
      return shp == null ? null : shp.GetField(_name);
    }

    /// <summary>Deselects every shape the layer holds.</summary>
    public void DeselectAll()
    {
      foreach (TGIS_Shape s in Items) s.IsSelected = false;
      if (Viewer != null) Viewer.Invalidate();
    }
  }
}
