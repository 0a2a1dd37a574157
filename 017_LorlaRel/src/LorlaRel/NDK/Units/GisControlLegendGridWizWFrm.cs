#pragma warning disable 1591
namespace LorlaRel.NDK.Units
{
  /// <summary>The unit of the legend's grid wizard form (TGIS_ControlLegendGridWiz); its callers run its class constructor, which has nothing to set up.</summary>
  public sealed class GisControlLegendGridWizWFrm
  {
  }
}
