#pragma warning disable 1591
// SDTS raster profile reader, written from its caller TGIS_LayerSDTS_RPE and beside its vector
// sibling TGIS_FileSDTS_TVP: it takes over a transfer's header modules, reads the raster and layer
// definitions and the cell module, and keeps each layer's samples as little-endian rows.
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using Elrevia.Delphi;

namespace LorlaRel.NDK
{
  /// <summary>
  ///   TGIS_FileSDTS_RPE class
  /// </summary>
  [TUnitName("LorlaRel.NDK.GisFileSDTS")]
  public class TGIS_FileSDTS_RPE : TGIS_FileSDTS
  {
    private byte[][] FRasterData;
    private int[] FDataSize;

    static TGIS_FileSDTS_RPE()
    {
      RuntimeHelpers.RunClassConstructor(typeof(LorlaRel.NDK.Units.GisFileSDTS).TypeHandle);
    }

    /// <summary>Takes over the header members of _transfer, as TGIS_FileSDTS_TVP does.</summary>
    public TGIS_FileSDTS_RPE([In] TGIS_FileSDTS _transfer) : base()
    {
      FRoot = _transfer.FRoot;
      FModules = _transfer.FModules;
      FIden = _transfer.FIden;
      FCatd = _transfer.FCatd;
      FCats = _transfer.FCats;
      FIref = _transfer.FIref;
      FXref = _transfer.FXref;
      FSpdm = _transfer.FSpdm;
      FDddf = _transfer.FDddf;
      FDdom = _transfer.FDdom;
      FDdsh = _transfer.FDdsh;
      FRsdf = _transfer.FRsdf;
      FLdef = _transfer.FLdef;
    }

    public override void Dispose()
    {
      if (!Disposed_)
      {
        FRasterData = null;
        base.Dispose();
        Disposed_ = true;
      }
    }

    private int layerCount()
    {
      return FLdef != null ? FLdef.Length : 0;
    }

    /// <summary>
    ///   Reads the raster definition (RSDF), the layer definitions (LDEF) and every cell record of
    ///   the cell module each layer names; row and column indexes count from the layer's start.
    /// </summary>
    public void LoadRasterData()
    {
      readRSDF();
      readLDEF();
      int layers = layerCount();
      FRasterData = new byte[layers][];
      FDataSize = new int[layers];
      for (int b = 0; b < layers; b++)
      {
        if (FRasterData[b] != null)
          continue;
        string file = null;
        for (int i = 0; i < (FCatd != null ? FCatd.Length : 0); i++)
          if (Elrevia.Delphi.Units.System.bdb(FCatd[i].sNAME, FLdef[b].sCMNM) == 0)
          {
            file = FCatd[i].sFIL;
            break;
          }
        if (file == null)
          throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEBADFORMAT, FRoot, 0);
        TGIS_FileSDTS_ISO8211 parser = readCELL(FRoot + file);
        try
        {
          for (int k = 1; k < (parser.DDA != null ? parser.DDA.Length : 0); k++)
          {
            TGIS_FileSDTS_DDAField[] fields = parser.DDA[k].Fields;
            // the cell values field: the only field of its own whose values are binary
            if (fields != null && fields.Length == 1 && fields[0].DataType == (AnsiChar)66 && fields[0].Length >= 8)
              FDataSize[b] = fields[0].Length / 8;
          }
          // layers that share this cell module are filled from the same records
          for (int s = b; s < layers; s++)
            if (Elrevia.Delphi.Units.System.bdb(FLdef[s].sCMNM, FLdef[b].sCMNM) == 0)
            {
              FDataSize[s] = FDataSize[b];
              FRasterData[s] = new byte[Math.Max(0, FLdef[s].iNROW * FLdef[s].iNCOL * FDataSize[b])];
            }
          while (true)
          {
            TGIS_FileSDTS_Cell cell = readCELLRecord(parser);
            if (cell.iROWI < 0)
              break;
            int layer = b;
            for (int s = b; s < layers; s++)
              if (Elrevia.Delphi.Units.System.bdb(FLdef[s].sMODN, cell.sMODN) == 0)
                layer = s;
            int row = cell.iROWI - FLdef[layer].iSORI;
            int col = cell.iCOLI - FLdef[layer].iSOCI;
            int line = FLdef[layer].iNCOL * FDataSize[layer];
            if (cell.pCVLS == null || row < 0 || row >= FLdef[layer].iNROW || col < 0 || line == 0)
              continue;
            int start = row * line + col * FDataSize[layer];
            int count = Math.Min(cell.iCVLSSize, Math.Min(cell.pCVLS.Length, line - col * FDataSize[layer]));
            if (count > 0)
              Buffer.BlockCopy(cell.pCVLS, 0, FRasterData[layer], start, count);
          }
        }
        finally
        {
          parser.Free();
        }
      }
    }

