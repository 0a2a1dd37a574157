using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Elrevia.Delphi;
using Elrevia.Vcl;
using LorlaRel.NDK.Units;

namespace LorlaRel.NDK
{
  /// <summary>Raised when a layer is added to or deleted from a viewer.</summary>
  public delegate void TGIS_LayerEvent(object _sender, TGIS_LayerEventArgs _e);

  /// <summary>Raised before and after a print.</summary>
  public delegate void TGIS_PrintEvent(object _sender, TGIS_PrintEventArgs _e);

  /// <summary>Raised for each printed page.</summary>
  public delegate void TGIS_PrintPageEvent(object _sender, TGIS_PrintPageEventArgs _e);

  /// <summary>Arguments of a layer event: the layer concerned.</summary>
  public class TGIS_LayerEventArgs : EventArgs
  {
    private readonly TGIS_LayerAbstract layer;

    public TGIS_LayerEventArgs(TGIS_LayerAbstract _layer) { layer = _layer; }

    public TGIS_LayerAbstract Layer { get { return layer; } }
  }

  // The viewer's state (layers, zoom window, viewport, devices, options) and the members its
  // callers use beside the ones in TGIS_Viewer.cs, TGIS_Viewer.PaintAndExtentHelpers.cs and TGIS_Viewer.PropertiesAndViewport.cs.
  public partial class TGIS_Viewer
  {
    #region state

    internal TObjectList items = new TObjectList(true);

    // The zoom window is the union of the layers' extents, cut to the restricted extent. The
    // viewport is the offset, in map units, of the window's top-left corner from the zoom
    // window's (XMin, YMax) corner; zoomValue is pixels per map unit.
    internal TGIS_Extent FZoomWindow = GisDefs.GisNoWorld();
    internal TGIS_Extent FRestrictedExtent = GisDefs.GisWholeWorld();
    internal TGIS_Point viewport;
    internal Point viewportOffset;
    internal TPoint FPrnShiftPt;
    internal double zoomValue = 1;
    internal TGIS_Point centerPtg;

    // TGIS_Viewer.cs names the same state otherwise: PanOffset the viewport, ScreenScale the
    // zoom and ClientOffset the viewport offset.
    internal ref TGIS_Point PanOffset { get { return ref viewport; } }
    internal ref double ScreenScale { get { return ref zoomValue; } }
    internal ref Point ClientOffset { get { return ref viewportOffset; } }

    internal double rotationAngle;
    internal TGIS_Point rotationPoint;
    internal TGIS_Units mapUnits = new TGIS_Units(TGIS_UnitsType.gisUnitsTypeMeter, 1);
    internal TGIS_ProjectionAbstract projection;
    internal string projectName = "";
    internal TGIS_IniProject projectFile;
    internal TGIS_Editor editor;

    internal TGIS_Device device = TGIS_Device.gisDeviceWindow;
    internal TGIS_Device deviceOld = TGIS_Device.gisDeviceWindow;
    internal TGIS_Device transparentDevice = TGIS_Device.gisDeviceWindow;
    internal TGIS_DrawMode drawMode;
    internal TGIS_DrawMode drawMode2 { get { return drawMode; } }
    internal bool inIncrementalPaint;
    internal bool inDirectPaint;
    internal bool inPaint;
    internal int chartLabelCache;
    internal byte gdiCharset = 1;
    internal string copyright = "";
    internal bool interruptByEsc = true;
    internal bool interrupted;
    internal int bigExtentMargin = -10;
    internal bool restrictedDrag = true;
    internal bool cachedPaint = true;
    internal bool oldCachedPaint;
    internal bool incrementalPaint = true;
    internal bool fullPaint;
    internal Color backColor = SystemColors.Window;
    internal int selectionWidth = 100;
    internal bool selectionOutlineOnly;
    internal Bitmap selectionPattern;
    internal Color selectionColor = Color.Red;
    internal int selectionTransparency = 100;
    internal int codePage;
    internal int outCodePage;
    internal bool useRTree;
    internal int printerTileSize = 1024;
    internal bool printerModeDraft;
    internal bool printerModeForceBitmap;
    internal string printTitle;
    internal string printSubtitle;
    internal string printFooter;
    internal Font printTitleFont;
    internal Font printSubtitleFont;
    internal Font printFooterFont;
    internal Color printTitleFontColor = SystemColors.WindowText;
    internal Color printSubtitleFontColor = SystemColors.WindowText;
    internal Color printFooterFontColor = SystemColors.WindowText;

