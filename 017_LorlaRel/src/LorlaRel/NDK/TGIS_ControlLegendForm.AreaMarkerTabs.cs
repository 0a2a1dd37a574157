/*
 * Edits the area and marker fill and outline settings of the legend form's Params. ApplyAreaParams
 * copies the area controls into Params.Area unless IsUpdating is set. Whether or not it writes, it
 * then sorts the area symbol and outline symbol into font or CGM, picture, bitmap-only or plain,
 * sets which controls are enabled for each case, and redraws the bitmap, colour and symbol buttons
 * from Params.Area. SetMarkerCaptions fills the marker captions and combo lists; it must run
 * before LoadMarkerParams, which turns enum values straight into combo indices. LoadMarkerParams
 * reads Params.Marker into the controls under LockUpdates and then calls ApplyMarkerParams.
 */
using cs = Elrevia.Delphi.cs;
using System;
using System.Drawing;
using System.Windows.Forms;

using LorlaRel.NDK.Units;

namespace LorlaRel.NDK
{
    public partial class TGIS_ControlLegendForm : Form
    {
        internal void ApplyAreaParams(
           Object sender,
           System.EventArgs e)
        {
            TGIS_ParamsArea area;
            TGIS_Bitmap bitmap;
            Object bitmapObject;
            Object outlineBitmapObject;

            bool isFont;
            bool isCgm;
            bool isPicture;

            int fontSymbol;
            int cgmSymbol;
            int pictureSymbol;

            int outlineFontSymbol;
            int outlineCgmSymbol;
            int outlinePictureSymbol;

            int bitmapOnly;
            int outlineBitmapOnly;
            double symbolRotate;
            double outlineSymbolRotate;

            // Only the write-back is guarded. While controls are being loaded under LockUpdates
            // nothing is written, but the enable and button refresh below still runs from the
            // current Params.Area.
            if (!IsUpdating())
            {
                area = Params.Area;

                // A ticked hS3ST1oRRG stores the fixed colour from Win32 value 16382457 instead of
                // the colour held in xPbS0iZYxA.Tag.
                if (hS3ST1oRRG.Checked)
                    area.Color = ColorTranslator.FromWin32(16382457);
                else
                    area.Color = (Color)xPbS0iZYxA.Tag;

                // When bdb on the path in V63SqWBRna.Tag is non-zero, the file is loaded into a
                // temporary TGIS_Bitmap; otherwise the area bitmap is cleared.
                if (Elrevia.Delphi.Units.System.bdb(V63SqWBRna.Tag as String, "") != 0)
                {
                    // The temporary bitmap goes to GisDefs.FreeObject in the finally block, so
                    // that call runs even if LoadFromFile or AssignBitmap throws.
                    bitmap = new TGIS_Bitmap();
                    try
                    {
                        bitmap.LoadFromFile(V63SqWBRna.Tag as String);
                        area.AssignBitmap(bitmap);
                    }
                    finally
                    {
                        // FreeObject takes an object by ref, so the bitmap passes through an
                        // object variable and is read back afterwards.
                        bitmapObject   = bitmap;
                        GisDefs.FreeObject(ref bitmapObject);
                        bitmap   = bitmapObject as TGIS_Bitmap;
                    }
                }
                else
                    area.Bitmap = null;

                // The selected index is cast straight to the enum, so the list's item order must
                // match TGIS_BrushStyle order.
                area.Pattern    = (TGIS_BrushStyle)(byte)ooqSFcQoZO.SelectedIndex;
                // The symbol name is kept in the button's Tag and resolved through
                // SymbolList.Prepare.
                area.Symbol     = GisSymbol.SymbolList.Prepare(AHDS2tx2F5.Tag as String);
                // Math.Round rounds halves to even, so a gap of 2.5 is stored as 2 and 3.5 as 4.
                area.SymbolGap  = (Int32)Math.Round(dnw.Value);
                double rotateDegrees=(Double)wLa6MX01Eq.Value;
                // The spin box holds degrees and the area stores radians. For example, 90 becomes
                // 90 × π/180 ≈ 1.5708.
                symbolRotate = rotateDegrees * (Math.PI / 180);
                area.SymbolRotate = symbolRotate;
                area.SymbolSize = (Int32)Math.Round(TtP6c2kwpB.Value);

                area.OutlineStyle = (TGIS_PenStyle)(byte)k4vSakUNDS.SelectedIndex;
                // A ticked OE1SOxXJq6 stores -268435455 as the outline width. LoadMarkerParams
                // uses the same value to decide whether to tick its matching checkbox.
                if (OE1SOxXJq6.Checked)
                    area.OutlineWidth = -268435455;
                else
                    area.OutlineWidth = (Int32)Math.Round(dnx.Value);

                if (dmv.Checked)
                    area.OutlineColor = ColorTranslator.FromWin32(16382457);
                else
                    area.OutlineColor = (Color)DVJSKeYeSf.Tag;

                // Works the same way as the fill bitmap above, using the path in rxfSLQuyGI.Tag
                // and AssignOutlineBitmap.
                if (Elrevia.Delphi.Units.System.bdb(rxfSLQuyGI.Tag as String, "") != 0)
                {
                    bitmap = new TGIS_Bitmap();
                    try
                    {
                        bitmap.LoadFromFile(rxfSLQuyGI.Tag as String);
                        area.AssignOutlineBitmap(bitmap);
                    }
                    finally
                    {
                        outlineBitmapObject   = bitmap;
                        GisDefs.FreeObject(ref outlineBitmapObject);
                        bitmap   = outlineBitmapObject as TGIS_Bitmap;
                    }
                }
                else
                    area.OutlineBitmap = null;

                area.OutlinePattern   = (TGIS_BrushStyle)(byte)Nj4SBqKTwj.SelectedIndex;
                area.OutlineSymbol    = GisSymbol.SymbolList.Prepare(rcASU0eMmi.Tag as String);
                area.OutlineSymbolGap = (Int32)Math.Round(dny.Value);
                double outlineRotateDegrees=(Double)dnz.Value;
                // Same degree-to-radian step as the fill rotation above.
                outlineSymbolRotate = outlineRotateDegrees * (Math.PI / 180);
                area.OutlineSymbolRotate = outlineSymbolRotate;

                area.SmartSize = (Int32)Math.Round(oDO6W5BNLJ.Value);
                area.SmartSizeField = vPgSHm4KXE.Text;
                area.ShowLegend = Q46SXbcKUa.Checked;
            }

            // Each flag is 1 only when the symbol is non-null and of that type. A symbol of any
            // other type leaves all three at 0.
            fontSymbol = Params.Area.Symbol != null && (Params.Area.Symbol) is TGIS_SymbolFont ? 1 : 0;
            cgmSymbol = Params.Area.Symbol != null && (Params.Area.Symbol) is TGIS_SymbolCGM ? 1 : 0;
            pictureSymbol = Params.Area.Symbol != null && (Params.Area.Symbol) is TGIS_SymbolPicture ? 1 : 0;
            // Bitmap-only needs a bitmap and no symbol. An area with both a symbol and a bitmap
            // takes a symbol branch, because the symbol tests come first.
            bitmapOnly = Params.Area.Bitmap != null && Params.Area.Symbol == null ? 1 : 0;
            isFont = fontSymbol != 0;
            isCgm = cgmSymbol != 0;
            isPicture = pictureSymbol != 0;

            // The branches are tried in order: font or CGM, then picture, then bitmap-only, then
            // plain. For example, a picture symbol disables the colour controls and the cJMSks7hyt
            // and wLa6MX01Eq pair, but leaves the gap and size controls on.
            if (isFont || isCgm)
            {
                hXhSP0DwGS.Enabled = false;
                ooqSFcQoZO.Enabled = false;
                fmTSnbG7ow.Enabled = false;
                V63SqWBRna.Enabled = false;
                // In both this branch and the plain branch, keMSbKrAvX and xPbS0iZYxA are enabled
                // only while hS3ST1oRRG is unticked. That checkbox chooses the fixed colour in the
                // write step above.
                keMSbKrAvX.Enabled = !hS3ST1oRRG.Checked;
                xPbS0iZYxA.Enabled = !hS3ST1oRRG.Checked;
                hS3ST1oRRG.Enabled = true;
                dms.Enabled = true;
                AHDS2tx2F5.Enabled = true;
                YDkSIk2siY.Enabled = true;
                dnw.Enabled = true;
                cJMSks7hyt.Enabled = true;
                wLa6MX01Eq.Enabled = true;
                ZrgS6ChX1q.Enabled = true;
                TtP6c2kwpB.Enabled = true;
            }
            else
                if (isPicture)
            {
                hXhSP0DwGS.Enabled = false;
                ooqSFcQoZO.Enabled = false;
                fmTSnbG7ow.Enabled = false;
                V63SqWBRna.Enabled = false;
                keMSbKrAvX.Enabled = false;
                xPbS0iZYxA.Enabled = false;
                hS3ST1oRRG.Enabled = false;
                dms.Enabled = true;
                AHDS2tx2F5.Enabled = true;
                YDkSIk2siY.Enabled = true;
                dnw.Enabled = true;
                cJMSks7hyt.Enabled = false;
                wLa6MX01Eq.Enabled = false;
                ZrgS6ChX1q.Enabled = true;
                TtP6c2kwpB.Enabled = true;
            }
            else
                if (bitmapOnly != 0)
            {
                hXhSP0DwGS.Enabled = false;
                ooqSFcQoZO.Enabled = false;
                fmTSnbG7ow.Enabled = true;
                V63SqWBRna.Enabled = true;
                keMSbKrAvX.Enabled = false;
                xPbS0iZYxA.Enabled = false;
                hS3ST1oRRG.Enabled = false;
                dms.Enabled = true;
                AHDS2tx2F5.Enabled = true;
                YDkSIk2siY.Enabled = false;
                dnw.Enabled = false;
                cJMSks7hyt.Enabled = false;
                wLa6MX01Eq.Enabled = false;
                ZrgS6ChX1q.Enabled = false;
                TtP6c2kwpB.Enabled = false;
            }
            else
            {
                hXhSP0DwGS.Enabled = true;
                ooqSFcQoZO.Enabled = true;
                fmTSnbG7ow.Enabled = true;
                V63SqWBRna.Enabled = true;
                keMSbKrAvX.Enabled = !hS3ST1oRRG.Checked;
                xPbS0iZYxA.Enabled = !hS3ST1oRRG.Checked;
                hS3ST1oRRG.Enabled = true;
                dms.Enabled = true;
                AHDS2tx2F5.Enabled = true;
                YDkSIk2siY.Enabled = false;
                dnw.Enabled = false;
                cJMSks7hyt.Enabled = false;
                wLa6MX01Eq.Enabled = false;
                ZrgS6ChX1q.Enabled = false;
                TtP6c2kwpB.Enabled = false;
            }

            // Button images are rebuilt from Params.Area rather than from Tags. A disabled button
            // loses its image, so a greyed button shows nothing.
            if (V63SqWBRna.Enabled)
                SetButtonBitmap(V63SqWBRna, Params.Area.RestoreBitmap());
            else
                V63SqWBRna.Image = null;

            if (xPbS0iZYxA.Enabled) SetButtonColor(xPbS0iZYxA, Params.Area.Color);
            else xPbS0iZYxA.Image = null;

            if (AHDS2tx2F5.Enabled) SetButtonSymbol(AHDS2tx2F5, Params.Area.Symbol);
            else AHDS2tx2F5.Image = null;

            // Repeats the classification for the outline symbol. The isFont, isCgm and isPicture
            // locals are reused, so the fill results no longer apply from here on.
            outlineFontSymbol = Params.Area.OutlineSymbol != null && (Params.Area.OutlineSymbol) is TGIS_SymbolFont ? 1 : 0;
            outlineCgmSymbol = Params.Area.OutlineSymbol != null && (Params.Area.OutlineSymbol) is TGIS_SymbolCGM ? 1 : 0;
            outlinePictureSymbol = Params.Area.OutlineSymbol != null && (Params.Area.OutlineSymbol) is TGIS_SymbolPicture ? 1 : 0;
            outlineBitmapOnly = Params.Area.OutlineBitmap != null && Params.Area.OutlineSymbol == null ? 1 : 0;
            isFont = outlineFontSymbol != 0;
            isCgm = outlineCgmSymbol != 0;
            isPicture = outlinePictureSymbol != 0;

            if (isFont || isCgm)
            {
                tfZSmr2CSu.Enabled = false;
                k4vSakUNDS.Enabled = false;
                // In all four outline branches, dmt and dnx follow the OE1SOxXJq6 checkbox, and
                // OE1SOxXJq6 itself stays enabled.
                dmt.Enabled = !OE1SOxXJq6.Checked;
                dnx.Enabled = !OE1SOxXJq6.Checked;
                OE1SOxXJq6.Enabled = true;
                // BiIShel8i5 and DVJSKeYeSf follow dmv only in this branch and the plain branch.
                // The picture and bitmap-only branches disable them and dmv as well.
                BiIShel8i5.Enabled = !dmv.Checked;
                DVJSKeYeSf.Enabled = !dmv.Checked;
                dmv.Enabled = true;
                j7RS9lvGab.Enabled = false;
                rxfSLQuyGI.Enabled = false;
                aSJSAvjvoC.Enabled = false;
                Nj4SBqKTwj.Enabled = false;
                h5GS8WUIhS.Enabled = true;
                rcASU0eMmi.Enabled = true;
                dmu.Enabled = true;
                dny.Enabled = true;
                Ah1SRYApl6.Enabled = true;
                dnz.Enabled = true;
            }
            else
                if (isPicture)
            {
                tfZSmr2CSu.Enabled = false;
                k4vSakUNDS.Enabled = false;
                dmt.Enabled = !OE1SOxXJq6.Checked;
                dnx.Enabled = !OE1SOxXJq6.Checked;
                OE1SOxXJq6.Enabled = true;
                BiIShel8i5.Enabled = false;
                DVJSKeYeSf.Enabled = false;
                dmv.Enabled = false;
                j7RS9lvGab.Enabled = false;
                rxfSLQuyGI.Enabled = false;
                aSJSAvjvoC.Enabled = false;
                Nj4SBqKTwj.Enabled = false;
                h5GS8WUIhS.Enabled = true;
                rcASU0eMmi.Enabled = true;
                dmu.Enabled = true;
                dny.Enabled = true;
                Ah1SRYApl6.Enabled = true;
                dnz.Enabled = true;
            }
            else
                if (outlineBitmapOnly != 0)
            {
                tfZSmr2CSu.Enabled = true;
                k4vSakUNDS.Enabled = true;
                dmt.Enabled = !OE1SOxXJq6.Checked;
                dnx.Enabled = !OE1SOxXJq6.Checked;
                OE1SOxXJq6.Enabled = true;
                BiIShel8i5.Enabled = false;
                DVJSKeYeSf.Enabled = false;
                dmv.Enabled = false;
                j7RS9lvGab.Enabled = true;
                rxfSLQuyGI.Enabled = true;
                aSJSAvjvoC.Enabled = false;
                Nj4SBqKTwj.Enabled = false;
                h5GS8WUIhS.Enabled = true;
                rcASU0eMmi.Enabled = true;
                dmu.Enabled = false;
                dny.Enabled = false;
                Ah1SRYApl6.Enabled = false;
                dnz.Enabled = false;
            }
            else
            {
                tfZSmr2CSu.Enabled = true;
                k4vSakUNDS.Enabled = true;
                dmt.Enabled = !OE1SOxXJq6.Checked;
                dnx.Enabled = !OE1SOxXJq6.Checked;
                OE1SOxXJq6.Enabled = true;
                BiIShel8i5.Enabled = !dmv.Checked;
                DVJSKeYeSf.Enabled = !dmv.Checked;
                dmv.Enabled = true;
                j7RS9lvGab.Enabled = true;
                rxfSLQuyGI.Enabled = true;
                aSJSAvjvoC.Enabled = true;
                Nj4SBqKTwj.Enabled = true;
                h5GS8WUIhS.Enabled = true;
                rcASU0eMmi.Enabled = true;
                dmu.Enabled = false;
                dny.Enabled = false;
                Ah1SRYApl6.Enabled = false;
                dnz.Enabled = false;
            }

            // Works the same way as the fill buttons, using the outline bitmap, colour and symbol
            // from Params.Area.
            if (rxfSLQuyGI.Enabled)
                SetButtonBitmap(rxfSLQuyGI, Params.Area.RestoreOutlineBitmap());
            else
                rxfSLQuyGI.Image = null;

            if (DVJSKeYeSf.Enabled) SetButtonColor(DVJSKeYeSf, Params.Area.OutlineColor);
            else
                DVJSKeYeSf.Image = null;

            if (rcASU0eMmi.Enabled) SetButtonSymbol(rcASU0eMmi, Params.Area.OutlineSymbol);
            else
                rcASU0eMmi.Image = null;

            // The enabled state uses the opposite test on bdb from the bitmap-path checks above,
            // applied to the vPgSHm4KXE text.
            oDO6W5BNLJ.Enabled = Elrevia.Delphi.Units.System.bdb(vPgSHm4KXE.Text, "") == 0;
            // These follow-up calls run on every call, including during loading. UpdateSerialState
            // turns ignoreShapeParams on whenever the params list serial has changed.
            ApplyLegendSettings(sender);
            UpdateSerialState(sender);
        }

