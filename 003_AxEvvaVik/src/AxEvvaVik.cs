/*
 * Hosts a COM ActiveX control, chosen by a fixed CLSID, inside a Windows Forms form and exposes
 * its properties and methods as .NET members. AxHost creates the control and then calls
 * AttachInterfaces, which casts the new object to IXGIS_ControlPrintPreview and stores it in ocx.
 * CreateSink then subscribes an event multicaster to the control's event interface through a
 * connection point, and DetachSink later ends that subscription. Every property and method except
 * Enabled throws InvalidActiveXStateException while ocx is null, so none of them work until
 * AttachInterfaces has succeeded. The multicaster holds a reference back to the host control.
 */
namespace AxEvvaVik {
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;
    using System.Windows.Forms.Design;
    
    
    /// <summary>
    /// DesignTimeVisible lets the designer offer the control, and ClsidAttribute records the COM
    /// class id, which must match the string the constructor passes to AxHost.
    /// </summary>
    [DesignTimeVisibleAttribute(true)]
    [AxHost.ClsidAttribute("{210609d6-bb9e-4245-9738-790e8ce9421f}")]
    public class AxXGIS_ControlPrintPreview : AxHost {
        /// <summary>
        /// Typed interface to the live ActiveX object. It is null until AttachInterfaces runs, and
        /// it stays null if the cast there fails; in that case every guarded member throws instead
        /// of reaching COM.
        /// </summary>
        private EvvaVik.IXGIS_ControlPrintPreview ocx;
        
        /// <summary>
        /// Sink that receives the control's outgoing events. CreateSink creates a new one each time
        /// the sink is attached.
        /// </summary>
        private AxXGIS_ControlPrintPreviewEventMulticaster eventMulticaster;
        
        /// <summary>
        /// Handle for the connection-point subscription made in CreateSink, which DetachSink uses
        /// to disconnect. It stays unset if CreateSink fails before assigning it.
        /// </summary>
        private ConnectionPointCookie cookie;
        
        /// <summary>
        /// The CLSID string given to AxHost decides which COM class is instantiated. Registering
        /// AboutBox as the about-box delegate lets AxHost's about-box command open the control's
        /// own dialog.
        /// </summary>
        public AxXGIS_ControlPrintPreview() : 
                base("210609d6-bb9e-4245-9738-790e8ce9421f") {
            SetAboutBoxDelegate(new AboutBoxDelegate(AboutBox));
        }
        
