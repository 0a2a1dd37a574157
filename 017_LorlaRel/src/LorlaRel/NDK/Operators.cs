#pragma warning disable 1591

namespace LorlaRel.NDK
{
  /// <summary>
  ///   String comparison as the kernel's Delphi strings make it: a null string is the empty one.
  /// </summary>
  internal static class Operators
  {
    public static bool StringNotEquals(string _left, string _right)
    {
      return !string.Equals(_left ?? "", _right ?? "", System.StringComparison.Ordinal);
    }
  }
}
