/*
 * Receives calls through the IXGIS_ControlAttributesEvents interface and forwards each one to its
 * own delegate field, with one field per interface method. Each method checks its delegate for
 * null first, so an event with no handler attached is ignored and does not throw. Parameters
 * declared ref are passed on by ref, so any value a handler writes into them reaches whoever
 * called the sink method. Attaching handlers means assigning these delegate fields, which the
 * constructor sets to null.
 */
namespace EvvaVik {
    using System.Runtime.InteropServices;
    
    
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed partial class IXGIS_ControlAttributesEvents_SinkHelper : IXGIS_ControlAttributesEvents {
        
        /// <summary>
        /// The same shape repeats in every method below: the matching delegate is called only if it
        /// is non-null, and the arguments keep their order.
        /// </summary>
        public void OnClick(ref bool a) {
            if ((this.m_OnClickDelegate != null)) {
                // Because a is passed by ref, a handler that sets it changes the caller's variable
                // once this call returns.
                this.m_OnClickDelegate(ref a);
            }
        }
        
        public void OnDblClick(ref bool a) {
            if ((this.m_OnDblClickDelegate != null)) {
                this.m_OnDblClickDelegate(ref a);
            }
        }
        
        public void OnEnter_(ref bool a) {
            if ((this.m_OnEnter_Delegate != null)) {
                this.m_OnEnter_Delegate(ref a);
            }
        }
        
        public void OnExit_(ref bool a) {
            if ((this.m_OnExit_Delegate != null)) {
                this.m_OnExit_Delegate(ref a);
            }
        }
        
        /// <summary>
        /// Here b is also passed by ref, so a handler can replace the value it carries as well as
        /// set a. The shift state c is passed by value, so changes to it stay inside the handler.
        /// </summary>
        public void OnKeyDown(ref bool a, ref short b, XShiftState c) {
            if ((this.m_OnKeyDownDelegate != null)) {
                this.m_OnKeyDownDelegate(ref a, ref b, c);
            }
        }
        
        public void OnKeyPress(ref bool a, ref short b) {
            if ((this.m_OnKeyPressDelegate != null)) {
                this.m_OnKeyPressDelegate(ref a, ref b);
            }
        }
        
        public void OnKeyUp(ref bool a, ref short b, XShiftState c) {
            if ((this.m_OnKeyUpDelegate != null)) {
                this.m_OnKeyUpDelegate(ref a, ref b, c);
            }
        }
        
        /// <summary>
        /// The button, shift state and the two ints d and e are copied into the delegate call, so
        /// only a can be changed by the handler.
        /// </summary>
        public void OnMouseDown(ref bool a, XMouseButton b, XShiftState c, int d, int e) {
            if ((this.m_OnMouseDownDelegate != null)) {
                this.m_OnMouseDownDelegate(ref a, b, c, d, e);
            }
        }
        
        public void OnMouseMove(ref bool a, XShiftState b, int c, int d) {
            if ((this.m_OnMouseMoveDelegate != null)) {
                this.m_OnMouseMoveDelegate(ref a, b, c, d);
            }
        }
        
        public void OnMouseUp(ref bool a, XMouseButton b, XShiftState c, int d, int e) {
            if ((this.m_OnMouseUpDelegate != null)) {
                this.m_OnMouseUpDelegate(ref a, b, c, d, e);
            }
        }
        
        /// <summary>
        /// This event passes two flags by ref, a and e, and a handler may set either one. The
        /// XPoint d is passed by value.
        /// </summary>
        public void OnMouseWheel(ref bool a, XShiftState b, int c, XPoint d, ref bool e) {
            if ((this.m_OnMouseWheelDelegate != null)) {
                this.m_OnMouseWheelDelegate(ref a, b, c, d, ref e);
            }
        }
        
        public void OnMouseWheelUp(ref bool a, XShiftState b, XPoint c, ref bool d) {
            if ((this.m_OnMouseWheelUpDelegate != null)) {
                this.m_OnMouseWheelUpDelegate(ref a, b, c, ref d);
            }
        }
        
        public void OnMouseWheelDown(ref bool a, XShiftState b, XPoint c, ref bool d) {
            if ((this.m_OnMouseWheelDownDelegate != null)) {
                this.m_OnMouseWheelDownDelegate(ref a, b, c, ref d);
            }
        }
        
        public void OnResize(ref bool a) {
            if ((this.m_OnResizeDelegate != null)) {
                this.m_OnResizeDelegate(ref a);
            }
        }
        
        /// <summary>
        /// The string b goes to the handler by value, so reassigning it inside the handler does not
        /// reach the caller.
        /// </summary>
        public void OnHelp(ref bool a, string b) {
            if ((this.m_OnHelpDelegate != null)) {
                this.m_OnHelpDelegate(ref a, b);
            }
        }
        
        /// <summary>
        /// Marked internal, so only code in this assembly can create the sink.
        /// </summary>
        internal IXGIS_ControlAttributesEvents_SinkHelper() {
            // m_dwCookie starts at 0.
            this.m_dwCookie = 0;
            this.m_OnClickDelegate = null;
            this.m_OnDblClickDelegate = null;
            this.m_OnEnter_Delegate = null;
            this.m_OnExit_Delegate = null;
            this.m_OnKeyDownDelegate = null;
            this.m_OnKeyPressDelegate = null;
            this.m_OnKeyUpDelegate = null;
            this.m_OnMouseDownDelegate = null;
            this.m_OnMouseMoveDelegate = null;
            this.m_OnMouseUpDelegate = null;
            this.m_OnMouseWheelDelegate = null;
            this.m_OnMouseWheelUpDelegate = null;
            this.m_OnMouseWheelDownDelegate = null;
            this.m_OnResizeDelegate = null;
            this.m_OnHelpDelegate = null;
        }
    }
}
