namespace EvvaVik {
    /// <summary>
    /// Abstract layer for SQL databases.
    /// </summary>
    [global::System.Runtime.InteropServices.ComImportAttribute()]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(global::System.Runtime.InteropServices.TypeLibTypeFlags.FDual | global::System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    [global::System.Runtime.InteropServices.GuidAttribute("D20DE702-D6B9-4F70-9D02-F68FB48FB198")]
    public interface IXGIS_LayerSqlAbstract : IXBaseObject {
        
        /// <summary>
        /// This member is declared again with "new" because a ComImport interface does not inherit
        /// its base interface's vtable slots: every inherited method has to be declared here too,
        /// or early-bound calls land in the wrong slot. The COM vtable follows declaration order,
        /// so moving, inserting or removing any method in this interface shifts every later slot
        /// and breaks calls into the component without a compile error. The DispId values are what
        /// late-bound IDispatch callers use. They must stay unique and unchanged, including the
        /// gaps in their numbering. The FHidden flag only hides the member from type-library
        /// browsers; it can still be called. The _obj handle is passed as a 32-bit int, so a value
        /// wider than 32 bits cannot pass through this signature. InternalCall means the body comes
        /// from the COM runtime binding, so nothing in this file checks the arguments.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(100000302)]
        [global::System.Runtime.InteropServices.TypeLibFuncAttribute(global::System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        new void AttachDelphiObj([global::System.Runtime.InteropServices.InAttribute()] int _obj, [global::System.Runtime.InteropServices.InAttribute()] bool _own);

        /// <summary>
        /// Paint.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(305)]
        void Paint();
        
        /// <summary>
        /// Draw.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(306)]
        bool Draw();
        
        /// <summary>
        /// Refresh the editing points bitmap.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(307)]
        void DrawEditingPoints();
        
        /// <summary>
        /// Paint labels.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(308)]
        void PaintLabel();
        
        /// <summary>
        /// Paint charts.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(309)]
        void PaintChart();
        
        /// <summary>
        /// Draw labels.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(310)]
        bool DrawLabel();
        
        /// <summary>
        /// Draw charts.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(311)]
        bool DrawChart();
        
        /// <summary>
        /// Restore all previously deleted shapes.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(312)]
        void RevertAll();
        
        /// <summary>
        /// Move shapes.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(334)]
        void Move([global::System.Runtime.InteropServices.InAttribute()] int _step);
        
        /// <summary>
        /// Reads only the layer parameters configuration (layer must be closed).
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(335)]
        void ReadConfig();
        
        /// <summary>
        /// Rereads the layer parameters configuration.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(336)]
        void RereadConfig();
        
        /// <summary>
        /// Writes only the layer parameters configuration (layer must be closed).
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(337)]
        void WriteConfig();
        
        /// <summary>
        /// Saves all (configuration and data).
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(338)]
        void SaveAll();
        
        /// <summary>
        /// Saves only the layer data (layer must be opened).
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(339)]
        void SaveData();
        
        /// <summary>
        /// Determinate if there is an unsaved data.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(340)]
        bool MustSave();
        
        /// <summary>
        /// Recalculate visible layer extent and resize it.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(341)]
        void RecalcExtent();
        
        /// <summary>
        /// Recalculate visible layer projected extent.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(342)]
        void RecalcProjectedExtent();
        
        /// <summary>
        /// Locks all shapes.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(343)]
        void Lock();
        
        /// <summary>
        /// Removes all layer locks.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(344)]
        void Unlock();
        
        /// <summary>
        /// Project point from the original 2D/3D unit to pixel unit.
        /// </summary>
        /// <param name="_ptg">
        /// point in the world coordinates
        /// </param>
        /// <returns>
        /// point in the pixel coordinates
        /// </returns>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(345)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Point Project([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg);
        
        /// <summary>
        /// Project point from the original 2D/3D unit to pixel unit.
        /// </summary>
        /// <param name="_ptg">
        /// point in the world coordinates
        /// </param>
        /// <returns>
        /// point in the pixel coordinates
        /// </returns>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(346)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Point3D Project3D([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point3D _ptg);
        
