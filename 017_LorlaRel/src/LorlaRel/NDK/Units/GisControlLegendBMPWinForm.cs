#pragma warning disable 1591
namespace LorlaRel.NDK.Units
{
  /// <summary>The unit of the legend's bitmap symbol dialog form; its callers run its class constructor, which has nothing to set up.</summary>
  public sealed class GisControlLegendBMPWinForm
  {
  }
}
