/*
 * Declares the COM event interface a viewer component calls for zoom and extent changes, painting,
 * printing, busy progress, editor changes and layer additions and deletions. Every method takes a
 * ref bool first, so a handler's write reaches the caller; print and layer events also pass an
 * IDispatch object.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace EvvaVik
{
	/// <summary>
	/// COM identifies this interface by the GUID, and each event by its DispId rather than by its
	/// order, so neither value can change unless the component changes too.
	/// </summary>
	[TypeLibType(4096)]
	[Guid("5097E150-8538-4871-B456-26001DB2DBCC")]
	[ComImport]
	[InterfaceType((short)2)]
	public interface IXGIS_ViewerEvents
	{
		[DispId(15)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		void OnZoomChange([In][Out] ref bool translated);

		[DispId(16)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		void OnExtentChange([In][Out] ref bool translated);

		[DispId(17)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		void OnBeforePaint([In][Out] ref bool translated);

		[DispId(18)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		void OnAfterPaint([In][Out] ref bool translated);

		[DispId(19)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		void OnPaint([In][Out] ref bool translated);

		[DispId(20)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		void OnBeforePrint([In][Out] ref bool translated, [MarshalAs(UnmanagedType.IDispatch)][In] object printer);

		[DispId(21)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		void OnAfterPrint([In][Out] ref bool translated, [MarshalAs(UnmanagedType.IDispatch)][In] object printer);

		/// <summary>
		/// lastPage is passed by reference, so a handler can set it and the caller reads it back
		/// after the page.
		/// </summary>
		[DispId(22)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		void OnPrintPage([In][Out] ref bool translated, [MarshalAs(UnmanagedType.IDispatch)][In] object printer, [In][Out] ref bool lastPage);

		/// <summary>
		/// pos and end_ arrive by value, while Abort is by reference, so a handler's write to it
		/// reaches the caller.
		/// </summary>
		[DispId(23)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		void OnBusy([In][Out] ref bool translated, [In] int pos, [In] int end_, [In][Out] ref bool Abort);

		[DispId(25)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		void OnEditorChange([In][Out] ref bool translated);

		[DispId(26)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		void OnLayerAdd([In][Out] ref bool translated, [MarshalAs(UnmanagedType.IDispatch)][In] object Layer);

		[DispId(27)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		void OnLayerDelete([In][Out] ref bool translated, [MarshalAs(UnmanagedType.IDispatch)][In] object Layer);

		[DispId(32)]
		[MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
		void OnVisibleExtentChange([In][Out] ref bool translated);
	}
}
