using System;
using System.IO;
using System.Reflection;
using LorlaRel.NDK;
using Xunit;

namespace LorlaRel.Tests
{
  /// <summary>The buffered file stream under the kernel's file layers (DBF, TAB, DXF, GDF), the lines and tokens
  /// that the text layers read from it, the decoding of a CADRG frame, the byte order of an SDTS binary value, the
  /// repeated values of an SDTS record field, and the reading of a WMS capabilities response.</summary>
  public class KernelFileTests : IDisposable
  {
    private readonly string path = Path.Combine(Path.GetTempPath(), "LorlaRel.Tests." + Guid.NewGuid().ToString("N") + ".dat");

    public void Dispose() { File.Delete(path); }

    [Fact]
    public void WritesTakeTheBytesFromTheGivenOffsetAndLandAtTheReadPosition()
    {
      using (TGIS_BufferedFileStream file = new TGIS_BufferedFileStream(path, true, null, null))
      {
        file.Write(new byte[] { 9, 9, 1, 2, 3 }, 2, 3);
        file.Write(new byte[] { 4, 5, 6, 7 }, 0, 4);
        // Two bytes read back from the start, then one written over the third.
        file.Position = 0;
        byte[] read = new byte[2];
        file.Read(ref read, 0, 2);
        file.Write(new byte[] { 8 }, 0, 1);
      }
      Assert.Equal(new byte[] { 1, 2, 8, 4, 5, 6, 7 }, File.ReadAllBytes(path));
    }

    [Fact]
    public void ALargeReadFillsTheBufferFromTheGivenOffsetAndTellsWhereItStarted()
    {
      byte[] data = new byte[5000];
      for (int i = 0; i < data.Length; i++) data[i] = (byte)(i % 251);
      File.WriteAllBytes(path, data);

      int hookPosition = -1;
      using (TGIS_BufferedFileStream file = new TGIS_BufferedFileStream(path, false, (_s, _e) => hookPosition = _e.Position, null))
      {
        byte[] head = new byte[10];
        file.Read(ref head, 0, 10);
        // 4100 bytes bypass the 4096-byte buffer; the first three bytes of the target are the caller's.
        byte[] target = new byte[3 + 4100];
        byte[] expected = new byte[3 + 4100];
        target[0] = expected[0] = 0xEE;
        Array.Copy(data, 10, expected, 3, 4100);
        Assert.Equal(4100, file.Read(ref target, 3, 4100));
        Assert.Equal(expected, target);
        Assert.Equal(10, hookPosition);
        Assert.Equal(4110, file.Position);
      }
    }

    [Fact]
    public void LinesAndTokensAreReadBackAsTheyStandInTheFile()
    {
      File.WriteAllText(path, "  0\r\nSECTION\nA\n  2 HEADER");
      using (TGIS_BufferedFileStream file = new TGIS_BufferedFileStream(path, false, null, null))
      {
        Assert.Equal("  0", file.ReadLine());
        Assert.Equal("SECTION", file.ReadLine());
        // A shorter line after a longer one keeps nothing of it.
        Assert.Equal("A", file.ReadLine());
        Assert.Equal("2", file.ReadToken());
        Assert.Equal("HEADER", file.ReadToken());
      }
    }

