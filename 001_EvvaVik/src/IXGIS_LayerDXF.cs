/*
 * Declares the managed view of a COM interface, identified by its GUID, through which .NET code
 * calls a layer object implemented outside the runtime. Each member carries a DispId, so it can be
 * reached through IDispatch as well as through the vtable. Strings cross the boundary as BSTRs and
 * objects as interface pointers, while GetField and GetFieldEx return VARIANTs. The interface adds
 * its members to IXBaseObject and holds no state of its own, so every call is forwarded to the
 * underlying COM object.
 */
namespace EvvaVik
{
    using System;
    using System.Runtime.InteropServices;
    using System.Security;

    /// <summary>
    /// ComImport tells the runtime that COM defines this interface, so the Guid must match the IID
    /// the native object accepts in QueryInterface, or a cast to this type fails. The value 0x1040
    /// combines the Dual (0x40) and Dispatchable (0x1000) type-library flags. With no InterfaceType
    /// attribute the runtime treats the interface as dual, so declaration order fixes the vtable
    /// slots: reordering, inserting or removing a member shifts every later slot and sends calls to
    /// the wrong native method.
    /// </summary>
    [ComImport, Guid("202EB2C1-6B9E-4C7D-A298-D79C4F45DDB3"), TypeLibType((short) 0x1040)]
    public interface IXGIS_LayerDXF : IXBaseObject
    {
        /// <summary>
        /// TypeLibFunc 0x40 is the Hidden flag, which keeps this member out of type-library
        /// browsers. The _obj argument is a 32-bit int, so it cannot carry a 64-bit value.
        /// </summary>
        [DispId(0x5f5e22e), TypeLibFunc((short) 0x40)]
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
        /// The DispIds mix hex and decimal notation; 310 equals 0x136, so this entry falls between
        /// 0x135 and 0x137.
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
        /// <summary>
        /// MarshalAs Interface on both the parameter and the return passes raw COM interface
        /// pointers. The runtime wraps the returned pointer in a runtime callable wrapper.
        /// </summary>
        [DispId(0x159)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point Project([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        [DispId(0x15a)]
        [return: MarshalAs(UnmanagedType.Interface)]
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
        [DispId(0x19f)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape AddShape([In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [Optional, In, DefaultParameterValue(false)] bool _copyfield);
        [DispId(0x1a0)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape CreateShape([In] XGIS_ShapeType _type);
        /// <summary>
        /// MoveFirst and FindFirst take the same five arguments (extent, query, shape, DE-9IM
        /// string, skip-deleted flag), but only FindFirst returns a shape.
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
        [DispId(0x1a5)]
        [return: MarshalAs(UnmanagedType.Interface)]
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
        /// <summary>
        /// MarshalAs Struct on an object return means the native side returns a VARIANT, which the
        /// runtime converts to the matching boxed .NET value. For example, VT_I4 arrives as a boxed
        /// int and VT_EMPTY as null.
        /// </summary>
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
        void InvalidateScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style, [Optional, In, DefaultParameterValue(true)] bool _full);
        [DispId(0x1b3)]
        [return: MarshalAs(UnmanagedType.Interface)]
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
        [DispId(440)]
        IXGIS_Shape Locate([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In] double _prec, [Optional, In, DefaultParameterValue(true)] bool _visible);
        /// <summary>
        /// _dist, _part and _proj are ref parameters marked In and Out, so the caller's values are
        /// sent in and then replaced by whatever the native side writes back. C# requires callers
        /// to assign them before the call.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x1b9)]
        IXGIS_Shape LocateEx([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In] double _prec, [In] int _uid, [In, Out] ref double _dist, [In, Out] ref int _part, [MarshalAs(UnmanagedType.Interface), Out, In] ref XGIS_Point _proj, [Optional, DefaultParameterValue(true), In] bool _visible);
        [DispId(0x1ba)]
        int FindField([In, MarshalAs(UnmanagedType.BStr)] string _name);
        [DispId(0x1bb)]
        int FindFieldInternal([In, MarshalAs(UnmanagedType.BStr)] string _name);
        [DispId(0x1bc)]
        void AddField([In, MarshalAs(UnmanagedType.BStr)] string _name, [In] XGIS_FieldType _type, [In] int _width, [In] int _decimal);
        /// <summary>
        /// Both trailing parameters are optional; omitted arguments pass false for _saved and 0 for
        /// _binary.
        /// </summary>
        [DispId(0x1bd)]
        void AddFieldInternal([In, MarshalAs(UnmanagedType.BStr)] string _name, [In] XGIS_FieldType _type, [In] int _width, [In] int _decimal, [DefaultParameterValue(false), Optional, In] bool _saved, [Optional, DefaultParameterValue(0), In] int _binary);
        [DispId(0x1be)]
        void RenameField([In, MarshalAs(UnmanagedType.BStr)] string _name, [In, MarshalAs(UnmanagedType.BStr)] string _newname, [In] int _width, [In] int _decimal);
        [DispId(0x1bf)]
        void DeleteField([In, MarshalAs(UnmanagedType.BStr)] string _name);
        [DispId(0x1c0)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_FieldInfo FieldInfo([In] int _id);
        [DispId(0x1c1)]
        void PrepareExportFieldNames([In] int _maxwidth, [Optional, DefaultParameterValue(false), In] bool _forced);
        /// <summary>
        /// ExportLayer takes the same parameter list as ImportLayer: a vector layer, an extent, a
        /// shape type, a scope string and a truncation flag.
        /// </summary>
        [DispId(0x1c4)]
        void ExportLayer([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] XGIS_ShapeType _type, [In, MarshalAs(UnmanagedType.BStr)] string _scope, [In] bool _truncated);
    }
}
