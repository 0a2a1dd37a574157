using System;
using System.Runtime.InteropServices;
using Elrevia.Vcl;

namespace LorlaRel.NDK
{
  /// <summary>
  ///   Ini file held in memory (TGIS_Ini's IniObj): read when created, written by UpdateFile.
  /// </summary>
  public class TGIS_IniFile : TMemIniFile
  {
    public TGIS_IniFile([In] string _path) : base(_path) { }

    /// <summary>True when the section exists.</summary>
    public bool TestSection([In] string _section) { return SectionExists(_section); }

    /// <summary>Copies the whole file, as its lines, into _list.</summary>
    public void GetStrings(TStrings _list)
    {
      _list.Clear();
      TStringList sections = new TStringList();
      try
      {
        ReadSections(sections);
        for (int i = 0; i < sections.Count; i++)
        {
          _list.Add("[" + sections[i] + "]");
          TStringList values = new TStringList();
          try
          {
            ReadSectionValues(sections[i], values);
            for (int j = 0; j < values.Count; j++) _list.Add(values[j]);
          }
          finally { values.Free(); }
          _list.Add("");
        }
      }
      finally { sections.Free(); }
    }

    /// <summary>Replaces the whole content with the lines of _list.</summary>
    public void SetStrings(TStrings _list)
    {
      Clear();
      string section = null;
      for (int i = 0; i < _list.Count; i++)
      {
        string line = _list[i].Trim();
        if (line.Length == 0 || line[0] == ';') continue;
        if (line[0] == '[' && line[line.Length - 1] == ']')
        {
          section = line.Substring(1, line.Length - 2).Trim();
          AddSection(section);
        }
        else if (section != null)
        {
          int eq = line.IndexOf('=');
          if (eq > 0) WriteString(section, line.Substring(0, eq).Trim(), line.Substring(eq + 1).Trim());
        }
      }
    }
  }
}
