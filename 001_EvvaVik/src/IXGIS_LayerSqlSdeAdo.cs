/*
 * Exposes a native COM object to managed code through an imported dual interface, so every call
 * here crosses into native code and has no managed body behind it. The signatures group into
 * rendering calls, configuration and save calls, and conversion of XGIS_Point values. They also
 * cover cursor-style shape lookup filtered by extent and query strings, shape and field access by
 * integer uid, field schema edits, and layer import and export. Arguments marshal as BSTR strings,
 * COM interface pointers, VARIANT_BOOL flags and 32-bit integers, and the interface extends
 * IXBaseObject.
 */
namespace EvvaVik {
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The GUID is the interface identifier the runtime passes to QueryInterface when a COM object
    /// is cast to this type, so changing it makes such casts fail.
    /// </summary>
    [Guid("F784FA68-7293-4E54-A682-1DA26611D2C5")]
    [TypeLibType(4160)]
    [ComImport()]
    public interface IXGIS_LayerSqlSdeAdo : IXBaseObject {

        /// <summary>
        /// 0x40 is the Hidden function flag, which keeps this member out of type-library browsers
        /// while leaving it callable. Each DispId is the number IDispatch uses to route a
        /// late-bound call to that member.
        /// </summary>
        [DispId(100000302)]
        [TypeLibFunc(0x40)]
        void AttachDelphiObj(
            [In] int _obj, 
            [In] bool _own);

        [DispId(305)]
        void Paint();

        [DispId(306)]
        bool Draw();

        [DispId(307)]
        void DrawEditingPoints();

        [DispId(308)]
        void PaintLabel();

        [DispId(309)]
        void PaintChart();

        [DispId(310)]
        bool DrawLabel();

        [DispId(311)]
        bool DrawChart();

        [DispId(312)]
        void RevertAll();

        [DispId(334)]
        void Move(
            [In] int _step);

        [DispId(335)]
        void ReadConfig();

        [DispId(336)]
        void RereadConfig();

        [DispId(337)]
        void WriteConfig();

        [DispId(338)]
        void SaveAll();

        [DispId(339)]
        void SaveData();

        [DispId(340)]
        bool MustSave();

        [DispId(341)]
        void RecalcExtent();

        [DispId(342)]
        void RecalcProjectedExtent();

        [DispId(343)]
        void Lock();

        [DispId(344)]
        void Unlock();

        /// <summary>
        /// Input and result both marshal as COM interface pointers, and the 3D and reverse variants
        /// below follow the same pattern with their own point types.
        /// </summary>
        [DispId(345)]
        [return:MarshalAs(UnmanagedType.Interface)]
        XGIS_Point Project(
            [In] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);

