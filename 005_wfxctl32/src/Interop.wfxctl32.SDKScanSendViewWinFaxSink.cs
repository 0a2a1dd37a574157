/*
 * Declares four dispatch-only COM interfaces that managed code uses to call an external COM object
 * for scanning, sending and viewing, plus the ISDKWinFaxSink member set. Every member is reached
 * through IDispatch by its DispId, so the DispId numbers must match the server's type library; the
 * declaration order and the method names do not decide the match. Renumbering a member silently
 * calls a different server function. The runtime supplies every body (InternalCall), and every
 * string crosses as a BSTR. The short and int results reach the caller as ordinary values that
 * this code never interprets. The ISDKWinFaxSink_*EventHandler delegates copy the sink members'
 * signatures one for one.
 */
namespace wfxctl32
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The scan members return their int result marshalled as UnmanagedType.Error, the
    /// HRESULT-style error type, rather than as the plain short used throughout ISDKSend. DispIds
    /// here start at 2, so nothing in this code reaches dispatch member 1.
    /// </summary>
    [ComImport()]
    [GuidAttribute("E13DF741-DE57-11D0-A414-00805F84C89A")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface ISDKScan
    {
        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Error)]
        int ScanAndSend();
        /// <summary>
        /// All three arguments are by reference, so the server may overwrite the caller's page
        /// count, base path and extension. A string returned as a BSTR replaces the caller's
        /// variable, so read the variables after the call instead of reusing the values passed in.
        /// </summary>
        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Error)]
        int ScanToAttachment(
            ref short pnPages, 
            [MarshalAs(UnmanagedType.BStr)] 
            ref string lpszBasePath, 
            [MarshalAs(UnmanagedType.BStr)] 
            ref string lpszExtension);
        
        /// <summary>
        /// Same by-reference shape as ScanToAttachment, but a separate DispId (4 versus 3).
        /// Renaming one method to the other without also changing the DispId would still call the
        /// original server member.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Error)]
        int ScanToFile(
            ref short pnPages, 
            [MarshalAs(UnmanagedType.BStr)] 
            ref string lpszBasePath, [MarshalAs(UnmanagedType.BStr)] 
            ref string lpszExtension);
        
        /// <summary>
        /// Takes no arguments, so the whole answer is the int return, marshalled as
        /// UnmanagedType.Error like the other ISDKScan members.
        /// </summary>
        [DispId(5)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Error)]
        int IsScanningEnabled();
        
        [DispId(6)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Error)]
        int SelectScanner();
    }

    /// <summary>
    /// Nearly every member returns a short. The exceptions are GetLastError, the one int return;
    /// GetEntryID and GetType, which return strings; and Done, which returns nothing. Numeric
    /// arguments are mostly 16-bit shorts, so a C# int or bool must be converted before the call.
    /// </summary>
    [ComImport()]
    [GuidAttribute("34B153E0-696E-11D0-BD29-00805F98AB78")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface ISDKSend
    {
        /// <summary>
        /// Each string setter passes its argument by value as a BSTR, so the server gets its own
        /// copy and the caller's string is left as it was. This differs from ISDKScan's ref
        /// strings.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetTo(
            [MarshalAs(UnmanagedType.BStr)] 
            string sTo);
        
        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetNumber(
            [MarshalAs(UnmanagedType.BStr)] 
            string sNumber);
        
        [DispId(4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetSubject(
            [MarshalAs(UnmanagedType.BStr)] 
            string sSubject);
        
        [DispId(5)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetCoverText(
            [MarshalAs(UnmanagedType.BStr)] 
            string sCoverText);
        
        /// <summary>
        /// need_entryIDs is a short, not a C# bool, so a numeric value has to be passed.
        /// </summary>
        [DispId(6)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short Send(short need_entryIDs);
        
        [DispId(7)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short Cancel();
        
        [DispId(8)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetCompany(
            [MarshalAs(UnmanagedType.BStr)] 
            string sCompany);
        
        [DispId(9)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetKeywords(
            [MarshalAs(UnmanagedType.BStr)] 
            string sKeywords);
        
        [DispId(10)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetBillingCode(
            [MarshalAs(UnmanagedType.BStr)] 
            string sBillingCode);
        
        [DispId(11)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetTime(
            [MarshalAs(UnmanagedType.BStr)] 
            string sTime);
        
        [DispId(12)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetDate(
            [MarshalAs(UnmanagedType.BStr)] 
            string sDate);
        
        /// <summary>
        /// This setter, like the other n-prefixed setters, takes a short rather than a bool. Values
        /// outside -32768..32767 cannot be passed without an explicit narrowing cast that wraps
        /// them.
        /// </summary>
        [DispId(13)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetOffPeak(short nOffPeak);
        
        [DispId(14)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetHold(short nHold);
        
        [DispId(15)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetPriority(short nPriority);
        
        [DispId(16)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetUsePrefix(short nUsePrefix);
        
        [DispId(17)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetUseCreditCard(short nUseCreditCard);
        
        [DispId(18)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetResolution(short nResolution);
        
        [DispId(19)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetDeleteAfterSend(short nDeleteAfterSend);
        
        /// <summary>
        /// Selects an attachment by short index, while AddAttachmentFile at DispId 21 takes a path
        /// string. They are separate dispatch members, not overloads resolved by the server.
        /// </summary>
        [DispId(20)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short AddAttachment(short nIndex);
        
        [DispId(21)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short AddAttachmentFile(
            [MarshalAs(UnmanagedType.BStr)] 
            string sFile);
        
        [DispId(22)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetQuickCover(short nQuickCover);
        
        [DispId(23)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetCoverPage(short nIndex);
        
        [DispId(24)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetCoverFile(
            [MarshalAs(UnmanagedType.BStr)] 
            string sCoverFile);
        
        [DispId(25)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetDialPrefix(
            [MarshalAs(UnmanagedType.BStr)] 
            string sDialPrefix);
        
        [DispId(26)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetBCC(short nBCC);
        
        [DispId(27)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetUseCover(short nUseCover);
        
        [DispId(28)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetPreviewFax(short nPreviewFax);
        
        /// <summary>
        /// Unlike the setters, the result is a string converted from a BSTR. The index is the same
        /// short type that IsEntryIDReady takes at DispId 30.
        /// </summary>
        [DispId(29)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetEntryID(short index);
        
        [DispId(30)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short IsEntryIDReady(short index);
        
        [DispId(31)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short IsError();
        
        /// <summary>
        /// The only ISDKSend member with no return value, so this call hands no status back to the
        /// caller.
        /// </summary>
        [DispId(32)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void Done();
        
        [DispId(33)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short AddRecipient();
        
        [DispId(34)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetAreaCode(
            [MarshalAs(UnmanagedType.BStr)] 
            string sAreaCode);
        
        [DispId(35)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetCountryCode(
            [MarshalAs(UnmanagedType.BStr)] 
            string sCountryCode);
        
        [DispId(36)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetExtension(
            [MarshalAs(UnmanagedType.BStr)] 
            string sExtension);
        
        [DispId(37)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short ShowSendScreen(short nShowSndScreen);
        
        [DispId(38)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetPrintFromApp(short nPrintDriverJob);
        
        [DispId(39)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short IsReadyToPrint();
        
        /// <summary>
        /// ShowCallProgess (DispId 40) and ShowCallProgress (DispId 64) are two distinct dispatch
        /// members with the same short parameter. Because dispatch goes by DispId, choosing one
        /// spelling over the other calls a different server function.
        /// </summary>
        [DispId(40)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short ShowCallProgess(short nCallProgress);
        
        [DispId(41)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short LeaveRunning();
        
        [DispId(42)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short GetAttachmentCount();
        
        [DispId(43)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short RemoveAllAttachments();
        
        [DispId(44)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short GetRecipientCount();
        
        [DispId(45)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short RemoveRecipient(short recipient);
        
        [DispId(46)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short RemoveAllRecipients();
        
        [DispId(47)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short ResetGeneralSettings();
        
        [DispId(48)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetCurrentRecipient(short recipient);
        
        [DispId(49)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short ResetCurrentRecipient();
        
        [DispId(50)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short GetTypeCount();
        
        /// <summary>
        /// Takes a short, so it overloads rather than hides Object.GetType(). A call with no
        /// argument on an ISDKSend reference still reaches Object.GetType and returns the managed
        /// wrapper's type, not a value from the server.
        /// </summary>
        [DispId(51)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetType(short type);
        
        /// <summary>
        /// Chooses by short index, whereas SetTypeByName at DispId 53 takes a Name string. Both are
        /// separate members with their own DispIds.
        /// </summary>
        [DispId(52)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetType(short type);
        
        [DispId(53)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetTypeByName(
            [MarshalAs(UnmanagedType.BStr)] 
            string Name);
        
        [DispId(54)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetUserGroupEntryID(
            [MarshalAs(UnmanagedType.BStr)] 
            string entryID);
        
        /// <summary>
        /// Returns int, the only 32-bit return in ISDKSend. It is this interface's own member,
        /// unrelated to the Win32 GetLastError or Marshal.GetLastWin32Error.
        /// </summary>
        [DispId(55)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        int GetLastError();
        
        [DispId(56)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short EnableBillingCodeKeyWords(short enable);
        
        [DispId(57)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short AddStreamFileName(
            [MarshalAs(UnmanagedType.BStr)] 
            string filename);
        
        /// <summary>
        /// Arguments go to the server by position in the dispatch call: keyword string, directory
        /// string, then the short nConversion. Reordering these parameters here would hand the
        /// server mismatched values.
        /// </summary>
        [DispId(58)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short MakeAttachment(
            [MarshalAs(UnmanagedType.BStr)] 
            string sKeyword, 
            [MarshalAs(UnmanagedType.BStr)] 
            string sDirectory, short nConversion);
        
        [DispId(59)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetDeviceName(
            [MarshalAs(UnmanagedType.BStr)] 
            string sDeviceName);
        
        [DispId(60)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetScannerMode(short nMode);
        
        [DispId(61)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetClientID(
            [MarshalAs(UnmanagedType.BStr)] 
            string clientID);
        
        [DispId(62)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetClientEntryID(
            [MarshalAs(UnmanagedType.BStr)] 
            string cliententryId);
        
        /// <summary>
        /// Takes an int, the only 32-bit argument in ISDKSend, so it accepts values beyond the
        /// short range that the other numeric setters cannot.
        /// </summary>
        [DispId(63)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short SetClientCookie(int cookie);
        
        [DispId(64)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short ShowCallProgress(short nCallProgress);
    }

    /// <summary>
    /// Three members, each taking a messageID string and returning a short. DispIds begin at 3, so
    /// dispatch members 1 and 2 are never reached from this code.
    /// </summary>
    [ComImport()]
    [GuidAttribute("B71B64C1-8EF2-11D0-961C-444553540000")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface ISDKView
    {
        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short ViewFax(
            [MarshalAs(UnmanagedType.BStr)] 
            string messageID);
        
        [DispId(4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short PlayVoice(
            [MarshalAs(UnmanagedType.BStr)] 
            string messageID);
        
        [DispId(5)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        short ViewBFT(
            [MarshalAs(UnmanagedType.BStr)] 
            string messageID);
    }

    /// <summary>
    /// Members are declared out of DispId order (5, 1, 2, 3, 4, 6). Because the interface is
    /// dispatch-only, only the DispId attribute ties each method to the matching server member, and
    /// reordering the declarations changes nothing.
    /// </summary>
    [ComImport()]
    [GuidAttribute("0A97BB83-FF5A-11D0-BD2E-00805F98AB78")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface ISDKWinFaxSink
    {
        /// <summary>
        /// Takes HostEID then ClientEID. ISDKWinFaxSink_EntryIDReadyEventHandler has the same two
        /// strings in the same order, so swapping them in one place only would mismatch the two.
        /// </summary>
        [DispId(5)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void EntryIDReady(
            [MarshalAs(UnmanagedType.BStr)] 
            string HostEID, 
            [MarshalAs(UnmanagedType.BStr)] 
            string ClientEID);
        
        [DispId(1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void EventReceived(
            [MarshalAs(UnmanagedType.BStr)] 
            string entryID);
        
        /// <summary>
        /// Status is a plain 32-bit int with no MarshalAs, unlike the BSTR entryID beside it. The
        /// delegate of the same name uses the same int.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void JobCompleted(
            [MarshalAs(UnmanagedType.BStr)] 
            string entryID, int Status);
        
        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void JobGoneActive(
            [MarshalAs(UnmanagedType.BStr)] 
            string entryID);
        
        /// <summary>
        /// The only member in this interface with neither arguments nor a result. Its delegate is
        /// likewise parameterless and void.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        void HostShuttingDown();
        
        /// <summary>
        /// The only ISDKWinFaxSink member that returns a value: a string marshalled as a BSTR, the
        /// same shape as ISDKWinFaxSink_GetIdentifierEventHandler's return.
        /// </summary>
        [DispId(6)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetIdentifier();
    }
}
