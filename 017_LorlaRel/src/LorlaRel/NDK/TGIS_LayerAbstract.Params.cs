using System;
using System.ComponentModel;
using System.Drawing;

namespace LorlaRel.NDK
{
  // The layer's parameter sections (each descendant sets up its own kind of section: vector,
  // pixel) and the painting options the legend form edits.
  public partial class TGIS_LayerAbstract
  {
    /// <summary>The layer's parameter sections; the first is the default one.</summary>
    protected internal TGIS_ParamsList paramsList;

    /// <summary>All parameter sections of the layer.</summary>
    [Browsable(false)]
    public TGIS_ParamsList ParamsList { get { return paramsList; } }

    /// <summary>
    ///   Parameters of the selected section; setting copies the given values into it. Read
    ///   here, the section is the layer's own (no shape mark left by TGIS_Shape.Params).
    /// </summary>
    [Browsable(false)]
    public TGIS_ParamsSection Params
    {
      get
      {
        TGIS_ParamsSection section = paramsList.SelectedObj;
        if (section != null) section.shape = null;
        return section;
      }
      set { paramsList[paramsList.Selected] = value; }
    }

    /// <summary>True when the layer may be drawn from the viewer's cached image.</summary>
    public bool CachedPaint { get; set; } = true;

    /// <summary>True when the layer is drawn during an incremental paint of the viewer.</summary>
    public bool IncrementalPaint { get; set; } = true;

    /// <summary>True when the layer's labels are drawn above all layers.</summary>
    public bool LabelsOnTop { get; set; }

    /// <summary>Additive blending of the layer, in percent (0: none).</summary>
    public int Addition { get; set; }
  }

  public partial class TGIS_LayerVector
  {
    /// <summary>
    ///   True when the shapes are drawn with the layer's params only, and the params a file
    ///   gives each shape (styles of a TAB file, angles of labels) are not read.
    /// </summary>
    public bool IgnoreShapeParams { get; set; }

    // Values that stand in params for "taken from the render" (a size or a width, a colour).
    private const int renderValue = -268435455;
    private const int renderColor = 16382457;

    /// <summary>
    ///   Fills a section for one render zone, as the legend shows it: each size and colour that
    ///   the section takes from the render gets the zone's value, and Legend gets the zone's
    ///   range of the render expression. Zones 1..Render.Zones split MinVal..MaxVal, zones
    ///   -1..-Render.ZonesEx split MinValEx..MaxValEx; zone 0 leaves the section as it is.
    /// </summary>
    public void LegendInfo(int _zone, TGIS_ParamsSectionVector _section)
    {
      TGIS_ParamsRender r = _section.Render;
      bool ex = _zone < 0;
      int zones = Math.Abs(ex ? r.ZonesEx : r.Zones);
      int zone = Math.Abs(_zone);
      if (zone == 0 || zone > zones) return;
      double min = ex ? r.MinValEx : r.MinVal;
      double max = ex ? r.MaxValEx : r.MaxVal;
      double step = (max - min) / zones;
      double pos = zones == 1 ? 0 : (zone - 1) / (double)(zones - 1);
      int size = (int)Math.Round((ex ? r.StartSizeEx : r.StartSize) + ((ex ? r.EndSizeEx : r.EndSize) - (ex ? r.StartSizeEx : r.StartSize)) * pos);
      Color c1 = ex ? r.StartColorEx : r.StartColor, c2 = ex ? r.EndColorEx : r.EndColor;
      Color color = Color.FromArgb(
        (int)Math.Round(c1.R + (c2.R - c1.R) * pos), (int)Math.Round(c1.G + (c2.G - c1.G) * pos), (int)Math.Round(c1.B + (c2.B - c1.B) * pos));

      foreach (TGIS_ParamsFeature f in new TGIS_ParamsFeature[] { _section.Marker, _section.Line, _section.Area, _section.Labels })
      {
        if (ColorTranslator.ToWin32(f.Color) == renderColor) f.Color = color;
        if (ColorTranslator.ToWin32(f.OutlineColor) == renderColor) f.OutlineColor = color;
        if (f.OutlineWidth == renderValue) f.OutlineWidth = size;
      }
      if (_section.Marker.Size == renderValue) _section.Marker.Size = size;
      if (_section.Line.Width == renderValue) _section.Line.Width = size;
      if (_section.Chart.Size == renderValue) _section.Chart.Size = size;

      double from = min + step * (zone - 1), to = min + step * zone;
      int digits = Math.Max(0, Math.Min(15, r.Round));
      _section.Legend = Math.Round(from, digits) + " - " + Math.Round(to, digits);
    }
  }
}
