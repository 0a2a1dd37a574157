/*
 * Wraps one ActiveX control, created from the class id passed to the base constructor, as a
 * Windows Forms control. AttachInterfaces runs first and stores the control's interface in ocx.
 * CreateSink then uses that same ocx to connect an event sink, and DetachSink disconnects it
 * through the stored cookie. Every property and method here forwards to ocx and throws
 * InvalidActiveXStateException while ocx is null. Each event keeps its subscribers in a private
 * delegate field, and the matching internal RaiseOnOn method calls that delegate.
 */
namespace AxEvvaVik
{
    /// <summary>
    /// DefaultEvent makes OnPrepare the event the designer wires up when the control is
    /// double-clicked. The ClsidAttribute carries the same id string that the constructor passes to
    /// AxHost. DesignTimeVisible lets the control appear in the designer toolbox.
    /// </summary>
    [System.ComponentModel.DefaultEvent("OnPrepare")]
    [System.Windows.Forms.AxHost.ClsidAttribute("{448c7f2d-fd4b-4f35-ae82-de845c695606}")]
    [System.ComponentModel.DesignTimeVisible(true)]
    public class AxXGIS_ControlScale : System.Windows.Forms.AxHost
    {
        /// <summary>
        /// Stays null until AttachInterfaces casts GetOcx() to this interface. If that cast fails,
        /// the field stays null, and every member below throws InvalidActiveXStateException.
        /// </summary>
        private EvvaVik.IXGIS_ControlScale ocx;

        /// <summary>
        /// Sink object handed to the connection point in CreateSink. Keeping it in a field keeps it
        /// reachable for as long as the connection lasts.
        /// </summary>
        private AxXGIS_ControlScaleEventMulticaster eventMulticaster;

        /// <summary>
        /// Returned by the connection point when CreateSink connects the sink, and used by
        /// DetachSink to disconnect it. It stays null if CreateSink threw before the cookie was
        /// assigned.
        /// </summary>
        private System.Windows.Forms.AxHost.ConnectionPointCookie cookie;

        /// <summary>
        /// Each handler field below is null until its first subscriber, and becomes null again once
        /// the last subscriber is removed. A RaiseOnOn method only invokes its field when it is
        /// non-null.
        /// </summary>
        private IXGIS_ControlScaleEvents_OnPrepareEventHandler onPrepareHandler;

        private IXGIS_ControlScaleEvents_OnCanResizeEventHandler onCanResizeHandler;

        private IXGIS_ControlScaleEvents_OnClickEventHandler onClickHandler;

        private IXGIS_ControlScaleEvents_OnContextPopupEventHandler onContextPopupHandler;

        private IXGIS_ControlScaleEvents_OnDblClickEventHandler onDblClickHandler;

        private IXGIS_ControlScaleEvents_OnEnter_EventHandler onEnterHandler;

        private IXGIS_ControlScaleEvents_OnExit_EventHandler onExitHandler;

        private IXGIS_ControlScaleEvents_OnKeyDownEventHandler onKeyDownHandler;

        private IXGIS_ControlScaleEvents_OnKeyPressEventHandler onKeyPressHandler;

        private IXGIS_ControlScaleEvents_OnKeyUpEventHandler onKeyUpHandler;

        private IXGIS_ControlScaleEvents_OnMouseDownEventHandler onMouseDownHandler;

        private IXGIS_ControlScaleEvents_OnMouseMoveEventHandler onMouseMoveHandler;

        private IXGIS_ControlScaleEvents_OnMouseUpEventHandler onMouseUpHandler;

        private IXGIS_ControlScaleEvents_OnMouseWheelEventHandler onMouseWheelHandler;

        private IXGIS_ControlScaleEvents_OnMouseWheelUpEventHandler onMouseWheelUpHandler;

        private IXGIS_ControlScaleEvents_OnMouseWheelDownEventHandler onMouseWheelDownHandler;

        private IXGIS_ControlScaleEvents_OnResizeEventHandler onResizeHandler;

        /// <summary>
        /// Passes the class id string to AxHost, which creates the ActiveX object from it. Because
        /// of that, ocx is still null when this constructor returns.
        /// </summary>
        public AxXGIS_ControlScale() : 
                base("448c7f2d-fd4b-4f35-ae82-de845c695606")
        {
        }
        
