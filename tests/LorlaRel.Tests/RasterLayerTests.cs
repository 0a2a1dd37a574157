using System;
using System.IO;
using System.Reflection;
using LorlaRel.NDK;
using Xunit;

namespace LorlaRel.Tests
{
  /// <summary>
  ///   The kernel's raster layers read from small files that each test writes (a BIL grid and
  ///   its header, the blocks of an IMG image, a BT terrain line, a DTED height), and a WMS
  ///   layer before its first image.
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

    [Fact]
    public void AnImgBandReadAgainAfterAnotherBandOfTheTileGivesItsOwnPixels()
    {
      // One tile of 2 x 1 pixels in two bands, each a compressed block of one run of two pixels
      // (minimum, run count, data offset, bits, run length, value): band 0 is 10, band 1 is 20.
      string img = Path.Combine(dir, "image.img");
      File.WriteAllBytes(img, new byte[] {
        10, 0, 0, 0, 1, 0, 0, 0, 14, 0, 0, 0, 8, 2, 0, 0,
        20, 0, 0, 0, 1, 0, 0, 0, 14, 0, 0, 0, 8, 2, 0, 0 });
      TGIS_LayerIMG layer = new TGIS_LayerIMG();
      set(layer, "BlockWidth", 2);
      set(layer, "BlockHeight", 1);
      set(layer, "FBandsCount", 2);
      TGIS_FileIMG_Edms_VirtualBlockInfo band0 = new TGIS_FileIMG_Edms_VirtualBlockInfo();
      band0.Size = 16;
      band0.CompressionType = 1;
      TGIS_FileIMG_Edms_VirtualBlockInfo band1 = band0;
      band1.Offset = 16;
      set(layer, "VirtualBlocks", new[] { new[] { band0 }, new[] { band1 } });
      Elrevia.Vcl.TFileStream stream = new Elrevia.Vcl.TFileStream(img, 0);
      set(layer, "fileStream", stream);

      // Band 0, band 1, then band 0 again, all of tile 0, as the grid lines and a located value ask.
      MethodInfo decompress = typeof(TGIS_LayerIMG).GetMethod("DecompressBlockShorts", BindingFlags.NonPublic | BindingFlags.Instance);
      decompress.Invoke(layer, new object[] { 0, 0 });
      decompress.Invoke(layer, new object[] { 1, 0 });
      decompress.Invoke(layer, new object[] { 0, 0 });
      stream.Dispose();
      Assert.Equal(new short[] { 10, 10 }, (short[])get(layer, "DecodedShorts"));
    }

    [Fact]
    public void AnImgGridOfSigned32BitCellsGivesTheCellValueAtAPixel()
    {
      // One uncompressed tile of 2 x 1 signed 32-bit cells, 7 and 100000.
      string img = Path.Combine(dir, "grid.img");
      File.WriteAllBytes(img, new byte[] { 7, 0, 0, 0, 0xA0, 0x86, 1, 0 });
      TGIS_LayerIMG layer = new TGIS_LayerIMG();
      set(layer, "BlockWidth", 2);
      set(layer, "BlockHeight", 1);
      set(layer, "BlocksAcross", 1);
      set(layer, "FIsNativeGridImage", true);
      set(layer, "SampleBits", 32);
      set(layer, "BytesPerSample", 4.0);
      set(layer, "PixelType", T_IMGPixelType.imgS32);
      set(layer, "VirtualBlocks", new[] { new[] { new TGIS_FileIMG_Edms_VirtualBlockInfo() } });
      set(layer, "IntLine", new int[2]);
      set(layer, "FloatLine", new float[2]);
      Elrevia.Vcl.TFileStream stream = new Elrevia.Vcl.TFileStream(img, 0);
      set(layer, "fileStream", stream);
      double value = nativeValue(layer, 1, 0);
      stream.Dispose();
      Assert.Equal(100000.0, value);
    }

    [Fact]
    public void ABtLineOfTwoByteHeightsDrawnFirstGivesItsHeightsAsNativeValues()
    {
      // A 256-byte header, then 2 x 1 two-byte heights stored column by column: 5 and 9.
      string bt = Path.Combine(dir, "terrain.bt");
      byte[] data = new byte[260];
      data[256] = 5;
      data[258] = 9;
      File.WriteAllBytes(bt, data);
      TGIS_LayerBT layer = new TGIS_LayerBT();
      set(layer, "bytesPerSample", (ushort)2);
      set(layer, "FBitWidth", 2);
      set(layer, "FBitHeight", 1);
      set(layer, "shortRow", new short[2]);
      set(layer, "fileScale", 1.0);
      set(layer, "cachedScale", 1.0);
      set(layer, "cachedLineNo", -1);
      Elrevia.Vcl.TFileStream stream = new Elrevia.Vcl.TFileStream(bt, 0);
      set(layer, "fileStream", stream);

      // The line is drawn, then its values are asked for at the same scale.
      BindingFlags flags = BindingFlags.NonPublic | BindingFlags.Instance;
      typeof(TGIS_LayerBT).GetMethod("ReadLineBytes", flags).Invoke(layer, new object[] { new byte[6], 0, 0, 0, 6 });
      object[] args = { new float[2], 0, 0, 2 };
      typeof(TGIS_LayerBT).GetMethod("getNativeLine", flags).Invoke(layer, args);
      stream.Dispose();
      Assert.Equal(new float[] { 5, 9 }, (float[])args[0]);
    }

    [Fact]
    public void ADtedHeightOf8192MetresOrMoreStaysPositive()
    {
      // One column of one post: the header records (3428 bytes), the column's 8 header bytes, then
      // the height most significant byte first, its sign in the top bit: 8192 is 0x20 0x00.
      string dt = Path.Combine(dir, "peak.dt1");
      byte[] data = new byte[3438];
      data[3436] = 0x20;
      File.WriteAllBytes(dt, data);
      TGIS_LayerDTED layer = new TGIS_LayerDTED();
      set(layer, "FBitHeight", 1);
      Elrevia.Vcl.TFileStream stream = new Elrevia.Vcl.TFileStream(dt, 0);
      set(layer, "fileStream", stream);
      double height = nativeValue(layer, 0, 0);
      stream.Dispose();
      Assert.Equal(8192.0, height);
    }

    [Fact]
    public void AWmsLayerWithNoImageYetAnswersAliveAndABitmap()
    {
      // Nothing has been downloaded: there is no image to keep alive or to draw from.
      TGIS_LayerWMS layer = new TGIS_LayerWMS();
      layer.Alive();
      Assert.False(layer.GetBitmapInternal(new TGIS_Extent(), null));
    }

    // The value that a layer's getNativeValue gives for the pixel at (_x, _y).
    private static double nativeValue(object _layer, int _x, int _y)
    {
      double[] values = new double[1];
      _layer.GetType().GetMethod("getNativeValue", BindingFlags.NonPublic | BindingFlags.Instance)
        .Invoke(_layer, new object[] { Elrevia.Vcl.TPoint.Create(_x, _y), values });
      return values[0];
    }

    private static FieldInfo field(object _layer, string _name)
    {
      return _layer.GetType().GetField(_name, BindingFlags.NonPublic | BindingFlags.Instance);
    }

    private static void set(object _layer, string _name, object _value) { field(_layer, _name).SetValue(_layer, _value); }

    private static object get(object _layer, string _name) { return field(_layer, _name).GetValue(_layer); }
  }
}
