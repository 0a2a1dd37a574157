/*
 * Moves values both ways between a layer's settings and the legend dialog's general, section,
 * render and line tabs, and fills in the captions and option lists those tabs show. Each Load or
 * Refresh method fills its controls inside LockUpdates/UnlockUpdates and then calls an Apply
 * method once. While the lock is held, the change handlers that check IsUpdating skip writing
 * back, so half-filled controls are never saved. ApplyRenderParams is the widest handler: it
 * stores render values and then runs SaveControlValues, ApplyParamsSection and UpdateSerialState
 * in turn. The form's fields (layerCaption, cachedPaint, ignoreShapeParams and others) hold
 * pending values between these calls.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using LorlaRel.NDK.Units;

namespace LorlaRel.NDK
{
	public partial class TGIS_ControlLegendForm : System.Windows.Forms.Form
	{
		/// <summary>
		/// Sets the general tab captions from resources. The tab control is then cleared and
		/// refilled, so it ends up with exactly the params and info pages, in that order.
		/// </summary>
		internal void SetParamsCaptions(object sender)
		{
			paramsTabPage.Text = LorlaRel.NDK.Units.GisControlLegendWinForm.PrepareLabel(GisResource.GIS_RS_LEGEND_TAB_PARAMS);
			infoTabPage.Text = LorlaRel.NDK.Units.GisControlLegendWinForm.PrepareLabel(GisResource.GIS_RS_LEGEND_TAB_INFO);
			pathLabel.Text = GisResource.GIS_RS_LEGEND_PRM_PATH;
			nameLabel.Text = GisResource.GIS_RS_LEGEND_PRM_NAME;
			captionLabel.Text = GisResource.GIS_RS_LEGEND_PRM_CAPTION;
			projectionLabel.Text = GisResource.GIS_RS_LEGEND_PRM_PROJECTION;
			selectLabel.Text = GisResource.GIS_RS_LEGEND_PRM_SELECT;
			cachedPaintCheckBox.Text = GisResource.GIS_RS_LEGEND_PRM_CACHEDPAINT;
			incrementalPaintCheckBox.Text = GisResource.GIS_RS_LEGEND_PRM_INCREMENTALPAINT;
			labelsOnTopCheckBox.Text = GisResource.GIS_RS_LEGEND_PRM_LABELSONTOP;
			transparencyLabel.Text = GisResource.GIS_RS_LEGEND_PRM_TRANSPARENCY;
			additionLabel.Text = GisResource.GIS_RS_LEGEND_PRM_ADDITION;
			infoLabel.Text = GisResource.GIS_RS_LEGEND_PRM_INFO;
			commentsLabel.Text = GisResource.GIS_RS_LEGEND_PRM_COMMENTS;
			codePageLabel.Text = GisResource.GIS_RS_LEGEND_PRM_CODEPAGE;
			outCodePageLabel.Text = GisResource.GIS_RS_LEGEND_PRM_OUTCODEPAGE;
			chartEnableCheck.Text = GisResource.GIS_RS_LEGEND_PRM_IGNORESHAPEPARAMS;
			generalTabControl.Controls.Clear();
			generalTabControl.Controls.Add(paramsTabPage);
			generalTabControl.Controls.Add(infoTabPage);
		}

		/// <summary>
		/// Copies the layer's values and the form's pending fields into the general tab controls
		/// while updates are locked.
		/// </summary>
		internal void RefreshFromLayer(object sender)
		{
			LockUpdates();
			try
			{
				pathEdit.Text = layer.Path;
				// Rebuilds the font with the layer's GDI charset and keeps the name, size, style,
				// unit and vertical flag. Layer text then draws in that charset; the caption, name
				// and comment boxes below do the same.
				layerNameEdit.Font = new System.Drawing.Font(layerNameEdit.Font.Name, layerNameEdit.Font.Size, layerNameEdit.Font.Style, layerNameEdit.Font.Unit, layer.GdiCharset, layerNameEdit.Font.GdiVerticalFont);
				layerNameEdit.Text = layer.Name;
				captionEdit.Font = new System.Drawing.Font(captionEdit.Font.Name, captionEdit.Font.Size, captionEdit.Font.Style, captionEdit.Font.Unit, layer.GdiCharset, captionEdit.Font.GdiVerticalFont);
				captionEdit.Text = layerCaption;
				cachedPaintCheckBox.Checked = cachedPaint;
				incrementalPaintCheckBox.Checked = incrementalPaint;
				labelsOnTopCheckBox.Checked = labelsOnTop;
				transparencySpin.Value = layerTransparency;
				additionSpin.Value = layerAddition;
				nameEdit.Font = new System.Drawing.Font(nameEdit.Font.Name, nameEdit.Font.Size, nameEdit.Font.Style, nameEdit.Font.Unit, layer.GdiCharset, nameEdit.Font.GdiVerticalFont);
				nameEdit.Text = layer.FileInfo;
				titleEdit.Font = new System.Drawing.Font(titleEdit.Font.Name, titleEdit.Font.Size, titleEdit.Font.Style, titleEdit.Font.Unit, layer.GdiCharset, titleEdit.Font.GdiVerticalFont);
				titleEdit.Text = layerComments;
				codePageSpin.Value = inputCodePage;
				outCodePageSpin.Value = outputCodePage;
				chartEnableCheck.Checked = ignoreShapeParams;
			}
			finally
			{
				// Unlocks inside finally, so the lock is released even if a control rejects a
				// value. ApplyParamsSection then runs with the lock released, so its guarded
				// branch takes effect once.
				UnlockUpdates();
				ApplyParamsSection(this
				, new System.EventArgs());
			}
		}

		/// <summary>
		/// Change handler that copies the general tab controls back into the form's pending fields.
		/// It does nothing while updates are locked, so controls being filled by a Load method are
		/// not read back half-filled.
		/// </summary>
		internal void SaveControlValues(object sender, System.EventArgs e)
		{
			if (!IsUpdating())
			{
				LockUpdates();
				try
				{
					layerCaption = captionEdit.Text;
					cachedPaint = cachedPaintCheckBox.Checked;
					incrementalPaint = incrementalPaintCheckBox.Checked;
					labelsOnTop = labelsOnTopCheckBox.Checked;
					// Math.Round with no mode rounds a midpoint to the even neighbour, so 2.5
					// becomes 2 and 3.5 becomes 4 before the int cast; the other spin values below
					// follow the same rule.
					layerTransparency = (int)System.Math.Round(transparencySpin.Value);
					layerAddition = (int)System.Math.Round(additionSpin.Value);
					layerComments = titleEdit.Text;
					inputCodePage = (int)System.Math.Round(codePageSpin.Value);
					outputCodePage = (int)System.Math.Round(outCodePageSpin.Value);
					ignoreShapeParams = chartEnableCheck.Checked;
				}
				finally
				{
					UnlockUpdates();
				}
			}
		}

		/// <summary>
		/// Tracks paramsList.Serial between calls. Any change since the last call forces
		/// ignoreShapeParams to true. For example, with lastSerial 3 and Serial 4 the flag becomes
		/// true, lastSerial becomes 4, and a second call with Serial still 4 leaves the flag as it
		/// was.
		/// </summary>
		internal void UpdateSerialState(object sender)
		{
			if (lastSerial != paramsList.Serial)
			{
				ignoreShapeParams = true;
			}
			lastSerial = paramsList.Serial;
			// The checkbox always shows the final flag, whether it was forced or kept.
			chartEnableCheck.Checked = ignoreShapeParams;
		}

		internal void SetScaleCaptions(object sender)
		{
			visibleCheckBox.Text = GisResource.GIS_RS_LEGEND_PRM_VISIBLE;
			minScaleLabel.Text = GisResource.GIS_RS_LEGEND_PRM_MINSCALE;
			minScaleCurrentButton.Text = GisResource.GIS_RS_LEGEND_PRM_SCALE_CURRENT;
			maxScaleLabel.Text = GisResource.GIS_RS_LEGEND_PRM_MAXSCALE;
			maxScaleCurrentButton.Text = GisResource.GIS_RS_LEGEND_PRM_SCALE_CURRENT;
			queryLabel.Text = GisResource.GIS_RS_LEGEND_PRM_QUERY;
			legendLabel.Text = GisResource.GIS_RS_LEGEND_PRM_LEGEND;
		}

		/// <summary>
		/// Fills the section tab from currentSection and, for vector parameters, the query box.
		/// Scale limits are shown as scales even when the section stores them as zoom values.
		/// </summary>
		internal void LoadParamsSection(object sender)
		{
			LockUpdates();
			try
			{
				TGIS_ParamsSection section;
				double zoomScale, zoomExScale;
				// The query box is filled only when Params is not null; otherwise it keeps its
				// earlier text.
				if (Params != null)
				{
					TGIS_ParamsSectionVector vectorParams = Params;
					sqlComboBox.Font = new System.Drawing.Font(sqlComboBox.Font.Name, sqlComboBox.Font.Size, sqlComboBox.Font.Style, sqlComboBox.Font.Unit, layer.GdiCharset, sqlComboBox.Font.GdiVerticalFont);
					sqlComboBox.Text = vectorParams.Query;
				}
				section = currentSection;
				visibleCheckBox.Checked = section.Visible;
				// Takes this branch only when no scale limits are set (MinScale 0 and MaxScale
				// above 8.5e+307) but at least one zoom limit is. The zoom limits are then turned
				// into scales for display.
				if (section.MinScale == 0f && section.MaxScale > 8.5e+307 && (section.MinZoom != 0f || section.MaxZoom < 8.5e+307))
				{
					// A negative zoom is scaled by ScaleAsFloat/Zoom after its sign is flipped; a
					// zero or positive one is scaled by ScaleAsFloat/ZoomEx. Example: ScaleAsFloat
					// 0.01 and ZoomEx 5 give 0.002, so MinZoom 3 shows 0.006. With Zoom 2,
					// zoomScale is 0.005, so MinZoom -4 shows 0.02.
					zoomScale = layer.Viewer.ScaleAsFloat / layer.Viewer.Zoom;
					zoomExScale = layer.Viewer.ScaleAsFloat / layer.Viewer.ZoomEx;
					if (section.MinZoom >= 0f)
					{
						minScaleSpin.Value = zoomExScale * section.MinZoom;
					}
					else
					{
						minScaleSpin.Value = -zoomScale * section.MinZoom;
					}
					if (section.MaxZoom >= 0f)
					{
						maxScaleSpin.Value = zoomExScale * section.MaxZoom;
					}
					else
					{
						maxScaleSpin.Value = -zoomScale * section.MaxZoom;
					}
				}
				else
				{
					minScaleSpin.Value = section.MinScale;
					maxScaleSpin.Value = section.MaxScale;
				}
				sqlTextBox.Font = new System.Drawing.Font(sqlTextBox.Font.Name, sqlTextBox.Font.Size, sqlTextBox.Font.Style, sqlTextBox.Font.Unit, layer.GdiCharset, sqlTextBox.Font.GdiVerticalFont);
				sqlTextBox.Text = section.Legend;
			}
			finally
			{
				UnlockUpdates();
				ApplyParamsSection(this
				, new System.EventArgs());
			}
		}

		/// <summary>
		/// Change handler for the section tab. When updates are not locked, it rewrites the
		/// selected list entry's caption and stores visibility, scale limits, legend text and the
		/// vector query into the current section. The clear buttons and vector-only controls are
		/// refreshed on every call, locked or not.
		/// </summary>
		internal void ApplyParamsSection(object sender, System.EventArgs e)
		{
			if (!IsUpdating())
			{
				LockUpdates();
				TGIS_ParamsSectionVector vectorParams;
				try
				{
					// With nothing selected, the first entry is selected so the caption below has
					// a row to go into.
					if (layerList.SelectedIndex < 0)
					{
						layerList.SelectedIndex = 0;
					}
					string query, expression;
					// For non-vector layers the caption is built with empty query and expression
					// text.
					if (layer is TGIS_LayerVector)
					{
						query = sqlComboBox.Text;
						expression = expressionEdit.Text;
					}
					else
					{
						query = "";
						expression = "";
					}
					layerList.Items[layerList.SelectedIndex] = FormatSectionCaption(visibleCheckBox.Checked, minScaleSpin.Text, maxScaleSpin.Text, query, expression);
				}
				finally
				{
					// The lock covers only the caption update, so setting SelectedIndex or Items
					// does not re-enter this handler. It is released before the section values are
					// written.
					UnlockUpdates();
				}
				currentSection.Visible = visibleCheckBox.Checked;
				// The section takes the spin values as they are. If the tab was filled through the
				// zoom branch, the converted scales are stored here as MinScale and MaxScale.
				currentSection.MinScale = minScaleSpin.Value;
				currentSection.MaxScale = maxScaleSpin.Value;
				currentSection.Legend = sqlTextBox.Text;
				if (Params != null)
				{
					vectorParams = Params;
					try
					{
						// If setting Query throws, the exception is put into ExceptionObject and
						// then cleared, so it goes no further and the other section values are
						// still kept.
						vectorParams.Query = sqlComboBox.Text;
					}
					catch (System.Exception ex)
					{
						object exceptionObject = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex;
						Elrevia.Delphi.Units.System.ExceptionObject = exceptionObject;
						Elrevia.Delphi.Units.System.ExceptionObject = null;
					}
				}
			}
			// A clear button is enabled only when its spin shows text, and gets image 2; a
			// disabled one gets index -1, which shows no image.
			minScaleClearButton.Enabled = Elrevia.Delphi.Units.System.CompareStrings(minScaleSpin.Text, "") != 0;
			if (minScaleClearButton.Enabled)
			{
				minScaleClearButton.ImageIndex = 2;
			}
			else
			{
				minScaleClearButton.ImageIndex = -1;
			}
			maxScaleClearButton.Enabled = Elrevia.Delphi.Units.System.CompareStrings(maxScaleSpin.Text, "") != 0;
			if (maxScaleClearButton.Enabled)
			{
				maxScaleClearButton.ImageIndex = 2;
			}
			else
			{
				maxScaleClearButton.ImageIndex = -1;
			}
			// The query and legend controls are shown only for vector layers.
			queryLabel.Visible = layer is TGIS_LayerVector;
			sqlComboBox.Visible = layer is TGIS_LayerVector;
			legendLabel.Visible = layer is TGIS_LayerVector;
			sqlTextBox.Visible = layer is TGIS_LayerVector;
		}

		/// <summary>
		/// Sets render tab captions. The tab control is then cleared and refilled, so it ends up
		/// with exactly the first and second render pages.
		/// </summary>
		internal void SetRenderCaptions(object sender)
		{
			firstRenderTabPage.Text = LorlaRel.NDK.Units.GisControlLegendWinForm.PrepareLabel(GisResource.GIS_RS_LEGEND_TAB_FIRST);
			secondRenderTabPage.Text = LorlaRel.NDK.Units.GisControlLegendWinForm.PrepareLabel(GisResource.GIS_RS_LEGEND_TAB_SECOND);
			zonesLabel.Text = GisResource.GIS_RS_LEGEND_PRM_ZONES;
			minValLabel.Text = GisResource.GIS_RS_LEGEND_PRM_MINVAL;
			maxValLabel.Text = GisResource.GIS_RS_LEGEND_PRM_MAXVAL;
			startColorLabel.Text = GisResource.GIS_RS_LEGEND_PRM_STARTCOLOR;
			endColorLabel.Text = GisResource.GIS_RS_LEGEND_PRM_ENDCOLOR;
			defaultColorLabel.Text = GisResource.GIS_RS_LEGEND_PRM_DEFAULTCOLOR;
			startSizeLabel.Text = GisResource.GIS_RS_LEGEND_PRM_STARTSIZE;
			endSizeLabel.Text = GisResource.GIS_RS_LEGEND_PRM_ENDSIZE;
			defaultSizeLabel.Text = GisResource.GIS_RS_LEGEND_PRM_DEFAULTSIZE;
			zonesExLabel.Text = GisResource.GIS_RS_LEGEND_PRM_ZONES;
			minValExLabel.Text = GisResource.GIS_RS_LEGEND_PRM_MINVAL;
			maxValExLabel.Text = GisResource.GIS_RS_LEGEND_PRM_MAXVAL;
			startColorExLabel.Text = GisResource.GIS_RS_LEGEND_PRM_STARTCOLOR;
			endColorExLabel.Text = GisResource.GIS_RS_LEGEND_PRM_ENDCOLOR;
			defaultColorExLabel.Text = GisResource.GIS_RS_LEGEND_PRM_DEFAULTCOLOR;
			startSizeExLabel.Text = GisResource.GIS_RS_LEGEND_PRM_STARTSIZE;
			endSizeExLabel.Text = GisResource.GIS_RS_LEGEND_PRM_ENDSIZE;
			defaultSizeExLabel.Text = GisResource.GIS_RS_LEGEND_PRM_DEFAULTSIZE;
			expressionLabel.Text = GisResource.GIS_RS_LEGEND_PRM_EXPRESSION;
			roundLabel.Text = GisResource.GIS_RS_LEGEND_PRM_ROUND;
			renderTabControl.Controls.Clear();
			renderTabControl.Controls.Add(firstRenderTabPage);
			renderTabControl.Controls.Add(secondRenderTabPage);
		}

		/// <summary>
		/// Fills both render pages from Params.Render while updates are locked, then calls
		/// ApplyRenderParams with a null sender to store values and set which controls are enabled.
		/// Does nothing when Params is null.
		/// </summary>
		internal void LoadRenderParams(object sender)
		{
			if (Params != null)
			{
				LockUpdates();
				try
				{
					TGIS_ParamsRender render = Params.Render;
					minValSpin.Value = render.MinVal;
					maxValSpin.Value = render.MaxVal;
					SetButtonColor(startColorButton, render.StartColor);
					SetButtonColor(endColorButton, render.EndColor);
					SetButtonColor(fillColorButton, render.ColorDefault);
					startSizeSpin.Value = render.StartSize;
					endSizeSpin.Value = render.EndSize;
					defaultSizeSpin.Value = render.SizeDefault;
					zonesSpin.Value = render.Zones;
					roundSpin.Value = render.Round;
					expressionEdit.Font = new System.Drawing.Font(expressionEdit.Font.Name, expressionEdit.Font.Size, expressionEdit.Font.Style, expressionEdit.Font.Unit, layer.GdiCharset, expressionEdit.Font.GdiVerticalFont);
					expressionEdit.Text = render.Expression;
					minValExSpin.Value = render.MinValEx;
					maxValExSpin.Value = render.MaxValEx;
					SetButtonColor(startColorExButton, render.StartColorEx);
					SetButtonColor(endColorExButton, render.EndColorEx);
					// Both default color buttons are set from ColorDefault, and both default size
					// spins from SizeDefault, so the two pages start with the same default values.
					SetButtonColor(outlineColorButton, render.ColorDefault);
					startSizeExSpin.Value = render.StartSizeEx;
					endSizeExSpin.Value = render.EndSizeEx;
					defaultSizeExSpin.Value = render.SizeDefault;
					zonesExSpin.Value = render.ZonesEx;
				}
				finally
				{
					UnlockUpdates();
					ApplyRenderParams(null
					, new System.EventArgs());
				}
			}
		}

		/// <summary>
		/// Change handler for the render tabs. It shows whether the expression is valid, stores the
		/// render values when not locked, and enables controls from the expression and zone counts.
		/// It ends by running the section and serial handlers.
		/// </summary>
		internal void ApplyRenderParams(object sender, System.EventArgs e)
		{
			bool enabled;
			TGIS_ParamsRender render;
			TGIS_SqlQuery query = new TGIS_SqlQuery();
			try
			{
				// Prepare returns an error position; zero or more marks the expression text red,
				// and anything else restores the form's own text color. The query object is freed
				// in finally even if Prepare throws.
				int errorPosition = query.Prepare(expressionEdit.Text);
				if (errorPosition >= 0)
				{
					expressionEdit.ForeColor = System.Drawing.Color.Red;
				}
				else
				{
					expressionEdit.ForeColor = ForeColor;
				}
			}
			finally
			{
				query.Free();
			}
			// Saves the general tab fields first. That call has its own IsUpdating guard.
			SaveControlValues(sender, e);
			if (!IsUpdating())
			{
				render = Params.Render;
				render.MinVal = minValSpin.Value;
				render.MaxVal = maxValSpin.Value;
				render.StartColor = (System.Drawing.Color)startColorButton.Tag;
				render.EndColor = (System.Drawing.Color)endColorButton.Tag;
				// Sizes, zone counts and rounding go through Math.Round, so a midpoint goes to the
				// even integer (for example 4.5 becomes 4).
				render.StartSize = (int)System.Math.Round(startSizeSpin.Value);
				render.EndSize = (int)System.Math.Round(endSizeSpin.Value);
				render.Zones = (int)System.Math.Round(zonesSpin.Value);
				render.MinValEx = minValExSpin.Value;
				render.MaxValEx = maxValExSpin.Value;
				render.StartColorEx = (System.Drawing.Color)startColorExButton.Tag;
				render.EndColorEx = (System.Drawing.Color)endColorExButton.Tag;
				render.StartSizeEx = (int)System.Math.Round(startSizeExSpin.Value);
				render.EndSizeEx = (int)System.Math.Round(endSizeExSpin.Value);
				render.ZonesEx = (int)System.Math.Round(zonesExSpin.Value);
				// Only fillColorButton and defaultSizeSpin are written to ColorDefault and
				// SizeDefault; outlineColorButton and defaultSizeExSpin are read only by
				// LoadRenderParams.
				render.ColorDefault = (System.Drawing.Color)fillColorButton.Tag;
				render.SizeDefault = (int)System.Math.Round(defaultSizeSpin.Value);
				render.Round = (int)System.Math.Round(roundSpin.Value);
				try
				{
					// If the new expression is rejected, the exception is put into ExceptionObject
					// and then cleared, and the values already set above stay in place.
					render.Expression = expressionEdit.Text;
				}
				catch (System.Exception ex)
				{
					object exceptionObject = ex is System.Runtime.CompilerServices.RuntimeWrappedException ? ((System.Runtime.CompilerServices.RuntimeWrappedException)ex).WrappedException : ex;
					Elrevia.Delphi.Units.System.ExceptionObject = exceptionObject;
					Elrevia.Delphi.Units.System.ExceptionObject = null;
				}
			}
			// The zone and round controls are usable only when the trimmed expression is not
			// empty.
			enabled = Elrevia.Delphi.Units.System.CompareStrings(Elrevia.Vcl.Units.SysUtils.Trim(expressionEdit.Text), "") != 0;
			zonesLabel.Enabled = enabled;
			zonesSpin.Enabled = enabled;
			roundLabel.Enabled = enabled;
			roundSpin.Enabled = enabled;
			int hasZones;
			// The value, size and color controls need both a non-empty expression and a non-zero
			// zone count. For example, expression "x" with zones 0 enables the zones spin but
			// disables min and max.
			if (!enabled || zonesSpin.Value == 0f)
			{
				hasZones = 0;
			}
			else
			{
				hasZones = 1;
			}
			enabled = hasZones != 0;
			minValLabel.Enabled = enabled;
			minValSpin.Enabled = enabled;
			maxValLabel.Enabled = enabled;
			maxValSpin.Enabled = enabled;
			startSizeLabel.Enabled = enabled;
			startSizeSpin.Enabled = enabled;
			endSizeLabel.Enabled = enabled;
			endSizeSpin.Enabled = enabled;
			defaultSizeLabel.Enabled = enabled;
			defaultSizeSpin.Enabled = enabled;
			startColorLabel.Enabled = enabled;
			startColorButton.Enabled = enabled;
			endColorLabel.Enabled = enabled;
			endColorButton.Enabled = enabled;
			defaultColorLabel.Enabled = enabled;
			fillColorButton.Enabled = enabled;
			// The second page uses the same expression test, but its own ZonesEx count decides its
			// value, size and color controls.
			enabled = Elrevia.Delphi.Units.System.CompareStrings(Elrevia.Vcl.Units.SysUtils.Trim(expressionEdit.Text), "") != 0;
			zonesExLabel.Enabled = enabled;
			zonesExSpin.Enabled = enabled;
			int hasZonesEx;
			if (!enabled || zonesExSpin.Value == 0f)
			{
				hasZonesEx = 0;
			}
			else
			{
				hasZonesEx = 1;
			}
			enabled = hasZonesEx != 0;
			minValExLabel.Enabled = enabled;
			minValExSpin.Enabled = enabled;
			maxValExLabel.Enabled = enabled;
			maxValExSpin.Enabled = enabled;
			startSizeExLabel.Enabled = enabled;
			startSizeExSpin.Enabled = enabled;
			endSizeExLabel.Enabled = enabled;
			endSizeExSpin.Enabled = enabled;
			defaultSizeExLabel.Enabled = enabled;
			defaultSizeExSpin.Enabled = enabled;
			startColorExLabel.Enabled = enabled;
			startColorExButton.Enabled = enabled;
			endColorExLabel.Enabled = enabled;
			endColorExButton.Enabled = enabled;
			defaultColorExLabel.Enabled = enabled;
			outlineColorButton.Enabled = enabled;
			// Enabled color buttons are redrawn from the stored render colors; disabled ones have
			// their image removed. This reads Params.Render even when the block above was skipped
			// because updates were locked.
			if (startColorButton.Enabled)
			{
				SetButtonColor(startColorButton, Params.Render.StartColor);
			}
			else
			{
				startColorButton.Image = null;
			}
			if (endColorButton.Enabled)
			{
				SetButtonColor(endColorButton, Params.Render.EndColor);
			}
			else
			{
				endColorButton.Image = null;
			}
			if (fillColorButton.Enabled)
			{
				SetButtonColor(fillColorButton, Params.Render.ColorDefault);
			}
			else
			{
				fillColorButton.Image = null;
			}
			if (startColorExButton.Enabled)
			{
				SetButtonColor(startColorExButton, Params.Render.StartColorEx);
			}
			else
			{
				startColorExButton.Image = null;
			}
			if (endColorExButton.Enabled)
			{
				SetButtonColor(endColorExButton, Params.Render.EndColorEx);
			}
			else
			{
				endColorExButton.Image = null;
			}
			if (outlineColorButton.Enabled)
			{
				SetButtonColor(outlineColorButton, Params.Render.ColorDefault);
			}
			else
			{
				outlineColorButton.Image = null;
			}
			// The section caption and serial state are refreshed after every render change.
			ApplyParamsSection(sender, e);
			UpdateSerialState(sender);
		}

		/// <summary>
		/// Sets line, outline and smart tab captions and rebuilds the style and pattern lists. Each
		/// list is cleared first, so repeated calls do not duplicate entries. LoadLineParams
		/// selects entries by casting the stored enum value to an index, so the order of the Add
		/// calls is what links a list position to a value.
		/// </summary>
		internal void PopulateLineOptions(object sender)
		{
			lineTabPage.Text = LorlaRel.NDK.Units.GisControlLegendWinForm.PrepareLabel(GisResource.GIS_RS_LEGEND_TAB_LINE);
			outlineTabPage.Text = LorlaRel.NDK.Units.GisControlLegendWinForm.PrepareLabel(GisResource.GIS_RS_LEGEND_TAB_OUTLINE);
			smartTabPage.Text = LorlaRel.NDK.Units.GisControlLegendWinForm.PrepareLabel(GisResource.GIS_RS_LEGEND_TAB_SMART);
			StyleLabel.Text = GisResource.GIS_RS_LEGEND_PRM_STYLE;
			System.Windows.Forms.ComboBox.ObjectCollection patterns, outlinePatterns;
			System.Windows.Forms.ComboBox.ObjectCollection styles = StyleComboBox.Items;
			styles.Clear();
			styles.Add(TextHelpers.DecodeBase64Unicode("UwBPAEwASQBEAA=="));
			styles.Add(TextHelpers.DecodeBase64Unicode("RABBAFMASAA="));
			styles.Add(TextHelpers.DecodeBase64Unicode("RABPAFQA"));
			styles.Add(TextHelpers.DecodeBase64Unicode("RABBAFMASABEAE8AVAA="));
			styles.Add(TextHelpers.DecodeBase64Unicode("RABBAFMASABEAE8AVABEAE8AVAA="));
			styles.Add(TextHelpers.DecodeBase64Unicode("QwBMAEUAQQBSAA=="));
			WidthLabel.Text = GisResource.GIS_RS_LEGEND_PRM_WIDTH;
			WidthDefaultCheckBox.Text = GisResource.GIS_RS_LEGEND_PRM_USERENDERER;
			ColorLabel.Text = GisResource.GIS_RS_LEGEND_PRM_COLOR;
			ColorDefaultCheckBox.Text = GisResource.GIS_RS_LEGEND_PRM_USERENDERER;
			BitmapLabel.Text = GisResource.GIS_RS_LEGEND_PRM_BITMAP;
			PatternLabel.Text = GisResource.GIS_RS_LEGEND_PRM_PATTERN;
			patterns = PatternComboBox.Items;
			patterns.Clear();
			patterns.Add(TextHelpers.DecodeBase64Unicode("UwBPAEwASQBEAA=="));
			patterns.Add(TextHelpers.DecodeBase64Unicode("VABSAEEATgBTAFAAQQBSAEUATgBUAA=="));
			patterns.Add(TextHelpers.DecodeBase64Unicode("SABPAFIASQBaAE8ATgBUAEEATAA="));
			patterns.Add(TextHelpers.DecodeBase64Unicode("VgBFAFIAVABJAEMAQQBMAA=="));
			patterns.Add(TextHelpers.DecodeBase64Unicode("RgBEAEkAQQBHAE8ATgBBAEwA"));
			patterns.Add(TextHelpers.DecodeBase64Unicode("QgBEAEkAQQBHAE8ATgBBAEwA"));
			patterns.Add(TextHelpers.DecodeBase64Unicode("QwBSAE8AUwBTAA=="));
			patterns.Add(TextHelpers.DecodeBase64Unicode("RABJAEEARwBDAFIATwBTAFMA"));
			SymbolLabel.Text = GisResource.GIS_RS_LEGEND_PRM_SYMBOL;
			SymbolGapLabel.Text = GisResource.GIS_RS_LEGEND_PRM_SYMBOLGAP;
			SymbolRotateLabel.Text = GisResource.GIS_RS_LEGEND_PRM_SYMBOLROTATE;
			OutlineStyleLabel.Text = GisResource.GIS_RS_LEGEND_PRM_STYLE;
			System.Windows.Forms.ComboBox.ObjectCollection outlineStyles = OutlineStyleComboBox.Items;
			outlineStyles.Clear();
			outlineStyles.Add(TextHelpers.DecodeBase64Unicode("UwBPAEwASQBEAA=="));
			outlineStyles.Add(TextHelpers.DecodeBase64Unicode("RABBAFMASAA="));
			outlineStyles.Add(TextHelpers.DecodeBase64Unicode("RABPAFQA"));
			outlineStyles.Add(TextHelpers.DecodeBase64Unicode("RABBAFMASABEAE8AVAA="));
			outlineStyles.Add(TextHelpers.DecodeBase64Unicode("RABBAFMASABEAE8AVABEAE8AVAA="));
			outlineStyles.Add(TextHelpers.DecodeBase64Unicode("QwBMAEUAQQBSAA=="));
			OutlineWidthLabel.Text = GisResource.GIS_RS_LEGEND_PRM_WIDTH;
			OutlineWidthDefaultCheckBox.Text = GisResource.GIS_RS_LEGEND_PRM_USERENDERER;
			OutlineColorLabel.Text = GisResource.GIS_RS_LEGEND_PRM_COLOR;
			OutlineColorDefaultCheckBox.Text = GisResource.GIS_RS_LEGEND_PRM_USERENDERER;
			OutlineBitmapLabel.Text = GisResource.GIS_RS_LEGEND_PRM_BITMAP;
			OutlinePatternLabel.Text = GisResource.GIS_RS_LEGEND_PRM_PATTERN;
			outlinePatterns = OutlinePatternComboBox.Items;
			outlinePatterns.Clear();
			outlinePatterns.Add(TextHelpers.DecodeBase64Unicode("UwBPAEwASQBEAA=="));
			outlinePatterns.Add(TextHelpers.DecodeBase64Unicode("VABSAEEATgBTAFAAQQBSAEUATgBUAA=="));
			outlinePatterns.Add(TextHelpers.DecodeBase64Unicode("SABPAFIASQBaAE8ATgBUAEEATAA="));
			outlinePatterns.Add(TextHelpers.DecodeBase64Unicode("VgBFAFIAVABJAEMAQQBMAA=="));
			outlinePatterns.Add(TextHelpers.DecodeBase64Unicode("RgBEAEkAQQBHAE8ATgBBAEwA"));
			outlinePatterns.Add(TextHelpers.DecodeBase64Unicode("QgBEAEkAQQBHAE8ATgBBAEwA"));
			outlinePatterns.Add(TextHelpers.DecodeBase64Unicode("QwBSAE8AUwBTAA=="));
			outlinePatterns.Add(TextHelpers.DecodeBase64Unicode("RABJAEEARwBDAFIATwBTAFMA"));
			SmartSizeLabel.Text = GisResource.GIS_RS_LEGEND_PRM_SIZE;
			SmartSizeFieldLabel.Text = GisResource.GIS_RS_LEGEND_PRM_FIELD;
			ShowLegendCheckBox.Text = GisResource.GIS_RS_LEGEND_PRM_INCLUDEINLEGEND;
		}

		/// <summary>
		/// Fills the line, outline and smart tabs from Params.Line while updates are locked, then
		/// calls ApplyLineSettings once with the lock released. Does nothing when Params is null.
		/// </summary>
		internal void LoadLineParams(object sender)
		{
			if (Params != null)
			{
				LockUpdates();
				try
				{
					TGIS_ParamsLine line = Params.Line;
					StyleComboBox.SelectedIndex = (int)line.Style;
					// The default checkbox is checked when the width equals the fixed value
					// -268435455. In that case the width spin is not touched and keeps whatever it
					// showed before; outline width and both colors follow the same pattern.
					WidthDefaultCheckBox.Checked = line.Width == -268435455;
					if (!WidthDefaultCheckBox.Checked)
					{
						WidthSpinEdit.Value = line.Width;
					}
					// Color is compared to the color that FromWin32 makes from the fixed value
					// 16382457; when they match, the color button is not redrawn.
					ColorDefaultCheckBox.Checked = line.Color == System.Drawing.ColorTranslator.FromWin32(16382457);
					if (!ColorDefaultCheckBox.Checked)
					{
						SetButtonColor(ColorButton, line.Color);
					}
					SetButtonBitmap(BitmapButton, line.RestoreBitmap());
					PatternComboBox.SelectedIndex = (int)line.Pattern;
					SetButtonSymbol(SymbolButton, line.Symbol);
					SymbolGapSpinEdit.Value = line.SymbolGap;
					double rotation = line.SymbolRotate;
					// Multiplies by 180/π to turn the stored radians into degrees, so 1.5708 shows
					// as about 90.
					double rotationDegrees = rotation * 57.29577951308232;
					SymbolRotateSpinEdit.Value = rotationDegrees;
					OutlineStyleComboBox.SelectedIndex = (int)line.OutlineStyle;
					OutlineWidthDefaultCheckBox.Checked = line.OutlineWidth == -268435455;
					if (!OutlineWidthDefaultCheckBox.Checked)
					{
						OutlineWidthSpinEdit.Value = line.OutlineWidth;
					}
					OutlineColorDefaultCheckBox.Checked = line.OutlineColor == System.Drawing.ColorTranslator.FromWin32(16382457);
					if (!OutlineColorDefaultCheckBox.Checked)
					{
						SetButtonColor(OutlineColorButton, line.OutlineColor);
					}
					SetButtonBitmap(OutlineBitmapButton, line.RestoreOutlineBitmap());
					OutlinePatternComboBox.SelectedIndex = (int)line.OutlinePattern;
					SmartSizeSpinEdit.Value = line.SmartSize;
					SmartSizeFieldComboBox.Text = line.SmartSizeField;
					ShowLegendCheckBox.Checked = line.ShowLegend;
				}
				finally
				{
					UnlockUpdates();
					ApplyLineSettings(this, new System.EventArgs());
				}
			}
		}
	}
}