        [DispId(346)]
        [return:MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D Project3D(
            [In] [MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);

        [DispId(347)]
        [return:MarshalAs(UnmanagedType.Interface)]
        XGIS_Point Unproject(
            [In] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);

        [DispId(348)]
        [return:MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D Unproject3D(
            [In] [MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);

        [DispId(349)]
        void Alive();

        [DispId(350)]
        void Dormant();

        [DispId(357)]
        void Open();

        [DispId(366)]
        void MoveEx(
            [In] int _step);

        /// <summary>
        /// Strings marshal as BSTRs, and a null managed string is sent as a null BSTR rather than
        /// an empty one.
        /// </summary>
        [DispId(412)]
        void Build(
            [In] [MarshalAs(UnmanagedType.BStr)] string _path, 
            [In] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, 
            [In] XGIS_ShapeType _type);

        [DispId(413)]
        void ImportStructure(
            [In] [MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer);

        [DispId(414)]
        void ImportLayer(
            [In] [MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer, 
            [In] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, 
            [In] XGIS_ShapeType _type, 
            [In] [MarshalAs(UnmanagedType.BStr)] string _scope, 
            [In] bool _truncated);

        /// <summary>
        /// _copyfield is a C# optional parameter, so a caller that omits it has false compiled into
        /// its own call site. Changing the default here only affects callers rebuilt afterwards.
        /// </summary>
        [DispId(415)]
        [return:MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape AddShape(
            [In] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, 
            [In] bool _copyfield = false);

        [DispId(416)]
        [return:MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape CreateShape(
            [In] XGIS_ShapeType _type);

        /// <summary>
        /// Takes the same five arguments, in the same order, as FindFirst but returns nothing,
        /// whereas FindFirst hands back an IXGIS_Shape.
        /// </summary>
        [DispId(417)]
        void MoveFirst(
            [In] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, 
            [In] [MarshalAs(UnmanagedType.BStr)] string _query, 
            [In] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, 
            [In] [MarshalAs(UnmanagedType.BStr)] string _de9im, 
            [In] bool _skipDeleted);

        [DispId(418)]
        void MoveNext();

        [DispId(419)]
        bool Eof();

        [DispId(420)]
        [return:MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape FindFirst(
            [In] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, 
            [In] [MarshalAs(UnmanagedType.BStr)] string _query, 
            [In] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, 
            [In] [MarshalAs(UnmanagedType.BStr)] string _de9im, 
            [In] bool _skipDeleted);

        [DispId(421)]
        [return:MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape FindNext();

        [DispId(422)]
        [return:MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Shape();

        [DispId(423)]
        [return:MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape GetShape(
            [In] int _uid);

        [DispId(424)]
        int GetLastUid();

        [DispId(425)]
        int GetNewUid();

        /// <summary>
        /// UnmanagedType.Struct on an object return means a VARIANT, which the marshaler turns into
        /// a boxed managed value, so callers must test or cast its type. An empty VARIANT arrives
        /// as null, and GetFieldEx below has the identical signature.
        /// </summary>
        [DispId(426)]
        [return:MarshalAs(UnmanagedType.Struct)]
        object GetField(
            [In] int _uid, 
            [In] [MarshalAs(UnmanagedType.BStr)] string _field);

        [DispId(427)]
        [return:MarshalAs(UnmanagedType.Struct)]
        object GetFieldEx(
            [In] int _uid, 
            [In] [MarshalAs(UnmanagedType.BStr)] string _field);

        [DispId(428)]
        void PaintScope(
            [In] [MarshalAs(UnmanagedType.BStr)] string _query, 
            [In] [MarshalAs(UnmanagedType.BStr)] string _style);

        [DispId(429)]
        bool DrawScope(
            [In] [MarshalAs(UnmanagedType.BStr)] string _query, 
            [In] [MarshalAs(UnmanagedType.BStr)] string _style);

        [DispId(430)]
        void PaintLabelScope(
            [In] [MarshalAs(UnmanagedType.BStr)] string _query, 
            [In] [MarshalAs(UnmanagedType.BStr)] string _style);

        [DispId(431)]
        bool DrawLabelScope(
            [In] [MarshalAs(UnmanagedType.BStr)] string _query, 
            [In] [MarshalAs(UnmanagedType.BStr)] string _style);

        [DispId(432)]
        void PaintChartScope(
            [In] [MarshalAs(UnmanagedType.BStr)] string _query, 
            [In] [MarshalAs(UnmanagedType.BStr)] string _style);

        [DispId(433)]
        bool DrawChartScope(
            [In] [MarshalAs(UnmanagedType.BStr)] string _query, 
            [In] [MarshalAs(UnmanagedType.BStr)] string _style);

        /// <summary>
        /// _full defaults to true, so a call that passes only the query and style sends true.
        /// </summary>
        [DispId(434)]
        void InvalidateScope(
            [In] [MarshalAs(UnmanagedType.BStr)] string _query, 
            [In] [MarshalAs(UnmanagedType.BStr)] string _style, 
            [In] bool _full = true);

        [DispId(435)]
        [return:MarshalAs(UnmanagedType.Interface)]
        XGIS_Point CentroidScope(
            [In] [MarshalAs(UnmanagedType.BStr)] string _query, 
            [In] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _centroid);

        [DispId(436)]
        void Delete(
            [In] int _uid);

        [DispId(437)]
        void Revert(
            [In] int _uid);

        [DispId(438)]
        void Deselect(
            [In] int _uid);

        [DispId(439)]
        void DeselectAll();

        [DispId(440)]
        [return:MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Locate(
            [In] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, 
            [In] double _prec, 
            [In] bool _visible = true);

        /// <summary>
        /// The three ref parameters are marshaled in both directions: the caller's current values
        /// are sent, and whatever the native side writes back replaces them after the call,
        /// including the XGIS_Point reference held in _proj.
        /// </summary>
        [DispId(441)]
        [return:MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape LocateEx(
            [In] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, 
            [In] double _prec, 
            [In] int _uid, 
            [In] [Out] ref double _dist, 
            [In] [Out] ref int _part, 
            [In] [Out] [MarshalAs(UnmanagedType.Interface)] ref XGIS_Point _proj, 
            [In] bool _visible = true);

        [DispId(442)]
        int FindField(
            [In] [MarshalAs(UnmanagedType.BStr)] string _name);

        [DispId(443)]
        int FindFieldInternal(
            [In] [MarshalAs(UnmanagedType.BStr)] string _name);

        [DispId(444)]
        void AddField(
            [In] [MarshalAs(UnmanagedType.BStr)] string _name, 
            [In] XGIS_FieldType _type, 
            [In] int _width, 
            [In] int _decimal);

        /// <summary>
        /// The two trailing optional parameters, _saved defaulting to false and _binary to 0, are
        /// fixed at each caller's compile time, just like other optional arguments in this
        /// interface.
        /// </summary>
        [DispId(445)]
        void AddFieldInternal(
            [In] [MarshalAs(UnmanagedType.BStr)] string _name, 
            [In] XGIS_FieldType _type, 
            [In] int _width, 
            [In] int _decimal, 
            [In] bool _saved = false, 
            [In] int _binary = 0);

        [DispId(446)]
        void RenameField(
            [In] [MarshalAs(UnmanagedType.BStr)] string _name, 
            [In] [MarshalAs(UnmanagedType.BStr)] string _newname, 
            [In] int _width, 
            [In] int _decimal);

        [DispId(447)]
        void DeleteField(
            [In] [MarshalAs(UnmanagedType.BStr)] string _name);

        [DispId(448)]
        [return:MarshalAs(UnmanagedType.Interface)]
        XGIS_FieldInfo FieldInfo(
            [In] int _id);

        [DispId(449)]
        void PrepareExportFieldNames(
            [In] int _maxwidth, 
            [In] bool _forced = false);

        /// <summary>
        /// Takes the same argument list as ImportLayer, with _layer as the other IXGIS_LayerVector
        /// involved.
        /// </summary>
        [DispId(452)]
        void ExportLayer(
            [In] [MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer, 
            [In] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, 
            [In] XGIS_ShapeType _type, 
            [In] [MarshalAs(UnmanagedType.BStr)] string _scope, 
            [In] bool _truncated);
    }
}
