namespace LorlaRel.NDK.Units
{
  /// <summary>
  /// Unit of the utility functions: the empty optional parameter passed to the ADO calls.
  /// </summary>
  public sealed class GisUtils
  {
    /// <summary>Optional COM parameter left out (the ADO unit's EmptyParam).</summary>
    public static object EmptyParam = Elrevia.Vcl.Units.ADODB.EmptyParam ;
  }
}
