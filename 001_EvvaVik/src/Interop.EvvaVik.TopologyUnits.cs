/*
 * Declares COM interop interfaces through which managed code calls an unmanaged GIS engine: a
 * topology object that takes shapes and returns new shapes, booleans or an int, a dispatch-only
 * events interface, and a units object. The interfaces have no managed bodies; the runtime routes
 * each call to the COM object, marshaling shapes and lists as interface pointers and strings as
 * BSTRs. IXGIS_Topology and IXGIS_Units are dual, so member order here must match the type
 * library's vtable order, and reordering or inserting members would send vtable calls to the wrong
 * slots.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace EvvaVik {

    /// <summary>
    /// Dual interface whose calls reach the engine either by vtable slot or through IDispatch with
    /// the DispIds given on each member.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    [Guid("349A7B3A-9B03-4B4A-A420-EE53AE25B386")]
    public interface IXGIS_Topology : IXBaseObject {

        /// <summary>
        /// Read-only int property, hidden from type-library browsers by FHidden; it shares its
        /// DispId with the matching member of IXGIS_Units.
        /// </summary>
        [DispId(100000301)]
        int DelphiObj {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(100000301)]
            [TypeLibFunc(TypeLibFuncFlags.FHidden)]
            get;
        }

        /// <summary>
        /// Hidden method taking an int and a bool by value; the same signature and DispId appear on
        /// IXGIS_Units.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(100000302)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);

        /// <summary>
        /// Shape arguments and results cross as COM interface pointers, so the returned shape is
        /// another COM object, not a managed copy.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(305)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape ClearShape([In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shp, [In] bool _returnnewobj);

        /// <summary>
        /// Takes the operation as an XGIS_TopologyCombineType value, while Union, Intersection,
        /// Difference and SymmetricalDifference below have the same two-shape-plus-bool signature
        /// with no operation argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(306)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Combine([In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shpA, [In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shpB, [In] XGIS_TopologyCombineType _operation, [In] bool _fixwinding);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(307)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Union([In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shpA, [In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shpB, [In] bool _fixwinding);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(308)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Intersection([In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shpA, [In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shpB, [In] bool _fixwinding);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(309)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Difference([In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shpA, [In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shpB, [In] bool _fixwinding);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(310)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape SymmetricalDifference([In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shpA, [In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shpB, [In] bool _fixwinding);

        /// <summary>
        /// Takes an XList and a shape, both as interface pointers, and returns a plain int from the
        /// engine.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(312)]
        int FindSameOnList([In, MarshalAs(UnmanagedType.Interface)] XList _list, [In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shp);

        /// <summary>
        /// Distance and point count are passed by value as double and int; no range check happens
        /// on the managed side before the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(313)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape MakeBuffer([In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shp, [In] double _dist, [In] int _pi2_points, [In] bool _fixwinding);

        /// <summary>
        /// The matrix text is marshaled as a BSTR, and only the engine interprets its content.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(315)]
        bool Relate([In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shpA, [In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shpB, [In, MarshalAs(UnmanagedType.BStr)] string _isectionMatrix);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(316)]
        bool Equality([In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shpA, [In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shpB);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(317)]
        bool Disjoint([In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shpA, [In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shpB);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(318)]
        bool Intersect([In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shpA, [In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shpB);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(319)]
        bool Touch([In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shpA, [In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shpB);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(320)]
        bool Cross([In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shpA, [In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shpB);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(321)]
        bool Within([In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shpA, [In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shpB);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(322)]
        bool Contains([In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shpA, [In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shpB);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(323)]
        bool Overlap([In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shpA, [In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shpB);

        /// <summary>
        /// Getter and setter share DispId 324, as IDispatch property get and put normally do.
        /// </summary>
        [DispId(324)]
        double Tolerance {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(324)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(324)]
            [param: In]
            set;
        }

        /// <summary>
        /// Optional with DefaultParameterValue(false) lets callers omit the flag, and the caller's
        /// compiler then passes false.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(328)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape UnionOnList([In, MarshalAs(UnmanagedType.Interface)] XList _shplist, [In, Optional, DefaultParameterValue(false)] bool _fixshape);

        /// <summary>
        /// Read-write bool property; its get and put share DispId 329.
        /// </summary>
        [DispId(329)]
        bool ForceShapeFixing {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(329)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(329)]
            [param: In]
            set;
        }
    }

    /// <summary>
    /// Dispatch-only interface, so its one method is reached through IDispatch::Invoke with DispId
    /// 15 rather than by vtable slot.
    /// </summary>
    [ComImport]
    [Guid("3D12B1F1-984B-43D2-9C00-E08982B3F2EF")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface IXGIS_TopologyEvents {

        /// <summary>
        /// The two ref bool parameters are marshaled in and out, so values assigned to translated
        /// and Abort during the call are returned to the caller; pos and end_ are input-only ints.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
        [DispId(15)]
        void OnBusy([In, Out] ref bool translated, [In] int pos, [In] int end_, [In, Out] ref bool Abort);
    }

    /// <summary>
    /// Dual units interface, declared with the same two hidden members as IXGIS_Topology.
    /// </summary>
    [ComImport]
    [Guid("6C507001-4761-4724-9383-DD149F47D43E")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface IXGIS_Units : IXBaseObject {

        [DispId(100000301)]
        int DelphiObj {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(100000301)]
            [TypeLibFunc(TypeLibFuncFlags.FHidden)]
            get;
        }

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(100000302)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);

        /// <summary>
        /// When the argument is omitted, the caller's compiler passes XgisUnitsTypeUndefined.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(301)]
        void Create_([In] XGIS_UnitsType _units = XGIS_UnitsType.XgisUnitsTypeUndefined);

        /// <summary>
        /// Takes another units object as a COM interface pointer, not a managed value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(302)]
        void Assign_([In, MarshalAs(UnmanagedType.Interface)] XGIS_Units _val);

        /// <summary>
        /// Both the unit type and the double are passed by value in a single call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(303)]
        void SetUp([In] XGIS_UnitsType _type, [In] double _value);
    }
}
