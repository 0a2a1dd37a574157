/*
 * Turns one CADRG or CIB boundary rectangle into a 24-bit pixel layer whose rows come from
 * 1536-pixel square frames held by the parent layer's decoder. PrepareBitmapInfo must run first:
 * it copies the decoder from Layer, sizes the raster from the frame counts, sets extent and cell
 * sizes, and records the map. ReadLineBytes fills each requested row span with the decoder's
 * transparent colour and then copies in rows of the frames that exist. When a frame-read handler
 * is set, it hands the work to ReadSimpleFramePixels, which uses the sublayer list.
 * GetBitmapInternal resamples those rows into a bitmap and skips pixels that a per-channel mask
 * built from TransparentZones marks transparent.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Elrevia.Vcl;
using Elrevia.Vcl.Units;
using Math = System.Math;
using LorlaRel.NDK;
using LorlaRel.NDK.Units;
using FlagTables;

namespace CadrgPixelLayers
{
  /// <summary>
  /// Represents cell rasterized map layer.
  /// </summary>
  internal class CadrgPixelLayer : TGIS_LayerPixel
  {
    /// <summary>
    /// Instance of FileCADRGDecoder.
    /// </summary>
    internal TGIS_FileCADRGDecoder Decoder;
    /// <summary>
    /// Instance parent layer class.
    /// </summary>
    internal TGIS_LayerCADRG Layer;
    /// <summary>
    /// SubLayer identifier.
    /// </summary>
    internal int SubLayerIndex;
    /// <summary>
    /// CADRG map, scale and series.
    /// </summary>
    internal TGIS_FileCADRG_Map CurrentMap;
    /// <summary>
    /// Half of the reciprocal map scale.
    /// </summary>
    internal double HalfScaleFactor;
    /// <summary>
    /// CADRG map scale.
    /// </summary>
    internal int MapScale;

    /// <summary>
    /// Runs the static constructor of GisLayerCADRG before this class is first used.
    /// </summary>
    static CadrgPixelLayer()
    {
      RuntimeHelpers.RunClassConstructor(typeof (LorlaRel.NDK.Units.GisLayerCADRG).TypeHandle);
    }

    public CadrgPixelLayer()
    {
    }

    /// <summary>
    /// Sets raster size, pixel format, extent and cell size for the sublayer at SubLayerIndex, from
    /// BDSubLayersList when that list exists and otherwise from BoundaryRectangleRecords.
    /// base.PrepareBitmapInfo runs last so that it sees these values. Each frame adds 1536 pixels
    /// per side, so 2 frames north-south by 3 east-west give a 3072 by 4608 raster with 13824-byte
    /// lines.
    /// </summary>
    protected internal override void PrepareBitmapInfo()
    {
      // Decoder is copied from the parent layer only here, and every reader below uses this field,
      // so they all depend on this method having run.
      this.Decoder = this.Layer.Decoder;
      if (this.Decoder.BDSubLayersList != null)
      {
        this.FBitHeight = 1536 * (this.Decoder.BDSubLayersList[this.SubLayerIndex] as TGIS_FileCADRG_Sublayer).NumberOfFramesNS;
        this.FBitWidth = 1536 * (this.Decoder.BDSubLayersList[this.SubLayerIndex] as TGIS_FileCADRG_Sublayer).NumberOfFramesEW;
        // Three bytes per pixel, so a line is three times the width; the internal format matches
        // the real one.
        this.realBitCount = 24;
        this.realLineWidth = 3 * this.FBitWidth;
        this.intBitCount = this.realBitCount;
        this.intLineWidth = this.realLineWidth;
        // In this branch the map comes from the sublayer itself, and MapScale and HalfScaleFactor
        // are left unset.
        this.CurrentMap = (this.Decoder.BDSubLayersList[this.SubLayerIndex] as TGIS_FileCADRG_Sublayer).MapCADRG;
        this.bitmapInfo.bmiHeader.biPlanes = (ushort) 1;
        this.bitmapInfo.bmiHeader.biBitCount = (ushort) this.realBitCount;
        this.FExtent.XMin = (this.Decoder.BDSubLayersList[this.SubLayerIndex] as TGIS_FileCADRG_Sublayer).SWLowerLeftLongitude;
        this.FExtent.XMax = (this.Decoder.BDSubLayersList[this.SubLayerIndex] as TGIS_FileCADRG_Sublayer).NEUpperRightLongitude;
        this.FExtent.YMax = (this.Decoder.BDSubLayersList[this.SubLayerIndex] as TGIS_FileCADRG_Sublayer).NEUpperRightLatitude;
        this.FExtent.YMin = (this.Decoder.BDSubLayersList[this.SubLayerIndex] as TGIS_FileCADRG_Sublayer).SWLowerLeftLatitude;
        this.scaleX = (this.Decoder.BDSubLayersList[this.SubLayerIndex] as TGIS_FileCADRG_Sublayer).LongitudeHorizontalInterval;
        // Negated because raster rows run from the north edge downward, so latitude falls as the
        // row number grows.
        this.scaleY = -(this.Decoder.BDSubLayersList[this.SubLayerIndex] as TGIS_FileCADRG_Sublayer).LatitudeVerticalInterval;
      }
      else
      {
        this.FBitHeight = 1536 * (int) this.Layer.Decoder.BoundaryRectangleRecords[this.SubLayerIndex].NumberOfFramesNS;
        this.FBitWidth = 1536 * (int) this.Layer.Decoder.BoundaryRectangleRecords[this.SubLayerIndex].NumberOfFramesEW;
        this.realBitCount = 24;
        this.realLineWidth = 3 * this.FBitWidth;
        this.intBitCount = this.realBitCount;
        this.intLineWidth = this.realLineWidth;
        this.bitmapInfo.bmiHeader.biPlanes = (ushort) 1;
        this.bitmapInfo.bmiHeader.biBitCount = (ushort) this.realBitCount;
        this.FExtent.XMin = this.Layer.Decoder.BoundaryRectangleRecords[this.SubLayerIndex].SWLowerLeftLongitude;
        this.FExtent.XMax = this.Layer.Decoder.BoundaryRectangleRecords[this.SubLayerIndex].NEUpperRightLongitude;
        this.FExtent.YMax = this.Layer.Decoder.BoundaryRectangleRecords[this.SubLayerIndex].NEUpperRightLatitude;
        this.FExtent.YMin = this.Layer.Decoder.BoundaryRectangleRecords[this.SubLayerIndex].SWLowerLeftLatitude;
        // The scale text comes from ScaleOrResolution through bej and Trim; it is upper-cased
        // unless bdb returns 0, in which case it becomes empty.
        string str1 = SysUtils.Trim(Elrevia.Delphi.Units.System.bej(this.Layer.Decoder.BoundaryRectangleRecords[this.SubLayerIndex].ScaleOrResolution, 0, 12));
        string str2;
        if (Elrevia.Delphi.Units.System.bdb(str1, null) != 0)
        {
          str2 = str1.ToUpper();
        }
        else
        {
          string str3 = "";
          str2 = str3;
        }
        string str4 = str2;
        int length = str4 != null ? str4.Length : 0;
        TGIS_FileCADRG_Map fileCadrgMap1 = new TGIS_FileCADRG_Map();
        string str5 = null;
        // A colon (code 58) as the second character marks a CADRG scale. The characters from the
        // third to the next-to-last go through bdz into str5, and a final M (77) or K (75) appends
        // six or three zeros, which multiplies the number by a million or a thousand.
        if ((int) str4[1] == 58)
        {
          for (int index = 3; index <= length - 1; ++index)
          {
            str5 += Elrevia.Delphi.Units.System.bdz(str4[index - 1]);
          }
          if ((int) str4[length - 1] == 77)
            str5 += "000000";
          else if ((int) str4[length - 1] == 75)
            str5 += "000";
          fileCadrgMap1.ProductNameId = 0;
          fileCadrgMap1.ProductName = "CADRG";
        }
        else
        {
          // Otherwise the value is read as a CIB resolution: every character before the last must
          // be a digit (codes 48 to 57), and the first non-digit replaces str5 with a fixed
          // encoded value and ends the loop.
          for (int index = 1; index <= length - 1; ++index)
          {
            if ((int) str4[index - 1] >= 48 && (int) str4[index - 1] <= 57)
            {
              str5 += Elrevia.Delphi.Units.System.bdz(str4[index - 1]);
            }
            else
            {
              str5 = TextHelpers.DecodeBase64Unicode("MwAzADMAMwAzAA==");
              break;
            }
          }
          fileCadrgMap1.ProductNameId = 1;
          fileCadrgMap1.ProductName = "CIB";
        }
        // A MapScale of 0 leaves HalfScaleFactor unchanged and avoids dividing by zero; a scale of
        // 50000 gives 0.5 / 50000 = 0.00001.
        this.MapScale = SysUtils.StrToInt(str5);
        if (this.MapScale != 0)
          this.HalfScaleFactor = 0.5 / (double) this.MapScale;
        fileCadrgMap1.Scale = this.MapScale;
        fileCadrgMap1.SeriesCode = "  ";
        fileCadrgMap1.SeriesCodeId = 0;
        // AddUniqueMap may return a map already held by MapSeriesCadrg. The returned map is
        // enabled and kept, and the newly built one is freed when it is not that map, so no second
        // copy stays alive.
        TGIS_FileCADRG_Map fileCadrgMap2 = this.Decoder.MapSeriesCadrg.AddUniqueMap(fileCadrgMap1);
        fileCadrgMap2.Enabled = true;
        this.CurrentMap = fileCadrgMap2;
        if (!object.Equals((object) fileCadrgMap2, (object) fileCadrgMap1))
        {
          fileCadrgMap1.Free();
        }
        this.scaleX = this.Layer.Decoder.BoundaryRectangleRecords[this.SubLayerIndex].LongitudeHorizontalInterval;
        this.scaleY = -this.Layer.Decoder.BoundaryRectangleRecords[this.SubLayerIndex].LatitudeVerticalInterval;
      }
      base.PrepareBitmapInfo();
    }

    /// <summary>
    ///   <para>Read the data directly from CADRG layer.</para>
    /// </summary>
    /// <param name="buffer">row binary data</param>
    /// <param name="offset">destination offset in buffer</param>
    /// <param name="row">row number to retrieve</param>
    /// <param name="srcOffset">source offset within the row</param>
    /// <param name="length">data length to retrieve</param>
    /// <returns>length of data retrieved</returns>
    protected internal override int ReadLineBytes(ref byte[] buffer, [In] int offset, [In] int row, [In] int srcOffset, [In] int length)
    {
      // Fills length bytes of buffer from offset with raster row row, starting srcOffset bytes
      // into the row, and always reports length as read.
      int result;
      if (this.Decoder.get_OnReadFrame() != null)
      {
        // With a frame-read handler set, frames are found through the sublayer list and simple
        // frames instead of the frame file index.
        result = this.ReadSimpleFramePixels(ref buffer, offset, row, srcOffset, length);
      }
      else
      {
        // Pre-fills the span with the transparent colour in blue, green, red order, three bytes
        // per step, so gaps left by missing frames stay transparent.
        int index1 = offset;
        int num1 = 0;
        if (num1 < length)
        {
          do
          {
            buffer[index1] = this.Decoder.TransparentBlue;
            ++index1;
            buffer[index1] = this.Decoder.TransparentGreen;
            ++index1;
            buffer[index1] = this.Decoder.TransparentRed;
            ++index1;
            num1 += 3;
          }
          while (num1 < length);
        }
        // Frame rows are counted from the south while raster rows start at the north. With 4
        // frames north-south, row 1600 is in raster frame row 1, so num2 = 4 - 1 - 1 = 2 and the
        // row inside the frame is 1600 % 1536 = 64.
        ushort num2 = (ushort) ((uint) this.Decoder.BoundaryRectangleRecords[this.SubLayerIndex].NumberOfFramesNS - 1U - (uint) row / 1536U);
        int num3 = row % 1536;
        // srcOffset is in bytes: srcOffset 4800 is pixel 1600, which lies in frame column 1 at
        // inner column 64.
        int num4 = srcOffset / 3;
        ushort num5 = (ushort) (num4 / 1536);
        int index2 = 0;
        bool flag = false;
        int index3 = 0;
        // Linear search of the frame file index for the frame at this row and column that belongs
        // to this boundary rectangle; the value returned by GetFrameRowRGB advances the write
        // position.
        TGIS_FileCADRG_FrameFileIndexRec[] frameFileIndexRecords = this.Decoder.FrameFileIndexRecords;
        int num6 = (frameFileIndexRecords != null ? frameFileIndexRecords.Length : 0) - 1;
        int index4 = index3;
        if (num6 >= index4)
        {
          int index5 = num6 + 1;
          do
          {
            if ((int) this.Decoder.FrameFileIndexRecords[index4].FrameLocationRowNumber == (int) num2 && (int) this.Decoder.FrameFileIndexRecords[index4].FrameLocationColumnNumber == (int) num5 && (int) this.Decoder.FrameFileIndexRecords[index4].BoundaryRectangleNumber == this.SubLayerIndex)
            {
              index2 = this.Decoder.GetFrameRowRGB((uint) index4, (uint) num3, num4 % 1536, length, buffer, offset);
              flag = true;
              break;
            }
            ++index4;
          }
          while (index4 != index5);
        }
        if (!flag)
        {
          // If the first frame is absent, its remaining pixels stay transparent and are skipped:
          // starting at inner column 64, that is (1536 - 64) * 3 = 4416 bytes.
          index2 = (1536 - num4 % 1536) * 3;
        }
        // Each following frame is read from its first column until the span is full or the frame
        // columns run out; an absent frame skips a whole frame width of 1536 * 3 = 4608 bytes.
        while (index2 < length && (int) num5 < this.Decoder.BoundaryRectangleRecords[this.SubLayerIndex].NumberOfFramesEW)
        {
          ++num5;
          flag = false;
          int index6 = 0;
          TGIS_FileCADRG_FrameFileIndexRec[] frameFileIndexRecords1 = this.Decoder.FrameFileIndexRecords;
          int num7 = (frameFileIndexRecords1 != null ? frameFileIndexRecords1.Length : 0) - 1;
          int index7 = index6;
          if (num7 >= index7)
          {
            int index5 = num7 + 1;
            do
            {
              if ((int) this.Decoder.FrameFileIndexRecords[index7].FrameLocationRowNumber == (int) num2 && (int) this.Decoder.FrameFileIndexRecords[index7].FrameLocationColumnNumber == (int) num5 && (int) this.Decoder.FrameFileIndexRecords[index7].BoundaryRectangleNumber == this.SubLayerIndex)
              {
                index2 += this.Decoder.GetFrameRowRGB((uint) index7, (uint) num3, 0, length - index2, buffer, offset + index2);
                flag = true;
                break;
              }
              ++index7;
            }
            while (index7 != index5);
          }
          if (!flag)
          {
            index2 += 4608;
          }
        }
        // Reports the full length even where frames were missing, because those bytes already hold
        // the transparent colour.
        result = length;
      }
      return result;
    }

    /// <summary>
    /// Reads the same span as ReadLineBytes through the sublayer list. A sublayer's frames sit one
    /// frame row after another from FrameStartIndex, so the index is computed from row and column
    /// without a search.
    /// </summary>
    protected internal int ReadSimpleFramePixels(ref byte[] buffer, [In] int offset, [In] int row, [In] int srcOffset, [In] int length)
    {
      try
      {
        int index1 = offset;
        int num1 = 0;
        if (num1 < length)
        {
          do
          {
            buffer[index1] = this.Decoder.TransparentBlue;
            ++index1;
            buffer[index1] = this.Decoder.TransparentGreen;
            ++index1;
            buffer[index1] = this.Decoder.TransparentRed;
            ++index1;
            num1 += 3;
          }
          while (num1 < length);
        }
        TGIS_FileCADRG_Sublayer tGisFileCadrgSublayer1 = this.Decoder.BDSubLayersList[this.SubLayerIndex] as TGIS_FileCADRG_Sublayer;
        // CurrentLayer is set to this sublayer before any frame row is requested from the decoder.
        this.Decoder.CurrentLayer = tGisFileCadrgSublayer1;
        ushort num2 = (ushort) ((uint) tGisFileCadrgSublayer1.NumberOfFramesNS - 1U - (uint) row / 1536U);
        int num3 = row % 1536;
        int num4 = srcOffset / 3;
        ushort num5 = (ushort) (num4 / 1536);
        int index2 = 0;
        // First and last frame index of the frame row: with 3 frames east-west, FrameStartIndex 10
        // and num2 = 2, the row covers frames 16 to 18.
        int num6 = (int) num2 * tGisFileCadrgSublayer1.NumberOfFramesEW + tGisFileCadrgSublayer1.FrameStartIndex;
        int num7 = num6 + tGisFileCadrgSublayer1.NumberOfFramesEW - 1;
        // When the span starts past the first frame column, the loop begins at that frame, and
        // num4 keeps only the column inside it.
        if ((int) num5 != 0)
        {
          num4 %= 1536;
          num6 += (int) num5;
        }
        int num8 = num6;
        int index3 = num7;
        int index4 = num8;
        if (index3 >= index4)
        {
          int index5 = index3 + 1;
          do
          {
            TGIS_FileCADRG_SimpleFrame simpleFrame = this.Decoder.BDSimpleFramesList[index4] as TGIS_FileCADRG_SimpleFrame;
            // A frame that is not Available stays transparent and its remaining pixels are
            // skipped; after the first frame, each frame is read from column 0.
            if (simpleFrame.Available)
            {
              index2 += this.Decoder.GetFrameRowRGB((uint) index4, (uint) num3, num4, length - index2, buffer, offset + index2);
            }
            else
            {
              index2 += (1536 - num4) * 3;
            }
            num4 = 0;
            if (index2 >= length)
            {
              break;
            }
            ++index4;
          }
          while (index4 != index5);
        }
        return length;
      }
      catch (Exception ex)
      {
        // Any failure is stored in System.baf and rethrown as a file-read EGIS_Exception that
        // carries the layer Path.
        Elrevia.Delphi.Units.System.baf = ex;
        throw new EGIS_Exception(GisResource.GIS_RS_ERR_FILEREAD, this.Path, 0);
      }
    }

    public override bool GetGrid([In] TGIS_Extent extent, [In] float[][] grid)
    {
      bool flag = base.GetGrid(extent, grid);
      return flag;
    }

    /// <summary>
    ///   <para>Draw the part of the layer that lies within an extent into a bitmap.</para>
    /// </summary>
    /// <param name="extent">extent to draw</param>
    /// <param name="bitmap">destination bitmap</param>
    public override bool GetBitmapInternal([In] TGIS_Extent extent, [In] TBitmap bitmap)
    {
      // Returns false when the extent misses the layer or the bitmap has no area. Otherwise it
      // clips the extent to the layer, resamples source rows by repeating or skipping whole
      // pixels, writes them straight into the bitmap's 24-bit scanlines and returns true.
      bool flag3;
      if (extent.XMin > this.Extent.XMax || extent.XMax < this.Extent.XMin || (extent.YMin > this.Extent.YMax || extent.YMax < this.Extent.YMin))
      {
        flag3 = false;
      }
      else
      {
        int num10 = bitmap.Height;
        int num11 = bitmap.Width;
        if (num10 == 0 || num11 == 0)
        {
          flag3 = false;
        }
        else
        {
          this.Alive();
          // Three 256-entry tables, one per byte position of a pixel; BuildTransparencyMask fills
          // them before any pixel is drawn.
          ColorMaskTable mask = new ColorMaskTable();
          mask.Flags = new bool[256];
          mask.UinnsNh0Z = new bool[256];
          mask.RowFlags = new bool[256];
          CadrgPixelLayer.BuildTransparencyMask(this, ref mask);
          bitmap.PixelFormat = TPixelFormat.pf24bit;
          this.rowsNr = 1;
          bool flag1 = false;
          bool flag4 = false;
          // num12 and num13 are map units per bitmap pixel, num14 and num15 map units per source
          // cell, and num16 and num17 bitmap pixels per source cell.
          double num12 = (extent.XMax - extent.XMin) / (double) num11;
          double num13 = (extent.YMax - extent.YMin) / (double) num10;
          double num14 = (this.Extent.XMax - this.Extent.XMin) / this.FCellWidth;
          double num15 = (this.Extent.YMax - this.Extent.YMin) / this.FCellHeight;
          double num16 = num14 / num12;
          double num17 = num15 / num13;
          TGIS_Extent x = new TGIS_Extent();
          int left1;
          int srcLeft;
          double num18;
          // When the request starts inside the layer, drawing begins at bitmap column 0, srcLeft
          // is the first source cell, and num18 is the bitmap pixels taken by the part of that
          // cell left of the extent. Otherwise the layer begins left1 pixels into the bitmap at
          // cell 0.
          if (extent.XMin >= this.Extent.XMin)
          {
            x.XMin = extent.XMin;
            left1 = 0;
            srcLeft = (int) Math.Floor((extent.XMin - this.Extent.XMin) / num14);
            double num2 = extent.XMin - this.Extent.XMin;
            num18 = (num2 / num14 - (double) srcLeft) * num16;
          }
          else
          {
            x.XMin = this.Extent.XMin;
            left1 = (int) Math.Round((this.Extent.XMin - extent.XMin) / num12);
            num18 = 0.0;
            srcLeft = 0;
          }
          if (extent.YMin > this.Extent.YMin)
          {
            x.YMin = extent.YMin;
          }
          else
          {
            x.YMin = this.Extent.YMin;
          }
          if (extent.XMax < this.Extent.XMax)
          {
            x.XMax = extent.XMax;
          }
          else
          {
            x.XMax = this.Extent.XMax;
          }
          int num19;
          int top1;
          double num20;
          // The same for the top edge, measured down from the layer's north edge: num19 is the
          // first source row and num20 the bitmap pixels of its clipped part, or top1 is the
          // bitmap row where the layer begins.
          if (extent.YMax <= this.Extent.YMax)
          {
            x.YMax = extent.YMax;
            top1 = 0;
            num19 = (int) Math.Floor((this.Extent.YMax - extent.YMax) / num15);
            double num2 = this.Extent.YMax - extent.YMax;
            num20 = (num2 / num15 - (double) num19) * num17;
          }
          else
          {
            x.YMax = this.Extent.YMax;
            top1 = (int) Math.Round(Math.Abs((extent.YMax - this.Extent.YMax) / num13));
            num20 = 0.0;
            num19 = 0;
          }
          // Makes the clipped extent relative to the layer's north-west corner; only the
          // differences of these values are used afterward.
          x.XMin -= this.Extent.XMin;
          x.XMax -= this.Extent.XMin;
          x.YMin -= this.Extent.YMax;
          x.YMax -= this.Extent.YMax;
          int width = (int) Math.Round((x.XMax - x.XMin) / num12);
          int srcRight = (int) Math.Round((x.XMax - x.XMin) / num14);
          int srcBottom = (int) Math.Round((x.YMax - x.YMin) / num15);
          // A partly clipped first cell adds one more source cell to the span that is read.
          if (num18 != 0.0)
          {
            ++srcRight;
          }
          // setFileScale picks a source scale for width bitmap pixels from srcRight cells. Below
          // 1, the source coordinates and the last readable row num1 are scaled down and the
          // sub-cell offsets are dropped.
          double num4 = this.setFileScale(width, srcRight);
          this.Alive();
          int num1;
          if (num4 < 1.0)
          {
            srcLeft = (int) Math.Round((double) srcLeft * num4);
            num19 = (int) Math.Round((double) num19 * num4);
            num1 = (int) ((long) Math.Round((double) this.FCellHeight * num4) - 1L);
            srcRight = (int) Math.Round((double) srcRight * num4);
            srcBottom = (int) Math.Round((double) srcBottom * num4);
            num17 /= num4;
            num20 = 0.0;
            num18 = 0.0;
          }
          else
          {
            num1 = this.FCellHeight - 1;
          }
          int height = (int) Math.Round((x.YMax - x.YMin) / num13);
          // Width and height are at least 1 and are cut back so drawing stops at the bitmap's
          // right and bottom edges.
          if (width == 0)
            ++width;
          else if (left1 + width > num11)
            width = num11 - left1;
          if (height == 0)
            ++height;
          else if (top1 + height > num10)
            height = num10 - top1;
          flag3 = true;
          int num5 = 0;
          double num6;
          // num6 counts the bitmap rows still owed to the current source row; when a source row
          // maps to less than one bitmap row, num6 starts at 1 so the first row is drawn.
          if (num17 > 1.0)
          {
            num6 = num17 - num20;
          }
          else
          {
            num6 = 1.0;
          }
          int num7 = num19;
          int index1 = top1;
          int num8 = srcRight * 3;
          // Sized for a full source row of 3-byte pixels plus 12 spare bytes.
          byte[] buf = new byte[Math.Max(0, this.FCellWidth * 3 + 12)];
          int srcTop = 0;
          // The source window is passed to setFileView before any line is fetched.
          this.partSrcRect.Top = num19;
          this.partSrcRect.Bottom = this.partSrcRect.Top + height - 1;
          this.partSrcRect.Left = srcLeft;
          this.partSrcRect.Right = this.partSrcRect.Left + width - 1;
          this.setFileView(this.partSrcRect);
          // num9 and num17 become bitmap pixels per source pixel for the window actually read; for
          // example, a width of 300 from 100 cells gives num9 = 3.
          double num9 = (double) width / (double) srcRight;
          num17 = (double) height / (double) srcBottom;
          if (num5 < height)
          {
            do
            {
              // A new source row is fetched only when it will be drawn at least once. The row
              // index stays below FCellHeight, and the wait loop repeats until getAsyncState
              // clears flag2.
              if (num6 >= 1.0)
              {
                if (num7 >= this.FCellHeight)
                  num7 = this.FCellHeight - 1;
                this.resetShadow(this.Params.Pixel.GridShadow, -1);
                bool flag2 = true;
                while (flag2)
                  this.getAsyncState(ref flag1, ref flag4, ref flag2);
                this.getLineFunc(ref buf, srcTop, num7, 3 * srcLeft, num8);
              }
              byte[] numArray = buf;
              // The fetched row is drawn into as many bitmap rows as num6 allows, which repeats
              // rows when zoomed in.
              while (num6 >= 1.0)
              {
                int num2 = left1;
                int num3 = srcTop;
                int num21 = 0;
                double num22;
                if (num9 > 1.0)
                {
                  num22 = num9 - num18;
                }
                else
                {
                  num22 = 1.0;
                }
                IntPtr num23 = bitmap[index1];
                int index2 = 3 * num2;
                if (num21 < width)
                {
                  do
                  {
                    // Each source pixel is written floor(num22) times before num22 grows by num9.
                    // With num9 = 0.5, the first pixel is written, the second is skipped (num22 =
                    // 0.5) and the third is written (num22 = 1.0).
                    for (; num22 >= 1.0; num22 -= 1.0)
                    {
                      // A pixel is skipped only when its first, second and third bytes are all
                      // marked in RowFlags, UinnsNh0Z and Flags; a skipped pixel leaves the
                      // bitmap's existing bytes in place.
                      bool flag2 = mask.RowFlags[(int) numArray[num3]] && mask.UinnsNh0Z[(int) numArray[num3 + 1]] && mask.Flags[(int) numArray[num3 + 2]] ? false : true;
                      if (flag2)
                        Marshal.WriteByte(num23, index2, numArray[num3]);
                      ++index2;
                      if (flag2)
                        Marshal.WriteByte(num23, index2, numArray[num3 + 1]);
                      ++index2;
                      if (flag2)
                        Marshal.WriteByte(num23, index2, numArray[num3 + 2]);
                      ++index2;
                      ++num2;
                      if (num2 >= num11)
                        break;
                      ++num21;
                    }
                    if (num2 >= num11)
                      break;
                    num3 += 3;
                    num22 += num9;
                  }
                  while (num21 < width);
                }
                ++index1;
                if (index1 >= num10)
                  break;
                num6 -= 1.0;
                ++num5;
              }
              if (index1 >= num10)
                break;
              // Once the row is used up, num6 gains num17 and the source row advances unless it is
              // already the last readable row num1.
              num6 += num17;
              if (num7 < num1)
                ++num7;
            }
            while (num5 < height);
          }
        }
      }
      return flag3;
    }

    /// <summary>
    ///   <para>Locate a point (reversed transformation).</para>
    /// </summary>
    /// <returns>result of operation</returns>
    public override bool Locate([In] TGIS_Point point, ref TGIS_RGBTriple rgb, ref double[] values, ref bool transparent)
    {
      bool flag = base.Locate(point, ref rgb, ref values, ref transparent);
      return flag;
    }

    /// <summary>
    /// Zeroes colors, splits text at commas with '"' as the quote character, and converts tokens
    /// into colors through ParamColor. It returns the count converted, capped at colors.Length, or
    /// -1 when the text yields no tokens.
    /// </summary>
    private static int ParseColors([In] string text, params int[] colors)
    {
      int num1 = 0;
      for (int index = (colors != null ? colors.Length : 0) - 1; index >= num1; --index)
        colors[index] = 0;
      TGIS_Tokenizer tgisTokenizer = new TGIS_Tokenizer();
      try
      {
        tgisTokenizer.ExecuteEx(text, ',', '"');
        int num2 = tgisTokenizer.Result.Count - 1;
        int[] numArray = colors;
        int num3 = (numArray != null ? numArray.Length : 0) - 1;
        int result = Math.Min(num2, num3);
        int count = result;
        for (int index = 0; index <= count; ++index)
        {
          colors[index] = (int) GisParams.ParamColor(tgisTokenizer.Result.get_Strings(index), default (TColor));
          result = index + 1;
        }
        return result;
      }
      finally
      {
        tgisTokenizer.Free();
      }
    }

    /// <summary>
    /// Each transparent zone is parsed into two colours, and every byte value between their
    /// matching bytes, in either order, is marked in that byte's table. If the middle bytes are 10
    /// and 2, UinnsNh0Z[2..10] are marked. Value 0 and the layer's internal transparent colour are
    /// always marked, so an all-zero pixel is always skipped.
    /// </summary>
    private static void BuildTransparencyMask([In] CadrgPixelLayer layer, [In] ref ColorMaskTable mask)
    {
      int[] colors = new int[4];
      mask.Flags[0] = true;
      mask.UinnsNh0Z[0] = true;
      mask.RowFlags[0] = true;
      for (int index = 1; index < 256; ++index)
      {
        mask.Flags[index] = false;
        mask.UinnsNh0Z[index] = false;
        mask.RowFlags[index] = false;
      }
      if (layer.Params.Pixel.TransparentZones.Count > 0)
      {
        int index1 = 0;
        for (int index2 = layer.Params.Pixel.TransparentZones.Count - 1; index2 >= index1; --index2)
        {
          CadrgPixelLayer.ParseColors(layer.Params.Pixel.TransparentZones.get_Strings(index2), colors);
          byte[] numArray1 = new byte[3]
          {
            (byte) colors[0],
            (byte) ((uint) colors[0] >> 8),
            (byte) (colors[0] >> 16)
          };
          byte[] numArray2 = new byte[3]
          {
            (byte) colors[1],
            (byte) ((uint) colors[1] >> 8),
            (byte) (colors[1] >> 16)
          };
          int num1 = (int) numArray1[0];
          int num2 = (int) numArray2[0];
          if (num1 > num2)
          {
            int num3 = num1;
            num1 = num2;
            num2 = num3;
          }
          for (int index3 = num1; index3 <= num2; ++index3)
            mask.Flags[index3] = true;
          int num4 = (int) numArray1[1];
          int num5 = (int) numArray2[1];
          if (num4 > num5)
          {
            int num3 = num4;
            num4 = num5;
            num5 = num3;
          }
          for (int index3 = num4; index3 <= num5; ++index3)
            mask.UinnsNh0Z[index3] = true;
          int num6 = (int) numArray1[2];
          int num7 = (int) numArray2[2];
          if (num6 > num7)
          {
            int num3 = num6;
            num6 = num7;
            num7 = num3;
          }
          for (int index3 = num6; index3 <= num7; ++index3)
            mask.RowFlags[index3] = true;
        }
      }
      mask.RowFlags[(int) layer.internalTransparentColor.rgbBlue] = true;
      mask.UinnsNh0Z[(int) layer.internalTransparentColor.rgbGreen] = true;
      mask.Flags[(int) layer.internalTransparentColor.rgbRed] = true;
    }

    /// <summary>
    /// Builds CadrgPixelLayer objects for the pixel-layer factory. Its static constructor creates
    /// the single Instance and then runs CadrgPixelLayer's static constructor.
    /// </summary>
    [ComVisible(false)]
    [CLSCompliant(false)]
    public class CadrgPixelLayerFactory :
      TGIS_LayerPixel.PixelLayerFactoryBase
    {
      /// <summary>
      /// Static class instance.
      /// </summary>
      public static CadrgPixelLayer.CadrgPixelLayerFactory Instance;

      public CadrgPixelLayerFactory()
      {
        this.FInstanceTypeHandle = typeof (CadrgPixelLayer).TypeHandle;
        this.FClassParent = TGIS_LayerPixel.PixelLayerFactoryBase.edy;
      }

      static CadrgPixelLayerFactory()
      {
        CadrgPixelLayer.CadrgPixelLayerFactory.Instance = new CadrgPixelLayer.CadrgPixelLayerFactory();
        RuntimeHelpers.RunClassConstructor(typeof (CadrgPixelLayer).TypeHandle);
      }

      /// <summary>
      /// Creates a new layer instance.
      /// </summary>
      /// <returns>
      /// Instance of expected TObject class.
      /// </returns>
      public override object CreateInstance()
      {
        object obj = (object) new CadrgPixelLayer();
        return obj;
      }
    }
  }
}
