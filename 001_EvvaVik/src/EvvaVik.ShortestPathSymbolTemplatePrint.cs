/*
 * Declares the COM interfaces through which managed code drives a native mapping component. The
 * routing interface loads a vector layer, takes start and stop points, and exposes results,
 * per-index cost factors and a total cost. A link interface carries per-segment values, and an
 * events interface lets managed handlers adjust costs and kinds during a search. Five symbol
 * interfaces share one shape, and a symbol list and a print template follow. Every member is
 * marked InternalCall, so it has no managed body and each call goes through COM, either by vtable
 * slot or by DispId through IDispatch.
 */
namespace EvvaVik
{
	using System ;
	using System.Runtime.CompilerServices ;
	using System.Runtime.InteropServices ;

	/// <summary>
	/// ComImport with this Guid makes the runtime ask the native object for exactly this interface
	/// ID, so a wrong GUID makes the cast fail. InterfaceIsDual allows both vtable and IDispatch
	/// calls. The vtable slots follow the order of the members declared below, so reordering,
	/// inserting or removing members misroutes early-bound calls. TypeLibType 4160 is FDual plus
	/// FDispatchable.
	/// </summary>
	[ComImport]
	[InterfaceType( ComInterfaceType.InterfaceIsDual )]
	[Guid( "095B332D-6CDC-4D62-ABA1-DDDBB3C68D5D" )]
	[TypeLibType( ( short)4160 )]
	public interface IXGIS_ShortestPath : EvvaVik.IXBaseObject
	{
		/// <summary>
		/// The DispIds in the 100000300 range must match the native type library, because
		/// late-bound Invoke finds members by this number and not by name.
		/// </summary>
		[DispId( 100000301 )]
		int DelphiObj
		{
			// TypeLibFunc 64 is FHidden, which only hides the member from type-library browsers
			// and does not limit callers.
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 100000301 )]
			[TypeLibFunc((short)64)]
			get ;
		}
		[DispId( 100000302 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		[TypeLibFunc((short)64)]
		void AttachDelphiObj([In]int _obj, [In]bool _own ) ;
		/// <summary>
		/// The layer goes across as a COM interface pointer (UnmanagedType.Interface), not as a
		/// copy of its data.
		/// </summary>
		[DispId( 302 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		void LoadTheData([In] [ MarshalAs( UnmanagedType.Interface )] EvvaVik.IXGIS_LayerVector _layer ) ;
		[DispId( 303 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		void UpdateTheData() ;
		/// <summary>
		/// Each position takes a point interface and a double precision value. The meaning of the
		/// precision is decided on the native side.
		/// </summary>
		[DispId( 305 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		void StartPos([In] [ MarshalAs( UnmanagedType.Interface )] EvvaVik.XGIS_Point _ptg, [In] double _prec ) ;
		[DispId( 306 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		void StopPos([In] [ MarshalAs( UnmanagedType.Interface )] EvvaVik.XGIS_Point _ptg, [In] double _prec ) ;
		/// <summary>
		/// Strings cross as BSTR in both directions. The getter returns a new managed string, and
		/// the setter passes a BSTR the marshaller builds from the managed string.
		/// </summary>
		[DispId( 307 )]
		string RoadName
		{
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 307 )]
			[return: MarshalAs( UnmanagedType.BStr)]
			get ;
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 307 )]
			[param: In]
			[param: MarshalAs( UnmanagedType.BStr )]
			set ;
		}
		/// <summary>
		/// This value is typed as a string, so callers receive text and must parse it themselves if
		/// they need a number.
		/// </summary>
		[DispId( 308 )]
		string RoadLength
		{
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 308 )]
			[return: MarshalAs( UnmanagedType.BStr)]
			get ;
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 308 )]
			[param: In]
			[param: MarshalAs( UnmanagedType.BStr )]
			set ;
		}
		/// <summary>
		/// IndexerName stores this indexer under the name CostModifiers, so late-bound clients see
		/// a parameterized property with that name. C# code still uses it as obj[index]. The getter
		/// and setter share DispId 309, which makes them one property for IDispatch.
		/// </summary>
		[IndexerName("CostModifiers")]
		[DispId( 309 )]
		double this[ [In]int _index ]
		{
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 309 )]
			get ;
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 309 )]
			[param: In]
			set ;
		}
		/// <summary>
		/// This is a read-only interface pointer, and the managed side gets a runtime callable
		/// wrapper around it.
		/// </summary>
		[DispId( 310 )]
		EvvaVik.IXGIS_LayerVector Layer
		{
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 310 )]
			[return: MarshalAs( UnmanagedType.Interface)]
			get ;
		}
		[DispId( 311 )]
		int ItemsCount
		{
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 311 )]
			get ;
		}
		[DispId( 314 )]
		EvvaVik.XGIS_Extent Extent
		{
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 314 )]
			[return: MarshalAs( UnmanagedType.Interface)]
			get ;
		}
		[DispId( 315 )]
		int CompassBlock
		{
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 315 )]
			get ;
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 315 )]
			[param: In]
			set ;
		}
		/// <summary>
		/// This property is read-only and has no setter declared.
		/// </summary>
		[DispId( 316 )]
		double TotalCost
		{
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 316 )]
			get ;
		}
	}
	/// <summary>
	/// InterfaceIsIDispatch makes this a pure dispinterface, so the native side calls handlers only
	/// through Invoke by DispId 1 to 3. TypeLibType 4096 is FDispatchable without FDual, and no
	/// vtable layout is promised.
	/// </summary>
	[ComImport]
	[InterfaceType( ComInterfaceType.InterfaceIsIDispatch )]
	[Guid( "5A1B15E6-0621-46B1-8855-84397AAD364B" )]
	[TypeLibType( ( short)4096 )]
	public interface IXGIS_ShortestPathEvents
	{
		/// <summary>
		/// PreserveSig keeps the declared signature instead of turning a failure HRESULT into an
		/// exception. The translated flag is passed by reference, so whatever the handler writes is
		/// returned to the native caller.
		/// </summary>
		[PreserveSig]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		[DispId( 1 )]
		void OnPath([In] [ Out ] ref bool translated, [In] [ MarshalAs( UnmanagedType.IDispatch )] object Shape, [In] bool Reverse, [In] bool crossend ) ;
		/// <summary>
		/// Shape arrives as a plain IDispatch object, so handlers must cast or late-bind it. Both
		/// Cost and revCost are passed in and out, which lets a handler replace either value before
		/// the native code continues.
		/// </summary>
		[PreserveSig]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		[DispId( 2 )]
		void OnLinkCost([In] [ Out ] ref bool translated, [In] [ MarshalAs( UnmanagedType.IDispatch )] object Shape, [In] [ Out ]ref double Cost, [In] [ Out ]ref double revCost ) ;
		/// <summary>
		/// The kind value is passed in and out in the same way as the costs.
		/// </summary>
		[PreserveSig]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		[DispId( 3 )]
		void OnLinkType([In] [ Out ] ref bool translated, [In] [ MarshalAs( UnmanagedType.IDispatch )] object Shape, [In] [ Out ]ref int kind ) ;
	}
	/// <summary>
	/// This interface uses the same dual layout and hidden members as the routing interface, so
	/// declaration order again fixes the vtable slots.
	/// </summary>
	[ComImport]
	[InterfaceType( ComInterfaceType.InterfaceIsDual )]
	[Guid( "678551BE-4A47-4E13-BC45-51A9C6A396EC" )]
	[TypeLibType( ( short)4160 )]
	public interface IXGIS_ShortestPathLink : EvvaVik.IXBaseObject
	{
		[DispId( 100000301 )]
		int DelphiObj
		{
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 100000301 )]
			[TypeLibFunc((short)64)]
			get ;
		}
		[DispId( 100000302 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		[TypeLibFunc((short)64)]
		void AttachDelphiObj([In]int _obj, [In]bool _own ) ;
		/// <summary>
		/// Unlike the routing interface's Layer, this one has a setter, so a layer interface
		/// pointer can be assigned from managed code.
		/// </summary>
		[DispId( 301 )]
		EvvaVik.IXGIS_LayerVector Layer
		{
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 301 )]
			[return: MarshalAs( UnmanagedType.Interface)]
			get ;
			[DispId( 301 )]
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[param: In]
			[param: MarshalAs( UnmanagedType.Interface )]
			set ;
		}
		[DispId( 302 )]
		int Uid
		{
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 302 )]
			get ;
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 302 )]
			[param: In]
			set ;
		}
		[DispId( 303 )]
		string Name
		{
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 303 )]
			[return: MarshalAs( UnmanagedType.BStr)]
			get ;
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 303 )]
			[param: In]
			[param: MarshalAs( UnmanagedType.BStr )]
			set ;
		}
		[DispId( 304 )]
		double Course
		{
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 304 )]
			get ;
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 304 )]
			[param: In]
			set ;
		}
		[DispId( 305 )]
		int Compass
		{
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 305 )]
			get ;
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 305 )]
			[param: In]
			set ;
		}
		[DispId( 306 )]
		double Cost
		{
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 306 )]
			get ;
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 306 )]
			[param: In]
			set ;
		}
		[DispId( 308 )]
		double Length
		{
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 308 )]
			get ;
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 308 )]
			[param: In]
			set ;
		}
		/// <summary>
		/// This property is separate from Cost at DispId 306, so both values are stored and read
		/// independently.
		/// </summary>
		[DispId( 309 )]
		double CostModified
		{
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 309 )]
			get ;
			[MethodImplAttribute( MethodImplOptions.InternalCall )]
			[DispId( 309 )]
			[param: In]
			set ;
		}
	}
	/// <summary>
	/// The five symbol interfaces declare the same members with the same DispIds but have different
	/// GUIDs. A cast to one of them succeeds only if the native object answers that exact ID.
	/// Unlike the routing interfaces, they declare no DelphiObj property, so AttachDelphiObj takes
	/// the first custom vtable slot.
	/// </summary>
	[ComImport]
	[InterfaceType( ComInterfaceType.InterfaceIsDual )]
	[Guid( "B964F68A-CF1B-40CC-BF1D-358405D748D7" )]
	[TypeLibType( ( short)4160 )]
	public interface IXGIS_SymbolAbstract : EvvaVik.IXBaseObject
	{
		[DispId( 100000302 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		[TypeLibFunc((short)64)]
		void AttachDelphiObj([In]int _obj, [In]bool _own ) ;
		/// <summary>
		/// The path is passed as a BSTR. Create_ keeps its trailing underscore, and late-bound
		/// callers reach it by DispId 301.
		/// </summary>
		[DispId( 301 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		void Create_([In] [ MarshalAs( UnmanagedType.BStr )] string _path ) ;
		[DispId( 303 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		void Unprepare() ;
		[DispId( 304 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		void ClearCache() ;
		/// <summary>
		/// Draw takes two 32-bit integer coordinates, with no units or scaling applied on the
		/// managed side.
		/// </summary>
		[DispId( 305 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		void Draw([In] int _x, [In] int _y ) ;
	}
	[ComImport]
	[InterfaceType( ComInterfaceType.InterfaceIsDual )]
	[Guid( "22DCF492-4C0E-4110-BA4E-C038696012A9" )]
	[TypeLibType( ( short)4160 )]
	public interface IXGIS_SymbolCgm : EvvaVik.IXBaseObject
	{
		[DispId( 100000302 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		[TypeLibFunc((short)64)]
		void AttachDelphiObj([In]int _obj, [In]bool _own ) ;
		[DispId( 301 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		void Create_([In] [ MarshalAs( UnmanagedType.BStr )] string _path ) ;
		[DispId( 303 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		void Unprepare() ;
		[DispId( 304 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		void ClearCache() ;
		[DispId( 305 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		void Draw([In] int _x, [In] int _y ) ;
	}
	[ComImport]
	[InterfaceType( ComInterfaceType.InterfaceIsDual )]
	[Guid( "6D9E95E8-7BC2-4855-B91B-6D11302958C7" )]
	[TypeLibType( ( short)4160 )]
	public interface IXGIS_SymbolFont : EvvaVik.IXBaseObject
	{
		[DispId( 100000302 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		[TypeLibFunc((short)64)]
		void AttachDelphiObj([In]int _obj, [In]bool _own ) ;
		[DispId( 301 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		void Create_([In] [ MarshalAs( UnmanagedType.BStr )] string _path ) ;
		[DispId( 303 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		void Unprepare() ;
		[DispId( 304 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		void ClearCache() ;
		[DispId( 305 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		void Draw([In] int _x, [In] int _y ) ;
	}
	[ComImport]
	[InterfaceType( ComInterfaceType.InterfaceIsDual )]
	[Guid( "CD928C3C-C157-4CEF-9D1D-00634B863819" )]
	[TypeLibType( ( short)4160 )]
	public interface IXGIS_SymbolLine : EvvaVik.IXBaseObject
	{
		[DispId( 100000302 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		[TypeLibFunc((short)64)]
		void AttachDelphiObj([In]int _obj, [In]bool _own ) ;
		[DispId( 301 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		void Create_([In] [ MarshalAs( UnmanagedType.BStr )] string _path ) ;
		[DispId( 303 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		void Unprepare() ;
		[DispId( 304 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		void ClearCache() ;
		[DispId( 305 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		void Draw([In] int _x, [In] int _y ) ;
	}
	/// <summary>
	/// The list interface declares only Clear and ClearCache besides AttachDelphiObj. These sit at
	/// DispIds 302 and 303, not at the symbol interfaces' 303 and 304.
	/// </summary>
	[ComImport]
	[InterfaceType( ComInterfaceType.InterfaceIsDual )]
	[Guid( "18DE5688-522E-455E-BEE2-097B9D8294EF" )]
	[TypeLibType( ( short)4160 )]
	public interface IXGIS_SymbolList : EvvaVik.IXBaseObject
	{
		[DispId( 100000302 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		[TypeLibFunc((short)64)]
		void AttachDelphiObj([In]int _obj, [In]bool _own ) ;
		[DispId( 302 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		void Clear() ;
		[DispId( 303 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		void ClearCache() ;
	}
	[ComImport]
	[InterfaceType( ComInterfaceType.InterfaceIsDual )]
	[Guid( "272678E5-7897-4DE6-8163-F53BDC741EC2" )]
	[TypeLibType( ( short)4160 )]
	public interface IXGIS_SymbolPicture : EvvaVik.IXBaseObject
	{
		[DispId( 100000302 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		[TypeLibFunc((short)64)]
		void AttachDelphiObj([In]int _obj, [In]bool _own ) ;
		[DispId( 301 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		void Create_([In] [ MarshalAs( UnmanagedType.BStr )] string _path ) ;
		[DispId( 303 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		void Unprepare() ;
		[DispId( 304 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		void ClearCache() ;
		[DispId( 305 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		void Draw([In] int _x, [In] int _y ) ;
	}
	[ComImport]
	[InterfaceType( ComInterfaceType.InterfaceIsDual )]
	[Guid( "D9268A08-CD22-438D-8CFF-3F533062B294" )]
	[TypeLibType( ( short)4160 )]
	public interface IXGIS_TemplatePrint : EvvaVik.IXBaseObject
	{
		[DispId( 100000302 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		[TypeLibFunc((short)64)]
		void AttachDelphiObj([In]int _obj, [In]bool _own ) ;
		[DispId( 302 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		void Reset() ;
		/// <summary>
		/// The size comes back as an interface pointer to a point object, not as a value struct.
		/// </summary>
		[DispId( 303 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		[return: MarshalAs( UnmanagedType.Interface )]
		EvvaVik.XPoint PDFPageSize() ;
		/// <summary>
		/// C# cannot declare named indexed properties, so each one is split into SpecialName
		/// get_/set_ methods that share a DispId. Managed callers invoke them as methods, for
		/// example get_Text(0), while late-bound clients see a single indexed property.
		/// </summary>
		[DispId( 306 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		[SpecialName]
		[return: MarshalAs( UnmanagedType.Interface)]
		EvvaVik.XGIS_Extent get_GIS_ViewerExtent([In]int _index ) ;
		/// <summary>
		/// The setter takes the index first and the value last, which matches how IDispatch passes
		/// arguments to an indexed property put.
		/// </summary>
		[DispId( 306 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		[SpecialName]
		void set_GIS_ViewerExtent([In]int _index, [In] [ MarshalAs( UnmanagedType.Interface )] EvvaVik.XGIS_Extent _value ) ;
		[DispId( 307 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		[SpecialName]
		double get_GIS_ViewerScale([In]int _index ) ;
		[DispId( 307 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		[SpecialName]
		void set_GIS_ViewerScale([In]int _index, [In]double _value ) ;
		/// <summary>
		/// The text index is passed straight through, with no range check on the managed side.
		/// </summary>
		[DispId( 310 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		[SpecialName]
		[return: MarshalAs( UnmanagedType.BStr)]
		string get_Text([In]int _index ) ;
		[DispId( 310 )]
		[MethodImplAttribute( MethodImplOptions.InternalCall )]
		[SpecialName]
		void set_Text([In]int _index, [In] [ MarshalAs( UnmanagedType.BStr )] string _value ) ;
	}
}
