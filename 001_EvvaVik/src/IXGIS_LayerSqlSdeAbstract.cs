/*
 * Declares a COM interface through which managed code drives an unmanaged object. No member has a
 * managed body: each call on a COM object cast to this type is marshaled across and dispatched
 * either by vtable slot or by the DispId on the member. Strings cross as BSTRs, and points,
 * extents, shapes and layers cross as COM interface pointers. Field values come back as VARIANTs
 * unboxed into object. The interface extends IXBaseObject and holds no state of its own, so all
 * state lives in the object behind the interface pointer.
 */
namespace EvvaVik
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Guid is the interface ID used by QueryInterface, so changing it makes casts of existing
    /// objects fail. ComImport tells the runtime this type is implemented in unmanaged code.
    /// TypeLibType 4160 is 0x1000 | 0x40, FDispatchable plus FDual, so callers may bind early
    /// through the vtable or late through IDispatch with the DispIds below.
    /// </summary>
    [Guid("5CBA124A-86FC-4520-9FD5-70815714EC9B"), TypeLibType(4160), ComImport]
    public interface IXGIS_LayerSqlSdeAbstract : EvvaVik.IXBaseObject
    {
        /// <summary>
        /// InternalCall with MethodCodeType.Runtime marks each body as supplied by the runtime's
        /// COM stub. For early-bound calls the declaration order here must match the unmanaged
        /// vtable, so inserting, removing or reordering a member shifts the slot of every member
        /// after it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(100000302), TypeLibFunc(0x40)] void AttachDelphiObj([In] int _obj, [In] bool _own);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(305)] void Paint();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(306)] bool Draw();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(307)] void DrawEditingPoints();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(308)] void PaintLabel();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(309)] void PaintChart();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(310)] bool DrawLabel();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(311)] bool DrawChart();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(312)] void RevertAll();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(334)] void Move([In] int _step);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(335)] void ReadConfig();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(336)] void RereadConfig();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(337)] void WriteConfig();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(338)] void SaveAll();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(339)] void SaveData();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(340)] bool MustSave();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(341)] void RecalcExtent();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(342)] void RecalcProjectedExtent();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(343)] void Lock();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(344)] void Unlock();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x159)][return: MarshalAs(UnmanagedType.Interface)]
        EvvaVik.XGIS_Point Project([In, MarshalAs(UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x15a)][return: MarshalAs(UnmanagedType.Interface)]
        EvvaVik.XGIS_Point3D Project3D([In, MarshalAs(UnmanagedType.Interface)] EvvaVik.XGIS_Point3D _ptg);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x15b)][return: MarshalAs(UnmanagedType.Interface)]
        EvvaVik.XGIS_Point Unproject([In, MarshalAs(UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x15c)][return: MarshalAs(UnmanagedType.Interface)]
        EvvaVik.XGIS_Point3D Unproject3D([In, MarshalAs(UnmanagedType.Interface)] EvvaVik.XGIS_Point3D _ptg);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x15d)] void Alive();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(350)] void Dormant();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x165)] void Open();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x16e)] void MoveEx([In] int _step);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x19c)] void Build([In, MarshalAs(UnmanagedType.BStr)] string _path, [In, MarshalAs(UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [In] EvvaVik.XGIS_ShapeType _type);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x19d)] void ImportStructure([In, MarshalAs(UnmanagedType.Interface)] EvvaVik.IXGIS_LayerVector _layer);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x19e)] void ImportLayer([In, MarshalAs(UnmanagedType.Interface)] EvvaVik.IXGIS_LayerVector _layer, [In, MarshalAs(UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [In] EvvaVik.XGIS_ShapeType _type, [In, MarshalAs(UnmanagedType.BStr)] string _scope, [In] bool _truncated);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x19f)][return: MarshalAs(UnmanagedType.Interface)]
        EvvaVik.IXGIS_Shape AddShape([In, MarshalAs(UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape, [In] bool _copyfield = false);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1a0)][return: MarshalAs(UnmanagedType.Interface)]
        EvvaVik.IXGIS_Shape CreateShape([In] EvvaVik.XGIS_ShapeType _type);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1a1)] void MoveFirst([In, MarshalAs(UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape, [In, MarshalAs(UnmanagedType.BStr)] string _de9im, [In] bool _skipDeleted);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1a2)] void MoveNext();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1a3)] bool Eof();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1a4)][return: MarshalAs(UnmanagedType.Interface)]
        EvvaVik.IXGIS_Shape FindFirst([In, MarshalAs(UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape, [In, MarshalAs(UnmanagedType.BStr)] string _de9im, [In] bool _skipDeleted);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1a5)][return: MarshalAs(UnmanagedType.Interface)]
        EvvaVik.IXGIS_Shape FindNext();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1a6)][return: MarshalAs(UnmanagedType.Interface)]
        EvvaVik.IXGIS_Shape Shape();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1a7)][return: MarshalAs(UnmanagedType.Interface)]
        EvvaVik.IXGIS_Shape GetShape([In] int _uid);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1a8)] int GetLastUid();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1a9)] int GetNewUid();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1aa)][return: MarshalAs(UnmanagedType.Struct)]
        object GetField([In] int _uid, [In, MarshalAs(UnmanagedType.BStr)] string _field);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1ab)][return: MarshalAs(UnmanagedType.Struct)]
        object GetFieldEx([In] int _uid, [In, MarshalAs(UnmanagedType.BStr)] string _field);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1ac)] void PaintScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1ad)] bool DrawScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(430)] void PaintLabelScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1af)] bool DrawLabelScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1b0)] void PaintChartScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1b1)] bool DrawChartScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1b2)] void InvalidateScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style, [In] bool _full = true);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1b3)][return: MarshalAs(UnmanagedType.Interface)]
        EvvaVik.XGIS_Point CentroidScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.Interface)] EvvaVik.XGIS_Point _centroid);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1b4)] void Delete([In] int _uid);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1b5)] void Revert([In] int _uid);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1b6)] void Deselect([In] int _uid);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1b7)] void DeselectAll();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(440)][return: MarshalAs(UnmanagedType.Interface)]
        EvvaVik.IXGIS_Shape Locate([In, MarshalAs(UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg, [In] double _prec, [In] bool _visible = true);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1b9)][return: MarshalAs(UnmanagedType.Interface)]
        EvvaVik.IXGIS_Shape LocateEx([In, MarshalAs(UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg, [In] double _prec, [In] int _uid, [In, Out] ref double _dist, [In, Out] ref int _part, [In, Out, MarshalAs(UnmanagedType.Interface)] ref EvvaVik.XGIS_Point _proj, [In] bool _visible = true);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1ba)] int FindField([In, MarshalAs(UnmanagedType.BStr)] string _name);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1bb)] int FindFieldInternal([In, MarshalAs(UnmanagedType.BStr)] string _name);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1bc)] void AddField([In, MarshalAs(UnmanagedType.BStr)] string _name, [In] EvvaVik.XGIS_FieldType _type, [In] int _width, [In] int _decimal);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1bd)] void AddFieldInternal([In, MarshalAs(UnmanagedType.BStr)] string _name, [In] EvvaVik.XGIS_FieldType _type, [In] int _width, [In] int _decimal, [In] bool _saved = false, [In] int _binary = 0);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1be)] void RenameField([In, MarshalAs(UnmanagedType.BStr)] string _name, [In, MarshalAs(UnmanagedType.BStr)] string _newname, [In] int _width, [In] int _decimal);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1bf)] void DeleteField([In, MarshalAs(UnmanagedType.BStr)] string _name);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1c0)][return: MarshalAs(UnmanagedType.Interface)]
        EvvaVik.XGIS_FieldInfo FieldInfo([In] int _id);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1c1)] void PrepareExportFieldNames([In] int _maxwidth, [In] bool _forced = false);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1c4)] void ExportLayer([In, MarshalAs(UnmanagedType.Interface)] EvvaVik.IXGIS_LayerVector _layer, [In, MarshalAs(UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [In] EvvaVik.XGIS_ShapeType _type, [In, MarshalAs(UnmanagedType.BStr)] string _scope, [In] bool _truncated);
    }
}
