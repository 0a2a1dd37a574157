#pragma warning disable 1591
namespace LorlaRel.NDK.Units
{
  /// <summary>The unit of the address matching that geocoding uses (GisGeocoding); its callers run its class constructor, which has nothing to set up.</summary>
  public sealed class GisAddressMatching
  {
  }
}
