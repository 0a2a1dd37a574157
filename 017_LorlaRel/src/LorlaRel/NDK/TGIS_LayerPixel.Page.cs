namespace LorlaRel.NDK
{
  public partial class TGIS_LayerPixel
  {
    /// <summary>Page of a multi-page image that the layer has loaded (setupParams compares it with the parameters' page).</summary>
    protected internal int FCurrentPage;

    /// <summary>Band shown as a grid (1-based; 0 none), as setupParams took it from the parameters.</summary>
    protected internal int GridBand;

    /// <summary>Makes _page the page the layer reads.</summary>
    protected internal virtual void setPage(int _page)
    {
      FCurrentPage = _page;
    }
  }
}
