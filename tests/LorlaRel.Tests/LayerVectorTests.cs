using System.Collections.Generic;
using LorlaRel.NDK;
using Xunit;

namespace LorlaRel.Tests
{
  public class LayerVectorTests
  {
    // Two nodes inside the 0..50 square, one far outside, and a link that leaves the square.
    private static TGIS_LayerVector network()
    {
      TGIS_LayerVector layer = Network.Nodes("AcqPto01");
      Network.AddNode(layer, 10, 10, 1, 1);
      Network.AddNode(layer, 20, 20, 2, 0);
      Network.AddNode(layer, 90, 90, 3, 1);
      TGIS_Shape link = layer.CreateShape(TGIS_ShapeType.Arc);
      link.Lock(TGIS_Lock.Extent);
      link.AddPart();
      link.AddPoint(TGIS_Utils.GisPoint(30, 30));
      link.AddPoint(TGIS_Utils.GisPoint(80, 30));
      link.SetField("NumPonto", 4);
      link.Unlock();
      layer.SaveAll(); // as AcqTracaRede does after each edit
      return layer;
    }

    private static List<int> numbers(TGIS_LayerVector _layer, TGIS_Shape _first)
    {
      List<int> found = new List<int>();
      for (TGIS_Shape shp = _first; shp != null; shp = _layer.FindNext())
        found.Add(System.Convert.ToInt32(shp.GetField("NumPonto")));
      found.Sort();
      return found;
    }

    [Fact(Skip = Network.HiddenStrings)]
    public void ShapesComeBackByExtentAndWholeLayerExtent()
    {
      TGIS_LayerVector layer = network();

      Assert.Equal(new[] { 1, 2, 4 }, numbers(layer, layer.FindFirst(TGIS_Utils.GisExtent(0, 0, 50, 50))));
      Assert.Equal(new[] { 1, 2, 3, 4 }, numbers(layer, layer.FindFirst(layer.Extent)));
      Assert.Equal(10, layer.Extent.XMin);
      Assert.Equal(90, layer.Extent.YMax);
    }

    [Fact(Skip = Network.HiddenStrings)]
    public void SelectionRectangleWithContainsRelationLeavesOutTheCrossingLink()
    {
      // As the rectangle selection of AcqFuncoesGis: a polygon on its own layer, then
      // FindFirst(rect.Extent, "", rect, "T*****FF*", True) on the chosen layer.
      TGIS_LayerVector layer = network();
      TGIS_LayerVector layRet = new TGIS_LayerVector();
      layRet.Name = "LayRet";
      layRet.HideFromLegend = true;
      TGIS_ShapePolygon rect = (TGIS_ShapePolygon)layRet.CreateShape(TGIS_ShapeType.Polygon);
      rect.Lock(TGIS_Lock.Extent);
      rect.AddPart();
      rect.AddPoint(TGIS_Utils.GisPoint(0, 0));
      rect.AddPoint(TGIS_Utils.GisPoint(50, 0));
      rect.AddPoint(TGIS_Utils.GisPoint(50, 50));
      rect.AddPoint(TGIS_Utils.GisPoint(0, 50));
      rect.Unlock();

      Assert.Equal(new[] { 1, 2 }, numbers(layer, layer.FindFirst(rect.Extent, "", rect, "T*****FF*", true)));
    }

    [Fact(Skip = Network.HiddenStrings)]
    public void QueryOnAFieldValueReturnsOnlyTheMarkedNodes()
    {
      // The query text is the one the program gives its layers' sections ("Marcado = 1").
      TGIS_LayerVector layer = network();

      Assert.Equal(new[] { 1, 3 }, numbers(layer, layer.FindFirst(layer.Extent, "Marcado = 1", null, "", true)));
    }
  }
}
