namespace EvvaVik
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Runtime.CompilerServices;
    using stdole;

    /// <summary>
    /// Interface XGIS_LayerSHP. 
    /// Represents an open ESRI Shapefile (SHP, SHX, DBF, PRJ).
    /// </summary>
    [TypeLibType((short)4160)]
    [Guid("31E360CA-4CB7-4402-91AA-7BF9903E4F8E")]
    [ComImport]
    public interface IXGIS_LayerSHP : IXBaseObject
    {
        /// <summary>
        /// Method that should be used to access Delphi objects accessible from C#.
        /// Please ignore this method in standard application.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [TypeLibFunc((short)64)]
        [DispId(0x05F5E22E)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);

        /// <summary>
        /// Fast drawing. Must be used only when layer can by drawn entirely within elapsed time.
        /// </summary>
        /// <remarks>
        /// The whole layer is drawn with current Viewer settings.
        /// </remarks>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x00000131)]
        void Paint();

        /// <summary>
        /// Draw the selected shapes using public property Viewer.
        /// </summary>
        /// <returns>
        /// True if successfuly drawn.
        /// </returns>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x00000132)]
        bool Draw();

        /// <summary>
        /// Draw editing points for a shape. GetEditShape must be assigned.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x00000133)]
        void DrawEditingPoints();

        /// <summary>
        /// Paints label using current Viewer settings. If active viewer needs to be changed used CustomPaint handle instead.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x00000134)]
        void PaintLabel();

        /// <summary>
        /// Paints chart using current Viewer settings. If active viewer needs to be changed used CustomPaint handle instead.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x00000135)]
        void PaintChart();

        /// <summary>
        /// Draws the selected shapes using public property Viewer.
        /// </summary>
        /// <returns>
        /// True if successfuly drawn.
        /// </returns>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x00000136)]
        bool DrawLabel();

        /// <summary>
        /// Draws the selected shapes using public property Viewer.
        /// </summary>
        /// <returns>
        /// True if successfuly drawn.
        /// </returns>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x00000137)]
        bool DrawChart();

        /// <summary>
        /// Undo all pendibg chanches from memory.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x00000138)]
        void RevertAll();

        /// <summary>
        /// Moves near the shape by defined offset.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x0000014E)]
        void Move([In] int _step);

        /// <summary>
        /// Re-reads the main config file information.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x0000014F)]
        void ReadConfig();

        /// <summary>
        /// Re-reads current rules. Must be used only in the moment when rules where updated.
        /// Must be executed within update zone.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x00000150)]
        void RereadConfig();

        /// <summary>
        /// Writes all changes associated with current config file to the disk.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x00000151)]
        void WriteConfig();

        /// <summary>
        /// Save all pending changes to the disk.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x00000152)]
        void SaveAll();

        /// <summary>
        /// Save all changes in config files but not the configuration (all layers/layer groups/etc.).
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x00000153)]
        void SaveData();

        /// <summary>
        /// Checks if the object need to be saved.
        /// </summary>
        /// <returns>True if need to be saved.</returns>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x00000154)]
        bool MustSave();

        /// <summary>
        /// Recalculates Extent to include currently available shapes.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x00000155)]
        void RecalcExtent();

        /// <summary>
        /// Recalcs ProjectedExtent. Should be used only when layer has been rebuild in correct projection externally.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x00000156)]
        void RecalcProjectedExtent();

        /// <summary>
        /// Locks this layer for other uses.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x00000157)]
        void Lock();

        /// <summary>
        /// Unlocks layer that is alredy in use.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x00000158)]
        void Unlock();

        /// <summary>
        /// Transform point from cs coordinates to Viewer coordinates.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x00000159)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point Project([In][MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);

        /// <summary>
        /// Transform point from cs coordinates to Viewer coordinates. Extended version of projection does not work in flat mode!
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x0000015A)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D Project3D([In][MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);

        /// <summary>
        /// Transform point from screen coordinates to Layer coordinates.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x0000015B)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point Unproject([In][MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);

        /// <summary>
        /// Transform point from screen coordinates to Layer coordinates. Extended version of projection does not work in flat mode!
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x0000015C)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D Unproject3D([In][MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        
        /// <summary>
        /// Change the virtual state of layer into normal.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x0000015D)]
        void Alive();

        /// <summary>
        /// Change the virtual state of layer into far away. Layer is activated only when directly required. It should be used for layer in some complex structure
        /// like nested layer group.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x0000015E)]
        void Dormant();

        /// <summary>
        /// Open dedicated layer. In nested GIS layers sublayers may by handle by this method.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x00000165)]
        void Open();

        /// <summary>
        /// Moves near the shape by defined offset. Extended version of move. Results of this move may differ from what is displayed on the screen.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x0000016E)]
        void MoveEx([In] int _step);

        /// <summary>
        /// Builds new layer from scratch without any fields - based only on shape type.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x0000019C)]
        void Build([In][MarshalAs(UnmanagedType.BStr)] string _path, [In][MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] XGIS_ShapeType _type);

        /// <summary>
        /// Imports only a structure of a given Layer into the current layer. Supports using MAPPING parameter (f.ex. "Two=One"). Overwrites current layer if already exist.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x0000019D)]
        void ImportStructure([In][MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer);

        /// <summary>
        /// Imports a given Layer into the current layer. Supports using MAPPING parameter (f.ex. "Two=One"). Overwrites current layer if already exist.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x0000019E)]
        void ImportLayer(
            [In][MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer,
            [In][MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent,
            [In] XGIS_ShapeType _type,
            [In][MarshalAs(UnmanagedType.BStr)] string _scope,
            [In] bool _truncated);

        /// <summary>
        /// Adds new shape to layer. Only basic fields of the shape are transfered to the new object. Check also CopyFields
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x0000019F)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape AddShape([In][MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In] bool _copyfield = false);

        /// <summary>
        /// Creates a new shape and add it to the layer. New shape requires StartShape method to be started.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001A0)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape CreateShape([In]XGIS_ShapeType _type);

        /// <summary>
        /// Locate the first shape on a given layer which intersects the given Extent and is contained in a given scope.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001A1)]
        void MoveFirst(
            [In][MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent,
            [In][MarshalAs(UnmanagedType.BStr)] string _query,
            [In][MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, 
            [In][MarshalAs(UnmanagedType.BStr)] string _de9im, 
            [In] bool _skipDeleted);

        /// <summary>
        /// Locate the next shape which intersects the given extent and is contained in a given scope.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001A2)]
        void MoveNext();

        /// <summary>
        /// Checks if the last iteration is reached. When is checed as True nothing is set.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001A3)]
        bool Eof();

        /// <summary>
        /// Locate the first shape on a given layer which intersects the given Extent, is contained in a given scope and fullfil necessary shape predicate condition.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001A4)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape FindFirst(
            [In][MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, 
            [In][MarshalAs(UnmanagedType.BStr)] string _query, 
            [In][MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, 
            [In][MarshalAs(UnmanagedType.BStr)] string _de9im, 
            [In] bool _skipDeleted);

        /// <summary>
        /// Locate the next shape which intersects the given extent, is contained in a given scope and fullfil necessary shape predicate condition.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001A5)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape FindNext();

        /// <summary>
        /// Defines efault Shape class for CreateShape.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001A6)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Shape();

        /// <summary>
        /// Locate the first shape on a given layer which has a given value of the uid field.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001A7)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape GetShape([In] int _uid);

        /// <summary>
        /// Get last shape UID in a layer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001A8)]
        int GetLastUid();

        /// <summary>
        /// Returns a unique shape UID.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001A9)]
        int GetNewUid();

        /// <summary>
        /// Returns the value of the given field different from null.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001AA)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetField([In] int _uid, [In][MarshalAs(UnmanagedType.BStr)] string _field);
        
        /// <summary>
        /// Returns the value of the given field. Value can be nil.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001AB)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetFieldEx([In] int _uid, [In][MarshalAs(UnmanagedType.BStr)] string _field);


        /// <summary>
        /// Paints a layer using current Viewer settings.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001AC)]
        void PaintScope([In][MarshalAs(UnmanagedType.BStr)] string _query, [In][MarshalAs(UnmanagedType.BStr)] string _style);

        /// <summary>
        /// Paints using current Viewer settings and Style.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001AD)]
        bool DrawScope([In][MarshalAs(UnmanagedType.BStr)] string _query, [In][MarshalAs(UnmanagedType.BStr)] string _style);

        /// <summary>
        /// Paints a layer using current Viewer settings of scope.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001AE)]
        void PaintLabelScope([In][MarshalAs(UnmanagedType.BStr)] string _query, [In][MarshalAs(UnmanagedType.BStr)] string _style);

        /// <summary>
        /// Paints using current Viewer settings and Style.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001AF)]
        bool DrawLabelScope([In][MarshalAs(UnmanagedType.BStr)] string _query, [In][MarshalAs(UnmanagedType.BStr)] string _style);


        /// <summary>
        /// Paints a layer using current Viewer settings of scope using current Viewer settings.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001B0)]
        void PaintChartScope([In][MarshalAs(UnmanagedType.BStr)] string _query, [In][MarshalAs(UnmanagedType.BStr)] string _style);

        /// <summary>
        /// Paints using current Viewer settings and Style.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001B1)]
        bool DrawChartScope([In][MarshalAs(UnmanagedType.BStr)] string _query, [In][MarshalAs(UnmanagedType.BStr)] string _style);

        /// <summary>
        /// Invalidates all visible shapes of a layer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001B2)]
        void InvalidateScope([In][MarshalAs(UnmanagedType.BStr)] string _query, [In][MarshalAs(UnmanagedType.BStr)] string _style, [In] bool _full = true);


        /// <summary>
        /// Returns the geometric center (centroid) of the shape in a given scope.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001B3)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point CentroidScope(
            [In][MarshalAs(UnmanagedType.BStr)] string _query, 
            [In][MarshalAs(UnmanagedType.Interface)] XGIS_Point _centroid);
        /// <summary>
        /// Marks the shape on a given layer as deleted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001B4)]
        void Delete([In] int _uid);

        /// <summary>
        /// Locate the first shape on a given layer which has a given value of the uid field and unmarks the shape on a given layer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001B5)]
        void Revert([In] int _uid);
        
        /// <summary>
        /// Locate the first shape on a given layer which has a given value of the uid field and deselect on a given layer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001B6)]
        void Deselect([In] int _uid);

        /// <summary>
        /// Deselect all shapes on a given layer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001B7)]
        void DeselectAll();

        /// <summary>
        /// Locate the first shape calls how close a point is to a shape. Simplified version of LocateEx. 
        /// Calculations are to be carried out in a coordinate system of a layer on which a search is performed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001B8)]
        [return: MarshalAs(UnmanagedType.Interface)] 
        IXGIS_Shape Locate(
            [In][MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg,
            [In] double _prec,
            [In] bool _visible = true);

        /// <summary>
        /// Locate the first shape calls how close a point is to a shape or its part or particular part of shape depends on input parameters: _proj, _dist, _part.
        /// Calculations are to be carried out in a coordinate system of a layer on which a search is performed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001B9)]
        [return: MarshalAs(UnmanagedType.Interface)] 
        IXGIS_Shape LocateEx(
            [In][MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg,
            [In] double _prec,
            [In] int _uid,
            [In][Out] ref double _dist,
            [In][Out] ref int _part,
            [In][Out][MarshalAs(UnmanagedType.Interface)] ref XGIS_Point _proj,
            [In] bool _visible = true);

        /// <summary>
        /// Return the index of the named field in layer. Optimized version of FieldByName.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001BA)]
        int FindField([In][MarshalAs(UnmanagedType.BStr)] string _name);

        /// <summary>
        /// Return the index of the named internal field. Optimized version of FieldByIndex.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001BB)]
        int FindFieldInternal([In][MarshalAs(UnmanagedType.BStr)] string _name);

        /// <summary>
        /// Adds a new fields to the attribute table.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001BC)]
        void AddField([In][MarshalAs(UnmanagedType.BStr)] string _name, [In] XGIS_FieldType _type, [In] int _width, [In] int _decimal);

        /// <summary>
        /// Adds a new internal fields to the attribute table.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001BD)]
        void AddFieldInternal([In][MarshalAs(UnmanagedType.BStr)] string _name, [In] XGIS_FieldType _type, [In] int _width, [In] int _decimal, [In] bool _saved = false, [In] int _binary = 0);

        /// <summary>
        /// Renames a field to the attribute table.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001BE)]
        void RenameField([In][MarshalAs(UnmanagedType.BStr)] string _name, [In][MarshalAs(UnmanagedType.BStr)] string _newname, [In] int _width, [In] int _decimal);

        /// <summary>
        /// Deletes a field from the attribute table.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001BF)]
        void DeleteField([In][MarshalAs(UnmanagedType.BStr)] string _name);

        /// <summary>
        /// Return posibility to get/modify field values in more unified way.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001C0)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_FieldInfo FieldInfo([In] int _id);

        /// <summary>
        /// Prepare promapped field alias names to meet MAXWIDTH
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001C1)]
        void PrepareExportFieldNames([In] int _maxwidth, [In] bool _forced = false);

        /// <summary>
        /// Exports a given Layer into the current layer or grou. Supports using MAPPING parameter (f.ex. "Two=One"). Overwrites current layer if already exist.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x000001C4)]
        void ExportLayer(
            [In][MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer,
            [In][MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent,
            [In] XGIS_ShapeType _type,
            [In][MarshalAs(UnmanagedType.BStr)] string _scope,
            [In] bool _truncated);
    }
}