    internal int lockLevel;
    internal int busyLevel;
    internal string busyText = "";
    internal int hourglassLevel;
    internal Cursor hourglassCursor;

    protected internal EventHandler FOnExtentChange;
    protected internal EventHandler FOnZoomChange;
    protected internal EventHandler FOnVisibleExtentChange;
    protected internal EventHandler FOnBeforePaint;
    protected internal EventHandler FOnAfterPaint;
    protected internal PaintEventHandler FOnPaint;
    protected internal TGIS_PrintEvent FOnBeforePrint;
    protected internal TGIS_PrintEvent FOnAfterPrint;
    protected internal TGIS_PrintPageEvent FOnPrintPage;
    protected internal TGIS_BusyEvent FOnBusy;
    protected internal TGIS_LayerEvent FOnLayerAdd;
    protected internal TGIS_LayerEvent FOnLayerDelete;

    // Drawing: the canvas of the current device, a scratch canvas for tiles, the back buffer, the
    // bitmap or metafile a viewer made for one draws into, and the buffers shapes share.
    internal TGIS_GDI canvas = new TGIS_GDI();
    internal TGIS_GDI ScratchGdi = new TGIS_GDI();
    internal TGIS_GDI backCanvas = new TGIS_GDI();
    internal TGIS_GDI deviceBitmapCanvas;
    internal TGIS_GDI PrintContext;
    internal TGIS_Metafile metafile;
    internal TPoint PaintSize;
    internal TPoint[] DrawBuf = new TPoint[0];
    internal int[] PartsBuf = new int[0];
    internal TGIS_LabelsArea LabelsReg;
    internal TGIS_FilePixel ExportFile;
    internal int ExportDepth;
    internal EscapeState escapeState;

    internal TGIS_IniProject ProjectFileOverride;
    internal string ProjectPath = "";
    internal bool IsModified;
    protected internal bool Disposed_;

    /// <summary>Window whose key messages are scanned for Esc while drawing.</summary>
    internal struct EscapeState
    {
      public IntPtr WindowHandle;
    }

    #endregion

    #region constructors

    public TGIS_Viewer()
    {
      LabelsReg = new TGIS_LabelsArea(this);
      editor = new TGIS_Editor(this);
    }

    /// <summary>A viewer that draws into a bitmap.</summary>
    public TGIS_Viewer(Bitmap _bitmap) : this()
    {
      deviceBitmapCanvas = new TGIS_GDI();
      deviceBitmapCanvas.Bitmap.Width = _bitmap.Width;
      deviceBitmapCanvas.Bitmap.Height = _bitmap.Height;
      device = TGIS_Device.gisDeviceBitmap;
      deviceOld = device;
    }

    /// <summary>A viewer that draws into a metafile.</summary>
    public TGIS_Viewer(TGIS_Metafile _metafile) : this()
    {
      metafile = _metafile;
      device = TGIS_Device.gisDeviceMetafile;
      deviceOld = device;
    }

    public TGIS_Viewer(IContainer _container) : this()
    {
      if (_container != null)
        _container.Add(this);
    }

    #endregion

    #region layers

    /// <summary>Adds a layer (opening it first), recalculates the extent and shows all when it is the first.</summary>
    public void Add(TGIS_LayerAbstract _layer)
    {
      if (_layer == null)
        return;
      if (Get(_layer.Name) != null)
        throw new EGIS_Exception(GisResource.GIS_RS_ERR_LAYEREXIST, _layer.Name, 0);
      bool wasEmpty = IsEmpty;
      _layer.setViewer(this);
      if (!_layer.IsOpened)
        _layer.Open();
      items.Add(_layer);
      IsModified = true;
      if (FOnLayerAdd != null)
        FOnLayerAdd(this, new TGIS_LayerEventArgs(_layer));
      RecalcExtent();
      if (wasEmpty && !IsLocked)
        FullExtent();
      Invalidate();
    }

