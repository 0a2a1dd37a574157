/*
 * Declares the managed view of a COM-implemented map layer object, so that .NET code can drive it
 * through interop. No logic runs here: every member is an InternalCall stub that the runtime
 * routes to the COM object behind the interface. Callers hold the object as this interface. They
 * read and set properties such as paths, names, extents, join settings and table names, and call
 * methods for painting, configuration, projection, editing, field management and record iteration.
 * On each call, strings cross as BSTR, booleans as VARIANT_BOOL, DateTime as an OLE Automation
 * DATE and interface-typed values as COM interface pointers.
 */
namespace EvvaVik {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The GUID is the interface identifier the runtime asks for through QueryInterface when a COM
    /// object is cast to this type. If the object does not answer to it, the cast throws
    /// InvalidCastException, so it must match the identifier the COM component implements exactly.
    /// </summary>
    [Guid("94EF49AA-87C7-4CEC-AACD-003DFA8C46A7")]
    [TypeLibType(0x1040)]
    [ComImport]
    public interface IXGIS_LayerSqlSdeDbx : IXBaseObject {
        /// <summary>
        /// Without an InterfaceType attribute the interface is treated as dual, so the order of
        /// declarations fixes the vtable slot each early-bound call uses. Inserting, removing or
        /// reordering members shifts every later slot and sends calls to the wrong COM method.
        /// </summary>
        [DispId(100000301)]
        int DelphiObj { [DispId(100000301), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// AttachDelphiObj receives an int and an ownership flag and returns nothing. The int is
        /// passed through as given, and the meaning of _own is decided entirely on the COM side.
        /// </summary>
        [DispId(100000302), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);
        /// <summary>
        /// Setting Path marshals the string as a BSTR, and assigning null passes a null BSTR. The
        /// same holds for every string setter below, including Name, ConfigName, Caption, Comments
        /// and Scope.
        /// </summary>
        [DispId(0x12d)]
        string Path { [DispId(0x12d), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x12d), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x12e)]
        string Name { [DispId(0x12e), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x12e), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x12f)]
        bool StoreParamsInProject { [DispId(0x12f), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x12f), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x130)]
        int Tag { [DispId(0x130), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x130), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// Each method here keeps the default HRESULT translation, so a failing HRESULT from the
        /// COM object surfaces as an exception rather than as a return value. That applies equally
        /// to the void members, which have no other way to report failure.
        /// </summary>
        [DispId(0x131), MethodImpl(MethodImplOptions.InternalCall)]
        void Paint();
        /// <summary>
        /// Paint returns nothing while Draw returns a bool. The label, chart and scope variants
        /// that follow repeat this split, so a caller that needs a result must use the Draw form.
        /// </summary>
        [DispId(0x132), MethodImpl(MethodImplOptions.InternalCall)]
        bool Draw();
        [DispId(0x133), MethodImpl(MethodImplOptions.InternalCall)]
        void DrawEditingPoints();
        [DispId(0x134), MethodImpl(MethodImplOptions.InternalCall)]
        void PaintLabel();
        [DispId(0x135), MethodImpl(MethodImplOptions.InternalCall)]
        void PaintChart();
        /// <summary>
        /// 310 is decimal and equals 0x136, so numbering stays in sequence between 0x135 and 0x137.
        /// The same holds for 320, 330, 340, 350, 360, 420, 430 and 440 below. DispIds must stay
        /// distinct, since two members with one id make late-bound dispatch ambiguous.
        /// </summary>
        [DispId(310), MethodImpl(MethodImplOptions.InternalCall)]
        bool DrawLabel();
        [DispId(0x137), MethodImpl(MethodImplOptions.InternalCall)]
        bool DrawChart();
        [DispId(0x138), MethodImpl(MethodImplOptions.InternalCall)]
        void RevertAll();
        [DispId(0x139)]
        bool IsLocked { [DispId(0x139), MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// Age is read-only, and the marshaller converts the OLE Automation DATE it receives into a
        /// DateTime.
        /// </summary>
        [DispId(0x13a)]
        DateTime Age { [DispId(0x13a), MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x13b)]
        XGIS_LayerSubType SubType { [DispId(0x13b), MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// Extent and ProjectedExtent can both be assigned. RecalcExtent and RecalcProjectedExtent
        /// below take no arguments, so they can only work from state the object already holds.
        /// </summary>
        [DispId(0x13e)]
        XGIS_Extent Extent { [DispId(0x13e), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(0x13e), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x13f)]
        XGIS_Extent ProjectedExtent { [DispId(0x13f), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(0x13f), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        /// <summary>
        /// Units and VerticalUnits below are read-only interface references; nothing on this
        /// interface assigns them.
        /// </summary>
        [DispId(320)]
        XGIS_Units Units { [DispId(320), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x141)]
        bool Active { [DispId(0x141), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x141), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x142)]
        bool Collapsed { [DispId(0x142), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x142), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x143)]
        bool DirectMode { [DispId(0x143), MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// ZOrder is a plain int in both directions, and ZOrderEx further down is a second int
        /// property with its own DispId. Writing one from this side does not write the other.
        /// </summary>
        [DispId(0x144)]
        int ZOrder { [DispId(0x144), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x144), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x145)]
        bool UseFileParams { [DispId(0x145), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x145), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x146)]
        bool UseConfig { [DispId(0x146), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x146), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x147)]
        string ConfigName { [DispId(0x147), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x147), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x148)]
        bool IncrementalPaint { [DispId(0x148), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x148), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x149)]
        bool CachedPaint { [DispId(0x149), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x149), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(330)]
        XGIS_LayerDormantMode DormantMode { [DispId(330), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(330), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x14b)]
        int CodePage { [DispId(0x14b), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x14b), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x14c)]
        int OutCodePage { [DispId(0x14c), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x14c), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// CharSet can only be read, unlike CodePage and OutCodePage above, which can also be set.
        /// </summary>
        [DispId(0x14d)]
        int CharSet { [DispId(0x14d), MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(0x14e), MethodImpl(MethodImplOptions.InternalCall)]
        void Move([In] int _step);
        /// <summary>
        /// ReadConfig, RereadConfig and WriteConfig take no arguments, so any name or switch they
        /// depend on has to be set on the object before the call.
        /// </summary>
        [DispId(0x14f), MethodImpl(MethodImplOptions.InternalCall)]
        void ReadConfig();
        [DispId(0x150), MethodImpl(MethodImplOptions.InternalCall)]
        void RereadConfig();
        [DispId(0x151), MethodImpl(MethodImplOptions.InternalCall)]
        void WriteConfig();
        [DispId(0x152), MethodImpl(MethodImplOptions.InternalCall)]
        void SaveAll();
        [DispId(0x153), MethodImpl(MethodImplOptions.InternalCall)]
        void SaveData();
        /// <summary>
        /// MustSave is the only save-related member that returns a value. SaveAll and SaveData are
        /// void, so they report problems only by throwing.
        /// </summary>
        [DispId(340), MethodImpl(MethodImplOptions.InternalCall)]
        bool MustSave();
        [DispId(0x155), MethodImpl(MethodImplOptions.InternalCall)]
        void RecalcExtent();
        [DispId(0x156), MethodImpl(MethodImplOptions.InternalCall)]
        void RecalcProjectedExtent();
        /// <summary>
        /// Lock and Unlock carry no handle or token, so nothing on this side ties an Unlock to the
        /// Lock before it. IsLocked is the read-only way to check the state.
        /// </summary>
        [DispId(0x157), MethodImpl(MethodImplOptions.InternalCall)]
        void Lock();
        [DispId(0x158), MethodImpl(MethodImplOptions.InternalCall)]
        void Unlock();
        /// <summary>
        /// Project and Unproject each take a point interface marshalled In only and return a
        /// separate interface reference. The caller's variable is never reassigned, so the result
        /// arrives only through the return value. The 3D forms below follow the same pattern with
        /// XGIS_Point3D.
        /// </summary>
        [DispId(0x159), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point Project([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        [DispId(0x15a), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D Project3D([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        [DispId(0x15b), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point Unproject([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        [DispId(0x15c), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D Unproject3D([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        /// <summary>
        /// Alive and Dormant take no arguments; DormantMode, declared earlier, is the settable
        /// value held alongside them.
        /// </summary>
        [DispId(0x15d), MethodImpl(MethodImplOptions.InternalCall)]
        void Alive();
        [DispId(350), MethodImpl(MethodImplOptions.InternalCall)]
        void Dormant();
        [DispId(0x162)]
        string Caption { [DispId(0x162), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x162), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x163)]
        int Transparency { [DispId(0x163), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x163), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x164)]
        int Addition { [DispId(0x164), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x164), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x165), MethodImpl(MethodImplOptions.InternalCall)]
        void Open();
        [DispId(0x166)]
        string Comments { [DispId(0x166), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x166), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x167)]
        string FileInfo { [DispId(0x167), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(360)]
        bool HideFromLegend { [DispId(360), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(360), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x169)]
        bool IsOpened { [DispId(0x169), MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// TagReference is marshalled as a bare IUnknown, so any COM-visible object can be stored.
        /// Reading it back yields a plain object that must be cast to the expected interface before
        /// use.
        /// </summary>
        [DispId(0x16a)]
        object TagReference { [DispId(0x16a), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IUnknown)] get; [DispId(0x16a), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.IUnknown)] set; }
        [DispId(0x16b)]
        XGIS_Units VerticalUnits { [DispId(0x16b), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x16c)]
        bool LabelsOnTop { [DispId(0x16c), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x16c), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x16d)]
        int ZOrderEx { [DispId(0x16d), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x16d), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x16e), MethodImpl(MethodImplOptions.InternalCall)]
        void MoveEx([In] int _step);
        [DispId(0x191)]
        string Scope { [DispId(0x191), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x191), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x192)]
        string PathRTree { [DispId(0x192), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Items and Fields return XList interface references and have no setter. Changes to fields
        /// go through AddField, RenameField and DeleteField further down.
        /// </summary>
        [DispId(0x193)]
        XList Items { [DispId(0x193), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x194)]
        XList Fields { [DispId(0x194), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x195)]
        bool UseRTree { [DispId(0x195), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x195), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// ComAliasName records the type-library alias for the value's type. It is metadata for
        /// tools and does not alter how XGIS_ShapeSet is marshalled.
        /// </summary>
        [ComAliasName("EvvaVik.XGIS_ShapeSet"), DispId(0x196)]
        XGIS_ShapeSet SupportedShapes { [DispId(0x196), MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("EvvaVik.XGIS_ShapeSet")] get; }
        [DispId(0x197)]
        XGIS_ShapeType DefaultShapeType { [DispId(0x197), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x197), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// JoinADO carries an ADO Recordset interface. JoinPrimary, JoinForeign and JoinCodePage
        /// below are independent properties, so from this side the four can be assigned in any
        /// order.
        /// </summary>
        [DispId(0x198)]
        ADODB.Recordset JoinADO { [DispId(0x198), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(0x198), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x199)]
        string JoinPrimary { [DispId(0x199), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x199), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x19a)]
        string JoinForeign { [DispId(0x19a), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x19a), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x19b)]
        int JoinCodePage { [DispId(0x19b), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x19b), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// Build takes a path, an extent and a shape type together in one call, rather than reading
        /// them from the Path and Extent properties.
        /// </summary>
        [DispId(0x19c), MethodImpl(MethodImplOptions.InternalCall)]
        void Build([In, MarshalAs(UnmanagedType.BStr)] string _path, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] XGIS_ShapeType _type);
        [DispId(0x19d), MethodImpl(MethodImplOptions.InternalCall)]
        void ImportStructure([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer);
        /// <summary>
        /// ImportLayer and ExportLayer further down take the same five arguments in the same order:
        /// the other layer, an extent, a shape type, a scope string and a truncated flag.
        /// </summary>
        [DispId(0x19e), MethodImpl(MethodImplOptions.InternalCall)]
        void ImportLayer([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] XGIS_ShapeType _type, [In, MarshalAs(UnmanagedType.BStr)] string _scope, [In] bool _truncated);
        /// <summary>
        /// _copyfield defaults to false. C# compiles a default value into each call site, so
        /// changing it here affects only callers rebuilt afterwards. The same applies to the
        /// defaults on Locate, LocateEx, InvalidateScope, AddFieldInternal and
        /// PrepareExportFieldNames.
        /// </summary>
        [DispId(0x19f), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape AddShape([In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In] bool _copyfield = false);
        [DispId(0x1a0), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape CreateShape([In] XGIS_ShapeType _type);
        /// <summary>
        /// MoveFirst receives every filter at once: an extent, a query string, a shape, a string
        /// passed as _de9im and a skip-deleted flag. MoveNext, Eof and Shape take nothing, so the
        /// filter and position they use must be held by the object from the earlier call.
        /// </summary>
        [DispId(0x1a1), MethodImpl(MethodImplOptions.InternalCall)]
        void MoveFirst([In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In, MarshalAs(UnmanagedType.BStr)] string _de9im, [In] bool _skipDeleted);
        [DispId(0x1a2), MethodImpl(MethodImplOptions.InternalCall)]
        void MoveNext();
        [DispId(0x1a3), MethodImpl(MethodImplOptions.InternalCall)]
        bool Eof();
        /// <summary>
        /// FindFirst takes the same five filters as MoveFirst but returns the shape directly.
        /// FindNext is parameterless and also returns a shape.
        /// </summary>
        [DispId(420), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape FindFirst([In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In, MarshalAs(UnmanagedType.BStr)] string _de9im, [In] bool _skipDeleted);
        [DispId(0x1a5), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape FindNext();
        [DispId(0x1a6), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Shape();
        /// <summary>
        /// GetShape looks up by an int uid, the same kind of value that GetLastUid and GetNewUid
        /// return and that Delete, Revert and Deselect take.
        /// </summary>
        [DispId(0x1a7), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape GetShape([In] int _uid);
        [DispId(0x1a8), MethodImpl(MethodImplOptions.InternalCall)]
        int GetLastUid();
        [DispId(0x1a9), MethodImpl(MethodImplOptions.InternalCall)]
        int GetNewUid();
        /// <summary>
        /// The result is a VARIANT unpacked into object, so the caller receives a boxed value whose
        /// type follows the variant's type. For example, VT_I4 arrives as int, VT_BSTR as string,
        /// VT_NULL as DBNull and VT_EMPTY as null.
        /// </summary>
        [DispId(0x1aa), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetField([In] int _uid, [In, MarshalAs(UnmanagedType.BStr)] string _field);
        [DispId(0x1ab), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetFieldEx([In] int _uid, [In, MarshalAs(UnmanagedType.BStr)] string _field);
        /// <summary>
        /// The scope members from here to CentroidScope all take a query string first. The paint,
        /// draw and invalidate forms also take a style string, and InvalidateScope adds a _full
        /// flag that defaults to true.
        /// </summary>
        [DispId(0x1ac), MethodImpl(MethodImplOptions.InternalCall)]
        void PaintScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        [DispId(0x1ad), MethodImpl(MethodImplOptions.InternalCall)]
        bool DrawScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        [DispId(430), MethodImpl(MethodImplOptions.InternalCall)]
        void PaintLabelScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        [DispId(0x1af), MethodImpl(MethodImplOptions.InternalCall)]
        bool DrawLabelScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        [DispId(0x1b0), MethodImpl(MethodImplOptions.InternalCall)]
        void PaintChartScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        [DispId(0x1b1), MethodImpl(MethodImplOptions.InternalCall)]
        bool DrawChartScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        [DispId(0x1b2), MethodImpl(MethodImplOptions.InternalCall)]
        void InvalidateScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style, [In] bool _full = true);
        /// <summary>
        /// CentroidScope takes a point interface In only and returns a point; the argument itself
        /// is not reassigned on the caller's side.
        /// </summary>
        [DispId(0x1b3), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point CentroidScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _centroid);
        [DispId(0x1b4), MethodImpl(MethodImplOptions.InternalCall)]
        void Delete([In] int _uid);
        [DispId(0x1b5), MethodImpl(MethodImplOptions.InternalCall)]
        void Revert([In] int _uid);
        [DispId(0x1b6), MethodImpl(MethodImplOptions.InternalCall)]
        void Deselect([In] int _uid);
        /// <summary>
        /// DeselectAll takes no uid, and RevertAll, declared earlier, is the matching parameterless
        /// counterpart of Revert.
        /// </summary>
        [DispId(0x1b7), MethodImpl(MethodImplOptions.InternalCall)]
        void DeselectAll();
        /// <summary>
        /// Locate takes a point and a double precision, and _visible defaults to true when omitted.
        /// </summary>
        [DispId(440), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Locate([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In] double _prec, [In] bool _visible = true);
        /// <summary>
        /// _dist, _part and _proj are marshalled in both directions. C# requires them to be
        /// assigned before the call, and afterwards they hold whatever the COM side wrote, so _proj
        /// may come back as a different interface reference.
        /// </summary>
        [DispId(0x1b9), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape LocateEx([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In] double _prec, [In] int _uid, [In, Out] ref double _dist, [In, Out] ref int _part, [In, Out, MarshalAs(UnmanagedType.Interface)] ref XGIS_Point _proj, [In] bool _visible = true);
        /// <summary>
        /// FindField and FindFieldInternal both map a name string to an int. FieldInfo below is
        /// addressed by an int _id.
        /// </summary>
        [DispId(0x1ba), MethodImpl(MethodImplOptions.InternalCall)]
        int FindField([In, MarshalAs(UnmanagedType.BStr)] string _name);
        [DispId(0x1bb), MethodImpl(MethodImplOptions.InternalCall)]
        int FindFieldInternal([In, MarshalAs(UnmanagedType.BStr)] string _name);
        [DispId(0x1bc), MethodImpl(MethodImplOptions.InternalCall)]
        void AddField([In, MarshalAs(UnmanagedType.BStr)] string _name, [In] XGIS_FieldType _type, [In] int _width, [In] int _decimal);
        /// <summary>
        /// AddFieldInternal takes the same four arguments as AddField plus _saved, which defaults
        /// to false, and _binary, which defaults to 0.
        /// </summary>
        [DispId(0x1bd), MethodImpl(MethodImplOptions.InternalCall)]
        void AddFieldInternal([In, MarshalAs(UnmanagedType.BStr)] string _name, [In] XGIS_FieldType _type, [In] int _width, [In] int _decimal, [In] bool _saved = false, [In] int _binary = 0);
        /// <summary>
        /// RenameField carries a width and a decimal count along with the new name, so one call can
        /// change the field's size as well as its name.
        /// </summary>
        [DispId(0x1be), MethodImpl(MethodImplOptions.InternalCall)]
        void RenameField([In, MarshalAs(UnmanagedType.BStr)] string _name, [In, MarshalAs(UnmanagedType.BStr)] string _newname, [In] int _width, [In] int _decimal);
        [DispId(0x1bf), MethodImpl(MethodImplOptions.InternalCall)]
        void DeleteField([In, MarshalAs(UnmanagedType.BStr)] string _name);
        [DispId(0x1c0), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_FieldInfo FieldInfo([In] int _id);
        /// <summary>
        /// PrepareExportFieldNames takes a maximum width and a _forced flag that defaults to false.
        /// </summary>
        [DispId(0x1c1), MethodImpl(MethodImplOptions.InternalCall)]
        void PrepareExportFieldNames([In] int _maxwidth, [In] bool _forced = false);
        [DispId(0x1c3)]
        bool IgnoreShapeParams { [DispId(0x1c3), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(0x1c3), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(0x1c4), MethodImpl(MethodImplOptions.InternalCall)]
        void ExportLayer([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] XGIS_ShapeType _type, [In, MarshalAs(UnmanagedType.BStr)] string _scope, [In] bool _truncated);
        /// <summary>
        /// IndexerName makes the indexer appear to reflection and to other .NET languages as a
        /// property named SQLParameter, while C# callers still write layer["name"]. Get and set
        /// both travel as BSTRs under DispId 0x1f5.
        /// </summary>
        [IndexerName("SQLParameter"), DispId(0x1f5)]
        string this[[In, MarshalAs(UnmanagedType.BStr)] string _name] { [DispId(0x1f5), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x1f5), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// SQLDialectList and SQLCommands return XStringList references with no setter.
        /// </summary>
        [DispId(0x1f6)]
        XStringList SQLDialectList { [DispId(0x1f6), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x1f7)]
        XStringList SQLCommands { [DispId(0x1f7), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Of the five table and view names that close the interface, only ViewFeatures has a
        /// setter. TableMaster, Table, TableGeometry and TableFeatures can be read but not assigned
        /// here.
        /// </summary>
        [DispId(0x1f8)]
        string TableMaster { [DispId(0x1f8), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x1f9)]
        string Table { [DispId(0x1f9), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x1fa)]
        string TableGeometry { [DispId(0x1fa), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x1fb)]
        string TableFeatures { [DispId(0x1fb), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x1fc)]
        string ViewFeatures { [DispId(0x1fc), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x1fc), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
    }
}
