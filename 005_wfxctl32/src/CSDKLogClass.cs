/*
 * Exposes a native COM object to managed code as a class whose methods are all extern stubs. The
 * runtime creates the object from the GUID on the class and forwards each call to it, passing
 * strings as BSTRs. Callers use string IDs to read and change folders and messages, walk folder,
 * message and file lists through First/Next pairs, and read counts and per-message properties. No
 * managed state is kept. Each Next method takes no arguments, so it depends on the position that
 * an earlier First call left inside the same native instance.
 */
namespace wfxctl32
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// ComImport with this GUID lets `new CSDKLogClass()` create the native object through COM.
    /// ClassInterface(0) is ClassInterfaceType.None, so no managed class interface is generated.
    /// Every method is virtual extern with InternalCall and has no managed body, so each call goes
    /// straight to the COM object. PreserveSig hands back the declared return value as the native
    /// result rather than turning an HRESULT into an exception.
    /// </summary>
    [TypeLibType(((short)(2)))]
    [Guid("2B9E21E0-8F00-11D0-961C-444553540000")]
    [ClassInterface(((short)(0)))]
    [ComImport()]
    public class CSDKLogClass : ISDKLog, CSDKLog
    {
        
        /// <summary>
        /// The count is returned as a 32-bit int on each call; nothing is cached here, so every
        /// call asks the native object again.
        /// </summary>
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern int GetUnreadReceivedFaxCount();
        
        /// <summary>
        /// Sets up a folder enumeration inside the native object for the given standardFolder and
        /// folderID and returns a BSTR result. GetFolderListNext carries on from the position this
        /// call leaves behind.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        public virtual extern string GetFolderListFirst(short standardFolder, [MarshalAs(UnmanagedType.BStr)] string folderID);
        
        /// <summary>
        /// Has no parameters, so its result depends only on enumeration state held in the native
        /// object from GetFolderListFirst on this same instance. Nothing on the managed side checks
        /// that First was called.
        /// </summary>
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        public virtual extern string GetFolderListNext();
        
        /// <summary>
        /// Message-list counterpart of GetFolderListFirst, taking the same standardFolder and
        /// folderID pair and setting the position that GetMessageListNext reads.
        /// </summary>
        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        public virtual extern string GetMessageListFirst(short standardFolder, [MarshalAs(UnmanagedType.BStr)] string folderID);
        
        /// <summary>
        /// Continues the message enumeration started by GetMessageListFirst on this instance; like
        /// the other Next methods it carries no arguments of its own.
        /// </summary>
        [DispId(7)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        public virtual extern string GetMessageListNext();
        
        /// <summary>
        /// The short result comes straight from the native side because of PreserveSig, so callers
        /// see a failure only by checking this value.
        /// </summary>
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short DeleteMessage([MarshalAs(UnmanagedType.BStr)] string messageID);
        
        /// <summary>
        /// Works like DeleteMessage but is keyed by folderID; the short result is the only sign of
        /// failure.
        /// </summary>
        [DispId(9)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short DeleteFolder([MarshalAs(UnmanagedType.BStr)] string folderID);
        
        /// <summary>
        /// All four inputs and the result cross as BSTRs. A null managed string is passed as a null
        /// BSTR, not as an empty one.
        /// </summary>
        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        public virtual extern string AddFolder(short standardFolder, [MarshalAs(UnmanagedType.BStr)] string folderID, [MarshalAs(UnmanagedType.BStr)] string folderName, [MarshalAs(UnmanagedType.BStr)] string comment);
        
        /// <summary>
        /// The Get/Set pairs from here through billing code all use messageID as the key. Each Get
        /// converts the returned BSTR to a managed string, and each matching Set returns a short
        /// code instead of throwing.
        /// </summary>
        [DispId(11)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        public virtual extern string GetMessageDisplayName([MarshalAs(UnmanagedType.BStr)] string messageID);
        
        [DispId(12)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short SetMessageDisplayName([MarshalAs(UnmanagedType.BStr)] string messageID, [MarshalAs(UnmanagedType.BStr)] string displayname);
        
        /// <summary>
        /// Reads the to field of the message named by messageID; SetMessageTo is its setter.
        /// </summary>
        [DispId(13)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        public virtual extern string GetMessageTo([MarshalAs(UnmanagedType.BStr)] string messageID);
        
        [DispId(14)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short SetMessageTo([MarshalAs(UnmanagedType.BStr)] string messageID, [MarshalAs(UnmanagedType.BStr)] string to);
        
        /// <summary>
        /// Number is stored and returned as a string, not as a numeric type, so its text is passed
        /// through unchanged.
        /// </summary>
        [DispId(15)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        public virtual extern string GetMessageNumber([MarshalAs(UnmanagedType.BStr)] string messageID);
        
        [DispId(16)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short SetMessageNumber([MarshalAs(UnmanagedType.BStr)] string messageID, [MarshalAs(UnmanagedType.BStr)] string number);
        
        /// <summary>
        /// Subject getter; SetMessageSubject writes the same field.
        /// </summary>
        [DispId(17)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        public virtual extern string GetMessageSubject([MarshalAs(UnmanagedType.BStr)] string messageID);
        
        [DispId(18)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short SetMessageSubject([MarshalAs(UnmanagedType.BStr)] string messageID, [MarshalAs(UnmanagedType.BStr)] string subject);
        
        /// <summary>
        /// Company getter; paired with SetMessageCompany.
        /// </summary>
        [DispId(19)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        public virtual extern string GetMessageCompany([MarshalAs(UnmanagedType.BStr)] string messageID);
        
        [DispId(20)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short SetMessageCompany([MarshalAs(UnmanagedType.BStr)] string messageID, [MarshalAs(UnmanagedType.BStr)] string company);
        
        /// <summary>
        /// Keywords travel as one BSTR; any splitting of the text is left to the caller or the
        /// native side.
        /// </summary>
        [DispId(21)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        public virtual extern string GetMessageKeywords([MarshalAs(UnmanagedType.BStr)] string messageID);
        
        [DispId(22)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short SetMessageKeywords([MarshalAs(UnmanagedType.BStr)] string messageID, [MarshalAs(UnmanagedType.BStr)] string keywords);
        
        /// <summary>
        /// Billing code getter; SetMessageBillingCode writes it back.
        /// </summary>
        [DispId(23)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        public virtual extern string GetMessageBillingCode([MarshalAs(UnmanagedType.BStr)] string messageID);
        
        [DispId(24)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short SetMessageBillingCode([MarshalAs(UnmanagedType.BStr)] string messageID, [MarshalAs(UnmanagedType.BStr)] string billingCode);
        
        /// <summary>
        /// The count comes back as a 16-bit short, so it is limited to the Int16 range.
        /// </summary>
        [DispId(25)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short GetMessageAttachmentCount([MarshalAs(UnmanagedType.BStr)] string messageID);
        
        /// <summary>
        /// Folder counterpart of the message display-name pair, keyed by folderID instead of
        /// messageID.
        /// </summary>
        [DispId(26)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        public virtual extern string GetFolderDisplayName([MarshalAs(UnmanagedType.BStr)] string folderID);
        
        [DispId(27)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short SetFolderDisplayName([MarshalAs(UnmanagedType.BStr)] string folderID, [MarshalAs(UnmanagedType.BStr)] string displayname);
        
        /// <summary>
        /// Returns a 32-bit int count, like GetUnreadReceivedFaxCount.
        /// </summary>
        [DispId(28)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern int GetUnreadReceivedVoiceCount();
        
        /// <summary>
        /// Reads a short value; SetMessageHold and SetMessageRelease change it, and both take only
        /// the messageID.
        /// </summary>
        [DispId(29)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short GetMessageHold([MarshalAs(UnmanagedType.BStr)] string messageID);
        
        /// <summary>
        /// Date as a string; a separate short form is read by GetMessageDateShort and written by
        /// SetMessageDateShort.
        /// </summary>
        [DispId(30)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        public virtual extern string GetMessageDate([MarshalAs(UnmanagedType.BStr)] string messageID);
        
        /// <summary>
        /// Time as a string; the short form is read by GetMessageTimeShort and written by
        /// SetMessageTimeShort.
        /// </summary>
        [DispId(31)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        public virtual extern string GetMessageTime([MarshalAs(UnmanagedType.BStr)] string messageID);
        
        /// <summary>
        /// Because this method takes a string, it overloads Object.GetType() rather than hiding it.
        /// A parameterless GetType() call on an instance still returns the managed Type, while
        /// GetType(eventID) goes to the COM object.
        /// </summary>
        [DispId(32)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short GetType([MarshalAs(UnmanagedType.BStr)] string eventID);
        
        /// <summary>
        /// The comparison runs in the native object; no managed string comparison is done here.
        /// </summary>
        [DispId(33)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern bool CompareFolderEntryIDs([MarshalAs(UnmanagedType.BStr)] string ID1, [MarshalAs(UnmanagedType.BStr)] string ID2);
        
        /// <summary>
        /// Message-ID counterpart of CompareFolderEntryIDs, also decided entirely by the native
        /// side.
        /// </summary>
        [DispId(34)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern bool CompareMessageEntryIDs([MarshalAs(UnmanagedType.BStr)] string ID1, [MarshalAs(UnmanagedType.BStr)] string ID2);
        
        [DispId(35)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short GetMessageStatus([MarshalAs(UnmanagedType.BStr)] string messageID);
        
        /// <summary>
        /// Takes both a folderID and a messageID and sets the file enumeration position that
        /// GetMessageNextFile reads.
        /// </summary>
        [DispId(36)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        public virtual extern string GetMessageFirstFile([MarshalAs(UnmanagedType.BStr)] string folderID, [MarshalAs(UnmanagedType.BStr)] string messageID);
        
        /// <summary>
        /// Continues the file enumeration started by GetMessageFirstFile on this instance.
        /// </summary>
        [DispId(37)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        public virtual extern string GetMessageNextFile();
        
        [DispId(38)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        public virtual extern string GetMessageCSID([MarshalAs(UnmanagedType.BStr)] string messageID);
        
        [DispId(39)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short GetMessagePageCount([MarshalAs(UnmanagedType.BStr)] string messageID);
        
        [DispId(40)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short SetMessageHold([MarshalAs(UnmanagedType.BStr)] string messageID);

        [DispId(41)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short SetMessageRelease([MarshalAs(UnmanagedType.BStr)] string messageID);

        /// <summary>
        /// Returns one BSTR rather than a collection. GetMultiMessageReceiveData likewise takes a
        /// single messageIDList string, so any list format is defined on the native side.
        /// </summary>
        [DispId(42)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        public virtual extern string GetUnreadReceiveList();
        
        /// <summary>
        /// The time is passed as a short; its encoding is interpreted by the native object.
        /// </summary>
        [DispId(43)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short SetMessageTimeShort([MarshalAs(UnmanagedType.BStr)] string messageID, short time);
        
        [DispId(44)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short SetMessageDateShort([MarshalAs(UnmanagedType.BStr)] string messageID, short date);
        
        /// <summary>
        /// The property getters share the same pattern: messageID plus an int propertyTag, with the
        /// return type (short, string, VARIANT or int) chosen by which method is called.
        /// </summary>
        [DispId(45)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short GetMessagePropertyShort([MarshalAs(UnmanagedType.BStr)] string messageID, int propertyTag);
        
        [DispId(46)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        public virtual extern string GetMessagePropertyString([MarshalAs(UnmanagedType.BStr)] string messageID, int propertyTag);
        
        /// <summary>
        /// Takes the whole ID list as one BSTR and returns one BSTR.
        /// </summary>
        [DispId(47)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        public virtual extern string GetMultiMessageReceiveData([MarshalAs(UnmanagedType.BStr)] string messageIDList);
        
        /// <summary>
        /// Takes a host ID string and returns a short status.
        /// </summary>
        [DispId(48)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short ClientFinishedSendProcessing([MarshalAs(UnmanagedType.BStr)] string HostEID);
        
        /// <summary>
        /// Receive-side twin of ClientFinishedSendProcessing, with the same signature.
        /// </summary>
        [DispId(49)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short ClientFinishedReceiveProcessing([MarshalAs(UnmanagedType.BStr)] string HostEID);
        
        /// <summary>
        /// size is passed by ref, as a pointer to an int, so the native call can write a value back
        /// into the caller's variable. C# requires that variable to be assigned before the call.
        /// </summary>
        [DispId(50)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short SetReadFileName([MarshalAs(UnmanagedType.BStr)] string filename, ref int size);
        
        /// <summary>
        /// Short form of the message time, matching what SetMessageTimeShort accepts.
        /// </summary>
        [DispId(51)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short GetMessageTimeShort([MarshalAs(UnmanagedType.BStr)] string messageID);
        
        /// <summary>
        /// Short form of the message date, matching SetMessageDateShort.
        /// </summary>
        [DispId(52)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short GetMessageDateShort([MarshalAs(UnmanagedType.BStr)] string messageID);
        
        /// <summary>
        /// Returns void, so unlike the other setters it gives the caller no status code.
        /// </summary>
        [DispId(53)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern void SetMessageReadState([MarshalAs(UnmanagedType.BStr)] string messageID, bool bRead);
        
        [DispId(54)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short GetMessageResolution([MarshalAs(UnmanagedType.BStr)] string messageID);
        
        [DispId(55)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short GetMessageErrorCode([MarshalAs(UnmanagedType.BStr)] string messageID);
        
        /// <summary>
        /// Duration is the only per-message reading here returned as a 32-bit int rather than a
        /// short.
        /// </summary>
        [DispId(56)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern int GetMessageDuration([MarshalAs(UnmanagedType.BStr)] string messageID);
        
        [DispId(57)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short GetMessageBaudRate([MarshalAs(UnmanagedType.BStr)] string messageID);
        
        [DispId(58)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short GetMessageUsedECM([MarshalAs(UnmanagedType.BStr)] string messageID);
        
        /// <summary>
        /// UnmanagedType.Struct on an object return means the native VARIANT is converted to a
        /// managed object. The runtime type of the result therefore follows the VARIANT's type; for
        /// example, a SAFEARRAY of bytes becomes a byte[].
        /// </summary>
        [DispId(59)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [PreserveSig()]
        public virtual extern object GetMessagePropertyBinary([MarshalAs(UnmanagedType.BStr)] string messageID, int propertyTag);
        
        /// <summary>
        /// 32-bit counterpart of GetMessagePropertyShort, taking the same messageID and propertyTag
        /// arguments.
        /// </summary>
        [DispId(60)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern int GetMessagePropertyLong([MarshalAs(UnmanagedType.BStr)] string messageID, int propertyTag);
        
        /// <summary>
        /// Returns the device name as a BSTR converted to a managed string.
        /// </summary>
        [DispId(61)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        public virtual extern string GetMessageDeviceNameUsed([MarshalAs(UnmanagedType.BStr)] string messageID);
        
        [DispId(62)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short GetMessageRetries([MarshalAs(UnmanagedType.BStr)] string messageID);

        /// <summary>
        /// Takes only a messageID and returns a short status, like DeleteMessage.
        /// </summary>
        [DispId(63)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short DeleteEventandFiles([MarshalAs(UnmanagedType.BStr)] string messageID);

        /// <summary>
        /// Returns a short status from the native side; no exception is raised on failure because
        /// of PreserveSig.
        /// </summary>
        [DispId(64)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [PreserveSig()]
        public virtual extern short CancelMessage([MarshalAs(UnmanagedType.BStr)] string messageID);
    }
}