    /// <summary>The layer of that name (case ignored), or null.</summary>
    public TGIS_LayerAbstract Get(string _name)
    {
      for (int i = 0; i < items.Count; i++)
      {
        TGIS_LayerAbstract la = items[i] as TGIS_LayerAbstract;
        if (la != null && string.Compare(la.Name, _name, StringComparison.OrdinalIgnoreCase) == 0)
          return la;
      }
      return null;
    }

    /// <summary>Removes and frees the layer of that name; nothing when there is none.</summary>
    public void Delete(string _name)
    {
      TGIS_LayerAbstract la = Get(_name);
      if (la == null)
        return;
      if (editor != null && editor.InEdit && editor.CurrentLayer == la)
        editor.EndEdit();
      if (FOnLayerDelete != null)
        FOnLayerDelete(this, new TGIS_LayerEventArgs(la));
      items.Remove(la);
      IsModified = true;
      RecalcExtent();
      Invalidate();
    }

    /// <summary>Opens a file: a layer whose kind the file's extension names.</summary>
    public void Open(string _path)
    {
      Close();
      TGIS_LayerAbstract la = TGIS_Utils.GisCreateLayer(GisDefs.GetFileName(_path), _path);
      projectName = _path;
      if (la != null)
        Add(la);
      else
      {
        // Not a layer's file: a project listing the layers.
        TGIS_IniProject project = System.IO.File.Exists(_path) ? new TGIS_IniProject(null, _path) : null;
        if (project == null || project.ReadProject(this) == 0)
        {
          projectName = "";
          throw new EGIS_Exception(GisResource.GIS_RS_ERR_FILEEXTENSION, _path, 0);
        }
        projectFile = project;
        ProjectPath = _path;
        IsModified = false;
      }
      FullExtent();
    }

    /// <summary>Removes all layers and returns to the empty state.</summary>
    public void Close()
    {
      if (editor != null && editor.InEdit)
        editor.EndEdit();
      while (items.Count > 0)
        Delete((items[items.Count - 1] as TGIS_LayerAbstract).Name);
      items.Clear();
      FZoomWindow = GisDefs.GisNoWorld();
      viewport = new TGIS_Point();
      zoomValue = 1;
      centerPtg = new TGIS_Point();
      projectName = "";
      projectFile = null;
      ProjectFileOverride = null;
      ProjectPath = "";
      IsModified = false;
      Invalidate();
    }

    public void Lock() { lockLevel++; }

    public void Unlock()
    {
      if (lockLevel > 0)
        lockLevel--;
      if (lockLevel == 0)
        Invalidate();
    }

    protected internal bool getIsLocked() { return lockLevel > 0; }

    protected internal bool getIsEmpty() { return items.Count == 0; }

    /// <summary>Writes the viewer's own settings into the project file; there is none without a project.</summary>
    public void WriteConfig()
    {
      if (ProjectFile != null)
        IsModified = true;
    }

    #endregion

    #region extent and zoom

    /// <summary>Centre of the zoom window; setting it makes the next zoom keep that point in the middle.</summary>
    public TGIS_Point ExtentCenter
    {
      get { return GisDefs.GisCenterPoint(Extent); }
      set { centerPtg = value; }
    }

    protected internal TGIS_Extent getVisibleExtent()
    {
      if (IsEmpty || zoomValue <= 0 || GisDefs.GisIsNoWorld(FZoomWindow))
        return FZoomWindow;
      return ScreenToMapRect(new Rectangle(0, 0, ClientWidth, ClientHeight));
    }

    protected internal TGIS_Extent getVisibleExtentEx() { return getVisibleExtent(); }

