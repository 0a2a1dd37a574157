/*
 * Relays events from the EvvaVik control-attributes event interface to the wrapper object
 * AxXGIS_ControlAttributes. Each interface method packs its arguments into the matching event
 * class declared here and hands it to the parent's RaiseOn method. It then writes fields of that
 * object back into the method's ref parameters, so a handler that changes translated, key or
 * handled changes what the caller gets back. Arguments passed by value are only read, and changing
 * their copies in the event object never reaches the caller. The multicaster's only state is the
 * parent reference set in its constructor.
 */
using System;
using System.Runtime.InteropServices;

using EvvaVik;

namespace AxEvvaVik
{
    /// <summary>
    /// Event data for a click. The field is public and writable because OnClick reads it back after
    /// raising the event, so whatever value a handler leaves in translated becomes the caller's
    /// translated value.
    /// </summary>
    public class IXGIS_ControlAttributesEvents_OnClickEvent
    {
        public bool translated;
        public IXGIS_ControlAttributesEvents_OnClickEvent(bool translated)
        {
            this.translated = translated;
        }
    }

    public class IXGIS_ControlAttributesEvents_OnDblClickEvent
    {
        public bool translated;
        public IXGIS_ControlAttributesEvents_OnDblClickEvent(bool translated)
        {
            this.translated = translated;
        }
    }

    public class IXGIS_ControlAttributesEvents_OnEnter_Event
    {
        public bool translated;
        public IXGIS_ControlAttributesEvents_OnEnter_Event(bool translated)
        {
            this.translated = translated;
        }
    }

    public class IXGIS_ControlAttributesEvents_OnExit_Event
    {
        public bool translated;
        public IXGIS_ControlAttributesEvents_OnExit_Event(bool translated)
        {
            this.translated = translated;
        }
    }

    /// <summary>
    /// Event data for a key press going down. OnKeyDown copies translated and key back to the
    /// caller. shift is a copy of the incoming argument, so setting it here does not reach the
    /// caller.
    /// </summary>
    public class IXGIS_ControlAttributesEvents_OnKeyDownEvent
    {
        public bool translated;
        public short key;
        public XShiftState shift;

        public IXGIS_ControlAttributesEvents_OnKeyDownEvent(bool translated, short key,
            XShiftState shift)
        {
            this.translated = translated;
            this.key = key;
            this.shift = shift;
        }
    }

    /// <summary>
    /// Event data for a key press. OnKeyPress copies both fields back, so a handler can replace the
    /// key code as well as the translated flag.
    /// </summary>
    public class IXGIS_ControlAttributesEvents_OnKeyPressEvent
    {
        public bool translated;
        public short key;
        public IXGIS_ControlAttributesEvents_OnKeyPressEvent(bool translated, short key)
        {
            this.translated = translated;
            this.key = key;
        }
    }

    public class IXGIS_ControlAttributesEvents_OnKeyUpEvent
    {
        public bool translated;
        public short key;
        public XShiftState shift;

        public IXGIS_ControlAttributesEvents_OnKeyUpEvent(bool translated, short key,
            XShiftState shift)
        {
            this.translated = translated;
            this.key = key;
            this.shift = shift;
        }
    }

    /// <summary>
    /// Event data for a mouse button going down. OnMouseDown returns only translated to the caller.
    /// button, shift and the x, y position are copies of by-value arguments.
    /// </summary>
    public class IXGIS_ControlAttributesEvents_OnMouseDownEvent
    {
        public bool translated;
        public XMouseButton button;
        public XShiftState shift;
        public int x;
        public int y;

        public IXGIS_ControlAttributesEvents_OnMouseDownEvent(bool translated, XMouseButton button,
            XShiftState shift, int x, int y)
        {
            this.translated = translated;
            this.button = button;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }

    /// <summary>
    /// Event data for mouse movement. It has no button field because OnMouseMove receives none, and
    /// only translated is copied back.
    /// </summary>
    public class IXGIS_ControlAttributesEvents_OnMouseMoveEvent
    {
        public bool translated;
        public XShiftState shift;
        public int x;
        public int y;

