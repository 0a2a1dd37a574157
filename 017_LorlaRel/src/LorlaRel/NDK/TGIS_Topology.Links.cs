namespace LorlaRel.NDK
{
  using Objects;

  public partial class TGIS_Topology
  {
    /// <summary>
    ///   True when e stands in the Child ring of coincident vertices that c belongs to.
    /// </summary>
    private static bool AreLinked(
      [System.Runtime.InteropServices.In] DelphiObject c,
      [System.Runtime.InteropServices.In] DelphiObject e)
    {
      DelphiObject node = c.Child;
      while (node != null && !object.Equals(node, c))
      {
        if (object.Equals(node, e))
          return true;
        node = node.Child;
      }
      return false;
    }
  }
}
