/*
 * Mirrors ISDKWinFaxSink.JobGoneActive: one BSTR entry ID and no result, hidden from COM.
 */
namespace wfxctl32
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ISDKWinFaxSink_JobGoneActiveEventHandler([MarshalAs(UnmanagedType.BStr)] string entryID);
}
