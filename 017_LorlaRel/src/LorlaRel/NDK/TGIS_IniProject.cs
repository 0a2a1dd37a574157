using System;
using System.Runtime.InteropServices;

namespace LorlaRel.NDK
{
  /// <summary>
  ///   The project file: an ini file with one section per layer of the viewer, holding the
  ///   layer's name and path (relative to the project when UseRelativePath is set).
  /// </summary>
  public class TGIS_IniProject : TGIS_Ini
  {
    public TGIS_IniProject([In] Object _layer, [In] String _path) : base(_layer, _path) { }

    private static string nameKey { get { return TextHelpers.DecodeBase64Unicode("TgBhAG0AZQA="); } }

    private static string pathKey { get { return TextHelpers.DecodeBase64Unicode("UABhAHQAaAA="); } }

    /// <summary>
    ///   Writes the viewer's layers into the project, replacing the layer sections there were.
    ///   Layers with no file (built in memory) cannot be opened again and are left out.
    /// </summary>
    public void BuildProject([In] TGIS_Viewer _viewer)
    {
      for (int i = 1; iniFile.TestSection(getSectionName(i, 0)); i++)
        iniFile.EraseSection(getSectionName(i, 0));
      int no = 0;
      for (int i = 0; i < _viewer.Items.Count; i++)
      {
        TGIS_LayerAbstract la = _viewer.Items[i] as TGIS_LayerAbstract;
        if (la == null || string.IsNullOrEmpty(la.Path)) continue;
        no++;
        iniFile.WriteString(getSectionName(no, 0), nameKey, la.Name);
        iniFile.WriteString(getSectionName(no, 0), pathKey, MakeRelativePath(la.Path));
      }
      dirty = true;
      SetLayer(null);
    }

    /// <summary>Opens the project's layers in the viewer; returns how many were read.</summary>
    public int ReadProject([In] TGIS_Viewer _viewer)
    {
      int count = 0;
      for (int i = 1; iniFile.TestSection(getSectionName(i, 0)); i++)
      {
        string path = ResolvePath(iniFile.ReadString(getSectionName(i, 0), pathKey, ""));
        string name = iniFile.ReadString(getSectionName(i, 0), nameKey, "");
        TGIS_LayerAbstract la = TGIS_Utils.GisCreateLayer(
          string.IsNullOrEmpty(name) ? Units.GisDefs.GetFileNameNoExt(path) : name, path);
        if (la == null)
          throw new EGIS_Exception(Units.GisResource.GIS_RS_ERR_FILEEXTENSION, path, 0);
        _viewer.Add(la);
        count++;
      }
      return count;
    }
  }
}
