using System;
using System.Drawing;
using System.Windows.Forms;
using LorlaRel.NDK.Units;

namespace LorlaRel.NDK
{
  // State and helpers of the layer-properties dialog that its pieces call and declare nowhere.
  public partial class TGIS_ControlLegendForm
  {
    internal TGIS_ControlLegend legendControl;
    internal TGIS_HelpEvent pOnHelp;
    internal TGIS_ParamsSection currentSection;
    internal TGIS_ParamsSectionPixel pixelSection;
    internal int lastSerial;
    internal int refreshDepth;
    private int updateDepth;

    // General options of the layer, edited on the general tab and copied back on OK or Apply.
    internal string layerCaption;
    internal bool cachedPaint;
    internal bool incrementalPaint;
    internal bool labelsOnTop;
    internal int layerTransparency;
    internal int layerAddition;
    internal string layerComments;
    internal int inputCodePage;
    internal int outputCodePage;
    internal bool ignoreShapeParams;

    /// <summary>
    ///   Shows the dialog for a layer: the dialog edits a copy of the layer's params list and the
    ///   general options, and copies them back on OK or Apply.
    /// </summary>
    public DialogResult Execute(TGIS_LayerAbstract _layer, TGIS_ControlLegend _legend, TGIS_HelpEvent _onhelp)
    {
      layer = _layer;
      legendControl = _legend;
      pOnHelp = _onhelp;
      paramsList = new TGIS_ParamsList();
      paramsList.Assign(layer.ParamsList);
      lastSerial = paramsList.Serial;
      layerCaption = layer.Caption;
      cachedPaint = layer.CachedPaint;
      incrementalPaint = layer.IncrementalPaint;
      labelsOnTop = layer.LabelsOnTop;
      layerTransparency = layer.Transparency;
      layerAddition = layer.Addition;
      layerComments = layer.Comments;
      inputCodePage = layer.CodePage;
      outputCodePage = layer.OutCodePage;
      if (layer is TGIS_LayerVector)
        ignoreShapeParams = (layer as TGIS_LayerVector).IgnoreShapeParams;
      Text = layer.Name;
      SetParamsCaptions(this);
      SetScaleCaptions(this);
      SetRenderCaptions(this);
      PopulateLineOptions(this);
      LoadLocalizedText(this);
      SetMarkerCaptions(this);
      SetLabelCaptions(this);
      RefreshFromLayer(this);
      fillEntryList(this);
      return ShowDialog();
    }

    internal void LockUpdates() { updateDepth++; }

    internal void UnlockUpdates() { updateDepth--; }

    internal bool IsUpdating() { return updateDepth > 0; }

    internal void setGeneral() { SaveControlValues(this, EventArgs.Empty); }

    // Caption of a section in the section list.
    internal string FormatSectionCaption(bool _visible, string _minScale, string _maxScale, string _query, string _expression)
    {
      return string.Join(" ", new string[] { _visible ? "+" : "-", _minScale, _maxScale, _query, _expression }).Trim();
    }

    // Fills the section list from paramsList and selects its selected section.
    internal void fillEntryList(object _sender)
    {
      int selected = paramsList.Selected;
      LockUpdates();
      try
      {
        layerList.Items.Clear();
        for (int i = 0; i < paramsList.Count; i++)
        {
          TGIS_ParamsSection section = paramsList[i];
          TGIS_ParamsSectionVector vector = section as TGIS_ParamsSectionVector;
          layerList.Items.Add(FormatSectionCaption(section.Visible, section.MinScale.ToString(), section.MaxScale.ToString(),
            vector != null ? vector.Query : "", vector != null ? vector.Render.Expression : ""));
        }
      }
      finally
      {
        UnlockUpdates();
      }
      layerList.SelectedIndex = -1;
      layerList.SelectedIndex = Math.Max(0, Math.Min(selected, layerList.Items.Count - 1));
    }

    // The colour is kept in the button's Tag and shown as a swatch.
    internal void SetButtonColor(Button _button, Color _color)
    {
      _button.Tag = _color;
      Bitmap swatch = new Bitmap(16, 16);
      using (Graphics g = Graphics.FromImage(swatch))
      using (SolidBrush brush = new SolidBrush(_color))
        g.FillRectangle(brush, 0, 0, 16, 16);
      _button.Image = swatch;
    }

