/*
 * Declares P/Invoke bindings to the Windows wininet.dll functions that open an internet session,
 * open a URL on it, read the response and close handles. The usual order is InternetOpen, then
 * InternetOpenUrl, then repeated InternetReadFile, then InternetCloseHandle on each handle. The
 * static constructor first forces two other types' class constructors to run, then calls the empty
 * InitializeUnit.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Security;
using Elrevia.Delphi;
using Elrevia.Vcl;

namespace InternetInterop
{

    internal sealed class WinInetNative
    {

        [DllImport("wininet.dll", EntryPoint = "InternetCloseHandle", SetLastError = true, CharSet = CharSet.Ansi)]
        [SuppressUnmanagedCodeSecurity]
        internal static extern LongBool InternetCloseHandle(IntPtr handle);

        [DllImport("wininet.dll", EntryPoint = "InternetOpen", SetLastError = true, CharSet = CharSet.Auto)]
        [SuppressUnmanagedCodeSecurity]
        internal static extern IntPtr InternetOpen(String agent, UInt32 accessType, IntPtr proxyName, IntPtr proxyBypass, UInt32 flags);

        [DllImport("wininet.dll", EntryPoint = "InternetOpenUrl", SetLastError = true, CharSet = CharSet.Auto)]
        [SuppressUnmanagedCodeSecurity]
        internal static extern IntPtr InternetOpenUrl(IntPtr session, String url, String headers, UInt32 headersLength, UInt32 flags, [THandle]IntPtr context);

        /// <summary>
        /// Because of SetLastError, Marshal.GetLastWin32Error can report the cause after a false
        /// result. A true result with bytesRead of zero marks the end of the data. The buffer must
        /// hold at least bytesToRead bytes.
        /// </summary>
        [DllImport("wininet.dll", EntryPoint = "InternetReadFile", SetLastError = true, CharSet = CharSet.Ansi)]
        [SuppressUnmanagedCodeSecurity]
        internal static extern LongBool InternetReadFile(IntPtr file, [MarshalAs(UnmanagedType.LPArray)][Out] Byte[] buffer, UInt32 bytesToRead, out UInt32 bytesRead);

        static WinInetNative()
        {
            RuntimeHelpers.RunClassConstructor(typeof(Elrevia.Delphi.Units.System).TypeHandle);
            RuntimeHelpers.RunClassConstructor(typeof(GdiInterop.GdiNative).TypeHandle);
            InitializeUnit();
        }

        internal static void InitializeUnit()
        {
        }
    }

}
