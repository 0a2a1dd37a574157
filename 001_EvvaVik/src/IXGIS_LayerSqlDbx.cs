namespace EvvaVik {
    using System.Runtime.InteropServices;
    /// <summary>
    /// Abstract layer for a database served over SQL protocol.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4160)))]
    [System.Runtime.InteropServices.GuidAttribute("214058EF-8331-487A-A7EB-E3CB51D982C3")]
    public interface IXGIS_LayerSqlDbx : IXBaseObject {
        /// <summary>
        /// Member order in this ComImport interface fixes its vtable slots after the inherited
        /// IXBaseObject members, so reordering, inserting or removing a member breaks early-bound
        /// calls. Each DispId must also stay unchanged for late-bound callers. TypeLibFunc 64 marks
        /// this member hidden in the type library, so type browsers do not list it. InternalCall
        /// means no managed body exists; the call always goes through the COM object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(100000302)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(64)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AttachDelphiObj([System.Runtime.InteropServices.In()] int _obj, [System.Runtime.InteropServices.In()] bool _own);
        
        /// <summary>
        /// The DispIds in this interface are not contiguous, so a new member must not reuse a
        /// number that is already taken. Paint returns nothing, while Draw reports its result as a
        /// bool.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(305)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Paint();
        
        /// <summary>
        /// In a COM interface, a bool return is marshaled by default as a VARIANT_BOOL. Changing
        /// the type or adding MarshalAs here would change what the native side is expected to
        /// return.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(306)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Draw();
        
        /// <summary>
        /// This member takes no arguments and returns nothing, so any effect it has happens on the
        /// native object alone.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(307)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DrawEditingPoints();
        
        /// <summary>
        /// Paint the content of LabelsLayer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(308)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PaintLabel();
        
        /// <summary>
        /// Paint the content of ChartsLayer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(309)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PaintChart();
        
        /// <summary>
        /// Paint the content of LabelsLayer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(310)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool DrawLabel();
        
        /// <summary>
        /// Paint the content of ChartsLayer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(311)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool DrawChart();
        
        /// <summary>
        /// This call reverts every shape, while Revert(int) reverts a single uid. The two members
        /// are separate slots, so neither may be merged into the other.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(312)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RevertAll();
        
        /// <summary>
        /// Move data source.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(334)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Move([System.Runtime.InteropServices.In()] int _step);
        
        /// <summary>
        /// Read configuration from a file.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(335)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ReadConfig();
        
        /// <summary>
        /// Reread configuration from a file.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(336)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RereadConfig();
        
        /// <summary>
        /// Write configuration to a file.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(337)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void WriteConfig();
        
        /// <summary>
        /// Save all pending data.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(338)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SaveAll();
        
        /// <summary>
        /// Save all pending data.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(339)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SaveData();
        
        /// <summary>
        /// Check if layer must be saved.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(340)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool MustSave();
        
        /// <summary>
        /// RecalcExtent and RecalcProjectedExtent are two adjacent, separate slots. Both must keep
        /// their position and DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(341)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RecalcExtent();
        
        /// <summary>
        /// The extent is recalculated for the projected coordinates only; the plain extent is
        /// handled by the member above.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(342)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RecalcProjectedExtent();
        
        /// <summary>
        /// Prevent layer from being overridden during import.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(343)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Lock();
        
        /// <summary>
        /// Unprevent layer from being overridden during import.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(344)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Unlock();
        
        /// <summary>
        /// Project a given point to the layer's coordinate system. Use as a function. <see cref="Unproject"/>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(345)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.XGIS_Point Project([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg);
        
        /// <summary>
        /// Project a given point to the layer's coordinate system. Use as a function. <see cref="Unproject3D"/>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(346)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.XGIS_Point3D Project3D([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point3D _ptg);
        
        /// <summary>
        /// Convert given point from the layer's coordinate system to a map coordinate system. Use as a function. <see cref="Project"/>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(347)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.XGIS_Point Unproject([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg);
        
        /// <summary>
        /// Convert given point from the layer's coordinate system to a map coordinate system. Use as a function. <see cref="Project3D"/>
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(348)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.XGIS_Point3D Unproject3D([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point3D _ptg);
        
        /// <summary>
        /// Alive object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(349)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Alive();
        
        /// <summary>
        /// Dormant object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(350)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Dormant();
        
        /// <summary>
        /// DispIds 351 to 356 are not used in this interface, so Open sits after a gap in the
        /// numbering. Its vtable position comes from where it is declared, not from the DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(357)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Open();
        
        /// <summary>
        /// Move data source (concurrency safe).
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(366)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void MoveEx([System.Runtime.InteropServices.In()] int _step);
        
        /// <summary>
        /// Build new (re-create) layer from extent. Leave extent empty to clear layer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(412)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Build([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _path, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.In()] EvvaVik.XGIS_ShapeType _type);
        
        /// <summary>
        /// Import structure (shapes type, fields, coordinate system, extent) from another layer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(413)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ImportStructure([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_LayerVector _layer);
        
        /// <summary>
        /// Import data from another layer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(414)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ImportLayer([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_LayerVector _layer, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.In()] EvvaVik.XGIS_ShapeType _type, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _scope, [System.Runtime.InteropServices.In()] bool _truncated);
        
        /// <summary>
        /// Create a new shape in a layer and add it to a layer. Shape may be edited through <see cref="XGIS.Shape"/>
        /// method until updated. Return a new <see cref="XGIS.Shape"/> object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(415)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.IXGIS_Shape AddShape([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape, [System.Runtime.InteropServices.In()] bool _copyfield = false);
        
        /// <summary>
        /// Create a new shape and return. Shape is still not added in a layer until correctly
        /// closed by method AddShape or discarded by method <see cref="XGIS.Shape.Dispose" />.
        /// Shape may be edited through <see cref="XGIS.Shape" /> method. When point or part are added
        /// to arclist, a shape must be closed by <see cref="XGIS.Shape.Update" /> or
        /// <see cref="XGIS.Shape.Dispose" />. Otherwise an exception will be raised on attempt to
        /// close it through AddShape.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(416)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.IXGIS_Shape CreateShape([System.Runtime.InteropServices.In()] EvvaVik.XGIS_ShapeType _type);
        
        /// <summary>
        /// Move cursor to the first shape. Filter may be reset by setting
        /// <paramref name="_extent" /> to NullExtent and <paramref name="_query" /> to
        /// empty. The method call really execute query against database so
        /// reading all shapes from begin to end may be faster than filterring
        /// them.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(417)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void MoveFirst([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _de9im, [System.Runtime.InteropServices.In()] bool _skipDeleted);
        
        /// <summary>
        /// Move to next shape
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(418)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void MoveNext();
        
        /// <summary>
        /// Check if end of data source (no more shapes to read).
        /// </summary>
        /// <returns>
        /// True if no more shapes to read.
        /// </returns>
        [System.Runtime.InteropServices.DispIdAttribute(419)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Eof();
        
        /// <summary>
        /// Move to the first shape and return. Filter may be reset by setting
        /// <paramref name="_extent" /> to NullExtent and <paramref name="_query" /> to
        /// empty.
        /// Expression in filter may use shape name in normal form (unquoted or
        /// double quotes) or with squared brackets, even with normal name. Name
        /// comparison is not case sensitive, but string comparison may be if
        /// string is double quoted.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(420)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.IXGIS_Shape FindFirst([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _de9im, [System.Runtime.InteropServices.In()] bool _skipDeleted);
        
        /// <summary>
        /// Move to next shape and return.
        /// </summary>
        /// <returns>
        /// None if no more shapes to read, else shape.
        /// </returns>
        [System.Runtime.InteropServices.DispIdAttribute(421)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.IXGIS_Shape FindNext();
        
        /// <summary>
        /// <see cref="GIS.LayerVector.Shape"/> property implementation.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(422)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.IXGIS_Shape Shape();
        
        /// <summary>
        /// <see cref="GetShape"/> property implementation.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(423)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.IXGIS_Shape GetShape([System.Runtime.InteropServices.In()] int _uid);
        
        /// <summary>
        /// <see cref="GetLastUid"/> property implementation.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(424)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int GetLastUid();
        
        /// <summary>
        /// <see cref="GetNewUid"/> property implementation.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(425)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int GetNewUid();
        
        /// <summary>
        /// The return value is marshaled as UnmanagedType.Struct, which is a VARIANT. Callers
        /// therefore receive a boxed value whose runtime type depends on the field. The field name
        /// crosses the boundary as a BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(426)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object GetField([System.Runtime.InteropServices.In()] int _uid, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _field);
        
        /// <summary>
        /// This has the same signature and marshaling as GetField, so the result is again a VARIANT
        /// arriving as a boxed object. It is a separate slot with its own DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(427)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object GetFieldEx([System.Runtime.InteropServices.In()] int _uid, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _field);
        
        /// <summary>
        /// The _query and _style strings are both passed as BSTRs. The Paint and Draw scope pairs
        /// follow the same pattern as Paint and Draw: the Paint member returns nothing and the Draw
        /// member returns a bool.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(428)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PaintScope([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
        
        /// <summary>
        /// This is the bool-returning counterpart of PaintScope, with the same two BSTR arguments.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(429)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool DrawScope([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
        
        /// <summary>
        /// This is the label variant of the scope painting calls, taking the same _query and _style
        /// arguments.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(430)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PaintLabelScope([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
        
        /// <summary>
        /// This is the bool-returning label counterpart of PaintLabelScope.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(431)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool DrawLabelScope([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
        
        /// <summary>
        /// This is the chart variant of the scope painting calls, taking the same _query and _style
        /// arguments.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(432)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PaintChartScope([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
        
        /// <summary>
        /// This is the bool-returning chart counterpart of PaintChartScope.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(433)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool DrawChartScope([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
        
        /// <summary>
        /// The default value _full = true is compiled into each caller's call site. Changing it
        /// only affects callers that are rebuilt, and COM clients that omit the argument rely on
        /// the default recorded in the type library.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(434)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void InvalidateScope([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style, [System.Runtime.InteropServices.In()] bool _full = true);
        
        /// <summary>
        /// Estimate centroid based on the given filter and point. Point is used if underlied layer
        /// does not support centroid on scope.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(435)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.XGIS_Point CentroidScope([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _centroid);
        
        /// <summary>
        /// Delete shape.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(436)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Delete([System.Runtime.InteropServices.In()] int _uid);
        
        /// <summary>
        /// Revert shape.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(437)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Revert([System.Runtime.InteropServices.In()] int _uid);
        
        /// <summary>
        /// Deselect specific shape.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(438)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Deselect([System.Runtime.InteropServices.In()] int _uid);
        
        /// <summary>
        /// Deselect all selected shapes.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(439)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DeselectAll();
        
        /// <summary>
        /// Locate a nearest shape at a given position.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(440)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.IXGIS_Shape Locate([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg, [System.Runtime.InteropServices.In()] double _prec, [System.Runtime.InteropServices.In()] bool _visible = true);
        
        /// <summary>
        /// Locate a nearest shape at a given position.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(441)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.IXGIS_Shape LocateEx([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg, [System.Runtime.InteropServices.In()] double _prec, [System.Runtime.InteropServices.In()] int _uid, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref double _dist, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out()] ref int _part, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.Out(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] ref EvvaVik.XGIS_Point _proj, [System.Runtime.InteropServices.In()] bool _visible = true);
        
        /// <summary>
        /// Find a field index based on its name.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(442)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int FindField([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);
        
        /// <summary>
        /// Find a field index based on its name.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(443)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int FindFieldInternal([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);
        
        /// <summary>
        /// Add a new field to a layer. <paramref name="_type"/> defines a field type.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(444)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AddField([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, [System.Runtime.InteropServices.In()] EvvaVik.XGIS_FieldType _type, [System.Runtime.InteropServices.In()] int _width, [System.Runtime.InteropServices.In()] int _decimal);
        
        /// <summary>
        /// Add a new field to a layer. <paramref name="_type" /> defines a field type.
        /// <paramref name="_saved" /> defines if field is calculated or should be saved.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(445)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AddFieldInternal([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, [System.Runtime.InteropServices.In()] EvvaVik.XGIS_FieldType _type, [System.Runtime.InteropServices.In()] int _width, [System.Runtime.InteropServices.In()] int _decimal, [System.Runtime.InteropServices.In()] bool _saved = false, [System.Runtime.InteropServices.In()] int _binary = 0);
        
        /// <summary>
        /// Rename field.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(446)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RenameField([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _newname, [System.Runtime.InteropServices.In()] int _width, [System.Runtime.InteropServices.In()] int _decimal);
        
        /// <summary>
        /// Delete field.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(447)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DeleteField([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);
        
        /// <summary>
        /// <see cref="XGIS.LayerVector.FieldInfo"/> property implementation.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(448)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.XGIS_FieldInfo FieldInfo([System.Runtime.InteropServices.In()] int _id);
        
        /// <summary>
        /// Rename all fields to be acceptable in the export process.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(449)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PrepareExportFieldNames([System.Runtime.InteropServices.In()] int _maxwidth, [System.Runtime.InteropServices.In()] bool _forced = false);
        
        /// <summary>
        /// Export data to another layer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(452)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ExportLayer([System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_LayerVector _layer, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.In()] EvvaVik.XGIS_ShapeType _type, [System.Runtime.InteropServices.In(), System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _scope, [System.Runtime.InteropServices.In()] bool _truncated);
        
        /// <summary>
        /// Physical reconstruction of the layer content.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(509)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Restructure();
    }
}
