/*
 * Hosts a COM ActiveX control, identified by its class ID, inside Windows Forms through AxHost, so
 * that the GPS position data it reports can be used on a form. Nearly every property and method
 * forwards to the IXGIS_GpsNmea interface kept in ocx, which AttachInterfaces fills from GetOcx.
 * While ocx is null those members throw InvalidActiveXStateException; only Enabled and Font fall
 * back to the inherited Control values. CreateSink links an event multicaster to the control's
 * IXGIS_GpsNmeaEvents connection point, and DetachSink breaks that link through the saved cookie.
 * The internal RaiseOn methods hand events on to the public events, whose argument objects are the
 * small field-only classes at the end.
 */
namespace AxEvvaVik
{
    using System;
    using System.Windows.Forms;
    using System.Drawing;
    using System.ComponentModel;
    using System.Runtime;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    using EvvaVik;

    /// <summary>
    /// AxGIS_GpsNmea - Provides an interface to Pseudo-NMEA connection which enables GPS positioning.
    /// </summary>
    [DefaultEvent("OnPosition")]
    [AxHost.ClsidAttribute("{f652bbb8-32cb-4e51-afd8-3b6965d78fe8}")]
    [DesignTimeVisible(true)]
    public class AxXGIS_GpsNmea : AxHost
    {
        /// <summary>
        /// Typed interface to the running ActiveX object. It stays null until AttachInterfaces
        /// succeeds, and every guarded member checks it before forwarding, so its value decides
        /// whether calls work or throw.
        /// </summary>
        private IXGIS_GpsNmea ocx;
        /// <summary>
        /// Receiver object handed to the connection point in CreateSink. It is built with a
        /// reference to this wrapper.
        /// </summary>
        private AxXGIS_GpsNmeaEventMulticaster eventMulticaster;
        /// <summary>
        /// Result of connecting the multicaster to the control's event interface. DetachSink calls
        /// Disconnect on it, so it only holds a live connection after CreateSink has assigned it.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;
        
        /// <summary>
        /// AxHost creates the COM object from this class ID string, which must match the
        /// ClsidAttribute on the class.
        /// </summary>
        public AxXGIS_GpsNmea() : base("f652bbb8-32cb-4e51-afd8-3b6965d78fe8")
        {
            // Registering the delegate routes the designer's About command to AboutBox, which
            // itself throws if the control has not been attached yet.
            SetAboutBoxDelegate(new AxHost.AboutBoxDelegate(AboutBox));
        }

        /// <summary>
        /// The DelphiObj property.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(100000301)]
        public virtual int DelphiObj
        {
            get
            {
                // Every guarded member in this class has the same shape. When ocx is null it
                // throws with the member name and the kind of access (property get, property set
                // or method call); otherwise it forwards the call with no conversion or range
                // check.
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("DelphiObj", AxHost.ActiveXInvokeKind.PropertyGet); }
                return this.ocx.DelphiObj;
            }
        }

