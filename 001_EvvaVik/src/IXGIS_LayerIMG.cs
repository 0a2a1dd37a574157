/*
 * Declares the managed view of a COM raster-layer object whose implementation lives entirely
 * outside this code. The runtime builds a wrapper for the object identified by the Guid and routes
 * each property access or method call to the COM server, marshaling arguments as declared. The
 * members cover naming and configuration strings, painting and drawing calls, save and
 * configuration calls, extent and projection helpers, and raster members such as pixel dimensions,
 * pages, bands, pixel lookup, grid and bitmap extraction, and layer import and export. Nothing is
 * cached on the managed side, so each property read is a fresh call into the server. No member
 * uses PreserveSig, so a failing HRESULT from any of them surfaces as an exception rather than a
 * return value.
 */
namespace EvvaVik
{
  using System;
  using System.Runtime.CompilerServices;
  using System.Runtime.InteropServices;

  // The Guid is the interface identity requested when a COM object is cast to this type; if it
  // changes, every such cast fails with InvalidCastException. With no InterfaceType attribute the
  // interface is treated as dual, so early-bound calls go by vtable slot in declaration order, not
  // by DispId, and inserting, removing or reordering members shifts every later slot. Warning 108
  // (a member hiding an inherited one of the same name) is silenced because COM interop gives
  // inherited interface members no slots, so each member this object exposes must be declared here
  // even if IXBaseObject also names it.
  [ComImport]
  [Guid("B86CC8B9-CCDC-4965-B255-CFFEBC33F720")]
  [TypeLibType((short) 4160)]
#pragma warning disable 108

