/*
 * Adapts callbacks from a legend control's event interface into .NET-style calls on an
 * AxXGIS_ControlLegend wrapper. Each callback on the multicaster packs its arguments into a
 * matching event object and hands it with the parent to the parent's RaiseOn method for that
 * event. Once that call returns, the callback copies the event object's ref-backed fields
 * (translated, plus key or handled where present) back into the caller's ref parameters. The event
 * classes keep their values in public fields that handlers can change. The only state the
 * callbacks share is the parent reference set at construction.
 */
using Microsoft.Win32;
using System.Runtime.InteropServices;
using EvvaVik;

namespace AxEvvaVik
{
	/// <summary>
	/// Carries the arguments of one callback as public mutable fields, so a handler can rewrite
	/// them in place. Only fields that the multicaster copies back reach the original caller; for
	/// this class that is translated alone, so a changed layer is not passed on.
	/// </summary>
	public class IXGIS_ControlLegendEvents_OnLayerParamsChangeEvent
	{
		public bool translated;
		public object layer;
		public IXGIS_ControlLegendEvents_OnLayerParamsChangeEvent(bool translated, object layer)
		{
			this.translated = translated;
			this.layer = layer;
		}
	}

	public class IXGIS_ControlLegendEvents_OnLayerActiveChangeEvent
	{
		public bool translated;
		public object layer;
		public IXGIS_ControlLegendEvents_OnLayerActiveChangeEvent(bool translated, object layer)
		{
			this.translated = translated;
			this.layer = layer;
		}
	}

	public class IXGIS_ControlLegendEvents_OnLayerSelectEvent
	{
		public bool translated;
		public object layer;
		public IXGIS_ControlLegendEvents_OnLayerSelectEvent(bool translated, object layer)
		{
			this.translated = translated;
			this.layer = layer;
		}
	}

	public class IXGIS_ControlLegendEvents_OnOrderChangeEvent
	{
		public bool translated;
		public IXGIS_ControlLegendEvents_OnOrderChangeEvent(bool translated)
		{
			this.translated = translated;
		}
	}

	public class IXGIS_ControlLegendEvents_OnShowDialogEvent
	{
		public bool translated;
		public object layer;
		public IXGIS_ControlLegendEvents_OnShowDialogEvent(bool translated, object layer)
		{
			this.translated = translated;
			this.layer = layer;
		}
	}

	public class IXGIS_ControlLegendEvents_OnClickEvent
	{
		public bool translated;
		public IXGIS_ControlLegendEvents_OnClickEvent(bool translated)
		{
			this.translated = translated;
		}
	}

	public class IXGIS_ControlLegendEvents_OnDblClickEvent
	{
		public bool translated;
		public IXGIS_ControlLegendEvents_OnDblClickEvent(bool translated)
		{
			this.translated = translated;
		}
	}

	public class IXGIS_ControlLegendEvents_OnEnter_Event
	{
		public bool translated;
		public IXGIS_ControlLegendEvents_OnEnter_Event(bool translated)
		{
			this.translated = translated;
		}
	}

	public class IXGIS_ControlLegendEvents_OnExit_Event
	{
		public bool translated;
		public IXGIS_ControlLegendEvents_OnExit_Event(bool translated)
		{
			this.translated = translated;
		}
	}

	/// <summary>
	/// Of these fields, the multicaster passes only translated and key back to the caller; shift is
	/// input only.
	/// </summary>
	public class IXGIS_ControlLegendEvents_OnKeyDownEvent
	{
		public bool translated;
		public short key;
		public XShiftState shift;
		public IXGIS_ControlLegendEvents_OnKeyDownEvent(bool translated, short key, XShiftState shift)
		{
			this.translated = translated;
			this.key = key;
			this.shift = shift;
		}
	}

	/// <summary>
	/// Same as the key-down event but without shift state; translated and key are both copied back
	/// after handlers run.
	/// </summary>
	public class IXGIS_ControlLegendEvents_OnKeyPressEvent
	{
		public bool translated;
		public short key;
		public IXGIS_ControlLegendEvents_OnKeyPressEvent(bool translated, short key)
		{
			this.translated = translated;
			this.key = key;
		}
	}

	public class IXGIS_ControlLegendEvents_OnKeyUpEvent
	{
		public bool translated;
		public short key;
		public XShiftState shift;
		public IXGIS_ControlLegendEvents_OnKeyUpEvent(bool translated, short key, XShiftState shift)
		{
			this.translated = translated;
			this.key = key;
			this.shift = shift;
		}
	}

