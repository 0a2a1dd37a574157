#pragma warning disable 1591

namespace EvvaVik
{

	/// <summary>
	/// Casting a COM object to this interface sends a QueryInterface for the Guid below, so a
	/// mismatched Guid shows up only at run time as an InvalidCastException. There is no
	/// InterfaceType attribute, so the runtime treats the interface as dual and assigns call slots
	/// in declaration order. Inserting, removing or reordering members therefore shifts every later
	/// slot away from the native layout, whatever the DispIds say.
	/// </summary>
	[System.Runtime.InteropServices.ComImport]
	[System.Runtime.InteropServices.TypeLibType((System.Int16)4160)]
	[System.Runtime.InteropServices.Guid("A2AC57DE-F138-49AA-8A44-4347B6F6CE23")]
	public interface IXGIS_LayerPixelStoreDbx2 : IXBaseObject
	{
		/// <summary>
		/// Read-only 32-bit integer, the first member in slot order. Its DispId is outside the 3xx,
		/// 4xx and 29x ranges the other members use, so late-bound IDispatch callers must ask for
		/// 100000301 exactly.
		/// </summary>
		[System.Runtime.InteropServices.DispId(100000301)]
		int DelphiObj
		{
			// The accessor repeats the property's DispId. If the two IDs differ, late-bound
			// callers and early-bound callers reach different members.
			[System.Runtime.InteropServices.DispId(100000301)]
			[System.Runtime.InteropServices.TypeLibFunc((System.Int16)64)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}

		/// <summary>
		/// Both arguments are In-only and passed by value, so the native side cannot write back
		/// into the caller's variables. Because PreserveSig is absent, a failing HRESULT from the
		/// native call is raised as an exception instead of being returned.
		/// </summary>
		[System.Runtime.InteropServices.DispId(100000302)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[System.Runtime.InteropServices.TypeLibFunc((System.Int16)64)]
		void AttachDelphiObj([System.Runtime.InteropServices.In] System.Int32 _obj, [System.Runtime.InteropServices.In] System.Boolean _own);

		/// <summary>
		/// Read-write string. Both accessors marshal it as BSTR, so the native side receives a
		/// length-prefixed wide string, and the getter hands back a new managed string built from
		/// the returned BSTR.
		/// </summary>
		[System.Runtime.InteropServices.DispId(301)]
		string Path
		{
			[System.Runtime.InteropServices.DispId(301)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			// The setter's param attribute must mirror the getter's return attribute. Changing
			// only one of them would make the two directions of the property use different string
			// encodings.
			[System.Runtime.InteropServices.DispId(301)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] set;
		}

		/// <summary>
		/// Same BSTR read-write pattern as Path, under DispId 302.
		/// </summary>
		[System.Runtime.InteropServices.DispId(302)]
		string Name
		{
			[System.Runtime.InteropServices.DispId(302)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(302)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] set;
		}

		/// <summary>
		/// A bool on a COM interface method with no MarshalAs is passed as VARIANT_BOOL, so the
		/// native side sees true as -1 and false as 0, not as 1 and 0.
		/// </summary>
		[System.Runtime.InteropServices.DispId(303)]
		bool StoreParamsInProject
		{
			[System.Runtime.InteropServices.DispId(303)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(303)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In] set;
		}

		/// <summary>
		/// Read-write 32-bit integer. Nothing on the managed side limits the values it accepts.
		/// </summary>
		[System.Runtime.InteropServices.DispId(304)]
		int Tag
		{
			[System.Runtime.InteropServices.DispId(304)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(304)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In] set;
		}

		/// <summary>
		/// Takes no arguments and returns nothing. Its only observable outcome on the managed side
		/// is an exception when the native call returns a failing HRESULT.
		/// </summary>
		[System.Runtime.InteropServices.DispId(305)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Paint();

		/// <summary>
		/// The bool result is the native [out, retval] value, converted from VARIANT_BOOL. A
		/// failing HRESULT throws instead of producing false.
		/// </summary>
		[System.Runtime.InteropServices.DispId(306)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		bool Draw();

		/// <summary>
		/// Void, parameterless call like Paint. It sits in slot order between Draw and PaintLabel.
		/// </summary>
		[System.Runtime.InteropServices.DispId(307)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void DrawEditingPoints();

		/// <summary>
		/// The Paint/Draw members come in pairs: PaintLabel and PaintChart return nothing, while
		/// DrawLabel and DrawChart return a bool.
		/// </summary>
		[System.Runtime.InteropServices.DispId(308)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void PaintLabel();

		[System.Runtime.InteropServices.DispId(309)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void PaintChart();

		[System.Runtime.InteropServices.DispId(310)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		bool DrawLabel();

		[System.Runtime.InteropServices.DispId(311)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		bool DrawChart();

		/// <summary>
		/// Parameterless void call. Success or failure is reported only through the
		/// HRESULT-to-exception conversion.
		/// </summary>
		[System.Runtime.InteropServices.DispId(312)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void RevertAll();

		/// <summary>
		/// Read-only bool with no setter here. Assigning to it is a compile-time error, not a
		/// run-time failure.
		/// </summary>
		[System.Runtime.InteropServices.DispId(313)]
		bool IsLocked
		{
			[System.Runtime.InteropServices.DispId(313)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}

		/// <summary>
		/// A DateTime with no MarshalAs crosses COM as an OLE Automation DATE: a double counting
		/// days, with the time of day in the fractional part.
		/// </summary>
		[System.Runtime.InteropServices.DispId(314)]
		System.DateTime Age
		{
			[System.Runtime.InteropServices.DispId(314)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}

		/// <summary>
		/// A read-only enum value, carried across the boundary as its underlying integer. A native
		/// value with no matching named member still arrives as that raw number, cast to
		/// XGIS_LayerSubType.
		/// </summary>
		[System.Runtime.InteropServices.DispId(315)]
		XGIS_LayerSubType SubType
		{
			[System.Runtime.InteropServices.DispId(315)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}

		/// <summary>
		/// Read-write property that carries an interface pointer both ways. Reading it gives a
		/// wrapper for whatever object the native side returns, and writing it passes the caller's
		/// object reference.
		/// </summary>
		[System.Runtime.InteropServices.DispId(318)]
		XGIS_Extent Extent
		{
			[System.Runtime.InteropServices.DispId(318)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(318)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] set;
		}

		/// <summary>
		/// Same interface-typed read-write pattern as Extent, under DispId 319. DispIds 316 and 317
		/// do not appear anywhere in this declaration.
		/// </summary>
		[System.Runtime.InteropServices.DispId(319)]
		XGIS_Extent ProjectedExtent
		{
			[System.Runtime.InteropServices.DispId(319)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(319)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] set;
		}

		/// <summary>
		/// Read-only and interface-typed, so callers get a wrapper object and cannot replace the
		/// value through this property.
		/// </summary>
		[System.Runtime.InteropServices.DispId(320)]
		XGIS_Units Units
		{
			[System.Runtime.InteropServices.DispId(320)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}

		/// <summary>
		/// Read-write flag marshaled as VARIANT_BOOL, like the other bool properties declared here.
		/// </summary>
		[System.Runtime.InteropServices.DispId(321)]
		bool Active
		{
			[System.Runtime.InteropServices.DispId(321)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(321)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In] set;
		}

		[System.Runtime.InteropServices.DispId(322)]
		bool Collapsed
		{
			[System.Runtime.InteropServices.DispId(322)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(322)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In] set;
		}

		/// <summary>
		/// Read-only flag. It has a getter but no setter, unlike the neighbouring Collapsed and
		/// ZOrder.
		/// </summary>
		[System.Runtime.InteropServices.DispId(323)]
		bool DirectMode
		{
			[System.Runtime.InteropServices.DispId(323)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}

		/// <summary>
		/// Read-write 32-bit integer. ZOrderEx under DispId 365 is a separate member with its own
		/// slot, so writing one goes through a different native entry than writing the other.
		/// </summary>
		[System.Runtime.InteropServices.DispId(324)]
		int ZOrder
		{
			[System.Runtime.InteropServices.DispId(324)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(324)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In] set;
		}

		[System.Runtime.InteropServices.DispId(325)]
		bool UseFileParams
		{
			[System.Runtime.InteropServices.DispId(325)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(325)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In] set;
		}

		[System.Runtime.InteropServices.DispId(326)]
		bool UseConfig
		{
			[System.Runtime.InteropServices.DispId(326)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(326)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In] set;
		}

		/// <summary>
		/// BSTR read-write string, declared next to the UseConfig flag and the ReadConfig,
		/// RereadConfig and WriteConfig calls.
		/// </summary>
		[System.Runtime.InteropServices.DispId(327)]
		string ConfigName
		{
			[System.Runtime.InteropServices.DispId(327)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(327)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] set;
		}

		[System.Runtime.InteropServices.DispId(328)]
		bool IncrementalPaint
		{
			[System.Runtime.InteropServices.DispId(328)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(328)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In] set;
		}

		[System.Runtime.InteropServices.DispId(329)]
		bool CachedPaint
		{
			[System.Runtime.InteropServices.DispId(329)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(329)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In] set;
		}

		/// <summary>
		/// Read-write enum, passed as its underlying integer in both directions.
		/// </summary>
		[System.Runtime.InteropServices.DispId(330)]
		XGIS_LayerDormantMode DormantMode
		{
			[System.Runtime.InteropServices.DispId(330)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(330)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In] set;
		}

		/// <summary>
		/// CodePage and OutCodePage are two independent read-write integers. CharSet, declared
		/// next, is read-only.
		/// </summary>
		[System.Runtime.InteropServices.DispId(331)]
		int CodePage
		{
			[System.Runtime.InteropServices.DispId(331)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(331)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In] set;
		}

		[System.Runtime.InteropServices.DispId(332)]
		int OutCodePage
		{
			[System.Runtime.InteropServices.DispId(332)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(332)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In] set;
		}

		[System.Runtime.InteropServices.DispId(333)]
		int CharSet
		{
			[System.Runtime.InteropServices.DispId(333)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}

		/// <summary>
		/// The step is In-only and passed by value. The managed declaration puts no limit on its
		/// sign or range, so any Int32 reaches the native side unchanged.
		/// </summary>
		[System.Runtime.InteropServices.DispId(334)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Move([System.Runtime.InteropServices.In] System.Int32 _step);

		/// <summary>
		/// ReadConfig, RereadConfig and WriteConfig are parameterless void calls with consecutive
		/// DispIds 335–337, and each reports failure only through an exception.
		/// </summary>
		[System.Runtime.InteropServices.DispId(335)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void ReadConfig();

		[System.Runtime.InteropServices.DispId(336)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void RereadConfig();

		[System.Runtime.InteropServices.DispId(337)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void WriteConfig();

		/// <summary>
		/// SaveAll and SaveData take nothing and return nothing. MustSave, two slots later, returns
		/// a VARIANT_BOOL as a bool.
		/// </summary>
		[System.Runtime.InteropServices.DispId(338)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void SaveAll();

		[System.Runtime.InteropServices.DispId(339)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void SaveData();

		[System.Runtime.InteropServices.DispId(340)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		bool MustSave();

		/// <summary>
		/// RecalcExtent and RecalcProjectedExtent are separate parameterless calls with their own
		/// slots, matching the separate Extent and ProjectedExtent properties.
		/// </summary>
		[System.Runtime.InteropServices.DispId(341)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void RecalcExtent();

		[System.Runtime.InteropServices.DispId(342)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void RecalcProjectedExtent();

		/// <summary>
		/// Lock and Unlock are separate void calls, and the read-only IsLocked property exposes the
		/// matching state. The interface itself does not enforce how calls to them are paired.
		/// </summary>
		[System.Runtime.InteropServices.DispId(343)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Lock();

		[System.Runtime.InteropServices.DispId(344)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Unlock();

		/// <summary>
		/// Takes an XGIS_Point as an In-only interface pointer and returns another XGIS_Point
		/// interface as the [out, retval] result. A failing HRESULT throws, so a returned value
		/// always comes from a successful call.
		/// </summary>
		[System.Runtime.InteropServices.DispId(345)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		XGIS_Point Project([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg);

		/// <summary>
		/// 3D counterpart of Project, with XGIS_Point3D as both the argument and the result type.
		/// </summary>
		[System.Runtime.InteropServices.DispId(346)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		XGIS_Point3D Project3D([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point3D _ptg);

		/// <summary>
		/// Same signature shape as Project, under the next DispId pair. Unproject3D mirrors
		/// Project3D in the same way.
		/// </summary>
		[System.Runtime.InteropServices.DispId(347)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		XGIS_Point Unproject([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg);

		[System.Runtime.InteropServices.DispId(348)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		XGIS_Point3D Unproject3D([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point3D _ptg);

		/// <summary>
		/// Alive and Dormant are parameterless void calls. DormantMode, declared earlier, is the
		/// read-write enum property that sits beside them.
		/// </summary>
		[System.Runtime.InteropServices.DispId(349)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Alive();

		[System.Runtime.InteropServices.DispId(350)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Dormant();

		/// <summary>
		/// DispIds jump from 350 to 354 here; 351 to 353 are not used in this interface.
		/// </summary>
		[System.Runtime.InteropServices.DispId(354)]
		string Caption
		{
			[System.Runtime.InteropServices.DispId(354)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(354)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] set;
		}

		/// <summary>
		/// Transparency and Addition are plain read-write 32-bit integers. No range check exists on
		/// the managed side.
		/// </summary>
		[System.Runtime.InteropServices.DispId(355)]
		int Transparency
		{
			[System.Runtime.InteropServices.DispId(355)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(355)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In] set;
		}

		[System.Runtime.InteropServices.DispId(356)]
		int Addition
		{
			[System.Runtime.InteropServices.DispId(356)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(356)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In] set;
		}

		/// <summary>
		/// Parameterless void call. The read-only IsOpened property, under DispId 361, is declared
		/// separately.
		/// </summary>
		[System.Runtime.InteropServices.DispId(357)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Open();

		[System.Runtime.InteropServices.DispId(358)]
		string Comments
		{
			[System.Runtime.InteropServices.DispId(358)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(358)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] set;
		}

		/// <summary>
		/// Read-only BSTR string, with only a getter and no setter.
		/// </summary>
		[System.Runtime.InteropServices.DispId(359)]
		string FileInfo
		{
			[System.Runtime.InteropServices.DispId(359)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}

		[System.Runtime.InteropServices.DispId(360)]
		bool HideFromLegend
		{
			[System.Runtime.InteropServices.DispId(360)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(360)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In] set;
		}

		[System.Runtime.InteropServices.DispId(361)]
		bool IsOpened
		{
			[System.Runtime.InteropServices.DispId(361)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}

		/// <summary>
		/// Marshaled as IUnknown in both directions, so any COM-visible object, or any managed
		/// object the runtime can expose as IUnknown, can be stored. The getter returns it typed as
		/// object.
		/// </summary>
		[System.Runtime.InteropServices.DispId(362)]
		object TagReference
		{
			[System.Runtime.InteropServices.DispId(362)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(362)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] set;
		}

		/// <summary>
		/// Read-only and interface-typed like Units, but under its own DispId 363.
		/// </summary>
		[System.Runtime.InteropServices.DispId(363)]
		XGIS_Units VerticalUnits
		{
			[System.Runtime.InteropServices.DispId(363)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}

		[System.Runtime.InteropServices.DispId(364)]
		bool LabelsOnTop
		{
			[System.Runtime.InteropServices.DispId(364)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(364)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In] set;
		}

		/// <summary>
		/// Read-write integer with a slot separate from ZOrder. MoveEx under 366 pairs with it the
		/// same way Move pairs with ZOrder.
		/// </summary>
		[System.Runtime.InteropServices.DispId(365)]
		int ZOrderEx
		{
			[System.Runtime.InteropServices.DispId(365)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(365)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In] set;
		}

		/// <summary>
		/// The step is passed by value and In-only, exactly as in Move, but through a different
		/// slot and DispId.
		/// </summary>
		[System.Runtime.InteropServices.DispId(366)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void MoveEx([System.Runtime.InteropServices.In] System.Int32 _step);

		/// <summary>
		/// The 401–415 group starts here. BitWidth, BitHeight, CellWidth, CellHeight and PagesCount
		/// are all read-only 32-bit integers.
		/// </summary>
		[System.Runtime.InteropServices.DispId(401)]
		int BitWidth
		{
			[System.Runtime.InteropServices.DispId(401)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}

		[System.Runtime.InteropServices.DispId(402)]
		int BitHeight
		{
			[System.Runtime.InteropServices.DispId(402)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}

		[System.Runtime.InteropServices.DispId(403)]
		int CellWidth
		{
			[System.Runtime.InteropServices.DispId(403)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}

		[System.Runtime.InteropServices.DispId(404)]
		int CellHeight
		{
			[System.Runtime.InteropServices.DispId(404)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}

		[System.Runtime.InteropServices.DispId(405)]
		int PagesCount
		{
			[System.Runtime.InteropServices.DispId(405)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}

		/// <summary>
		/// Read-write integer. The interface does not tie the value to the range of PagesCount, so
		/// any bounds check happens on the native side if anywhere.
		/// </summary>
		[System.Runtime.InteropServices.DispId(406)]
		int CurrentPage
		{
			[System.Runtime.InteropServices.DispId(406)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(406)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In] set;
		}

		/// <summary>
		/// The point goes in by value as an interface. The colour triple, the VARIANT and the bool
		/// are all ref with both In and Out, so the callee can replace each one and the caller must
		/// read them back after the call. C# already requires each ref variable to be assigned
		/// before the call. A returned interface reference may point to a different object than the
		/// one passed in.
		/// </summary>
		[System.Runtime.InteropServices.DispId(407)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		bool Locate([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref XRGBTriple _rgbMapped, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref System.Object _nativesVals, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref System.Boolean _transparency);

		/// <summary>
		/// BSTR read-write string like Path, but under DispId 408 with its own slot.
		/// </summary>
		[System.Runtime.InteropServices.DispId(408)]
		string PathTab
		{
			[System.Runtime.InteropServices.DispId(408)]
			[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(408)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] set;
		}

		/// <summary>
		/// MinHeight and MaxHeight are separate read-write doubles. The managed side does not check
		/// that the minimum stays at or below the maximum.
		/// </summary>
		[System.Runtime.InteropServices.DispId(409)]
		double MinHeight
		{
			[System.Runtime.InteropServices.DispId(409)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(409)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In] set;
		}

		[System.Runtime.InteropServices.DispId(410)]
		double MaxHeight
		{
			[System.Runtime.InteropServices.DispId(410)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(410)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In] set;
		}

		/// <summary>
		/// Read-write flag. IsNativeGridImage, under DispId 292, is a separate read-only flag.
		/// </summary>
		[System.Runtime.InteropServices.DispId(411)]
		bool IsGridImage
		{
			[System.Runtime.InteropServices.DispId(411)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(411)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In] set;
		}

		/// <summary>
		/// The two VARIANT arguments are ref In/Out, so the native side may rewrite both before
		/// returning. The extent is passed In-only as an interface. Because of Optional and
		/// DefaultParameterValue, C# callers may leave out _zoom, in which case 0.0 is passed. The
		/// double result is the native [out, retval] value.
		/// </summary>
		[System.Runtime.InteropServices.DispId(412)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		double CountPixels([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref System.Object _ntvsValsStart, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref System.Object _ntvsValsStop, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue(0d)] double _zoom);

		/// <summary>
		/// The grid array is passed In-only as an interface pointer, so the method can change the
		/// object it points to but cannot swap in a different one. The bool result comes from
		/// VARIANT_BOOL.
		/// </summary>
		[System.Runtime.InteropServices.DispId(413)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		bool GetGrid([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_GridArray _grid);

		/// <summary>
		/// The picture is ref with both In and Out, so the callee may hand back a different
		/// StdPicture than the one supplied. This signature needs a reference to the stdole interop
		/// assembly to compile.
		/// </summary>
		[System.Runtime.InteropServices.DispId(414)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		bool GetBitmap([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref stdole.StdPicture _bmp);

		/// <summary>
		/// The source layer is named with its namespace and passed In-only as an interface,
		/// together with an extent. Width and height are optional with default 0, so a call with
		/// two arguments sends zeros for both.
		/// </summary>
		[System.Runtime.InteropServices.DispId(415)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void ImportLayer([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_LayerPixel _layer, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue(0)] System.Int32 _width, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue(0)] System.Int32 _height);

		/// <summary>
		/// Read-only band count. This group has the lowest DispIds in the interface yet is declared
		/// last, which matters because slot order follows declaration order, not DispId.
		/// </summary>
		[System.Runtime.InteropServices.DispId(290)]
		int BandsCount
		{
			[System.Runtime.InteropServices.DispId(290)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}

		/// <summary>
		/// Single-precision float, four bytes in both directions. A double assigned to it is
		/// narrowed by an explicit cast in C# before the call.
		/// </summary>
		[System.Runtime.InteropServices.DispId(291)]
		float NoDataValue
		{
			[System.Runtime.InteropServices.DispId(291)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(291)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In] set;
		}

		[System.Runtime.InteropServices.DispId(292)]
		bool IsNativeGridImage
		{
			[System.Runtime.InteropServices.DispId(292)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
		}

		/// <summary>
		/// GridBand, RedBand, GreenBand and BlueBand are independent read-write integers. The
		/// interface checks none of them against BandsCount.
		/// </summary>
		[System.Runtime.InteropServices.DispId(293)]
		int GridBand
		{
			[System.Runtime.InteropServices.DispId(293)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(293)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In] set;
		}

		[System.Runtime.InteropServices.DispId(294)]
		int RedBand
		{
			[System.Runtime.InteropServices.DispId(294)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(294)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In] set;
		}

		[System.Runtime.InteropServices.DispId(295)]
		int GreenBand
		{
			[System.Runtime.InteropServices.DispId(295)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(295)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In] set;
		}

		[System.Runtime.InteropServices.DispId(296)]
		int BlueBand
		{
			[System.Runtime.InteropServices.DispId(296)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			get;
			[System.Runtime.InteropServices.DispId(296)]
			[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
			[param: System.Runtime.InteropServices.In] set;
		}

		/// <summary>
		/// Same signature as ImportLayer, with the same optional zero width and height, but it
		/// occupies the last slot. Any member added after it gets a new slot, whereas adding a
		/// member anywhere earlier shifts this one.
		/// </summary>
		[System.Runtime.InteropServices.DispId(297)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void ExportLayer([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_LayerPixel _layer, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue(0)] System.Int32 _width, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue(0)] System.Int32 _height);
	}
}
