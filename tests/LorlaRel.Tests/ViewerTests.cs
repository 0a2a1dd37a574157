using System;
using System.Windows.Forms;
using LorlaRel.NDK;
using Xunit;

namespace LorlaRel.Tests
{
  /// <summary>The main window's viewer (ttkvwGis): a TGIS_ViewerWnd on a form, run under Xvfb.</summary>
  public class ViewerTests
  {
    private static void assertCentredOn(TGIS_Extent _visible, double _x, double _y, double _tol)
    {
      Assert.InRange((_visible.XMin + _visible.XMax) / 2, _x - _tol, _x + _tol);
      Assert.InRange((_visible.YMin + _visible.YMax) / 2, _y - _tol, _y + _tol);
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
  }
}