	/// <summary>
	/// The button, shift and coordinate fields are input only; a handler can change e.translated
	/// and nothing else is returned to the caller.
	/// </summary>
	public class IXGIS_ControlLegendEvents_OnMouseDownEvent
	{
		public bool translated;
		public XMouseButton button;
		public XShiftState shift;
		public int x;
		public int y;
		public IXGIS_ControlLegendEvents_OnMouseDownEvent(bool translated, XMouseButton button, XShiftState shift, int x, int y)
		{
			this.translated = translated;
			this.button = button;
			this.shift = shift;
			this.x = x;
			this.y = y;
		}
	}

	public class IXGIS_ControlLegendEvents_OnMouseMoveEvent
	{
		public bool translated;
		public XShiftState shift;
		public int x;
		public int y;
		public IXGIS_ControlLegendEvents_OnMouseMoveEvent(bool translated, XShiftState shift, int x, int y)
		{
			this.translated = translated;
			this.shift = shift;
			this.x = x;
			this.y = y;
		}
	}

	public class IXGIS_ControlLegendEvents_OnMouseUpEvent
	{
		public bool translated;
		public XMouseButton button;
		public XShiftState shift;
		public int x;
		public int y;
		public IXGIS_ControlLegendEvents_OnMouseUpEvent(bool translated, XMouseButton button, XShiftState shift, int x, int y)
		{
			this.translated = translated;
			this.button = button;
			this.shift = shift;
			this.x = x;
			this.y = y;
		}
	}

	/// <summary>
	/// The multicaster writes translated and handled back to the caller; shift, wheelDelta and
	/// mousePos are input only, so edits to them are lost.
	/// </summary>
	public class IXGIS_ControlLegendEvents_OnMouseWheelEvent
	{
		public bool translated;
		public XShiftState shift;
		public int wheelDelta;
		public XPoint mousePos;
		public bool handled;
		public IXGIS_ControlLegendEvents_OnMouseWheelEvent(bool translated, XShiftState shift, int wheelDelta, XPoint mousePos, bool handled)
		{
			this.translated = translated;
			this.shift = shift;
			this.wheelDelta = wheelDelta;
			this.mousePos = mousePos;
			this.handled = handled;
		}
	}

	/// <summary>
	/// Same shape as the wheel event minus the delta; translated and handled flow back after
	/// handlers run.
	/// </summary>
	public class IXGIS_ControlLegendEvents_OnMouseWheelUpEvent
	{
		public bool translated;
		public XShiftState shift;
		public XPoint mousePos;
		public bool handled;
		public IXGIS_ControlLegendEvents_OnMouseWheelUpEvent(bool translated, XShiftState shift, XPoint mousePos, bool handled)
		{
			this.translated = translated;
			this.shift = shift;
			this.mousePos = mousePos;
			this.handled = handled;
		}
	}

	public class IXGIS_ControlLegendEvents_OnMouseWheelDownEvent
	{
		public bool translated;
		public XShiftState shift;
		public XPoint mousePos;
		public bool handled;
		public IXGIS_ControlLegendEvents_OnMouseWheelDownEvent(bool translated, XShiftState shift, XPoint mousePos, bool handled)
		{
			this.translated = translated;
			this.shift = shift;
			this.mousePos = mousePos;
			this.handled = handled;
		}
	}

	/// <summary>
	/// The name field is input only; only translated is returned to the caller after raising.
	/// </summary>
	public class IXGIS_ControlLegendEvents_OnHelpEvent
	{
		public bool translated;
		public string name;
		public IXGIS_ControlLegendEvents_OnHelpEvent(bool translated, string name)
		{
			this.translated = translated;
			this.name = name;
		}
	}

