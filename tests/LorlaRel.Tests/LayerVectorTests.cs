using System.Collections.Generic;
using System.IO;
using System.Reflection;
using LorlaRel.NDK;
using Xunit;

namespace LorlaRel.Tests
{
  /// <summary>Vector layers: shapes found by extent, by a relation and by a field query, the 80-column records a GDF layer reads and its disposal after a failed open, the linetype table a DXF layer reads, an SDE layer's dialect synonyms, a route over a layer's links, and the busy report of a layer's data table.</summary>
  public class LayerVectorTests
  {
    // Map coordinates (UTM metres) as the program's networks have them: the square and points below are offsets from (X0, Y0).
    private const double X0 = 300000, Y0 = 7000000;

    // Two nodes inside the 0..50 square, one far outside, and a link that leaves the square.
    private static TGIS_LayerVector network()
    {
      TGIS_LayerVector layer = Network.Nodes("AcqPto01");
      Network.AddNode(layer, X0 + 10, Y0 + 10, 1, 1);
      Network.AddNode(layer, X0 + 20, Y0 + 20, 2, 0);
      Network.AddNode(layer, X0 + 90, Y0 + 90, 3, 1);
      TGIS_Shape link = layer.CreateShape(TGIS_ShapeType.Arc);
      link.Lock(TGIS_Lock.Extent);
      link.AddPart();
      link.AddPoint(TGIS_Utils.GisPoint(X0 + 30, Y0 + 30));
      link.AddPoint(TGIS_Utils.GisPoint(X0 + 80, Y0 + 30));
      link.SetField("NumPonto", 4);
      link.Unlock();
      layer.SaveAll(); // as AcqTracaRede does after each edit
      return layer;
    }

    private static void addLink(TGIS_LayerVector _layer, double _x1, double _y1, double _x2, double _y2)
    {
      TGIS_Shape link = _layer.CreateShape(TGIS_ShapeType.Arc);
      link.Lock(TGIS_Lock.Extent);
      link.AddPart();
      link.AddPoint(TGIS_Utils.GisPoint(X0 + _x1, Y0 + _y1));
      link.AddPoint(TGIS_Utils.GisPoint(X0 + _x2, Y0 + _y2));
      link.Unlock();
    }

    private static List<int> numbers(TGIS_LayerVector _layer, TGIS_Shape _first)
    {
      List<int> found = new List<int>();
      for (TGIS_Shape shp = _first; shp != null; shp = _layer.FindNext())
        found.Add(System.Convert.ToInt32(shp.GetField("NumPonto")));
      found.Sort();
      return found;
    }

    [Fact]
    public void ShapesComeBackByExtentAndWholeLayerExtent()
    {
      TGIS_LayerVector layer = network();

      Assert.Equal(new[] { 1, 2, 4 }, numbers(layer, layer.FindFirst(TGIS_Utils.GisExtent(X0, Y0, X0 + 50, Y0 + 50))));
      Assert.Equal(new[] { 1, 2, 3, 4 }, numbers(layer, layer.FindFirst(layer.Extent)));
      Assert.Equal(X0 + 10, layer.Extent.XMin);
      Assert.Equal(Y0 + 90, layer.Extent.YMax);
    }

    [Fact]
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
      rect.AddPoint(TGIS_Utils.GisPoint(X0 + 0, Y0 + 0));
      rect.AddPoint(TGIS_Utils.GisPoint(X0 + 50, Y0 + 0));
      rect.AddPoint(TGIS_Utils.GisPoint(X0 + 50, Y0 + 50));
      rect.AddPoint(TGIS_Utils.GisPoint(X0 + 0, Y0 + 50));
      rect.Unlock();

      Assert.Equal(new[] { 1, 2 }, numbers(layer, layer.FindFirst(rect.Extent, "", rect, "T*****FF*", true)));
      // The next selection frees the scope of the last one (its topology and contour bitmap).
      Assert.Equal(new[] { 1, 2 }, numbers(layer, layer.FindFirst(rect.Extent, "", rect, "T*****FF*", true)));
    }

