namespace LorlaRel.NDK
{
  public partial class TGIS_ControlLegendForm
  {
    // The layer whose properties the dialog edits.
    internal TGIS_LayerAbstract layer;

    // Working copy of the layer's params list: the dialog edits it and copies it back to the
    // layer on OK or Apply (layer.ParamsList.Assign), and frees it when it is disposed.
    internal TGIS_ParamsList paramsList;

    // The selected section of paramsList when the layer is a vector layer, else null.
    internal TGIS_ParamsSectionVector Params;
  }
}