        /// <summary>
        /// Unproject point from pixel unit to the original 2D/3D unit.
        /// </summary>
        /// <param name="_ptg">
        /// point in the pixel coordinates
        /// </param>
        /// <returns>
        /// point in the world coordinates
        /// </returns>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(347)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Point Unproject([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg);
        
        /// <summary>
        /// Unproject point from pixel unit to the original 2D/3D unit.
        /// </summary>
        /// <param name="_ptg">
        /// point in the pixel coordinates
        /// </param>
        /// <returns>
        /// point in the world coordinates
        /// </returns>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(348)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Point3D Unproject3D([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point3D _ptg);
        
        /// <summary>
        /// Keep the layer alive (keep opened file open and prevets from
        /// closing).
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(349)]
        void Alive();
        
        /// <summary>
        /// Allow the layer dormant (close inactive file and allwos to close).
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(350)]
        void Dormant();
        
        /// <summary>
        /// Open layer.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(357)]
        void Open();
        
        /// <summary>
        /// Move shapes extended method.
        /// </summary>
        /// <param name="_step">
        /// shapes shift in map units
        /// </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(366)]
        void MoveEx([global::System.Runtime.InteropServices.InAttribute()] int _step);
        
        /// <summary>
        /// Direct build layer according to setup.
        /// </summary>
        /// <param name="_path">
        /// Source path
        /// </param>
        /// <param name="_extent">
        /// extent
        /// </param>
        /// <param name="_type">
        /// type of shape
        /// </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(412)]
        void Build([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _path, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [global::System.Runtime.InteropServices.InAttribute()] XGIS_ShapeType _type);
        
        /// <summary>
        /// Import fields from another layer.
        /// </summary>
        /// <param name="_layer">
        /// source layer
        /// </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(413)]
        void ImportStructure([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerVector _layer);
        
        /// <summary>
        /// Import from another layer.
        /// </summary>
        /// <param name="_layer">
        /// source layer
        /// </param>
        /// <param name="_type">
        /// selected type of shapes
        /// </param>
        /// <param name="_scope">
        /// select criteria; empty string will select all
        /// </param>
        /// <param name="_extent">
        /// world coordinates extent to select
        /// </param>
        /// <param name="_truncated">
        /// import truncated shapes
        /// </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(414)]
        void ImportLayer([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerVector _layer, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [global::System.Runtime.InteropServices.InAttribute()] XGIS_ShapeType _type, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _scope, [global::System.Runtime.InteropServices.InAttribute()] bool _truncated);
        
        /// <summary>
        /// Adds shape in current layer (layer must be opened).
        /// </summary>
        /// <param name="_shape">
        /// shape to cee added
        /// </param>
        /// <param name="_copyfield">
        /// if true, then copy fields also
        /// </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(415)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape AddShape([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape, [global::System.Runtime.InteropServices.InAttribute()] bool _copyfield = false);
        
        /// <summary>
        /// Creates shape in current layer.
        /// </summary>
        /// <param name="_type">
        /// type of new shape
        /// </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(416)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape CreateShape([global::System.Runtime.InteropServices.InAttribute()] XGIS_ShapeType _type);
        
        /// <summary>
        /// Move to first shape in a layer according to a given criteria.
        /// </summary>
        /// <param name="_extent">
        /// world coordinates extent to select
        /// </param>
        /// <param name="_shape">
        /// if provided, then search for intersection with that shape
        /// </param>
        /// <param name="_de9im">
        /// if provided, then shape will be compared using DE-9IM rule. See
        /// http://en.wikipedia.org/wiki/DE-9IM If not, then will do the
        /// intersection test.
        /// </param>
        /// <param name="_skipDeleted">
        /// if true then skip deleted shapes
        /// </param>
        /// <param name="_query">
        /// select criteria; empty string will select all
        /// </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(417)]
        void MoveFirst([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _de9im, [global::System.Runtime.InteropServices.InAttribute()] bool _skipDeleted);
        
        /// <summary>
        /// Move to next to a layer according to a criterions assigned in
        /// MoveFirst.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(418)]
        void MoveNext();
        
        /// <summary>
        /// Check if end of a collection.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(419)]
        bool Eof();
        
        /// <summary>
        /// Find first shape in a layer according to a given criteria. Returns
        /// first shape or null if not found
        /// </summary>
        /// <param name="_extent">
        /// world coordinates extent to select
        /// </param>
        /// <param name="_shape">
        /// if provided, then search for intersection with that shape
        /// </param>
        /// <param name="_de9im">
        /// if provided, then shape will be compared using DE-9IM rule. See
        /// http://en.wikipedia.org/wiki/DE-9IM If not, then will do the
        /// intersection test.
        /// </param>
        /// <param name="_skipDeleted">
        /// if true then skip deleted shapes
        /// </param>
        /// <param name="_query">
        /// select criteria
        /// </param>
        /// <returns>
        /// Shape if found
        /// </returns>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(420)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape FindFirst([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _de9im, [global::System.Runtime.InteropServices.InAttribute()] bool _skipDeleted);
        
        /// <summary>
        /// Move to next to a layer according to a criterions assigned in
        /// MoveFirst.
        /// </summary>
        /// <returns>
        /// Shape if found or null if end of collection
        /// </returns>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(421)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape FindNext();
        
        /// <summary>
        /// Retrieves current shape.
        /// </summary>
        /// <returns>
        /// Shape
        /// </returns>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(422)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape Shape();
        
        /// <summary>
        /// Get shape by given uid.
        /// </summary>
        /// <param name="_uid">
        /// unique id
        /// </param>
        /// <returns>
        /// Shape or null if not found
        /// </returns>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(423)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape GetShape([global::System.Runtime.InteropServices.InAttribute()] int _uid);
        
        /// <summary>
        /// Returns last shape uid in the layer or -1; used after AddShape.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(424)]
        int GetLastUid();
        
        /// <summary>
        /// Returns new uid in the layer for a new shape.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(425)]
        int GetNewUid();
        
        /// <summary>
        /// Get attribute value as a string.
        /// </summary>
        /// <returns>
        /// Variant containing field value
        /// </returns>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(426)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        object GetField([global::System.Runtime.InteropServices.InAttribute()] int _uid, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _field);
        
        /// <summary>
        /// Get attribute value as typed.
        /// </summary>
        /// <returns>
        /// Variant containing field value
        /// </returns>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(427)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        object GetFieldEx([global::System.Runtime.InteropServices.InAttribute()] int _uid, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _field);
        
        /// <summary>
        /// Paint selected shapes.
        /// </summary>
        /// <param name="_query">
        /// select criteria; empty string will select all
        /// </param>
        /// <param name="_style">
        /// customized style
        /// </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(428)]
        void PaintScope([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
        
        /// <summary>
        /// Paint selected shapes using customized drawing style.
        /// </summary>
        /// <param name="_query">
        /// select criteria; empty string will select all
        /// </param>
        /// <param name="_style">
        /// customized style
        /// </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(429)]
        bool DrawScope([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
        
        /// <summary>
        /// Paint labels of selected shapes using customized drawing style.
        /// </summary>
        /// <param name="_query">
        /// select criteria; empty string will select all
        /// </param>
        /// <param name="_style">
        /// customized style
        /// </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(430)]
        void PaintLabelScope([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
        
        /// <summary>
        /// Paint labels of selected shapes using customized drawing style.
        /// </summary>
        /// <param name="_query">
        /// select criteria; empty string will select all
        /// </param>
        /// <param name="_style">
        /// customized style
        /// </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(431)]
        bool DrawLabelScope([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
        
        /// <summary>
        /// Paint charts of selected shapes using customized drawing style.
        /// </summary>
        /// <param name="_query">
        /// select criteria; empty string will select all
        /// </param>
        /// <param name="_style">
        /// customized style
        /// </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(432)]
        void PaintChartScope([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
        
        /// <summary>
        /// Paint charts of selected shapes using customized drawing style.
        /// </summary>
        /// <param name="_query">
        /// select criteria; empty string will select all
        /// </param>
        /// <param name="_style">
        /// customized style
        /// </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(433)]
        bool DrawChartScope([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
        
        /// <summary>
        /// Redraw shapes (mark altered area).
        /// </summary>
        /// <param name="_query">
        /// select criteria; empty string will select all
        /// </param>
        /// <param name="_style">
        /// customized style
        /// </param>
        /// <param name="_full">
        /// if true - then invalidate all, otherwise - invalidate just
        /// modified
        /// </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(434)]
        void InvalidateScope([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _style, [global::System.Runtime.InteropServices.InAttribute()] bool _full = true);
        
        /// <summary>
        /// Get centroid (label point for specified shape) point with respect
        /// to select criteria set previously.
        /// </summary>
        /// <param name="_query">
        /// select criteria; empty string will select all
        /// </param>
        /// <param name="_centroid">
        /// point value
        /// </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(435)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Point CentroidScope([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _centroid);
        
        /// <summary>
        /// Marks shape as deleted in a layer.
        /// </summary>
        /// <param name="_uid">
        /// selected uid
        /// </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(436)]
        void Delete([global::System.Runtime.InteropServices.InAttribute()] int _uid);
        
        /// <summary>
        /// Restore a previously deleted shape.
        /// </summary>
        /// <param name="_uid">
        /// selected uid
        /// </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(437)]
        void Revert([global::System.Runtime.InteropServices.InAttribute()] int _uid);
        
        /// <summary>
        /// Mark shape as deselected.
        /// </summary>
        /// <param name="_uid">
        /// selected uid
        /// </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(438)]
        void Deselect([global::System.Runtime.InteropServices.InAttribute()] int _uid);
        
        /// <summary>
        /// Mark all shapes in a layer as deselected.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(439)]
        void DeselectAll();
        
        /// <summary>
        /// Locate the nearest shape to a given coordinates.
        /// </summary>
        /// <param name="_ptg">
        /// Point
        /// </param>
        /// <param name="_prec">
        /// precision
        /// </param>
        /// <param name="_visible">
        /// if true then test only visible shapes
        /// </param>
        /// <returns>
        /// Shape or null if not found
        /// </returns>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(440)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape Locate([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg, [global::System.Runtime.InteropServices.InAttribute()] double _prec, [global::System.Runtime.InteropServices.InAttribute()] bool _visible = true);
        
        /// <summary>
        /// Locate the nearest shape to a given coordinates.
        /// </summary>
        /// <param name="_ptg">
        /// Point
        /// </param>
        /// <param name="_prec">
        /// precision
        /// </param>
        /// <param name="_uid">
        /// unique uid to locate; if not -1 then override _ptg
        /// </param>
        /// <param name="_dist">
        /// distance from the point outside of the shape
        /// </param>
        /// <param name="_part">
        /// part index
        /// </param>
        /// <param name="_proj">
        /// projection on the shape
        /// </param>
        /// <param name="_visible">
        /// if true then test only visible shapes
        /// </param>
        /// <returns>
        /// Shape or null if not found
        /// </returns>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(441)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape LocateEx([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg, [global::System.Runtime.InteropServices.InAttribute()] double _prec, [global::System.Runtime.InteropServices.InAttribute()] int _uid, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.OutAttribute()] ref double _dist, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.OutAttribute()] ref int _part, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.OutAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] ref XGIS_Point _proj, [global::System.Runtime.InteropServices.InAttribute()] bool _visible = true);
        
        /// <summary>
        /// Find a field with a given name.
        /// </summary>
        /// <param name="_name">
        /// searched name
        /// </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(442)]
        int FindField([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);
        
        /// <summary>
        /// Find a field with a given name.
        /// </summary>
        /// <param name="_name">
        /// searched name
        /// </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(443)]
        int FindFieldInternal([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);
        
        /// <summary>
        /// Add a new field.
        /// </summary>
        /// <param name="_name">
        /// field name
        /// </param>
        /// <param name="_type">
        /// field type
        /// </param>
        /// <param name="_width">
        /// field width
        /// </param>
        /// <param name="_decimal">
        /// decimal part for float numbers
        /// </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(444)]
        void AddField([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, [global::System.Runtime.InteropServices.InAttribute()] XGIS_FieldType _type, [global::System.Runtime.InteropServices.InAttribute()] int _width, [global::System.Runtime.InteropServices.InAttribute()] int _decimal);
        
        /// <summary>
        /// Add a new field (undelted, invisible).
        /// </summary>
        /// <param name="_name">
        /// field name
        /// </param>
        /// <param name="_type">
        /// field type
        /// </param>
        /// <param name="_width">
        /// field width
        /// </param>
        /// <param name="_decimal">
        /// decimal part for float numbers
        /// </param>
        /// <param name="_saved">
        /// if false then attribute will be remowed after save
        /// </param>
        /// <param name="_binary">
        /// special field marked as binary; WARNING! for internal purpose
        /// only
        /// </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(445)]
        void AddFieldInternal([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, [global::System.Runtime.InteropServices.InAttribute()] XGIS_FieldType _type, [global::System.Runtime.InteropServices.InAttribute()] int _width, [global::System.Runtime.InteropServices.InAttribute()] int _decimal, [global::System.Runtime.InteropServices.InAttribute()] bool _saved = false, [global::System.Runtime.InteropServices.InAttribute()] int _binary = 0);
        
        /// <summary>
        /// Rename a field.
        /// </summary>
        /// <param name="_name">
        /// old name
        /// </param>
        /// <param name="_newname">
        /// new name
        /// </param>
        /// <param name="_width">
        /// field width
        /// </param>
        /// <param name="_decimal">
        /// decimal part for float numbers
        /// </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(446)]
        void RenameField([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _newname, [global::System.Runtime.InteropServices.InAttribute()] int _width, [global::System.Runtime.InteropServices.InAttribute()] int _decimal);
        
        /// <summary>
        /// Delete a field.
        /// </summary>
        /// <param name="_name">
        /// field name
        /// </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(447)]
        void DeleteField([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);
        
        /// <summary>
        /// Get field information (field must be in the range).
        /// </summary>
        /// <param name="_id">
        /// layout field index
        /// </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(448)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_FieldInfo FieldInfo([global::System.Runtime.InteropServices.InAttribute()] int _id);
        
        /// <summary>
        /// Prepare field names that will be used in export. This method shuold
        /// not be called directoly.
        /// </summary>
        /// <param name="_maxwidth">
        /// maximal field width
        /// </param>
        /// <param name="_forced">
        /// if true then don't care for optimization
        /// </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(449)]
        void PrepareExportFieldNames([global::System.Runtime.InteropServices.InAttribute()] int _maxwidth, [global::System.Runtime.InteropServices.InAttribute()] bool _forced = false);
        
        /// <summary>
        /// Export the current layer into a given layer.
        /// </summary>
        /// <param name="_layer">
        /// destination layer
        /// </param>
        /// <param name="_type">
        /// selected type of shapes
        /// </param>
        /// <param name="_scope">
        /// select criteria; empty string will select all
        /// </param>
        /// <param name="_extent">
        /// world coordinates extent to select
        /// </param>
        /// <param name="_truncated">
        /// if true then export shapes that are partially in extent
        /// </param>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(452)]
        void ExportLayer([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerVector _layer, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [global::System.Runtime.InteropServices.InAttribute()] XGIS_ShapeType _type, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string _scope, [global::System.Runtime.InteropServices.InAttribute()] bool _truncated);
        
        /// <summary>
        /// Build table on the disk (without opening it).
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(509)]
        void Restructure();
    }
}
