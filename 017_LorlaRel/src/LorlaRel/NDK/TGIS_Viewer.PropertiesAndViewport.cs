using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Runtime.CompilerServices;
using Elrevia.Delphi;
using Elrevia.Delphi.System;
using Elrevia.Delphi.Consts;
using Elrevia.Vcl;
using System.Windows.Forms;
using Elrevia.Vcl.Design.DesignIntf;
using Elrevia.Vcl.Design.DesignEditors;
using LorlaRel.NDK;
namespace LorlaRel.NDK
{
    #region TGIS_Viewer

    /// <summary>
    ///   Class responsible for displaying the map.
    /// </summary>
    public partial class TGIS_Viewer : TGIS_BaseControl
    {
        /// <summary>
        ///   True if the viewer is painting.
        /// </summary>
        [Browsable(false)]
        public bool InPaint {
          get {
            return getInPaint() ;
          }
        }
        /// <summary>
        ///   True if the viewer is drawing in a screen context.
        /// </summary>
        [Browsable(false)]
        public bool InScreenContext {
          get {
            return getInScreenContext() ;
          }
        }
        /// <summary>
        ///   True if the viewer is busy.
        /// </summary>
        [Browsable(false)]
        public bool IsBusy {
          get {
            return getIsBusy() ;
          }
        }
        /// <summary>
        ///   Text describing the current busy state.
        /// </summary>
        [Browsable(false)]
        public string BusyText {
          get {
            return getBusyText() ;
          }
        }
        /// <summary>
        ///   Current busy level.
        /// </summary>
        [Browsable(false)]
        public int BusyLevel {
          get {
            return getBusyLevel() ;
          }
        }
        /// <summary>
        ///   True if the viewer is empty.
        /// </summary>
        [Browsable(false)]
        public bool IsEmpty {
          get {
            return getIsEmpty() ;
          }
        }
        /// <summary>
        ///   Container for all layers and queries.
        /// </summary>
        [Browsable(false)]
        public TObjectList Items {
          get {
            return items ;
          }
        }
        /// <summary>
        ///  True if away of viewer container is locked.
        /// </summary>
        [Browsable(false)]
        public bool IsLocked {
          get {
            return getIsLocked() ;
          }
        }
        /// <summary>
        /// True if incremental paint is in progress.
        /// </summary>
        [Browsable(false), DefaultValue(false)]
        public bool InIncrementalPaint {
          get {
            return inIncrementalPaint ;
          }
        }
        /// <summary>
        ///   True if InDirectPaint? has been setted to true.
        /// </summary>
        [Browsable(false)]
        public bool InDirectPaint {
          get {
            return inDirectPaint ;
          }
        }
        /// <summary>
        /// Chart label precalculated width.
        /// </summary>
        [Browsable(false)]
        public int ChartLabelCache {
          get {
            return chartLabelCache ;
          }
        }
        /// <summary>
        /// Current drawing mode.
        /// </summary>
        [Browsable(false)]
        public TGIS_DrawMode DrawMode {
          get {
            return drawMode2 ;
          }
        }
        /// <summary>
        ///   Canvas to draw.
        /// </summary>
        [Browsable(false)]
        public TGIS_GDI Canvas {
          get {
            return getCanvas();
          }
        }
        /// <summary>
        ///   Output device type (window, bitmap or printer).
        /// </summary>
        [Browsable(false)]
        public TGIS_Device Device {
          get {
            return device ;
          }
          // Only device is written here. deviceOld is not updated by this setter.
          set {
            device = value ;
          }
        }
        /// <summary>
        ///   Previous output device type (window, bitmap or printer).
        /// </summary>
        [Browsable(false)]
        public TGIS_Device DeviceOld {
          get {
            return deviceOld ;
          }
        }
        /// <summary>
        /// A copy of last Device=gisDeviceWindow paintings without selected
        /// layers.
        /// </summary>
        [Browsable(false)]
        public Bitmap DeviceGhost {
          get {
            return getDeviceGhostBitmap();
          }
        }
        /// <summary>
        ///   Project file name used for loading GIS layers.
        /// </summary>
        [Browsable(false)]
        public string ProjectName {
          get {
            return projectName ;
          }
        }
        /// <summary>
        ///   ini project driver (nil if no project was loaded).
        /// </summary>
        [Browsable(false)]
        public TGIS_IniProject ProjectFile {
          get {
            // SaveProjectAs writes through the project file it sets as the override.
            return ProjectFileOverride ?? projectFile ;
          }
        }
        /// <summary>
        /// Viewer Zoom extent (in viewer metrics, not as screen metric!).
        /// </summary>
        [Browsable(false)]
        public TGIS_Extent Extent {
          // ScreenToMapEx and MapToScreenRect read the same FZoomWindow directly. MoveViewport
          // measures its bounds from its XMin and YMin.
          get {
            return FZoomWindow ;
          }
        }
        /// <summary>
        /// Viewer's Zoom extent (in viewer metrics, not as screen metric!)
        /// with margin; value can increased with BigExtentMargin, valid only
        /// if RestrictedDrag is true.
        /// </summary>
        [Browsable(false)]
        public TGIS_Extent BigExtent {
          get {
            return getBigExtent();
          }
        }
        /// <summary>
        ///   Viewer restricted Zoom extent if RestrictedDrag=true.
        /// </summary>
        [Browsable(false)]
        public TGIS_Extent RestrictedExtent {
          get {
            return FRestrictedExtent ;
          }
          set {
            setRestrictedExtent( value );
          }
        }
        /// <summary>
        ///   Current viewer rotation angle. Reading in degrees, setting in
        ///   radians.
        /// </summary>
        [Browsable(false), DefaultValue((byte)0)]
        public double RotationAngle {
          get {
            return rotationAngle ;
          }
          set {
            setRotationAngle( value );
          }
        }
        /// <summary>
        ///   Current rotation point.
        /// </summary>
        [Browsable(false)]
        public TGIS_Point RotationPoint {
          get {
            return rotationPoint ;
          }
          set {
            setRotationPoint( value );
          }
        }
        /// <summary>
        ///   Default viewer units (map units and viewer units - the same).
        /// </summary>
        [Browsable(false)]
        public TGIS_Units Units {
          get {
            return mapUnits ;
          }
        }
        /// <summary>
        ///   Visible window extent (in viewer metrics, not as screen metric!).
        /// </summary>
        [Browsable(false)]
        public TGIS_Extent VisibleExtent {
          get {
            return getVisibleExtent();
          }
          set {
            setVisibleExtent( value );
          }
        }
        /// <summary>
        /// Proper physical tile extent in metric units, depending of
        /// printer tile size (PrinterTileSize) and defaults for a screen
        /// resolution otherwise.
        /// </summary>
        [Browsable(false)]
        public TGIS_Extent TileExtent {
          get {
            return getTileExtent();
          }
        }
        /// <summary>
        ///   Current viewer projection.
        /// </summary>
        [Browsable(false)]
        public TGIS_ProjectionAbstract Projection {
          get {
            return projection ;
          }
          set {
            setProjection( value );
          }
        }
        /// <summary>
        ///   North-West corner of visible window in viewer metrics (not as
        ///   screen metrics!)
        /// </summary>
        [Browsable(false)]
        public TGIS_Point Viewport {
          // The setter writes the field only, with no RestrictedDrag bounds and no repaint, unlike
          // MoveViewport and SetViewport.
          get {
            return viewport ;
          }
          set {
            viewport = value;
          }
        }
        /// <summary>
        ///   Point of offseted viewport which is a top left corner of the
        ///   viewer.
        /// </summary>
        [Browsable(false)]
        public Point ViewportOffset {
          get {
            return viewportOffset ;
          }
          set {
            viewportOffset = value;
          }
        }
        /// <summary>
        ///   Centre of visible window in viewer metrics.
        /// </summary>
        [Browsable(false)]
        public TGIS_Point Center {
          get {
            return centerPtg ;
          }
          // Center and CenterPtg read the same field. Only Center's setter goes through setCenter.
          set {
            setCenter( value );
          }
        }
        /// <summary>
        /// Centre of visible window in viewer metrics.
        /// </summary>
        [Browsable(false)]
        public TGIS_Point CenterPtg {
          get {
            return centerPtg;
          }
          set {
            centerPtg = value;
          }
        }
        /// <summary>
        ///   Ratio of screen metrics to viewer metrics.
        /// </summary>
        [Browsable(false), DefaultValue(1.0031415926535898)]
        public double Zoom {
          get {
            return zoomValue ;
          }
          set {
            setZoom( value );
          }
        }
        /// <summary>
        ///   Ratio of screen metrics to viewer metrics.
        /// </summary>
        [Browsable(false)]
        public double ZoomEx {
          get {
            return getZoomEx();
          }
          set {
            setZoomEx( value );
          }
        }
        /// <summary>
        ///  Raw scale (without neither zoom nor ppi correction). Setting works
        ///  only for non-Geographical viewers and leaves rotation unchanged.
        /// </summary>
        [Browsable(false)]
        public double ScaleAsFloat {
          get {
            return getScale();
          }
          set {
            setScale( value );
          }
        }
        /// <summary>
        /// Exact scale as text expected by user. Setting works
        /// only for non-Geographical viewers and leaves rotation unchanged.
        /// </summary>
        [Browsable(false)]
        public string ScaleAsText {
          get {
            return getScaleAsText();
          }
          set {
            setScaleAsText( value );
          }
        }
        /// <summary>
        ///   Device width.
        /// </summary>
        [Browsable(false)]
        public int ClientWidth
        {
          get
          {
            return getClientWidth();
          }
        }
        /// <summary>
        ///   Device height.
        /// </summary>
        [Browsable(false)]
        public int ClientHeight
        {
          get
          {
            return getClientHeight();
          }
        }
        /// <summary>
        ///   Device characters set (the same as FontCharset but enum type).
        /// </summary>
        [Browsable(false)]
        public byte GdiCharset
        {
          get
          {
            return gdiCharset;
          }
        }
        /// <summary>
        ///   Shift values used in printing.
        /// </summary>
        [Browsable(false)]
        public TPoint PrintShiftPt
        {
          get
          {
            return FPrnShiftPt ;
          }
        }
        protected internal TBitmap DeviceGhostVcl {
          get {
            return getDeviceGhostBitmapVcl();
          }
        }
        [Browsable(true)]
        public string Copyright {
          get {
            return copyright ;
          }
          set {
            setNothing( value );
          }
        }
        [Browsable(true), DefaultValue(true)]
        public bool InterruptByEsc {
          get {
            return interruptByEsc ;
          }
          set {
            interruptByEsc = value ;
          }
        }
        [Browsable(true), DefaultValue((short)(-10))]
        public int BigExtentMargin {
          get {
            return bigExtentMargin ;
          }
          set {
            setBigExtentMargin( value );
          }
        }
        [Browsable(true), DefaultValue(true)]
        public bool RestrictedDrag {
          // MoveViewport reads this getter, not the restrictedDrag field written by the setter.
          get {
            return getRestrictedDrag();
          }
          set {
            restrictedDrag = value ;
          }
        }
        [Browsable(true), DefaultValue(true)]
        public bool CachedPaint {
          get {
            return cachedPaint ;
          }
          set {
            cachedPaint = value ;
          }
        }
        [Browsable(true), DefaultValue(false)]
        public bool OldCachedPaint {
          get {
            return oldCachedPaint ;
          }
          set {
            oldCachedPaint = value ;
          }
        }
        [Browsable(true), DefaultValue(true)]
        public bool IncrementalPaint {
          get {
            return incrementalPaint ;
          }
          set {
            setIncrementalPaint( value );
          }
        }
        [Browsable(true)]
        public bool FullPaint {
          get {
            return fullPaint ;
          }
          set {
            setFullPaint( value );
          }
        }
        [Browsable(true)]
        public TGIS_Editor Editor {
          get {
            return editor ;
          }
          set {
            setEditor( value );
          }
        }
        [Browsable(true)]
        public new Color BackColor {
          get {
            return backColor ;
          }
          set {
            setBackColor( value );
          }
        }
        [Browsable(true), DefaultValue((byte)100)]
        public int SelectionWidth {
          get {
            return selectionWidth ;
          }
          set {
            selectionWidth = value ;
          }
        }
        [Browsable(true), DefaultValue(false)]
        public bool SelectionOutlineOnly {
          get {
            return selectionOutlineOnly ;
          }
          set {
            selectionOutlineOnly = value ;
          }
        }
        [Browsable(true)]
        public Bitmap SelectionPattern {
          get {
            return selectionPattern ;
          }
          set {
            setSelectionPattern( value );
          }
        }
        [Browsable(true)]
        public Color SelectionColor {
          get {
            return selectionColor ;
          }
          set {
            selectionColor = value ;
          }
        }
        [Browsable(true), DefaultValue((byte)100)]
        public int SelectionTransparency {
          get {
            return selectionTransparency ;
          }
          set {
            setSelectionTransparency( value );
          }
        }
        [Browsable(true), DefaultValue((byte)0)]
        public int CodePage {
          get {
            return codePage ;
          }
          set {
            codePage = value ;
          }
        }
        [Browsable(true), DefaultValue((byte)0)]
        public int OutCodePage {
          get {
            return outCodePage ;
          }
          set {
            setOutCodePage( value );
          }
        }
        [Browsable(true), DefaultValue(false)]
        public bool UseRTree {
          get {
            return useRTree ;
          }
          set {
            useRTree = value ;
          }
        }
        [Browsable(true)]
        public int PrinterTileSize {
          get {
            return printerTileSize ;
          }
          set {
            setPrinterTileSize( value );
          }
        }
        [Browsable(true), DefaultValue(false)]
        public bool PrinterModeDraft {
          get {
            return printerModeDraft ;
          }
          set {
            printerModeDraft = value ;
          }
        }
        [Browsable(true)]
        public bool PrinterModeForceBitmap {
          get {
            return printerModeForceBitmap ;
          }
          set {
            printerModeForceBitmap = value ;
          }
        }
        [Browsable(true)]
        public string PrintTitle {
          get {
            return printTitle ;
          }
          set {
            printTitle = value ;
          }
        }
        [Browsable(true)]
        public string PrintSubtitle {
          get {
            return printSubtitle ;
          }
          set {
            printSubtitle = value ;
          }
        }
        [Browsable(true)]
        public string PrintFooter {
          get {
            return printFooter ;
          }
          set {
            printFooter = value ;
          }
        }
        [Browsable(true)]
        public Font PrintTitleFont {
          get {
            return printTitleFont ;
          }
          set {
            setPrintTitleFont( value );
          }
        }
        [Browsable(true)]
        public Color PrintTitleFontColor {
          get {
            return printTitleFontColor ;
          }
          set {
            printTitleFontColor = value ;
          }
        }
        [Browsable(true)]
        public Font PrintSubtitleFont {
          get {
            return printSubtitleFont ;
          }
          set {
            setPrintSubtitleFont( value );
          }
        }
        [Browsable(true)]
        public Color PrintSubtitleFontColor {
          get {
            return printSubtitleFontColor ;
          }
          set {
            printSubtitleFontColor = value ;
          }
        }
        [Browsable(true)]
        public Font PrintFooterFont {
          get {
            return printFooterFont ;
          }
          set {
            setPrintFooterFont( value );
          }
        }
        [Browsable(true)]
        public Color PrintFooterFontColor {
          get {
            return printFooterFontColor ;
          }
          set {
            printFooterFontColor = value ;
          }
        }
        /// <summary>
        /// Synchronized accessors lock the viewer instance, so handlers added or removed from
        /// different threads are not lost.
        /// </summary>
        public event EventHandler ExtentChange {
          [MethodImpl(MethodImplOptions.Synchronized)]
          add {
            FOnExtentChange += value ;
          }
          [MethodImpl(MethodImplOptions.Synchronized)]
          remove {
            FOnExtentChange -= value ;
          }
        }
        public event EventHandler ZoomChange {
          [MethodImpl(MethodImplOptions.Synchronized)]
          add {
            FOnZoomChange += value ;
          }
          [MethodImpl(MethodImplOptions.Synchronized)]
          remove {
            FOnZoomChange -= value ;
          }
        }
        public event EventHandler VisibleExtentChange {
          [MethodImpl(MethodImplOptions.Synchronized)]
          add {
            FOnVisibleExtentChange += value ;
          }
          [MethodImpl(MethodImplOptions.Synchronized)]
          remove {
            FOnVisibleExtentChange -= value ;
          }
        }
        public event EventHandler BeforePaint {
          [MethodImpl(MethodImplOptions.Synchronized)]
          add {
            FOnBeforePaint += value ;
          }
          [MethodImpl(MethodImplOptions.Synchronized)]
          remove {
            FOnBeforePaint -= value ;
          }
        }
        public event EventHandler AfterPaint {
          [MethodImpl(MethodImplOptions.Synchronized)]
          add {
            FOnAfterPaint += value ;
          }
          [MethodImpl(MethodImplOptions.Synchronized)]
          remove {
            FOnAfterPaint -= value ;
          }
        }
        public new event PaintEventHandler Paint {
          [MethodImpl(MethodImplOptions.Synchronized)]
          add {
            FOnPaint += value ;
          }
          [MethodImpl(MethodImplOptions.Synchronized)]
          remove {
            FOnPaint -= value ;
          }
        }
        public event TGIS_PrintEvent BeforePrint {
          [MethodImpl(MethodImplOptions.Synchronized)]
          add {
            FOnBeforePrint += value ;
          }
          [MethodImpl(MethodImplOptions.Synchronized)]
          remove {
            FOnBeforePrint -= value ;
          }
        }
        public event TGIS_PrintEvent AfterPrint {
          [MethodImpl(MethodImplOptions.Synchronized)]
          add {
            FOnAfterPrint += value ;
          }
          [MethodImpl(MethodImplOptions.Synchronized)]
          remove {
            FOnAfterPrint -= value ;
          }
        }
        public event TGIS_PrintPageEvent PrintPage {
          [MethodImpl(MethodImplOptions.Synchronized)]
          add {
            FOnPrintPage += value ;
          }
          [MethodImpl(MethodImplOptions.Synchronized)]
          remove {
            FOnPrintPage -= value ;
          }
        }
        public event TGIS_BusyEvent Busy {
          [MethodImpl(MethodImplOptions.Synchronized)]
          add {
            FOnBusy += value ;
          }
          [MethodImpl(MethodImplOptions.Synchronized)]
          remove {
            FOnBusy -= value ;
          }
        }
        public event TGIS_LayerEvent LayerAdd {
          [MethodImpl(MethodImplOptions.Synchronized)]
          add {
            FOnLayerAdd += value ;
          }
          [MethodImpl(MethodImplOptions.Synchronized)]
          remove {
            FOnLayerAdd -= value ;
          }
        }
        public event TGIS_LayerEvent LayerDelete {
          [MethodImpl(MethodImplOptions.Synchronized)]
          add {
            FOnLayerDelete += value ;
          }
          [MethodImpl(MethodImplOptions.Synchronized)]
          remove {
            FOnLayerDelete -= value ;
          }
        }
        /// <summary>
        ///   Translators to convert screen viewer coordinates to map coordinates.
        /// </summary>
        /// <param name="_pt">
        ///   point in screen coordinates
        /// </param>
        /// <returns>
        ///   point in map coordinates
        /// </returns>
        public TGIS_Point ScreenToMapEx(TGIS_Point _pt)
        {
          TGIS_Point Result = new TGIS_Point();
          // A zero or negative zoom would divide by zero or mirror the result below, so the
          // conversion is cancelled. Abort raises the silent EAbort exception, which unwinds the
          // caller instead of handing it a point.
          if ( zoomValue <= 0 )
          {
            Result = LorlaRel.NDK.Units.GisDefs.GisPoint(0, 0);
            Elrevia.Vcl.Units.SysUtils.Abort();
            return Result;
          }

          // The screen offsets (viewport offset, then print shift) are removed, the pixels are
          // scaled to map units, and the viewport shift is added from the zoom window's left edge.
          // With XMin 100, viewport.X 10, zero offsets and zoom 2, screen X 40 maps to 100 + 40/2
          // + 10 = 130.
          Result.X = (FZoomWindow.XMin) + ( ( _pt.X - viewportOffset.X - FPrnShiftPt.X)/(zoomValue ) + (viewport.X)) ;
          // Screen Y grows downward while map Y grows upward, so the distance is taken down from
          // YMax. With YMax 500, viewport.Y 5 and zoom 2, screen Y 40 maps to 500 - (20 + 5) =
          // 475.
          Result.Y = (FZoomWindow.YMax) - ( ( _pt.Y - viewportOffset.Y - FPrnShiftPt.Y)/(zoomValue ) + (viewport.Y)) ;
          return Result;
        }
        /// <summary>
        ///   Translators to convert map coordinates to viewer screen coordinates.
        /// </summary>
        /// <param name="_rct">
        ///   point in map coordinates
        /// </param>
        /// <returns>
        ///   point in screen coordinates
        /// </returns>
        public Rectangle MapToScreenRect(TGIS_Extent _rct)
        {
          Rectangle Result;
          // Zoom returns zoomValue, so this is the same guard as in ScreenToMapEx.
          if (Zoom <= 0) {
            Result = LorlaRel.NDK.Units.GisDefs.ConvertRect( 0, 0, 0, 0 );
            Elrevia.Vcl.Units.SysUtils.Abort();
            return Result;
          }

          // This is the inverse of ScreenToMapEx, with each edge rounded to whole pixels. YMax
          // gives the top and YMin the bottom because the Y axis is flipped. With the numbers
          // above, XMin 130 gives (130 - 100 - 10) * 2 = 40. Math.Round rounds halves to even, so
          // 2.5 becomes 2 and 3.5 becomes 4.
          Result = LorlaRel.NDK.Units.GisDefs.ConvertRect(
            (int ) Math.Round( ( _rct.XMin - (FZoomWindow.XMin) - (viewport.X) )*(zoomValue )) + viewportOffset.X + FPrnShiftPt.X,
            (int ) Math.Round( ( (FZoomWindow.YMax) - _rct.YMax - (viewport.Y) )*(zoomValue )) + viewportOffset.Y + FPrnShiftPt.Y,
            (int ) Math.Round( ( _rct.XMax - (FZoomWindow.XMin) - (viewport.X) )*(zoomValue )) + viewportOffset.X + FPrnShiftPt.X,
            (int ) Math.Round( ( (FZoomWindow.YMax) - _rct.YMin - (viewport.Y) )*(zoomValue )) + viewportOffset.Y + FPrnShiftPt.Y);
          return Result;
        }
        /// <summary>
        ///   Translators to convert screen coordinates to map coordinates.
        /// </summary>
        /// <param name="_rct">
        ///   point in viewer coordinates
        /// </param>
        /// <returns>
        ///   point in map viewer coordinates
        /// </returns>
        public TGIS_Extent ScreenToMapRect(Rectangle _rct)
        {
          TGIS_Extent Result = new TGIS_Extent();
          if ( Zoom <= 0 )
          {
            Result = LorlaRel.NDK.Units.GisDefs.GisExtent(0, 0, 0, 0);
            Elrevia.Vcl.Units.SysUtils.Abort();
            return Result;
          }

          // The same formula as ScreenToMapEx is applied to each edge, without rounding, so the
          // extent keeps fractional map units.
          Result.XMin = (FZoomWindow.XMin) + ( ( _rct.Left - viewportOffset.X - FPrnShiftPt.X)/(zoomValue ) + (viewport.X)) ;
          Result.XMax = (FZoomWindow.XMin) + ( ( _rct.Right - viewportOffset.X - FPrnShiftPt.X)/(zoomValue ) + (viewport.X)) ;
          // Bottom becomes YMin and Top becomes YMax, so a rectangle with Top above Bottom gives
          // an extent whose YMin is not above its YMax.
          Result.YMin = (FZoomWindow.YMax) - ( ( _rct.Bottom - viewportOffset.Y - FPrnShiftPt.Y)/(zoomValue ) + (viewport.Y)) ;
          Result.YMax = (FZoomWindow.YMax) - ( ( _rct.Top - viewportOffset.Y - FPrnShiftPt.Y)/(zoomValue ) + (viewport.Y)) ;
          return Result;
        }
        /// <summary>
        /// Convert pixels to twips on the viewer device.
        /// </summary>
        /// <param name="_size">
        /// size in pixels
        /// </param>
        /// <returns>
        /// size as twips
        /// </returns>
        public int PixelsToTwips(int _size) {
          int Result;
          // A twip is 1/1440 inch. At 96 pixels per inch, 96 pixels give 1440 twips and 10 pixels
          // give 150.
          Result = (int ) Math.Round( 1.0 * ( _size ) * 1440/(Canvas.Font.PixelsPerInch)) ;
          return Result;
        }
        /// <summary>
        /// Convert twips to pixels on the viewer device (minimal size=1 pixel).
        /// </summary>
        /// <param name="_size">
        ///   size as twips
        /// </param>
        /// <returns>
        /// size in pixels
        /// </returns>
        public int TwipsToPixels(int _size)
        {
          int Result;
          // A negative size is taken as already being in pixels. Its sign is dropped and it is
          // returned unconverted, so -5 gives 5 at any resolution.
          if ( _size < 0 )
            Result = -_size;
          else
            if ( _size > 0 )
            {
              // A positive size that would come out at or below one pixel becomes 1. At 96 pixels
              // per inch, 15 twips give exactly 1440 and therefore 1, and 150 twips give 10. Zero
              // stays 0.
              if ( 1.0 * ( _size ) * (Canvas.Font.PixelsPerInch) > 1440 )
                Result = ( int ) Math.Round(1.0 *
                           ( _size ) * (Canvas.Font.PixelsPerInch)/1440);
              else
                Result = 1;
            }
            else
              Result = 0;
          return Result;
        }
        /// <summary>
        /// Move viewport a horizontal and/or vertical distance.
        /// </summary>
        /// <param name="_dx">
        /// [in, out] distance in X direction in screen coordinates
        /// </param>
        /// <param name="_dy">
        /// [in, out] distance in Y direction in screen coordinates
        /// </param>
        public void MoveViewport(ref int _dx, ref int _dy)
        {
          double ww = 0, hh = 0, bw = 0, bh = 0, mw = 0, mh = 0;
          TGIS_Point pl = new TGIS_Point();
          TGIS_Point pr = new TGIS_Point();
          TGIS_Extent E;

          // The window size is converted to map units. bw and bh hold the size of the zoom extent,
          // and mw and mh the size of BigExtent.
          ww = ClientWidth / Zoom;
          hh = ClientHeight / Zoom;
          bw = Math.Abs(Extent.XMax - Extent.XMin);
          bh = Math.Abs(Extent.YMax - Extent.YMin);

          E = this.BigExtent;
          mw = Math.Abs(E.XMax - E.XMin);
          mh = Math.Abs(E.YMax - E.YMin);

          // With RestrictedDrag off, the requested distance is applied unchanged.
          if (RestrictedDrag)
          {
            // When BigExtent is wider than the window, the new viewport.X is held between pl.X and
            // pr.X, both measured from Extent.XMin like the viewport itself. pr.X subtracts the
            // window width so the right window edge stops at the right edge of BigExtent. _dx is
            // rewritten so the caller gets the distance actually moved.
            if (mw > ww)
            {
              pl.X = E.XMin - Extent.XMin;
              pr.X = E.XMax - Extent.XMin - ww;

              // _dx is rounded to whole pixels, so at a clamp the viewport ends within half a
              // pixel of the bound rather than exactly on it.
              if (viewport.X + (_dx/Zoom) < pl.X)
                _dx = (int) Math.Round((pl.X-viewport.X) * Zoom);
              else
              if (viewport.X + (_dx/Zoom) > pr.X)
                _dx = (int) Math.Round((pr.X-viewport.X) * Zoom);
            }
            else
            {
              // When the window is at least as wide as BigExtent, any requested horizontal move is
              // replaced by one that centres the zoom extent. With ww 200 and bw 100, pl.X is -50,
              // which leaves 50 map units of margin on each side.
              pl.X = -(ww - bw) / 2;
              _dx = (int) Math.Round((pl.X - viewport.X) * Zoom);
            }

            // Vertical handling mirrors the horizontal case, using the Y limits of BigExtent and
            // Extent.
            if (mh > hh)
            {
              pl.Y = E.YMin - Extent.YMin;
              pr.Y = E.YMax - Extent.YMin - hh;

              if (viewport.Y + (_dy/Zoom) < pl.Y)
                _dy = (int) Math.Round((pl.Y-viewport.Y) * Zoom);
              else
              if (viewport.Y + (_dy/Zoom) > pr.Y)
                _dy = (int) Math.Round((pr.Y-viewport.Y) * Zoom);
            }
            else
            {
              pl.Y = -(hh - bh) / 2;
              _dy = (int) Math.Round((pl.Y - viewport.Y) * Zoom);
            }
          }

          // _dx and _dy are integers divided by a double zoom, so the viewport keeps fractional
          // map units.
          viewport.X = viewport.X + (_dx/Zoom);
          viewport.Y = viewport.Y + (_dy/Zoom);

          // Only a window device with CachedPaint on gets the cached repaint here.
          if (Device == TGIS_Device.gisDeviceWindow && CachedPaint)
            getCachedPaint();
        }
        /// <summary>
        /// Move viewport a horizontal and/or vertical distance.
        /// </summary>
        /// <param name="_dx">
        /// [in, out] distance in X direction in map coordinates
        /// </param>
        /// <param name="_dy">
        /// [in, out] distance in Y direction in map coordinates
        /// </param>
        ///
        public void MoveViewportEx(ref double _dx, ref double _dy)
        {
          double ww = 0, hh = 0, bw = 0, bh = 0, mw = 0, mh = 0;
          TGIS_Point pl = new TGIS_Point();
          TGIS_Point pr = new TGIS_Point();
          TGIS_Extent E;

          ww = ClientWidth / Zoom;
          hh = ClientHeight / Zoom;
          bw = Math.Abs(Extent.XMax - Extent.XMin);
          bh = Math.Abs(Extent.YMax - Extent.YMin);

          E = this.BigExtent;
          mw = Math.Abs(E.XMax - E.XMin);
          mh = Math.Abs(E.YMax - E.YMin);

          if (RestrictedDrag)
          {
            if (mw > ww)
            {
              pl.X = E.XMin - Extent.XMin;
              pr.X = E.XMax - Extent.XMin - ww;

              // The bounds are the same as in MoveViewport, but distances are in map units and are
              // not rounded, so a clamped move lands exactly on pl or pr.
              if (viewport.X + (_dx) < pl.X)
                _dx = pl.X - viewport.X;
              else
              if (viewport.X + (_dx) > pr.X)
                _dx = pr.X - viewport.X;
            }
            else
            {
              pl.X = -(ww - bw) / 2;
              _dx = pl.X - viewport.X;
            }

            if (mh > hh)
            {
              pl.Y = E.YMin - Extent.YMin;
              pr.Y = E.YMax - Extent.YMin - hh;

              if (viewport.Y + (_dy) < pl.Y)
                _dy = pl.Y - viewport.Y;
              else
              if (viewport.Y + (_dy) > pr.Y)
                _dy = pr.Y - viewport.Y;
            }
            else
            {
              pl.Y = -(hh - bh) / 2;
              _dy = pl.Y - viewport.Y;
            }
          }

          viewport.X = viewport.X + (_dx);
          viewport.Y = viewport.Y + (_dy);

          if (Device == TGIS_Device.gisDeviceWindow && CachedPaint)
            getCachedPaint();
        }
        /// <summary>
        /// Sets viewport to specified coordinates.
        /// </summary>
        /// <param name="_x">
        /// [in, out] viewport coordinates of a top left corner, in map coordinates
        /// </param>
        /// <param name="_y">
        /// [in, out] viewport coordinates of a top left corner, in map coordinates
        /// </param>
        public void SetViewport(ref double _x, ref double _y)
        {
          // The repaint happens only on an actual change. Unlike MoveViewport, no RestrictedDrag
          // bounds are applied, and getCachedPaint runs for any Device and any CachedPaint
          // setting. _x and _y are never changed.
          if (viewport.X != _x || viewport.Y != _y)
          {
            viewport.X = _x;
            viewport.Y = _y;
            getCachedPaint();
          }
        }
        /// <summary>
        /// Center at given point.
        /// </summary>
        /// <param name="_ptg">
        /// center visible window at this point (in map units)
        /// </param>
        public void CenterViewport(TGIS_Point _ptg)
        {
          // This writes the field behind CenterPtg, not Center, so setCenter is not called.
          // Reposition runs afterwards.
          CenterPtg = _ptg;
          Reposition();
        }
        /// <summary>
        /// Send OnBusy event. Weak method to only inform viewer which is busy.
        /// </summary>
        /// <param name="_sender">
        ///   sender object
        /// </param>
        /// <param name="_e">
        ///   event object
        /// </param>
        public void FireEventBusy( object _sender, TGIS_BusyEventArgs _e ) {
          // Invoking a null delegate throws NullReferenceException, so nothing is raised when no
          // handler is attached.
          if( FOnBusy != null ) {
            FOnBusy( _sender, _e );
          }
        }
        /// <summary>
        /// True if any event is assigned to OnBusy.
        /// </summary>
        /// <returns>
        /// true if assigned
        /// </returns>
        public bool AssignedEventBusy() {
          bool Result;
          Result = FOnBusy != null ;
          return Result;
        }
    }


    #endregion
}
