/*
 * Declares the managed side of a COM dispatch interface for a message log that holds folders,
 * messages, the files behind each message and per-message properties. The runtime supplies every
 * body. Each call is sent through IDispatch using the member's DispId, so the DispIds must match
 * the COM object; the order of declaration does not matter. Folders, messages and files are listed
 * through cursor pairs: a ...First call takes the starting arguments, then argument-free ...Next
 * calls continue from state kept inside the COM object. Every string argument and string result
 * crosses as a BSTR.
 */
namespace wfxctl32
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Guid names the interface on the COM side. InterfaceType 2 is
    /// ComInterfaceType.InterfaceIsIDispatch, so calls are late-bound through Invoke. TypeLibType
    /// 0x1000 is the dispatchable flag. A usable reference comes from casting a COM object that
    /// answers to this Guid.
    /// </summary>
    [ComImport, Guid("2B9E21E1-8F00-11D0-961C-444553540000"), InterfaceType((short)2), TypeLibType((short)0x1000)]
    public interface ISDKLog
    {
        /// <summary>
        /// Every member carries the same three attributes: InternalCall (no managed body), a
        /// DispId, and PreserveSig. The DispIds run from 3 to 64 with no gaps. An added or moved
        /// member must keep the number the COM object expects, not the next one in the file.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(3), PreserveSig]
        int GetUnreadReceivedFaxCount();
        /// <summary>
        /// Starts a folder listing and returns the first entry. GetFolderListNext takes no
        /// arguments, so it can only continue the listing this call opened on the same object.
        /// Calling it first, or after another First call, depends on whatever cursor the object
        /// holds at that moment.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(4), PreserveSig] [return: MarshalAs(UnmanagedType.BStr)]
        string GetFolderListFirst(short standardFolder, [MarshalAs(UnmanagedType.BStr)] string folderID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(5), PreserveSig] [return: MarshalAs(UnmanagedType.BStr)]
        string GetFolderListNext();
        /// <summary>
        /// Opens the message cursor. It has the same folder arguments as GetFolderListFirst, and
        /// GetMessageListNext steps through it. The message cursor and the folder cursor are
        /// separate members, so the two listings are reached through different calls.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(6), PreserveSig] [return: MarshalAs(UnmanagedType.BStr)]
        string GetMessageListFirst(short standardFolder, [MarshalAs(UnmanagedType.BStr)] string folderID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(7), PreserveSig] [return: MarshalAs(UnmanagedType.BStr)]
        string GetMessageListNext();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(8), PreserveSig]
        short DeleteMessage([MarshalAs(UnmanagedType.BStr)] string messageID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(9), PreserveSig]
        short DeleteFolder([MarshalAs(UnmanagedType.BStr)] string folderID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(10), PreserveSig] [return: MarshalAs(UnmanagedType.BStr)]
        string AddFolder(short standardFolder, [MarshalAs(UnmanagedType.BStr)] string folderID, [MarshalAs(UnmanagedType.BStr)] string folderName, [MarshalAs(UnmanagedType.BStr)] string comment);
        /// <summary>
        /// From here to SetMessageBillingCode the members come in Get/Set pairs on one message
        /// field. The getter takes the message ID and returns BSTR text. The setter takes the same
        /// ID plus the new text and returns a short.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(11), PreserveSig] [return: MarshalAs(UnmanagedType.BStr)]
        string GetMessageDisplayName([MarshalAs(UnmanagedType.BStr)] string messageID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(12), PreserveSig]
        short SetMessageDisplayName([MarshalAs(UnmanagedType.BStr)] string messageID, [MarshalAs(UnmanagedType.BStr)] string displayname);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(13), PreserveSig] [return: MarshalAs(UnmanagedType.BStr)]
        string GetMessageTo([MarshalAs(UnmanagedType.BStr)] string messageID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(14), PreserveSig]
        short SetMessageTo([MarshalAs(UnmanagedType.BStr)] string messageID, [MarshalAs(UnmanagedType.BStr)] string to);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(15), PreserveSig] [return: MarshalAs(UnmanagedType.BStr)]
        string GetMessageNumber([MarshalAs(UnmanagedType.BStr)] string messageID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x10), PreserveSig]
        short SetMessageNumber([MarshalAs(UnmanagedType.BStr)] string messageID, [MarshalAs(UnmanagedType.BStr)] string number);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x11), PreserveSig] [return: MarshalAs(UnmanagedType.BStr)]
        string GetMessageSubject([MarshalAs(UnmanagedType.BStr)] string messageID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12), PreserveSig]
        short SetMessageSubject([MarshalAs(UnmanagedType.BStr)] string messageID, [MarshalAs(UnmanagedType.BStr)] string subject);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x13), PreserveSig] [return: MarshalAs(UnmanagedType.BStr)]
        string GetMessageCompany([MarshalAs(UnmanagedType.BStr)] string messageID);
        /// <summary>
        /// Written in decimal, this DispId is still in sequence: 20 falls between 0x13 (19) on
        /// GetMessageCompany and 0x15 (21) on GetMessageKeywords. The mixed notation does not
        /// change any number.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(20), PreserveSig]
        short SetMessageCompany([MarshalAs(UnmanagedType.BStr)] string messageID, [MarshalAs(UnmanagedType.BStr)] string company);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x15), PreserveSig] [return: MarshalAs(UnmanagedType.BStr)]
        string GetMessageKeywords([MarshalAs(UnmanagedType.BStr)] string messageID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x16), PreserveSig]
        short SetMessageKeywords([MarshalAs(UnmanagedType.BStr)] string messageID, [MarshalAs(UnmanagedType.BStr)] string keywords);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x17), PreserveSig] [return: MarshalAs(UnmanagedType.BStr)]
        string GetMessageBillingCode([MarshalAs(UnmanagedType.BStr)] string messageID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x18), PreserveSig]
        short SetMessageBillingCode([MarshalAs(UnmanagedType.BStr)] string messageID, [MarshalAs(UnmanagedType.BStr)] string billingCode);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x19), PreserveSig]
        short GetMessageAttachmentCount([MarshalAs(UnmanagedType.BStr)] string messageID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x1a), PreserveSig] [return: MarshalAs(UnmanagedType.BStr)]
        string GetFolderDisplayName([MarshalAs(UnmanagedType.BStr)] string folderID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x1b), PreserveSig]
        short SetFolderDisplayName([MarshalAs(UnmanagedType.BStr)] string folderID, [MarshalAs(UnmanagedType.BStr)] string displayname);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x1c), PreserveSig]
        int GetUnreadReceivedVoiceCount();
        /// <summary>
        /// Reads the hold state of a message. SetMessageHold and SetMessageRelease at DispIds 40
        /// and 41 change it, and they take only the message ID.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x1d), PreserveSig]
        short GetMessageHold([MarshalAs(UnmanagedType.BStr)] string messageID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(30), PreserveSig] [return: MarshalAs(UnmanagedType.BStr)]
        string GetMessageDate([MarshalAs(UnmanagedType.BStr)] string messageID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x1f), PreserveSig] [return: MarshalAs(UnmanagedType.BStr)]
        string GetMessageTime([MarshalAs(UnmanagedType.BStr)] string messageID);
        /// <summary>
        /// This takes a string, so it overloads object.GetType() rather than replacing it. A call
        /// with no arguments on an ISDKLog reference still reaches the CLR type lookup, not the COM
        /// object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x20), PreserveSig]
        short GetType([MarshalAs(UnmanagedType.BStr)] string eventID);
        /// <summary>
        /// Passes both ID strings to the COM object and returns its answer, so the object decides
        /// whether two IDs match. CompareMessageEntryIDs below works the same way for message IDs.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x21), PreserveSig]
        bool CompareFolderEntryIDs([MarshalAs(UnmanagedType.BStr)] string ID1, [MarshalAs(UnmanagedType.BStr)] string ID2);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x22), PreserveSig]
        bool CompareMessageEntryIDs([MarshalAs(UnmanagedType.BStr)] string ID1, [MarshalAs(UnmanagedType.BStr)] string ID2);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x23), PreserveSig]
        short GetMessageStatus([MarshalAs(UnmanagedType.BStr)] string messageID);
        /// <summary>
        /// Unlike the folder and message cursors, the file cursor needs both a folder ID and a
        /// message ID to start. GetMessageNextFile then continues with no arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x24), PreserveSig] [return: MarshalAs(UnmanagedType.BStr)]
        string GetMessageFirstFile([MarshalAs(UnmanagedType.BStr)] string folderID, [MarshalAs(UnmanagedType.BStr)] string messageID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x25), PreserveSig] [return: MarshalAs(UnmanagedType.BStr)]
        string GetMessageNextFile();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x26), PreserveSig] [return: MarshalAs(UnmanagedType.BStr)]
        string GetMessageCSID([MarshalAs(UnmanagedType.BStr)] string messageID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x27), PreserveSig]
        short GetMessagePageCount([MarshalAs(UnmanagedType.BStr)] string messageID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(40), PreserveSig]
        short SetMessageHold([MarshalAs(UnmanagedType.BStr)] string messageID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x29), PreserveSig]
        short SetMessageRelease([MarshalAs(UnmanagedType.BStr)] string messageID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x2a), PreserveSig] [return: MarshalAs(UnmanagedType.BStr)]
        string GetUnreadReceiveList();
        /// <summary>
        /// The [In] on the short makes the value travel only toward the COM object.
        /// SetMessageDateShort below does the same, and GetMessageTimeShort and GetMessageDateShort
        /// read these values back as shorts.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x2b), PreserveSig]
        short SetMessageTimeShort([MarshalAs(UnmanagedType.BStr)] string messageID, [In] short time);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x2c), PreserveSig]
        short SetMessageDateShort([MarshalAs(UnmanagedType.BStr)] string messageID, [In] short date);
        /// <summary>
        /// This is one of four readers keyed by the same int propertyTag; the others return string,
        /// VARIANT and int. They differ only in the return type the interop layer expects from the
        /// call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x2d), PreserveSig]
        short GetMessagePropertyShort([MarshalAs(UnmanagedType.BStr)] string messageID, int propertyTag);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x2e), PreserveSig] [return: MarshalAs(UnmanagedType.BStr)]
        string GetMessagePropertyString([MarshalAs(UnmanagedType.BStr)] string messageID, int propertyTag);
        /// <summary>
        /// The IDs go in as a single BSTR, not an array, so any list structure lives inside that
        /// string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x2f), PreserveSig] [return: MarshalAs(UnmanagedType.BStr)]
        string GetMultiMessageReceiveData([MarshalAs(UnmanagedType.BStr)] string messageIDList);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x30), PreserveSig]
        short ClientFinishedSendProcessing([MarshalAs(UnmanagedType.BStr)] string HostEID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x31), PreserveSig]
        short ClientFinishedReceiveProcessing([MarshalAs(UnmanagedType.BStr)] string HostEID);
        /// <summary>
        /// The size is passed by reference, so the COM object can write a new value into the
        /// caller's int as well as read it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(50), PreserveSig]
        short SetReadFileName([MarshalAs(UnmanagedType.BStr)] string filename, ref int size);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x33), PreserveSig]
        short GetMessageTimeShort([MarshalAs(UnmanagedType.BStr)] string messageID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x34), PreserveSig]
        short GetMessageDateShort([MarshalAs(UnmanagedType.BStr)] string messageID);
        /// <summary>
        /// This is the only member with no return value, so the caller gets no status back from it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x35), PreserveSig]
        void SetMessageReadState([MarshalAs(UnmanagedType.BStr)] string messageID, bool bRead);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x36), PreserveSig]
        short GetMessageResolution([MarshalAs(UnmanagedType.BStr)] string messageID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x37), PreserveSig]
        short GetMessageErrorCode([MarshalAs(UnmanagedType.BStr)] string messageID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x38), PreserveSig]
        int GetMessageDuration([MarshalAs(UnmanagedType.BStr)] string messageID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x39), PreserveSig]
        short GetMessageBaudRate([MarshalAs(UnmanagedType.BStr)] string messageID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x3a), PreserveSig]
        short GetMessageUsedECM([MarshalAs(UnmanagedType.BStr)] string messageID);
        /// <summary>
        /// UnmanagedType.Struct marshals the result as a VARIANT. The caller receives whatever
        /// managed object the runtime builds from it and must check the object's type before
        /// casting.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x3b), PreserveSig] [return: MarshalAs(UnmanagedType.Struct)]
        object GetMessagePropertyBinary([MarshalAs(UnmanagedType.BStr)] string messageID, int propertyTag);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(60), PreserveSig]
        int GetMessagePropertyLong([MarshalAs(UnmanagedType.BStr)] string messageID, int propertyTag);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x3d), PreserveSig] [return: MarshalAs(UnmanagedType.BStr)]
        string GetMessageDeviceNameUsed([MarshalAs(UnmanagedType.BStr)] string messageID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x3e), PreserveSig]
        short GetMessageRetries([MarshalAs(UnmanagedType.BStr)] string messageID);
        /// <summary>
        /// Like DeleteMessage, this takes only the message ID and returns a short. CancelMessage
        /// below, the highest DispId at 0x40 (64), has the same shape.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x3f), PreserveSig]
        short DeleteEventandFiles([MarshalAs(UnmanagedType.BStr)] string messageID);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x40), PreserveSig]
        short CancelMessage([MarshalAs(UnmanagedType.BStr)] string messageID);
    }
}
