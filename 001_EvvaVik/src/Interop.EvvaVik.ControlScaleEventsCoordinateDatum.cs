/*
 * Declares COM interop bindings for a GIS component: an event dispinterface through which a scale
 * control raises preparation, sizing, keyboard and mouse notifications, and dual interfaces for
 * coordinates, datums and a datum list. None of them holds managed state, because every method is
 * implemented by the runtime and forwarded to the COM object behind the reference. Data passes
 * between them as interface references: Prepare takes three doubles and Assign_ takes another
 * coordinate, datum methods take and return coordinates, and the list registers datums with AddEx
 * and looks them up by code with FindEx. Event handlers send results back only by writing to their
 * ref parameters.
 */
namespace EvvaVik
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// InterfaceType 2 is InterfaceIsIDispatch and TypeLibType 0x1000 is FDispatchable, so these
    /// events arrive through IDispatch.Invoke and are matched by DispId rather than by declaration
    /// order; changing a DispId breaks the binding to that event even if the method name stays.
    /// </summary>
    [Guid("ED6A7732-5B9D-43DB-9D46-2C9633513222")]
    [TypeLibType(0x1000)]
    [ComImport]
    [InterfaceType((short) 2)]
    public interface IXGIS_ControlScaleEvents
    {
        /// <summary>
        /// Values the handler writes to translated, _distance and _units are marshalled back to the
        /// caller, and _units crosses as a BSTR in both directions.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnPrepare([In, Out] ref bool translated, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point _ptA, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point _ptB, [In, Out] ref double _distance, [In, Out, MarshalAs(UnmanagedType.BStr)] ref string _units);
        /// <summary>
        /// NewWidth, newHeight and Resize are all in/out, so a handler can alter the proposed size
        /// or the Resize flag; the differing capitalisation is harmless because dispatch arguments
        /// are positional.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnCanResize([In, Out] ref bool translated, [In, Out] ref int NewWidth, [In, Out] ref int newHeight, [In, Out] ref bool Resize);
        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnClick([In, Out] ref bool translated);
        /// <summary>
        /// handled is in/out so a handler can report the popup as dealt with, while mousePos
        /// arrives as an input-only XPoint interface reference.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnContextPopup([In, Out] ref bool translated, [MarshalAs(UnmanagedType.Interface), In] XPoint mousePos, [In, Out] ref bool handled);
        [DispId(5)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnDblClick([In, Out] ref bool translated);
        [DispId(6)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnEnter_([In, Out] ref bool translated);
        [DispId(7)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnExit_([In, Out] ref bool translated);
        /// <summary>
        /// key is passed by reference here and in the next two events, so a handler may overwrite
        /// the key code, while shift is input only.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(8)]
        void OnKeyDown([In, Out] ref bool translated, [In, Out] ref short key, [In] XShiftState shift);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(9)]
        void OnKeyPress([In, Out] ref bool translated, [In, Out] ref short key);
        [DispId(10)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnKeyUp([In, Out] ref bool translated, [In, Out] ref short key, [In] XShiftState shift);
        /// <summary>
        /// X and Y are input-only ints; translated is the only value a handler can write back from
        /// this event.
        /// </summary>
        [DispId(11)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnMouseDown([In, Out] ref bool translated, [In] XMouseButton button, [In] XShiftState shift, [In] int X, [In] int Y);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(12)]
        void OnMouseMove([In, Out] ref bool translated, [In] XShiftState shift, [In] int X, [In] int Y);
        [DispId(13)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnMouseUp([In, Out] ref bool translated, [In] XMouseButton button, [In] XShiftState shift, [In] int X, [In] int Y);
        /// <summary>
        /// wheelDelta is a signed int, so its sign carries the direction, and handled is written
        /// back to the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(14)]
        void OnMouseWheel([In, Out] ref bool translated, [In] XShiftState shift, [In] int wheelDelta, [MarshalAs(UnmanagedType.Interface), In] XPoint mousePos, [In, Out] ref bool handled);
        /// <summary>
        /// Unlike OnMouseWheel, this event and the next carry no delta, since the direction is
        /// fixed by which of the two is raised.
        /// </summary>
        [DispId(15)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnMouseWheelUp([In, Out] ref bool translated, [In] XShiftState shift, [MarshalAs(UnmanagedType.Interface), In] XPoint mousePos, [In, Out] ref bool handled);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x10)]
        void OnMouseWheelDown([In, Out] ref bool translated, [In] XShiftState shift, [MarshalAs(UnmanagedType.Interface), In] XPoint mousePos, [In, Out] ref bool handled);
        /// <summary>
        /// DispIds run from 1 to 0x11 without gaps across the seventeen events, so a new event
        /// needs an unused id.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x11)]
        void OnResize([In, Out] ref bool translated);
    }

    /// <summary>
    /// 0x1040 combines FDispatchable and FDual, so early-bound calls use vtable slots in
    /// declaration order while late-bound calls use DispIds; reordering members changes the slot
    /// each one binds to.
    /// </summary>
    [TypeLibType(0x1040), Guid("4D3B9D6F-4F37-45D2-9EA1-CD6F18314FD8")]
    [ComImport]
    public interface IXGIS_Coordinate : IXBaseObject
    {
        /// <summary>
        /// TypeLibFunc 0x40 is FHidden, which hides this member from type browsers; the same DispId
        /// appears on the other interfaces, which is allowed because DispIds are scoped per
        /// interface.
        /// </summary>
        [DispId(0x5f5e22e)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [TypeLibFunc(0x40)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);
        /// <summary>
        /// The three doubles are taken in x, y, z order and are positional, so swapping arguments
        /// compiles without error.
        /// </summary>
        [DispId(0x12d)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Prepare([In] double _x, [In] double _y, [In] double _z);
        [DispId(0x12e)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Assign_([MarshalAs(UnmanagedType.Interface), In] XGIS_Coordinate _source);
    }

    [Guid("CC812383-7EB2-4931-A8B4-028F5FDBB82F"), ComImport, TypeLibType(0x1040)]
    public interface IXGIS_Datum : IXBaseObject
    {
        /// <summary>
        /// Hidden like the matching member on the coordinate interface, with the same DispId.
        /// </summary>
        [DispId(0x5f5e22e)]
        [TypeLibFunc(0x40)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);
        /// <summary>
        /// Each of the four conversions takes one coordinate and hands its result back as a
        /// returned interface reference rather than through a ref parameter.
        /// </summary>
        [DispId(0x12d)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Coordinate GeocentricFromWGS84([MarshalAs(UnmanagedType.Interface), In] XGIS_Coordinate _coords);
        [DispId(0x12e)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        XGIS_Coordinate GeocentricToWGS84([MarshalAs(UnmanagedType.Interface), In] XGIS_Coordinate _coords);
        [DispId(0x12f)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        XGIS_Coordinate GeodeticFromWGS84([MarshalAs(UnmanagedType.Interface), In] XGIS_Coordinate _coords);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x130)]
        XGIS_Coordinate GeodeticToWGS84([MarshalAs(UnmanagedType.Interface), In] XGIS_Coordinate _coords);
        /// <summary>
        /// Both ellipsoids and the delta are separate interface arguments in a fixed order;
        /// swapping _source and _dest still compiles because they share a type.
        /// </summary>
        [DispId(0x131)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Coordinate Molodensky([MarshalAs(UnmanagedType.Interface), In] XGIS_Coordinate _coords, [MarshalAs(UnmanagedType.Interface), In] XGIS_Ellipsoid _source, [MarshalAs(UnmanagedType.Interface), In] XGIS_Ellipsoid _dest, [MarshalAs(UnmanagedType.Interface), In] XGIS_Coordinate _delta);
    }

    [Guid("341DFEBD-4A9A-4384-B376-02637C4A647C"), TypeLibType(0x1040)]
    [ComImport]
    public interface IXGIS_DatumList : IXBaseObject
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x5f5e22e)]
        [TypeLibFunc(0x40)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);
        /// <summary>
        /// The ten doubles _param_A to _param_J are positional and all of one type, so a misordered
        /// call compiles silently; every string crosses as a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x12d)]
        void AddEx([In] XGIS_DatumType _type, [In, MarshalAs(UnmanagedType.BStr)] string _code, [MarshalAs(UnmanagedType.BStr), In] string _description, [MarshalAs(UnmanagedType.BStr), In] string _wkt, [MarshalAs(UnmanagedType.BStr), In] string _ellipsoid, [In] double _param_A, [In] double _param_B, [In] double _param_C, [In] double _param_D, [In] double _param_E, [In] double _param_F, [In] double _param_G, [In] double _param_H, [In] double _param_I, [In] double _param_J);
        /// <summary>
        /// Takes a single code string, matching AddEx's _code by name and type; the result for a
        /// code with no match is decided by the COM object.
        /// </summary>
        [DispId(0x12e)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        XGIS_Datum FindEx([In, MarshalAs(UnmanagedType.BStr)] string _code);
    }
}
