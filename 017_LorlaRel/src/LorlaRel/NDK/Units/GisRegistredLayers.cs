using System;
using System.Collections.Generic;

namespace LorlaRel.NDK.Units
{
  /// <summary>
  ///   Layers that open files: for each file extension the layer class that reads it and the kind
  ///   of file (vector, pixel, grid). GisCreateLayer makes the layer a file's extension names;
  ///   GisSupportedFiles gives the open/save dialog filter.
  /// </summary>
  public sealed class GisRegistredLayers
  {
    private sealed class Entry
    {
      public string Extension;
      public string Description;
      public TGIS_FileType Kind;
      public bool CanSave;
      public Func<TGIS_LayerAbstract> Create;
    }

    private static readonly List<Entry> entries = new List<Entry>();

    static GisRegistredLayers()
    {
      register(".shp", GisLayerSHP.SHP_FILEINFO, TGIS_FileType.gisFileTypeVector, true, () => new TGIS_LayerSHP());
      register(".dxf", "AutoCAD DXF", TGIS_FileType.gisFileTypeVector, true, () => new TGIS_LayerDXF());
      register(".tab", "MapInfo TAB", TGIS_FileType.gisFileTypeVector, false, () => new TGIS_LayerTAB());
      register(".kml", "KML", TGIS_FileType.gisFileTypeVector, false, () => new TGIS_LayerKML());
      register(".gpx", "GPX", TGIS_FileType.gisFileTypeVector, false, () => new TGIS_LayerGPX());
      register(".gml", "GML", TGIS_FileType.gisFileTypeVector, false, () => new TGIS_LayerGML());
      register(GisResource.GIS_TTKPS_EXTENSION, "LorlaRel PixelStore", TGIS_FileType.gisFileTypePixel, false, () => new TGIS_LayerPixelStore());
      register(".bmp", "Windows Bitmap", TGIS_FileType.gisFileTypePixel, true, () => new TGIS_LayerBMP());
      register(".jpg", "JPEG", TGIS_FileType.gisFileTypePixel, true, () => new TGIS_LayerJPG());
      register(".jpeg", "JPEG", TGIS_FileType.gisFileTypePixel, true, () => new TGIS_LayerJPG());
      register(".png", "PNG", TGIS_FileType.gisFileTypePixel, false, () => new TGIS_LayerPNG());
      register(".gif", "GIF", TGIS_FileType.gisFileTypePixel, false, () => new TGIS_LayerGIF());
      register(".sid", "MrSID", TGIS_FileType.gisFileTypePixel, false, () => new TGIS_LayerMrSID());
      register(".ecw", "ECW", TGIS_FileType.gisFileTypePixel, false, () => new TGIS_LayerECW());
      register(".bil", "BIL", TGIS_FileType.gisFileTypeGrid, false, () => new TGIS_LayerBIL());
      register(".bt", "Binary Terrain", TGIS_FileType.gisFileTypeGrid, false, () => new TGIS_LayerBT());
      register(".dt0", "DTED", TGIS_FileType.gisFileTypeGrid, false, () => new TGIS_LayerDTED());
      register(".dt1", "DTED", TGIS_FileType.gisFileTypeGrid, false, () => new TGIS_LayerDTED());
      register(".dt2", "DTED", TGIS_FileType.gisFileTypeGrid, false, () => new TGIS_LayerDTED());
    }

    private static void register(string _extension, string _description, TGIS_FileType _kind,
                                 bool _canSave, Func<TGIS_LayerAbstract> _create)
    {
      Entry entry = new Entry();
      entry.Extension = _extension;
      entry.Description = _description;
      entry.Kind = _kind;
      entry.CanSave = _canSave;
      entry.Create = _create;
      entries.Add(entry);
    }

    /// <summary>
    ///   A new layer of the class registered for _path's extension, with _name and _path set;
    ///   null when no layer reads such files.
    /// </summary>
    public static TGIS_LayerAbstract GisCreateLayer(string _name, string _path)
    {
      string ext = System.IO.Path.GetExtension(_path ?? "");
      foreach (Entry entry in entries)
      {
        if (!string.Equals(entry.Extension, ext, StringComparison.OrdinalIgnoreCase))
          continue;
        TGIS_LayerAbstract layer = entry.Create();
        layer.Path = _path;
        layer.Name = _name;
        return layer;
      }
      return null;
    }

    /// <summary>
    ///   Filter of an open (or, with _save, save) dialog: "description (*.ext)|*.ext" entries of
    ///   the kinds in _mode (every kind with gisFileTypeAll), joined by "|"; with _allFirst a
    ///   first entry lists every extension together.
    /// </summary>
    public static string GisSupportedFiles(TGIS_FileTypes _mode, bool _save, bool _allFirst)
    {
      bool all = (_mode & TGIS_FileTypes.gisFileTypeAll) != 0;
      List<string> parts = new List<string>();
      List<string> patterns = new List<string>();
      if (all || (_mode & TGIS_FileTypes.gisFileTypeProject) != 0)
      {
        string pattern = "*" + GisResource.GIS_TTKGP_EXTENSION;
        parts.Add(GisResource.GIS_TTKGP_NAME + " (" + pattern + ")|" + pattern);
        patterns.Add(pattern);
      }
      foreach (Entry entry in entries)
      {
        if (_save && !entry.CanSave)
          continue;
        if (!all && (_mode & (TGIS_FileTypes)(1 << (int)entry.Kind)) == 0)
          continue;
        string pattern = "*" + entry.Extension;
        parts.Add(entry.Description + " (" + pattern + ")|" + pattern);
        patterns.Add(pattern);
      }
      if (_allFirst && patterns.Count > 0)
      {
        string joined = string.Join(";", patterns.ToArray());
        parts.Insert(0, joined + "|" + joined);
      }
      return string.Join("|", parts.ToArray());
    }
  }
}
