using System ;
using System.Windows.Forms ;
using System.Drawing ;
using System.Reflection ;
using System.Runtime.CompilerServices ;
using System.Runtime.InteropServices ;
using Elrevia.Delphi ;
using Elrevia.Vcl ;
using LorlaRel.NDK ;
using LorlaRel.NDK.Units ;

namespace LorlaRel.NDK
{
	// -----------------------------------------------------------------------------
	// TGIS_ViewerWnd
	// -----------------------------------------------------------------------------

	/// <summary>
	/// Viewer component which could be embedded into container controls.
	/// </summary>
	[System.ComponentModel.ToolboxItem( true )]
	[TUnitName("LorlaRel.NDK.GisViewerWnd")]
	public partial class TGIS_ViewerWnd : TGIS_Viewer
	{
		#region fields

		/// <summary>
		/// Mouse reference for Zoom
		/// </summary>
		internal TPoint   DragStart ;

		/// <summary>
		/// Position of Zoom
		/// </summary>
		internal TPoint   DragEnd ;

		/// <summary>
		/// Viewport reference for map drag
		/// </summary>
		internal TGIS_Point ViewportAtStart ;

		/// <summary>
		/// Visible extent at the last paint.
		/// </summary>
		internal TGIS_Extent  LastPaintExtent ;

		/// <summary>
		/// Zoom at the last paint.
		/// </summary>
		internal double LastPaintZoom ;

		/// <summary>
		/// Pending zoom factor.
		/// </summary>
		internal double ZoomFactor ;

		/// <summary>
		/// Value of extent until repositioned.
		/// </summary>
		internal TGIS_Extent  SavedExtent ;

		/// <summary>
		/// Visible extent captured before an interactive change.
		/// </summary>
		internal struct ExtentSnapshot
		{
			public TGIS_Extent Extent;
			/// <summary>
			/// Despite the name, true means no snapshot is held. CaptureExtent records only while
			/// this is true and then clears it, ReleaseExtentCapture sets it back, and
			/// RaiseAfterVisibleExtentChanged stays silent while it is false.
			/// </summary>
			public bool        IsCaptured;
		}
		internal ExtentSnapshot ExtentState = new ExtentSnapshot();

		/// <summary>
		/// Timer for ZoomEx function.
		/// </summary>
		internal System.Windows.Forms.Timer    ZoomExTimer ;

		/// <summary>
		/// Timer for ZoomBy.
		/// </summary>
		internal System.Windows.Forms.Timer    ZoomTimer ;

		/// <summary>
		/// Timer for incremental paint only.
		/// </summary>
		internal System.Windows.Forms.Timer    IncrementalTimer ;

		/// <summary>
		/// Time reference for incremental paint.
		/// </summary>
		internal UInt32   LastPaintTick ;

		/// <summary>
		/// True if an incremental paint is pending.
		/// </summary>
		internal bool     IncrementalPending ;

		/// <summary>
		/// True if resources have been released.
		/// </summary>
		internal bool     Released ;

		/// <summary>
		/// Scrollbar value
		/// </summary>
		internal System.Windows.Forms.ScrollBars ScrollBarSetting ;

		/// <summary>
		/// Mouse mode.
		/// </summary>
		internal TGIS_ViewerMode     CurrentMode ;

		/// <summary>
		/// Mouse button for mode.
		/// </summary>
		internal System.Windows.Forms.MouseButtons ModeButton ;

		/// <summary>
		/// Drag flag.
		/// </summary>
		internal bool     IsPanning ;

		/// <summary>
		/// Zoom flag.
		/// </summary>
		internal bool     IsZoomingRect ;

		/// <summary>
		/// Edit flag.
		/// </summary>
		internal bool     IsEditing ;

		/// <summary>
		/// Default cursor for drag mode.
		/// </summary>
		internal System.Windows.Forms.Cursor DragCursor ;

		/// <summary>
		/// Default cursor for select mode.
		/// </summary>
		internal System.Windows.Forms.Cursor SelectCursor ;

		/// <summary>
		/// Default cursor for zoom mode.
		/// </summary>
		internal System.Windows.Forms.Cursor ZoomCursor ;

		/// <summary>
		/// Default cursor for zoomex mode.
		/// </summary>
		internal System.Windows.Forms.Cursor ZoomExCursor ;

		/// <summary>
		/// Default cursor for edit mode.
		/// </summary>
		internal System.Windows.Forms.Cursor EditCursor ;

		/// <summary>
		/// Default cursor for user defined mode.
		/// </summary>
		internal System.Windows.Forms.Cursor UserDefinedCursor ;

		/// <summary>
		/// Current cursor for drag mode.
		/// </summary>
		internal System.Windows.Forms.Cursor ActiveDragCursor ;

		/// <summary>
		/// Current cursor for select mode.
		/// </summary>
		internal System.Windows.Forms.Cursor ActiveSelectCursor ;

		/// <summary>
		/// Current cursor for zoom mode.
		/// </summary>
		internal System.Windows.Forms.Cursor ActiveZoomCursor ;

		/// <summary>
		/// Current cursor for zoomex mode.
		/// </summary>
		internal System.Windows.Forms.Cursor ActiveZoomExCursor ;

		/// <summary>
		/// Current cursor for edit mode.
		/// </summary>
		internal System.Windows.Forms.Cursor ActiveEditCursor ;

		/// <summary>
		/// Current cursor for user defined mode.
		/// </summary>
		internal System.Windows.Forms.Cursor ActiveUserDefinedCursor ;

		/// <summary>
		/// Minimal size of zoom area.
		/// </summary>
		internal int MinZoomPixels;

		/// <summary>
		/// Value of AutoCenter property.
		/// </summary>
		internal bool AutoCenterEnabled ;

		/// <summary>
		/// Standard procedure for KeyDown, should be called after overload,
		/// if any.
		/// </summary>
		protected internal System.Windows.Forms.KeyEventHandler FOnKeyDown ;

		/// <summary>
		/// Standard procedure for KeyPress, should be called after overload,
		/// if any.
		/// </summary>
		protected internal System.Windows.Forms.KeyPressEventHandler FOnKeyPress ;

		/// <summary>
		/// Standard procedure for KeyUp, should be called after overload,
		/// if any.
		/// </summary>
		protected internal System.Windows.Forms.KeyEventHandler FOnKeyUp ;

		/// <summary>
		/// Standard procedure for Resize, should be called after overload,
		/// if any.
		/// </summary>
		protected internal System.EventHandler FOnResize ;

		/// <summary>
		/// Standard procedure for ExtentChange, should be called after overload,
		/// if any.
		/// </summary>
		protected internal System.EventHandler FOnExtentChange ;

		/// <summary>
		/// Standard procedure for EditorChange, should be called after overload,
		/// if any.
		/// </summary>
		protected internal System.EventHandler FOnEditorChange ;

		/// <summary>
		/// Standard procedure for AfterVisibleExtentChanged, should be called after overload,
		/// if any.
		/// </summary>
		protected internal System.EventHandler FOnAfterVisibleExtentChanged ;
		#endregion

		/// <summary>
		/// Create a TGIS_ViewerWnd class instance.
		/// </summary>
		public TGIS_ViewerWnd()
		{
			LastPaintExtent = GisDefs.GisNoWorld() ;
			LastPaintZoom = 0 ;
			// 1 means no zoom is pending; ZoomBy takes a new anchor only then.
			ZoomFactor = 1 ;
			// Starts with no snapshot held, so the first CaptureExtent records and paints may
			// raise AfterVisibleExtentChanged.
			ExtentState.IsCaptured = true ;
			ScrollBarSetting = System.Windows.Forms.ScrollBars.None ;
			BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D ;
			ActiveSelectCursor = System.Windows.Forms.Cursors.Default ;
			ActiveDragCursor = System.Windows.Forms.Cursors.Default ;
			ActiveZoomCursor = System.Windows.Forms.Cursors.Default ;
			ActiveZoomExCursor = System.Windows.Forms.Cursors.Default ;
			ActiveEditCursor = System.Windows.Forms.Cursors.Default ;
			ActiveUserDefinedCursor = System.Windows.Forms.Cursors.Default ;
			// Same value as the DefaultValue on MinZoomSize.
			MinZoomPixels = -5 ;
			AutoCenterEnabled = false ;
			ModeButton = System.Windows.Forms.MouseButtons.Left ;
			this.Width = 100 ;
			this.Height = 100 ;
			// Handlers hooked here are removed in ReleaseResources.
			base.ExtentChange += new System.EventHandler( OnExtentChanged ) ;
			Editor.Change += new System.EventHandler( OnEditorChanged ) ;
			CachedPaint = true ;
			IncrementalPaint = true ;
			BackColor = System.Drawing.SystemColors.Window ;
			IncrementalTimer = new System.Windows.Forms.Timer() ;
			IncrementalTimer.Enabled = false ;
			// 600 ms matches the wait in eventTimerIncremental.
			IncrementalTimer.Interval = 600 ;
			IncrementalTimer.Tick += new System.EventHandler( eventTimerIncremental ) ;
			ZoomTimer = new System.Windows.Forms.Timer() ;
			ZoomTimer.Enabled = false ;
			// ZoomTimer gives the animation in ZoomBy 600 ms before the real zoom. Its Tag is the
			// re-entry guard of eventTimerZoomBy and starts at the (0) value.
			ZoomTimer.Interval = 600 ;
			ZoomTimer.Tick += new System.EventHandler( eventTimerZoomBy ) ;
			ZoomTimer.Tag = LorlaRel.NDK.Units.GisViewerWnd.ZoomTimerState(0) ;
			Released = false ;
		}

		static TGIS_ViewerWnd()
		{
			// Forces the class constructor of LorlaRel.NDK.Units.GisViewerWnd to run before this
			// type is used.
			System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( LorlaRel.NDK.Units.GisViewerWnd ).TypeHandle ) ;
		}

		/// <summary>
		/// Set rotation angle.
		/// </summary>
		/// <param name="_value">
		/// Value to be set.
		/// </param>
		protected internal override void setRotationAngle(double _value)
		{
			base.setRotationAngle(_value);
			// SavedExtent is refreshed so a later resize restores the rotated view.
			SavedExtent = VisibleExtent ;
		}

		/// <summary>
		/// Controls the scroll bar behaviour.
		/// </summary>
		/// <param name="_value">
		/// Value to be set.
		/// </param>
		protected internal void setScrollBars(System.Windows.Forms.ScrollBars _value)
		{
			// UpdateStyles runs only on a real change; it makes CreateParams be read again so the
			// scroll bar style bits apply.
			if (ScrollBarSetting != _value) {
				ScrollBarSetting = _value ;
				UpdateStyles() ;
			}
		}

	#region TGIS_GS_VIEWER_MOUSE_CURSOR

		/// <summary>
		/// User defined mouse cursor when SELECT mode.
		/// </summary>
		/// <param name="_value">
		/// Value to be set.
		/// </param>
		protected internal void setCursorForSelect(System.Windows.Forms.Cursor _value) {
			// In design mode the cursor is only stored. At run time it is stored only when the
			// default cursor for this mode has been loaded; otherwise the value is dropped. When
			// this mode is active, setMode is called again with it.
			if (DesignMode)
				ActiveSelectCursor = _value  ;
			else if (SelectCursor != null) {
				ActiveSelectCursor = _value  ;
				if (CurrentMode == TGIS_ViewerMode.gisSelect)
					setMode( CurrentMode );
			}
	}

