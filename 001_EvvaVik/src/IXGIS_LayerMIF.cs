/*
 * Exposes an unmanaged layer object to managed code as a COM interop interface, covering drawing,
 * configuration, projection, shape cursors, field schema, editing and import or export. The
 * runtime wraps the COM object in a runtime callable wrapper, and casting that wrapper to this
 * interface queries the object for the GUID declared below. Each call then marshals strings as
 * BSTRs, object arguments as COM interface pointers and `object` results as VARIANTs. No member
 * uses PreserveSig, so a failing HRESULT from the server is thrown as an exception, and each
 * declared return type is the method's retval.
 */
namespace EvvaVik
{

    /// <summary>
    /// ComImport means the runtime supplies the implementation by forwarding calls to the COM
    /// object. The Guid must match the interface ID the server exposes, or the cast to this
    /// interface throws InvalidCastException. For early-bound calls, the order of the declarations
    /// below sets the vtable slot order, so reordering or inserting members would make calls land
    /// on the wrong server method. DispId values need not be contiguous, but each must match the ID
    /// the server publishes for that member.
    /// </summary>
    [System.Runtime.InteropServices.ComImport, System.Runtime.InteropServices.TypeLibType((short)4160), System.Runtime.InteropServices.Guid("682E1671-154D-49B8-9B32-284DFA9C90E7")]
    public interface IXGIS_LayerMIF : IXBaseObject
    {
        /// <summary>
        /// Both arguments go by value. COM interop marshals a bool parameter of an interface method
        /// as a VARIANT_BOOL by default, so true crosses as -1 and false as 0.
        /// </summary>
        [System.Runtime.InteropServices.TypeLibFunc((short)64)]
        [System.Runtime.InteropServices.DispId(100000302)]
        void AttachDelphiObj([System.Runtime.InteropServices.In] int _obj, [System.Runtime.InteropServices.In] bool _own);
        [System.Runtime.InteropServices.DispId(305)]
        void Paint();
        /// <summary>
        /// Paint and Draw form the first of several pairs: a void Paint member beside a Draw member
        /// whose bool result is unmarshalled from a VARIANT_BOOL retval. PaintLabel/DrawLabel,
        /// PaintChart/DrawChart and the Scope variants below follow the same pattern.
        /// </summary>
        [System.Runtime.InteropServices.DispId(306)]
        bool Draw();
        [System.Runtime.InteropServices.DispId(307)]
        void DrawEditingPoints();
        [System.Runtime.InteropServices.DispId(308)]
        void PaintLabel();
        [System.Runtime.InteropServices.DispId(309)]
        void PaintChart();
        [System.Runtime.InteropServices.DispId(310)]
        bool DrawLabel();
        [System.Runtime.InteropServices.DispId(311)]
        bool DrawChart();
        [System.Runtime.InteropServices.DispId(312)]
        void RevertAll();

