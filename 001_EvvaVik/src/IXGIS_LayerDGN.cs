/*
 * Declares a COM interop view of a layer object whose code lives outside .NET, so C# callers reach
 * it through runtime-generated call stubs rather than managed bodies. Each member is bound to a
 * dispatch ID for late-bound IDispatch calls, and its declaration position fixes its early-bound
 * vtable slot, so one contract serves both calling styles. Strings cross as BSTRs, point, extent,
 * shape and layer arguments as interface pointers, and field values as VARIANTs. Iteration and
 * search state lives in the COM object rather than in method arguments, so calls such as a
 * first-move followed by next-moves rely on their order.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace EvvaVik
{
    /// <summary>
    /// ComImport with this GUID makes a cast of a runtime-callable wrapper to this interface
    /// perform QueryInterface for that IID, and the dual and dispatchable flags expose the members
    /// both through the vtable and through IDispatch. Inserting, removing or reordering members
    /// shifts every later vtable slot and breaks early-bound calls, even if the DispIds stay the
    /// same.
    /// </summary>
    [ComImport, Guid("B08D3313-184D-4D6E-A889-23C8D73DFDC1"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IXGIS_LayerDGN : IXBaseObject
    {
        /// <summary>
        /// The FHidden flag hides this member from type-library browsers without changing how it is
        /// called, and its DispId sits far outside the range the other members use. _obj crosses as
        /// a plain 32-bit int, so a value wider than 32 bits cannot pass through this signature.
        /// </summary>
        [DispId(100000302), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);
        /// <summary>
        /// InternalCall with MethodCodeType.Runtime means none of these members has a managed body:
        /// the runtime supplies a stub that forwards the call to the COM object and turns a failing
        /// HRESULT into an exception.
        /// </summary>
        [DispId(305), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Paint();
        [DispId(306), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool Draw();
        [DispId(307), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DrawEditingPoints();
        [DispId(308), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void PaintLabel();
        [DispId(309), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void PaintChart();
        [DispId(310), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool DrawLabel();
        [DispId(311), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool DrawChart();
        [DispId(312), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void RevertAll();
        /// <summary>
        /// Decimal and hexadecimal DispIds are mixed but share one number space. For example, 0x157
        /// below is 343, and 0x15e is 350, directly following 342.
        /// </summary>
        [DispId(334), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Move([In] int _step);
        [DispId(335), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ReadConfig();
        [DispId(336), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void RereadConfig();
        [DispId(337), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void WriteConfig();
        [DispId(338), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SaveAll();
        [DispId(339), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SaveData();
        [DispId(340), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool MustSave();
        [DispId(341), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void RecalcExtent();
        [DispId(342), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void RecalcProjectedExtent();
        [DispId(0x157), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Lock();
        [DispId(0x158), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Unlock();
        /// <summary>
        /// The point goes out and comes back as an interface pointer, so whether the result is the
        /// argument object or a new one is decided by the COM side.
        /// </summary>
        [DispId(0x159), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        XGIS_Point Project([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        [DispId(0x15a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        XGIS_Point3D Project3D([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        [DispId(0x15b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        XGIS_Point Unproject([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        [DispId(0x15c), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        XGIS_Point3D Unproject3D([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        [DispId(0x15d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Alive();
        [DispId(0x15e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Dormant();
        /// <summary>
        /// 0x165 is 357, leaving a gap after Dormant at 350, so the IDs are not strictly
        /// consecutive across the interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x165)]
        void Open();
        [DispId(0x16e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void MoveEx([In] int _step);
        /// <summary>
        /// A null string marshals as a null BSTR. The extent is passed as an interface, not a
        /// copied struct.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x19c)]
        void Build([In, MarshalAs(UnmanagedType.BStr)] string _path, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] XGIS_ShapeType _type);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x19d)]
        void ImportStructure([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer);
        /// <summary>
        /// Shares its parameter list with ExportLayer at 0x1c4 (452), only with the direction
        /// through _layer reversed.
        /// </summary>
        [DispId(0x19e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ImportLayer([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] XGIS_ShapeType _type, [In, MarshalAs(UnmanagedType.BStr)] string _scope, [In] bool _truncated);
        /// <summary>
        /// DefaultParameterValue(false) lets C# callers omit _copyfield, and the compiler then
        /// emits false at the call site.
        /// </summary>
        [DispId(0x19f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        IXGIS_Shape AddShape([In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [Optional, DefaultParameterValue(false), In] bool _copyfield);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1a0)]
        IXGIS_Shape CreateShape([In] XGIS_ShapeType _type);
        /// <summary>
        /// Returns nothing and has no cursor argument, so the position that MoveNext, Eof and Shape
        /// work from must be held inside the COM object and set up by this call first.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1a1)]
        void MoveFirst([In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In, MarshalAs(UnmanagedType.BStr)] string _de9im, [In] bool _skipDeleted);
        [DispId(0x1a2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void MoveNext();
        [DispId(0x1a3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool Eof();
        /// <summary>
        /// Takes the same five filter arguments as MoveFirst but returns the shape directly.
        /// FindNext has no parameters, so it can only continue from state left by a preceding
        /// FindFirst.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1a4)]
        IXGIS_Shape FindFirst([In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In, MarshalAs(UnmanagedType.BStr)] string _de9im, [In] bool _skipDeleted);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1a5)]
        IXGIS_Shape FindNext();
        [DispId(0x1a6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        IXGIS_Shape Shape();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1a7)]
        IXGIS_Shape GetShape([In] int _uid);
        [DispId(0x1a8), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int GetLastUid();
        [DispId(0x1a9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int GetNewUid();
        /// <summary>
        /// UnmanagedType.Struct on an object return marshals a VARIANT, so the managed type depends
        /// on the variant tag. For example, a BSTR variant arrives as string and an empty variant
        /// arrives as null.
        /// </summary>
        [DispId(0x1aa), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetField([In] int _uid, [In, MarshalAs(UnmanagedType.BStr)] string _field);
        /// <summary>
        /// Same signature and VARIANT marshaling as GetField at 0x1aa (426), one DispId higher.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1ab)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetFieldEx([In] int _uid, [In, MarshalAs(UnmanagedType.BStr)] string _field);
        [DispId(0x1ac), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void PaintScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        [DispId(0x1ad), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool DrawScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        /// <summary>
        /// DispId 430 is written in decimal, filling the gap between 0x1ad (429) and 0x1af (431).
        /// </summary>
        [DispId(430), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void PaintLabelScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        [DispId(0x1af), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool DrawLabelScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1b0)]
        void PaintChartScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1b1)]
        bool DrawChartScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        /// <summary>
        /// _full defaults to true when omitted, unlike the other optional flags here, most of which
        /// default to false.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1b2)]
        void InvalidateScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style, [Optional, DefaultParameterValue(true), In] bool _full);
        /// <summary>
        /// _centroid is passed in as an interface pointer, and a separate point is returned.
        /// Whether the two are the same object depends on the COM implementation.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1b3)]
        XGIS_Point CentroidScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _centroid);
        [DispId(0x1b4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Delete([In] int _uid);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1b5)]
        void Revert([In] int _uid);
        [DispId(0x1b6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Deselect([In] int _uid);
        [DispId(0x1b7), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DeselectAll();
        /// <summary>
        /// 440 is decimal for 0x1b8, keeping Locate in sequence between 0x1b7 and 0x1b9. _visible
        /// defaults to true when omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(440)]
        IXGIS_Shape Locate([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In] double _prec, [Optional, DefaultParameterValue(true), In] bool _visible);
        /// <summary>
        /// _dist, _part and _proj are In/Out by reference, so values the caller sets go in and the
        /// callee's values are copied back after the call. For _proj, the callee can hand back a
        /// different interface pointer than the one passed.
        /// </summary>
        [DispId(0x1b9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        IXGIS_Shape LocateEx([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In] double _prec, [In] int _uid, [In, Out] ref double _dist, [In, Out] ref int _part, [In, Out, MarshalAs(UnmanagedType.Interface)] ref XGIS_Point _proj, [Optional, DefaultParameterValue(true), In] bool _visible);
        [DispId(0x1ba), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int FindField([In, MarshalAs(UnmanagedType.BStr)] string _name);
        /// <summary>
        /// Mirrors FindField, with its DispId one higher (0x1bb, 443), and takes the same single
        /// BSTR name.
        /// </summary>
        [DispId(0x1bb), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int FindFieldInternal([In, MarshalAs(UnmanagedType.BStr)] string _name);
        [DispId(0x1bc), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AddField([In, MarshalAs(UnmanagedType.BStr)] string _name, [In] XGIS_FieldType _type, [In] int _width, [In] int _decimal);
        /// <summary>
        /// The two trailing optional parameters default to false and 0. Callers that use positional
        /// arguments must therefore supply _saved before they can supply _binary.
        /// </summary>
        [DispId(0x1bd), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AddFieldInternal([In, MarshalAs(UnmanagedType.BStr)] string _name, [In] XGIS_FieldType _type, [In] int _width, [In] int _decimal, [Optional, DefaultParameterValue(false), In] bool _saved, [Optional, DefaultParameterValue(0), In] int _binary);
        /// <summary>
        /// Unlike AddField, no field type is passed here, only the name, the new name, width and
        /// decimal count.
        /// </summary>
        [DispId(0x1be), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void RenameField([In, MarshalAs(UnmanagedType.BStr)] string _name, [In, MarshalAs(UnmanagedType.BStr)] string _newname, [In] int _width, [In] int _decimal);
        [DispId(0x1bf), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DeleteField([In, MarshalAs(UnmanagedType.BStr)] string _name);
        /// <summary>
        /// _id is an int index, whereas FindField above returns an int and takes a name.
        /// FieldInfo's result comes back as an interface pointer.
        /// </summary>
        [DispId(0x1c0), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        XGIS_FieldInfo FieldInfo([In] int _id);
        /// <summary>
        /// _forced defaults to false when omitted. 0x1c1 is 449, and the next member jumps to 0x1c4
        /// (452).
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1c1)]
        void PrepareExportFieldNames([In] int _maxwidth, [Optional, DefaultParameterValue(false), In] bool _forced);
        [DispId(0x1c4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ExportLayer([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] XGIS_ShapeType _type, [In, MarshalAs(UnmanagedType.BStr)] string _scope, [In] bool _truncated);
        /// <summary>
        /// 0x1f5 is 501, the highest ordinary DispId in the interface. _byte is a single unsigned
        /// byte, so only values 0 to 255 can be passed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1f5)]
        void SetClassFilter([In] bool _use, [In] byte _byte);
    }
}