  public interface IXGIS_LayerIMG : IXBaseObject
  {
    /// <summary>
    /// This getter and AttachDelphiObj are the only members that carry the extra TypeLibFunc flag.
    /// Both exchange a plain 32-bit int, so the value crosses unchanged with no conversion.
    /// </summary>
    [DispId(100000301)]
    int DelphiObj { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [TypeLibFunc((short) 64)] [DispId(100000301)] get; }
    /// <summary>
    /// The bool crosses as a COM VARIANT_BOOL, as does every bool parameter, property and return
    /// here, so true is sent as -1 and false as 0.
    /// </summary>
    [TypeLibFunc((short) 64)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(100000302)]
    void AttachDelphiObj([In] int _obj, [In] bool _own);
    /// <summary>
    /// Strings cross as BSTRs in both directions. A null C# string is sent as a null BSTR, and the
    /// getter converts the returned BSTR into a managed string.
    /// </summary>
    [DispId(301)]
    string Path { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(301)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(301)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
    [DispId(302)]
    string Name { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(302)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(302)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
    [DispId(303)]
    bool StoreParamsInProject { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(303)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(303)] [param: In] set; }
    [DispId(304)]
    int Tag { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(304)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(304)] [param: In] set; }
    /// <summary>
    /// Paint returns nothing, while Draw at DispId 306 returns a bool from the server. The label
    /// and chart pairs below follow the same void/bool split. A failure in any of them arrives as
    /// an exception, not as false.
    /// </summary>
    [DispId(305)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void Paint();
    [DispId(306)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    bool Draw();
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(307)]
    void DrawEditingPoints();
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(308)]
    void PaintLabel();
    [DispId(309)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void PaintChart();
    [DispId(310)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    bool DrawLabel();
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(311)]
    bool DrawChart();
    [DispId(312)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void RevertAll();
    /// <summary>
    /// Read-only, so the locked state changes only through Lock and Unlock further down. Nothing on
    /// the managed side pairs those two calls.
    /// </summary>
    [DispId(313)]
    bool IsLocked { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(313)] get; }
    /// <summary>
    /// DateTime crosses as an OLE DATE, a double in which the whole part counts days and the
    /// fraction gives the time of day. Precision finer than a millisecond is therefore not kept.
    /// </summary>
    [DispId(314)]
    DateTime Age { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(314)] get; }
    [DispId(315)]
    XGIS_LayerSubType SubType { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(315)] get; }
    /// <summary>
    /// Get and set exchange interface pointers rather than values. The getter returns a wrapper
    /// around a server object, not a managed copy, and the setter hands the caller's object to the
    /// server.
    /// </summary>
    [DispId(318)]
    XGIS_Extent Extent { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(318)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(318)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
    [DispId(319)]
    XGIS_Extent ProjectedExtent { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(319)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(319)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
    [DispId(320)]
    XGIS_Units Units { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(320)] [return: MarshalAs(UnmanagedType.Interface)] get; }
    [DispId(321)]
    bool Active { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(321)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(321)] [param: In] set; }
    [DispId(322)]
    bool Collapsed { [DispId(322)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(322)] [param: In] set; }
    [DispId(323)]
    bool DirectMode { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(323)] get; }
    /// <summary>
    /// ZOrder and ZOrderEx (DispId 365) are separate members with their own DispIds and slots. Move
    /// and MoveEx likewise take the same int step but reach distinct server entry points.
    /// </summary>
    [DispId(324)]
    int ZOrder { [DispId(324)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(324)] [param: In] set; }
    [DispId(325)]
    bool UseFileParams { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(325)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(325)] [param: In] set; }
    [DispId(326)]
    bool UseConfig { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(326)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(326)] [param: In] set; }
    [DispId(327)]
    string ConfigName { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(327)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(327)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
    [DispId(328)]
    bool IncrementalPaint { [DispId(328)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(328)] [param: In] set; }
    [DispId(329)]
    bool CachedPaint { [DispId(329)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(329)] [param: In] set; }
    /// <summary>
    /// Of type XGIS_LayerDormantMode, read and written as an enum value. It sits alongside the
    /// Alive and Dormant calls at DispIds 349 and 350.
    /// </summary>
    [DispId(330)]
    XGIS_LayerDormantMode DormantMode { [DispId(330)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(330)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
    /// <summary>
    /// CodePage and OutCodePage are writable ints, while CharSet at DispId 333 is read-only.
    /// </summary>
    [DispId(331)]
    int CodePage { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(331)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(331)] [param: In] set; }
    [DispId(332)]
    int OutCodePage { [DispId(332)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(332)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] set; }
    [DispId(333)]
    int CharSet { [DispId(333)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
    [DispId(334)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void Move([In] int _step);
    [DispId(335)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void ReadConfig();
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(336)]
    void RereadConfig();
    [DispId(337)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void WriteConfig();
    [DispId(338)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void SaveAll();
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(339)]
    void SaveData();
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(340)]
    bool MustSave();
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(341)]
    void RecalcExtent();
    [DispId(342)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void RecalcProjectedExtent();
    /// <summary>
    /// Lock and Unlock are independent calls with no managed bracketing. If code between them
    /// throws, the Unlock call is skipped unless the caller arranges it.
    /// </summary>
    [DispId(343)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void Lock();
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(344)]
    void Unlock();
    /// <summary>
    /// The point is passed in only, and the result comes back as a separate interface pointer.
    /// Whether the server returns the same object as _ptg or a new one is decided by the server.
    /// The 3D variant and both Unproject methods differ only in point type and DispId.
    /// </summary>
    [DispId(345)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.Interface)]
    XGIS_Point Project([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(346)]
    [return: MarshalAs(UnmanagedType.Interface)]
    XGIS_Point3D Project3D([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
    [DispId(347)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.Interface)]
    XGIS_Point Unproject([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
    [DispId(348)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [return: MarshalAs(UnmanagedType.Interface)]
    XGIS_Point3D Unproject3D([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(349)]
    void Alive();
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(350)]
    void Dormant();
    /// <summary>
    /// DispIds jump from 350 to 354, so 351 to 353 belong to nothing in this interface, as do 316
    /// and 317 earlier. The vtable is unaffected because slots follow declaration order.
    /// </summary>
    [DispId(354)]
    string Caption { [DispId(354)] [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(354)] [param: In, MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
    [DispId(355)]
    int Transparency { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(355)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(355)] [param: In] set; }
    [DispId(356)]
    int Addition { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(356)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(356)] [param: In] set; }
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    [DispId(357)]
    void Open();
    [DispId(358)]
    string Comments { [DispId(358)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(358)] [param: In, MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
    [DispId(359)]
    string FileInfo { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(359)] [return: MarshalAs(UnmanagedType.BStr)] get; }
    [DispId(360)]
    bool HideFromLegend { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(360)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(360)] [param: In] set; }
    [DispId(361)]
    bool IsOpened { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(361)] get; }
    /// <summary>
    /// Marshaled as a bare IUnknown in both directions, so any COM-exposable object can be stored.
    /// The getter gives back a value typed only as object, which callers must cast themselves.
    /// </summary>
    [DispId(362)]
    object TagReference { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(362)] [return: MarshalAs(UnmanagedType.IUnknown)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(362)] [param: In, MarshalAs(UnmanagedType.IUnknown)] set; }
    [DispId(363)]
    XGIS_Units VerticalUnits { [DispId(363)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
    [DispId(364)]
    bool LabelsOnTop { [DispId(364)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(364)] [param: In] set; }
    [DispId(365)]
    int ZOrderEx { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(365)] get; [DispId(365)] [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
    [DispId(366)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void MoveEx([In] int _step);
    /// <summary>
    /// BitWidth, BitHeight, CellWidth and CellHeight are read-only ints. They can be changed only
    /// through whatever the server does on Open or ImportLayer.
    /// </summary>
    [DispId(401)]
    int BitWidth { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(401)] get; }
    [DispId(402)]
    int BitHeight { [DispId(402)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
    [DispId(403)]
    int CellWidth { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(403)] get; }
    [DispId(404)]
    int CellHeight { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(404)] get; }
    [DispId(405)]
    int PagesCount { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(405)] get; }
    /// <summary>
    /// Writable, unlike PagesCount just above. Any range check against PagesCount happens in the
    /// server, not here.
    /// </summary>
    [DispId(406)]
    int CurrentPage { [DispId(406)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(406)] [param: In] set; }
    /// <summary>
    /// Every argument after _ptg is ref, so the server can overwrite each of them, and the bool
    /// return is a separate result. _rgbMapped is an in/out interface pointer, so the caller's
    /// variable may come back referring to a different object. _nativesVals crosses as a VARIANT,
    /// so the caller can pass any value, including an array, and receives whatever VARIANT the
    /// server writes. _transparency travels as an in/out VARIANT_BOOL.
    /// </summary>
    [DispId(407)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    bool Locate([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In, Out, MarshalAs(UnmanagedType.Interface)] ref XRGBTriple _rgbMapped, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object _nativesVals, [In, Out] ref bool _transparency);
    [DispId(408)]
    string PathTab { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(408)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(408)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
    [DispId(409)]
    double MinHeight { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(409)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(409)] [param: In] set; }
    [DispId(410)]
    double MaxHeight { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(410)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] [DispId(410)] set; }
    [DispId(411)]
    bool IsGridImage { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(411)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(411)] [param: In] set; }
    /// <summary>
    /// Both ref object arguments cross as in/out VARIANTs, so the start and stop values can be
    /// replaced on return. The default for _zoom is compiled into each call site that omits it. A
    /// call such as CountPixels(ref a, ref b, ext) therefore sends a real 0.0, and the server
    /// cannot tell the argument was omitted.
    /// </summary>
    [DispId(412)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    double CountPixels([In, Out, MarshalAs(UnmanagedType.Struct)] ref object _ntvsValsStart, [In, Out, MarshalAs(UnmanagedType.Struct)] ref object _ntvsValsStop, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] double _zoom = (double) 0);
    /// <summary>
    /// _grid is passed by value as an interface pointer, not by ref. Any grid data must therefore
    /// come back through the state of the object the caller supplied, with the bool return as the
    /// only other output.
    /// </summary>
    [DispId(413)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    bool GetGrid([In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In, MarshalAs(UnmanagedType.Interface)] XGIS_GridArray _grid);
    /// <summary>
    /// The picture is in/out by ref, so the caller's variable can be replaced by a different
    /// StdPicture on return. A null passed in may likewise come back non-null.
    /// </summary>
    [DispId(414)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    bool GetBitmap([In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In, Out, MarshalAs(UnmanagedType.Interface)] ref stdole.StdPicture _bmp);
    /// <summary>
    /// The width and height defaults work like _zoom in CountPixels. Omitting them sends 0 and 0,
    /// and what 0 means is decided by the server. ExportLayer below has the identical signature
    /// under DispId 297.
    /// </summary>
    [DispId(415)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void ImportLayer([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerPixel _layer, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] int _width = (int) 0, [In] int _height = (int) 0);
    /// <summary>
    /// These members carry DispIds 290 to 297 but are declared after DispId 415. Their vtable slots
    /// therefore come after ImportLayer's, even though late-bound calls reach them by the lower
    /// numbers.
    /// </summary>
    [DispId(290)]
    int BandsCount { [DispId(290)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
    /// <summary>
    /// Stored as a single-precision float, so a double assigned to it is rounded to float precision
    /// before it crosses. A later comparison against a double pixel value may then differ from the
    /// value originally intended.
    /// </summary>
    [DispId(291)]
    float NoDataValue { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(291)] get; [DispId(291)] [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
    [DispId(292)]
    bool IsNativeGridImage { [DispId(292)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
    /// <summary>
    /// GridBand, RedBand, GreenBand and BlueBand are plain writable ints. Any check against
    /// BandsCount is made by the server, not by these declarations.
    /// </summary>
    [DispId(293)]
    int GridBand { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(293)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [param: In] [DispId(293)] set; }
    [DispId(294)]
    int RedBand { [DispId(294)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [DispId(294)] [param: In] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] set; }
    [DispId(295)]
    int GreenBand { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(295)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(295)] [param: In] set; }
    [DispId(296)]
    int BlueBand { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(296)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [DispId(296)] [param: In] set; }
    /// <summary>
    /// Mirrors ImportLayer in its parameters and defaults but has its own DispId and a later slot.
    /// Swapping the two calls would compile without complaint, since their signatures match.
    /// </summary>
    [DispId(297)]
    [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
    void ExportLayer([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerPixel _layer, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] int _width = (int) 0, [In] int _height = (int) 0);
  }

#pragma warning restore 108
}
