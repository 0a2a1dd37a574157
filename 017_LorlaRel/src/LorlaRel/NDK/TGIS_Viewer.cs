/*
 * Renders the map viewer's layers to outside targets: a printer device context, raster image files
 * and tiled grid stores. It also saves and reverts projects and layer data, recomputes the overall
 * extent, invalidates screen areas and converts between map and screen coordinates. Printing and
 * image export save the device state first, switch the viewer's Device and visible extent for the
 * job, and restore the saved state in finally blocks. ExportDepth guards both export routines
 * against re-entry while a file is being finalized. MapToScreen, ScreenToMap and MapToScreenEx
 * share FZoomWindow, PanOffset, ScreenScale, ClientOffset and FPrnShiftPt, so any change to those
 * fields moves every conversion.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using Elrevia.Delphi;
using Elrevia.Vcl;
namespace LorlaRel.NDK
{
    public partial class TGIS_Viewer : TGIS_BaseControl, System.IDisposable
    {
        /// <summary>
        /// Paints the map into the given device context, fitted to _rect and _extent. _scale is
        /// in/out: a value above 1e-10 is applied as the scale, and on return it always holds the
        /// scale actually used. If _dc is null, nothing happens and _scale is left unchanged.
        /// </summary>
        public virtual void PrintDC([System.Runtime.InteropServices.In] TGIS_GDI _dc, [System.Runtime.InteropServices.In] Rectangle _rect, [System.Runtime.InteropServices.In] TGIS_Extent _extent, ref double _scale)
        {
            DrawingRecords.DrawRecord paintRecord = default;
            if (_dc != null)
            {
                // The viewer's Device, extent and scale are all changed below, so they are
                // captured here and put back in the finally block even if painting throws.
                object state = SaveDeviceState();
                try
                {
                    PrintContext = _dc;
                    this.Device = TGIS_Device.gisDeviceDC;
                    // PaintSize is the rectangle's width and height. For example, a rect of
                    // (100,50,600,450) gives 500 x 400.
                    PaintSize = Elrevia.Vcl.Units.Types.Point(_rect.Right - _rect.Left, _rect.Bottom - _rect.Top);
                    this.VisibleExtent = _extent;
                    // Zero or a negative scale means "keep whatever scale the extent produced".
                    if (_scale > 1e-010)
                        this.ScaleAsFloat = _scale;
                    _scale = this.ScaleAsFloat;
                    // Label placement from earlier paints is cleared so labels are laid out again
                    // for this output.
                    LabelsReg.Reset();
                    // This shift is added by MapToScreen and subtracted by ScreenToMap, so the
                    // drawing lands at the rect's origin on the page, (100,50) in the example
                    // above.
                    FPrnShiftPt = Elrevia.Vcl.Units.Types.Point(_rect.Left, _rect.Top);
                    PaintToCanvas(ref paintRecord, this, _rect);
                }
                finally
                {
                    RestoreDeviceState(ref state);
                }
            }
        }
        /// <summary>
        /// Asks every pixel layer to fill _grid for _extent, in item order, each one receiving the
        /// same array. Returns true when at least one layer reports success. Non-pixel layers are
        /// skipped.
        /// </summary>
        public bool GetGrid([System.Runtime.InteropServices.In] TGIS_Extent _extent, [System.Runtime.InteropServices.In] float[][] _grid)
        {
            int cnt = 0;
            int last = Items.Count - 1;
            for (int i = 0; i <= last; i++)
            {
                if (Items[i] is TGIS_LayerPixel)
                {
                    if ((Items[i] as TGIS_LayerPixel).GetGrid(_extent, _grid))
                        cnt += 1;
                }
            }
            bool result = cnt > 0;
            return result;
        }
        /// <summary>
        /// Builds a format object from the path's extension only to read its capabilities. It
        /// returns copies in a new list that the caller owns, then frees the format object. An
        /// extension that matches no format, and is not recognized by the pixel store, raises
        /// EGIS_Exception.
        /// </summary>
        public Elrevia.Vcl.TObjectList ExportToImageCapabilities([System.Runtime.InteropServices.In] string _path)
        {
            App.Texts.TextHolder2 ext = default;
            ext.Text = LorlaRel.NDK.Units.GisDefs.GetFileExt(_path);
            Elrevia.Vcl.TObjectList result;
            TGIS_FilePixel file = null;
            // The extension is tested against each encoded name in turn, and the first match
            // chooses the format class.
            if (MatchesName(ref ext, TextHelpers.DecodeBase64Unicode("LgBiAG0AcAA=")))
                file = new TGIS_FileBMP();
            else if (MatchesName(ref ext, TextHelpers.DecodeBase64Unicode("")))
                file = new TGIS_FileTIFF();
            else if (MatchesName(ref ext, TextHelpers.DecodeBase64Unicode("")))
                file = new TGIS_FilePNG();
            else if (MatchesName(ref ext, TextHelpers.DecodeBase64Unicode("")))
                file = new TGIS_FileJPEG();
            else
            {
                // For any other extension, a pixel store instance is tried. It is kept only if
                // Prerecognize accepts the path and is freed otherwise, which leaves file null so
                // the exception below is raised.
                TGIS_FilePixelStoreAbstract2 store = new TGIS_FilePixelStoreAdo2();
                if (store.Prerecognize(_path))
                {
                    file = store;
                }
                else
                {
                    object storeObj = store;
                    LorlaRel.NDK.Units.GisDefs.FreeObject(ref storeObj);
                }
            }
            if (file != null)
            {
                result = new Elrevia.Vcl.TObjectList();
                int last = file.Capabilities.Count - 1;
                for (int i = 0; i <= last; i++)
                {
                    // Each capability is copied because the originals belong to the format object,
                    // which is freed right after this loop.
                    result.Add((file.Capabilities[i] as TGIS_PixelCapabilities).CreateCopy());
                }
                object fileObj = file;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref fileObj);
            }
            else
            {
                throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEEXTENSION, _path, 0);
            }
            return result;
        }
        /// <summary>
        /// Exports with the defaults 1024 x 1024 pixels, compression 90, subformat 0 and 300 dpi.
        /// </summary>
        public void ExportToImage([System.Runtime.InteropServices.In] string _path, [System.Runtime.InteropServices.In] TGIS_Extent _extent)
        {
            ExportToImage(_path, _extent, 1024, 1024, 90, 0, 300);
        }
        /// <summary>
        /// Renders _extent into a raster file whose format is chosen by the path's extension.
        /// Nothing happens while another export is finalizing (ExportDepth &gt; 0) or when the
        /// extent is the no-world extent. The viewer's device state is saved and restored around
        /// the whole export. The created file object is always freed at the end.
        /// </summary>
        public void ExportToImage([System.Runtime.InteropServices.In] string _path, [System.Runtime.InteropServices.In] TGIS_Extent _extent, [System.Runtime.InteropServices.In] int _width, [System.Runtime.InteropServices.In] int _height, [System.Runtime.InteropServices.In] int _compression, [System.Runtime.InteropServices.In] int _subformat, [System.Runtime.InteropServices.In] int _dpi)
        {
            if (ExportDepth <= 0 && !LorlaRel.NDK.Units.GisDefs.GisIsNoWorld(_extent))
            {
                NameRecords.NameRecord ext = default;
                int hgt;
                int wdth;
                bool createCanvas;
                object state;
                TGIS_Extent fExtent = _extent;
                ext.Label = LorlaRel.NDK.Units.GisDefs.GetFileExt(_path);
                LabelsReg.Reset();
                state = SaveDeviceState();
                try
                {
                    wdth = _width;
                    hgt = _height;
                    // With both sizes zero, the height defaults to 1024, and the width then
                    // follows from the extent's aspect ratio.
                    if (wdth == 0 && hgt == 0)
                    {
                        hgt = 1024;
                    }
                    if (wdth == 0)
                    {
                        // A zero width is derived from the height. For example, a 300 x 150 extent
                        // with hgt 1024 gives wdth round(2 * 1024) = 2048.
                        wdth = (int)(System.Math.Round((fExtent.XMax - fExtent.XMin) / (fExtent.YMax - fExtent.YMin) * hgt));
                    }
                    if (hgt == 0)
                    {
                        // A zero height is derived from the width the same way. A 300 x 150 extent
                        // with wdth 1000 gives hgt 500.
                        hgt = (int)(System.Math.Round((fExtent.YMax - fExtent.YMin) / (fExtent.XMax - fExtent.XMin) * wdth));
                    }
                    // The extent is adjusted to the pixel size, and that fitted extent is what
                    // both the file and the visible extent use.
                    fExtent = FitExtentToClient(fExtent, wdth, hgt);
                    // The first encoded extension name that matches selects the writer class and
                    // creates it with the final size, fitted extent, compression, subformat and
                    // dpi.
                    if (MatchesCaption(ref ext, TextHelpers.DecodeBase64Unicode("LgBiAG0AcAA=")))
                        ExportFile = new TGIS_FileBMP(_path, fExtent, wdth, hgt, _compression, _subformat, _dpi, default(TGIS_FilePixel.TOverloadTag));
                    else if (MatchesCaption(ref ext, TextHelpers.DecodeBase64Unicode("")))
                        ExportFile = new TGIS_FileTIFF(_path, fExtent, wdth, hgt, _compression, _subformat, _dpi, default(TGIS_FilePixel.TOverloadTag));
                    else if (MatchesCaption(ref ext, TextHelpers.DecodeBase64Unicode("")))
                        ExportFile = new TGIS_FilePNG(_path, fExtent, wdth, hgt, _compression, _subformat, _dpi, default(TGIS_FilePixel.TOverloadTag));
                    else if (MatchesCaption(ref ext, TextHelpers.DecodeBase64Unicode("")))
                        ExportFile = new TGIS_FileJPEG(_path, fExtent, wdth, hgt, _compression, _subformat, _dpi, default(TGIS_FilePixel.TOverloadTag));
                    else
                    {
                        // The probe store is always freed. A separate store instance is created
                        // for writing only when the probe recognizes the path.
                        TGIS_FilePixelStoreAbstract2 store = new TGIS_FilePixelStoreAdo2();
                        try
                        {
                            if (store.Prerecognize(_path))
                            {
                                ExportFile = new TGIS_FilePixelStoreAdo2(_path, fExtent, wdth, hgt, _compression, _subformat, _dpi, default(TGIS_FilePixel.TOverloadTag));
                            }
                        }
                        finally
                        {
                            object storeObj = store;
                            LorlaRel.NDK.Units.GisDefs.FreeObject(ref storeObj);
                        }
                        if (ExportFile == null)
                        {
                            throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEEXTENSION, LorlaRel.NDK.Units.GisDefs.GetSafeSQLPath(_path), 0);
                        }
                    }
                    try
                    {
                        BusyPrepare(this, Elrevia.Vcl.Units.SysUtils.Format(LorlaRel.NDK.Units.GisResource.GIS_RS_BUSY_EXPORT, new object[] { LorlaRel.NDK.Units.GisDefs.GetFileName(_path) }));
                        if (ExportFile != null)
                        {
                            // The file's busy progress is forwarded to the viewer's Busy handling
                            // until it is detached in the matching finally.
                            ExportFile.Busy += new TGIS_BusyEvent(FireEventBusy);
                            try
                            {
                                // Switching to the big-image device makes the paint below go to
                                // the export file rather than the window. It is also the device
                                // for which InvalidateExtent does nothing.
                                this.Device = TGIS_Device.gisDeviceBigImage;
                                this.Canvas.Font.PixelsPerInch = _dpi;
                                // Lock and Unlock surround the extent change.
                                this.Lock();
                                this.VisibleExtent = fExtent;
                                this.Unlock();
                                ScratchGdi.Lock();
                                try
                                {
                                    // The scratch bitmap is shrunk to a 1 x 1, 24-bit image under
                                    // its own lock before the full paint.
                                    ScratchGdi.Bitmap.PixelFormat = Elrevia.Vcl.TPixelFormat.pf24bit;
                                    ScratchGdi.Bitmap.Width = 1;
                                    ScratchGdi.Bitmap.Height = 1;
                                }
                                finally
                                {
                                    ScratchGdi.Unlock();
                                }
                                createCanvas = false;
                                // PaintFull needs a graphics object. If the canvas has none, one
                                // is created from the control and detached again afterwards, so
                                // the canvas is left as it was found.
                                if (!Canvas.AssignedGraphics)
                                {
                                    Canvas.Canvas = this.CreateGraphics();
                                    createCanvas = true;
                                }
                                try
                                {
                                    PaintFull(new System.Windows.Forms.PaintEventArgs(Canvas.Canvas, this.ClientRectangle));
                                }
                                finally
                                {
                                    if (createCanvas)
                                    {
                                        Canvas.Canvas = null;
                                    }
                                }
                                // Raising ExportDepth during FinalizeWrite makes any nested
                                // ExportToImage or ExportToGrid call return at once, because both
                                // test ExportDepth <= 0.
                                ++ExportDepth;
                                try
                                {
                                    ExportFile.FinalizeWrite();
                                }
                                finally
                                {
                                    --ExportDepth;
                                }
                            }
                            finally
                            {
                                ExportFile.Busy -= new TGIS_BusyEvent(FireEventBusy);
                            }
                        }
                    }
                    finally
                    {
                        BusyRelease(this);
                        object fileObj = ExportFile;
                        LorlaRel.NDK.Units.GisDefs.FreeObject(ref fileObj);
                        // The field takes back whatever FreeObject left in the reference.
                        ExportFile = fileObj as TGIS_FilePixel;
                    }
                }
                finally
                {
                    RestoreDeviceState(ref state);
                }
            }
        }
        /// <summary>
        /// Writes the combined pixel-layer values for _extent into a grid store, in 512 x 512
        /// tiles. Only paths that the pixel store recognizes are accepted, and anything else raises
        /// EGIS_Exception. Size defaulting follows ExportToImage, and the dpi passed to the store
        /// is fixed at 300. Cancelling through the busy callback returns before FinalizeWrite, but
        /// the file is still freed by the finally block.
        /// </summary>
        public void ExportToGrid([System.Runtime.InteropServices.In] string _path, [System.Runtime.InteropServices.In] TGIS_Extent _extent, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.DefaultParameterValue(1024)] int _width, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.DefaultParameterValue(1024)] int _height, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.DefaultParameterValue(90)] int _compression, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.DefaultParameterValue(0)] int _subformat)
        {
            if (ExportDepth <= 0 && !LorlaRel.NDK.Units.GisDefs.GisIsNoWorld(_extent))
            {
                int wdth;
                int hgt;
                int cnt;
                int total;
                bool cancel;
                TGIS_Extent ext = _extent;
                TGIS_Extent cell = new TGIS_Extent();
                TGIS_FilePixelStoreAbstract2 file = null;
                float[][] grid;
                LabelsReg.Reset();
                wdth = _width;
                hgt = _height;
                if (wdth == 0 && hgt == 0)
                {
                    hgt = 1024;
                }
                if (wdth == 0)
                {
                    wdth = (int)System.Math.Round((ext.XMax - ext.XMin) / (ext.YMax - ext.YMin) * hgt);
                }
                if (hgt == 0)
                {
                    hgt = (int)System.Math.Round((ext.YMax - ext.YMin) / (ext.XMax - ext.XMin) * wdth);
                }
                // The extent is fitted to the grid's pixel size before the tiles are derived from
                // it.
                ext = FitExtentToViewport(ext, wdth, hgt);
                TGIS_FilePixelStoreAbstract2 store = new TGIS_FilePixelStoreAdo2();
                try
                {
                    if (store.Prerecognize(_path))
                    {
                        file = new TGIS_FilePixelStoreAdo2(_path, ext, wdth, hgt, _compression, _subformat, 300, default(TGIS_FilePixel.TOverloadTag));
                    }
                }
                finally
                {
                    object storeObj = store;
                    LorlaRel.NDK.Units.GisDefs.FreeObject(ref storeObj);
                }
                if (file == null)
                {
                    throw new EGIS_Exception(LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEEXTENSION, LorlaRel.NDK.Units.GisDefs.GetSafeSQLPath(_path), 0);
                }
                try
                {
                    BusyPrepare(this, Elrevia.Vcl.Units.SysUtils.Format(LorlaRel.NDK.Units.GisResource.GIS_RS_BUSY_EXPORT, new object[] { LorlaRel.NDK.Units.GisDefs.GetFileName(_path) }));
                    // The progress total counts whole 512-pixel blocks, at least one per axis. For
                    // 2048 x 1024 that is 4 * 2 = 8.
                    total = System.Math.Max(wdth / 512, 1) * System.Math.Max(hgt / 512, 1);
                    cnt = 0;
                    if (file != null)
                    {
                        // Tiles start at the top-left corner, going down each column before moving
                        // right. Each tile's map extent comes from its pixel offsets times the
                        // size of one pixel in map units.
                        for (int col = 0; col < wdth; col += 512)
                        {
                            for (int row = 0; row < hgt; row += 512)
                            {
                                // For example, an extent with XMin 0 and width 200 on wdth 1000
                                // has pixels 0.2 units wide, so the tile at col 512 spans X 102.4
                                // to 204.8.
                                cell.XMin = ext.XMin + col * ((ext.XMax - ext.XMin) / wdth);
                                cell.XMax = ext.XMin + (col + 512) * ((ext.XMax - ext.XMin) / wdth);
                                // Y is measured down from YMax, because grid rows grow downward
                                // while map Y grows upward.
                                cell.YMax = ext.YMax - row * ((ext.YMax - ext.YMin) / hgt);
                                cell.YMin = ext.YMax - (row + 512) * ((ext.YMax - ext.YMin) / hgt);
                                grid = new float[512][];
                                for (int y = 0; y < 512; y++)
                                {
                                    grid[y] = new float[512];
                                    for (int x = 0; x < 512; x++)
                                    {
                                        // Each tile is prefilled with 32768, so cells that no
                                        // layer writes keep that value in the output.
                                        grid[y][x] = 32768;
                                    }
                                }
                                GetGrid(cell, grid);
                                file.WriteGrid(col, row, grid);
                                ++cnt;
                                cancel = false;
                                // BusyShake reports progress and can set cancel, which ends the
                                // export at once.
                                BusyShake(this, cnt, total, ref cancel);
                                if (cancel)
                                    return;
                            }
                        }
                        file.Busy += new TGIS_BusyEvent(FireEventBusy);
                        try
                        {
                            try
                            {
                                ++ExportDepth;
                                file.FinalizeWrite();
                            }
                            finally
                            {
                                --ExportDepth;
                            }
                        }
                        finally
                        {
                            file.Busy -= new TGIS_BusyEvent(FireEventBusy);
                        }
                    }
                }
                finally
                {
                    BusyRelease(this);
                    object fileObj = file;
                    LorlaRel.NDK.Units.GisDefs.FreeObject(ref fileObj);
                }
            }
        }
        /// <summary>
        /// Calls RevertAll on every item, with each item treated as a TGIS_LayerAbstract.
        /// </summary>
        public void RevertAll()
        {
            int last = Items.Count - 1;
            for (int i = 0; i <= last; i++)
            {
                (this.Items[i] as TGIS_LayerAbstract).RevertAll();
            }
        }
        /// <summary>
        /// Writes the configuration of the viewer and of each layer. The project is rebuilt and
        /// saved to disk only when both ProjectFile and ProjectName are present. IsModified is
        /// cleared only in that case, so a viewer with no project name stays marked as modified.
        /// </summary>
        public void SaveProject([System.Runtime.InteropServices.In, System.Runtime.InteropServices.DefaultParameterValue(true)] bool _relativepath)
        {
            if (ProjectFile != null)
            {
                ProjectFile.UseRelativePath = _relativepath;
            }
            if ((ProjectFile != null) && !string.IsNullOrEmpty(ProjectName))
            {
                ProjectFile.BuildProject(this);
            }
            WriteConfig();
            int last = Items.Count - 1;
            for (int i = 0; i <= last; i++)
            {
                (this.Items[i] as TGIS_LayerAbstract).WriteConfig();
            }
            if ((ProjectFile != null) && !string.IsNullOrEmpty(ProjectName))
            {
                ProjectFile.Save();
                IsModified = false;
            }
        }
        /// <summary>
        /// Saves the project under a new path through a new ini project seeded with the current
        /// project's contents. While building and saving, that new ini project is installed as
        /// ProjectFileOverride. On success it stays installed, ProjectPath is updated and the
        /// previous override is freed. On failure the previous override is restored, the new object
        /// is freed and the exception is rethrown.
        /// </summary>
        public void SaveProjectAs([System.Runtime.InteropServices.In] string _path, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.DefaultParameterValue(true)] bool _relativepath)
        {
            bool iniObjSet = false;
            try
            {
                TGIS_IniProject iFile = new TGIS_IniProject(null, _path);
                try
                {
                    TGIS_IniProject iPrev;
                    Elrevia.Vcl.TStringList f = new Elrevia.Vcl.TStringList();
                    try
                    {
                        if (ProjectFile != null)
                        {
                            ProjectFile.IniObj.GetStrings(f);
                        }
                        // The new ini project starts as a copy of the current project's strings,
                        // or empty when there is no project file, so settings not rewritten below
                        // carry over.
                        iFile.IniObj.SetStrings(f);
                    }
                    finally
                    {
                        object listObj = f;
                        LorlaRel.NDK.Units.GisDefs.FreeObject(ref listObj);
                    }
                    iPrev = ProjectFileOverride;
                    ProjectFileOverride = iFile;
                    try
                    {
                        ProjectFile.UseRelativePath = _relativepath;
                        ProjectFile.BuildProject(this);
                        WriteConfig();
                        int last = Items.Count - 1;
                        for (int i = 0; i <= last; i++)
                        {
                            (this.Items[i] as TGIS_LayerAbstract).WriteConfig();
                        }
                        ProjectFile.Save();
                        ProjectPath = _path;
                        // Once this flag is set, the finally block no longer frees iFile, because
                        // it is now owned as the override.
                        iniObjSet = true;
                        object prevObj = iPrev;
                        LorlaRel.NDK.Units.GisDefs.FreeObject(ref prevObj);
                    }
                    catch (System.Exception)
                    {
                        ProjectFileOverride = iPrev;
                        throw;
                    }
                }
                finally
                {
                    if (!iniObjSet)
                    {
                        object iniObj = iFile;
                        LorlaRel.NDK.Units.GisDefs.FreeObject(ref iniObj);
                    }
                }
            }
            catch (System.Exception)
            {
                throw;
            }
            IsModified = false;
        }
        /// <summary>
        /// Builds the project into the caller's ini project, seeded with the current project's
        /// strings, and writes viewer and layer configuration. The file is not saved, ProjectPath
        /// is not changed and _iniFile is not freed. The previous override is always restored, so
        /// the caller keeps the built result.
        /// </summary>
        public void SaveProjectAsEx([System.Runtime.InteropServices.In] TGIS_IniProject _iniFile, [System.Runtime.InteropServices.In] string _path, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.DefaultParameterValue(true)] bool _relativepath)
        {
            TGIS_IniProject iFile = _iniFile;
            TGIS_IniProject iPrev;
            Elrevia.Vcl.TStringList f = new Elrevia.Vcl.TStringList();
            try
            {
                if (ProjectFile != null)
                {
                    ProjectFile.IniObj.GetStrings(f);
                }
                iFile.IniObj.SetStrings(f);
            }
            finally
            {
                object listObj = f;
                LorlaRel.NDK.Units.GisDefs.FreeObject(ref listObj);
            }
            iPrev = ProjectFileOverride;
            ProjectFileOverride = iFile;
            try
            {
                ProjectFile.UseRelativePath = _relativepath;
                ProjectFile.BuildProject(this);
                WriteConfig();
                int last = Items.Count - 1;
                for (int i = 0; i <= last; i++)
                {
                    (this.Items[i] as TGIS_LayerAbstract).WriteConfig();
                }
            }
            finally
            {
                ProjectFileOverride = iPrev;
            }
        }
        /// <summary>
        /// Any edit in progress is ended first, so its changes are part of what each layer saves.
        /// IsModified is then cleared even though the project file itself is not saved.
        /// </summary>
        public void SaveData()
        {
            if (Editor != null)
            {
                Editor.EndEdit();
            }
            int last = Items.Count - 1;
            for (int i = 0; i <= last; i++)
            {
                (this.Items[i] as TGIS_LayerAbstract).SaveData();
            }
            IsModified = false;
        }
        /// <summary>
        /// Ends editing, saves the project with relative paths, then calls SaveAll on each layer
        /// and clears IsModified.
        /// </summary>
        public void SaveAll()
        {
            if (Editor != null)
            {
                Editor.EndEdit();
            }
            SaveProject(true);
            int last = Items.Count - 1;
            for (int i = 0; i <= last; i++)
            {
                (this.Items[i] as TGIS_LayerAbstract).SaveAll();
            }
            IsModified = false;
        }
        /// <summary>
        /// Returns true if the viewer is modified, if a layer reports MustSave, or, when an
        /// override project with a path is set, if that project reports MustSave. The layer scan
        /// stops at the first layer that needs saving.
        /// </summary>
        public bool MustSave()
        {
            bool result = IsModified;
            if ((ProjectFileOverride != null) && !string.IsNullOrEmpty(ProjectPath))
            {
                if (result || ProjectFileOverride.MustSave)
                    result = true;
                else
                    result = false;
            }
            int last = Items.Count - 1;
            for (int i = 0; i <= last; i++)
            {
                if ((Items[i] as TGIS_LayerAbstract).MustSave())
                {
                    result = true;
                    break;
                }
            }
            return result;
        }
        /// <summary>
        /// Recomputes each layer's projected extent and the viewer's zoom window, then moves the
        /// viewport so that the map point shown at the client's top-left corner stays there. If the
        /// window changed, the pan offset is moved by the shift of the extent's edges and
        /// OnExtentChange is raised.
        /// </summary>
        public void RecalcExtent()
        {
            TGIS_Extent extPrev;
            TGIS_Point viewportPtg;
            if (LorlaRel.NDK.Units.GisDefs.GisIsNoWorld(Extent))
            {
                viewportPtg = LorlaRel.NDK.Units.GisDefs.GisPoint(0, 0);
            }
            else
            {
                // The map point under screen (0,0) is taken before the extent changes, so it can
                // be pinned again at the end.
                viewportPtg = ScreenToMap(LorlaRel.NDK.Units.GisDefs.ConvertPoint(0, 0));
            }
            extPrev = FZoomWindow;
            FZoomWindow = LorlaRel.NDK.Units.GisDefs.GisNoWorld();
            int last = Items.Count - 1;
            for (int i = 0; i <= last; i++)
            {
                (this.Items[i] as TGIS_LayerAbstract).RecalcProjectedExtent();
                if (!LorlaRel.NDK.Units.GisDefs.GisIsNoWorld((Items[i] as TGIS_LayerAbstract).ProjectedExtent))
                {
                    FZoomWindow = LorlaRel.NDK.Units.GisDefs.GisMaxExtent(Extent, (Items[i] as TGIS_LayerAbstract).ProjectedExtent);
                }
            }
            // The zoom window is finally limited to the overlap of the restricted extent and
            // Extent.
            FZoomWindow = LorlaRel.NDK.Units.GisDefs.GisCommonExtent(FRestrictedExtent, Extent);
            if (!LorlaRel.NDK.Units.GisDefs.GisIsSameExtent(FZoomWindow, extPrev))
            {
                if (!LorlaRel.NDK.Units.GisDefs.GisIsNoWorld(extPrev))
                {
                    // For example, with Viewport.X = 5 and XMin moving from 0 to 10, PanOffset.X
                    // becomes 15.
                    PanOffset.X = Viewport.X + (Extent.XMin - extPrev.XMin);
                    PanOffset.Y = Viewport.Y + (extPrev.YMax - Extent.YMax);
                }
                else
                {
                    PanOffset.X = Extent.XMin;
                    PanOffset.Y = -Extent.YMax;
                }
                if (FOnExtentChange != null)
                {
                    FOnExtentChange(this, new System.EventArgs());
                }
            }
            if (!LorlaRel.NDK.Units.GisDefs.GisIsNoWorld(Extent))
            {
                TGIS_Point viewportNew = ScreenToMap(LorlaRel.NDK.Units.GisDefs.ConvertPoint(0, 0));
                // The viewport is shifted by the difference between the old and new map points at
                // screen (0,0). Y is reversed because screen Y runs opposite to map Y.
                double vvpX = viewportPtg.X - viewportNew.X + Viewport.X;
                double vvpY = viewportNew.Y - viewportPtg.Y + Viewport.Y;
                SetViewport(ref vvpX, ref vvpY);
            }
        }
        /// <summary>
        /// Moves the viewport so that CenterPtg sits at the middle of the client area, then
        /// updates. Does nothing when Zoom is not positive, when there is no extent, or when the
        /// center already matches.
        /// </summary>
        public virtual void Reposition()
        {
            if (Zoom <= 0 || LorlaRel.NDK.Units.GisDefs.GisIsNoWorld(Extent))
            {
                return;
            }
            TGIS_Point offPtg = ScreenToMapEx(LorlaRel.NDK.Units.GisDefs.GisPoint(ClientWidth / 2.0, ClientHeight / 2.0));
            TGIS_Point offset = new TGIS_Point();
            TGIS_Point centerPntG = CenterPtg;
            offset.X = centerPntG.X - offPtg.X;
            // Y is negated because screen Y grows downward. A center 5 units above the point at
            // mid-screen gives an offset Y of -5.
            offset.Y = (-(CenterPtg.Y - offPtg.Y));
            if (offset.X != 0 || offset.Y != 0)
            {
                MoveViewportEx(ref offset.X, ref offset.Y);
                Update();
            }
        }
        /// <summary>
        /// Requests a repaint of the whole window, except while painting or when the device is a
        /// bitmap or metafile. The background is erased only when neither full paint nor
        /// incremental paint is active. Listeners are then notified with the no-world extent unless
        /// the viewer is empty.
        /// </summary>
        public void Invalidate()
        {
            if (!InPaint)
            {
                TGIS_Device dev = Device;
                if (dev == TGIS_Device.gisDeviceBitmap || dev == TGIS_Device.gisDeviceMetafile)
                {
                    return;
                }
                if (this.IsHandleCreated)
                {
                    this.Canvas.InvalidateRect(this.Handle, IntPtr.Zero, !this.FullPaint && !this.InIncrementalPaint);
                }
                if (!IsEmpty)
                {
                    NotifyExtentInvalidated(LorlaRel.NDK.Units.GisDefs.GisNoWorld(), false);
                }
            }
        }
        /// <summary>
        /// Repaints only the screen area of _rct, widened by 2 pixels on each side. _full also
        /// resets the paint cache, and with FullPaint set it falls back to a whole-window
        /// Invalidate. Nothing happens for bitmap, big-image and metafile devices. Listeners get
        /// _rct and _full in every path that does not return early.
        /// </summary>
        public void InvalidateExtent([System.Runtime.InteropServices.In] TGIS_Extent _rct, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.DefaultParameterValue(true)] bool _full)
        {
            System.Drawing.Rectangle rect = default;
            TGIS_Device dev = Device;
            if (dev == TGIS_Device.gisDeviceBitmap || dev == TGIS_Device.gisDeviceBigImage || dev == TGIS_Device.gisDeviceMetafile)
            {
                return;
            }
            if (_full)
            {
                ResetPaintCache();
                if (FullPaint)
                {
                    Invalidate();
                    NotifyExtentInvalidated(_rct, _full);
                    return;
                }
            }
            if (!IsEmpty)
            {
                rect = MapToScreenRect(_rct);
            }
            // The 2-pixel margin covers edge pixels lost to rounding. A screen rect of
            // (10,20,50,60) becomes (8,18,52,62).
            rect = LorlaRel.NDK.Units.GisDefs.ConvertRect(rect.Left - 2, rect.Top - 2, rect.Right + 2, rect.Bottom + 2);
            if (Device == TGIS_Device.gisDeviceWindow && this.IsHandleCreated)
            {
                // With an empty viewer, the rect was never mapped, so the whole window is
                // invalidated instead.
                if (IsEmpty)
                {
                    Canvas.InvalidateRect(this.Handle, IntPtr.Zero, true);
                }
                else
                {
                    Canvas.InvalidateRect(this.Handle, Elrevia.Vcl.Units.Types.Rect(rect.Left, rect.Top, rect.Right, rect.Bottom), true);
                }
            }
            NotifyExtentInvalidated(_rct, _full);
        }
        /// <summary>
        /// Returns the zoom that fits the whole extent into the client area. It is the smaller of
        /// the two axis ratios, so both axes fit. A no-world extent, no layers, or a non-positive
        /// client size gives 1.
        /// </summary>
        public double FullExtentZoom()
        {
            double newX;
            double newY;
            int cw;
            int ch;
            double result;
            if (LorlaRel.NDK.Units.GisDefs.GisIsNoWorld(Extent))
            {
                result = 1;
            }
            else
            {
                double cx;
                double cy;
                // Spans are clamped to 1e-15 so a zero-width or zero-height extent cannot cause a
                // division by zero below.
                newX = System.Math.Max(System.Math.Abs(Extent.XMax - Extent.XMin), 0.000000000000001);
                newY = System.Math.Max(System.Math.Abs(Extent.YMax - Extent.YMin), 0.000000000000001);
                cw = ClientWidth;
                ch = ClientHeight;
                if (BigExtentMargin > 0)
                {
                    // A positive margin pads the extent by that percentage. For example, 200 x 100
                    // with margin 10 becomes 220 x 110, and on an 800 x 600 client that gives
                    // min(3.636, 5.455) = 3.636.
                    newX += System.Math.Abs(BigExtentMargin) / 100.0 * newX;
                    newY += System.Math.Abs(BigExtentMargin) / 100.0 * newY;
                }
                else if (BigExtentMargin < 0)
                {
                    // A negative margin shrinks the client area instead. With margin -10 the same
                    // client becomes 720 x 540, giving min(3.6, 5.4) = 3.6.
                    cw = (int)(System.Math.Round(cw - System.Math.Abs(BigExtentMargin) / 100.0 * cw));
                    ch = (int)(System.Math.Round(ch - System.Math.Abs(BigExtentMargin) / 100.0 * ch));
                }
                if (Items.Count > 0 && cw > 0 && ch > 0 && newX > 0 && newY > 0)
                {
                    cx = cw / newX;
                    cy = ch / newY;
                    if (cx < cy)
                        result = cx;
                    else
                        result = cy;
                }
                else
                {
                    result = 1;
                }
            }
            return result;
        }
        /// <summary>
        /// Resets panning, centers on the extent and applies FullExtentZoom. Does nothing when
        /// there are no layers.
        /// </summary>
        public void FullExtent()
        {
            if (Items.Count == 0)
            {
                return;
            }
            PanOffset.X = 0;
            PanOffset.Y = 0;
            ExtentCenter = LorlaRel.NDK.Units.GisDefs.GisCenterPoint(Extent);
            Zoom = FullExtentZoom();
        }
        public TGIS_ShapeAbstract Locate([System.Runtime.InteropServices.In] TGIS_Point _ptg, [System.Runtime.InteropServices.In] double _prec)
        {
            // Searches only visible shapes.
            TGIS_ShapeAbstract result = Locate(_ptg, _prec, true);
            return result;
        }
        /// <summary>
        /// Returns the nearest shape within _prec of _ptg across active vector layers, or null.
        /// Layers are searched from the last item to the first. Because the comparison is strict, a
        /// tie keeps the shape from the later item.
        /// </summary>
        public TGIS_ShapeAbstract Locate([System.Runtime.InteropServices.In] TGIS_Point _ptg, [System.Runtime.InteropServices.In] double _prec, [System.Runtime.InteropServices.In] bool _visible)
        {
            double dsOut = 0;
            int ptIndexOut = 0;
            TGIS_Point dpOut = default;
            TGIS_ShapeAbstract shp;
            TGIS_LayerVector lv;
            double minlen;
            TGIS_ShapeAbstract result;
            TGIS_ShapeAbstract res = null;
            minlen = 1.7e308;
            for (int i = Items.Count - 1; i >= 0; i--)
            {
                if ((Items[i] as TGIS_LayerAbstract).Active)
                {
                    try
                    {
                        if (!(Items[i] is TGIS_LayerVector))
                        {
                            continue;
                        }
                        lv = Items[i] as TGIS_LayerVector;
                        shp = lv.LocateEx(_ptg, _prec, -1, ref dsOut, ref ptIndexOut, ref dpOut, _visible);
                        if (shp != null)
                        {
                            if (dsOut < minlen)
                            {
                                res = shp;
                                minlen = dsOut;
                            }
                        }
                    }
                    catch (System.Exception)
                    {
                    }
                }
            }
            result = res;
            return result;
        }
        /// <summary>
        /// Converts a map point to integer screen pixels. For example, with zoom window XMin 0 and
        /// YMax 100, no pan, scale 2 and zero offsets, (10,30) maps to (20,140). Abort is called
        /// when the scale is not positive.
        /// </summary>
        public System.Drawing.Point MapToScreen([System.Runtime.InteropServices.In] TGIS_Point _ptg)
        {
            System.Drawing.Point result = default;
            if (ScreenScale <= 0)
            {
                result = LorlaRel.NDK.Units.GisDefs.ConvertPoint(0, 0);
                Elrevia.Vcl.Units.SysUtils.Abort();
            }
            result.X = (int)(System.Math.Round((_ptg.X - FZoomWindow.XMin - PanOffset.X) * ScreenScale) + ClientOffset.X + FPrnShiftPt.X);
            result.Y = (int)(System.Math.Round((FZoomWindow.YMax - _ptg.Y - PanOffset.Y) * ScreenScale) + ClientOffset.Y + FPrnShiftPt.Y);
            return result;
        }
        /// <summary>
        /// This is the inverse of MapToScreen. With the same settings, (20,140) gives X = 0 + 20/2
        /// = 10 and Y = 100 - 140/2 = 30.
        /// </summary>
        public TGIS_Point ScreenToMap([System.Runtime.InteropServices.In] System.Drawing.Point _pt)
        {
            TGIS_Point result;
            if (ScreenScale <= 0)
            {
                result = LorlaRel.NDK.Units.GisDefs.GisPoint(0, 0);
                Elrevia.Vcl.Units.SysUtils.Abort();
            }
            result.X = FZoomWindow.XMin + ((_pt.X - ClientOffset.X - FPrnShiftPt.X) / ScreenScale + PanOffset.X);
            result.Y = FZoomWindow.YMax - ((_pt.Y - ClientOffset.Y - FPrnShiftPt.Y) / ScreenScale + PanOffset.Y);
            return result;
        }
        /// <summary>
        /// Uses the same formula as MapToScreen, but keeps fractional screen coordinates instead of
        /// rounding to pixels.
        /// </summary>
        public TGIS_Point MapToScreenEx([System.Runtime.InteropServices.In] TGIS_Point _pt)
        {
            TGIS_Point result;
            if (ScreenScale <= 0)
            {
                result = LorlaRel.NDK.Units.GisDefs.GisPoint(0, 0);
                Elrevia.Vcl.Units.SysUtils.Abort();
            }
            result.X = (_pt.X - FZoomWindow.XMin - PanOffset.X) * ScreenScale + ClientOffset.X + FPrnShiftPt.X;
            result.Y = (FZoomWindow.YMax - _pt.Y - PanOffset.Y) * ScreenScale + ClientOffset.Y + FPrnShiftPt.Y;
            return result;
        }
    }
}
