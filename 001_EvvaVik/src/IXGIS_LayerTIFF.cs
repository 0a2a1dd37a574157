/*
 * IXGIS_LayerTIFF is a COM interface that .NET code uses to drive a layer object implemented in
 * unmanaged code: its file path and naming, painting, configuration, projection, and pixel, grid
 * and band access. ComImport with the Guid lets the runtime wrap the native object and cast it to
 * this interface by that identifier, and no member has a managed body; each call goes to the same
 * underlying COM object, so all properties and methods share that object's state. The TypeLibType
 * flags mark the interface as dual and dispatchable, so callers reach members either early-bound
 * through vtable slots in declaration order or late-bound through IDispatch by DispId. Strings
 * cross as BSTR, geometry and colour objects as interface pointers, and open-ended values as
 * VARIANTs passed by reference. A failing call raises an exception, because no member sets
 * PreserveSig.
 */
namespace EvvaVik
{
  /// <summary>
  /// Wrapper structure of direct access to TGIS_LayerTIFF class.
  /// See: <link TGIS_LayerTIFF, online help>TGIS_LayerTIFF</link> for more details.
  /// </summary>
  [global::System.Runtime.InteropServices.ComImport, global::System.Runtime.InteropServices.Guid("3DAA3EEB-E70F-40D6-BF08-2B152FBAFDA1"), global::System.Runtime.InteropServices.TypeLibType(global::System.Runtime.InteropServices.TypeLibTypeFlags.FDual | global::System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
  public interface IXGIS_LayerTIFF : IXBaseObject
  {
    /// <summary>
    /// The property and its getter both carry DispId 100000301, far outside the 290–415 range the
    /// layer members use. Late-bound callers must use this id as declared rather than infer it from
    /// its neighbours. There is no setter, so the value can only be read through this interface.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(100000301)]
    int DelphiObj
    {
      // TypeLibFunc value 64 is the FHidden flag, so type-library browsers and IntelliSense built
      // from the type library hide this getter. The runtime still dispatches calls to it like any
      // other member. The value is a plain 32-bit int.
      [global::System.Runtime.InteropServices.TypeLibFunc(64), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(100000301)]
      get;
    }

    /// <summary>
    /// Also hidden through flag 64. Both arguments are marked In only, so nothing is written back
    /// to the caller's variables. The bool uses the runtime's default Boolean marshaling for COM
    /// interfaces, because no MarshalAs overrides it.
    /// </summary>
    [global::System.Runtime.InteropServices.TypeLibFunc(64), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(100000302)]
    void AttachDelphiObj([global::System.Runtime.InteropServices.In] int _obj, [global::System.Runtime.InteropServices.In] bool _own);

    /// <summary>
    /// Getter and setter share DispId 301. IDispatch callers choose between them by invoke kind,
    /// property get or property put. Early-bound callers use two separate vtable slots that follow
    /// declaration order.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(301)]
    string Path
    {
      // MarshalAs BStr on the return value makes the runtime copy the COM BSTR into a managed
      // string and release the native buffer.
      [global::System.Runtime.InteropServices.DispId(301), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
      get;
      // The setter has no explicit MarshalAs, but string parameters on COM interface members
      // default to BSTR. Reading and writing the path therefore use the same string type.
      [global::System.Runtime.InteropServices.DispId(301), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    /// <summary>
    /// Same get/put pairing and BSTR conversion as Path, under its own DispId 302, so the two
    /// strings never collide in late-bound calls.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(302)]
    string Name
    {
      [global::System.Runtime.InteropServices.DispId(302), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
      get;
      [global::System.Runtime.InteropServices.DispId(302), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    /// <summary>
    /// A plain bool flag with both accessors. Nothing in this interface ties it to SaveAll,
    /// WriteConfig or any other member, so any effect it has is decided by the COM object.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(303)]
    bool StoreParamsInProject
    {
      [global::System.Runtime.InteropServices.DispId(303), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
      [global::System.Runtime.InteropServices.DispId(303), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    /// <summary>
    /// An int that this interface only carries. It is unrelated to TagReference further down, which
    /// holds an object reference under DispId 362.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(304)]
    int Tag
    {
      [global::System.Runtime.InteropServices.DispId(304), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
      [global::System.Runtime.InteropServices.DispId(304), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    /// <summary>
    /// Paint, PaintLabel and PaintChart return nothing, while Draw, DrawLabel and DrawChart return
    /// a bool. A caller that needs an outcome from a drawing step has to use the Draw variants.
    /// Without PreserveSig, a failing HRESULT from any of them surfaces as an exception rather than
    /// as a false result.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(305), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Paint();

    /// <summary>
    /// The bool return is the only outcome this call reports. It is separate from the exception
    /// raised on a failing HRESULT, so callers may need to handle both.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(306), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool Draw();

    /// <summary>
    /// No arguments and no result, so any editing points it draws depend entirely on state already
    /// held by the COM object.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(307), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void DrawEditingPoints();

    [global::System.Runtime.InteropServices.DispId(308), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void PaintLabel();

    [global::System.Runtime.InteropServices.DispId(309), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void PaintChart();

    [global::System.Runtime.InteropServices.DispId(310), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool DrawLabel();

    [global::System.Runtime.InteropServices.DispId(311), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool DrawChart();

    /// <summary>
    /// Takes and returns nothing. Any state it discards lives on the COM side, and the call exposes
    /// no way to undo it.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(312), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void RevertAll();

    /// <summary>
    /// Read-only view of state that Lock and Unlock change further down. With no setter here,
    /// locking can only change through those two methods.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(313)]
    bool IsLocked
    {
      [global::System.Runtime.InteropServices.DispId(313), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
    }

    /// <summary>
    /// A DateTime crosses COM as the OLE Automation DATE type, a double that counts days. Its
    /// precision and range therefore follow that type rather than DateTime's tick resolution.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(314)]
    global::System.DateTime Age
    {
      [global::System.Runtime.InteropServices.DispId(314), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
    }

    /// <summary>
    /// XGIS_LayerSubType has no MarshalAs and crosses as its underlying integer. A value that the
    /// managed enum does not declare can still arrive, so a switch over it needs a default branch.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(315)]
    XGIS_LayerSubType SubType
    {
      [global::System.Runtime.InteropServices.DispId(315), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
    }

    /// <summary>
    /// MarshalAs Interface means the getter hands back a reference to a COM object, not a copied
    /// value. To change the layer's extent, pass an object to the setter rather than relying on
    /// edits to a previously returned reference.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(318)]
    XGIS_Extent Extent
    {
      [global::System.Runtime.InteropServices.DispId(318), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
      get;
      [global::System.Runtime.InteropServices.DispId(318), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    /// <summary>
    /// Same interface-pointer marshaling as Extent, under the separate DispId 319. Reading one of
    /// the two extents says nothing about the other.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(319)]
    XGIS_Extent ProjectedExtent
    {
      [global::System.Runtime.InteropServices.DispId(319), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
      get;
      [global::System.Runtime.InteropServices.DispId(319), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    /// <summary>
    /// Read-only, and returned as an interface pointer. VerticalUnits, under DispId 363, uses the
    /// same pattern and is also read-only.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(320)]
    XGIS_Units Units
    {
      [global::System.Runtime.InteropServices.DispId(320), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
      get;
    }

    /// <summary>
    /// Readable and writable bool under DispId 321. Like every setter here, a failing HRESULT from
    /// the COM side surfaces as an exception.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(321)]
    bool Active
    {
      [global::System.Runtime.InteropServices.DispId(321), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
      [global::System.Runtime.InteropServices.DispId(321), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    /// <summary>
    /// Another read/write bool. No member in this interface reads it back or depends on it.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(322)]
    bool Collapsed
    {
      [global::System.Runtime.InteropServices.DispId(322), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
      [global::System.Runtime.InteropServices.DispId(322), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    /// <summary>
    /// Read-only: the interface offers no setter, so this mode can only be observed, not chosen,
    /// from managed code.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(323)]
    bool DirectMode
    {
      [global::System.Runtime.InteropServices.DispId(323), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
    }

    /// <summary>
    /// ZOrder is read and written here, and Move takes a step count. ZOrderEx and MoveEx further
    /// down form a second pair under DispIds 365 and 366. Late-bound callers reach the two pairs
    /// through different ids.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(324)]
    int ZOrder
    {
      [global::System.Runtime.InteropServices.DispId(324), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
      [global::System.Runtime.InteropServices.DispId(324), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    /// <summary>
    /// Plain read/write bool flag. UseConfig and ConfigName follow under consecutive DispIds 326
    /// and 327.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(325)]
    bool UseFileParams
    {
      [global::System.Runtime.InteropServices.DispId(325), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
      [global::System.Runtime.InteropServices.DispId(325), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    [global::System.Runtime.InteropServices.DispId(326)]
    bool UseConfig
    {
      [global::System.Runtime.InteropServices.DispId(326), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
      [global::System.Runtime.InteropServices.DispId(326), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    /// <summary>
    /// A BSTR string with both accessors, marshaled the same way as Path and Name.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(327)]
    string ConfigName
    {
      [global::System.Runtime.InteropServices.DispId(327), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
      get;
      [global::System.Runtime.InteropServices.DispId(327), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    /// <summary>
    /// IncrementalPaint and CachedPaint are independent bool properties, DispIds 328 and 329. The
    /// interface does not prevent both being set at once.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(328)]
    bool IncrementalPaint
    {
      [global::System.Runtime.InteropServices.DispId(328), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
      [global::System.Runtime.InteropServices.DispId(328), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    [global::System.Runtime.InteropServices.DispId(329)]
    bool CachedPaint
    {
      [global::System.Runtime.InteropServices.DispId(329), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
      [global::System.Runtime.InteropServices.DispId(329), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    /// <summary>
    /// The enum crosses as its underlying integer, as SubType does. The Alive and Dormant methods
    /// further down take no arguments, so they neither read nor change this value through their
    /// signatures.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(330)]
    XGIS_LayerDormantMode DormantMode
    {
      [global::System.Runtime.InteropServices.DispId(330), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
      [global::System.Runtime.InteropServices.DispId(330), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    /// <summary>
    /// CodePage and OutCodePage are writable ints, while CharSet under DispId 333 is read-only.
    /// None of them is validated here; any int value is passed through to the COM object unchanged.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(331)]
    int CodePage
    {
      [global::System.Runtime.InteropServices.DispId(331), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
      [global::System.Runtime.InteropServices.DispId(331), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    [global::System.Runtime.InteropServices.DispId(332)]
    int OutCodePage
    {
      [global::System.Runtime.InteropServices.DispId(332), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
      [global::System.Runtime.InteropServices.DispId(332), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    [global::System.Runtime.InteropServices.DispId(333)]
    int CharSet
    {
      [global::System.Runtime.InteropServices.DispId(333), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
    }

    /// <summary>
    /// _step is an int passed by value and marked In, so the call reports nothing back to the
    /// caller. A negative value is passed through as is.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(334), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Move([global::System.Runtime.InteropServices.In] int _step);

    /// <summary>
    /// ReadConfig, RereadConfig and WriteConfig each take no arguments and return nothing. Any
    /// configuration they use comes from state already set on the object, such as through the
    /// UseConfig and ConfigName properties above.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(335), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void ReadConfig();

    [global::System.Runtime.InteropServices.DispId(336), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void RereadConfig();

    [global::System.Runtime.InteropServices.DispId(337), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void WriteConfig();

    /// <summary>
    /// SaveAll and SaveData return nothing, while MustSave returns a bool. That bool is the only
    /// value in this group a caller can test.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(338), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void SaveAll();

    [global::System.Runtime.InteropServices.DispId(339), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void SaveData();

    [global::System.Runtime.InteropServices.DispId(340), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool MustSave();

    /// <summary>
    /// RecalcExtent and RecalcProjectedExtent take no arguments and return nothing. Reading Extent
    /// or ProjectedExtent afterwards is the only way through this interface to see their results.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(341), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void RecalcExtent();

    [global::System.Runtime.InteropServices.DispId(342), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void RecalcProjectedExtent();

    /// <summary>
    /// Lock and Unlock take no arguments, so nothing here counts or pairs the calls. IsLocked above
    /// is the only read-back of the resulting state.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(343), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Lock();

    [global::System.Runtime.InteropServices.DispId(344), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Unlock();

    /// <summary>
    /// Takes and returns an XGIS_Point as an interface pointer. The argument carries only In, so
    /// the projected point reaches the caller as the returned object, not through the argument
    /// variable.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(345), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
    XGIS_Point Project([global::System.Runtime.InteropServices.In, global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg);

    /// <summary>
    /// The 3D counterpart of Project, with the same In-only argument and a returned interface
    /// pointer, but using XGIS_Point3D.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(346), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
    XGIS_Point3D Project3D([global::System.Runtime.InteropServices.In, global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point3D _ptg);

    /// <summary>
    /// Unproject and Unproject3D mirror Project and Project3D with their own DispIds 347 and 348,
    /// and use the same argument and return marshaling.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(347), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
    XGIS_Point Unproject([global::System.Runtime.InteropServices.In, global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg);

    [global::System.Runtime.InteropServices.DispId(348), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
    XGIS_Point3D Unproject3D([global::System.Runtime.InteropServices.In, global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point3D _ptg);

    /// <summary>
    /// Alive and Dormant take no arguments and return nothing, so the interface reports no outcome
    /// apart from an exception on a failing HRESULT.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(349), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Alive();

    [global::System.Runtime.InteropServices.DispId(350), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Dormant();

    /// <summary>
    /// A BSTR string, readable and writable, under DispId 354. It is separate from Name at 302.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(354)]
    string Caption
    {
      [global::System.Runtime.InteropServices.DispId(354), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
      get;
      [global::System.Runtime.InteropServices.DispId(354), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    /// <summary>
    /// Transparency and Addition are plain ints with no range declared here. Values outside
    /// whatever range the COM object accepts are passed through unchanged.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(355)]
    int Transparency
    {
      [global::System.Runtime.InteropServices.DispId(355), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
      [global::System.Runtime.InteropServices.DispId(355), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    [global::System.Runtime.InteropServices.DispId(356)]
    int Addition
    {
      [global::System.Runtime.InteropServices.DispId(356), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
      [global::System.Runtime.InteropServices.DispId(356), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    /// <summary>
    /// Takes no arguments and returns nothing. IsOpened under DispId 361 is the read-only property
    /// through which a caller can check the object's state afterwards.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(357), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void Open();

    /// <summary>
    /// A BSTR string with both accessors. FileInfo under DispId 359 is read-only, so it cannot be
    /// written through this interface.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(358)]
    string Comments
    {
      [global::System.Runtime.InteropServices.DispId(358), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
      get;
      [global::System.Runtime.InteropServices.DispId(358), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    [global::System.Runtime.InteropServices.DispId(359)]
    string FileInfo
    {
      [global::System.Runtime.InteropServices.DispId(359), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
      get;
    }

    [global::System.Runtime.InteropServices.DispId(360)]
    bool HideFromLegend
    {
      [global::System.Runtime.InteropServices.DispId(360), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
      [global::System.Runtime.InteropServices.DispId(360), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    [global::System.Runtime.InteropServices.DispId(361)]
    bool IsOpened
    {
      [global::System.Runtime.InteropServices.DispId(361), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
    }

    /// <summary>
    /// Marshaled as a raw IUnknown in both directions, so any COM-visible object can be stored,
    /// including a managed object exposed through a COM callable wrapper. Reading it returns a
    /// plain object that the caller must cast to the expected type.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(362)]
    object TagReference
    {
      [global::System.Runtime.InteropServices.DispId(362), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.IUnknown)]
      get;
      // The param: target puts In and IUnknown marshaling on the setter's implicit value
      // parameter, because an accessor has no named parameter to decorate.
      [global::System.Runtime.InteropServices.DispId(362), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][param: global::System.Runtime.InteropServices.In, global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.IUnknown)]
      set;
    }

    [global::System.Runtime.InteropServices.DispId(363)]
    XGIS_Units VerticalUnits
    {
      [global::System.Runtime.InteropServices.DispId(363), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
      get;
    }

    /// <summary>
    /// Read/write bool under DispId 364. No member here reads it.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(364)]
    bool LabelsOnTop
    {
      [global::System.Runtime.InteropServices.DispId(364), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
      [global::System.Runtime.InteropServices.DispId(364), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    /// <summary>
    /// Under DispId 365, separate from ZOrder at 324. Writing one through this interface does not
    /// name or touch the other's id.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(365)]
    int ZOrderEx
    {
      [global::System.Runtime.InteropServices.DispId(365), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
      [global::System.Runtime.InteropServices.DispId(365), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    /// <summary>
    /// Like Move, _step is an In-only int passed by value, so no result comes back through it.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(366), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void MoveEx([global::System.Runtime.InteropServices.In] int _step);

    /// <summary>
    /// BitWidth, BitHeight, CellWidth and CellHeight are all read-only ints. The interface declares
    /// no relation between the Bit pair and the Cell pair.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(401)]
    int BitWidth
    {
      [global::System.Runtime.InteropServices.DispId(401), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
    }

    [global::System.Runtime.InteropServices.DispId(402)]
    int BitHeight
    {
      [global::System.Runtime.InteropServices.DispId(402), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
    }

    [global::System.Runtime.InteropServices.DispId(403)]
    int CellWidth
    {
      [global::System.Runtime.InteropServices.DispId(403), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
    }

    [global::System.Runtime.InteropServices.DispId(404)]
    int CellHeight
    {
      [global::System.Runtime.InteropServices.DispId(404), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
    }

    /// <summary>
    /// PagesCount is read-only, while CurrentPage is writable. Nothing in this interface checks
    /// that a written page number lies within PagesCount, so out-of-range values are passed to the
    /// COM object as given.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(405)]
    int PagesCount
    {
      [global::System.Runtime.InteropServices.DispId(405), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
    }

    [global::System.Runtime.InteropServices.DispId(406)]
    int CurrentPage
    {
      [global::System.Runtime.InteropServices.DispId(406), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
      [global::System.Runtime.InteropServices.DispId(406), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    /// <summary>
    /// _ptg is In only. _rgbMapped is In/Out by reference, so the callee may store a different
    /// XRGBTriple object in the caller's variable. _nativesVals is an object marshaled as a VARIANT
    /// by reference, so after the call it can hold any VARIANT type and the caller must check its
    /// runtime type before casting. _transparency is a ref bool whose new value is copied back. The
    /// bool return is reported separately from these outputs.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(407), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool Locate([global::System.Runtime.InteropServices.In, global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg, [global::System.Runtime.InteropServices.In, global::System.Runtime.InteropServices.Out, global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] ref XRGBTriple _rgbMapped, [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _nativesVals, ref bool _transparency);

    /// <summary>
    /// A BSTR path property with both accessors, separate from Path at DispId 301.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(408)]
    string PathTab
    {
      [global::System.Runtime.InteropServices.DispId(408), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
      get;
      [global::System.Runtime.InteropServices.DispId(408), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    /// <summary>
    /// MinHeight and MaxHeight are independent doubles. Nothing here enforces MinHeight ≤
    /// MaxHeight, so setting them in either order is accepted by this interface.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(409)]
    double MinHeight
    {
      [global::System.Runtime.InteropServices.DispId(409), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
      [global::System.Runtime.InteropServices.DispId(409), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    [global::System.Runtime.InteropServices.DispId(410)]
    double MaxHeight
    {
      [global::System.Runtime.InteropServices.DispId(410), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
      [global::System.Runtime.InteropServices.DispId(410), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    /// <summary>
    /// Writable, unlike IsNativeGridImage under DispId 292, which is read-only. Setting this flag
    /// cannot change what that property reports through this interface.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(411)]
    bool IsGridImage
    {
      [global::System.Runtime.InteropServices.DispId(411), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
      [global::System.Runtime.InteropServices.DispId(411), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    /// <summary>
    /// Both value arguments are VARIANTs passed by reference, so anything the callee writes into
    /// them is copied back to the caller's variables. _zoom is Optional with DefaultParameterValue
    /// 0.0, so CountPixels(ref a, ref b, ext) in C# sends 0.0 for it. The result is a double, not
    /// an integer count.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(412), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    double CountPixels([global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _ntvsValsStart, [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _ntvsValsStop, [global::System.Runtime.InteropServices.In, global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [global::System.Runtime.InteropServices.Optional, global::System.Runtime.InteropServices.DefaultParameterValue(0.0), global::System.Runtime.InteropServices.In] double _zoom);

    /// <summary>
    /// _grid has no ref or Out flag, so the caller's variable still refers to the same
    /// XGIS_GridArray object after the call. Any result other than the bool can only reach the
    /// caller through the state of that object.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(413), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool GetGrid([global::System.Runtime.InteropServices.In, global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [global::System.Runtime.InteropServices.In, global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_GridArray _grid);

    /// <summary>
    /// Unlike GetGrid, the picture is passed by reference with In and Out, so the callee may store
    /// a different StdPicture object in the caller's variable. Read the variable again after the
    /// call rather than keeping an earlier copy of the reference.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(414), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    bool GetBitmap([global::System.Runtime.InteropServices.In, global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [global::System.Runtime.InteropServices.In, global::System.Runtime.InteropServices.Out, global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] ref stdole.StdPicture _bmp);

    /// <summary>
    /// _width and _height are Optional with default 0, so ImportLayer(src, ext) in C# sends 0 and
    /// 0. The source layer is the IXGIS_LayerPixel interface, not IXGIS_LayerTIFF, so any object
    /// exposing that interface can be passed.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(415), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void ImportLayer([global::System.Runtime.InteropServices.In, global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerPixel _layer, [global::System.Runtime.InteropServices.In, global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [global::System.Runtime.InteropServices.Optional, global::System.Runtime.InteropServices.DefaultParameterValue(0), global::System.Runtime.InteropServices.In] int _width, [global::System.Runtime.InteropServices.Optional, global::System.Runtime.InteropServices.DefaultParameterValue(0), global::System.Runtime.InteropServices.In] int _height);

    /// <summary>
    /// DispIds 290 to 297 are declared after 415. Early-bound calls use vtable slots in declaration
    /// order, not DispId order, so these members must stay where they are. Inserting, removing or
    /// reordering any member in this interface shifts every slot after it and breaks calls into the
    /// COM object.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(290)]
    int BandsCount
    {
      [global::System.Runtime.InteropServices.DispId(290), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
    }

    /// <summary>
    /// Single precision: a double such as 0.1 is rounded when stored, and reading it back as a
    /// double gives about 0.100000001490116. Comparing that with the original 0.1 fails, so compare
    /// cell values against this as float.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(291)]
    float NoDataValue
    {
      [global::System.Runtime.InteropServices.DispId(291), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
      [global::System.Runtime.InteropServices.DispId(291), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    [global::System.Runtime.InteropServices.DispId(292)]
    bool IsNativeGridImage
    {
      [global::System.Runtime.InteropServices.DispId(292), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
    }

    /// <summary>
    /// GridBand, RedBand, GreenBand and BlueBand are writable ints. Nothing here checks them
    /// against BandsCount, so a band index outside that count is passed through to the COM object
    /// unchanged.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(293)]
    int GridBand
    {
      [global::System.Runtime.InteropServices.DispId(293), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
      [global::System.Runtime.InteropServices.DispId(293), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    [global::System.Runtime.InteropServices.DispId(294)]
    int RedBand
    {
      [global::System.Runtime.InteropServices.DispId(294), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
      [global::System.Runtime.InteropServices.DispId(294), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    [global::System.Runtime.InteropServices.DispId(295)]
    int GreenBand
    {
      [global::System.Runtime.InteropServices.DispId(295), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
      [global::System.Runtime.InteropServices.DispId(295), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    [global::System.Runtime.InteropServices.DispId(296)]
    int BlueBand
    {
      [global::System.Runtime.InteropServices.DispId(296), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      get;
      [global::System.Runtime.InteropServices.DispId(296), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
      set;
    }

    /// <summary>
    /// Mirrors ImportLayer's signature, with the same In-only arguments and 0 defaults for _width
    /// and _height, under DispId 297. It is the last vtable slot, so a new member belongs after it.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(297), global::System.Runtime.InteropServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void ExportLayer([global::System.Runtime.InteropServices.In, global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerPixel _layer, [global::System.Runtime.InteropServices.In, global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [global::System.Runtime.InteropServices.Optional, global::System.Runtime.InteropServices.DefaultParameterValue(0), global::System.Runtime.InteropServices.In] int _width, [global::System.Runtime.InteropServices.Optional, global::System.Runtime.InteropServices.DefaultParameterValue(0), global::System.Runtime.InteropServices.In] int _height);
  }
}
