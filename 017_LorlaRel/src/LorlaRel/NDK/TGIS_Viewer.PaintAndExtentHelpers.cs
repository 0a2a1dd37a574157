/*
 * Supplies the static helpers that TGIS_Viewer uses while painting, printing and fitting extents,
 * plus a factory class and two small state structs. Device width and height are chosen per output
 * device, and the ghost and transparent devices defer to the device they stand in for. Several
 * pixel routines walk a bitmap row by row beside viewer.backCanvas or another source, and they
 * change only pixels where the overlay or source is not pure black. Tile sizing of ScratchGdi and
 * the stretched copy to PrintContext operate on that one shared scratch bitmap. The layer helpers
 * decide visibility against the visible extent and call Dormant on layers, and the extent helpers
 * fit a world extent to a pixel size around its centre.
 */
namespace LorlaRel.NDK
{
	using System;
	using System.ComponentModel;
	using System.Drawing;
	using System.Runtime.InteropServices;
	using System.Windows.Forms;

	using Elrevia.Vcl;
	using Elrevia.Vcl.Units;
	using LorlaRel.NDK.Units;

	#region TGIS_Viewer

    public partial class TGIS_Viewer : TGIS_BaseControl
    {
        #region Local functions

        /// <summary>
        /// Returns the pixel width of the surface for the given device. The three ghost devices
        /// recurse with DeviceOld, and the transparent device recurses with transparentDevice, so
        /// the answer comes from the real target underneath. Any device not listed yields 0.
        /// </summary>
        private static Int32 GetDeviceWidth(TGIS_Viewer viewer, TGIS_Device device)
        {
            Int32 width;
            switch (device)
            {
                case TGIS_Device.gisDeviceWindow:
                    {
                        width = viewer.ClientRectangle.Width;
                        break;
                    }

                case TGIS_Device.gisDeviceDC:
                    {
                        width = (Int32)viewer.PaintSize.X;
                        break;
                    }

                case TGIS_Device.gisDeviceBitmap:
                    {
                        width = (Int32)viewer.deviceBitmapCanvas.Bitmap.Width;
                        break;
                    }

                case TGIS_Device.gisDeviceGhost:
                    {
                        // Ghost drawing has no surface of its own, so it reports the size of the
                        // device active before the switch.
                        width = (Int32)GetDeviceWidth(viewer, viewer.DeviceOld);
                        break;
                    }

                case TGIS_Device.gisDeviceGhostLabel:
                    {
                        width = (Int32)GetDeviceWidth(viewer, viewer.DeviceOld);
                        break;
                    }

                case TGIS_Device.gisDeviceGhostChart:
                    {
                        width = (Int32)GetDeviceWidth(viewer, viewer.DeviceOld);
                        break;
                    }

                case TGIS_Device.gisDeviceTransparent:
                    {
                        // The transparent device measures whatever device transparentDevice names,
                        // which may itself be one of the cases above.
                        width = (Int32)GetDeviceWidth(viewer, viewer.transparentDevice);
                        break;
                    }

                case TGIS_Device.gisDeviceBigImage:
                    {
                        width = (Int32)viewer.ExportFile.Width;
                        break;
                    }

                case TGIS_Device.gisDeviceMetafile:
                    {
                        width = (Int32)viewer.metafile.Width;
                        break;
                    }

                default:
                    {
                        width = 0;
                        break;
                    }
            }
            return width;
        }
        /// <summary>
        /// Height counterpart of GetDeviceWidth, with the same device cases, the same recursion
        /// through DeviceOld and transparentDevice, and 0 for unlisted devices.
        /// </summary>
        private static Int32 GetDeviceHeight(TGIS_Viewer viewer, TGIS_Device device)
        {
            Int32 height;
            switch (device)
            {
                case TGIS_Device.gisDeviceWindow:
                    {
                        height = viewer.ClientRectangle.Height;
                        break;
                    }

                case TGIS_Device.gisDeviceDC:
                    {
                        height = (Int32)viewer.PaintSize.Y;
                        break;
                    }

                case TGIS_Device.gisDeviceBitmap:
                    {
                        height = (Int32)viewer.deviceBitmapCanvas.Bitmap.Height;
                        break;
                    }

                case TGIS_Device.gisDeviceGhost:
                    {
                        height = GetDeviceHeight(viewer, viewer.DeviceOld);
                        break;
                    }

                case TGIS_Device.gisDeviceGhostLabel:
                    {
                        height = GetDeviceHeight(viewer, viewer.DeviceOld);
                        break;
                    }

                case TGIS_Device.gisDeviceGhostChart:
                    {
                        height = GetDeviceHeight(viewer, viewer.DeviceOld);
                        break;
                    }

                case TGIS_Device.gisDeviceTransparent:
                    {
                        height = GetDeviceHeight(viewer, viewer.transparentDevice);
                        break;
                    }

                case TGIS_Device.gisDeviceBigImage:
                    {
                        height = (Int32)viewer.ExportFile.Height;
                        break;
                    }

                case TGIS_Device.gisDeviceMetafile:
                    {
                        height = (Int32)viewer.metafile.Height;
                        break;
                    }

                default:
                    {
                        height = 0;
                        break;
                    }
            }
            return height;
        }
        /// <summary>
        /// Reports whether the window behind handle is partly hidden or off screen. It first checks
        /// that the window lies wholly inside the working area, then walks the chain that GetWindow
        /// returns for code 3, starting at handle. Any visible window in that chain whose rectangle
        /// overlaps this one counts as covering. It returns false only when the window fits the
        /// working area and no visible window in the chain overlaps it.
        /// </summary>
        private static Boolean IsPartlyCovered(TGIS_Viewer viewer, IntPtr handle)
        {
            Boolean covered;
            IntPtr sibling;
            TRect windowRect, siblingRect, testRect;
            covered = false;
            GdiInterop.GdiNative.GetWindowRect(handle, out windowRect);
            // The union equals the working area only when the window rectangle lies entirely
            // inside it. Any part outside makes the union larger, and the window is then treated
            // as covered.
            Types.UnionRect(out testRect, windowRect, GetWorkingArea(viewer));
            if (!Types.EqualRect(testRect, GetWorkingArea(viewer)))
            {
                covered = true;
            }
            else
            {
                // Walks one window at a time with the same GetWindow code until a zero handle ends
                // the chain.
                sibling = GdiInterop.GdiNative.GetWindow(handle, 3);
                while (THandleHelper.op_Inequality(sibling, 0L))
                {
                    if ((Int32)GdiInterop.GdiNative.IsWindowVisible(sibling) != 0)
                    {
                        GdiInterop.GdiNative.GetWindowRect(sibling, out siblingRect);
                        Types.IntersectRect(out testRect, siblingRect, windowRect);
                        // A non-empty intersection means the visible window overlaps this one, so
                        // the search stops at the first such window.
                        if (!Types.IsRectEmpty(testRect))
                        {
                            covered = true;
                            break;
                        }
                    }
                    sibling = GdiInterop.GdiNative.GetWindow(sibling, 3);
                }
            }
            return covered;
        }
        /// <summary>
        /// Converts the Windows Forms working area of the screen holding the viewer into a TRect,
        /// copying the four edges one by one.
        /// </summary>
        private static TRect GetWorkingArea(TGIS_Viewer viewer)
        {
            TRect area;
            Rectangle screenArea;
            screenArea = System.Windows.Forms.Screen.GetWorkingArea(viewer);
            area.Left = screenArea.Left;
            area.Top = screenArea.Top;
            area.Right = screenArea.Right;
            area.Bottom = screenArea.Bottom;
            return area;
        }
        /// <summary>
        /// Polls the window recorded in escapeState for messages, but only when InterruptByEsc is
        /// set and that handle is non-zero. It returns true as soon as a message with wParam 27 is
        /// found.
        /// </summary>
        private static Boolean CheckEscapePressed(TGIS_Viewer viewer)
        {
            Boolean pressed;
            pressed = false;
            if ((viewer.InterruptByEsc) && (!THandleHelper.op_Equality(viewer.escapeState.WindowHandle, 0L)))
            {
                tagMSG msg;
                // PeekMessage is called with the message range 256 to 265 and flag 1. The loop
                // ends when the call returns zero for that window and range.
                while ((Int32)GdiInterop.GdiNative.PeekMessage(out msg, viewer.escapeState.WindowHandle, (UInt32)(256), (UInt32)(265), (UInt32)(1)) != 0)
                {
                    if (THandleHelper.op_Equality(msg.wParam, 27L))
                    {
                        pressed = true;
                        break;
                    }
                    // Messages that do not carry wParam 27 are passed on to their target window
                    // with SendMessage, so that input is still handled while the viewer checks for
                    // interruption.
                    GdiInterop.GdiNative.SendMessage(msg.hwnd, msg.message, msg.wParam, msg.lParam);
                }
            }
            return pressed;
        }
        /// <summary>
        /// Copies the clip area of ScratchGdi onto Canvas. It does this only during a nested export
        /// (ExportDepth above 0) while ghost painting is active, when cached painting was switched
        /// on for this pass but was not on before, and when the previous device is neither a DC nor
        /// a big-image export.
        /// </summary>
        private static void CopyGhostToDevice(TGIS_Viewer viewer)
        {
            if ((viewer.ExportDepth > 0) &&
                (viewer.CachedPaint) &&
                (!viewer.OldCachedPaint) &&
                (viewer.DeviceOld != TGIS_Device.gisDeviceDC) &&
                (viewer.DeviceOld != TGIS_Device.gisDeviceBigImage) &&
                (viewer.Device == TGIS_Device.gisDeviceGhost))
            {
                TGIS_Device currentDevice; Rectangle clip; TRect area;
                currentDevice = viewer.Device;
                clip = viewer.getClipRect(true);
                // Device is set back to DeviceOld only for the copy and is restored right after
                // it. The source and destination rectangles are the same, so the pixels land at
                // the same position on both surfaces.
                viewer.Device = viewer.DeviceOld;
                area = Types.Rect(clip.Left, clip.Top, clip.Right, clip.Bottom);
                viewer.Canvas.CopyRect(area, viewer.ScratchGdi, area);
                viewer.Device = currentDevice;
            }
        }
        /// <summary>
        /// Blends the overlay in viewer.backCanvas.Bitmap into bitmap with a weight of pair.First
        /// percent. Only pixels where the overlay is not pure black are changed. The bitmap's
        /// height and width set the loop bounds, so the overlay must have at least that many rows
        /// and pixels per row.
        /// </summary>
        private static void ApplyLookupTable(TGIS_Viewer viewer, ref IndexPairs.IndexPair pair, TBitmap bitmap)
        {
            Int32 bitmapOffset;
            Int32 overlayOffset;
            Byte overlayBlue;
            Byte overlayGreen;
            Byte overlayRed;
            Int32 row, column;
            IntPtr bitmapLine, overlayLine;
            Byte bitmapBlue, bitmapGreen, bitmapRed;
            Byte[] table;
            Int32 bitmapStep, overlayStep, rowCount;
            TPixelFormat bitmapFormat;
            TPixelFormat overlayFormat;

            table = new Byte[256];
            row = 0;
            do
            {
                // table[i] is i times pair.First divided by 100 with integer division. With First
                // 50, table[200] is 100 and table[100] is 50.
                table[row] = (Byte)((row * pair.First) / 100);
                row = (row + 1);
            }
            while (!(row == 256));

            bitmapFormat = bitmap.PixelFormat;
            if (bitmapFormat == TPixelFormat.pf24bit)
            {
                bitmapStep = 3;
            }
            else if (bitmapFormat == TPixelFormat.pf32bit)
            {
                bitmapStep = 4;
            }
            else
            {
                bitmapStep = 0;
            }

            overlayFormat = viewer.backCanvas.Bitmap.PixelFormat;
            if (overlayFormat == TPixelFormat.pf24bit)
            {
                overlayStep = 3;
            }
            else if (overlayFormat == TPixelFormat.pf32bit)
            {
                overlayStep = 4;
            }
            else
            {
                overlayStep = 0;
            }

            row = 0;
            rowCount = bitmap.Height;
            while (row < rowCount)
            {
                bitmapLine = bitmap[row];
                overlayLine = viewer.backCanvas.Bitmap[row];
                bitmapOffset = 0;
                overlayOffset = 0;
                column = (bitmap.Width - 1);
                while (column >= 0)
                {
                    overlayBlue = Marshal.ReadByte(overlayLine, overlayOffset);
                    overlayGreen = Marshal.ReadByte(overlayLine, (overlayOffset + 1));
                    overlayRed = Marshal.ReadByte(overlayLine, (overlayOffset + 2));
                    // An overlay pixel of black (all three channels zero) leaves the bitmap pixel
                    // unchanged.
                    if ((overlayBlue | overlayGreen | overlayRed) != 0)
                    {
                        bitmapBlue = Marshal.ReadByte(bitmapLine, bitmapOffset);
                        bitmapGreen = Marshal.ReadByte(bitmapLine, (bitmapOffset + 1));
                        bitmapRed = Marshal.ReadByte(bitmapLine, (bitmapOffset + 2));
                        // new = overlay part plus bitmap minus bitmap part, which is about bitmap
                        // + (overlay - bitmap) * First / 100. With First 50, overlay 200 and
                        // bitmap 100, this gives 100 + 100 - 50 = 150.
                        Marshal.WriteByte(bitmapLine, bitmapOffset, (Byte)(table[overlayBlue] + bitmapBlue - table[bitmapBlue]));
                        Marshal.WriteByte(bitmapLine, (bitmapOffset + 1), (Byte)(table[overlayGreen] + bitmapGreen - table[bitmapGreen]));
                        Marshal.WriteByte(bitmapLine, (bitmapOffset + 2), (Byte)(table[overlayRed] + bitmapRed - table[bitmapRed]));
                    }
                    overlayOffset = (overlayOffset + overlayStep);
                    bitmapOffset = (bitmapOffset + bitmapStep);
                    column--;
                }
                row = (row + 1);
            }
        }
        /// <summary>
        /// Adds a scaled copy of the overlay in viewer.backCanvas.Bitmap to a scaled copy of
        /// bitmap, using pair.Second for the overlay and pair.First for the bitmap, and clamps each
        /// channel to 0 through 255. Only pixels where the overlay is not pure black are changed.
        /// </summary>
        private static void ApplyBrightnessContrast(TGIS_Viewer viewer, ref IndexPairs.IndexPair pair, TBitmap bitmap)
        {
            Int32 offset;
            Int32 value;
            Byte overlayBlue;
            Byte overlayGreen;
            Int32 row, column;
            IntPtr bitmapLine, overlayLine;
            Byte overlayRed;
            Byte[] firstTable;
            Int16[] secondTable;
            Int32 step, rowCount;
            TPixelFormat bitmapFormat;

            firstTable = new Byte[256];
            secondTable = new Int16[256];
            row = 0;
            do
            {
                firstTable[row] = (Byte)((row * pair.First) / 100);
                // secondTable is Int16, so its products are kept without truncating to a byte
                // before they are added. The final sum is clamped per channel.
                secondTable[row] = (Int16)((row * pair.Second) / 100);
                row = (row + 1);
            }
            while (!(row == 256));

            bitmapFormat = bitmap.PixelFormat;
            if (bitmapFormat == TPixelFormat.pf24bit)
            {
                step = 3;
            }
            else if (bitmapFormat == TPixelFormat.pf32bit)
            {
                step = 4;
            }
            else
            {
                step = 0;
            }

            row = 0;
            rowCount = bitmap.Height;
            while (row < rowCount)
            {
                bitmapLine = bitmap[row];
                overlayLine = viewer.backCanvas.Bitmap[row];
                offset = 0;
                column = (bitmap.Width - 1);
                // A single offset, stepped by the bitmap's pixel size, indexes both rows. The
                // overlay is therefore read with the same pixel layout as bitmap.
                while (column >= 0)
                {
                    overlayBlue = Marshal.ReadByte(overlayLine, offset);
                    overlayGreen = Marshal.ReadByte(overlayLine, (offset + 1));
                    overlayRed = Marshal.ReadByte(overlayLine, (offset + 2));
                    if (overlayBlue != 0 || overlayGreen != 0 || overlayRed != 0)
                    {
                        // Example with First 80 and Second 50, overlay 100 and bitmap 200: 50 +
                        // 160 = 210, which is written as is. A sum of 300 would be written as 255.
                        value = (secondTable[overlayBlue] + firstTable[Marshal.ReadByte(bitmapLine, offset)]);
                        if (value > 255)
                        {
                            Marshal.WriteByte(bitmapLine, offset, 255);
                        }
                        else if (value < 0)
                        {
                            Marshal.WriteByte(bitmapLine, offset, 0);
                        }
                        else
                        {
                            Marshal.WriteByte(bitmapLine, offset, (Byte)(value));
                        }

                        value = (secondTable[overlayGreen] + firstTable[Marshal.ReadByte(bitmapLine, (offset + 1))]);
                        if (value > 255)
                        {
                            Marshal.WriteByte(bitmapLine, (offset + 1), 255);
                        }
                        else if (value < 0)
                        {
                            Marshal.WriteByte(bitmapLine, (offset + 1), 0);
                        }
                        else
                        {
                            Marshal.WriteByte(bitmapLine, (offset + 1), (Byte)(value));
                        }

                        value = (secondTable[overlayRed] + firstTable[Marshal.ReadByte(bitmapLine, (offset + 2))]);
                        if (value > 255)
                        {
                            Marshal.WriteByte(bitmapLine, (offset + 2), 255);
                        }
                        else if (value < 0)
                        {
                            Marshal.WriteByte(bitmapLine, (offset + 2), 0);
                        }
                        else
                        {
                            Marshal.WriteByte(bitmapLine, (offset + 2), (Byte)(value));
                        }
                    }
                    offset = (offset + step);
                    column--;
                }
                row = (row + 1);
            }
        }
        /// <summary>
        /// Copies every pixel of source that is not pure black into record.Image at the same row
        /// and column. Black source pixels act as transparent and leave the target untouched. The
        /// loop bounds come from record.Image, so source must have at least as many rows and pixels
        /// per row.
        /// </summary>
        private static void CopyBitmapPixels(ref BitmapHolders.BitmapRecord record, TBitmap source)
        {
            Int32 sourceOffset;
            Int32 targetOffset;
            Byte blue;
            Byte green;
            Int32 row, column;
            IntPtr targetLine, sourceLine;
            Byte red;
            Int32 targetStep, sourceStep, rowCount;
            TPixelFormat sourceFormat;
            TPixelFormat targetFormat;

            sourceFormat = source.PixelFormat;
            if (sourceFormat == TPixelFormat.pf24bit)
            {
                sourceStep = 3;
            }
            else if (sourceFormat == TPixelFormat.pf32bit)
            {
                sourceStep = 4;
            }
            else
            {
                sourceStep = 0;
            }

            targetFormat = record.Image.PixelFormat;
            if (targetFormat == TPixelFormat.pf24bit)
            {
                targetStep = 3;
            }
            else if (targetFormat == TPixelFormat.pf32bit)
            {
                targetStep = 4;
            }
            else
            {
                targetStep = 0;
            }

            row = 0;
            rowCount = record.Image.Height;
            while (row < rowCount)
            {
                targetLine = record.Image[row];
                sourceLine = source[row];
                targetOffset = 0;
                sourceOffset = 0;
                column = (record.Image.Width - 1);
                while (column >= 0)
                {
                    blue = Marshal.ReadByte(sourceLine, sourceOffset);
                    green = Marshal.ReadByte(sourceLine, (sourceOffset + 1));
                    red = Marshal.ReadByte(sourceLine, (sourceOffset + 2));
                    if ((blue | green | red) != 0)
                    {
                        Marshal.WriteByte(targetLine, targetOffset, blue);
                        Marshal.WriteByte(targetLine, (targetOffset + 1), green);
                        Marshal.WriteByte(targetLine, (targetOffset + 2), red);
                    }
                    sourceOffset = (sourceOffset + sourceStep);
                    targetOffset = (targetOffset + targetStep);
                    column--;
                }
                row = (row + 1);
            }
        }
        /// <summary>
        /// Chooses the tile size for ScratchGdi from the clip rectangle, using state.Index as the
        /// tile width and state.Level as the tile height, and then resizes the scratch bitmap to
        /// one tile.
        /// </summary>
        private static void ResizeBackBuffer(TGIS_Viewer viewer, ref PaintRecords.PaintState state, Rectangle clip)
        {
            Int32 rest;
            Int32 width;
            Int32 count, height, tileWidth, tileHeight;
            width = (clip.Right - clip.Left);
            height = (clip.Bottom - clip.Top);
            // A tile wider than the clip is first scaled by ScaleFactor.
            if ((state.Index) > width)
            {
                state.Index = (Int32)(long)(System.Math.Round(
                (state.Index) * (state.State.ScaleFactor)));
            }
            if ((state.Level) > height)
            {
                state.Level = (Int32)(long)(System.Math.Round(
                (state.Level) * (state.State.ScaleFactor)));
            }
            count = (Int32)(System.Math.Truncate((width) / (double)(state.Index)));
            rest = System.Math.Abs(width - (count * state.Index));
            // A last partial tile of 1 to 299 pixels is avoided by spreading the width over count
            // + 1 tiles, with at least 300 per tile. Width 1000 with tile 400 gives count 2 and
            // rest 200, so the new tile is round(1000 / 3 + 1) = 334. Three tiles of 334 then
            // cover the width.
            if ((rest > 0) && (rest < 300))
            {
                tileWidth = (Int32)(long)System.Math.Round(width / (double)((count + 1)) + 1);
                state.Index = (System.Math.Max(300, tileWidth));
            }
            // The same check for a narrow leftover strip is applied to the height, using
            // state.Level.
            count = (Int32)(System.Math.Truncate((height) / (double)(state.Level)));
            rest = System.Math.Abs(height - (count * state.Level));
            if ((rest > 0) && (rest < 300))
            {
                tileHeight = (Int32)(long)System.Math.Round(height / (double)((count + 1)) + 1);
                state.Level = (System.Math.Max(300, tileHeight));
            }
            // The resulting tile size becomes the size of the scratch bitmap, which later tiles
            // are drawn into.
            viewer.ScratchGdi.Bitmap.Width = state.Index;
            viewer.ScratchGdi.Bitmap.Height = state.Level;
        }
        /// <summary>
        /// Copies the whole ScratchGdi bitmap to PrintContext with StretchDIBits. The destination
        /// position (left, top) and the destination size are both multiplied by factor and rounded.
        /// With left 100 and factor 2.5, the tile starts at x 250.
        /// </summary>
        private static void StretchScratchToPrintContext(TGIS_Viewer viewer, Int32 left, Int32 top, Double factor)
        {
            Byte[] bits; IntPtr info; UInt32 infoSize = 0; UInt32 imageSize = 0; Int32 length;

            // GetDIBSizes reports the header size and the pixel data size. The header goes in an
            // unmanaged block, and the pixel data goes in a managed array that is clamped to a
            // length of zero or more.
            Elrevia.Vcl.Units.Graphics.GetDIBSizes(viewer.ScratchGdi.Bitmap.Handle, ref infoSize, ref imageSize);
            info = Marshal.AllocHGlobal((Int32)(infoSize));
            length = (Int32)(imageSize);
            if (length < 0)
            {
                length = 0;
            }
            bits = new Byte[length];
            try
            {
                Elrevia.Vcl.Units.Graphics.GetDIB(viewer.ScratchGdi.Bitmap.Handle, System.IntPtr.Zero, info, ref bits);
                // The source rectangle is the full bitmap from (0, 0), the usage argument is 0,
                // and the raster operation is the constant 13369376.
                GdiInterop.GdiNative.StretchDIBits(THandleHelper.op_Implicit((Int32)(IntPtr)(viewer.PrintContext.Handle)), ((Int32)(long)(System.Math.Round(left * factor))), ((Int32)(long)(System.Math.Round(top * factor))), ((Int32)(long)(System.Math.Round((viewer.ScratchGdi.Bitmap.Width) * factor))), ((Int32)(long)(System.Math.Round((viewer.ScratchGdi.Bitmap.Height) * factor))), 0, 0, (viewer.ScratchGdi.Bitmap.Width), (viewer.ScratchGdi.Bitmap.Height), bits, info, ((UInt32)(0)), ((UInt32)(13369376)));
            }
            finally
            {
                // The unmanaged header block is freed in the finally block, so it is released even
                // when GetDIB or StretchDIBits throws.
                Marshal.FreeHGlobal(info);
            }
        }
        /// <summary>
        /// Runs one paint pass for the viewer. When there is no background image, it first fills
        /// the clip rectangle with BackColor. It then sets drawMode, and finally either raises
        /// FOnPaint with state.PaintArgs or calls Draw when no handler is set.
        /// </summary>
        private static void PaintViewer(ref PaintRecords.PaintState state, TGIS_Viewer viewer)
        {
            if (viewer.BackgroundImage == null)
            {
                viewer.Canvas.Brush.Style = TGIS_BrushStyle.gisBsSolid;
                viewer.Canvas.Brush.Color = GisDefs.ConvertColor(viewer.BackColor);
                viewer.Canvas.FillRect(viewer.getClipRect(true));
            }
            if (viewer.CachedPaint)
            {
                // With cached painting on, a window target draws everything except the top layer.
                // Any other previous device draws everything.
                if (viewer.DeviceOld == TGIS_Device.gisDeviceWindow)
                {
                    viewer.drawMode = TGIS_DrawMode.gisDrawAllExceptTop;
                }
                else
                {
                    viewer.drawMode = TGIS_DrawMode.gisDrawAll;
                }
            }
            else
            {
                viewer.drawMode = TGIS_DrawMode.gisDrawAll;
            }
            // An attached FOnPaint handler replaces Draw; the two are never both called here.
            if (viewer.FOnPaint != null)
            {
                viewer.FOnPaint(viewer, state.PaintArgs);
            }
            else
            {
                viewer.Draw();
            }
        }
        /// <summary>
        /// Walks viewer.Items from the start and sends layers to their dormant state. The walk
        /// stops at the first item whose DormantMode is gisLayerDormantOff. The given layer itself
        /// goes dormant only in aggressive mode, and every other layer with the same class name
        /// goes dormant whatever its mode.
        /// </summary>
        private static void MakeLayersDormant(TGIS_Viewer viewer, TGIS_LayerAbstract layer)
        {
            TGIS_LayerAbstract current;
            Int32 last, index;
            index = 0;
            last = (viewer.Items.Count - 1);
            while (last >= index)
            {
                current = viewer.Items[index] as TGIS_LayerAbstract;
                // The double negation means the loop breaks exactly when DormantMode equals
                // gisLayerDormantOff, so items after that point are never visited.
                if (!((current.DormantMode != TGIS_LayerDormantMode.gisLayerDormantOff)))
                {
                    break;
                }
                if (Object.Equals(current, layer))
                {
                    if (current.DormantMode == TGIS_LayerDormantMode.gisLayerDormantAgressive)
                    {
                        current.Dormant();
                    }
                }
                else if (Elrevia.Delphi.Units.System.CompareStrings(TGIS_BaseObject.ClassName(((Object)Elrevia.Delphi.Units.System.ClassOf(current)) as TGIS_LayerAbstract.MetaClass), TGIS_BaseObject.ClassName(((Object)Elrevia.Delphi.Units.System.ClassOf(layer)) as TGIS_LayerAbstract.MetaClass)) == 0)
                {
                    // Reached only when the class names compare equal, that is, when
                    // CompareStrings returns zero for a layer that is not the given one.
                    current.Dormant();
                }
                index = (index + 1);
            }
        }
        /// <summary>
        /// Returns whether the layer can be seen: it must be active, have a projected extent that
        /// is not the no-world marker, and share area with the current view. When it cannot be seen
        /// and its DormantMode is above gisLayerDormantOff, it is made dormant before the result is
        /// returned.
        /// </summary>
        private static Boolean UpdateLayerDormancy(TGIS_Viewer viewer, TGIS_LayerAbstract layer)
        {
            Boolean visible;
            // Pixel layers are tested against getVisibleExtentEx(), and all other layers against
            // VisibleExtent.
            if ((layer is TGIS_LayerPixel))
            {
                Int32 pixelFlag;
                if ((!layer.Active || GisDefs.GisIsNoWorld(layer.ProjectedExtent) || !GisDefs.GisIsCommonExtent(layer.ProjectedExtent, viewer.getVisibleExtentEx())))
                {
                    pixelFlag = 0;
                }
                else
                {
                    pixelFlag = 1;
                }
                visible = (pixelFlag) != 0;
            }
            else
            {
                Int32 vectorFlag;
                if ((!layer.Active || GisDefs.GisIsNoWorld(layer.ProjectedExtent) || !GisDefs.GisIsCommonExtent(layer.ProjectedExtent, viewer.VisibleExtent)))
                {
                    vectorFlag = 0;
                }
                else
                {
                    vectorFlag = 1;
                }
                visible = (vectorFlag) != 0;
            }
            if ((!visible))
            {
                if (layer.DormantMode > TGIS_LayerDormantMode.gisLayerDormantOff)
                {
                    layer.Dormant();
                }
            }
            return visible;
        }
        /// <summary>
        /// Draws text centred in rect using the canvas text metrics. A 100 pixel wide rect starting
        /// at 0 with 40 pixel wide text gives x = 30. Text larger than the rect gives an origin
        /// left of or above its edge.
        /// </summary>
        private static void DrawCenteredText(TGIS_Viewer viewer, TRect rect, string text)
        {
            Int32 x; Int32 y;
            x = (rect.Left + ((rect.Right - rect.Left) - viewer.Canvas.TextWidth(text)) / 2);
            y = (rect.Top + ((rect.Bottom - rect.Top) - viewer.Canvas.TextHeight(text)) / 2);
            viewer.Canvas.TextOut(x, y, text);
        }
        /// <summary>
        /// Narrows the canvas clip to clip, saves the resulting clip bounds in record.Bounds, and
        /// paints the whole viewer through PaintFull with those bounds.
        /// </summary>
        private static void PaintToCanvas(ref DrawingRecords.DrawRecord record, TGIS_Viewer viewer, Rectangle clip)
        {
            viewer.Canvas.IntersectClipRect(clip.Left, clip.Top, clip.Right, clip.Bottom);
            record.Bounds = viewer.Canvas.ClipRect;
            // With no Graphics on the canvas, a temporary one is made from the canvas HDC, and it
            // is freed in the finally block even when PaintFull throws.
            if (viewer.Canvas.Canvas == null)
            {
                record.Graphics = System.Drawing.Graphics.FromHdc(viewer.Canvas.Handle);
                try
                {
                    viewer.PaintFull(new System.Windows.Forms.PaintEventArgs(record.Graphics, record.Bounds));
                }
                finally
                {
                    // FreeObject takes an Object by reference, so the Graphics is passed through a
                    // local and the result is written back into record.Graphics.
                    Object surface = record.Graphics;
                    GisDefs.FreeObject(ref surface);
                    record.Graphics = surface as System.Drawing.Graphics;
                }
            }
            else
            {
                viewer.PaintFull(new System.Windows.Forms.PaintEventArgs(viewer.Canvas.Canvas, record.Bounds));
            }
            // A zero region handle is passed afterwards to drop the clip set at the start of this
            // method.
            viewer.Canvas.SelectClipRgn(System.IntPtr.Zero);
        }
        /// <summary>
        /// True when CompareText reports holder.Text and name as equal (result zero).
        /// </summary>
        private static Boolean MatchesName(ref App.Texts.TextHolder2 holder, string name)
        {
            Boolean matches;
            matches = Elrevia.Vcl.Units.SysUtils.CompareText(holder.Text, name) == 0;
            return matches;
        }
        /// <summary>
        /// True when CompareText reports record.Label and caption as equal.
        /// </summary>
        private static Boolean MatchesCaption(ref NameRecords.NameRecord record, string caption)
        {
            Boolean matches;
            matches = Elrevia.Vcl.Units.SysUtils.CompareText(record.Label, caption) == 0;
            return matches;
        }
        /// <summary>
        /// Returns an extent with the same centre as extent, sized so that the extent fits width by
        /// height pixels with a 2 pixel margin. It uses the smaller of the two axis scales. When
        /// both sides of the extent are zero, or the scale is not positive, it returns a default
        /// extent with every coordinate zero.
        /// </summary>
        private static TGIS_Extent FitExtentToClient(TGIS_Extent extent, Int32 width, Int32 height)
        {
            global::ExtentState.ExtentState2 state = default(global::ExtentState.ExtentState2);
            Double extentHeight, extentWidth, scaleX, scaleY;
            TGIS_Extent result;
            TGIS_Point halfSize, shift;
            state.Extent = extent;
            extentWidth = System.Math.Abs(state.Extent.XMax - state.Extent.XMin);
            extentHeight = System.Math.Abs(state.Extent.YMax - state.Extent.YMin);
            scaleX = 0;
            result = default(TGIS_Extent);
            scaleY = 0;
            if ((extentWidth) != 0)
            {
                scaleX = ((width - 2) / extentWidth);
            }
            if ((extentHeight) != 0)
            {
                scaleY = ((height - 2) / extentHeight);
            }
            // A zero-height extent uses the x scale only, and a zero-width extent uses the y scale
            // only, so a degenerate extent still gets a scale.
            if ((extentHeight) == 0)
            {
                state.Value = scaleX;
            }
            else if ((extentWidth) == 0)
            {
                state.Value = scaleY;
            }
            else if ((scaleX) < (scaleY))
            {
                state.Value = scaleX;
            }
            else
            {
                state.Value = scaleY;
            }
            // Example: extent 0..100 by 0..50 in a 202 by 102 client gives a scale of 2 and a
            // result of -0.5..100.5 by -0.5..50.5. That is the original centre, with half a unit
            // of border on each side.
            if (!((state.Value) <= 0))
            {
                result.XMin = 0;
                result.YMin = 0;
                result.XMax = (width / state.Value);
                result.YMax = (height / state.Value);
                halfSize.X = width / 2.0 / state.Value;
                halfSize.Y = height / 2.0 / state.Value;
                shift.X = GisDefs.GisCenterPoint(state.Extent).X - halfSize.X;
                shift.Y = GisDefs.GisCenterPoint(state.Extent).Y - halfSize.Y;
                result.XMin = result.XMin + shift.X;
                result.XMax = result.XMax + shift.X;
                result.YMin = result.YMin + shift.Y;
                result.YMax = result.YMax + shift.Y;
            }
            return result;
        }
        /// <summary>
        /// Maps a pixel offset to world units from the extent's lower corner by dividing by
        /// state.Value. With XMin 10 and Value 2, pixel 40 maps to 30. The y offset is added, not
        /// subtracted, so no axis flip happens here.
        /// </summary>
        private static TGIS_Point PixelToWorldPoint(ref global::ExtentState.ExtentState2 state, TGIS_Point point)
        {
            TGIS_Point result;
            result.X = state.Extent.XMin + (point.X / state.Value);
            result.Y = state.Extent.YMin + (point.Y / state.Value);
            return result;
        }
        /// <summary>
        /// Returns the world size of width by height pixels at scale state.Value, as an extent
        /// anchored at the origin.
        /// </summary>
        private static TGIS_Extent GetWorldExtent(ref global::ExtentState.ExtentState2 state, Int32 width, Int32 height)
        {
            TGIS_Extent result;
            result.XMin = 0;
            result.YMin = 0;
            result.XMax = (width / state.Value);
            result.YMax = (height / state.Value);
            return result;
        }
        /// <summary>
        /// True when CompareText reports holder.Tag and tag as equal.
        /// </summary>
        private static Boolean MatchesTag(ref GridRecords.GridExtHolder holder, string tag)
        {
            Boolean matches;
            matches = Elrevia.Vcl.Units.SysUtils.CompareText(holder.Tag, tag) == 0;
            return matches;
        }
        /// <summary>
        /// Performs the same centre-preserving fit with a 2 pixel margin as FitExtentToClient, but
        /// holds the extent and scale in an ExtentRecords2.ExtentRecord. Degenerate input likewise
        /// yields an extent with every coordinate zero.
        /// </summary>
        private static TGIS_Extent FitExtentToViewport(TGIS_Extent extent, Int32 width, Int32 height)
        {
            ExtentRecords2.ExtentRecord record = default(ExtentRecords2.ExtentRecord);
            Double extentHeight, extentWidth, scaleX, scaleY;
            TGIS_Extent result;
            TGIS_Point halfSize, shift;
            record.Extent = extent;
            extentWidth = System.Math.Abs(record.Extent.XMax - record.Extent.XMin);
            extentHeight = System.Math.Abs(record.Extent.YMax - record.Extent.YMin);
            scaleX = 0;
            result = default(TGIS_Extent);
            scaleY = 0;
            if ((extentWidth) != 0)
            {
                scaleX = ((width - 2) / extentWidth);
            }
            if ((extentHeight) != 0)
            {
                scaleY = ((height - 2) / extentHeight);
            }
            if ((extentHeight) == 0)
            {
                record.Value = scaleX;
            }
            else if ((extentWidth) == 0)
            {
                record.Value = scaleY;
            }
            else if ((scaleX) < (scaleY))
            {
                record.Value = scaleX;
            }
            else
            {
                record.Value = scaleY;
            }
            if (!((record.Value) <= 0))
            {
                result.XMin = 0;
                result.YMin = 0;
                result.XMax = (width / record.Value);
                result.YMax = (height / record.Value);
                halfSize.X = width / 2.0 / record.Value;
                halfSize.Y = height / 2.0 / record.Value;
                shift.X = GisDefs.GisCenterPoint(record.Extent).X - halfSize.X;
                shift.Y = GisDefs.GisCenterPoint(record.Extent).Y - halfSize.Y;
                result.XMin = result.XMin + shift.X;
                result.XMax = result.XMax + shift.X;
                result.YMin = result.YMin + shift.Y;
                result.YMax = result.YMax + shift.Y;
            }
            return result;
        }
        /// <summary>
        /// Same pixel-to-world mapping as PixelToWorldPoint, reading the extent and scale from an
        /// ExtentRecords2.ExtentRecord.
        /// </summary>
        private static TGIS_Point PixelToWorldPointAlt(ref ExtentRecords2.ExtentRecord record, TGIS_Point point)
        {
            TGIS_Point result;
            result.X = record.Extent.XMin + (point.X / record.Value);
            result.Y = record.Extent.YMin + (point.Y / record.Value);
            return result;
        }
        /// <summary>
        /// Same origin-anchored world size as GetWorldExtent, using record.Value as the scale.
        /// </summary>
        private static TGIS_Extent GetWorldExtentAlt(ref ExtentRecords2.ExtentRecord record, Int32 width, Int32 height)
        {
            TGIS_Extent result;
            result.XMin = 0;
            result.YMin = 0;
            result.XMax = (width / record.Value);
            result.YMax = (height / record.Value);
            return result;
        }

