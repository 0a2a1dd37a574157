/*
 * Declares Windows Internet (wininet.dll) entry points for fetching a URL. InternetOpen returns a
 * session handle, InternetOpenUrl opens a request on that session, repeated InternetReadFile calls
 * drain the response into a caller buffer, and InternetCloseHandle releases each handle once the
 * caller is done. The static constructor runs the class constructors of the Delphi System unit and
 * the Windows unit before any member of this class is first used. A nested private class holds one
 * field for each WinInet record and callback type.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Security;
using Elrevia.Delphi;
using Elrevia.Delphi.Units;

namespace Elrevia.Vcl.Units
{
	internal sealed class WinInet
	{
		/// <summary>
		/// Holds one private field per WinInet record, enumeration or callback type; many types
		/// appear twice, once under the upper-case name and once under a T-prefixed name.
		/// </summary>
		private class avf
		{
			/// <summary>
			/// A handle is carried as a plain IntPtr, the same type the imported functions below
			/// take and return.
			/// </summary>
			private IntPtr HINTERNET;

			private TInternetAsyncResult TInternetAsyncResult;

			private TInternetPrefetchStatus TInternetPrefetchStatus;

			private INTERNET_PROXY_INFO INTERNET_PROXY_INFO;

			private INTERNET_PROXY_INFO TInternetProxyInfo;

			private INTERNET_VERSION_INFO INTERNET_VERSION_INFO;

			private INTERNET_VERSION_INFO TInternetVersionInfo;

			private HTTP_VERSION_INFO HTTP_VERSION_INFO;

			private HTTP_VERSION_INFO THttpVersionInfo;

			private INTERNET_CONNECTED_INFO INTERNET_CONNECTED_INFO;

			private INTERNET_CONNECTED_INFO TInternetConnectedInfo;

			private URL_COMPONENTS URL_COMPONENTS;

			private URL_COMPONENTS TURLComponents;

			private INTERNET_CERTIFICATE_INFO INTERNET_CERTIFICATE_INFO;

			private INTERNET_CERTIFICATE_INFO TInternetCertificateInfo;

			private INTERNET_BUFFERS INTERNET_BUFFERS;

			private INTERNET_BUFFERS TInternetBuffers;

			private INTERNET_BUFFERSA INTERNET_BUFFERSA;

			private INTERNET_BUFFERSA TInternetBuffersA;

			private INTERNET_BUFFERSW INTERNET_BUFFERSW;

			private INTERNET_BUFFERSW TInternetBuffersW;

			private INTERNET_STATUS_CALLBACK INTERNET_STATUS_CALLBACK;

			private INTERNET_STATUS_CALLBACK TFNInternetStatusCallback;

			private GOPHER_FIND_DATA GOPHER_FIND_DATA;

			private GOPHER_FIND_DATAA GOPHER_FIND_DATAA;

			private GOPHER_FIND_DATAW GOPHER_FIND_DATAW;

			private GOPHER_FIND_DATA TGopherFindData;

			private GOPHER_FIND_DATAA TGopherFindDataA;

			private GOPHER_FIND_DATAW TGopherFindDataW;

			private GOPHER_ADMIN_ATTRIBUTE_TYPE GOPHER_ADMIN_ATTRIBUTE_TYPE;

			private GOPHER_ADMIN_ATTRIBUTE_TYPE TGopherAdminAttributeType;

			private GOPHER_MOD_DATE_ATTRIBUTE_TYPE GOPHER_MOD_DATE_ATTRIBUTE_TYPE;

			private GOPHER_MOD_DATE_ATTRIBUTE_TYPE TGopherModDateAttributeType;

			private GOPHER_TTL_ATTRIBUTE_TYPE GOPHER_TTL_ATTRIBUTE_TYPE;

			private GOPHER_TTL_ATTRIBUTE_TYPE TGopherTtlAttributeType;

			private GOPHER_SCORE_ATTRIBUTE_TYPE GOPHER_SCORE_ATTRIBUTE_TYPE;

			private GOPHER_SCORE_ATTRIBUTE_TYPE TGopherScoreAttributeType;

			private GOPHER_SCORE_RANGE_ATTRIBUTE_TYPE GOPHER_SCORE_RANGE_ATTRIBUTE_TYPE;

			private GOPHER_SCORE_RANGE_ATTRIBUTE_TYPE TGopherScoreRangeAttributeType;

			private GOPHER_SITE_ATTRIBUTE_TYPE GOPHER_SITE_ATTRIBUTE_TYPE;

			private GOPHER_SITE_ATTRIBUTE_TYPE TGopherSiteAttributeType;

			private GOPHER_ORGANIZATION_ATTRIBUTE_TYPE GOPHER_ORGANIZATION_ATTRIBUTE_TYPE;

			private GOPHER_ORGANIZATION_ATTRIBUTE_TYPE TGopherOrganizationAttributeType;

			private GOPHER_LOCATION_ATTRIBUTE_TYPE GOPHER_LOCATION_ATTRIBUTE_TYPE;

			private GOPHER_LOCATION_ATTRIBUTE_TYPE TGopherLocationAttributeType;

			private GOPHER_GEOGRAPHICAL_LOCATION_ATTRIBUTE_TYPE GOPHER_GEOGRAPHICAL_LOCATION_ATTRIBUTE_TYPE;

			private GOPHER_GEOGRAPHICAL_LOCATION_ATTRIBUTE_TYPE TGopherGeographicalLocationAttributeType;

			private GOPHER_TIMEZONE_ATTRIBUTE_TYPE GOPHER_TIMEZONE_ATTRIBUTE_TYPE;

			private GOPHER_TIMEZONE_ATTRIBUTE_TYPE TGopherTimezoneAttributeType;

			private GOPHER_PROVIDER_ATTRIBUTE_TYPE GOPHER_PROVIDER_ATTRIBUTE_TYPE;

			private GOPHER_PROVIDER_ATTRIBUTE_TYPE TGopherProviderAttributeType;

			private GOPHER_VERSION_ATTRIBUTE_TYPE GOPHER_VERSION_ATTRIBUTE_TYPE;

			private GOPHER_VERSION_ATTRIBUTE_TYPE TGopherVersionAttributeType;

			private GOPHER_ABSTRACT_ATTRIBUTE_TYPE GOPHER_ABSTRACT_ATTRIBUTE_TYPE;

			private GOPHER_ABSTRACT_ATTRIBUTE_TYPE TGopherAbstractAttributeType;

			private GOPHER_VIEW_ATTRIBUTE_TYPE GOPHER_VIEW_ATTRIBUTE_TYPE;

			private GOPHER_VIEW_ATTRIBUTE_TYPE TGopherViewAttributeType;

			private GOPHER_VERONICA_ATTRIBUTE_TYPE GOPHER_VERONICA_ATTRIBUTE_TYPE;

			private GOPHER_VERONICA_ATTRIBUTE_TYPE TGopherVeronicaAttributeType;

			private GOPHER_ASK_ATTRIBUTE_TYPE GOPHER_ASK_ATTRIBUTE_TYPE;

			private GOPHER_ASK_ATTRIBUTE_TYPE TGopherAskAttributeType;

			private GOPHER_UNKNOWN_ATTRIBUTE_TYPE GOPHER_UNKNOWN_ATTRIBUTE_TYPE;

			private GOPHER_UNKNOWN_ATTRIBUTE_TYPE TGopherUnknownAttributeType;

			private GOPHER_ATTRIBUTE_TYPE GOPHER_ATTRIBUTE_TYPE;

			private GOPHER_ATTRIBUTE_TYPE TGopherAttributeType;

			private GOPHER_ATTRIBUTE_ENUMERATOR GOPHER_ATTRIBUTE_ENUMERATOR;

			private GOPHER_ATTRIBUTE_ENUMERATOR TFNGopherAttributeEnumerator;

			private PFN_AUTH_NOTIFY PFN_AUTH_NOTIFY;

			private INTERNET_CACHE_ENTRY_INFO INTERNET_CACHE_ENTRY_INFO;

			private INTERNET_CACHE_ENTRY_INFOA INTERNET_CACHE_ENTRY_INFOA;

			private INTERNET_CACHE_ENTRY_INFOW INTERNET_CACHE_ENTRY_INFOW;

			private INTERNET_CACHE_ENTRY_INFO TInternetCacheEntryInfo;

			private INTERNET_CACHE_ENTRY_INFOA TInternetCacheEntryInfoA;

			private INTERNET_CACHE_ENTRY_INFOW TInternetCacheEntryInfoW;

			private PFN_DIAL_HANDLER PFN_DIAL_HANDLER;
		}

		/// <summary>
		/// Call once for each handle returned by InternetOpen or InternetOpenUrl; LongBool is a
		/// 32-bit Win32 BOOL, and on false the error code can be read with
		/// Marshal.GetLastWin32Error because SetLastError is set.
		/// </summary>
		[DllImport("wininet.dll", CharSet = CharSet.Ansi, ExactSpelling = false, PreserveSig = true, SetLastError = true, EntryPoint = "InternetCloseHandle")]
		[SuppressUnmanagedCodeSecurity]
		internal static extern LongBool InternetCloseHandle(IntPtr hInet);

		/// <summary>
		/// With CharSet.Auto and ExactSpelling false, the marshaler binds the W or A entry point to
		/// suit the platform. The proxy arguments are IntPtr so IntPtr.Zero passes a null pointer.
		/// The function returns IntPtr.Zero on failure.
		/// </summary>
		[DllImport("wininet.dll", CharSet = CharSet.Auto, ExactSpelling = false, PreserveSig = true, SetLastError = true, EntryPoint = "InternetOpen")]
		[SuppressUnmanagedCodeSecurity]
		internal static extern IntPtr InternetOpen(string lpszAgent, uint dwAccessType, IntPtr lpszProxy, IntPtr lpszProxyBypass, uint dwFlags);

		/// <summary>
		/// hInet must be a live session handle from InternetOpen. dwHeadersLength goes with
		/// lpszHeaders, and 0 is used when no headers are sent. dwContext is handed to any status
		/// callback. IntPtr.Zero means the request could not be opened.
		/// </summary>
		[DllImport("wininet.dll", CharSet = CharSet.Auto, ExactSpelling = false, PreserveSig = true, SetLastError = true, EntryPoint = "InternetOpenUrl")]
		[SuppressUnmanagedCodeSecurity]
		internal static extern IntPtr InternetOpenUrl(IntPtr hInet, string lpszUrl, string lpszHeaders, uint dwHeadersLength, uint dwFlags, uint dwContext);

		/// <summary>
		/// dwNumberOfBytesToRead must not exceed lpBuffer.Length, since [Out] copies the bytes
		/// written back into the array. End of data is a true result with zero bytes read. For
		/// example, a 4096-byte buffer on a 10000-byte body yields 4096, 4096, 1808 and then 0.
		/// </summary>
		[DllImport("wininet.dll", CharSet = CharSet.Ansi, ExactSpelling = false, PreserveSig = true, SetLastError = true, EntryPoint = "InternetReadFile")]
		[SuppressUnmanagedCodeSecurity]
		internal static extern LongBool InternetReadFile(IntPtr hFile, [Out] byte[] lpBuffer, uint dwNumberOfBytesToRead, out uint lpdwNumberOfBytesRead);

		/// <summary>
		/// The two RunClassConstructor calls run in this order and before dol, so the static state
		/// of both units is in place before any import here is used.
		/// </summary>
		static WinInet()
		{
			RuntimeHelpers.RunClassConstructor(typeof(Delphi.Units.System).TypeHandle);
			RuntimeHelpers.RunClassConstructor(typeof(Windows).TypeHandle);
			dol();
		}

		internal static void dol()
		{
		}
	}
}
