/*
 * Each test writes a two-node point layer into a per-test temporary folder as a shapefile through
 * ImportLayer, then reads it with a new TGIS_LayerSHP to check the stored points and fields, a
 * field change written by SaveAll, a lookup by uid after the .shx is deleted, and the .dbf opened
 * on its own. The folder is created in the constructor and deleted with everything in it by
 * Dispose. xUnit makes a new instance for each test, so no test sees another test's files. The
 * last test adds a layer whose file does not exist to a viewer.
 */
using System;
using System.IO;
using Elrevia.Vcl;
using LorlaRel.NDK;
using Xunit;

namespace LorlaRel.Tests
{
  /// <summary>The layer export (tsmnuAcqLayExporta) and the layer import (tsmnuAcqLayImp) of the main window, also of a shapefile that comes without its index file.</summary>
  public class ShapefileTests : IDisposable
  {
    private readonly string dir = Path.Combine(Path.GetTempPath(), "LorlaRel.Tests." + Guid.NewGuid().ToString("N"));

    public ShapefileTests() { Directory.CreateDirectory(dir); }

    public void Dispose() { Directory.Delete(dir, true); }

    // Two nodes exported as the layer export does it (ImportLayer of the chosen layer), opened again.
    private TGIS_LayerSHP exportedAndOpened()
    {
      TGIS_LayerVector source = Network.Nodes("AcqPto01");
      Network.AddNode(source, 300000, 7000000, 1, 0);
      Network.AddNode(source, 310000, 7010000, 2, 1);
      source.SaveAll();
      string path = Path.Combine(dir, "rede.shp");

      TGIS_LayerSHP export = new TGIS_LayerSHP();
      export.Path = path;
      export.Name = "LayTemp";
      // ImportLayer copies the source within its whole extent into the file at path; the export
      // layer is never opened, so the file is read back through a second layer.
      export.ImportLayer(source, source.Extent, TGIS_ShapeType.Unknown, "", false);

      TGIS_LayerSHP back = new TGIS_LayerSHP();
      back.Path = path;
      back.Open();
      return back;
    }

    [Fact]
    public void ExportWritesTheShapefileAndOpenReadsItsPointsAndFieldsBack()
    {
      TGIS_LayerSHP back = exportedAndOpened();
      // Three fields, as Network.Nodes declares them: Nome, NumPonto and Marcado.
      Assert.Equal(3, back.Fields.Count);
      Assert.Equal(300000, back.Extent.XMin);
      Assert.Equal(7010000, back.Extent.YMax);
      TGIS_Shape shp = back.FindFirst(back.Extent);
      Assert.Equal(TGIS_ShapeType.Point, shp.ShapeType);
      // AddNode names each node "No_" plus its uid, so the first node read back has uid 1.
      Assert.Equal("No_1", shp.GetField("Nome"));
      Assert.Equal(1, Convert.ToInt32(shp.GetField("NumPonto")));
      shp = back.FindNext();
      Assert.Equal(310000, shp.GetPoint(0, 0).X);
      Assert.Equal(1, Convert.ToInt32(shp.GetField("Marcado")));
      Assert.Null(back.FindNext());
    }

    [Fact]
    public void MarkingANodeOfAShapefileLayerIsWrittenBySaveAll()
    {
      // As the node marking of the main window: MakeEditable, SetField, the layer's SaveAll.
      TGIS_LayerSHP layer = exportedAndOpened();
      // The change goes on the shape that MakeEditable returns, and SaveAll on that shape's layer
      // writes it to the file.
      TGIS_Shape shp = layer.GetShape(1).MakeEditable();
      shp.SetField("Marcado", 1);
      shp.Layer.SaveAll();

      TGIS_LayerSHP back = new TGIS_LayerSHP();
      back.Path = layer.Path;
      back.Open();
      Assert.Equal(1, Convert.ToInt32(back.GetShape(1).GetField("Marcado")));
      // The two nodes keep uids 1 and 2 after the save, so the last uid is still 2.
      Assert.Equal(2, back.GetLastUid());
    }

    [Fact]
    public void AShapeOfALayerWithoutItsIndexFileIsFoundByItsUid()
    {
      // Without the .shx, GetShape reads the records in turn, over the whole layer.
      string path = exportedAndOpened().Path;
      File.Delete(Path.ChangeExtension(path, ".shx"));
      TGIS_LayerSHP back = new TGIS_LayerSHP();
      back.Path = path;
      back.Open();
      Assert.Equal(310000, back.GetShape(2).GetPoint(0, 0).X);
    }

    [Fact]
    public void TheDbfOfAShapefileIsReadAlsoWithoutALayerToTakeItsFields()
    {
      string dbf = Path.ChangeExtension(exportedAndOpened().Path, ".dbf");
      new TGIS_FileDBF(dbf, null, false, null, null).Dispose();
    }

    [Fact]
    public void AddingALayerWhoseFileIsMissingFailsAndLeavesTheViewerEmpty()
    {
      using (TGIS_ViewerWnd viewer = new TGIS_ViewerWnd())
      {
        TGIS_LayerSHP layer = new TGIS_LayerSHP();
        layer.Path = Path.Combine(dir, "ausente.shp");
        layer.Name = "ausente";

        // Add raises EFOpenError and the viewer keeps no item and no name for the layer.
        Assert.Throws<EFOpenError>(() => viewer.Add(layer));
        Assert.Equal(0, viewer.Items.Count);
        Assert.Null(viewer.Get("ausente"));
      }
    }
  }
}
