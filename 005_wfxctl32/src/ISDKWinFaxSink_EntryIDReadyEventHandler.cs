/*
 * Mirrors ISDKWinFaxSink.EntryIDReady's two BSTR string parameters, and is hidden from COM.
 */
namespace wfxctl32
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ISDKWinFaxSink_EntryIDReadyEventHandler([MarshalAs(UnmanagedType.BStr)] string HostEID, [MarshalAs(UnmanagedType.BStr)] string ClientEID);
}
