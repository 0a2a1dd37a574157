#pragma warning disable 108

namespace EvvaVik
{
	/// <summary>
	/// The type-library flags 4160 are 0x1000 plus 0x40, that is TypeLibTypeFlags.FDispatchable and
	/// FDual. They mark the interface as callable both through IDispatch and through its vtable,
	/// which are the two call paths that the DispIds and the member order serve.
	/// </summary>
	[global::System.Runtime.InteropServices.TypeLibTypeAttribute((short)4160)]
	[global::System.Runtime.InteropServices.ComImportAttribute()]
	[global::System.Runtime.InteropServices.GuidAttribute("80F5FF39-0FC0-4ED6-BFD2-4CA970C2AE50")]
	public interface IXGIS_LayerDEM : IXBaseObject
	{
		/// <summary>
		/// A read-only 32-bit integer whose DispId lies in a separate high range, apart from the
		/// 290–415 numbers used by the rest of the interface. The getter's TypeLibFunc flag 0x40 is
		/// FHidden, which hides it from type-library browsers but still lets code call it.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(100000301)]
		int DelphiObj
		{
			[global::System.Runtime.InteropServices.TypeLibFuncAttribute((short)0x40)]
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(100000301)]
			get;
		}
		
		/// <summary>
		/// Hidden with flag 0x40 like DelphiObj and numbered in the same high range. Both arguments
		/// are input-only and the return type is void, so nothing is copied back to the caller. A
		/// failing HRESULT surfaces as an exception.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(100000302)]
		[global::System.Runtime.InteropServices.TypeLibFuncAttribute((short)0x40)]
		void AttachDelphiObj([global::System.Runtime.InteropServices.InAttribute()] int _obj, [global::System.Runtime.InteropServices.InAttribute()] bool _own);
		
		/// <summary>
		/// The getter and setter share DispId 301, and IDispatch tells them apart by invoke kind
		/// (property get or property put), so one number serves both accessors. Every read-write
		/// property below follows the same pattern.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(301)]
		string Path
		{
			// The value comes back as a BSTR, which the marshaler converts to a managed string. A
			// null BSTR from the native side arrives as null, so callers should not assume a
			// non-null result.
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(301)]
			[return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			get;
			// The string goes out as a BSTR. Passing null sends a null BSTR, and whether that is
			// accepted is up to the native object.
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(301)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			[param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			set;
		}
		
		/// <summary>
		/// Marshaled as a BSTR in both directions, like Path, under its own DispId 302.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(302)]
		string Name
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(302)]
			[return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(302)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			[param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			set;
		}
		
		/// <summary>
		/// Without a MarshalAs attribute, bool on a COM interface marshals as VARIANT_BOOL, with
		/// true as -1 and false as 0. The runtime converts it to and from System.Boolean, and every
		/// bool property and return value in this interface is handled the same way.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(303)]
		bool StoreParamsInProject
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(303)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(303)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			set;
		}
		
