/*
 * Copies between a legend dialog's controls and its Params object in both directions, for the
 * marker and label settings. ApplyMarkerParams writes the marker controls into Params.Marker
 * unless IsUpdating() is true. It then reads the marker back to decide which controls are enabled,
 * redraws the preview images on enabled buttons, and calls ApplyLegendSettings and
 * UpdateSerialState. LoadLabelParams works the other way: it fills the label controls from
 * Params.Labels between LockUpdates and UnlockUpdates, then calls ApplyLabelParams.
 * SetLabelCaptions sets the label captions, refills three combo boxes and rebuilds the tab
 * container, and its item order fixes the index mapping that LoadLabelParams uses.
 */
using cs = Elrevia.Delphi.cs;
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Security;

using LorlaRel.NDK;

namespace LorlaRel.NDK
{
	#region TGIS_ControlLegendForm

	public partial class TGIS_ControlLegendForm : System.Windows.Forms.Form
	{
		/// <summary>
		/// Runs as a control event handler. Every call rebuilds the marker from the current control
		/// values, then recomputes the enabled state of every marker control in one pass.
		/// </summary>
		internal void ApplyMarkerParams(object sender, System.EventArgs e)
		{
			TGIS_ParamsMarker marker;
			bool hasOutlineBitmap;
			bool isFontSymbol;
			bool isCgmSymbol;
			bool isPictureSymbol;
			bool hasBitmap;

			// When IsUpdating() returns true, only the writes are skipped. The enable rules, the
			// button previews and the two trailing calls still run against whatever Params.Marker
			// already holds.
			if (!IsUpdating())
			{
				marker = Params.Marker;
				// The combo index is cast through byte to the enum, so the list order must match
				// the enum values. An index of -1 (no selection) becomes 255 under the unchecked
				// cast.
				marker.Style = (TGIS_MarkerStyle)(byte)OmZSdGPRbM.SelectedIndex;
				// When checked, the fixed value -268435455 is stored in place of the numeric
				// control's value. LoadLabelParams tests the same exact value for the label
				// outline width, so it must be written unchanged.
				if (ZkRSW2eShb.Checked)
				{
					marker.Size = -268435455;
				}
				else
				{
					// Math.Round rounds midpoints to even, so 12.5 gives 12 and 13.5 gives 14. The
					// result is narrowed through long to int.
					marker.Size = (int)(long)System.Math.Round(huE6pM2auN.Value);
				}
				if (LNiSphFcqo.Checked)
				{
					// When this checkbox is checked, the colour is stored as FromWin32(16382457)
					// rather than the button's colour. LoadMarkerParams sets the matching checkbox by
					// testing equality with this exact colour.
					marker.Color = System.Drawing.ColorTranslator.FromWin32(16382457);
				}
				else
				{
					// Tag must hold a boxed Color. A null or differently typed Tag makes this
					// unboxing throw, and the rest of the handler is skipped.
					marker.Color = (System.Drawing.Color)nLCSudcf64.Tag;
				}
				{
					TGIS_Bitmap bitmap;

					object bitmapObject;

					// The tag holds a file path. When bdb against "" is nonzero, the file is
					// loaded into a temporary TGIS_Bitmap and passed to AssignBitmap; otherwise
					// the marker's Bitmap is set to null. If LoadFromFile throws, the finally
					// still releases the temporary, but the exception leaves the handler before
					// the remaining writes and the enable logic.
					if (Elrevia.Delphi.Units.System.bdb(t7NSEEeycc.Tag as string, "") != 0)
					{
						bitmap = new TGIS_Bitmap();
						try
						{
							bitmap.LoadFromFile(t7NSEEeycc.Tag as string);
							marker.AssignBitmap(bitmap);
						}
						finally
						{
							// FreeObject takes a ref object parameter, so the bitmap goes through
							// an object local, and the result is read back afterwards.
							bitmapObject = bitmap;
							LorlaRel.NDK.Units.GisDefs.FreeObject(ref bitmapObject);
							bitmap = bitmapObject as TGIS_Bitmap;
						}
					}
					else
						marker.Bitmap = null;
				}
				marker.Pattern = (TGIS_BrushStyle)(byte)rsOSZ4bPpv.SelectedIndex;
				// The symbol is resolved from the string in dna.Tag by SymbolList.Prepare.
				// Whatever it returns is stored as is, and the type tests below branch on that
				// value.
				marker.Symbol = LorlaRel.NDK.Units.GisSymbol.SymbolList.Prepare(dna.Tag as string);
				{
					TGIS_Bitmap bitmap;

					object outlineBitmapObject;

					double rotationDegrees = SaP6iuwD1p.Value;
					// Converts degrees to radians with the factor π/180. For example, 90 gives
					// 1.5707963267948966.
					double rotationRadians = rotationDegrees * 0.017453292519943295;
					marker.SymbolRotate = rotationRadians;
					marker.OutlineStyle = (TGIS_PenStyle)(byte)EmPSrGcDYF.SelectedIndex;
					// Same fixed-value rule as the fill size: when checked, -268435455 replaces
					// the rounded width.
					if (j4pSzdvqkc.Checked)
					{
						marker.OutlineWidth = -268435455;
					}
					else
					{
						marker.OutlineWidth = (int)(long)System.Math.Round(cP26EWlN0h.Value);
					}
					if (elHI4ileb1.Checked)
					{
						marker.OutlineColor = System.Drawing.ColorTranslator.FromWin32(16382457);
					}
					else
					{
						marker.OutlineColor = (System.Drawing.Color)D4iSynpZQd.Tag;
					}

					// The outline bitmap follows the same load, assign and release sequence as the
					// fill bitmap, with the same behaviour when loading fails.
					if (Elrevia.Delphi.Units.System.bdb(bIiIbhxx4S.Tag as string, "") != 0)
					{
						bitmap = new TGIS_Bitmap();
						try
						{
							bitmap.LoadFromFile(bIiIbhxx4S.Tag as string);
							marker.AssignOutlineBitmap(bitmap);
						}
						finally
						{
							outlineBitmapObject = bitmap;
							LorlaRel.NDK.Units.GisDefs.FreeObject(ref outlineBitmapObject);
							bitmap = outlineBitmapObject as TGIS_Bitmap;
						}
					}
					else
						marker.OutlineBitmap = null;
				}
				marker.OutlinePattern = (TGIS_BrushStyle)(byte)WnvSf5ayWR.SelectedIndex;
				// Rounded to even and narrowed the same way as the size, so 7.5 becomes 8 and 6.5
				// becomes 6.
				marker.SmartSize = (int)(long)System.Math.Round(olw6lc0gHk.Value);
				marker.SmartSizeField = dnc.Text;
				marker.ShowLegend = LEWIkI4iXm.Checked;
			}
			// The enable rules below read the marker back from Params after the writes above,
			// so they reflect the dialog's current state rather than the previous one. The checks
			// run in priority order: a font or CGM symbol wins over a picture symbol, which wins
			// over a fill bitmap.
			if (Params.Marker.Symbol == null || !((object)Params.Marker.Symbol is TGIS_SymbolFont))
			{
				isFontSymbol = false;
			}
			else
			{
				isFontSymbol = true;
			}
			if (Params.Marker.Symbol == null || !((object)Params.Marker.Symbol is TGIS_SymbolCGM))
			{
				isCgmSymbol = false;
			}
			else
			{
				isCgmSymbol = true;
			}
			if (Params.Marker.Symbol == null || !((object)Params.Marker.Symbol is TGIS_SymbolPicture))
			{
				isPictureSymbol = false;
			}
			else
			{
				isPictureSymbol = true;
			}
			// Both bitmap flags come from the marker after the assignments above, so clearing a
			// path in the dialog switches the branch on this same call.
			hasBitmap = Params.Marker.Bitmap != null;
			hasOutlineBitmap = Params.Marker.OutlineBitmap != null;
			// Font or CGM symbol: size, colour, symbol and rotation stay editable. Style, fill
			// bitmap, fill pattern, outline style, outline width and outline bitmap are disabled.
			// The outline colour button follows its checkbox.
			if (isFontSymbol || isCgmSymbol)
			{
				dmx.Enabled = false;
				OmZSdGPRbM.Enabled = false;
				YxiSsNJocg.Enabled = !ZkRSW2eShb.Checked;
				huE6pM2auN.Enabled = !ZkRSW2eShb.Checked;
				ZkRSW2eShb.Enabled = true;
				qknSDx6Hq9.Enabled = !LNiSphFcqo.Checked;
				nLCSudcf64.Enabled = !LNiSphFcqo.Checked;
				LNiSphFcqo.Enabled = true;
				IaXSoITNmV.Enabled = false;
				t7NSEEeycc.Enabled = false;
				dmy.Enabled = false;
				rsOSZ4bPpv.Enabled = false;
				YWnSMDmTMD.Enabled = true;
				dna.Enabled = true;
				dmz.Enabled = true;
				SaP6iuwD1p.Enabled = true;
				ec8Sg0qgOO.Enabled = false;
				EmPSrGcDYF.Enabled = false;
				hvlSN67PyF.Enabled = false;
				cP26EWlN0h.Enabled = false;
				j4pSzdvqkc.Enabled = false;
				nNkSJRiIlY.Enabled = !elHI4ileb1.Checked;
				D4iSynpZQd.Enabled = !elHI4ileb1.Checked;
				elHI4ileb1.Enabled = true;
				scmSYam2NT.Enabled = false;
				bIiIbhxx4S.Enabled = false;
				dnb.Enabled = false;
				WnvSf5ayWR.Enabled = false;
			}
			else
			{
				// Picture symbol: only the size group and the symbol button stay enabled. Colour,
				// rotation and every outline control are disabled.
				if (isPictureSymbol)
				{
					dmx.Enabled = false;
					OmZSdGPRbM.Enabled = false;
					YxiSsNJocg.Enabled = !ZkRSW2eShb.Checked;
					huE6pM2auN.Enabled = !ZkRSW2eShb.Checked;
					ZkRSW2eShb.Enabled = true;
					qknSDx6Hq9.Enabled = false;
					nLCSudcf64.Enabled = false;
					LNiSphFcqo.Enabled = false;
					IaXSoITNmV.Enabled = false;
					t7NSEEeycc.Enabled = false;
					dmy.Enabled = false;
					rsOSZ4bPpv.Enabled = false;
					YWnSMDmTMD.Enabled = true;
					dna.Enabled = true;
					dmz.Enabled = false;
					SaP6iuwD1p.Enabled = false;
					ec8Sg0qgOO.Enabled = false;
					EmPSrGcDYF.Enabled = false;
					hvlSN67PyF.Enabled = false;
					cP26EWlN0h.Enabled = false;
					j4pSzdvqkc.Enabled = false;
					nNkSJRiIlY.Enabled = false;
					D4iSynpZQd.Enabled = false;
					elHI4ileb1.Enabled = false;
					scmSYam2NT.Enabled = false;
					bIiIbhxx4S.Enabled = false;
					dnb.Enabled = false;
					WnvSf5ayWR.Enabled = false;
				}
				else
				{
					// Fill bitmap without a symbol: style and fill colour are off, while the
					// bitmap button and the outline group are on. Rotation stays off because only
					// the font or CGM branch enables it.
					if (hasBitmap)
					{
						dmx.Enabled = false;
						OmZSdGPRbM.Enabled = false;
						YxiSsNJocg.Enabled = !ZkRSW2eShb.Checked;
						huE6pM2auN.Enabled = !ZkRSW2eShb.Checked;
						ZkRSW2eShb.Enabled = true;
						qknSDx6Hq9.Enabled = false;
						nLCSudcf64.Enabled = false;
						LNiSphFcqo.Enabled = false;
						IaXSoITNmV.Enabled = true;
						t7NSEEeycc.Enabled = true;
						dmy.Enabled = false;
						rsOSZ4bPpv.Enabled = false;
						YWnSMDmTMD.Enabled = true;
						dna.Enabled = true;
						dmz.Enabled = false;
						SaP6iuwD1p.Enabled = false;
						ec8Sg0qgOO.Enabled = true;
						EmPSrGcDYF.Enabled = true;
						hvlSN67PyF.Enabled = !j4pSzdvqkc.Checked;
						cP26EWlN0h.Enabled = !j4pSzdvqkc.Checked;
						j4pSzdvqkc.Enabled = true;
						System.Windows.Forms.Label outlineColorLabel = nNkSJRiIlY;
						int outlineColorLabelEnabled;
						// The outline colour label and button are enabled only when there is no
						// outline bitmap and elHI4ileb1 is unchecked. For example, false and
						// unchecked give 1, so they are enabled; an outline bitmap gives 0
						// whatever the checkbox says.
						if (hasOutlineBitmap || elHI4ileb1.Checked)
						{
							outlineColorLabelEnabled = 0;
						}
						else
						{
							outlineColorLabelEnabled = 1;
						}
						outlineColorLabel.Enabled = outlineColorLabelEnabled != 0;
						System.Windows.Forms.Button outlineColorButton = D4iSynpZQd;
						int outlineColorButtonEnabled;
						if (hasOutlineBitmap || elHI4ileb1.Checked)
						{
							outlineColorButtonEnabled = 0;
						}
						else
						{
							outlineColorButtonEnabled = 1;
						}
						outlineColorButton.Enabled = outlineColorButtonEnabled != 0;
						// Unlike the plain-marker branch, the outline colour checkbox is also
						// disabled here when an outline bitmap exists.
						elHI4ileb1.Enabled = !hasOutlineBitmap;
						scmSYam2NT.Enabled = true;
						bIiIbhxx4S.Enabled = true;
						dnb.Enabled = !hasOutlineBitmap;
						WnvSf5ayWR.Enabled = !hasOutlineBitmap;
					}
					else
					{
						// Plain marker with no symbol and no fill bitmap: everything is enabled
						// except rotation. The outline colour and pattern rules match the bitmap
						// branch.
						dmx.Enabled = true;
						OmZSdGPRbM.Enabled = true;
						YxiSsNJocg.Enabled = !ZkRSW2eShb.Checked;
						huE6pM2auN.Enabled = !ZkRSW2eShb.Checked;
						ZkRSW2eShb.Enabled = true;
						qknSDx6Hq9.Enabled = !LNiSphFcqo.Checked;
						nLCSudcf64.Enabled = !LNiSphFcqo.Checked;
						LNiSphFcqo.Enabled = true;
						IaXSoITNmV.Enabled = true;
						t7NSEEeycc.Enabled = true;
						dmy.Enabled = true;
						rsOSZ4bPpv.Enabled = true;
						YWnSMDmTMD.Enabled = true;
						dna.Enabled = true;
						dmz.Enabled = false;
						SaP6iuwD1p.Enabled = false;
						ec8Sg0qgOO.Enabled = true;
						EmPSrGcDYF.Enabled = true;
						hvlSN67PyF.Enabled = !j4pSzdvqkc.Checked;
						cP26EWlN0h.Enabled = !j4pSzdvqkc.Checked;
						j4pSzdvqkc.Enabled = true;
						System.Windows.Forms.Label outlineColorLabel = nNkSJRiIlY;
						int outlineColorLabelEnabled;
						if (hasOutlineBitmap || elHI4ileb1.Checked)
						{
							outlineColorLabelEnabled = 0;
						}
						else
						{
							outlineColorLabelEnabled = 1;
						}
						outlineColorLabel.Enabled = outlineColorLabelEnabled != 0;
						System.Windows.Forms.Button outlineColorButton = D4iSynpZQd;
						int outlineColorButtonEnabled;
						if (hasOutlineBitmap || elHI4ileb1.Checked)
						{
							outlineColorButtonEnabled = 0;
						}
						else
						{
							outlineColorButtonEnabled = 1;
						}
						outlineColorButton.Enabled = outlineColorButtonEnabled != 0;
						elHI4ileb1.Enabled = true;
						scmSYam2NT.Enabled = true;
						bIiIbhxx4S.Enabled = true;
						dnb.Enabled = !hasOutlineBitmap;
						WnvSf5ayWR.Enabled = !hasOutlineBitmap;
					}
				}
			}
			// Enabled exactly when bdb of dnc.Text against "" returns zero, the opposite of the
			// test that gates bitmap loading.
			olw6lc0gHk.Enabled = Elrevia.Delphi.Units.System.bdb(dnc.Text, "") == 0;
			// Each preview is redrawn only on an enabled button. Disabled buttons have their Image
			// cleared, so no outdated preview remains after a branch change.
			if (nLCSudcf64.Enabled)
			{
				SetButtonColor(nLCSudcf64, Params.Marker.Color);
			}
			else
			{
				nLCSudcf64.Image = (System.Drawing.Image)null;
			}
			if (t7NSEEeycc.Enabled)
			{
				// The preview uses RestoreBitmap on the marker, not the file path in the tag, so
				// it shows what the marker holds after AssignBitmap.
				SetButtonBitmap(t7NSEEeycc, Params.Marker.RestoreBitmap());
			}
			else
			{
				t7NSEEeycc.Image = (System.Drawing.Image)null;
			}
			if (dna.Enabled)
			{
				SetButtonSymbol(dna, Params.Marker.Symbol);
			}
			else
			{
				dna.Image = (System.Drawing.Image)null;
			}
			if (D4iSynpZQd.Enabled)
			{
				SetButtonColor(D4iSynpZQd, Params.Marker.OutlineColor);
			}
			else
			{
				D4iSynpZQd.Image = (System.Drawing.Image)null;
			}
			if (bIiIbhxx4S.Enabled)
			{
				SetButtonBitmap(bIiIbhxx4S, Params.Marker.RestoreOutlineBitmap());
			}
			else
			{
				bIiIbhxx4S.Image = (System.Drawing.Image)null;
			}
			// ApplyLegendSettings and then UpdateSerialState run after every change, so both always see the updated marker and
			// enable states.
			ApplyLegendSettings(sender);
			UpdateSerialState(sender);
		}

