using System;
using System.Windows.Forms;
using LorlaRel.NDK;
using Xunit;

// The grid wizard test runs a modal window: test classes can't run side by side with it.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace LorlaRel.Tests
{
  /// <summary>The main window's viewer (ttkvwGis): a TGIS_ViewerWnd on a form, its project saved as a file, the fonts it writes with, and the legend's grid and vector wizards, run under Xvfb.</summary>
  public class ViewerTests
  {
    private static void assertCentredOn(TGIS_Extent _visible, double _x, double _y, double _tol)
    {
      Assert.InRange((_visible.XMin + _visible.XMax) / 2, _x - _tol, _x + _tol);
      Assert.InRange((_visible.YMin + _visible.YMax) / 2, _y - _tol, _y + _tol);
    }

    private class Grid : TGIS_LayerPixel
    {
      public Grid() { FIsGridImage = true; FMinZ = 0; FMaxZ = 100; }
    }

    [Fact]
    public void ApplyInTheGridWizardBuildsColouredZonesLabelledAtEachLegendStep()
    {
      // The button texts that a loaded localization gives; the wizard takes the '&' off two of them.
      if (LorlaRel.NDK.Units.GisResource.GIS_RS_BTN_NEXT == null) LorlaRel.NDK.Units.GisResource.GIS_RS_BTN_NEXT = "&Next";
      if (LorlaRel.NDK.Units.GisResource.GIS_RS_BTN_PREVIOUS == null) LorlaRel.NDK.Units.GisResource.GIS_RS_BTN_PREVIOUS = "&Previous";
      TGIS_ParamsSectionPixel section = new TGIS_ParamsSectionPixel();
      using (TGIS_ControlLegendGridWiz wizard = new TGIS_ControlLegendGridWiz())
      {
        // Apply is pressed once the wizard shows; a failure closes it rather than leave it open.
        Exception failure = null;
        wizard.Shown += (_s, _e) => { try { wizard.AcceptButton.PerformClick(); } catch (Exception ex) { failure = ex; wizard.Close(); } };
        DialogResult result = wizard.Execute(new Grid(), section, null);
        Assert.Null(failure);
        Assert.Equal(DialogResult.OK, result);
      }
      // Heights 0 to 100: steps of 1, a label every 10; a zone is "min,max,colour[,label]".
      Elrevia.Vcl.TStringList zones = section.Pixel.AltitudeMapZones;
      Assert.Equal("0,1," + LorlaRel.NDK.Units.GisParams.ConstructParamColor(Elrevia.Vcl.TColor.clBlue) + ",0", zones.get_Strings(0));
      Assert.Equal(3, zones.get_Strings(1).Split(',').Length);
      Assert.Equal(4, zones.get_Strings(9).Split(',').Length);
    }

    [Fact]
    public void TickingTheAverageInTheVectorWizardShowsItsValueToEdit()
    {
      if (LorlaRel.NDK.Units.GisResource.GIS_RS_BTN_NEXT == null) LorlaRel.NDK.Units.GisResource.GIS_RS_BTN_NEXT = "&Next";
      if (LorlaRel.NDK.Units.GisResource.GIS_RS_BTN_PREVIOUS == null) LorlaRel.NDK.Units.GisResource.GIS_RS_BTN_PREVIOUS = "&Previous";
      TGIS_LayerVector layer = Network.Nodes("AcqPto01");
      Network.AddNode(layer, 0, 0, 1, 0);
      Network.AddNode(layer, 10, 10, 3, 0);
      bool shown = false;
      Exception failure = null;
      using (TGIS_ControlLegendVectorWiz wizard = new TGIS_ControlLegendVectorWiz())
      {
        Func<string, Control> control = _name => (Control)typeof(TGIS_ControlLegendVectorWiz)
          .GetField(_name, System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(wizard);
        // A numeric field takes the wizard to continuous values, where the average is ticked.
        wizard.Shown += (_s, _e) =>
        {
          try
          {
            control("cbField").Text = "NumPonto";
            ((Button)control("btnNext")).PerformClick();
            ((CheckBox)control("chkAvg")).Checked = true;
            shown = control("seAvg").Visible;
          }
          catch (Exception ex) { failure = ex; }
          wizard.Close();
        };
        wizard.Execute(layer, TGIS_ShapeType.Point, new TGIS_ParamsList(), null);
      }
      Assert.Null(failure);
      Assert.True(shown);
    }

    [Fact]
    public void AddedLayerIsShownWholeThenZoomAndVisibleExtentMoveTheView()
    {
      using (Form form = new Form())
      {
        TGIS_ViewerWnd viewer = new TGIS_ViewerWnd();
        viewer.BigExtentMargin = -10; // as ttkvwGis in frmPrincipal's designer: the full view leaves 10% of the window free
        viewer.SetBounds(0, 0, 400, 300);
        form.ClientSize = new System.Drawing.Size(400, 300);
        form.Controls.Add(viewer);
        form.Show();

        // 1000 x 500 map units, centred on (1500, 750).
        TGIS_LayerVector layer = Network.Nodes("AcqPto01");
        Network.AddNode(layer, 1000, 500, 1, 0);
        Network.AddNode(layer, 2000, 1000, 2, 0);
        viewer.Add(layer);
        viewer.Update();
        viewer.FullExtent();

        int cw = viewer.ClientWidth, ch = viewer.ClientHeight;
        double zoom = Math.Min(Math.Round(0.9 * cw) / 1000.0, Math.Round(0.9 * ch) / 500.0);
        Assert.Equal(zoom, viewer.Zoom, 9);
        TGIS_Extent full = viewer.VisibleExtent;
        double pixel = 1 / zoom;
        Assert.True(full.XMin <= 1000 + pixel && full.XMax >= 2000 - pixel, "x range of the full view");
        Assert.True(full.YMin <= 500 + pixel && full.YMax >= 1000 - pixel, "y range of the full view");
        assertCentredOn(full, 1500, 750, pixel);

        // Zooming in by two halves the visible width about the same centre.
        viewer.Zoom = 2 * zoom;
        TGIS_Extent zoomed = viewer.VisibleExtent;
        Assert.InRange(zoomed.XMax - zoomed.XMin, (full.XMax - full.XMin) / 2 - pixel, (full.XMax - full.XMin) / 2 + pixel);
        assertCentredOn(zoomed, 1500, 750, pixel);

        // As the mini map is set from the main view: the given extent becomes the visible one.
        viewer.VisibleExtent = TGIS_Utils.GisExtent(1000, 500, 1200, 600);
        TGIS_Extent part = viewer.VisibleExtent;
        Assert.Equal(Math.Min(cw / 200.0, ch / 100.0), viewer.Zoom, 9);
        assertCentredOn(part, 1100, 550, 1 / viewer.Zoom);
        form.Close();
      }
    }

    [Fact]
    public void SavingTheProjectWhereItCannotBeWrittenFailsAndKeepsItUnsaved()
    {
      string dir = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "LorlaRel.Tests." + Guid.NewGuid().ToString("N"));
      System.IO.Directory.CreateDirectory(dir);
      try
      {
        TGIS_ViewerWnd viewer = new TGIS_ViewerWnd();
        viewer.Add(Network.Nodes("AcqPto01"));
        // As the program's Save As: a new file in a folder that exists is written.
        viewer.SaveProjectAs(System.IO.Path.Combine(dir, "a.ttkgp"), true);
        Assert.True(System.IO.File.Exists(System.IO.Path.Combine(dir, "a.ttkgp")));
        // A folder that does not exist: the caller hears of it and the change stays to be saved.
        viewer.Add(Network.Nodes("AcqPto02"));
        Assert.ThrowsAny<Exception>(() => viewer.SaveProjectAs(System.IO.Path.Combine(dir, "none", "b.ttkgp"), true));
        Assert.True(viewer.MustSave());
      }
      finally
      {
        System.IO.Directory.Delete(dir, true);
      }
    }

    [Fact]
    public void AFreedFontGivesUpItsSharedDataAndItsHandle()
    {
      Elrevia.Vcl.TFont font = new Elrevia.Vcl.TFont();
      font.Name = "LorlaRel.Tests " + Guid.NewGuid().ToString("N");
      Elrevia.Vcl.TFontData data = (Elrevia.Vcl.TFontData)typeof(Elrevia.Vcl.TGraphicsObject)
        .GetField("FData", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(font);
      Assert.NotEqual(IntPtr.Zero, font.Handle);
      // The only font with this name: once it is freed, nothing uses the data or its handle.
      font.Dispose();
      Assert.Equal(0, data.RefCount);
      Assert.Equal(IntPtr.Zero, data.Handle);
    }
  }
}
