/*
 * Declares a COM interface for a layer object whose implementation lives in native code, so no
 * member has a managed body and the runtime forwards each call to the COM object. Callers hold a
 * reference of this type and invoke drawing, configuration, projection, editing, field and query
 * members on it. Strings cross the boundary as BSTRs, object arguments as COM interface pointers,
 * and field values come back as VARIANTs. All members act on whatever state the one native object
 * keeps; the declarations themselves enforce no call order.
 */
namespace EvvaVik {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    /// <summary>
    /// ComImport with no InterfaceType attribute gives the default dual layout, so early-bound
    /// calls go through vtable slots in declaration order while late-bound calls use the DispId
    /// values. Inserting, removing or reordering members, or changing a DispId, breaks calls
    /// against the registered type library without any compile error. The Guid must match the
    /// native interface identifier, or the cast to this interface fails at run time.
    /// </summary>
    [ComImport()]
    [TypeLibType(((short)(4160)))]
    [Guid("9B380297-8B96-4226-8BA6-23BA1093E25E")]
    public interface IXGIS_LayerSqlOgisAdo : IXBaseObject {
        
        /// <summary>
        /// InternalCall is the usual marker on imported COM members and tells the runtime to supply
        /// the call stub. Both arguments are passed by value as a 32-bit int and a bool. In COM
        /// interop a bool is marshalled as VARIANT_BOOL unless a MarshalAs attribute says
        /// otherwise, and the same holds for every bool parameter and return value in this
        /// interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(100000302)]
        [TypeLibFunc(((short)(64)))]
        void AttachDelphiObj([In()] int _obj, [In()] bool _own);
        