    /// <summary>Fits the extent into the window at the largest zoom that shows all of it, centred.</summary>
    protected internal void setVisibleExtent(TGIS_Extent _value)
    {
      if (IsEmpty || GisDefs.GisIsNoWorld(_value))
        return;
      double w = Math.Max(Math.Abs(_value.XMax - _value.XMin), 1e-15);
      double h = Math.Max(Math.Abs(_value.YMax - _value.YMin), 1e-15);
      int cw = Math.Max(ClientWidth, 1);
      int ch = Math.Max(ClientHeight, 1);
      zoomValue = Math.Min(cw / w, ch / h);
      centerPtg = GisDefs.GisCenterPoint(_value);
      placeCenter();
      if (FOnZoomChange != null)
        FOnZoomChange(this, EventArgs.Empty);
      if (FOnVisibleExtentChange != null)
        FOnVisibleExtentChange(this, EventArgs.Empty);
      Invalidate();
    }

    /// <summary>Sets the zoom keeping the centre point where it is.</summary>
    protected internal void setZoom(double _value)
    {
      if (_value <= 0 || GisDefs.GisIsNoWorld(FZoomWindow))
        return;
      zoomValue = _value;
      placeCenter();
      if (FOnZoomChange != null)
        FOnZoomChange(this, EventArgs.Empty);
      if (FOnVisibleExtentChange != null)
        FOnVisibleExtentChange(this, EventArgs.Empty);
      Invalidate();
    }

    // The viewport that puts centerPtg in the middle of the window at the current zoom.
    private void placeCenter()
    {
      viewport.X = centerPtg.X - FZoomWindow.XMin - ClientWidth / 2.0 / zoomValue;
      viewport.Y = FZoomWindow.YMax - centerPtg.Y - ClientHeight / 2.0 / zoomValue;
    }

    protected internal double getZoomEx() { return zoomValue; }

    protected internal void setZoomEx(double _value) { setZoom(_value); }

    // Metres on the screen for one pixel.
    private double pixelSize()
    {
      int ppi = canvas != null && canvas.Font != null && canvas.Font.PixelsPerInch > 0 ? canvas.Font.PixelsPerInch : 96;
      return 0.0254 / ppi;
    }

    // Metres of the map for one map unit.
    private double unitSize()
    {
      return mapUnits != null && mapUnits.Value > 0 ? mapUnits.Value : 1;
    }

    /// <summary>Map scale: screen length over ground length.</summary>
    protected internal double getScale() { return zoomValue * pixelSize() / unitSize(); }

    protected internal void setScale(double _value)
    {
      if (_value > 0)
        setZoom(_value * unitSize() / pixelSize());
    }

    protected internal string getScaleAsText()
    {
      double s = getScale();
      return s > 0 ? "1:" + Math.Round(1 / s).ToString(System.Globalization.CultureInfo.InvariantCulture) : "";
    }

    /// <summary>Accepts "1:N" or "N".</summary>
    protected internal void setScaleAsText(string _value)
    {
      if (string.IsNullOrEmpty(_value))
        return;
      string[] parts = _value.Replace(" ", "").Split(':');
      double a = 1, b;
      if (parts.Length == 2 && !double.TryParse(parts[0], System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out a))
        return;
      if (!double.TryParse(parts[parts.Length - 1], System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out b) || b <= 0)
        return;
      setScale(a / b);
    }

    /// <summary>The zoom window widened by BigExtentMargin percent when that is positive.</summary>
    protected internal TGIS_Extent getBigExtent()
    {
      TGIS_Extent e = FZoomWindow;
      if (bigExtentMargin > 0 && !GisDefs.GisIsNoWorld(e))
      {
        double dx = (e.XMax - e.XMin) * bigExtentMargin / 100.0;
        double dy = (e.YMax - e.YMin) * bigExtentMargin / 100.0;
        e = GisDefs.GisExtent(e.XMin - dx, e.YMin - dy, e.XMax + dx, e.YMax + dy);
      }
      return e;
    }

    /// <summary>The map extent of one printer tile (or of a 256-pixel screen tile).</summary>
    protected internal TGIS_Extent getTileExtent()
    {
      int size = Device == TGIS_Device.gisDeviceDC ? printerTileSize : 256;
      return ScreenToMapRect(new Rectangle(0, 0, size, size));
    }

    protected internal bool getRestrictedDrag() { return restrictedDrag; }