    // The bitmap's file path is kept in the button's Tag ("" for none).
    internal void SetButtonBitmap(Button _button, TGIS_Bitmap _bitmap)
    {
      _button.Tag = _bitmap != null && _bitmap.Path != null ? _bitmap.Path : "";
      _button.Image = _bitmap != null ? _bitmap.Bitmap : null;
    }

    // The symbol's name is kept in the button's Tag ("" for none).
    internal void SetButtonSymbol(Button _button, TGIS_SymbolAbstract _symbol)
    {
      _button.Tag = _symbol != null ? _symbol.Name : "";
      _button.Text = _symbol != null ? _symbol.Name : "";
    }

    // The label font and its colour are kept on the font button.
    internal void SetButtonFont(Button _button, Font _font, Color _color)
    {
      if (_font != null)
        _button.Font = _font;
      _button.ForeColor = _color;
      _button.Text = _button.Font.Name;
    }

    /// <summary>
    ///   Writes the label controls into Params.Labels unless updates are locked, then refreshes
    ///   the preview and the serial state (the label counterpart of ApplyMarkerParams).
    /// </summary>
    internal void ApplyLabelParams(object sender, EventArgs e)
    {
      if (!IsUpdating())
      {
        TGIS_ParamsLabel labelParams = Params.Labels;
        labelParams.Width = (int)Math.Round(oNR6NsMH4Q.Value);
        labelParams.Height = (int)Math.Round(cXG6g9CXO3.Value);
        labelParams.Color = QH4IOl89g9.Checked ? ColorTranslator.FromWin32(16382457) : (Color)PCWI9Q6XAw.Tag;
        labelParams.Pattern = (TGIS_BrushStyle)(byte)LmQI5aJOn1.SelectedIndex;
        labelParams.Font = T2IIaHBTk3.Font;
        labelParams.FontColor = T2IIaHBTk3.ForeColor;
        labelParams.Field = np9IKR1yxo.Text;
        labelParams.Value = knpIBiyZrU.Text;
        CheckBox[] positions = { n5EIEWLEt4, RNUIl9972r, dnj, DkjINlsZsJ, MbeIJfY855, O2vIYpiHbb, m4WICuR4PR, ICIIrKPq35, CpoIyh6OBA, SBZIf14goc };
        int position = 0;
        for (int i = 0; i < positions.Length; i++)
          if (positions[i].Checked)
            position |= 1 << i;
        labelParams.Position = (TGIS_LabelPositions)position;
        if (QS9Id91Uoj.Checked) labelParams.Alignment = TGIS_LabelAlignment.gisLabelAlignmentSingle;
        else if (dni.Checked) labelParams.Alignment = TGIS_LabelAlignment.gisLabelAlignmentLeftJustify;
        else if (TNXIZ3tnfb.Checked) labelParams.Alignment = TGIS_LabelAlignment.gisLabelAlignmentCenter;
        else if (obXIWOr0v3.Checked) labelParams.Alignment = TGIS_LabelAlignment.gisLabelAlignmentRightJustify;
        else if (NbqIpvvq9e.Checked) labelParams.Alignment = TGIS_LabelAlignment.gisLabelAlignmentFollow;
        labelParams.Allocator = A5hIM0NLOg.Checked;
        labelParams.Duplicates = !ivXIz8BaiC.Checked;
        labelParams.OutlineStyle = (TGIS_PenStyle)(byte)dne.SelectedIndex;
        labelParams.OutlineWidth = dnf.Checked ? -268435455 : (int)Math.Round(doa.Value);
        labelParams.OutlineColor = bOjI7NScg4.Checked ? ColorTranslator.FromWin32(16382457) : (Color)txMIXWBi3n.Tag;
        labelParams.OutlinePattern = (TGIS_BrushStyle)(byte)XW3Ie8RdiQ.SelectedIndex;
        labelParams.SmartSize = (int)Math.Round(dob.Value);
        labelParams.SmartSizeField = dng.Text;
        labelParams.ShowLegend = LZIk4NkvtV.Checked;
        labelParams.Visible = B1rkbapA6S.Checked;
      }
      ApplyLegendSettings(sender);
      UpdateSerialState(sender);
    }

