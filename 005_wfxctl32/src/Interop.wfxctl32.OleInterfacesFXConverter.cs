#pragma warning disable 1591

namespace wfxctl32
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Exposes getters and setters for an attachment's file name, description, keywords and
    /// multipage value, plus AddAttachment. The GUID is the interface identifier the runtime asks
    /// the server for when a COM object is cast to this type, so changing it makes that cast fail.
    /// </summary>
    [ComImport()]
    [Guid("17EAB2A1-70E2-11CE-A7FB-008029E0ABE9")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IOleAttachment
    {
        /// <summary>
        /// DispId 1 is not bound here, and this interface uses only 2 to 11. Members may be
        /// reordered freely as long as each keeps its DispId.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [PreserveSig()]
        short GetNumberOfPages();
        
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [PreserveSig()]
        short GetMultipage();
        
        /// <summary>
        /// The page index is a 16-bit value whose valid range is decided by the server and is not
        /// checked on the managed side. The returned BStr is converted to a managed string by the
        /// marshaler.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        string GetFilename(short nPage);
        
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        string GetDescription();
        
        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        string GetKeywords();
        
        /// <summary>
        /// Each setter passes a BStr built from the managed string and returns a short whose
        /// meaning the server defines. Nothing here turns an unexpected value into an exception, so
        /// callers must inspect it.
        /// </summary>
        [DispId(7)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [PreserveSig()]
        short SetDescription([MarshalAs(UnmanagedType.BStr)] string sDescription);
        
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [PreserveSig()]
        short SetKeywords([MarshalAs(UnmanagedType.BStr)] string sKeywords);
        
        [DispId(9)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [PreserveSig()]
        short SetMultipage(short nMultipage);
        
        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [PreserveSig()]
        short SetFileName([MarshalAs(UnmanagedType.BStr)] string sFileName);
        
        [DispId(11)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [PreserveSig()]
        short AddAttachment();
    }

    /// <summary>
    /// This collection has only two members: Item fetches an attachment by index and NewAttachment
    /// creates one, and both return a bare IDispatch reference.
    /// </summary>
    [ComImport()]
    [Guid("18EAB2A1-70E3-11CE-A7FB-008029E0ABE9")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IOleAttachments
    {
        /// <summary>
        /// Because the return is marshaled as UnmanagedType.IDispatch, the caller gets a
        /// runtime-callable wrapper typed as object. Cast it to an interface declared here before
        /// calling members, and the cast makes the runtime query the server for that interface's
        /// GUID.
        /// </summary>
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        [PreserveSig()]
        object Item(short nIndex);
        
        /// <summary>
        /// If the server hands back no object, the wrapper is null, so check the result before
        /// casting it.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        [PreserveSig()]
        object NewAttachment();
    }

    /// <summary>
    /// This interface is read-only and has no setters: it offers a cover page's file name,
    /// description, a default value and a type code.
    /// </summary>
    [ComImport()]
    [Guid("17EAB2A1-80E2-11CE-A7FB-008029E0ABE9")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IOleCoverPage
    {
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        string GetFilename();
        
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        string GetDescription();
        
        /// <summary>
        /// The result comes back as a 16-bit value rather than bool, so compare it with the
        /// server's own values instead of treating it as a .NET bool.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [PreserveSig()]
        short GetDefault();
        
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [PreserveSig()]
        short GetOleType();
    }

    /// <summary>
    /// Provides indexed access to cover pages plus a refresh call, with Item returning an IDispatch
    /// reference just as the attachment collection does.
    /// </summary>
    [ComImport()]
    [Guid("18EAB2A1-80E3-11CE-A7FB-008029E0ABE9")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IOleCoverPages
    {
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        [PreserveSig()]
        object Item(short nIndex);
        
        /// <summary>
        /// This is the only bool return in the file. In COM interop, bool marshals as VARIANT_BOOL
        /// by default, and the marshaler converts the native value to true or false.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [PreserveSig()]
        bool RefreshDB();
    }

    /// <summary>
    /// Controls the server application's window state and visibility, reports its names, quits it
    /// and manages per-device auto-receive.
    /// </summary>
    [ComImport()]
    [Guid("A03325C1-5ADA-11CE-A7FB-008029E0ABE9")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IOleWinFaxApp
    {
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [PreserveSig()]
        short ShowStart();
        
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [PreserveSig()]
        short ShowNormal();
        
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [PreserveSig()]
        short ShowMinimized();
        
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [PreserveSig()]
        short ShowMaximized();
        
        /// <summary>
        /// nVisible is a 16-bit value passed straight through, and its accepted values are the
        /// server's to define.
        /// </summary>
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [PreserveSig()]
        short LeaveRunning(short nVisible);
        
        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [PreserveSig()]
        short GetVisible();
        
        [DispId(7)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [PreserveSig()]
        short SetVisible(short nVisible);
        
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        string FullName();
        
        [DispId(9)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        string Name();
        
        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [PreserveSig()]
        short Quit();
        
        /// <summary>
        /// Returns the whole device list as one string rather than as a collection.
        /// </summary>
        [DispId(11)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [PreserveSig()]
        string GetDeviceList();
        
        /// <summary>
        /// sDevice travels as a BStr and bOnOff as VARIANT_BOOL, the default for bool parameters on
        /// COM interfaces.
        /// </summary>
        [DispId(12)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [PreserveSig()]
        short AutoReceive([MarshalAs(UnmanagedType.BStr)] string sDevice, bool bOnOff);
        
        /// <summary>
        /// nStatus is passed by reference, so the caller must supply an initialized variable that
        /// the server may overwrite. Its value is separate from the short the method returns.
        /// </summary>
        [DispId(13)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [PreserveSig()]
        short GetAutoReceive([MarshalAs(UnmanagedType.BStr)] string sDevice, ref short nStatus);
    }

    /// <summary>
    /// Converts files to and from the FX format, page by page or whole, reads and writes an FX
    /// file's description and updates or checks its header CRC.
    /// </summary>
    [ComImport()]
    [Guid("762BDF81-9B9A-11D0-A413-00805F84C89A")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface ISDKFXConverter
    {
        /// <summary>
        /// Each converter method returns an int marked UnmanagedType.Error, an HRESULT-style code.
        /// With PreserveSig it is handed back instead of thrown, so zero means success and a set
        /// high bit means failure, for the caller to test.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Error)]
        [PreserveSig()]
        int ConvertToFX([MarshalAs(UnmanagedType.BStr)] string lpszSrcFile, [MarshalAs(UnmanagedType.BStr)] string lpszFXFile);
        
        /// <summary>
        /// lpszDestFile is a ref BStr: the caller's string goes in and is replaced by whatever
        /// string the server leaves there, so the variable may change after the call.
        /// </summary>
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Error)]
        [PreserveSig()]
        int ConvertPageToFX([MarshalAs(UnmanagedType.BStr)] string lpszSrcFile, short nPage, [MarshalAs(UnmanagedType.BStr)] string lpszFXFile, [MarshalAs(UnmanagedType.BStr)] ref string lpszDestFile);
        
        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Error)]
        [PreserveSig()]
        int ConvertFromFX([MarshalAs(UnmanagedType.BStr)] string lpszFXFile, [MarshalAs(UnmanagedType.BStr)] string lpszDestFile);
        
        /// <summary>
        /// The page index comes last here but second in ConvertPageToFX. Arguments are matched by
        /// position, so keep the order as declared.
        /// </summary>
        [DispId(7)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Error)]
        [PreserveSig()]
        int ConvertFromFXToPage([MarshalAs(UnmanagedType.BStr)] string lpszFXFile, [MarshalAs(UnmanagedType.BStr)] string lpszDestFile, short nPage);
        
        /// <summary>
        /// The description comes back only through the ref parameter, while the return value
        /// carries just the status code.
        /// </summary>
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Error)]
        [PreserveSig()]
        int GetFXFileDescription([MarshalAs(UnmanagedType.BStr)] string lpszFXFile, [MarshalAs(UnmanagedType.BStr)] ref string lpszDescription);
        
        [DispId(9)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Error)]
        [PreserveSig()]
        int SetFXFileDescription([MarshalAs(UnmanagedType.BStr)] string lpszFXFile, [MarshalAs(UnmanagedType.BStr)] string lpszDescription);
        
        /// <summary>
        /// Takes only the path string, so all file access happens inside the server.
        /// </summary>
        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Error)]
        [PreserveSig()]
        int UpdateFXHeaderCRC([MarshalAs(UnmanagedType.BStr)] string lpszFXFile);
        
        /// <summary>
        /// The result is the same int status as the other converter calls. Since nothing else is
        /// returned, any verification outcome must be read from it.
        /// </summary>
        [DispId(11)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Error)]
        [PreserveSig()]
        int VerifyFXHeaderCRC([MarshalAs(UnmanagedType.BStr)] string lpszFXFile);
    }

    #pragma warning restore 1591
}