		/// <summary>
		/// A plain 32-bit int that crosses unchanged, so no marshaling conversion happens in either
		/// direction.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(304)]
		int Tag
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(304)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(304)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			set;
		}
		
		/// <summary>
		/// Methods without PreserveSig have their HRESULT checked by the runtime, and a failure
		/// code is thrown as an exception (COMException or a mapped type) rather than returned.
		/// This holds for every method in this interface.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(305)]
		void Paint();
		
		/// <summary>
		/// Unlike Paint, this returns a bool that the runtime takes from the native call's
		/// out-value after the HRESULT succeeds. A false result is an ordinary value, not an
		/// exception.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(306)]
		bool Draw();
		
		/// <summary>
		/// A parameterless void call under DispId 307. It is routed the same way as Paint.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(307)]
		void DrawEditingPoints();
		
		/// <summary>
		/// PaintLabel and PaintChart have the same shape as Paint, and DrawLabel and DrawChart the
		/// same shape as Draw. Each pair differs only in whether a bool comes back.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(308)]
		void PaintLabel();
		
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(309)]
		void PaintChart();
		
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(310)]
		bool DrawLabel();
		
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(311)]
		bool DrawChart();
		
		/// <summary>
		/// Takes no arguments and returns nothing. Any effect is visible only through later reads
		/// of this interface's properties.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(312)]
		void RevertAll();
		
		/// <summary>
		/// No setter is declared, so this value can only be read through this interface.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(313)]
		bool IsLocked
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(313)]
			get;
		}
		
		/// <summary>
		/// System.DateTime crosses COM as an OLE Automation DATE, a double day count, and is
		/// converted as DateTime.FromOADate would. The result therefore has
		/// DateTimeKind.Unspecified and at most millisecond-level precision.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(314)]
		global::System.DateTime Age
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(314)]
			get;
		}
		
		/// <summary>
		/// An enum crosses as its underlying integer. A native value that matches none of the
		/// declared members still arrives, as an unnamed enum value, so a switch over it needs a
		/// default branch.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(315)]
		global::EvvaVik.XGIS_LayerSubType SubType
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(315)]
			get;
		}
		
		/// <summary>
		/// Marshaled as a COM interface pointer both ways. The getter returns a wrapper around
		/// whatever object the native side hands back, and the setter passes the given object's
		/// interface pointer in.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(318)]
		global::EvvaVik.XGIS_Extent Extent
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(318)]
			[return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(318)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			[param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
			set;
		}
		
		/// <summary>
		/// Same shape as Extent, read-write and marshaled as an interface pointer, under DispId
		/// 319.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(319)]
		global::EvvaVik.XGIS_Extent ProjectedExtent
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(319)]
			[return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(319)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			[param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
			set;
		}
		
		/// <summary>
		/// Get-only and marshaled as an interface pointer. Callers receive a wrapper for the native
		/// object and cannot assign a replacement through this interface.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(320)]
		global::EvvaVik.XGIS_Units Units
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(320)]
			[return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		
		/// <summary>
		/// A read-write bool that is marshaled as VARIANT_BOOL like the other bool properties.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(321)]
		bool Active
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(321)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(321)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			set;
		}
		
		[global::System.Runtime.InteropServices.DispIdAttribute(322)]
		bool Collapsed
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(322)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(322)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			set;
		}
		
		/// <summary>
		/// Get-only, so the value can be read but not changed through this interface.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(323)]
		bool DirectMode
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(323)]
			get;
		}
		
		/// <summary>
		/// A read-write int. ZOrderEx and the Move and MoveEx methods further down take or return
		/// ints of the same width.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(324)]
		int ZOrder
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(324)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(324)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			set;
		}
		
		/// <summary>
		/// UseFileParams and UseConfig are independent read-write bools with consecutive DispIds
		/// 325 and 326.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(325)]
		bool UseFileParams
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(325)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(325)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			set;
		}
		
		[global::System.Runtime.InteropServices.DispIdAttribute(326)]
		bool UseConfig
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(326)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(326)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			set;
		}
		
		/// <summary>
		/// Marshaled as a BSTR in both directions, with the same null handling described for Path.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(327)]
		string ConfigName
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(327)]
			[return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(327)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			[param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			set;
		}
		
		/// <summary>
		/// IncrementalPaint and CachedPaint are read-write bools. Nothing in this interface couples
		/// them to each other.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(328)]
		bool IncrementalPaint
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(328)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(328)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			set;
		}
		
		[global::System.Runtime.InteropServices.DispIdAttribute(329)]
		bool CachedPaint
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(329)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(329)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			set;
		}
		
		/// <summary>
		/// An enum property with both accessors. Out-of-range integers pass through unchecked in
		/// both directions, as with SubType.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(330)]
		global::EvvaVik.XGIS_LayerDormantMode DormantMode
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(330)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(330)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			set;
		}
		
		/// <summary>
		/// CodePage and OutCodePage are read-write ints, while CharSet after them is get-only.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(331)]
		int CodePage
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(331)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(331)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			set;
		}
		
		[global::System.Runtime.InteropServices.DispIdAttribute(332)]
		int OutCodePage
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(332)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(332)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			set;
		}
		
		/// <summary>
		/// Get-only, so unlike the two code-page properties above it cannot be assigned through
		/// this interface.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(333)]
		int CharSet
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(333)]
			get;
		}
		
		/// <summary>
		/// Takes one input-only int, so a negative or zero argument is sent to the native side
		/// unchanged.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(334)]
		void Move([global::System.Runtime.InteropServices.InAttribute()] int _step);
		
		/// <summary>
		/// ReadConfig, RereadConfig and WriteConfig take no arguments, and any data they use has to
		/// be reached through the object's own state.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(335)]
		void ReadConfig();
		
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(336)]
		void RereadConfig();
		
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(337)]
		void WriteConfig();
		
		/// <summary>
		/// SaveAll and SaveData are void calls, and MustSave after them is the only one of the
		/// three that returns a value.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(338)]
		void SaveAll();
		
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(339)]
		void SaveData();
		
		/// <summary>
		/// Returns a bool marshaled from VARIANT_BOOL. A failure HRESULT throws instead of
		/// producing false.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(340)]
		bool MustSave();
		
		/// <summary>
		/// RecalcExtent and RecalcProjectedExtent return nothing. Callers read the results back
		/// through the Extent and ProjectedExtent properties.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(341)]
		void RecalcExtent();
		
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(342)]
		void RecalcProjectedExtent();
		
		/// <summary>
		/// Lock and Unlock are separate calls with their own vtable slots and DispIds, and nothing
		/// in this interface pairs them. A caller that needs them to balance can wrap the work in
		/// try/finally so that an exception between the two does not skip Unlock.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(343)]
		void Lock();
		
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(344)]
		void Unlock();
		
		/// <summary>
		/// The point goes in as an input-only interface pointer, so the result comes back only
		/// through the return value and the reference the caller passed is never replaced.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(345)]
		[return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
		global::EvvaVik.XGIS_Point Project([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::EvvaVik.XGIS_Point _ptg);
		
		/// <summary>
		/// The same shape as Project, but for the 3D point type, with both argument and return
		/// value marshaled as interface pointers.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(346)]
		[return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
		global::EvvaVik.XGIS_Point3D Project3D([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::EvvaVik.XGIS_Point3D _ptg);
		
		/// <summary>
		/// Unproject and Unproject3D have the same signatures as Project and Project3D, with their
		/// own DispIds 347 and 348.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(347)]
		[return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
		global::EvvaVik.XGIS_Point Unproject([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::EvvaVik.XGIS_Point _ptg);
		
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(348)]
		[return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
		global::EvvaVik.XGIS_Point3D Unproject3D([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::EvvaVik.XGIS_Point3D _ptg);
		
		/// <summary>
		/// Alive and Dormant take no arguments. DormantMode above is the only member here whose
		/// type is named after the latter.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(349)]
		void Alive();
		
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(350)]
		void Dormant();
		
		/// <summary>
		/// Caption is a read-write BSTR property. Its DispId of 354 skips 351 to 353, and the gap
		/// must not be filled by renumbering, because late-bound callers depend on these exact
		/// numbers.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(354)]
		string Caption
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(354)]
			[return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(354)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			[param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			set;
		}
		
		/// <summary>
		/// Transparency and Addition are plain read-write ints that cross unchanged.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(355)]
		int Transparency
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(355)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(355)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			set;
		}
		
		[global::System.Runtime.InteropServices.DispIdAttribute(356)]
		int Addition
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(356)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(356)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			set;
		}
		
		/// <summary>
		/// A parameterless void call. Its outcome can be checked only through an exception or by
		/// reading IsOpened afterwards.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(357)]
		void Open();
		
		[global::System.Runtime.InteropServices.DispIdAttribute(358)]
		string Comments
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(358)]
			[return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(358)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			[param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			set;
		}
		
		/// <summary>
		/// Get-only BSTR. A null BSTR from the native side arrives as a null string.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(359)]
		string FileInfo
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(359)]
			[return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			get;
		}
		
		/// <summary>
		/// A read-write bool marshaled as VARIANT_BOOL.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(360)]
		bool HideFromLegend
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(360)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(360)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			set;
		}
		
		/// <summary>
		/// Get-only, so the value cannot be set through this interface.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(361)]
		bool IsOpened
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(361)]
			get;
		}
		
		/// <summary>
		/// Typed as object and marshaled as a bare IUnknown. Setting it passes the object's
		/// IUnknown pointer, and the getter returns whatever object the runtime produces for the
		/// pointer it gets back, which callers must cast themselves.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(362)]
		object TagReference
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(362)]
			[return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.IUnknown)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(362)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			[param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.IUnknown)]
			set;
		}
		
		/// <summary>
		/// Get-only and marshaled as an interface pointer, the same as Units.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(363)]
		global::EvvaVik.XGIS_Units VerticalUnits
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(363)]
			[return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
			get;
		}
		
		/// <summary>
		/// A read-write bool under DispId 364.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(364)]
		bool LabelsOnTop
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(364)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(364)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			set;
		}
		
		/// <summary>
		/// Same type and accessors as ZOrder but a separate DispId, 365, and a separate vtable
		/// slot.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(365)]
		int ZOrderEx
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(365)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(365)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			set;
		}
		
		/// <summary>
		/// Same signature as Move but under DispId 366. It is the last member numbered in the 300
		/// range.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(366)]
		void MoveEx([global::System.Runtime.InteropServices.InAttribute()] int _step);
		
		/// <summary>
		/// DispIds jump from 366 to 401 here. The numbers are fixed by the type library rather than
		/// assigned in sequence, so a new member cannot be given the next free value by guessing.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(401)]
		int BitWidth
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(401)]
			get;
		}
		
		[global::System.Runtime.InteropServices.DispIdAttribute(402)]
		int BitHeight
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(402)]
			get;
		}
		
		/// <summary>
		/// CellWidth and CellHeight are get-only ints, like BitWidth and BitHeight above.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(403)]
		int CellWidth
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(403)]
			get;
		}
		
		[global::System.Runtime.InteropServices.DispIdAttribute(404)]
		int CellHeight
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(404)]
			get;
		}
		
		/// <summary>
		/// Get-only, while CurrentPage after it has both accessors.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(405)]
		int PagesCount
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(405)]
			get;
		}
		
		/// <summary>
		/// A read-write int sent to the native side as given, so the managed side does not check
		/// the value against PagesCount.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(406)]
		int CurrentPage
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(406)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(406)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			set;
		}
		
		/// <summary>
		/// All three trailing arguments are ref with In and Out, so they must be definitely
		/// assigned before the call and are copied back afterwards. The triple is marshaled as an
		/// interface pointer and may be replaced. The object argument travels as a VARIANT, so its
		/// in-value and out-value can differ in type. The bool travels as VARIANT_BOOL. The point
		/// itself is input-only.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(407)]
		bool Locate([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::EvvaVik.XGIS_Point _ptg, [global::System.Runtime.InteropServices.InAttribute(), global::System.Runtime.InteropServices.OutAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] ref global::EvvaVik.XRGBTriple _rgbMapped, [global::System.Runtime.InteropServices.InAttribute(), global::System.Runtime.InteropServices.OutAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _nativesVals, [global::System.Runtime.InteropServices.InAttribute(), global::System.Runtime.InteropServices.OutAttribute()] ref bool _transparency);
		
		/// <summary>
		/// Marshaled as a BSTR in both directions, the same as Path.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(408)]
		string PathTab
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(408)]
			[return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(408)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			[param: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
			set;
		}
		
		/// <summary>
		/// MinHeight and MaxHeight are doubles that cross with no conversion. Nothing in this
		/// interface checks that MinHeight stays below MaxHeight.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(409)]
		double MinHeight
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(409)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(409)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			set;
		}
		
		[global::System.Runtime.InteropServices.DispIdAttribute(410)]
		double MaxHeight
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(410)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(410)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			set;
		}
		
		/// <summary>
		/// Read-write here, while IsNativeGridImage further down is get-only.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(411)]
		bool IsGridImage
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(411)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(411)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			set;
		}
		
		/// <summary>
		/// Both object arguments are in/out VARIANTs that are copied back, so the caller sees
		/// whatever the native side writes into them. The extent is input-only. The optional zoom
		/// defaults to 0.0, which a compiler inserts when the argument is omitted. The result is
		/// returned as a double.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(412)]
		double CountPixels([global::System.Runtime.InteropServices.InAttribute(), global::System.Runtime.InteropServices.OutAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _ntvsValsStart, [global::System.Runtime.InteropServices.InAttribute(), global::System.Runtime.InteropServices.OutAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _ntvsValsStop, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::EvvaVik.XGIS_Extent _extent, [global::System.Runtime.InteropServices.InAttribute(), global::System.Runtime.InteropServices.OptionalAttribute(), global::System.Runtime.InteropServices.DefaultParameterValueAttribute((double)(double)(double)(double)0.0)] double _zoom);
		
		/// <summary>
		/// Both arguments are input-only interface pointers, so the grid reference itself is never
		/// replaced. The native side can still act on the grid object through its own interface
		/// during the call. The bool result is separate from any exception thrown for a failing
		/// HRESULT.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.InteropServices.DispIdAttribute(413)]
		bool GetGrid([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::EvvaVik.XGIS_Extent _extent, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::EvvaVik.XGIS_GridArray _grid);
		
		/// <summary>
		/// The picture is ref with In and Out, so the caller's variable may point to a different
		/// object after the call. A null passed in is sent as a null interface pointer.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(414)]
		bool GetBitmap([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::EvvaVik.XGIS_Extent _extent, [global::System.Runtime.InteropServices.InAttribute(), global::System.Runtime.InteropServices.OutAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] ref stdole.StdPicture _bmp);
		
		/// <summary>
		/// The layer and extent go in as interface pointers. Width and height are optional with a
		/// default of 0 and are sent as given, so a caller omitting them passes 0 for both.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[global::System.Runtime.InteropServices.DispIdAttribute(415)]
		void ImportLayer([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::EvvaVik.IXGIS_LayerPixel _layer, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::EvvaVik.XGIS_Extent _extent, [global::System.Runtime.InteropServices.InAttribute(), global::System.Runtime.InteropServices.OptionalAttribute(), global::System.Runtime.InteropServices.DefaultParameterValueAttribute((int)(int)(int)(int)0)] int _width, [global::System.Runtime.InteropServices.InAttribute(), global::System.Runtime.InteropServices.OptionalAttribute(), global::System.Runtime.InteropServices.DefaultParameterValueAttribute((int)(int)(int)(int)0)] int _height);
		
		/// <summary>
		/// This member and all of those after it carry DispIds 290 to 297, lower than everything
		/// above, yet they are declared last. Vtable slots follow declaration order, so these
		/// members must stay at the end even though sorting by DispId would move them up.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(290)]
		int BandsCount
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(290)]
			get;
		}
		
		/// <summary>
		/// A single-precision float, unlike the double MinHeight and MaxHeight. A double assigned
		/// here is narrowed first, so 0.1 becomes 0.100000001490116 once it is read back as a
		/// double, and exact comparisons against double values can miss.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(291)]
		float NoDataValue
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(291)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(291)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			set;
		}
		
		/// <summary>
		/// A get-only bool, distinct from the read-write IsGridImage under DispId 411.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(292)]
		bool IsNativeGridImage
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(292)]
			get;
		}
		
		/// <summary>
		/// GridBand, RedBand, GreenBand and BlueBand are read-write ints sent to the native side as
		/// given. The managed side performs no check against BandsCount.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(293)]
		int GridBand
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(293)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(293)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			set;
		}
		
		[global::System.Runtime.InteropServices.DispIdAttribute(294)]
		int RedBand
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(294)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(294)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			set;
		}
		
		[global::System.Runtime.InteropServices.DispIdAttribute(295)]
		int GreenBand
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(295)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(295)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			set;
		}
		
		[global::System.Runtime.InteropServices.DispIdAttribute(296)]
		int BlueBand
		{
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(296)]
			get;
			[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(296)]
			[param: global::System.Runtime.InteropServices.InAttribute()]
			set;
		}
		
		/// <summary>
		/// Same signature as ImportLayer, with a pixel layer and an extent as interface pointers
		/// plus optional width and height defaulting to 0. It sits last in declaration order, so it
		/// occupies the final vtable slot.
		/// </summary>
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispIdAttribute(297)]
		void ExportLayer([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::EvvaVik.IXGIS_LayerPixel _layer, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::EvvaVik.XGIS_Extent _extent, [global::System.Runtime.InteropServices.InAttribute(), global::System.Runtime.InteropServices.OptionalAttribute(), global::System.Runtime.InteropServices.DefaultParameterValueAttribute((int)(int)(int)(int)0)] int _width, [global::System.Runtime.InteropServices.InAttribute(), global::System.Runtime.InteropServices.OptionalAttribute(), global::System.Runtime.InteropServices.DefaultParameterValueAttribute((int)(int)(int)(int)0)] int _height);
	}
}
