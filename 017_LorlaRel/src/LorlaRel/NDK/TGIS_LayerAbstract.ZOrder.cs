namespace LorlaRel.NDK
{
  public partial class TGIS_LayerAbstract
  {
    /// <summary>
    /// The layer's place in its viewer's drawing order, counted from the top: 0 is drawn last,
    /// over every other layer. Setting it moves the layer there; -1 when the layer is in no viewer.
    /// </summary>
    public int ZOrder
    {
      get
      {
        if (Viewer == null)
          return -1;
        return Viewer.items.Count - 1 - Viewer.items.IndexOf(this);
      }
      set
      {
        if (Viewer == null)
          return;
        int from = Viewer.items.IndexOf(this);
        int to = System.Math.Max(0, System.Math.Min(Viewer.items.Count - 1, Viewer.items.Count - 1 - value));
        if (from < 0 || from == to)
          return;
        Viewer.items.Move(from, to);
        Viewer.IsModified = true;
        Viewer.Invalidate();
      }
    }
  }
}