        public IXGIS_ControlAttributesEvents_OnMouseMoveEvent(bool translated,
            XShiftState shift, int x, int y)
        {
            this.translated = translated;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }

    public class IXGIS_ControlAttributesEvents_OnMouseUpEvent
    {
        public bool translated;
        public XMouseButton button;
        public XShiftState shift;
        public int x;
        public int y;

        public IXGIS_ControlAttributesEvents_OnMouseUpEvent(bool translated, XMouseButton button,
            XShiftState shift, int x, int y)
        {
            this.translated = translated;
            this.button = button;
            this.shift = shift;
            this.x = x;
            this.y = y;
        }
    }

    /// <summary>
    /// Event data for a wheel turn. OnMouseWheel copies back both translated and handled, so a
    /// handler can mark the wheel event as handled for the caller. wheelDelta and mousePos are
    /// stored as passed and are never assigned back.
    /// </summary>
    public class IXGIS_ControlAttributesEvents_OnMouseWheelEvent
    {
        public bool translated;
        public XShiftState shift;
        public int wheelDelta;
        public XPoint mousePos;
        public bool handled;

        public IXGIS_ControlAttributesEvents_OnMouseWheelEvent(bool translated, XShiftState shift,
            int wheelDelta, XPoint mousePos, bool handled)
        {
            this.translated = translated;
            this.shift = shift;
            this.wheelDelta = wheelDelta;
            this.mousePos = mousePos;
            this.handled = handled;
        }
    }

    /// <summary>
    /// Event data for the wheel moving up. It is the same shape as the wheel event minus
    /// wheelDelta, and OnMouseWheelUp copies back translated and handled.
    /// </summary>
    public class IXGIS_ControlAttributesEvents_OnMouseWheelUpEvent
    {
        public bool translated;
        public XShiftState shift;
        public XPoint mousePos;
        public bool handled;

        public IXGIS_ControlAttributesEvents_OnMouseWheelUpEvent(bool translated, XShiftState shift,
            XPoint mousePos, bool handled)
        {
            this.translated = translated;
            this.shift = shift;
            this.mousePos = mousePos;
            this.handled = handled;
        }
    }

    /// <summary>
    /// Event data for the wheel moving down. OnMouseWheelDown copies back translated and handled,
    /// as for wheel up.
    /// </summary>
    public class IXGIS_ControlAttributesEvents_OnMouseWheelDownEvent
    {
        public bool translated;
        public XShiftState shift;
        public XPoint mousePos;
        public bool handled;


        public IXGIS_ControlAttributesEvents_OnMouseWheelDownEvent(bool translated, 
            XShiftState shift, XPoint mousePos, bool handled)
        {
            this.translated = translated;
            this.shift = shift;
            this.mousePos = mousePos;
            this.handled = handled;
        }
    }

    public class IXGIS_ControlAttributesEvents_OnResizeEvent
    {
        public bool translated;
        public IXGIS_ControlAttributesEvents_OnResizeEvent(bool translated)
        {
            this.translated = translated;
        }
    }

    /// <summary>
    /// Event data for a help request. name is input only, because OnHelp returns nothing but
    /// translated.
    /// </summary>
    public class IXGIS_ControlAttributesEvents_OnHelpEvent
    {
        public bool translated;
        public string name;

        public IXGIS_ControlAttributesEvents_OnHelpEvent(bool translated, string name)
        {
            this.translated = translated;
            this.name = name;
        }
    }

