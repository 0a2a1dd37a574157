#pragma warning disable 1591
namespace LorlaRel.NDK.Units
{
  /// <summary>The unit of the DBF file class (TGIS_FileDBF); its class constructor has nothing to set up.</summary>
  public sealed class GisFileDBF
  {
  }
}
