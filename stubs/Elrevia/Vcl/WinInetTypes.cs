// STAND-IN written from its callers: the record and callback types that the WinInet unit
// (017_LorlaRel/src/Elrevia/Vcl/Units/WinInet.cs) names. Only its type-list class (WinInet.avf) refers
// to them and no code reads or writes a field, so each record is declared without members. The unit's
// calls (InternetOpen, InternetOpenUrl, InternetReadFile, InternetCloseHandle) are its own DllImports:
// real on Windows; elsewhere wininet.dll is absent and they fail with DllNotFoundException.
using System;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl.Units
{
    /// <summary>
    /// Every record here is declared with no fields, so its marshaled size is zero bytes of data.
    /// The WinInet structures of the same names in the Windows SDK do have members (URL_COMPONENTS,
    /// for one, begins with its own size and holds the parts of a URL), so no value of these types
    /// can stand in for a real one in a native call.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)] public struct TInternetAsyncResult { }
    [StructLayout(LayoutKind.Sequential)] public struct TInternetPrefetchStatus { }
    [StructLayout(LayoutKind.Sequential)] public struct INTERNET_PROXY_INFO { }
    [StructLayout(LayoutKind.Sequential)] public struct INTERNET_VERSION_INFO { }
    [StructLayout(LayoutKind.Sequential)] public struct HTTP_VERSION_INFO { }
    [StructLayout(LayoutKind.Sequential)] public struct INTERNET_CONNECTED_INFO { }
    [StructLayout(LayoutKind.Sequential)] public struct URL_COMPONENTS { }
    [StructLayout(LayoutKind.Sequential)] public struct INTERNET_CERTIFICATE_INFO { }
    [StructLayout(LayoutKind.Sequential)] public struct INTERNET_BUFFERS { }
    [StructLayout(LayoutKind.Sequential)] public struct INTERNET_BUFFERSA { }
    [StructLayout(LayoutKind.Sequential)] public struct INTERNET_BUFFERSW { }
    [StructLayout(LayoutKind.Sequential)] public struct GOPHER_FIND_DATA { }
    [StructLayout(LayoutKind.Sequential)] public struct GOPHER_FIND_DATAA { }
    [StructLayout(LayoutKind.Sequential)] public struct GOPHER_FIND_DATAW { }
    [StructLayout(LayoutKind.Sequential)] public struct GOPHER_ADMIN_ATTRIBUTE_TYPE { }
    [StructLayout(LayoutKind.Sequential)] public struct GOPHER_MOD_DATE_ATTRIBUTE_TYPE { }
    [StructLayout(LayoutKind.Sequential)] public struct GOPHER_TTL_ATTRIBUTE_TYPE { }
    [StructLayout(LayoutKind.Sequential)] public struct GOPHER_SCORE_ATTRIBUTE_TYPE { }
    [StructLayout(LayoutKind.Sequential)] public struct GOPHER_SCORE_RANGE_ATTRIBUTE_TYPE { }
    [StructLayout(LayoutKind.Sequential)] public struct GOPHER_SITE_ATTRIBUTE_TYPE { }
    [StructLayout(LayoutKind.Sequential)] public struct GOPHER_ORGANIZATION_ATTRIBUTE_TYPE { }
    [StructLayout(LayoutKind.Sequential)] public struct GOPHER_LOCATION_ATTRIBUTE_TYPE { }
    [StructLayout(LayoutKind.Sequential)] public struct GOPHER_GEOGRAPHICAL_LOCATION_ATTRIBUTE_TYPE { }
    [StructLayout(LayoutKind.Sequential)] public struct GOPHER_TIMEZONE_ATTRIBUTE_TYPE { }
    [StructLayout(LayoutKind.Sequential)] public struct GOPHER_PROVIDER_ATTRIBUTE_TYPE { }
    [StructLayout(LayoutKind.Sequential)] public struct GOPHER_VERSION_ATTRIBUTE_TYPE { }
    [StructLayout(LayoutKind.Sequential)] public struct GOPHER_ABSTRACT_ATTRIBUTE_TYPE { }
    [StructLayout(LayoutKind.Sequential)] public struct GOPHER_VIEW_ATTRIBUTE_TYPE { }
    [StructLayout(LayoutKind.Sequential)] public struct GOPHER_VERONICA_ATTRIBUTE_TYPE { }
    [StructLayout(LayoutKind.Sequential)] public struct GOPHER_ASK_ATTRIBUTE_TYPE { }
    [StructLayout(LayoutKind.Sequential)] public struct GOPHER_UNKNOWN_ATTRIBUTE_TYPE { }
    [StructLayout(LayoutKind.Sequential)] public struct GOPHER_ATTRIBUTE_TYPE { }
    [StructLayout(LayoutKind.Sequential)] public struct INTERNET_CACHE_ENTRY_INFO { }
    [StructLayout(LayoutKind.Sequential)] public struct INTERNET_CACHE_ENTRY_INFOA { }
    [StructLayout(LayoutKind.Sequential)] public struct INTERNET_CACHE_ENTRY_INFOW { }

    public delegate void INTERNET_STATUS_CALLBACK(IntPtr hInternet, IntPtr dwContext, uint dwInternetStatus, IntPtr lpvStatusInformation, uint dwStatusInformationLength);
    public delegate bool GOPHER_ATTRIBUTE_ENUMERATOR(IntPtr lpAttributeInfo, uint dwError);
    public delegate uint PFN_AUTH_NOTIFY(IntPtr dwContext, uint dwReturn, IntPtr lpReserved);
    public delegate uint PFN_DIAL_HANDLER(IntPtr hwndParent, string lpszConnectoid, uint dwFlags, IntPtr lpdwConnection);
}