		/// <summary>
		/// The four tab captions go through PrepareLabel, while the field captions take the
		/// resource strings directly.
		/// </summary>
		internal void SetLabelCaptions(object sender)
		{
			dnd.Text = LorlaRel.NDK.Units.GisControlLegendWinForm.PrepareLabel(LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_TAB_LABEL);
			dnh.Text = LorlaRel.NDK.Units.GisControlLegendWinForm.PrepareLabel(LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_TAB_POSITION);
			Ys0IvrDlww.Text = LorlaRel.NDK.Units.GisControlLegendWinForm.PrepareLabel(LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_TAB_OUTLINE);
			FUGIGDwRye.Text = LorlaRel.NDK.Units.GisControlLegendWinForm.PrepareLabel(LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_TAB_SMART);
			SNOI3d2ZIi.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_WIDTH;
			LROI2fActT.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_HEIGHT;
			w45ITiPkno.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_COLOR;
			QH4IOl89g9.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_USERENDERER;
			jNYIjrHTUf.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_BITMAP;
			HiWImZQoeL.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_PATTERN;
			{
				System.Windows.Forms.ComboBox.ObjectCollection patternItems = LmQI5aJOn1.Items;

				// The list is cleared before filling, so repeated calls do not duplicate entries.
				// LoadLabelParams selects by the Pattern enum value, so these eight entries must
				// stay in this order.
				patternItems.Clear();
				patternItems.Add((object)cs.akt("UwBPAEwASQBEAA=="));
				patternItems.Add((object)cs.akt("VABSAEEATgBTAFAAQQBSAEUATgBUAA=="));
				patternItems.Add((object)cs.akt("SABPAFIASQBaAE8ATgBUAEEATAA="));
				patternItems.Add((object)cs.akt("VgBFAFIAVABJAEMAQQBMAA=="));
				patternItems.Add((object)cs.akt("RgBEAEkAQQBHAE8ATgBBAEwA"));
				patternItems.Add((object)cs.akt("QgBEAEkAQQBHAE8ATgBBAEwA"));
				patternItems.Add((object)cs.akt("QwBSAE8AUwBTAA=="));
				patternItems.Add((object)cs.akt("RABJAEEARwBDAFIATwBTAFMA"));
			}
			dktIhkAVMj.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_FONT;
			boLI8I59kO.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_FIELD;
			GM9IAjs21q.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_VALUE;
			VpQILwxjeS.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_STYLE;
			{
				System.Windows.Forms.ComboBox.ObjectCollection outlineStyleItems;

				// Six entries. LoadLabelParams sets SelectedIndex from OutlineStyle, so the entry
				// order is the enum mapping.
				outlineStyleItems = dne.Items;
				outlineStyleItems.Clear();
				outlineStyleItems.Add((object)cs.akt("UwBPAEwASQBEAA=="));
				outlineStyleItems.Add((object)cs.akt("RABBAFMASAA="));
				outlineStyleItems.Add((object)cs.akt("RABPAFQA"));
				outlineStyleItems.Add((object)cs.akt("RABBAFMASABEAE8AVAA="));
				outlineStyleItems.Add((object)cs.akt("RABBAFMASABEAE8AVABEAE8AVAA="));
				outlineStyleItems.Add((object)cs.akt("QwBMAEUAQQBSAA=="));
			}
			xAdIUAPKeQ.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_WIDTH;
			dnf.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_USERENDERER;
			TrbI1mdTxC.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_COLOR;
			bOjI7NScg4.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_USERENDERER;
			MqxItT5o13.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_BITMAP;
			k0mIVZkjgh.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_PATTERN;
			{
				// Filled with the same eight entries in the same order as the fill pattern list,
				// since both map TGIS_BrushStyle values to indexes.
				System.Windows.Forms.ComboBox.ObjectCollection outlinePatternItems = XW3Ie8RdiQ.Items;

				outlinePatternItems.Clear();
				outlinePatternItems.Add((object)cs.akt("UwBPAEwASQBEAA=="));
				outlinePatternItems.Add((object)cs.akt("VABSAEEATgBTAFAAQQBSAEUATgBUAA=="));
				outlinePatternItems.Add((object)cs.akt("SABPAFIASQBaAE8ATgBUAEEATAA="));
				outlinePatternItems.Add((object)cs.akt("VgBFAFIAVABJAEMAQQBMAA=="));
				outlinePatternItems.Add((object)cs.akt("RgBEAEkAQQBHAE8ATgBBAEwA"));
				outlinePatternItems.Add((object)cs.akt("QgBEAEkAQQBHAE8ATgBBAEwA"));
				outlinePatternItems.Add((object)cs.akt("QwBSAE8AUwBTAA=="));
				outlinePatternItems.Add((object)cs.akt("RABJAEEARwBDAFIATwBTAFMA"));
			}
			g3RIiSO1Tw.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_POSITION;
			SBZIf14goc.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_FLOW;
			YouIctuoM2.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_ALIGNMENT;
			QS9Id91Uoj.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_SINGLELINE;
			dni.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_LEFTJUSTIFY;
			TNXIZ3tnfb.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_CENTER;
			obXIWOr0v3.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_RIGHTJUSTIFY;
			NbqIpvvq9e.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_FOLLOW;
			A5hIM0NLOg.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_AVOIDOVERLAP;
			ivXIz8BaiC.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_AVOIDDUPLICATES;
			ldjIDNPALA.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_SIZE;
			fFEIsByaRb.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_FIELD;
			LZIk4NkvtV.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_INCLUDEINLEGEND;
			B1rkbapA6S.Text = LorlaRel.NDK.Units.GisResource.GIS_RS_LEGEND_PRM_VISIBLE;
			// The container is emptied and the four tab controls captioned above are re-added. The
			// Add order (label, outline, smart, position) differs from the caption order and
			// decides their sequence.
			BeAIFHMPyr.Controls.Clear();
			BeAIFHMPyr.Controls.Add((System.Windows.Forms.Control)dnd);
			BeAIFHMPyr.Controls.Add((System.Windows.Forms.Control)Ys0IvrDlww);
			BeAIFHMPyr.Controls.Add((System.Windows.Forms.Control)FUGIGDwRye);
			BeAIFHMPyr.Controls.Add((System.Windows.Forms.Control)dnh);
		}

