namespace LorlaRel.NDK
{
  public partial class TGIS_LayerAbstract
  {
    /// <summary>
    ///   When set, the layer's parameters are read from its configuration (.ini) file; a layer that
    ///   builds its own parameters (a CADRG sheet set) clears it.
    /// </summary>
    public bool UseConfig { get; set; } = true;
  }
}