        /// <summary>
        /// Read-only integer supplied by the control. Browsable(false) keeps it out of the property
        /// grid, and Hidden stops the designer from writing it into generated code.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [BrowsableAttribute(false)]
        [DispIdAttribute(100000301)]
        public virtual int DelphiObj {
            // The same guard appears in each member: when the control is not attached, it throws,
            // naming the member and whether it was a get, a set or a call. Otherwise the access
            // goes straight to the COM interface.
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("DelphiObj", ActiveXInvokeKind.PropertyGet);
                }
                // Nothing is cached in this class, so each read asks the control again and
                // reflects its state at that moment.
                return this.ocx.DelphiObj;
            }
        }
        
        /// <summary>
        /// Read-only flag that the control reports on each read. It has no setter, so .NET code
        /// cannot change it.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [BrowsableAttribute(false)]
        [DispIdAttribute(205)]
        public virtual bool IsLastPage {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("IsLastPage", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.IsLastPage;
            }
        }
        
        /// <summary>
        /// Both directions pass the XGIS_Viewer object straight through to the control. This class
        /// keeps no reference of its own to it.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [BrowsableAttribute(false)]
        [DispIdAttribute(224)]
        public virtual EvvaVik.XGIS_Viewer GIS_Viewer {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("GIS_Viewer", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.GIS_Viewer;
            }
            // Assigning before the control is attached throws, so code that links a viewer must
            // run after the handle and interfaces exist.
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("GIS_Viewer", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.GIS_Viewer = value;
            }
        }
        
        /// <summary>
        /// There is no Browsable attribute, so this appears in the property grid. Hidden still
        /// keeps the designer from serializing it, so the value lives only in the control.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(225)]
        public virtual EvvaVik.XAlign Align {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("Align", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Align;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("Align", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Align = value;
            }
        }
        
        /// <summary>
        /// The XBevelCut value crosses into the COM object unchanged. BevelOuter below is a
        /// separate setting of the same type.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(206)]
        public virtual EvvaVik.XBevelCut BevelInner {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("BevelInner", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BevelInner;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("BevelInner", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BevelInner = value;
            }
        }
        
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(207)]
        public virtual EvvaVik.XBevelCut BevelOuter {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("BevelOuter", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BevelOuter;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("BevelOuter", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BevelOuter = value;
            }
        }
        
        /// <summary>
        /// Typed as the EvvaVik XBorderStyle enum, so callers must pass that enum and not a Windows
        /// Forms border style.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(208)]
        public virtual EvvaVik.XBorderStyle BorderStyle {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("BorderStyle", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BorderStyle;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("BorderStyle", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BorderStyle = value;
            }
        }
        
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(209)]
        public virtual bool Ctl3D {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("Ctl3D", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Ctl3D;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("Ctl3D", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Ctl3D = value;
            }
        }
        
        /// <summary>
        /// ComAliasName UInt32 marks the COM side as holding an OLE colour number. The getter
        /// converts it to System.Drawing.Color with GetColorFromOleColor, and the setter converts
        /// back with GetOleColorFromColor, so callers never handle the raw number.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(-501)]
        [ComAliasNameAttribute("System.UInt32")]
        public virtual System.Drawing.Color Color {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("Color", ActiveXInvokeKind.PropertyGet);
                }
                return GetColorFromOleColor(this.ocx.Color);
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("Color", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Color = GetOleColorFromColor(value);
            }
        }
        
        /// <summary>
        /// Unlike the other members this one never throws. It keeps AxHost's own Enabled state in
        /// step with the control's.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [BrowsableAttribute(true)]
        [DispIdAttribute(-514)]
        public override bool Enabled {
            // It reads from the control only when the control exists and PropsValid reports its
            // properties usable. Otherwise it returns the host's base value.
            get {
                if (((this.ocx != null) 
                            && this.PropsValid())) {
                    return this.ocx.Enabled;
                }
                return base.Enabled;
            }
            set {
                // The base is set first, so the host's enabled state changes even while ocx is
                // null. For example, setting false before attachment changes only the host, and
                // the control keeps its own value.
                base.Enabled = value;
                if ((this.ocx != null)) {
                    this.ocx.Enabled = value;
                }
            }
        }
        
        /// <summary>
        /// ParentColor and ParentCtl3D below are hidden from both the grid and serialization, so
        /// only code at run time reads or writes them.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [BrowsableAttribute(false)]
        [DispIdAttribute(210)]
        public virtual bool ParentColor {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("ParentColor", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ParentColor;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("ParentColor", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ParentColor = value;
            }
        }
        
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [BrowsableAttribute(false)]
        [DispIdAttribute(211)]
        public virtual bool ParentCtl3D {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("ParentCtl3D", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ParentCtl3D;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("ParentCtl3D", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ParentCtl3D = value;
            }
        }

        /// <summary>
        /// Named CtlVisible and mapped to ocx.Visible because Control already defines Visible, and
        /// a member with that name here would hide it. This flag is the COM control's own
        /// visibility, which is separate from the host's Visible.
        /// </summary>
        [DispId(212)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool CtlVisible {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("CtlVisible", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Visible;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("CtlVisible", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Visible = value;
            }
        }

        /// <summary>
        /// Forwarded unchanged to the control. This host class does nothing further with the value.
        /// </summary>
        [DispId(213)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [BrowsableAttribute(false)]
        public virtual bool ParentBackground {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("ParentBackground", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ParentBackground;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("ParentBackground", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ParentBackground = value;
            }
        }
        
        /// <summary>
        /// The control keeps this flag in its own state. The Windows Forms double-buffering of this
        /// host is not touched here.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [BrowsableAttribute(false)]
        [DispIdAttribute(214)]
        public virtual bool DoubleBuffered {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("DoubleBuffered", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DoubleBuffered;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("DoubleBuffered", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DoubleBuffered = value;
            }
        }
        
        /// <summary>
        /// Read-only: the control decides the value, and there is no setter.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [BrowsableAttribute(false)]
        [DispIdAttribute(215)]
        public virtual bool AlignDisabled {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("AlignDisabled", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.AlignDisabled;
            }
        }
        
        /// <summary>
        /// A count reported by the control on each read. There is no setter, so it cannot be
        /// adjusted from here.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [BrowsableAttribute(false)]
        [DispIdAttribute(216)]
        public virtual int VisibleDockClientCount {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("VisibleDockClientCount", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.VisibleDockClientCount;
            }
        }
        
        /// <summary>
        /// ComAliasName Int32 makes the window handle arrive as a plain int. It comes from the
        /// control and is not read from this host's Handle.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [BrowsableAttribute(false)]
        [DispIdAttribute(301)]
        [ComAliasNameAttribute("System.Int32")]
        public virtual int HWnd {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("HWnd", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.HWnd;
            }
        }
        
        /// <summary>
        /// Read-only, and with no Browsable attribute, so it still appears in the property grid.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(303)]
        public virtual bool IsPrinter {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("IsPrinter", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.IsPrinter;
            }
        }
        
        /// <summary>
        /// An integer width passed to the control as is. No range check is done here, so the
        /// control decides what a negative value means.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispId(304)]
        public virtual int BevelWidth {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("BevelWidth", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BevelWidth;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("BevelWidth", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BevelWidth = value;
            }
        }
        
        /// <summary>
        /// BorderWidth is likewise forwarded without a range check.
        /// </summary>
        [DispId(305)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int BorderWidth {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("BorderWidth", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BorderWidth;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("BorderWidth", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BorderWidth = value;
            }
        }
        
        /// <summary>
        /// A help context number kept by the control. This host does not use it for its own help
        /// handling.
        /// </summary>
        [DispIdAttribute(306)]
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        public virtual int HelpContextId {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("HelpContextId", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.HelpContextId;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("HelpContextId", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.HelpContextId = value;
            }
        }
        
        /// <summary>
        /// Forwarded to the control, and separate from the host's TabIndex. Changing one does not
        /// change the other here.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(307)]
        public virtual int TabOrder {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("TabOrder", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TabOrder;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("TabOrder", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TabOrder = value;
            }
        }
        
        /// <summary>
        /// Named CtlTabStop for the same reason as CtlVisible: Control already has TabStop. This
        /// member reaches ocx.TabStop instead.
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)]
        [DispIdAttribute(308)]
        public virtual bool CtlTabStop {
            get {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("CtlTabStop", ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TabStop;
            }
            set {
                if ((this.ocx == null)) {
                    throw new InvalidActiveXStateException("CtlTabStop", ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TabStop = value;
            }
        }
        
        /// <summary>
        /// Returns the control's integer result unchanged. No flag values are interpreted in this
        /// class.
        /// </summary>
        public virtual int DrawTextBiDiModeFlagsReadingOnly() {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("DrawTextBiDiModeFlagsReadingOnly", ActiveXInvokeKind.MethodInvoke);
            }
            int retVal = this.ocx.DrawTextBiDiModeFlagsReadingOnly();
            return retVal;
        }
        
        /// <summary>
        /// A fire-and-forget call: the control does the work, and nothing comes back.
        /// </summary>
        public virtual void InitiateAction() {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("InitiateAction", ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.InitiateAction();
        }
        
        /// <summary>
        /// This and the two queries below are answered by the control on every call. None is
        /// combined with the host's RightToLeft property.
        /// </summary>
        public virtual bool IsRightToLeft() {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("IsRightToLeft", ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.IsRightToLeft();
            return retVal;
        }
        
        public virtual bool UseRightToLeftReading() {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("UseRightToLeftReading", ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.UseRightToLeftReading();
            return retVal;
        }
        
        public virtual bool UseRightToLeftScrollBar() {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("UseRightToLeftScrollBar", ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.UseRightToLeftScrollBar();
            return retVal;
        }
        
        /// <summary>
        /// Passes the flag straight to the control, and this class stores nothing.
        /// </summary>
        public virtual void SetSubComponent(bool isSubComponent) {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("SetSubComponent", ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetSubComponent(isSubComponent);
        }
        
        /// <summary>
        /// Reached both through the delegate registered in the constructor and by direct calls.
        /// Before attachment it throws like the other members.
        /// </summary>
        public virtual void AboutBox() {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("AboutBox", ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AboutBox();
        }
        
        /// <summary>
        /// Passes _obj and _own through unchanged. This class stores neither, and the DelphiObj
        /// getter reads only what the control reports.
        /// </summary>
        public virtual void AttachDelphiObj(int _obj, bool _own) {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("AttachDelphiObj", ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AttachDelphiObj(_obj, _own);
        }
        
        /// <summary>
        /// Nothing in this class calls Resize or Paint below, so they run only when outside code
        /// invokes them explicitly.
        /// </summary>
        public virtual void Resize() {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("Resize", ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Resize();
        }
        
        public virtual void Paint() {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("Paint", ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Paint();
        }
        
        /// <summary>
        /// Takes a page number and returns the control's string result unchanged. _pagenumber is
        /// not range-checked here, so the control decides what an out-of-range page does.
        /// </summary>
        public virtual string Preview(int _pagenumber) {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("Preview", ActiveXInvokeKind.MethodInvoke);
            }
            string retVal = this.ocx.Preview(_pagenumber);
            return retVal;
        }
        
        /// <summary>
        /// Forwards a print request with no arguments. Any failure raised by the COM call reaches
        /// the caller.
        /// </summary>
        public virtual void Print_() {
            if ((this.ocx == null)) {
                throw new InvalidActiveXStateException("Print_", ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Print_();
        }
        
        /// <summary>
        /// AxHost calls this after the control is created. The multicaster gets a back-reference to
        /// this host, and ConnectionPointCookie subscribes it to the
        /// IXGIS_ControlPrintPreviewEvents connection point of ocx.
        /// </summary>
        protected override void CreateSink() {
            // Any exception here is swallowed, so a failed subscription leaves cookie unset and
            // the host runs on without events from the control.
            try {
                this.eventMulticaster = new AxXGIS_ControlPrintPreviewEventMulticaster(this);
                this.cookie = new ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(EvvaVik.IXGIS_ControlPrintPreviewEvents));
            }
            catch (System.Exception ) {
            }
        }
        
        /// <summary>
        /// Ends the subscription made in CreateSink. If cookie was never set, the resulting
        /// exception is caught, so detaching returns without error.
        /// </summary>
        protected override void DetachSink() {
            try {
                this.cookie.Disconnect();
            }
            catch (System.Exception ) {
            }
        }
        
        /// <summary>
        /// AxHost calls this once the ActiveX object exists. GetOcx returns that object, and the
        /// cast fills ocx. A failed cast is swallowed, leaving ocx null, so every guarded member
        /// then throws InvalidActiveXStateException.
        /// </summary>
        protected override void AttachInterfaces() {
            try {
                this.ocx = ((EvvaVik.IXGIS_ControlPrintPreview)(this.GetOcx()));
            }
            catch (System.Exception ) {
            }
        }
    }
    
    /// <summary>
    /// ClassInterfaceType.None stops COM from generating a class interface, so the connection point
    /// sees only the implemented IXGIS_ControlPrintPreviewEvents interface.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxXGIS_ControlPrintPreviewEventMulticaster : EvvaVik.IXGIS_ControlPrintPreviewEvents {
        
        /// <summary>
        /// The host this sink belongs to. It is set once by the constructor and never checked for
        /// null.
        /// </summary>
        private AxXGIS_ControlPrintPreview parent;
        
        public AxXGIS_ControlPrintPreviewEventMulticaster(AxXGIS_ControlPrintPreview parent) {
            this.parent = parent;
        }
    }
}
