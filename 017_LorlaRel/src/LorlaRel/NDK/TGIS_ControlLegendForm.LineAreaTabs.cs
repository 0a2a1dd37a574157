/*
 * Moves line and area symbology between the legend form's controls and the layer parameters held
 * in Params. ApplyLineSettings writes the line tab's controls into Params.Line unless IsUpdating()
 * reports true. It then decides from the resulting symbol and bitmaps which controls are usable,
 * and refreshes the button previews. LoadFromParams works the other way for Params.Area: it fills
 * controls between LockUpdates and UnlockUpdates, then calls ApplyAreaParams. LoadLocalizedText
 * sets captions and refills the fixed style and pattern lists. The enum-to-index casts in both
 * directions depend on the order of those list items.
 */
using System;
namespace LorlaRel.NDK
{


  /// <summary>
  ///   LegendBase vector component GUI.
  /// </summary>
  public partial class TGIS_ControlLegendForm : System.Windows.Forms.Form
  {
    /// <summary>
    /// Handler for the line tab's controls. The write-back into Params.Line is skipped while
    /// IsUpdating() is true. The enable/disable pass and preview refresh below still run in that
    /// case, so they reflect whatever Params.Line currently holds.
    /// </summary>
    internal void ApplyLineSettings(object sender, System.EventArgs e)
    {
      TGIS_ParamsLine line;
      bool hasOutlineBitmap, isFontSymbol, isCgmSymbol, isPictureSymbol, isBitmapOnly;

      if (!IsUpdating())
      {
        line = ((LorlaRel.NDK.TGIS_ParamsLine)(Params.Line));
        // The list index is cast straight to the enum, so the combo items must stay in the same
        // order as the pen style ordinals.
        line.Style = (LorlaRel.NDK.TGIS_PenStyle)((byte)StyleComboBox.SelectedIndex);

        // A checked default box stores the fixed width -268435455 instead of the spin value.
        // LoadFromParams compares against the same number to restore a default checkbox. Spin
        // values are rounded half to even, so 2.5 becomes 2 and 3.5 becomes 4.
        if (WidthDefaultCheckBox.Checked)
          line.Width = -268435455;
        else
          line.Width = ((int)(long)(System.Math.Round(WidthSpinEdit.Value)));
        // The default colour is stored as FromWin32(16382457), the same value LoadFromParams
        // compares to when it restores a "default" checkbox.
        if (ColorDefaultCheckBox.Checked)
          line.Color = System.Drawing.ColorTranslator.FromWin32(16382457);
        else
          line.Color = ((System.Drawing.Color)(ColorButton.Tag));

        // A non-empty path string in the button's Tag means a bitmap file was chosen; otherwise
        // any line bitmap is cleared.
        if (Elrevia.Delphi.Units.System.CompareStrings((BitmapButton.Tag as string), "") != 0)
        {
          TGIS_Bitmap bitmap = new TGIS_Bitmap();
          try
          {
            bitmap.LoadFromFile(((BitmapButton.Tag as string)));
            line.AssignBitmap(bitmap);
          }
          finally
          {
            // The temporary bitmap is freed in finally, so it is released even if LoadFromFile or
            // AssignBitmap throws. FreeObject takes a ref object, which is why it goes through
            // bitmapObject and back.
            object bitmapObject = bitmap;
            Units.GisDefs.FreeObject(ref bitmapObject);
            bitmap = bitmapObject as TGIS_Bitmap;
          }
        }
        else
          line.Bitmap = null;

        line.Pattern = (LorlaRel.NDK.TGIS_BrushStyle)((byte)PatternComboBox.SelectedIndex);
        // The symbol name in the Tag is resolved through the shared symbol list. The result may be
        // null, and the branch selection below checks for that.
        line.Symbol = LorlaRel.NDK.Units.GisSymbol.SymbolList.Prepare((SymbolButton.Tag as string));
        line.SymbolGap = ((int)(long)(System.Math.Round(SymbolGapSpinEdit.Value)));
        // The spin edit holds degrees, and the parameter holds radians, so 90 degrees becomes 90 /
        // 57.2958 ≈ 1.5708.
        line.SymbolRotate = SymbolRotateSpinEdit.Value / 57.29577951308232;

        line.OutlineStyle = (LorlaRel.NDK.TGIS_PenStyle)((byte)OutlineStyleComboBox.SelectedIndex);

        // The outline width and colour use the same sentinel values and rounding as the main width
        // and colour above.
        if (OutlineWidthDefaultCheckBox.Checked)
          line.OutlineWidth = -268435455;
        else
          line.OutlineWidth = ((int)(long)(System.Math.Round(OutlineWidthSpinEdit.Value)));

        if (OutlineColorDefaultCheckBox.Checked)
          line.OutlineColor = System.Drawing.ColorTranslator.FromWin32(16382457);
        else
          line.OutlineColor = ((System.Drawing.Color)(OutlineColorButton.Tag));

        if (Elrevia.Delphi.Units.System.CompareStrings((OutlineBitmapButton.Tag as string), "") != 0)
        {
          TGIS_Bitmap bitmap = new TGIS_Bitmap();
          try
          {
            bitmap.LoadFromFile(((OutlineBitmapButton.Tag as string)));
            line.AssignOutlineBitmap(bitmap);
          }
          finally
          {
            // Same load, assign and free sequence as the main bitmap, applied to the outline
            // bitmap.
            object outlineBitmapObject = bitmap;
            Units.GisDefs.FreeObject(ref outlineBitmapObject);
            bitmap = outlineBitmapObject as TGIS_Bitmap;
          }
        }
        else
          line.OutlineBitmap = null;

        line.OutlinePattern = (LorlaRel.NDK.TGIS_BrushStyle)((byte)OutlinePatternComboBox.SelectedIndex);
        line.SmartSize = ((int)(long)(System.Math.Round(SmartSizeSpinEdit.Value)));
        line.SmartSizeField = SmartSizeFieldComboBox.Text;
        line.ShowLegend = ShowLegendCheckBox.Checked;
      }

      // These flags are read back from Params.Line after the write-back, not from the controls, so
      // the enabled states follow what was actually stored.
      if ((((LorlaRel.NDK.TGIS_ParamsLine)(Params.Line)).Symbol != null) && (((LorlaRel.NDK.TGIS_ParamsLine)(Params.Line)).Symbol is LorlaRel.NDK.TGIS_SymbolFont))
        isFontSymbol = true;
      else
        isFontSymbol = false;
      if ((((LorlaRel.NDK.TGIS_ParamsLine)(Params.Line)).Symbol != null) && (((LorlaRel.NDK.TGIS_ParamsLine)(Params.Line)).Symbol is LorlaRel.NDK.TGIS_SymbolCGM))
        isCgmSymbol = true;
      else
        isCgmSymbol = false;
      if ((((LorlaRel.NDK.TGIS_ParamsLine)(Params.Line)).Symbol != null) && (((LorlaRel.NDK.TGIS_ParamsLine)(Params.Line)).Symbol is LorlaRel.NDK.TGIS_SymbolPicture))
        isPictureSymbol = true;
      else
        isPictureSymbol = false;
      // True only when a bitmap is set and no symbol is, so a symbol always takes precedence over
      // a bitmap in choosing the branch below.
      if ((((LorlaRel.NDK.TGIS_ParamsLine)(Params.Line)).Bitmap != null) && (((LorlaRel.NDK.TGIS_ParamsLine)(Params.Line)).Symbol == null))
        isBitmapOnly = true;
      else
        isBitmapOnly = false;
      hasOutlineBitmap = ((LorlaRel.NDK.TGIS_ParamsLine)(Params.Line)).OutlineBitmap != null;

      // Branches are tested in order: font or CGM symbol, picture symbol, bitmap only, then plain
      // line. With a font or CGM symbol, width, colour, the symbol settings and the outline colour
      // stay editable, while style, bitmap, pattern and the rest of the outline are disabled.
      if (isFontSymbol || isCgmSymbol)
      {
        StyleLabel.Enabled = false;
        StyleComboBox.Enabled = false;
        WidthLabel.Enabled = !WidthDefaultCheckBox.Checked;
        WidthSpinEdit.Enabled = !WidthDefaultCheckBox.Checked;
        WidthDefaultCheckBox.Enabled = true;
        ColorLabel.Enabled = !ColorDefaultCheckBox.Checked;
        ColorButton.Enabled = !ColorDefaultCheckBox.Checked;
        ColorDefaultCheckBox.Enabled = true;
        BitmapLabel.Enabled = false;
        BitmapButton.Enabled = false;
        PatternLabel.Enabled = false;
        PatternComboBox.Enabled = false;
        SymbolLabel.Enabled = true;
        SymbolButton.Enabled = true;
        SymbolGapLabel.Enabled = true;
        SymbolGapSpinEdit.Enabled = true;
        SymbolRotateLabel.Enabled = true;
        SymbolRotateSpinEdit.Enabled = true;
        OutlineStyleLabel.Enabled = false;
        OutlineStyleComboBox.Enabled = false;
        OutlineWidthLabel.Enabled = false;
        OutlineWidthSpinEdit.Enabled = false;
        OutlineWidthDefaultCheckBox.Enabled = false;
        OutlineColorLabel.Enabled = !OutlineColorDefaultCheckBox.Checked;
        OutlineColorButton.Enabled = !OutlineColorDefaultCheckBox.Checked;
        OutlineColorDefaultCheckBox.Enabled = true;
        OutlineBitmapLabel.Enabled = false;
        OutlineBitmapButton.Enabled = false;
        OutlinePatternLabel.Enabled = false;
        OutlinePatternComboBox.Enabled = false;
      }
      else
        if (isPictureSymbol)
      {
        // A picture symbol keeps only width and the symbol, gap and rotation settings editable;
        // colour and every outline control are disabled.
        StyleLabel.Enabled = false;
        StyleComboBox.Enabled = false;
        WidthLabel.Enabled = !WidthDefaultCheckBox.Checked;
        WidthSpinEdit.Enabled = !WidthDefaultCheckBox.Checked;
        WidthDefaultCheckBox.Enabled = true;
        ColorLabel.Enabled = false;
        ColorButton.Enabled = false;
        ColorDefaultCheckBox.Enabled = false;
        BitmapLabel.Enabled = false;
        BitmapButton.Enabled = false;
        PatternLabel.Enabled = false;
        PatternComboBox.Enabled = false;
        SymbolLabel.Enabled = true;
        SymbolButton.Enabled = true;
        SymbolGapLabel.Enabled = true;
        SymbolGapSpinEdit.Enabled = true;
        SymbolRotateLabel.Enabled = true;
        SymbolRotateSpinEdit.Enabled = true;
        OutlineStyleLabel.Enabled = false;
        OutlineStyleComboBox.Enabled = false;
        OutlineWidthLabel.Enabled = false;
        OutlineWidthSpinEdit.Enabled = false;
        OutlineWidthDefaultCheckBox.Enabled = false;
        OutlineColorLabel.Enabled = false;
        OutlineColorButton.Enabled = false;
        OutlineColorDefaultCheckBox.Enabled = false;
        OutlineBitmapLabel.Enabled = false;
        OutlineBitmapButton.Enabled = false;
        OutlinePatternLabel.Enabled = false;
        OutlinePatternComboBox.Enabled = false;
      }
      else
        if (isBitmapOnly)
      {
        // With a bitmap and no symbol, colour and pattern are disabled and symbol gap and rotation
        // are switched off, but the symbol button stays enabled so a symbol can still be chosen.
        StyleLabel.Enabled = true;
        StyleComboBox.Enabled = true;
        WidthLabel.Enabled = !WidthDefaultCheckBox.Checked;
        WidthSpinEdit.Enabled = !WidthDefaultCheckBox.Checked;
        WidthDefaultCheckBox.Enabled = true;
        ColorLabel.Enabled = false;
        ColorButton.Enabled = false;
        ColorDefaultCheckBox.Enabled = false;

        BitmapLabel.Enabled = true;
        BitmapButton.Enabled = true;
        PatternLabel.Enabled = false;
        PatternComboBox.Enabled = false;
        SymbolLabel.Enabled = true;
        SymbolButton.Enabled = true;
        SymbolGapLabel.Enabled = false;
        SymbolGapSpinEdit.Enabled = false;
        SymbolRotateLabel.Enabled = false;
        SymbolRotateSpinEdit.Enabled = false;
        OutlineStyleLabel.Enabled = true;
        OutlineStyleComboBox.Enabled = true;
        OutlineWidthLabel.Enabled = !OutlineWidthDefaultCheckBox.Checked;
        OutlineWidthSpinEdit.Enabled = !OutlineWidthDefaultCheckBox.Checked;
        OutlineWidthDefaultCheckBox.Enabled = true;
        {
          // The outline colour label and button are disabled when an outline bitmap exists or the
          // default box is checked. For example, hasOutlineBitmap false with the box unchecked
          // gives 1, so the control is enabled.
          System.Windows.Forms.Label colorLabel = OutlineColorLabel;
          int colorLabelEnabled;
          if ((((hasOutlineBitmap) || (OutlineColorDefaultCheckBox.Checked))))
            colorLabelEnabled = 0;
          else
            colorLabelEnabled = 1;

          colorLabel.Enabled = ((colorLabelEnabled != 0));
        }
        {
          System.Windows.Forms.Button colorButton = OutlineColorButton;
          int colorButtonEnabled;
          if ((((hasOutlineBitmap) || (OutlineColorDefaultCheckBox.Checked))))
            colorButtonEnabled = 0;
          else
            colorButtonEnabled = 1;

          colorButton.Enabled = ((colorButtonEnabled != 0));
        }
        // Unlike the plain-line branch, the outline default checkbox here is also disabled while
        // an outline bitmap is present.
        OutlineColorDefaultCheckBox.Enabled = !hasOutlineBitmap;
        OutlineBitmapLabel.Enabled = true;
        OutlineBitmapButton.Enabled = true;
        OutlinePatternLabel.Enabled = !hasOutlineBitmap;
        OutlinePatternComboBox.Enabled = !hasOutlineBitmap;
      }
      else
      {
        // Plain line with no symbol and no bitmap: everything is editable except symbol gap and
        // rotation. Outline colour and pattern still give way to an outline bitmap.
        StyleLabel.Enabled = true;
        StyleComboBox.Enabled = true;
        WidthLabel.Enabled = !WidthDefaultCheckBox.Checked;
        WidthSpinEdit.Enabled = !WidthDefaultCheckBox.Checked;
        WidthDefaultCheckBox.Enabled = true;
        ColorLabel.Enabled = !ColorDefaultCheckBox.Checked;
        ColorButton.Enabled = !ColorDefaultCheckBox.Checked;
        ColorDefaultCheckBox.Enabled = true;
        BitmapLabel.Enabled = true;
        BitmapButton.Enabled = true;
        PatternLabel.Enabled = true;
        PatternComboBox.Enabled = true;
        SymbolLabel.Enabled = true;
        SymbolButton.Enabled = true;
        SymbolGapLabel.Enabled = false;
        SymbolGapSpinEdit.Enabled = false;
        SymbolRotateLabel.Enabled = false;
        SymbolRotateSpinEdit.Enabled = false;
        OutlineStyleLabel.Enabled = true;
        OutlineStyleComboBox.Enabled = true;
        OutlineWidthLabel.Enabled = !OutlineWidthDefaultCheckBox.Checked;
        OutlineWidthSpinEdit.Enabled = !OutlineWidthDefaultCheckBox.Checked;
        OutlineWidthDefaultCheckBox.Enabled = true;
        {
          System.Windows.Forms.Label colorLabel = OutlineColorLabel;
          int colorLabelEnabled;
          if ((((hasOutlineBitmap) || (OutlineColorDefaultCheckBox.Checked))))
            colorLabelEnabled = 0;
          else
            colorLabelEnabled = 1;

          colorLabel.Enabled = ((colorLabelEnabled != 0));
        }
        {
          System.Windows.Forms.Button colorButton = OutlineColorButton;
          int colorButtonEnabled;
          if ((((hasOutlineBitmap) || (OutlineColorDefaultCheckBox.Checked))))
            colorButtonEnabled = 0;
          else
            colorButtonEnabled = 1;

          colorButton.Enabled = ((colorButtonEnabled != 0));
        }
        OutlineColorDefaultCheckBox.Enabled = true;
        OutlineBitmapLabel.Enabled = true;
        OutlineBitmapButton.Enabled = true;
        OutlinePatternLabel.Enabled = !hasOutlineBitmap;
        OutlinePatternComboBox.Enabled = !hasOutlineBitmap;
      }
      // A fixed smart size can be edited only while no field name is entered in the field combo.
      SmartSizeSpinEdit.Enabled = Elrevia.Delphi.Units.System.CompareStrings(SmartSizeFieldComboBox.Text, "") == 0;

      // These preview refreshes depend on the Enabled values just set: enabled buttons show the
      // current Params.Line value, and disabled ones have their image cleared.
      if (ColorButton.Enabled)
        SetButtonColor(ColorButton, ((LorlaRel.NDK.TGIS_ParamsLine)(Params.Line)).Color);
      else
        ColorButton.Image = null;

      if (BitmapButton.Enabled)
        SetButtonBitmap(BitmapButton, ((LorlaRel.NDK.TGIS_ParamsLine)(Params.Line)).RestoreBitmap());
      else
        BitmapButton.Image = null;

      if (SymbolButton.Enabled)
        SetButtonSymbol(SymbolButton, ((LorlaRel.NDK.TGIS_ParamsLine)(Params.Line)).Symbol);
      else
        SymbolButton.Image = null;

      if (OutlineColorButton.Enabled)
        SetButtonColor(OutlineColorButton, ((LorlaRel.NDK.TGIS_ParamsLine)(Params.Line)).OutlineColor);
      else
        OutlineColorButton.Image = null;

      if (OutlineBitmapButton.Enabled)
        SetButtonBitmap(OutlineBitmapButton, ((LorlaRel.NDK.TGIS_ParamsLine)(Params.Line)).RestoreOutlineBitmap());
      else
        OutlineBitmapButton.Image = null;

      // Called last, after both the parameters and the control states are final.
      ApplyLegendSettings(sender);
      UpdateSerialState(sender);
    }

