/*
 * Declares a COM interface through which managed code drives a layer object that lives outside the
 * runtime. No member has a managed body: the runtime forwards each call to the COM object behind
 * the reference and turns a failing HRESULT into a .NET exception. The members form groups that
 * work on state held inside that object: painting and drawing, configuration and saving,
 * coordinate conversion, a shape cursor, per-uid record access, and field schema editing. The
 * cursor calls after the opener take no arguments, so the filter and position set by MoveFirst or
 * FindFirst live in the object, and the opener must run before MoveNext, FindNext, Eof or Shape.
 * Strings cross as BSTRs, interface-typed values as COM interface pointers, and field values as
 * VARIANTs.
 */
namespace EvvaVik
{
    /// <summary>
    /// ComImport declares an existing COM interface rather than a managed one, and the Guid below
    /// is the interface id the runtime uses when it queries the object for it. The TypeLibType
    /// flags record that the interface is dual, meaning it can be reached through its vtable or
    /// through IDispatch by DispId. No InterfaceType attribute is given, so the runtime treats it
    /// as dual and binds early calls by vtable slot in declaration order. Adding, removing or
    /// reordering members therefore shifts every later slot and sends calls to the wrong native
    /// method.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    [System.Runtime.InteropServices.GuidAttribute("F3EB728E-7496-46D1-BF69-0844E9B9B265")]
    public interface IXGIS_LayerSqlGmAbstract : IXBaseObject
    {
        
        /// <summary>
        /// The hidden flag only marks this method as hidden in type-library terms; managed callers
        /// can still call it. It takes a 32-bit integer by value and a bool, which a COM interface
        /// method marshals as VARIANT_BOOL by default. IDispatch callers reach it by this DispId
        /// alone, so the number must stay unique within the interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(100000302)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AttachDelphiObj([System.Runtime.InteropServices.InAttribute()] int _obj, [System.Runtime.InteropServices.InAttribute()] bool _own);

        /// <summary>
        /// The drawing members come in pairs: each Paint variant returns nothing, and the matching
        /// Draw variant hands back a bool. The same void and bool pairing repeats for labels,
        /// charts and the scoped versions further down. What the bool signals is decided by the COM
        /// object, not by this declaration.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(305)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Paint();

        /// <summary>
        /// The returned VARIANT_BOOL is mapped to a .NET bool, with zero becoming false and any
        /// other value true.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(306)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Draw();

        /// <summary>
        /// Takes no arguments, so which points it works on is set entirely by state already held in
        /// the object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(307)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DrawEditingPoints();

        /// <summary>
        /// Label counterpart of Paint. It has no parameters and no result, so any effect stays
        /// inside the object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(308)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PaintLabel();

        /// <summary>
        /// Chart counterpart of Paint, with the same empty signature as PaintLabel.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(309)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PaintChart();

        /// <summary>
        /// Bool-returning partner of PaintLabel. The result is converted from VARIANT_BOOL the same
        /// way as for Draw.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(310)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool DrawLabel();

        /// <summary>
        /// Bool-returning partner of PaintChart.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(311)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool DrawChart();

        /// <summary>
        /// The whole-object counterpart of Revert, which takes a single uid further down.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(312)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RevertAll();

        /// <summary>
        /// Takes a signed 32-bit step by value. MoveEx below has the identical signature under a
        /// different DispId, so late-bound callers must use the right id to reach the right one.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(334)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Move([System.Runtime.InteropServices.InAttribute()] int _step);

        /// <summary>
        /// None of the three config members takes a path or a source. What they read or write
        /// therefore depends only on state already set on the object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(335)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ReadConfig();

        /// <summary>
        /// Same empty signature as ReadConfig but a separate method with its own slot and DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(336)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RereadConfig();

        /// <summary>
        /// Writes whatever configuration the object holds; like the readers, it takes no arguments
        /// and returns nothing.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(337)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void WriteConfig();

        /// <summary>
        /// SaveAll and SaveData take no arguments, so the scope of each save is decided inside the
        /// object. MustSave below returns a bool a caller can test before choosing to call either.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(338)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SaveAll();

