namespace EvvaVik
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    
    [ComImport]
    [Guid("E4F892AD-ADA1-4334-92BC-F24B3F9E8AC8")]
    [TypeLibType(((short)(4160)))]
    public interface IXGIS_LayerTiger : IXBaseObject
    {
        
        /// <summary>
        ///  Auto-generated method.
        /// </summary>
        /// <param name="_obj">
        /// The Delphi class instance.
        ///  </param>
        [DispId(100000302)]
        [TypeLibFunc(((short)(64)))]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);

/// <summary>
///  Paint shapes in a pixel buffer.
/// </summary>
[DispId(305)]
[MethodImpl(MethodImplOptions.InternalCall)]
void Paint();

/// <summary>
///  Actual draw method. When returns False, it should be called again.
/// </summary>
[DispId(306)]
[MethodImpl(MethodImplOptions.InternalCall)]
bool Draw();

/// <summary>
///  Paint points of shapes, that are currently edited.
/// </summary>
[DispId(307)]
[MethodImpl(MethodImplOptions.InternalCall)]
void DrawEditingPoints();

/// <summary>
///  Paint labels in a pixel buffer.
/// </summary>
[DispId(308)]
[MethodImpl(MethodImplOptions.InternalCall)]
void PaintLabel();

/// <summary>
///  Paint charts in a pixel buffer.
/// </summary>
[DispId(309)]
[MethodImpl(MethodImplOptions.InternalCall)]
void PaintChart();

/// <summary>
///  Actual draw method used for labels. When returns False, it should be called again.
/// </summary>
[DispId(310)]
[MethodImpl(MethodImplOptions.InternalCall)]
bool DrawLabel();

/// <summary>
///  Actual draw method used for charts. When returns False, it should be called again.
/// </summary>
[DispId(311)]
[MethodImpl(MethodImplOptions.InternalCall)]
bool DrawChart();

/// <summary>
///  Revert all changes.
/// </summary>
[DispId(312)]
[MethodImpl(MethodImplOptions.InternalCall)]
void RevertAll();

/// <summary>
///  Move through shapes by a given step.
/// </summary>
[DispId(334)]
[MethodImpl(MethodImplOptions.InternalCall)]
void Move([In] int _step);

/// <summary>
///  Read internal layer definition from file (*.ini).
/// </summary>
[DispId(335)]
[MethodImpl(MethodImplOptions.InternalCall)]
void ReadConfig();

/// <summary>
///  Re-read internal layer definition from file (*.ini).
/// </summary>
[DispId(336)]
[MethodImpl(MethodImplOptions.InternalCall)]
void RereadConfig();

/// <summary>
///  Write internal layer definition to file (*.ini). Any modification using config file should be saved this way.
/// </summary>
[DispId(337)]
[MethodImpl(MethodImplOptions.InternalCall)]
void WriteConfig();

/// <summary>
///  First save structure and then add saving data to a queue.
/// </summary>
[DispId(338)]
[MethodImpl(MethodImplOptions.InternalCall)]
void SaveAll();

/// <summary>
///  Add saving all shapes to a queue.
/// </summary>
[DispId(339)]
[MethodImpl(MethodImplOptions.InternalCall)]
void SaveData();

/// <summary>
///  Check if there are any pending saving requests.
/// </summary>
[DispId(340)]
[MethodImpl(MethodImplOptions.InternalCall)]
bool MustSave();

/// <summary>
///  Recalculate layer's extent by walking all shapes in it.
/// </summary>
[DispId(341)]
[MethodImpl(MethodImplOptions.InternalCall)]
void RecalcExtent();

/// <summary>
///  Recalculate layer's extent in Grid Structure by walking all shapes in it.
/// </summary>
[DispId(342)]
[MethodImpl(MethodImplOptions.InternalCall)]
void RecalcProjectedExtent();

/// <summary>
///  Disable redrawing for a specific layer when moving through shapes.<br/>
///  NOTE: If used after Open, before fieldInfo or fieldsCount, be sure to 'Lock' and 'Unlock' the layer, otherwise access error could occur.
/// </summary>
[DispId(343)]
[MethodImpl(MethodImplOptions.InternalCall)]
void Lock();

/// <summary>
///  Reenable redrawing for a specific layer when moving through shapes.
/// </summary>
[DispId(344)]
[MethodImpl(MethodImplOptions.InternalCall)]
void Unlock();

/// <summary>
///  Project point from Geographical to Grid system using ProjectInfo defined in the Layer.
/// </summary>
[DispId(345)]
[return: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall)]
XGIS_Point Project([MarshalAs(UnmanagedType.Interface)] [In] XGIS_Point _ptg);

