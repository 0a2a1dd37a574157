/*
 * Hosts a COM ActiveX control, named by the class id in the attributes, as a Windows Forms control
 * by deriving from AxHost. AxHost drives the life cycle: once the ActiveX object exists,
 * AttachInterfaces casts it to IXGIS_ControlAttributes and keeps it in ocx, CreateSink connects an
 * AxXGIS_ControlAttributesEventMulticaster to the object's IXGIS_ControlAttributesEvents
 * connection point, and DetachSink later disconnects it. Properties and methods forward to ocx,
 * converting colors and fonts between their OLE and .NET forms, and most throw
 * InvalidActiveXStateException while ocx is null. Event handlers live in private delegate fields
 * that the internal RaiseOn methods invoke.
 */
#pragma warning disable 1591

namespace AxEvvaVik
{
    using System;
    using System.Runtime.InteropServices;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;
    

    /// <summary>
    /// DesignTimeVisible(true) lets the control appear in designer toolboxes. The Clsid attribute
    /// names the same class id that the constructor passes to AxHost, so the two strings must be
    /// kept equal. DefaultEvent makes OnClick the event a designer creates a handler for when the
    /// control is double-clicked.
    /// </summary>
    [DesignTimeVisibleAttribute(true)]
    [System.Windows.Forms.AxHost.ClsidAttribute("{2b8e8901-cee1-42ef-b92f-6f5c4e6db3ba}")]
    [DefaultEventAttribute("OnClick")]
    public class AxXGIS_ControlAttributes : System.Windows.Forms.AxHost
    {
        /// <summary>
        /// Typed reference to the ActiveX object, assigned only in AttachInterfaces. It is null
        /// until then, and stays null if that cast fails because the exception is discarded. While
        /// it is null, every forwarding property and method except Enabled and Font throws
        /// InvalidActiveXStateException, which carries the member name and whether a get, a set or
        /// a method call failed.
        /// </summary>
        private EvvaVik.IXGIS_ControlAttributes ocx = null;
        /// <summary>
        /// Sink object built in CreateSink with a reference to this control and handed to the
        /// connection point as the client, so it is the object the ActiveX control calls when it
        /// fires IXGIS_ControlAttributesEvents.
        /// </summary>
        private AxXGIS_ControlAttributesEventMulticaster eventMulticaster = null;
        /// <summary>
        /// Handle for the advise connection made in CreateSink; DetachSink calls Disconnect on it.
        /// It remains null if CreateSink failed before the connection was made.
        /// </summary>
        private System.Windows.Forms.AxHost.ConnectionPointCookie cookie = null;

