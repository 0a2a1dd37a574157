#pragma warning disable 1591
namespace LorlaRel.NDK.Units
{
  /// <summary>The unit of the DEM layer (TGIS_LayerDEM); its callers run its class constructor, which has nothing to set up.</summary>
  public sealed class GisLayerDEM
  {
  }
}