    /// <summary>
    /// Fills tab captions and label texts from the resource strings, and rebuilds the fixed item
    /// lists of the pattern and style combos.
    /// </summary>
    internal void LoadLocalizedText(object sender)
    {
      AreaTab.Text = LorlaRel.NDK.Units.GisControlLegendWinForm.PrepareLabel(LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_TAB_AREA);
      OutlineTab.Text = LorlaRel.NDK.Units.GisControlLegendWinForm.PrepareLabel(LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_TAB_OUTLINE);
      SmartTab.Text = LorlaRel.NDK.Units.GisControlLegendWinForm.PrepareLabel(LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_TAB_SMART);
      hXhSP0DwGS.Text  = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_PATTERN;
      {
        System.Windows.Forms.ComboBox.ObjectCollection areaPatternItems = ooqSFcQoZO.Items;
        // Cleared before adding so repeated calls do not duplicate items. LoadFromParams selects
        // these items by enum ordinal, so the item order must match the enum order.
        areaPatternItems.Clear();
        areaPatternItems.Add((object)TextHelpers.DecodeBase64Unicode("UwBPAEwASQBEAA=="));
        areaPatternItems.Add((object)TextHelpers.DecodeBase64Unicode("VABSAEEATgBTAFAAQQBSAEUATgBUAA=="));
        areaPatternItems.Add((object)TextHelpers.DecodeBase64Unicode("SABPAFIASQBaAE8ATgBUAEEATAA="));
        areaPatternItems.Add((object)TextHelpers.DecodeBase64Unicode("VgBFAFIAVABJAEMAQQBMAA=="));
        areaPatternItems.Add((object)TextHelpers.DecodeBase64Unicode("RgBEAEkAQQBHAE8ATgBBAEwA"));
        areaPatternItems.Add((object)TextHelpers.DecodeBase64Unicode("QgBEAEkAQQBHAE8ATgBBAEwA"));
        areaPatternItems.Add((object)TextHelpers.DecodeBase64Unicode("QwBSAE8AUwBTAA=="));
        areaPatternItems.Add((object)TextHelpers.DecodeBase64Unicode("RABJAEEARwBDAFIATwBTAFMA"));
      }
      fmTSnbG7ow.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_BITMAP;
      keMSbKrAvX.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_COLOR;
      hS3ST1oRRG.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_USERENDERER;
      dms.Text        = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_SYMBOL;
      YDkSIk2siY.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_SYMBOLGAP;
      cJMSks7hyt.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_SYMBOLROTATE;
      ZrgS6ChX1q.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_SYMBOLSIZE;
      tfZSmr2CSu.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_STYLE;
      {
        // The outline style list is cleared and refilled the same way. Its indices map to the
        // outline pen style ordinals used in LoadFromParams.
        System.Windows.Forms.ComboBox.ObjectCollection outlineStyleItems
          = k4vSakUNDS.Items;
        outlineStyleItems.Clear();
        outlineStyleItems.Add((object)TextHelpers.DecodeBase64Unicode("UwBPAEwASQBEAA=="));
        outlineStyleItems.Add((object)TextHelpers.DecodeBase64Unicode("RABBAFMASAA="));
        outlineStyleItems.Add((object)TextHelpers.DecodeBase64Unicode("RABPAFQA"));
        outlineStyleItems.Add((object)TextHelpers.DecodeBase64Unicode("RABBAFMASABEAE8AVAA="));
        outlineStyleItems.Add((object)TextHelpers.DecodeBase64Unicode("RABBAFMASABEAE8AVABEAE8AVAA="));
        outlineStyleItems.Add((object)TextHelpers.DecodeBase64Unicode("QwBMAEUAQQBSAA=="));
      }
      dmt.Text                = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_WIDTH;
      OE1SOxXJq6.Text         = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_USERENDERER;
      BiIShel8i5.Text         = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_COLOR;
      dmv.Text                = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_USERENDERER;
      j7RS9lvGab.Text         = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_BITMAP;
      aSJSAvjvoC.Text         = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_PATTERN;
      {
        // Outline pattern entries use the same order as the area pattern list above, because both
        // are indexed by the brush style ordinal.
        System.Windows.Forms.ComboBox.ObjectCollection outlinePatternItems      = Nj4SBqKTwj.Items;
        outlinePatternItems.Clear();
        outlinePatternItems.Add((object)TextHelpers.DecodeBase64Unicode("UwBPAEwASQBEAA=="));
        outlinePatternItems.Add((object)TextHelpers.DecodeBase64Unicode("VABSAEEATgBTAFAAQQBSAEUATgBUAA=="));
        outlinePatternItems.Add((object)TextHelpers.DecodeBase64Unicode("SABPAFIASQBaAE8ATgBUAEEATAA="));
        outlinePatternItems.Add((object)TextHelpers.DecodeBase64Unicode("VgBFAFIAVABJAEMAQQBMAA=="));
        outlinePatternItems.Add((object)TextHelpers.DecodeBase64Unicode("RgBEAEkAQQBHAE8ATgBBAEwA"));
        outlinePatternItems.Add((object)TextHelpers.DecodeBase64Unicode("QgBEAEkAQQBHAE8ATgBBAEwA"));
        outlinePatternItems.Add((object)TextHelpers.DecodeBase64Unicode("QwBSAE8AUwBTAA=="));
        outlinePatternItems.Add((object)TextHelpers.DecodeBase64Unicode("RABJAEEARwBDAFIATwBTAFMA"));
      }
      h5GS8WUIhS.Text  = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_SYMBOL;
      dmu.Text         = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_SYMBOLGAP;
      Ah1SRYApl6.Text  = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_SYMBOLROTATE;
      SmartSizeLabel.Text  = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_SIZE;
      SmartSizeFieldLabel.Text  = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_FIELD;
      Q46SXbcKUa.Text  = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_INCLUDEINLEGEND;
      // Removing and re-adding the tabs fixes their order as area, outline, smart, whatever order
      // they had before.
      MainTabControl.Controls.Clear();
      MainTabControl.Controls.Add(AreaTab);
      MainTabControl.Controls.Add(OutlineTab);
      MainTabControl.Controls.Add(SmartTab);
    }

