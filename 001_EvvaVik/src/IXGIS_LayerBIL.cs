/*
 * Declares how .NET code calls a layer object that lives outside the runtime as a COM object; no
 * managed code implements these members. A caller obtains an object that implements this
 * interface, and each property or method call crosses into COM through the runtime's interop
 * layer. Early-bound calls go through the vtable, in the order the members are declared here.
 * Late-bound callers go through IDispatch, using the DispId on each member. Strings cross as
 * BSTRs, typed objects as interface pointers, object parameters as VARIANTs and bool values as
 * VARIANT_BOOL.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace EvvaVik
{
    /// <summary>
    /// ComImport with this Guid binds the interface to the COM interface of the same IID. With no
    /// InterfaceType attribute the runtime treats it as dual, so the first member declared below
    /// takes the vtable slot right after the seven IUnknown and IDispatch slots. Inserting,
    /// removing or reordering members shifts every later slot, and early-bound calls would then
    /// land on the wrong native method.
    /// </summary>
    [ComImport, Guid("93437F04-C5F4-48EA-B901-F77CAC495C35"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IXGIS_LayerBIL : IXBaseObject
    {
        /// <summary>
        /// FHidden only hides the property from type-library browsers; the getter still works. The
        /// value crosses as a 32-bit int, so it holds whatever 32-bit value the COM side hands
        /// back. These two members use DispIds in a separate 100000301 range rather than next to
        /// the 301-and-up members.
        /// </summary>
        [DispId(100000301)]
        int DelphiObj { [TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(100000301), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Both arguments are input only; _own crosses as a VARIANT_BOOL, so true arrives as -1 and
        /// false as 0.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(100000302), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);
        /// <summary>
        /// On get, the marshaler copies the returned BSTR into a new managed string and frees the
        /// BSTR. On set, it allocates a BSTR for the call and frees it afterwards; a null string
        /// crosses as a null BSTR.
        /// </summary>
        [DispId(301)]
        string Path { [DispId(301)][return: MarshalAs(UnmanagedType.BStr)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(301)][param: In, MarshalAs(UnmanagedType.BStr)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(302)]
        string Name { [DispId(302)][return: MarshalAs(UnmanagedType.BStr)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(302)][param: In, MarshalAs(UnmanagedType.BStr)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(303)]
        bool StoreParamsInProject { [DispId(303)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(303)][param: In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(304)]
        int Tag { [DispId(304)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(304)][param: In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(305)]
        void Paint();
        /// <summary>
        /// Since PreserveSig is not set, a failing HRESULT from any member here surfaces as an
        /// exception, typically COMException, rather than as a return value. Draw's bool is the
        /// converted VARIANT_BOOL result.
        /// </summary>
        [DispId(306)]
        bool Draw();
        [DispId(307)]
        void DrawEditingPoints();
        [DispId(308)]
        void PaintLabel();
        [DispId(309)]
        void PaintChart();
        [DispId(310)]
        bool DrawLabel();
        [DispId(311)]
        bool DrawChart();
        /// <summary>
        /// Like the other void members, this call only signals success or an exception to the
        /// caller; any effect lies on the COM side.
        /// </summary>
        [DispId(312)]
        void RevertAll();
        [DispId(313)]
        bool IsLocked { [DispId(313)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; }
        /// <summary>
        /// DateTime crosses as an OLE Automation DATE, a double counting days, so its precision and
        /// range follow that format rather than DateTime ticks.
        /// </summary>
        [DispId(314)]
        DateTime Age { [DispId(314)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; }
        /// <summary>
        /// The enum crosses as its underlying integer. A value the COM side returns that matches no
        /// declared enum member still arrives unchanged and will not be rejected.
        /// </summary>
        [DispId(315)]
        XGIS_LayerSubType SubType { [DispId(315)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; }
        /// <summary>
        /// Both directions pass an interface pointer. The getter yields a runtime-callable wrapper
        /// around whatever object the COM side returns, so reading it twice may give different
        /// wrapper instances.
        /// </summary>
        [DispId(318)]
        XGIS_Extent Extent { [DispId(318)][return: MarshalAs(UnmanagedType.Interface)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(318)][param: In, MarshalAs(UnmanagedType.Interface)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(319)]
        XGIS_Extent ProjectedExtent { [DispId(319)][return: MarshalAs(UnmanagedType.Interface)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(319)][param: In, MarshalAs(UnmanagedType.Interface)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(320)]
        XGIS_Units Units { [DispId(320)][return: MarshalAs(UnmanagedType.Interface)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; }
        [DispId(321)]
        bool Active { [DispId(321)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(321)][param: In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(322)]
        bool Collapsed { [DispId(322)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(322)][param: In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(323)]
        bool DirectMode { [DispId(323)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; }
        /// <summary>
        /// ZOrder and ZOrderEx have separate DispIds and setters; the code gives no rule linking
        /// the two values.
        /// </summary>
        [DispId(324)]
        int ZOrder { [DispId(324)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(324)][param: In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(325)]
        bool UseFileParams { [DispId(325)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(325)][param: In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(326)]
        bool UseConfig { [DispId(326)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(326)][param: In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(327)]
        string ConfigName { [DispId(327)][return: MarshalAs(UnmanagedType.BStr)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(327)][param: In, MarshalAs(UnmanagedType.BStr)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(328)]
        bool IncrementalPaint { [DispId(328)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(328)][param: In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(329)]
        bool CachedPaint { [DispId(329)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(329)][param: In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(330)]
        XGIS_LayerDormantMode DormantMode { [DispId(330)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(330)][param: In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(331)]
        int CodePage { [DispId(331)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(331)][param: In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(332)]
        int OutCodePage { [DispId(332)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(332)][param: In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(333)]
        int CharSet { [DispId(333)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; }
        /// <summary>
        /// _step is passed by value as a 32-bit int; its sign and range are interpreted only by the
        /// COM side.
        /// </summary>
        [DispId(334)]
        void Move([In] int _step);
        [DispId(335)]
        void ReadConfig();
        [DispId(336)]
        void RereadConfig();
        [DispId(337)]
        void WriteConfig();
        [DispId(338)]
        void SaveAll();
        [DispId(339)]
        void SaveData();
        [DispId(340)]
        bool MustSave();
        [DispId(341)]
        void RecalcExtent();
        [DispId(342)]
        void RecalcProjectedExtent();
        [DispId(343)]
        void Lock();
        [DispId(344)]
        void Unlock();
        /// <summary>
        /// Project and Unproject take and return 2D points, and the 3D variants do the same with 3D
        /// points. Each result is a new wrapper around the returned interface pointer.
        /// </summary>
        [DispId(345)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point Project([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        [DispId(346)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D Project3D([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        [DispId(347)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point Unproject([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        [DispId(348)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D Unproject3D([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        [DispId(349)]
        void Alive();
        [DispId(350)]
        void Dormant();
        [DispId(354)]
        string Caption { [DispId(354)][return: MarshalAs(UnmanagedType.BStr)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(354)][param: In, MarshalAs(UnmanagedType.BStr)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(355)]
        int Transparency { [DispId(355)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(355)][param: In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(356)]
        int Addition { [DispId(356)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(356)][param: In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(357)]
        void Open();
        [DispId(358)]
        string Comments { [DispId(358)][return: MarshalAs(UnmanagedType.BStr)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(358)][param: In, MarshalAs(UnmanagedType.BStr)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(359)]
        string FileInfo { [DispId(359)][return: MarshalAs(UnmanagedType.BStr)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; }
        [DispId(360)]
        bool HideFromLegend { [DispId(360)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(360)][param: In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(361)]
        bool IsOpened { [DispId(361)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; }
        /// <summary>
        /// Marshalled as IUnknown, so any COM-visible object can be stored. A managed object passed
        /// in is exposed to COM through a callable wrapper, and reading the property back gives
        /// whatever object the COM side returns.
        /// </summary>
        [DispId(362)]
        object TagReference { [DispId(362)][return: MarshalAs(UnmanagedType.IUnknown)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(362)][param: In, MarshalAs(UnmanagedType.IUnknown)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(363)]
        XGIS_Units VerticalUnits { [DispId(363)][return: MarshalAs(UnmanagedType.Interface)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; }
        [DispId(364)]
        bool LabelsOnTop { [DispId(364)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(364)][param: In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(365)]
        int ZOrderEx { [DispId(365)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(365)][param: In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(366)]
        void MoveEx([In] int _step);
        /// <summary>
        /// The 401–415 DispIds are declared before the 290–297 group further down. Only this
        /// declaration order fixes vtable slots, so sorting members by DispId would break
        /// early-bound calls.
        /// </summary>
        [DispId(401)]
        int BitWidth { [DispId(401)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; }
        [DispId(402)]
        int BitHeight { [DispId(402)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; }
        [DispId(403)]
        int CellWidth { [DispId(403)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; }
        [DispId(404)]
        int CellHeight { [DispId(404)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; }
        [DispId(405)]
        int PagesCount { [DispId(405)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; }
        [DispId(406)]
        int CurrentPage { [DispId(406)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(406)][param: In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        /// <summary>
        /// All three trailing parameters are in/out: the COM side may replace the XRGBTriple
        /// reference, overwrite the VARIANT held in _nativesVals and change _transparency. C#
        /// requires each to be assigned before the call. The VARIANT comes back as whatever boxed
        /// value or array the COM side puts in it.
        /// </summary>
        [DispId(407)]
        bool Locate([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In, Out, MarshalAs(UnmanagedType.Interface)] ref XRGBTriple _rgbMapped, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object _nativesVals, [In, Out] ref bool _transparency);
        [DispId(408)]
        string PathTab { [DispId(408)][return: MarshalAs(UnmanagedType.BStr)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(408)][param: In, MarshalAs(UnmanagedType.BStr)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(409)]
        double MinHeight { [DispId(409)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(409)][param: In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(410)]
        double MaxHeight { [DispId(410)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(410)][param: In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(411)]
        bool IsGridImage { [DispId(411)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(411)][param: In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        /// <summary>
        /// The two ref object arguments cross as VARIANTs in both directions and may be replaced on
        /// return. A caller that omits _zoom gets 0 filled in by the C# compiler at the call site,
        /// so the COM side cannot tell an omitted value from an explicit 0.
        /// </summary>
        [DispId(412)]
        double CountPixels([In, Out, MarshalAs(UnmanagedType.Struct)] ref object _ntvsValsStart, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object _ntvsValsStop, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] double _zoom = 0d);
        [DispId(413)]
        bool GetGrid([In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In, MarshalAs(UnmanagedType.Interface)] XGIS_GridArray _grid);
        /// <summary>
        /// _bmp is an in/out interface pointer of the stdole StdPicture type, so after a true or
        /// false return the caller's variable may refer to a different picture object than the one
        /// passed in.
        /// </summary>
        [DispId(414)]
        bool GetBitmap([In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In, Out, MarshalAs(UnmanagedType.Interface)] ref stdole.StdPicture _bmp);
        /// <summary>
        /// _width and _height default to 0 at the call site when omitted; what 0 means is left to
        /// the COM side. ExportLayer below follows the same pattern.
        /// </summary>
        [DispId(415)]
        void ImportLayer([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerPixel _layer, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] int _width = 0, [In] int _height = 0);
        /// <summary>
        /// The band members carry DispIds 290–297, below the 301 range of the earlier members, yet
        /// they occupy vtable slots after everything above.
        /// </summary>
        [DispId(290)]
        int BandsCount { [DispId(290)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; }
        /// <summary>
        /// The value crosses as a 4-byte float, so a double assigned to it is rounded. For example,
        /// -9999.9 is stored as -9999.900390625, and comparing it against the original double with
        /// == will fail.
        /// </summary>
        [DispId(291)]
        float NoDataValue { [DispId(291)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(291)][param: In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(292)]
        bool IsNativeGridImage { [DispId(292)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; }
        /// <summary>
        /// GridBand, RedBand, GreenBand and BlueBand are plain 32-bit ints; the interface itself
        /// applies no check against BandsCount.
        /// </summary>
        [DispId(293)]
        int GridBand { [DispId(293)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(293)][param: In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(294)]
        int RedBand { [DispId(294)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(294)][param: In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(295)]
        int GreenBand { [DispId(295)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(295)][param: In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(296)]
        int BlueBand { [DispId(296)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(296)][param: In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(297)]
        void ExportLayer([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerPixel _layer, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] int _width = 0, [In] int _height = 0);
        /// <summary>
        /// These two members close the interface with their own 501 and 502 DispIds. Keeping them
        /// in place preserves the slot layout that early-bound callers rely on.
        /// </summary>
        [DispId(501)]
        int ActualBand_Obsolated { [DispId(501)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; [DispId(501)][param: In][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]set; }
        [DispId(502)]
        int BandsCount_Obsolated { [DispId(502)][MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]get; }
    }
}
