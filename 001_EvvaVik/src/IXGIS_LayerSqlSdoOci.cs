/*
 * Declares, for managed callers, the dual COM interface of a layer object that lives in an
 * unmanaged server: no member has a managed body, and the runtime forwards each call through the
 * object's vtable, or through IDispatch when the object is reached late-bound. A caller gets the
 * interface by casting a COM wrapper, which queries the object for the IID in the Guid attribute,
 * and then calls members directly. Strings cross as BSTR, booleans as VARIANT_BOOL, DateTime as an
 * OLE DATE, interface-typed values as COM interface pointers and object values as VARIANT or
 * IUnknown, as each member marks. All state that the calls read or change is held by the COM
 * object, and because no member is marked PreserveSig, a failing HRESULT from any call surfaces as
 * a managed exception rather than as a return code.
 */
namespace EvvaVik {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// The IID that a cast from a COM wrapper asks for through QueryInterface. If the object does
    /// not support it, the cast throws InvalidCastException, and a different value here would be
    /// refused by any object that does not expose that IID.
    /// </summary>
    [Guid("9DE491E4-F6E5-4560-AC15-21C1DD1A84DB")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    [ComImport()]
    public interface IXGIS_LayerSqlSdoOci : IXBaseObject {
        /// <summary>
        /// The TypeLibFunc value is raw flag bits cast to short and is metadata for type-library
        /// tools only; it does not change how the call is marshalled. DispId 100000301 lies apart
        /// from the 301 to 512 range used by the members below.
        /// </summary>
        [DispId(100000301)]
        int DelphiObj {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(100000301)]
            [TypeLibFunc(((short)(64)))]
            get;
        }
        
        /// <summary>
        /// _own crosses as VARIANT_BOOL, the default for bool in COM interop: true becomes -1 and
        /// false becomes 0. _obj is passed by value as a 32-bit integer, and this declaration does
        /// not describe how the server reads either argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(100000302)]
        [TypeLibFunc(((short)(64)))]
        void AttachDelphiObj([In()] int _obj, [In()] bool _own);
        
        /// <summary>
        /// Getter and setter share DispId 301. Under IDispatch they are told apart by the invoke
        /// kind (property get or property put), while on the vtable each accessor has its own slot,
        /// so this one property fills two consecutive slots.
        /// </summary>
        [DispId(301)]
        string Path {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(301)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            // A null string is marshalled as a NULL BSTR, so the server receives a null pointer
            // rather than a zero-length string. The same holds for every BStr setter and string
            // argument in this interface.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(301)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(302)]
        string Name {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(302)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(302)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// Values read back pass through VARIANT_BOOL: zero becomes false and any nonzero value
        /// becomes true, so a server that returns 1 instead of -1 is still read as true.
        /// </summary>
        [DispId(303)]
        bool StoreParamsInProject {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(303)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(303)]
            [param: In()]
            set;
        }

        /// <summary>
        /// Tag holds a plain 32-bit integer. TagReference at DispId 362 is the member that can
        /// carry an object.
        /// </summary>
        [DispId(304)]
        int Tag {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(304)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(304)]
            [param: In()]
            set;
        }

        /// <summary>
        /// Paint and Draw, like PaintLabel/DrawLabel and PaintChart/DrawChart below, form pairs
        /// that differ only in return type. The Paint forms report nothing, and the Draw forms hand
        /// back a VARIANT_BOOL converted to bool whose meaning is decided by the server.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(305)]
        void Paint();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(306)]
        bool Draw();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(307)]
        void DrawEditingPoints();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(308)]
        void PaintLabel();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(309)]
        void PaintChart();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(310)]
        bool DrawLabel();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(311)]
        bool DrawChart();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(312)]
        void RevertAll();

        /// <summary>
        /// IsLocked is read-only here, so assigning it does not compile. Lock and Unlock are
        /// separate methods further down, and this declaration does not tie their effect to this
        /// value.
        /// </summary>
        [DispId(313)]
        bool IsLocked {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(313)]
            get;
        }

        /// <summary>
        /// DateTime is marshalled as an OLE DATE: a double counting days from the OLE epoch, with
        /// the time of day in the fraction. For example, 1.25 is one day and six hours after that
        /// epoch. Because the value passes through a double and the conversion rounds to
        /// milliseconds, finer detail is lost.
        /// </summary>
        [DispId(314)]
        DateTime Age {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(314)]
            get;
        }

        /// <summary>
        /// Enum values cross as their underlying integer. A number from the server that matches no
        /// named member of XGIS_LayerSubType still arrives, so callers that switch on it need a
        /// default branch.
        /// </summary>
        [DispId(315)]
        XGIS_LayerSubType SubType {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(315)]
            get;
        }

        /// <summary>
        /// XGIS_Extent crosses as a COM interface pointer in both directions. Assigning null passes
        /// a NULL pointer to the server.
        /// </summary>
        [DispId(318)]
        XGIS_Extent Extent {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(318)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(318)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        /// <summary>
        /// ProjectedExtent uses the same marshalling as Extent under its own DispId.
        /// RecalcProjectedExtent and RecalcExtent further down are separate calls, and neither is
        /// invoked by these accessors.
        /// </summary>
        [DispId(319)]
        XGIS_Extent ProjectedExtent {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(319)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(319)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        /// <summary>
        /// Units and VerticalUnits have getters only. The returned interface is held in a runtime
        /// callable wrapper, which keeps a reference on the server object until it is released or
        /// collected.
        /// </summary>
        [DispId(320)]
        XGIS_Units Units {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(320)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Active, Collapsed and the other plain bool properties all cross as VARIANT_BOOL in both
        /// directions, so setting true sends -1.
        /// </summary>
        [DispId(321)]
        bool Active {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(321)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(321)]
            [param: In()]
            set;
        }

        [DispId(322)]
        bool Collapsed {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(322)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(322)]
            [param: In()]
            set;
        }

        /// <summary>
        /// DirectMode has a getter only, unlike most of the bool properties around it.
        /// </summary>
        [DispId(323)]
        bool DirectMode {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(323)]
            get;
        }

        [DispId(324)]
        int ZOrder {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(324)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(324)]
            [param: In()]
            set;
        }

        [DispId(325)]
        bool UseFileParams {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(325)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(325)]
            [param: In()]
            set;
        }

        [DispId(326)]
        bool UseConfig {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(326)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(326)]
            [param: In()]
            set;
        }

        [DispId(327)]
        string ConfigName {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(327)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(327)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(328)]
        bool IncrementalPaint {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(328)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(328)]
            [param: In()]
            set;
        }

        [DispId(329)]
        bool CachedPaint {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(329)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(329)]
            [param: In()]
            set;
        }

        /// <summary>
        /// DormantMode is a settable enum that travels as its underlying integer, so a value cast
        /// from a number with no named member is sent unchecked.
        /// </summary>
        [DispId(330)]
        XGIS_LayerDormantMode DormantMode {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(330)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(330)]
            [param: In()]
            set;
        }

        /// <summary>
        /// CodePage and OutCodePage are bare 32-bit integers here. The managed side checks no range
        /// before the setter forwards the value.
        /// </summary>
        [DispId(331)]
        int CodePage {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(331)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(331)]
            [param: In()]
            set;
        }

        [DispId(332)]
        int OutCodePage {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(332)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(332)]
            [param: In()]
            set;
        }

        /// <summary>
        /// CharSet can only be read, although CodePage and OutCodePage just above can be assigned.
        /// </summary>
        [DispId(333)]
        int CharSet {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(333)]
            get;
        }

        /// <summary>
        /// _step is a signed 32-bit integer forwarded unchanged. MoveEx at DispId 366 has the same
        /// signature.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(334)]
        void Move([In()] int _step);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(335)]
        void ReadConfig();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(336)]
        void RereadConfig();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(337)]
        void WriteConfig();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(338)]
        void SaveAll();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(339)]
        void SaveData();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(340)]
        bool MustSave();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(341)]
        void RecalcExtent();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(342)]
        void RecalcProjectedExtent();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(343)]
        void Lock();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(344)]
        void Unlock();

        /// <summary>
        /// Project and Unproject, and their 3D forms, each take a point interface and return one.
        /// Both directions cross as interface pointers, so a null argument reaches the server as a
        /// NULL pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(345)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point Project([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(346)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D Project3D([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(347)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point Unproject([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(348)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D Unproject3D([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);

        /// <summary>
        /// Alive and Dormant take no arguments and return nothing, so any effect they have shows
        /// only through later reads such as DormantMode or IsOpened.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(349)]
        void Alive();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(350)]
        void Dormant();

        [DispId(354)]
        string Caption {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(354)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(354)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// Transparency and Addition are plain 32-bit integers, with no range enforced on the
        /// managed side.
        /// </summary>
        [DispId(355)]
        int Transparency {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(355)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(355)]
            [param: In()]
            set;
        }

        [DispId(356)]
        int Addition {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(356)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(356)]
            [param: In()]
            set;
        }

        /// <summary>
        /// Open takes no arguments. IsOpened at DispId 361 is read-only, so whether a layer is open
        /// can only be observed, not set, through this interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(357)]
        void Open();

        [DispId(358)]
        string Comments {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(358)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(358)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(359)]
        string FileInfo {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(359)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(360)]
        bool HideFromLegend {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(360)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(360)]
            [param: In()]
            set;
        }

        [DispId(361)]
        bool IsOpened {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(361)]
            get;
        }

        /// <summary>
        /// TagReference is marshalled as a raw IUnknown, so any COM-visible object can be stored. A
        /// managed object gets a COM callable wrapper on the way in, and if the server later
        /// returns that same pointer, the runtime unwraps it back to the same managed instance.
        /// </summary>
        [DispId(362)]
        object TagReference {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(362)]
            [return: MarshalAs(UnmanagedType.IUnknown)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(362)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.IUnknown)]
            set;
        }

        [DispId(363)]
        XGIS_Units VerticalUnits {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(363)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(364)]
        bool LabelsOnTop {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(364)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(364)]
            [param: In()]
            set;
        }

        [DispId(365)]
        int ZOrderEx {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(365)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(365)]
            [param: In()]
            set;
        }

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(366)]
        void MoveEx([In()] int _step);

        /// <summary>
        /// Scope is a settable string passed as a BSTR. PathRTree just below can only be read.
        /// </summary>
        [DispId(401)]
        string Scope {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(401)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(401)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(402)]
        string PathRTree {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(402)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// Items and Fields can only be read. Each returns an XList interface pointer wrapped for
        /// managed use.
        /// </summary>
        [DispId(403)]
        XList Items {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(403)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(404)]
        XList Fields {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(404)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// UseRTree is a settable bool crossing as VARIANT_BOOL.
        /// </summary>
        [DispId(405)]
        bool UseRTree {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(405)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(405)]
            [param: In()]
            set;
        }

        /// <summary>
        /// ComAliasName records that this member's type came from the type-library alias
        /// XGIS_ShapeSet. It is metadata only and does not change marshalling.
        /// </summary>
        [DispId(406)]
        [ComAliasName("EvvaVik.XGIS_ShapeSet")]
        XGIS_ShapeSet SupportedShapes {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(406)]
            [return: ComAliasName("EvvaVik.XGIS_ShapeSet")]
            get;
        }

        /// <summary>
        /// DefaultShapeType travels as the integer value of XGIS_ShapeType, the same enum taken by
        /// Build, ImportLayer and CreateShape.
        /// </summary>
        [DispId(407)]
        XGIS_ShapeType DefaultShapeType {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(407)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(407)]
            [param: In()]
            set;
        }

        /// <summary>
        /// ADODB.Recordset comes from the ADO interop library, so that assembly must be referenced
        /// for this interface to compile. Setting the property hands the server the recordset's
        /// interface pointer, and null sends a NULL pointer.
        /// </summary>
        [DispId(408)]
        ADODB.Recordset JoinADO {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(408)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(408)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        [DispId(409)]
        string JoinPrimary {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(409)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(409)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(410)]
        string JoinForeign {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(410)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(410)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// JoinCodePage is an int like CodePage, sent without a managed range check.
        /// </summary>
        [DispId(411)]
        int JoinCodePage {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(411)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(411)]
            [param: In()]
            set;
        }

        /// <summary>
        /// All three arguments are inputs only: the path as a BSTR, the extent as an interface
        /// pointer and the shape type as its integer value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(412)]
        void Build([In()] [MarshalAs(UnmanagedType.BStr)] string _path, [In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In()] XGIS_ShapeType _type);

        /// <summary>
        /// ImportStructure and ImportLayer take the source as IXGIS_LayerVector rather than as this
        /// interface. ExportLayer at DispId 452 has the same parameter list as ImportLayer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(413)]
        void ImportStructure([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(414)]
        void ImportLayer([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer, [In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In()] XGIS_ShapeType _type, [In()] [MarshalAs(UnmanagedType.BStr)] string _scope, [In()] bool _truncated);

        /// <summary>
        /// _copyfield is a C# optional parameter, so its default of false is compiled into each
        /// calling site. Changing it here affects only callers rebuilt afterwards, and late-bound
        /// callers that omit the argument do not get it from this declaration.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(415)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape AddShape([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In()] bool _copyfield = false);

        /// <summary>
        /// CreateShape takes only the shape type, while AddShape above takes an existing shape
        /// interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(416)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape CreateShape([In()] XGIS_ShapeType _type);

        /// <summary>
        /// MoveFirst takes the same five arguments as FindFirst but returns nothing. MoveNext, Eof
        /// and Shape take no arguments, so any cursor they work on is state held in the COM object,
        /// and nothing in this declaration enforces the order in which they are called.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(417)]
        void MoveFirst([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In()] [MarshalAs(UnmanagedType.BStr)] string _de9im, [In()] bool _skipDeleted);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(418)]
        void MoveNext();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(419)]
        bool Eof();

        /// <summary>
        /// FindFirst and FindNext return shape interfaces. A NULL pointer from the server arrives
        /// as null, so callers should test the result before using it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(420)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape FindFirst([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In()] [MarshalAs(UnmanagedType.BStr)] string _de9im, [In()] bool _skipDeleted);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(421)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape FindNext();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(422)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Shape();

        /// <summary>
        /// GetShape takes a 32-bit uid, the same int type returned by GetLastUid and GetNewUid
        /// below.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(423)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape GetShape([In()] int _uid);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(424)]
        int GetLastUid();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(425)]
        int GetNewUid();

        /// <summary>
        /// The result is a VARIANT converted to object. VT_EMPTY gives null, VT_NULL gives
        /// DBNull.Value, and typed values arrive boxed (for example VT_I4 as int and VT_R8 as
        /// double), so callers must test the runtime type before unboxing. GetFieldEx returns its
        /// value the same way.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(426)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetField([In()] int _uid, [In()] [MarshalAs(UnmanagedType.BStr)] string _field);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(427)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetFieldEx([In()] int _uid, [In()] [MarshalAs(UnmanagedType.BStr)] string _field);

        /// <summary>
        /// The six scope members mirror Paint/Draw, PaintLabel/DrawLabel and PaintChart/DrawChart,
        /// each adding a query string and a style string passed as BSTRs. As before, the Paint
        /// forms return nothing and the Draw forms return a bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(428)]
        void PaintScope([In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.BStr)] string _style);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(429)]
        bool DrawScope([In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.BStr)] string _style);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(430)]
        void PaintLabelScope([In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.BStr)] string _style);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(431)]
        bool DrawLabelScope([In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.BStr)] string _style);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(432)]
        void PaintChartScope([In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.BStr)] string _style);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(433)]
        bool DrawChartScope([In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.BStr)] string _style);

        /// <summary>
        /// _full is set to true at the calling site when omitted. The two strings must always be
        /// supplied.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(434)]
        void InvalidateScope([In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.BStr)] string _style, [In()] bool _full = true);

        /// <summary>
        /// CentroidScope passes the point argument and receives its result as interface pointers.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(435)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point CentroidScope([In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _centroid);

        /// <summary>
        /// Delete, Revert and Deselect each take a single 32-bit uid. DeselectAll takes none.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(436)]
        void Delete([In()] int _uid);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(437)]
        void Revert([In()] int _uid);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(438)]
        void Deselect([In()] int _uid);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(439)]
        void DeselectAll();

        /// <summary>
        /// _prec is a double passed by value, and _visible is set to true at the calling site when
        /// the C# caller omits it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(440)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Locate([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In()] double _prec, [In()] bool _visible = true);

        /// <summary>
        /// The three ref parameters travel in both directions: C# requires them to be assigned
        /// before the call, their current values go to the server, and whatever the server writes
        /// comes back into the caller's variables. For example, passing dist = 0, part = 0 and proj
        /// = null lets the call fill all three, and _proj, being an interface, comes back as a
        /// wrapper or as null.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(441)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape LocateEx([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In()] double _prec, [In()] int _uid, [In()] [Out()] ref double _dist, [In()] [Out()] ref int _part, [In()] [Out()] [MarshalAs(UnmanagedType.Interface)] ref XGIS_Point _proj, [In()] bool _visible = true);

        /// <summary>
        /// FindField and FindFieldInternal both map a BSTR name to a 32-bit integer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(442)]
        int FindField([In()] [MarshalAs(UnmanagedType.BStr)] string _name);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(443)]
        int FindFieldInternal([In()] [MarshalAs(UnmanagedType.BStr)] string _name);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(444)]
        void AddField([In()] [MarshalAs(UnmanagedType.BStr)] string _name, [In()] XGIS_FieldType _type, [In()] int _width, [In()] int _decimal);

        /// <summary>
        /// AddFieldInternal extends AddField's four arguments with _saved, defaulting to false, and
        /// _binary, defaulting to 0. Both defaults are fixed at the calling site.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(445)]
        void AddFieldInternal([In()] [MarshalAs(UnmanagedType.BStr)] string _name, [In()] XGIS_FieldType _type, [In()] int _width, [In()] int _decimal, [In()] bool _saved = false, [In()] int _binary = 0);

        /// <summary>
        /// RenameField passes the new width and decimal count along with the new name, so callers
        /// must supply them even when only the name changes.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(446)]
        void RenameField([In()] [MarshalAs(UnmanagedType.BStr)] string _name, [In()] [MarshalAs(UnmanagedType.BStr)] string _newname, [In()] int _width, [In()] int _decimal);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(447)]
        void DeleteField([In()] [MarshalAs(UnmanagedType.BStr)] string _name);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(448)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_FieldInfo FieldInfo([In()] int _id);

        /// <summary>
        /// _forced defaults to false at the calling site. _maxwidth is a plain int with no managed
        /// range check.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(449)]
        void PrepareExportFieldNames([In()] int _maxwidth, [In()] bool _forced = false);

        [DispId(451)]
        bool IgnoreShapeParams {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(451)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(451)]
            [param: In()]
            set;
        }

        /// <summary>
        /// ExportLayer takes the same argument types, in the same order, as ImportLayer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(452)]
        void ExportLayer([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer, [In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In()] XGIS_ShapeType _type, [In()] [MarshalAs(UnmanagedType.BStr)] string _scope, [In()] bool _truncated);

        /// <summary>
        /// IndexerName gives the indexer the metadata name SQLParameter (accessors get_SQLParameter
        /// and set_SQLParameter), while C# callers still write layer["name"]. Under IDispatch it is
        /// a property with one argument, sharing DispId 501 for get and put.
        /// </summary>
        [IndexerName("SQLParameter")]
        [DispId(501)]
        string this[[In()] [MarshalAs(UnmanagedType.BStr)] string _name] {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(501)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(501)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// ConnectString, SchemaName and TableName have getters only, so assigning them does not
        /// compile. GeometryColumn and IndexColumn below can be read and written.
        /// </summary>
        [DispId(502)]
        string ConnectString {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(502)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(503)]
        string SchemaName {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(503)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(504)]
        string TableName {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(504)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(505)]
        string GeometryColumn {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(505)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(505)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(506)]
        string IndexColumn {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(506)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(506)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// IgnoreExtent and UseSDOFilter are settable bools crossing as VARIANT_BOOL.
        /// IsSpatialIndex after them can only be read.
        /// </summary>
        [DispId(507)]
        bool IgnoreExtent {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(507)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(507)]
            [param: In()]
            set;
        }

        [DispId(508)]
        bool UseSDOFilter {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(508)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(508)]
            [param: In()]
            set;
        }

        [DispId(509)]
        bool IsSpatialIndex {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(509)]
            get;
        }

        /// <summary>
        /// SRID is a read-only 32-bit integer.
        /// </summary>
        [DispId(510)]
        int SRID {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(510)]
            get;
        }

        [DispId(511)]
        bool IsReadOnly {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(511)]
            get;
        }

        /// <summary>
        /// The SQL text is sent as a BSTR and the result comes back as VARIANT_BOOL. A failure the
        /// server reports by HRESULT, rather than through the bool, is raised as COMException or as
        /// the exception type the runtime maps that HRESULT to.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(512)]
        bool ExecuteSQL([In()] [MarshalAs(UnmanagedType.BStr)] string _sql);
    }
}
