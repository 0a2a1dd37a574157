/*
 * Forwards the callbacks of the IXGIS_ControlScaleEvents interface to the AxXGIS_ControlScale
 * wrapper. Each callback packs its arguments into a small data class with public fields and passes
 * it to the parent's matching RaiseOnOn method. It then copies the fields a handler may have
 * changed back into the ref parameters. Arguments passed by value, such as points, mouse
 * coordinates and shift state, only travel inward. The multicaster keeps a single parent from
 * construction onward and passes it both as the target of each raise and as the sender.
 */
using System;
using System.Runtime.InteropServices;
using EvvaVik;

namespace AxEvvaVik
{
	#region OnPrepare Support Data Class

	/// <summary>
	/// Arguments for OnPrepare. OnPrepare copies back translated, _distance and _units only, so a
	/// change to _ptA or _ptB made in a handler never reaches the caller. For example, a handler
	/// that sets _distance from 1000 to 1 and replaces _units gives the caller 1 and the new
	/// string.
	/// </summary>
	public class IXGIS_ControlScaleEvents_OnPrepareEvent
	{
		/// <summary>
		/// Every data class has this flag, and every forwarding method copies it back after the
		/// raise, so a handler can always change it.
		/// </summary>
		public bool translated;
		public XGIS_Point _ptA;
		public XGIS_Point _ptB;
		public double _distance;
		public string _units;
		public IXGIS_ControlScaleEvents_OnPrepareEvent(bool translated, XGIS_Point _ptA, XGIS_Point _ptB, double _distance, string _units)
		{
			this.translated = translated;
			this._ptA = _ptA;
			this._ptB = _ptB;
			this._distance = _distance;
			this._units = _units;
		}
	}
	#endregion

	#region OnCanResize Support Data Class

	/// <summary>
	/// OnCanResize copies back all four fields, so a handler can change both the proposed size and
	/// the resize flag. For example, a newWidth of 300 changed to 200 in a handler returns 200 to
	/// the caller.
	/// </summary>
	public class IXGIS_ControlScaleEvents_OnCanResizeEvent
	{
		public bool translated;
		public int newWidth;
		public int newHeight;
		public bool resize;
		public IXGIS_ControlScaleEvents_OnCanResizeEvent(bool translated, int newWidth, int newHeight, bool resize)
		{
			this.translated = translated;
			this.newWidth = newWidth;
			this.newHeight = newHeight;
			this.resize = resize;
		}
	}
	#endregion

	#region OnClick Support Data Class

	/// <summary>
	/// Holds only the translated flag, because OnClick carries no other arguments.
	/// </summary>
	public class IXGIS_ControlScaleEvents_OnClickEvent
	{
		public bool translated;
		public IXGIS_ControlScaleEvents_OnClickEvent(bool translated)
		{
			this.translated = translated;
		}
	}
	#endregion

	#region OnContextPopup Support Data Class

	/// <summary>
	/// handled goes back to the caller after the raise; mousePos is a by-value input, and changing
	/// it has no effect outside.
	/// </summary>
	public class IXGIS_ControlScaleEvents_OnContextPopupEvent
	{
		public bool translated;
		public XPoint mousePos;
		public bool handled;
		public IXGIS_ControlScaleEvents_OnContextPopupEvent(bool translated, XPoint mousePos, bool handled)
		{
			this.translated = translated;
			this.mousePos = mousePos;
			this.handled = handled;
		}
	}
	#endregion

	#region OnDblClick Support Data Class

	/// <summary>
	/// Holds only the flag that OnDblClick passes through and returns.
	/// </summary>
	public class IXGIS_ControlScaleEvents_OnDblClickEvent
	{
		public bool translated;
		public IXGIS_ControlScaleEvents_OnDblClickEvent(bool translated)
		{
			this.translated = translated;
		}
	}
	#endregion

	#region OnEnter Support Data Class

	/// <summary>
	/// The trailing underscore in the name matches the OnEnter_ callback that builds this class.
	/// </summary>
	public class IXGIS_ControlScaleEvents_OnEnter_Event
	{
		public bool translated;
		public IXGIS_ControlScaleEvents_OnEnter_Event(bool translated)
		{
			this.translated = translated;
		}
	}
	#endregion

	#region OnExit Support Data Class

	/// <summary>
	/// Built only by OnExit_, which copies translated back.
	/// </summary>
	public class IXGIS_ControlScaleEvents_OnExit_Event
	{
		public bool translated;
		public IXGIS_ControlScaleEvents_OnExit_Event(bool translated)
		{
			this.translated = translated;
		}
	}
	#endregion

	#region OnKeyDown Support Data Class

