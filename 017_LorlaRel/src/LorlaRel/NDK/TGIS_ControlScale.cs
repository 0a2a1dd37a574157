using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Elrevia.Delphi;

namespace LorlaRel.NDK
{
  /// <summary>
  ///   Scale bar bound to a viewer: a bar of a round ground length (1, 2 or 5 times a power of ten
  ///   in UnitsType) no longer than the control allows, split into Dividers parts of alternating
  ///   colours, with the length and UnitsTxt written under it. It follows the viewer's zoom.
  /// </summary>
  [ToolboxItem(true)]
  [TUnitName("LorlaRel.NDK.GisControlScale")]
  public class TGIS_ControlScale : TGIS_BaseControl
  {
    private TGIS_Viewer viewer;

    public TGIS_ControlScale()
    {
      Dividers = 5;
      DividerColor1 = Color.Black;
      DividerColor2 = Color.White;
      UnitsType = TGIS_UnitsType.gisUnitsTypeMeter;
      DoubleBuffered = true;
    }

    public TGIS_Viewer GIS_Viewer
    {
      get { return viewer; }
      set
      {
        if (viewer != null)
        {
          viewer.ZoomChange -= viewerChanged;
          viewer.VisibleExtentChange -= viewerChanged;
        }
        viewer = value;
        if (viewer != null)
        {
          viewer.ZoomChange += viewerChanged;
          viewer.VisibleExtentChange += viewerChanged;
        }
        Invalidate();
      }
    }

    public int Dividers { get; set; }
    public Color DividerColor1 { get; set; }
    public Color DividerColor2 { get; set; }
    /// <summary>Units shown on the bar.</summary>
    public TGIS_UnitsType UnitsType { get; set; }
    /// <summary>Text written after the length (the units' name when null).</summary>
    public string UnitsTxt { get; set; }

    private void viewerChanged(object _sender, EventArgs _e) { Invalidate(); }

    /// <summary>
    ///   The bar's ground length in UnitsType and its width in pixels for a control of the given
    ///   width; false when the viewer shows nothing.
    /// </summary>
    public bool Measure(int _maxPixels, out double _length, out int _pixels)
    {
      _length = 0;
      _pixels = 0;
      if (viewer == null || viewer.IsEmpty || viewer.Zoom <= 0 || _maxPixels <= 0)
        return false;
      double unitsPerPixel = viewer.Units.Value / viewer.Zoom / new TGIS_Units(UnitsType, 1).Value;
      double max = _maxPixels * unitsPerPixel;
      double pow = Math.Pow(10, Math.Floor(Math.Log10(max)));
      _length = max >= 5 * pow ? 5 * pow : max >= 2 * pow ? 2 * pow : pow;
      _pixels = (int)Math.Round(_length / unitsPerPixel);
      return true;
    }

    protected override void OnPaint(PaintEventArgs _e)
    {
      base.OnPaint(_e);
      double length;
      int pixels;
      if (!Measure(ClientSize.Width - 10, out length, out pixels))
        return;
      int parts = Math.Max(1, Dividers);
      int barTop = 4, barHeight = Math.Max(3, ClientSize.Height / 4);
      for (int i = 0; i < parts; i++)
      {
        int x0 = 5 + pixels * i / parts, x1 = 5 + pixels * (i + 1) / parts;
        using (Brush b = new SolidBrush(i % 2 == 0 ? DividerColor1 : DividerColor2))
          _e.Graphics.FillRectangle(b, x0, barTop, x1 - x0, barHeight);
      }
      using (Pen p = new Pen(DividerColor1))
        _e.Graphics.DrawRectangle(p, 5, barTop, pixels, barHeight);
      string text = length.ToString("0.###") + " " + (UnitsTxt ?? "");
      using (Brush b = new SolidBrush(ForeColor))
        _e.Graphics.DrawString(text.Trim(), Font, b, 5, barTop + barHeight + 1);
    }
  }
}