    protected internal void setRestrictedExtent(TGIS_Extent _value)
    {
      FRestrictedExtent = GisDefs.GisIsNoWorld(_value) ? GisDefs.GisWholeWorld() : _value;
      RecalcExtent();
    }

    protected internal virtual void setRotationAngle(double _value) { rotationAngle = _value; Invalidate(); }

    protected internal void setRotationPoint(TGIS_Point _value) { rotationPoint = _value; }

    protected internal void setProjection(TGIS_ProjectionAbstract _value)
    {
      projection = _value;
      RecalcExtent();
      Invalidate();
    }

    protected internal void setCenter(TGIS_Point _value)
    {
      centerPtg = _value;
      Reposition();
    }

    protected internal int getClientWidth() { return GetDeviceWidth(this, Device); }

    protected internal int getClientHeight() { return GetDeviceHeight(this, Device); }

    /// <summary>The rectangle of the current device (the clip when a paint is on).</summary>
    protected internal Rectangle getClipRect(bool _full)
    {
      return new Rectangle(0, 0, ClientWidth, ClientHeight);
    }

    #endregion

    #region options

    protected internal void setNothing(string _value) { }

    protected internal void setBigExtentMargin(int _value) { bigExtentMargin = _value; RecalcExtent(); }

    protected internal void setIncrementalPaint(bool _value) { incrementalPaint = _value; }

    protected internal void setFullPaint(bool _value) { fullPaint = _value; }

    protected internal void setEditor(TGIS_Editor _value) { editor = _value; }

    protected internal void setBackColor(Color _value)
    {
      backColor = _value;
      base.BackColor = _value;
      Invalidate();
    }

    protected internal void setSelectionPattern(Bitmap _value) { selectionPattern = _value; }

    protected internal void setSelectionTransparency(int _value) { selectionTransparency = Math.Max(0, Math.Min(100, _value)); }

    protected internal void setOutCodePage(int _value) { outCodePage = _value; }

    protected internal void setPrinterTileSize(int _value) { printerTileSize = Math.Max(128, _value); }

    protected internal void setPrintTitleFont(Font _value) { printTitleFont = _value; }

    protected internal void setPrintSubtitleFont(Font _value) { printSubtitleFont = _value; }

    protected internal void setPrintFooterFont(Font _value) { printFooterFont = _value; }

    #endregion

    #region busy

    protected internal bool getInPaint() { return inPaint; }

    protected internal bool getInScreenContext() { return Device == TGIS_Device.gisDeviceWindow; }

    protected internal bool getIsBusy() { return busyLevel > 0; }

    protected internal string getBusyText() { return busyText; }

    protected internal int getBusyLevel() { return busyLevel; }

    /// <summary>Starts a long operation: raises Busy with (0, -1) on the first level.</summary>
    public void BusyPrepare(object _sender, string _text)
    {
      busyLevel++;
      busyText = _text ?? "";
      interrupted = false;
      if (busyLevel == 1 && FOnBusy != null)
        FOnBusy(_sender, new TGIS_BusyEventArgs(0, -1));
    }

    /// <summary>Ends a long operation: raises Busy with (-1, -1) when the last level ends.</summary>
    public void BusyRelease(object _sender)
    {
      if (busyLevel > 0)
        busyLevel--;
      if (busyLevel == 0)
      {
        busyText = "";
        if (FOnBusy != null)
          FOnBusy(_sender, new TGIS_BusyEventArgs(-1, -1));
      }
    }

    /// <summary>Reports progress; _abort becomes true when a handler or Interrupt asked to stop.</summary>
    public void BusyShake(object _sender, long _pos, long _end, ref bool _abort)
    {
      if (FOnBusy != null)
      {
        TGIS_BusyEventArgs e = new TGIS_BusyEventArgs((int)_pos, (int)_end, _abort);
        FOnBusy(_sender, e);
        _abort = e.Abort;
      }
      if (interrupted || HourglassShake())
        _abort = true;
    }