        #endregion Local functions

        #region ViewerClassInfo

        /// <summary>
        /// Factory that builds TGIS_Viewer instances through the TGIS_BaseControl.ControlFactory
        /// chain. Each Create or CreateViewer overload passes its argument to the matching
        /// TGIS_Viewer constructor and returns the new viewer as an Object.
        /// </summary>
        [CLSCompliantAttribute( false )]
        [ComVisibleAttribute( false )]
        public class ViewerClassInfo : TGIS_BaseControl.ControlFactory
        {
            /// <summary>
            /// The shared factory instance, set once by the static constructor.
            /// </summary>
            public static ViewerClassInfo Instance57;

            public ViewerClassInfo()
                : base()
            {
                // Records the type handle of the product type and links this factory to the base
                // control factory as its parent.
                FInstanceTypeHandle = typeof( TGIS_Viewer ).TypeHandle;
                FClassParent = TGIS_BaseControl.ControlFactory.Instance;
            }

            /// <summary>
            /// Builds the shared instance first, then forces the class constructor of TGIS_Viewer
            /// to run, so that type is initialised before the factory is used.
            /// </summary>
            static ViewerClassInfo()
            {
                Instance57 = new ViewerClassInfo();
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
                    typeof( TGIS_Viewer ).TypeHandle ) ;
            }

