using System;
using System.IO;
using Elrevia.Vcl;
using LorlaRel.NDK;
using Xunit;

namespace LorlaRel.Tests
{
  /// <summary>The layer export (tsmnuAcqLayExporta) and the layer import (tsmnuAcqLayImp) of the main window.</summary>
  public class ShapefileTests : IDisposable
  {
    private readonly string dir = Path.Combine(Path.GetTempPath(), "LorlaRel.Tests." + Guid.NewGuid().ToString("N"));

    public ShapefileTests() { Directory.CreateDirectory(dir); }

    public void Dispose() { Directory.Delete(dir, true); }

    [Fact]
    public void ExportWritesTheGeometryFileAndStopsAtTheDbfHiddenString()
    {
      TGIS_LayerVector source = Network.Nodes("AcqPto01");
      Network.AddNode(source, 300000, 7000000, 1, 0);
      Network.AddNode(source, 310000, 7010000, 2, 1);
      source.SaveAll();
      string path = Path.Combine(dir, "rede.shp");

      TGIS_LayerSHP export = new TGIS_LayerSHP();
      export.Path = path;
      export.Name = "LayTemp";
      // The DBF record writer and the DBF field reader take strings from cs.akt, the kernel's
      // hidden-string decoder that is not in these sources: the round trip stops there.
      NotSupportedException stop = Assert.Throws<NotSupportedException>(
        () => export.ImportLayer(source, source.Extent, TGIS_ShapeType.Unknown, "", false));
      Assert.Contains("cs.akt", stop.Message);

      // What is written before that point: the .shp file with a point header and the first node.
      TGIS_FileSHP shp = new TGIS_FileSHP(path, false, null, null);
      try
      {
        shp.ReadHeader();
        Assert.Equal(1, shp.ShapeType);
        TGIS_Extent ext = shp.Extent;
        Assert.Equal(300000, ext.XMin);
        Assert.Equal(7000000, ext.YMin);
      }
      finally { shp.Dispose(); }

      TGIS_LayerSHP back = new TGIS_LayerSHP();
      back.Path = path;
      Assert.Throws<NotSupportedException>(() => back.Open());
    }

    [Fact]
    public void AddingALayerWhoseFileIsMissingFailsAndLeavesTheViewerEmpty()
    {
      using (TGIS_ViewerWnd viewer = new TGIS_ViewerWnd())
      {
        TGIS_LayerSHP layer = new TGIS_LayerSHP();
        layer.Path = Path.Combine(dir, "ausente.shp");
        layer.Name = "ausente";

        Assert.Throws<EFOpenError>(() => viewer.Add(layer));
        Assert.Equal(0, viewer.Items.Count);
        Assert.Null(viewer.Get("ausente"));
      }
    }
  }
}