    /// <summary>
    /// Copies Params.Area into the area, outline and smart tab controls. When Params is null,
    /// nothing happens, and ApplyAreaParams is not called either.
    /// </summary>
    internal void LoadFromParams(object sender)
    {
      TGIS_ParamsArea area;
      double rotate, degrees;

      if (Params != null)
      {
        // Control setters below may raise change handlers. The lock is paired with UnlockUpdates
        // in finally, so it is released even if a setter throws.
        LockUpdates();
        try
        {
          area = ((LorlaRel.NDK.TGIS_ParamsArea)(Params.Area));
          // The enum ordinal becomes the list index, the reverse of the cast used when settings
          // are applied.
          ooqSFcQoZO.SelectedIndex = (int)((sbyte)((byte)area.Pattern));
          SetButtonBitmap(V63SqWBRna, area.RestoreBitmap());
          // The default box is checked when the stored colour equals the sentinel
          // FromWin32(16382457). Only a non-default colour is painted onto the button.
          hS3ST1oRRG.Checked = area.Color == System.Drawing.ColorTranslator.FromWin32(16382457);
          if (!hS3ST1oRRG.Checked)
            SetButtonColor(xPbS0iZYxA, area.Color);

          SetButtonSymbol(AHDS2tx2F5, area.Symbol);
          dnw.Value = ((long)((area.SymbolGap)));
          rotate = area.SymbolRotate;
          // The stored rotation is in radians and is shown in degrees, so 1.5708 displays as about
          // 90.
          degrees = (((rotate * 57.29577951308232))); wLa6MX01Eq.Value = degrees;
          TtP6c2kwpB.Value = (long)(System.Math.Round(((double)(area.SymbolSize))));
          k4vSakUNDS.SelectedIndex = (int)((sbyte)((byte)area.OutlineStyle));
          // A stored width of -268435455 checks the default box and leaves the spin edit's current
          // value untouched.
          OE1SOxXJq6.Checked = area.OutlineWidth == -268435455;
          if (!OE1SOxXJq6.Checked)
            dnx.Value = ((long)((area.OutlineWidth)));
          dmv.Checked = (area.OutlineColor == System.Drawing.ColorTranslator.FromWin32(16382457));
          if (!dmv.Checked)
            SetButtonColor(DVJSKeYeSf, area.OutlineColor);

          SetButtonBitmap(rxfSLQuyGI, area.RestoreOutlineBitmap());
          Nj4SBqKTwj.SelectedIndex = (int)((sbyte)((byte)area.OutlinePattern));
          SetButtonSymbol(rcASU0eMmi, area.OutlineSymbol);
          dny.Value = ((long)((area.OutlineSymbolGap)));
          rotate = area.OutlineSymbolRotate;
          degrees = (((rotate * 57.29577951308232))); dnz.Value = degrees;
          oDO6W5BNLJ.Value = ((long)((area.SmartSize)));
          vPgSHm4KXE.Text = area.SmartSizeField;
          Q46SXbcKUa.Checked = area.ShowLegend;
        }
        finally
        {
          UnlockUpdates();
          // Runs after the unlock and inside finally, so the area tab's enabled states are
          // recalculated even when loading stopped partway.
          ApplyAreaParams(sender, new System.EventArgs());
        }
      }
    }
  }
}
