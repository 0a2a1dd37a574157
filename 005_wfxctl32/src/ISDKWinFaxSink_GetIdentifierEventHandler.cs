/*
 * Mirrors ISDKWinFaxSink.GetIdentifier: no parameters, returns a string marshalled as a BSTR.
 */
namespace wfxctl32
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    [return: MarshalAs(UnmanagedType.BStr)]
    public delegate string ISDKWinFaxSink_GetIdentifierEventHandler();
}
