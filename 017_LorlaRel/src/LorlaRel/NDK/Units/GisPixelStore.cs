#pragma warning disable 1591
namespace LorlaRel.NDK.Units
{
  /// <summary>The unit of the pixel store (TGIS_PixelStore); its callers run its class constructor, which has nothing to set up.</summary>
  public sealed class GisPixelStore
  {
  }
}
