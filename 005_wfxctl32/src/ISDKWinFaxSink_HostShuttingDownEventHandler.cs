/*
 * Mirrors ISDKWinFaxSink.HostShuttingDown, a parameterless callback with no result, hidden from
 * COM.
 */
namespace wfxctl32
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ISDKWinFaxSink_HostShuttingDownEventHandler();
}
