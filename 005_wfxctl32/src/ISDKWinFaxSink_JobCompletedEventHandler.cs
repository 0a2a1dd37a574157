/*
 * Mirrors ISDKWinFaxSink.JobCompleted: a BSTR entry ID plus an int Status, hidden from COM.
 */
namespace wfxctl32
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ISDKWinFaxSink_JobCompletedEventHandler([MarshalAs(UnmanagedType.BStr)] string entryID, int Status);
}