/// <summary>
///  Project 3D point from Geographical to Grid system using ProjectInfo defined in the Layer.
/// </summary>
[DispId(346)]
[return: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall)]
XGIS_Point3D Project3D([MarshalAs(UnmanagedType.Interface)] [In] XGIS_Point3D _ptg);

/// <summary>
///  Project point from Grid to Geographical system using ProjectInfo defined in the Layer.
/// </summary>
[DispId(347)]
[return: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall)]
XGIS_Point Unproject([MarshalAs(UnmanagedType.Interface)] [In] XGIS_Point _ptg);

/// <summary>
///  Project 3D point from Grid to Geographical system using ProjectInfo defined in the Layer.
/// </summary>
[DispId(348)]
[return: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall)]
XGIS_Point3D Unproject3D([MarshalAs(UnmanagedType.Interface)] [In] XGIS_Point3D _ptg);

/// <summary>
///  Put a layer to wake up state.
/// </summary>
[DispId(349)]
[MethodImpl(MethodImplOptions.InternalCall)]
void Alive();

/// <summary>
///  Put a layer to sleep state.
/// </summary>
[DispId(350)]
[MethodImpl(MethodImplOptions.InternalCall)]
void Dormant();

/// <summary>
///  Open a file.
/// </summary>
[DispId(357)]
[MethodImpl(MethodImplOptions.InternalCall)]
void Open();

/// <summary>
///  Modified Move() to be used with stepper which differs from 1.
/// </summary>
[DispId(366)]
[MethodImpl(MethodImplOptions.InternalCall)]
void MoveEx([In] int _step);

/// <summary>
///  Create a new supported file.
/// </summary>
[DispId(412)]
[MethodImpl(MethodImplOptions.InternalCall)]
void Build([MarshalAs(UnmanagedType.BStr)] [In] string _path, [MarshalAs(UnmanagedType.Interface)] [In] XGIS_Extent _extent, [In] XGIS_ShapeType _type);

/// <summary>
///  Import structure from another layer into current one.
/// </summary>
[DispId(413)]
[MethodImpl(MethodImplOptions.InternalCall)]
void ImportStructure([MarshalAs(UnmanagedType.Interface)] [In] IXGIS_LayerVector _layer);

/// <summary>
///  Import shapes from another Vector layer into current layer.
/// </summary>
[DispId(414)]
[MethodImpl(MethodImplOptions.InternalCall)]
void ImportLayer([MarshalAs(UnmanagedType.Interface)] [In] IXGIS_LayerVector _layer, [MarshalAs(UnmanagedType.Interface)] [In] XGIS_Extent _extent, [In] XGIS_ShapeType _type, [MarshalAs(UnmanagedType.BStr)] [In] string _scope, [In] bool _truncated);

/// <summary>
///  Add a new shape object into layer object. Added shape must be of the same type as a layer type.
/// </summary>
[DispId(415)]
[return: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall)]
IXGIS_Shape AddShape([MarshalAs(UnmanagedType.Interface)] [In] IXGIS_Shape _shape, [In] bool _copyfield = false);

/// <summary>
///  Create new shape object of a specified type bound to current layer. Shape will not be added to the layout until you explicitly add it using the addShape method.
/// </summary>
[DispId(416)]
[return: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall)]
IXGIS_Shape CreateShape([In] XGIS_ShapeType _type);

/// <summary>
///  Start loop from first shape in a layer.
/// </summary>
[DispId(417)]
[MethodImpl(MethodImplOptions.InternalCall)]
void MoveFirst([MarshalAs(UnmanagedType.Interface)] [In] XGIS_Extent _extent, [MarshalAs(UnmanagedType.BStr)] [In] string _query, [MarshalAs(UnmanagedType.Interface)] [In] IXGIS_Shape _shape, [MarshalAs(UnmanagedType.BStr)] [In] string _de9im, [In] bool _skipDeleted);

/// <summary>
///  Move to next shape in a layer loop.
/// </summary>
[DispId(418)]
[MethodImpl(MethodImplOptions.InternalCall)]
void MoveNext();

/// <summary>
///  Check for end of shape in a layer loop.
/// </summary>
[DispId(419)]
[MethodImpl(MethodImplOptions.InternalCall)]
bool Eof();