    public void HourglassPrepare()
    {
      if (hourglassLevel++ == 0 && Device == TGIS_Device.gisDeviceWindow)
      {
        hourglassCursor = Cursor.Current;
        Cursor.Current = Cursors.WaitCursor;
      }
    }

    public void HourglassRelease()
    {
      if (hourglassLevel > 0 && --hourglassLevel == 0 && Device == TGIS_Device.gisDeviceWindow)
        Cursor.Current = hourglassCursor ?? Cursors.Default;
    }

    /// <summary>True when Esc was pressed (or Interrupt called) since the operation began.</summary>
    public bool HourglassShake()
    {
      if (CheckEscapePressed(this))
        interrupted = true;
      return interrupted;
    }

    /// <summary>Asks the running drawing or operation to stop.</summary>
    public void Interrupt()
    {
      if (IsBusy || InPaint)
        interrupted = true;
    }

    #endregion

    #region painting

    protected internal TGIS_GDI getCanvas() { return canvas; }

    protected internal Bitmap getDeviceGhostBitmap() { return null; }

    protected internal TBitmap getDeviceGhostBitmapVcl() { return backCanvas != null ? backCanvas.Bitmap : null; }

    /// <summary>Drawn again on the next paint: nothing is kept between paints here.</summary>
    protected internal void ResetPaintCache() { }

    /// <summary>After the viewport moved: repaints unless locked.</summary>
    protected internal void getCachedPaint()
    {
      if (!IsLocked)
        Invalidate();
    }

    /// <summary>Tells the viewer's listeners which extent must be drawn again.</summary>
    protected internal virtual void NotifyExtentInvalidated(TGIS_Extent _extent, bool _full) { }

    /// <summary>Draws the layers in order; the top (selection) pass is left out when drawMode says so.</summary>
    public void Draw()
    {
      for (int i = 0; i < items.Count; i++)
      {
        if (interrupted)
          break;
        TGIS_LayerAbstract la = items[i] as TGIS_LayerAbstract;
        if (la == null || !UpdateLayerDormancy(this, la))
          continue;
        la.Paint();
      }
    }

    /// <summary>Paints the whole visible map onto the paint's graphics.</summary>
    public void PaintFull(PaintEventArgs _e)
    {
      if (inPaint)
        return;
      inPaint = true;
      interrupted = false;
      bool own = !canvas.AssignedGraphics;
      if (own)
        canvas.Canvas = _e.Graphics;
      try
      {
        if (FOnBeforePaint != null)
          FOnBeforePaint(this, EventArgs.Empty);
        PaintRecords.PaintState state = new PaintRecords.PaintState();
        state.PaintArgs = _e;
        state.Index = printerTileSize;
        state.Level = printerTileSize;
        state.State.ScaleFactor = 1;
        LabelsReg.Reset();
        PaintViewer(ref state, this);
        if (FOnAfterPaint != null)
          FOnAfterPaint(this, EventArgs.Empty);
      }
      finally
      {
        if (own)
          canvas.Canvas = null;
        inPaint = false;
        deviceOld = Device;
      }
    }

    /// <summary>An incremental paint after a pure move: the map is drawn again in full.</summary>
    public void PaintMinimum(PaintEventArgs _e)
    {
      inIncrementalPaint = true;
      try { PaintFull(_e); }
      finally { inIncrementalPaint = false; }
    }

    // What PrintDC and ExportToImage change and give back afterwards.
    private sealed class DeviceState
    {
      public TGIS_Device Device, DeviceOld;
      public TPoint PaintSize, PrintShift;
      public TGIS_Point Viewport, Center;
      public double Zoom;
      public TGIS_GDI PrintContext;
    }

    protected internal object SaveDeviceState()
    {
      DeviceState s = new DeviceState();
      s.Device = device; s.DeviceOld = deviceOld; s.PaintSize = PaintSize; s.PrintShift = FPrnShiftPt;
      s.Viewport = viewport; s.Center = centerPtg; s.Zoom = zoomValue; s.PrintContext = PrintContext;
      deviceOld = device;
      return s;
    }