        /// <summary>
        ///   Indicates if internal thread is running.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(301)]
        public virtual bool Active
        {
            get
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("Active", AxHost.ActiveXInvokeKind.PropertyGet); }
                return this.ocx.Active;
            }
            set
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("Active", AxHost.ActiveXInvokeKind.PropertySet); }
                // The flag goes to the control as is. Nothing here checks Com or BaudRate first,
                // so any check of that kind happens inside the control.
                this.ocx.Active = value;
            }
        }

        /// <summary>
        ///   Longitude of last good strate
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(302)]
        public virtual double Longitude
        {
            get
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("Longitude", AxHost.ActiveXInvokeKind.PropertyGet); }
                // The double comes straight from the control; no unit or datum conversion happens
                // in the wrapper, and Latitude, Speed, Course and Altitude work the same way.
                return this.ocx.Longitude;
            }
        }

        /// <summary>
        ///   Latitude of last good strate
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(303)]
        public virtual double Latitude
        {
            get
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("Latitude", AxHost.ActiveXInvokeKind.PropertyGet); }
                return this.ocx.Latitude;
            }
        }

        /// <summary>
        ///   Speed of last good strate
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(304)]
        public virtual double Speed
        {
            get
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("Speed", AxHost.ActiveXInvokeKind.PropertyGet); }
                return this.ocx.Speed;
            }
        }

        /// <summary>
        ///   Course of last good strate
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(305)]
        public virtual double Course
        {
            get
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("Course", AxHost.ActiveXInvokeKind.PropertyGet); }
                return this.ocx.Course;
            }
        }

        /// <summary>
        ///   Altitude of last good strate
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(306)]
        public virtual double Altitude
        {
            get
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("Altitude", AxHost.ActiveXInvokeKind.PropertyGet); }
                return this.ocx.Altitude;
            }
        }

        /// <summary>
        ///   Number of visible satellites of last good strate
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(307)]
        public virtual int Satellites
        {
            get
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("Satellites", AxHost.ActiveXInvokeKind.PropertyGet); }
                return this.ocx.Satellites;
            }
        }

        /// <summary>
        ///   Timeout [ms] for event on last strate. Set 0 to disable.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(308)]
        public virtual uint Timeout
        {
            get
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("Timeout", AxHost.ActiveXInvokeKind.PropertyGet); }
                return this.ocx.Timeout;
            }
            set
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("Timeout", AxHost.ActiveXInvokeKind.PropertySet); }
                // The unsigned value goes to the control unchanged. Because the type is uint, a
                // negative count cannot be passed in; 0 is the one value the summary gives a
                // special meaning.
                this.ocx.Timeout = value;
            }
        }

        /// <summary>
        ///   Serial port (Win32)
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(309)]
        public virtual int Com
        {
            get
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("Com", AxHost.ActiveXInvokeKind.PropertyGet); }
                return this.ocx.Com;
            }
            set
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("Com", AxHost.ActiveXInvokeKind.PropertySet); }
                // The port number is forwarded unchanged. Setting it here is separate from setting
                // Active, and this wrapper does not order the two.
                this.ocx.Com = value;
            }
        }

        /// <summary>
        ///   Com baud rate (Win32)
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(310)]
        public virtual int BaudRate
        {
            get
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("BaudRate", AxHost.ActiveXInvokeKind.PropertyGet); }
                return this.ocx.BaudRate;
            }
            set
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("BaudRate", AxHost.ActiveXInvokeKind.PropertySet); }
                this.ocx.BaudRate = value;
            }
        }

        /// <summary>
        ///   Time of last strate (local time).
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(311)]
        public virtual System.DateTime PositionTime
        {
            get
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("PositionTime", AxHost.ActiveXInvokeKind.PropertyGet); }
                // The value is returned as a System.DateTime without any time-zone handling here.
                // Since the summary calls it local time, compare it with DateTime.Now rather than
                // DateTime.UtcNow.
                return this.ocx.PositionTime;
            }
        }

        /// <summary>
        ///   Position precision
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(312)]
        public virtual double PositionPrec
        {
            get
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("PositionPrec", AxHost.ActiveXInvokeKind.PropertyGet); }
                return this.ocx.PositionPrec;
            }
        }

        /// <summary>
        ///   Align
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(313)]
        public virtual EvvaVik.XAlign Align
        {
            get
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("Align", AxHost.ActiveXInvokeKind.PropertyGet); }
                return this.ocx.Align;
            }
            set
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("Align", AxHost.ActiveXInvokeKind.PropertySet); }
                this.ocx.Align = value;
            }
        }

        /// <summary>
        ///   The BevelInner property.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(315)]
        public virtual EvvaVik.XBevelCut BevelInner
        {
            get
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("BevelInner", AxHost.ActiveXInvokeKind.PropertyGet); }
                return this.ocx.BevelInner;
            }
            set
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("BevelInner", AxHost.ActiveXInvokeKind.PropertySet); }
                this.ocx.BevelInner = value;
            }
        }

        /// <summary>
        ///   The BevelOuter property.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(316)]
        public virtual EvvaVik.XBevelCut BevelOuter
        {
            get
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("BevelOuter", AxHost.ActiveXInvokeKind.PropertyGet); }
                return this.ocx.BevelOuter;
            }
            set
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("BevelOuter", AxHost.ActiveXInvokeKind.PropertySet); }
                this.ocx.BevelOuter = value;
            }
        }

        /// <summary>
        ///   The BorderStyle property.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(317)]
        public virtual EvvaVik.XBorderStyle BorderStyle
        {
            get
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("BorderStyle", AxHost.ActiveXInvokeKind.PropertyGet); }
                return this.ocx.BorderStyle;
            }
            set
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("BorderStyle", AxHost.ActiveXInvokeKind.PropertySet); }
                this.ocx.BorderStyle = value;
            }
        }

        /// <summary>
        ///   The Color property.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(-501)]
        [ComAliasName("System.UInt32")]
        public virtual System.Drawing.Color Color
        {
            get
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("Color", AxHost.ActiveXInvokeKind.PropertyGet); }
                // The control keeps colors as an OLE color number. AxHost turns that number into a
                // System.Drawing.Color, which matches the ComAliasName attribute on this property.
                return AxHost.GetColorFromOleColor(this.ocx.Color);
            }
            set
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("Color", AxHost.ActiveXInvokeKind.PropertySet); }
                // The Color is turned back into its OLE color number before it is stored in the
                // control's unsigned property, so a get right after a set goes through both
                // conversions.
                this.ocx.Color = unchecked((uint)(AxHost.GetOleColorFromColor(value)));
            }
        }

        /// <summary>
        ///   The Ctl3D property.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(318)]
        public virtual bool Ctl3D
        {
            get
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("Ctl3D", AxHost.ActiveXInvokeKind.PropertyGet); }
                return this.ocx.Ctl3D;
            }
            set
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("Ctl3D", AxHost.ActiveXInvokeKind.PropertySet); }
                this.ocx.Ctl3D = value;
            }
        }

        /// <summary>
        ///   The Enabled property.
        /// </summary>
        [Browsable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(-514)]
        public override bool Enabled
        {
            get
            {
                // PropsValid is AxHost's test of whether property access is allowed in the current
                // state. Before the control exists, or while that test is false, the inherited
                // value is returned, so designers and layout code can read Enabled without an
                // exception.
                if ((this.ocx != null) && PropsValid())
                {
                    return this.ocx.Enabled;
                }
                else
                {
                    return base.Enabled;
                }
            }
            set
            {
                // The inherited value is set first, so the Windows Forms state stays current even
                // while the control is detached. Unlike the other setters, this one never throws
                // when ocx is null.
                base.Enabled = value;
                if (this.ocx != null)
                {
                    this.ocx.Enabled = value;
                }
            }
        }

        /// <summary>
        ///   The FullRepaint property.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(323)]
        public virtual bool FullRepaint
        {
            get
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("FullRepaint", AxHost.ActiveXInvokeKind.PropertyGet); }
                return this.ocx.FullRepaint;
            }
            set
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("FullRepaint", AxHost.ActiveXInvokeKind.PropertySet); }
                this.ocx.FullRepaint = value;
            }
        }
        
        /// <summary>
        ///   The Font property.
        /// </summary>
        [Browsable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(-512)]
        [ComAliasName("stdole.StdFont")]
        public override System.Drawing.Font Font
        {
            get
            {
                // Uses the same fallback as Enabled. When the control is available, its IFont is
                // turned into a System.Drawing.Font on every read.
                if ((this.ocx != null) && PropsValid())
                {
                    return AxHost.GetFontFromIFont(this.ocx.Font);
                }
                else
                {
                    return base.Font;
                }
            }
            set
            {
                // The conversion to a COM font object happens before base.Font is assigned, so a
                // value that cannot be converted stops the setter before either side changes.
                stdole.StdFont oCXFont = (stdole.StdFont)AxHost.GetIFontFromFont(value);
                base.Font = value;
                if (this.ocx != null)
                {
                    // let_Font is the property-put form of the COM Font property. It passes the
                    // converted font object to the control instead of setting the property by
                    // reference.
                    this.ocx.let_Font(oCXFont);
                }
            }
        }

        /// <summary>
        ///   The Locked property.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(324)]
        public virtual bool Locked
        {
            get
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("Locked", AxHost.ActiveXInvokeKind.PropertyGet); }
                return this.ocx.Locked;
            }
            set
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("Locked", AxHost.ActiveXInvokeKind.PropertySet); }
                this.ocx.Locked = value;
            }
        }

        /// <summary>
        ///   The ParentColor property.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(325)]
        public virtual bool ParentColor
        {
            get
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("ParentColor", AxHost.ActiveXInvokeKind.PropertyGet); }
                return this.ocx.ParentColor;
            }
            set
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("ParentColor", AxHost.ActiveXInvokeKind.PropertySet); }
                this.ocx.ParentColor = value;
            }
        }

        /// <summary>
        ///   The ParentCtl3D property.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(326)]
        public virtual bool ParentCtl3D
        {
            get
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("ParentCtl3D", AxHost.ActiveXInvokeKind.PropertyGet); }
                return this.ocx.ParentCtl3D;
            }
            set
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("ParentCtl3D", AxHost.ActiveXInvokeKind.PropertySet); }
                this.ocx.ParentCtl3D = value;
            }
        }

        /// <summary>
        ///   The CtlVisible property.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(327)]
        public virtual bool CtlVisible
        {
            get
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("CtlVisible", AxHost.ActiveXInvokeKind.PropertyGet); }
                // Forwards to the control's own Visible flag. The inherited Control.Visible of the
                // host window is a different property, which is why this one has a separate name.
                return this.ocx.Visible;
            }
            set
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("CtlVisible", AxHost.ActiveXInvokeKind.PropertySet); }
                this.ocx.Visible = value;
            }
        }

        /// <summary>
        ///   The DoubleBuffered property.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(328)]
        public virtual bool DoubleBuffered
        {
            get
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("DoubleBuffered", AxHost.ActiveXInvokeKind.PropertyGet); }
                return this.ocx.DoubleBuffered;
            }
            set
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("DoubleBuffered", AxHost.ActiveXInvokeKind.PropertySet); }
                this.ocx.DoubleBuffered = value;
            }
        }

        /// <summary>
        ///   The AlignDisabled property.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(329)]
        public virtual bool AlignDisabled
        {
            get
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("AlignDisabled", AxHost.ActiveXInvokeKind.PropertyGet); }
                return this.ocx.AlignDisabled;
            }
        }

        /// <summary>
        ///   The VisibleDockClientCount property.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(330)]
        public virtual int VisibleDockClientCount
        {
            get
            {
                if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("VisibleDockClientCount", AxHost.ActiveXInvokeKind.PropertyGet); }
                return this.ocx.VisibleDockClientCount;
            }
        }
        
        /// <summary>
        /// Occurs when new position has arrived
        /// </summary>
        public event IXGIS_GpsNmeaEvents_OnPositionEventHandler OnPosition;

        /// <summary>
        /// Occurs when Align property tries to change
        /// </summary>
        public event IXGIS_GpsNmeaEvents_OnCanResizeEventHandler OnCanResize;

        /// <summary>
        /// Occurs when a object is clicked
        /// </summary>
        public event IXGIS_GpsNmeaEvents_OnClickEventHandler OnClick;

        /// <summary>
        /// Occurs when a object is double clicked
        /// </summary>
        public event IXGIS_GpsNmeaEvents_OnDblClickEventHandler OnDblClick;

        /// <summary>
        /// Occurs when the object is resized
        /// </summary>
        public event IXGIS_GpsNmeaEvents_OnResizeEventHandler OnResize;

        /// <summary>
        /// OnNmea has no summary. Its argument object carries a name, an items object and a parsed
        /// flag.
        /// </summary>
        public event IXGIS_GpsNmeaEvents_OnNmeaEventHandler OnNmea;

	    public virtual int DrawTextBiDiModeFlagsReadingOnly()
        {
            if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("DrawTextBiDiModeFlagsReadingOnly", AxHost.ActiveXInvokeKind.MethodInvoke); }
    		// Returns the control's value cast to int. This method and the ones after it add only
    		// the null check around the call.
    		int DrawTextBiDiModeFlagsReadingOnlyRet = (int) this.ocx.DrawTextBiDiModeFlagsReadingOnly();
		    return DrawTextBiDiModeFlagsReadingOnlyRet;
	    }


	    public virtual void InitiateAction()
        {
            if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("InitiateAction", AxHost.ActiveXInvokeKind.MethodInvoke); }
    		this.ocx.InitiateAction();
	    }


	    public virtual bool IsRightToLeft()
        {
            if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("IsRightToLeft", AxHost.ActiveXInvokeKind.MethodInvoke); }
    		bool IsRightToLeftRet = (bool) this.ocx.IsRightToLeft();
		    return IsRightToLeftRet;
	    }


	    public virtual bool UseRightToLeftReading()
        {
            if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("UseRightToLeftReading", AxHost.ActiveXInvokeKind.MethodInvoke); }
    		bool UseRightToLeftReadingRet = (bool) this.ocx.UseRightToLeftReading();
		    return UseRightToLeftReadingRet;
	    }


	    public virtual bool UseRightToLeftScrollBar()
        {
            if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("UseRightToLeftScrollBar", AxHost.ActiveXInvokeKind.MethodInvoke); }
    		bool UseRightToLeftScrollBarRet = (bool) this.ocx.UseRightToLeftScrollBar();
		    return UseRightToLeftScrollBarRet;
	    }
	    
	    
        public virtual void SetSubComponent(bool _isSubComponent)
        {
            if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("SetSubComponent", AxHost.ActiveXInvokeKind.MethodInvoke); }
    		// The flag is forwarded unchanged. Nothing in this wrapper reads it back or changes
    		// its own behaviour because of it.
    		this.ocx.SetSubComponent(_isSubComponent);
	    }
	    

        /// <summary>
        /// Parses pseudo-NMEA message.
        /// </summary>
        public virtual void ParseMessage(string _message)
        {
            // The message string goes to the control unchanged, with no check here for null or
            // empty. The method returns nothing, so any outcome can only be seen through the
            // control's properties, its events or an exception from the call.
            if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("ParseMessage", AxHost.ActiveXInvokeKind.MethodInvoke); }
    		this.ocx.ParseMessage(_message);
	    }
	    

        /// <summary>
        ///   Show AboutBox
        /// </summary>
        public virtual void AboutBox()
        {
            if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("AboutBox", AxHost.ActiveXInvokeKind.MethodInvoke); }
    		// Also reached through the about-box delegate registered in the constructor, so the
    		// designer's About command fails in the same way if ocx is null.
    		this.ocx.AboutBox();
	    }

        public virtual void AttachDelphiObj(int _obj, bool _own)
        {
            if (this.ocx == null) { throw new AxHost.InvalidActiveXStateException("AttachDelphiObj", AxHost.ActiveXInvokeKind.MethodInvoke); }
            // Both arguments are forwarded unchanged; this wrapper does not interpret _obj or
            // _own.
            this.ocx.AttachDelphiObj(_obj, _own);
        }
	    
        protected override void CreateSink()
        {
            // Create the event manager and hook it up to the incoming events
            // on the ActiveX control's default outgoing interface.
            try {
                // The multicaster must exist before the cookie is created, because creating the
                // ConnectionPointCookie connects that object to the control's event interface. If
                // either step throws, for example because ocx is null or the interface is not
                // offered, the exception is discarded. The events then never fire and cookie is
                // not assigned.
                eventMulticaster = new AxXGIS_GpsNmeaEventMulticaster(this);
                cookie = new AxHost.ConnectionPointCookie(this.ocx, eventMulticaster, typeof(EvvaVik.IXGIS_GpsNmeaEvents));
            }
            catch (Exception)  {}
        }

        protected override void DetachSink()
        {
            // Disconnect the incoming events interception.
            try {
                // If CreateSink never assigned the cookie, this call throws
                // NullReferenceException. The catch absorbs that exception and any failure from
                // Disconnect, so detaching never passes an error on to AxHost.
                cookie.Disconnect();
            }
            catch (Exception) {}
        }
        
        protected override void AttachInterfaces()
        {
            // Create the wrapper around the underlying ActiveX control.
            // This interface is set up on either the default outgoing interface 
            // or the default interface, whichever was indicated in the TLB.
            try {
                // GetOcx returns the raw COM object. If the cast to IXGIS_GpsNmea fails, the
                // exception is discarded and ocx stays null, so the failure shows up later as
                // InvalidActiveXStateException from whichever member is used first.
                this.ocx = (EvvaVik.IXGIS_GpsNmea) this.GetOcx();
            }
            catch (Exception) { }
        }
		
        /// <summary>
        /// Handlers are called only when at least one is subscribed, and sender and e are passed on
        /// unchanged. The method is internal, so only code in this assembly can raise the public
        /// event.
        /// </summary>
        internal void RaiseOnOnPosition(object sender, IXGIS_GpsNmeaEvents_OnPositionEvent e)
        {
            if(OnPosition != null)
                OnPosition(sender, e);
        }

        /// <summary>
        /// One argument object reaches every subscriber. If a handler assigns its public fields,
        /// the next handler reads the new values, and so does the caller that still holds e.
        /// </summary>
        internal void RaiseOnOnCanResize(object sender, IXGIS_GpsNmeaEvents_OnCanResizeEvent e)
        {
            if(OnCanResize != null)
                OnCanResize(sender, e);
        }

        internal void RaiseOnOnClick(object sender, IXGIS_GpsNmeaEvents_OnClickEvent e)
        {
            if(OnClick != null)
                OnClick(sender, e);
        }

        internal void RaiseOnOnDblClick(object sender, IXGIS_GpsNmeaEvents_OnDblClickEvent e)
        {
            if(OnDblClick != null)
                OnDblClick(sender, e);
        }

        internal void RaiseOnOnResize(object sender, IXGIS_GpsNmeaEvents_OnResizeEvent e)
        {
            if(OnResize != null)
                OnResize(sender, e);
        }

        /// <summary>
        /// Follows the same pattern as the other RaiseOn methods; with no OnNmea subscribers the
        /// call does nothing.
        /// </summary>
        internal void RaiseOnOnNmea(object sender, IXGIS_GpsNmeaEvents_OnNmeaEvent e)
        {
            if(OnNmea != null)
                OnNmea(sender, e);
        }

    }

	/// <summary>
	/// The only data is the translated flag. The position values are not in the argument; they are
	/// available from wrapper properties such as Latitude, Longitude and PositionTime.
	/// </summary>
	public class IXGIS_GpsNmeaEvents_OnPositionEvent
	{
        public bool translated;

		public IXGIS_GpsNmeaEvents_OnPositionEvent(bool translated)
		{
		    this.translated = translated;
		}
	}

	public class IXGIS_GpsNmeaEvents_OnCanResizeEvent
	{
        public bool translated;
   		public int newWidth;
        public int newHeight;
        public bool resize;

		/// <summary>
		/// The four arguments are copied into public, writable fields in the order given. Because a
		/// single instance reaches every handler, a value assigned by one handler is what the next
		/// handler reads.
		/// </summary>
		public IXGIS_GpsNmeaEvents_OnCanResizeEvent(bool translated, int newWidth, 
            int newHeight, bool resize)
		{
		    this.translated = translated;
            this.newWidth = newWidth;
            this.newHeight = newHeight;
            this.resize = resize;
		}
	}

	/// <summary>
	/// Has the same shape as the position argument: one public translated flag set by the
	/// constructor.
	/// </summary>
	public class IXGIS_GpsNmeaEvents_OnClickEvent
	{
        public bool translated;

		public IXGIS_GpsNmeaEvents_OnClickEvent(bool translated)
		{
		    this.translated = translated;
		}
	}

	public class IXGIS_GpsNmeaEvents_OnDblClickEvent
	{
        public bool translated;

		public IXGIS_GpsNmeaEvents_OnDblClickEvent(bool translated)
		{
		    this.translated = translated;
		}
	}

	/// <summary>
	/// Also carries only the translated flag, so handlers read the new size from the control
	/// itself.
	/// </summary>
	public class IXGIS_GpsNmeaEvents_OnResizeEvent
	{
        public bool translated;

		public IXGIS_GpsNmeaEvents_OnResizeEvent(bool translated)
		{
		    this.translated = translated;
		}
	}

	public class IXGIS_GpsNmeaEvents_OnNmeaEvent
	{
        public bool translated;
   		public string name;
        /// <summary>
        /// Typed only as object, so handlers must cast it to whatever the control supplies; the
        /// wrapper neither checks nor converts it.
        /// </summary>
        public object items;
        public bool parsed;

		/// <summary>
		/// Copies translated, name, items and parsed into their fields in that order. None of the
		/// values is checked, so name and items may be null.
		/// </summary>
		public IXGIS_GpsNmeaEvents_OnNmeaEvent(bool translated, string name, object items, bool parsed)
		{
		    this.translated = translated;
            this.name = name;
            this.items = items;
            this.parsed = parsed;
		}
	}
}