	/// <summary>
	/// ClassInterfaceType.None keeps COM from generating a class interface, so COM callers reach
	/// this object only through the implemented IXGIS_ControlLegendEvents interface.
	/// </summary>
	[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
	public class  AxXGIS_ControlLegendEventMulticaster : IXGIS_ControlLegendEvents
	{
		/// <summary>
		/// Target of every callback, used both as the object the event is raised on and as the
		/// sender argument; it is assigned once in the constructor and never changed.
		/// </summary>
		AxXGIS_ControlLegend parent;

		/// <summary>
		/// No null check is made here; with a null parent every callback later throws
		/// NullReferenceException when it calls a RaiseOn method.
		/// </summary>
		public AxXGIS_ControlLegendEventMulticaster(AxXGIS_ControlLegend parent)
		{
			this.parent = parent;
		}

		/// <summary>
		/// Every callback follows one order: build the event object from the incoming values, raise
		/// it on the parent, then copy ref-backed fields back. If the raise call throws, the
		/// copy-back lines never run and the caller's ref values stay as passed in.
		/// </summary>
		public virtual void OnLayerParamsChange(ref bool translated, object layer)
		{
			IXGIS_ControlLegendEvents_OnLayerParamsChangeEvent e = new IXGIS_ControlLegendEvents_OnLayerParamsChangeEvent(translated,layer);
			// The parent is passed twice, once as the object the method is called on and once as
			// the sender argument for its handlers.
			parent.RaiseOnOnLayerParamsChange(parent, e);
			// Copies the possibly changed flag from the event object to the caller's ref
			// parameter; without this step a handler's change would be lost. For example, if the
			// caller passes false and a handler sets e.translated to true, the caller sees true.
			translated = e.translated;
		}

		public virtual void OnLayerActiveChange(ref bool translated, object layer)
		{
			IXGIS_ControlLegendEvents_OnLayerActiveChangeEvent e = new IXGIS_ControlLegendEvents_OnLayerActiveChangeEvent(translated,layer);
			parent.RaiseOnOnLayerActiveChange(parent, e);
			translated = e.translated;
		}

		public virtual void OnLayerSelect(ref bool translated, object layer)
		{
			IXGIS_ControlLegendEvents_OnLayerSelectEvent e = new IXGIS_ControlLegendEvents_OnLayerSelectEvent(translated,layer);
			parent.RaiseOnOnLayerSelect(parent, e);
			translated = e.translated;
		}

		/// <summary>
		/// Event carries no payload beyond the translated flag, which is still round-tripped
		/// through the event object.
		/// </summary>
		public virtual void OnOrderChange(ref bool translated)
		{
			IXGIS_ControlLegendEvents_OnOrderChangeEvent e = new IXGIS_ControlLegendEvents_OnOrderChangeEvent(translated);
			parent.RaiseOnOnOrderChange(parent, e);
			translated = e.translated;
		}

		public virtual void OnShowDialog(ref bool translated, object layer)
		{
			IXGIS_ControlLegendEvents_OnShowDialogEvent e = new IXGIS_ControlLegendEvents_OnShowDialogEvent(translated,layer);
			parent.RaiseOnOnShowDialog(parent, e);
			translated = e.translated;
		}

		public virtual void OnClick(ref bool translated)
		{
			IXGIS_ControlLegendEvents_OnClickEvent e = new IXGIS_ControlLegendEvents_OnClickEvent(translated);
			parent.RaiseOnOnClick(parent, e);
			translated = e.translated;
		}

		public virtual void OnDblClick(ref bool translated)
		{
			IXGIS_ControlLegendEvents_OnDblClickEvent e = new IXGIS_ControlLegendEvents_OnDblClickEvent(translated);
			parent.RaiseOnOnDblClick(parent, e);
			translated = e.translated;
		}

		/// <summary>
		/// The trailing underscore in the name is kept as it stands, matching the event class and
		/// the RaiseOnOnEnter_ method.
		/// </summary>
		public virtual void OnEnter_(ref bool translated)
		{
			IXGIS_ControlLegendEvents_OnEnter_Event e = new IXGIS_ControlLegendEvents_OnEnter_Event(translated);
			parent.RaiseOnOnEnter_(parent, e);
			translated = e.translated;
		}

		public virtual void OnExit_(ref bool translated)
		{
			IXGIS_ControlLegendEvents_OnExit_Event e = new IXGIS_ControlLegendEvents_OnExit_Event(translated);
			parent.RaiseOnOnExit_(parent, e);
			translated = e.translated;
		}

		/// <summary>
		/// Both translated and key are ref parameters, so both are copied back after the raise;
		/// shift is passed by value and is only read.
		/// </summary>
		public virtual void OnKeyDown(ref bool translated, ref short key, XShiftState shift)
		{
			IXGIS_ControlLegendEvents_OnKeyDownEvent e = new IXGIS_ControlLegendEvents_OnKeyDownEvent(translated,key,shift);
			parent.RaiseOnOnKeyDown(parent, e);
			translated = e.translated;
			// Lets handlers replace the key the caller sees. For example, if key 65 arrives and a
			// handler sets e.key to 0, the caller's key is 0 when this returns.
			key = e.key;
		}

		public virtual void OnKeyPress(ref bool translated, ref short key)
		{
			IXGIS_ControlLegendEvents_OnKeyPressEvent e = new IXGIS_ControlLegendEvents_OnKeyPressEvent(translated,key);
			parent.RaiseOnOnKeyPress(parent, e);
			translated = e.translated;
			key = e.key;
		}

		public virtual void OnKeyUp(ref bool translated, ref short key, XShiftState shift)
		{
			IXGIS_ControlLegendEvents_OnKeyUpEvent e = new IXGIS_ControlLegendEvents_OnKeyUpEvent(translated,key,shift);
			parent.RaiseOnOnKeyUp(parent, e);
			translated = e.translated;
			key = e.key;
		}

		/// <summary>
		/// Mouse button, shift and coordinates are passed by value; only translated is ref and so
		/// only it is copied back.
		/// </summary>
		public virtual void OnMouseDown(ref bool translated, XMouseButton button, XShiftState shift, int x, int y)
		{
			IXGIS_ControlLegendEvents_OnMouseDownEvent e = new IXGIS_ControlLegendEvents_OnMouseDownEvent(translated,button,shift,x,y);
			parent.RaiseOnOnMouseDown(parent, e);
			translated = e.translated;
		}

		public virtual void OnMouseMove(ref bool translated, XShiftState shift, int x, int y)
		{
			IXGIS_ControlLegendEvents_OnMouseMoveEvent e = new IXGIS_ControlLegendEvents_OnMouseMoveEvent(translated,shift,x,y);
			parent.RaiseOnOnMouseMove(parent, e);
			translated = e.translated;
		}

		public virtual void OnMouseUp(ref bool translated, XMouseButton button, XShiftState shift, int x, int y)
		{
			IXGIS_ControlLegendEvents_OnMouseUpEvent e = new IXGIS_ControlLegendEvents_OnMouseUpEvent(translated,button,shift,x,y);
			parent.RaiseOnOnMouseUp(parent, e);
			translated = e.translated;
		}

		/// <summary>
		/// The wheel callbacks return two values to the caller, translated and handled, both copied
		/// from the event object after the raise.
		/// </summary>
		public virtual void OnMouseWheel(ref bool translated, XShiftState shift, int wheelDelta, XPoint mousePos, ref bool handled)
		{
			IXGIS_ControlLegendEvents_OnMouseWheelEvent e = new IXGIS_ControlLegendEvents_OnMouseWheelEvent(translated,shift,wheelDelta,mousePos,handled);
			parent.RaiseOnOnMouseWheel(parent, e);
			translated = e.translated;
			// Copies the handled flag back so the caller learns whether a handler marked the wheel
			// input as consumed; without it the caller keeps the value it passed in.
			handled = e.handled;
		}

		public virtual void OnMouseWheelUp(ref bool translated, XShiftState shift, XPoint mousePos, ref bool handled)
		{
			IXGIS_ControlLegendEvents_OnMouseWheelUpEvent e = new IXGIS_ControlLegendEvents_OnMouseWheelUpEvent(translated,shift,mousePos,handled);
			parent.RaiseOnOnMouseWheelUp(parent, e);
			translated = e.translated;
			handled = e.handled;
		}

		public virtual void OnMouseWheelDown(ref bool translated, XShiftState shift, XPoint mousePos, ref bool handled)
		{
			IXGIS_ControlLegendEvents_OnMouseWheelDownEvent e = new IXGIS_ControlLegendEvents_OnMouseWheelDownEvent(translated,shift,mousePos,handled);
			parent.RaiseOnOnMouseWheelDown(parent, e);
			translated = e.translated;
			handled = e.handled;
		}

		/// <summary>
		/// The help name is passed by value and stored in the event object for handlers; only
		/// translated returns to the caller.
		/// </summary>
		public virtual void OnHelp(ref bool translated, string name)
		{
			IXGIS_ControlLegendEvents_OnHelpEvent e = new IXGIS_ControlLegendEvents_OnHelpEvent(translated,name);
			parent.RaiseOnOnHelp(parent, e);
			translated = e.translated;
		}
	}

} //end of root namespace
