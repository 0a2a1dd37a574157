/*
 * Exposes a native COM layer object to C# code: ComImport with the Guid makes the runtime wrap an
 * existing COM object behind this interface, and each member is an InternalCall stub with no
 * managed body. Every call crosses COM interop marshaling: strings go as BSTRs, points, extents,
 * shapes and layers as interface pointers, bools as VARIANT_BOOL, and field values come back as
 * VARIANTs. The members cover painting, configuration and saving, projection, building and
 * importing, shape iteration and lookup, scoped drawing and field schema edits. MoveNext, Eof,
 * FindNext and Shape take no arguments, so they can only work from state held inside the COM
 * object, such as the filters given to MoveFirst or FindFirst.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace EvvaVik
{
    /// <summary>
    /// The Guid is the interface ID that interop asks for with QueryInterface when a COM object is
    /// cast to this type, and a mismatch makes the cast throw InvalidCastException. A ComImport
    /// interface with no InterfaceType attribute is treated as dual, so the order of members below
    /// fixes their vtable slots for early-bound calls. Inserting, removing or reordering a method
    /// shifts every later slot out of step with the native object.
    /// </summary>
    [Guid("C3C019DA-C473-4028-9562-90FFC2EDC5D3")]
    [ComImport]
    [TypeLibType(4160)]
    public interface IXGIS_LayerSqlAdo : IXBaseObject
    {
        #region Methods 

        #region public void AttachDelphiObj(int _obj, bool _own);
        /// <summary>
        /// _obj crosses as a plain 32-bit integer, not as an interface pointer, so interop does no
        /// reference counting on whatever it identifies. _own is an ordinary bool flag.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(100000302)]
        [TypeLibFunc(64)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);
        #endregion

        #region public void Paint(); 
        /// <summary>
        /// DispIds are what late-bound IDispatch callers use to find a member. Each must stay
        /// unique within this interface and match the native object, and this holds apart from the
        /// vtable order.
        /// </summary>
        [DispId(305)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Paint();
        #endregion

        #region public bool Draw(); 
        /// <summary>
        /// Unlike Paint, which returns nothing, Draw returns a bool. The same void/bool pairing
        /// repeats for labels, charts and each of the scoped variants further down.
        /// </summary>
        [DispId(306)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Draw();
        #endregion

        #region public void DrawEditingPoints();
        [DispId(307)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DrawEditingPoints();
        #endregion

        #region public void PaintLabel(); 
        [DispId(308)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void PaintLabel();
        #endregion

        #region public void PaintChart();
        [DispId(309)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void PaintChart();
        #endregion

        #region public bool DrawLabel(); 
        [DispId(310)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool DrawLabel();
        #endregion

        #region public bool DrawChart();
        [DispId(311)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool DrawChart();
        #endregion

        #region public void RevertAll();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(312)]
        void RevertAll();
        #endregion

        #region public void Move(int _step);
        /// <summary>
        /// Move and MoveEx have the same single int parameter and differ only in DispId and vtable
        /// slot, so calling the wrong one still compiles.
        /// </summary>
        [DispId(334)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Move([In] int _step);
        #endregion

        #region public void ReadConfig(); 
        /// <summary>
        /// ReadConfig, RereadConfig and WriteConfig take no arguments, so where the configuration
        /// is read from or written to is decided entirely inside the COM object.
        /// </summary>
        [DispId(335)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ReadConfig();
        #endregion

        #region public void RereadConfig();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(336)]
        void RereadConfig();
        #endregion

        #region public void WriteConfig();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(337)]
        void WriteConfig();
        #endregion

        #region public void SaveAll();
        /// <summary>
        /// SaveAll, SaveData and MustSave take no arguments. MustSave's bool is the only result the
        /// save group gives back, and there is no status return from the save calls themselves.
        /// </summary>
        [DispId(338)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SaveAll();
        #endregion

        #region public void SaveData(); 
        [DispId(339)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SaveData();
        #endregion

        #region public bool MustSave(); 
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(340)]
        bool MustSave();
        #endregion

        #region public void RecalcExtent();
        [DispId(341)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RecalcExtent();
        #endregion

        #region public void RecalcProjectedExtent(); 
        [DispId(342)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RecalcProjectedExtent();
        #endregion

        #region public void Lock();
        /// <summary>
        /// Lock and Unlock take no handle or token, so pairing them is up to the caller. Nothing in
        /// this interface ties one call to the other.
        /// </summary>
        [DispId(343)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Lock();
        #endregion

        #region public void Unlock();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(344)]
        void Unlock();
        #endregion

        #region public XGIS_Point Project(XGIS_Point _ptg);
        /// <summary>
        /// The point is passed as an interface pointer and a separate interface reference is
        /// returned. A null argument crosses as a null pointer, and a null result arrives as a null
        /// reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(345)]
        XGIS_Point Project([In][MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        #endregion

        #region public XGIS_Point3D Project3D(XGIS_Point3D _ptg);
        /// <summary>
        /// The 3D variants keep the same shape as Project and Unproject but use XGIS_Point3D, so 2D
        /// and 3D points can't be mixed at compile time.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(346)]
        XGIS_Point3D Project3D([In][MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        #endregion

        #region public XGIS_Point Unproject(XGIS_Point _ptg);
        [DispId(347)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point Unproject([In][MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        #endregion

        #region public XGIS_Point3D Unproject3D(XGIS_Point3D _ptg);
        [DispId(348)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D Unproject3D([In][MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        #endregion

        #region public void Alive();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(349)]
        void Alive();
        #endregion

        #region public void Dormant(); 
        [DispId(350)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Dormant();
        #endregion

        #region public void Open(); 
        [DispId(357)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Open();
        #endregion

        #region public void MoveEx(int _step);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(366)]
        void MoveEx([In] int _step);
        #endregion

        #region public void Build(string _path, XGIS_Extent _extent, XGIS_ShapeType _type);
        /// <summary>
        /// A null _path is marshaled as a null BSTR rather than an empty one, so passing null and
        /// passing "" can reach the native side differently.
        /// </summary>
        [DispId(412)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Build([In][MarshalAs(UnmanagedType.BStr)] string _path, [In][MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] XGIS_ShapeType _type);
        #endregion

        #region public void ImportStructure(IXGIS_LayerVector _layer);
        /// <summary>
        /// ImportStructure takes only the source layer, unlike ImportLayer, which also takes an
        /// extent, a shape type, a scope string and a truncation flag.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(413)]
        void ImportStructure([In][MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer);
        #endregion

        #region public void ImportLayer(IXGIS_LayerVector _layer, XGIS_Extent _extent, XGIS_ShapeType _type, string _scope, bool _truncated);
        /// <summary>
        /// ImportLayer and ExportLayer have identical parameter lists and differ only in DispId.
        /// Swapping one for the other compiles without a warning, so check the direction at each
        /// call site.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(414)]
        void ImportLayer([In][MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer, 
            [In][MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] XGIS_ShapeType _type, 
            [In][MarshalAs(UnmanagedType.BStr)] string _scope, [In] bool _truncated);
        #endregion

        #region public IXGIS_Shape AddShape(IXGIS_Shape _shape, bool _copyfield);
        /// <summary>
        /// The default of false is compiled into each calling assembly. Changing it here only
        /// affects callers that are rebuilt against this interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(415)]
        IXGIS_Shape AddShape([In][MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In] bool _copyfield = false);
        #endregion

        #region public IXGIS_Shape CreateShape(XGIS_ShapeType _type);
        /// <summary>
        /// CreateShape takes only a shape type, while AddShape takes an existing shape and can also
        /// copy fields. Both return the resulting shape as a new interface reference.
        /// </summary>
        [DispId(416)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape CreateShape([In] XGIS_ShapeType _type);
        #endregion

        #region public void MoveFirst(XGIS_Extent _extent, string _query, IXGIS_Shape _shape, string _de9im, bool _skipDeleted);
        /// <summary>
        /// The filters arrive together: an extent interface, a query BSTR, a shape interface, a
        /// _de9im BSTR and the _skipDeleted flag. Iteration only starts here, because MoveNext
        /// takes none of these.
        /// </summary>
        [DispId(417)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void MoveFirst([In][MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, 
            [In][MarshalAs(UnmanagedType.BStr)] string _query, 
            [In][MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, 
            [In][MarshalAs(UnmanagedType.BStr)] string _de9im, [In] bool _skipDeleted);
        #endregion

        #region public void MoveNext();
        /// <summary>
        /// MoveNext returns nothing, so the only way to tell whether it stepped past the last match
        /// is to call Eof afterwards.
        /// </summary>
        [DispId(418)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void MoveNext();
        #endregion

        #region public bool Eof();
        [DispId(419)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Eof();
        #endregion

        #region public IXGIS_Shape FindFirst(XGIS_Extent _extent, string _query, IXGIS_Shape _shape, string _de9im, bool _skipDeleted);
        /// <summary>
        /// FindFirst takes exactly the same filter list as MoveFirst but also returns the shape it
        /// lands on. That return value can be null when interop receives a null interface pointer.
        /// </summary>
        [DispId(420)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape FindFirst([In][MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent,
            [In][MarshalAs(UnmanagedType.BStr)] string _query,
            [In][MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape,
            [In][MarshalAs(UnmanagedType.BStr)] string _de9im, [In] bool _skipDeleted);
        #endregion

        #region public IXGIS_Shape FindNext();
        /// <summary>
        /// FindNext takes no filters, so it continues from whatever state the preceding FindFirst
        /// left in the COM object.
        /// </summary>
        [DispId(421)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IXGIS_Shape FindNext();
        #endregion

        #region public IXGIS_Shape Shape();
        /// <summary>
        /// Shape takes no uid, so which shape comes back depends on state inside the COM object.
        /// Compare GetShape, which selects by _uid.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(422)]
        IXGIS_Shape Shape();
        #endregion

        #region public IXGIS_Shape GetShape(int _uid);
        [DispId(423)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape GetShape([In] int _uid);
        #endregion

        #region public int GetLastUid();
        [DispId(424)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int GetLastUid();
        #endregion

        #region public int GetNewUid();
        /// <summary>
        /// GetLastUid and GetNewUid both return a plain int with no arguments. Whether either one
        /// changes the object's state can't be seen from this declaration.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(425)]
        int GetNewUid();
        #endregion

        #region public object GetField(int _uid, string _field);
        /// <summary>
        /// The VARIANT result arrives as a boxed object whose runtime type follows the VARIANT
        /// type: VT_I4 becomes int, VT_BSTR becomes string, VT_EMPTY becomes null and VT_NULL
        /// becomes DBNull.Value. Check the type before casting.
        /// </summary>
        [DispId(426)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetField([In] int _uid,
            [In][MarshalAs(UnmanagedType.BStr)] string _field);
        #endregion

        #region public object GetFieldEx(int _uid, string _field);
        /// <summary>
        /// GetFieldEx has the same signature and marshaling as GetField, so the two differ only in
        /// what the native implementation does with the call.
        /// </summary>
        [DispId(427)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        object GetFieldEx([In] int _uid,
            [In][MarshalAs(UnmanagedType.BStr)] string _field);
        #endregion

        #region public void PaintScope(string _query, string _style);
        /// <summary>
        /// Each scoped member takes the query and the style as separate BSTRs. The Paint forms
        /// return nothing, while the Draw forms below return a bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(428)]
        void PaintScope([In][MarshalAs(UnmanagedType.BStr)] string _query,
            [In][MarshalAs(UnmanagedType.BStr)] string _style);
        #endregion

        #region public bool DrawScope(string _query, string _style);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(429)]
        bool DrawScope([In][MarshalAs(UnmanagedType.BStr)] string _query,
            [In][MarshalAs(UnmanagedType.BStr)] string _style);
        #endregion

        #region public void PaintLabelScope(string _query, string _style);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(430)]
        void PaintLabelScope([In][MarshalAs(UnmanagedType.BStr)] string _query, 
            [In][MarshalAs(UnmanagedType.BStr)] string _style);
        #endregion

        #region public bool DrawLabelScope(string _query, string _style);
        [DispId(431)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool DrawLabelScope([In][MarshalAs(UnmanagedType.BStr)] string _query,
            [In][MarshalAs(UnmanagedType.BStr)] string _style);
        #endregion

        #region public void PaintChartScope(string _query, string _style);
        [DispId(432)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void PaintChartScope([In][MarshalAs(UnmanagedType.BStr)] string _query, 
            [In][MarshalAs(UnmanagedType.BStr)] string _style);
        #endregion

        #region public bool DrawChartScope(string _query, string _style);
        [DispId(433)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool DrawChartScope([In][MarshalAs(UnmanagedType.BStr)] string _query, 
            [In][MarshalAs(UnmanagedType.BStr)] string _style);
        #endregion

        #region public void InvalidateScope(string _query, string _style, bool _full);
        /// <summary>
        /// The default of true for _full is baked in at each call site, so callers that omit it
        /// always request the full form.
        /// </summary>
        [DispId(434)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void InvalidateScope([In][MarshalAs(UnmanagedType.BStr)] string _query,
            [In][MarshalAs(UnmanagedType.BStr)] string _style,
            [In] bool _full = true);
        #endregion

        #region public XGIS_Point CentroidScope(string _query, XGIS_Point _centroid);
        /// <summary>
        /// _centroid goes in as an interface pointer and a point reference comes back. Whether the
        /// returned reference is the same object that was passed in is not visible from this
        /// declaration.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(435)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point CentroidScope([In][MarshalAs(UnmanagedType.BStr)] string _query, 
            [In][MarshalAs(UnmanagedType.Interface)] XGIS_Point _centroid);
        #endregion

        #region public void Delete(int _uid);
        /// <summary>
        /// Delete, Revert and Deselect each act on a single _uid. RevertAll and DeselectAll,
        /// declared elsewhere in this interface, take no uid.
        /// </summary>
        [DispId(436)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Delete([In] int _uid);
        #endregion

        #region public void Revert(int _uid);
        [DispId(437)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Revert([In] int _uid);
        #endregion

        #region public void Deselect(int _uid);
        [DispId(438)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Deselect([In] int _uid);
        #endregion

        #region public void DeselectAll();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(439)]
        void DeselectAll();
        #endregion

        #region public IXGIS_Shape Locate(XGIS_Point _ptg, double _prec, bool _visible);
        /// <summary>
        /// _prec is a plain double. _visible defaults to true at the call site, so omitting it
        /// always passes true.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(440)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Locate([In][MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, 
            [In] double _prec, [In] bool _visible = true);
        #endregion

        #region public IXGIS_Shape LocateEx(XGIS_Point _ptg, double _prec, int _uid, ref double _dist, ref int _part, ref XGIS_Point _proj, bool _visible);
        /// <summary>
        /// The three ref parameters are copied in and written back after the call. C# requires
        /// _dist and _part to be assigned before the call, and _proj may come back as a different
        /// interface reference, which replaces the caller's variable.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(441)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape LocateEx([In][MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In] double _prec, [In] int _uid, 
            [In][Out] ref double _dist, [In][Out] ref int _part, 
            [In][Out][MarshalAs(UnmanagedType.Interface)] ref XGIS_Point _proj, 
            [In] bool _visible = true);
        #endregion

        #region public int FindField(string _name);
        /// <summary>
        /// FindField and FindFieldInternal share one signature, taking a name BSTR and returning an
        /// int. FieldInfo takes an int _id, so a found index can be passed on directly by type.
        /// </summary>
        [DispId(442)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int FindField([In][MarshalAs(UnmanagedType.BStr)] string _name);
        #endregion

        #region public int FindFieldInternal(string _name);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(443)]
        int FindFieldInternal([In][MarshalAs(UnmanagedType.BStr)] string _name);
        #endregion

        #region public void AddField(string _name, XGIS_FieldType _type, int _width, int _decimal);
        [DispId(444)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AddField([In][MarshalAs(UnmanagedType.BStr)] string _name, [In] XGIS_FieldType _type, [In] int _width, [In] int _decimal);
        #endregion

        #region public void AddFieldInternal(string _name, XGIS_FieldType _type, int _width, int _decimal, bool _saved, int _binary);
        /// <summary>
        /// The defaults false and 0 for the last two parameters are compiled into callers. AddField
        /// exposes only the first four parameters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(445)]
        void AddFieldInternal([In][MarshalAs(UnmanagedType.BStr)] string _name, [In] XGIS_FieldType _type, [In] int _width, [In] int _decimal,
            [In] bool _saved = false, [In] int _binary = 0);
        #endregion

        #region public void RenameField(string _name, string _newname, int _width, int _decimal);
        /// <summary>
        /// RenameField passes the old name, the new name, a width and a decimal count all in one
        /// call, so a rename and a resize travel together.
        /// </summary>
        [DispId(446)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RenameField([In][MarshalAs(UnmanagedType.BStr)] string _name,
            [In][MarshalAs(UnmanagedType.BStr)] string _newname, [In] int _width, [In] int _decimal);
        #endregion

        #region public void DeleteField(string _name);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(447)]
        void DeleteField([In][MarshalAs(UnmanagedType.BStr)] string _name);
        #endregion

        #region public XGIS_FieldInfo FieldInfo(int _id);
        [DispId(448)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XGIS_FieldInfo FieldInfo([In] int _id);
        #endregion

        #region public void PrepareExportFieldNames(int _maxwidth, bool _forced);
        /// <summary>
        /// _forced defaults to false at the call site, so callers that omit it pass false alongside
        /// _maxwidth.
        /// </summary>
        [DispId(449)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void PrepareExportFieldNames([In] int _maxwidth, [In] bool _forced = false);
        #endregion

        #region public void ExportLayer(IXGIS_LayerVector _layer, XGIS_Extent _extent, XGIS_ShapeType _type, string _scope, bool _truncated);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(452)]
        void ExportLayer([In][MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer, 
            [In][MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] XGIS_ShapeType _type, 
            [In][MarshalAs(UnmanagedType.BStr)] string _scope, [In] bool _truncated);
        #endregion

        #region public void Restructure();
        /// <summary>
        /// Restructure takes no arguments, so any pending schema changes it works with must already
        /// be held inside the COM object.
        /// </summary>
        [DispId(509)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Restructure();
        #endregion 
 
        #endregion
    }
}
