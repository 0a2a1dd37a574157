namespace LorlaRel.NDK
{
  public partial class TGIS_ControlLegendForm
  {
    // The preview viewer: created in the designer code as __TGIS_ViewerWnd1 and used by the
    // form's code as previewViewer.
    internal TGIS_ViewerWnd __TGIS_ViewerWnd1;

    internal TGIS_ViewerWnd previewViewer { get { return __TGIS_ViewerWnd1; } }
  }
}
