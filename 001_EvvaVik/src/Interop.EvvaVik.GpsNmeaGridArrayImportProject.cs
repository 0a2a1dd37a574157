/*
 * Declares managed views of four COM interfaces so .NET code can drive an NMEA GPS receiver
 * control, receive its events, set up a grid array and import projects, all implemented outside
 * the managed assembly. Each interface is ComImport and each member is InternalCall with Runtime
 * code type, so no member has a managed body and the runtime forwards every call through COM.
 * IXGIS_GpsNmea, IXGIS_GridArray and IXGIS_ImportProject are dual interfaces over IXBaseObject,
 * while IXGIS_GpsNmeaEvents is dispatch-only and carries notifications back to the client. The
 * DispId values are the binding contract with the component, so changing one breaks late-bound
 * callers.
 */
namespace EvvaVik
{
	using System;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;

	/// <summary>
	/// Being dual, early-bound calls go through a vtable laid out in member declaration order, so
	/// reordering, inserting or removing members here shifts every later slot; late-bound calls use
	/// the DispIds instead.
	/// </summary>
	[ComImport, GuidAttribute("CFA3128D-1968-44C5-A4CC-48A4A9F31346"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
	public interface IXGIS_GpsNmea : IXBaseObject
	{
		/// <summary>
		/// Restricted, read-only int under DispId 100000301, far outside the 3xx block used by the
		/// receiver's own members.
		/// </summary>
		[DispId(100000301)]
		int DelphiObj
		{
			[DispId(100000301), TypeLibFunc(TypeLibFuncFlags.FRestricted), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}

		/// <summary>
		/// Uses DispId 100000302, the same id declared for AttachDelphiObj in IXGIS_GridArray and
		/// IXGIS_ImportProject, so late-bound code can call it by one id on any of the three.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(TypeLibFuncFlags.FRestricted), DispId(100000302)]
		void AttachDelphiObj([In] int _obj, [In] bool _own);

		[DispId(301)]
		bool Active
		{
			[DispId(301), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			[DispId(301), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// Longitude, Latitude, Speed, Course, Altitude, Satellites, PositionTime and PositionPrec
		/// have getters only, so callers can read the current values but cannot write them through
		/// this interface.
		/// </summary>
		[DispId(302)]
		double Longitude
		{
			[DispId(302), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}

		[DispId(303)]
		double Latitude
		{
			[DispId(303), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}

		[DispId(304)]
		double Speed
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(304)]
			get;
		}

		[DispId(305)]
		double Course
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(305)]
			get;
		}

		[DispId(306)]
		double Altitude
		{
			[DispId(306), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}

		[DispId(307)]
		int Satellites
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(307)]
			get;
		}

		/// <summary>
		/// Declared uint, so managed callers cannot pass a negative value here, unlike Com and
		/// BaudRate below, which are signed int.
		/// </summary>
		[DispId(308)]
		uint Timeout
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(308)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(308)]
			[param: In]
			set;
		}

		[DispId(309)]
		int Com
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(309)]
			get;
			[DispId(309), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		[DispId(310)]
		int BaudRate
		{
			[DispId(310), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			[DispId(310), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// The interop marshaler converts the COM DATE value, a double count of days, into a
		/// DateTime on each read.
		/// </summary>
		[DispId(311)]
		DateTime PositionTime
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(311)]
			get;
		}

		[DispId(312)]
		double PositionPrec
		{
			[DispId(312), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}

		[DispId(313)]
		XAlign Align
		{
			[DispId(313), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(313)]
			[param: In]
			set;
		}

		/// <summary>
		/// DispIds jump from 313 to 315; the gap is kept so existing ids stay unchanged, and the
		/// block must not be renumbered to be contiguous.
		/// </summary>
		[DispId(315)]
		XBevelCut BevelInner
		{
			[DispId(315), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(315)]
			[param: In]
			set;
		}

		[DispId(316)]
		XBevelCut BevelOuter
		{
			[DispId(316), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(316)]
			[param: In]
			set;
		}

		[DispId(317)]
		XBorderStyle BorderStyle
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(317)]
			get;
			[DispId(317), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// DispId -501 is the standard DISPID_BACKCOLOR, and the OLE_COLOR alias packs the colour
		/// into a uint as 0x00BBGGRR, so pure red is 0x000000FF and pure blue is 0x00FF0000.
		/// </summary>
		[DispId(-501), ComAliasName("stdole.OLE_COLOR")]
		uint Color
		{
			[DispId(-501), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[return: ComAliasName("stdole.OLE_COLOR")]
			get;
			[DispId(-501), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In, ComAliasName("stdole.OLE_COLOR")]
			set;
		}

		[DispId(318)]
		bool Ctl3D
		{
			[DispId(318), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(318)]
			[param: In]
			set;
		}

		/// <summary>
		/// DispId -514 is the standard DISPID_ENABLED, letting hosts that know the standard ids
		/// toggle the control without this interface.
		/// </summary>
		[DispId(-514)]
		bool Enabled
		{
			[DispId(-514), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			[DispId(-514), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		[DispId(323)]
		bool FullRepaint
		{
			[DispId(323), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			[DispId(323), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// Font is exposed as three methods sharing DispId -512 (standard DISPID_FONT) instead of a
		/// property: get_Font reads it, let_Font is the by-value put and set_Font the by-reference
		/// put taking the StdFont by ref.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-512)]
		[return: MarshalAs(UnmanagedType.Interface)]
		stdole.StdFont get_Font();
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-512)]
		void let_Font([In, MarshalAs(UnmanagedType.Interface)] stdole.StdFont _value);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(-512)]
		void set_Font([In, MarshalAs(UnmanagedType.Interface)] ref stdole.StdFont _value);

		[DispId(324)]
		bool Locked
		{
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(324)]
			get;
			[DispId(324), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// ParentColor and ParentCtl3D have restricted accessors, which hides them from type
		/// library browsers and macro languages but still leaves them callable from here.
		/// </summary>
		[DispId(325)]
		bool ParentColor
		{
			[DispId(325), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(TypeLibFuncFlags.FRestricted)]
			get;
			[DispId(325), TypeLibFunc(TypeLibFuncFlags.FRestricted), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		[DispId(326)]
		bool ParentCtl3D
		{
			[TypeLibFunc(TypeLibFuncFlags.FRestricted), DispId(326), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			[TypeLibFunc(TypeLibFuncFlags.FRestricted), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(326)]
			[param: In]
			set;
		}

		[DispId(327)]
		bool Visible
		{
			[DispId(327), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			[DispId(327), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		[DispId(328)]
		bool DoubleBuffered
		{
            [DispId(328), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(TypeLibFuncFlags.FRestricted)]
			get;
            [DispId(328), TypeLibFunc(TypeLibFuncFlags.FRestricted), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [param: In]
			set;
		}

		/// <summary>
		/// AlignDisabled and VisibleDockClientCount are restricted and getter-only, so the
		/// control's layout state can be read but not set from this side.
		/// </summary>
		[DispId(329)]
		bool AlignDisabled
		{
			[TypeLibFunc(TypeLibFuncFlags.FRestricted), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(329)]
			get;
		}

		[DispId(330)]
		int VisibleDockClientCount
		{
			[DispId(330), TypeLibFunc(TypeLibFuncFlags.FRestricted), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}

		/// <summary>
		/// The methods from 331 to 338 are called directly rather than as properties; DispId 336 is
		/// unused.
		/// </summary>
		[DispId(331), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		int DrawTextBiDiModeFlagsReadingOnly();
		[DispId(332), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void InitiateAction();
		[DispId(333), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		bool IsRightToLeft();
		[DispId(334), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		bool UseRightToLeftReading();
		[DispId(335), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		bool UseRightToLeftScrollBar();
		[DispId(337), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void SetSubComponent([In] bool _isSubComponent);
		/// <summary>
		/// The managed string is marshaled to a BSTR for the duration of the call; the message text
		/// is handed to the component as a single argument.
		/// </summary>
		[DispId(338), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void ParseMessage([In, MarshalAs(UnmanagedType.BStr)] string _message);
		/// <summary>
		/// DispId -552 is the standard DISPID_ABOUTBOX.
		/// </summary>
		[DispId(-552), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void AboutBox();
	}

    /// <summary>
    /// Dispatch-only, so the component raises these events through IDispatch::Invoke by DispId
    /// rather than by vtable order; a sink must answer exactly to ids 1, 2, 3, 7, 8 and 9, with 4
    /// to 6 unused.
    /// </summary>
    [ComImport, Guid("6DE014B9-7C9E-422C-B71D-12F6A3A51142"), TypeLibType(TypeLibTypeFlags.FDispatchable), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	public interface IXGIS_GpsNmeaEvents
	{
		/// <summary>
		/// Every event passes translated by ref, so whatever the handler writes to it is copied
		/// back to the component when the call returns.
		/// </summary>
		[DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void OnPosition([In, Out] ref bool translated);
        /// <summary>
        /// NewWidth, newHeight and Resize are in/out, so a handler can adjust the proposed size:
        /// setting NewWidth from 300 to 200 sends 200 back to the component.
        /// </summary>
        [DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void OnCanResize([In, Out] ref bool translated, [In, Out] ref int NewWidth, [In, Out] ref int newHeight, [In, Out] ref bool Resize);
		[DispId(3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void OnClick([In, Out] ref bool translated);
		[DispId(7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void OnDblClick([In, Out] ref bool translated);
		[DispId(8), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void OnResize([In, Out] ref bool translated);
		/// <summary>
		/// Name is a by-ref BSTR, Items arrives as an IDispatch object that a handler has to
		/// late-bind to, and parsed is in-only, so changing parsed inside the handler is not seen
		/// by the component.
		/// </summary>
		[DispId(9), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnNmea([In, Out] ref bool translated, [In, MarshalAs(UnmanagedType.BStr)] ref string Name, [In, MarshalAs(UnmanagedType.IDispatch)] object Items, [In] bool parsed);
}

	/// <summary>
	/// Exposes only AttachDelphiObj and SetUp on top of IXBaseObject.
	/// </summary>
	[ComImport, TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable), Guid("C6475052-2837-48B6-AEA9-CC9F5C1267B6")]
	public interface IXGIS_GridArray : IXBaseObject
	{
		[TypeLibFunc(TypeLibFuncFlags.FRestricted), DispId(100000302), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void AttachDelphiObj([In] int _obj, [In] bool _own);
		/// <summary>
		/// Takes the row count first and the column count second, so SetUp(3, 5) sets up 3 rows and
		/// 5 columns; swapping the arguments transposes the grid.
		/// </summary>
		[DispId(301), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void SetUp([In] int _rows, [In] int _columns);
	}

	/// <summary>
	/// DispId 301 is unused here; the two operations below both take a path marshaled as a BSTR.
	/// </summary>
	[ComImport, Guid("D726A8BE-565E-406F-9955-3EF04AB6B2A9"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
	public interface IXGIS_ImportProject : IXBaseObject
	{
		[DispId(100000302), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(TypeLibFuncFlags.FRestricted)]
		void AttachDelphiObj([In] int _obj, [In] bool _own);
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(302)]
		void Import([In, MarshalAs(UnmanagedType.BStr)] string _path);
		/// <summary>
		/// Takes the same kind of path as Import and returns the component's bool answer for it,
		/// without importing anything through this call.
		/// </summary>
		[DispId(303), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		bool IsSupported([In, MarshalAs(UnmanagedType.BStr)] string _path);
	}
}