        /// <summary>
        /// A separate save entry with its own DispId. It does the same call shape as SaveAll, with
        /// no input and no result.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(339)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SaveData();

        /// <summary>
        /// Only reports a bool and changes nothing it is handed, since it has no parameters.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(340)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool MustSave();

        /// <summary>
        /// Neither recalculation returns a value. Any updated extent stays in the object and has to
        /// be read back through other members.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(341)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RecalcExtent();

        /// <summary>
        /// Projected counterpart of RecalcExtent, with the same empty signature.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(342)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RecalcProjectedExtent();

        /// <summary>
        /// Nothing in the declaration ties Lock to Unlock, so pairing them is the caller's job. A
        /// COM failure between the two surfaces as an exception and skips a following Unlock unless
        /// that call sits in a finally block.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(343)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Lock();

        /// <summary>
        /// Matching release for Lock. Calling it without a prior Lock is not guarded here.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(344)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Unlock();

        /// <summary>
        /// Point arguments and results are COM interface pointers, not value copies. The returned
        /// reference is whatever the object hands back, and nothing here says whether it is the
        /// argument itself or a new object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(345)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        XGIS_Point Project([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.InAttribute()] XGIS_Point _ptg);

        /// <summary>
        /// Three-dimensional variant of Project, using XGIS_Point3D in and out with the same
        /// marshalling.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(346)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        XGIS_Point3D Project3D([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.InAttribute()] XGIS_Point3D _ptg);

        /// <summary>
        /// Reverse direction of Project, with an identical signature. The names alone tell the two
        /// apart, so check which one a call site needs.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(347)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        XGIS_Point Unproject([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.InAttribute()] XGIS_Point _ptg);

        /// <summary>
        /// Three-dimensional variant of Unproject.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(348)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        XGIS_Point3D Unproject3D([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.InAttribute()] XGIS_Point3D _ptg);

        /// <summary>
        /// Alive and Dormant take no arguments and return nothing, so their effect is visible only
        /// through later calls on the object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(349)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Alive();