		/// <summary>
		/// User defined mouse cursor when DRAG mode.
		/// </summary>
		/// <param name="_value">
		/// Value to be set.
		/// </param>
		protected internal void setCursorForDrag(System.Windows.Forms.Cursor _value) {
			if (DesignMode	)
				ActiveDragCursor = _value  ;
			else if (DragCursor != null) {
				ActiveDragCursor = _value  ;
				if (CurrentMode == TGIS_ViewerMode.gisDrag)
					setMode( CurrentMode );
			}
	}

		/// <summary>
		/// User defined mouse cursor when ZOOM mode.
		/// </summary>
		/// <param name="_value">
		/// Value to be set.
		/// </param>
		protected internal void setCursorForZoom(System.Windows.Forms.Cursor _value) {
			if (DesignMode)
				ActiveZoomCursor = _value  ;
			else if  (ZoomCursor != null) {
				ActiveZoomCursor = _value  ;
				if (CurrentMode == TGIS_ViewerMode.gisZoom)
					setMode( CurrentMode );
			}
	}

		/// <summary>
		/// User defined mouse cursor when ZOOMEX mode.
		/// </summary>
		/// <param name="_value">
		/// Value to be set.
		/// </param>
		protected internal void setCursorForZoomEx(System.Windows.Forms.Cursor _value) {
			if (DesignMode)
				ActiveZoomExCursor = _value  ;
			else if  (ZoomExCursor != null) {
				ActiveZoomExCursor = _value  ;
				if (CurrentMode == TGIS_ViewerMode.gisZoomEx)
					setMode( CurrentMode );
			}
	}

		/// <summary>
		/// User defined mouse cursor when EDIT mode.
		/// </summary>
		/// <param name="_value">
		/// Value to be set.
		/// </param>
		protected internal void setCursorForEdit(System.Windows.Forms.Cursor _value) {
			if (DesignMode)
				ActiveEditCursor = _value  ;
			else if (EditCursor != null) {
				ActiveEditCursor = _value  ;
				if (CurrentMode == TGIS_ViewerMode.gisEdit)
					setMode( CurrentMode );
			}
		}

		/// <summary>
		/// User defined mouse cursor when USERDEFINED mode.
		/// </summary>
		/// <param name="_value">
		/// Value to be set.
		/// </param>
		protected internal void setCursorForUserDefined(System.Windows.Forms.Cursor _value) {
			if (DesignMode)
				ActiveUserDefinedCursor = _value ;
			else if (UserDefinedCursor != null){
				ActiveUserDefinedCursor = _value  ;
				if (CurrentMode == TGIS_ViewerMode.gisUserDefined)
					setMode( CurrentMode );
			}
		}
	#endregion

		/// <summary>
		/// Style bit 0x00010000 is always added; Vertical adds 0x00200000, Horizontal adds
		/// 0x00100000, and Both adds both.
		/// </summary>
		protected override System.Windows.Forms.CreateParams CreateParams {
			get {
				System.Windows.Forms.CreateParams result;
				result = base.CreateParams ;
				result.Style |= 0x00010000 ;
				if((ScrollBarSetting == System.Windows.Forms.ScrollBars.Vertical) ||
					(ScrollBarSetting == System.Windows.Forms.ScrollBars.Both))
					result.Style |= 0x00200000 ;
				if((ScrollBarSetting == System.Windows.Forms.ScrollBars.Horizontal) ||
					(ScrollBarSetting == System.Windows.Forms.ScrollBars.Both))
					result.Style |= 0x00100000 ;
				return result ;
			}
		}

		/// <summary>
		/// Destroy other references and free the memory.
		/// </summary>
		internal void ReleaseResources()
		{
			// Set first, so Dispose and Dispose(bool) never run this twice.
			Released = true ;
			if (DragCursor != null) {
				object @_o = DragCursor ;
				GisDefs.FreeObject(ref @_o) ;
				// The field takes whatever FreeObject leaves in the reference; "as" turns anything
				// that is not a Cursor into null.
				DragCursor = @_o as System.Windows.Forms.Cursor ;
			}
			if (SelectCursor != null) {
				object @_o = SelectCursor ;
				GisDefs.FreeObject(ref @_o) ;
				SelectCursor = @_o as System.Windows.Forms.Cursor ;
			}
			if (ZoomCursor != null) {
				object @_o = ZoomCursor ;
				GisDefs.FreeObject(ref @_o) ;
				ZoomCursor = @_o as System.Windows.Forms.Cursor ;
			}
			if (ZoomExCursor != null) {
				object @_o = ZoomExCursor ;
				GisDefs.FreeObject(ref @_o) ;
				ZoomExCursor = @_o as System.Windows.Forms.Cursor ;
			}
			if (EditCursor != null) {
				object @_o = EditCursor ;
				GisDefs.FreeObject(ref @_o) ;
				EditCursor = @_o as System.Windows.Forms.Cursor ;
			}
			if (UserDefinedCursor != null) {
				object @_o = UserDefinedCursor ;
				GisDefs.FreeObject(ref @_o) ;
				UserDefinedCursor = @_o as System.Windows.Forms.Cursor ;
			}
			if (ZoomTimer != null) {
				// The tick handler is removed before the timer is freed, so a later tick calls
				// nothing in a released viewer.
				ZoomTimer.Tick -= eventTimerZoomBy ;
				object @_o = ZoomTimer ;
				GisDefs.FreeObject(ref @_o) ;
				ZoomTimer = @_o as System.Windows.Forms.Timer ;
			}
			if (IncrementalTimer != null) {
				IncrementalTimer.Tick -= eventTimerIncremental ;
				object @_o = IncrementalTimer ;
				GisDefs.FreeObject(ref @_o) ;
				IncrementalTimer = @_o as System.Windows.Forms.Timer ;
			}
			if (ZoomExTimer != null) {
				object @_o = ZoomExTimer ;
				GisDefs.FreeObject(ref @_o) ;
				ZoomExTimer = @_o as System.Windows.Forms.Timer ;
			}
			// Removes the handlers added in the constructor.
			this.Editor.Change -= this.OnEditorChanged;
			base.ExtentChange -= this.OnExtentChanged;
		}

		/// <summary>
		/// Set mouse reference.
		/// </summary>
		/// <param name="_x">
		/// X reference.
		/// </param>
		/// <param name="_y">
		/// Y reference.
		/// </param>
		internal void SetDragStart(int _x, int _y)
		{
			DragStart.X = _x ;
			DragStart.Y = _y ;
			// Int32.MinValue marks that there is no end point yet; button-up and mouse-move test
			// DragEnd.X against it before drawing or zooming.
			this.DragEnd.X = Int32.MinValue;
			this.DragEnd.Y = Int32.MinValue;
		}

		/// <summary>
		/// Move the screen. Calculates all necessary properties.
		/// </summary>
		/// <param name="_dx">
		/// Move distance in the X axis.
		/// </param>
		/// <param name="_dy">
		/// Move distance in the Y axis.
		/// </param>
		internal void ScrollViewportBy(ref int _dx, ref int _dy)
		{
			// MoveViewport takes the deltas by ref. Everything below uses the values it leaves,
			// and nothing happens when both end up 0.
			MoveViewport(ref _dx, ref _dy);
			if ((_dx != 0) || (_dy != 0)) {
				this.IncrementalPending = IncrementalPaint;
				// The native call with the negated deltas and the client and clip rectangles runs
				// only when the viewer is not locked and either FullPaint is off or an incremental
				// paint is pending; otherwise Update() is called.
				if (!IsLocked && (!FullPaint || IncrementalPending)) {
					TRect rect, rc, rcClip ;
					rect = Elrevia.Vcl.Units.Types.Rect
								(
									this.ClientRectangle.Left,
									this.ClientRectangle.Top,
									this.ClientRectangle.Right,
									this.ClientRectangle.Bottom
								)
								;
					rcClip = Elrevia.Vcl.Units.Types.Rect
								(
									Canvas.ClipRect.Left,
									Canvas.ClipRect.Top,
									Canvas.ClipRect.Right,
									Canvas.ClipRect.Bottom
								)
								;
					GdiInterop.GdiNative.XZn5jiVQ05(this.Handle,
											-_dx,-_dy, ref rect, ref rcClip, IntPtr.Zero, out rc,
											6u);
				}
				else {
					Update();
				}
				// CenterPtg and SavedExtent follow every real move, so a later resize restores the
				// scrolled extent.
				CenterPtg = GisDefs.GisCenterPoint( VisibleExtent ) ;
				SavedExtent   = VisibleExtent ;
			}
		}

