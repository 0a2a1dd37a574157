/*
 * Declares a COM dual interface through which managed code calls a layer object implemented
 * outside .NET. ComImport means the runtime creates no implementation; every call is forwarded to
 * the COM object behind the reference. Early-bound calls go through the vtable in member
 * declaration order, and late-bound calls go through IDispatch using each DispId. Strings travel
 * as BSTRs, point, extent, shape and layer arguments as COM interface pointers, and field values
 * as VARIANTs. No method sets PreserveSig, so a failing HRESULT from the object reaches managed
 * callers as an exception, and each declared return value is read from the method's retval slot.
 */
namespace EvvaVik
{
  using System;

  /// <summary>
  ///   Interface IXGIS_LayerSqlGmAdo
  /// </summary>
  [System.Runtime.InteropServices.ComImport]
  [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
  [System.Runtime.InteropServices.Guid("545A2F6C-EFB3-4812-A942-F5D0F5D1D14F")]
  public interface IXGIS_LayerSqlGmAdo :
    EvvaVik.IXBaseObject
  {
    #region public

    /// <summary>
    /// FHidden only hides this member from type-library browsers and tooling; it is still callable.
    /// Both arguments go by value: the int as 32 bits and the bool as a VARIANT_BOOL, the default
    /// for bool on COM interface methods. Because vtable slots follow declaration order, moving or
    /// inserting a member anywhere in this interface shifts every later slot and breaks early-bound
    /// calls, even if every DispId is kept.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibFunc(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
    [System.Runtime.InteropServices.DispId(100000302)]
    void AttachDelphiObj(
      [System.Runtime.InteropServices.In] int _obj,
      [System.Runtime.InteropServices.In] bool _own);

    /// <summary>
    /// Paint, DrawEditingPoints, PaintLabel and PaintChart take nothing and return nothing. Draw,
    /// DrawLabel and DrawChart return a bool. That bool comes back as a VARIANT_BOOL retval, so a
    /// failed call raises an exception instead of yielding false.
    /// </summary>
    [System.Runtime.InteropServices.DispId(305)]
    void Paint(
    );

    [System.Runtime.InteropServices.DispId(306)]
    bool Draw(
    );

    [System.Runtime.InteropServices.DispId(307)]
    void DrawEditingPoints(
    );

    [System.Runtime.InteropServices.DispId(308)]
    void PaintLabel(
    );

    [System.Runtime.InteropServices.DispId(309)]
    void PaintChart(
    );

    [System.Runtime.InteropServices.DispId(310)]
    bool DrawLabel(
    );

    [System.Runtime.InteropServices.DispId(311)]
    bool DrawChart(
    );

    [System.Runtime.InteropServices.DispId(312)]
    void RevertAll(
    );

    /// <summary>
    /// Move and MoveEx have the same int signature and differ only in DispId, 334 against 366. A
    /// late-bound caller therefore reaches one or the other only by its id, and swapping the ids
    /// would silently swap the targets.
    /// </summary>
    [System.Runtime.InteropServices.DispId(334)]
    void Move(
      [System.Runtime.InteropServices.In] int _step);

    /// <summary>
    /// ReadConfig, RereadConfig and WriteConfig take no arguments. Whatever they read or write
    /// comes from state held by the implementing object, not from anything passed in.
    /// </summary>
    [System.Runtime.InteropServices.DispId(335)]
    void ReadConfig(
    );

    [System.Runtime.InteropServices.DispId(336)]
    void RereadConfig(
    );

    [System.Runtime.InteropServices.DispId(337)]
    void WriteConfig(
    );

    [System.Runtime.InteropServices.DispId(338)]
    void SaveAll(
    );

    [System.Runtime.InteropServices.DispId(339)]
    void SaveData(
    );

    /// <summary>
    /// MustSave returns a bool while SaveAll and SaveData return nothing. A caller that wants a
    /// result after saving has to query MustSave separately.
    /// </summary>
    [System.Runtime.InteropServices.DispId(340)]
    bool MustSave(
    );

    [System.Runtime.InteropServices.DispId(341)]
    void RecalcExtent(
    );

    [System.Runtime.InteropServices.DispId(342)]
    void RecalcProjectedExtent(
    );

    /// <summary>
    /// Lock and Unlock take no arguments and return nothing. Any pairing or nesting between them
    /// lives in the implementing object, so nothing in this declaration enforces that each Lock is
    /// matched by an Unlock.
    /// </summary>
    [System.Runtime.InteropServices.DispId(343)]
    void Lock(
    );

    [System.Runtime.InteropServices.DispId(344)]
    void Unlock(
    );

    /// <summary>
    /// The point travels as a COM interface pointer, per UnmanagedType.Interface, not as a flat
    /// structure. A null _ptg is sent as a null pointer. The result is also an interface reference
    /// that the runtime wraps for managed use.
    /// </summary>
    [System.Runtime.InteropServices.DispId(345)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    EvvaVik.XGIS_Point Project(
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg);

    /// <summary>
    /// Project3D, Unproject and Unproject3D repeat the Project pattern. The 3D forms use
    /// XGIS_Point3D for both the argument and the result.
    /// </summary>
    [System.Runtime.InteropServices.DispId(346)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    EvvaVik.XGIS_Point3D Project3D(
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point3D _ptg);

    [System.Runtime.InteropServices.DispId(347)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    EvvaVik.XGIS_Point Unproject(
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg);

    [System.Runtime.InteropServices.DispId(348)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    EvvaVik.XGIS_Point3D Unproject3D(
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point3D _ptg);

    [System.Runtime.InteropServices.DispId(349)]
    void Alive(
    );

    [System.Runtime.InteropServices.DispId(350)]
    void Dormant(
    );

    [System.Runtime.InteropServices.DispId(357)]
    void Open(
    );

    [System.Runtime.InteropServices.DispId(366)]
    void MoveEx(
      [System.Runtime.InteropServices.In] int _step);

    /// <summary>
    /// Build sends _path as a BSTR, where a null string becomes a null BSTR rather than an empty
    /// one. _extent goes as an interface pointer and the XGIS_ShapeType enum as its underlying
    /// integer value.
    /// </summary>
    [System.Runtime.InteropServices.DispId(412)]
    void Build(
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _path,
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent,
      [System.Runtime.InteropServices.In] EvvaVik.XGIS_ShapeType _type);

    [System.Runtime.InteropServices.DispId(413)]
    void ImportStructure(
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_LayerVector _layer);

    /// <summary>
    /// Every argument is input only, so nothing written by the callee flows back into _layer or
    /// _extent references held by the caller. _scope is a BSTR and _truncated a VARIANT_BOOL.
    /// </summary>
    [System.Runtime.InteropServices.DispId(414)]
    void ImportLayer(
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_LayerVector _layer,
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent,
      [System.Runtime.InteropServices.In] EvvaVik.XGIS_ShapeType _type,
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _scope,
      [System.Runtime.InteropServices.In] bool _truncated);

    /// <summary>
    /// The default for _copyfield is compiled into each C# call site that omits it. Changing it
    /// here affects only callers recompiled afterwards. Late-bound callers see the parameter as
    /// optional through the type information.
    /// </summary>
    [System.Runtime.InteropServices.DispId(415)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    EvvaVik.IXGIS_Shape AddShape(
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape,
      [System.Runtime.InteropServices.In] bool _copyfield = false);

    [System.Runtime.InteropServices.DispId(416)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    EvvaVik.IXGIS_Shape CreateShape(
      [System.Runtime.InteropServices.In] EvvaVik.XGIS_ShapeType _type);

    /// <summary>
    /// MoveFirst receives the extent, _query, _shape, _de9im and _skipDeleted arguments. MoveNext
    /// and Eof receive none, so whatever they step through or test is state the implementing object
    /// keeps between these calls.
    /// </summary>
    [System.Runtime.InteropServices.DispId(417)]
    void MoveFirst(
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent,
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query,
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape,
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _de9im,
      [System.Runtime.InteropServices.In] bool _skipDeleted);

    [System.Runtime.InteropServices.DispId(418)]
    void MoveNext(
    );

    [System.Runtime.InteropServices.DispId(419)]
    bool Eof(
    );

    /// <summary>
    /// FindFirst takes exactly the same five arguments as MoveFirst but returns an IXGIS_Shape
    /// reference. FindNext takes nothing, so it relies on object-held state in the same way
    /// MoveNext does.
    /// </summary>
    [System.Runtime.InteropServices.DispId(420)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    EvvaVik.IXGIS_Shape FindFirst(
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent,
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query,
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape,
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _de9im,
      [System.Runtime.InteropServices.In] bool _skipDeleted);

    [System.Runtime.InteropServices.DispId(421)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    EvvaVik.IXGIS_Shape FindNext(
    );

    [System.Runtime.InteropServices.DispId(422)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    EvvaVik.IXGIS_Shape Shape(
    );

    /// <summary>
    /// GetShape takes a 32-bit uid and returns an interface reference. GetLastUid and GetNewUid
    /// return plain ints, which keeps uids within the int range on this interface.
    /// </summary>
    [System.Runtime.InteropServices.DispId(423)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    EvvaVik.IXGIS_Shape GetShape(
      [System.Runtime.InteropServices.In] int _uid);

    [System.Runtime.InteropServices.DispId(424)]
    int GetLastUid(
    );

    [System.Runtime.InteropServices.DispId(425)]
    int GetNewUid(
    );

    /// <summary>
    /// The return is marshaled as a VARIANT into object. The caller receives a boxed value whose
    /// type depends on the VARIANT's type, and must cast or convert it. A VT_EMPTY result arrives
    /// as null and a VT_NULL result arrives as DBNull.Value, so both cases need checking.
    /// </summary>
    [System.Runtime.InteropServices.DispId(426)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
    object GetField(
      [System.Runtime.InteropServices.In] int _uid,
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _field);

    /// <summary>
    /// GetFieldEx has the identical signature and VARIANT return as GetField. The same null and
    /// DBNull handling applies to its result.
    /// </summary>
    [System.Runtime.InteropServices.DispId(427)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
    object GetFieldEx(
      [System.Runtime.InteropServices.In] int _uid,
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _field);

    /// <summary>
    /// The scope members come in pairs over the same _query and _style BSTR arguments. Paint
    /// variants return nothing, and Draw variants return a VARIANT_BOOL read as bool.
    /// </summary>
    [System.Runtime.InteropServices.DispId(428)]
    void PaintScope(
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query,
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);

    [System.Runtime.InteropServices.DispId(429)]
    bool DrawScope(
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query,
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);

    [System.Runtime.InteropServices.DispId(430)]
    void PaintLabelScope(
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query,
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);

    [System.Runtime.InteropServices.DispId(431)]
    bool DrawLabelScope(
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query,
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);

    [System.Runtime.InteropServices.DispId(432)]
    void PaintChartScope(
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query,
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);

    [System.Runtime.InteropServices.DispId(433)]
    bool DrawChartScope(
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query,
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);

    /// <summary>
    /// The default of true for _full is applied by the C# compiler at each call site that omits it,
    /// not by the COM object.
    /// </summary>
    [System.Runtime.InteropServices.DispId(434)]
    void InvalidateScope(
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query,
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style,
      [System.Runtime.InteropServices.In] bool _full = true);

    /// <summary>
    /// _centroid is passed in as an interface pointer and a point is returned separately. The
    /// caller should use the return value rather than assume _centroid was updated, since it is
    /// marked input only.
    /// </summary>
    [System.Runtime.InteropServices.DispId(435)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    EvvaVik.XGIS_Point CentroidScope(
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query,
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _centroid);

    [System.Runtime.InteropServices.DispId(436)]
    void Delete(
      [System.Runtime.InteropServices.In] int _uid);

    [System.Runtime.InteropServices.DispId(437)]
    void Revert(
      [System.Runtime.InteropServices.In] int _uid);

    [System.Runtime.InteropServices.DispId(438)]
    void Deselect(
      [System.Runtime.InteropServices.In] int _uid);

    [System.Runtime.InteropServices.DispId(439)]
    void DeselectAll(
    );

    /// <summary>
    /// _prec is a double passed by value. The default of true for _visible is supplied at compile
    /// time by C# callers that omit it.
    /// </summary>
    [System.Runtime.InteropServices.DispId(440)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    EvvaVik.IXGIS_Shape Locate(
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg,
      [System.Runtime.InteropServices.In] double _prec,
      [System.Runtime.InteropServices.In] bool _visible = true);

    /// <summary>
    /// _dist, _part and _proj are In/Out ref parameters. The caller's current values are sent to
    /// the object, and whatever the object writes replaces the caller's variables after the call.
    /// The caller must therefore assign them before calling, as C# requires for ref. The optional
    /// _visible may follow them because it is the last parameter.
    /// </summary>
    [System.Runtime.InteropServices.DispId(441)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    EvvaVik.IXGIS_Shape LocateEx(
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg,
      [System.Runtime.InteropServices.In] double _prec,
      [System.Runtime.InteropServices.In] int _uid,
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref double _dist,
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out] ref int _part,
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref EvvaVik.XGIS_Point _proj,
      [System.Runtime.InteropServices.In] bool _visible = true);

    /// <summary>
    /// FindField and FindFieldInternal both map a BSTR name to an int. They are distinguishable
    /// only by DispId, 442 and 443.
    /// </summary>
    [System.Runtime.InteropServices.DispId(442)]
    int FindField(
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);

    [System.Runtime.InteropServices.DispId(443)]
    int FindFieldInternal(
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);

    /// <summary>
    /// _type is sent as the XGIS_FieldType enum's underlying integer. _width and _decimal are plain
    /// 32-bit ints with no range enforced by this declaration.
    /// </summary>
    [System.Runtime.InteropServices.DispId(444)]
    void AddField(
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name,
      [System.Runtime.InteropServices.In] EvvaVik.XGIS_FieldType _type,
      [System.Runtime.InteropServices.In] int _width,
      [System.Runtime.InteropServices.In] int _decimal);

    /// <summary>
    /// AddFieldInternal extends the AddField argument list with two trailing optional parameters,
    /// _saved defaulting to false and _binary defaulting to 0. Both defaults are applied at C# call
    /// sites that omit them.
    /// </summary>
    [System.Runtime.InteropServices.DispId(445)]
    void AddFieldInternal(
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name,
      [System.Runtime.InteropServices.In] EvvaVik.XGIS_FieldType _type,
      [System.Runtime.InteropServices.In] int _width,
      [System.Runtime.InteropServices.In] int _decimal,
      [System.Runtime.InteropServices.In] bool _saved = false,
      [System.Runtime.InteropServices.In] int _binary = 0);

    /// <summary>
    /// RenameField takes the current and new names as BSTRs along with a width and decimal count.
    /// Renaming and resizing are therefore requested in one call.
    /// </summary>
    [System.Runtime.InteropServices.DispId(446)]
    void RenameField(
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name,
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _newname,
      [System.Runtime.InteropServices.In] int _width,
      [System.Runtime.InteropServices.In] int _decimal);

    [System.Runtime.InteropServices.DispId(447)]
    void DeleteField(
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);

    /// <summary>
    /// FieldInfo is looked up by an int _id rather than by name. This matches the int that
    /// FindField returns.
    /// </summary>
    [System.Runtime.InteropServices.DispId(448)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    EvvaVik.XGIS_FieldInfo FieldInfo(
      [System.Runtime.InteropServices.In] int _id);

    /// <summary>
    /// The default of false for _forced is baked into callers at compile time. _maxwidth is a plain
    /// int with no range enforced here.
    /// </summary>
    [System.Runtime.InteropServices.DispId(449)]
    void PrepareExportFieldNames(
      [System.Runtime.InteropServices.In] int _maxwidth,
      [System.Runtime.InteropServices.In] bool _forced = false);

    /// <summary>
    /// ExportLayer mirrors ImportLayer's parameter list and marshaling exactly, differing only in
    /// DispId. Keeping the two ids distinct is what routes late-bound calls correctly.
    /// </summary>
    [System.Runtime.InteropServices.DispId(452)]
    void ExportLayer(
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_LayerVector _layer,
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent,
      [System.Runtime.InteropServices.In] EvvaVik.XGIS_ShapeType _type,
      [System.Runtime.InteropServices.In, System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _scope,
      [System.Runtime.InteropServices.In] bool _truncated);

    /// <summary>
    /// Restructure takes no arguments. Its DispId, 506, lies outside the contiguous 412–452 block,
    /// so new members should not assume ids are sequential.
    /// </summary>
    [System.Runtime.InteropServices.DispId(506)]
    void Restructure(
    );

    #endregion public
  }
}