    [Fact]
    public void AFrameBitmapHoldsEachPixelWhereTheFrameRowPutsIt()
    {
      // A frame in the decoder's cache: 6 x 6 subframes of 64 x 64 codes, each code a 4 x 4 block.
      TGIS_FileCADRGDecoder decoder = new TGIS_FileCADRGDecoder();
      TGIS_FileCADRG_Frame[] frames = (TGIS_FileCADRG_Frame[])typeof(TGIS_FileCADRGDecoder)
        .GetField("Frames", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(decoder);
      frames[0].FrameFileIndexID = 5;
      frames[0].IsFrameValid = true;
      for (int i = 0; i < frames[0].SubFrameData.Length; i++) frames[0].SubFrameData[i] = (byte)(i * 7 + 3);
      for (int i = 0; i < frames[0].CompressionTable.Length; i++) frames[0].CompressionTable[i] = (byte)(i * 13 % 216);
      for (int i = 0; i < 216; i++) frames[0].ColorTable[i].Red = (byte)i;

      TGIS_FileCADRG_RGBMRec[] bitmap = new TGIS_FileCADRG_RGBMRec[1536 * 1536];
      decoder.GetFrameBitmap(5, ref bitmap);
      byte[] row = new byte[1536 * 3];
      for (uint line = 0; line < 1536; line++)
      {
        decoder.GetFrameRowRGB(5, line, 0, row.Length, row, 0);
        for (int x = 0; x < 1536; x++)
          if (bitmap[line * 1536 + x].Red != row[3 * x + 2])
            Assert.True(false, "pixel " + x + ", " + line);
      }
    }

    [Fact]
    public void AnSdtsBinaryValueComesBackWithItsBytesReversed()
    {
      MethodInfo swap = typeof(LorlaRel.NDK.Units.GisFileSDTS).GetMethod("SwapInt32ByteOrder", BindingFlags.NonPublic | BindingFlags.Static);
      // The file's most significant byte first becomes the machine's least significant.
      Assert.Equal(0x04030201, (int)swap.Invoke(null, new object[] { 0x01020304 }));
    }

    private static object sdtsRepeated(string _method, char _type, string _text, Array _values, int _count)
    {
      // One subfield of the given type, its _count values ended by unit terminators, as the field of a module record.
      byte[] data = System.Text.Encoding.ASCII.GetBytes(_text.Replace(';', (char)31));
      TGIS_FileSDTS_DirEntry entry = new TGIS_FileSDTS_DirEntry { Data = data, Length = data.Length };
      TGIS_FileSDTS_DDAField[] fields = { new TGIS_FileSDTS_DDAField { DataType = (Elrevia.Delphi.AnsiChar)_type, Format = "" } };
      object[] args = { entry, fields, _values, _count };
      typeof(TGIS_FileSDTS).GetMethod(_method, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(new TGIS_FileSDTS(), args);
      return _values;
    }

    [Fact]
    public void TheLabelsOfAnSdtsRasterAxisAreReadIntoItsArray()
    {
      Assert.Equal(new double[] { 1.5, -20, 300.25 }, sdtsRepeated("ParseRepeatedDoubles", 'R', "1.5;-20;300.25;", new double[3], 3));
    }

    [Fact]
    public void TheTextCellValuesOfAnSdtsCellRecordFillItsBuffer()
    {
      byte[] ints = (byte[])sdtsRepeated("ParseRepeatedRecord", 'I', "7;-3;", new byte[8], 2);
      Assert.Equal(new[] { 7, -3 }, new[] { BitConverter.ToInt32(ints, 0), BitConverter.ToInt32(ints, 4) });
      byte[] reals = (byte[])sdtsRepeated("ParseRepeatedRecord", 'R', "2.5;", new byte[8], 1);
      Assert.Equal(2.5, BitConverter.ToDouble(reals, 0));
    }

    [Fact]
    public void TheDimensionIndexesOfAnSdtsCellRecordAreReadIntoItsArray()
    {
      Assert.Equal(new[] { 4, 9 }, sdtsRepeated("ParseRepeatedIntegers", 'I', "4;9;", new int[2], 2));
    }

    [Fact]
    public void TheUpperCornerOfALayerBoxIsNoCoordinateSystem()
    {
      TGIS_LayerWMS layer = new TGIS_LayerWMS();
      Type type = typeof(TGIS_LayerWMS).Assembly.GetType("WmsCapabilities.WmsCapabilitiesHandler");
      object handler = Activator.CreateInstance(type, layer);
      // The handler stands inside the upper corner of a layer's bounding box, as its start tag leaves it.
      type.GetField("ParseState", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(handler, 1003);
      type.GetMethod("characters").Invoke(handler, new object[] { "\n  10.5 20.25\n" });
      Elrevia.Vcl.TStringList srs = (Elrevia.Vcl.TStringList)typeof(TGIS_LayerWMS)
        .GetField("FSrsList", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(layer);
      Assert.Equal(0, srs.Count);
    }
  }
}
