using System;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace AxEvvaVik
{
	/// <summary>
	/// Wrapper class for the ActiveX control XGIS_ControlPrintPreviewSimple
	///  ActiveX printing control of an open layer with simple print preview.
	/// </summary>
	[ClsidAttribute("{af00b292-d507-4a90-88b5-d0384d8d1ebe}")]
	[DesignTimeVisibleAttribute(true)]
	public class AxXGIS_ControlPrintPreviewSimple : AxHost
	{
		/// <summary>
		/// Pointer to the interface XGIS_ControlPrintPreviewSimple of the control
		/// </summary>
		private EvvaVik.IXGIS_ControlPrintPreviewSimple ocx = null;

		/// <summary>
		/// Event multicaster for the interface XGIS_ControlPrintPreviewSimple;
		/// </summary>
		private AxXGIS_ControlPrintPreviewSimpleEventMulticaster eventMulticaster = null;

		/// <summary>
		/// Connectionpoint cookie the control
		/// </summary>
		private AxHost.ConnectionPointCookie cookie = null;

		/// <summary>
		/// Dummy constructor for wrapper class
		/// </summary>
		public AxXGIS_ControlPrintPreviewSimple() : base("af00b292-d507-4a90-88b5-d0384d8d1ebe")
		{
			// Registers AboutBox with AxHost so the host's About action calls through to the
			// control.
			SetAboutBoxDelegate(new AboutBoxDelegate(AboutBox));
		}

		/// <summary>
		/// Access to the DelphiObj: Pointer (cast to int) for internal usage.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(100000301)]
		public virtual int DelphiObj
		{
			get 
			{
				// Every member checks ocx before calling the control. It is null until
				// AttachInterfaces has run, so using the wrapper before then throws instead of
				// dereferencing null.
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("DelphiObj", ActiveXInvokeKind.PropertyGet);
				}
				// The value is a pointer cast to int, as stated in the summary above.
				return ocx.DelphiObj;
			}
		} //end of DelphiObj

		/// <summary>
		/// When set to true Print function is invoked.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(203)]
		public virtual bool IsPrinter
		{
			// Only a getter is exposed here, so callers cannot set IsPrinter through this wrapper.
			get 
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("IsPrinter", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.IsPrinter;
			}
		} //end of IsPrinter

		/// <summary>
		/// Window caption.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(204)]
		public virtual string Caption
		{
			get 
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("Caption", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.Caption;
			}
			set 
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("Caption", ActiveXInvokeKind.PropertySet);
				}
				ocx.Caption = value;
			}
		} //end of Caption

		/// <summary>
		/// Window left bound.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(205)]
		public virtual int WindowLeft
		{
			get 
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("WindowLeft", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.WindowLeft;
			}
			set 
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("WindowLeft", ActiveXInvokeKind.PropertySet);
				}
				ocx.WindowLeft = value;
			}
		} //end of WindowLeft

		/// <summary>
		/// Window top bound.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(206)]
		public virtual int WindowTop
		{
			get 
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("WindowTop", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.WindowTop;
			}
			set 
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("WindowTop", ActiveXInvokeKind.PropertySet);
				}
				ocx.WindowTop = value;
			}
		} //end of WindowTop

		/// <summary>
		/// Window width.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(207)]
		public virtual int WindowWidth
		{
			get 
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("WindowWidth", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.WindowWidth;
			}
			set 
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("WindowWidth", ActiveXInvokeKind.PropertySet);
				}
				ocx.WindowWidth = value;
			}
		} //end of WindowWidth

		/// <summary>
		/// Window height.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(226)]
		public virtual int WindowHeight
		{
			get 
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("WindowHeight", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.WindowHeight;
			}
			set 
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("WindowHeight", ActiveXInvokeKind.PropertySet);
				}
				ocx.WindowHeight = value;
			}
		} //end of WindowHeight

		/// <summary>
		/// Layer viewer to print.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(224)]
		public virtual EvvaVik.XGIS_Viewer GIS_Viewer
		{
			get 
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("GIS_Viewer", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.GIS_Viewer;
			}
			set 
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("GIS_Viewer", ActiveXInvokeKind.PropertySet);
				}
				// The viewer is handed straight to the control. Print_ behaves differently
				// depending on whether a viewer is assigned.
				ocx.GIS_Viewer = value;
			}
		} //end of GIS_Viewer

		/// <summary>
		/// Whether the control should be displayed with double buffering
		/// Preview window is very memory consuming. Double buffer will improve screen quality but cost of memory resource.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(214)]
		public virtual bool DoubleBuffered
		{
			get 
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("DoubleBuffered", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.DoubleBuffered;
			}
			set 
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("DoubleBuffered", ActiveXInvokeKind.PropertySet);
				}
				ocx.DoubleBuffered = value;
			}
		} //end of DoubleBuffered

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(215)]
		public virtual bool AlignDisabled
		{
			get 
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("AlignDisabled", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.AlignDisabled;
			}
		} //end of AlignDisabled

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(216)]
		public virtual int VisibleDockClientCount
		{
			get 
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("VisibleDockClientCount", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.VisibleDockClientCount;
			}
		} //end of VisibleDockClientCount

		/// <summary>
		/// [read-only] Handle to the window (cast to int).
		/// </summary>
		[Browsable(false)]
		[ComAliasName("System.Int32")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[DispId(301)]
		public virtual int HWnd
		{
			get 
			{
				if (ocx == null)
				{
					throw new InvalidActiveXStateException("HWnd", ActiveXInvokeKind.PropertyGet);
				}
				return ocx.HWnd;
			}
		} //end of HWnd

		/// <summary>
		/// Occurs when control is resized.
		/// </summary>
		public event IXGIS_ControlPrintPreviewSimpleEvents_OnResizeEventHandler OnResize
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add 
			{
				// Synchronized locks on this instance, so concurrent add and remove calls cannot
				// lose a handler. Delegate.Combine builds a new invocation list and leaves the old
				// one unchanged.
				this.br = (IXGIS_ControlPrintPreviewSimpleEvents_OnResizeEventHandler)Delegate.Combine(this.br, value);
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove 
			{
				// Removing a handler that was never added leaves the list unchanged. Removing the
				// last one sets br back to null.
				this.br = (IXGIS_ControlPrintPreviewSimpleEvents_OnResizeEventHandler)Delegate.Remove(this.br, value);
			}
		} //end of OnResize

		/// <summary>
		/// Backing field for OnResize. It holds the combined handlers and is null while nobody is
		/// subscribed.
		/// </summary>
		private IXGIS_ControlPrintPreviewSimpleEvents_OnResizeEventHandler br = null;

		/// <summary>
		/// Attaches DelphiObj to current LorlaRel component.
		/// </summary>
		public virtual void AttachDelphiObj(int _obj, bool _own)
		{
			// _obj and _own are passed through unchanged; this wrapper does not validate them.
			if (ocx == null )
			{
				throw new InvalidActiveXStateException("AttachDelphiObj", ActiveXInvokeKind.MethodInvoke);
			}
			ocx.AttachDelphiObj(_obj, _own);
		} //end of AttachDelphiObj

		/// <summary>
		/// Opens print preview window using a given layer.
		/// </summary>
		public virtual void Preview()
		{
			if (ocx == null )
			{
				throw new InvalidActiveXStateException("Preview", ActiveXInvokeKind.MethodInvoke);
			}
			ocx.Preview();
		} //end of Preview

		/// <summary>
		/// Starts the printing of an already open layer. Layer may be in side the viewer or control can print more than one assiociated layer if no viewer was assgned.
		/// </summary>
		public virtual void Print_()
		{
			if (ocx == null )
			{
				throw new InvalidActiveXStateException("Print_", ActiveXInvokeKind.MethodInvoke);
			}
			ocx.Print_();
		} //end of Print_

		/// <summary>
		/// Describes how BiDi system reads the control's text.
		/// </summary>
		public virtual int DrawTextBiDiModeFlagsReadingOnly()
		{
			if (ocx == null )
			{
				throw new InvalidActiveXStateException("DrawTextBiDiModeFlagsReadingOnly", ActiveXInvokeKind.MethodInvoke);
			}
			// The flags come back from the control unchanged; this wrapper does not interpret
			// them.
			int ret = ocx.DrawTextBiDiModeFlagsReadingOnly();
			return ret;
		} //end of DrawTextBiDiModeFlagsReadingOnly

		public virtual void InitiateAction()
		{
			if (ocx == null )
			{
				throw new InvalidActiveXStateException("InitiateAction", ActiveXInvokeKind.MethodInvoke);
			}
			ocx.InitiateAction();
		} //end of InitiateAction

		public virtual bool IsRightToLeft()
		{
			if (ocx == null )
			{
				throw new InvalidActiveXStateException("IsRightToLeft", ActiveXInvokeKind.MethodInvoke);
			}
			bool ret = ocx.IsRightToLeft();
			return ret;
		} //end of IsRightToLeft

		public virtual bool UseRightToLeftReading()
		{
			if (ocx == null )
			{
				throw new InvalidActiveXStateException("UseRightToLeftReading", ActiveXInvokeKind.MethodInvoke);
			}
			bool ret = ocx.UseRightToLeftReading();
			return ret;
		} //end of UseRightToLeftReading

		public virtual bool UseRightToLeftScrollBar()
		{
			if (ocx == null )
			{
				throw new InvalidActiveXStateException("UseRightToLeftScrollBar", ActiveXInvokeKind.MethodInvoke);
			}
			bool ret = ocx.UseRightToLeftScrollBar();
			return ret;
		} //end of UseRightToLeftScrollBar

		public virtual void SetSubComponent(bool _isSubComponent)
		{
			if (ocx == null )
			{
				throw new InvalidActiveXStateException("SetSubComponent", ActiveXInvokeKind.MethodInvoke);
			}
			ocx.SetSubComponent(_isSubComponent);
		} //end of SetSubComponent

		/// <summary>
		/// Displays About box for component.
		/// </summary>
		public virtual void AboutBox()
		{
			if (ocx == null )
			{
				throw new InvalidActiveXStateException("AboutBox", ActiveXInvokeKind.MethodInvoke);
			}
			ocx.AboutBox();
		} //end of AboutBox

		/// <summary>
		/// Opens printer setup widow.
		/// </summary>
		public virtual void PrinterSetup()
		{
			if (ocx == null )
			{
				throw new InvalidActiveXStateException("PrinterSetup", ActiveXInvokeKind.MethodInvoke);
			}
			ocx.PrinterSetup();
		} //end of PrinterSetup

		/// <summary>
		/// Creates and hooks-up the COM event sink.
		/// </summary>
		protected override void CreateSink()
		{
			try
			{
				// The multicaster keeps a reference to this wrapper so it can forward each COM
				// event through RaiseOnOnResize.
				eventMulticaster = new AxXGIS_ControlPrintPreviewSimpleEventMulticaster(this);
				// Connects the multicaster to the control's IXGIS_ControlPrintPreviewSimpleEvents
				// connection point. This needs ocx to be set by AttachInterfaces first; if it is
				// null, the constructor throws, the catch below handles it, and no events are
				// delivered.
				cookie = new AxHost.ConnectionPointCookie(ocx, eventMulticaster, typeof(EvvaVik.IXGIS_ControlPrintPreviewSimpleEvents));
			}
			catch(Exception ex)
			{
				// Debug.Fail only shows in debug builds. In release builds a failed hookup is
				// silently ignored and OnResize never fires.
				System.Diagnostics.Debug.Fail(ex.ToString());
			}
		} //end of CreateSink

		/// <summary>
		/// Disconnects the COM event sink.
		/// </summary>
		protected override void DetachSink()
		{
			try
			{
				// cookie is still null if CreateSink failed, and the resulting exception ends up
				// in the catch below.
				cookie.Disconnect();
			}
			catch(Exception ex)
			{
				// Detach failures are reported only in debug builds, so teardown always continues.
				System.Diagnostics.Debug.Fail(ex.ToString());
			}
		} //end of DetachSink

		/// <summary>
		/// Retrieves the actual COM object being used by the Windows Form control.
		/// </summary>
		protected override void AttachInterfaces()
		{
			try
			{
				// If the cast fails, ocx stays null, and every property and method of this wrapper
				// then throws InvalidActiveXStateException.
				ocx = (EvvaVik.IXGIS_ControlPrintPreviewSimple)GetOcx();
			}
			catch(Exception ex)
			{
				// The failure is swallowed here and only surfaces later as
				// InvalidActiveXStateException when a member is used.
				System.Diagnostics.Debug.Fail(ex.ToString());
			}
		} //end of AttachInterfaces

		/// <summary>
		/// Eventinvoker OnOnResize
		///  Occurs when control is resized.
		/// </summary>
		internal void RaiseOnOnResize(object sender, IXGIS_ControlPrintPreviewSimpleEvents_OnResizeEvent e)
		{
			// br is null when there are no subscribers, so events that arrive then are dropped.
			if (br != null)
				br(sender, e);
		} //end of RaiseOnOnResize
	} //end of AxXGIS_ControlPrintPreviewSimple