        internal void SetMarkerCaptions(Object sender)
        {
            // The three tab captions go through PrepareLabel, while the field labels below take
            // the resource strings as they are.
            U84Sw5tYwP.Text = GisControlLegendWinForm.PrepareLabel(GisResource.GIS_RS_LEGEND_TAB_MARKER);
            mEHSlV4GHl.Text = GisControlLegendWinForm.PrepareLabel(GisResource.GIS_RS_LEGEND_TAB_OUTLINE);
            V6YInn1eUA.Text = GisControlLegendWinForm.PrepareLabel(GisResource.GIS_RS_LEGEND_TAB_SMART);

            dmx.Text = GisResource.GIS_RS_LEGEND_PRM_STYLE;
            // Item order sets the index that LoadMarkerParams picks from marker.Style, so items
            // must not be reordered. This list has eight items and starts with an entry built from
            // an empty string.
            ComboBox.ObjectCollection markerStyles = OmZSdGPRbM.Items;
            markerStyles.Clear();
            markerStyles.Add(cs.akt(""));
            markerStyles.Add(cs.akt("QwBJAFIAQwBMAEUA"));
            markerStyles.Add(cs.akt("QwBSAE8AUwBTAA=="));
            markerStyles.Add(cs.akt("RABJAEEARwBDAFIATwBTAFMA"));
            markerStyles.Add(cs.akt("VABSAEkAQQBOAEcATABFAFUAUAA="));
            markerStyles.Add(cs.akt("VABSAEkAQQBOAEcATABFAEQATwBXAE4A"));
            markerStyles.Add(cs.akt("VABSAEkAQQBOAEcATABFAEwARQBGAFQA"));
            markerStyles.Add(cs.akt("VABSAEkAQQBOAEcATABFAFIASQBHAEgAVAA="));

            YxiSsNJocg.Text = GisResource.GIS_RS_LEGEND_PRM_SIZE;
            ZkRSW2eShb.Text = GisResource.GIS_RS_LEGEND_PRM_USERENDERER;
            qknSDx6Hq9.Text = GisResource.GIS_RS_LEGEND_PRM_COLOR;
            LNiSphFcqo.Text = GisResource.GIS_RS_LEGEND_PRM_USERENDERER;
            IaXSoITNmV.Text = GisResource.GIS_RS_LEGEND_PRM_BITMAP;
            dmy.Text = GisResource.GIS_RS_LEGEND_PRM_PATTERN;

            // This eight-item pattern list is identical to the outline pattern list built further
            // down, and LoadMarkerParams indexes both by the pattern enum.
            ComboBox.ObjectCollection patterns = rsOSZ4bPpv.Items;
            patterns.Clear();
            patterns.Add(cs.akt("UwBPAEwASQBEAA=="));
            patterns.Add(cs.akt("VABSAEEATgBTAFAAQQBSAEUATgBUAA=="));
            patterns.Add(cs.akt("SABPAFIASQBaAE8ATgBUAEEATAA="));
            patterns.Add(cs.akt("VgBFAFIAVABJAEMAQQBMAA=="));
            patterns.Add(cs.akt("RgBEAEkAQQBHAE8ATgBBAEwA"));
            patterns.Add(cs.akt("QgBEAEkAQQBHAE8ATgBBAEwA"));
            patterns.Add(cs.akt("QwBSAE8AUwBTAA=="));
            patterns.Add(cs.akt("RABJAEEARwBDAFIATwBTAFMA"));

            YWnSMDmTMD.Text = GisResource.GIS_RS_LEGEND_PRM_SYMBOL;
            dmz.Text = GisResource.GIS_RS_LEGEND_PRM_SYMBOLROTATE;
            ec8Sg0qgOO.Text = GisResource.GIS_RS_LEGEND_PRM_STYLE;

            ComboBox.ObjectCollection outlinePatterns;
            // The outline style list has six items and is indexed by marker.OutlineStyle in
            // LoadMarkerParams.
            ComboBox.ObjectCollection outlineStyles = EmPSrGcDYF.Items;
            outlineStyles.Clear();

            outlineStyles.Add(cs.akt("UwBPAEwASQBEAA=="));
            outlineStyles.Add(cs.akt("RABBAFMASAA="));
            outlineStyles.Add(cs.akt("RABPAFQA"));
            outlineStyles.Add(cs.akt("RABBAFMASABEAE8AVAA="));
            outlineStyles.Add(cs.akt("RABBAFMASABEAE8AVABEAE8AVAA="));
            outlineStyles.Add(cs.akt("QwBMAEUAQQBSAA=="));

            hvlSN67PyF.Text                  = GisResource.GIS_RS_LEGEND_PRM_WIDTH;
            j4pSzdvqkc.Text                  = GisResource.GIS_RS_LEGEND_PRM_USERENDERER;
            nNkSJRiIlY.Text = GisResource.GIS_RS_LEGEND_PRM_COLOR;
            elHI4ileb1.Text = GisResource.GIS_RS_LEGEND_PRM_USERENDERER;
            scmSYam2NT.Text = GisResource.GIS_RS_LEGEND_PRM_BITMAP;
            dnb.Text = GisResource.GIS_RS_LEGEND_PRM_PATTERN;
            outlinePatterns = WnvSf5ayWR.Items;
            outlinePatterns.Clear();
            outlinePatterns.Add(cs.akt("UwBPAEwASQBEAA=="));
            outlinePatterns.Add(cs.akt("VABSAEEATgBTAFAAQQBSAEUATgBUAA=="));
            outlinePatterns.Add(cs.akt("SABPAFIASQBaAE8ATgBUAEEATAA="));
            outlinePatterns.Add(cs.akt("VgBFAFIAVABJAEMAQQBMAA=="));
            outlinePatterns.Add(cs.akt("RgBEAEkAQQBHAE8ATgBBAEwA"));
            outlinePatterns.Add(cs.akt("QgBEAEkAQQBHAE8ATgBBAEwA"));
            outlinePatterns.Add(cs.akt("QwBSAE8AUwBTAA=="));
            outlinePatterns.Add(cs.akt("RABJAEEARwBDAFIATwBTAFMA"));

            j5QIPZ06iu.Text = GisResource.GIS_RS_LEGEND_PRM_SIZE;
            DMsISDghLm.Text = GisResource.GIS_RS_LEGEND_PRM_FIELD;
            LEWIkI4iXm.Text = GisResource.GIS_RS_LEGEND_PRM_INCLUDEINLEGEND;

            // Clearing and re-adding the three pages fixes their order in dmw, whatever order they
            // were in before.
            dmw.Controls.Clear();
            dmw.Controls.Add(U84Sw5tYwP);
            dmw.Controls.Add(mEHSlV4GHl);
            dmw.Controls.Add(V6YInn1eUA);
        }