		/// <summary>
		/// Update scroll bars.
		/// </summary>
		internal unsafe void UpdateScrollBars()
		{
			Elrevia.Vcl.tagSCROLLINFO hScrollInfo = default(Elrevia.Vcl.tagSCROLLINFO);
			double n;
			int v;
			double x;

			if ((ScrollBars == System.Windows.Forms.ScrollBars.Both) || (ScrollBars == System.Windows.Forms.ScrollBars.Horizontal))
				 {
					if ((Items.Count == 0) || (Zoom==0))
						  v = -1;
					else {
						// The scroll range in pixels is the part of the extent wider than the
						// client area: (extent width − ClientWidth / Zoom) × Zoom. Example: width
						// 1000 map units, Zoom 2 and ClientWidth 800 give (1000 − 400) × 2 = 1200.
						n = (Extent.XMax - Extent.XMin - ClientWidth / Zoom) * Zoom;
						// The bar is collapsed (-1) when there are no items, Zoom is 0,
						// RestrictedDrag is off, the map fits, or the range reaches 2^30.
						if (!RestrictedDrag)
							  v = -1;
						else if (n < 0)
							  v = -1;
						else if (n < 1073741824)
							  v = (int)System.Math.Round(n);
						else
							  v = -1;
					}

					if (v <= 0) {

						hScrollInfo.cbSize = (UInt32)sizeof(Elrevia.Vcl.tagSCROLLINFO);
						  hScrollInfo.fMask = 31u;
						  hScrollInfo.nMin = 0;
						  hScrollInfo.nMax = 0;
						  hScrollInfo.nPage = 1;
						  hScrollInfo.nPos = 0;
						GdiInterop.GdiNative.oB15JmqrZO(this.Handle,
											   0,
											   ref hScrollInfo,
											   (Elrevia.Delphi.LongBool)(-1));
					}
					else {
						// The native bar always runs 0..15000, so x is the pixel travel per bar
						// unit. Example: range 1200 gives x 0.08, and a viewport offset of 30 map
						// units at Zoom 2 (60 px) gives position 750.
						x = System.Math.Abs(v / 15000d);

						if (x==0)
							  return;

						GdiInterop.GdiNative.hhY5VbjLDu(this.Handle, 0, 0, 15000, (Elrevia.Delphi.LongBool)(-1));
						n = Viewport.X * Zoom / x;
						// Positions below -1 are clamped to -1; positions beyond 30000 collapse
						// the bar.
						if (n <= -1)
							  n = -1;
						if (n <= (30000 ))
						{
							  hScrollInfo.cbSize = (UInt32)sizeof(Elrevia.Vcl.tagSCROLLINFO);
							  hScrollInfo.fMask = 31u;
							  hScrollInfo.nMin = 0;
							  hScrollInfo.nMax = 15000;
							  // A page of 600 is 4% of the 15000 range.
							  hScrollInfo.nPage = 600;
							  hScrollInfo.nPos = (int)System.Math.Round(n);
						}
						else {
							  hScrollInfo.cbSize = (UInt32)sizeof(Elrevia.Vcl.tagSCROLLINFO);
							  hScrollInfo.fMask = 31u;
							  hScrollInfo.nMin = 0;
							  hScrollInfo.nMax = 0;
							  hScrollInfo.nPage = 1;
							  hScrollInfo.nPos = 0;
						}
						GdiInterop.GdiNative.oB15JmqrZO(this.Handle, 0, ref hScrollInfo, (Elrevia.Delphi.LongBool)(-1));
					}
				}

			if ((ScrollBars == System.Windows.Forms.ScrollBars.Both) || (ScrollBars == System.Windows.Forms.ScrollBars.Vertical))
			{
				if (Items.Count == 0 || Zoom==0) v = -1;
				else {
					// Same computation as for the horizontal bar, using heights and Viewport.Y on
					// bar 1.
					n = (Extent.YMax - Extent.YMin - ClientHeight / Zoom) * Zoom;
					if (!RestrictedDrag) v = -1;
					else if (n < 0) v = -1;
					else if (n < 1073741824) v = (int)System.Math.Round(n);
					else v = -1;
				}

				if (v <= 0) {
					hScrollInfo.cbSize = (uint)sizeof(Elrevia.Vcl.tagSCROLLINFO);
					hScrollInfo.fMask = 31u;
					hScrollInfo.nMin = 0;
					hScrollInfo.nMax = 0;
					hScrollInfo.nPage = 1;
					hScrollInfo.nPos = 0;
					GdiInterop.GdiNative.oB15JmqrZO(this.Handle, 1, ref hScrollInfo, (Elrevia.Delphi.LongBool)(-1));
				} else {
					x = System.Math.Abs(v / 15000d);
					GdiInterop.GdiNative.hhY5VbjLDu(this.Handle, 1, 0, 15000, (Elrevia.Delphi.LongBool)(-1));
					n = Viewport.Y * Zoom / x;
					if (n <= -1) n = -1;
					if (n <= 30000) {
						hScrollInfo.cbSize = (uint)sizeof(Elrevia.Vcl.tagSCROLLINFO);
						hScrollInfo.fMask = 31u;
						hScrollInfo.nMin = 0;
						hScrollInfo.nMax = 15000;
						hScrollInfo.nPage = 600;
						hScrollInfo.nPos = (int)System.Math.Round(n);
					} else {
						hScrollInfo.cbSize = (uint)sizeof(Elrevia.Vcl.tagSCROLLINFO);
						hScrollInfo.fMask = 31u;
						hScrollInfo.nMin = 0;
						hScrollInfo.nMax = 0;
						hScrollInfo.nPage = 1;
						hScrollInfo.nPos = 0;
					}
					GdiInterop.GdiNative.oB15JmqrZO(this.Handle, 1, ref hScrollInfo, (Elrevia.Delphi.LongBool)(-1));
				}
			}
		}

		/// <summary>
		/// Remember the visible extent before an interactive change.
		/// </summary>
		internal void CaptureExtent()
		{
			// Repeated calls during one interaction keep the first extent; only
			// ReleaseExtentCapture allows a new snapshot.
			if (ExtentState.IsCaptured) {
				ExtentState.Extent = VisibleExtent ;
				ExtentState.IsCaptured = false ;
			}
		}

		/// <summary>
		/// Internal use only.
		/// </summary>
		internal void ReleaseExtentCapture()
		{
			// The flag is set first because RaiseAfterVisibleExtentChanged does nothing while a
			// snapshot is held. The event then compares the extent from before the interaction
			// with the current one.
			ExtentState.IsCaptured = true ;
			RaiseAfterVisibleExtentChanged(ExtentState.Extent) ;
		}

		/// <summary>
		/// Internal use only.
		/// </summary>
		/// <param name="_old">
		/// Extent to be compared with VisibleExtent.
		/// </param>
		internal void RaiseAfterVisibleExtentChanged(TGIS_Extent _old)
		{
			if (ExtentState.IsCaptured && (FOnAfterVisibleExtentChanged != null) &&
				   !GisDefs.GisIsSameExtent(_old, VisibleExtent)) {
					// The incremental timer is off while handlers run, and its previous state is
					// restored afterwards, so no tick repaints in the middle of a handler that
					// processes messages.
					bool timerEnabled = this.IncrementalTimer.Enabled;
				IncrementalTimer.Enabled = false;
				FOnAfterVisibleExtentChanged(this, new System.EventArgs());
				IncrementalTimer.Enabled = timerEnabled ;
			}
		}

		/// <summary>
		/// Standard procedure for Change, should be called after overload,
		/// if any.
		/// </summary>
		/// <param name="obj">
		/// Standard system object parameter.
		/// </param>
		/// <param name="_e">
		/// Standard system media parameter.
		/// </param>
		internal void OnExtentChanged(object obj, EventArgs _e)
		{
			// Scroll bars follow every extent change before handlers run.
			UpdateScrollBars();

			if (FOnExtentChange != null)
				FOnExtentChange(this, _e);
		}

		/// <summary>
		/// Forwards the editor change, should be called after overload,
		/// if any.
		/// </summary>
		/// <param name="obj">
		/// Standard system object parameter.
		/// </param>
		/// <param name="_e">
		/// Standard system media parameter.
		/// </param>
		internal void OnEditorChanged(object obj, EventArgs _e)
		{
			if (FOnEditorChange != null)
				FOnEditorChange(obj, _e);
		}

		/// <summary>
		/// Move the screen.
		/// </summary>
		/// <param name="_pos">
		/// Scroll position.
		/// </param>
		/// <param name="_code">
		/// Scroll code.
		/// </param>
		/// <param name="_bar">
		/// Scroll bar: 0 horizontal, 1 vertical.
		/// </param>
		internal void ScrollFromMessage(int _pos, int _code, int _bar)
		{
			if (!IsEmpty) {
				// A Graphics is assigned to the canvas only for this call and cleared in the
				// finally.
				Canvas.Canvas = this.CreateGraphics();
				try {
					int pos ;
					double delta ;
					bool absolute ;
					int size ;
					int current = GdiInterop.GdiNative.X31PZ4Fy6B(this.Handle, _bar);

					pos = _pos;
					// Positions within 4.2% of either end (630 of 15000) snap to that end.
					if (System.Math.Abs((pos - 15000) / 15000d) < 0.042) pos = 15000;
					if (System.Math.Abs(pos / 15000d) < 0.042) pos = 0;

					if (_bar == 0)
						size = ClientWidth;
					else
						size = ClientHeight;

					absolute = false;
					// Codes 0 and 1 step a tenth of the client size back or forward, and 2 and 3
					// step 90%. Codes 4 and 5 move to the bar position pos, and 5 also captures
					// the extent. Code 6 moves by 15000 pixels, 7 does not move, and any other
					// code returns at once.
					switch (_code) {
						case 0:
							delta = -size / 10d;
							break;
						case 1:
							delta = size / 10d;
							break;
						case 2:
							delta = -size * 0.9;
							break;
						case 3:
							delta = size * 0.9;
							break;
						case 4:
							delta = pos - current;
							absolute = true;
							break;
						case 5:
							CaptureExtent();
							delta = pos - current;
							absolute = true;
							break;
						case 7:
							delta = 0;
							break;
						case 6:
							delta = 15000;
							break;
						default:
							Elrevia.Delphi.Units.System.baf = null;
							return;
					}

					// Deltas under half a pixel are skipped, since they would round to no move.
					if (System.Math.Abs(delta) > 0.5) {
						int dx, dy ;
						double scale ;
						if (_bar == 0)
						{
							if (absolute)
							{
								// Turns the bar position back into a pixel offset and subtracts
								// the current one. Example: range 1200 and pos 7500 give scale
								// 0.08 and a target of 600 px; with the viewport at 60 px, dx is
								// 540.
								scale = System.Math.Abs( (Extent.XMax - Extent.XMin - ClientWidth / Zoom) * Zoom ) / 15000d;
								dx = (int)(-System.Math.Round(Viewport.X * Zoom - pos * scale));
							}
							else dx = (int)System.Math.Round(delta);
							dy = 0;
							if (dx != 0)
								ScrollViewportBy(ref dx, ref dy);
						} else {
							dx = 0;
							if (absolute)
							{
								scale = System.Math.Abs( (Extent.YMax - Extent.YMin - ClientHeight / Zoom) * Zoom ) / 15000d;
								dy = (int)(-System.Math.Round(Viewport.Y * Zoom - pos * scale));
							}
							else dy = (int)System.Math.Round(delta);

							if (dy != 0)
								ScrollViewportBy(ref dx, ref dy);
						}
					}

					// Code 4 finishes an interaction. LastPaintTick 0 lets the incremental handler
					// pass its 600 ms wait at once, then the snapshot taken by code 5 is released
					// and AfterVisibleExtentChanged may fire.
					if (_code == 4) {
						if (IncrementalPaint) {
							if (IncrementalPending)
								IncrementalPending = false;

							LastPaintTick = 0;
							eventTimerIncremental(this, new System.Windows.Forms.PaintEventArgs(Canvas.Canvas, this.ClientRectangle));
						}
						ReleaseExtentCapture();
					}
				} finally {
					Canvas.Canvas = null;
				}
			}
		}

		/// <summary>
		/// Standard procedure for MouseDown, should be called after overload,
		/// if any.
		/// </summary>
		/// <param name="_msg">
		/// Message body.
		/// </param>
		protected internal void msgButtonDown(ref TWMMouse _msg)
		{
			if (!IsEmpty) {
				// Interrupt runs first, and nothing starts while the viewer stays busy.
				Interrupt();
				
				if (!IsBusy) {
					Canvas.Canvas = this.CreateGraphics();
					try {
						// The bit test matches only when CurrentMode equals the mode on the right.
						// The blocks are checked one after another, not as else branches.
						if ( ( ( 1 << (int)CurrentMode ) & ( 1 << (int)TGIS_ViewerMode.gisDrag ) ) != 0 ) {
							IsPanning = true ;
							CaptureExtent();
							SetDragStart(_msg.XPos, _msg.YPos);
							// Kept for button-up, which repaints only if the viewport then differs
							// from this.
							ViewportAtStart = Viewport ;
						}

						if ( ( ( ( 1 << (int)CurrentMode ) & ( 1 << (int)TGIS_ViewerMode.gisZoom    ) ) != 0 ) ||
							 ( ( ( 1 << (int)CurrentMode ) & ( 1 << (int)TGIS_ViewerMode.gisZoomEx  ) ) != 0 ) ) {
							IsZoomingRect = true ;
							SetDragStart(_msg.XPos, _msg.YPos);
						}
						if ( ( ( 1 << (int)CurrentMode ) & ( 1 << (int)TGIS_ViewerMode.gisEdit    ) ) != 0 ) {
							IsEditing = true ;
							SetDragStart(_msg.XPos, _msg.YPos);
							this.Editor.MouseBegin(GisDefs.ConvertPoint(_msg.XPos, _msg.YPos), ((_msg.Keys & 8) == 0));
						}
					} finally {
						Canvas.Canvas = null;
					}
				}
			}
		}

