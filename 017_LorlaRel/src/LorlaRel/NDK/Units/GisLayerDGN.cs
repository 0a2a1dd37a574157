#pragma warning disable 1591
namespace LorlaRel.NDK.Units
{
  /// <summary>The unit of the DGN layer (its storage reader and layer handle); its callers run its class constructor, which has nothing to set up.</summary>
  public sealed class GisLayerDGN
  {
  }
}
