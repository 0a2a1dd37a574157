/*
 * Receives the viewer window's event callbacks through IXGIS_ViewerWndEvents and forwards each one
 * to its own delegate field, passing every argument unchanged. Each callback first checks its
 * field, so an event with no stored handler does nothing and leaves its ref arguments as the
 * caller passed them. Ref parameters such as IsHandled, Handled, Abort, ThereIsMore and Key are
 * passed on by ref, so any value the handler writes goes back to the event source. ClassInterface
 * None exposes the class to COM only through the interfaces it implements, and TypeLibType FHidden
 * marks it hidden in a type library.
 */
namespace EvvaVik
{
[
System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None),
System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)
]
public sealed partial class IXGIS_ViewerWndEvents_SinkHelper : EvvaVik.IXGIS_ViewerWndEvents {

        public void OnZoomChange(ref bool IsHandled) 
        {
            // When a handler is stored, it can set IsHandled, and that value returns through the
            // ref to whoever raised OnZoomChange.
            if (m_OnZoomChangeDelegate != null) m_OnZoomChangeDelegate(ref IsHandled);
        }

        public void OnExtentChange(ref bool IsHandled) 
        {
            if (m_OnExtentChangeDelegate != null) m_OnExtentChangeDelegate(ref IsHandled);
        }

        public void OnBeforePaint(ref bool IsHandled) 
        {
            if (m_OnBeforePaintDelegate != null) m_OnBeforePaintDelegate(ref IsHandled);
        }

        public void OnAfterPaint(ref bool IsHandled) 
        {
            if (m_OnAfterPaintDelegate != null) m_OnAfterPaintDelegate(ref IsHandled);
        }

        public void OnPaint(ref bool IsHandled) 
        {
            if (m_OnPaintDelegate != null) m_OnPaintDelegate(ref IsHandled);
        }

        public void OnBeforePrint(ref bool IsHandled, object PageCanvas) 
        {
            // PageCanvas is handed on as a plain object; the sink neither casts nor inspects it,
            // so the handler must know its real type.
            if (m_OnBeforePrintDelegate != null) m_OnBeforePrintDelegate(ref IsHandled, PageCanvas);
        }

        public void OnAfterPrint(ref bool IsHandled, object PageCanvas) 
        {
            if (m_OnAfterPrintDelegate != null) m_OnAfterPrintDelegate(ref IsHandled, PageCanvas);
        }

        public void OnPrintPage(ref bool IsHandled, object PageCanvas, ref bool ThereIsMore) 
        {
            // ThereIsMore is ref, so the handler's answer reaches the caller; with no handler
            // stored it keeps the value passed in.
            if (m_OnPrintPageDelegate != null) m_OnPrintPageDelegate(ref IsHandled, PageCanvas, ref ThereIsMore);
        }

        public void OnBusy(ref bool IsHandled, int Pos, int Max, ref bool Abort) 
        {
            // Pos and Max go by value and can only be read by the handler, while Abort is ref, so
            // a handler that sets it passes that back to the source.
            if (m_OnBusyDelegate != null) m_OnBusyDelegate(ref IsHandled, Pos, Max, ref Abort);
        }

        public void OnEditorChange(ref bool IsHandled) 
        {
            if (m_OnEditorChangeDelegate != null) m_OnEditorChangeDelegate(ref IsHandled);
        }

        public void OnLayerAdd(ref bool IsHandled, object Layer) 
        {
            if (m_OnLayerAddDelegate != null) m_OnLayerAddDelegate(ref IsHandled, Layer);
        }

        public void OnLayerDelete(ref bool IsHandled, object Layer) 
        {
            if (m_OnLayerDeleteDelegate != null) m_OnLayerDeleteDelegate(ref IsHandled, Layer);
        }

        public void OnVisibleExtentChange(ref bool IsHandled) 
        {
            if (m_OnVisibleExtentChangeDelegate != null) m_OnVisibleExtentChangeDelegate(ref IsHandled);
        }

        public void OnClick(ref bool IsHandled) 
        {
            if (m_OnClickDelegate != null) m_OnClickDelegate(ref IsHandled);
        }

        public void OnContextPopup(ref bool IsHandled, XPoint APoint, ref bool Handled) 
        {
            // This callback carries two separate ref flags, IsHandled and Handled, and both are
            // passed on so the handler can set either.
            if (m_OnContextPopupDelegate != null) m_OnContextPopupDelegate(ref IsHandled, APoint, ref Handled);
        }

        public void OnDblClick(ref bool IsHandled) 
        {
            if (m_OnDblClickDelegate != null) m_OnDblClickDelegate(ref IsHandled);
        }

        public void OnEnter_(ref bool IsHandled) 
        {
            if (m_OnEnter_Delegate != null) m_OnEnter_Delegate(ref IsHandled);
        }

        public void OnExit_(ref bool IsHandled) 
        {
            if (m_OnExit_Delegate != null) m_OnExit_Delegate(ref IsHandled);
        }