		/// <summary>
		/// Standard procedure for LButtonDown, should be called after overload,
		/// if any.
		/// </summary>
		/// <param name="_msg">
		/// Message body.
		/// </param>
		[MessageMethod(513)]
		public virtual void msgLButtonDown(ref TWMMouse _msg)
		{
			if (ModeButton == MouseButtons.Left) {
				msgButtonDown(ref _msg) ;
			}
		}

		/// <summary>
		/// Standard procedure for MButtonDown, should be called after overload,
		/// if any.
		/// </summary>
		/// <param name="_msg">
		/// Message body.
		/// </param>
		[MessageMethod(519)]
		public virtual void msgMButtonDown(ref TWMMouse _msg)
		{
			if (ModeButton == MouseButtons.Middle) {
				msgButtonDown(ref _msg) ;
			}
		}

		/// <summary>
		/// Standard procedure for RButtonDown, should be called after overload,
		/// if any.
		/// </summary>
		/// <param name="_msg">
		/// Message body.
		/// </param>
		[MessageMethod(516)]
		public virtual void msgRButtonDown(ref TWMMouse _msg)
		{
			if (ModeButton == MouseButtons.Right) {
				msgButtonDown(ref _msg) ;
			}
		}

		/// <summary>
		/// Standard procedure for WM_MouseUp, should be called after overload,
		/// if any.
		/// </summary>
		/// <param name="_msg">
		/// Message body.
		/// </param>
		protected internal void msgButtonUp(ref TWMMouse _msg)
		{
			double factor;
			double dx;
			double dy;
			double diag;
			double dist;
			TRect zoomRect = default(TRect);

			if (!IsEmpty && !IsBusy)
			{
				Canvas.Canvas = this.CreateGraphics();
				try
				{
					if (((((1 << (int)CurrentMode) & (1 << (int)TGIS_ViewerMode.gisSelect))) != 0))
					{
							// In select mode, button-up only recentres on the click point, and
							// only when AutoCenter is on.
							if (AutoCenter)
							CenterViewport(ScreenToMap(GisDefs.ConvertPoint(_msg.XPos, _msg.YPos)));
							Elrevia.Delphi.Units.System.baf = null;
						return;
					}
					if (((((1 << (int)CurrentMode) & (1 << (int)TGIS_ViewerMode.gisDrag))) != 0))
					{
							if (!IsPanning)
						{
							Elrevia.Delphi.Units.System.baf = null;
							return;
						}
						IsPanning = false;
							// If the viewport never moved, nothing is repainted, but the extent
							// snapshot is still released below.
							if (!GisDefs.GisIsSamePoint(ViewportAtStart, Viewport))
						{
							Lock();
							try
							{
								CenterViewport(ScreenToMapEx(GisDefs.GisPoint(ClientWidth / 2.0, ClientHeight / 2.0)));

								if (FullPaint)
									Update();

								if (IncrementalPaint)
								{
									if (IncrementalPending)
										IncrementalPending = false;

									LastPaintTick = 0;
										eventTimerIncremental(this, new PaintEventArgs(Canvas.Canvas, Canvas.ClipRect));
								}
							}
							finally
							{
								Unlock();
							}
							ViewportAtStart = Viewport;
						}
						ReleaseExtentCapture();
						Elrevia.Delphi.Units.System.baf = null;
						return;
					}
					// Without cached paint, ZoomEx behaves like Zoom and uses a rectangle.
					if (
							((((1 << (int)CurrentMode) & (1 << (int)TGIS_ViewerMode.gisZoom))) != 0)
								||
							((((((1 << (int)CurrentMode) & (1 << (int)TGIS_ViewerMode.gisZoomEx))) != 0)) && !CachedPaint)
						)
					{
						if (!IsZoomingRect)
						{
							Elrevia.Delphi.Units.System.baf = null;
							return;
						}
						IsZoomingRect = false;
						// DragEnd.X still holds Int32.MinValue when no frame reached the minimum
						// size; the click then does not zoom.
						if (this.DragEnd.X != Int32.MinValue)
						{
								Canvas.HideZoomingFrame(this.DragEnd.X, this.DragEnd.Y, DragStart.X, DragStart.Y);
								// Dragging left or up on either axis zooms out. The zoom is scaled
								// by drag length over the client diagonal, and the new centre is
								// the dragged rectangle mirrored through the client centre.
								// Example: in an 800×600 client (diagonal 1000), a drag from
								// (500,400) to (200,0) has length 500, so Zoom halves, and the
								// mirrored rectangle 300,200–600,600 supplies the centre.
								if ((this.DragEnd.X - DragStart.X < 0) || (this.DragEnd.Y - DragStart.Y < 0))
							{
									dx = this.DragEnd.X - DragStart.X;
									dy = this.DragEnd.Y - DragStart.Y;
									dist = Elrevia.Delphi.Units.System.Sqrt((dx * dx) + (dy * dy));
									diag = Elrevia.Delphi.Units.System.Sqrt(((ClientWidth) * (ClientWidth)) + ((ClientHeight) * (ClientHeight)));
									if (this.DragEnd.X < DragStart.X)
										zoomRect.Left = ClientWidth - DragStart.X;
									else
										zoomRect.Left = ClientWidth - this.DragEnd.X;
									if (this.DragEnd.Y < DragStart.Y)
										zoomRect.Top = ClientHeight - DragStart.Y;
									else
										zoomRect.Top = ClientHeight - this.DragEnd.Y;
									zoomRect.Right = zoomRect.Left + System.Math.Abs(this.DragEnd.X - DragStart.X);
									zoomRect.Bottom = zoomRect.Top + System.Math.Abs(this.DragEnd.Y - DragStart.Y);

									this.CenterPtg = GisDefs.GisCenterPoint(
									 ScreenToMapRect(GisDefs.ConvertRect(zoomRect.Left, zoomRect.Top, zoomRect.Right, zoomRect.Bottom)));
										this.Zoom *= dist / diag;
							}
							else
								this.VisibleExtent = ScreenToMapRect(GisDefs.ConvertRect(DragStart.X, DragStart.Y,
								   this.DragEnd.X, this.DragEnd.Y));
						}
						Elrevia.Delphi.Units.System.baf = null;
						return;
					}
					if (
							(((((1 << (int)CurrentMode) & (1 << (int)TGIS_ViewerMode.gisZoomEx))) != 0))
								&&
							CachedPaint
						)
					{
						if (!IsZoomingRect)
						{
							Elrevia.Delphi.Units.System.baf = null;
							return;
						}
						IsZoomingRect = false;
						// The drag never produced a move, so there is no factor to apply.
						if (this.DragEnd.Y == Int32.MinValue) {
							Elrevia.Delphi.Units.System.baf = null; return;
						}
						// Same factor as the preview in msgMouseMove, applied at once through
						// eventTimerZoomBy.
						factor = 1.0 + (double)(System.Math.Abs(this.DragEnd.Y - DragStart.Y)) / (double)(ClientHeight);
						this.ZoomFactor = System.Math.Pow(factor, 10.0);
						if (this.DragEnd.Y - DragStart.Y < 0) this.ZoomFactor = 1 / this.ZoomFactor;

						this.eventTimerZoomBy(this, new System.EventArgs());
						Elrevia.Delphi.Units.System.baf = null;
						return;
					}
					if ((((((1 << (int)CurrentMode) & (1 << (int)TGIS_ViewerMode.gisEdit))) != 0)))
					{
						if (!this.IsEditing){Elrevia.Delphi.Units.System.baf = null; return;}
						// The last line is drawn again with its old ends before MouseEnd; this is
						// skipped when no move was recorded.
						if ((this.DragEnd.X != Int32.MinValue) && (Canvas.Canvas != null))
								Canvas.DrawZoomingLine(this.DragEnd.X, this.DragEnd.Y, DragStart.X, DragStart.Y);

						this.Editor.MouseEnd(GisDefs.ConvertPoint(_msg.XPos, _msg.YPos));
						this.IsEditing = false;
						Elrevia.Delphi.Units.System.baf = null;
						return;
					}
				}
				finally
				{
					Canvas.Canvas = null;
				}
			}
		}

		/// <summary>
		/// Standard procedure for LButtonUp, should be called after overload,
		/// if any.
		/// </summary>
		/// <param name="_msg">
		/// Message body.
		/// </param>
		[MessageMethod(514)]
		public virtual void msgLButtonUp(ref TWMMouse _msg)
		{
			if (ModeButton == MouseButtons.Left) {
				msgButtonUp(ref _msg) ;
			}
		}

		/// <summary>
		/// Standard procedure for MButtonUp, should be called after overload,
		/// if any.
		/// </summary>
		/// <param name="_msg">
		/// Message body.
		/// </param>
		[MessageMethod(520)]
		public virtual void msgMButtonUp(ref TWMMouse _msg)
		{
			if (ModeButton == MouseButtons.Middle) {
				msgButtonUp(ref _msg) ;
			}
		}