/// <summary>
///  Find the first shape in a layer using specified parameters.
/// </summary>
[DispId(420)]
[return: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall)]
IXGIS_Shape FindFirst([MarshalAs(UnmanagedType.Interface)] [In] XGIS_Extent _extent, [MarshalAs(UnmanagedType.BStr)] [In] string _query, [MarshalAs(UnmanagedType.Interface)] [In] IXGIS_Shape _shape, [MarshalAs(UnmanagedType.BStr)] [In] string _de9im, [In] bool _skipDeleted);

/// <summary>
///  Find the next shape in a layer that match specified parameters.
/// </summary>
[DispId(421)]
[return: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall)]
IXGIS_Shape FindNext();

/// <summary>
///  Get current shape in a layer loop.
/// </summary>
[DispId(422)]
[return: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall)]
IXGIS_Shape Shape();

/// <summary>
///  Find shape by its uid.
/// </summary>
[DispId(423)]
[return: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall)]
IXGIS_Shape GetShape([In] int _uid);

/// <summary>
///  The integer equivalent of an uid generated by the last call to the method getNewUid.
/// </summary>
[DispId(424)]
[MethodImpl(MethodImplOptions.InternalCall)]
int GetLastUid();

/// <summary>
///  Return the next unique identifier for shape in the layer.
/// </summary>
[DispId(425)]
[MethodImpl(MethodImplOptions.InternalCall)]
int GetNewUid();

/// <summary>
///  Get field value of a shape by uid and field name.
/// </summary>
[DispId(426)]
[return: MarshalAs(UnmanagedType.Struct)]
[MethodImpl(MethodImplOptions.InternalCall)]
object GetField([In] int _uid, [MarshalAs(UnmanagedType.BStr)] [In] string _field);

/// <summary>
///  Get extended field value of a shape by uid and field name.
/// </summary>
[DispId(427)]
[return: MarshalAs(UnmanagedType.Struct)]
[MethodImpl(MethodImplOptions.InternalCall)]
object GetFieldEx([In] int _uid, [MarshalAs(UnmanagedType.BStr)] [In] string _field);

/// <summary>
///  Paint only those shapes that match query.
/// </summary>
[DispId(428)]
[MethodImpl(MethodImplOptions.InternalCall)]
void PaintScope([MarshalAs(UnmanagedType.BStr)] [In] string _query, [MarshalAs(UnmanagedType.BStr)] [In] string _style);

/// <summary>
///  Paint only those shapes that match query.
/// </summary>
[DispId(429)]
[MethodImpl(MethodImplOptions.InternalCall)]
bool DrawScope([MarshalAs(UnmanagedType.BStr)] [In] string _query, [MarshalAs(UnmanagedType.BStr)] [In] string _style);

/// <summary>
///  Paint labels only for those shapes that match query.
/// </summary>
[DispId(430)]
[MethodImpl(MethodImplOptions.InternalCall)]
void PaintLabelScope([MarshalAs(UnmanagedType.BStr)] [In] string _query, [MarshalAs(UnmanagedType.BStr)] [In] string _style);

/// <summary>
///  Paint labels only for those shapes that match query.
/// </summary>
[DispId(431)]
[MethodImpl(MethodImplOptions.InternalCall)]
bool DrawLabelScope([MarshalAs(UnmanagedType.BStr)] [In] string _query, [MarshalAs(UnmanagedType.BStr)] [In] string _style);

/// <summary>
///  Paint charts only for those shapes that match query.
/// </summary>
[DispId(432)]
[MethodImpl(MethodImplOptions.InternalCall)]
void PaintChartScope([MarshalAs(UnmanagedType.BStr)] [In] string _query, [MarshalAs(UnmanagedType.BStr)] [In] string _style);

/// <summary>
///  Paint charts only for those shapes that match query.
/// </summary>
[DispId(433)]
[MethodImpl(MethodImplOptions.InternalCall)]
bool DrawChartScope([MarshalAs(UnmanagedType.BStr)] [In] string _query, [MarshalAs(UnmanagedType.BStr)] [In] string _style);

/// <summary>
///  Enforce repainting of affected layer area.
/// </summary>
[DispId(434)]
[MethodImpl(MethodImplOptions.InternalCall)]
void InvalidateScope([MarshalAs(UnmanagedType.BStr)] [In] string _query, [MarshalAs(UnmanagedType.BStr)] [In] string _style, [In] bool _full = true);

/// <summary>
///  Compute centroid for subset of shapes from a layer using query parameter.
/// </summary>
[DispId(435)]
[return: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall)]
XGIS_Point CentroidScope([MarshalAs(UnmanagedType.BStr)] [In] string _query, [MarshalAs(UnmanagedType.Interface)] [In] XGIS_Point _centroid);

