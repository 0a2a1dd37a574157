#pragma warning disable 1591
namespace LorlaRel.NDK.Units
{
  /// <summary>The unit of the kernel's XML and SAX handling (T_SaxHandler); its callers run its class constructor, which has nothing to set up.</summary>
  public sealed class GisXML
  {
  }
}