		/// <summary>
		/// Standard procedure for MouseMove, should be called after overload,
		/// if any.
		/// </summary>
		/// <param name="_msg">
		/// Message body.
		/// </param>
		[MessageMethod(512)]
		public virtual void msgMouseMove(ref TWMMouseMove _msg)
		{
			int x = _msg.XPos;
			int y = _msg.YPos;

			// When the key state has none of the bits in mask 19, the pan, zoom and edit flags are
			// cleared first, so none of the branches below act on this move.
			if ((_msg.Keys & 19) == 0)
			{
				IsPanning = false;
				IsZoomingRect = false;
				IsEditing = false;
			}

			TBitmap bmp;
			double factor, halfW, halfH;
			int dx, dy;
			TRect stretchRect = default(TRect);
			// A canvas is created here only if none is assigned, and only one created here is
			// cleared in the finally.
			bool isLocalDC = false;
			if (!Canvas.AssignedGraphics) {
				Canvas.Canvas = this.CreateGraphics();
				isLocalDC = true;
			}
			try {
			if (IsPanning)
			{
				// Moves outside the client area are ignored without updating DragStart, so the
				// next move inside scrolls by the whole distance from the last point used.
				if ((x < 0) || (y < 0) || (x > ClientWidth) || (y > ClientHeight)) {Elrevia.Delphi.Units.System.baf = null; return;}
				dx = DragStart.X - x ;
				dy = ( DragStart.Y - y ) ;
				ScrollViewportBy(ref dx, ref dy);
				// DragStart follows the pointer, so each move scrolls only by the distance since
				// the previous one.
				SetDragStart(x, y);
				IncrementalPending = IncrementalPaint ;
				// Pushing LastPaintTick five seconds ahead makes eventTimerIncremental and OnPaint
				// treat the last paint as lying in the future, so the full repaint is held off
				// while panning; button-up resets it to 0.
				LastPaintTick = GisDefs.SystemTickCount() + 5000;
				Elrevia.Delphi.Units.System.baf = null;
				return;
			}

			if ((((((1 << (int)CurrentMode) & (1 << (int)TGIS_ViewerMode.gisZoom))) != 0))
				||
				  ((((((1 << (int)CurrentMode) & (1 << (int)TGIS_ViewerMode.gisZoomEx))) != 0)) && !CachedPaint)
			   )
			{
				if (!IsZoomingRect) {Elrevia.Delphi.Units.System.baf = null; return;}
				Canvas.StartZooming();
				if (x < 0)
					x = 0 ;
				if (y < 0)
					y = 0 ;
				if (x > Width)
					x = ClientWidth - 1 ;
				if (y > Height)
					y = ClientHeight - 1 ;

				// The previous frame is drawn again at its old corners and forgotten before the
				// size check. A frame below the minimum therefore leaves DragEnd unset, and
				// button-up does not zoom.
				if (this.DragEnd.X != Int32.MinValue)
				{
					Canvas.DrawZoomingFrame(this.DragEnd.X, this.DragEnd.Y, DragStart.X, DragStart.Y);
					SetDragStart(DragStart.X, DragStart.Y);
				}

				// MinZoomSize goes through TwipsToPixels, and both axes must reach the result.
				if (System.Math.Abs(DragStart.X - x) < TwipsToPixels(MinZoomSize)){Elrevia.Delphi.Units.System.baf = null; return;}
				if (System.Math.Abs(DragStart.Y - y) < TwipsToPixels(MinZoomSize)){Elrevia.Delphi.Units.System.baf = null; return;}

				Canvas.ZoomingColor = (Elrevia.Vcl.TColor)Elrevia.Delphi.Units.System.Random( 16777215 ) ;
				Canvas.DrawZoomingFrame(x, y, DragStart.X, DragStart.Y);
				this.DragEnd.X = x;
				this.DragEnd.Y = y;
				}
				if ((((((1 << (int)CurrentMode) & (1 << (int)TGIS_ViewerMode.gisZoomEx))) != 0)) && CachedPaint)
				{
					if (!IsZoomingRect) {Elrevia.Delphi.Units.System.baf = null; return;}
					this.DragEnd.X = x; this.DragEnd.Y = y; 
					// Only vertical movement counts: factor = (1 + |dy| / ClientHeight)^10,
					// inverted when dragging up. Example: ClientHeight 600 and 60 pixels down give
					// 1.1^10 ≈ 2.59; 60 pixels up give ≈ 0.39.
					factor = System.Math.Pow(1.0 + (double)(System.Math.Abs(this.DragEnd.Y - DragStart.Y))/(double)(ClientHeight), 10.0);
					if (this.DragEnd.Y - DragStart.Y < 0) factor = 1 / factor;
					// With no vertical movement the factor is 1 and there is nothing to preview.
					if (factor == 1) {Elrevia.Delphi.Units.System.baf = null; return;}

					// The stretch geometry is the same as in AnimateZoom, drawn from
					// DeviceGhostVcl onto a bitmap filled with BackColor.
					halfW = (ClientWidth * factor - ClientWidth) / 2;
					halfH = (ClientHeight * factor - ClientHeight) / 2;
					dx = (int)( System.Math.Round((DragStart.X - ClientWidth/2d) * halfW / ClientWidth) * 2 );
					dy = (int)( System.Math.Round((DragStart.Y - ClientHeight/2d) * halfH / ClientHeight) * 2 );
					stretchRect.Left = (int)(System.Math.Round(0 - halfW - dx));
					stretchRect.Top = (int)(System.Math.Round(0 - halfH - dy));
					stretchRect.Right = (int)(System.Math.Round(ClientWidth + halfW - dx));
					stretchRect.Bottom = (int)(System.Math.Round(ClientHeight + halfH - dy));
					
					bmp = new TBitmap();
					bmp.Canvas.Lock();
					bmp.Assign(DeviceGhost);
					bmp.Canvas.Brush.Color = GisDefs.ConvertColor(BackColor);
					bmp.Canvas.FillRect(Elrevia.Vcl.Units.Types.Rect(Canvas.ClipRect.Left, Canvas.ClipRect.Top, Canvas.ClipRect.Right, Canvas.ClipRect.Bottom));
					bmp.Canvas.StretchDraw(stretchRect, DeviceGhostVcl);
					Canvas.Draw(0, 0, (TGraphic)bmp);
					bmp.Canvas.Unlock();
					bmp.Free();
					Elrevia.Delphi.Units.System.baf = null; return;
				}
				if (this.IsEditing)
				{
					if ((this.DragEnd.X != Int32.MinValue) ) {
						if (Canvas.Canvas != null)
								Canvas.DrawZoomingLine(this.DragEnd.X, this.DragEnd.Y, DragStart.X, DragStart.Y);

						// Forget the previous end point once its line has been drawn again.
						SetDragStart(DragStart.X, DragStart.Y);
					}
					if (Canvas.Canvas != null) {
						Canvas.ZoomingColor = (Elrevia.Vcl.TColor)Elrevia.Delphi.Units.System.Random( 16777215 ) ;
							Canvas.DrawZoomingLine(x, y, DragStart.X, DragStart.Y);
					}
					this.DragEnd.X = x;
					this.DragEnd.Y = y;
						this.Editor.MouseMove(GisDefs.ConvertPoint(_msg.XPos, _msg.YPos));
					Elrevia.Delphi.Units.System.baf = null; return;
				}
			} finally {
				 if (isLocalDC)
						 Canvas.Canvas = null;
			}
		}


		/// <summary>
		/// Standard procedure for Size, should be called after overload,
		/// if any.
		/// </summary>
		/// <param name="_e">
		/// Standard system media parameter.
		/// </param>
		protected internal void msgSize(System.EventArgs _e)
		{
			// Resizes that arrive while painting are ignored.
			if (!InPaint){
				this.IncrementalPending = IncrementalPaint;
				if (FOnResize != null)
					FOnResize(this, _e);
				// SavedExtent is read before anything changes and written back afterwards.
				// Whatever the VisibleExtent assignment does to it, it ends holding the extent
				// from before the resize.
				TGIS_Extent ptOldE = SavedExtent;

				Lock();
				try {
					// LastPaintExtent gets the extent before the restore, so the next paint sees a
					// change and compares against it.
					LastPaintExtent = this.VisibleExtent;
					this.VisibleExtent = ptOldE;
					LastPaintZoom = Zoom;
					this.IncrementalPending = IncrementalPaint;
				} finally {Unlock();}
				SavedExtent = ptOldE;
			}
		}

		/// <summary>
		/// Standard procedure for Paint Flicker, should be called after overload,
		/// if any.
		/// </summary>
		/// <param name="_e">
		/// Standard system media parameter.
		/// </param>
		protected internal void msgEraseBkgnd(System.Windows.Forms.PaintEventArgs _e)
		{
			this.IncrementalPending = IncrementalPaint;
		}

		/// <summary>
		/// Timer used in incremental paint.
		/// </summary>
		/// <param name="_sender">
		/// Standard object reference.
		/// </param>
		/// <param name="_e">
		/// Standard message body.
		/// </param>
		protected internal void eventTimerIncremental(object _sender, EventArgs _e)
		{
			if (FullPaint)
			{
				// The >= test keeps the unsigned subtraction below from wrapping when
				// LastPaintTick lies in the future. Together they delay the full repaint until 600
				// ms after LastPaintTick, matching the timer interval.
				if (GisDefs.SystemTickCount() >= this.LastPaintTick)
				{
					if ((GisDefs.SystemTickCount() - (this.LastPaintTick)) < 600) return ;
					// The DC device gets no incremental repaint.
					if (Device != TGIS_Device.gisDeviceDC)
					{
						// The timer is one-shot: it is switched off here and only OnPaint switches
						// it on again, after a minimal paint.
						this.IncrementalTimer.Enabled = false;
						this.LastPaintTick = GisDefs.SystemTickCount();
						this.LabelsReg.Reset();
						bool isLocalDC = false;
						if (!Canvas.AssignedGraphics) {
							Canvas.Canvas = this.CreateGraphics();
							isLocalDC = true;
						}
						try {
							OnPaint(new PaintEventArgs(Canvas.Canvas, this.ClientRectangle));
						} finally {if (isLocalDC) Canvas.Canvas = null;}
						GdiInterop.GdiNative.Sbq5UDse64(Elrevia.Vcl.THandleHelper.op_Implicit((uint)this.Handle.ToInt64()), IntPtr.Zero);
					}
				}
			}
		}

		/// <summary>
		/// Timer used in ZoomOut and ZoomIn.
		/// </summary>
		/// <param name="_sender">
		/// Standard object reference.
		/// </param>
		/// <param name="_e">
		/// Standard message body.
		/// </param>
		protected internal void eventTimerZoomBy(object _sender, EventArgs _e)
		{
			double angle;
			int dx, dy;
			double halfW, halfH;
			bool isLocalDC;

			// Tag is a re-entry guard. It holds the (1) value while a zoom is being applied and
			// gets the (0) value back in the finally below, so a nested tick or call does nothing.
			if (!object.Equals(ZoomTimer.Tag, LorlaRel.NDK.Units.GisViewerWnd.ZoomTimerState(1)))
			{
				this.HourglassPrepare();
				try
				{
					this.ZoomTimer.Tag = LorlaRel.NDK.Units.GisViewerWnd.ZoomTimerState(1);
					this.ZoomTimer.Enabled = false;
					angle = this.RotationAngle;
					// Rotation is 0 while the zoom and scroll are applied and is restored
					// afterwards, so the screen rectangle and pixel offsets below are computed
					// unrotated.
					this.RotationAngle = 0;

					System.Drawing.Rectangle screenRect = MapToScreenRect(VisibleExtent);
					halfW = (screenRect.Right * this.ZoomFactor - screenRect.Right) / 2;
					halfH = (screenRect.Bottom * this.ZoomFactor - screenRect.Bottom) / 2;
					// The shift keeps the point at DragStart fixed on screen, using the same
					// formula as AnimateZoom.
					dx = (int)(System.Math.Round((this.DragStart.X - ClientWidth / 2d) * halfW / ClientWidth) * 2);
					dy = (int)(System.Math.Round((this.DragStart.Y - ClientHeight / 2d) * halfH / ClientHeight) * 2);

					this.Lock();
					try
					{
						this.Zoom = this.Zoom * this.ZoomFactor;
						// Reset to 1 so the next ZoomBy takes a new anchor point.
						this.ZoomFactor = 1;
						isLocalDC = false;
						if (!Canvas.AssignedGraphics) {
							Canvas.Canvas = this.CreateGraphics();
							isLocalDC = true;
						}
						try {
						ScrollViewportBy(ref dx, ref dy);
						} finally {
							 if (isLocalDC)
										 Canvas.Canvas = null;
						 }
						this.CenterPtg = GisDefs.GisCenterPoint(VisibleExtent);
						this.RotationAngle = angle;
					}
					finally
					{
						this.Unlock();
						this.ZoomTimer.Tag = LorlaRel.NDK.Units.GisViewerWnd.ZoomTimerState(0);
					}
				}
				finally
				{
					this.HourglassRelease();
				}
			}
		}

