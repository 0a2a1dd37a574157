/*
 * Declares a dual COM interface through which managed code drives an unmanaged layer object; no
 * member has a managed body, and every call is routed by the runtime's COM interop layer to the
 * native object behind the wrapper. The members cover layer settings, drawing, saving, projection,
 * field management, shape creation and shape queries. Parameterless calls such as MoveNext, Eof,
 * Shape and FindNext can only act on state kept inside the native object between calls, so that
 * object is the shared state for the whole interface. Early-bound callers reach members through
 * vtable slots in declaration order, and late-bound callers reach them through the DispId numbers,
 * so both must match the type library.
 */
namespace EvvaVik {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    /// <summary>
    /// ComImport stops the runtime from generating a managed implementation. An object cast to this
    /// interface must be a runtime-callable wrapper over a COM object that answers QueryInterface
    /// for the GUID below; if it does not, the cast throws InvalidCastException at run time even
    /// though it compiles.
    /// </summary>
    [ComImport()]
    [Guid("62E92011-5D64-403F-9451-FC3CE6ED4BDB")]
    [TypeLibType(((short)(4160)))]
    public interface IXGIS_LayerGPX : IXBaseObject {
        
        /// <summary>
        /// TypeLibFunc 64 is the hidden function flag. Object browsers built from the type library
        /// leave this member out, but calls to it still work normally.
        /// </summary>
        [DispId(100000301)]
        [TypeLibFunc(((short)(64)))]
        int DelphiObj {
            // Each accessor is a separate COM method, so the getter repeats the DispId and hidden
            // flag. Only a getter is declared, which means managed code cannot write this value
            // through the property.
            [DispId(100000301)]
            [TypeLibFunc(((short)(64)))]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// Both arguments are passed by value. The bool goes out as a VARIANT_BOOL, the default for
        /// bool parameters on COM interfaces, so the native side sees -1 for true and 0 for false.
        /// </summary>
        [DispId(100000302)]
        [TypeLibFunc(((short)(64)))]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AttachDelphiObj([In()] int _obj, [In()] bool _own);
        
        /// <summary>
        /// String properties are marshaled as BSTR. On get, the interop layer copies the returned
        /// BSTR into a managed string and frees it. On set, it allocates a BSTR for the call and
        /// frees it afterwards. Assigning null passes a null BSTR.
        /// </summary>
        [DispId(301)]
        string Path {
            // The getter and setter share DispId 301. Late-bound callers tell them apart by the
            // property-get and property-put flags, and early-bound callers use two adjacent vtable
            // slots in the order get, then set.
            [DispId(301)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(301)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(302)]
        string Name {
            [DispId(302)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(302)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// Like every bool on this interface, the value crosses as a VARIANT_BOOL in both
        /// directions, and the runtime converts it to and from a managed bool.
        /// </summary>
        [DispId(303)]
        bool StoreParamsInProject {
            [DispId(303)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(303)]
            [param: In()]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// Tag carries a plain 32-bit integer with no conversion. TagReference at DispId 362 is the
        /// member that takes an object reference.
        /// </summary>
        [DispId(304)]
        int Tag {
            [DispId(304)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(304)]
            [param: In()]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// No member here uses PreserveSig. A failing HRESULT from the native object is therefore
        /// turned into a managed exception (COMException or a mapped type) rather than returned as
        /// a value.
        /// </summary>
        [DispId(305)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Paint();
        
        /// <summary>
        /// Draw returns a bool, while Paint returns nothing. Because of the HRESULT mapping, a
        /// native failure surfaces as an exception, not as false, so a false result only reflects
        /// the value the native method reported.
        /// </summary>
        [DispId(306)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool Draw();
        
        [DispId(307)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DrawEditingPoints();
        
        /// <summary>
        /// PaintLabel and PaintChart return nothing, while DrawLabel and DrawChart at 310 and 311
        /// return a bool. This mirrors the Paint and Draw pair above.
        /// </summary>
        [DispId(308)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void PaintLabel();
        
        [DispId(309)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void PaintChart();
        
        [DispId(310)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool DrawLabel();
        
        [DispId(311)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool DrawChart();
        
        /// <summary>
        /// RevertAll takes no arguments. Revert at DispId 437 takes a single uid, which narrows the
        /// call to one item identified by that integer.
        /// </summary>
        [DispId(312)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void RevertAll();
        
        /// <summary>
        /// IsLocked has only a getter. Lock and Unlock at 343 and 344 take no arguments and return
        /// nothing, so this getter is the only member on the interface that reports a locked state.
        /// </summary>
        [DispId(313)]
        bool IsLocked {
            [DispId(313)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// System.DateTime is marshaled as an OLE Automation DATE, a floating-point day count. The
        /// value reaches managed code with no time-zone information, and its DateTimeKind is not
        /// set to Utc or Local by the conversion.
        /// </summary>
        [DispId(314)]
        System.DateTime Age {
            [DispId(314)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// Enum-typed properties such as SubType cross the boundary as their underlying integer. A
        /// native value with no matching named member still arrives as that number cast to the
        /// enum.
        /// </summary>
        [DispId(315)]
        XGIS_LayerSubType SubType {
            [DispId(315)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// Extent and ProjectedExtent pass interface pointers, and assigning null sends a null
        /// pointer to the native setter. Nothing declared here marks the returned extent as a copy
        /// or as shared state, so assign a changed extent back through the setter rather than
        /// relying on mutating the returned object.
        /// </summary>
        [DispId(318)]
        XGIS_Extent Extent {
            [DispId(318)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(318)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(319)]
        XGIS_Extent ProjectedExtent {
            [DispId(319)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(319)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// Units and VerticalUnits at DispId 363 have only getters. The unit objects come back as
        /// interface wrappers and cannot be replaced through this interface.
        /// </summary>
        [DispId(320)]
        XGIS_Units Units {
            [DispId(320)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        [DispId(321)]
        bool Active {
            [DispId(321)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(321)]
            [param: In()]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(322)]
        bool Collapsed {
            [DispId(322)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(322)]
            [param: In()]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// DirectMode is read-only here. Unlike IncrementalPaint and CachedPaint, it cannot be
        /// switched from managed code through this interface.
        /// </summary>
        [DispId(323)]
        bool DirectMode {
            [DispId(323)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// ZOrder and ZOrderEx are separate settable integers with different DispIds, and Move and
        /// MoveEx at 334 and 366 take a signed 32-bit _step. The interface places no range on any
        /// of these values.
        /// </summary>
        [DispId(324)]
        int ZOrder {
            [DispId(324)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(324)]
            [param: In()]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(325)]
        bool UseFileParams {
            [DispId(325)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(325)]
            [param: In()]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(326)]
        bool UseConfig {
            [DispId(326)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(326)]
            [param: In()]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(327)]
        string ConfigName {
            [DispId(327)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(327)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(328)]
        bool IncrementalPaint {
            [DispId(328)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(328)]
            [param: In()]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(329)]
        bool CachedPaint {
            [DispId(329)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(329)]
            [param: In()]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// DormantMode is settable, while Alive and Dormant at 349 and 350 are argument-free calls.
        /// All three reach the native object independently, and no call order between them is
        /// enforced by this declaration.
        /// </summary>
        [DispId(330)]
        XGIS_LayerDormantMode DormantMode {
            [DispId(330)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(330)]
            [param: In()]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// CodePage and OutCodePage are settable 32-bit integers. CharSet at DispId 333 has only a
        /// getter, so it cannot be assigned from managed code here.
        /// </summary>
        [DispId(331)]
        int CodePage {
            [DispId(331)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(331)]
            [param: In()]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(332)]
        int OutCodePage {
            [DispId(332)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(332)]
            [param: In()]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(333)]
        int CharSet {
            [DispId(333)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        [DispId(334)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Move([In()] int _step);
        
        /// <summary>
        /// ReadConfig, RereadConfig and WriteConfig take no arguments. Which configuration they act
        /// on can only come from state already held by the native object, such as the UseConfig and
        /// ConfigName properties set beforehand.
        /// </summary>
        [DispId(335)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ReadConfig();
        
        [DispId(336)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void RereadConfig();
        
        [DispId(337)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void WriteConfig();
        
        [DispId(338)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SaveAll();
        
        [DispId(339)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SaveData();
        
        /// <summary>
        /// MustSave returns a bool with no arguments, while SaveAll and SaveData return nothing. A
        /// failed save therefore shows up only as an exception from the HRESULT mapping.
        /// </summary>
        [DispId(340)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool MustSave();
        
        [DispId(341)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void RecalcExtent();
        
        [DispId(342)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void RecalcProjectedExtent();
        
        [DispId(343)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Lock();
        
        [DispId(344)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Unlock();
        
        /// <summary>
        /// _ptg is an In-only interface pointer, and the result comes back as a separate return
        /// value. The 3D variants take and return XGIS_Point3D, so a 2D point must be converted
        /// before calling them.
        /// </summary>
        [DispId(345)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        XGIS_Point Project([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        
        [DispId(346)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        XGIS_Point3D Project3D([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        
        [DispId(347)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        XGIS_Point Unproject([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        
        [DispId(348)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        XGIS_Point3D Unproject3D([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        
        [DispId(349)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Alive();
        
        [DispId(350)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Dormant();
        
        [DispId(354)]
        string Caption {
            [DispId(354)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(354)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// No range is declared for Transparency or Addition. Any 32-bit value the caller assigns
        /// reaches the native setter unchanged by the wrapper.
        /// </summary>
        [DispId(355)]
        int Transparency {
            [DispId(355)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(355)]
            [param: In()]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(356)]
        int Addition {
            [DispId(356)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(356)]
            [param: In()]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(357)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Open();
        
        [DispId(358)]
        string Comments {
            [DispId(358)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(358)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// FileInfo and PathRTree at DispId 402 are getter-only strings. Each read allocates a new
        /// managed string from the returned BSTR.
        /// </summary>
        [DispId(359)]
        string FileInfo {
            [DispId(359)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        [DispId(360)]
        bool HideFromLegend {
            [DispId(360)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(360)]
            [param: In()]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(361)]
        bool IsOpened {
            [DispId(361)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// The value is marshaled as a raw IUnknown. A managed object assigned here is exposed to
        /// native code through a COM-callable wrapper, and the getter returns a runtime wrapper for
        /// whatever IUnknown the native side holds. Assigning null passes a null pointer.
        /// </summary>
        [DispId(362)]
        object TagReference {
            [DispId(362)]
            [return: MarshalAs(UnmanagedType.IUnknown)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(362)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.IUnknown)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(363)]
        XGIS_Units VerticalUnits {
            [DispId(363)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        [DispId(364)]
        bool LabelsOnTop {
            [DispId(364)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(364)]
            [param: In()]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(365)]
        int ZOrderEx {
            [DispId(365)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(365)]
            [param: In()]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(366)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void MoveEx([In()] int _step);
        
        [DispId(401)]
        string Scope {
            [DispId(401)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(401)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(402)]
        string PathRTree {
            [DispId(402)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// Items and Fields return XList interface wrappers with only getters. The collections can
        /// be read through the returned objects, but cannot be replaced through these properties.
        /// </summary>
        [DispId(403)]
        XList Items {
            [DispId(403)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        [DispId(404)]
        XList Fields {
            [DispId(404)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        [DispId(405)]
        bool UseRTree {
            [DispId(405)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(405)]
            [param: In()]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// ComAliasName records the type-library name EvvaVik.XGIS_ShapeSet for tools and metadata
        /// only. The value itself is marshaled according to the managed type XGIS_ShapeSet.
        /// </summary>
        [DispId(406)]
        [ComAliasName("EvvaVik.XGIS_ShapeSet")]
        XGIS_ShapeSet SupportedShapes {
            [DispId(406)]
            [return: ComAliasName("EvvaVik.XGIS_ShapeSet")]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }
        
        [DispId(407)]
        XGIS_ShapeType DefaultShapeType {
            [DispId(407)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(407)]
            [param: In()]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// JoinADO takes and returns an ADO Recordset interface pointer, so callers need the ADODB
        /// interop types. JoinPrimary, JoinForeign and JoinCodePage are separate properties, so
        /// each assignment reaches the native object on its own call.
        /// </summary>
        [DispId(408)]
        ADODB.Recordset JoinADO {
            [DispId(408)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(408)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(409)]
        string JoinPrimary {
            [DispId(409)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(409)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(410)]
        string JoinForeign {
            [DispId(410)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(410)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        [DispId(411)]
        int JoinCodePage {
            [DispId(411)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(411)]
            [param: In()]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// Build receives a path as a BSTR, an extent as an interface pointer and a shape type as
        /// an integer-backed enum. A null _extent passes a null pointer.
        /// </summary>
        [DispId(412)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Build([In()] [MarshalAs(UnmanagedType.BStr)] string _path, [In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In()] XGIS_ShapeType _type);
        
        /// <summary>
        /// ImportStructure takes only the source layer, while ImportLayer also takes an extent,
        /// shape type, scope string and truncation flag. That makes ImportLayer the one that can
        /// filter what it brings in.
        /// </summary>
        [DispId(413)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ImportStructure([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer);
        
        [DispId(414)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ImportLayer([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer, [In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In()] XGIS_ShapeType _type, [In()] [MarshalAs(UnmanagedType.BStr)] string _scope, [In()] bool _truncated);
        
        /// <summary>
        /// The default of false for _copyfield is compiled into each calling site as a constant.
        /// Changing it here only affects callers that are recompiled against this interface.
        /// </summary>
        [DispId(415)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        IXGIS_Shape AddShape([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In()] bool _copyfield = false);
        
        /// <summary>
        /// CreateShape takes only a shape type, while AddShape takes an existing shape. Both return
        /// a new IXGIS_Shape wrapper for the object the native side hands back.
        /// </summary>
        [DispId(416)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        IXGIS_Shape CreateShape([In()] XGIS_ShapeType _type);
        
        /// <summary>
        /// The five filter arguments are passed only here. MoveNext, Eof and Shape take none, so
        /// they can only work from state the native object kept from this call. Null strings and
        /// null interface pointers are passed through as nulls.
        /// </summary>
        [DispId(417)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void MoveFirst([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In()] [MarshalAs(UnmanagedType.BStr)] string _de9im, [In()] bool _skipDeleted);
        
        [DispId(418)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void MoveNext();
        
        [DispId(419)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool Eof();
        
        /// <summary>
        /// FindFirst takes the same five arguments in the same order as MoveFirst but also returns
        /// a shape. FindNext takes no arguments and so depends on state held by the native object.
        /// </summary>
        [DispId(420)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        IXGIS_Shape FindFirst([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In()] [MarshalAs(UnmanagedType.BStr)] string _de9im, [In()] bool _skipDeleted);
        
        [DispId(421)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        IXGIS_Shape FindNext();
        
        [DispId(422)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        IXGIS_Shape Shape();
        
        /// <summary>
        /// GetShape takes a 32-bit uid. GetLastUid and GetNewUid return plain integers, and nothing
        /// in the interface links them to GetShape beyond the shared int type.
        /// </summary>
        [DispId(423)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        IXGIS_Shape GetShape([In()] int _uid);
        
        [DispId(424)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int GetLastUid();
        
        [DispId(425)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int GetNewUid();
        
        /// <summary>
        /// The return is marshaled as a VARIANT and unpacked into a boxed managed value. For
        /// example, VT_I4 arrives as a boxed int, VT_BSTR as a string, VT_EMPTY as null and VT_NULL
        /// as DBNull.Value, so test the runtime type before unboxing.
        /// </summary>
        [DispId(426)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        object GetField([In()] int _uid, [In()] [MarshalAs(UnmanagedType.BStr)] string _field);
        
        [DispId(427)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        object GetFieldEx([In()] int _uid, [In()] [MarshalAs(UnmanagedType.BStr)] string _field);
        
        /// <summary>
        /// Each Paint*Scope method returns nothing, while the matching Draw*Scope method returns a
        /// bool. All six take the same _query and _style BSTR pair in the same order.
        /// </summary>
        [DispId(428)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void PaintScope([In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.BStr)] string _style);
        
        [DispId(429)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool DrawScope([In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.BStr)] string _style);
        
        [DispId(430)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void PaintLabelScope([In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.BStr)] string _style);
        
        [DispId(431)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool DrawLabelScope([In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.BStr)] string _style);
        
        [DispId(432)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void PaintChartScope([In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.BStr)] string _style);
        
        [DispId(433)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool DrawChartScope([In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.BStr)] string _style);
        
        /// <summary>
        /// The default of true for _full is compiled into callers. A caller that omits the argument
        /// always sends true, even if the native side later changes its own default.
        /// </summary>
        [DispId(434)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void InvalidateScope([In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.BStr)] string _style, [In()] bool _full = true);
        
        /// <summary>
        /// _centroid goes in as an interface pointer, and a separate XGIS_Point comes back as the
        /// return value.
        /// </summary>
        [DispId(435)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        XGIS_Point CentroidScope([In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _centroid);
        
        /// <summary>
        /// Delete, Revert and Deselect each take one uid by value. DeselectAll takes none.
        /// </summary>
        [DispId(436)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Delete([In()] int _uid);
        
        [DispId(437)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Revert([In()] int _uid);
        
        [DispId(438)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Deselect([In()] int _uid);
        
        [DispId(439)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DeselectAll();
        
        /// <summary>
        /// _prec is a double passed by value, with no declared unit or sign restriction. _visible
        /// defaults to true at every call site that leaves it out.
        /// </summary>
        [DispId(440)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        IXGIS_Shape Locate([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In()] double _prec, [In()] bool _visible = true);
        
        /// <summary>
        /// _dist, _part and _proj are In/Out. The caller's current values are sent in, and the
        /// native values are copied back after the call. _proj is reassigned to the wrapper for
        /// whatever pointer the native side leaves in it, which may differ from the one passed in.
        /// </summary>
        [DispId(441)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        IXGIS_Shape LocateEx([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In()] double _prec, [In()] int _uid, [In()] [Out()] ref double _dist, [In()] [Out()] ref int _part, [In()] [Out()] [MarshalAs(UnmanagedType.Interface)] ref XGIS_Point _proj, [In()] bool _visible = true);
        
        /// <summary>
        /// FindField and FindFieldInternal both map a BSTR name to a 32-bit integer. FieldInfo at
        /// DispId 448 takes such an integer as its _id.
        /// </summary>
        [DispId(442)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int FindField([In()] [MarshalAs(UnmanagedType.BStr)] string _name);
        
        [DispId(443)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int FindFieldInternal([In()] [MarshalAs(UnmanagedType.BStr)] string _name);
        
        [DispId(444)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AddField([In()] [MarshalAs(UnmanagedType.BStr)] string _name, [In()] XGIS_FieldType _type, [In()] int _width, [In()] int _decimal);
        
        /// <summary>
        /// AddFieldInternal takes the same four leading arguments as AddField, plus _saved (default
        /// false) and _binary (default 0). Both defaults are compiled into callers.
        /// </summary>
        [DispId(445)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AddFieldInternal([In()] [MarshalAs(UnmanagedType.BStr)] string _name, [In()] XGIS_FieldType _type, [In()] int _width, [In()] int _decimal, [In()] bool _saved = false, [In()] int _binary = 0);
        
        /// <summary>
        /// RenameField takes a new width and decimal count along with the new name. A caller
        /// renaming a field must supply both integers.
        /// </summary>
        [DispId(446)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void RenameField([In()] [MarshalAs(UnmanagedType.BStr)] string _name, [In()] [MarshalAs(UnmanagedType.BStr)] string _newname, [In()] int _width, [In()] int _decimal);
        
        [DispId(447)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DeleteField([In()] [MarshalAs(UnmanagedType.BStr)] string _name);
        
        [DispId(448)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        XGIS_FieldInfo FieldInfo([In()] int _id);
        
        /// <summary>
        /// _maxwidth is an unchecked 32-bit value. _forced defaults to false at call sites that
        /// omit it.
        /// </summary>
        [DispId(449)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void PrepareExportFieldNames([In()] int _maxwidth, [In()] bool _forced = false);
        
        [DispId(451)]
        bool IgnoreShapeParams {
            [DispId(451)]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            [DispId(451)]
            [param: In()]
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// ExportLayer takes the same five parameters, in the same order, as ImportLayer at DispId
        /// 414.
        /// </summary>
        [DispId(452)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ExportLayer([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer, [In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In()] XGIS_ShapeType _type, [In()] [MarshalAs(UnmanagedType.BStr)] string _scope, [In()] bool _truncated);
    }
}
