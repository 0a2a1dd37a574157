/*
 * Declares a dual COM interface through which managed code drives a layer object implemented in a
 * native component. Every accessor and method is marked InternalCall and carries a DispId, so the
 * runtime forwards each call to the COM object and no managed code runs. Strings cross as BSTRs,
 * typed object arguments as COM interface pointers, TagReference as IUnknown and the ref object
 * arguments as VARIANTs. The members form three blocks by DispId: general layer members (301–366:
 * naming, painting, configuration, saving, locking, projection), raster members (401–415: size,
 * paging, lookup, grid and bitmap extraction, import) and band and no-data members (290–297).
 */
namespace EvvaVik {
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    using EvvaVik;
    using System;

    /// <summary>
    /// The Guid is the IID the runtime asks for through QueryInterface when a COM object is cast to
    /// this interface, so it must match the native type library. TypeLibType 4160 is 0x1000 | 0x40,
    /// the dispatchable and dual flags, so members can be reached through the vtable or through
    /// IDispatch with the DispIds below.
    /// </summary>
    [Guid("7879F4E8-EDD3-4698-87BD-129EDB4653A5")]
    [TypeLibType((short) 4160)]
    [ComImport]
    public interface IXGIS_LayerDTED : IXBaseObject {
        /// <summary>
        /// TypeLibFunc 0x40 marks these two members hidden in the type library; they stay callable.
        /// Members of a ComImport interface are bound to vtable slots in declaration order, so
        /// inserting, removing or reordering any member sends every later call to the wrong native
        /// function.
        /// </summary>
        [DispId(100000301)]
        int DelphiObj { [MethodImpl(MethodImplOptions.InternalCall), DispId(100000301), TypeLibFunc(0x40)] get; }
        /// <summary>
        /// Both arguments are input only; the bool crosses as a VARIANT_BOOL.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(0x40), DispId(100000302)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);
        /// <summary>
        /// For each string property the setter passes a BSTR built from the managed string, and the
        /// getter turns the returned BSTR into a managed string and frees the native copy.
        /// </summary>
        [DispId(0x12d)]
        string Path { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12d)] [return: MarshalAs(UnmanagedType.BStr)] get; [param: MarshalAs(UnmanagedType.BStr), In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12d)] set; }
        [DispId(0x12e)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12e)] [return: MarshalAs(UnmanagedType.BStr)] get; [param: MarshalAs(UnmanagedType.BStr), In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12e)] set; }
        /// <summary>
        /// Every bool in this interface is marshalled as a VARIANT_BOOL by default, where true is
        /// -1 and false is 0; on the way back any nonzero value reads as true.
        /// </summary>
        [DispId(0x12f)]
        bool StoreParamsInProject { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12f)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12f)] set; }
        [DispId(0x130)]
        int Tag { [DispId(0x130), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x130)] set; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x131)]
        void Paint();
        [DispId(0x132), MethodImpl(MethodImplOptions.InternalCall)]
        bool Draw();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x133)]
        void DrawEditingPoints();
        [DispId(0x134), MethodImpl(MethodImplOptions.InternalCall)]
        void PaintLabel();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x135)]
        void PaintChart();
        /// <summary>
        /// DispId 310 is written in decimal but equals 0x136, so it lies between its neighbours
        /// 0x135 and 0x137. The same holds for 320 (0x140), 340 (0x154), 350 (0x15e), 360 (0x168)
        /// and 290 (0x122).
        /// </summary>
        [DispId(310), MethodImpl(MethodImplOptions.InternalCall)]
        bool DrawLabel();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x137)]
        bool DrawChart();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x138)]
        void RevertAll();
        [DispId(0x139)]
        bool IsLocked { [DispId(0x139), MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// A DateTime in a COM signature crosses as an OLE Automation DATE, a double that the
        /// marshaller converts into a DateTime on return.
        /// </summary>
        [DispId(0x13a)]
        DateTime Age { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x13a)] get; }
        [DispId(0x13b)]
        XGIS_LayerSubType SubType { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x13b)] get; }
        /// <summary>
        /// The getter wraps whatever interface pointer the layer returns in a runtime callable
        /// wrapper. The setter passes the caller's object as an interface pointer, so it must be a
        /// COM object or a COM-visible managed one.
        /// </summary>
        [DispId(0x13e)]
        XGIS_Extent Extent { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x13e)] [return: MarshalAs(UnmanagedType.Interface)] get; [param: In] [param: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x13e)] set; }
        [DispId(0x13f)]
        XGIS_Extent ProjectedExtent { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x13f)] [return: MarshalAs(UnmanagedType.Interface)] get; [param: In] [param: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x13f)] set; }
        [DispId(320)]
        XGIS_Units Units { [MethodImpl(MethodImplOptions.InternalCall), DispId(320)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x141)]
        bool Active { [DispId(0x141), MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x141)] [param: In] set; }
        [DispId(0x142)]
        bool Collapsed { [DispId(0x142), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x142), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x143)]
        bool DirectMode { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x143)] get; }
        [DispId(0x144)]
        int ZOrder { [DispId(0x144), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x144), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x145)]
        bool UseFileParams { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x145)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x145)] set; }
        [DispId(0x146)]
        bool UseConfig { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x146)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x146)] set; }
        [DispId(0x147)]
        string ConfigName { [DispId(0x147), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [param: In] [param: MarshalAs(UnmanagedType.BStr)] [DispId(0x147), MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(0x148)]
        bool IncrementalPaint { [DispId(0x148), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x148), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x149)]
        bool CachedPaint { [DispId(0x149), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x149)] set; }
        [DispId(0x14a)]
        XGIS_LayerDormantMode DormantMode { [DispId(0x14a), MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x14a)] [param: In] set; }
        [DispId(0x14b)]
        int CodePage { [DispId(0x14b), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x14b)] set; }
        [DispId(0x14c)]
        int OutCodePage { [DispId(0x14c), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x14c), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x14d)]
        int CharSet { [DispId(0x14d), MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x14e), MethodImpl(MethodImplOptions.InternalCall)]
        void Move([In] int _step);
        [DispId(0x14f), MethodImpl(MethodImplOptions.InternalCall)]
        void ReadConfig();
        [DispId(0x150), MethodImpl(MethodImplOptions.InternalCall)]
        void RereadConfig();
        [DispId(0x151), MethodImpl(MethodImplOptions.InternalCall)]
        void WriteConfig();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x152)]
        void SaveAll();
        [DispId(0x153), MethodImpl(MethodImplOptions.InternalCall)]
        void SaveData();
        [DispId(340), MethodImpl(MethodImplOptions.InternalCall)]
        bool MustSave();
        [DispId(0x155), MethodImpl(MethodImplOptions.InternalCall)]
        void RecalcExtent();
        [DispId(0x156), MethodImpl(MethodImplOptions.InternalCall)]
        void RecalcProjectedExtent();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x157)]
        void Lock();
        [DispId(0x158), MethodImpl(MethodImplOptions.InternalCall)]
        void Unlock();
        /// <summary>
        /// The _ptg argument is input only, so nothing is copied back into it after the call; the
        /// converted point comes solely from the return value.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x159)]
        XGIS_Point Project([In][MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        /// <summary>
        /// Same marshalling as Project, over the three-dimensional point type.
        /// </summary>
        [DispId(0x15a), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D Project3D([MarshalAs(UnmanagedType.Interface), In] XGIS_Point3D _ptg);
        /// <summary>
        /// Same shape as Project: input point in, separate point returned.
        /// </summary>
        [DispId(0x15b), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point Unproject([MarshalAs(UnmanagedType.Interface), In] XGIS_Point _ptg);
        [DispId(0x15c), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D Unproject3D([In][MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        [DispId(0x15d), MethodImpl(MethodImplOptions.InternalCall)]
        void Alive();
        [DispId(350), MethodImpl(MethodImplOptions.InternalCall)]
        void Dormant();
        [DispId(0x162)]
        string Caption { [DispId(0x162), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x162), MethodImpl(MethodImplOptions.InternalCall)] [param: MarshalAs(UnmanagedType.BStr), In] set; }
        [DispId(0x163)]
        int Transparency { [DispId(0x163), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x163), MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(0x164)]
        int Addition { [DispId(0x164), MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] [DispId(0x164)] set; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x165)]
        void Open();
        [DispId(0x166)]
        string Comments { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x166)] [return: MarshalAs(UnmanagedType.BStr)] get; [param: MarshalAs(UnmanagedType.BStr), In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x166)] set; }
        [DispId(0x167)]
        string FileInfo { [DispId(0x167), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(360)]
        bool HideFromLegend { [MethodImpl(MethodImplOptions.InternalCall), DispId(360)] get; [DispId(360), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x169)]
        bool IsOpened { [DispId(0x169), MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// Marshalled as IUnknown, so any COM object can be stored. A managed object is handed over
        /// through a COM callable wrapper, and reading the property back gives a wrapper around
        /// that pointer.
        /// </summary>
        [DispId(0x16a)]
        object TagReference { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x16a)] [return: MarshalAs(UnmanagedType.IUnknown)] get; [param: In] [param: MarshalAs(UnmanagedType.IUnknown)] [DispId(0x16a), MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(0x16b)]
        XGIS_Units VerticalUnits { [DispId(0x16b), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x16c)]
        bool LabelsOnTop { [DispId(0x16c), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x16c)] set; }
        [DispId(0x16d)]
        int ZOrderEx { [DispId(0x16d), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x16d), MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(0x16e), MethodImpl(MethodImplOptions.InternalCall)]
        void MoveEx([In] int _step);
        [DispId(0x191)]
        int BitWidth { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x191)] get; }
        [DispId(0x192)]
        int BitHeight { [DispId(0x192), MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x193)]
        int CellWidth { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x193)] get; }
        [DispId(0x194)]
        int CellHeight { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x194)] get; }
        [DispId(0x195)]
        int PagesCount { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x195)] get; }
        [DispId(0x196)]
        int CurrentPage { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x196)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x196)] [param: In] set; }
        /// <summary>
        /// The last three parameters are in/out by reference, so the caller must pass initialised
        /// values and read the results after the call; the bool return is a separate result.
        /// _rgbMapped is an interface pointer passed by reference, so the native side may replace
        /// the caller's object. _nativesVals travels as a VARIANT, and its managed type after the
        /// call depends on what the native side stores; a SAFEARRAY, for example, arrives as a
        /// managed array.
        /// </summary>
        [DispId(0x197), MethodImpl(MethodImplOptions.InternalCall)]
        bool Locate([In][MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [MarshalAs(UnmanagedType.Interface), In] [Out] ref XRGBTriple _rgbMapped, [In] [MarshalAs(UnmanagedType.Struct)] [Out] ref object _nativesVals, [In] [Out] ref bool _transparency);
        [DispId(0x198)]
        string PathTab { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x198)] [return: MarshalAs(UnmanagedType.BStr)] get; [param: In] [param: MarshalAs(UnmanagedType.BStr)] [DispId(0x198), MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(0x199)]
        double MinHeight { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x199)] get; [param: In] [DispId(0x199), MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(0x19a)]
        double MaxHeight { [DispId(0x19a), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x19a), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x19b)]
        bool IsGridImage { [DispId(0x19b), MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(0x19b), MethodImpl(MethodImplOptions.InternalCall)] set; }
        /// <summary>
        /// The two object arguments are VARIANTs passed in and out by reference and are read back
        /// after the call; the result is a double. When _zoom is omitted, the C# compiler inserts 0
        /// at the call site.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x19c)]
        double CountPixels([MarshalAs(UnmanagedType.Struct), In] [Out] ref object _ntvsValsStart, [MarshalAs(UnmanagedType.Struct), Out] [In] ref object _ntvsValsStop, [MarshalAs(UnmanagedType.Interface), In] XGIS_Extent _extent, [In] double _zoom = 0);
        /// <summary>
        /// _grid is passed only as an input interface pointer and no new reference comes back. Any
        /// values the layer produces can reach the caller only through that same grid object,
        /// together with the bool result.
        /// </summary>
        [DispId(0x19d), MethodImpl(MethodImplOptions.InternalCall)]
        bool GetGrid([In][MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [MarshalAs(UnmanagedType.Interface), In] XGIS_GridArray _grid);
        /// <summary>
        /// The picture is passed by reference in both directions, so the native side can replace
        /// the caller's StdPicture reference; the bool result is reported separately.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x19e)]
        bool GetBitmap([In][MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [Out] [MarshalAs(UnmanagedType.Interface)] [In] ref stdole.StdPicture _bmp);
        /// <summary>
        /// Optional plus DefaultParameterValue(0) lets C# callers omit _width and _height and pass
        /// 0. Late-bound callers also see both as optional in the type library.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x19f)]
        void ImportLayer([MarshalAs(UnmanagedType.Interface), In] IXGIS_LayerPixel _layer, [MarshalAs(UnmanagedType.Interface), In] XGIS_Extent _extent, [In] [Optional] [DefaultParameterValue(0)] int _width, [Optional, DefaultParameterValue(0), In] int _height);
        /// <summary>
        /// Read-only count; the band index properties below are plain ints with no range enforced
        /// on the managed side.
        /// </summary>
        [DispId(290)]
        int BandsCount { [DispId(290), MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// A float crosses as a 4-byte single, so a double such as 0.1 assigned here is rounded to
        /// single precision. Reading it back and widening to double gives about 0.100000001490116,
        /// not 0.1.
        /// </summary>
        [DispId(0x123)]
        float NoDataValue { [DispId(0x123), MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] [DispId(0x123)] set; }
        [DispId(0x124)]
        bool IsNativeGridImage { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x124)] get; }
        /// <summary>
        /// Like the three colour band properties that follow, this is an int read and written
        /// straight through to the native layer.
        /// </summary>
        [DispId(0x125)]
        int GridBand { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x125)] get; [param: In] [DispId(0x125), MethodImpl(MethodImplOptions.InternalCall)] set; }
        [DispId(0x126)]
        int RedBand { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x126)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] [DispId(0x126)] set; }
        [DispId(0x127)]
        int GreenBand { [DispId(0x127), MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x127)] [param: In] set; }
        [DispId(0x128)]
        int BlueBand { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x128)] get; [DispId(0x128), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// Same parameter list and marshalling as ImportLayer, including the optional width and
        /// height that default to 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x129)]
        void ExportLayer([In][MarshalAs(UnmanagedType.Interface)] IXGIS_LayerPixel _layer, [In][MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In][Optional][DefaultParameterValue(0)] int _width, [DefaultParameterValue(0), Optional, In] int _height);
    }
}
