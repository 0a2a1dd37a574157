/*
 * Forwards callbacks from the EvvaVik viewer's event interface into the managed AxXGIS_ViewerWnd
 * wrapper. For each callback, the multicaster builds a small argument object that holds the
 * callback's parameters as public, writable fields. It passes that object, with the parent as
 * sender, to the parent's matching RaiseOnOn method. It then copies the fields that came from ref
 * parameters back out, so changes made by handlers reach the component that fired the callback.
 * Fields filled from by-value parameters are copied in only; a handler that edits them changes
 * nothing for the caller.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace AxEvvaVik
{
	/// <summary>
	/// Argument object for OnZoomChange. It is created fresh for each callback and shares nothing
	/// with other instances, so a handler keeping a reference sees a value frozen once that
	/// callback returns.
	/// </summary>
	public class IXGIS_ViewerWndEvents_OnZoomChangeEvent
	{
		/// <summary>
		/// A public field rather than a property, so handlers assign it directly; whatever value it
		/// holds after the parent's raise call returns is written back into the caller's ref bool.
		/// </summary>
		public bool translated;

		public IXGIS_ViewerWndEvents_OnZoomChangeEvent (bool translated)
		{
			this.translated = translated;
		}
	}

	/// <summary>
	/// Holds only the ref flag; OnExtentChange copies it back after raising, and nothing else flows
	/// either way.
	/// </summary>
	public class IXGIS_ViewerWndEvents_OnExtentChangeEvent
	{
		public bool translated;

		public IXGIS_ViewerWndEvents_OnExtentChangeEvent (bool translated)
		{
			this.translated = translated;
		}
	}

	public class IXGIS_ViewerWndEvents_OnBeforePaintEvent
	{
		public bool translated;

		public IXGIS_ViewerWndEvents_OnBeforePaintEvent (bool translated)
		{
			this.translated = translated;
		}
	}

	public class IXGIS_ViewerWndEvents_OnAfterPaintEvent
	{
		public bool translated;

		public IXGIS_ViewerWndEvents_OnAfterPaintEvent (bool translated)
		{
			this.translated = translated;
		}
	}

	/// <summary>
	/// Same shape as the other paint arguments; OnPaint reads translated back after the parent's
	/// raise call, so a handler's assignment is the value the caller gets.
	/// </summary>
	public class IXGIS_ViewerWndEvents_OnPaintEvent
	{
		public bool translated;

		public IXGIS_ViewerWndEvents_OnPaintEvent (bool translated)
		{
			this.translated = translated;
		}
	}

	/// <summary>
	/// The printer is handed over as a plain object with no type check here; handlers must cast it
	/// themselves to whatever the calling component actually supplies.
	/// </summary>
	public class IXGIS_ViewerWndEvents_OnBeforePrintEvent
	{
		public bool translated;
		/// <summary>
		/// Filled from a by-value parameter, so assigning a different object here is never seen by
		/// the caller; handlers may still use the object it refers to.
		/// </summary>
		public object printer;

		public IXGIS_ViewerWndEvents_OnBeforePrintEvent (bool translated, object printer)
		{
			this.translated = translated;
			this.printer = printer;
		}
	}

	public class IXGIS_ViewerWndEvents_OnAfterPrintEvent
	{
		public bool translated;
		public object printer;

		public IXGIS_ViewerWndEvents_OnAfterPrintEvent (bool translated, object printer)
		{
			this.translated = translated;
			this.printer = printer;
		}
	}

	public class IXGIS_ViewerWndEvents_OnPrintPageEvent
	{
		/// <summary>
		/// Both translated and lastPage travel in and back out in OnPrintPage; the printer
		/// reference travels in only.
		/// </summary>
		public bool translated;
		public object printer;
		/// <summary>
		/// Copied back into the caller's ref lastPage after handlers run. For example, a handler
		/// that sets it to true turns the caller's false into true before OnPrintPage returns.
		/// </summary>
		public bool lastPage;

		public IXGIS_ViewerWndEvents_OnPrintPageEvent (bool translated, object printer, bool lastPage)
		{
			this.translated = translated;
			this.printer = printer;
			this.lastPage = lastPage;
		}
	}

	/// <summary>
	/// Carries progress values one way and an abort flag both ways; OnBusy returns only translated
	/// and abort to the caller.
	/// </summary>
	public class IXGIS_ViewerWndEvents_OnBusyEvent
	{
		public bool translated;
		/// <summary>
		/// Together with end_, this comes from by-value ints, so handlers can read progress (for
		/// example pos 25 of end_ 100) but rewriting either number has no effect outside.
		/// </summary>
		public int pos;
		public int end_;
		/// <summary>
		/// The only field besides translated that OnBusy writes back, so it is the channel by which
		/// a handler answers the busy callback.
		/// </summary>
		public bool abort;

		public IXGIS_ViewerWndEvents_OnBusyEvent (bool translated, int pos, int end_, bool abort)
		{
			this.translated = translated;
			this.pos = pos;
			this.end_ = end_;
			this.abort = abort;
		}
	}

	public class IXGIS_ViewerWndEvents_OnEditorChangeEvent
	{
		public bool translated;

		public IXGIS_ViewerWndEvents_OnEditorChangeEvent (bool translated)
		{
			this.translated = translated;
		}
	}

	/// <summary>
	/// The layer is passed as an untyped object by value; only translated is returned from
	/// OnLayerAdd, and the same holds for the delete arguments below.
	/// </summary>
	public class IXGIS_ViewerWndEvents_OnLayerAddEvent
	{
		public bool translated;
		public object layer;

		public IXGIS_ViewerWndEvents_OnLayerAddEvent (bool translated, object layer)
		{
			this.translated = translated;
			this.layer = layer;
		}
	}

	public class IXGIS_ViewerWndEvents_OnLayerDeleteEvent
	{
		public bool translated;
		public object layer;

		public IXGIS_ViewerWndEvents_OnLayerDeleteEvent (bool translated, object layer)
		{
			this.translated = translated;
			this.layer = layer;
		}
	}

	public class IXGIS_ViewerWndEvents_OnVisibleExtentChangeEvent
	{
		public bool translated;

		public IXGIS_ViewerWndEvents_OnVisibleExtentChangeEvent (bool translated)
		{
			this.translated = translated;
		}
	}

	public class IXGIS_ViewerWndEvents_OnClickEvent
	{
		public bool translated;

		public IXGIS_ViewerWndEvents_OnClickEvent (bool translated)
		{
			this.translated = translated;
		}
	}

	/// <summary>
	/// OnContextPopup returns translated and handled; mousePos is a by-value EvvaVik.XPoint and is
	/// copied in only.
	/// </summary>
	public class IXGIS_ViewerWndEvents_OnContextPopupEvent
	{
		public bool translated;
		public EvvaVik.XPoint mousePos;
		/// <summary>
		/// Starts at the caller's value and is written back into the caller's ref bool after the
		/// handlers finish, so a handler that leaves it untouched returns the original value.
		/// </summary>
		public bool handled;

		public IXGIS_ViewerWndEvents_OnContextPopupEvent (bool translated, EvvaVik.XPoint mousePos, bool handled)
		{
			this.translated = translated;
			this.mousePos = mousePos;
			this.handled = handled;
		}
	}

	public class IXGIS_ViewerWndEvents_OnDblClickEvent
	{
		public bool translated;

		public IXGIS_ViewerWndEvents_OnDblClickEvent (bool translated)
		{
			this.translated = translated;
		}
	}

	public class IXGIS_ViewerWndEvents_OnEnter_Event
	{
		public bool translated;

		public IXGIS_ViewerWndEvents_OnEnter_Event (bool translated)
		{
			this.translated = translated;
		}
	}

	public class IXGIS_ViewerWndEvents_OnExit_Event
	{
		public bool translated;

		public IXGIS_ViewerWndEvents_OnExit_Event (bool translated)
		{
			this.translated = translated;
		}
	}

	/// <summary>
	/// Key codes are 16-bit shorts, matching the Int16 ref parameter of OnKeyDown, so a handler's
	/// replacement must fit a short.
	/// </summary>
	public class IXGIS_ViewerWndEvents_OnKeyDownEvent
	{
		public bool translated;
		/// <summary>
		/// Written back into the caller's ref key after raising, so a handler can substitute a
		/// different key code; shift is by value and is not returned.
		/// </summary>
		public short key;
		public EvvaVik.XShiftState shift;

		public IXGIS_ViewerWndEvents_OnKeyDownEvent (bool translated, short key, EvvaVik.XShiftState shift)
		{
			this.translated = translated;
			this.key = key;
			this.shift = shift;
		}
	}

	/// <summary>
	/// OnKeyPress has no shift state; both translated and key round-trip through this object.
	/// </summary>
	public class IXGIS_ViewerWndEvents_OnKeyPressEvent
	{
		public bool translated;
		public short key;

		public IXGIS_ViewerWndEvents_OnKeyPressEvent (bool translated, short key)
		{
			this.translated = translated;
			this.key = key;
		}
	}

	public class IXGIS_ViewerWndEvents_OnKeyUpEvent
	{
		public bool translated;
		public short key;
		public EvvaVik.XShiftState shift;

		public IXGIS_ViewerWndEvents_OnKeyUpEvent (bool translated, short key, EvvaVik.XShiftState shift)
		{
			this.translated = translated;
			this.key = key;
			this.shift = shift;
		}
	}

	/// <summary>
	/// Mouse button, shift state and coordinates are all by-value inputs; OnMouseDown copies only
	/// translated back, and OnMouseUp below follows the same pattern.
	/// </summary>
	public class IXGIS_ViewerWndEvents_OnMouseDownEvent
	{
		public bool translated;
		public EvvaVik.XMouseButton button;
		public EvvaVik.XShiftState shift;
		public int x;
		public int y;

		public IXGIS_ViewerWndEvents_OnMouseDownEvent (bool translated, EvvaVik.XMouseButton button, EvvaVik.XShiftState shift, int x, int y)
		{
			this.translated = translated;
			this.button = button;
			this.shift = shift;
			this.x = x;
			this.y = y;
		}
	}

	/// <summary>
	/// OnMouseMove has no button field; only translated is returned after the raise call.
	/// </summary>
	public class IXGIS_ViewerWndEvents_OnMouseMoveEvent
	{
		public bool translated;
		public EvvaVik.XShiftState shift;
		public int x;
		public int y;

		public IXGIS_ViewerWndEvents_OnMouseMoveEvent (bool translated, EvvaVik.XShiftState shift, int x, int y)
		{
			this.translated = translated;
			this.shift = shift;
			this.x = x;
			this.y = y;
		}
	}

	public class IXGIS_ViewerWndEvents_OnMouseUpEvent
	{
		public bool translated;
		public EvvaVik.XMouseButton button;
		public EvvaVik.XShiftState shift;
		public int x;
		public int y;

		public IXGIS_ViewerWndEvents_OnMouseUpEvent (bool translated, EvvaVik.XMouseButton button, EvvaVik.XShiftState shift, int x, int y)
		{
			this.translated = translated;
			this.button = button;
			this.shift = shift;
			this.x = x;
			this.y = y;
		}
	}

	/// <summary>
	/// wheelDelta and mousePos are inputs only; translated and handled are the two values
	/// OnMouseWheel returns to the caller.
	/// </summary>
	public class IXGIS_ViewerWndEvents_OnMouseWheelEvent
	{
		public bool translated;
		public EvvaVik.XShiftState shift;
		public int wheelDelta;
		public EvvaVik.XPoint mousePos;
		public bool handled;

		public IXGIS_ViewerWndEvents_OnMouseWheelEvent (bool translated, EvvaVik.XShiftState shift, int wheelDelta, EvvaVik.XPoint mousePos, bool handled)
		{
			this.translated = translated;
			this.shift = shift;
			this.wheelDelta = wheelDelta;
			this.mousePos = mousePos;
			this.handled = handled;
		}
	}

	/// <summary>
	/// Same fields as the wheel event minus the delta; OnMouseWheelUp and OnMouseWheelDown both
	/// round-trip translated and handled.
	/// </summary>
	public class IXGIS_ViewerWndEvents_OnMouseWheelUpEvent
	{
		public bool translated;
		public EvvaVik.XShiftState shift;
		public EvvaVik.XPoint mousePos;
		public bool handled;

		public IXGIS_ViewerWndEvents_OnMouseWheelUpEvent (bool translated, EvvaVik.XShiftState shift, EvvaVik.XPoint mousePos, bool handled)
		{
			this.translated = translated;
			this.shift = shift;
			this.mousePos = mousePos;
			this.handled = handled;
		}
	}

	public class IXGIS_ViewerWndEvents_OnMouseWheelDownEvent
	{
		public bool translated;
		public EvvaVik.XShiftState shift;
		public EvvaVik.XPoint mousePos;
		public bool handled;

		public IXGIS_ViewerWndEvents_OnMouseWheelDownEvent (bool translated, EvvaVik.XShiftState shift, EvvaVik.XPoint mousePos, bool handled)
		{
			this.translated = translated;
			this.shift = shift;
			this.mousePos = mousePos;
			this.handled = handled;
		}
	}

	/// <summary>
	/// Holds only the ref flag; OnResize copies it back and passes nothing else.
	/// </summary>
	public class IXGIS_ViewerWndEvents_OnResizeEvent
	{
		public bool translated;

		public IXGIS_ViewerWndEvents_OnResizeEvent (bool translated)
		{
			this.translated = translated;
		}
	}

	public class IXGIS_ViewerWndEvents_OnAfterVisibleExtentChangedEvent
	{
		public bool translated;

		public IXGIS_ViewerWndEvents_OnAfterVisibleExtentChangedEvent (bool translated)
		{
			this.translated = translated;
		}
	}



	/// <summary>
	/// ClassInterfaceType.None stops COM interop from generating a class interface, so COM clients
	/// reach this object only through the interfaces it implements, here IXGIS_ViewerWndEvents.
	/// </summary>
	[ClassInterface (ClassInterfaceType.None)]
	public class AxXGIS_ViewerWndEventMulticaster : EvvaVik.IXGIS_ViewerWndEvents
	{
		/// <summary>
		/// Every callback goes through this reference, both as the target of the RaiseOnOn call and
		/// as the sender argument. It is never reassigned after construction, and a null parent
		/// makes the first callback throw NullReferenceException.
		/// </summary>
		AxXGIS_ViewerWnd parent;

		public AxXGIS_ViewerWndEventMulticaster (AxXGIS_ViewerWnd parent)
		{
			this.parent = parent;
		}

		/// <summary>
		/// Virtual, as is each callback here, so a subclass can change how a single event is
		/// forwarded. The copy-back must follow the raise call; reading e.translated earlier would
		/// discard whatever handlers assigned.
		/// </summary>
		public virtual void OnZoomChange (ref bool translated)
		{
			IXGIS_ViewerWndEvents_OnZoomChangeEvent e = new IXGIS_ViewerWndEvents_OnZoomChangeEvent (translated);
			this.parent.RaiseOnOnZoomChange (this.parent, e);
			translated = e.translated;
		}
		public virtual void OnExtentChange (ref bool translated)
		{
			IXGIS_ViewerWndEvents_OnExtentChangeEvent e = new IXGIS_ViewerWndEvents_OnExtentChangeEvent (translated);
			this.parent.RaiseOnOnExtentChange (this.parent, e);
			translated = e.translated;
		}
		public virtual void OnBeforePaint (ref bool translated)
		{
			IXGIS_ViewerWndEvents_OnBeforePaintEvent e = new IXGIS_ViewerWndEvents_OnBeforePaintEvent (translated);
			this.parent.RaiseOnOnBeforePaint (this.parent, e);
			translated = e.translated;
		}
		public virtual void OnAfterPaint (ref bool translated)
		{
			IXGIS_ViewerWndEvents_OnAfterPaintEvent e = new IXGIS_ViewerWndEvents_OnAfterPaintEvent (translated);
			this.parent.RaiseOnOnAfterPaint (this.parent, e);
			translated = e.translated;
		}
		public virtual void OnPaint (ref bool translated)
		{
			IXGIS_ViewerWndEvents_OnPaintEvent e = new IXGIS_ViewerWndEvents_OnPaintEvent (translated);
			this.parent.RaiseOnOnPaint (this.parent, e);
			translated = e.translated;
		}
		/// <summary>
		/// printer goes into the argument object but is not copied back, because the interface
		/// passes it by value; only translated returns.
		/// </summary>
		public virtual void OnBeforePrint (ref bool translated, object printer)
		{
			IXGIS_ViewerWndEvents_OnBeforePrintEvent e = new IXGIS_ViewerWndEvents_OnBeforePrintEvent (translated, printer);
			this.parent.RaiseOnOnBeforePrint (this.parent, e);
			translated = e.translated;
		}
		public virtual void OnAfterPrint (ref bool translated, object printer)
		{
			IXGIS_ViewerWndEvents_OnAfterPrintEvent e = new IXGIS_ViewerWndEvents_OnAfterPrintEvent (translated, printer);
			this.parent.RaiseOnOnAfterPrint (this.parent, e);
			translated = e.translated;
		}
		/// <summary>
		/// Two ref values return here. translated and lastPage are each copied from e after
		/// raising, in that order, and the by-value printer is not.
		/// </summary>
		public virtual void OnPrintPage (ref bool translated, object printer, ref bool lastPage)
		{
			IXGIS_ViewerWndEvents_OnPrintPageEvent e = new IXGIS_ViewerWndEvents_OnPrintPageEvent (translated, printer, lastPage);
			this.parent.RaiseOnOnPrintPage (this.parent, e);
			translated = e.translated;
			lastPage = e.lastPage;
		}
		/// <summary>
		/// Receives pos and end_ by value and translated and abort by ref; after the parent's raise
		/// call, only the two ref values are copied back from e.
		/// </summary>
		public virtual void OnBusy (ref bool translated, System.Int32 pos, System.Int32 end_, ref bool abort)
		{
			IXGIS_ViewerWndEvents_OnBusyEvent e = new IXGIS_ViewerWndEvents_OnBusyEvent (translated, pos, end_, abort);
			this.parent.RaiseOnOnBusy (this.parent, e);
			translated = e.translated;
			abort = e.abort;
		}
		public virtual void OnEditorChange (ref bool translated)
		{
			IXGIS_ViewerWndEvents_OnEditorChangeEvent e = new IXGIS_ViewerWndEvents_OnEditorChangeEvent (translated);
			this.parent.RaiseOnOnEditorChange (this.parent, e);
			translated = e.translated;
		}
		public virtual void OnLayerAdd (ref bool translated, object layer)
		{
			IXGIS_ViewerWndEvents_OnLayerAddEvent e = new IXGIS_ViewerWndEvents_OnLayerAddEvent (translated, layer);
			this.parent.RaiseOnOnLayerAdd (this.parent, e);
			translated = e.translated;
		}
		public virtual void OnLayerDelete (ref bool translated, object layer)
		{
			IXGIS_ViewerWndEvents_OnLayerDeleteEvent e = new IXGIS_ViewerWndEvents_OnLayerDeleteEvent (translated, layer);
			this.parent.RaiseOnOnLayerDelete (this.parent, e);
			translated = e.translated;
		}
		public virtual void OnVisibleExtentChange (ref bool translated)
		{
			IXGIS_ViewerWndEvents_OnVisibleExtentChangeEvent e = new IXGIS_ViewerWndEvents_OnVisibleExtentChangeEvent (translated);
			this.parent.RaiseOnOnVisibleExtentChange (this.parent, e);
			translated = e.translated;
		}
		public virtual void OnClick (ref bool translated)
		{
			IXGIS_ViewerWndEvents_OnClickEvent e = new IXGIS_ViewerWndEvents_OnClickEvent (translated);
			this.parent.RaiseOnOnClick (this.parent, e);
			translated = e.translated;
		}
		/// <summary>
		/// Context popup returns two ref values. mousePos enters e but is not copied back, so a
		/// handler cannot move the reported point.
		/// </summary>
		public virtual void OnContextPopup (ref bool translated, EvvaVik.XPoint mousePos, ref bool handled)
		{
			IXGIS_ViewerWndEvents_OnContextPopupEvent e = new IXGIS_ViewerWndEvents_OnContextPopupEvent (translated, mousePos, handled);
			this.parent.RaiseOnOnContextPopup (this.parent, e);
			translated = e.translated;
			handled = e.handled;
		}
		public virtual void OnDblClick (ref bool translated)
		{
			IXGIS_ViewerWndEvents_OnDblClickEvent e = new IXGIS_ViewerWndEvents_OnDblClickEvent (translated);
			this.parent.RaiseOnOnDblClick (this.parent, e);
			translated = e.translated;
		}
		public virtual void OnEnter_ (ref bool translated)
		{
			IXGIS_ViewerWndEvents_OnEnter_Event e = new IXGIS_ViewerWndEvents_OnEnter_Event (translated);
			this.parent.RaiseOnOnEnter_ (this.parent, e);
			translated = e.translated;
		}
		public virtual void OnExit_ (ref bool translated)
		{
			IXGIS_ViewerWndEvents_OnExit_Event e = new IXGIS_ViewerWndEvents_OnExit_Event (translated);
			this.parent.RaiseOnOnExit_ (this.parent, e);
			translated = e.translated;
		}
		/// <summary>
		/// key is a ref Int16, so after raising, the caller's key becomes e.key; shift is by value
		/// and stays as the caller passed it.
		/// </summary>
		public virtual void OnKeyDown (ref bool translated, ref System.Int16 key, EvvaVik.XShiftState shift)
		{
			IXGIS_ViewerWndEvents_OnKeyDownEvent e = new IXGIS_ViewerWndEvents_OnKeyDownEvent (translated, key, shift);
			this.parent.RaiseOnOnKeyDown (this.parent, e);
			translated = e.translated;
			key = e.key;
		}
		/// <summary>
		/// Same round trip as OnKeyDown without a shift state: translated and key both come back
		/// from e.
		/// </summary>
		public virtual void OnKeyPress (ref bool translated, ref System.Int16 key)
		{
			IXGIS_ViewerWndEvents_OnKeyPressEvent e = new IXGIS_ViewerWndEvents_OnKeyPressEvent (translated, key);
			this.parent.RaiseOnOnKeyPress (this.parent, e);
			translated = e.translated;
			key = e.key;
		}
		public virtual void OnKeyUp (ref bool translated, ref System.Int16 key, EvvaVik.XShiftState shift)
		{
			IXGIS_ViewerWndEvents_OnKeyUpEvent e = new IXGIS_ViewerWndEvents_OnKeyUpEvent (translated, key, shift);
			this.parent.RaiseOnOnKeyUp (this.parent, e);
			translated = e.translated;
			key = e.key;
		}
		/// <summary>
		/// None of button, shift, x or y is ref, so only translated is copied back from e after
		/// raising.
		/// </summary>
		public virtual void OnMouseDown (ref bool translated, EvvaVik.XMouseButton button, EvvaVik.XShiftState shift, System.Int32 x, System.Int32 y)
		{
			IXGIS_ViewerWndEvents_OnMouseDownEvent e = new IXGIS_ViewerWndEvents_OnMouseDownEvent (translated, button, shift, x, y);
			this.parent.RaiseOnOnMouseDown (this.parent, e);
			translated = e.translated;
		}
		/// <summary>
		/// Forwards the shift state and coordinates one way; the caller gets back only translated.
		/// </summary>
		public virtual void OnMouseMove (ref bool translated, EvvaVik.XShiftState shift, System.Int32 x, System.Int32 y)
		{
			IXGIS_ViewerWndEvents_OnMouseMoveEvent e = new IXGIS_ViewerWndEvents_OnMouseMoveEvent (translated, shift, x, y);
			this.parent.RaiseOnOnMouseMove (this.parent, e);
			translated = e.translated;
		}
		public virtual void OnMouseUp (ref bool translated, EvvaVik.XMouseButton button, EvvaVik.XShiftState shift, System.Int32 x, System.Int32 y)
		{
			IXGIS_ViewerWndEvents_OnMouseUpEvent e = new IXGIS_ViewerWndEvents_OnMouseUpEvent (translated, button, shift, x, y);
			this.parent.RaiseOnOnMouseUp (this.parent, e);
			translated = e.translated;
		}
		/// <summary>
		/// wheelDelta and mousePos are by-value inputs; after raising, translated and handled are
		/// read back from e into the caller's ref parameters.
		/// </summary>
		public virtual void OnMouseWheel (ref bool translated, EvvaVik.XShiftState shift, System.Int32 wheelDelta, EvvaVik.XPoint mousePos, ref bool handled)
		{
			IXGIS_ViewerWndEvents_OnMouseWheelEvent e = new IXGIS_ViewerWndEvents_OnMouseWheelEvent (translated, shift, wheelDelta, mousePos, handled);
			this.parent.RaiseOnOnMouseWheel (this.parent, e);
			translated = e.translated;
			handled = e.handled;
		}
		/// <summary>
		/// The same copy-back as OnMouseWheel, without a delta; OnMouseWheelDown below matches it
		/// exactly.
		/// </summary>
		public virtual void OnMouseWheelUp (ref bool translated, EvvaVik.XShiftState shift, EvvaVik.XPoint mousePos, ref bool handled)
		{
			IXGIS_ViewerWndEvents_OnMouseWheelUpEvent e = new IXGIS_ViewerWndEvents_OnMouseWheelUpEvent (translated, shift, mousePos, handled);
			this.parent.RaiseOnOnMouseWheelUp (this.parent, e);
			translated = e.translated;
			handled = e.handled;
		}
		public virtual void OnMouseWheelDown (ref bool translated, EvvaVik.XShiftState shift, EvvaVik.XPoint mousePos, ref bool handled)
		{
			IXGIS_ViewerWndEvents_OnMouseWheelDownEvent e = new IXGIS_ViewerWndEvents_OnMouseWheelDownEvent (translated, shift, mousePos, handled);
			this.parent.RaiseOnOnMouseWheelDown (this.parent, e);
			translated = e.translated;
			handled = e.handled;
		}
		/// <summary>
		/// Only the ref flag travels both ways; the parent's raise call may change e.translated
		/// before it is copied back.
		/// </summary>
		public virtual void OnResize (ref bool translated)
		{
			IXGIS_ViewerWndEvents_OnResizeEvent e = new IXGIS_ViewerWndEvents_OnResizeEvent (translated);
			this.parent.RaiseOnOnResize (this.parent, e);
			translated = e.translated;
		}
		/// <summary>
		/// Holds the last callback of the interface; as with the others, translated is copied back
		/// only after the parent's raise call returns.
		/// </summary>
		public virtual void OnAfterVisibleExtentChanged (ref bool translated)
		{
			IXGIS_ViewerWndEvents_OnAfterVisibleExtentChangedEvent e = new IXGIS_ViewerWndEvents_OnAfterVisibleExtentChangedEvent (translated);
			this.parent.RaiseOnOnAfterVisibleExtentChanged (this.parent, e);
			translated = e.translated;
		}

	}		
}
