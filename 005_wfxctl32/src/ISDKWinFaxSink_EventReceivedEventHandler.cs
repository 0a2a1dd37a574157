/*
 * Mirrors ISDKWinFaxSink.EventReceived: one BSTR entry ID, no result, hidden from COM.
 */
namespace wfxctl32
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ISDKWinFaxSink_EventReceivedEventHandler([MarshalAs(UnmanagedType.BStr)] string entryID);
}
