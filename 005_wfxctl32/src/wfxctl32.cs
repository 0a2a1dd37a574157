/*
 * Declares three COM classes for use from managed code. Each is marked ComImport with a fixed
 * Guid, so constructing one with new asks COM to create the object registered under that class ID.
 * Every member is an extern method with no managed body: the runtime supplies the implementation
 * and forwards each call to the COM object through the interfaces the class lists. The DispId
 * values tie each member to its dispatch slot, and the MarshalAs attributes fix how strings,
 * results and by-reference arguments cross the boundary.
 */
using System.Runtime.InteropServices;

namespace wfxctl32
{

    /// <summary>
    /// The Guid is the class ID used for activation. FCanCreate marks the type as creatable, and
    /// ClassInterfaceType.None stops a class interface from being generated, so callers work
    /// through IOleCoverPages and COleCoverPages.
    /// </summary>
    [Guid("18EAB2A0-80E3-11CE-A7FB-008029E0ABE9")]
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    public class COleCoverPagesClass : IOleCoverPages, COleCoverPages
    {
        /// <summary>
        /// Item takes a 16-bit index and returns whatever the COM side hands back as an IDispatch
        /// pointer, wrapped as a plain object. Callers need late binding or a cast to a known
        /// interface to use it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [DispId(3)]
        [return: MarshalAs(UnmanagedType.IDispatch)]
        public virtual extern object Item([In] short nIndex);

        /// <summary>
        /// RefreshDB takes no arguments and reports only through its bool result. Nothing on the
        /// managed side retries or throws on a false value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [DispId(4)]
        public virtual extern bool RefreshDB();
    }

    /// <summary>
    /// Uses the same activation setup as the class above, under its own class ID. Most members
    /// return a short whose values are defined by the COM object and are not interpreted here.
    /// </summary>
    [Guid("A03325C0-5ADA-11CE-A7FB-008029E0ABE9")]
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    public class COleWinFaxAppClass : IOleWinFaxApp, COleWinFaxApp
    {
        /// <summary>
        /// ShowStart through ShowMaximized take no arguments and each returns a short. Callers must
        /// inspect that value themselves, because no exception is raised from it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [DispId(1)]
        public virtual extern short ShowStart();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [DispId(2)]
        public virtual extern short ShowNormal();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [DispId(3)]
        public virtual extern short ShowMinimized();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [DispId(4)]
        public virtual extern short ShowMaximized();

        /// <summary>
        /// LeaveRunning and SetVisible pass nVisible as an input-only short. This declaration does
        /// not restrict which values are accepted.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [DispId(5)]
        public virtual extern short LeaveRunning([In] short nVisible);

        /// <summary>
        /// GetVisible returns its state as a short rather than a bool, so callers should compare
        /// against the values the COM side uses instead of assuming 0 and 1.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [DispId(6)]
        public virtual extern short GetVisible();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [DispId(7)]
        public virtual extern short SetVisible([In] short nVisible);

        /// <summary>
        /// FullName, Name and GetDeviceList return BSTRs, which the marshaler turns into managed
        /// strings and releases. GetDeviceList yields a single string, so the caller must parse any
        /// list structure inside it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [DispId(8)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string FullName();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [DispId(9)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string Name();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [DispId(10)]
        public virtual extern short Quit();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [DispId(11)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string GetDeviceList();

        /// <summary>
        /// sDevice is marshaled as a BSTR and bOnOff as a bool. No checks happen on the managed
        /// side, so an empty or null device name goes straight to the COM object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [DispId(12)]
        public virtual extern short AutoReceive([In, MarshalAs(UnmanagedType.BStr)] string sDevice, [In] bool bOnOff);

        /// <summary>
        /// nStatus is passed by reference so the COM side can write a value back into the caller's
        /// variable. The short return is a separate value from that status.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [DispId(13)]
        public virtual extern short GetAutoReceive([In, MarshalAs(UnmanagedType.BStr)] string sDevice, ref short nStatus);
    }

    /// <summary>
    /// A third creatable class, whose members take file paths. Each result is declared with
    /// UnmanagedType.Error, so it comes back as a raw int holding an HRESULT instead of being
    /// turned into an exception. Under HRESULT rules, 0 is S_OK and negative values are failures.
    /// </summary>
    [Guid("762BDF80-9B9A-11D0-A413-00805F84C89A")]
    [ComImport]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class CSDKFXConverterClass : ISDKFXConverter, CSDKFXConverter
    {
        /// <summary>
        /// ConvertToFX and ConvertFromFX each pair a source path with a destination path. The page
        /// variants below add a short page number.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [DispId(4)]
        [return: MarshalAs(UnmanagedType.Error)]
        public virtual extern int ConvertToFX([In, MarshalAs(UnmanagedType.BStr)] string lpszSrcFile, [In, MarshalAs(UnmanagedType.BStr)] string lpszFXFile);

        /// <summary>
        /// lpszDestFile is In and Out by reference, so the caller's string is sent to the COM
        /// method and then replaced by whatever string it returns. Because nPage is a short, page
        /// numbers above 32767 cannot be expressed.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [DispId(5)]
        [return: MarshalAs(UnmanagedType.Error)]
        public virtual extern int ConvertPageToFX([In, MarshalAs(UnmanagedType.BStr)] string lpszSrcFile, [In] short nPage, [In, MarshalAs(UnmanagedType.BStr)] string lpszFXFile, [MarshalAs(UnmanagedType.BStr), In, Out] ref string lpszDestFile);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [DispId(6)]
        [return: MarshalAs(UnmanagedType.Error)]
        public virtual extern int ConvertFromFX([In, MarshalAs(UnmanagedType.BStr)] string lpszFXFile, [In, MarshalAs(UnmanagedType.BStr)] string lpszDestFile);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [DispId(7)]
        [return: MarshalAs(UnmanagedType.Error)]
        public virtual extern int ConvertFromFXToPage([In, MarshalAs(UnmanagedType.BStr)] string lpszFXFile, [In, MarshalAs(UnmanagedType.BStr)] string lpszDestFile, [In] short nPage);

        /// <summary>
        /// lpszDescription uses the same in/out passing, so the caller's variable holds the
        /// description after the call. SetFXFileDescription below sends a description with a plain
        /// input string instead.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [DispId(8)]
        [return: MarshalAs(UnmanagedType.Error)]
        public virtual extern int GetFXFileDescription([In, MarshalAs(UnmanagedType.BStr)] string lpszFXFile, [MarshalAs(UnmanagedType.BStr), In, Out] ref string lpszDescription);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [DispId(9)]
        [return: MarshalAs(UnmanagedType.Error)]
        public virtual extern int SetFXFileDescription([In, MarshalAs(UnmanagedType.BStr)] string lpszFXFile, [In, MarshalAs(UnmanagedType.BStr)] string lpszDescription);

        /// <summary>
        /// UpdateFXHeaderCRC and VerifyFXHeaderCRC each take only a file path and report only
        /// through the HRESULT int. A failed verification is therefore seen only by checking that
        /// value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [DispId(10)]
        [return: MarshalAs(UnmanagedType.Error)]
        public virtual extern int UpdateFXHeaderCRC([In, MarshalAs(UnmanagedType.BStr)] string lpszFXFile);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType = System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [DispId(11)]
        [return: MarshalAs(UnmanagedType.Error)]
        public virtual extern int VerifyFXHeaderCRC([In, MarshalAs(UnmanagedType.BStr)] string lpszFXFile);
    }
}