/// <summary>
///  Delete a shape by uid.
/// </summary>
[DispId(436)]
[MethodImpl(MethodImplOptions.InternalCall)]
void Delete([In] int _uid);

/// <summary>
///  Revert all changes in selected shape.
/// </summary>
[DispId(437)]
[MethodImpl(MethodImplOptions.InternalCall)]
void Revert([In] int _uid);

/// <summary>
///  Deselect a shape by uid.
/// </summary>
[DispId(438)]
[MethodImpl(MethodImplOptions.InternalCall)]
void Deselect([In] int _uid);

/// <summary>
///  Deselect all shapes.
/// </summary>
[DispId(439)]
[MethodImpl(MethodImplOptions.InternalCall)]
void DeselectAll();

/// <summary>
///  Map point to corresponding shape in a layer.
/// </summary>
[DispId(440)]
[return: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall)]
IXGIS_Shape Locate([MarshalAs(UnmanagedType.Interface)] [In] XGIS_Point _ptg, [In] double _prec, [In] bool _visible = true);

/// <summary>
///  Map point to corresponding shape in a layer, returning distance, part and projected point.
/// </summary>
[DispId(441)]
[return: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall)]
IXGIS_Shape LocateEx([MarshalAs(UnmanagedType.Interface)] [In] XGIS_Point _ptg, [In] double _prec, [In] int _uid, [In, Out] ref double _dist, [In, Out] ref int _part, [In, Out, MarshalAs(UnmanagedType.Interface)] ref XGIS_Point _proj, [In] bool _visible = true);

/// <summary>
///  Find field by it's name.
/// </summary>
[DispId(442)]
[MethodImpl(MethodImplOptions.InternalCall)]
int FindField([MarshalAs(UnmanagedType.BStr)] [In] string _name);

/// <summary>
///  Find field by it's name, including internal fields.
/// </summary>
[DispId(443)]
[MethodImpl(MethodImplOptions.InternalCall)]
int FindFieldInternal([MarshalAs(UnmanagedType.BStr)] [In] string _name);

/// <summary>
///  Add field into a vector layer.
/// </summary>
[DispId(444)]
[MethodImpl(MethodImplOptions.InternalCall)]
void AddField([MarshalAs(UnmanagedType.BStr)] [In] string _name, [In] XGIS_FieldType _type, [In] int _width, [In] int _decimal);

/// <summary>
///  Add field into a layer. Internal version allows to add system fields.
/// </summary>
[DispId(445)]
[MethodImpl(MethodImplOptions.InternalCall)]
void AddFieldInternal([MarshalAs(UnmanagedType.BStr)] [In] string _name, [In] XGIS_FieldType _type, [In] int _width, [In] int _decimal, [In] bool _saved = false, [In] int _binary = 0);

/// <summary>
///  Rename a field in a layer.
/// </summary>
[DispId(446)]
[MethodImpl(MethodImplOptions.InternalCall)]
void RenameField([MarshalAs(UnmanagedType.BStr)] [In] string _name, [MarshalAs(UnmanagedType.BStr)] [In] string _newname, [In] int _width, [In] int _decimal);

/// <summary>
///  Delete a field from a layer.
/// </summary>
[DispId(447)]
[MethodImpl(MethodImplOptions.InternalCall)]
void DeleteField([MarshalAs(UnmanagedType.BStr)] [In] string _name);

/// <summary>
///  Return field information record with information about field under specific index.
/// </summary>
[DispId(448)]
[return: MarshalAs(UnmanagedType.Interface)]
[MethodImpl(MethodImplOptions.InternalCall)]
XGIS_FieldInfo FieldInfo([In] int _id);

/// <summary>
///  Prepares exported field names to fit a maximum width.
/// </summary>
[DispId(449)]
[MethodImpl(MethodImplOptions.InternalCall)]
void PrepareExportFieldNames([In] int _maxwidth, [In] bool _forced = false);

/// <summary>
///  Export shapes from current layer into another vector layer.
/// </summary>
[DispId(452)]
[MethodImpl(MethodImplOptions.InternalCall)]
void ExportLayer([MarshalAs(UnmanagedType.Interface)] [In] IXGIS_LayerVector _layer, [MarshalAs(UnmanagedType.Interface)] [In] XGIS_Extent _extent, [In] XGIS_ShapeType _type, [MarshalAs(UnmanagedType.BStr)] [In] string _scope, [In] bool _truncated);
    }
}
