/*
 * Declares IXGIS_LayerSqlGmDbx, a COM-imported dual interface through which managed code calls a
 * layer object that lives outside the runtime. The runtime builds a wrapper from the GUID and
 * attributes. Each call goes either through the vtable, in declaration order, or, for late-bound
 * callers, through IDispatch by the DispId on each member. Members fall into drawing,
 * configuration and saving, projection, paired First/Next calls sharing one filter list, per-uid
 * shape and field access, and field-schema edits. Strings cross as BSTRs, object arguments as COM
 * interface pointers, and field values come back as VARIANTs.
 */
namespace EvvaVik
{
    /// <summary>
    /// ComImport means no managed code implements this interface; instances come from the COM side.
    /// The Guid must equal the IID the object answers to in QueryInterface, or casting a COM object
    /// to this type throws InvalidCastException. FDual with FDispatchable means the same methods
    /// are reachable both by vtable slot and by DispId, so neither member order nor DispIds may be
    /// changed.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("8640fb30-e83c-4283-a586-5b620b0c8139")]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    public interface IXGIS_LayerSqlGmDbx : IXBaseObject
    {
        /// <summary>
        /// Hidden from type-library browsers by FHidden but still callable. Its DispId of 100000302
        /// sits far outside the 305–506 range the other members use. Both arguments pass by value:
        /// the int as a 32-bit value and the bool with default COM marshaling.
        /// </summary>
        [System.Runtime.InteropServices.TypeLibFunc(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        [System.Runtime.InteropServices.DispId(100000302)]
        void AttachDelphiObj([System.Runtime.InteropServices.In] int _obj, [System.Runtime.InteropServices.In] bool _own);

        /// <summary>
        /// Paint returns nothing while Draw returns bool. Across this interface, bool uses the
        /// default COM marshaling, a VARIANT_BOOL where 0 is false and any other value reads as
        /// true.
        /// </summary>
        [System.Runtime.InteropServices.DispId(305)]
        void Paint();

        [System.Runtime.InteropServices.DispId(306)]
        bool Draw();

        [System.Runtime.InteropServices.DispId(307)]
        void DrawEditingPoints();

        /// <summary>
        /// PaintLabel/DrawLabel and PaintChart/DrawChart repeat the Paint/Draw split: void versus a
        /// bool result.
        /// </summary>
        [System.Runtime.InteropServices.DispId(308)]
        void PaintLabel();

        [System.Runtime.InteropServices.DispId(309)]
        void PaintChart();

        [System.Runtime.InteropServices.DispId(310)]
        bool DrawLabel();

        [System.Runtime.InteropServices.DispId(311)]
        bool DrawChart();

        /// <summary>
        /// After 312 the DispIds jump to 334. Late binding matches these numbers exactly, so they
        /// must match the type library and must not be renumbered to close the gap.
        /// </summary>
        [System.Runtime.InteropServices.DispId(312)]
        void RevertAll();

        /// <summary>
        /// Move and MoveEx (DispId 366) share the same single int parameter.
        /// </summary>
        [System.Runtime.InteropServices.DispId(334)]
        void Move([System.Runtime.InteropServices.In] int _step);

        /// <summary>
        /// ReadConfig, RereadConfig and WriteConfig take no arguments.
        /// </summary>
        [System.Runtime.InteropServices.DispId(335)]
        void ReadConfig();

        [System.Runtime.InteropServices.DispId(336)]
        void RereadConfig();

        [System.Runtime.InteropServices.DispId(337)]
        void WriteConfig();

        [System.Runtime.InteropServices.DispId(338)]
        void SaveAll();

        [System.Runtime.InteropServices.DispId(339)]
        void SaveData();

        /// <summary>
        /// MustSave is the only parameterless bool query in the save group. SaveAll and SaveData
        /// return nothing.
        /// </summary>
        [System.Runtime.InteropServices.DispId(340)]
        bool MustSave();

        [System.Runtime.InteropServices.DispId(341)]
        void RecalcExtent();

        [System.Runtime.InteropServices.DispId(342)]
        void RecalcProjectedExtent();

        /// <summary>
        /// Lock and Unlock carry no token or argument.
        /// </summary>
        [System.Runtime.InteropServices.DispId(343)]
        void Lock();

        [System.Runtime.InteropServices.DispId(344)]
        void Unlock();

        /// <summary>
        /// The argument is passed as an interface pointer and the result is wrapped in its own
        /// runtime callable wrapper. Do not assume they refer to the same object.
        /// </summary>
        [System.Runtime.InteropServices.DispId(345)]
        XGIS_Point Project([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg);

        /// <summary>
        /// The 3D variants mirror Project/Unproject, with XGIS_Point3D in place of XGIS_Point on
        /// both the argument and the result.
        /// </summary>
        [System.Runtime.InteropServices.DispId(346)]
        XGIS_Point3D Project3D([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point3D _ptg);

        [System.Runtime.InteropServices.DispId(347)]
        XGIS_Point Unproject([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg);

        [System.Runtime.InteropServices.DispId(348)]
        XGIS_Point3D Unproject3D([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point3D _ptg);

        /// <summary>
        /// Alive and Dormant, like Open below, take no arguments and return nothing.
        /// </summary>
        [System.Runtime.InteropServices.DispId(349)]
        void Alive();

        [System.Runtime.InteropServices.DispId(350)]
        void Dormant();

        [System.Runtime.InteropServices.DispId(357)]
        void Open();

        [System.Runtime.InteropServices.DispId(366)]
        void MoveEx([System.Runtime.InteropServices.In] int _step);

        /// <summary>
        /// The path goes as a BSTR, the extent as an interface pointer, and the shape type enum as
        /// its underlying integer value.
        /// </summary>
        [System.Runtime.InteropServices.DispId(412)]
        void Build([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _path, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In] XGIS_ShapeType _type);

        /// <summary>
        /// ImportStructure takes only the source layer, while ImportLayer adds extent, shape type,
        /// a BSTR scope and a truncation flag.
        /// </summary>
        [System.Runtime.InteropServices.DispId(413)]
        void ImportStructure([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerVector _layer);

        [System.Runtime.InteropServices.DispId(414)]
        void ImportLayer([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerVector _layer, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In] XGIS_ShapeType _type, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _scope, [System.Runtime.InteropServices.In] bool _truncated);

        /// <summary>
        /// _copyfield is a C# optional parameter, so its false default is compiled into each
        /// caller. Changing it here affects callers only after they are rebuilt.
        /// </summary>
        [System.Runtime.InteropServices.DispId(415)]
        IXGIS_Shape AddShape([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape, [System.Runtime.InteropServices.In] bool _copyfield = false);

        [System.Runtime.InteropServices.DispId(416)]
        IXGIS_Shape CreateShape([System.Runtime.InteropServices.In] XGIS_ShapeType _type);

        /// <summary>
        /// MoveFirst takes five filter arguments: extent, query string, shape, the _de9im string
        /// and a skip-deleted flag. MoveNext and Eof below take none, so any filtering is fixed by
        /// this first call.
        /// </summary>
        [System.Runtime.InteropServices.DispId(417)]
        void MoveFirst([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _de9im, [System.Runtime.InteropServices.In] bool _skipDeleted);

        [System.Runtime.InteropServices.DispId(418)]
        void MoveNext();

        [System.Runtime.InteropServices.DispId(419)]
        bool Eof();

        /// <summary>
        /// Takes the same five filter arguments as MoveFirst but returns a shape, and FindNext
        /// returns the next one without new arguments.
        /// </summary>
        [System.Runtime.InteropServices.DispId(420)]
        IXGIS_Shape FindFirst([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _de9im, [System.Runtime.InteropServices.In] bool _skipDeleted);

        [System.Runtime.InteropServices.DispId(421)]
        IXGIS_Shape FindNext();

        /// <summary>
        /// Shape takes no arguments, unlike GetShape below, which selects by int uid.
        /// </summary>
        [System.Runtime.InteropServices.DispId(422)]
        IXGIS_Shape Shape();

        [System.Runtime.InteropServices.DispId(423)]
        IXGIS_Shape GetShape([System.Runtime.InteropServices.In] int _uid);

        /// <summary>
        /// GetLastUid and GetNewUid both return a plain int, the same type used for _uid parameters
        /// throughout.
        /// </summary>
        [System.Runtime.InteropServices.DispId(424)]
        int GetLastUid();

        [System.Runtime.InteropServices.DispId(425)]
        int GetNewUid();

        /// <summary>
        /// The return value is marshaled as a VARIANT into object. By standard COM interop rules,
        /// an empty VARIANT becomes null and a VT_NULL becomes DBNull.Value, so test for both
        /// before casting.
        /// </summary>
        [System.Runtime.InteropServices.DispId(426)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object GetField([System.Runtime.InteropServices.In] int _uid, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _field);

        /// <summary>
        /// Same signature and VARIANT return as GetField, under its own DispId 427.
        /// </summary>
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.InteropServices.DispId(427)]
        object GetFieldEx([System.Runtime.InteropServices.In] int _uid, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _field);

        /// <summary>
        /// Each Scope pair takes a query and a style string, both BSTRs. As with Paint and Draw,
        /// the Paint form is void and the Draw form returns bool.
        /// </summary>
        [System.Runtime.InteropServices.DispId(428)]
        void PaintScope([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);

        [System.Runtime.InteropServices.DispId(429)]
        bool DrawScope([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);

        [System.Runtime.InteropServices.DispId(430)]
        void PaintLabelScope([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);

        [System.Runtime.InteropServices.DispId(431)]
        bool DrawLabelScope([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);

        [System.Runtime.InteropServices.DispId(432)]
        void PaintChartScope([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);

        [System.Runtime.InteropServices.DispId(433)]
        bool DrawChartScope([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);

        /// <summary>
        /// _full defaults to true when omitted; as with all defaults here, the value is fixed at
        /// the caller's compile time.
        /// </summary>
        [System.Runtime.InteropServices.DispId(434)]
        void InvalidateScope([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style, [System.Runtime.InteropServices.In] bool _full = true);

        /// <summary>
        /// Takes a query plus an XGIS_Point argument and returns an XGIS_Point, so the result must
        /// be read from the return value, not assumed to be written into _centroid.
        /// </summary>
        [System.Runtime.InteropServices.DispId(435)]
        XGIS_Point CentroidScope([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _centroid);

        /// <summary>
        /// Delete, Revert and Deselect each act on one int uid. DeselectAll has no argument.
        /// </summary>
        [System.Runtime.InteropServices.DispId(436)]
        void Delete([System.Runtime.InteropServices.In] int _uid);

        [System.Runtime.InteropServices.DispId(437)]
        void Revert([System.Runtime.InteropServices.In] int _uid);

        [System.Runtime.InteropServices.DispId(438)]
        void Deselect([System.Runtime.InteropServices.In] int _uid);

        [System.Runtime.InteropServices.DispId(439)]
        void DeselectAll();

        /// <summary>
        /// _prec is a double and _visible defaults to true. The result is marshaled as an interface
        /// pointer and may be null on return.
        /// </summary>
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.InteropServices.DispId(440)]
        IXGIS_Shape Locate([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg, [System.Runtime.InteropServices.In] double _prec, [System.Runtime.InteropServices.In] bool _visible = true);

        /// <summary>
        /// The three ref parameters are In/Out: C# requires them to be assigned before the call,
        /// their values go in, and whatever the COM side writes is copied back. For example, with
        /// double d = 0, int p = 0 and a point variable set beforehand, d, p and that variable hold
        /// the returned values afterwards.
        /// </summary>
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.InteropServices.DispId(441)]
        IXGIS_Shape LocateEx([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg, [System.Runtime.InteropServices.In] double _prec, [System.Runtime.InteropServices.In] int _uid, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double _dist, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref int _part, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref XGIS_Point _proj, [System.Runtime.InteropServices.In] bool _visible = true);

        /// <summary>
        /// FindField and FindFieldInternal both take a BSTR name and return an int.
        /// </summary>
        [System.Runtime.InteropServices.DispId(442)]
        int FindField([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);

        [System.Runtime.InteropServices.DispId(443)]
        int FindFieldInternal([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);

        /// <summary>
        /// AddField takes name, field type, width and decimals. AddFieldInternal adds _saved
        /// (default false) and an int _binary (default 0).
        /// </summary>
        [System.Runtime.InteropServices.DispId(444)]
        void AddField([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, [System.Runtime.InteropServices.In] XGIS_FieldType _type, [System.Runtime.InteropServices.In] int _width, [System.Runtime.InteropServices.In] int _decimal);

        [System.Runtime.InteropServices.DispId(445)]
        void AddFieldInternal([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, [System.Runtime.InteropServices.In] XGIS_FieldType _type, [System.Runtime.InteropServices.In] int _width, [System.Runtime.InteropServices.In] int _decimal, [System.Runtime.InteropServices.In] bool _saved = false, [System.Runtime.InteropServices.In] int _binary = 0);

        /// <summary>
        /// RenameField passes a new width and decimal count along with the new name.
        /// </summary>
        [System.Runtime.InteropServices.DispId(446)]
        void RenameField([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _newname, [System.Runtime.InteropServices.In] int _width, [System.Runtime.InteropServices.In] int _decimal);

        [System.Runtime.InteropServices.DispId(447)]
        void DeleteField([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);

        /// <summary>
        /// FieldInfo takes an int, the same type FindField returns, and returns an XGIS_FieldInfo
        /// marshaled as an interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispId(448)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_FieldInfo FieldInfo([System.Runtime.InteropServices.In] int _id);

        /// <summary>
        /// _forced defaults to false. _maxwidth is passed as a plain 32-bit int.
        /// </summary>
        [System.Runtime.InteropServices.DispId(449)]
        void PrepareExportFieldNames([System.Runtime.InteropServices.In] int _maxwidth, [System.Runtime.InteropServices.In] bool _forced = false);

        /// <summary>
        /// ExportLayer has exactly the same parameter list as ImportLayer, under DispId 452 instead
        /// of 414.
        /// </summary>
        [System.Runtime.InteropServices.DispId(452)]
        void ExportLayer([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerVector _layer, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In] XGIS_ShapeType _type, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _scope, [System.Runtime.InteropServices.In] bool _truncated);

        /// <summary>
        /// Restructure takes no arguments and holds the highest DispId, 506. It is the last vtable
        /// slot, so new members must go after it to keep existing slots in place.
        /// </summary>
        [System.Runtime.InteropServices.DispId(506)]
        void Restructure();
    }
}
