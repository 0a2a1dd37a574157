/*
 * Declares a managed binding to a COM layer object with pixel, band and grid members. No member
 * has a body: every call is forwarded by the runtime to the unmanaged object behind a
 * runtime-callable wrapper. Early-bound callers reach a member by its position in declaration
 * order. Late-bound callers reach it through IDispatch by its DispId, so both the order and the
 * numbers must match what the COM server exposes. All state lives in that object; properties read
 * and write it, and methods such as Open, Paint, Lock or GetGrid act on it. No member uses
 * PreserveSig, so a failing HRESULT surfaces as an exception.
 */
namespace EvvaVik {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Guid is the interface ID the runtime asks for through QueryInterface when a COM object
    /// is cast to this type; if the object does not answer to it, the cast throws
    /// InvalidCastException. FDual with FDispatchable marks the interface as callable both through
    /// the vtable and through IDispatch. With no InterfaceType attribute, a ComImport interface
    /// defaults to dual, so IUnknown and IDispatch hold slots 0 to 6, the DelphiObj getter lands in
    /// slot 7 and AttachDelphiObj in slot 8. The runtime does not merge IXBaseObject's members into
    /// this layout; only the members declared here fill the slots after IDispatch.
    /// </summary>
    [ComImport, Guid("EEE626D8-993F-428E-AAB8-B8380AD0C6BC"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IXGIS_LayerMrSID : IXBaseObject {
        /// <summary>
        /// Read-only and marked FNonBrowsable, which hides it from type-library browsers without
        /// changing how it is called. Its DispId, 100000301, sits apart from the block the layer
        /// members use, which starts at 0x12d (301), so late-bound callers must pass this exact
        /// large number.
        /// </summary>
        [DispId(100000301)]
        int DelphiObj { [TypeLibFunc(TypeLibFuncFlags.FNonBrowsable), DispId(100000301)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }

        /// <summary>
        /// The bool is marshaled as a VARIANT_BOOL, the default for bool in COM interface methods.
        /// The void return hides the underlying HRESULT, which the runtime checks and turns into an
        /// exception on failure.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(TypeLibFuncFlags.FNonBrowsable), DispId(100000302)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);
        /// <summary>
        /// Strings cross as BSTRs in both directions: the marshaler converts the getter's BSTR to a
        /// managed string and frees it, and a null string passed to the setter becomes a null BSTR.
        /// </summary>
        [DispId(0x12d)]
        string Path { [DispId(0x12d)] [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [param: In, MarshalAs(UnmanagedType.BStr)] [DispId(0x12d)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
        [DispId(0x12e)]
        string Name { [DispId(0x12e)] [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [param: In, MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x12e)] set; }
        /// <summary>
        /// It has both accessors, so it takes two slots; properties with only a getter, such as
        /// IsLocked, take one.
        /// </summary>
        [DispId(0x12f)]
        bool StoreParamsInProject { [DispId(0x12f)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x12f)] [param: In] set; }
        [DispId(0x130)]
        int Tag { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x130)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x130)] [param: In] set; }

        /// <summary>
        /// None of these drawing members takes arguments. The Draw variants return a bool from the
        /// COM side and the Paint variants return nothing, so only the Draw calls give the caller a
        /// result to test.
        /// </summary>
        [DispId(0x131), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Paint();
        [DispId(0x132), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool Draw();
        [DispId(0x133), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DrawEditingPoints();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x134)]
        void PaintLabel();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x135)]
        void PaintChart();
        [DispId(0x136), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool DrawLabel();
        [DispId(0x137), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool DrawChart();
        [DispId(0x138), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void RevertAll();

        /// <summary>
        /// Read-only: with no setter declared, assigning it does not compile, and its value can
        /// change only inside the COM object.
        /// </summary>
        [DispId(0x139)]
        bool IsLocked { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x139)] get; }
        /// <summary>
        /// DateTime is marshaled from an OLE Automation DATE, which holds no time-zone information.
        /// </summary>
        [DispId(0x13a)]
        DateTime Age { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x13a)] get; }
        [DispId(0x13b)]
        XGIS_LayerSubType SubType { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x13b)] get; }
        /// <summary>
        /// Extent values are passed as interface pointers in both directions, so the getter and
        /// setter exchange COM object references rather than flat structures.
        /// </summary>
        [DispId(0x13e)]
        XGIS_Extent Extent { [DispId(0x13e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(0x13e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x13f)]
        XGIS_Extent ProjectedExtent { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x13f)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x13f)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        /// <summary>
        /// DispId 320 is 0x140, so this member continues the run between 0x13f and 0x141; only the
        /// notation differs.
        /// </summary>
        [DispId(320)]
        XGIS_Units Units { [DispId(320), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x141)]
        bool Active { [DispId(0x141), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x141)] [param: In] set; }
        [DispId(0x142)]
        bool Collapsed { [DispId(0x142), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x142)] [param: In] set; }
        [DispId(0x143)]
        bool DirectMode { [DispId(0x143), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x144)]
        int ZOrder { [DispId(0x144), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x144)] [param: In] set; }
        [DispId(0x145)]
        bool UseFileParams { [DispId(0x145), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(0x145), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        [DispId(0x146)]
        bool UseConfig { [DispId(0x146), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x146)] [param: In] set; }
        [DispId(0x147)]
        string ConfigName { [DispId(0x147), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x147)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x148)]
        bool IncrementalPaint { [DispId(0x148), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(0x148), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        [DispId(0x149)]
        bool CachedPaint { [DispId(0x149), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(0x149), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        /// <summary>
        /// The setter is declared before the getter. DispId 330 is 0x14a, which sits between
        /// CachedPaint at 0x149 and CodePage at 0x14b.
        /// </summary>
        [DispId(330)]
        XGIS_LayerDormantMode DormantMode { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(330)] [param: In] set; [DispId(330), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x14b)]
        int CodePage { [DispId(0x14b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(0x14b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        [DispId(0x14c)]
        int OutCodePage { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x14c)] [param: In] set; [DispId(0x14c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x14d)]
        int CharSet { [DispId(0x14d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }

        /// <summary>
        /// _step is a 32-bit int passed by value. MoveEx at 0x16e takes the same single argument
        /// under its own DispId and slot.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x14e)]
        void Move([In] int _step);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x14f)]
        void ReadConfig();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x150)]
        void RereadConfig();
        [DispId(0x151), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void WriteConfig();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x152)]
        void SaveAll();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x153)]
        void SaveData();
        /// <summary>
        /// DispId 340 is 0x154, the id between SaveData at 0x153 and RecalcExtent at 0x155. The
        /// bool comes back from a VARIANT_BOOL.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(340)]
        bool MustSave();
        [DispId(0x155), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void RecalcExtent();
        [DispId(0x156), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void RecalcProjectedExtent();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x157)]
        void Lock();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x158)]
        void Unlock();
        /// <summary>
        /// Each projection method takes a point by interface pointer and returns an interface
        /// reference from the COM side. Project and Unproject work on XGIS_Point; the 3D pair works
        /// on XGIS_Point3D. The four occupy DispIds 0x159 through 0x15c.
        /// </summary>
        [DispId(0x159), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point Project([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x15a)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D Project3D([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x15b)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point Unproject([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x15c)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D Unproject3D([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        /// <summary>
        /// Alive and Dormant take no arguments and return nothing. Dormant's DispId, 350, is 0x15e
        /// and follows Alive at 0x15d.
        /// </summary>
        [DispId(0x15d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Alive();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(350)]
        void Dormant();
        [DispId(0x162)]
        string Caption { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x162)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x162)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x163)]
        int Transparency { [DispId(0x163), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(0x163), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        [DispId(0x164)]
        int Addition { [DispId(0x164), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x164)] [param: In] set; }
        [DispId(0x165), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Open();
        [DispId(0x166)]
        string Comments { [DispId(0x166), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x166)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x167)]
        string FileInfo { [DispId(0x167), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(360)]
        bool HideFromLegend { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(360)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(360)] [param: In] set; }
        [DispId(0x169)]
        bool IsOpened { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x169)] get; }
        /// <summary>
        /// IUnknown marshaling lets any COM-visible object be stored here, including a managed
        /// object exposed through a COM-callable wrapper. Nothing beyond IUnknown is required of
        /// it.
        /// </summary>
        [DispId(0x16a)]
        object TagReference { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x16a)] [return: MarshalAs(UnmanagedType.IUnknown)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x16a)] [param: In, MarshalAs(UnmanagedType.IUnknown)] set; }
        [DispId(0x16b)]
        XGIS_Units VerticalUnits { [DispId(0x16b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x16c)]
        bool LabelsOnTop { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x16c)] get; [DispId(0x16c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        [DispId(0x16d)]
        int ZOrderEx { [DispId(0x16d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x16d)] [param: In] set; }

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x16e)]
        void MoveEx([In] int _step);
        /// <summary>
        /// These size and page counts are read-only ints. DispId 0x191 is 401, which starts a
        /// second numbered block after the 301 to 366 run that ends with MoveEx at 0x16e.
        /// </summary>
        [DispId(0x191)]
        int BitWidth { [DispId(0x191), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x192)]
        int BitHeight { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x192)] get; }
        [DispId(0x193)]
        int CellWidth { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x193)] get; }
        [DispId(0x194)]
        int CellHeight { [DispId(0x194), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x195)]
        int PagesCount { [DispId(0x195), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// CurrentPage is the only writable member among these page and size properties.
        /// </summary>
        [DispId(0x196)]
        int CurrentPage { [DispId(0x196), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(0x196), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        /// <summary>
        /// Sends a point and lets the COM side overwrite three caller variables: _rgbMapped as an
        /// interface pointer, _nativesVals as a VARIANT that can hold any value, and _transparency
        /// as a VARIANT_BOOL. Because each is ref, C# requires it to be assigned before the call,
        /// and the caller reads the replaced values afterwards alongside the bool result.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x197)]
        bool Locate([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In, Out, MarshalAs(UnmanagedType.Interface)] ref XRGBTriple _rgbMapped, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object _nativesVals, [In, Out] ref bool _transparency);
        [DispId(0x198)]
        string PathTab { [DispId(0x198), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.BStr)] set; [DispId(0x198), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x199)]
        double MinHeight { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x199)] [param: In] set; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x199)] get; }
        /// <summary>
        /// DispId 410 is 0x19a, between MinHeight at 0x199 and IsGridImage at 0x19b.
        /// </summary>
        [DispId(410)]
        double MaxHeight { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(410)] [param: In] set; [DispId(410), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x19b)]
        bool IsGridImage { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x19b)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x19b)] [param: In] set; }

        /// <summary>
        /// Both ref object arguments travel as VARIANTs in and out, so the COM side can read and
        /// replace them. The default of 0 for _zoom is compiled into each C# call site that omits
        /// it, so such callers always send 0 explicitly. The result is a double.
        /// </summary>
        [DispId(0x19c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        double CountPixels([In, Out, MarshalAs(UnmanagedType.Struct)] ref object _ntvsValsStart, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object _ntvsValsStop, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] double _zoom = 0);
        /// <summary>
        /// The grid-array interface is passed In only, so no new reference comes back. Any data the
        /// COM side produces must be written into the object the caller supplied; the bool is the
        /// only other result.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x19d)]
        bool GetGrid([In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In, MarshalAs(UnmanagedType.Interface)] XGIS_GridArray _grid);
        /// <summary>
        /// _bmp is an In/Out interface pointer typed with the stdole StdPicture class, so the COM
        /// side may hand back a different picture object than the one passed. Callers must read the
        /// variable after the call.
        /// </summary>
        [DispId(0x19e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool GetBitmap([In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In, Out, MarshalAs(UnmanagedType.Interface)] ref stdole.StdPicture _bmp);
        /// <summary>
        /// _width and _height default to 0 and, like _zoom, are filled in at compile time when
        /// omitted. The source layer is accepted through IXGIS_LayerPixel, so it needs to support
        /// only that interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x19f)]
        void ImportLayer([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerPixel _layer, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] int _width = 0, [In] int _height = 0);

        /// <summary>
        /// DispId 290 is 0x122. The band block, 0x122 to 0x129, is numbered below the 301 run even
        /// though it is declared last. DispIds are therefore independent of declaration order, and
        /// declaration order alone sets the vtable slot.
        /// </summary>
        [DispId(290)]
        int BandsCount { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(290)] get; }
        /// <summary>
        /// Single precision: assigning a double needs an explicit cast, which rounds; for example,
        /// (float)0.1 widened back to double is 0.100000001490116.
        /// </summary>
        [DispId(0x123)]
        float NoDataValue { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x123)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x123)] [param: In] set; }
        [DispId(0x124)]
        bool IsNativeGridImage { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x124)] get; }
        /// <summary>
        /// GridBand and the three colour band indices are plain ints with no range check on the
        /// managed side, so any int, negative ones included, reaches the COM object unchanged.
        /// </summary>
        [DispId(0x125)]
        int GridBand { [DispId(0x125), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(0x125), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        [DispId(0x126)]
        int RedBand { [DispId(0x126), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(0x126), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        [DispId(0x127)]
        int GreenBand { [DispId(0x127), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; [DispId(0x127), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x128)]
        int BlueBand { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x128)] get; [DispId(0x128), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }

        /// <summary>
        /// Has the same parameter list as ImportLayer, including the compile-time defaults of 0 for
        /// _width and _height. The other layer again crosses as an IXGIS_LayerPixel interface
        /// pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x129)]
        void ExportLayer([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerPixel _layer, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] int _width = 0, [In] int _height = 0);
    }
}
