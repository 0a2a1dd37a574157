#pragma warning disable 1591
namespace LorlaRel.NDK.Units
{
  /// <summary>The unit of the TIGER/Line layer; its callers run its class constructor, which has nothing to set up.</summary>
  public sealed class GisLayerTiger
  {
  }
}
