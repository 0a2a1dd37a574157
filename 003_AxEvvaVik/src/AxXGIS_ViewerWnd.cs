/*
 * Wraps the viewer ActiveX control as a Windows Forms control by deriving from AxHost and holding
 * a typed interface reference, ocx, to the live COM object. Nearly every property and method first
 * checks that ocx has been obtained and throws InvalidActiveXStateException if not, then forwards
 * the call, converting only colors, fonts and pictures between their .NET and OLE forms and
 * supplying fixed default arguments in the shorter overloads. AxHost drives the lifecycle:
 * AttachInterfaces fills ocx, CreateSink builds the event multicaster and connects it to the
 * control's event interface through a ConnectionPointCookie, and DetachSink disconnects it. Events
 * from the control reach subscribers through the internal Raise methods, each of which invokes its
 * public event only when a handler is attached. Enabled is the one property that works without
 * ocx, falling back to the base control's state.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace AxEvvaVik
{
    /// <summary>
    /// DefaultEvent makes the designer generate an OnClick handler when the control is
    /// double-clicked on a form. The CLSID in ClsidAttribute is the same string the constructor
    /// passes to AxHost; changing one without the other would leave the attribute and the created
    /// instance naming different COM classes.
    /// </summary>
    [DefaultEvent("OnClick")]
    [DesignTimeVisible(true)]
    [ClsidAttribute("{b117b13b-104c-439b-9c96-2f3d5e5bcf99}")]
    public class AxXGIS_ViewerWnd : AxHost
    {
        /// <summary>
        /// Typed view of the running ActiveX object. It stays null until AttachInterfaces succeeds,
        /// and it also stays null if the cast there fails, in which case every guarded member
        /// throws instead of reaching the control.
        /// </summary>
        private EvvaVik.IXGIS_ViewerWnd ocx;
        /// <summary>
        /// Event sink created in CreateSink with a back reference to this wrapper. It is the object
        /// handed to the connection point, so the field keeps it referenced for as long as the
        /// connection lasts.
        /// </summary>
        private AxXGIS_ViewerWndEventMulticaster eventMulticaster;
        /// <summary>
        /// Connection handle used by DetachSink to stop event delivery. It remains null when
        /// CreateSink throws before the connection is made.
        /// </summary>
        private ConnectionPointCookie cookie;

        /// <summary>
        /// The base constructor only records the CLSID; the COM object itself is created later by
        /// AxHost. Registering the about box delegate routes the designer's About command to
        /// AboutBox, which still needs ocx and throws if the control was never created.
        /// </summary>
        public AxXGIS_ViewerWnd()
            : base("b117b13b-104c-439b-9c96-2f3d5e5bcf99")
        {
            SetAboutBoxDelegate(new AboutBoxDelegate(AboutBox));
        }

        /// <summary>
        /// Hidden from both designer code generation and the Properties window, so it is never
        /// written into InitializeComponent. The value is a plain Int32 read from the control, the
        /// same form that AttachDelphiObj accepts together with its ownership flag.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId((int)(100000301)), Browsable(false)]
        public virtual System.Int32 DelphiObj
        {
            get
            {
                // This guard recurs in almost every member: before AttachInterfaces has stored the
                // interface, or after it failed to, the access raises InvalidActiveXStateException
                // naming the member and the kind of access, rather than a NullReferenceException
                // from ocx.
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("DelphiObj", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.DelphiObj;
            }
        }

        /// <summary>
        /// Read-only: the wrapper has no setter, so the flag can only be observed. Each read is a
        /// fresh COM call with no caching on the .NET side.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(344)]
        public virtual System.Boolean InPaint
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("InPaint", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.InPaint;
            }
        }

        /// <summary>
        /// The result comes straight from the control on each read; the wrapper derives nothing
        /// from Items or Extent to compute it.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(345)]
        public virtual System.Boolean IsEmpty
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("IsEmpty", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.IsEmpty;
            }
        }

        /// <summary>
        /// Returns the control's list object itself, not a copy made here. Browsable(false) keeps
        /// it out of the Properties window, and this wrapper neither tracks nor releases the
        /// returned COM reference.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(362), Browsable(false)]
        public virtual EvvaVik.XList Items
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("Items", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Items;
            }
        }

        /// <summary>
        /// Read-write. The getter and setter raise the same exception type but pass PropertyGet and
        /// PropertySet respectively, so the message tells which direction of access failed.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(363)]
        public virtual System.Boolean InterruptByEsc
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("InterruptByEsc", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.InterruptByEsc;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("InterruptByEsc", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.InterruptByEsc = value;
            }
        }

        /// <summary>
        /// Read-only. Lock and Unlock further down also forward straight to the control, and the
        /// wrapper keeps no lock count of its own to compare against this flag.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(364)]
        public virtual System.Boolean IsLocked
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("IsLocked", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.IsLocked;
            }
        }

        /// <summary>
        /// InIncrementalPaint, like InPaint and InDirectPaint, is read-only and evaluated by the
        /// control at the moment of the call.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(365)]
        public virtual System.Boolean InIncrementalPaint
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("InIncrementalPaint", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.InIncrementalPaint;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(366)]
        public virtual System.Boolean InDirectPaint
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("InDirectPaint", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.InDirectPaint;
            }
        }

        /// <summary>
        /// Returns the interop enum value unchanged; no mapping to a WinForms type takes place.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(367)]
        public virtual EvvaVik.XGIS_DrawMode DrawMode
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("DrawMode", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.DrawMode;
            }
        }

        /// <summary>
        /// A separate member from Control.Handle: this value is read from the COM object as an
        /// Int32, as the ComAliasName records, while Control.Handle is an IntPtr owned by WinForms.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(368), Browsable(false)]
        [System.Runtime.InteropServices.ComAliasName("System.Int32")]
        public virtual System.Int32 HWnd
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("HWnd", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.HWnd;
            }
        }

        /// <summary>
        /// The device context handle is returned as a raw Int32; the wrapper neither selects nor
        /// releases it, so whatever lifetime the control gives it applies.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(369)]
        public virtual System.Int32 HDC
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("HDC", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.HDC;
            }
        }

        /// <summary>
        /// Read-write; the setter hands the given object to the control unchanged. DeviceOld
        /// further down is the read-only counterpart.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(370)]
        public virtual EvvaVik.XGIS_Device Device
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("Device", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Device;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("Device", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.Device = value;
            }
        }

        /// <summary>
        /// ProjectName and ProjectFile have no setters here; at the wrapper level a project is
        /// changed only through Open, Close, SaveProject and SaveProjectAs.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(371)]
        public virtual System.String ProjectName
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("ProjectName", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.ProjectName;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(372), Browsable(false)]
        public virtual EvvaVik.XGIS_Ini ProjectFile
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("ProjectFile", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.ProjectFile;
            }
        }

        /// <summary>
        /// Extent and BigExtent are read-only and Browsable(false); both return the control's own
        /// extent objects.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(373), Browsable(false)]
        public virtual EvvaVik.XGIS_Extent Extent
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("Extent", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Extent;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(374), Browsable(false)]
        public virtual EvvaVik.XGIS_Extent BigExtent
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("BigExtent", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.BigExtent;
            }
        }

        /// <summary>
        /// Read-write Int32 passed through without range checking, so any limit on the margin is
        /// enforced, if at all, by the control.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(375)]
        public virtual System.Int32 BigExtentMargin
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("BigExtentMargin", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.BigExtentMargin;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("BigExtentMargin", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.BigExtentMargin = value;
            }
        }

        /// <summary>
        /// Read-write extent object; assigning it passes the reference to the control as given,
        /// with no validation against Extent or BigExtent here.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(376), Browsable(false)]
        public virtual EvvaVik.XGIS_Extent RestrictedExtent
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("RestrictedExtent", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.RestrictedExtent;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("RestrictedExtent", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.RestrictedExtent = value;
            }
        }

        /// <summary>
        /// The angle is a Double forwarded as-is; the wrapper performs no normalisation or unit
        /// conversion, so callers must use whatever unit the control expects.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(377)]
        public virtual System.Double RotationAngle
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("RotationAngle", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.RotationAngle;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("RotationAngle", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.RotationAngle = value;
            }
        }

        /// <summary>
        /// Pairs with RotationAngle; the point object is passed to and from the control unchanged.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(378), Browsable(false)]
        public virtual EvvaVik.XGIS_Point RotationPoint
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("RotationPoint", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.RotationPoint;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("RotationPoint", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.RotationPoint = value;
            }
        }

        /// <summary>
        /// Read-only and hidden from the Properties window; the units object is returned as the
        /// control supplies it.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(379), Browsable(false)]
        public virtual EvvaVik.XGIS_Units Units
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("Units", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Units;
            }
        }

        /// <summary>
        /// Read-write; setting it forwards the extent object directly, and any
        /// OnVisibleExtentChange or OnAfterVisibleExtentChanged notification comes back only
        /// through the event path, not from this setter.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(380), Browsable(false)]
        public virtual EvvaVik.XGIS_Extent VisibleExtent
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("VisibleExtent", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.VisibleExtent;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("VisibleExtent", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.VisibleExtent = value;
            }
        }

        /// <summary>
        /// Takes and returns the abstract projection interface, so any implementation of it can be
        /// assigned; the wrapper does not inspect it.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(381), Browsable(false)]
        public virtual EvvaVik.XGIS_ProjectionAbstract Projection
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("Projection", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Projection;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("Projection", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.Projection = value;
            }
        }

        /// <summary>
        /// Viewport uses the map point type, while ViewportOffset below uses XPoint, the type that
        /// MapToScreen returns and ScreenToMap accepts.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(382), Browsable(false)]
        public virtual EvvaVik.XGIS_Point Viewport
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("Viewport", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Viewport;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("Viewport", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.Viewport = value;
            }
        }

        /// <summary>
        /// Read-write XPoint, forwarded unchanged in both directions.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(383), Browsable(false)]
        public virtual EvvaVik.XPoint ViewportOffset
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("ViewportOffset", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.ViewportOffset;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("ViewportOffset", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.ViewportOffset = value;
            }
        }

        /// <summary>
        /// Center and CenterPtg are both read-write XGIS_Point properties with separate dispatch
        /// ids; the wrapper keeps no link between them.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(384), Browsable(false)]
        public virtual EvvaVik.XGIS_Point Center
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("Center", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Center;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("Center", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.Center = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(385), Browsable(false)]
        public virtual EvvaVik.XGIS_Point CenterPtg
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("CenterPtg", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.CenterPtg;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("CenterPtg", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.CenterPtg = value;
            }
        }

        /// <summary>
        /// Zoom and ZoomEx are separate Double properties; setting one does not touch the other in
        /// this wrapper, and neither value is clamped here.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(386)]
        public virtual System.Double Zoom
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("Zoom", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Zoom;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("Zoom", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.Zoom = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(387)]
        public virtual System.Double ZoomEx
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("ZoomEx", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.ZoomEx;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("ZoomEx", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.ZoomEx = value;
            }
        }

        /// <summary>
        /// Forwards to the control's Scale under a different name; a member named Scale on this
        /// class would clash with the Scale methods that Control already defines. The cast turns
        /// whatever numeric type the interop member returns into a Double.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(388)]
        public virtual System.Double CtlScale
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("CtlScale", AxHost.ActiveXInvokeKind.PropertyGet);
                return ((System.Double)(ocx.Scale));
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("CtlScale", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.Scale = value;
            }
        }

        /// <summary>
        /// Text form of the scale, read-write; the string is passed through without parsing or
        /// checking in this wrapper.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(389)]
        public virtual System.String ScaleAsText
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("ScaleAsText", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.ScaleAsText;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("ScaleAsText", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.ScaleAsText = value;
            }
        }

        /// <summary>
        /// ClientWidth and ClientHeight come from the control, not from WinForms layout, so they
        /// are read independently of ClientSize.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(390)]
        public virtual System.Int32 ClientWidth
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("ClientWidth", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.ClientWidth;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(391)]
        public virtual System.Int32 ClientHeight
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("ClientHeight", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.ClientHeight;
            }
        }

        /// <summary>
        /// Read-write Boolean passed through unchanged.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(392)]
        public virtual System.Boolean RestrictedDrag
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("RestrictedDrag", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.RestrictedDrag;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("RestrictedDrag", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.RestrictedDrag = value;
            }
        }

        /// <summary>
        /// CachedPaint, IncrementalPaint, FullPaint and OldCachedPaint are independent Boolean
        /// properties at this level; the wrapper does not make them exclusive.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(393)]
        public virtual System.Boolean CachedPaint
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("CachedPaint", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.CachedPaint;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("CachedPaint", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.CachedPaint = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(394)]
        public virtual System.Boolean IncrementalPaint
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("IncrementalPaint", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.IncrementalPaint;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("IncrementalPaint", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.IncrementalPaint = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(395)]
        public virtual System.Boolean FullPaint
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("FullPaint", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.FullPaint;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("FullPaint", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.FullPaint = value;
            }
        }

        /// <summary>
        /// Read-write editor object, hidden from the Properties window. Any OnEditorChange
        /// notification arrives through the event sink, not from this setter.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(396), Browsable(false)]
        public virtual EvvaVik.XGIS_Editor Editor
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("Editor", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Editor;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("Editor", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.Editor = value;
            }
        }

        /// <summary>
        /// The control stores the color as an unsigned OLE color value, as the ComAliasName
        /// records; the getter converts it to a Color with GetColorFromOleColor and the setter
        /// converts back with GetOleColorFromColor.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(-501)]
        [System.Runtime.InteropServices.ComAliasName("System.UInt32")]
        public virtual System.Drawing.Color Color
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("Color", AxHost.ActiveXInvokeKind.PropertyGet);
                return AxHost.GetColorFromOleColor(ocx.Color);
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("Color", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.Color = AxHost.GetOleColorFromColor(value);
            }
        }

        /// <summary>
        /// CodePage, OutCodePage and CharSet are Int32 values forwarded with no validation, so an
        /// unsupported number reaches the control unchanged.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(397)]
        public virtual System.Int32 CodePage
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("CodePage", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.CodePage;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("CodePage", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.CodePage = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(398)]
        public virtual System.Int32 OutCodePage
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("OutCodePage", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.OutCodePage;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("OutCodePage", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.OutCodePage = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(399)]
        public virtual System.Int32 CharSet
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("CharSet", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.CharSet;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("CharSet", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.CharSet = value;
            }
        }

        /// <summary>
        /// Read-write Boolean forwarded unchanged.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(400)]
        public virtual System.Boolean UseRTree
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("UseRTree", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.UseRTree;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("UseRTree", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.UseRTree = value;
            }
        }

        /// <summary>
        /// Int32 forwarded without range checking.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(401)]
        public virtual System.Int32 PrinterTileSize
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrinterTileSize", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.PrinterTileSize;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrinterTileSize", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.PrinterTileSize = value;
            }
        }

        /// <summary>
        /// PrintTitle, PrintSubtitle and PrintFooter are read-write strings, each paired further
        /// down with a font and a font color property of the same prefix.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(402)]
        public virtual System.String PrintTitle
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrintTitle", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.PrintTitle;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrintTitle", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.PrintTitle = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(403)]
        public virtual System.String PrintSubtitle
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrintSubtitle", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.PrintSubtitle;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrintSubtitle", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.PrintSubtitle = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(404)]
        public virtual System.String PrintFooter
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrintFooter", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.PrintFooter;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrintFooter", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.PrintFooter = value;
            }
        }

        /// <summary>
        /// Fonts cross the COM boundary as stdole.StdFont: the getter converts through
        /// GetFontFromIFont and casts to Font, and the setter converts through GetIFontFromFont and
        /// casts to StdFont, so the .NET Font returned is a converted object, not one kept by this
        /// wrapper.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(405)]
        [System.Runtime.InteropServices.ComAliasName("stdole.StdFont")]
        public virtual System.Drawing.Font PrintTitleFont
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrintTitleFont", AxHost.ActiveXInvokeKind.PropertyGet);
                return (System.Drawing.Font)AxHost.GetFontFromIFont(ocx.PrintTitleFont);
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrintTitleFont", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.PrintTitleFont = (stdole.StdFont)AxHost.GetIFontFromFont(value);
            }
        }

        /// <summary>
        /// Same StdFont conversion as PrintTitleFont, in both directions.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(406)]
        [System.Runtime.InteropServices.ComAliasName("stdole.StdFont")]
        public virtual System.Drawing.Font PrintSubtitleFont
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrintSubtitleFont", AxHost.ActiveXInvokeKind.PropertyGet);
                return (System.Drawing.Font)AxHost.GetFontFromIFont(ocx.PrintSubtitleFont);
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrintSubtitleFont", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.PrintSubtitleFont = (stdole.StdFont)AxHost.GetIFontFromFont(value);
            }
        }

        /// <summary>
        /// Same StdFont conversion as PrintTitleFont, in both directions.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(407)]
        [System.Runtime.InteropServices.ComAliasName("stdole.StdFont")]
        public virtual System.Drawing.Font PrintFooterFont
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrintFooterFont", AxHost.ActiveXInvokeKind.PropertyGet);
                return (System.Drawing.Font)AxHost.GetFontFromIFont(ocx.PrintFooterFont);
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrintFooterFont", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.PrintFooterFont = (stdole.StdFont)AxHost.GetIFontFromFont(value);
            }
        }

        /// <summary>
        /// The three print font colors use the same OLE color conversion as Color, each direction
        /// through its own AxHost helper.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(408)]
        [System.Runtime.InteropServices.ComAliasName("System.UInt32")]
        public virtual System.Drawing.Color PrintTitleFontColor
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrintTitleFontColor", AxHost.ActiveXInvokeKind.PropertyGet);
                return AxHost.GetColorFromOleColor(ocx.PrintTitleFontColor);
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrintTitleFontColor", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.PrintTitleFontColor = AxHost.GetOleColorFromColor(value);
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(409)]
        [System.Runtime.InteropServices.ComAliasName("System.UInt32")]
        public virtual System.Drawing.Color PrintSubtitleFontColor
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrintSubtitleFontColor", AxHost.ActiveXInvokeKind.PropertyGet);
                return AxHost.GetColorFromOleColor(ocx.PrintSubtitleFontColor);
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrintSubtitleFontColor", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.PrintSubtitleFontColor = AxHost.GetOleColorFromColor(value);
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(410)]
        [System.Runtime.InteropServices.ComAliasName("System.UInt32")]
        public virtual System.Drawing.Color PrintFooterFontColor
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrintFooterFontColor", AxHost.ActiveXInvokeKind.PropertyGet);
                return AxHost.GetColorFromOleColor(ocx.PrintFooterFontColor);
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrintFooterFontColor", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.PrintFooterFontColor = AxHost.GetOleColorFromColor(value);
            }
        }

        /// <summary>
        /// Read-only Int32 passed through from the control.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(419)]
        public virtual System.Int32 ChartLabelCache
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("ChartLabelCache", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.ChartLabelCache;
            }
        }

        /// <summary>
        /// Read-only counterpart to Device; there is no setter here.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(422)]
        public virtual EvvaVik.XGIS_Device DeviceOld
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("DeviceOld", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.DeviceOld;
            }
        }

        /// <summary>
        /// Read-only; BusyPrepare, BusyPrepareEx, BusyShake and BusyRelease below are the wrapper
        /// calls in the same area, and all of them forward directly without touching this flag.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(428)]
        public virtual System.Boolean IsBusy
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("IsBusy", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.IsBusy;
            }
        }

        /// <summary>
        /// Read-write and Browsable(false); the labels object is passed through unchanged.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(429), Browsable(false)]
        public virtual EvvaVik.XGIS_LabelsArea LabelsReg
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("LabelsReg", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.LabelsReg;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("LabelsReg", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.LabelsReg = value;
            }
        }

        /// <summary>
        /// Read-only extent; the related TilePicture further down is read-write.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(437), Browsable(false)]
        public virtual EvvaVik.XGIS_Extent TileExtent
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("TileExtent", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.TileExtent;
            }
        }

        /// <summary>
        /// Uses the same OLE color conversion as Color.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(438)]
        [System.Runtime.InteropServices.ComAliasName("System.UInt32")]
        public virtual System.Drawing.Color SelectionColor
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("SelectionColor", AxHost.ActiveXInvokeKind.PropertyGet);
                return AxHost.GetColorFromOleColor(ocx.SelectionColor);
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("SelectionColor", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.SelectionColor = AxHost.GetOleColorFromColor(value);
            }
        }

        /// <summary>
        /// Pictures cross as stdole.StdPicture: the getter converts with GetPictureFromIPicture and
        /// casts to Image, the setter converts with GetIPictureFromPicture and casts to StdPicture.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(440)]
        [System.Runtime.InteropServices.ComAliasName("stdole.StdPicture")]
        public virtual System.Drawing.Image SelectionPattern
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("SelectionPattern", AxHost.ActiveXInvokeKind.PropertyGet);
                return (System.Drawing.Image)AxHost.GetPictureFromIPicture(ocx.SelectionPattern);
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("SelectionPattern", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.SelectionPattern = (stdole.StdPicture)AxHost.GetIPictureFromPicture(value);
            }
        }

        /// <summary>
        /// SelectionTransparency and SelectionWidth are Int32 values forwarded with no range checks
        /// in the wrapper.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(441)]
        public virtual System.Int32 SelectionTransparency
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("SelectionTransparency", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.SelectionTransparency;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("SelectionTransparency", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.SelectionTransparency = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(442)]
        public virtual System.Int32 SelectionWidth
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("SelectionWidth", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.SelectionWidth;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("SelectionWidth", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.SelectionWidth = value;
            }
        }

        /// <summary>
        /// Read-write Boolean forwarded unchanged.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(443)]
        public virtual System.Boolean SelectionOutlineOnly
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("SelectionOutlineOnly", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.SelectionOutlineOnly;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("SelectionOutlineOnly", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.SelectionOutlineOnly = value;
            }
        }

        /// <summary>
        /// Same StdPicture conversion as SelectionPattern in both directions.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(444)]
        [System.Runtime.InteropServices.ComAliasName("stdole.StdPicture")]
        public virtual System.Drawing.Image TilePicture
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("TilePicture", AxHost.ActiveXInvokeKind.PropertyGet);
                return (System.Drawing.Image)AxHost.GetPictureFromIPicture(ocx.TilePicture);
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("TilePicture", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.TilePicture = (stdole.StdPicture)AxHost.GetIPictureFromPicture(value);
            }
        }

        /// <summary>
        /// Read-only Boolean evaluated by the control on each read.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(445)]
        public virtual System.Boolean InScreenContext
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("InScreenContext", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.InScreenContext;
            }
        }

        /// <summary>
        /// Independent of CachedPaint in this wrapper; each has its own dispatch id and setter.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(446)]
        public virtual System.Boolean OldCachedPaint
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("OldCachedPaint", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.OldCachedPaint;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("OldCachedPaint", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.OldCachedPaint = value;
            }
        }

        /// <summary>
        /// PrinterModeDraft and PrinterModeForceBitmap are separate Boolean flags forwarded
        /// unchanged.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(447)]
        public virtual System.Boolean PrinterModeDraft
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrinterModeDraft", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.PrinterModeDraft;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrinterModeDraft", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.PrinterModeDraft = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(448)]
        public virtual System.Boolean PrinterModeForceBitmap
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrinterModeForceBitmap", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.PrinterModeForceBitmap;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrinterModeForceBitmap", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.PrinterModeForceBitmap = value;
            }
        }

        /// <summary>
        /// Read-only string; BusyPrepareEx takes a text argument but this wrapper does not connect
        /// the two.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(450)]
        public virtual System.String BusyText
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("BusyText", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.BusyText;
            }
        }

        /// <summary>
        /// Read-write enum from the interop assembly, forwarded without mapping.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(505)]
        public virtual EvvaVik.XGIS_ViewerMode Mode
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("Mode", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Mode;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("Mode", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.Mode = value;
            }
        }

        /// <summary>
        /// The type is the interop XBorderStyle, not the WinForms BorderStyle enum, so values of
        /// one cannot be assigned to the other without a conversion.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(506)]
        public virtual EvvaVik.XBorderStyle BorderStyle
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("BorderStyle", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.BorderStyle;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("BorderStyle", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.BorderStyle = value;
            }
        }

        /// <summary>
        /// The CursorFor properties hold Int16 cursor indexes, the same type CursorPrepare takes as
        /// its index argument; none of them are validated here.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(507)]
        public virtual System.Int16 CursorForDrag
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("CursorForDrag", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.CursorForDrag;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("CursorForDrag", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.CursorForDrag = value;
            }
        }

        /// <summary>
        /// Int16 index forwarded unchanged, like CursorForDrag.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(508)]
        public virtual System.Int16 CursorForSelect
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("CursorForSelect", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.CursorForSelect;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("CursorForSelect", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.CursorForSelect = value;
            }
        }

        /// <summary>
        /// Int16 index forwarded unchanged, like CursorForDrag.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(509)]
        public virtual System.Int16 CursorForZoom
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("CursorForZoom", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.CursorForZoom;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("CursorForZoom", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.CursorForZoom = value;
            }
        }

        /// <summary>
        /// Int16 index forwarded unchanged, like CursorForDrag.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(510)]
        public virtual System.Int16 CursorForEdit
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("CursorForEdit", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.CursorForEdit;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("CursorForEdit", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.CursorForEdit = value;
            }
        }

        /// <summary>
        /// Int32 forwarded without a lower or upper bound in the wrapper.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(511)]
        public virtual System.Int32 MinZoomSize
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("MinZoomSize", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.MinZoomSize;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("MinZoomSize", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.MinZoomSize = value;
            }
        }

        /// <summary>
        /// The type is the interop XScrollStyle, distinct from the WinForms ScrollBars enum.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(512)]
        public virtual EvvaVik.XScrollStyle ScrollBars
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("ScrollBars", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.ScrollBars;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("ScrollBars", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.ScrollBars = value;
            }
        }

        /// <summary>
        /// Read-write Boolean forwarded unchanged.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(513)]
        public virtual System.Boolean AutoCenter
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("AutoCenter", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.AutoCenter;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("AutoCenter", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.AutoCenter = value;
            }
        }

        /// <summary>
        /// Interop XAlign value; it is read and written on the control only and is not reflected in
        /// Control.Dock.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(514)]
        public virtual EvvaVik.XAlign Align
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("Align", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Align;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("Align", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.Align = value;
            }
        }

        /// <summary>
        /// Read-write Boolean forwarded unchanged; ParentCtl3D below is a separate property.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(515)]
        public virtual System.Boolean Ctl3D
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("Ctl3D", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Ctl3D;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("Ctl3D", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.Ctl3D = value;
            }
        }

        /// <summary>
        /// Unlike the other properties, Enabled never throws for a missing control, and it is
        /// Browsable(true). The dispatch id is written as an unchecked cast because the hexadecimal
        /// literal is larger than int.MaxValue and must wrap to a negative int.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(unchecked((int)(0xfffffdfe))), Browsable(true)]
        public override System.Boolean Enabled
        {
            get
            {
                // The control's value is used only when ocx exists and AxHost's PropsValid check
                // passes; otherwise the base Control state answers, so the getter stays usable at
                // design time and before creation.
                if (ocx != null && PropsValid()) return ocx.Enabled;
                else return base.Enabled;
            }
            set
            {
                // The base state is updated first and always, so the WinForms side stays
                // consistent even when no COM object exists; the control is updated only if it has
                // been attached.
                base.Enabled = value;
                if (ocx != null) ocx.Enabled = value;
            }
        }

        /// <summary>
        /// ParentColor and ParentCtl3D are Browsable(false) Booleans forwarded unchanged.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(516), Browsable(false)]
        public virtual System.Boolean ParentColor
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("ParentColor", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.ParentColor;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("ParentColor", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.ParentColor = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(517), Browsable(false)]
        public virtual System.Boolean ParentCtl3D
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("ParentCtl3D", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.ParentCtl3D;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("ParentCtl3D", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.ParentCtl3D = value;
            }
        }

        /// <summary>
        /// Forwards to the control's Visible under a different name, so it is read and written
        /// separately from Control.Visible.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(518)]
        public virtual System.Boolean CtlVisible
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("CtlVisible", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Visible;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("CtlVisible", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.Visible = value;
            }
        }

        /// <summary>
        /// Forwards to the control's Int16 Cursor; Control.Cursor is a Cursor object, so the name
        /// CtlCursor keeps the two apart.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(519)]
        public virtual System.Int16 CtlCursor
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("CtlCursor", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Cursor;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("CtlCursor", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.Cursor = value;
            }
        }

        /// <summary>
        /// Read-only and Browsable(false); returns the control's viewer object.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(520), Browsable(false)]
        public virtual EvvaVik.XGIS_Viewer Viewer
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("Viewer", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.Viewer;
            }
        }

        /// <summary>
        /// Control already has a protected DoubleBuffered property; this public one hides it, so
        /// code typed as AxXGIS_ViewerWnd reaches the COM value while code working through Control
        /// gets the WinForms one.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(521), Browsable(false)]
        public virtual System.Boolean DoubleBuffered
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("DoubleBuffered", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.DoubleBuffered;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("DoubleBuffered", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.DoubleBuffered = value;
            }
        }

        /// <summary>
        /// AlignDisabled and VisibleDockClientCount are read-only and hidden from the Properties
        /// window.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(522), Browsable(false)]
        public virtual System.Boolean AlignDisabled
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("AlignDisabled", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.AlignDisabled;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(523), Browsable(false)]
        public virtual System.Int32 VisibleDockClientCount
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("VisibleDockClientCount", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.VisibleDockClientCount;
            }
        }

        /// <summary>
        /// Read-write interop enum forwarded unchanged.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(530)]
        public virtual EvvaVik.XMouseButton ModeMouseButton
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("ModeMouseButton", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.ModeMouseButton;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("ModeMouseButton", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.ModeMouseButton = value;
            }
        }

        /// <summary>
        /// Int16 index like the other CursorFor properties.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), DispId(533)]
        public virtual System.Int16 CursorForUserDefined
        {
            get
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("CursorForUserDefined", AxHost.ActiveXInvokeKind.PropertyGet);
                return ocx.CursorForUserDefined;
            }
            set
            {
                if (ocx == null) throw new AxHost.InvalidActiveXStateException("CursorForUserDefined", AxHost.ActiveXInvokeKind.PropertySet);
                ocx.CursorForUserDefined = value;
            }
        }

        /// <summary>
        /// Field-like events: a null field means no handler is attached, which the Raise methods
        /// test before invoking. Several names, such as OnClick, OnKeyDown, OnMouseDown, OnPaint
        /// and OnResize, match protected virtual methods of Control, so subclasses see both under
        /// one name.
        /// </summary>
        public event IXGIS_ViewerWndEvents_OnZoomChangeEventHandler OnZoomChange;
        public event IXGIS_ViewerWndEvents_OnExtentChangeEventHandler OnExtentChange;
        public event IXGIS_ViewerWndEvents_OnBeforePaintEventHandler OnBeforePaint;
        public event IXGIS_ViewerWndEvents_OnAfterPaintEventHandler OnAfterPaint;
        public event IXGIS_ViewerWndEvents_OnPaintEventHandler OnPaint;
        public event IXGIS_ViewerWndEvents_OnBeforePrintEventHandler OnBeforePrint;
        public event IXGIS_ViewerWndEvents_OnAfterPrintEventHandler OnAfterPrint;
        public event IXGIS_ViewerWndEvents_OnPrintPageEventHandler OnPrintPage;
        public event IXGIS_ViewerWndEvents_OnBusyEventHandler OnBusy;
        public event IXGIS_ViewerWndEvents_OnEditorChangeEventHandler OnEditorChange;
        public event IXGIS_ViewerWndEvents_OnLayerAddEventHandler OnLayerAdd;
        public event IXGIS_ViewerWndEvents_OnLayerDeleteEventHandler OnLayerDelete;
        public event IXGIS_ViewerWndEvents_OnVisibleExtentChangeEventHandler OnVisibleExtentChange;
        /// <summary>
        /// The designer's default event, as set by DefaultEvent on the class.
        /// </summary>
        public event IXGIS_ViewerWndEvents_OnClickEventHandler OnClick;
        public event IXGIS_ViewerWndEvents_OnContextPopupEventHandler OnContextPopup;
        public event IXGIS_ViewerWndEvents_OnDblClickEventHandler OnDblClick;
        /// <summary>
        /// OnEnter_ and OnExit_ end in an underscore, so OnEnter_ stays distinct from Control's
        /// protected OnEnter method.
        /// </summary>
        public event IXGIS_ViewerWndEvents_OnEnter_EventHandler OnEnter_;
        public event IXGIS_ViewerWndEvents_OnExit_EventHandler OnExit_;
        public event IXGIS_ViewerWndEvents_OnKeyDownEventHandler OnKeyDown;
        public event IXGIS_ViewerWndEvents_OnKeyPressEventHandler OnKeyPress;
        public event IXGIS_ViewerWndEvents_OnKeyUpEventHandler OnKeyUp;
        public event IXGIS_ViewerWndEvents_OnMouseDownEventHandler OnMouseDown;
        public event IXGIS_ViewerWndEvents_OnMouseMoveEventHandler OnMouseMove;
        public event IXGIS_ViewerWndEvents_OnMouseUpEventHandler OnMouseUp;
        public event IXGIS_ViewerWndEvents_OnMouseWheelEventHandler OnMouseWheel;
        public event IXGIS_ViewerWndEvents_OnMouseWheelUpEventHandler OnMouseWheelUp;
        public event IXGIS_ViewerWndEvents_OnMouseWheelDownEventHandler OnMouseWheelDown;
        public event IXGIS_ViewerWndEvents_OnResizeEventHandler OnResize;
        public event IXGIS_ViewerWndEvents_OnAfterVisibleExtentChangedEventHandler OnAfterVisibleExtentChanged;

        /// <summary>
        /// IsRightToLeft, UseRightToLeftReading and UseRightToLeftScrollBar are methods rather than
        /// properties here and return the control's answer on each call.
        /// </summary>
        public virtual System.Boolean IsRightToLeft()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("IsRightToLeft", AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.IsRightToLeft();
        }

        public virtual System.Boolean UseRightToLeftReading()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("UseRightToLeftReading", AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.UseRightToLeftReading();
        }

        public virtual System.Boolean UseRightToLeftScrollBar()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("UseRightToLeftScrollBar", AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.UseRightToLeftScrollBar();
        }

        /// <summary>
        /// Passes the flag to the control; the wrapper keeps no record of it.
        /// </summary>
        public virtual void SetSubComponent(System.Boolean _isSubComponent)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("SetSubComponent", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.SetSubComponent(_isSubComponent);
        }

        /// <summary>
        /// Also reached from the designer through the delegate registered in the constructor; there
        /// it throws the same InvalidActiveXStateException if the control was not created.
        /// </summary>
        public virtual void AboutBox()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("AboutBox", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.AboutBox();
        }

        /// <summary>
        /// The index is an Int16, matching the CursorFor properties, and the cursor handle is an
        /// Int32; neither is checked here.
        /// </summary>
        public virtual void CursorPrepare(System.Int16 _index, System.Int32 _hcursor)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("CursorPrepare", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.CursorPrepare(_index, _hcursor);
        }

        /// <summary>
        /// Shorter overload: fills in 3 for the steps argument, so ZoomBy(2.0, 100, 50) is
        /// forwarded as ZoomBy(2.0, 100, 50, 3).
        /// </summary>
        public virtual void ZoomBy(System.Double _zm, System.Int32 _x, System.Int32 _y)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("ZoomBy", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.ZoomBy(_zm, _x, _y, 3);
        }

        /// <summary>
        /// Full overload; all four values go to the control without range checks on the factor or
        /// the coordinates.
        /// </summary>
        public virtual void ZoomBy(System.Double _zm, System.Int32 _x, System.Int32 _y, System.Int32 _steps)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("ZoomBy", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.ZoomBy(_zm, _x, _y, _steps);
        }

        /// <summary>
        /// Returns the control's Int32 flags without decoding them.
        /// </summary>
        public virtual System.Int32 DrawTextBiDiModeFlagsReadingOnly()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("DrawTextBiDiModeFlagsReadingOnly", AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.DrawTextBiDiModeFlagsReadingOnly();
        }

        /// <summary>
        /// Forwards with no arguments and no return value.
        /// </summary>
        public virtual void InitiateAction()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("InitiateAction", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.InitiateAction();
        }

        /// <summary>
        /// No-argument overload of BusyPrepareEx. Instead of calling the interface method directly,
        /// it finds the method on the interface type by name through reflection and invokes it on
        /// ocx with a one-element argument array.
        /// </summary>
        public virtual void BusyPrepareEx()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("BusyPrepareEx", AxHost.ActiveXInvokeKind.MethodInvoke);
            // The argument array has exactly one slot, which must match the single parameter of
            // the interop method or Invoke throws.
            object[] _params = new object[1];
            _params[0] = "";

            // The lookup is by name only, so GetMethod returns the single public method of that
            // name on the interface type.
            Type _ctrlType = typeof(EvvaVik.IXGIS_ViewerWnd);
            System.Reflection.MethodInfo _ctrlTypeInvokeMember = _ctrlType.GetMethod("BusyPrepareEx");
            // Because the call goes through MethodInfo.Invoke, an exception raised by the control
            // arrives wrapped in a TargetInvocationException, unlike the direct calls elsewhere in
            // this class.
            _ctrlTypeInvokeMember.Invoke(ocx, _params);
        }

        /// <summary>
        /// Direct overload: the text is forwarded without reflection, so exceptions from the
        /// control arrive unwrapped.
        /// </summary>
        public virtual void BusyPrepareEx(System.String _text)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("BusyPrepareEx", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.BusyPrepareEx(_text);
        }

        /// <summary>
        /// Shorter overload: fills in 1024 for width and height, 90 for quality and 0 for the
        /// subformat, so ExportToGrid(path, extent) becomes ExportToGrid(path, extent, 1024, 1024,
        /// 90, 0).
        /// </summary>
        public virtual void ExportToGrid(System.String _path, EvvaVik.XGIS_Extent _extent)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("ExportToGrid", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.ExportToGrid(_path, _extent, 1024, 1024, 90, 0);
        }

        /// <summary>
        /// Full overload; the path, extent and numbers are forwarded unchanged, with no checking of
        /// the file path or sizes.
        /// </summary>
        public virtual void ExportToGrid(System.String _path, EvvaVik.XGIS_Extent _extent, System.Int32 _width, System.Int32 _height, System.Int32 _quality, System.Int32 _subformat)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("ExportToGrid", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.ExportToGrid(_path, _extent, _width, _height, _quality, _subformat);
        }

        /// <summary>
        /// Forwards to the control's Paint method; Control also has a Paint event of the same name,
        /// so a handler on that event is unaffected by this call.
        /// </summary>
        public virtual void Paint()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("Paint", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Paint();
        }

        /// <summary>
        /// Forwards to the control's SetFocus, which is a separate call from Control.Focus.
        /// </summary>
        public virtual void SetFocus()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("SetFocus", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.SetFocus();
        }

        /// <summary>
        /// ClientToScreen and ScreenToClient both take and return XPoint and are computed by the
        /// control.
        /// </summary>
        public virtual EvvaVik.XPoint ClientToScreen(EvvaVik.XPoint _point)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("ClientToScreen", AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.ClientToScreen(_point);
        }

        public virtual EvvaVik.XPoint ScreenToClient(EvvaVik.XPoint _point)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("ScreenToClient", AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.ScreenToClient(_point);
        }

        /// <summary>
        /// The Image is converted to a StdPicture, passed by reference, and the possibly replaced
        /// picture is converted back into the caller's variable, so after the call _bmp holds
        /// whatever picture the control left there.
        /// </summary>
        public virtual void PrintBmp(ref System.Drawing.Image _bmp)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrintBmp", AxHost.ActiveXInvokeKind.MethodInvoke);

            // Conversion from Image to StdPicture happens before the COM call because the interop
            // method accepts only the OLE picture type.
            stdole.StdPicture _tmp__bmp = (stdole.StdPicture)AxHost.GetIPictureFromPicture(_bmp);
            ocx.PrintBmp(ref _tmp__bmp);
            // Converting back is what makes the ref parameter meaningful to the caller; without
            // this line the control's result would stay in the local StdPicture.
            _bmp = (System.Drawing.Image)AxHost.GetPictureFromIPicture(_tmp__bmp);
        }

        /// <summary>
        /// Same ref round trip as PrintBmp: convert to StdPicture, call, convert the result back
        /// into _wmf.
        /// </summary>
        public virtual void PrintWMF(ref System.Drawing.Image _wmf)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrintWMF", AxHost.ActiveXInvokeKind.MethodInvoke);

            stdole.StdPicture _tmp__wmf = (stdole.StdPicture)AxHost.GetIPictureFromPicture(_wmf);
            ocx.PrintWMF(ref _tmp__wmf);
            _wmf = (System.Drawing.Image)AxHost.GetPictureFromIPicture(_tmp__wmf);
        }

        /// <summary>
        /// Forwards with no arguments; the wrapper does not touch Clipboard itself.
        /// </summary>
        public virtual void PrintClipboard()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrintClipboard", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.PrintClipboard();
        }

        /// <summary>
        /// The scale is passed by reference, so the caller's Double may hold a different value
        /// afterwards; the device context and dpi are raw Int32 values passed straight through.
        /// </summary>
        public virtual void PrintDC(System.Int32 _dc, System.Int32 _dpi, EvvaVik.XRect _rect, EvvaVik.XGIS_Extent _extent, ref System.Double _scale)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrintDC", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.PrintDC(_dc, _dpi, _rect, _extent, ref _scale);
        }

        /// <summary>
        /// BusyPrepare and BusyRelease are forwarded without any pairing check, so keeping them
        /// balanced is up to the caller.
        /// </summary>
        public virtual void BusyPrepare()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("BusyPrepare", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.BusyPrepare();
        }

        public virtual void BusyRelease()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("BusyRelease", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.BusyRelease();
        }

        /// <summary>
        /// The abort flag is passed by reference; after the call the caller's Boolean holds
        /// whatever value the control set.
        /// </summary>
        public virtual void BusyShake(System.Int32 _pos, System.Int32 _end, ref System.Boolean _abort)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("BusyShake", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.BusyShake(_pos, _end, ref _abort);
        }

        /// <summary>
        /// Unlike PrintBmp, the converted StdPicture is passed by value and never converted back,
        /// so the caller's Image is not replaced.
        /// </summary>
        public virtual void CreateOnBitmap(System.Drawing.Image _bitmap)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("CreateOnBitmap", AxHost.ActiveXInvokeKind.MethodInvoke);

            stdole.StdPicture _tmp__bitmap = (stdole.StdPicture)AxHost.GetIPictureFromPicture(_bitmap);
            ocx.CreateOnBitmap(_tmp__bitmap);
        }

        /// <summary>
        /// Same one-way conversion as CreateOnBitmap.
        /// </summary>
        public virtual void CreateOnMetafile(System.Drawing.Image _metafile)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("CreateOnMetafile", AxHost.ActiveXInvokeKind.MethodInvoke);

            stdole.StdPicture _tmp__metafile = (stdole.StdPicture)AxHost.GetIPictureFromPicture(_metafile);
            ocx.CreateOnMetafile(_tmp__metafile);
        }

        /// <summary>
        /// Forwards with no arguments.
        /// </summary>
        public virtual void DrawSelection()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("DrawSelection", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.DrawSelection();
        }

        /// <summary>
        /// HourglassPrepare and HourglassRelease, like the busy pair, are forwarded without
        /// counting, so balancing them is left to the caller.
        /// </summary>
        public virtual void HourglassPrepare()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("HourglassPrepare", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.HourglassPrepare();
        }

        public virtual void HourglassRelease()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("HourglassRelease", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.HourglassRelease();
        }

        /// <summary>
        /// Returns the control's Boolean result directly.
        /// </summary>
        public virtual System.Boolean HourglassShake()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("HourglassShake", AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.HourglassShake();
        }

        /// <summary>
        /// Forwards with no arguments; the wrapper does not wait for any running operation to stop.
        /// </summary>
        public virtual void Interrupt()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("Interrupt", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Interrupt();
        }

        /// <summary>
        /// The handle is a raw Int32 forwarded unchanged.
        /// </summary>
        public virtual void PostCache(System.Int32 _handle)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("PostCache", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.PostCache(_handle);
        }

        /// <summary>
        /// LockCacheChart and LockCacheLabel return a device object, and UnlockCache takes the same
        /// type back, so the object returned by a lock call is the one to pass when unlocking.
        /// </summary>
        public virtual EvvaVik.XGIS_Device LockCacheChart()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("LockCacheChart", AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.LockCacheChart();
        }

        public virtual EvvaVik.XGIS_Device LockCacheLabel()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("LockCacheLabel", AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.LockCacheLabel();
        }

        /// <summary>
        /// Passes the device object back to the control; the wrapper does not check that it came
        /// from LockCacheChart or LockCacheLabel.
        /// </summary>
        public virtual void UnlockCache(EvvaVik.XGIS_Device _handle)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("UnlockCache", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.UnlockCache(_handle);
        }

        /// <summary>
        /// Shorter overload: fills in 0 for the second factor, so LockTransparent(50) is forwarded
        /// as LockTransparent(50, 0). The returned Int32 is the value UnlockTransparent takes.
        /// </summary>
        public virtual System.Int32 LockTransparent(System.Int32 _factorA)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("LockTransparent", AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.LockTransparent(_factorA, 0);
        }

        /// <summary>
        /// Full overload; both factors are forwarded without range checks.
        /// </summary>
        public virtual System.Int32 LockTransparent(System.Int32 _factorA, System.Int32 _factorB)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("LockTransparent", AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.LockTransparent(_factorA, _factorB);
        }

        /// <summary>
        /// Takes the Int32 returned by LockTransparent; the wrapper keeps no list of outstanding
        /// handles.
        /// </summary>
        public virtual void UnlockTransparent(System.Int32 _handle)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("UnlockTransparent", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.UnlockTransparent(_handle);
        }

        /// <summary>
        /// Shorter overload: fills in true for the visible flag, so Locate(pt, 5.0) becomes
        /// Locate(pt, 5.0, true). The result is a shape interface and may be whatever the control
        /// returns when nothing is found.
        /// </summary>
        public virtual EvvaVik.IXGIS_ShapeAbstract Locate(EvvaVik.XGIS_Point _ptg, System.Double _prec)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("Locate", AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.Locate(_ptg, _prec, true);
        }

        /// <summary>
        /// Full overload; point, precision and flag are forwarded unchanged.
        /// </summary>
        public virtual EvvaVik.IXGIS_ShapeAbstract Locate(EvvaVik.XGIS_Point _ptg, System.Double _prec, System.Boolean _visible)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("Locate", AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.Locate(_ptg, _prec, _visible);
        }

        /// <summary>
        /// MapToScreen turns a map point into an XPoint, and ScreenToMap below goes the other way.
        /// </summary>
        public virtual EvvaVik.XPoint MapToScreen(EvvaVik.XGIS_Point _ptg)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("MapToScreen", AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.MapToScreen(_ptg);
        }

        public virtual EvvaVik.XGIS_Point ScreenToMap(EvvaVik.XPoint _ptg)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("ScreenToMap", AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.ScreenToMap(_ptg);
        }

        /// <summary>
        /// The Ex pair keeps both sides as XGIS_Point rather than switching to XPoint.
        /// </summary>
        public virtual EvvaVik.XGIS_Point MapToScreenEx(EvvaVik.XGIS_Point _ptg)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("MapToScreenEx", AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.MapToScreenEx(_ptg);
        }

        /// <summary>
        /// The lower-case t in ScreentoMapEx matches the interop method it calls and must stay as
        /// written for the call to compile.
        /// </summary>
        public virtual EvvaVik.XGIS_Point ScreentoMapEx(EvvaVik.XGIS_Point _ptg)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("ScreentoMapEx", AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.ScreentoMapEx(_ptg);
        }

        /// <summary>
        /// MapToScreenRect and ScreenToMapRect convert between an extent and an XRect.
        /// </summary>
        public virtual EvvaVik.XRect MapToScreenRect(EvvaVik.XGIS_Extent _rct)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("MapToScreenRect", AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.MapToScreenRect(_rct);
        }

        public virtual EvvaVik.XGIS_Extent ScreenToMapRect(EvvaVik.XRect _rct)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("ScreenToMapRect", AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.ScreenToMapRect(_rct);
        }

        /// <summary>
        /// PixelsToTwips and TwipsToPixels are computed by the control; the wrapper does no
        /// arithmetic of its own.
        /// </summary>
        public virtual System.Int32 PixelsToTwips(System.Int32 _size)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("PixelsToTwips", AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.PixelsToTwips(_size);
        }

        public virtual System.Int32 TwipsToPixels(System.Int32 _size)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("TwipsToPixels", AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.TwipsToPixels(_size);
        }

        /// <summary>
        /// Both offsets are passed by reference, so the caller's integers may hold different values
        /// afterwards.
        /// </summary>
        public virtual void MoveViewport(ref System.Int32 _dx, ref System.Int32 _dy)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("MoveViewport", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.MoveViewport(ref _dx, ref _dy);
        }

        /// <summary>
        /// Both coordinates are passed by reference, so the caller's Double variables may be
        /// changed by the control.
        /// </summary>
        public virtual void SetViewport(ref System.Double _x, ref System.Double _y)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("SetViewport", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.SetViewport(ref _x, ref _y);
        }

        /// <summary>
        /// Forwards the map point unchanged.
        /// </summary>
        public virtual void CenterViewport(EvvaVik.XGIS_Point _ptg)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("CenterViewport", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.CenterViewport(_ptg);
        }

        /// <summary>
        /// Double version of MoveViewport with the same ref behaviour for both offsets.
        /// </summary>
        public virtual void MoveViewportEx(ref System.Double _dx, ref System.Double _dy)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("MoveViewportEx", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.MoveViewportEx(ref _dx, ref _dy);
        }

        /// <summary>
        /// Forwards the Int32 object value and the ownership flag unchanged, without checking the
        /// value.
        /// </summary>
        public virtual void AttachDelphiObj(System.Int32 _obj, System.Boolean _own)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("AttachDelphiObj", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.AttachDelphiObj(_obj, _own);
        }

        /// <summary>
        /// Lock and Unlock are forwarded without pairing or counting in the wrapper.
        /// </summary>
        public virtual void Lock()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("Lock", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Lock();
        }

        public virtual void Unlock()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("Unlock", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Unlock();
        }

        /// <summary>
        /// Shorter overload: fills in true for the strict flag, so Open(path) becomes Open(path,
        /// true).
        /// </summary>
        public virtual void Open(System.String _path)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("Open", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Open(_path, true);
        }

        /// <summary>
        /// Full overload; the path is not checked for existence here.
        /// </summary>
        public virtual void Open(System.String _path, System.Boolean _strict)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("Open", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Open(_path, _strict);
        }

        /// <summary>
        /// Forwards with no arguments; this does not dispose the AxHost or disconnect events.
        /// </summary>
        public virtual void Close()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("Close", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Close();
        }

        /// <summary>
        /// ReadConfig, RereadConfig and WriteConfig are each forwarded with no arguments.
        /// </summary>
        public virtual void ReadConfig()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("ReadConfig", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.ReadConfig();
        }

        public virtual void RereadConfig()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("RereadConfig", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.RereadConfig();
        }

        public virtual void WriteConfig()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("WriteConfig", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.WriteConfig();
        }

        /// <summary>
        /// Add, Get and Delete form the layer calls: Add takes a layer object, while Get and Delete
        /// address layers by name string.
        /// </summary>
        public virtual void Add(EvvaVik.IXGIS_LayerAbstract _layer)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("Add", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Add(_layer);
        }

        /// <summary>
        /// Returns the control's result for the name as-is, with no null check in the wrapper.
        /// </summary>
        public virtual EvvaVik.IXGIS_LayerAbstract Get(System.String _name)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("Get", AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.Get(_name);
        }

        public virtual void Delete(System.String _name)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("Delete", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Delete(_name);
        }

        /// <summary>
        /// Control already has a public Update method with the same signature; this one hides it,
        /// so calls through this type reach the COM control instead of forcing a WinForms repaint.
        /// </summary>
        public virtual void Update()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("Update", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Update();
        }

        /// <summary>
        /// PaintMinimum, PaintFull and Draw are separate calls, each forwarded with no arguments.
        /// </summary>
        public virtual void PaintMinimum()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("PaintMinimum", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.PaintMinimum();
        }

        public virtual void PaintFull()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("PaintFull", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.PaintFull();
        }

        public virtual void Draw()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("Draw", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Draw();
        }

        /// <summary>
        /// The underscore in Print_ matches the interop method name it calls.
        /// </summary>
        public virtual void Print_(EvvaVik.IXGIS_Printer _printer)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("Print_", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Print_(_printer);
        }

        /// <summary>
        /// The scale is passed by reference, as in PrintDC, so the caller's value may change.
        /// </summary>
        public virtual void PrintRect(EvvaVik.IXGIS_Printer _printer, EvvaVik.XRect _rect, EvvaVik.XGIS_Extent _extent, ref System.Double _scale)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("PrintRect", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.PrintRect(_printer, _rect, _extent, ref _scale);
        }

        /// <summary>
        /// Returns the control's list for the given path without interpreting it.
        /// </summary>
        public virtual EvvaVik.XList ExportToImageCapabilities(System.String _path)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("ExportToImageCapabilities", AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.ExportToImageCapabilities(_path);
        }

        /// <summary>
        /// Shorter overload: fills in 1024 for width and height, 90 for quality, 0 for the
        /// subformat and 300 for dpi, so ExportToImage(path, extent) becomes ExportToImage(path,
        /// extent, 1024, 1024, 90, 0, 300).
        /// </summary>
        public virtual void ExportToImage(System.String _path, EvvaVik.XGIS_Extent _extent)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("ExportToImage", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.ExportToImage(_path, _extent, 1024, 1024, 90, 0, 300);
        }

        /// <summary>
        /// Full overload; every argument is forwarded unchanged.
        /// </summary>
        public virtual void ExportToImage(System.String _path, EvvaVik.XGIS_Extent _extent, System.Int32 _width, System.Int32 _height, System.Int32 _quality, System.Int32 _subformat, System.Int32 _dpi)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("ExportToImage", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.ExportToImage(_path, _extent, _width, _height, _quality, _subformat, _dpi);
        }

        /// <summary>
        /// Shorter overload: fills in true for the relative path flag.
        /// </summary>
        public virtual void SaveProject()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("SaveProject", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.SaveProject(true);
        }

        public virtual void SaveProject(System.Boolean _relativepath)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("SaveProject", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.SaveProject(_relativepath);
        }

        /// <summary>
        /// Shorter overload: fills in true for the relative path flag, so SaveProjectAs(path)
        /// becomes SaveProjectAs(path, true).
        /// </summary>
        public virtual void SaveProjectAs(System.String _path)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("SaveProjectAs", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.SaveProjectAs(_path, true);
        }

        /// <summary>
        /// Full overload; the path is forwarded without checking.
        /// </summary>
        public virtual void SaveProjectAs(System.String _path, System.Boolean _relativepath)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("SaveProjectAs", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.SaveProjectAs(_path, _relativepath);
        }

        /// <summary>
        /// SaveData, RevertAll and SaveAll are forwarded with no arguments; MustSave returns the
        /// control's Boolean answer.
        /// </summary>
        public virtual void SaveData()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("SaveData", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.SaveData();
        }

        public virtual void RevertAll()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("RevertAll", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.RevertAll();
        }

        public virtual void SaveAll()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("SaveAll", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.SaveAll();
        }

        public virtual System.Boolean MustSave()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("MustSave", AxHost.ActiveXInvokeKind.MethodInvoke);
            return ocx.MustSave();
        }

        /// <summary>
        /// Forwards with no arguments; Extent is not read back here.
        /// </summary>
        public virtual void RecalcExtent()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("RecalcExtent", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.RecalcExtent();
        }

        /// <summary>
        /// Forwards with no arguments.
        /// </summary>
        public virtual void Reposition()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("Reposition", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Reposition();
        }

        /// <summary>
        /// Control already has a public Invalidate method with no parameters; this one hides it, so
        /// calls through this type reach the COM control rather than WinForms invalidation.
        /// </summary>
        public virtual void Invalidate()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("Invalidate", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.Invalidate();
        }

        /// <summary>
        /// Shorter overload: fills in true for the full flag, so InvalidateExtent(rct) becomes
        /// InvalidateExtent(rct, true).
        /// </summary>
        public virtual void InvalidateExtent(EvvaVik.XGIS_Extent _rct)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("InvalidateExtent", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.InvalidateExtent(_rct, true);
        }

        public virtual void InvalidateExtent(EvvaVik.XGIS_Extent _rct, System.Boolean _full)
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("InvalidateExtent", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.InvalidateExtent(_rct, _full);
        }

        /// <summary>
        /// The cast converts the interop return type into a Double for callers.
        /// </summary>
        public virtual System.Double FullExtentZoom()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("FullExtentZoom", AxHost.ActiveXInvokeKind.MethodInvoke);
            return ((System.Double)(ocx.FullExtentZoom()));
        }

        /// <summary>
        /// Forwards with no arguments.
        /// </summary>
        public virtual void FullExtent()
        {
            if (ocx == null) throw new AxHost.InvalidActiveXStateException("FullExtent", AxHost.ActiveXInvokeKind.MethodInvoke);
            ocx.FullExtent();
        }

        /// <summary>
        /// Creates a new instance of the EventMulticaster class
        /// </summary>
        protected override void CreateSink()
        {
            // Any exception, including one thrown when the control offers no connection point for
            // the event interface, is swallowed, so the control keeps working with properties and
            // methods while none of its events reach subscribers.
            try
            {
                // The multicaster is built first because it is the sink object passed to the
                // connection point on the next line.
                eventMulticaster = new AxXGIS_ViewerWndEventMulticaster(this);

                //Creates a new connection point and advises it to connect to the underlying control
                cookie = new ConnectionPointCookie(ocx, eventMulticaster, typeof(EvvaVik.IXGIS_ViewerWndEvents));
            }
            catch (System.Exception)
            {
            }
        }

        /// <summary>
        /// Detaches from the connection point
        /// </summary>
        protected override void DetachSink()
        {
            // If CreateSink never set cookie, the call below throws a NullReferenceException that
            // this catch also absorbs, so disposal continues either way.
            try
            {
                // Disconnecting stops the control from calling the multicaster, which must happen
                // before the COM object goes away.
                cookie.Disconnect();
            }
            catch (System.Exception)
            {
            }
        }

        /// <summary>
        /// Obtains the interface of the underlying control
        /// </summary>
        protected override void AttachInterfaces()
        {
            // If GetOcx returns an object that does not implement the interface, the
            // InvalidCastException is swallowed and ocx stays null, so every guarded member throws
            // InvalidActiveXStateException from then on.
            try
            {
                // GetOcx returns the underlying ActiveX object created by AxHost; casting it once
                // here gives early-bound calls for every wrapper member.
                ocx = (EvvaVik.IXGIS_ViewerWnd)GetOcx();
            }
            catch (System.Exception)
            {
            }
        }

        /// <summary>
        /// The Raise methods are internal, so they can be called from within this assembly but not
        /// by host applications. Each passes the sender and event object through unchanged and does
        /// nothing when no handler is attached.
        /// </summary>
        internal void RaiseOnOnZoomChange(object sender, IXGIS_ViewerWndEvents_OnZoomChangeEvent e)
        {
            if (OnZoomChange != null) OnZoomChange(sender, e);
        }

        /// <summary>
        /// Same pattern as RaiseOnOnZoomChange, for the extent change event.
        /// </summary>
        internal void RaiseOnOnExtentChange(object sender, IXGIS_ViewerWndEvents_OnExtentChangeEvent e)
        {
            if (OnExtentChange != null) OnExtentChange(sender, e);
        }

        /// <summary>
        /// OnBeforePaint, OnAfterPaint and OnPaint each have their own raise method, so a handler
        /// on one sees none of the others.
        /// </summary>
        internal void RaiseOnOnBeforePaint(object sender, IXGIS_ViewerWndEvents_OnBeforePaintEvent e)
        {
            if (OnBeforePaint != null) OnBeforePaint(sender, e);
        }

        internal void RaiseOnOnAfterPaint(object sender, IXGIS_ViewerWndEvents_OnAfterPaintEvent e)
        {
            if (OnAfterPaint != null) OnAfterPaint(sender, e);
        }

        /// <summary>
        /// Raises this class's OnPaint event, not Control's Paint event.
        /// </summary>
        internal void RaiseOnOnPaint(object sender, IXGIS_ViewerWndEvents_OnPaintEvent e)
        {
            if (OnPaint != null) OnPaint(sender, e);
        }

        /// <summary>
        /// OnBeforePrint, OnAfterPrint and OnPrintPage are raised independently, each only when its
        /// own handler list is non-null.
        /// </summary>
        internal void RaiseOnOnBeforePrint(object sender, IXGIS_ViewerWndEvents_OnBeforePrintEvent e)
        {
            if (OnBeforePrint != null) OnBeforePrint(sender, e);
        }

        internal void RaiseOnOnAfterPrint(object sender, IXGIS_ViewerWndEvents_OnAfterPrintEvent e)
        {
            if (OnAfterPrint != null) OnAfterPrint(sender, e);
        }

        internal void RaiseOnOnPrintPage(object sender, IXGIS_ViewerWndEvents_OnPrintPageEvent e)
        {
            if (OnPrintPage != null) OnPrintPage(sender, e);
        }

        /// <summary>
        /// Forwards the busy event object unchanged to the OnBusy subscribers.
        /// </summary>
        internal void RaiseOnOnBusy(object sender, IXGIS_ViewerWndEvents_OnBusyEvent e)
        {
            if (OnBusy != null) OnBusy(sender, e);
        }

        /// <summary>
        /// Raised only through the event path, never by the Editor setter in this class.
        /// </summary>
        internal void RaiseOnOnEditorChange(object sender, IXGIS_ViewerWndEvents_OnEditorChangeEvent e)
        {
            if (OnEditorChange != null) OnEditorChange(sender, e);
        }

        /// <summary>
        /// OnLayerAdd and OnLayerDelete are raised only when the control reports them, not by the
        /// Add and Delete methods of this wrapper.
        /// </summary>
        internal void RaiseOnOnLayerAdd(object sender, IXGIS_ViewerWndEvents_OnLayerAddEvent e)
        {
            if (OnLayerAdd != null) OnLayerAdd(sender, e);
        }

        internal void RaiseOnOnLayerDelete(object sender, IXGIS_ViewerWndEvents_OnLayerDeleteEvent e)
        {
            if (OnLayerDelete != null) OnLayerDelete(sender, e);
        }

        /// <summary>
        /// OnVisibleExtentChange and OnAfterVisibleExtentChanged are separate events with separate
        /// raise methods.
        /// </summary>
        internal void RaiseOnOnVisibleExtentChange(object sender, IXGIS_ViewerWndEvents_OnVisibleExtentChangeEvent e)
        {
            if (OnVisibleExtentChange != null) OnVisibleExtentChange(sender, e);
        }

        /// <summary>
        /// Raises the designer's default event; the event object comes from the control, not from
        /// WinForms click handling.
        /// </summary>
        internal void RaiseOnOnClick(object sender, IXGIS_ViewerWndEvents_OnClickEvent e)
        {
            if (OnClick != null) OnClick(sender, e);
        }

        /// <summary>
        /// Forwards the popup event object unchanged.
        /// </summary>
        internal void RaiseOnOnContextPopup(object sender, IXGIS_ViewerWndEvents_OnContextPopupEvent e)
        {
            if (OnContextPopup != null) OnContextPopup(sender, e);
        }

        /// <summary>
        /// Raises OnDblClick, which has a different name from Control's DoubleClick event and the
        /// OnDoubleClick method.
        /// </summary>
        internal void RaiseOnOnDblClick(object sender, IXGIS_ViewerWndEvents_OnDblClickEvent e)
        {
            if (OnDblClick != null) OnDblClick(sender, e);
        }

        /// <summary>
        /// OnEnter_ and OnExit_ are raised with their own event objects, independent of WinForms
        /// Enter and Leave.
        /// </summary>
        internal void RaiseOnOnEnter_(object sender, IXGIS_ViewerWndEvents_OnEnter_Event e)
        {
            if (OnEnter_ != null) OnEnter_(sender, e);
        }

        internal void RaiseOnOnExit_(object sender, IXGIS_ViewerWndEvents_OnExit_Event e)
        {
            if (OnExit_ != null) OnExit_(sender, e);
        }

        /// <summary>
        /// OnKeyDown, OnKeyPress and OnKeyUp are raised only from the control's notifications and
        /// are separate from the WinForms KeyDown, KeyPress and KeyUp events.
        /// </summary>
        internal void RaiseOnOnKeyDown(object sender, IXGIS_ViewerWndEvents_OnKeyDownEvent e)
        {
            if (OnKeyDown != null) OnKeyDown(sender, e);
        }

        internal void RaiseOnOnKeyPress(object sender, IXGIS_ViewerWndEvents_OnKeyPressEvent e)
        {
            if (OnKeyPress != null) OnKeyPress(sender, e);
        }

        internal void RaiseOnOnKeyUp(object sender, IXGIS_ViewerWndEvents_OnKeyUpEvent e)
        {
            if (OnKeyUp != null) OnKeyUp(sender, e);
        }

        /// <summary>
        /// The mouse raise methods forward the control's event objects unchanged; WinForms mouse
        /// events on the host are raised separately by Control.
        /// </summary>
        internal void RaiseOnOnMouseDown(object sender, IXGIS_ViewerWndEvents_OnMouseDownEvent e)
        {
            if (OnMouseDown != null) OnMouseDown(sender, e);
        }

        internal void RaiseOnOnMouseMove(object sender, IXGIS_ViewerWndEvents_OnMouseMoveEvent e)
        {
            if (OnMouseMove != null) OnMouseMove(sender, e);
        }

        internal void RaiseOnOnMouseUp(object sender, IXGIS_ViewerWndEvents_OnMouseUpEvent e)
        {
            if (OnMouseUp != null) OnMouseUp(sender, e);
        }

        /// <summary>
        /// OnMouseWheel, OnMouseWheelUp and OnMouseWheelDown each have their own handler list, so
        /// subscribing to one does not receive the other two.
        /// </summary>
        internal void RaiseOnOnMouseWheel(object sender, IXGIS_ViewerWndEvents_OnMouseWheelEvent e)
        {
            if (OnMouseWheel != null) OnMouseWheel(sender, e);
        }

        internal void RaiseOnOnMouseWheelUp(object sender, IXGIS_ViewerWndEvents_OnMouseWheelUpEvent e)
        {
            if (OnMouseWheelUp != null) OnMouseWheelUp(sender, e);
        }

        internal void RaiseOnOnMouseWheelDown(object sender, IXGIS_ViewerWndEvents_OnMouseWheelDownEvent e)
        {
            if (OnMouseWheelDown != null) OnMouseWheelDown(sender, e);
        }

        /// <summary>
        /// Raises this class's OnResize event from the control's notification, separate from
        /// Control's Resize event.
        /// </summary>
        internal void RaiseOnOnResize(object sender, IXGIS_ViewerWndEvents_OnResizeEvent e)
        {
            if (OnResize != null) OnResize(sender, e);
        }

        /// <summary>
        /// Last of the raise methods; like the others it checks for subscribers before invoking and
        /// passes the arguments through untouched.
        /// </summary>
        internal void RaiseOnOnAfterVisibleExtentChanged(object sender, IXGIS_ViewerWndEvents_OnAfterVisibleExtentChangedEvent e)
        {
            if (OnAfterVisibleExtentChanged != null) OnAfterVisibleExtentChanged(sender, e);
        }
    }
}