	/// <summary>
	/// key is returned to the caller, so a handler can replace or clear the key code. shift is
	/// input only.
	/// </summary>
	public class IXGIS_ControlScaleEvents_OnKeyDownEvent
	{
		public bool translated;
		public Int16 key;
		public XShiftState shift;
		public IXGIS_ControlScaleEvents_OnKeyDownEvent(bool translated, Int16 key, XShiftState shift)
		{
			this.translated = translated;
			this.key = key;
			this.shift = shift;
		}
	}
	#endregion

	#region OnKeyPress Support Data Class

	/// <summary>
	/// Both fields are copied back by OnKeyPress; no shift state is passed for key presses.
	/// </summary>
	public class IXGIS_ControlScaleEvents_OnKeyPressEvent
	{
		public bool translated;
		public Int16 key;
		public IXGIS_ControlScaleEvents_OnKeyPressEvent(bool translated, Int16 key)
		{
			this.translated = translated;
			this.key = key;
		}
	}
	#endregion

	#region OnKeyUp Support Data Class

	/// <summary>
	/// Same round trip as key down: key comes back and shift does not.
	/// </summary>
	public class IXGIS_ControlScaleEvents_OnKeyUpEvent
	{
		public bool translated;
		public Int16 key;
		public XShiftState shift;
		public IXGIS_ControlScaleEvents_OnKeyUpEvent(bool translated, Int16 key, XShiftState shift)
		{
			this.translated = translated;
			this.key = key;
			this.shift = shift;
		}
	}
	#endregion

	#region OnMouseDown Support Data Class

	/// <summary>
	/// Only translated is copied back by OnMouseDown; button, shift, x and y are inputs, and
	/// changing them does nothing outside.
	/// </summary>
	public class IXGIS_ControlScaleEvents_OnMouseDownEvent
	{
		public bool translated;
		public XMouseButton button;
		public XShiftState shift;
		public Int32 x;
		public Int32 y;
		public IXGIS_ControlScaleEvents_OnMouseDownEvent(bool translated, XMouseButton button, XShiftState shift, Int32 x, Int32 y)
		{
			this.translated = translated;
			this.button = button;
			this.shift = shift;
			this.x = x;
			this.y = y;
		}
	}
	#endregion

	#region OnMouseMove Support Data Class

	/// <summary>
	/// OnMouseMove returns only translated; the coordinates and shift state are read-only in
	/// effect.
	/// </summary>
	public class IXGIS_ControlScaleEvents_OnMouseMoveEvent
	{
		public bool translated;
		public XShiftState shift;
		public Int32 x;
		public Int32 y;
		public IXGIS_ControlScaleEvents_OnMouseMoveEvent(bool translated, XShiftState shift, Int32 x, Int32 y)
		{
			this.translated = translated;
			this.shift = shift;
			this.x = x;
			this.y = y;
		}
	}
	#endregion

	#region OnMouseUp Support Data Class

	/// <summary>
	/// Same layout as the mouse-down data. OnMouseUp also copies back only translated.
	/// </summary>
	public class IXGIS_ControlScaleEvents_OnMouseUpEvent
	{
		public bool translated;
		public XMouseButton button;
		public XShiftState shift;
		public Int32 x;
		public Int32 y;
		public IXGIS_ControlScaleEvents_OnMouseUpEvent(bool translated, XMouseButton button, XShiftState shift, Int32 x, Int32 y)
		{
			this.translated = translated;
			this.button = button;
			this.shift = shift;
			this.x = x;
			this.y = y;
		}
	}
	#endregion

	#region OnMouseWheel Support Data Class

	/// <summary>
	/// translated and handled are copied back; shift, wheelDelta and mousePos are not.
	/// </summary>
	public class IXGIS_ControlScaleEvents_OnMouseWheelEvent
	{
		public bool translated;
		public XShiftState shift;
		public Int32 wheelDelta;
		public XPoint mousePos;
		public bool handled;
		public IXGIS_ControlScaleEvents_OnMouseWheelEvent(bool translated, XShiftState shift, Int32 wheelDelta, XPoint mousePos, bool handled)
		{
			this.translated = translated;
			this.shift = shift;
			this.wheelDelta = wheelDelta;
			this.mousePos = mousePos;
			this.handled = handled;
		}
	}
	#endregion

	#region OnMouseWheelUp Support Data Class

	/// <summary>
	/// Same as the wheel data without wheelDelta; handled is returned to the caller.
	/// </summary>
	public class IXGIS_ControlScaleEvents_OnMouseWheelUpEvent
	{
		public bool translated;
		public XShiftState shift;
		public XPoint mousePos;
		public bool handled;
		public IXGIS_ControlScaleEvents_OnMouseWheelUpEvent(bool translated, XShiftState shift, XPoint mousePos, bool handled)
		{
			this.translated = translated;
			this.shift = shift;
			this.mousePos = mousePos;
			this.handled = handled;
		}
	}
	#endregion

	#region OnMouseWheelDown Support Data Class