        /// <summary>
        /// Passes the class id, without braces, to AxHost, which uses it to create the ActiveX
        /// object later; no call reaches the ActiveX object here, so ocx is still null when the
        /// constructor returns.
        /// </summary>
        public AxXGIS_ControlAttributes() : 
                base("2b8e8901-cee1-42ef-b92f-6f5c4e6db3ba")
        {
            // Registers AboutBox with AxHost as the about-box handler. Invoking it before the
            // ActiveX object is attached throws, because AboutBox checks ocx like the other
            // methods.
            SetAboutBoxDelegate(new AboutBoxDelegate(AboutBox));
        }

        
        /// <summary>
        /// Read-only integer taken from the ActiveX object on every access, with no caching.
        /// Browsable(false) hides it from the property grid, and the Hidden serialization setting
        /// keeps the designer from writing it into the form's designer code, so no designer load
        /// ever tries to read it while ocx is null. DispId gives the dispatch id the member maps to
        /// on the ActiveX side; the same holds for every DispId in this class.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(100000301)]
        public virtual System.Int32 DelphiObj
        {
            get 
            {
                if((this.ocx == null))
                {
                    // The ActiveXInvokeKind tells the caller which access failed; getters report
                    // PropertyGet, setters PropertySet and methods MethodInvoke.
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DelphiObj", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DelphiObj;
            }
        }
        
        /// <summary>
        /// Read-write flag held only by the ActiveX object; each get and set is a COM call. Unlike
        /// Enabled there is no fallback value on the host, so setting it before the object is
        /// attached throws rather than being remembered for later.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(203)]
        public virtual bool ReadOnly
        {
            get 
            {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReadOnly", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ReadOnly;
            }
            set {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ReadOnly", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ReadOnly = value;
            }
        }
        
        /// <summary>
        /// Same pass-through pattern as ReadOnly: the bool is stored only on the ActiveX side, and
        /// with ocx null both accessors throw, naming AllowRestructure together with PropertyGet or
        /// PropertySet.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(204)]
        public virtual bool AllowRestructure
        {
            get 
            {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowRestructure", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.AllowRestructure;
            }
            set {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowRestructure", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.AllowRestructure = value;
            }
        }
        
        /// <summary>
        /// The ActiveX side holds this color as an OLE color in a UInt32, as the ComAlias attribute
        /// states, and the accessors convert in each direction. For example, Color.FromArgb(255,
        /// 16, 32, 64) is sent as 0x00402010, with red in the low byte and blue in the third. The
        /// alpha byte is not carried, so reading the value back gives an opaque color, and a system
        /// color is sent as a system color reference rather than as RGB bytes.
        /// </summary>
        [DispId(205)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("System.UInt32")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.Drawing.Color ColorHeader
        {
            get 
            {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ColorHeader", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // GetColorFromOleColor turns the BGR-ordered OLE value back into a Color; without
                // it the caller would see raw OLE bytes.
                return System.Windows.Forms.AxHost.GetColorFromOleColor(this.ocx.ColorHeader);
            }
            set {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ColorHeader", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                // GetOleColorFromColor is the inverse of the getter's conversion; the pair must
                // stay matched so a value written and read back comes out as the same RGB color.
                this.ocx.ColorHeader = System.Windows.Forms.AxHost.GetOleColorFromColor(value);
            }
        }
        
        /// <summary>
        /// Converted exactly like ColorHeader, through its own dispatch id 206, so header and grid
        /// colors are set independently of each other.
        /// </summary>
        [System.Runtime.InteropServices.ComAliasNameAttribute("System.UInt32")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(206)]
        public virtual System.Drawing.Color ColorGrid
        {
            get 
            {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ColorGrid", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return System.Windows.Forms.AxHost.GetColorFromOleColor(this.ocx.ColorGrid);
            }
            set {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ColorGrid", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ColorGrid = System.Windows.Forms.AxHost.GetOleColorFromColor(value);
            }
        }
        
        /// <summary>
        /// Passes the EvvaVik.XAlign value unchanged in both directions. It is the ActiveX object's
        /// own setting, and this wrapper does not link it to the Dock or Anchor properties
        /// inherited from Control.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(224)]
        public virtual EvvaVik.XAlign Align
        {
            get 
            {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Align", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Align;
            }
            set {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Align", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Align = value;
            }
        }
        
        /// <summary>
        /// Enum pass-through like Align; BevelInner and BevelOuter have separate dispatch ids, 207
        /// and 208, so setting one leaves the other as it was.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(207)]
        public virtual EvvaVik.XBevelCut BevelInner
        {
            get 
            {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BevelInner", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BevelInner;
            }
            set {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BevelInner", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BevelInner = value;
            }
        }
        
        /// <summary>
        /// Mirrors BevelInner for the outer value, with the same null check and no conversion of
        /// the EvvaVik.XBevelCut value.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(208)]
        public virtual EvvaVik.XBevelCut BevelOuter
        {
            get 
            {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BevelOuter", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BevelOuter;
            }
            set {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BevelOuter", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BevelOuter = value;
            }
        }
        
        /// <summary>
        /// Forwards the bool to the ActiveX object. ParentCtl3D, further down, is a separate
        /// forwarded flag, and this wrapper does not tie the two together.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(209)]
        public virtual bool Ctl3D
        {
            get 
            {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Ctl3D", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Ctl3D;
            }
            set {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Ctl3D", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Ctl3D = value;
            }
        }
        
        /// <summary>
        /// Typed as EvvaVik.XBorderStyle rather than the Windows Forms BorderStyle enum, so callers
        /// must use the EvvaVik values; the value is forwarded unchanged.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(210)]
        public virtual EvvaVik.XBorderStyle BorderStyle
        {
            get 
            {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BorderStyle", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BorderStyle;
            }
            set {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BorderStyle", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BorderStyle = value;
            }
        }
        
        /// <summary>
        /// Dispatch id -501 is the standard stock id for a background color, so this is the ActiveX
        /// object's back color, converted between Color and an OLE color the same way as
        /// ColorHeader. This wrapper reads and writes it only through ocx.
        /// </summary>
        [DispId(-501)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("System.UInt32")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.Drawing.Color Color
        {
            get 
            {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Color", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return System.Windows.Forms.AxHost.GetColorFromOleColor(this.ocx.Color);
            }
            set {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Color", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Color = System.Windows.Forms.AxHost.GetOleColorFromColor(value);
            }
        }
        
        /// <summary>
        /// Dispatch id -514 is the stock enabled id. Unlike most members this one never throws for
        /// a null ocx: the value lives on both the host and the ActiveX object, so it can be set
        /// before attachment and is kept on the host in the meantime.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(-514)]
        [Browsable(true)]
        public override bool Enabled
        {
            get 
            {
                // The ActiveX value is used only when ocx is set and PropsValid returns true; in
                // every other case base.Enabled answers, so a read during construction or teardown
                // does not reach the ActiveX object.
                if ((this.ocx != null) && this.PropsValid())
                {
                    return this.ocx.Enabled;
                }
                return base.Enabled;
            }
            set {
                // The host is updated first and the ActiveX object second; when ocx is null only
                // the host keeps the value.
                base.Enabled = value;
                if ((this.ocx != null))
                {
                    this.ocx.Enabled = value;
                }
            }
        }
        
        /// <summary>
        /// Dispatch id -512 is the stock font id. Like Enabled, Font falls back to the host rather
        /// than throwing when ocx is null, so it can be set at any point in the control's life.
        /// </summary>
        [Browsable(true)]
        [DispId(-512)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.StdFont")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override System.Drawing.Font Font
        {
            get 
            {
                // The same two conditions as in Enabled decide whether the ActiveX font or
                // base.Font is returned.
                if ((this.ocx != null) && this.PropsValid() )
                {
                    // The ActiveX object exposes its font as a StdFont; GetFontFromIFont builds a
                    // System.Drawing.Font from it for the caller.
                    return GetFontFromIFont(((stdole.StdFont)(ocx.Font)));
                }
                return base.Font;
            }
            set {
                // The conversion to a StdFont happens before anything is assigned, so if it
                // throws, base.Font is left as it was and the ActiveX object is not touched.
                stdole.StdFont oleFont = ((stdole.StdFont)(GetIFontFromFont(value)));
                base.Font = value;
                if ((this.ocx != null))
                {
                    // The already converted StdFont is handed over through let_Font; the ActiveX
                    // side is skipped while ocx is null, and the host keeps the font.
                    this.ocx.let_Font(oleFont);
                }
            }
        }
        
        /// <summary>
        /// Hidden from the property grid by Browsable(false). The flag is read and written only on
        /// the ActiveX object, and this wrapper does not relate it to the Color property.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(211)]
        [Browsable(false)]
        public virtual bool ParentColor
        {
            get 
            {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ParentColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ParentColor;
            }
            set {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ParentColor", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ParentColor = value;
            }
        }
        
        /// <summary>
        /// Forwarded flag for the ActiveX object's own setting, hidden from the property grid;
        /// Ctl3D reads its separate value through a different dispatch id.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(212)]
        public virtual bool ParentCtl3D
        {
            get 
            {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ParentCtl3D", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ParentCtl3D;
            }
            set {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ParentCtl3D", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ParentCtl3D = value;
            }
        }
        
        /// <summary>
        /// Reads and writes the ActiveX object's Visible member. It is separate from the inherited
        /// Control.Visible, which shows or hides the host window; setting CtlVisible does not
        /// change Control.Visible in this code, so the two can disagree.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(213)]
        public virtual bool CtlVisible
        {
            get 
            {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlVisible", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // The Ctl prefix exists only on this side; the ActiveX member itself is named
                // Visible.
                return this.ocx.Visible;
            }
            set {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlVisible", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Visible = value;
            }
        }
        
        /// <summary>
        /// Forwarded flag stored only on the ActiveX object and hidden from the property grid;
        /// there is no host-side fallback, so it throws while ocx is null.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(214)]
        [Browsable(false)]
        public virtual bool ParentBackground
        {
            get 
            {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ParentBackground", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ParentBackground;
            }
            set {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ParentBackground", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ParentBackground = value;
            }
        }
        
        /// <summary>
        /// Declared without override, so it hides rather than overrides Control's protected
        /// DoubleBuffered. Windows Forms' own painting setting for the host window is therefore not
        /// changed by it; only the ActiveX object's value is.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        [DispId(215)]
        public virtual bool DoubleBuffered
        {
            get 
            {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DoubleBuffered", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.DoubleBuffered;
            }
            set {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DoubleBuffered", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DoubleBuffered = value;
            }
        }
        
        /// <summary>
        /// Read-only and hidden from the property grid. The value comes from the ActiveX object on
        /// each read, and there is no setter here, so it can only change on the ActiveX side.
        /// </summary>
        [DispId(216)]
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool AlignDisabled
        {
            get 
            {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AlignDisabled", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.AlignDisabled;
            }
        }
        
        /// <summary>
        /// Read-only count fetched from the ActiveX object on every access. It is not cached, so
        /// two reads can return different numbers if the object changes in between.
        /// </summary>
        [DispId(217)]
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int VisibleDockClientCount
        {
            get 
            {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("VisibleDockClientCount", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.VisibleDockClientCount;
            }
        }
        
        /// <summary>
        /// Read-only value reported by the ActiveX object; ComAlias Int32 marks it as a 32-bit
        /// integer on the COM side. It is not the inherited Control.Handle, which belongs to the
        /// AxHost window, and the wrapper does not compare or convert the two.
        /// </summary>
        [DispId(301)]
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("System.Int32")]
        public virtual int HWnd
        {
            get 
            {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HWnd", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.HWnd;
            }
        }
        
        /// <summary>
        /// Forwarded bool with the usual null check; the setting is held only by the ActiveX
        /// object, and this class does not read it anywhere else.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(302)]
        public virtual bool AllowNull
        {
            get 
            {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowNull", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.AllowNull;
            }
            set {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AllowNull", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.AllowNull = value;
            }
        }
        
        /// <summary>
        /// Integer forwarded unchanged. The wrapper applies no range check, so zero, negative or
        /// very large values reach the ActiveX object as given, and its own handling decides the
        /// result.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(303)]
        public virtual int BevelWidth
        {
            get 
            {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BevelWidth", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BevelWidth;
            }
            set {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BevelWidth", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BevelWidth = value;
            }
        }
        
        /// <summary>
        /// Same unchecked integer pass-through as BevelWidth, under its own dispatch id 304, so the
        /// two widths are set independently.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(304)]
        public virtual int BorderWidth
        {
            get 
            {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BorderWidth", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.BorderWidth;
            }
            set {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("BorderWidth", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.BorderWidth = value;
            }
        }
        
        /// <summary>
        /// Forwarded int with no validation. The OnHelp event declared below is separate, and this
        /// wrapper does not pass HelpContextId to it.
        /// </summary>
        [DispId(305)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int HelpContextId
        {
            get 
            {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HelpContextId", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.HelpContextId;
            }
            set {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("HelpContextId", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.HelpContextId = value;
            }
        }
        
        /// <summary>
        /// Stored only on the ActiveX object. The Font property above does not consult it; it
        /// always goes through ocx.Font or base.Font.
        /// </summary>
        [Browsable(false)]
        [DispId(306)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool ParentFont
        {
            get 
            {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ParentFont", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ParentFont;
            }
            set {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ParentFont", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ParentFont = value;
            }
        }
        
        /// <summary>
        /// Integer position forwarded to the ActiveX object. It is separate from the inherited
        /// TabIndex, and this wrapper does not keep the two in step.
        /// </summary>
        [DispId(307)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int TabOrder
        {
            get 
            {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("TabOrder", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TabOrder;
            }
            set {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("TabOrder", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TabOrder = value;
            }
        }
        
        /// <summary>
        /// Reads and writes the ActiveX object's TabStop member, not the inherited Control.TabStop
        /// of the host window; changing one here does not change the other.
        /// </summary>
        [DispId(308)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool CtlTabStop
        {
            get 
            {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlTabStop", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.TabStop;
            }
            set {
                if((this.ocx == null))
                {
                    throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("CtlTabStop", System.Windows.Forms.AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.TabStop = value;
            }
        }
        
        /// <summary>
        /// Backing delegate for OnClick. It is null until the first handler is added and becomes
        /// null again when the last one is removed, which is why RaiseOnOnClick checks for null
        /// before invoking it.
        /// </summary>
        private IXGIS_ControlAttributesEvents_OnClickEventHandler IXGIS_ControlAttributesEvents_OnClickEvent;
        
        /// <summary>
        /// Each remaining field backs the event of the matching name in the same way: written only
        /// by that event's add and remove accessors, read only by the matching RaiseOn method.
        /// </summary>
        private IXGIS_ControlAttributesEvents_OnDblClickEventHandler IXGIS_ControlAttributesEvents_OnDblClickEvent;
        
        private IXGIS_ControlAttributesEvents_OnEnter_EventHandler IXGIS_ControlAttributesEvents_OnEnter_Event;
        
        private IXGIS_ControlAttributesEvents_OnExit_EventHandler IXGIS_ControlAttributesEvents_OnExit_Event;
        
        private IXGIS_ControlAttributesEvents_OnKeyDownEventHandler IXGIS_ControlAttributesEvents_OnKeyDownEvent;
        
        private IXGIS_ControlAttributesEvents_OnKeyPressEventHandler IXGIS_ControlAttributesEvents_OnKeyPressEvent;
        
        private IXGIS_ControlAttributesEvents_OnKeyUpEventHandler IXGIS_ControlAttributesEvents_OnKeyUpEvent;
        
        private IXGIS_ControlAttributesEvents_OnMouseDownEventHandler IXGIS_ControlAttributesEvents_OnMouseDownEvent;
        
        private IXGIS_ControlAttributesEvents_OnMouseMoveEventHandler IXGIS_ControlAttributesEvents_OnMouseMoveEvent;
        
        private IXGIS_ControlAttributesEvents_OnMouseUpEventHandler IXGIS_ControlAttributesEvents_OnMouseUpEvent;
        
        private IXGIS_ControlAttributesEvents_OnMouseWheelEventHandler IXGIS_ControlAttributesEvents_OnMouseWheelEvent;
        
        private IXGIS_ControlAttributesEvents_OnMouseWheelUpEventHandler IXGIS_ControlAttributesEvents_OnMouseWheelUpEvent;
        
        private IXGIS_ControlAttributesEvents_OnMouseWheelDownEventHandler IXGIS_ControlAttributesEvents_OnMouseWheelDownEvent;
        
        private IXGIS_ControlAttributesEvents_OnResizeEventHandler IXGIS_ControlAttributesEvents_OnResizeEvent;
        
        private IXGIS_ControlAttributesEvents_OnHelpEventHandler IXGIS_ControlAttributesEvents_OnHelpEvent;
        
        /// <summary>
        /// The name hides the inherited protected OnClick method inside this class, and this event
        /// is separate from the Windows Forms Click event. Example of the accessors: adding h1 then
        /// h2 gives the invocation list h1, h2, so h1 runs first; removing h1 leaves h2; removing
        /// h2 sets the field back to null.
        /// </summary>
        public event IXGIS_ControlAttributesEvents_OnClickEventHandler OnClick
        {
            // Synchronized makes each accessor lock on this instance, so two threads subscribing
            // at once cannot both read the old list and lose one handler.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                // Delegate.Combine returns a new list with value appended; adding the same handler
                // twice makes it run twice, and adding null leaves the list unchanged.
                IXGIS_ControlAttributesEvents_OnClickEvent = ((IXGIS_ControlAttributesEvents_OnClickEventHandler)(System.Delegate.Combine(IXGIS_ControlAttributesEvents_OnClickEvent, value)));
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                // Delegate.Remove takes out the last occurrence of value; removing a handler that
                // was never added leaves the list as it was.
                IXGIS_ControlAttributesEvents_OnClickEvent = ((IXGIS_ControlAttributesEvents_OnClickEventHandler)(System.Delegate.Remove(IXGIS_ControlAttributesEvents_OnClickEvent, value)));
            }
        }
        
        /// <summary>
        /// Stored and locked like OnClick, in its own field, so click and double-click handlers are
        /// kept apart.
        /// </summary>
        public event IXGIS_ControlAttributesEvents_OnDblClickEventHandler OnDblClick
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                IXGIS_ControlAttributesEvents_OnDblClickEvent = ((IXGIS_ControlAttributesEvents_OnDblClickEventHandler)(System.Delegate.Combine(IXGIS_ControlAttributesEvents_OnDblClickEvent, value)));
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                IXGIS_ControlAttributesEvents_OnDblClickEvent = ((IXGIS_ControlAttributesEvents_OnDblClickEventHandler)(System.Delegate.Remove(IXGIS_ControlAttributesEvents_OnDblClickEvent, value)));
            }
        }
        
        /// <summary>
        /// The trailing underscore is part of the event's name, and subscribers must use it as
        /// written; the accessors follow the OnClick pattern.
        /// </summary>
        public event IXGIS_ControlAttributesEvents_OnEnter_EventHandler OnEnter_
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                IXGIS_ControlAttributesEvents_OnEnter_Event = ((IXGIS_ControlAttributesEvents_OnEnter_EventHandler)(System.Delegate.Combine(IXGIS_ControlAttributesEvents_OnEnter_Event, value)));
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                IXGIS_ControlAttributesEvents_OnEnter_Event = ((IXGIS_ControlAttributesEvents_OnEnter_EventHandler)(System.Delegate.Remove(IXGIS_ControlAttributesEvents_OnEnter_Event, value)));
            }
        }
        
        /// <summary>
        /// Same naming and same accessor pattern as OnEnter_, with its own backing field.
        /// </summary>
        public event IXGIS_ControlAttributesEvents_OnExit_EventHandler OnExit_
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                IXGIS_ControlAttributesEvents_OnExit_Event = ((IXGIS_ControlAttributesEvents_OnExit_EventHandler)(System.Delegate.Combine(IXGIS_ControlAttributesEvents_OnExit_Event, value)));
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                IXGIS_ControlAttributesEvents_OnExit_Event = ((IXGIS_ControlAttributesEvents_OnExit_EventHandler)(System.Delegate.Remove(IXGIS_ControlAttributesEvents_OnExit_Event, value)));
            }
        }
        
        /// <summary>
        /// Handler list for OnKeyDown, kept in the same locked way; it is separate from the
        /// inherited KeyDown event of the host control.
        /// </summary>
        public event IXGIS_ControlAttributesEvents_OnKeyDownEventHandler OnKeyDown
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                IXGIS_ControlAttributesEvents_OnKeyDownEvent = ((IXGIS_ControlAttributesEvents_OnKeyDownEventHandler)(System.Delegate.Combine(IXGIS_ControlAttributesEvents_OnKeyDownEvent, value)));
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                IXGIS_ControlAttributesEvents_OnKeyDownEvent = ((IXGIS_ControlAttributesEvents_OnKeyDownEventHandler)(System.Delegate.Remove(IXGIS_ControlAttributesEvents_OnKeyDownEvent, value)));
            }
        }
        
        /// <summary>
        /// Combined and removed under the instance lock like every other event in this class.
        /// </summary>
        public event IXGIS_ControlAttributesEvents_OnKeyPressEventHandler OnKeyPress
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                IXGIS_ControlAttributesEvents_OnKeyPressEvent = ((IXGIS_ControlAttributesEvents_OnKeyPressEventHandler)(System.Delegate.Combine(IXGIS_ControlAttributesEvents_OnKeyPressEvent, value)));
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                IXGIS_ControlAttributesEvents_OnKeyPressEvent = ((IXGIS_ControlAttributesEvents_OnKeyPressEventHandler)(System.Delegate.Remove(IXGIS_ControlAttributesEvents_OnKeyPressEvent, value)));
            }
        }
        
        /// <summary>
        /// Same pattern; OnKeyDown, OnKeyPress and OnKeyUp each keep their own list, so handlers
        /// added to one never run for another.
        /// </summary>
        public event IXGIS_ControlAttributesEvents_OnKeyUpEventHandler OnKeyUp
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                IXGIS_ControlAttributesEvents_OnKeyUpEvent = ((IXGIS_ControlAttributesEvents_OnKeyUpEventHandler)(System.Delegate.Combine(IXGIS_ControlAttributesEvents_OnKeyUpEvent, value)));
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                IXGIS_ControlAttributesEvents_OnKeyUpEvent = ((IXGIS_ControlAttributesEvents_OnKeyUpEventHandler)(System.Delegate.Remove(IXGIS_ControlAttributesEvents_OnKeyUpEvent, value)));
            }
        }
        
        /// <summary>
        /// Handler list for OnMouseDown, separate from the inherited MouseDown event of the host
        /// control.
        /// </summary>
        public event IXGIS_ControlAttributesEvents_OnMouseDownEventHandler OnMouseDown
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                IXGIS_ControlAttributesEvents_OnMouseDownEvent = ((IXGIS_ControlAttributesEvents_OnMouseDownEventHandler)(System.Delegate.Combine(IXGIS_ControlAttributesEvents_OnMouseDownEvent, value)));
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                IXGIS_ControlAttributesEvents_OnMouseDownEvent = ((IXGIS_ControlAttributesEvents_OnMouseDownEventHandler)(System.Delegate.Remove(IXGIS_ControlAttributesEvents_OnMouseDownEvent, value)));
            }
        }
        
