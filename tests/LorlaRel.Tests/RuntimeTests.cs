using System.Collections.Generic;
using Elrevia.Vcl;
using LorlaRel.NDK;
using Xunit;

namespace LorlaRel.Tests
{
  /// <summary>The kernel's own runtime: the query parser of a layer's FindFirst and the BCD arithmetic of database fields.</summary>
  public class RuntimeTests
  {
    private static List<int> found(TGIS_LayerVector _layer, string _query)
    {
      List<int> numbers = new List<int>();
      for (TGIS_Shape shp = _layer.FindFirst(_layer.Extent, _query, null, "", true); shp != null; shp = _layer.FindNext())
        numbers.Add(System.Convert.ToInt32(shp.GetField("NumPonto")));
      numbers.Sort();
      return numbers;
    }

    [Fact]
    public void InListTakesNegativeItemsAndAComputedTestedValue()
    {
      TGIS_LayerVector layer = Network.Nodes("AcqPto01");
      Network.AddNode(layer, 300010, 7000010, 1, 1);
      Network.AddNode(layer, 300020, 7000020, 2, 0);
      Network.AddNode(layer, 300030, 7000030, 3, 1);
      layer.SaveAll();

      Assert.Equal(new[] { 2, 3 }, found(layer, "NumPonto IN (2, -1, 3)"));
      Assert.Equal(new[] { 1, 3 }, found(layer, "NumPonto - 4 IN (-3, -1)"));
    }

    [Fact]
    public void BcdDividesWithABorrowDividesWholeAndTakesSmallDoubles()
    {
      Assert.Equal(0.25, (double)((TBcd)1 / (TBcd)4));
      Assert.Equal(2, TBcd.op_IntDivide((TBcd)10, (TBcd)4));
      Assert.Equal(1e-20, (double)(TBcd)1e-20);
    }
  }
}