		/// <summary>
		/// Standard procedure for OnPaintBackground, should be called after overload,
		/// if any.
		/// </summary>
		/// <param name="_e">
		/// Standard system media parameter.
		/// </param>
		protected override void OnPaintBackground(System.Windows.Forms.PaintEventArgs _e)
		{
			// The base handler is not called, so the background is not erased here; an erase only
			// marks an incremental paint as pending.
			msgEraseBkgnd(_e);
		}

		/// <summary>
		/// Standard procedure for OnPaint, should be called after overload,
		/// if any.
		/// </summary>
		/// <param name="_e">
		/// Standard system media parameter.
		/// </param>
		protected override void OnPaint(System.Windows.Forms.PaintEventArgs _e)
		{
			// Painting is skipped while locked, on the DC device, or when the control is 3 pixels
			// or less in either dimension.
			if (!IsLocked && (Device != TGIS_Device.gisDeviceDC) && (this.Height > 3) && (this.Width > 3)) {

				UpdateScrollBars() ;
				// A minimal paint is used only for a pure move: an incremental paint is pending,
				// the extent differs from the last paint and the zoom is unchanged. After any zoom
				// change, including from the initial LastPaintZoom of 0, the full path is taken.
				if (IncrementalPending &&
					!GisDefs.GisIsSameExtent(VisibleExtent, LastPaintExtent) && (LastPaintZoom == Zoom))
				{
					HourglassPrepare();
					try { PaintMinimum(_e) ; }
					finally { HourglassRelease(); }
					// LastPaintTick is advanced only when it lies in the past, so a hold set ahead
					// by panning survives a minimal paint.
					if (GisDefs.SystemTickCount() > LastPaintTick){
						LastPaintTick = GisDefs.SystemTickCount();
					}
					IncrementalTimer.Enabled = true;
					IncrementalPending = false;
				}
				else
				{
					HourglassPrepare();
					try { 
						PaintFull(_e) ; 
						IncrementalPending = false;
					}
					finally { HourglassRelease(); }
				}

				// Compares against the extent of the previous paint before LastPaintExtent is
				// overwritten; nothing fires while an extent snapshot is held.
				RaiseAfterVisibleExtentChanged(LastPaintExtent);
				LastPaintExtent = VisibleExtent;
				LastPaintZoom = Zoom;
			}
		}

		/// <summary>
		/// Standard procedure for OnSize, should be called after overload,
		/// if any.
		/// </summary>
		/// <param name="_e">
		/// Standard system media parameter.
		/// </param>
		protected override void OnResize(System.EventArgs _e)
		{
			msgSize(_e);
		}

		/// <summary>
		/// Standard procedure for OnDoubleClick, should be called after overload,
		/// if any.
		/// </summary>
		/// <param name="_e">
		/// Standard system media parameter.
		/// </param>
		protected override void OnDoubleClick(System.EventArgs _e)
		{
			base.OnDoubleClick(_e) ;
		}

		/// <summary>
		/// Standard procedure for OnKeyDown, should be called after overload,
		/// if any.
		/// </summary>
		/// <param name="_e">
		/// Standard system media parameter.
		/// </param>
		protected override void OnKeyDown(KeyEventArgs _e)
		{
			// Handlers run before the base; setting Handled skips the base handler.
			if (FOnKeyDown != null) {
				FOnKeyDown(this, _e);
				if (_e.Handled)
					return ;
			}
			 base.OnKeyDown(_e) ;
		}

		/// <summary>
		/// Standard procedure for OnKeyPress, should be called after overload,
		/// if any.
		/// </summary>
		/// <param name="_e">
		/// Standard system media parameter.
		/// </param>
		protected override void OnKeyPress(KeyPressEventArgs _e)
		{
			if (FOnKeyPress != null) {
				FOnKeyPress(this, _e);
				if (_e.Handled)
				  return ;
			}
			 base.OnKeyPress(_e) ;
		}

		/// <summary>
		/// Standard procedure for OnKeyUp, should be called after overload,
		/// if any.
		/// </summary>
		/// <param name="_e">
		/// Standard system media parameter.
		/// </param>
		protected override void OnKeyUp(KeyEventArgs _e)
		{
			if (FOnKeyUp != null) {
				FOnKeyUp(this, _e);
				if (_e.Handled)
					return ;
			}
			 base.OnKeyUp(_e) ;
		}

		/// <summary>
		/// Frees all resources.
		/// </summary>
		public override void Dispose()
		{
			// Disposed_ makes repeated calls do nothing, and ReleaseResources runs only if it has
			// not run yet.
			if (!Disposed_) {
				if (!Released)
					ReleaseResources();
				base.Dispose() ;
				Disposed_ = true ;
			}
		}

		/// <summary>
		/// Release unmanaged resources. When disposing set to true.
		/// </summary>
		protected override void Dispose(bool _disposing)
		{
			if (!Released)
				ReleaseResources();
			 base.Dispose(_disposing) ;
		}

		/// <summary>
		/// Show the full extent of the map.
		/// </summary>
		public new void FullExtent()
		{
			base.FullExtent();

			// SavedExtent is refreshed only when Zoom is positive.
			if (Zoom > 0)
				SavedExtent = VisibleExtent ;
		}

		/// <summary>
		/// Print map at default printer.
		/// Must be explicity called!
		/// </summary>
		public override  void Print()
		{
			base.Print() ;
		}

		/// <summary>
		/// Print map on a 'printer' object.
		/// </summary>
		/// <param name="_printer">
		/// Printer on which map should be printed.
		/// </param>
		public override  void Print(System.Drawing.Printing.PrintDocument _printer)
		{
			base.Print(_printer) ;
		}

		/// <summary>
		/// Reposition the viewer to align current 'visible extent' to component position and size.
		/// </summary>
		public override void Reposition()
		{
			base.Reposition();
			SavedExtent = VisibleExtent;
		}

		/// <summary>
		/// Mean of ZoomBy(_zm, _x, _y, 3).
		/// </summary>
		/// <param name="_zm">
		/// Scale.
		/// </param>
		/// <param name="_x">
		/// Mouse reference point X.
		/// </param>
		/// <param name="_y">
		/// Mouse reference point Y.
		/// </param>
		public void ZoomBy(double _zm, int _x, int _y)
		{
			// Three animation steps by default.
			ZoomBy(_zm, _x, _y, 3);
		}

		/// <summary>
		/// Zoom the map with a ZoomEx effect.
		/// </summary>
		/// <param name="_zm">
		/// Scale.
		/// </param>
		/// <param name="_x">
		/// Mouse reference point X.
		/// </param>
		/// <param name="_y">
		/// Mouse reference point Y.
		/// </param>
		/// <param name="_steps">
		/// Number of steps.
		/// </param>
		public void ZoomBy(double _zm, int _x, int _y, int _steps)
		{
			double _denominator ;
			int _idx_iterator ;
			int _max_steps ;

			this.HourglassPrepare();
			try
			{
				// Disabling here and enabling after the frames restarts the 600 ms wait on each
				// call, so quick successive calls end in a single eventTimerZoomBy.
				this.ZoomTimer.Enabled = false;

				// The anchor point is taken only when no zoom is pending, so calls made before the
				// timer applies the factor keep the first point and multiply into one factor.
				// 1.00001 marks the zoom as pending while changing the scale by almost nothing.
				if (this.ZoomFactor == 1) {
					this.DragStart.X = _x;
					this.DragStart.Y = _y;
					this.ZoomFactor = 1.00001;
				}

				double scale = System.Math.Max(0, _zm);

				if (this.CachedPaint) {
					double startFactor = this.ZoomFactor;
					// Frames step linearly from the pending factor to pending × scale. Example:
					// pending 1, scale 2 and 3 steps give 1.333, 1.667 and 2.0. Steps below 1
					// count as 1, and a negative scale is taken as 0.
					_denominator = (scale - 1) / (double)System.Math.Max(1, _steps);
					 for (_idx_iterator = 1, _max_steps = System.Math.Max(1, _steps) ; _idx_iterator <= _max_steps  ; _idx_iterator ++ ) {
						 this.ZoomFactor = startFactor * (1 + _idx_iterator * _denominator);
						 // Frames outside 0.001..100 are not drawn, but the factor still
						 // accumulates for the final zoom.
						 if ((this.ZoomFactor > 0.001) && (this.ZoomFactor < 100.0))
								 AnimateZoom(this, this.ZoomFactor);
					}
					this.ZoomTimer.Enabled = true;
				}
				else
				{
					// Without cached paint there is nothing to animate, so the factor is applied
					// at once, using _zm as given rather than the clamped scale.
					this.ZoomFactor = this.ZoomFactor * _zm;
					this.eventTimerZoomBy(this, new System.EventArgs());
				}
			}
			finally
			{
				this.HourglassRelease();
			}
		}

		/// <summary>
		/// Internal graphical interface for Viewer.
		/// </summary>
		[System.ComponentModel.Browsable(false)]
		public new TGIS_GDI Canvas
		{
			get {
				return base.Canvas ;
			}
		}

		/// <summary>
		/// Standard procedure for WndProc, should be called after overload,
		/// if any.
		/// </summary>
		/// <param name="_msg">
		/// Standard message body.
		/// </param>
		protected override void WndProc(ref System.Windows.Forms.Message _msg)
		{
			const int WM_HSCROLL = 0x0114 ;
			const int WM_VSCROLL = 0x0115 ;

			switch (_msg.Msg)	{
				case WM_HSCROLL: {
					// The high word of WParam is the bar position and the low word the code, both
					// read as short; positions stay within 0..15000, so the sign does not matter.
					// Scroll messages are not passed to the base WndProc.
					ScrollFromMessage(((short)((int)(_msg.WParam) >> 16)),
							((short)((int)(_msg.WParam) & 65535)),
							0);
					break ; }
				case WM_VSCROLL:  {
					ScrollFromMessage(((short)((int)(_msg.WParam) >> 16)),
							((short)((int)(_msg.WParam) & 65535)),
							1);
					break ; }
				default:
					base.WndProc(ref _msg) ;
					break;
			}
		}

		/// <summary>
		/// Specifies the input mode of the TGIS_ViewerWnd Viewer object.
		/// </summary>
		[System.ComponentModel.DefaultValue( TGIS_ViewerMode.gisSelect )]
		[System.ComponentModel.Browsable( true )]
		public TGIS_ViewerMode Mode
		{
			set {
				setMode(value);
			}
			
			get {
				return CurrentMode ;
			}
		}