		/// <summary>
		/// Loads label settings into the controls. It does nothing when Params is null.
		/// </summary>
		internal void LoadLabelParams(object sender)
		{
			if (Params != null)
			{
				// LockUpdates and UnlockUpdates bracket the loading. The finally block guarantees the
				// closing call and the refresh even if a read throws.
				LockUpdates();
				try
				{
					TGIS_ParamsLabel labelParams = Params.Labels;

					oNR6NsMH4Q.Value = labelParams.Width;
					cXG6g9CXO3.Value = labelParams.Height;
					// The checkbox is set by equality with the fixed colour that the apply side
					// writes. The colour button is only redrawn when unchecked, so otherwise it
					// keeps its previous image.
					QH4IOl89g9.Checked = labelParams.Color == System.Drawing.ColorTranslator.FromWin32(16382457);
					if (!QH4IOl89g9.Checked)
					{
						SetButtonColor(PCWI9Q6XAw, labelParams.Color);
					}
					SetButtonBitmap(dgkIR6oHss, labelParams.RestoreBitmap());
					// The enum value goes through byte and then sbyte. Value 3 gives index 3,
					// while 255 gives -1, which leaves the combo with no selection.
					LmQI5aJOn1.SelectedIndex = (int)(sbyte)(byte)labelParams.Pattern;
					SetButtonFont(T2IIaHBTk3, labelParams.Font, labelParams.FontColor);
					// The font is rebuilt only to apply layer's GdiCharset, so field names show in
					// the right character set. Name, size and style are kept.
					np9IKR1yxo.Font = new System.Drawing.Font(np9IKR1yxo.Font.Name, np9IKR1yxo.Font.Size, np9IKR1yxo.Font.Style, np9IKR1yxo.Font.Unit, layer.GdiCharset, np9IKR1yxo.Font.GdiVerticalFont);
					np9IKR1yxo.Text = labelParams.Field;
					knpIBiyZrU.Font = new System.Drawing.Font(knpIBiyZrU.Font.Name, knpIBiyZrU.Font.Size, knpIBiyZrU.Font.Style, knpIBiyZrU.Font.Unit, layer.GdiCharset, knpIBiyZrU.Font.GdiVerticalFont);
					knpIBiyZrU.Text = labelParams.Value;
					// Position is a set of bit flags from 1 to 512, and each checkbox tests one
					// bit. Position 17 (1 + 16) checks n5EIEWLEt4 and MbeIJfY855 only.
					n5EIEWLEt4.Checked = (1 & (short)labelParams.Position) == 1;
					RNUIl9972r.Checked = (2 & (short)labelParams.Position) == 2;
					dnj.Checked = (4 & (short)labelParams.Position) == 4;
					DkjINlsZsJ.Checked = (8 & (short)labelParams.Position) == 8;
					MbeIJfY855.Checked = (16 & (short)labelParams.Position) == 16;
					O2vIYpiHbb.Checked = (32 & (short)labelParams.Position) == 32;
					m4WICuR4PR.Checked = (64 & (short)labelParams.Position) == 64;
					ICIIrKPq35.Checked = (128 & (short)labelParams.Position) == 128;
					CpoIyh6OBA.Checked = (256 & (short)labelParams.Position) == 256;
					SBZIf14goc.Checked = (512 & (short)labelParams.Position) == 512;
					// Each of the five alignment controls is compared with one enum value, so at
					// most one of them is checked.
					QS9Id91Uoj.Checked = labelParams.Alignment == TGIS_LabelAlignment.gisLabelAlignmentSingle;
					dni.Checked = TGIS_LabelAlignment.gisLabelAlignmentLeftJustify == labelParams.Alignment;
					TNXIZ3tnfb.Checked = TGIS_LabelAlignment.gisLabelAlignmentCenter == labelParams.Alignment;
					obXIWOr0v3.Checked = TGIS_LabelAlignment.gisLabelAlignmentRightJustify == labelParams.Alignment;
					NbqIpvvq9e.Checked = TGIS_LabelAlignment.gisLabelAlignmentFollow == labelParams.Alignment;
					A5hIM0NLOg.Checked = labelParams.Allocator;
					// Inverted: the checkbox is checked when Duplicates is false.
					ivXIz8BaiC.Checked = !labelParams.Duplicates;
					dne.SelectedIndex = (int)(sbyte)(byte)labelParams.OutlineStyle;
					// The same fixed width written by the apply side. When it matches, doa keeps
					// its previous value.
					dnf.Checked = labelParams.OutlineWidth == -268435455;
					if (!dnf.Checked)
					{
						doa.Value = labelParams.OutlineWidth;
					}
					bOjI7NScg4.Checked = labelParams.OutlineColor == System.Drawing.ColorTranslator.FromWin32(16382457);
					if (!bOjI7NScg4.Checked)
					{
						SetButtonColor(txMIXWBi3n, labelParams.OutlineColor);
					}
					SetButtonBitmap(nxTIwPk0cW, labelParams.RestoreOutlineBitmap());
					XW3Ie8RdiQ.SelectedIndex = (int)(sbyte)(byte)labelParams.OutlinePattern;
					// SmartSize is rounded through double and assigned as a long.
					dob.Value = (long)System.Math.Round((double)labelParams.SmartSize);
					dng.Text = labelParams.SmartSizeField;
					LZIk4NkvtV.Checked = labelParams.ShowLegend;
					B1rkbapA6S.Checked = labelParams.Visible;
				}
				finally
				{
					UnlockUpdates();
					// ApplyLabelParams is invoked with this form as the sender, so the dependent
					// controls re-evaluate against the freshly loaded values.
					ApplyLabelParams(this, new System.EventArgs());
				}
			}
		}

	}
	#endregion TGIS_ControlLegendForm

}
