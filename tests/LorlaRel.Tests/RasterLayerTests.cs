using System;
using System.IO;
using LorlaRel.NDK;
using Xunit;

namespace LorlaRel.Tests
{
  /// <summary>
  ///   The kernel's raster layers opened on small files that each test writes: a BIL grid and
  ///   its header.
  /// </summary>
  public class RasterLayerTests : IDisposable
  {
    private readonly string dir = Path.Combine(Path.GetTempPath(), "LorlaRel.Tests." + Guid.NewGuid().ToString("N"));

    public RasterLayerTests() { Directory.CreateDirectory(dir); }

    public void Dispose() { Directory.Delete(dir, true); }

    // A one-band 8-bit grid of 3 x 2 cells, 10 by 5 map units each, upper left at (100, 200).
    private TGIS_LayerBIL openBil()
    {
      string bil = Path.Combine(dir, "grid.bil");
      File.WriteAllBytes(bil, new byte[] { 1, 2, 3, 4, 5, 6 });
      File.WriteAllText(Path.Combine(dir, "grid.hdr"),
        "BYTEORDER I\r\nLAYOUT BIL\r\nNROWS 2\r\nNCOLS 3\r\nNBANDS 1\r\nNBITS 8\r\n" +
        "ULXMAP 100\r\nULYMAP 200\r\nXDIM 10\r\nYDIM 5\r\n");
      TGIS_LayerBIL layer = new TGIS_LayerBIL();
      layer.Path = bil;
      layer.Open();
      return layer;
    }

    [Fact]
    public void ABilLayerLetsGoOfItsHeaderOnceOpen()
    {
      openBil();
      // Nothing holds the header any more: it can be opened for writing alone.
      using (new FileStream(Path.Combine(dir, "grid.hdr"), FileMode.Open, FileAccess.ReadWrite, FileShare.None)) { }
    }

    [Fact]
    public void ABilLayerSpansItsCellsFromTheUpperLeftCorner()
    {
      TGIS_Extent extent = openBil().Extent;
      // Three columns of 10 to the right of 100; the top edge stays at 200.
      Assert.Equal(100.0, extent.XMin);
      Assert.Equal(130.0, extent.XMax);
      Assert.Equal(200.0, extent.YMax);
    }
  }
}