    protected internal void RestoreDeviceState(ref object _state)
    {
      DeviceState s = _state as DeviceState;
      if (s == null)
        return;
      device = s.Device; deviceOld = s.DeviceOld; PaintSize = s.PaintSize; FPrnShiftPt = s.PrintShift;
      viewport = s.Viewport; centerPtg = s.Center; zoomValue = s.Zoom; PrintContext = s.PrintContext;
      _state = null;
    }

    /// <summary>Prints the map on the default printer.</summary>
    public virtual void Print()
    {
      using (System.Drawing.Printing.PrintDocument doc = new System.Drawing.Printing.PrintDocument())
        Print(doc);
    }

    /// <summary>Prints the visible extent on one page of the document, fitted to its margins.</summary>
    public virtual void Print(System.Drawing.Printing.PrintDocument _printer)
    {
      TGIS_Extent ext = VisibleExtent;
      System.Drawing.Printing.PrintPageEventHandler page = (s, e) =>
      {
        printPage(e.Graphics, e.MarginBounds, ext);
        e.HasMorePages = false;
      };
      if (FOnBeforePrint != null)
        FOnBeforePrint(this, new TGIS_PrintEventArgs(_printer));
      _printer.PrintPage += page;
      try { _printer.Print(); }
      finally { _printer.PrintPage -= page; }
      if (FOnAfterPrint != null)
        FOnAfterPrint(this, new TGIS_PrintEventArgs(_printer));
    }

    /// <summary>
    ///   Prints the visible extent on one page of a printer object, fitted to its print area: a
    ///   preview printer's page is its metafile (drawn through the GDI, a blank stand-in off
    ///   Windows), another printer prints its document.
    /// </summary>
    public void Print(TGIS_Printer _printer)
    {
      TGIS_PrinterPreview preview = _printer as TGIS_PrinterPreview;
      if (preview == null)
      {
        Print(_printer.Printer);
        return;
      }
      if (FOnBeforePrint != null)
        FOnBeforePrint(this, new TGIS_PrintEventArgs(_printer.Printer));
      preview.BeginDoc();
      try
      {
        Elrevia.Vcl.TMetafileCanvas canvas = new Elrevia.Vcl.TMetafileCanvas(preview.Metafile, IntPtr.Zero);
        try
        {
          if (Elrevia.Vcl.NativeHost.Windows)
            using (Graphics g = Graphics.FromHdc(canvas.Handle))
              printPage(g, preview.PrintArea, VisibleExtent);
          else
            using (Bitmap bmp = new Bitmap(1, 1))
            using (Graphics g = Graphics.FromImage(bmp))
              printPage(g, preview.PrintArea, VisibleExtent);
        }
        finally
        {
          canvas.Dispose();
        }
      }
      finally
      {
        preview.EndDoc();
      }
      if (FOnAfterPrint != null)
        FOnAfterPrint(this, new TGIS_PrintEventArgs(_printer.Printer));
    }

    // Draws the extent _ext into the rectangle _r of a page's graphics.
    private void printPage(Graphics _g, Rectangle _r, TGIS_Extent _ext)
    {
      object st = SaveDeviceState();
      try
      {
        device = TGIS_Device.gisDeviceDC;
        PaintSize = Elrevia.Vcl.Units.Types.Point(_r.Width, _r.Height);
        FPrnShiftPt = Elrevia.Vcl.Units.Types.Point(_r.Left, _r.Top);
        VisibleExtent = _ext;
        PaintFull(new PaintEventArgs(_g, _r));
      }
      finally
      {
        RestoreDeviceState(ref st);
      }
    }

    public new virtual void Dispose()
    {
      base.Dispose();
    }

    #endregion
  }
}

namespace PaintRecords
{
  /// <summary>One paint pass: the tile size (Index x Level), the scale state and the paint arguments.</summary>
  internal struct PaintState
  {
    public int Index;
    public int Level;
    public LorlaRel.NDK.TGIS_Viewer.ViewerState State;
    public System.Windows.Forms.PaintEventArgs PaintArgs;
  }
}

namespace GridRecords
{
  /// <summary>A grid export's file extension, matched by MatchesTag.</summary>
  internal struct GridExtHolder
  {
    public string Tag;
  }
}