    // Pixel colour corrections (the controls ResetThresholds clears) to and from the pixel section.
    internal void getPVars(object sender)
    {
      if (pixelSection == null)
        return;
      LockUpdates();
      try
      {
        TGIS_ParamsPixel pixel = pixelSection.Pixel;
        thresholdSpin1.Value = pixel.Red;
        thresholdSpin2.Value = pixel.Green;
        thresholdSpin3.Value = pixel.Blue;
        thresholdSpin4.Value = pixel.Brightness;
        thresholdSpin5.Value = pixel.Contrast;
        optionCheck1.Checked = pixel.Inversion;
        optionCheck2.Checked = pixel.GrayScale;
        optionCheck3.Checked = pixel.Histogram;
      }
      finally
      {
        UnlockUpdates();
      }
    }

    internal void wamapsEnter(object sender, EventArgs e)
    {
      if (pixelSection == null || IsUpdating())
        return;
      TGIS_ParamsPixel pixel = pixelSection.Pixel;
      pixel.Red = (int)Math.Round(thresholdSpin1.Value);
      pixel.Green = (int)Math.Round(thresholdSpin2.Value);
      pixel.Blue = (int)Math.Round(thresholdSpin3.Value);
      pixel.Brightness = (int)Math.Round(thresholdSpin4.Value);
      pixel.Contrast = (int)Math.Round(thresholdSpin5.Value);
      pixel.Inversion = optionCheck1.Checked;
      pixel.GrayScale = optionCheck2.Checked;
      pixel.Histogram = optionCheck3.Checked;
      ApplyLegendSettings(sender);
    }

    // The grid's zones ("start,end,colour,label" lines, as DrawSectionItem reads them) to and
    // from the value list.
    internal void getGeneration(object sender)
    {
      valueList.Items.Clear();
      if (pixelSection == null)
        return;
      for (int i = 0; i < pixelSection.Pixel.AltitudeMapZones.Count; i++)
        valueList.Items.Add(pixelSection.Pixel.AltitudeMapZones.get_Strings(i));
    }

    internal void ApplyValueList(object sender, EventArgs e)
    {
      if (pixelSection == null || IsUpdating())
        return;
      pixelSection.Pixel.AltitudeMapZones.Clear();
      foreach (object item in valueList.Items)
        pixelSection.Pixel.AltitudeMapZones.Add(item.ToString());
      ApplyLegendSettings(sender);
    }

    // Wired to edits whose targets the dialog's code does not name: they keep the edit applied.
    internal bool cfgFOToDefault(object sender) { return true; }
    internal bool cfgFIToDefault(object sender) { return true; }
    internal bool cfgValueToDefault(object sender) { return true; }
    internal bool cfgColorToDefault(object sender) { return true; }

    // No behaviour can be worked out for these from the dialog's code: they do nothing.
    internal void getStats(object sender) { }
    internal void ApplySizeSettings(object sender, EventArgs e) { }
    internal void ApplyOpacitySettings(object sender, EventArgs e) { }
    internal void ApplyColorSettings(object sender, EventArgs e) { }
    internal void ApplyAttributeSettings(object sender, EventArgs e) { }
    internal void field2ddSql(ComboBox _field, TextBox _sql) { }
    internal void sql2ddField(ComboBox _field, TextBox _sql) { }

    // Handlers wired by __InitializeComponent. The transparency colour button picks a colour; the
    // spin edits it wires belong to no setting of this dialog, so their handlers do nothing.
    private void __ButtonTransparencyColorClick(object sender, EventArgs e)
    {
      using (ColorDialog dialog = new ColorDialog())
        if (dialog.ShowDialog(this) == DialogResult.OK)
          SetButtonColor(__Button1, dialog.Color);
    }
    private void __ComboBoxSampleScaleFrom_SelectedIndexChanged(object sender, EventArgs e) { }
    private void __SpinEditValueScale_TextChanged(object sender, EventArgs e) { }
    private void __SpinEdit1_TextChanged(object sender, EventArgs e) { }
    private void __SpinEditAlignmentAngle_TextChanged(object sender, EventArgs e) { }
    private void __SpinEditOffset_TextChanged(object sender, EventArgs e) { }
    private void __SpinEditIntervals_TextChanged(object sender, EventArgs e) { }
    private void __SpinEditStreamBuffer_TextChanged(object sender, EventArgs e) { }
    private void __SpinEditMinDistance_TextChanged(object sender, EventArgs e) { }
    private void __SpinEditMarkerOriginX_TextChanged(object sender, EventArgs e) { }
    private void __SpinEditTransform_TextChanged(object sender, EventArgs e) { }
  }
}
