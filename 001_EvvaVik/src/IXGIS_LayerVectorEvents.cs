/*
 * Declares the IDispatch-only COM event interface for vector layer events, plus one delegate per
 * event with the same parameter list so managed handlers can be wired to each callback. Every
 * callback gets a by-reference bool named translated that the handler may change, and either the
 * layer or the shape as an IDispatch object.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace EvvaVik
{

	/// <summary>
	/// Calls arrive through IDispatch::Invoke and are matched by DispId, not by declaration order.
	/// OnRead and OnWrite can therefore sit between DispIds 3 and 4. Changing any DispId breaks
	/// that match with the event source.
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FDispatchable)]
	[Guid("94A2E741-092F-422C-94F8-9655DF23E56E")]
	[ComImport()]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IXGIS_LayerVectorEvents
    {
		/// <summary>
		/// With PreserveSig, the runtime does not turn an HRESULT into an exception for this call.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(1)]
        void OnPaintLayer([In, Out] ref  bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Layer);
        

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(2)]
        void OnPaintLabel([In, Out] ref  bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Layer);
        

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(3)]
        void OnPaintChart([In, Out] ref  bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Layer);
        

		/// <summary>
		/// The buffer is marshaled as a VARIANT in both directions, so a handler can replace the
		/// value the caller sees. The integer pos goes in only.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(10)]
        void OnRead([In, Out] ref  bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Layer, [In] int pos, [MarshalAs(UnmanagedType.Struct)] [In, Out] ref  object buffer);
        

		/// <summary>
		/// This has the same shape as OnRead: an input-only position and an in/out VARIANT buffer.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(11)]
        void OnWrite([In, Out] ref  bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Layer, [In] int pos, [MarshalAs(UnmanagedType.Struct)] [In, Out] ref  object buffer);
        

		/// <summary>
		/// DispIds 4 to 6 are the per-shape counterparts of the per-layer paint events 1 to 3.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(4)]
        void OnPaintShape([In, Out] ref  bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Shape);
        

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(5)]
        void OnPaintShapeLabel([In, Out] ref  bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Shape);
        

		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(6)]
        void OnPaintShapeChart([In, Out] ref  bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Shape);
        

		/// <summary>
		/// The point and rectangle are passed as plain COM interface pointers, not IDispatch. The
		/// position enum is an input-only value.
		/// </summary>
		[MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		[DispId(7)]
        void OnLabelPos([In, Out] ref  bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Shape, [In] XGIS_LabelPosition pos, [In, MarshalAs(UnmanagedType.Interface)] XPoint pt, [In, MarshalAs(UnmanagedType.Interface)] XRect rct);
    }

	/// <summary>
	/// ComVisible(false) keeps these delegates out of the COM type library. Each delegate copies
	/// its interface method's signature and marshaling.
	/// </summary>
	[ComVisible(false)]
	public delegate void IXGIS_LayerVectorEvents_OnPaintLayerEventHandler([In, Out] ref  bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Layer);
    

	[ComVisible(false)]
	public delegate void IXGIS_LayerVectorEvents_OnPaintLabelEventHandler([In, Out] ref  bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Layer);
    

	[ComVisible(false)]
	public delegate void IXGIS_LayerVectorEvents_OnPaintChartEventHandler([In, Out] ref  bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Layer);
    

	/// <summary>
	/// The buffer keeps ref and the VARIANT marshaling, so a replacement value assigned by a
	/// handler travels back.
	/// </summary>
	[ComVisible(false)]
	public delegate void IXGIS_LayerVectorEvents_OnReadEventHandler([In, Out] ref  bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Layer, [In] int pos, [MarshalAs(UnmanagedType.Struct)] [In, Out] ref  object buffer);
    

	[ComVisible(false)]
	public delegate void IXGIS_LayerVectorEvents_OnWriteEventHandler([In, Out] ref  bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Layer, [In] int pos, [MarshalAs(UnmanagedType.Struct)] [In, Out] ref  object buffer);
    

	[ComVisible(false)]
	public delegate void IXGIS_LayerVectorEvents_OnPaintShapeEventHandler([In, Out] ref  bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Shape);
    

	[ComVisible(false)]
	public delegate void IXGIS_LayerVectorEvents_OnPaintShapeLabelEventHandler([In, Out] ref  bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Shape);
    

	[ComVisible(false)]
	public delegate void IXGIS_LayerVectorEvents_OnPaintShapeChartEventHandler([In, Out] ref  bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Shape);
    

	/// <summary>
	/// This delegate matches OnLabelPos, including its interface-marshaled point and rectangle.
	/// </summary>
	[ComVisible(false)]
	public delegate void IXGIS_LayerVectorEvents_OnLabelPosEventHandler([In, Out] ref  bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Shape, [In] XGIS_LabelPosition pos, [In, MarshalAs(UnmanagedType.Interface)] XPoint pt, [In, MarshalAs(UnmanagedType.Interface)] XRect rct);
}