    [Fact]
    public void QueryOnAFieldValueReturnsOnlyTheMarkedNodes()
    {
      // The query text is the one the program gives its layers' sections ("Marcado = 1").
      TGIS_LayerVector layer = network();

      Assert.Equal(new[] { 1, 3 }, numbers(layer, layer.FindFirst(layer.Extent, "Marcado = 1", null, "", true)));
    }

    [Fact]
    public void ALinkDrawnAfterTheRouteMapWasLoadedJoinsItOnUpdate()
    {
      // The links layer is on a viewer; the route map is loaded from it, then one more link is drawn.
      TGIS_ViewerWnd viewer = new TGIS_ViewerWnd();
      TGIS_LayerVector layer = Network.Nodes("AcqTrecho");
      viewer.Add(layer);
      addLink(layer, 0, 0, 100, 0);
      TGIS_ShortestPath route = new TGIS_ShortestPath(viewer);
      route.LoadTheData(layer);
      addLink(layer, 100, 0, 100, 100);
      route.UpdateTheData();

      // The route from the first link's start to the new link's end takes both.
      route.StartPos(TGIS_Utils.GisPoint(X0, Y0), 1);
      route.StopPos(TGIS_Utils.GisPoint(X0 + 100, Y0 + 100), 1);
      Assert.Equal(2, route.ItemsCount);
      Assert.Equal(200, route.TotalCost, 6);
    }

    [Fact]
    public void LinkEndsGivenTheSameNodeIdShareOneRouteNodeThatARouteCanStartAt()
    {
      TGIS_LayerVector layer = Network.Nodes("AcqTrecho");
      addLink(layer, 0, 0, 100, 0);
      TGIS_ShortestPath route = new TGIS_ShortestPath(null);
      route.LoadTheData(layer);

      // As AddLink asks for the node of a link end that carries node id 7.
      BindingFlags inner = BindingFlags.NonPublic | BindingFlags.Instance;
      MethodInfo node = typeof(TGIS_ShortestPath).GetMethod("FindOrCreateNode", inner);
      object first = node.Invoke(route, new object[] { TGIS_Utils.GisPoint(X0, Y0 + 50), 7 });
      Assert.Same(first, node.Invoke(route, new object[] { TGIS_Utils.GisPoint(X0 + 100, Y0 + 50), 7 }));
      route.StartPos(TGIS_Utils.GisPoint(X0, Y0 + 50), 1);
      Assert.Same(first, typeof(TGIS_ShortestPath).GetField("startNode", inner).GetValue(route));
    }

    [Fact]
    public void ADataTableReportsAnAbortItsBusyHandlerAsksFor()
    {
      // As LoadRecords reports its progress while loading, and stops on a true result.
      TGIS_DataTable table = new TGIS_DataTable();
      table.OnBusy += (_sender, _e) => _e.Abort = true;
      BindingFlags inner = BindingFlags.NonPublic | BindingFlags.Instance;
      typeof(TGIS_DataTable).GetMethod("BeginBusy", inner).Invoke(table, null);

      Assert.True((bool)typeof(TGIS_DataTable).GetMethod("ReportProgress", inner).Invoke(table, new object[] { 1000, 2000 }));
    }

    [Fact]
    public void ADxfLinetypeWhoseDescriptionStartsWithAnEmptyQuotedWordIsReadWithTheTables()
    {
      string path = Path.Combine(Path.GetTempPath(), "LorlaRel.Tests." + System.Guid.NewGuid().ToString("N") + ".dxf");
      File.WriteAllText(path, string.Join("\n", "0", "TABLE", "2", "LTYPE", "0", "LTYPE", "2", "TRACO", "3", "\"\" __ __",
        "73", "2", "49", "0.5", "49", "-0.25", "0", "ENDTAB", "0", "ENDSEC", "0", "EOF") + "\n");
      try
      {
        // The tables section as setUp hands it to ReadTables, from its first table on.
        using (TGIS_BufferedFileStream file = new TGIS_BufferedFileStream(path, false, null, null))
        {
          TGIS_LayerDXF layer = new TGIS_LayerDXF();
          BindingFlags inner = BindingFlags.NonPublic | BindingFlags.Instance;
          typeof(TGIS_LayerDXF).GetField("FileReader", inner).SetValue(layer, file);
          typeof(TGIS_LayerDXF).GetMethod("ReadTables", inner).Invoke(layer, null);
          Assert.Equal(0, ((Elrevia.Vcl.TStringList)typeof(TGIS_LayerDXF).GetField("filters", inner).GetValue(layer)).IndexOf("TRACO"));
        }
      }
      finally
      {
        File.Delete(path);
      }
    }

