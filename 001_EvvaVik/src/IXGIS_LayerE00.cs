/*
 * Declares the COM interop contract through which managed code calls a native layer object. No
 * member has a body: each is marked InternalCall, so the runtime forwards every call to the COM
 * object behind the reference. Early-bound calls go through the vtable, and late-bound calls go
 * through the DispId on each member. Strings cross as BSTRs, interface-typed arguments and results
 * cross as COM interface pointers, and the two field readers return a VARIANT unpacked to object.
 * Any state carried from one call to the next, for example by argument-less members such as
 * MoveNext or FindNext, can only be held by the native object, since these declarations keep none.
 */
namespace EvvaVik
{

	/// <summary>
	/// The Guid is the IID the runtime passes to QueryInterface when a COM reference is cast to
	/// this interface; if the native object does not answer to it, the cast throws
	/// InvalidCastException. TypeLibType 64 | 4096 combines the FDual and FDispatchable flags. With
	/// no InterfaceType attribute, the runtime treats the interface as dual, so early-bound calls
	/// use vtable slots in declaration order. Reordering, inserting or removing members shifts
	/// every later slot and sends calls to the wrong native method, while the DispIds only steer
	/// IDispatch callers.
	/// </summary>
	[System.Runtime.InteropServices.ComImport()]
	[System.Runtime.InteropServices.Guid("15F7754F-00B3-4A49-A0E1-19AB34F41DCA")]
	[System.Runtime.InteropServices.TypeLibType((short)(64 | 4096))]
	public interface IXGIS_LayerE00 : IXBaseObject
	{

		#region Methods

