using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace EvvaVik
{
	/// <summary>
	/// Collection of parameters generic for all instances of EvvaVik COM component and specific for pixel layer.
	/// </summary>
	[ComImport]
	[Guid("D4316E4B-0A4D-451F-867D-3C4D6A224F72")]
	[TypeLibType(0x1040)]
	public interface IXGIS_LayerPixelStoreAdo2 : IXBaseObject
	{
		/// <summary>
		/// Returns Delphi instance reference.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(100000301)]
		int DelphiObj
		{
			// The interface is dual, so early-bound callers reach members by vtable slot, and
			// slots follow declaration order after the members of IXBaseObject. Reordering,
			// inserting or removing any member or accessor here shifts every later slot and breaks
			// binding. Late-bound callers go by DispId instead.
			[DispId(100000301)]
			[TypeLibFunc(0x40)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}

		/// <summary>
		/// Attach Delphi instance reference.
		/// </summary>
		/// <param name="_own">
		/// If true, new instance will destroy previous one.
		/// </param>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(100000302)]
		[TypeLibFunc(0x40)]
		void AttachDelphiObj([In] int _obj, [In] bool _own);

		/// <summary>
		/// Return or set unique path for this layer.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(301)]
		string Path
		{
			// Each accessor repeats the DispId of its property so both bindings resolve to the
			// same member. A mismatch would send late-bound and early-bound calls to different
			// entries.
			[DispId(301)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// The string is marshaled as a BSTR, so the runtime converts and allocates it on each
			// call. A null string crosses as a null BSTR, and the shown code does not say how the
			// component handles that.
			[DispId(301)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		/// <summary>
		/// Layer name.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(302)]
		string Name
		{
			// Read as a BSTR and converted into a new managed string on each call, so repeated
			// reads give separate string instances.
			[DispId(302)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// Sent as a BSTR under DispId 302, the same id as the getter, so late-bound assignment
			// lands on this property.
			[DispId(302)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		/// <summary>
		/// If true, internal geometry params are stored in *.ttkproj file.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(303)]
		bool StoreParamsInProject
		{
			// A bool crosses the boundary with the default COM conversion for this interface. Keep
			// the plain bool signature so that conversion does not change.
			[DispId(303)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// The setter is marked In only. The value goes one way and no change made by the
			// component flows back.
			[DispId(303)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// Integer that can be used to attach external instance. Not used inside the component.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(304)]
		int Tag
		{
			// Tag is a plain 32-bit integer, so anything attached through it must fit in an int.
			// Object references belong in TagReference instead.
			[DispId(304)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// The setter shares DispId 304 with the getter, which keeps Tag readable and writable
			// under one dispatch id.
			[DispId(304)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// Use Draw() internally as protection.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(305)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void Paint();

		/// <summary>
		/// For internal use inly. Draws the layer.
		/// </summary>
		/// <returns>Return true if the layer was actually drawn, false if omitted.
		/// </returns>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(306)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		bool Draw();

		/// <summary>
		/// Redraw editing points.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(307)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void DrawEditingPoints();

		/// <summary>
		/// Redraw only labels.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(308)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void PaintLabel();

		/// <summary>
		/// Redraw only charts.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(309)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void PaintChart();

		/// <summary>
		/// For internal use inly. Draws all the layers.
		/// </summary>
		/// <returns>True if there are no more labels to draw.
		/// </returns>
		/// <exception cref="EXGIS_Exception"></exception>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(310)]
		bool DrawLabel();

		/// <summary>
		/// For internal use inly. Draws all the layers.
		/// </summary>
		/// <returns>True if there are no more charts to draw.
		/// </returns>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(311)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		bool DrawChart();

		/// <summary>
		/// Revert all changes to the layer.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(312)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void RevertAll();

		/// <summary>
		/// If true the layer is currently locked in some other thread.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(313)]
		bool IsLocked
		{
			// IsLocked is get-only, so it only reports the lock state. Locking and unlocking go
			// through Lock and Unlock.
			[DispId(313)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}

		/// <summary>
		/// DateTime of data modification.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(314)]
		DateTime Age
		{
			// Age is get-only. A DateTime return crosses COM as an OLE date, so precision finer
			// than that format cannot be relied on.
			[DispId(314)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}

		/// <summary>
		/// Layer type.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(315)]
		XGIS_LayerSubType SubType
		{
			// The enum is marshaled as I4. XGIS_LayerSubType must stay a 32-bit underlying type,
			// or the returned value is misread.
			[DispId(315)]
			[return: MarshalAs(UnmanagedType.I4)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}

		/// <summary>
		/// Mbr of the layer.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(318)]
		XGIS_Extent Extent
		{
			// The extent comes back as a COM interface pointer, not a value type. Callers receive
			// a reference to a COM object.
			[DispId(318)]
			[return: MarshalAs(UnmanagedType.Interface)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// The setter takes an interface pointer marked In, so the argument itself is not
			// replaced on return.
			[DispId(318)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}

		/// <summary>
		/// Mbr of the layer in CS coodrinates.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(319)]
		XGIS_Extent ProjectedExtent
		{
			// ProjectedExtent is marshaled like Extent under its own DispId 319. The two must not
			// share an id.
			[DispId(319)]
			[return: MarshalAs(UnmanagedType.Interface)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// Set as an interface pointer under DispId 319.
			[DispId(319)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}

		/// <summary>
		/// Specifies horizontal map units
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(320)]
		XGIS_Units Units
		{
			// Units is get-only and returns an XGIS_Units interface pointer. Horizontal units
			// cannot be assigned through this member.
			[DispId(320)]
			[return: MarshalAs(UnmanagedType.Interface)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}

		/// <summary>
		/// If True, the layer is visible.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(321)]
		bool Active
		{
			// Active is read as a bool under DispId 321.
			[DispId(321)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// Active is written as a bool under DispId 321, the same id as the getter.
			[DispId(321)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// If True, the layer is collapsed.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(322)]
		bool Collapsed
		{
			// Collapsed is read as a bool under DispId 322.
			[DispId(322)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// Collapsed is written as a bool under DispId 322, the same id as the getter.
			[DispId(322)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// If True, direct mode is possible for this layer.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(323)]
		bool DirectMode
		{
			// DirectMode is get-only and exposes no setter.
			[DispId(323)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}

		/// <summary>
		/// Order of drawing.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(324)]
		int ZOrder
		{
			// ZOrder is a plain int, so any int value can be passed. The shown code places no
			// range on it.
			[DispId(324)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// The setter keeps DispId 324, the same id as the getter.
			[DispId(324)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// If True, file params are used
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(325)]
		bool UseFileParams
		{
			// UseFileParams is read as a bool under DispId 325.
			[DispId(325)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// UseFileParams is written as a bool under DispId 325, the same id as the getter.
			[DispId(325)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// If True, prevent Config read operation on layer open. Can be useful when working with layered config system.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(326)]
		bool UseConfig
		{
			// The name UseConfig reads opposite to the summary above, which says True prevents the
			// config read. Go by the component's behavior when relying on it.
			[DispId(326)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// UseConfig is written under DispId 326, the same id as the getter.
			[DispId(326)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// Points to config file associated with the layer. Use  "path::\\config_section\\parameter" pattern to access.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(327)]
		string ConfigName
		{
			// The config path pattern is an ordinary BSTR. Its "::" and backslash separators reach
			// the component as given.
			[DispId(327)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// The config path is set as a BSTR under DispId 327, the same id as the getter.
			[DispId(327)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		/// <summary>
		/// If True, the layer is incrementally redrawn. That can speed up drawing for some datasources.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(328)]
		bool IncrementalPaint
		{
			// IncrementalPaint is read as a bool under DispId 328.
			[DispId(328)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// IncrementalPaint is written as a bool under DispId 328, the same id as the getter.
			[DispId(328)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// If True, usage of Shape.CachedPaint method is granted.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(329)]
		bool CachedPaint
		{
			// CachedPaint is read as a bool under DispId 329.
			[DispId(329)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// CachedPaint is written as a bool under DispId 329, the same id as the getter.
			[DispId(329)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// Specifies how dormant mode will be performed.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(330)]
		XGIS_LayerDormantMode DormantMode
		{
			// DormantMode is an enum marshaled as I4, so XGIS_LayerDormantMode must stay 32-bit.
			[DispId(330)]
			[return: MarshalAs(UnmanagedType.I4)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// The setter carries no explicit I4 attribute and relies on the enum's underlying int
			// to keep the same layout as the getter.
			[DispId(330)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// Specifies code page used to read data.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(331)]
		int CodePage
		{
			// The read code page is a plain int sent under DispId 331.
			[DispId(331)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// The setter keeps DispId 331, the same id as the getter.
			[DispId(331)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// Specifies code page used to write data.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(332)]
		int OutCodePage
		{
			// OutCodePage is kept separate from CodePage, so reading and writing can use different
			// code pages.
			[DispId(332)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// The setter keeps DispId 332, the same id as the getter.
			[DispId(332)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// Specifies character set used to read data.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(333)]
		int CharSet
		{
			// CharSet is get-only, so the character set cannot be assigned through this interface.
			[DispId(333)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}

		/// <summary>
		/// Move shape by some position in layer. Can be negative.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(334)]
		void Move([In] int _step);

		/// <summary>
		/// Read the config file. Assumed fully automatically. Use to read custom set of parameters from layer config, like user mode.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(335)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void ReadConfig();

		/// <summary>
		/// Read the all parameters from config file.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(336)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void RereadConfig();

		/// <summary>
		/// Write the config file. Assumed fully automatically. Use to write custom set of parameters to layer config, like user mode.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(337)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void WriteConfig();

		/// <summary>
		/// Save all config and data.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(338)]
		void SaveAll();

		/// <summary>
		/// Save only data and leve config file untouched if possible. Mainly useful for editable layers.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(339)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void SaveData();

		/// <summary>
		/// Test if layer must be saved.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(340)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		bool MustSave();

		/// <summary>
		/// Force recalculation of mbr.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(341)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void RecalcExtent();

		/// <summary>
		/// Force recalculation of projected mbr.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(342)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void RecalcProjectedExtent();

		/// <summary>
		/// Lock layer resources. Must be used with Policy to work. Use try..finally to ensure proper unlock. Note that some layers, like Pixel, are lockable by default.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(343)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void Lock();

		/// <summary>
		/// Unlock layer resources.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(344)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void Unlock();

		/// <summary>
		/// Transform point from current layer CS to the Viewer CS. Does not change input point. Use Extent to pass source base.
		/// </summary>
		/// <param name="_ptg">
		/// Input point.
		/// </param>
		/// <returns>
		/// Projected point.
		/// </returns>
		/// <exception cref="EXGIS_Exception"></exception>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(345)]
		[return: MarshalAs(UnmanagedType.Interface)]
		XGIS_Point Project([In] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);

		/// <summary>
		/// Transform 3D point from local CS to viewer CS. Input point is not changed. Use Extent to pass source base.
		/// </summary>
		/// <param name="_ptg">
		/// Input point.
		/// </param>
		/// <returns>
		/// Projected point.
		/// </returns>
		/// <exception cref="EXGIS_Exception"></exception>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(346)]
		[return: MarshalAs(UnmanagedType.Interface)]
		XGIS_Point3D Project3D([In] [MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);

		/// <summary>
		/// Transform point from Viewer CS to layer source CS. Does not change input point. Use Extent to pass target base.
		/// </summary>
		/// <param name="_ptg">
		/// Input point.
		/// </param>
		/// <returns>
		/// Unprojected point.
		/// </returns>
		/// <exception cref="EXGIS_Exception"></exception>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(347)]
		[return: MarshalAs(UnmanagedType.Interface)]
		XGIS_Point Unproject([In] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);

		/// <summary>
		/// Transform 3D point from viewer CS to local CS. Input point is not changed. Use Extent to pass source base.
		/// </summary>
		/// <param name="_ptg">
		/// Input point.
		/// </param>
		/// <returns>
		/// Projected point.
		/// </returns>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(348)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[return: MarshalAs(UnmanagedType.Interface)]
		XGIS_Point3D Unproject3D([In] [MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);

		/// <summary>
		/// Open layer when in dormant mode. No operation in other mode than dormant.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(349)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void Alive();

		/// <summary>
		/// Release resources and set layer to dormant mode. Dormant mode is the way to convert any non-standard layer work as standard layer.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(350)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void Dormant();

		/// <summary>
		/// Name in TOC.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(354)]
		string Caption
		{
			// Caption is a BSTR like Name but lives under its own DispId 354. The two are separate
			// values.
			[DispId(354)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// Caption is set as a BSTR under DispId 354, the same id as the getter.
			[DispId(354)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		/// <summary>
		/// Transparency level. Range from 0 (no transparency) to 255 (full transparency).
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(355)]
		int Transparency
		{
			// Transparency is an int, so values outside 0 to 255 can be passed. The type itself
			// does not enforce the documented range.
			[DispId(355)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// The setter keeps DispId 355, the same id as the getter.
			[DispId(355)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// Attribute number used for special additional draw.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(356)]
		int Addition
		{
			// Addition is an attribute number passed as a plain int.
			[DispId(356)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// The setter keeps DispId 356, the same id as the getter.
			[DispId(356)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// Open layer.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(357)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void Open();

		/// <summary>
		/// Comments. Fully arbitrary for LorlaRel.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(358)]
		string Comments
		{
			// Comments is read as a BSTR under DispId 358.
			[DispId(358)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// Comments is set as a BSTR under DispId 358, the same id as the getter.
			[DispId(358)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		/// <summary>
		/// Layer dependent file info. Used mainly for debugging purpose.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(359)]
		string FileInfo
		{
			// FileInfo is get-only and returns a new string on each read.
			[DispId(359)]
			[return: MarshalAs(UnmanagedType.BStr)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}

		/// <summary>
		/// If True, layer is not shown on a legend.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(360)]
		bool HideFromLegend
		{
			// HideFromLegend is read as a bool under DispId 360.
			[DispId(360)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// HideFromLegend is written as a bool under DispId 360, the same id as the getter.
			[DispId(360)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// If True, layer is currently opened.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(361)]
		bool IsOpened
		{
			// IsOpened is get-only and reports state only. Opening goes through Open.
			[DispId(361)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}

		/// <summary>
		/// To allow user to attach any data to layer. Not used inside.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(362)]
		object TagReference
		{
			// TagReference is marshaled as IUnknown, so any COM object can be stored, including
			// one without IDispatch.
			[DispId(362)]
			[return: MarshalAs(UnmanagedType.IUnknown)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// The stored object crosses as an IUnknown pointer.
			[DispId(362)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			[param: MarshalAs(UnmanagedType.IUnknown)]
			set;
		}

		/// <summary>
		/// Specifies vertical map units.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(363)]
		XGIS_Units VerticalUnits
		{
			// VerticalUnits is get-only and returns an interface pointer, marshaled the same way
			// as Units.
			[DispId(363)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		/// <summary>
		/// If True, labels are always drawn on top.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(364)]
		bool LabelsOnTop
		{
			// LabelsOnTop is read as a bool under DispId 364.
			[DispId(364)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// LabelsOnTop is written as a bool under DispId 364, the same id as the getter.
			[DispId(364)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// Effective Z order when nested to group.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(365)]
		int ZOrderEx
		{
			// ZOrderEx is a separate member from ZOrder with its own DispId 365.
			[DispId(365)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// The setter keeps DispId 365, the same id as the getter.
			[DispId(365)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// Move shape by some position in layer. Can be negative.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(366)]
		void MoveEx([In] int _step);

		/// <summary>
		/// Width of bitmap.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(401)]
		int BitWidth
		{
			// BitWidth is get-only and counted in pixels as an int.
			[DispId(401)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}

		/// <summary>
		/// Height of bitmap.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(402)]
		int BitHeight
		{
			// BitHeight is get-only and counted in pixels as an int.
			[DispId(402)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}

		/// <summary>
		/// Width of pixel in real world units. Unsupported for grid image.
		/// </summary>
		[DispId(403)]
		int CellWidth
		{
			// CellWidth is declared as an int, so a fractional real-world cell size cannot be
			// returned through it.
			[DispId(403)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}

		/// <summary>
		/// Height of cell in real world units. Unsupported for grid image.
		/// </summary>
		[DispId(404)]
		int CellHeight
		{
			// CellHeight is also an int, so any fractional part of the cell size is not carried.
			[DispId(404)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}

		/// <summary>
		/// Number of pages for multi-page image (like TIFF). Unsupported for other data types.
		/// </summary>
		[DispId(405)]
		int PagesCount
		{
			// PagesCount is get-only.
			[DispId(405)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}

		/// <summary>
		/// Currently visible page from image. Unsupported for other data types.
		/// </summary>
		[DispId(406)]
		int CurrentPage
		{
			// CurrentPage is read as an int under DispId 406.
			[DispId(406)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// CurrentPage is a plain int. The shown code does not bound it by PagesCount.
			[DispId(406)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// Test if pixel under mouse is a valid value. Result values.
		/// </summary>
		/// <param name="_ptg">
		///   <para> Point in layer CS coordinates. </para>
		/// </param>
		/// <param name="_rgbMapped">
		///   <para> Color that is mapped with input point if any. </para>
		/// </param>
		/// <param name="_nativesVals">
		///   <para> Array of data value from file that corresponds to actual point (all bands). </para>
		/// </param>
		/// <param name="_transparency">
		///   <para> If True, value at given point is transparent. </para>
		/// </param>
		/// <returns>
		///   <para> True if given point is in grid. </para>
		/// </returns>
		[DispId(407)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		bool Locate([In] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In] [Out] [MarshalAs(UnmanagedType.Interface)] ref XRGBTriple _rgbMapped, [In] [Out] [MarshalAs(UnmanagedType.Struct)] ref object _nativesVals, [In] [Out] ref bool _transparency);

		/// <summary>
		/// Pathname to fysitcal file - world file, palette or projection matching to image file - or empty string if not applicable.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(408)]
		string PathTab
		{
			// PathTab is read as a BSTR under DispId 408.
			[DispId(408)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
			// PathTab is set as a BSTR under DispId 408, the same id as the getter.
			[DispId(408)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			[param: MarshalAs(UnmanagedType.BStr)]
			set;
		}

		/// <summary>
		/// Lower threshold value used to control visibility of valid intensity. Value bellow threshold will be skipped from rendering. Unsupported for nongrid image.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(409)]
		double MinHeight
		{
			// MinHeight is a double threshold. It pairs with MaxHeight to bound the rendered
			// values.
			[DispId(409)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// The setter keeps DispId 409, the same id as the getter.
			[DispId(409)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// Upper threshold value used to control visibility of valid intensity. Value above threshold will be skipped from rendering. Unsupported for nongrid image.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(410)]
		double MaxHeight
		{
			// MaxHeight is a double threshold read under DispId 410.
			[DispId(410)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// The setter keeps DispId 410, the same id as the getter.
			[DispId(410)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// Switch drawing grid elevation as image or count histogram. Has no sense for nongrid image. Changes drawing mode, no recalculation.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(411)]
		bool IsGridImage
		{
			// IsGridImage is read as a bool under DispId 411.
			[DispId(411)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// Writing IsGridImage only switches the drawing mode, per the summary, and keeps
			// DispId 411.
			[DispId(411)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// Count raster cells in a region. Depend on current threshold settings.
		/// </summary>
		/// <param name="_ntvsValsStart">
		///   <para> Start value for each bands. </para>
		/// </param>
		/// <param name="_ntvsValsStop">
		///   <para> End value for each band </para>
		/// </param>
		/// <returns>
		///   <para> Number of matching pixel. </para>
		/// </returns>
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		[DispId(412)]
		double CountPixels([In] [Out] [MarshalAs(UnmanagedType.Struct)] ref object _ntvsValsStart, [In] [Out] [MarshalAs(UnmanagedType.Struct)] ref object _ntvsValsStop, [In] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] double _zoom = 0);

		/// <summary>
		/// Get height data from layer.
		/// </summary>
		/// <param name="_extent">source visible extent.
		/// </param>
		/// <param name="_grid">pre-calculated grid, nothing else matters.
		/// </param>
		/// <returns>OK status.
		/// </returns>
		[DispId(413)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		bool GetGrid([In] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] [MarshalAs(UnmanagedType.Interface)] XGIS_GridArray _grid);

		/// <summary>
		/// Get bitmap data from layer.
		/// </summary>
		/// <param name="_extent">
		/// source visible extent.
		/// </param>
		/// <param name="_bmp">
		/// bitmap to fill.
		/// </param>
		/// <returns>
		/// OK status.
		/// </returns>
		[DispId(414)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		bool GetBitmap([In] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] [Out] [MarshalAs(UnmanagedType.Interface)] ref stdole.StdPicture _bmp);

		/// <summary>
		/// Import the pixel layer.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(415)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void ImportLayer([In] [MarshalAs(UnmanagedType.Interface)] IXGIS_LayerPixel _layer, [In] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] int _width = 0, [In] int _height = 0);

		/// <summary>
		/// Number of bands. 1 or 3.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(290)]
		int BandsCount
		{
			// BandsCount is get-only, so the band count comes from the data and cannot be
			// assigned.
			[DispId(290)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}

		/// <summary>
		/// No data value. Used to mark location outside raster data. Default is 9999.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(291)]
		float NoDataValue
		{
			// NoDataValue is a single-precision float. A value such as 9999 fits exactly, but
			// values needing more precision are rounded.
			[DispId(291)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// The setter takes a float under DispId 291, the same id as the getter.
			[DispId(291)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// Pixel layer is grid image.
		/// </summary>
		/// <exception cref="EXGIS_Exception"></exception>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(292)]
		bool IsNativeGridImage
		{
			// IsNativeGridImage is get-only. It differs from the writable IsGridImage.
			[DispId(292)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
		}

		/// <summary>
		/// Grid band - number of band from source file to be used as elevation model.
		/// </summary>
		[DispId(293)]
		int GridBand
		{
			// GridBand is a plain int band number. The shown code sets no range on it.
			[DispId(293)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// The setter keeps DispId 293, the same id as the getter.
			[DispId(293)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// Red band - number of band from source file to be used as a red painting color.
		/// </summary>
		[DispId(294)]
		int RedBand
		{
			// RedBand is read as an int band number under DispId 294.
			[DispId(294)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// The setter keeps DispId 294, the same id as the getter.
			[DispId(294)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// Green band - number of band from source file to be used as a green painting color.
		/// </summary>
		[DispId(295)]
		int GreenBand
		{
			// GreenBand is read as an int band number under DispId 295.
			[DispId(295)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// The setter keeps DispId 295, the same id as the getter.
			[DispId(295)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// Blue band - number of band from source file to be used as a blue painting color.
		/// </summary>
		[DispId(296)]
		int BlueBand
		{
			// BlueBand is read as an int band number under DispId 296.
			[DispId(296)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			get;
			// The setter keeps DispId 296, the same id as the getter.
			[DispId(296)]
			[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
			[param: In]
			set;
		}

		/// <summary>
		/// Export the LorlaRel non-native pixel layer.
		/// </summary>
		/// <param name="_layer">
		/// layer instance.
		/// </param>
		/// <param name="_width">
		/// requested with of resulting layer. If 0 - use max possible value. If set to actual value, use max possible with &lt;= _width.
		/// </param>
		/// <param name="_height">
		/// requested height of resulting layer. If 0 - use max possible value. If set to actual value, use max possible with &lt;= _height.
		/// </param>
		/// <exception cref="EXGIS_Exception"></exception>
		[DispId(297)]
		[MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
		void ExportLayer([In] [MarshalAs(UnmanagedType.Interface)] IXGIS_LayerPixel _layer, [In] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] int _width = 0, [In] int _height = 0);
	}
}