		/// <summary>
		/// Specifies the input mode for Drag, Zoom, ZoomEx and Edit mouse mode of the TGIS_ViewerWnd Viewer object.
		/// </summary>
		[System.ComponentModel.Browsable( true )]
		[System.ComponentModel.DefaultValue( System.Windows.Forms.MouseButtons.Left )]
		public System.Windows.Forms.MouseButtons ModeMouseButton
		{
			set {
				ModeButton = value ;
			}
			
			get {
				return ModeButton ;
			}
		}

		#region TGIS_GS_VIEWER_MOUSE_CURSOR

		/// <summary>
		/// Default cursor for DRAG mode.
		/// </summary>
		[System.ComponentModel.Browsable( false )]
		public System.Windows.Forms.Cursor DefaultCursorForDrag
		{
			get {
				return DragCursor ;
			}
		}

		/// <summary>
		/// Default cursor for SELECT mode.
		/// </summary>
		[System.ComponentModel.Browsable( true )]
		public System.Windows.Forms.Cursor DefaultCursorForSelect
		{
			get {
				return SelectCursor ;
			}
		}

		/// <summary>
		/// Default cursor for ZOOM mode.
		/// </summary>
		[System.ComponentModel.Browsable( false )]
		public System.Windows.Forms.Cursor DefaultCursorForZoom
		{
			get {
				return ZoomCursor ;
			}
		}

		/// <summary>
		/// Default cursor for ZOOMEX mode.
		/// </summary>
		[System.ComponentModel.Browsable( false )]
		public System.Windows.Forms.Cursor DefaultCursorForZoomEx
		{
			get {
				return ZoomExCursor ;
			}
		}

		/// <summary>
		/// Default cursor for EDIT mode.
		/// </summary>
		[System.ComponentModel.Browsable( false )]
		public System.Windows.Forms.Cursor DefaultCursorForEdit
		{
			get {
				return EditCursor ;
			}
		}

		/// <summary>
		/// Default cursor when mode is USERDEFINED.
		/// </summary>
		[System.ComponentModel.Browsable( true )]
		public System.Windows.Forms.Cursor DefaultCursorForUserDefined
		{
			get {
				return UserDefinedCursor ;
			}
		}

		/// <summary>
		/// User defined mouse cursor when DRAG mode.
		/// </summary>
		[System.ComponentModel.Browsable( false )]
		public System.Windows.Forms.Cursor CursorForDrag
		{
			set {
				setCursorForDrag(value);
			}
			
			get {
				return ActiveDragCursor ;
			}
		}

		/// <summary>
		/// User defined mouse cursor when SELECT mode.
		/// </summary>
		[System.ComponentModel.Browsable( true )]
		public System.Windows.Forms.Cursor CursorForSelect
		{
			set {
				setCursorForSelect(value);
			}
			
			get {
				return ActiveSelectCursor ;
			}
		}

		/// <summary>
		/// User defined mouse cursor when ZOOM mode.
		/// </summary>
		[System.ComponentModel.Browsable( false )]
		public System.Windows.Forms.Cursor CursorForZoom
		{
			set {
				setCursorForZoom(value);
			}
			
			get {
				return ActiveZoomCursor ;
			}
		}

		/// <summary>
		/// User defined mouse cursor when ZOOMEX mode.
		/// </summary>
		[System.ComponentModel.Browsable( true )]
		public System.Windows.Forms.Cursor CursorForZoomEx
		{
			set {
				setCursorForZoomEx(value);
			}
			
			get {
				return ActiveZoomExCursor ;
			}
		}

		/// <summary>
		/// User defined mouse cursor when EDIT mode.
		/// </summary>
		[System.ComponentModel.Browsable( false )]
		public System.Windows.Forms.Cursor CursorForEdit
		{
			set {
				setCursorForEdit(value);
			}
			
			get {
				return ActiveEditCursor ;
			}
		}

		/// <summary>
		/// User defined mouse cursor when USERDEFINED mode.
		/// </summary>
		[System.ComponentModel.Browsable( true )]
		public System.Windows.Forms.Cursor CursorForUserDefined
		{
			set {
				setCursorForUserDefined(value);
			}
			
			get {
				return ActiveUserDefinedCursor ;
			}
		}
		#endregion TGIS_GS_VIEWER_MOUSE_CURSOR

		/// <summary>
		/// Sets the minimal allowed size of zoom area.
		/// </summary>
		[System.ComponentModel.DefaultValue( (short)(-5) )]
		[System.ComponentModel.Browsable( true )]
		public int MinZoomSize
		{
			set {
				MinZoomPixels = value ;
			}
			
			get {
				return MinZoomPixels ;
			}
		}

		/// <summary>
		/// Specifies the behavior of the scroll bar for Viewer object.
		/// </summary>
		[System.ComponentModel.Browsable( true )]
		[System.ComponentModel.DefaultValue( System.Windows.Forms.ScrollBars.None )]
		public System.Windows.Forms.ScrollBars ScrollBars
		{
			set {
				setScrollBars(value);
			}
			
			get {
				return ScrollBarSetting ;
			}
		}

		/// <summary>
		/// Specifies whether the map will be centered at the clicked point
		/// in select mode.
		/// </summary>
		[System.ComponentModel.Browsable( true )]
		[System.ComponentModel.DefaultValue( false )]
		public bool AutoCenter
		{
			set {
				AutoCenterEnabled = value ;
			}
			
			get {
				return AutoCenterEnabled ;
			}
		}

	#region TGIS_NET_DOCK_ANCHOR

		/// <summary>
		/// Specifies which borders of the component are docked to its parent control
		/// and determines how the component is resized with its parent.
		/// </summary>
		[System.ComponentModel.Browsable( true )]
		public override DockStyle Dock
		{
			set {
				base.Dock = value ;
			}
			
			get {
				return base.Dock ;
			}
		}

		/// <summary>
		/// Represents anchorage of the control. Anchored controls move or stretch
		/// with their container.
		/// </summary>
		[System.ComponentModel.Browsable( true )]
		public override AnchorStyles Anchor
		{
			set {
				base.Anchor = value ;
			}
			
			get {
				return base.Anchor ;
			}
		}
	#endregion TGIS_NET_DOCK_ANCHOR
	#region TGIS_NET_BORDER

		/// <summary>
		/// Specifies the background image for Viewer object.
		/// </summary>
		[System.ComponentModel.Browsable( true )]
		public override System.Drawing.Image BackgroundImage
		{
			set {
				base.BackgroundImage = value ;
			}
			
			get {
				return base.BackgroundImage ;
			}
		}

		/// <summary>
		/// Specifies the BorderStyle of the Viewer object.
		/// </summary>
		[System.ComponentModel.Browsable( true )]
		public BorderStyle BorderStyle
		{
			set {
				base.BorderStyle = value ;
			}
			
			get {
				return base.BorderStyle ;
			}
		}
	#endregion TGIS_NET_BORDER
	#region TGIS_NET_CONTENT

		/// <summary>
		/// Specifies the Backcolor of the Viewer object.
		/// </summary>
		[System.ComponentModel.Browsable( true )]
		public new System.Drawing.Color BackColor
		{
			set {
				base.BackColor = value ;
			}
			
			get {
				return base.BackColor ;
			}
		}

		/// <summary>
		/// Specifies the Cursor used to display the cursor on the Viewer object.
		/// </summary>
		[System.ComponentModel.Browsable( true )]
		public override System.Windows.Forms.Cursor Cursor
		{
			set {
				base.Cursor = value ;
			}
			
			get {
				return base.Cursor ;
			}
		}

		/// <summary>
		/// Enables Viewer object.
		/// </summary>
		[System.ComponentModel.Browsable( true )]
		public new bool Enabled
		{
			set {
				base.Enabled = value ;
			}
			
			get {
				return base.Enabled ;
			}
		}
	#endregion TGIS_NET_CONTENT
	#region TGIS_NET_BEHAVIOR

		/// <summary>
		/// Specifies the ContextMenu for the Viewer object.
		/// </summary>
		[System.ComponentModel.Browsable( true )]
		public override ContextMenu ContextMenu
		{
			set {
				base.ContextMenu = value ;
			}
			
			get {
				return base.ContextMenu ;
			}
		}

		/// <summary>
		/// Specifies whether the Viewer object is be a tab stop.
		/// </summary>
		[System.ComponentModel.Browsable( true )]
		public new bool TabStop
		{
			set {
				base.TabStop = value ;
			}
			
			get {
				return base.TabStop ;
			}
		}

		/// <summary>
		/// Specifies the tab order of the Viewer object within its container.
		/// </summary>
		[System.ComponentModel.Browsable( true )]
		public new int TabIndex
		{
			set {
				base.TabIndex = value ;
			}
			
			get {
				return base.TabIndex ;
			}
		}

		/// <summary>
		/// Specifies whether the Viewer is hidden.
		/// </summary>
		[System.ComponentModel.Browsable( true )]
		public new bool Visible
		{
			set {
				base.Visible = value ;
			}
			
			get {
				return base.Visible ;
			}
		}
	#endregion TGIS_NET_BEHAVIOR
	#region TGIS_NET_EVENTS

		/// <summary>
		/// On key down event of Viewer object.
		/// </summary>
		public event System.Windows.Forms.KeyEventHandler KeyDownEx
		{
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			add {
				FOnKeyDown = ( System.Windows.Forms.KeyEventHandler ) Delegate.Combine( FOnKeyDown, value ) ;}
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			remove {
				FOnKeyDown = ( System.Windows.Forms.KeyEventHandler ) Delegate.Remove( FOnKeyDown, value ) ;}
		} 

		/// <summary>
		/// On key press event of Viewer object.
		/// </summary>
		public event System.Windows.Forms.KeyPressEventHandler KeyPressEx
		{
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			add {
				FOnKeyPress = ( System.Windows.Forms.KeyPressEventHandler ) Delegate.Combine( FOnKeyPress, value ) ;}
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			remove {
				FOnKeyPress = ( System.Windows.Forms.KeyPressEventHandler ) Delegate.Remove( FOnKeyPress, value ) ;}
		} 

		/// <summary>
		/// On key up event of Viewer object.
		/// </summary>
		public event System.Windows.Forms.KeyEventHandler KeyUpEx
		{
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			add {
				FOnKeyUp = ( System.Windows.Forms.KeyEventHandler ) Delegate.Combine( FOnKeyUp, value ) ;}
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			remove {
				FOnKeyUp = ( System.Windows.Forms.KeyEventHandler ) Delegate.Remove( FOnKeyUp, value ) ;}
		} 

		/// <summary>
		/// On resize event of Viewer object.
		/// </summary>
		public new event System.EventHandler Resize
		{
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			add {
				FOnResize = ( System.EventHandler ) Delegate.Combine( FOnResize, value ) ;}
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			remove {
				FOnResize = ( System.EventHandler ) Delegate.Remove( FOnResize, value ) ;}
		} 

		/// <summary>
		/// On extent change event of Viewer object.
		/// </summary>
		public new event System.EventHandler ExtentChange
		{
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			add {
				FOnExtentChange = ( System.EventHandler ) Delegate.Combine( FOnExtentChange, value ) ;}
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			remove {
				FOnExtentChange = ( System.EventHandler ) Delegate.Remove( FOnExtentChange, value ) ;}
		} 

