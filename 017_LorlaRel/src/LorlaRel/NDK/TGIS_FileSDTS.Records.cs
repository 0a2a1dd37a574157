#pragma warning disable 1591
// Records of the SDTS reader, written from the reader's code that uses them. Like the records already
// here (TGIS_FileSDTS_ExtRef ...), each member is named after its module field: a letter for its type
// (s text, i integer, d real) and the field's four-letter name; parseSingle fills them from one record.
using System;
using System.Reflection;
using System.Runtime.InteropServices;
using Elrevia.Delphi;

namespace LorlaRel.NDK
{
  /// <summary>Fills a record's s/i/d members from the fields of one module record.</summary>
  internal static class SdtsRecordFields
  {
    internal static object Parse(object _record, TGIS_FileSDTS_DDAField[] _fields)
    {
      int count = _fields != null ? _fields.Length : 0;
      Type t = _record.GetType();
      for (int f = 0; f < count; f++)
      {
        string value = _fields[f].Value;
        if (!string.IsNullOrEmpty(_fields[f].Format))
          value = Units.GisFileSDTS.FormatAttributeValue(value, _fields[f].Format);
        string name = Elrevia.Vcl.Units.SysUtils.Trim(Elrevia.Delphi.Units.System.bef(_fields[f].Name));
        FieldInfo fi;
        try
        {
          if ((fi = t.GetField("s" + name)) != null && fi.FieldType == typeof(string))
            fi.SetValue(_record, _fields[f].DataType == (AnsiChar)'A' ? Elrevia.Vcl.Units.SysUtils.Trim(value) : value);
          else if (string.IsNullOrEmpty(Elrevia.Vcl.Units.SysUtils.Trim(value)))
            continue;
          else if ((fi = t.GetField("i" + name)) != null && fi.FieldType == typeof(int))
            fi.SetValue(_record, Elrevia.Vcl.Units.SysUtils.StrToInt(Elrevia.Vcl.Units.SysUtils.Trim(value)));
          else if ((fi = t.GetField("d" + name)) != null && fi.FieldType == typeof(double))
            fi.SetValue(_record, Units.GisDefs.DotStrToFloat(Elrevia.Vcl.Units.SysUtils.Trim(value)));
        }
        catch (Exception)
        {
          // an invalid number leaves the member unchanged, as in the other records
        }
      }
      return _record;
    }
  }

  /// <summary>An attribute: its name, format letter, length and text.</summary>
  [StructLayout(LayoutKind.Auto)]
  public struct TGIS_FileSDTS_AttribDef
  {
    public string sNAME;
    public string sFMT;
    public int iLEN;
    public string sDATA;
  }

  /// <summary>A catalog/directory entry: module name, type, file and record count.</summary>
  [StructLayout(LayoutKind.Auto)]
  public struct TGIS_FileSDTS_CatDir
  {
    public string sNAME;
    public string sFIL;
    public string sEXTR;
    public int iNREC;
    public int iNSAD;
    public byte[] sRECDType;

    public void parseSingle([In] TGIS_FileSDTS_DDAField[] _fields) { this = (TGIS_FileSDTS_CatDir)SdtsRecordFields.Parse(this, _fields); }
  }

  /// <summary>Internal spatial reference: scale factors and the domain's external references.</summary>
  [StructLayout(LayoutKind.Auto)]
  public struct TGIS_FileSDTS_IntRef
  {
    public string sMODN;
    public int iRCID;
    public double dSFAX;
    public double dSFAY;
    public double dXORG;
    public double dYORG;
    public double dXHRS;
    public double dYHRS;
    public TGIS_FileSDTS_ExtRef[] erDMID;

    public void parseSingle([In] TGIS_FileSDTS_DDAField[] _fields) { this = (TGIS_FileSDTS_IntRef)SdtsRecordFields.Parse(this, _fields); }
  }

  [StructLayout(LayoutKind.Auto)]
  public struct TGIS_FileSDTS_RasterDimExt
  {
    public void parseSingle([In] TGIS_FileSDTS_DDAField[] _fields) { this = (TGIS_FileSDTS_RasterDimExt)SdtsRecordFields.Parse(this, _fields); }
  }

  [StructLayout(LayoutKind.Auto)]
  public struct TGIS_FileSDTS_CatSpat
  {
    public void parseSingle([In] TGIS_FileSDTS_DDAField[] _fields) { this = (TGIS_FileSDTS_CatSpat)SdtsRecordFields.Parse(this, _fields); }
  }

  [StructLayout(LayoutKind.Auto)]
  public struct TGIS_FileSDTS_DataDirDef
  {
    public void parseSingle([In] TGIS_FileSDTS_DDAField[] _fields) { this = (TGIS_FileSDTS_DataDirDef)SdtsRecordFields.Parse(this, _fields); }
  }

  /// <summary>Data dictionary domain: the domain value definition and range or value.</summary>
  [StructLayout(LayoutKind.Auto)]
  public struct TGIS_FileSDTS_DataDirDom
  {
    public string sDVDF;
    public string sRAVA;
    public string sDVAL;

    public void parseSingle([In] TGIS_FileSDTS_DDAField[] _fields) { this = (TGIS_FileSDTS_DataDirDom)SdtsRecordFields.Parse(this, _fields); }
  }

  /// <summary>Primary attribute record and its attributes.</summary>
  [StructLayout(LayoutKind.Auto)]
  public struct TGIS_FileSDTS_AttrbPrim
  {
    public string sMODN;
    public int iRCID;
    public TGIS_FileSDTS_AttribDef[] adATTP;

    public void parseSingle([In] TGIS_FileSDTS_DDAField[] _fields) { this = (TGIS_FileSDTS_AttrbPrim)SdtsRecordFields.Parse(this, _fields); }
  }

  /// <summary>Secondary attribute record.</summary>
  [StructLayout(LayoutKind.Auto)]
  public struct TGIS_FileSDTS_AttrbSec
  {
    public TGIS_FileSDTS_AttribDef[] adATTS;
  }

  /// <summary>A raster cell record: row, column, dimension indexes, attribute ids and cell values.</summary>
  [StructLayout(LayoutKind.Auto)]
  public struct TGIS_FileSDTS_Cell
  {
    public string sMODN;
    public int iRCID;
    public int iROWI;
    public int iCOLI;
    public int[] iDNDX;
    public TGIS_FileSDTS_ExtRef[] erATID;
    public int iCVLSSize;
    public byte[] pCVLS;

    public void parseSingle([In] TGIS_FileSDTS_DDAField[] _fields) { this = (TGIS_FileSDTS_Cell)SdtsRecordFields.Parse(this, _fields); }
  }
}