    [Fact]
    public void AGdfFieldGoingOnInTheNextLineIsReadWholeAndTheNextFieldFromItsOwnColumns()
    {
      // A record line has 80 columns and a '1' in column 80 when the record goes on in the next line, whose data starts in
      // column 3. Two coordinates 10 wide: the first starts in column 76, so 4 of its columns are on the first line.
      string path = Path.Combine(Path.GetTempPath(), "LorlaRel.Tests." + System.Guid.NewGuid().ToString("N") + ".gdf");
      File.WriteAllText(path, ("00345678" + "1111111111").PadRight(80) + "\r\n");
      try
      {
        using (TGIS_BufferedFileStream next = new TGIS_BufferedFileStream(path, false, null, null))
        {
          TGIS_LayerGDF gdf = new TGIS_LayerGDF();
          BindingFlags inner = BindingFlags.NonPublic | BindingFlags.Instance;
          typeof(TGIS_LayerGDF).GetField("DataStream", inner).SetValue(gdf, next);
          typeof(TGIS_LayerGDF).GetField("LineEndLength", inner).SetValue(gdf, 2);
          typeof(TGIS_LayerGDF).GetField("CurrentLine", inner).SetValue(gdf, new string(' ', 75) + "  12" + "1");
          MethodInfo readInt64 = typeof(TGIS_LayerGDF).GetMethod("ReadInt64", inner);
          object[] args = { 76, 10, -1 };

          Assert.Equal(12345678L, readInt64.Invoke(gdf, args));
          Assert.Equal(9, args[0]);
          Assert.Equal(1111111111L, readInt64.Invoke(gdf, args));
          Assert.Equal(19, args[0]);
        }
      }
      finally
      {
        File.Delete(path);
      }
    }

    [Fact]
    public void AGdfLayerWhoseFileCouldNotBeOpenedIsDisposedWithoutError()
    {
      TGIS_LayerGDF gdf = new TGIS_LayerGDF();
      gdf.Path = Path.Combine(Path.GetTempPath(), "LorlaRel.Tests." + System.Guid.NewGuid().ToString("N") + ".gdf");
      Assert.ThrowsAny<System.Exception>(() => gdf.Open());
      gdf.Dispose();
    }

    [Fact]
    public void AnSdeDialectTakesTheAllowableSynonymsAndDropsTheOthers()
    {
      // The layer's library is not here, so the layer is taken without its constructor (which loads it).
      TGIS_LayerSqlSdeAbstract sde = (TGIS_LayerSqlSdeAbstract)System.Runtime.Serialization.FormatterServices.GetUninitializedObject(typeof(TGIS_LayerSqlSdeAdo));
      BindingFlags inner = BindingFlags.NonPublic | BindingFlags.Instance;
      Elrevia.Vcl.TStringList dialect = new Elrevia.Vcl.TStringList();
      typeof(TGIS_LayerSqlSdeAbstract).GetField("FSQLDialectList", inner).SetValue(sde, dialect);
      typeof(TGIS_LayerSqlSdeAbstract).GetMethod("updateDialectListWithSynonyms", inner).Invoke(sde, new object[] { "LAYERS\r\nCOLUMNS", "OTHER=X;LAYERS=DBO.LAYERS" });
      Assert.Equal("LAYERS=DBO.LAYERS", dialect.Text.Trim());
    }
  }
}