        /// <summary>
        /// Paint returns nothing, while the members that differ only by the Draw prefix return a
        /// bool. Any meaning of that flag comes from the native side and is not visible in these
        /// declarations.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(305)]
        void Paint();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(306)]
        bool Draw();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(307)]
        void DrawEditingPoints();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(308)]
        void PaintLabel();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(309)]
        void PaintChart();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(310)]
        bool DrawLabel();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(311)]
        bool DrawChart();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(312)]
        void RevertAll();
        
        /// <summary>
        /// Move and MoveEx share the same single int parameter but have separate DispIds, so
        /// late-bound callers must use 334 and 366 respectively.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(334)]
        void Move([In()] int _step);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(335)]
        void ReadConfig();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(336)]
        void RereadConfig();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(337)]
        void WriteConfig();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(338)]
        void SaveAll();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(339)]
        void SaveData();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(340)]
        bool MustSave();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(341)]
        void RecalcExtent();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(342)]
        void RecalcProjectedExtent();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(343)]
        void Lock();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(344)]
        void Unlock();
        
        /// <summary>
        /// Each of the four projection members takes a point interface by value and returns another
        /// interface reference. The declarations do not say whether the returned object is the
        /// argument itself or a new one, so callers should not assume either.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(345)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point Project([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(346)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D Project3D([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(347)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point Unproject([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(348)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D Unproject3D([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(349)]
        void Alive();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(350)]
        void Dormant();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(357)]
        void Open();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(366)]
        void MoveEx([In()] int _step);
        
        /// <summary>
        /// The extent argument is a COM interface and the shape type is an enum passed by value, so
        /// its numeric values have to match the native enumeration.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(412)]
        void Build([In()] [MarshalAs(UnmanagedType.BStr)] string _path, [In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In()] XGIS_ShapeType _type);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(413)]
        void ImportStructure([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer);
        
        /// <summary>
        /// ImportLayer and ExportLayer declare identical parameter lists: a vector layer, an
        /// extent, a shape type, a scope string and a truncation flag. Only their DispIds (414 and
        /// 452) tell them apart when called late-bound.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(414)]
        void ImportLayer([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer, [In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In()] XGIS_ShapeType _type, [In()] [MarshalAs(UnmanagedType.BStr)] string _scope, [In()] bool _truncated);
        
        /// <summary>
        /// The default for _copyfield is a C# compile-time default that is baked into each call
        /// site. Changing it here only affects callers that are recompiled.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(415)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape AddShape([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In()] bool _copyfield = false);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(416)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape CreateShape([In()] XGIS_ShapeType _type);
        
        /// <summary>
        /// MoveFirst and FindFirst take the same five filters: an extent, a query string, a shape,
        /// a string named _de9im and a skip-deleted flag. MoveFirst returns nothing, whereas
        /// FindFirst returns a shape. Both MoveNext and FindNext take no arguments, so any position
        /// between calls has to be kept inside the native object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(417)]
        void MoveFirst([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In()] [MarshalAs(UnmanagedType.BStr)] string _de9im, [In()] bool _skipDeleted);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(418)]
        void MoveNext();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(419)]
        bool Eof();
        
        /// <summary>
        /// A null interface argument is marshalled as a null COM pointer. What the native side does
        /// with a null extent or shape is not shown here.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(420)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape FindFirst([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In()] [MarshalAs(UnmanagedType.BStr)] string _de9im, [In()] bool _skipDeleted);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(421)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape FindNext();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(422)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Shape();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(423)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape GetShape([In()] int _uid);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(424)]
        int GetLastUid();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(425)]
        int GetNewUid();
        
        /// <summary>
        /// The Struct marshalling turns the native VARIANT into a boxed managed object, so the
        /// runtime type of the result depends on the variant type the native code sets. Callers
        /// must test or convert it rather than cast it blindly. GetFieldEx uses the same
        /// marshalling.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(426)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetField([In()] int _uid, [In()] [MarshalAs(UnmanagedType.BStr)] string _field);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(427)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetFieldEx([In()] int _uid, [In()] [MarshalAs(UnmanagedType.BStr)] string _field);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(428)]
        void PaintScope([In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.BStr)] string _style);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(429)]
        bool DrawScope([In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.BStr)] string _style);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(430)]
        void PaintLabelScope([In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.BStr)] string _style);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(431)]
        bool DrawLabelScope([In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.BStr)] string _style);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(432)]
        void PaintChartScope([In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.BStr)] string _style);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(433)]
        bool DrawChartScope([In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.BStr)] string _style);
        
        /// <summary>
        /// The default of true for _full is applied at compile time, the same way as the other
        /// optional parameters in this interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(434)]
        void InvalidateScope([In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.BStr)] string _style, [In()] bool _full = true);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(435)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point CentroidScope([In()] [MarshalAs(UnmanagedType.BStr)] string _query, [In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _centroid);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(436)]
        void Delete([In()] int _uid);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(437)]
        void Revert([In()] int _uid);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(438)]
        void Deselect([In()] int _uid);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(439)]
        void DeselectAll();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(440)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Locate([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In()] double _prec, [In()] bool _visible = true);
        
        /// <summary>
        /// The three [In][Out] ref parameters are copied in before the call and copied back after
        /// it. Callers must therefore pass initialised variables and read the updated _dist, _part
        /// and _proj afterwards. Because _proj is a ref interface, the callee may replace the
        /// reference itself, not only change the point it refers to.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(441)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape LocateEx([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In()] double _prec, [In()] int _uid, [In()] [Out()] ref double _dist, [In()] [Out()] ref int _part, [In()] [Out()] [MarshalAs(UnmanagedType.Interface)] ref XGIS_Point _proj, [In()] bool _visible = true);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(442)]
        int FindField([In()] [MarshalAs(UnmanagedType.BStr)] string _name);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(443)]
        int FindFieldInternal([In()] [MarshalAs(UnmanagedType.BStr)] string _name);
        
        /// <summary>
        /// AddFieldInternal extends the AddField signature with two optional trailing parameters,
        /// defaulting to false and 0. Omitting them leaves those values fixed at each compiled call
        /// site.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(444)]
        void AddField([In()] [MarshalAs(UnmanagedType.BStr)] string _name, [In()] XGIS_FieldType _type, [In()] int _width, [In()] int _decimal);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(445)]
        void AddFieldInternal([In()] [MarshalAs(UnmanagedType.BStr)] string _name, [In()] XGIS_FieldType _type, [In()] int _width, [In()] int _decimal, [In()] bool _saved = false, [In()] int _binary = 0);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(446)]
        void RenameField([In()] [MarshalAs(UnmanagedType.BStr)] string _name, [In()] [MarshalAs(UnmanagedType.BStr)] string _newname, [In()] int _width, [In()] int _decimal);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(447)]
        void DeleteField([In()] [MarshalAs(UnmanagedType.BStr)] string _name);
        
        /// <summary>
        /// The field is chosen by an int id rather than by name. FindField and FindFieldInternal
        /// both map a name to an int, but which index space FieldInfo expects is not stated here.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(448)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_FieldInfo FieldInfo([In()] int _id);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(449)]
        void PrepareExportFieldNames([In()] int _maxwidth, [In()] bool _forced = false);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(452)]
        void ExportLayer([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer, [In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In()] XGIS_ShapeType _type, [In()] [MarshalAs(UnmanagedType.BStr)] string _scope, [In()] bool _truncated);
        
        /// <summary>
        /// As the last declared member, Restructure occupies the final vtable slot. Any new member
        /// belongs after it so that the existing slot positions stay unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(509)]
        void Restructure();
    }
}