        internal void LoadMarkerParams(
           Object sender)
        {
            // With no Params nothing is loaded and ApplyMarkerParams is not called.
            if (Params != null)
            {
                // While locked, IsUpdating-guarded handlers fired by the control changes below
                // skip their write-back, so loading does not overwrite the marker with half-loaded
                // values.
                LockUpdates();
                try
                {
                    TGIS_ParamsMarker marker = Params.Marker;

                    // The enum goes through byte and sbyte before it becomes the index, so the
                    // combo must already hold at least that many items.
                    OmZSdGPRbM.SelectedIndex = (sbyte)(byte)marker.Style;
                    // A size of -268435455 ticks ZkRSW2eShb, and the size spin box then keeps its
                    // previous value.
                    ZkRSW2eShb.Checked = marker.Size == -268435455;

                    if (!ZkRSW2eShb.Checked)
                        huE6pM2auN.Value = marker.Size;

                    // Color equality also compares the named state, so only the exact value from
                    // FromWin32(16382457) ticks the box. A ticked box leaves nLCSudcf64's image as
                    // it is.
                    LNiSphFcqo.Checked = marker.Color == ColorTranslator.FromWin32(16382457);

                    if (!LNiSphFcqo.Checked) 
                        SetButtonColor(nLCSudcf64, marker.Color);

                    // The bitmap, pattern and symbol buttons are set without any checkbox test.
                    SetButtonBitmap(t7NSEEeycc, marker.RestoreBitmap());
                    rsOSZ4bPpv.SelectedIndex = (sbyte)(byte)marker.Pattern;

                    SetButtonSymbol(dna, marker.Symbol);

                    double rotation = marker.SymbolRotate;
                    // Radians are shown as degrees. For example, 1.5708 becomes about 90.
                    double rotationDegrees = rotation * (180.0 / Math.PI);
                    SaP6iuwD1p.Value = rotationDegrees;
                    EmPSrGcDYF.SelectedIndex = (sbyte)(byte)marker.OutlineStyle;

                    // Uses the same -268435455 test as the size above, this time for the outline
                    // width and cP26EWlN0h.
                    j4pSzdvqkc.Checked = marker.OutlineWidth == -268435455;

                    if (!j4pSzdvqkc.Checked) 
                        cP26EWlN0h.Value = marker.OutlineWidth;

                    // Uses the same fixed colour test as above, this time for the outline colour
                    // and D4iSynpZQd.
                    elHI4ileb1.Checked = marker.OutlineColor == ColorTranslator.FromWin32(16382457);

                    if (!elHI4ileb1.Checked) 
                        SetButtonColor(D4iSynpZQd, marker.OutlineColor);

                    SetButtonBitmap(bIiIbhxx4S, marker.RestoreOutlineBitmap());
                    WnvSf5ayWR.SelectedIndex = (sbyte)(byte)marker.OutlinePattern;
                    // Smart size, its field name and the legend flag are copied without any
                    // conversion.
                    olw6lc0gHk.Value = marker.SmartSize;
                    dnc.Text = marker.SmartSizeField;
                    LEWIkI4iXm.Checked = marker.ShowLegend;
                }
                finally
                {
                    // Unlocking comes first so that ApplyMarkerParams is not blocked by its own
                    // guard. Because both calls sit in finally, they run even if a load step
                    // throws.
                    UnlockUpdates();
                    ApplyMarkerParams(this, new System.EventArgs());
                }
            }
        }
    }
}
