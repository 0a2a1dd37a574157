using System;
using System.Collections.Generic;

namespace LorlaRel.NDK
{
  /// <summary>
  ///   Stack of integers (an R-tree page's stack of page numbers, TGIS_RTreePage.Stack).
  /// </summary>
  [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisRTree")]
  public class TGIS_StackInteger : IDisposable
  {
    private readonly Stack<int> items = new Stack<int>();

    /// <summary>
    ///   Number of values on the stack.
    /// </summary>
    public int Count
    {
      get { return items.Count; }
    }

    /// <inheritdoc/>
    public void Dispose()
    {
      items.Clear();
    }
  }
}