        /// <summary>
        /// Same pattern as OnMouseDown, using its own backing field and delegate type.
        /// </summary>
        public event IXGIS_ControlAttributesEvents_OnMouseMoveEventHandler OnMouseMove
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                IXGIS_ControlAttributesEvents_OnMouseMoveEvent = ((IXGIS_ControlAttributesEvents_OnMouseMoveEventHandler)(System.Delegate.Combine(IXGIS_ControlAttributesEvents_OnMouseMoveEvent, value)));
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                IXGIS_ControlAttributesEvents_OnMouseMoveEvent = ((IXGIS_ControlAttributesEvents_OnMouseMoveEventHandler)(System.Delegate.Remove(IXGIS_ControlAttributesEvents_OnMouseMoveEvent, value)));
            }
        }
        
        /// <summary>
        /// Same pattern; OnMouseDown, OnMouseMove and OnMouseUp are three independent lists.
        /// </summary>
        public event IXGIS_ControlAttributesEvents_OnMouseUpEventHandler OnMouseUp
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                IXGIS_ControlAttributesEvents_OnMouseUpEvent = ((IXGIS_ControlAttributesEvents_OnMouseUpEventHandler)(System.Delegate.Combine(IXGIS_ControlAttributesEvents_OnMouseUpEvent, value)));
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                IXGIS_ControlAttributesEvents_OnMouseUpEvent = ((IXGIS_ControlAttributesEvents_OnMouseUpEventHandler)(System.Delegate.Remove(IXGIS_ControlAttributesEvents_OnMouseUpEvent, value)));
            }
        }
        
        /// <summary>
        /// Handler list for OnMouseWheel; OnMouseWheelUp and OnMouseWheelDown below are separate
        /// events with separate lists, so a handler added here does not run for them.
        /// </summary>
        public event IXGIS_ControlAttributesEvents_OnMouseWheelEventHandler OnMouseWheel
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                IXGIS_ControlAttributesEvents_OnMouseWheelEvent = ((IXGIS_ControlAttributesEvents_OnMouseWheelEventHandler)(System.Delegate.Combine(IXGIS_ControlAttributesEvents_OnMouseWheelEvent, value)));
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                IXGIS_ControlAttributesEvents_OnMouseWheelEvent = ((IXGIS_ControlAttributesEvents_OnMouseWheelEventHandler)(System.Delegate.Remove(IXGIS_ControlAttributesEvents_OnMouseWheelEvent, value)));
            }
        }
        
        /// <summary>
        /// Same locked add and remove as the other events, backing OnMouseWheelUp.
        /// </summary>
        public event IXGIS_ControlAttributesEvents_OnMouseWheelUpEventHandler OnMouseWheelUp
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                IXGIS_ControlAttributesEvents_OnMouseWheelUpEvent = ((IXGIS_ControlAttributesEvents_OnMouseWheelUpEventHandler)(System.Delegate.Combine(IXGIS_ControlAttributesEvents_OnMouseWheelUpEvent, value)));
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                IXGIS_ControlAttributesEvents_OnMouseWheelUpEvent = ((IXGIS_ControlAttributesEvents_OnMouseWheelUpEventHandler)(System.Delegate.Remove(IXGIS_ControlAttributesEvents_OnMouseWheelUpEvent, value)));
            }
        }
        
        /// <summary>
        /// Same pattern, backing OnMouseWheelDown.
        /// </summary>
        public event IXGIS_ControlAttributesEvents_OnMouseWheelDownEventHandler OnMouseWheelDown
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                IXGIS_ControlAttributesEvents_OnMouseWheelDownEvent = ((IXGIS_ControlAttributesEvents_OnMouseWheelDownEventHandler)(System.Delegate.Combine(IXGIS_ControlAttributesEvents_OnMouseWheelDownEvent, value)));
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                IXGIS_ControlAttributesEvents_OnMouseWheelDownEvent = ((IXGIS_ControlAttributesEvents_OnMouseWheelDownEventHandler)(System.Delegate.Remove(IXGIS_ControlAttributesEvents_OnMouseWheelDownEvent, value)));
            }
        }
        
        /// <summary>
        /// Handler list for OnResize; it is separate from the inherited Resize event of the host
        /// window.
        /// </summary>
        public event IXGIS_ControlAttributesEvents_OnResizeEventHandler OnResize
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                IXGIS_ControlAttributesEvents_OnResizeEvent = ((IXGIS_ControlAttributesEvents_OnResizeEventHandler)(System.Delegate.Combine(IXGIS_ControlAttributesEvents_OnResizeEvent, value)));
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                IXGIS_ControlAttributesEvents_OnResizeEvent = ((IXGIS_ControlAttributesEvents_OnResizeEventHandler)(System.Delegate.Remove(IXGIS_ControlAttributesEvents_OnResizeEvent, value)));
            }
        }
        
        /// <summary>
        /// Handler list for OnHelp, kept like the others; HelpContextId is not involved in raising
        /// it.
        /// </summary>
        public event IXGIS_ControlAttributesEvents_OnHelpEventHandler OnHelp
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                IXGIS_ControlAttributesEvents_OnHelpEvent = ((IXGIS_ControlAttributesEvents_OnHelpEventHandler)(System.Delegate.Combine(IXGIS_ControlAttributesEvents_OnHelpEvent, value)));
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                IXGIS_ControlAttributesEvents_OnHelpEvent = ((IXGIS_ControlAttributesEvents_OnHelpEventHandler)(System.Delegate.Remove(IXGIS_ControlAttributesEvents_OnHelpEvent, value)));
            }
        }
        
        /// <summary>
        /// Returns the int the ActiveX method returns, unchanged; the value is not interpreted
        /// here. Like every method in this group it checks ocx first and reports MethodInvoke as
        /// the failed kind.
        /// </summary>
        public virtual int DrawTextBiDiModeFlagsReadingOnly()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("DrawTextBiDiModeFlagsReadingOnly", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            // The value comes straight from the COM call; nothing is cached between calls.
            int retVal = this.ocx.DrawTextBiDiModeFlagsReadingOnly();
            return retVal;
        }
        
        /// <summary>
        /// Forwards the call with no arguments and no result; it throws only if ocx is null or the
        /// ActiveX call itself fails.
        /// </summary>
        public virtual void InitiateAction()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("InitiateAction", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.InitiateAction();
        }
        
        /// <summary>
        /// Asks the ActiveX object on every call. The inherited RightToLeft property is not
        /// consulted, so the two can report different layouts.
        /// </summary>
        public virtual bool IsRightToLeft()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("IsRightToLeft", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.IsRightToLeft();
            return retVal;
        }
        
        /// <summary>
        /// Same uncached query as IsRightToLeft, returning the ActiveX object's answer unchanged.
        /// </summary>
        public virtual bool UseRightToLeftReading()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UseRightToLeftReading", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.UseRightToLeftReading();
            return retVal;
        }
        
        /// <summary>
        /// Same uncached query pattern, returning the ActiveX object's answer unchanged.
        /// </summary>
        public virtual bool UseRightToLeftScrollBar()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("UseRightToLeftScrollBar", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            bool retVal = this.ocx.UseRightToLeftScrollBar();
            return retVal;
        }
        
        /// <summary>
        /// Passes the bool through unchanged; this wrapper keeps no copy of it.
        /// </summary>
        public virtual void SetSubComponent(bool _isSubComponent)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("SetSubComponent", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.SetSubComponent(_isSubComponent);
        }
        
        /// <summary>
        /// Public entry point and the delegate given to AxHost in the constructor; it forwards to
        /// the ActiveX object's own about box.
        /// </summary>
        public virtual void AboutBox()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AboutBox", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AboutBox();
        }
        
        /// <summary>
        /// Forwards both arguments unchanged and in the same order. This wrapper neither validates
        /// the int nor keeps it, so DelphiObj reports whatever the ActiveX object holds afterwards.
        /// </summary>
        public virtual void AttachDelphiObj(int _obj, bool _own)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("AttachDelphiObj", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
              }
            this.ocx.AttachDelphiObj(_obj, _own);
        }
        
        /// <summary>
        /// Calls the ActiveX object's Paint method directly; it does not invalidate or repaint the
        /// host window through Windows Forms.
        /// </summary>
        public virtual void Paint()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Paint", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
              }
            this.ocx.Paint();
        }
        
        /// <summary>
        /// Forwards the call; any state it clears lives on the ActiveX side, since this wrapper
        /// holds none besides the fields above.
        /// </summary>
        public virtual void Clear()
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("Clear", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
              }
            this.ocx.Clear();
        }
        
        /// <summary>
        /// Passes the layer reference through with no null check on the argument, so what a null
        /// layer does is decided by the ActiveX object.
        /// </summary>
        public virtual void ShowSelected(EvvaVik.IXGIS_LayerVector _layer)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShowSelected", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ShowSelected(_layer);
        }
        
        /// <summary>
        /// Same as ShowSelected for a single shape reference, which is passed through unchecked.
        /// </summary>
        public virtual void ShowShape(EvvaVik.IXGIS_Shape _shape)
        {
            if ((this.ocx == null))
            {
                throw new System.Windows.Forms.AxHost.InvalidActiveXStateException("ShowShape", System.Windows.Forms.AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.ShowShape(_shape);
        }
        
        /// <summary>
        /// AxHost calls this when it connects event sinks, which only makes sense after
        /// AttachInterfaces has set ocx. Any exception is caught and dropped, so a failed
        /// connection leaves the control running without COM events rather than failing its
        /// creation.
        /// </summary>
        protected override void CreateSink()
        {
            #pragma warning disable 0168
            try
            {
                // The multicaster is built first because the connection point needs it as the
                // client object.
                this.eventMulticaster = new AxXGIS_ControlAttributesEventMulticaster(this);
                // Advises the multicaster on ocx for the IXGIS_ControlAttributesEvents interface;
                // if ocx is null or the object lacks that connection point, this throws and the
                // catch below swallows it, leaving cookie null.
                this.cookie = new System.Windows.Forms.AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(EvvaVik.IXGIS_ControlAttributesEvents));
            }
            catch (System.Exception ex)
            {
            }
            #pragma warning restore 0168
        }
        
        /// <summary>
        /// AxHost calls this when it tears down event sinks. Exceptions do not propagate from here,
        /// so teardown continues even if the connection was never made.
        /// </summary>
        protected override void DetachSink()
        {
            #pragma warning disable 0168
            try
            {
                // Unadvises the multicaster. When CreateSink failed and cookie is null, this
                // throws and the exception is discarded like any other.
                this.cookie.Disconnect();
            }
            catch (System.Exception ex)
            {
            }
            #pragma warning restore 0168
        }
        
        /// <summary>
        /// AxHost calls this once the ActiveX object exists; it is the only place ocx is assigned.
        /// </summary>
        protected override void AttachInterfaces()
        {
            #pragma warning disable 0168
            try
            {
                // GetOcx returns the ActiveX object and the cast asks it for
                // IXGIS_ControlAttributes. If that fails, the exception is discarded and ocx stays
                // null, so members later throw InvalidActiveXStateException instead of a cast
                // error.
                this.ocx = ((EvvaVik.IXGIS_ControlAttributes)(this.GetOcx()));
            }
            catch (System.Exception ex)
            {
            }
            #pragma warning restore 0168
        }
        
        /// <summary>
        /// Invokes the OnClick handlers synchronously on the calling thread, in the order they were
        /// added, passing sender and e through unchanged. With no handlers it does nothing. If a
        /// handler throws, later handlers do not run and the exception reaches the caller.
        /// Internal, so only code in this assembly can raise it; no member of this class calls it.
        /// </summary>
        internal void RaiseOnOnClick(object sender, IXGIS_ControlAttributesEvents_OnClickEvent e)
        {
            if ((this.IXGIS_ControlAttributesEvents_OnClickEvent != null))
            {
                this.IXGIS_ControlAttributesEvents_OnClickEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Same null check and synchronous invocation as RaiseOnOnClick, for the double-click
        /// handlers.
        /// </summary>
        internal void RaiseOnOnDblClick(object sender, IXGIS_ControlAttributesEvents_OnDblClickEvent e)
        {
            if ((this.IXGIS_ControlAttributesEvents_OnDblClickEvent != null))
            {
                this.IXGIS_ControlAttributesEvents_OnDblClickEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Raises OnEnter_ the same way; the event argument type carries the same trailing
        /// underscore as the event.
        /// </summary>
        internal void RaiseOnOnEnter_(object sender, IXGIS_ControlAttributesEvents_OnEnter_Event e)
        {
            if ((this.IXGIS_ControlAttributesEvents_OnEnter_Event != null))
            {
                this.IXGIS_ControlAttributesEvents_OnEnter_Event(sender, e);
            }
        }
        
        /// <summary>
        /// Raises OnExit_ in the same way as RaiseOnOnEnter_.
        /// </summary>
        internal void RaiseOnOnExit_(object sender, IXGIS_ControlAttributesEvents_OnExit_Event e)
        {
            if ((this.IXGIS_ControlAttributesEvents_OnExit_Event != null))
            {
                this.IXGIS_ControlAttributesEvents_OnExit_Event(sender, e);
            }
        }
        
        /// <summary>
        /// Same pattern for the key-down handlers; the event argument object is passed on as
        /// received, without copying.
        /// </summary>
        internal void RaiseOnOnKeyDown(object sender, IXGIS_ControlAttributesEvents_OnKeyDownEvent e)
        {
            if ((this.IXGIS_ControlAttributesEvents_OnKeyDownEvent != null))
            {
                this.IXGIS_ControlAttributesEvents_OnKeyDownEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Same pattern for the key-press handlers.
        /// </summary>
        internal void RaiseOnOnKeyPress(object sender, IXGIS_ControlAttributesEvents_OnKeyPressEvent e)
        {
            if ((this.IXGIS_ControlAttributesEvents_OnKeyPressEvent != null))
            {
                this.IXGIS_ControlAttributesEvents_OnKeyPressEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Same pattern for the key-up handlers.
        /// </summary>
        internal void RaiseOnOnKeyUp(object sender, IXGIS_ControlAttributesEvents_OnKeyUpEvent e)
        {
            if ((this.IXGIS_ControlAttributesEvents_OnKeyUpEvent != null))
            {
                this.IXGIS_ControlAttributesEvents_OnKeyUpEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Same pattern for the mouse-down handlers; nothing here converts the argument into a
        /// Windows Forms MouseEventArgs.
        /// </summary>
        internal void RaiseOnOnMouseDown(object sender, IXGIS_ControlAttributesEvents_OnMouseDownEvent e)
        {
            if ((this.IXGIS_ControlAttributesEvents_OnMouseDownEvent != null))
            {
                this.IXGIS_ControlAttributesEvents_OnMouseDownEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Same pattern for the mouse-move handlers, which may be invoked often, one handler after
        /// another on the calling thread.
        /// </summary>
        internal void RaiseOnOnMouseMove(object sender, IXGIS_ControlAttributesEvents_OnMouseMoveEvent e)
        {
            if ((this.IXGIS_ControlAttributesEvents_OnMouseMoveEvent != null))
            {
                this.IXGIS_ControlAttributesEvents_OnMouseMoveEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Same pattern for the mouse-up handlers.
        /// </summary>
        internal void RaiseOnOnMouseUp(object sender, IXGIS_ControlAttributesEvents_OnMouseUpEvent e)
        {
            if ((this.IXGIS_ControlAttributesEvents_OnMouseUpEvent != null))
            {
                this.IXGIS_ControlAttributesEvents_OnMouseUpEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Raises only OnMouseWheel; the wheel-up and wheel-down lists have their own methods
        /// below.
        /// </summary>
        internal void RaiseOnOnMouseWheel(object sender, IXGIS_ControlAttributesEvents_OnMouseWheelEvent e)
        {
            if ((this.IXGIS_ControlAttributesEvents_OnMouseWheelEvent != null))
            {
                this.IXGIS_ControlAttributesEvents_OnMouseWheelEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Same pattern for the wheel-up handlers.
        /// </summary>
        internal void RaiseOnOnMouseWheelUp(object sender, IXGIS_ControlAttributesEvents_OnMouseWheelUpEvent e)
        {
            if ((this.IXGIS_ControlAttributesEvents_OnMouseWheelUpEvent != null))
            {
                this.IXGIS_ControlAttributesEvents_OnMouseWheelUpEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Same pattern for the wheel-down handlers.
        /// </summary>
        internal void RaiseOnOnMouseWheelDown(object sender, IXGIS_ControlAttributesEvents_OnMouseWheelDownEvent e)
        {
            if ((this.IXGIS_ControlAttributesEvents_OnMouseWheelDownEvent != null))
            {
                this.IXGIS_ControlAttributesEvents_OnMouseWheelDownEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Same pattern for OnResize; it does not touch the host window's size or layout.
        /// </summary>
        internal void RaiseOnOnResize(object sender, IXGIS_ControlAttributesEvents_OnResizeEvent e)
        {
            if ((this.IXGIS_ControlAttributesEvents_OnResizeEvent != null))
            {
                this.IXGIS_ControlAttributesEvents_OnResizeEvent(sender, e);
            }
        }
        
        /// <summary>
        /// Same pattern for OnHelp; this is the last of the fifteen raise methods, one for each
        /// backing field above.
        /// </summary>
        internal void RaiseOnOnHelp(object sender, IXGIS_ControlAttributesEvents_OnHelpEvent e)
        {
            if ((this.IXGIS_ControlAttributesEvents_OnHelpEvent != null))
            {
                this.IXGIS_ControlAttributesEvents_OnHelpEvent(sender, e);
            }
        }
    }
}