        /// <summary>
        /// Read-only integer taken straight from the control. Browsable(false) hides it from the
        /// Properties grid, and Hidden keeps the designer from writing it into generated setup
        /// code.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(100000301)]
        [System.ComponentModel.Browsable(false)]
        public virtual int DelphiObj
        {
            get
            {
                // The cast to object makes this a plain reference test. This guard returns before
                // ocx is touched, so a call made before AttachInterfaces succeeds fails with an
                // exception naming "DelphiObj" and a PropertyGet kind, not a null dereference.
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DelphiObj", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DelphiObj;
            }
        }
        
        /// <summary>
        /// Read-only. DispId 301 ties this getter to the control's dispatch member of that id.
        /// </summary>
        [System.Runtime.InteropServices.DispId(301)]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual EvvaVik.XGIS_Units Units
        {
            get
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Units", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Units;
            }
        }
        
        /// <summary>
        /// Both accessors pass the viewer object through unchanged. The setter forwards whatever
        /// reference it is given, with no check in this class.
        /// </summary>
        [System.Runtime.InteropServices.DispId(306)]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual EvvaVik.XGIS_Viewer GIS_Viewer
        {
            get
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GIS_Viewer", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.GIS_Viewer;
            }
            set
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("GIS_Viewer", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.GIS_Viewer = value;
            }
        }
        
        /// <summary>
        /// No range check happens here, so any int, including zero or a negative value, reaches the
        /// control as given.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(308)]
        public virtual int Dividers
        {
            get
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Dividers", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Dividers;
            }
            set
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Dividers", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Dividers = value;
            }
        }
        
        /// <summary>
        /// Unlike Units, this property has both accessors and stays visible in the Properties grid,
        /// because it has no Browsable(false).
        /// </summary>
        [System.Runtime.InteropServices.DispId(309)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual EvvaVik.XGIS_UnitsType UnitsType
        {
            get
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UnitsType", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.UnitsType;
            }
            set
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UnitsType", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.UnitsType = value;
            }
        }
        
        /// <summary>
        /// The string goes to and from the control unchanged, so a null or empty value is handled
        /// only by the control itself.
        /// </summary>
        [System.Runtime.InteropServices.DispId(310)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual string UnitsTxt
        {
            get
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UnitsTxt", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.UnitsTxt;
            }
            set
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UnitsTxt", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.UnitsTxt = value;
            }
        }
        
        /// <summary>
        /// Uses the control's own XAlign enumeration, which is separate from the Dock property the
        /// Windows Forms host provides.
        /// </summary>
        [System.Runtime.InteropServices.DispId(311)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual EvvaVik.XAlign Align
        {
            get
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Align", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Align;
            }
            set
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Align", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Align = value;
            }
        }
        
        /// <summary>
        /// BevelInner and BevelOuter share the XBevelCut type but map to different dispatch ids,
        /// 312 and 313.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(312)]
        public virtual EvvaVik.XBevelCut BevelInner
        {
            get
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BevelInner", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BevelInner;
            }
            set
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BevelInner", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BevelInner = value;
            }
        }
        
        [System.Runtime.InteropServices.DispId(313)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual EvvaVik.XBevelCut BevelOuter
        {
            get
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BevelOuter", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BevelOuter;
            }
            set
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BevelOuter", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BevelOuter = value;
            }
        }
        
        [System.Runtime.InteropServices.DispId(314)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual EvvaVik.XBorderStyle BorderStyle
        {
            get
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BorderStyle", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BorderStyle;
            }
            set
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BorderStyle", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BorderStyle = value;
            }
        }
        
        /// <summary>
        /// ComAliasName marks the COM value as a UInt32 OLE color. The getter turns it into a
        /// System.Drawing.Color with GetColorFromOleColor. For example, 0x000000FF has its low byte
        /// in red, so it reads back as R=255, G=0, B=0.
        /// </summary>
        [System.Runtime.InteropServices.DispId(315)]
        [System.Runtime.InteropServices.ComAliasName("System.UInt32")]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual System.Drawing.Color Color
        {
            get
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Color", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return GetColorFromOleColor(this.ocx.Color);
            }
            set
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Color", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                // GetOleColorFromColor does the reverse conversion, so a color set here and read
                // back through the getter keeps the same red, green and blue values.
                this.ocx.Color = GetOleColorFromColor(value);
            }
        }
        
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(316)]
        public virtual bool Ctl3D
        {
            get
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Ctl3D", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Ctl3D;
            }
            set
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Ctl3D", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Ctl3D = value;
            }
        }
        
        /// <summary>
        /// Named CtlEnabled because Control already has an Enabled property. This one reaches the
        /// control's own Enabled flag, while Control.Enabled keeps governing the host window.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(317)]
        public virtual bool CtlEnabled
        {
            get
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlEnabled", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Enabled;
            }
            set
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlEnabled", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Enabled = value;
            }
        }
        
        /// <summary>
        /// Pure pass-through flag, with no effect in this class beyond the null guard.
        /// </summary>
        [System.Runtime.InteropServices.DispId(318)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool FullRepaint
        {
            get
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FullRepaint", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.FullRepaint;
            }
            set
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FullRepaint", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.FullRepaint = value;
            }
        }

        /// <summary>
        /// Control already has a Font property, so this one is named CtlFont. The getter converts
        /// the control's font object to a System.Drawing.Font with GetFontFromIFont, and the setter
        /// converts the other way.
        /// </summary>
        [System.Runtime.InteropServices.DispId(319)]
        [System.Runtime.InteropServices.ComAliasName("stdole.StdFont")]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual System.Drawing.Font CtlFont
        {
            get
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlFont", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return ((System.Drawing.Font)(GetFontFromIFont(this.ocx.Font)));
            }
            set
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlFont", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The converted font is cast to stdole.StdFont, which is the type let_Font
                // expects. If the converted object is not a StdFont, this cast throws
                // InvalidCastException before the control sees anything.
                stdole.StdFont ob = ((stdole.StdFont)(GetIFontFromFont(value)));
                // The font is assigned by calling let_Font rather than through a property setter.
                this.ocx.let_Font(ob);
            }
        }
        
        /// <summary>
        /// Same OLE color conversion as Color, used for the text color.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(320)]
        [System.Runtime.InteropServices.ComAliasName("System.UInt32")]
        public virtual System.Drawing.Color FontColor
        {
            get
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FontColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return GetColorFromOleColor(this.ocx.FontColor);
            }
            set
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("FontColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.FontColor = GetOleColorFromColor(value);
            }
        }

        /// <summary>
        /// ParentColor, ParentCtl3D, ParentFont and ParentBackground are all hidden from the grid
        /// and the designer. They only read or write the control's flags.
        /// </summary>
        [System.Runtime.InteropServices.DispId(321)]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool ParentColor
        {
            get
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ParentColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ParentColor;
            }
            set
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ParentColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ParentColor = value;
            }
        }
        
        [System.Runtime.InteropServices.DispId(322)]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool ParentCtl3D
        {
            get
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ParentCtl3D", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ParentCtl3D;
            }
            set
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ParentCtl3D", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ParentCtl3D = value;
            }
        }

        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Browsable(false)]
        [System.Runtime.InteropServices.DispId(323)]
        public virtual bool ParentFont
        {
            get
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ParentFont", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ParentFont;
            }
            set
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ParentFont", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ParentFont = value;
            }
        }
        
        /// <summary>
        /// Named CtlVisible because Control already has Visible. This property maps to the
        /// control's own Visible flag and leaves the host window's visibility alone.
        /// </summary>
        [System.Runtime.InteropServices.DispId(324)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool CtlVisible
        {
            get
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlVisible", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Visible;
            }
            set
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlVisible", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Visible = value;
            }
        }
        
        [System.Runtime.InteropServices.DispId(325)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Browsable(false)]
        public virtual bool ParentBackground
        {
            get
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ParentBackground", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ParentBackground;
            }
            set
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ParentBackground", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ParentBackground = value;
            }
        }

        /// <summary>
        /// Control's own DoubleBuffered is protected. This public member hides it and forwards to
        /// the control's flag, so it does not change double buffering of the host window.
        /// </summary>
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Browsable(false)]
        [System.Runtime.InteropServices.DispId(326)]
        public virtual bool DoubleBuffered
        {
            get
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DoubleBuffered", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DoubleBuffered;
            }
            set
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DoubleBuffered", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DoubleBuffered = value;
            }
        }
        
        /// <summary>
        /// AlignDisabled and VisibleDockClientCount are read-only values reported by the control.
        /// </summary>
        [System.Runtime.InteropServices.DispId(327)]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual bool AlignDisabled
        {
            get
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AlignDisabled", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.AlignDisabled;
            }
        }
        
        [System.Runtime.InteropServices.DispId(328)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Browsable(false)]
        public virtual int VisibleDockClientCount
        {
            get
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("VisibleDockClientCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.VisibleDockClientCount;
            }
        }

        /// <summary>
        /// ComAliasName marks the COM type as Int32. The window handle comes back as a plain int
        /// with no conversion to IntPtr, so callers must widen it themselves.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.DispId(335)]
        [System.Runtime.InteropServices.ComAliasName("System.Int32")]
        public virtual int HWnd
        {
            get
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HWnd", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.HWnd;
            }
        }
        
        /// <summary>
        /// Control already defines Scale as a method, so the control's Scale object is exposed
        /// under the name CtlScale. It is read-only.
        /// </summary>
        [System.Runtime.InteropServices.DispId(336)]
        [System.ComponentModel.Browsable(false)]
        [System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public virtual EvvaVik.XGIS_Scale CtlScale
        {
            get
            {
                if ((object)(this.ocx) == null)
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlScale", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Scale;
            }
        }

        /// <summary>
        /// Both accessors are Synchronized, so each add or remove locks on this instance while it
        /// rebuilds the delegate field. The same pattern repeats for every event below.
        /// </summary>
        public event IXGIS_ControlScaleEvents_OnPrepareEventHandler OnPrepare
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                // Combine with a null field returns just the new handler. A second subscriber
                // gives a two-entry invocation list. Adding the same handler twice makes it run
                // twice per event.
                this.onPrepareHandler = ((IXGIS_ControlScaleEvents_OnPrepareEventHandler)(System.Delegate.Combine(this.onPrepareHandler, value)));
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                // Remove takes out the last matching entry. Removing the only subscriber sets the
                // field to null, and removing a handler that was never added leaves the field
                // unchanged.
                this.onPrepareHandler = ((IXGIS_ControlScaleEvents_OnPrepareEventHandler)(System.Delegate.Remove(this.onPrepareHandler, value)));
            }
        }

        /// <summary>
        /// OnCanResize uses the same Combine/Remove pattern, backed by onCanResizeHandler.
        /// </summary>
        public event IXGIS_ControlScaleEvents_OnCanResizeEventHandler OnCanResize
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                this.onCanResizeHandler = ((IXGIS_ControlScaleEvents_OnCanResizeEventHandler)(System.Delegate.Combine(this.onCanResizeHandler, value)));
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                this.onCanResizeHandler = ((IXGIS_ControlScaleEvents_OnCanResizeEventHandler)(System.Delegate.Remove(this.onCanResizeHandler, value)));
            }
        }

        public event IXGIS_ControlScaleEvents_OnClickEventHandler OnClick
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                this.onClickHandler = ((IXGIS_ControlScaleEvents_OnClickEventHandler)(System.Delegate.Combine(this.onClickHandler, value)));
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                this.onClickHandler = ((IXGIS_ControlScaleEvents_OnClickEventHandler)(System.Delegate.Remove(this.onClickHandler, value)));
            }
        }

        public event IXGIS_ControlScaleEvents_OnContextPopupEventHandler OnContextPopup
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                this.onContextPopupHandler = ((IXGIS_ControlScaleEvents_OnContextPopupEventHandler)(System.Delegate.Combine(this.onContextPopupHandler, value)));
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                this.onContextPopupHandler = ((IXGIS_ControlScaleEvents_OnContextPopupEventHandler)(System.Delegate.Remove(this.onContextPopupHandler, value)));
            }
        }

        public event IXGIS_ControlScaleEvents_OnDblClickEventHandler OnDblClick
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                this.onDblClickHandler = ((IXGIS_ControlScaleEvents_OnDblClickEventHandler)(System.Delegate.Combine(this.onDblClickHandler, value)));
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                this.onDblClickHandler = ((IXGIS_ControlScaleEvents_OnDblClickEventHandler)(System.Delegate.Remove(this.onDblClickHandler, value)));
            }
        }

        /// <summary>
        /// The trailing underscore is part of the event name. Its backing field is onEnterHandler,
        /// without the underscore.
        /// </summary>
        public event IXGIS_ControlScaleEvents_OnEnter_EventHandler OnEnter_
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                this.onEnterHandler = ((IXGIS_ControlScaleEvents_OnEnter_EventHandler)(System.Delegate.Combine(this.onEnterHandler, value)));
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                this.onEnterHandler = ((IXGIS_ControlScaleEvents_OnEnter_EventHandler)(System.Delegate.Remove(this.onEnterHandler, value)));
            }
        }

        /// <summary>
        /// OnExit_ follows the same rule, with onExitHandler as its backing field.
        /// </summary>
        public event IXGIS_ControlScaleEvents_OnExit_EventHandler OnExit_
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                this.onExitHandler = ((IXGIS_ControlScaleEvents_OnExit_EventHandler)(System.Delegate.Combine(this.onExitHandler, value)));
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                this.onExitHandler = ((IXGIS_ControlScaleEvents_OnExit_EventHandler)(System.Delegate.Remove(this.onExitHandler, value)));
            }
        }

        /// <summary>
        /// The key events OnKeyDown, OnKeyPress and OnKeyUp each keep their own delegate field.
        /// Subscribing to one has no effect on the others.
        /// </summary>
        public event IXGIS_ControlScaleEvents_OnKeyDownEventHandler OnKeyDown
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                this.onKeyDownHandler = ((IXGIS_ControlScaleEvents_OnKeyDownEventHandler)(System.Delegate.Combine(this.onKeyDownHandler, value)));
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                this.onKeyDownHandler = ((IXGIS_ControlScaleEvents_OnKeyDownEventHandler)(System.Delegate.Remove(this.onKeyDownHandler, value)));
            }
        }

        public event IXGIS_ControlScaleEvents_OnKeyPressEventHandler OnKeyPress
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                this.onKeyPressHandler = ((IXGIS_ControlScaleEvents_OnKeyPressEventHandler)(System.Delegate.Combine(this.onKeyPressHandler, value)));
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                this.onKeyPressHandler = ((IXGIS_ControlScaleEvents_OnKeyPressEventHandler)(System.Delegate.Remove(this.onKeyPressHandler, value)));
            }
        }

        public event IXGIS_ControlScaleEvents_OnKeyUpEventHandler OnKeyUp
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                this.onKeyUpHandler = ((IXGIS_ControlScaleEvents_OnKeyUpEventHandler)(System.Delegate.Combine(this.onKeyUpHandler, value)));
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                this.onKeyUpHandler = ((IXGIS_ControlScaleEvents_OnKeyUpEventHandler)(System.Delegate.Remove(this.onKeyUpHandler, value)));
            }
        }

        public event IXGIS_ControlScaleEvents_OnMouseDownEventHandler OnMouseDown
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                this.onMouseDownHandler = ((IXGIS_ControlScaleEvents_OnMouseDownEventHandler)(System.Delegate.Combine(this.onMouseDownHandler, value)));
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                this.onMouseDownHandler = ((IXGIS_ControlScaleEvents_OnMouseDownEventHandler)(System.Delegate.Remove(this.onMouseDownHandler, value)));
            }
        }

        public event IXGIS_ControlScaleEvents_OnMouseMoveEventHandler OnMouseMove
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                this.onMouseMoveHandler = ((IXGIS_ControlScaleEvents_OnMouseMoveEventHandler)(System.Delegate.Combine(this.onMouseMoveHandler, value)));
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                this.onMouseMoveHandler = ((IXGIS_ControlScaleEvents_OnMouseMoveEventHandler)(System.Delegate.Remove(this.onMouseMoveHandler, value)));
            }
        }

        public event IXGIS_ControlScaleEvents_OnMouseUpEventHandler OnMouseUp
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                this.onMouseUpHandler = ((IXGIS_ControlScaleEvents_OnMouseUpEventHandler)(System.Delegate.Combine(this.onMouseUpHandler, value)));
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                this.onMouseUpHandler = ((IXGIS_ControlScaleEvents_OnMouseUpEventHandler)(System.Delegate.Remove(this.onMouseUpHandler, value)));
            }
        }
        
        /// <summary>
        /// OnMouseWheel, OnMouseWheelUp and OnMouseWheelDown are three separate events with
        /// separate fields. A handler must subscribe to each one it wants.
        /// </summary>
        public event IXGIS_ControlScaleEvents_OnMouseWheelEventHandler OnMouseWheel
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                this.onMouseWheelHandler = ((IXGIS_ControlScaleEvents_OnMouseWheelEventHandler)(System.Delegate.Combine(this.onMouseWheelHandler, value)));
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                this.onMouseWheelHandler = ((IXGIS_ControlScaleEvents_OnMouseWheelEventHandler)(System.Delegate.Remove(this.onMouseWheelHandler, value)));
            }
        }

        public event IXGIS_ControlScaleEvents_OnMouseWheelUpEventHandler OnMouseWheelUp
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                this.onMouseWheelUpHandler = ((IXGIS_ControlScaleEvents_OnMouseWheelUpEventHandler)(System.Delegate.Combine(this.onMouseWheelUpHandler, value)));
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                this.onMouseWheelUpHandler = ((IXGIS_ControlScaleEvents_OnMouseWheelUpEventHandler)(System.Delegate.Remove(this.onMouseWheelUpHandler, value)));
            }
        }

        public event IXGIS_ControlScaleEvents_OnMouseWheelDownEventHandler OnMouseWheelDown
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                this.onMouseWheelDownHandler = ((IXGIS_ControlScaleEvents_OnMouseWheelDownEventHandler)(System.Delegate.Combine(this.onMouseWheelDownHandler, value)));
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                this.onMouseWheelDownHandler = ((IXGIS_ControlScaleEvents_OnMouseWheelDownEventHandler)(System.Delegate.Remove(this.onMouseWheelDownHandler, value)));
            }
        }

        /// <summary>
        /// OnResize is the last event and follows the same pattern as the rest, backed by
        /// onResizeHandler.
        /// </summary>
        public event IXGIS_ControlScaleEvents_OnResizeEventHandler OnResize
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                this.onResizeHandler = ((IXGIS_ControlScaleEvents_OnResizeEventHandler)(System.Delegate.Combine(this.onResizeHandler, value)));
            }
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                this.onResizeHandler = ((IXGIS_ControlScaleEvents_OnResizeEventHandler)(System.Delegate.Remove(this.onResizeHandler, value)));
            }
        }

        /// <summary>
        /// Returns the int the control computes. This class neither interprets nor caches it.
        /// </summary>
        public virtual int DrawTextBiDiModeFlagsReadingOnly()
        {
            if ((object)(this.ocx) == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DrawTextBiDiModeFlagsReadingOnly", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            int _retval = this.ocx.DrawTextBiDiModeFlagsReadingOnly();
            return _retval;
        }
        
        /// <summary>
        /// This and the two methods that follow return the control's own right-to-left answers, not
        /// the host's RightToLeft property.
        /// </summary>
        public virtual bool IsRightToLeft()
        {
            if ((object)(this.ocx) == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsRightToLeft", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool _retval = this.ocx.IsRightToLeft();
            return _retval;
        }
        
        public virtual bool UseRightToLeftReading()
        {
            if ((object)(this.ocx) == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UseRightToLeftReading", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool _retval = this.ocx.UseRightToLeftReading();
            return _retval;
        }
        
        public virtual bool UseRightToLeftScrollBar()
        {
            if ((object)(this.ocx) == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UseRightToLeftScrollBar", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool _retval = this.ocx.UseRightToLeftScrollBar();
            return _retval;
        }
        
        /// <summary>
        /// The flag is forwarded to the control as given.
        /// </summary>
        public virtual void SetSubComponent(bool _isSubComponent)
        {
            if ((object)(this.ocx) == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetSubComponent", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetSubComponent(_isSubComponent);
        }

        /// <summary>
        /// Forwards the request to the control's AboutBox member.
        /// </summary>
        public virtual void AboutBox()
        {
            if ((object)(this.ocx) == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AboutBox", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AboutBox();
        }
        
        /// <summary>
        /// Both arguments go to the control unchanged. This class keeps no record of which object
        /// was attached or of the _own flag.
        /// </summary>
        public virtual void AttachDelphiObj(int _obj, bool _own)
        {
            if ((object)(this.ocx) == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AttachDelphiObj", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AttachDelphiObj(_obj, _own);
        }

        /// <summary>
        /// Asks the control to paint itself. The name overlaps the Paint event inherited from
        /// Control, but this member is a method that forwards to ocx.
        /// </summary>
        public virtual void Paint()
        {
            if ((object)(this.ocx) == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Paint", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Paint();
        }
        
        /// <summary>
        /// Control.Update is not virtual, so this method hides it. A call through a Control
        /// reference runs the base method, while a call through this type reaches the control's
        /// Update.
        /// </summary>
        public virtual void Update()
        {
            if ((object)(this.ocx) == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Update", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Update();
        }
        
        /// <summary>
        /// The printer, rectangle and zoom factor are passed through unchanged, so any scaling the
        /// zoom value implies happens inside the control.
        /// </summary>
        public virtual void PrintRect(EvvaVik.IXGIS_Printer _printer, EvvaVik.XRect _rect, double _zoom)
        {
            if ((object)(this.ocx) == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("PrintRect", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.PrintRect(_printer, _rect, _zoom);
        }
        
        /// <summary>
        /// Forwards to the control's InitiateAction member with no arguments.
        /// </summary>
        public virtual void InitiateAction()
        {
            if ((object)(this.ocx) == null)
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InitiateAction", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.InitiateAction();
        }

        /// <summary>
        /// AxHost calls this after AttachInterfaces, so ocx is already set when it is used as the
        /// event source here. If anything throws, the exception is dropped. The cookie then stays
        /// null and none of the events below fire.
        /// </summary>
        protected override void CreateSink()
        {
            try
            {
                this.eventMulticaster = new AxXGIS_ControlScaleEventMulticaster(this);
                // ConnectionPointCookie finds the connection point for IXGIS_ControlScaleEvents on
                // ocx and connects eventMulticaster to it. It throws if ocx has no such connection
                // point or the sink does not fit.
                this.cookie = new System.Windows.Forms.AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(EvvaVik.IXGIS_ControlScaleEvents));
            }
            catch (System.Exception )
            {
            }
        }
        
        /// <summary>
        /// Undoes CreateSink. Any exception, including one caused by a cookie that was never
        /// assigned, is caught so that teardown can continue.
        /// </summary>
        protected override void DetachSink()
        {
            try
            {
                this.cookie.Disconnect();
            }
            catch (System.Exception )
            {
            }
        }
        
        /// <summary>
        /// Runs once the ActiveX object exists. If the cast fails, the exception is dropped and ocx
        /// stays null, which every public member then reports as InvalidActiveXStateException.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                this.ocx = ((EvvaVik.IXGIS_ControlScale)(this.GetOcx()));
            }
            catch (System.Exception )
            {
            }
        }

        /// <summary>
        /// Invokes the subscribers synchronously, in the order they were added. With no subscribers
        /// it does nothing. An exception from a handler propagates to whoever called this method.
        /// </summary>
        internal void RaiseOnOnPrepare(object sender, IXGIS_ControlScaleEvents_OnPrepareEvent e)
        {
            if ((this.onPrepareHandler != null))
            {
                this.onPrepareHandler(sender, e);
            }
        }
        
        /// <summary>
        /// Same null-check-then-invoke pattern as RaiseOnOnPrepare. The event object is passed on
        /// unchanged, so any field a handler sets on it can be read afterwards by the caller.
        /// </summary>
        internal void RaiseOnOnCanResize(object sender, IXGIS_ControlScaleEvents_OnCanResizeEvent e)
        {
            if ((this.onCanResizeHandler != null))
            {
                this.onCanResizeHandler(sender, e);
            }
        }
        
        internal void RaiseOnOnClick(object sender, IXGIS_ControlScaleEvents_OnClickEvent e)
        {
            if ((this.onClickHandler != null))
            {
                this.onClickHandler(sender, e);
            }
        }
        
        internal void RaiseOnOnContextPopup(object sender, IXGIS_ControlScaleEvents_OnContextPopupEvent e)
        {
            if ((this.onContextPopupHandler != null))
            {
                this.onContextPopupHandler(sender, e);
            }
        }
        
        internal void RaiseOnOnDblClick(object sender, IXGIS_ControlScaleEvents_OnDblClickEvent e)
        {
            if ((this.onDblClickHandler != null))
            {
                this.onDblClickHandler(sender, e);
            }
        }
        
        /// <summary>
        /// Raises OnEnter_ using onEnterHandler, the field without the underscore.
        /// </summary>
        internal void RaiseOnOnEnter_(object sender, IXGIS_ControlScaleEvents_OnEnter_Event e)
        {
            if ((this.onEnterHandler != null))
            {
                this.onEnterHandler(sender, e);
            }
        }
        
        internal void RaiseOnOnExit_(object sender, IXGIS_ControlScaleEvents_OnExit_Event e)
        {
            if ((this.onExitHandler != null))
            {
                this.onExitHandler(sender, e);
            }
        }
        
        /// <summary>
        /// The key-event raisers mirror the subscription fields one to one. A key event with no
        /// subscribers returns at once.
        /// </summary>
        internal void RaiseOnOnKeyDown(object sender, IXGIS_ControlScaleEvents_OnKeyDownEvent e)
        {
            if ((this.onKeyDownHandler != null))
            {
                this.onKeyDownHandler(sender, e);
            }
        }
        
        internal void RaiseOnOnKeyPress(object sender, IXGIS_ControlScaleEvents_OnKeyPressEvent e)
        {
            if ((this.onKeyPressHandler != null))
            {
                this.onKeyPressHandler(sender, e);
            }
        }
        
        internal void RaiseOnOnKeyUp(object sender, IXGIS_ControlScaleEvents_OnKeyUpEvent e)
        {
            if ((this.onKeyUpHandler != null))
            {
                this.onKeyUpHandler(sender, e);
            }
        }
        
        /// <summary>
        /// Mouse-event raisers follow the same pattern. sender and e reach every handler in the
        /// invocation list as given.
        /// </summary>
        internal void RaiseOnOnMouseDown(object sender, IXGIS_ControlScaleEvents_OnMouseDownEvent e)
        {
            if ((this.onMouseDownHandler != null))
            {
                this.onMouseDownHandler(sender, e);
            }
        }
        
        internal void RaiseOnOnMouseMove(object sender, IXGIS_ControlScaleEvents_OnMouseMoveEvent e)
        {
            if ((this.onMouseMoveHandler != null))
            {
                this.onMouseMoveHandler(sender, e);
            }
        }
        
        internal void RaiseOnOnMouseUp(object sender, IXGIS_ControlScaleEvents_OnMouseUpEvent e)
        {
            if ((this.onMouseUpHandler != null))
            {
                this.onMouseUpHandler(sender, e);
            }
        }
        
        internal void RaiseOnOnMouseWheel(object sender, IXGIS_ControlScaleEvents_OnMouseWheelEvent e)
        {
            if ((this.onMouseWheelHandler != null))
            {
                this.onMouseWheelHandler(sender, e);
            }
        }

        /// <summary>
        /// OnMouseWheelUp is raised only through its own field. Handlers on OnMouseWheel are not
        /// called from here.
        /// </summary>
        internal void RaiseOnOnMouseWheelUp(object sender, IXGIS_ControlScaleEvents_OnMouseWheelUpEvent e)
        {
            if ((this.onMouseWheelUpHandler != null))
            {
                this.onMouseWheelUpHandler(sender, e);
            }
        }
        
        internal void RaiseOnOnMouseWheelDown(object sender, IXGIS_ControlScaleEvents_OnMouseWheelDownEvent e)
        {
            if ((this.onMouseWheelDownHandler != null))
            {
                this.onMouseWheelDownHandler(sender, e);
            }
        }
        
        /// <summary>
        /// Last raiser in the class. Like the others, it reads the handler field without taking the
        /// lock used by the event accessors.
        /// </summary>
        internal void RaiseOnOnResize(object sender, IXGIS_ControlScaleEvents_OnResizeEvent e)
        {
            if ((this.onResizeHandler != null))
            {
                this.onResizeHandler(sender, e);
            }
        }
    }
}
