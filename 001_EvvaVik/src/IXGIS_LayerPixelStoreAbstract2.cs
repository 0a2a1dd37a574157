/*
 * Declares a COM interface through which managed code drives a pixel-layer object held by a COM
 * server. Every accessor and method is InternalCall with no body, so the runtime forwards each
 * call to the COM object behind the reference and keeps no state of its own. Because the interface
 * is flagged dual and dispatchable, a call can bind early through the declaration order or late
 * through each member's DispId. The DispIds fall into groups: two hidden members in the
 * 100000300s, layer members from 301 to 366, pixel members from 401 to 415, and band members from
 * 290 to 297, which are declared last.
 */
namespace EvvaVik {
    /// <summary>
    /// ComImport marks the interface as defined by COM rather than by .NET. Casting a
    /// runtime-callable wrapper to it therefore issues QueryInterface for the Guid below, and the
    /// cast throws InvalidCastException when the object does not support that Guid. The TypeLibType
    /// value 4160 is FDispatchable (4096) plus FDual (64), so the object is reachable both through
    /// its vtable and through IDispatch. Reordering, adding or removing members shifts the vtable
    /// slots that early-bound calls use, so the declaration order has to match the COM object's
    /// layout.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.TypeLibType(((short)(4160)))]
    [System.Runtime.InteropServices.Guid("DF4A2B6A-A37A-4055-B9E2-36BC7865890B")]
    public interface IXGIS_LayerPixelStoreAbstract2 : IXBaseObject {
        /// <summary>
        /// A read-only 32-bit value whose DispId lies far outside every other group; the same
        /// number is repeated on the getter below.
        /// </summary>
        [System.Runtime.InteropServices.DispId(100000301)]
        int DelphiObj {
            // TypeLibFunc 64 is FHidden, so tools that list type-library members hide this getter,
            // though managed callers can still read it.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.TypeLibFunc(((short)(64)))]
            [System.Runtime.InteropServices.DispId(100000301)]
            get;
        }

        /// <summary>
        /// This method is hidden the same way as DelphiObj and numbered next to it. Both arguments
        /// are In only, so nothing is copied back to the caller. PreserveSig is not set, so a
        /// failing HRESULT surfaces as an exception rather than as a return value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(100000302)]
        [System.Runtime.InteropServices.TypeLibFunc(((short)(64)))]
        void AttachDelphiObj([System.Runtime.InteropServices.In()] int _obj, [System.Runtime.InteropServices.In()] bool _own);

        /// <summary>
        /// A read/write string kept on the COM object. The getter and setter both carry DispId 301,
        /// which a late-bound caller uses for both get and put.
        /// </summary>
        [System.Runtime.InteropServices.DispId(301)]
        string Path {
            // The BSTR returned by the COM object is converted into a managed string and freed by
            // the runtime, so the caller gets an ordinary string with no cleanup to do.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(301)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            // The value is In only and goes across as a BSTR built from the managed string; a null
            // string is sent as a null BSTR.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(301)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// Name has the same marshaling shape as Path, readable and writable, under DispId 302.
        /// </summary>
        [System.Runtime.InteropServices.DispId(302)]
        string Name {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(302)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(302)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// Bool members on this interface cross as VARIANT_BOOL by default, the COM Automation
        /// boolean, and come back as true or false.
        /// </summary>
        [System.Runtime.InteropServices.DispId(303)]
        bool StoreParamsInProject {
            // In VARIANT_BOOL form, true is VARIANT_TRUE (-1) and false is 0; the marshaler maps
            // between these values and C# bool.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(303)]
            get;
            // Like every setter here, this one carries the In attribute only, so the assigned
            // value is passed one way and never read back.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(303)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        /// <summary>
        /// Int members map to 32-bit COM LONG values, so Tag holds exactly the range of a C# int.
        /// </summary>
        [System.Runtime.InteropServices.DispId(304)]
        int Tag {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(304)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(304)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        /// <summary>
        /// The drawing group uses consecutive DispIds 305 to 311 in declaration order. Paint and
        /// the other void members return nothing, so a failing HRESULT raised as an exception is
        /// the only sign of failure.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(305)]
        void Paint();

        /// <summary>
        /// For Draw, DrawLabel and DrawChart, the COM method's retval VARIANT_BOOL becomes the C#
        /// return value. That value is separate from any error HRESULT, which throws instead.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(306)]
        bool Draw();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(307)]
        void DrawEditingPoints();

        /// <summary>
        /// PaintLabel and PaintChart follow Paint's shape: no arguments, no result, dispatched by
        /// DispIds 308 and 309.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(308)]
        void PaintLabel();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(309)]
        void PaintChart();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(310)]
        bool DrawLabel();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(311)]
        bool DrawChart();

