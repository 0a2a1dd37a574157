/*
 * Declares managed bindings for a COM component, so .NET code can create its scan, send and view
 * objects and call a host-control dispatch interface. Each class is a ComImport coclass whose GUID
 * is the CLSID used when the object is created with new. Its extern methods have no managed body:
 * the runtime forwards each call to the live COM object through the interface the class
 * implements. The wrappers hold no fields, so any state built up by a run of calls, such as the
 * settings of a send job, lives inside the COM object. Return values come back unchanged rather
 * than being turned into exceptions, so callers must check them.
 */
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System;

namespace wfxctl32
{
    /// <summary>
    /// Creating this class with new makes the runtime call CoCreateInstance with the GUID above.
    /// That only works when the CLSID is registered on the machine; otherwise a COMException is
    /// thrown at construction. ClassInterfaceType.None means no extra class interface is generated,
    /// so the members reached are those of ISDKScan and CSDKScan.
    /// </summary>
    [ComImport]
    [Guid("E13DF740-DE57-11D0-A414-00805F84C89A")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class CSDKScanClass : ISDKScan, CSDKScan
    {
        /// <summary>
        /// InternalCall with extern means the runtime supplies the body and routes the call to the
        /// COM object. PreserveSig keeps the native return value instead of turning a failing
        /// HRESULT into an exception. MarshalAs(UnmanagedType.Error) marks the int as an HRESULT,
        /// so a negative value means failure and zero or positive means success, and callers must
        /// check the result of ScanAndSend themselves.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        [return: MarshalAs(UnmanagedType.Error)]
        public virtual extern int ScanAndSend();
        /// <summary>
        /// All three arguments are passed by reference, so the component can overwrite the caller's
        /// page count and both strings, and callers should read them back after the call. Each
        /// string is copied into a BSTR going in, and a new managed string is built from whatever
        /// BSTR comes back.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.Error)]
        public virtual extern int ScanToAttachment(ref short pnPages, [MarshalAs(UnmanagedType.BStr)] ref string lpszBasePath, [MarshalAs(UnmanagedType.BStr)] ref string lpszExtension);
        /// <summary>
        /// Has the same shape as ScanToAttachment, including the by-reference page count, base path
        /// and extension, but is bound to dispatch ID 4. The DispId values must match the
        /// component's type library, or late-bound callers reach the wrong method.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        [return: MarshalAs(UnmanagedType.Error)]
        public virtual extern int ScanToFile(ref short pnPages, [MarshalAs(UnmanagedType.BStr)] ref string lpszBasePath, [MarshalAs(UnmanagedType.BStr)] ref string lpszExtension);
        /// <summary>
        /// The answer comes back only in the HRESULT-typed int, not in an out parameter, so the
        /// success or failure code is the whole result; test its sign rather than treating it as a
        /// bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        [return: MarshalAs(UnmanagedType.Error)]
        public virtual extern int IsScanningEnabled();
        /// <summary>
        /// As with the other scan methods, a failure shows up as a negative return value and not as
        /// an exception, because of PreserveSig.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        [return: MarshalAs(UnmanagedType.Error)]
        public virtual extern int SelectScanner();
    }

    /// <summary>
    /// ComSourceInterfaces names the event interface the COM object fires through; the string is a
    /// null-separated list ended by a double null. Together with ISDK_Sink_Event, it lets handlers
    /// attached to this class's events be connected to the component's connection point at run
    /// time.
    /// </summary>
    [ComImport]
    [Guid("66A6D725-51CD-11D0-BD28-00805F98AB78")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("wfxctl32.ISDK_Sink\0\0")]
    public class CSDKSendClass : ISDKSend, CSDKSend, ISDK_Sink_Event
    {
        /// <summary>
        /// Unlike the scan methods, the send methods return a plain short with no HRESULT
        /// marshalling. Whatever status value the component puts there is handed back unchanged,
        /// and its meaning is set by the component, not by this wrapper.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern short SetTo([MarshalAs(UnmanagedType.BStr)] string sTo);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern short SetNumber([MarshalAs(UnmanagedType.BStr)] string sNumber);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        public virtual extern short SetSubject([MarshalAs(UnmanagedType.BStr)] string sSubject);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        public virtual extern short SetCoverText([MarshalAs(UnmanagedType.BStr)] string sCoverText);
        /// <summary>
        /// need_entryIDs is a COM short rather than a bool, so a flag must be passed as a number;
        /// GetEntryID and IsEntryIDReady below also take a short index.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(6)]
        public virtual extern short Send(short need_entryIDs);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(7)]
        public virtual extern short Cancel();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(8)]
        public virtual extern short SetCompany([MarshalAs(UnmanagedType.BStr)] string sCompany);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(9)]
        public virtual extern short SetKeywords([MarshalAs(UnmanagedType.BStr)] string sKeywords);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(10)]
        public virtual extern short SetBillingCode([MarshalAs(UnmanagedType.BStr)] string sBillingCode);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(11)]
        public virtual extern short SetTime([MarshalAs(UnmanagedType.BStr)] string sTime);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(12)]
        public virtual extern short SetDate([MarshalAs(UnmanagedType.BStr)] string sDate);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(13)]
        public virtual extern short SetOffPeak(short nOffPeak);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(14)]
        public virtual extern short SetHold(short nHold);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15)]
        public virtual extern short SetPriority(short nPriority);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(16)]
        public virtual extern short SetUsePrefix(short nUsePrefix);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(17)]
        public virtual extern short SetUseCreditCard(short nUseCreditCard);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(18)]
        public virtual extern short SetResolution(short nResolution);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(19)]
        public virtual extern short SetDeleteAfterSend(short nDeleteAfterSend);
        /// <summary>
        /// Takes a short index, whereas AddAttachmentFile below takes a path string copied into a
        /// BSTR for the call; this wrapper makes no check on that path before passing it on.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(20)]
        public virtual extern short AddAttachment(short nIndex);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(21)]
        public virtual extern short AddAttachmentFile([MarshalAs(UnmanagedType.BStr)] string sFile);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(22)]
        public virtual extern short SetQuickCover(short nQuickCover);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(23)]
        public virtual extern short SetCoverPage(short nIndex);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(24)]
        public virtual extern short SetCoverFile([MarshalAs(UnmanagedType.BStr)] string sCoverFile);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(25)]
        public virtual extern short SetDialPrefix([MarshalAs(UnmanagedType.BStr)] string sDialPrefix);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(26)]
        public virtual extern short SetBCC(short nBCC);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(27)]
        public virtual extern short SetUseCover(short nUseCover);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(28)]
        public virtual extern short SetPreviewFax(short nPreviewFax);
        /// <summary>
        /// The returned BSTR is turned into a managed string and freed by the marshaller, so the
        /// caller holds an ordinary string; a null BSTR from the component arrives as null, so
        /// check before use.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(29)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetEntryID(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(30)]
        public virtual extern short IsEntryIDReady(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(31)]
        public virtual extern short IsError();
        /// <summary>
        /// Done is the only send member with no return value, so its signature gives no way to
        /// learn whether it succeeded. GetLastError below is the only send member that returns an
        /// int instead of a short.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(32)]
        public virtual extern void Done();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(33)]
        public virtual extern short AddRecipient();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(34)]
        public virtual extern short SetAreaCode([MarshalAs(UnmanagedType.BStr)] string sAreaCode);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(35)]
        public virtual extern short SetCountryCode([MarshalAs(UnmanagedType.BStr)] string sCountryCode);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(36)]
        public virtual extern short SetExtension([MarshalAs(UnmanagedType.BStr)] string sExtension);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(37)]
        public virtual extern short ShowSendScreen(short nShowSndScreen);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(38)]
        public virtual extern short SetPrintFromApp(short nPrintDriverJob);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(39)]
        public virtual extern short IsReadyToPrint();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(40)]
        public virtual extern short ShowCallProgess(short nCallProgress);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(41)]
        public virtual extern short LeaveRunning();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(42)]
        public virtual extern short GetAttachmentCount();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(43)]
        public virtual extern short RemoveAllAttachments();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(44)]
        public virtual extern short GetRecipientCount();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(45)]
        public virtual extern short RemoveRecipient(short recipient);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(46)]
        public virtual extern short RemoveAllRecipients();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(47)]
        public virtual extern short ResetGeneralSettings();
        /// <summary>
        /// Recipient indexes here and in RemoveRecipient are 16-bit shorts, so no index above
        /// 32,767 can be passed through this wrapper.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(48)]
        public virtual extern short SetCurrentRecipient(short recipient);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(49)]
        public virtual extern short ResetCurrentRecipient();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(50)]
        public virtual extern short GetTypeCount();
        /// <summary>
        /// This is an overload of Object.GetType(), not a replacement, because the short parameter
        /// keeps the two apart. A call with no argument still returns the .NET runtime type rather
        /// than asking the component.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(51)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetType(short type);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(52)]
        public virtual extern short SetType(short type);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(53)]
        public virtual extern short SetTypeByName([MarshalAs(UnmanagedType.BStr)] string Name);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(54)]
        public virtual extern short SetUserGroupEntryID([MarshalAs(UnmanagedType.BStr)] string entryID);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(55)]
        public virtual extern int GetLastError();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(56)]
        public virtual extern short EnableBillingCodeKeyWords(short enable);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(57)]
        public virtual extern short AddStreamFileName([MarshalAs(UnmanagedType.BStr)] string filename);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(58)]
        public virtual extern short MakeAttachment([MarshalAs(UnmanagedType.BStr)] string sKeyword, [MarshalAs(UnmanagedType.BStr)] string sDirectory, short nConversion);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(59)]
        public virtual extern short SetDeviceName([MarshalAs(UnmanagedType.BStr)] string sDeviceName);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(60)]
        public virtual extern short SetScannerMode(short nMode);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(61)]
        public virtual extern short SetClientID([MarshalAs(UnmanagedType.BStr)] string clientID);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(62)]
        public virtual extern short SetClientEntryID([MarshalAs(UnmanagedType.BStr)] string cliententryId);
        /// <summary>
        /// This is the only send setter that takes a 32-bit int, so values outside the short range
        /// used by the other setters can be passed without truncation.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(63)]
        public virtual extern short SetClientCookie(int cookie);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(64)]
        public virtual extern short ShowCallProgress(short nCallProgress);
    }

    /// <summary>
    /// Creating this class instantiates the view coclass by its CLSID. Each of its three members
    /// takes a message ID as a BSTR and hands back the component's short status unchanged.
    /// </summary>
    [ComImport]
    [Guid("B71B64C0-8EF2-11D0-961C-444553540000")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    public class CSDKViewClass : ISDKView, CSDKView
    {
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern short ViewFax([MarshalAs(UnmanagedType.BStr)] string messageID);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(4)]
        public virtual extern short PlayVoice([MarshalAs(UnmanagedType.BStr)] string messageID);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(5)]
        public virtual extern short ViewBFT([MarshalAs(UnmanagedType.BStr)] string messageID);
    }

    /// <summary>
    /// InterfaceIsIDispatch means calls go through IDispatch::Invoke by DispId rather than through
    /// a vtable. The DispIds 1 and 2 below must therefore match the component, and arguments and
    /// results travel as VARIANTs during the call.
    /// </summary>
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("DA4E5221-FE02-11D0-BD2E-00805F98AB78")]
    public interface IHostCtrl
    {
        /// <summary>
        /// Takes no arguments and returns the component's answer as a managed bool, converted from
        /// the dispatch result.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(1)]
        bool IsAHost();
        /// <summary>
        /// password is sent as a BSTR, and the four ref parameters let the component fill in error,
        /// majorver, minorver and platformId, which the caller reads after the call. Their starting
        /// values are also passed in, since by-reference arguments travel both ways.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(2)]
        bool IsHostVerifyPasswordOSInfo([MarshalAs(UnmanagedType.BStr)] string password, ref short error, ref int majorver, ref int minorver, ref int platformId);
    }
}