/// OnResize
/// Occurs when control is resized.

	public class IXGIS_ControlPrintPreviewSimpleEvents_OnResizeEvent
	{
		/// <summary>
		/// A public writable field so that OnResize handlers can set the value returned to the
		/// control.
		/// </summary>
		public bool translated;

		public IXGIS_ControlPrintPreviewSimpleEvents_OnResizeEvent(bool translated)
		{
			this.translated = translated;
		}
	}

	/// <summary>
	/// Eventmulticaster class for the interface XGIS_ControlPrintPreviewSimple
	/// </summary>
	[ClassInterfaceAttribute(ClassInterfaceType.None)]
	public class AxXGIS_ControlPrintPreviewSimpleEventMulticaster : EvvaVik.IXGIS_ControlPrintPreviewSimpleEvents
	{
		/// <summary>
		/// Parent of event multicaster
		/// </summary>
		private AxXGIS_ControlPrintPreviewSimple parent;

		/// <summary>
		/// Default constructor of event multicaster
		/// </summary>
		/// <param name="parent">
		/// Parent of event multicaster
		/// </param>
		public AxXGIS_ControlPrintPreviewSimpleEventMulticaster(AxXGIS_ControlPrintPreviewSimple parent)
		{
			// parent is dereferenced on every event, so it must not be null.
			this.parent = parent;
		}

		/// Eventinvoker OnResize
		/// Occurs when control is resized.
		public virtual void OnResize(ref bool translated)
		{
			// The ref flag is wrapped in an event object so handlers can change it, and the result
			// is copied back to the control after all handlers have run.
			IXGIS_ControlPrintPreviewSimpleEvents_OnResizeEvent e = new IXGIS_ControlPrintPreviewSimpleEvents_OnResizeEvent(translated);
			// The wrapper, not the multicaster, is passed as sender, so handlers see the control
			// they subscribed to.
			parent.RaiseOnOnResize(parent, e);
			// Without this copy-back, a handler's change to translated would never reach the
			// control.
			translated = e.translated;	
		} //end of OnResize
	} //end of AxXGIS_ControlPrintPreviewSimpleEventMulticaster
} //end of AxEvvaVik
