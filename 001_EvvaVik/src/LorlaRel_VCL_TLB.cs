/*
 * Declares a COM dispatch event interface for layers and shapes, plus one delegate per event, all
 * in one namespace. A COM source calls each member late-bound through IDispatch by its DispId.
 * Every call carries a ref bool that the handler may change, and that value is marshalled back to
 * the source after the call. Layer and shape arguments arrive as IDispatch objects, and the read
 * and write events also carry an integer position and a VARIANT buffer the handler may replace.
 * The delegates repeat each method's parameter list and marshalling, so a handler written against
 * a delegate has the shape the matching interface method needs.
 */
namespace EvvaVik
{
	/// <summary>
	/// ComImport marks the interface as defined outside .NET. InterfaceIsIDispatch means no vtable
	/// slots are laid out for its members, so every call goes through IDispatch::Invoke with the
	/// member's DispId. Reordering members is therefore harmless, but changing a DispId or the Guid
	/// breaks the link to the COM side. FDispatchable flags the type library entry as usable
	/// through IDispatch.
	/// </summary>
	[System.Runtime.InteropServices.ComImport(), System.Runtime.InteropServices.InterfaceType((System.Int16)System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch), System.Runtime.InteropServices.TypeLibType((System.Int16)System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable), System.Runtime.InteropServices.Guid("07EC0B4A-28F5-4404-A3C3-811C2FDCA701")]
	public interface IXGIS_LayerSqlEvents
	{
		/// <summary>
		/// PreserveSig keeps the signature as declared instead of turning a failing HRESULT into a
		/// thrown exception. InternalCall means the runtime supplies the body, so the interface has
		/// no managed implementation. The [In, Out] ref bool travels both ways: the source's value
		/// reaches the handler, and whatever the handler leaves in it goes back. Layer is
		/// marshalled as an IDispatch pointer, so managed code reaches its members only late-bound.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(1)]
		void OnPaintLayer([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool translated, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Layer);
		/// <summary>
		/// Same two parameters and marshalling as OnPaintLayer; only DispId 2 tells the two calls
		/// apart on the COM side.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(2)]
		void OnPaintLabel([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool translated, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Layer);
		/// <summary>
		/// DispId 3; like the two events above, it receives only the flag and the layer.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(3)]
		void OnPaintChart([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool translated, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Layer);
		/// <summary>
		/// In declaration order the DispIds run 1, 2, 3, 10, 11, 4, which works because dispatch
		/// ignores member order. UnmanagedType.Struct on an object parameter means a VARIANT. With
		/// In and Out, a handler may assign buffer a new value of any VARIANT-compatible type, and
		/// that value is passed back to the source. pos is In only, so changing it inside a handler
		/// has no effect on the caller.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(10)]
		void OnRead([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool translated, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Layer, [System.Runtime.InteropServices.In()] int pos, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object buffer);
		/// <summary>
		/// Mirrors OnRead parameter for parameter, under DispId 11, so the same buffer rules apply.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(11)]
		void OnWrite([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool translated, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Layer, [System.Runtime.InteropServices.In()] int pos, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object buffer);
		/// <summary>
		/// From here the second argument is a Shape rather than a Layer, still marshalled as
		/// IDispatch.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(4)]
		void OnPaintShape([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool translated, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Shape);
		/// <summary>
		/// DispId 5, with the same flag-and-shape pair as OnPaintShape.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(5)]
		void OnPaintShapeLabel([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool translated, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Shape);
		/// <summary>
		/// DispId 6, again only the flag and the shape.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(6)]
		void OnPaintShapeChart([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool translated, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Shape);
		/// <summary>
		/// UnmanagedType.Interface passes pt and rct as pointers to their own interfaces rather
		/// than as IDispatch. All three trailing parameters are In only, so a handler cannot hand
		/// back a different point or rectangle object through them. Only translated flows back to
		/// the source.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(7)]
		void OnLabelPos([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool translated, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Shape, [System.Runtime.InteropServices.In()] XGIS_LabelPosition pos, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XPoint pt, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XRect rct);
		/// <summary>
		/// Takes no object at all, so the flag is the only data exchanged in either direction.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(8)]
		void OnBeforeDialectChange([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool translated);
		/// <summary>
		/// DispId 9; across the interface, DispIds 1 to 11 are each used exactly once.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall), System.Runtime.InteropServices.DispId(9)]
		void OnAfterDialectChange([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool translated);
	}

	/// <summary>
	/// ComVisible(false) keeps the delegate out of what COM clients can see, so it serves managed
	/// code only. Its In/Out and MarshalAs attributes match OnPaintLayer so the two signatures stay
	/// identical. Changing one without the other would leave a handler that no longer fits the
	/// interface method.
	/// </summary>
	[System.Runtime.InteropServices.ComVisible(false)]
	public delegate void IXGIS_LayerSqlEvents_OnPaintLayerEventHandler([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool translated, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Layer);

	/// <summary>
	/// Same parameters as OnPaintLayer's delegate, kept in step with OnPaintLabel.
	/// </summary>
	[System.Runtime.InteropServices.ComVisible(false)]
	public delegate void IXGIS_LayerSqlEvents_OnPaintLabelEventHandler([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool translated, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Layer);

	/// <summary>
	/// Kept in step with OnPaintChart.
	/// </summary>
	[System.Runtime.InteropServices.ComVisible(false)]
	public delegate void IXGIS_LayerSqlEvents_OnPaintChartEventHandler([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool translated, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Layer);

	/// <summary>
	/// As in OnRead, both translated and buffer are ref, so a handler reports back by assigning to
	/// them rather than by returning a value.
	/// </summary>
	[System.Runtime.InteropServices.ComVisible(false)]
	public delegate void IXGIS_LayerSqlEvents_OnReadEventHandler([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool translated, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Layer, [System.Runtime.InteropServices.In()] int pos, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object buffer);

	/// <summary>
	/// Kept in step with OnWrite; pos stays In only here as well.
	/// </summary>
	[System.Runtime.InteropServices.ComVisible(false)]
	public delegate void IXGIS_LayerSqlEvents_OnWriteEventHandler([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool translated, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Layer, [System.Runtime.InteropServices.In()] int pos, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object buffer);

	/// <summary>
	/// Shape replaces Layer from this delegate on, matching the interface.
	/// </summary>
	[System.Runtime.InteropServices.ComVisible(false)]
	public delegate void IXGIS_LayerSqlEvents_OnPaintShapeEventHandler([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool translated, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Shape);

	/// <summary>
	/// Kept in step with OnPaintShapeLabel.
	/// </summary>
	[System.Runtime.InteropServices.ComVisible(false)]
	public delegate void IXGIS_LayerSqlEvents_OnPaintShapeLabelEventHandler([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool translated, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Shape);

	/// <summary>
	/// Kept in step with OnPaintShapeChart.
	/// </summary>
	[System.Runtime.InteropServices.ComVisible(false)]
	public delegate void IXGIS_LayerSqlEvents_OnPaintShapeChartEventHandler([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool translated, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Shape);

	/// <summary>
	/// The enum-typed pos and the interface-typed point and rectangle come in the same order and
	/// with the same marshalling as in OnLabelPos.
	/// </summary>
	[System.Runtime.InteropServices.ComVisible(false)]
	public delegate void IXGIS_LayerSqlEvents_OnLabelPosEventHandler([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool translated, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IDispatch)] object Shape, [System.Runtime.InteropServices.In()] XGIS_LabelPosition pos, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XPoint pt, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XRect rct);

	/// <summary>
	/// Carries only the flag, matching OnBeforeDialectChange.
	/// </summary>
	[System.Runtime.InteropServices.ComVisible(false)]
	public delegate void IXGIS_LayerSqlEvents_OnBeforeDialectChangeEventHandler([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool translated);

	/// <summary>
	/// Carries only the flag, matching OnAfterDialectChange.
	/// </summary>
	[System.Runtime.InteropServices.ComVisible(false)]
	public delegate void IXGIS_LayerSqlEvents_OnAfterDialectChangeEventHandler([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref bool translated);
}
//namespace EvvaVik