	/// <summary>
	/// Mirrors the wheel-up data, and handled is copied back the same way.
	/// </summary>
	public class IXGIS_ControlScaleEvents_OnMouseWheelDownEvent
	{
		public bool translated;
		public XShiftState shift;
		public XPoint mousePos;
		public bool handled;
		public IXGIS_ControlScaleEvents_OnMouseWheelDownEvent(bool translated, XShiftState shift, XPoint mousePos, bool handled)
		{
			this.translated = translated;
			this.shift = shift;
			this.mousePos = mousePos;
			this.handled = handled;
		}
	}
	#endregion

	#region OnResize Support Data Class

	/// <summary>
	/// Holds only the flag that OnResize passes through and returns.
	/// </summary>
	public class IXGIS_ControlScaleEvents_OnResizeEvent
	{
		public bool translated;
		public IXGIS_ControlScaleEvents_OnResizeEvent(bool translated)
		{
			this.translated = translated;
		}
	}
	#endregion

	#region Class AxXGIS_ControlScaleEventMulticaster
	/// <summary>
	/// ClassInterfaceType.None stops COM interop from creating a class interface. COM clients then
	/// see this object only through IXGIS_ControlScaleEvents.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	public class AxXGIS_ControlScaleEventMulticaster : IXGIS_ControlScaleEvents
	{
		/// <summary>
		/// Set once by the constructor. Each callback raises through it, so a null parent throws
		/// NullReferenceException on the first event.
		/// </summary>
		private AxXGIS_ControlScale parent;

		public AxXGIS_ControlScaleEventMulticaster(AxXGIS_ControlScale parent)
		{
			this.parent = parent;
		}

		#region IXGIS_ControlScaleEvents Members

		/// <summary>
		/// The method is virtual, so a subclass can override any callback and change how arguments
		/// are forwarded.
		/// </summary>
		public virtual void OnPrepare(ref bool translated, XGIS_Point _ptA, XGIS_Point _ptB, ref double _distance, ref string _units)
		{
			IXGIS_ControlScaleEvents_OnPrepareEvent e = new IXGIS_ControlScaleEvents_OnPrepareEvent(translated, _ptA, _ptB, _distance, _units);
			// Raises first and copies back after, so changes a handler makes to e reach the ref
			// parameters. Copying back before the raise would return the original values.
			parent.RaiseOnOnPrepare(parent, e);
			translated = e.translated;
			_distance = e._distance;
			_units = e._units;
		}

		/// <summary>
		/// The size round trip lets a handler veto or adjust a resize through the resize, newWidth
		/// and newHeight fields.
		/// </summary>
		public virtual void OnCanResize(ref bool translated, ref int newWidth, ref int newHeight, ref bool resize)
		{
			IXGIS_ControlScaleEvents_OnCanResizeEvent e = new IXGIS_ControlScaleEvents_OnCanResizeEvent(translated, newWidth, newHeight, resize);
			parent.RaiseOnOnCanResize(parent, e);
			translated = e.translated;
			newWidth = e.newWidth;
			newHeight = e.newHeight;
			resize = e.resize;
		}

		public virtual void OnClick(ref bool translated)
		{
			IXGIS_ControlScaleEvents_OnClickEvent e = new IXGIS_ControlScaleEvents_OnClickEvent(translated);
			parent.RaiseOnOnClick(parent, e);
			translated = e.translated;
		}

		/// <summary>
		/// handled starts as the caller's value and is replaced by whatever the handler leaves in
		/// e.handled.
		/// </summary>
		public virtual void OnContextPopup(ref bool translated, XPoint mousePos, ref bool handled)
		{
			IXGIS_ControlScaleEvents_OnContextPopupEvent e = new IXGIS_ControlScaleEvents_OnContextPopupEvent(translated, mousePos, handled);
			parent.RaiseOnOnContextPopup(parent, e);
			translated = e.translated;
			handled = e.handled;
		}

		public virtual void OnDblClick(ref bool translated)
		{
			IXGIS_ControlScaleEvents_OnDblClickEvent e = new IXGIS_ControlScaleEvents_OnDblClickEvent(translated);
			parent.RaiseOnOnDblClick(parent, e);
			translated = e.translated;
		}

		/// <summary>
		/// The trailing-underscore member names match the interface being implemented and the
		/// parent's RaiseOnOnEnter_ method.
		/// </summary>
		public virtual void OnEnter_(ref bool translated)
		{
			IXGIS_ControlScaleEvents_OnEnter_Event e = new IXGIS_ControlScaleEvents_OnEnter_Event(translated);
			parent.RaiseOnOnEnter_(parent, e);
			translated = e.translated;
		}

		public virtual void OnExit_(ref bool translated)
		{
			IXGIS_ControlScaleEvents_OnExit_Event e = new IXGIS_ControlScaleEvents_OnExit_Event(translated);
			parent.RaiseOnOnExit_(parent, e);
			translated = e.translated;
		}

		/// <summary>
		/// key is ref, so the caller receives e.key after the raise. For example, a handler setting
		/// key to 0 makes the caller see 0.
		/// </summary>
		public virtual void OnKeyDown(ref bool translated, ref Int16 key, XShiftState shift)
		{
			IXGIS_ControlScaleEvents_OnKeyDownEvent e = new IXGIS_ControlScaleEvents_OnKeyDownEvent(translated, key, shift);
			parent.RaiseOnOnKeyDown(parent, e);
			translated = e.translated;
			key = e.key;
		}

		public virtual void OnKeyPress(ref bool translated, ref Int16 key)
		{
			IXGIS_ControlScaleEvents_OnKeyPressEvent e = new IXGIS_ControlScaleEvents_OnKeyPressEvent(translated, key);
			parent.RaiseOnOnKeyPress(parent, e);
			translated = e.translated;
			key = e.key;
		}

		public virtual void OnKeyUp(ref bool translated, ref Int16 key, XShiftState shift)
		{
			IXGIS_ControlScaleEvents_OnKeyUpEvent e = new IXGIS_ControlScaleEvents_OnKeyUpEvent(translated, key, shift);
			parent.RaiseOnOnKeyUp(parent, e);
			translated = e.translated;
			key = e.key;
		}

		/// <summary>
		/// Only translated is ref here, so this method writes back just that flag.
		/// </summary>
		public virtual void OnMouseDown(ref bool translated, XMouseButton button, XShiftState shift, Int32 x, Int32 y)
		{
			IXGIS_ControlScaleEvents_OnMouseDownEvent e = new IXGIS_ControlScaleEvents_OnMouseDownEvent(translated, button, shift, x, y);
			parent.RaiseOnOnMouseDown(parent, e);
			translated = e.translated;
		}

		public virtual void OnMouseMove(ref bool translated, XShiftState shift, Int32 x, Int32 y)
		{
			IXGIS_ControlScaleEvents_OnMouseMoveEvent e = new IXGIS_ControlScaleEvents_OnMouseMoveEvent(translated, shift, x, y);
			parent.RaiseOnOnMouseMove(parent, e);
			translated = e.translated;
		}

		public virtual void OnMouseUp(ref bool translated, XMouseButton button, XShiftState shift, Int32 x, Int32 y)
		{
			IXGIS_ControlScaleEvents_OnMouseUpEvent e = new IXGIS_ControlScaleEvents_OnMouseUpEvent(translated, button, shift, x, y);
			parent.RaiseOnOnMouseUp(parent, e);
			translated = e.translated;
		}

		/// <summary>
		/// Both translated and handled are ref and are written back. wheelDelta goes to the handler
		/// but cannot be changed for the caller.
		/// </summary>
		public virtual void OnMouseWheel(ref bool translated, XShiftState shift, Int32 wheelDelta, XPoint mousePos, ref bool handled)
		{
			IXGIS_ControlScaleEvents_OnMouseWheelEvent e = new IXGIS_ControlScaleEvents_OnMouseWheelEvent(translated, shift, wheelDelta, mousePos, handled);
			parent.RaiseOnOnMouseWheel(parent, e);
			translated = e.translated;
			handled = e.handled;
		}

		public virtual void OnMouseWheelUp(ref bool translated, XShiftState shift, XPoint mousePos, ref bool handled)
		{
			IXGIS_ControlScaleEvents_OnMouseWheelUpEvent e = new IXGIS_ControlScaleEvents_OnMouseWheelUpEvent(translated, shift, mousePos, handled);
			parent.RaiseOnOnMouseWheelUp(parent, e);
			translated = e.translated;
			handled = e.handled;
		}

		/// <summary>
		/// Same pattern as OnMouseWheelUp, with handled copied back after the raise.
		/// </summary>
		public virtual void OnMouseWheelDown(ref bool translated, XShiftState shift, XPoint mousePos, ref bool handled)
		{
			IXGIS_ControlScaleEvents_OnMouseWheelDownEvent e = new IXGIS_ControlScaleEvents_OnMouseWheelDownEvent(translated, shift, mousePos, handled);
			parent.RaiseOnOnMouseWheelDown(parent, e);
			translated = e.translated;
			handled = e.handled;
		}

		/// <summary>
		/// Like the click callbacks, only the translated flag passes through the raise and back.
		/// </summary>
		public virtual void OnResize(ref bool translated)
		{
			IXGIS_ControlScaleEvents_OnResizeEvent e = new IXGIS_ControlScaleEvents_OnResizeEvent(translated);
			parent.RaiseOnOnResize(parent, e);
			translated = e.translated;
		}

		#endregion
	}
	#endregion
}