        public void OnKeyDown(ref bool IsHandled, ref short Key, XShiftState Shift) 
        {
            // Key is ref, so a handler may replace the key code the source sees after the call
            // returns; Shift is passed by value.
            if (m_OnKeyDownDelegate != null) m_OnKeyDownDelegate(ref IsHandled, ref Key, Shift);
        }

        public void OnKeyPress(ref bool IsHandled, ref short Key) 
        {
            if (m_OnKeyPressDelegate != null) m_OnKeyPressDelegate(ref IsHandled, ref Key);
        }

        public void OnKeyUp(ref bool IsHandled, ref short Key, XShiftState Shift) 
        {
            if (m_OnKeyUpDelegate != null) m_OnKeyUpDelegate(ref IsHandled, ref Key, Shift);
        }

        public void OnMouseDown(ref bool IsHandled, XMouseButton Button, XShiftState Shift, int X, int Y) 
        {
            // Button, Shift, X and Y are passed by value; only IsHandled can carry a result back
            // from the mouse-down handler.
            if (m_OnMouseDownDelegate != null) m_OnMouseDownDelegate(ref IsHandled, Button, Shift, X, Y);
        }

        public void OnMouseMove(ref bool IsHandled, XShiftState Shift, int X, int Y) 
        {
            if (m_OnMouseMoveDelegate != null) m_OnMouseMoveDelegate(ref IsHandled, Shift, X, Y);
        }

        public void OnMouseUp(ref bool IsHandled, XMouseButton Button, XShiftState Shift, int X, int Y) 
        {
            if (m_OnMouseUpDelegate != null) m_OnMouseUpDelegate(ref IsHandled, Button, Shift, X, Y);
        }

        public void OnMouseWheel(ref bool IsHandled, XShiftState Shift, int Delta, XPoint Point, ref bool Handled) 
        {
            // Unlike OnMouseWheelUp and OnMouseWheelDown, this callback also passes Delta to the
            // handler, along with the point and the Handled flag.
            if (m_OnMouseWheelDelegate != null) m_OnMouseWheelDelegate(ref IsHandled, Shift, Delta, Point, ref Handled);
        }

        public void OnMouseWheelUp(ref bool IsHandled, XShiftState Shift, XPoint Point, ref bool Handled) 
        {
            if (m_OnMouseWheelUpDelegate != null) m_OnMouseWheelUpDelegate(ref IsHandled, Shift, Point, ref Handled);
        }

        public void OnMouseWheelDown(ref bool IsHandled, XShiftState Shift, XPoint Point, ref bool Handled) 
        {
            if (m_OnMouseWheelDownDelegate != null) m_OnMouseWheelDownDelegate(ref IsHandled, Shift, Point, ref Handled);
        }

        public void OnResize(ref bool IsHandled) 
        {
            // OnResize and OnAfterVisibleExtentChanged take only IsHandled, like the other
            // single-argument callbacks.
            if (m_OnResizeDelegate != null) m_OnResizeDelegate(ref IsHandled);
        }

        public void OnAfterVisibleExtentChanged(ref bool IsHandled) 
        {
            if (m_OnAfterVisibleExtentChangedDelegate != null) m_OnAfterVisibleExtentChangedDelegate(ref IsHandled);
        }


        // Constructor
        internal IXGIS_ViewerWndEvents_SinkHelper() 
        {
            // The constructor is internal, so only code in this assembly creates sinks. The cookie
            // starts at zero; the editor provider in this namespace stores the Advise cookie on
            // its own sink helper right after creating it, and Unadvise depends on that stored
            // value.
            m_dwCookie = 0;
            // Every delegate field starts null, so each callback does nothing until a handler is
            // assigned to its field.
            m_OnZoomChangeDelegate = null;
            m_OnExtentChangeDelegate = null;
            m_OnBeforePaintDelegate = null;
            m_OnAfterPaintDelegate = null;
            m_OnPaintDelegate = null;
            m_OnBeforePrintDelegate = null;
            m_OnAfterPrintDelegate = null;
            m_OnPrintPageDelegate = null;
            m_OnBusyDelegate = null;
            m_OnEditorChangeDelegate = null;
            m_OnLayerAddDelegate = null;
            m_OnLayerDeleteDelegate = null;
            m_OnVisibleExtentChangeDelegate = null;
            m_OnClickDelegate = null;
            m_OnContextPopupDelegate = null;
            m_OnDblClickDelegate = null;
            m_OnEnter_Delegate = null;
            m_OnExit_Delegate = null;
            m_OnKeyDownDelegate = null;
            m_OnKeyPressDelegate = null;
            m_OnKeyUpDelegate = null;
            m_OnMouseDownDelegate = null;
            m_OnMouseMoveDelegate = null;
            m_OnMouseUpDelegate = null;
            m_OnMouseWheelDelegate = null;
            m_OnMouseWheelUpDelegate = null;
            m_OnMouseWheelDownDelegate = null;
            m_OnResizeDelegate = null;
            m_OnAfterVisibleExtentChangedDelegate = null;
        } // IXGIS_ViewerWndEvents_SinkHelper
          
} // IXGIS_ViewerWndEvents_SinkHelper
          
} //EvvaVik