    private double domainValue(int _index, double _default)
    {
      if (_index < 0)
        return _default;
      try
      {
        return LorlaRel.NDK.Units.GisDefs.DotStrToFloat(Elrevia.Vcl.Units.SysUtils.Trim(FDdom[_index].sDVAL));
      }
      catch (Exception)
      {
        return _default;
      }
    }

    private double horizontalResolution(bool _y)
    {
      if (FIref == null || FIref.Length == 0)
        return 1.0;
      double r = _y ? FIref[0].dYHRS : FIref[0].dXHRS;
      if (r == 0.0)
        r = Math.Abs(_y ? FIref[0].dSFAY : FIref[0].dSFAX);
      return r == 0.0 ? 1.0 : r;
    }

    public int get_Rows([In] int _layer) { return FLdef[_layer].iNROW; }

    public int get_Columns([In] int _layer) { return FLdef[_layer].iNCOL; }

    /// <summary>Cell width: the internal reference's horizontal resolution.</summary>
    public double get_XSize([In] int _layer) { return horizontalResolution(false); }

    public double get_YSize([In] int _layer) { return horizontalResolution(true); }

    /// <summary>Domain minimum (data dictionary domain with range "MIN").</summary>
    public double get_MinValue([In] int _layer) { return domainValue(findDDOMIndexByRAVA("MIN"), 0.0); }

    public double get_MaxValue([In] int _layer) { return domainValue(findDDOMIndexByRAVA("MAX"), 0.0); }

    /// <summary>Value of missing cells: the domain value defined as void or missing.</summary>
    public double get_MissingValue([In] int _layer)
    {
      int i = findDDOMIndexByDVDF("VOID");
      if (i < 0)
        i = findDDOMIndexByDVDF("MISSING");
      return domainValue(i, double.NaN);
    }

    /// <summary>Value of fill cells outside the data: the domain value defined as fill.</summary>
    public double get_NullValue([In] int _layer) { return domainValue(findDDOMIndexByDVDF("FILL"), double.NaN); }

    /// <summary>Bytes of one sample of the layer's cell values.</summary>
    public int get_DataSize([In] int _layer, [In] int _value) { return FDataSize[_layer]; }

    /// <summary>The layer's samples, row after row, each little-endian.</summary>
    public byte[] get_RasterData([In] int _layer, [In] int _value) { return FRasterData[_layer]; }

    /// <summary>
    ///   Centres of the corner cells: the raster's spatial address (upper left) scaled and moved by
    ///   the internal reference, and the opposite corner the layer's rows and columns away.
    /// </summary>
    public void Extent([In] int _layer, ref TGIS_Extent _extent)
    {
      double sx = 1.0, sy = 1.0, ox = 0.0, oy = 0.0;
      if (FIref != null && FIref.Length > 0)
      {
        if (FIref[0].dSFAX != 0.0) sx = FIref[0].dSFAX;
        if (FIref[0].dSFAY != 0.0) sy = FIref[0].dSFAY;
        ox = FIref[0].dXORG;
        oy = FIref[0].dYORG;
      }
      double x = ox + FRsdf[0].saSADR.X * sx;
      double y = oy + FRsdf[0].saSADR.Y * sy;
      _extent.XMin = x;
      _extent.YMax = y;
      _extent.XMax = x + (get_Columns(_layer) - 1) * get_XSize(_layer);
      _extent.YMin = y - (get_Rows(_layer) - 1) * get_YSize(_layer);
    }
  }
}
