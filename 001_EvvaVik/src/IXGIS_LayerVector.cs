/*
 * Declares the managed side of an unmanaged COM vector-layer interface, so .NET code can call its
 * drawing, configuration, projection, shape, field and export operations through interop. No
 * member has a managed body, and every call crosses into the unmanaged implementation. The runtime
 * builds the proxy from the attributes. The Guid identifies the interface, and each DispId
 * identifies a member for late-bound dispatch. MarshalAs settings carry strings as BSTRs, object
 * results as VARIANTs, and points, extents, shapes and layers as interface pointers.
 */
namespace EvvaVik
{
    using System.Runtime.InteropServices;
    using System;

    /// <summary>
    /// The TypeLibType value combines TypeLibTypeFlags.FDispatchable (0x1000) and FDual (0x40).
    /// With no InterfaceType attribute the default dual binding applies, so early-bound calls use
    /// vtable slots in declaration order. Reordering, inserting or removing a member here shifts
    /// every later slot.
    /// </summary>
    [ComImport, TypeLibType((short) 0x1040), Guid("6DBFB13A-050A-4CE0-BAB1-53C968A62953")]
    public interface IXGIS_LayerVector : IXBaseObject
    {
        /// <summary>
        /// The value 0x40 is TypeLibFuncFlags.FHidden, which hides the member from type-library
        /// browsers but does not change how it is called. _obj crosses as a plain int, not as an
        /// interface pointer.
        /// </summary>
        [DispId(0x5f5e12e), TypeLibFunc((short) 0x40)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);
        [DispId(0x131)]
        void Paint();
        [DispId(0x132)]
        bool Draw();
        [DispId(0x133)]
        void DrawEditingPoints();
        [DispId(0x134)]
        void PaintLabel();
        [DispId(0x135)]
        void PaintChart();
        /// <summary>
        /// DispIds are written in mixed bases. 310 is 0x136, which fills the gap between 0x135 and
        /// 0x137. Likewise 340 is 0x154, 350 is 0x15e, 420 is 0x1a4 and 430 is 0x1ae. Keep the
        /// numbers as they are, because late-bound callers find members by them.
        /// </summary>
        [DispId(310)]
        bool DrawLabel();
        [DispId(0x137)]
        bool DrawChart();
        [DispId(0x138)]
        void RevertAll();
        [DispId(0x14e)]
        void Move([In] int _step);
        [DispId(0x14f)]
        void ReadConfig();
        [DispId(0x150)]
        void RereadConfig();
        [DispId(0x151)]
        void WriteConfig();
        [DispId(0x152)]
        void SaveAll();
        [DispId(0x153)]
        void SaveData();
        [DispId(340)]
        bool MustSave();
        [DispId(0x155)]
        void RecalcExtent();
        [DispId(0x156)]
        void RecalcProjectedExtent();
        [DispId(0x157)]
        void Lock();
        [DispId(0x158)]
        void Unlock();
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x159)]
        XGIS_Point Project([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x15a)]
        XGIS_Point3D Project3D([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x15b)]
        XGIS_Point Unproject([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x15c)]
        XGIS_Point3D Unproject3D([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        [DispId(0x15d)]
        void Alive();
        [DispId(350)]
        void Dormant();
        [DispId(0x165)]
        void Open();
        [DispId(0x16e)]
        void MoveEx([In] int _step);
        [DispId(0x19c)]
        void Build([In, MarshalAs(UnmanagedType.BStr)] string _path, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] XGIS_ShapeType _type);
        [DispId(0x19d)]
        void ImportStructure([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer);
        [DispId(0x19e)]
        void ImportLayer([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] XGIS_ShapeType _type, [In, MarshalAs(UnmanagedType.BStr)] string _scope, [In] bool _truncated);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x19f)]
        IXGIS_Shape AddShape([In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In, Optional, DefaultParameterValue(false)] bool _copyfield);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x1a0)]
        IXGIS_Shape CreateShape([In] XGIS_ShapeType _type);
        /// <summary>
        /// MoveFirst and FindFirst take the same five filter arguments in the same order: extent,
        /// query, shape, the _de9im string and the skip-deleted flag. Keep the two signatures in
        /// step if either changes.
        /// </summary>
        [DispId(0x1a1)]
        void MoveFirst([In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In, MarshalAs(UnmanagedType.BStr)] string _de9im, [In] bool _skipDeleted);
        [DispId(0x1a2)]
        void MoveNext();
        [DispId(0x1a3)]
        bool Eof();
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(420)]
        IXGIS_Shape FindFirst([In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In, MarshalAs(UnmanagedType.BStr)] string _de9im, [In] bool _skipDeleted);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x1a5)]
        IXGIS_Shape FindNext();
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x1a6)]
        IXGIS_Shape Shape();
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x1a7)]
        IXGIS_Shape GetShape([In] int _uid);
        [DispId(0x1a8)]
        int GetLastUid();
        [DispId(0x1a9)]
        int GetNewUid();
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0x1aa)]
        object GetField([In] int _uid, [In, MarshalAs(UnmanagedType.BStr)] string _field);
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0x1ab)]
        object GetFieldEx([In] int _uid, [In, MarshalAs(UnmanagedType.BStr)] string _field);
        [DispId(0x1ac)]
        void PaintScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        [DispId(0x1ad)]
        bool DrawScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        [DispId(430)]
        void PaintLabelScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        [DispId(0x1af)]
        bool DrawLabelScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        [DispId(0x1b0)]
        void PaintChartScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        [DispId(0x1b1)]
        bool DrawChartScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        [DispId(0x1b2)]
        void InvalidateScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style, [In, DefaultParameterValue(true), Optional] bool _full);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x1b3)]
        XGIS_Point CentroidScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _centroid);
        [DispId(0x1b4)]
        void Delete([In] int _uid);
        [DispId(0x1b5)]
        void Revert([In] int _uid);
        [DispId(0x1b6)]
        void Deselect([In] int _uid);
        [DispId(0x1b7)]
        void DeselectAll();
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x1b8)]
        IXGIS_Shape Locate([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In] double _prec, [In, Optional, DefaultParameterValue(true)] bool _visible);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x1b9)]
        IXGIS_Shape LocateEx([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In] double _prec, [In] int _uid, [In, Out] ref double _dist, [In, Out] ref int _part, [In, Out, MarshalAs(UnmanagedType.Interface)] ref XGIS_Point _proj, [In, Optional, DefaultParameterValue(true)] bool _visible);
        [DispId(0x1ba)]
        int FindField([In, MarshalAs(UnmanagedType.BStr)] string _name);
        [DispId(0x1bb)]
        int FindFieldInternal([In, MarshalAs(UnmanagedType.BStr)] string _name);
        [DispId(0x1bc)]
        void AddField([In, MarshalAs(UnmanagedType.BStr)] string _name, [In] XGIS_FieldType _type, [In] int _width, [In] int _decimal);
        /// <summary>
        /// The two trailing optional parameters default to false and 0 when omitted, so a
        /// four-argument call matches AddField's shape.
        /// </summary>
        [DispId(0x1bd)]
        void AddFieldInternal([In, MarshalAs(UnmanagedType.BStr)] string _name, [In] XGIS_FieldType _type, [In] int _width, [In] int _decimal, [In, Optional, DefaultParameterValue(false)] bool _saved, [In, Optional, DefaultParameterValue(0)] int _binary);
        [DispId(0x1be)]
        void RenameField([In, MarshalAs(UnmanagedType.BStr)] string _name, [In, MarshalAs(UnmanagedType.BStr)] string _newname, [In] int _width, [In] int _decimal);
        [DispId(0x1bf)]
        void DeleteField([In, MarshalAs(UnmanagedType.BStr)] string _name);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x1c0)]
        XGIS_FieldInfo FieldInfo([In] int _id);
        [DispId(0x1c1)]
        void PrepareExportFieldNames([In] int _maxwidth, [In, Optional, DefaultParameterValue(false)] bool _forced);
        /// <summary>
        /// DispId 0x1c4 skips 0x1c2 and 0x1c3, which no member here uses. The parameter list
        /// mirrors ImportLayer's, with the layer first and the scope string and truncation flag
        /// last.
        /// </summary>
        [DispId(0x1c4)]
        void ExportLayer([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] XGIS_ShapeType _type, [In, MarshalAs(UnmanagedType.BStr)] string _scope, [In] bool _truncated);
    }
}
