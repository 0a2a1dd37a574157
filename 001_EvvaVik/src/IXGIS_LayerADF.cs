/*
 * Declares the COM contract through which managed code drives an external layer object:
 * configuration, drawing, locking, projection, raster paging, band selection, pixel queries, and
 * import or export against other pixel layers. Every member has a runtime-supplied body, so each
 * property access or method call is forwarded through COM interop to the object behind the
 * interface pointer. Strings cross as BSTRs, object types as interface pointers, and open-ended
 * values as VARIANTs. Callers get an instance by casting a COM object to this interface, and the
 * runtime then queries that object for the GUID on the declaration. Nothing is held on the managed
 * side.
 */
namespace EvvaVik
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The GUID is the interface identifier the runtime requests when a reference is cast to this
    /// type; if the object does not answer for it, the cast throws InvalidCastException. With no
    /// InterfaceType attribute, the runtime treats a ComImport interface as dual and binds
    /// early-bound calls by vtable slot. That makes declaration order significant: moving or
    /// inserting a member shifts every later slot, so calls land on the wrong native method.
    /// </summary>
    [ComImport, Guid("380B0C00-5CF9-4229-AC9A-F8ACCF0383B2"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IXGIS_LayerADF : IXBaseObject
    {
        /// <summary>
        /// This property is marked FHidden, so type-library browsers do not list it, and its
        /// dispatch ID 100000301 lies far outside the 0x1xx range used by the other members. It is
        /// read-only and exposes a plain int.
        /// </summary>
        [DispId(100000301)]
        int DelphiObj { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(100000301), TypeLibFunc(TypeLibFuncFlags.FHidden)] get; }
        /// <summary>
        /// This method is hidden the same way as DelphiObj and uses the next ID in that series. The
        /// bool crosses as a VARIANT_BOOL, so true arrives as -1 and false as 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(100000302)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);
        /// <summary>
        /// The getter and setter share dispatch ID 0x12d (301), as every read-write property here
        /// does for both its accessors. Late-bound callers choose the accessor by the invoke flag,
        /// not by the ID. The string is marshaled as a BSTR in both directions.
        /// </summary>
        [DispId(0x12d)]
        string Path { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x12d)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x12d)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x12e)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x12e)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x12e)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x12f)]
        bool StoreParamsInProject { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x12f)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x12f)] [param: In] set; }
        [DispId(0x130)]
        int Tag { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x130)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x130)] [param: In] set; }
        /// <summary>
        /// Paint and Draw are separate dispatch entries (0x131, 0x132), and only Draw returns a
        /// bool. The same split appears in PaintLabel/DrawLabel and PaintChart/DrawChart.
        /// </summary>
        [DispId(0x131), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Paint();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x132)]
        bool Draw();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x133)]
        void DrawEditingPoints();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x134)]
        void PaintLabel();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x135)]
        void PaintChart();
        /// <summary>
        /// 310 is written in decimal and equals 0x136, which sits between 0x135 and 0x137. IDs in
        /// this interface mix decimal and hex notation but form one numeric space, so convert
        /// before checking a new ID for clashes: for example, 320 = 0x140, 340 = 0x154, 350 =
        /// 0x15e, 360 = 0x168.
        /// </summary>
        [DispId(310), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool DrawLabel();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x137)]
        bool DrawChart();
        [DispId(0x138), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void RevertAll();
        [DispId(0x139)]
        bool IsLocked { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x139)] get; }
        /// <summary>
        /// DateTime crosses COM as an OLE Automation DATE, a double that counts days and day
        /// fractions from a fixed epoch. Because of that, the DateTime.Kind of a value does not
        /// survive the trip.
        /// </summary>
        [DispId(0x13a)]
        DateTime Age { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x13a)] get; }
        /// <summary>
        /// The enum is passed as its underlying integer, so a value outside the declared members
        /// still arrives unchanged. Callers must handle that case rather than assume the value
        /// matches a named constant.
        /// </summary>
        [DispId(0x13b)]
        XGIS_LayerSubType SubType { [DispId(0x13b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Extent and ProjectedExtent are read-write and have separate IDs. Both accessors move
        /// interface pointers, so the getter yields whatever object the server hands back.
        /// </summary>
        [DispId(0x13e)]
        XGIS_Extent Extent { [DispId(0x13e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x13e)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x13f)]
        XGIS_Extent ProjectedExtent { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x13f)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x13f)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        /// <summary>
        /// Units has no setter entry, and neither does VerticalUnits at 0x16b, so assigning either
        /// one fails at compile time through this interface.
        /// </summary>
        [DispId(320)]
        XGIS_Units Units { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(320)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x141)]
        bool Active { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x141)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x141)] [param: In] set; }
        [DispId(0x142)]
        bool Collapsed { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x142)] get; [DispId(0x142), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        [DispId(0x143)]
        bool DirectMode { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x143)] get; }
        /// <summary>
        /// ZOrder (0x144) and ZOrderEx (0x16d) are separate read-write ints. Move and MoveEx each
        /// take a signed int step. No bound is declared for any of them, so any range checking
        /// happens in the object, not here.
        /// </summary>
        [DispId(0x144)]
        int ZOrder { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x144)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x144)] [param: In] set; }
        [DispId(0x145)]
        bool UseFileParams { [DispId(0x145), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x145)] [param: In] set; }
        [DispId(0x146)]
        bool UseConfig { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x146)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x146)] [param: In] set; }
        [DispId(0x147)]
        string ConfigName { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x147)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x147)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x148)]
        bool IncrementalPaint { [DispId(0x148), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(0x148), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        [DispId(0x149)]
        bool CachedPaint { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x149)] get; [DispId(0x149), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        [DispId(0x14a)]
        XGIS_LayerDormantMode DormantMode { [DispId(0x14a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x14a)] [param: In] set; }
        /// <summary>
        /// CodePage and OutCodePage are settable ints, while CharSet at 0x14d is read-only. A
        /// caller can therefore change code pages through this interface but not the CharSet value.
        /// </summary>
        [DispId(0x14b)]
        int CodePage { [DispId(0x14b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x14b)] [param: In] set; }
        [DispId(0x14c)]
        int OutCodePage { [DispId(0x14c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x14c)] [param: In] set; }
        [DispId(0x14d)]
        int CharSet { [DispId(0x14d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x14e)]
        void Move([In] int _step);
        /// <summary>
        /// ReadConfig, RereadConfig and WriteConfig take no arguments. Whatever they act on must
        /// come from state already held by the object, because the call itself passes nothing.
        /// </summary>
        [DispId(0x14f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ReadConfig();
        [DispId(0x150), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void RereadConfig();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x151)]
        void WriteConfig();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x152)]
        void SaveAll();
        [DispId(0x153), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SaveData();
        /// <summary>
        /// MustSave (340 = 0x154) returns a bool, while SaveAll and SaveData return nothing. A
        /// failing HRESULT from those void calls reaches managed code only as a COMException.
        /// </summary>
        [DispId(340), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool MustSave();
        [DispId(0x155), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void RecalcExtent();
        [DispId(0x156), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void RecalcProjectedExtent();
        /// <summary>
        /// Lock and Unlock are independent void calls, and IsLocked (0x139) is the only readable
        /// lock state. Nothing in the interface pairs them, so making Unlock run, for example in a
        /// finally block, is left to the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x157)]
        void Lock();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x158)]
        void Unlock();
        /// <summary>
        /// Project and Unproject take and return XGIS_Point interface pointers, and the 3D variants
        /// at 0x15a and 0x15c do the same with XGIS_Point3D. The argument is In only, and the
        /// result arrives as a separate return value.
        /// </summary>
        [DispId(0x159), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point Project([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        [DispId(0x15a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D Project3D([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        [DispId(0x15b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point Unproject([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x15c)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D Unproject3D([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        /// <summary>
        /// Alive (0x15d) and Dormant (350 = 0x15e) take no arguments and return nothing.
        /// DormantMode at 0x14a is the settable enum declared alongside them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x15d)]
        void Alive();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(350)]
        void Dormant();
        [DispId(0x162)]
        string Caption { [DispId(0x162), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x162), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x163)]
        int Transparency { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x163)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x163)] [param: In] set; }
        [DispId(0x164)]
        int Addition { [DispId(0x164), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(0x164), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        [DispId(0x165), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Open();
        [DispId(0x166)]
        string Comments { [DispId(0x166), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x166)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x167)]
        string FileInfo { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x167)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(360)]
        bool HideFromLegend { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(360)] get; [DispId(360), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        [DispId(0x169)]
        bool IsOpened { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x169)] get; }
        /// <summary>
        /// The value crosses as a raw IUnknown rather than as an IDispatch or VARIANT, so any COM
        /// object can be assigned. The getter yields it typed as object, and callers must cast it
        /// themselves.
        /// </summary>
        [DispId(0x16a)]
        object TagReference { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x16a)] [return: MarshalAs(UnmanagedType.IUnknown)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x16a)] [param: In, MarshalAs(UnmanagedType.IUnknown)] set; }
        [DispId(0x16b)]
        XGIS_Units VerticalUnits { [DispId(0x16b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x16c)]
        bool LabelsOnTop { [DispId(0x16c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x16c)] [param: In] set; }
        [DispId(0x16d)]
        int ZOrderEx { [DispId(0x16d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x16d)] [param: In] set; }
        [DispId(0x16e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void MoveEx([In] int _step);
        /// <summary>
        /// From here the IDs jump to the 0x191 block (401 onward). BitWidth, BitHeight, CellWidth
        /// and CellHeight are all read-only ints.
        /// </summary>
        [DispId(0x191)]
        int BitWidth { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x191)] get; }
        [DispId(0x192)]
        int BitHeight { [DispId(0x192), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x193)]
        int CellWidth { [DispId(0x193), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x194)]
        int CellHeight { [DispId(0x194), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(0x195)]
        int PagesCount { [DispId(0x195), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// CurrentPage is settable while PagesCount is read-only. No clamp is declared on the
        /// managed side, so nothing here keeps CurrentPage within PagesCount.
        /// </summary>
        [DispId(0x196)]
        int CurrentPage { [DispId(0x196), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x196)] [param: In] set; }
        /// <summary>
        /// The point goes in only, while the other three slots are by-reference and the server may
        /// overwrite them. Those slots are the colour as an interface pointer, native values as a
        /// VARIANT (Struct on object), and a flag as VARIANT_BOOL. Because they are ref, callers
        /// must pass initialized variables and read the outputs separately from the bool result.
        /// </summary>
        [DispId(0x197), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool Locate([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [MarshalAs(UnmanagedType.Interface), In, Out] ref XRGBTriple _rgbMapped, [MarshalAs(UnmanagedType.Struct), In, Out] ref object _nativesVals, [In, Out] ref bool _transparency);
        [DispId(0x198)]
        string PathTab { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x198)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x198)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x199)]
        double MinHeight { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x199)] get; [DispId(0x199), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        [DispId(410)]
        double MaxHeight { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(410)] get; [DispId(410), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        [DispId(0x19b)]
        bool IsGridImage { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x19b)] get; [DispId(0x19b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        /// <summary>
        /// Both VARIANTs are passed by reference, so the server can replace either one. The 0.0
        /// default for _zoom is written into each call site at compile time, so changing it here
        /// affects only callers that are recompiled. The result is a double.
        /// </summary>
        [DispId(0x19c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        double CountPixels([In, Out, MarshalAs(UnmanagedType.Struct)] ref object _ntvsValsStart, [In, MarshalAs(UnmanagedType.Struct), Out] ref object _ntvsValsStop, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] double _zoom = 0.0);
        /// <summary>
        /// The grid array is In only, so the server cannot swap the caller's reference. Any data it
        /// supplies has to go into the object the caller passed, and success comes back only
        /// through the bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x19d)]
        bool GetGrid([In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [MarshalAs(UnmanagedType.Interface), In] XGIS_GridArray _grid);
        /// <summary>
        /// Unlike GetGrid, the picture here is ref In/Out, so after the call the variable may hold
        /// a different picture object than the one passed in. Read it after the call rather than
        /// keeping the earlier reference.
        /// </summary>
        [DispId(414), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool GetBitmap([In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [MarshalAs(UnmanagedType.Interface), In, Out] ref stdole.StdPicture _bmp);
        /// <summary>
        /// The width and height defaults of 0 are substituted at the call site, so omitting them
        /// sends 0 to the server. ExportLayer at 0x129 has the same parameter shape.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x19f)]
        void ImportLayer([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerPixel _layer, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] int _width = 0, [In] int _height = 0);
        /// <summary>
        /// 290 is 0x122, and the band members 0x122 to 0x129 form the lowest ID block in this
        /// interface, below Path at 0x12d. The value is read-only.
        /// </summary>
        [DispId(290)]
        int BandsCount { [DispId(290), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        /// <summary>
        /// The value is single precision, so a double assigned to it is rounded; for example, 0.1
        /// becomes 0.100000001490116. Compare it against double cell values only after converting
        /// those values through float.
        /// </summary>
        [DispId(0x123)]
        float NoDataValue { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x123)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x123)] [param: In] set; }
        [DispId(0x124)]
        bool IsNativeGridImage { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x124)] get; }
        /// <summary>
        /// GridBand, RedBand, GreenBand and BlueBand are settable ints with no range enforced on
        /// the managed side. BandsCount is the read-only count they sit beside.
        /// </summary>
        [DispId(0x125)]
        int GridBand { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x125)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x125)] [param: In] set; }
        [DispId(0x126)]
        int RedBand { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x126)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x126)] [param: In] set; }
        [DispId(0x127)]
        int GreenBand { [DispId(0x127), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x127)] [param: In] set; }
        [DispId(0x128)]
        int BlueBand { [DispId(0x128), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(0x128), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
        /// <summary>
        /// ExportLayer mirrors ImportLayer, with the same four parameters and the same zero
        /// defaults written in at the call site. Its extent is passed as an interface pointer, In
        /// only.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x129)]
        void ExportLayer([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerPixel _layer, [MarshalAs(UnmanagedType.Interface), In] XGIS_Extent _extent, [In] int _width = 0, [In] int _height = 0);
    }
}
