/*
 * Lets .NET code receive events raised by an unmanaged layer object through a dispinterface whose
 * DispIds the source invokes via IDispatch. Each of the five delegates has the same parameters as
 * one event method, so handlers can be attached as ordinary .NET delegates. Every event passes the
 * layer as an IDispatch object and a by-reference bool that a handler may change and hand back.
 * The read and write events also carry an integer position and a by-reference buffer.
 */
namespace EvvaVik
{
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComVisible(false) keeps these delegates out of any exported type library; they serve only
    /// the .NET side.
    /// </summary>
    [ComVisible(false)]
    public delegate void IXGIS_LayerAbstractEvents_OnPaintLayerEventHandler([In, Out] ref bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Layer);

    [ComVisible(false)]
    public delegate void IXGIS_LayerAbstractEvents_OnPaintLabelEventHandler([In, Out] ref bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Layer);

    [ComVisible(false)]
    public delegate void IXGIS_LayerAbstractEvents_OnPaintChartEventHandler([In, Out] ref bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Layer);

    /// <summary>
    /// The buffer is marshaled as a VARIANT in both directions, so any value a handler assigns that
    /// fits in a VARIANT reaches the caller.
    /// </summary>
    [ComVisible(false)]
    public delegate void IXGIS_LayerAbstractEvents_OnReadEventHandler([In, Out] ref bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Layer, [In] int pos, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object buffer);

    [ComVisible(false)]
    public delegate void IXGIS_LayerAbstractEvents_OnWriteEventHandler([In, Out] ref bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Layer, [In] int pos, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object buffer);

    [ComImport, TypeLibType(TypeLibTypeFlags.FDispatchable), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), Guid("6003003D-16C7-476E-B04C-085EE3385A14")]
    public interface IXGIS_LayerAbstractEvents
    {
        /// <summary>
        /// PreserveSig keeps the declared void signature as is, instead of mapping it to an
        /// HRESULT-returning one.
        /// </summary>
        [DispId(1), PreserveSig]
        void OnPaintLayer([In, Out] ref bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Layer);
        [DispId(2), PreserveSig]
        void OnPaintLabel([In, Out] ref bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Layer);
        [DispId(3), PreserveSig]
        void OnPaintChart([In, Out] ref bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Layer);
        [PreserveSig, DispId(10)]
        void OnRead([In, Out] ref bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Layer, [In] int pos, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object buffer);
        [PreserveSig, DispId(11)]
        void OnWrite([In, Out] ref bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Layer, [In] int pos, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object buffer);
    }
}