		/// <summary>
		/// TypeLibFunc 0x40 is the FHidden flag, which keeps this member out of type-library
		/// browsers, and its DispId sits far outside the 305 to 452 range used by the rest of the
		/// interface. Both arguments are passed by value: _obj as a 32-bit int and _own as a bool.
		/// COM interop marshals bool by default as a VARIANT_BOOL, -1 for true and 0 for false, the
		/// same convention every bool parameter and bool result in this interface uses.
		/// </summary>
		[System.Runtime.InteropServices.DispId(100000302)]
		[System.Runtime.InteropServices.TypeLibFunc((short)(0x40))]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void AttachDelphiObj([System.Runtime.InteropServices.In()] int _obj, [System.Runtime.InteropServices.In()] bool _own);
		/// <summary>
		///Layer content rendering. </summary>
		[System.Runtime.InteropServices.DispId(305)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Paint();

		/// <summary>
		///Layer content rendering. </summary>
		[System.Runtime.InteropServices.DispId(306)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		bool Draw();

		/// <summary>
		///Draw editing points if shape in edit mode. </summary>
		[System.Runtime.InteropServices.DispId(307)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void DrawEditingPoints();

		/// <summary>
		///Layer Label rendering. </summary>
		[System.Runtime.InteropServices.DispId(308)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void PaintLabel();

		/// <summary>
		///Layer chart rendering. </summary>
		[System.Runtime.InteropServices.DispId(309)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void PaintChart();

		/// <summary>
		///Layer Label rendering. </summary>
		[System.Runtime.InteropServices.DispId(310)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		bool DrawLabel();

		/// <summary>
		///Layer chart rendering. </summary>
		[System.Runtime.InteropServices.DispId(311)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		bool DrawChart();

		/// <summary>
		///Revert all shapes on modified layer. </summary>
		[System.Runtime.InteropServices.DispId(312)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void RevertAll();

		/// <summary>
		///Move shapes to back or front. </summary>
		/// <param name="_step">
		///step of shape movement towards start or end of subfile (values: -1,0,1; converted to: -2,0,2)</param>
		[System.Runtime.InteropServices.DispId(334)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Move([System.Runtime.InteropServices.In()] int _step);

		/// <summary>
		///Reinitialize LayerReadConfig or reread its configuration. </summary>
		[System.Runtime.InteropServices.DispId(335)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void ReadConfig();

		/// <summary>
		///Reinitialize LayerReadConfig or reread its configuration. </summary>
		[System.Runtime.InteropServices.DispId(336)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void RereadConfig();

		/// <summary>
		///Write layer configuration file. </summary>
		[System.Runtime.InteropServices.DispId(337)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void WriteConfig();

		/// <summary>
		///Save all layer files (dormant - do nothing). </summary>
		[System.Runtime.InteropServices.DispId(338)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void SaveAll();

		/// <summary>
		///Save file when modified (dormant - do nothing). </summary>
		[System.Runtime.InteropServices.DispId(339)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void SaveData();

		/// <summary>
		///Determines if Save should be called. </summary>
		[System.Runtime.InteropServices.DispId(340)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		bool MustSave();

		/// <summary>
		///Retrieve minimum extent cocern all visible shape points. Hidden points are omitted.
		///Dormant - do nothing. </summary>
		[System.Runtime.InteropServices.DispId(341)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void RecalcExtent();

		/// <summary>
		///Retrieve minimum extent cocern all visible shape points in current projection coordinates. Hidden points are omited.</summary>
		[System.Runtime.InteropServices.DispId(342)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void RecalcProjectedExtent();

		/// <summary>
		///Locks layer. </summary>
		[System.Runtime.InteropServices.DispId(343)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Lock();

		/// <summary>
		///Unlocks layer. </summary>
		[System.Runtime.InteropServices.DispId(344)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Unlock();

		/// <summary>
		///Project point from currenly used parameters to current tile? XGIS_Point object.</summary>
		/// <returns>
		///Projected point? XGIS_Point.</returns>
		[System.Runtime.InteropServices.DispId(345)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		XGIS_Point Project([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg);

		/// <summary>
		///Project point from currenly used parameters to current tile using Z value. XGIS_Point3D object.</summary>
		/// <returns>
		///Projected point? XGIS_Point3D.</returns>
		[System.Runtime.InteropServices.DispId(346)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		XGIS_Point3D Project3D([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point3D _ptg);

		/// <summary>
		///Reverts point previously project to currently used parameters. XGIS_Point object.</summary>
		/// <returns>
		///Unprojected point. XGIS_Point.</returns>
		[System.Runtime.InteropServices.DispId(347)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		XGIS_Point Unproject([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg);

		/// <summary>
		///Reverts point previously project to currently used parameters. XGIS_Point object using Z value.</summary>
		/// <returns>
		///Unprojected point. XGIS_Point3D.</returns>
		[System.Runtime.InteropServices.DispId(348)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		XGIS_Point3D Unproject3D([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point3D _ptg);

		/// <summary>
		///Ressurrect layer (allow to use). </summary>
		[System.Runtime.InteropServices.DispId(349)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Alive();

		/// <summary>
		///Restrict use of layer (for limit memory usage). </summary>
		[System.Runtime.InteropServices.DispId(350)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Dormant();

		/// <summary>
		///Read all shapes from the layer. Used internally (clients should not call it directly). </summary>
		[System.Runtime.InteropServices.DispId(357)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Open();

		/// <summary>
		///Move shapes to back or front. </summary>
		/// <param name="_step">
		///step of shape movement towards start or end of subfile (values: -1 to 1; converted to: -2 to 2)</param>
		[System.Runtime.InteropServices.DispId(366)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void MoveEx([System.Runtime.InteropServices.In()] int _step);

		/// <summary>
		/// The three arguments cross as a BSTR, an interface pointer and the shape type by value. A
		/// null _path reaches the native side as a null BSTR and a null _extent as a null pointer;
		/// what the native code does with either is not fixed here. DispIds jump from 366 to 412 at
		/// this member, and late-bound callers find members only by these numbers, so they must
		/// stay equal to the native type library's values even where the sequence has gaps.
		/// </summary>
		[System.Runtime.InteropServices.DispId(412)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Build([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _path, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In()] XGIS_ShapeType _type);

		/// <summary>
		/// Takes the source as IXGIS_LayerVector rather than this interface, so any object exposing
		/// that interface can be given. No member here has PreserveSig, so a failing HRESULT from
		/// the native side is turned into a .NET exception, usually COMException, rather than a
		/// return value. That is the only way a failure can surface from void members such as this
		/// one.
		/// </summary>
		[System.Runtime.InteropServices.DispId(413)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void ImportStructure([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerVector _layer);

		/// <summary>
		/// Takes the same five parameters, in the same order and with the same marshaling, as
		/// ExportLayer, and like it takes a source IXGIS_LayerVector rather than this interface.
		/// _scope crosses as a BSTR and _truncated as a VARIANT_BOOL. None of the five is optional,
		/// so every caller must pass all of them.
		/// </summary>
		[System.Runtime.InteropServices.DispId(414)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void ImportLayer([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerVector _layer, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In()] XGIS_ShapeType _type, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _scope, [System.Runtime.InteropServices.In()] bool _truncated);

		/// <summary>
		/// _copyfield carries Optional and DefaultParameterValue(false), which C# treats as an
		/// optional parameter: AddShape(s) compiles to AddShape(s, false). The default is copied
		/// into each calling assembly at compile time, so if it changes here, existing callers keep
		/// passing false until they are rebuilt. The returned IXGIS_Shape arrives as a COM
		/// interface pointer wrapped by the runtime, and a null pointer arrives as null.
		/// </summary>
		[System.Runtime.InteropServices.DispId(415)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		IXGIS_Shape AddShape([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Optional(), System.Runtime.InteropServices.DefaultParameterValue(false)] bool _copyfield);

		/// <summary>
		/// Unlike AddShape, which receives an existing IXGIS_Shape, this takes only a shape type
		/// passed by value and returns an IXGIS_Shape, so the caller needs no shape object
		/// beforehand.
		/// </summary>
		[System.Runtime.InteropServices.DispId(416)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		IXGIS_Shape CreateShape([System.Runtime.InteropServices.In()] XGIS_ShapeType _type);

		/// <summary>
		/// Has exactly the parameter list of FindFirst (extent, query BSTR, shape, _de9im BSTR and
		/// _skipDeleted) but returns nothing. Among the members from here to GetShape, only
		/// FindFirst, FindNext, Shape and GetShape hand back an IXGIS_Shape; MoveFirst, MoveNext
		/// and Eof return none. _extent and _shape may be null, which reaches the native side as a
		/// null pointer.
		/// </summary>
		[System.Runtime.InteropServices.DispId(417)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void MoveFirst([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _de9im, [System.Runtime.InteropServices.In()] bool _skipDeleted);

		/// <summary>
		/// Takes no arguments and returns nothing, so whatever it acts on must already be held by
		/// the native object. Nothing in this declaration keeps two callers using the same instance
		/// apart.
		/// </summary>
		[System.Runtime.InteropServices.DispId(418)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void MoveNext();

		/// <summary>
		/// The bool result is unmarshaled from a VARIANT_BOOL, VARIANT_TRUE (-1) reading as true
		/// and 0 as false. Each call is a separate COM call, so using it as a loop condition costs
		/// one round trip per iteration.
		/// </summary>
		[System.Runtime.InteropServices.DispId(419)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		bool Eof();

		/// <summary>
		/// Takes the same five arguments as MoveFirst, but returns an IXGIS_Shape. When the native
		/// side returns a null interface pointer, the caller receives null, so the result should be
		/// null-checked before use. The two strings cross as BSTRs and _skipDeleted as a
		/// VARIANT_BOOL.
		/// </summary>
		[System.Runtime.InteropServices.DispId(420)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		IXGIS_Shape FindFirst([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _de9im, [System.Runtime.InteropServices.In()] bool _skipDeleted);

		/// <summary>
		/// Takes no arguments, so anything it depends on must already be held by the native object.
		/// Like FindFirst, it returns an IXGIS_Shape, or null for a null pointer.
		/// </summary>
		[System.Runtime.InteropServices.DispId(421)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		IXGIS_Shape FindNext();

		/// <summary>
		/// Declared as a method rather than a property, so every read is a separate COM call and
		/// the managed side caches nothing. Two calls can return different objects if the native
		/// state changed between them.
		/// </summary>
		[System.Runtime.InteropServices.DispId(422)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		IXGIS_Shape Shape();

		/// <summary>
		/// The _uid is a 32-bit int, the same type that GetLastUid and GetNewUid return and that
		/// Delete, Revert, Deselect, GetField and GetFieldEx take. A uid from one of these members
		/// can therefore be passed to the others without conversion.
		/// </summary>
		[System.Runtime.InteropServices.DispId(423)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		IXGIS_Shape GetShape([System.Runtime.InteropServices.In()] int _uid);

		/// <summary>
		///Return last uid, that is a greatest uid allocated in a current layer. Note: not all allocated
		///uids can be physically present on a file. Some of allocated uids may be not used. See also GetNewUid.</summary>
		[System.Runtime.InteropServices.DispId(424)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		int GetLastUid();

		/// <summary>
		///Get unused uid, that can be assigned to a new shape. See also GetLastUid.</summary>
		[System.Runtime.InteropServices.DispId(425)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		int GetNewUid();

		/// <summary>
		/// The result is declared as UnmanagedType.Struct, so the native side returns a VARIANT
		/// that the marshaler converts to a boxed managed value. For example, VT_I4 becomes an int,
		/// VT_R8 a double, VT_BSTR a string, VT_EMPTY null and VT_NULL DBNull.Value. Callers must
		/// test the runtime type, and check for DBNull, before casting; a direct string cast on a
		/// numeric field throws InvalidCastException.
		/// </summary>
		[System.Runtime.InteropServices.DispId(426)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
		object GetField([System.Runtime.InteropServices.In()] int _uid, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _field);

		/// <summary>
		/// Identical in parameters and marshaling to GetField but with its own DispId, 427, so the
		/// same VARIANT-to-object conversion and the same type checks apply to its result.
		/// </summary>
		[System.Runtime.InteropServices.DispId(427)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
		object GetFieldEx([System.Runtime.InteropServices.In()] int _uid, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _field);

		/// <summary>
		///Rendering subfile. </summary>
		[System.Runtime.InteropServices.DispId(428)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void PaintScope([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);

		/// <summary>
		///Layer content rendering. </summary>
		[System.Runtime.InteropServices.DispId(429)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		bool DrawScope([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);

		/// <summary>
		///Rendering subfile. </summary>
		[System.Runtime.InteropServices.DispId(430)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void PaintLabelScope([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);

		/// <summary>
		///Layer Label rendering. </summary>
		[System.Runtime.InteropServices.DispId(431)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		bool DrawLabelScope([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);

		/// <summary>
		///Rendering subfile. </summary>
		[System.Runtime.InteropServices.DispId(432)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void PaintChartScope([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);

		/// <summary>
		///Layer chart rendering. </summary>
		[System.Runtime.InteropServices.DispId(433)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		bool DrawChartScope([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);

		/// <summary>
		///Redraw specific scope of layer. </summary>
		[System.Runtime.InteropServices.DispId(434)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void InvalidateScope([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Optional(), System.Runtime.InteropServices.DefaultParameterValue(true)] bool _full);
		/// <summary>
		///Calculate centroid for all shapes. XGIS_Point object.</summary>
		/// <returns>
		///Calculated centroid. XGIS_Point.</returns>
		[System.Runtime.InteropServices.DispId(435)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		XGIS_Point CentroidScope([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _centroid);

		/// <summary>
		///Delete shape. </summary>
		[System.Runtime.InteropServices.DispId(436)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Delete([System.Runtime.InteropServices.In()] int _uid);

		/// <summary>
		///Revert shape. </summary>
		[System.Runtime.InteropServices.DispId(437)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Revert([System.Runtime.InteropServices.In()] int _uid);

		/// <summary>
		///Deselect editing shape. </summary>
		[System.Runtime.InteropServices.DispId(438)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Deselect([System.Runtime.InteropServices.In()] int _uid);

		/// <summary>
		///Deselect all editing shapes. </summary>
		[System.Runtime.InteropServices.DispId(439)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void DeselectAll();

		/// <summary>
		///Locate closest shape. IXGIS_Shape object.</summary>
		/// <returns>
		///Returned object. IXGIS_Shape.</returns>
		[System.Runtime.InteropServices.DispId(440)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		IXGIS_Shape Locate([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg, [System.Runtime.InteropServices.In()] double _prec, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Optional(), System.Runtime.InteropServices.DefaultParameterValue(true)] bool _visible);
		/// <summary>
		///Locate closest shape. IXGIS_Shape object.</summary>
		/// <returns>
		///Returned object. IXGIS_Shape.</returns>
		[System.Runtime.InteropServices.DispId(441)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		IXGIS_Shape LocateEx([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg, [System.Runtime.InteropServices.In()] double _prec, [System.Runtime.InteropServices.In()] int _uid, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref double _dist, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref int _part, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref XGIS_Point _proj, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Optional(), System.Runtime.InteropServices.DefaultParameterValue(true)] bool _visible);

		/// <summary>
		/// Looks a field up by a BSTR name and returns an int, the same type FieldInfo takes as
		/// _id. This declaration does not say which value, if any, stands for a name that is not
		/// found.
		/// </summary>
		[System.Runtime.InteropServices.DispId(442)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		int FindField([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);

		/// <summary>
		/// Same signature as FindField but a separate DispId, 443, so the two are distinct native
		/// entries even though managed callers cannot tell them apart by their arguments.
		/// </summary>
		[System.Runtime.InteropServices.DispId(443)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		int FindFieldInternal([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);

		/// <summary>
		/// Defines a field from a BSTR name, a field type passed by value and two 32-bit ints for
		/// width and decimals. Unlike AddFieldInternal, it has no optional parameters, so all four
		/// must be supplied.
		/// </summary>
		[System.Runtime.InteropServices.DispId(444)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void AddField([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, [System.Runtime.InteropServices.In()] XGIS_FieldType _type, [System.Runtime.InteropServices.In()] int _width, [System.Runtime.InteropServices.In()] int _decimal);

		/// <summary>
		/// Takes AddField's four arguments plus _saved, which defaults to false, and _binary, which
		/// defaults to 0. A call such as AddFieldInternal(name, type, 10, 2) compiles to
		/// AddFieldInternal(name, type, 10, 2, false, 0). These defaults are fixed into each caller
		/// at build time, so editing them here does not change callers that are already compiled.
		/// </summary>
		[System.Runtime.InteropServices.DispId(445)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void AddFieldInternal([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, [System.Runtime.InteropServices.In()] XGIS_FieldType _type, [System.Runtime.InteropServices.In()] int _width, [System.Runtime.InteropServices.In()] int _decimal, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Optional(), System.Runtime.InteropServices.DefaultParameterValue(false)] bool _saved, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Optional(), System.Runtime.InteropServices.DefaultParameterValue(0)] int _binary);

		/// <summary>
		/// _name names the existing field and _newname the replacement, both BSTRs, followed by
		/// width and decimals as 32-bit ints in the same order AddField uses. Because both names
		/// are strings, swapping them still compiles, so the argument order must be kept by hand.
		/// </summary>
		[System.Runtime.InteropServices.DispId(446)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void RenameField([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _newname, [System.Runtime.InteropServices.In()] int _width, [System.Runtime.InteropServices.In()] int _decimal);

		/// <summary>
		/// Takes only the field name as a BSTR and returns nothing, so a native failure shows up
		/// only as an exception raised from the returned HRESULT.
		/// </summary>
		[System.Runtime.InteropServices.DispId(447)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void DeleteField([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);

		/// <summary>
		/// Selects the field by an int _id, matching the int result of FindField and
		/// FindFieldInternal. It returns the XGIS_FieldInfo as a COM interface pointer, which
		/// arrives as null if the native side returns none.
		/// </summary>
		[System.Runtime.InteropServices.DispId(448)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
		XGIS_FieldInfo FieldInfo([System.Runtime.InteropServices.In()] int _id);

		/// <summary>
		/// _maxwidth is a 32-bit int and _forced is optional with default false, so
		/// PrepareExportFieldNames(10) sends _forced as false. As with the other defaults here, the
		/// value is compiled into each caller.
		/// </summary>
		[System.Runtime.InteropServices.DispId(449)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void PrepareExportFieldNames([System.Runtime.InteropServices.In()] int _maxwidth, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Optional(), System.Runtime.InteropServices.DefaultParameterValue(false)] bool _forced);

		/// <summary>
		/// Mirrors ImportLayer, with the same five parameters in the same order and the same
		/// marshaling. The DispId jumps from 449 to 452 here and must match the native type library
		/// for late-bound callers. Its place as the last declaration fixes its vtable slot for
		/// early-bound callers.
		/// </summary>
		[System.Runtime.InteropServices.DispId(452)]
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void ExportLayer([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerVector _layer, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In()] XGIS_ShapeType _type, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _scope, [System.Runtime.InteropServices.In()] bool _truncated);

		#endregion Methods

	}

}