            public virtual Object Create()
            {
                Object Result;

                Result = new TGIS_Viewer();
                return Result;
            }

            public virtual Object CreateViewer(
                System.Drawing.Bitmap _bitmap)
            {
                Object Result;

                Result = new TGIS_Viewer(_bitmap);
                return Result;
            }

            public virtual Object CreateViewer(
                TGIS_Metafile _metafile)
            {
                Object Result;

                Result = new TGIS_Viewer(_metafile);
                return Result;
            }

            public virtual Object Create(
                System.ComponentModel.IContainer Container)
            {
                Object Result;

                Result = new TGIS_Viewer(Container);
                return Result;
            }
        }

        #endregion ViewerClassInfo

        #region ViewerState

        /// <summary>
        /// Paint state holding a scale factor, an offset, a mode and a clip rectangle. Its static
        /// constructor forces GisViewer to initialise, which in turn runs the class constructors of
        /// GisBaseObject and GisDefs.
        /// </summary>
        [StructLayout( LayoutKind.Auto )]
        internal struct ViewerState
        {
            public Double ScaleFactor ;
            public Double Offset ;
            public Int32 Mode ;
            public System.Drawing.Rectangle ClipBounds ;

            static ViewerState()
            {
                //  Make sure class is loaded.
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
                    typeof( LorlaRel.NDK.Units.GisViewer ).TypeHandle ) ;
            }
        }

        #endregion ViewerState

        #region ExtentState2

        /// <summary>
        /// Nested state holding a count, two flags and an extent. It is a different type from
        /// global::ExtentState.ExtentState2, which FitExtentToClient and its mapping helpers use.
        /// </summary>
        [StructLayout( LayoutKind.Auto )]
        internal struct ExtentState2
        {
            public Int32 Count ;
            public Boolean IsActive ;
            public TGIS_Extent Extent2 ;
            public Boolean IsDirty ;

            /// <summary>
            /// Triggers the same GisViewer initialisation chain as ViewerState before any value of
            /// this struct is used.
            /// </summary>
            static ExtentState2()
            {
                //  Make sure class is loaded.
                System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(
                    typeof( LorlaRel.NDK.Units.GisViewer ).TypeHandle ) ;
            }
        }

        #endregion ExtentState2
    }

    #endregion TGIS_Viewer

}