		[ MethodImpl( MethodImplOptions.Synchronized ) ]
		public System.EventHandler get_EditorChange()
		{
			 return FOnEditorChange ;
		}

		[ MethodImpl( MethodImplOptions.Synchronized ) ]
		public void set_EditorChange(System.EventHandler Value)
		{
				FOnEditorChange = Value ;
		}

		/// <summary>
		/// On editor change event of Viewer object.
		/// </summary>
		public event System.EventHandler EditorChange
		{
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			add { set_EditorChange( ( System.EventHandler ) Delegate.Combine( get_EditorChange(), value ) ); }
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			remove {
				set_EditorChange( ( System.EventHandler ) Delegate.Remove( get_EditorChange(), value ) );
			}
		} 

		/// <summary>
		/// On after visible extent changed event of Viewer object.
		/// </summary>
		public event System.EventHandler AfterVisibleExtentChanged
		{
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			add {
				FOnAfterVisibleExtentChanged = ( System.EventHandler ) Delegate.Combine( FOnAfterVisibleExtentChanged, value ) ;}
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			remove {
				FOnAfterVisibleExtentChanged = ( System.EventHandler ) Delegate.Remove( FOnAfterVisibleExtentChanged, value ) ;}
		} 

		/// <summary>
		/// On click event of Viewer object.
		/// </summary>
		public new event System.EventHandler Click
		{
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			add {
				base.Click += value ;}
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			remove {
				base.Click -= value ;}
		} 

		/// <summary>
		/// On context menu changed event of the Viewer object.
		/// </summary>
		public new event System.EventHandler ContextMenuChanged
		{
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			add {
				base.ContextMenuChanged += value ;}
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			remove {
				base.ContextMenuChanged -= value ;}
		} 

		/// <summary>
		/// On double click event of the Viewer object.
		/// </summary>
		public new event System.EventHandler DoubleClick
		{
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			add {
				base.DoubleClick += value ;}
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			remove {
				base.DoubleClick -= value ;}
		} 

		/// <summary>
		/// On enter event of the Viewer object.
		/// </summary>
		public new event System.EventHandler Enter
		{
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			add {
				base.Enter += value ;}
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			remove {
				base.Enter -= value ;}
		} 

		/// <summary>
		/// On leave event of the Viewer object.
		/// </summary>
		public new event System.EventHandler Leave
		{
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			add {
				base.Leave += value ;}
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			remove {
				base.Leave -= value ;}
		} 

		/// <summary>
		/// On mouse down event of the Viewer object.
		/// </summary>
		public new event System.Windows.Forms.MouseEventHandler MouseDown
		{
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			add {
				base.MouseDown += value ;}
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			remove {
				base.MouseDown -= value ;}
		} 

		/// <summary>
		/// On mouse move event of the Viewer object.
		/// </summary>
		public new event System.Windows.Forms.MouseEventHandler MouseMove
		{
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			add {
				base.MouseMove += value ;}
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			remove {
				base.MouseMove -= value ;}
		} 

		/// <summary>
		/// On mouse up event of the Viewer object.
		/// </summary>
		public new event System.Windows.Forms.MouseEventHandler MouseUp
		{
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			add {
				base.MouseUp += value ;}
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			remove {
				base.MouseUp -= value ;}
		} 

		/// <summary>
		/// On mouse wheel event of the Viewer object.
		/// </summary>
		public new event System.Windows.Forms.MouseEventHandler MouseWheel
		{
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			add {
				base.MouseWheel += value ;}
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			remove {
				base.MouseWheel -= value ;}
		} 

		/// <summary>
		/// On drag and drop event of the Viewer object.
		/// </summary>
		public new event System.Windows.Forms.DragEventHandler DragDrop
		{
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			add {
				base.DragDrop += value ;}
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			remove {
				base.DragDrop -= value ;}
		} 

		/// <summary>
		/// On drag over event of the Viewer object.
		/// </summary>
		public new event System.Windows.Forms.DragEventHandler DragOver
		{
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			add {
				base.DragOver += value ;}
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			remove {
				base.DragOver -= value ;}
		} 

		/// <summary>
		/// On drag leave event of the Viewer object.
		/// </summary>
		public new event System.EventHandler DragLeave
		{
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			add {
				base.DragLeave += value ;}
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			remove {
				base.DragLeave -= value ;}
		} 

		/// <summary>
		/// On drag enter event of the Viewer object.
		/// </summary>
		public new event System.Windows.Forms.DragEventHandler DragEnter
		{
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			add {
				base.DragEnter += value ;}
			[ MethodImpl( MethodImplOptions.Synchronized ) ]
			remove {
				base.DragEnter -= value ;}
		} 
	#endregion TGIS_NET_EVENTS

		/// <summary>
		/// Load the default cursors from resources.
		/// </summary>
		/// <param name="_viewer">
		/// Viewer instance.
		/// </param>
		private static void CreateCursors( TGIS_ViewerWnd _viewer )
		{
			// ZoomEx uses the same resource name as Zoom, and UserDefined the same as Select.
			_viewer.DragCursor = new System.Windows.Forms.Cursor( Assembly.GetExecutingAssembly().GetManifestResourceStream( TextHelpers.DecodeBase64Unicode( "SABBAE4ARABHAFIAQQBCAC4AQwBVAFIA" ) ) ) ;
			_viewer.SelectCursor = new System.Windows.Forms.Cursor( Assembly.GetExecutingAssembly().GetManifestResourceStream( TextHelpers.DecodeBase64Unicode( "SABBAE4ARABQAE4AVAAuAEMAVQBSAA==" ) ) ) ;
			_viewer.ZoomCursor = new System.Windows.Forms.Cursor( Assembly.GetExecutingAssembly().GetManifestResourceStream( TextHelpers.DecodeBase64Unicode( "SABBAE4ARABaAE8ATwBNAC4AQwBVAFIA" ) ) ) ;
			_viewer.ZoomExCursor = new System.Windows.Forms.Cursor( Assembly.GetExecutingAssembly().GetManifestResourceStream( TextHelpers.DecodeBase64Unicode( "SABBAE4ARABaAE8ATwBNAC4AQwBVAFIA" ) ) ) ;
			_viewer.EditCursor = new System.Windows.Forms.Cursor( Assembly.GetExecutingAssembly().GetManifestResourceStream( TextHelpers.DecodeBase64Unicode( "SABBAE4ARABFAEQASQBUAC4AQwBVAFIA" ) ) ) ;
			_viewer.UserDefinedCursor = new System.Windows.Forms.Cursor( Assembly.GetExecutingAssembly().GetManifestResourceStream( TextHelpers.DecodeBase64Unicode( "SABBAE4ARABQAE4AVAAuAEMAVQBSAA==" ) ) ) ;
	
			// The active cursors start as the defaults. At run time the setCursorFor* setters
			// accept new ones only once these defaults are non-null.
			_viewer.ActiveDragCursor = _viewer.DragCursor ;
			_viewer.ActiveSelectCursor = _viewer.SelectCursor ;
			_viewer.ActiveZoomCursor = _viewer.ZoomCursor ;
			_viewer.ActiveZoomExCursor = _viewer.ZoomExCursor ;
			_viewer.ActiveEditCursor = _viewer.EditCursor ;
			_viewer.ActiveUserDefinedCursor = _viewer.UserDefinedCursor ;
		}

		/// <summary>
		/// Animate ZoomEx effect.
		/// </summary>
		/// <param name="_viewer">
		/// Viewer instance.
		/// </param>
		/// <param name="_scale">
		/// Scale.
		/// </param>
		private static void AnimateZoom( TGIS_ViewerWnd _viewer, double _scale )
		{
			double tW = (_viewer.ClientWidth * _scale - _viewer.ClientWidth) / 2;
			double tH = (_viewer.ClientHeight * _scale - _viewer.ClientHeight) / 2;
			// The stretched image grows by tW on each side and is shifted so the pixel under
			// DragStart stays in place. Example: ClientWidth 800, scale 2 and DragStart.X 600 give
			// tW 400 and xA 200. The image then spans -600..1000, and pixel 600 maps to -600 + 600
			// × 2 = 600.
			int xA = (int)( System.Math.Round((_viewer.DragStart.X - _viewer.ClientWidth/2d) * tW / _viewer.ClientWidth) * 2 );
			int yA = (int)( System.Math.Round((_viewer.DragStart.Y - _viewer.ClientHeight/2d) * tH / _viewer.ClientHeight) * 2 );

			TRect rectMap = default(TRect);

			rectMap.Left = (int)(System.Math.Round(0 - tW - xA));
			rectMap.Top = (int)(System.Math.Round(0 - tH - yA));
			rectMap.Right = (int)(System.Math.Round(_viewer.ClientWidth + tW - xA));
			rectMap.Bottom = (int)(System.Math.Round(_viewer.ClientHeight + tH - yA));
			TBitmap ctrl_bmp = new TBitmap();

			ctrl_bmp.Canvas.Lock();
			ctrl_bmp.Assign(_viewer.DeviceGhost);
			ctrl_bmp.Canvas.Brush.Color = GisDefs.ConvertColor(_viewer.BackColor) ;
			bool isLocalDC = false;
			// As elsewhere, only a canvas created here is cleared afterwards.
			if (!_viewer.Canvas.AssignedGraphics) {
				_viewer.Canvas.Canvas = _viewer.CreateGraphics();
				isLocalDC = true;
			}
			try {
			ctrl_bmp.Canvas.FillRect(Elrevia.Vcl.Units.Types.Rect(
				_viewer.Canvas.ClipRect.Left,
				_viewer.Canvas.ClipRect.Top,
				_viewer.Canvas.ClipRect.Right,
				_viewer.Canvas.ClipRect.Bottom));
			ctrl_bmp.Canvas.StretchDraw(rectMap, _viewer.DeviceGhostVcl);
			_viewer.Canvas.Draw(0,0, (TGraphic)ctrl_bmp);
			} finally {
				if (isLocalDC)
						_viewer.Canvas.Canvas = null;
			}
			ctrl_bmp.Canvas.Unlock();
			ctrl_bmp.Free();
		}

		[ComVisible(false)]
		[CLSCompliant(false)]
		public class ViewerWndClassInfo : TGIS_Viewer.ViewerClassInfo
		{
			/// <summary>
			/// Single shared instance; its parent is Instance57 of the base viewer.
			/// </summary>
			public static TGIS_ViewerWnd.ViewerWndClassInfo Instance58 = new TGIS_ViewerWnd.ViewerWndClassInfo() ;

			public ViewerWndClassInfo()
			{
				FInstanceTypeHandle = typeof( TGIS_ViewerWnd ).TypeHandle;
				FClassParent = TGIS_Viewer.ViewerClassInfo.Instance57;
			}

			static ViewerWndClassInfo()
			{
				// Forces the static constructor of TGIS_ViewerWnd to run before this class info is
				// used.
				System.Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor( typeof( TGIS_ViewerWnd ).TypeHandle ) ;
			}

			public virtual object Create()
			{
				object result = null ;
				result = new TGIS_ViewerWnd() ;
				return result ;
			}
		}
	}
}