        [System.Runtime.InteropServices.DispIdAttribute(350)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Dormant();

        /// <summary>
        /// Takes no path or options. Whatever it opens has to be configured on the object
        /// beforehand.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(357)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Open();

        /// <summary>
        /// Same single 32-bit step parameter as Move, but a distinct method.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(366)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void MoveEx([System.Runtime.InteropServices.InAttribute()] int _step);

        /// <summary>
        /// The path crosses as a BSTR, the extent as an interface pointer, and the shape type
        /// without an explicit MarshalAs, so it travels under its declared type's default
        /// marshalling.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(412)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Build([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _path, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.InAttribute()] XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] XGIS_ShapeType _type);

        /// <summary>
        /// Takes another layer through the IXGIS_LayerVector interface, so any object exposing that
        /// interface can be passed in.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(413)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ImportStructure([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.InAttribute()] IXGIS_LayerVector _layer);

        /// <summary>
        /// Takes the same five parameters in the same order as ExportLayer near the end: source
        /// layer, extent, shape type, scope string and truncation flag. Keep the argument order in
        /// step when editing either one.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(414)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ImportLayer([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.InAttribute()] IXGIS_LayerVector _layer, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.InAttribute()] XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] XGIS_ShapeType _type, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _scope, [System.Runtime.InteropServices.InAttribute()] bool _truncated);

        /// <summary>
        /// The default of false for _copyfield is compiled into each C# call site. Changing it here
        /// only affects callers once they are recompiled. The shape returned is a separate
        /// interface reference from the one passed in, as far as this declaration shows.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(415)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IXGIS_Shape AddShape([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.InAttribute()] IXGIS_Shape _shape, [System.Runtime.InteropServices.InAttribute()] bool _copyfield = false);

        /// <summary>
        /// Only a shape type goes in. The object builds the shape and returns it as an interface
        /// pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(416)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IXGIS_Shape CreateShape([System.Runtime.InteropServices.InAttribute()] XGIS_ShapeType _type);

        /// <summary>
        /// Opens the cursor. The extent, query string, reference shape, _de9im string and
        /// skip-deleted flag are all given here, because MoveNext, Eof and Shape take none and rely
        /// on what this call left in the object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(417)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void MoveFirst([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.InAttribute()] XGIS_Extent _extent, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _query, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.InAttribute()] IXGIS_Shape _shape, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _de9im, [System.Runtime.InteropServices.InAttribute()] bool _skipDeleted);

        /// <summary>
        /// Has no arguments, so it can only advance a cursor already opened by MoveFirst.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(418)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void MoveNext();

        /// <summary>
        /// Bool test on the current cursor position, converted from VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(419)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Eof();

        /// <summary>
        /// Takes the same five parameters as MoveFirst but returns a shape directly. A loop can
        /// then run on FindNext without separate Eof and Shape calls.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(420)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IXGIS_Shape FindFirst([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.InAttribute()] XGIS_Extent _extent, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _query, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.InAttribute()] IXGIS_Shape _shape, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _de9im, [System.Runtime.InteropServices.InAttribute()] bool _skipDeleted);

        /// <summary>
        /// Parameterless follow-up to FindFirst, reading the filter state that call stored in the
        /// object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(421)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IXGIS_Shape FindNext();

        /// <summary>
        /// Returns the shape at the cursor's current position. It needs a prior MoveFirst to have
        /// anything to point at.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(422)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IXGIS_Shape Shape();

        /// <summary>
        /// Looks a shape up by a signed 32-bit uid, independently of the cursor.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(423)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IXGIS_Shape GetShape([System.Runtime.InteropServices.InAttribute()] int _uid);

        /// <summary>
        /// GetLastUid and GetNewUid both return a 32-bit int and take nothing, so their values come
        /// only from the object's own state.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(424)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int GetLastUid();

        /// <summary>
        /// Separate slot from GetLastUid despite the identical signature.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(425)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int GetNewUid();

        /// <summary>
        /// The result is marshalled as a VARIANT and arrives boxed as the matching .NET type.
        /// VT_EMPTY becomes null and VT_NULL becomes DBNull.Value, so callers must check for both
        /// before casting.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(426)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object GetField([System.Runtime.InteropServices.InAttribute()] int _uid, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _field);

        /// <summary>
        /// Same uid and field-name inputs and the same VARIANT result as GetField, under its own
        /// DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(427)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object GetFieldEx([System.Runtime.InteropServices.InAttribute()] int _uid, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _field);

        /// <summary>
        /// Each scoped paint and draw member takes a query string and a style string as BSTRs. The
        /// void and bool split of the plain Paint and Draw pairs carries over.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(428)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PaintScope([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _query, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _style);

        /// <summary>
        /// Bool-returning partner of PaintScope.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(429)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool DrawScope([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _query, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _style);

        /// <summary>
        /// Label version of PaintScope, with the same two string parameters.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(430)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PaintLabelScope([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _query, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _style);

        /// <summary>
        /// Bool-returning partner of PaintLabelScope.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(431)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool DrawLabelScope([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _query, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _style);

        /// <summary>
        /// Chart version of PaintScope.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(432)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PaintChartScope([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _query, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _style);

        /// <summary>
        /// Bool-returning partner of PaintChartScope.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(433)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool DrawChartScope([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _query, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _style);

        /// <summary>
        /// Adds a third parameter whose default of true is baked into C# call sites. Callers that
        /// omit it always pass true.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(434)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void InvalidateScope([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _query, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _style, [System.Runtime.InteropServices.InAttribute()] bool _full = true);

        /// <summary>
        /// Takes a query and a point interface and returns a point interface. Whether the result is
        /// the passed point or a new one is up to the object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(435)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        XGIS_Point CentroidScope([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _query, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.InAttribute()] XGIS_Point _centroid);

        /// <summary>
        /// Delete, Revert and Deselect each act on one signed 32-bit uid. DeselectAll is the only
        /// one of these without an argument.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(436)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Delete([System.Runtime.InteropServices.InAttribute()] int _uid);

        /// <summary>
        /// Per-uid counterpart of RevertAll.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(437)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Revert([System.Runtime.InteropServices.InAttribute()] int _uid);

        /// <summary>
        /// Single-uid form. DeselectAll below covers every uid at once.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(438)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Deselect([System.Runtime.InteropServices.InAttribute()] int _uid);

        /// <summary>
        /// Has no parameters and returns nothing.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(439)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DeselectAll();

        /// <summary>
        /// Takes a point, a double precision and a visibility flag that defaults to true at the
        /// call site. The located shape comes back as an interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(440)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IXGIS_Shape Locate([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.InAttribute()] XGIS_Point _ptg, [System.Runtime.InteropServices.InAttribute()] double _prec, [System.Runtime.InteropServices.InAttribute()] bool _visible = true);

        /// <summary>
        /// The ref parameters marked In and Out are copied in and copied back. C# requires _dist,
        /// _part and _proj to be assigned before the call, and their values after it are whatever
        /// the object wrote. The _proj variable may come back holding a different point reference
        /// than the one passed in.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(441)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IXGIS_Shape LocateEx([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.InAttribute()] XGIS_Point _ptg, [System.Runtime.InteropServices.InAttribute()] double _prec, [System.Runtime.InteropServices.InAttribute()] int _uid, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref double _dist, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref int _part, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref XGIS_Point _proj, [System.Runtime.InteropServices.InAttribute()] bool _visible = true);

        /// <summary>
        /// FindField and FindFieldInternal both map a name to a 32-bit int result.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(442)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int FindField([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _name);

        /// <summary>
        /// Same name-to-int signature as FindField but a separate method.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(443)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int FindFieldInternal([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _name);

        /// <summary>
        /// Name, field type, width and decimal count, in that order. AddFieldInternal below extends
        /// this list with two optional trailing parameters.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(444)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AddField([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _name, [System.Runtime.InteropServices.InAttribute()] XGIS_FieldType _type, [System.Runtime.InteropServices.InAttribute()] int _width, [System.Runtime.InteropServices.InAttribute()] int _decimal);

        /// <summary>
        /// The _saved default of false and the _binary default of 0 are inserted by the C# compiler
        /// at each call that omits them.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(445)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AddFieldInternal([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _name, [System.Runtime.InteropServices.InAttribute()] XGIS_FieldType _type, [System.Runtime.InteropServices.InAttribute()] int _width, [System.Runtime.InteropServices.InAttribute()] int _decimal, [System.Runtime.InteropServices.InAttribute()] bool _saved = false, [System.Runtime.InteropServices.InAttribute()] int _binary = 0);

        /// <summary>
        /// Takes the old name, the new name, and a width and decimal count.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(446)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RenameField([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _name, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _newname, [System.Runtime.InteropServices.InAttribute()] int _width, [System.Runtime.InteropServices.InAttribute()] int _decimal);

        /// <summary>
        /// Identifies the field by name only.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(447)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DeleteField([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _name);

        /// <summary>
        /// Looks a field up by a 32-bit id, unlike the name-based field members around it, and
        /// returns the description as an interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(448)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        XGIS_FieldInfo FieldInfo([System.Runtime.InteropServices.InAttribute()] int _id);

        /// <summary>
        /// The _maxwidth value is a 32-bit int, and _forced defaults to false at call sites that
        /// leave it out.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(449)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PrepareExportFieldNames([System.Runtime.InteropServices.InAttribute()] int _maxwidth, [System.Runtime.InteropServices.InAttribute()] bool _forced = false);

        /// <summary>
        /// Mirrors ImportLayer's parameter list exactly. Only the DispId and vtable slot
        /// distinguish the two at the COM level.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(452)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ExportLayer([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.InAttribute()] IXGIS_LayerVector _layer, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.InAttribute()] XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] XGIS_ShapeType _type, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] [System.Runtime.InteropServices.InAttribute()] string _scope, [System.Runtime.InteropServices.InAttribute()] bool _truncated);

        /// <summary>
        /// Last vtable slot of the interface. Members added after it keep the existing slots
        /// intact, while anything inserted earlier moves this one.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(506)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Restructure();
    }
}