        /// <summary>
        /// Move and MoveEx below have the same signature, a single int step passed by value, but
        /// they are bound to different dispatch IDs (334 and 366), so they reach different server
        /// methods.
        /// </summary>
        [System.Runtime.InteropServices.DispId(334)]
        void Move([System.Runtime.InteropServices.In] int _step);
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
        /// The result arrives as a VARIANT_BOOL retval and is converted to a managed bool, so any
        /// nonzero value reads as true.
        /// </summary>
        [System.Runtime.InteropServices.DispId(340)]
        bool MustSave();
        [System.Runtime.InteropServices.DispId(341)]
        void RecalcExtent();
        [System.Runtime.InteropServices.DispId(342)]
        void RecalcProjectedExtent();
        /// <summary>
        /// Lock and Unlock are declared as separate calls with no arguments, and nothing in this
        /// interface ties them together, so any pairing is up to the caller.
        /// </summary>
        [System.Runtime.InteropServices.DispId(343)]
        void Lock();
        [System.Runtime.InteropServices.DispId(344)]
        void Unlock();
        /// <summary>
        /// The argument and the result are both COM interface pointers, and the result comes back
        /// wrapped in its own runtime callable wrapper. Unproject has the same shape, and Project3D
        /// and Unproject3D repeat the pattern with XGIS_Point3D.
        /// </summary>
        [System.Runtime.InteropServices.DispId(345)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Point Project([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg);
        [System.Runtime.InteropServices.DispId(346)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Point3D Project3D([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point3D _ptg);
        [System.Runtime.InteropServices.DispId(347)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Point Unproject([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg);
        [System.Runtime.InteropServices.DispId(348)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Point3D Unproject3D([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point3D _ptg);
        [System.Runtime.InteropServices.DispId(349)]
        void Alive();
        [System.Runtime.InteropServices.DispId(350)]
        void Dormant();

        [System.Runtime.InteropServices.DispId(357)]
        void Open();

        [System.Runtime.InteropServices.DispId(366)]
        void MoveEx([System.Runtime.InteropServices.In] int _step);

        /// <summary>
        /// _path crosses as a BSTR, _extent as an interface pointer, and _type as the enum's value.
        /// </summary>
        [System.Runtime.InteropServices.DispId(412)]
        void Build([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _path, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In] XGIS_ShapeType _type);
        [System.Runtime.InteropServices.DispId(413)]
        void ImportStructure([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerVector _layer);
        /// <summary>
        /// ImportLayer and ExportLayer further down take the same five parameters in the same
        /// order: a source or target layer, an extent, a shape type, a scope string and a
        /// truncation flag.
        /// </summary>
        [System.Runtime.InteropServices.DispId(414)]
        void ImportLayer([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerVector _layer, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In] XGIS_ShapeType _type, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _scope, [System.Runtime.InteropServices.In] bool _truncated);
        /// <summary>
        /// Optional with DefaultParameterValue(false) lets C# callers omit _copyfield. The compiler
        /// then writes false into the call site, so changing the default here has no effect on
        /// callers until they are rebuilt.
        /// </summary>
        [System.Runtime.InteropServices.DispId(415)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape AddShape([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue(false)] bool _copyfield);
        [System.Runtime.InteropServices.DispId(416)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape CreateShape([System.Runtime.InteropServices.In] XGIS_ShapeType _type);
        /// <summary>
        /// MoveFirst takes exactly the same five arguments as FindFirst below but returns nothing.
        /// A null C# string for _query or _de9im marshals as a null BSTR, and a null _shape crosses
        /// as a null interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispId(417)]
        void MoveFirst([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _de9im, [System.Runtime.InteropServices.In] bool _skipDeleted);
        [System.Runtime.InteropServices.DispId(418)]
        void MoveNext();
        /// <summary>
        /// Eof returns a managed bool converted from the server's VARIANT_BOOL retval, so the
        /// server decides when the cursor counts as exhausted.
        /// </summary>
        [System.Runtime.InteropServices.DispId(419)]
        bool Eof();
        [System.Runtime.InteropServices.DispId(420)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape FindFirst([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _de9im, [System.Runtime.InteropServices.In] bool _skipDeleted);
        [System.Runtime.InteropServices.DispId(421)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape FindNext();
        [System.Runtime.InteropServices.DispId(422)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape Shape();
        /// <summary>
        /// The uid is a plain 32-bit int, the same type that GetLastUid and GetNewUid return and
        /// that Delete, Revert, Deselect, GetField and GetFieldEx accept.
        /// </summary>
        [System.Runtime.InteropServices.DispId(423)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape GetShape([System.Runtime.InteropServices.In] int _uid);
        [System.Runtime.InteropServices.DispId(424)]
        int GetLastUid();
        [System.Runtime.InteropServices.DispId(425)]
        int GetNewUid();
        /// <summary>
        /// The VARIANT result is converted to a managed object according to its variant type. For
        /// example, VT_BSTR becomes a string, VT_I4 becomes an int, VT_EMPTY becomes null and
        /// VT_NULL becomes DBNull.Value, so callers must test the runtime type before casting.
        /// </summary>
        [System.Runtime.InteropServices.DispId(426)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object GetField([System.Runtime.InteropServices.In] int _uid, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _field);
        /// <summary>
        /// GetFieldEx has the same signature and VARIANT conversion as GetField, but it is bound to
        /// a different dispatch ID (427), so it reaches a different server method.
        /// </summary>
        [System.Runtime.InteropServices.DispId(427)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object GetFieldEx([System.Runtime.InteropServices.In] int _uid, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _field);
        /// <summary>
        /// Each Scope member takes a query string and a style string as BSTRs. The Paint variants
        /// return nothing, and the Draw variants return a bool.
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
        /// _full defaults to true through Optional and DefaultParameterValue, so a C# call that
        /// passes only the query and style sends true.
        /// </summary>
        [System.Runtime.InteropServices.DispId(434)]
        void InvalidateScope([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue(true)] bool _full);
        /// <summary>
        /// _centroid is passed in as an interface pointer, and the result is a separate XGIS_Point
        /// interface returned as the retval.
        /// </summary>
        [System.Runtime.InteropServices.DispId(435)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Point CentroidScope([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _centroid);
        [System.Runtime.InteropServices.DispId(436)]
        void Delete([System.Runtime.InteropServices.In] int _uid);
        [System.Runtime.InteropServices.DispId(437)]
        void Revert([System.Runtime.InteropServices.In] int _uid);
        [System.Runtime.InteropServices.DispId(438)]
        void Deselect([System.Runtime.InteropServices.In] int _uid);
        [System.Runtime.InteropServices.DispId(439)]
        void DeselectAll();
        /// <summary>
        /// _prec is a double passed by value. _visible defaults to true when omitted, and the
        /// compiler bakes that value into each call site.
        /// </summary>
        [System.Runtime.InteropServices.DispId(440)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape Locate([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg, [System.Runtime.InteropServices.In] double _prec, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue(true)] bool _visible);
        /// <summary>
        /// _dist, _part and _proj are marked both In and Out, so the caller's current values are
        /// sent to the server and whatever the server writes is copied back after the call. Callers
        /// must pass assignable variables. For _proj, the managed variable ends up referring to
        /// whatever interface pointer the server left there, which can be a different object from
        /// the one passed in.
        /// </summary>
        [System.Runtime.InteropServices.DispId(441)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape LocateEx([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg, [System.Runtime.InteropServices.In] double _prec, [System.Runtime.InteropServices.In] int _uid, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double _dist, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref int _part, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref XGIS_Point _proj, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue(true)] bool _visible);
        [System.Runtime.InteropServices.DispId(442)]
        int FindField([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);
        /// <summary>
        /// FindFieldInternal shares FindField's signature, a BSTR name in and an int out, but is
        /// dispatched under its own ID (443).
        /// </summary>
        [System.Runtime.InteropServices.DispId(443)]
        int FindFieldInternal([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);
        [System.Runtime.InteropServices.DispId(444)]
        void AddField([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, [System.Runtime.InteropServices.In] XGIS_FieldType _type, [System.Runtime.InteropServices.In] int _width, [System.Runtime.InteropServices.In] int _decimal);
        /// <summary>
        /// AddFieldInternal takes the same four leading arguments as AddField plus _saved (default
        /// false) and _binary (default 0). A caller that omits both sends those defaults, which the
        /// compiler fills in at the call site.
        /// </summary>
        [System.Runtime.InteropServices.DispId(445)]
        void AddFieldInternal([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, [System.Runtime.InteropServices.In] XGIS_FieldType _type, [System.Runtime.InteropServices.In] int _width, [System.Runtime.InteropServices.In] int _decimal, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue(false)] bool _saved, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue(0)] int _binary);
        /// <summary>
        /// Besides the old and new names, the call also carries a width and a decimal count, so a
        /// caller must supply all four arguments even when only the name changes.
        /// </summary>
        [System.Runtime.InteropServices.DispId(446)]
        void RenameField([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _newname, [System.Runtime.InteropServices.In] int _width, [System.Runtime.InteropServices.In] int _decimal);
        [System.Runtime.InteropServices.DispId(447)]
        void DeleteField([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);
        /// <summary>
        /// The field is addressed here by an int id, unlike AddField, RenameField and DeleteField,
        /// which address fields by name. The result comes back as an XGIS_FieldInfo interface.
        /// </summary>
        [System.Runtime.InteropServices.DispId(448)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_FieldInfo FieldInfo([System.Runtime.InteropServices.In] int _id);
        /// <summary>
        /// _maxwidth is passed as an int by value, and _forced defaults to false when a C# caller
        /// omits it.
        /// </summary>
        [System.Runtime.InteropServices.DispId(449)]
        void PrepareExportFieldNames([System.Runtime.InteropServices.In] int _maxwidth, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Optional, System.Runtime.InteropServices.DefaultParameterValue(false)] bool _forced);

        /// <summary>
        /// ExportLayer mirrors ImportLayer's parameter list exactly. _scope crosses as a BSTR and
        /// may be null, and _truncated crosses as a VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispId(452)]
        void ExportLayer([System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerVector _layer, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In] XGIS_ShapeType _type, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _scope, [System.Runtime.InteropServices.In] bool _truncated);
    }
}
