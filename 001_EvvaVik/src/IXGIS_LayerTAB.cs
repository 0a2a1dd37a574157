/*
 * Gives managed code typed access to a native COM object through the IXGIS_LayerTAB interface,
 * which extends IXBaseObject. No member has a managed body: each is marked InternalCall, and
 * because the interface is ComImport the runtime routes every call to the native object, either
 * through its vtable or, for late-bound callers, through IDispatch using the member's DispId.
 * Strings travel as BSTRs, points, extents, shapes, layers and field info as COM interface
 * pointers, field values as VARIANTs, and LocateEx returns extra results through by-reference
 * slots. Because vtable slots follow declaration order, members here must stay in step with the
 * native type library.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace EvvaVik {
    /// <summary>
    /// The runtime queries the native object for this GUID whenever it is cast to the interface, so
    /// the value must equal the interface ID the native side registers, or the cast throws
    /// InvalidCastException.
    /// </summary>
    [Guid("90D4033F-A1AD-4548-A186-AC1D07EC7E23")]
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface IXGIS_LayerTAB : IXBaseObject {
        /// <summary>
        /// FHidden only hides the member from type-library browsers and IntelliSense-style tools;
        /// it stays callable. Both arguments are plain by-value integers or booleans, and because
        /// the return is void, a failing HRESULT from the native side surfaces as a COMException
        /// rather than a return value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [DispId(0x5F5E22E)]
        void AttachDelphiObj(
                        [In]
                        int _obj, 
                        [In]
                        bool _own);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x131)]
        void Paint();
        
        /// <summary>
        /// The bool result is marshaled by default as a COM VARIANT_BOOL, where true is -1 and
        /// false is 0, and the runtime converts it back to a managed bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x132)]
        
        bool Draw();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x133)]
        void DrawEditingPoints();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x134)]
        void PaintLabel();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x135)]
        void PaintChart();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x136)]
        
        bool DrawLabel();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x137)]
        
        bool DrawChart();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x138)]
        void RevertAll();
        
        /// <summary>
        /// The step is passed by value as a 32-bit integer with no check on the managed side; the
        /// native object alone decides how negative or zero steps are handled.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x14E)]
        void Move(
                        [In]
                        int _step);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x14F)]
        void ReadConfig();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x150)]
        void RereadConfig();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x151)]
        void WriteConfig();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x152)]
        void SaveAll();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x153)]
        void SaveData();
        
        /// <summary>
        /// Returns a VARIANT_BOOL converted to a managed bool; a failing HRESULT throws instead of
        /// returning false.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x154)]
        
        bool MustSave();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x155)]
        void RecalcExtent();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x156)]
        void RecalcProjectedExtent();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x157)]
        void Lock();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x158)]
        void Unlock();
        
        /// <summary>
        /// The point goes in as an interface pointer and a separate interface pointer comes back,
        /// so the caller should not assume the returned object and the argument are the same
        /// instance unless the native code makes them so.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x159)]
        
        [return: 
        MarshalAs(
        UnmanagedType.Interface)]
        XGIS_Point Project(
                        [In]
                        [MarshalAs(
            UnmanagedType.Interface)]
                        XGIS_Point _ptg);
        
        /// <summary>
        /// Same marshaling as Project, but the argument and result use the three-dimensional point
        /// interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x15A)]
        
        [return: 
        MarshalAs(
        UnmanagedType.Interface)]
        XGIS_Point3D Project3D(
                        [In]
                        [MarshalAs(
            UnmanagedType.Interface)]
                        XGIS_Point3D _ptg);
        
        /// <summary>
        /// Takes the same interface-pointer argument and result shape as Project, so the two can be
        /// chained when a point must be converted and then converted back.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x15B)]
        
        [return: 
        MarshalAs(
        UnmanagedType.Interface)]
        XGIS_Point Unproject(
                        [In]
                        [MarshalAs(
            UnmanagedType.Interface)]
                        XGIS_Point _ptg);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x15C)]
        
        [return: 
        MarshalAs(
        UnmanagedType.Interface)]
        XGIS_Point3D Unproject3D(
                        [In]
                        [MarshalAs(
            UnmanagedType.Interface)]
                        XGIS_Point3D _ptg);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x15D)]
        void Alive();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x15E)]
        void Dormant();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x165)]
        void Open();
        
        /// <summary>
        /// Shares the int-step signature of Move but has its own DispId and vtable slot, so the two
        /// are separate calls on the native side even though they look alike here.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x16E)]
        void MoveEx(
                        [In]
                        int _step);
        
        /// <summary>
        /// The path crosses as a BSTR that the marshaler allocates and frees around the call; a
        /// null string arrives as a null BSTR. The extent is passed as an interface pointer, and
        /// the shape type is passed by value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x19C)]
        void Build(
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _path, 
                        [In]
                        [MarshalAs(
            UnmanagedType.Interface)]
                        XGIS_Extent _extent, 
                        [In]
                        XGIS_ShapeType _type);
        
        /// <summary>
        /// The source layer is passed as an IXGIS_LayerVector interface pointer, so any object
        /// reachable through that interface can be supplied, not only another instance of this
        /// interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x19D)]
        void ImportStructure(
                        [In]
                        [MarshalAs(
            UnmanagedType.Interface)]
                        IXGIS_LayerVector _layer);
        
        /// <summary>
        /// Takes the same five parameters, in the same order and with the same marshaling, as
        /// ExportLayer at the end of this interface, with the layer arguments in opposite roles
        /// judged by the two names.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x19E)]
        void ImportLayer(
                        [In]
                        [MarshalAs(
            UnmanagedType.Interface)]
                        IXGIS_LayerVector _layer, 
                        [In]
                        [MarshalAs(
            UnmanagedType.Interface)]
                        XGIS_Extent _extent, 
                        [In]
                        XGIS_ShapeType _type, 
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _scope, 
                        [In]
                        bool _truncated);
        
        /// <summary>
        /// The default of false is a C# optional parameter: the compiler writes it into each call
        /// site, so changing it here only affects callers once they are recompiled, and late-bound
        /// callers never see it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x19F)]
        
        [return: 
        MarshalAs(
        UnmanagedType.Interface)]
        IXGIS_Shape AddShape(
                        [In]
                        [MarshalAs(
            UnmanagedType.Interface)]
                        IXGIS_Shape _shape, 
                        [In]
                        bool _copyfield = false);
        
        /// <summary>
        /// Returns an interface pointer created on the native side; the managed wrapper keeps a COM
        /// reference to it until it is released or collected.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1A0)]
        
        [return: 
        MarshalAs(
        UnmanagedType.Interface)]
        IXGIS_Shape CreateShape(
                        [In]
                        XGIS_ShapeType _type);
        
        /// <summary>
        /// Takes five by-value inputs: an extent, a query string, a shape, a second string and a
        /// flag. The strings may be null, which reaches native code as null BSTRs. The void return
        /// means this call only changes native state; the result is read through later calls.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1A1)]
        void MoveFirst(
                        [In]
                        [MarshalAs(
            UnmanagedType.Interface)]
                        XGIS_Extent _extent, 
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _query, 
                        [In]
                        [MarshalAs(
            UnmanagedType.Interface)]
                        IXGIS_Shape _shape, 
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _de9im, 
                        [In]
                        bool _skipDeleted);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1A2)]
        void MoveNext();
        
        /// <summary>
        /// Like the other bool members, this converts a VARIANT_BOOL result.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1A3)]
        
        bool Eof();
        
        /// <summary>
        /// Takes the identical five-parameter list as MoveFirst but returns an interface pointer,
        /// which may be null if the native side returns no shape.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1A4)]
        
        [return: 
        MarshalAs(
        UnmanagedType.Interface)]
        IXGIS_Shape FindFirst(
                        [In]
                        [MarshalAs(
            UnmanagedType.Interface)]
                        XGIS_Extent _extent, 
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _query, 
                        [In]
                        [MarshalAs(
            UnmanagedType.Interface)]
                        IXGIS_Shape _shape, 
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _de9im, 
                        [In]
                        bool _skipDeleted);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1A5)]
        
        [return: 
        MarshalAs(
        UnmanagedType.Interface)]
        IXGIS_Shape FindNext();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1A6)]
        
        [return: 
        MarshalAs(
        UnmanagedType.Interface)]
        IXGIS_Shape Shape();
        
        /// <summary>
        /// The uid is passed as a 32-bit integer by value; the returned interface pointer may be
        /// null, so callers should test it before use.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1A7)]
        
        [return: 
        MarshalAs(
        UnmanagedType.Interface)]
        IXGIS_Shape GetShape(
                        [In]
                        int _uid);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1A8)]
        
        int GetLastUid();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1A9)]
        
        int GetNewUid();
        
        /// <summary>
        /// UnmanagedType.Struct on an object return means the native side returns a VARIANT that
        /// the runtime converts to a boxed managed value, such as an int, double, string or
        /// DateTime according to its variant type; an empty VARIANT becomes null.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1AA)]
        
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetField(
                        [In]
                        int _uid, 
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _field);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1AB)]
        
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetFieldEx(
                        [In]
                        int _uid, 
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _field);
        
        /// <summary>
        /// Both strings are independent BSTR inputs; the void return gives no success flag, unlike
        /// DrawScope just below, which takes the same two strings.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1AC)]
        void PaintScope(
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _query, 
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _style);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1AD)]
        
        bool DrawScope(
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _query, 
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _style);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1AE)]
        void PaintLabelScope(
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _query, 
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _style);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1AF)]
        
        bool DrawLabelScope(
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _query, 
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _style);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1B0)]
        void PaintChartScope(
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _query, 
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _style);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1B1)]
        
        bool DrawChartScope(
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _query, 
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _style);
        
        /// <summary>
        /// The default of true for the last argument is applied at compile time in each C# caller,
        /// as with the other optional parameters in this interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1B2)]
        void InvalidateScope(
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _query, 
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _style, 
                        [In]
                        bool _full = true);
        
        /// <summary>
        /// The centroid argument goes in as an interface pointer, and a separate interface pointer
        /// is returned.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1B3)]
        
        [return: 
        MarshalAs(
        UnmanagedType.Interface)]
        XGIS_Point CentroidScope(
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _query, 
                        [In]
                        [MarshalAs(
            UnmanagedType.Interface)]
                        XGIS_Point _centroid);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1B4)]
        void Delete(
                        [In]
                        int _uid);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1B5)]
        void Revert(
                        [In]
                        int _uid);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1B6)]
        void Deselect(
                        [In]
                        int _uid);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1B7)]
        void DeselectAll();
        
        /// <summary>
        /// The precision is a double passed by value and _visible defaults to true through C#
        /// optional-parameter rules; the result may be a null interface pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1B8)]
        
        [return: 
        MarshalAs(
        UnmanagedType.Interface)]
        IXGIS_Shape Locate(
                        [In]
                        [MarshalAs(
            UnmanagedType.Interface)]
                        XGIS_Point _ptg, 
                        [In]
                        double _prec, 
                        [In]
                        bool _visible = true);
        
        /// <summary>
        /// The three ref parameters are marked In and Out, so the caller's current values are sent
        /// in and whatever the native side writes is copied back after the call. For _proj the
        /// marshaler may replace the caller's reference with a different wrapper or with null, so
        /// callers must read the variable again after the call rather than keep the old object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1B9)]
        
        [return: 
        MarshalAs(
        UnmanagedType.Interface)]
        IXGIS_Shape LocateEx(
                        [In]
                        [MarshalAs(
            UnmanagedType.Interface)]
                        XGIS_Point _ptg, 
                        [In]
                        double _prec, 
                        [In]
                        int _uid, 
                        [In]
                        [Out]
                        ref double _dist, 
                        [In]
                        [Out]
                        ref int _part, 
                        [In]
                        [Out]
                        [MarshalAs(
            UnmanagedType.Interface)]
                        ref XGIS_Point _proj, 
                        [In]
                        bool _visible = true);
        
        /// <summary>
        /// Returns a 32-bit integer computed on the native side; what it means when no field
        /// matches is defined there, not in this declaration.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1BA)]
        
        int FindField(
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _name);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1BB)]
        
        int FindFieldInternal(
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _name);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1BC)]
        void AddField(
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _name, 
                        [In]
                        XGIS_FieldType _type, 
                        [In]
                        int _width, 
                        [In]
                        int _decimal);
        
        /// <summary>
        /// Extends AddField's four parameters with two optional trailing ones whose defaults, false
        /// and 0, are compiled into each C# caller; callers that go through IDispatch must supply
        /// all six.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1BD)]
        void AddFieldInternal(
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _name, 
                        [In]
                        XGIS_FieldType _type, 
                        [In]
                        int _width, 
                        [In]
                        int _decimal, 
                        [In]
                        bool _saved = false, 
                        [In]
                        int _binary = 0);
        
        /// <summary>
        /// Both names are separate BSTRs; width and decimal are passed by value in the same order
        /// as in AddField.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1BE)]
        void RenameField(
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _name, 
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _newname, 
                        [In]
                        int _width, 
                        [In]
                        int _decimal);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1BF)]
        void DeleteField(
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _name);
        
        /// <summary>
        /// The id is a by-value integer and the returned interface pointer may be null if the
        /// native side returns none.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1C0)]
        
        [return: 
        MarshalAs(
        UnmanagedType.Interface)]
        XGIS_FieldInfo FieldInfo(
                        [In]
                        int _id);
        
        /// <summary>
        /// _forced defaults to false at each C# call site; _maxwidth is passed unchecked, so any
        /// range limits are enforced natively.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1C1)]
        void PrepareExportFieldNames(
                        [In]
                        int _maxwidth, 
                        [In]
                        bool _forced = false);
        
        /// <summary>
        /// Same parameter list and marshaling as ImportLayer, with its own DispId. The two members
        /// are declared far apart, so their vtable slots differ, and callers must not rely on one
        /// substituting for the other.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(0x1C4)]
        void ExportLayer(
                        [In]
                        [MarshalAs(
            UnmanagedType.Interface)]
                        IXGIS_LayerVector _layer, 
                        [In]
                        [MarshalAs(
            UnmanagedType.Interface)]
                        XGIS_Extent _extent, 
                        [In]
                        XGIS_ShapeType _type, 
                        [In]
                        [MarshalAs(UnmanagedType.BStr)]
                        string _scope, 
                        [In]
                        bool _truncated);
    }
}
