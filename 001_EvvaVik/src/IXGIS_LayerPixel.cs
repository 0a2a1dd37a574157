/*
 * Exposes a native pixel layer object to .NET as a COM dual interface. Calls go through a
 * runtime-callable wrapper to the object that answers to the GUID below, and each member can be
 * reached two ways: by vtable slot, which is fixed by declaration order, and by IDispatch, through
 * its DispId. Strings cross as BSTRs. Layers, extents, points, units and grids cross as interface
 * pointers, loosely typed values as VARIANTs, and bool as VARIANT_BOOL. The members cover drawing,
 * configuration and saving, locking, coordinate projection, and raster queries such as pixel
 * lookup, counting, grid and bitmap extraction and band selection. No member has a managed body,
 * so every result, range and failure comes from the native object.
 */
namespace EvvaVik
{
    /// <summary>
    /// The GUID is the interface ID the runtime passes to QueryInterface when a wrapper is cast to
    /// this type. If the native object does not answer to it, the cast throws InvalidCastException.
    /// ComImport marks the interface as defined outside .NET. TypeLibType only records the dual and
    /// dispatchable flags as metadata. With no InterfaceType attribute the runtime treats the
    /// interface as dual, so early-bound calls use vtable slots in declaration order.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("A9FFF1FD-FC66-4847-813C-FB78F5740087")]
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    public interface IXGIS_LayerPixel : IXBaseObject
    {
        /// <summary>
        /// These two restricted members use DispIds above 100000000, which keeps them apart from
        /// the 290–415 numbering used by the rest. Restricted hides them from type-library browsers
        /// and scripting clients, but C# code can still call them. The property is getter-only and
        /// returns a plain 32-bit int.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(100000301)]
        int DelphiObj
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FRestricted)]
            [System.Runtime.InteropServices.DispIdAttribute(100000301)]
            get;
        }
        /// <summary>
        /// Takes an int and a bool and returns nothing. Under the default signature transformation,
        /// a failing HRESULT from the native side is thrown as a COMException instead of being
        /// returned. The bool crosses as VARIANT_BOOL, so true arrives as -1 and false as 0.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FRestricted)]
        [System.Runtime.InteropServices.DispIdAttribute(100000302)]
        void AttachDelphiObj([System.Runtime.InteropServices.In] int _obj, [System.Runtime.InteropServices.In] bool _own);
        /// <summary>
        /// Read and written as a BSTR under DispId 301. Both accessors share that id, so a
        /// late-bound caller picks getter or setter by invoke kind (property get or property put),
        /// not by number.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(301)]
        string Path
        {
            // The BSTR result is copied into a managed string and the native BSTR is freed after
            // the call. A null BSTR arrives as a null string and a zero-length one as an empty
            // string.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.InteropServices.DispIdAttribute(301)]
            get;
            // The setter's value goes In only. The runtime builds a BSTR from the managed string
            // for the duration of the call and frees it afterwards, so the native side cannot pass
            // a changed string back through it. A null managed string is sent as a null BSTR.
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(301)]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        [System.Runtime.InteropServices.DispIdAttribute(302)]
        string Name
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.InteropServices.DispIdAttribute(302)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(302)]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        [System.Runtime.InteropServices.DispIdAttribute(303)]
        bool StoreParamsInProject
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(303)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(303)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        /// <summary>
        /// A plain int that the native object stores and returns under DispId 304. TagReference
        /// further down, under DispId 362, holds an object instead and crosses as IUnknown.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(304)]
        int Tag
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(304)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(304)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        /// <summary>
        /// Paint returns nothing, while Draw, declared next, returns a VARIANT_BOOL converted to
        /// bool. The same void/bool split repeats for PaintLabel/DrawLabel and
        /// PaintChart/DrawChart, so only the Draw forms report an outcome to the caller.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(305)]
        void Paint();
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(306)]
        bool Draw();
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(307)]
        void DrawEditingPoints();
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(308)]
        void PaintLabel();
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(309)]
        void PaintChart();
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(310)]
        bool DrawLabel();
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(311)]
        bool DrawChart();
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(312)]
        void RevertAll();
        /// <summary>
        /// Getter only, so an assignment from C# does not compile. Lock and Unlock, under DispIds
        /// 343 and 344, are separate argument-less void methods.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(313)]
        bool IsLocked
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(313)]
            get;
        }
        /// <summary>
        /// A managed DateTime here is marshaled from an OLE Automation DATE. That is a double
        /// holding whole days plus the time of day as a fraction, so precision and range are those
        /// of that double, converted as DateTime.FromOADate would.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(314)]
        System.DateTime Age
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(314)]
            get;
        }
        /// <summary>
        /// Returns an enum from the EvvaVik namespace. Enums cross COM as their underlying integer,
        /// so any integer the native side returns arrives even when no enum member names it. A
        /// switch over this value therefore needs a default branch.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(315)]
        EvvaVik.XGIS_LayerSubType SubType
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(315)]
            get;
        }
        /// <summary>
        /// Both accessors marshal XGIS_Extent as an interface pointer, not as a value. The getter
        /// yields a wrapper around a native object, and the setter passes the interface pointer of
        /// the caller's object across. A null extent is sent as a null pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(318)]
        EvvaVik.XGIS_Extent Extent
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.InteropServices.DispIdAttribute(318)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(318)]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        /// <summary>
        /// Same interface-pointer marshaling as Extent, but under DispId 319. RecalcExtent and
        /// RecalcProjectedExtent, under DispIds 341 and 342, are separate argument-less void
        /// methods.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(319)]
        EvvaVik.XGIS_Extent ProjectedExtent
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.InteropServices.DispIdAttribute(319)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(319)]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        /// <summary>
        /// Read-only interface property. VerticalUnits, under DispId 363, has the same type and
        /// marshaling, so both return XGIS_Units wrappers and neither can be assigned from C#.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(320)]
        EvvaVik.XGIS_Units Units
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.InteropServices.DispIdAttribute(320)]
            get;
        }
        [System.Runtime.InteropServices.DispIdAttribute(321)]
        bool Active
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(321)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(321)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        [System.Runtime.InteropServices.DispIdAttribute(322)]
        bool Collapsed
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(322)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(322)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        /// <summary>
        /// Read-only bool, unlike the settable Active and Collapsed flags declared just before it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(323)]
        bool DirectMode
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(323)]
            get;
        }
        /// <summary>
        /// ZOrder (324) and ZOrderEx (365) are separate int properties with separate ids, just as
        /// Move (334) and MoveEx (366) are separate methods each taking one int. Renaming a member
        /// in C# leaves both vtable and late-bound calls intact. Changing a DispId breaks
        /// late-bound calls, and reordering members breaks early-bound ones.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(324)]
        int ZOrder
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(324)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(324)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        [System.Runtime.InteropServices.DispIdAttribute(325)]
        bool UseFileParams
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(325)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(325)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        [System.Runtime.InteropServices.DispIdAttribute(326)]
        bool UseConfig
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(326)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(326)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        /// <summary>
        /// A settable BSTR property under DispId 327, with the same string marshaling as Path.
        /// UseConfig and UseFileParams, just above it, are separate settable bools.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(327)]
        string ConfigName
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.InteropServices.DispIdAttribute(327)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(327)]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        /// <summary>
        /// IncrementalPaint and CachedPaint are independent settable bools under DispIds 328 and
        /// 329. Setting one from C# sends one VARIANT_BOOL to the native setter and touches no
        /// other property on the managed side.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(328)]
        bool IncrementalPaint
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(328)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(328)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        [System.Runtime.InteropServices.DispIdAttribute(329)]
        bool CachedPaint
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(329)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(329)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        /// <summary>
        /// Enum-typed and settable. Any integer cast to XGIS_LayerDormantMode is passed through,
        /// because enums are not range-checked when marshaled. Alive and Dormant, under DispIds 349
        /// and 350, are separate argument-less void methods.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(330)]
        EvvaVik.XGIS_LayerDormantMode DormantMode
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(330)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(330)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        /// <summary>
        /// CodePage and OutCodePage are plain settable ints with no managed range check, so any
        /// 32-bit value, negative ones included, reaches the native setter as is. CharSet, declared
        /// after them, is getter-only.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(331)]
        int CodePage
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(331)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(331)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        [System.Runtime.InteropServices.DispIdAttribute(332)]
        int OutCodePage
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(332)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(332)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        [System.Runtime.InteropServices.DispIdAttribute(333)]
        int CharSet
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(333)]
            get;
        }
        /// <summary>
        /// Takes a single int step and returns nothing. Zero, negative and very large steps all
        /// cross unchanged, because the declaration adds no check. A failure reported by the native
        /// side surfaces as COMException.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(334)]
        void Move([System.Runtime.InteropServices.In()] int _step);
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(335)]
        void ReadConfig();
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(336)]
        void RereadConfig();
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(337)]
        void WriteConfig();
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(338)]
        void SaveAll();
        /// <summary>
        /// SaveData and SaveAll, above it, return nothing. MustSave, below, is the only member in
        /// this group that returns a value, a VARIANT_BOOL converted to bool.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(339)]
        void SaveData();
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(340)]
        bool MustSave();
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(341)]
        void RecalcExtent();
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(342)]
        void RecalcProjectedExtent();
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(343)]
        void Lock();
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(344)]
        void Unlock();
        /// <summary>
        /// Takes and returns XGIS_Point as interface pointers. The argument is In only, so the
        /// callee cannot replace the caller's reference, while the result arrives as a wrapper
        /// around whatever point object the native side returns. Project3D, Unproject and
        /// Unproject3D follow the same pattern, and the 3D forms use XGIS_Point3D.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(345)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.XGIS_Point Project([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.In()] EvvaVik.XGIS_Point _ptg);
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(346)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.XGIS_Point3D Project3D([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.In()] EvvaVik.XGIS_Point3D _ptg);
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(347)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.XGIS_Point Unproject([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.In()] EvvaVik.XGIS_Point _ptg);
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(348)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.XGIS_Point3D Unproject3D([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.In()] EvvaVik.XGIS_Point3D _ptg);
        /// <summary>
        /// Alive and Dormant take no arguments and return nothing, so a caller learns nothing from
        /// them directly. The settable DormantMode property is the value this interface exposes
        /// alongside them.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(349)]
        void Alive();
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(350)]
        void Dormant();
        [System.Runtime.InteropServices.DispIdAttribute(354)]
        string Caption
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.InteropServices.DispIdAttribute(354)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(354)]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        /// <summary>
        /// An int under DispId 355 with no managed range check. Values outside any range the native
        /// side expects still cross unchanged. Addition, under 356, is another unchecked settable
        /// int.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(355)]
        int Transparency
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(355)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(355)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        [System.Runtime.InteropServices.DispIdAttribute(356)]
        int Addition
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(356)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(356)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        /// <summary>
        /// Argument-less and void. IsOpened, under DispId 361, is a read-only bool that a caller
        /// can read after this call returns.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(357)]
        void Open();
        [System.Runtime.InteropServices.DispIdAttribute(358)]
        string Comments
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.InteropServices.DispIdAttribute(358)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(358)]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        /// <summary>
        /// Read-only BSTR, so callers can fetch the string but not assign it. Comments, just above,
        /// is the settable string property in this group.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(359)]
        string FileInfo
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.InteropServices.DispIdAttribute(359)]
            get;
        }
        [System.Runtime.InteropServices.DispIdAttribute(360)]
        bool HideFromLegend
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(360)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(360)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        [System.Runtime.InteropServices.DispIdAttribute(361)]
        bool IsOpened
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(361)]
            get;
        }
        /// <summary>
        /// Marshaled as IUnknown in both directions. Any COM object, or a managed object exposed
        /// through a COM-callable wrapper, can be stored, and null is sent as a null interface
        /// pointer. On read the caller gets back an object that must be cast to the interface it
        /// expects.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(362)]
        object TagReference
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
            [System.Runtime.InteropServices.DispIdAttribute(362)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(362)]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        [System.Runtime.InteropServices.DispIdAttribute(363)]
        EvvaVik.XGIS_Units VerticalUnits
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.InteropServices.DispIdAttribute(363)]
            get;
        }
        /// <summary>
        /// LabelsOnTop and HideFromLegend, above it, are independent settable bools. Each
        /// assignment sends one VARIANT_BOOL, with -1 for true.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(364)]
        bool LabelsOnTop
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(364)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(364)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        [System.Runtime.InteropServices.DispIdAttribute(365)]
        int ZOrderEx
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(365)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(365)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(366)]
        void MoveEx([System.Runtime.InteropServices.In()] int _step);
        /// <summary>
        /// BitWidth, BitHeight, CellWidth and CellHeight, under DispIds 401 to 404, are read-only
        /// ints with no setters, so .NET code can only read them.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(401)]
        int BitWidth
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(401)]
            get;
        }
        [System.Runtime.InteropServices.DispIdAttribute(402)]
        int BitHeight
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(402)]
            get;
        }
        [System.Runtime.InteropServices.DispIdAttribute(403)]
        int CellWidth
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(403)]
            get;
        }
        [System.Runtime.InteropServices.DispIdAttribute(404)]
        int CellHeight
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(404)]
            get;
        }
        /// <summary>
        /// PagesCount is read-only, while CurrentPage, under 406, can be set. Nothing in the
        /// declaration ties a written CurrentPage to PagesCount, so any int, including a negative
        /// one or one past the count, reaches the native setter unchecked.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(405)]
        int PagesCount
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(405)]
            get;
        }
        [System.Runtime.InteropServices.DispIdAttribute(406)]
        int CurrentPage
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(406)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(406)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        /// <summary>
        /// The four parameters differ in direction. The point goes in only. _rgbMapped is an in/out
        /// interface pointer, so the callee may hand back a different XRGBTriple object than the
        /// one passed. _nativesVals is an in/out VARIANT: the caller may pass null or any boxed
        /// value and must read back whatever type the native side leaves there. _transparency is an
        /// in/out VARIANT_BOOL. The bool result is returned separately from these three outputs.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(407)]
        bool Locate([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.In()] EvvaVik.XGIS_Point _ptg, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref EvvaVik.XRGBTriple _rgbMapped, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref object _nativesVals, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool _transparency);
        /// <summary>
        /// A settable BSTR under DispId 408, with the same marshaling as Path: null crosses as a
        /// null BSTR, and each set builds a fresh BSTR for the call.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(408)]
        string PathTab
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.InteropServices.DispIdAttribute(408)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(408)]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        /// <summary>
        /// MinHeight and MaxHeight are separate settable doubles. Nothing on the managed side
        /// checks that the minimum stays at or below the maximum, so writing min 10 and max 5 sends
        /// both values as is.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(409)]
        double MinHeight
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(409)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(409)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        [System.Runtime.InteropServices.DispIdAttribute(410)]
        double MaxHeight
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(410)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(410)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        /// <summary>
        /// IsGridImage can be set under DispId 411, while IsNativeGridImage, under 292 further
        /// down, is getter-only.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(411)]
        bool IsGridImage
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(411)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(411)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        /// <summary>
        /// Takes two VARIANTs by reference in both directions, an extent, and an optional double
        /// zoom. Optional with DefaultParameterValue(0.0) means a C# call such as CountPixels(ref
        /// a, ref b, ext) compiles to passing zoom = 0.0. Both ref VARIANTs may come back holding
        /// different values or types. The result is a double.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(412)]
        double CountPixels([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref object _ntvsValsStart, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref object _ntvsValsStop, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.In()] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(0.0)] [System.Runtime.InteropServices.In()] double _zoom);
        /// <summary>
        /// _grid is passed In only as an interface pointer, so the callee cannot swap in a new grid
        /// object. Any grid data produced must go into the object the caller supplies, which
        /// therefore has to exist before the call. The bool result is the only value returned.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(413)]
        bool GetGrid([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.In()] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.In()] EvvaVik.XGIS_GridArray _grid);
        /// <summary>
        /// Unlike GetGrid, the picture is passed by reference in both directions, so the caller's
        /// variable may hold a different StdPicture after the call. stdole.StdPicture is the OLE
        /// Automation picture type from the stdole interop assembly.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(414)]
        bool GetBitmap([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.In()] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref stdole.StdPicture _bmp);
        /// <summary>
        /// Takes another layer of this same interface type, an extent, and optional width and
        /// height that both default to 0 when omitted. For example, ImportLayer(src, ext) sends
        /// width 0 and height 0. ExportLayer, under DispId 297, has the identical parameter list.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(415)]
        void ImportLayer([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.In()] EvvaVik.IXGIS_LayerPixel _layer, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.In()] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(0)] [System.Runtime.InteropServices.In()] int _width, [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(0)] [System.Runtime.InteropServices.In()] int _height);
        /// <summary>
        /// DispIds 290 to 297 here are lower than the 401–415 block above. Vtable slots follow
        /// declaration order, not DispId order, so sorting members by id would shift these slots
        /// and break early-bound calls, even though late-bound calls would still resolve.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(290)]
        int BandsCount
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(290)]
            get;
        }
        /// <summary>
        /// Declared as float, a 32-bit single, so a double assigned from C# needs an explicit cast
        /// and loses precision. For example, 0.1 stored here reads back as about 0.100000001490116
        /// once widened to double, so comparisons against it should use the same single-precision
        /// value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(291)]
        float NoDataValue
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(291)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(291)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        [System.Runtime.InteropServices.DispIdAttribute(292)]
        bool IsNativeGridImage
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(292)]
            get;
        }
        /// <summary>
        /// GridBand, RedBand, GreenBand and BlueBand are four settable int band selectors with no
        /// managed checks. Any value, including a negative one or one above BandsCount, goes
        /// straight to the native setter.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(293)]
        int GridBand
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(293)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(293)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        [System.Runtime.InteropServices.DispIdAttribute(294)]
        int RedBand
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(294)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(294)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        [System.Runtime.InteropServices.DispIdAttribute(295)]
        int GreenBand
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(295)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(295)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        [System.Runtime.InteropServices.DispIdAttribute(296)]
        int BlueBand
        {
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(296)]
            get;
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispIdAttribute(296)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        /// <summary>
        /// Declared last, so it occupies this interface's final vtable slot. A new member added
        /// anywhere but after it would shift existing slots. Width and height default to 0 when
        /// omitted, exactly as in ImportLayer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(297)]
        void ExportLayer([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.In()] EvvaVik.IXGIS_LayerPixel _layer, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.In()] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(0)] [System.Runtime.InteropServices.In()] int _width, [System.Runtime.InteropServices.Optional()] [System.Runtime.InteropServices.DefaultParameterValue(0)] [System.Runtime.InteropServices.In()] int _height);
    }
}
