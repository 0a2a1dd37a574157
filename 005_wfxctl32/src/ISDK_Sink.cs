/*
 * Declares a dispatch-only COM event interface with three callbacks, plus delegate types with
 * matching signatures so managed code can handle each callback as an ordinary event handler.
 */
#pragma warning disable CS1591

namespace wfxctl32
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The caller reaches this interface through IDispatch, so each callback is selected by its
    /// DispId value, not by its method name or order.
    /// </summary>
    [ComImport()]
    [Guid("6F12F9A0-75FB-11D0-BD2A-00805F98AB78")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface ISDK_Sink
    {
        
        /// <summary>
        /// With PreserveSig the void signature stays as written. The index argument is a 16-bit
        /// short, and every string arrives marshaled from a BSTR.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void EntryIDReady([In(), MarshalAs(UnmanagedType.BStr)] string entryID, short index);
        
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void ReceivedEvent([In(), MarshalAs(UnmanagedType.BStr)] string entryID);
        
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [PreserveSig()]
        void Status([In(), MarshalAs(UnmanagedType.BStr)] string entryID);
    }
    
    /// <summary>
    /// These delegates are hidden from COM and mirror the sink methods one for one.
    /// </summary>
    [ComVisible(false)]
    public delegate void ISDK_Sink_EntryIDReadyEventHandler([In(), MarshalAs(UnmanagedType.BStr)] string entryID, short index);
    
    [ComVisible(false)]
    public delegate void ISDK_Sink_ReceivedEventEventHandler([In(), MarshalAs(UnmanagedType.BStr)] string entryID);
    
    [ComVisible(false)]
    public delegate void ISDK_Sink_StatusEventHandler([In(), MarshalAs(UnmanagedType.BStr)] string entryID);
}