        /// <summary>
        /// RevertAll takes no arguments and closes the run of consecutive DispIds that began at 305
        /// with Paint.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(312)]
        void RevertAll();

        /// <summary>
        /// IsLocked is read-only. No setter is declared, so assigning it from C# is a compile
        /// error.
        /// </summary>
        [System.Runtime.InteropServices.DispId(313)]
        bool IsLocked {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(313)]
            get;
        }

        /// <summary>
        /// A System.DateTime on a COM interface is marshaled by default as an OLE Automation DATE.
        /// A DATE is a double counting days and fractions of days, so precision is limited to what
        /// that format holds.
        /// </summary>
        [System.Runtime.InteropServices.DispId(314)]
        System.DateTime Age {
            // The returned DATE is turned into a DateTime of kind Unspecified, so no time-zone
            // conversion is applied on the way in.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(314)]
            get;
        }

        /// <summary>
        /// Enum-typed members such as SubType cross COM as their underlying integer. A value the
        /// enum does not name still arrives, as a cast number.
        /// </summary>
        [System.Runtime.InteropServices.DispId(315)]
        XGIS_LayerSubType SubType {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(315)]
            get;
        }

        /// <summary>
        /// Extent is exchanged as an interface pointer in both directions, not as a struct of
        /// coordinates.
        /// </summary>
        [System.Runtime.InteropServices.DispId(318)]
        XGIS_Extent Extent {
            // The returned pointer is wrapped in a runtime-callable wrapper, and the COM object it
            // refers to stays referenced until that wrapper is released or collected.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(318)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            // The setter hands the caller's XGIS_Extent over as an interface pointer; assigning
            // null sends a null pointer.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(318)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }

        /// <summary>
        /// ProjectedExtent uses the same read/write interface marshaling as Extent but has its own
        /// DispId 319, so a late-bound caller sees the two as separate properties.
        /// </summary>
        [System.Runtime.InteropServices.DispId(319)]
        XGIS_Extent ProjectedExtent {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(319)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(319)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }

        /// <summary>
        /// Units is read-only and comes back as an XGIS_Units interface pointer wrapped for managed
        /// use.
        /// </summary>
        [System.Runtime.InteropServices.DispId(320)]
        XGIS_Units Units {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(320)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Active, Collapsed and the other read/write bool flags each pair a getter with an In-only
        /// setter under one DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispId(321)]
        bool Active {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(321)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(321)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        [System.Runtime.InteropServices.DispId(322)]
        bool Collapsed {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(322)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(322)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        /// <summary>
        /// DirectMode, like IsLocked, exposes only a getter.
        /// </summary>
        [System.Runtime.InteropServices.DispId(323)]
        bool DirectMode {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(323)]
            get;
        }

        /// <summary>
        /// ZOrder is a read/write int. ZOrderEx at DispId 365 is a distinct member with its own
        /// slot, as are Move and MoveEx.
        /// </summary>
        [System.Runtime.InteropServices.DispId(324)]
        int ZOrder {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(324)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(324)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        [System.Runtime.InteropServices.DispId(325)]
        bool UseFileParams {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(325)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(325)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        /// <summary>
        /// UseConfig and UseFileParams are independent bool properties; nothing in this interface
        /// links their values.
        /// </summary>
        [System.Runtime.InteropServices.DispId(326)]
        bool UseConfig {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(326)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(326)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        /// <summary>
        /// ConfigName is a read/write BSTR string, marshaled like Path.
        /// </summary>
        [System.Runtime.InteropServices.DispId(327)]
        string ConfigName {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(327)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(327)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        [System.Runtime.InteropServices.DispId(328)]
        bool IncrementalPaint {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(328)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(328)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        [System.Runtime.InteropServices.DispId(329)]
        bool CachedPaint {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(329)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(329)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        /// <summary>
        /// DormantMode takes and returns the XGIS_LayerDormantMode enum as an integer. Alive and
        /// Dormant further down are separate void methods with their own DispIds.
        /// </summary>
        [System.Runtime.InteropServices.DispId(330)]
        XGIS_LayerDormantMode DormantMode {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(330)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(330)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        /// <summary>
        /// CodePage and OutCodePage are plain read/write ints, while CharSet below exposes only a
        /// getter.
        /// </summary>
        [System.Runtime.InteropServices.DispId(331)]
        int CodePage {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(331)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(331)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        [System.Runtime.InteropServices.DispId(332)]
        int OutCodePage {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(332)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(332)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        [System.Runtime.InteropServices.DispId(333)]
        int CharSet {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(333)]
            get;
        }

        /// <summary>
        /// The step is an In-only int. Zero or negative values pass through as they are, because no
        /// managed code sits between the caller and the COM object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(334)]
        void Move([System.Runtime.InteropServices.In()] int _step);

        /// <summary>
        /// ReadConfig, RereadConfig and WriteConfig take no arguments and return nothing; their
        /// DispIds, 335 to 337, follow their order here.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(335)]
        void ReadConfig();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(336)]
        void RereadConfig();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(337)]
        void WriteConfig();

        /// <summary>
        /// SaveAll and SaveData are void calls, and MustSave below is the only member of this group
        /// that reports back, as a bool.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(338)]
        void SaveAll();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(339)]
        void SaveData();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(340)]
        bool MustSave();

        /// <summary>
        /// RecalcExtent and RecalcProjectedExtent take no arguments and return nothing, at DispIds
        /// 341 and 342.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(341)]
        void RecalcExtent();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(342)]
        void RecalcProjectedExtent();

        /// <summary>
        /// Lock and Unlock are separate argument-less void calls at DispIds 343 and 344.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(343)]
        void Lock();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(344)]
        void Unlock();

        /// <summary>
        /// The point argument is In only, so the caller's reference is never reassigned by the
        /// call. The result arrives solely through the return value, as a wrapped XGIS_Point
        /// interface.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(345)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Point Project([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg);

        /// <summary>
        /// Project3D mirrors Project with XGIS_Point3D in place of XGIS_Point.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(346)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Point3D Project3D([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point3D _ptg);

        /// <summary>
        /// Unproject has the same shape as Project, an In interface argument and an interface
        /// result, under DispId 347.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(347)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Point Unproject([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg);

        /// <summary>
        /// Unproject3D mirrors Unproject for XGIS_Point3D at DispId 348.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(348)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Point3D Unproject3D([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point3D _ptg);

        /// <summary>
        /// Alive and Dormant are argument-less void calls at DispIds 349 and 350. After them the
        /// DispIds jump to 354 for Caption.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(349)]
        void Alive();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(350)]
        void Dormant();

        /// <summary>
        /// Caption follows the same read/write BSTR pattern as Path, as do Comments and PathTab
        /// further down.
        /// </summary>
        [System.Runtime.InteropServices.DispId(354)]
        string Caption {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(354)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(354)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// Transparency is a plain int with no range enforced on the managed side, so any 32-bit
        /// value reaches the COM object.
        /// </summary>
        [System.Runtime.InteropServices.DispId(355)]
        int Transparency {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(355)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(355)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        /// <summary>
        /// Addition is another read/write int, under DispId 356.
        /// </summary>
        [System.Runtime.InteropServices.DispId(356)]
        int Addition {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(356)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(356)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        /// <summary>
        /// Open is a void call with no arguments. IsOpened below is a separate read-only bool.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(357)]
        void Open();

        [System.Runtime.InteropServices.DispId(358)]
        string Comments {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(358)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(358)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// FileInfo is a read-only BSTR string.
        /// </summary>
        [System.Runtime.InteropServices.DispId(359)]
        string FileInfo {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(359)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }

        [System.Runtime.InteropServices.DispId(360)]
        bool HideFromLegend {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(360)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(360)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        [System.Runtime.InteropServices.DispId(361)]
        bool IsOpened {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(361)]
            get;
        }

        /// <summary>
        /// TagReference is marshaled as a raw IUnknown, so any object can be stored. A managed
        /// object is handed over through a COM-callable wrapper, and a COM object through its own
        /// IUnknown.
        /// </summary>
        [System.Runtime.InteropServices.DispId(362)]
        object TagReference {
            // On read the runtime wraps the returned IUnknown. If that IUnknown is the wrapper of
            // a managed object, the runtime hands back the original managed object instead.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(362)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
            get;
            // Assigning null sends a null IUnknown pointer.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(362)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
            set;
        }

        /// <summary>
        /// VerticalUnits is a read-only interface-typed property, like Units.
        /// </summary>
        [System.Runtime.InteropServices.DispId(363)]
        XGIS_Units VerticalUnits {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(363)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// LabelsOnTop is a read/write bool with the usual VARIANT_BOOL marshaling.
        /// </summary>
        [System.Runtime.InteropServices.DispId(364)]
        bool LabelsOnTop {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(364)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(364)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        /// <summary>
        /// ZOrderEx is a read/write int separate from ZOrder.
        /// </summary>
        [System.Runtime.InteropServices.DispId(365)]
        int ZOrderEx {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(365)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(365)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        /// <summary>
        /// MoveEx shares Move's signature, one In-only int, under DispId 366.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(366)]
        void MoveEx([System.Runtime.InteropServices.In()] int _step);

        /// <summary>
        /// The pixel group starts here at DispId 401. BitWidth, BitHeight, CellWidth, CellHeight
        /// and PagesCount are all read-only ints.
        /// </summary>
        [System.Runtime.InteropServices.DispId(401)]
        int BitWidth {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(401)]
            get;
        }

        [System.Runtime.InteropServices.DispId(402)]
        int BitHeight {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(402)]
            get;
        }

        [System.Runtime.InteropServices.DispId(403)]
        int CellWidth {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(403)]
            get;
        }

        [System.Runtime.InteropServices.DispId(404)]
        int CellHeight {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(404)]
            get;
        }

        [System.Runtime.InteropServices.DispId(405)]
        int PagesCount {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(405)]
            get;
        }

        /// <summary>
        /// CurrentPage is the only read/write member among the size and page properties.
        /// </summary>
        [System.Runtime.InteropServices.DispId(406)]
        int CurrentPage {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(406)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(406)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        /// <summary>
        /// Locate takes a point In only and three variables by reference marked In and Out. As C#
        /// requires for ref, the caller must assign each variable before the call, and then reads
        /// it afterwards. _rgbMapped travels as an interface pointer, _nativesVals as a VARIANT and
        /// _transparency as a VARIANT_BOOL. The bool result is separate from these values and from
        /// any failing HRESULT, which throws instead.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(407)]
        bool Locate([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref XRGBTriple _rgbMapped, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _nativesVals, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool _transparency);

        /// <summary>
        /// PathTab is a read/write BSTR string at DispId 408.
        /// </summary>
        [System.Runtime.InteropServices.DispId(408)]
        string PathTab {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(408)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(408)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// MinHeight and MaxHeight are read/write doubles passed as 8-byte values with no
        /// conversion.
        /// </summary>
        [System.Runtime.InteropServices.DispId(409)]
        double MinHeight {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(409)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(409)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        [System.Runtime.InteropServices.DispId(410)]
        double MaxHeight {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(410)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(410)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        /// <summary>
        /// IsGridImage can be written, while IsNativeGridImage further down exposes only a getter.
        /// </summary>
        [System.Runtime.InteropServices.DispId(411)]
        bool IsGridImage {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(411)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(411)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        /// <summary>
        /// _ntvsValsStart and _ntvsValsStop travel as VARIANTs in both directions, so after the
        /// call each variable holds what the COM object wrote back, while _extent is In only. When
        /// _zoom is omitted, the C# compiler inserts 0.0 at the call site. Since that constant is
        /// compiled into each caller, changing the default takes effect only after callers are
        /// rebuilt.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(412)]
        double CountPixels([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _ntvsValsStart, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _ntvsValsStop, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In()] double _zoom = ((double)(0)));

        /// <summary>
        /// Both the extent and the XGIS_GridArray go In only as interface pointers, so the caller's
        /// variables are not reassigned. Any effect on the grid happens on the same object the
        /// caller holds, and the bool result is separate from error HRESULTs.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(413)]
        bool GetGrid([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_GridArray _grid);

        /// <summary>
        /// _bmp is an In/Out stdole.StdPicture interface pointer. The COM object can therefore
        /// return a different picture from the one passed, and the caller's variable then refers to
        /// it after the call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(414)]
        bool GetBitmap([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref stdole.StdPicture _bmp);

        /// <summary>
        /// An IXGIS_LayerPixel and an extent are passed In as interface pointers. The optional
        /// _width and _height default to 0 and are filled in by the compiler at each call that
        /// omits them.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(415)]
        void ImportLayer([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerPixel _layer, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In()] int _width = ((int)(0)), [System.Runtime.InteropServices.In()] int _height = ((int)(0)));

        /// <summary>
        /// The band members use DispIds 290 to 297 even though they are declared after 415. Late
        /// binding looks members up by number, so the order does not matter there. Early binding
        /// follows declaration order, so moving these members shifts the vtable slots of every
        /// member after the new position.
        /// </summary>
        [System.Runtime.InteropServices.DispId(290)]
        int BandsCount {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(290)]
            get;
        }

        /// <summary>
        /// NoDataValue is a 32-bit float, so a double value must be cast down in C# and loses
        /// precision beyond single range.
        /// </summary>
        [System.Runtime.InteropServices.DispId(291)]
        float NoDataValue {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(291)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(291)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        /// <summary>
        /// IsNativeGridImage has only a getter, unlike IsGridImage.
        /// </summary>
        [System.Runtime.InteropServices.DispId(292)]
        bool IsNativeGridImage {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(292)]
            get;
        }

        /// <summary>
        /// GridBand, RedBand, GreenBand and BlueBand are read/write ints. No check here ties them
        /// to BandsCount, so any int is passed on to the COM object.
        /// </summary>
        [System.Runtime.InteropServices.DispId(293)]
        int GridBand {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(293)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(293)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        [System.Runtime.InteropServices.DispId(294)]
        int RedBand {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(294)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(294)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        [System.Runtime.InteropServices.DispId(295)]
        int GreenBand {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(295)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(295)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        [System.Runtime.InteropServices.DispId(296)]
        int BlueBand {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(296)]
            get;
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(296)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }

        /// <summary>
        /// ExportLayer keeps ImportLayer's parameter list and defaults at DispId 297. The same
        /// call-site rule applies: 0 is compiled into any caller that omits _width or _height.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(297)]
        void ExportLayer([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerPixel _layer, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In()] int _width = ((int)(0)), [System.Runtime.InteropServices.In()] int _height = ((int)(0)));
    }
}