    /// <summary>
    /// ClassInterfaceType.None stops the runtime from generating a class interface for COM, so COM
    /// callers reach this object only through the interfaces it implements.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxXGIS_ControlAttributesEventMulticaster : IXGIS_ControlAttributesEvents
    {
        /// <summary>
        /// Receives every relayed event and is also passed as the sender. It is not null-checked,
        /// so constructing with null makes each event method throw when first called.
        /// </summary>
        private AxXGIS_ControlAttributes parent;

        public AxXGIS_ControlAttributesEventMulticaster(AxXGIS_ControlAttributes parent)
        {
            this.parent = parent;
        }
        /// <summary>
        /// If RaiseOnOnClick throws, the copy-back is skipped and the caller's translated keeps its
        /// original value.
        /// </summary>
        public virtual void OnClick(ref System.Boolean translated)
        {
            IXGIS_ControlAttributesEvents_OnClickEvent e = new IXGIS_ControlAttributesEvents_OnClickEvent(translated);
            // The parent is passed as its own sender, so handlers see the wrapper control rather
            // than this multicaster.
            parent.RaiseOnOnClick(parent, e);
            // Without this assignment the ref parameter would keep its incoming value and any
            // handler's change would be lost.
            translated = e.translated;
        }
        public virtual void OnDblClick(ref System.Boolean translated)
        {
            IXGIS_ControlAttributesEvents_OnDblClickEvent e = new IXGIS_ControlAttributesEvents_OnDblClickEvent(translated);
            parent.RaiseOnOnDblClick(parent, e);
            translated = e.translated;
        }
        public virtual void OnEnter_(ref System.Boolean translated)
        {
            IXGIS_ControlAttributesEvents_OnEnter_Event e = new IXGIS_ControlAttributesEvents_OnEnter_Event(translated);
            parent.RaiseOnOnEnter_(parent, e);
            translated = e.translated;
        }
        public virtual void OnExit_(ref System.Boolean translated)
        {
            IXGIS_ControlAttributesEvents_OnExit_Event e = new IXGIS_ControlAttributesEvents_OnExit_Event(translated);
            parent.RaiseOnOnExit_(parent, e);
            translated = e.translated;
        }
        /// <summary>
        /// key travels both ways. For example, a caller passes key 65, a handler sets e.key to 0,
        /// and the caller's key is 0 on return. shift is by value and is not returned.
        /// </summary>
        public virtual void OnKeyDown(ref System.Boolean translated, ref System.Int16 key, 
            EvvaVik.XShiftState shift)
        {
            IXGIS_ControlAttributesEvents_OnKeyDownEvent e = new IXGIS_ControlAttributesEvents_OnKeyDownEvent(translated, key, shift);
            parent.RaiseOnOnKeyDown(parent, e);
            translated = e.translated;
            // key is assigned after translated, and both values come from the same event object
            // the handlers saw.
            key = e.key;
        }
        /// <summary>
        /// Both parameters are ref and both are written back from the event object after the parent
        /// raises the event.
        /// </summary>
        public virtual void OnKeyPress(ref System.Boolean translated, ref System.Int16 key)
        {
            IXGIS_ControlAttributesEvents_OnKeyPressEvent e = new IXGIS_ControlAttributesEvents_OnKeyPressEvent(translated, key);
            parent.RaiseOnOnKeyPress(parent, e);
            translated = e.translated;
            key = e.key;
        }
        /// <summary>
        /// Mirrors OnKeyDown: translated and key are written back and shift is not.
        /// </summary>
        public virtual void OnKeyUp(ref System.Boolean translated, ref System.Int16 key,
            EvvaVik.XShiftState shift)
        {
            IXGIS_ControlAttributesEvents_OnKeyUpEvent e = new IXGIS_ControlAttributesEvents_OnKeyUpEvent(translated, key, shift);
            parent.RaiseOnOnKeyUp(parent, e);
            translated = e.translated;
            key = e.key;
        }
        /// <summary>
        /// x, y, button and shift are by value, so only translated flows back after
        /// RaiseOnOnMouseDown returns.
        /// </summary>
        public virtual void OnMouseDown(ref System.Boolean translated, EvvaVik.XMouseButton button,
            EvvaVik.XShiftState shift,
            System.Int32 x, System.Int32 y)
        {
            IXGIS_ControlAttributesEvents_OnMouseDownEvent e = new IXGIS_ControlAttributesEvents_OnMouseDownEvent(translated, button, shift, x, y);
            parent.RaiseOnOnMouseDown(parent, e);
            translated = e.translated;
        }
        /// <summary>
        /// Same pattern as OnMouseDown but with no button argument. translated is the only value
        /// returned.
        /// </summary>
        public virtual void OnMouseMove(ref System.Boolean translated, 
            EvvaVik.XShiftState shift,
            System.Int32 x, System.Int32 y)
        {
            IXGIS_ControlAttributesEvents_OnMouseMoveEvent e = new IXGIS_ControlAttributesEvents_OnMouseMoveEvent(translated, shift, x, y);
            parent.RaiseOnOnMouseMove(parent, e);
            translated = e.translated;
        }
        /// <summary>
        /// Mirrors OnMouseDown for the button going up, with only translated written back.
        /// </summary>
        public virtual void OnMouseUp(ref System.Boolean translated, EvvaVik.XMouseButton button,
            EvvaVik.XShiftState shift,
            System.Int32 x, System.Int32 y)
        {
            IXGIS_ControlAttributesEvents_OnMouseUpEvent e = new IXGIS_ControlAttributesEvents_OnMouseUpEvent(translated, button, shift, x, y);
            parent.RaiseOnOnMouseUp(parent, e);
            translated = e.translated;
        }
        /// <summary>
        /// Two ref flags come back: translated and then handled, both read from the event object
        /// after RaiseOnOnMouseWheel returns. For example, handled passed in as false and set to
        /// true by a handler returns true.
        /// </summary>
        public virtual void OnMouseWheel(ref System.Boolean translated, 
            EvvaVik.XShiftState shift, 
            System.Int32 wheelDelta, 
            EvvaVik.XPoint mousePos, 
            ref System.Boolean handled)
        {
            IXGIS_ControlAttributesEvents_OnMouseWheelEvent e = new IXGIS_ControlAttributesEvents_OnMouseWheelEvent(translated, shift, wheelDelta, mousePos, handled);
            parent.RaiseOnOnMouseWheel(parent, e);
            translated = e.translated;
            // handled is copied back last. If the raise throws, neither flag changes for the
            // caller.
            handled = e.handled;
        }
        /// <summary>
        /// Like OnMouseWheel but with no wheelDelta argument. translated and handled are written
        /// back.
        /// </summary>
        public virtual void OnMouseWheelUp(ref System.Boolean translated, 
            EvvaVik.XShiftState shift,
            EvvaVik.XPoint mousePos, 
            ref System.Boolean handled)
        {
            IXGIS_ControlAttributesEvents_OnMouseWheelUpEvent e = new IXGIS_ControlAttributesEvents_OnMouseWheelUpEvent(translated, shift,  mousePos, handled);
            parent.RaiseOnOnMouseWheelUp(parent, e);
            translated = e.translated;
            handled = e.handled;
        }
        /// <summary>
        /// Counterpart of OnMouseWheelUp for the downward direction, with the same two flags
        /// written back.
        /// </summary>
        public virtual void OnMouseWheelDown(ref System.Boolean translated, 
            EvvaVik.XShiftState shift,
            EvvaVik.XPoint mousePos, 
            ref System.Boolean handled)
        {
            IXGIS_ControlAttributesEvents_OnMouseWheelDownEvent e = new IXGIS_ControlAttributesEvents_OnMouseWheelDownEvent(translated, shift, mousePos, handled);
            parent.RaiseOnOnMouseWheelDown(parent, e);
            translated = e.translated;
            handled = e.handled;
        }
        /// <summary>
        /// Only the translated flag is passed in and out. The method carries no size information.
        /// </summary>
        public virtual void OnResize(ref System.Boolean translated)
        {
            IXGIS_ControlAttributesEvents_OnResizeEvent e = new IXGIS_ControlAttributesEvents_OnResizeEvent(translated);
            parent.RaiseOnOnResize(parent, e);
            translated = e.translated;
        }
        /// <summary>
        /// name goes to handlers by value and is not returned. Only translated is written back
        /// after RaiseOnOnHelp.
        /// </summary>
        public virtual void OnHelp(ref System.Boolean translated, System.String name)
        {
            IXGIS_ControlAttributesEvents_OnHelpEvent e = new IXGIS_ControlAttributesEvents_OnHelpEvent(translated, name);
            parent.RaiseOnOnHelp(parent, e);
            translated = e.translated;
        }
    }
}
