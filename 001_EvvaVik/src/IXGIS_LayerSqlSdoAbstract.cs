/*
 * Declares the managed view of a dual COM interface for an SQL-backed vector layer, so .NET code
 * can call an unmanaged implementation either through vtable slots or through IDispatch using the
 * listed DispIds. No member has a managed body: every accessor and method is marked InternalCall
 * with Runtime code, so the runtime's COM stub marshals each argument and result across the
 * boundary. The members fall into DispId blocks: layer-wide settings, painting and projection
 * start at 0x12d, shape, field and scope operations start at 0x191, and SQL connection details
 * start at 0x1f5. MoveNext, Eof, Shape and FindNext take no arguments, so whatever they step
 * through or report has to live in the object between calls. MoveFirst and FindFirst are the only
 * members here that take the full selection of extent, query, shape, relation string and skip
 * flag.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ADODB;

namespace EvvaVik
{
    /// <summary>
    /// ComImport with this Guid makes the type a description of an existing COM interface rather
    /// than a managed one. The Guid is the IID the runtime asks for through QueryInterface when a
    /// COM object is cast to this type, so changing it makes that cast fail. FDual and
    /// FDispatchable mark the interface as callable through both the vtable and IDispatch. Vtable
    /// slots follow declaration order, so inserting, removing or reordering a member here shifts
    /// every later slot and breaks early-bound calls.
    /// </summary>
    [ComImport()]
    [Guid("52a0f650-c837-44e9-b582-f66516920e69")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IXGIS_LayerSqlSdoAbstract : IXBaseObject
    {
        /// <summary>
        /// FHidden keeps this getter and AttachDelphiObj out of type-library browsers but does not
        /// stop calls to them. Their DispIds, 0x5f5e22d and 0x5f5e22e, lie far above the layer's
        /// blocks, so they cannot collide with the members below.
        /// </summary>
        [DispId(0x5f5e22d)]
        int DelphiObj { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x5f5e22d), TypeLibFunc(TypeLibFuncFlags.FHidden)] get; }

        /// <summary>
        /// Both parameters are inputs only. With no MarshalAs attribute, the bool crosses as a
        /// VARIANT_BOOL, which is the default for parameters on COM interfaces.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x5f5e22e)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);

        /// <summary>
        /// Only the getter spells out BStr marshaling. A string setter on a COM interface also
        /// defaults to BSTR, so Path, Name and the other string properties use the same wire form
        /// in both directions.
        /// </summary>
        [DispId(0x12d)]
        string Path { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x12d)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x12d)] set; }

        [DispId(0x12e)]
        string Name { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x12e)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x12e)] set; }

        /// <summary>
        /// Bool properties cross as VARIANT_BOOL, where true is -1 on the unmanaged side. The
        /// marshaler maps any nonzero value it receives back to true.
        /// </summary>
        [DispId(0x12f)]
        bool StoreParamsInProject { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x12f)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x12f)] set; }

        [DispId(0x130)]
        int Tag { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x130)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x130)] set; }

        /// <summary>
        /// Paint, PaintLabel and PaintChart each return nothing. Each has a bool-returning
        /// counterpart with its own DispId (Draw, DrawLabel, DrawChart), so a caller that needs a
        /// result has to use the Draw form.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x131)]
        void Paint();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x132)]
        bool Draw();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x133)]
        void DrawEditingPoints();
        [DispId(0x134)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void PaintLabel();
        [DispId(0x135)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void PaintChart();
        /// <summary>
        /// 310 is the decimal form of 0x136, which places DrawLabel between PaintChart at 0x135 and
        /// DrawChart at 0x137. Writing some ids in decimal and others in hex does not change the
        /// ids themselves.
        /// </summary>
        [DispId(310)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool DrawLabel();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x137)]
        bool DrawChart();
        [DispId(0x138)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void RevertAll();

        /// <summary>
        /// IsLocked has no setter. Within this interface, Lock and Unlock at 0x157 and 0x158 are
        /// the members that share its name.
        /// </summary>
        [DispId(0x139)]
        bool IsLocked { [DispId(0x139), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

        /// <summary>
        /// A DateTime with no MarshalAs crosses COM as an OLE Automation DATE, which is a double
        /// counting days and fractions of a day. It therefore carries no time zone, and its
        /// sub-second precision is lower than the managed type's.
        /// </summary>
        [DispId(0x13a)]
        DateTime Age { [DispId(0x13a), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

        /// <summary>
        /// An enum crosses as its underlying integer. A value the unmanaged side returns that has
        /// no named member still arrives as that integer, cast to the enum type.
        /// </summary>
        [DispId(0x13b)]
        XGIS_LayerSubType SubType { [DispId(0x13b), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

        /// <summary>
        /// MarshalAs Interface on both the return value and the setter parameter passes the extent
        /// as a COM interface pointer rather than as a VARIANT. ProjectedExtent below is declared
        /// the same way.
        /// </summary>
        [DispId(0x13e)]
        XGIS_Extent Extent { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x13e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x13e)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        [DispId(0x13f)]
        XGIS_Extent ProjectedExtent { [return: MarshalAs(UnmanagedType.Interface)] [DispId(0x13f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x13f)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        /// <summary>
        /// 320 is 0x140. Units and VerticalUnits at 0x16b are both read-only and return the same
        /// interface type.
        /// </summary>
        [DispId(320)]
        XGIS_Units Units { [return: MarshalAs(UnmanagedType.Interface)] [DispId(320), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

        [DispId(0x141)]
        bool Active { [DispId(0x141), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [DispId(0x141), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }

        [DispId(0x142)]
        bool Collapsed { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x142)] get; [DispId(0x142), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }

        [DispId(0x143)]
        bool DirectMode { [DispId(0x143), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

        /// <summary>
        /// ZOrder with Move and ZOrderEx with MoveEx form two parallel pairs of the same shape: a
        /// settable int property and a void method that takes an int step.
        /// </summary>
        [DispId(0x144)]
        int ZOrder { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x144)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x144)] set; }

        [DispId(0x145)]
        bool UseFileParams { [DispId(0x145), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [DispId(0x145), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }

        [DispId(0x146)]
        bool UseConfig { [DispId(0x146), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x146)] set; }

        [DispId(0x147)]
        string ConfigName { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x147)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x147)] set; }

        [DispId(0x148)]
        bool IncrementalPaint { [DispId(0x148), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [DispId(0x148), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }

        [DispId(0x149)]
        bool CachedPaint { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x149)] get; [DispId(0x149), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }

        /// <summary>
        /// 330 is 0x14a, the next id after CachedPaint at 0x149. The enum crosses in both
        /// directions as its underlying integer.
        /// </summary>
        [DispId(330)]
        XGIS_LayerDormantMode DormantMode { [DispId(330), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [DispId(330), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }

        /// <summary>
        /// CodePage and OutCodePage are settable ints, while CharSet at 0x14d is read-only.
        /// </summary>
        [DispId(0x14b)]
        int CodePage { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x14b)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x14b)] set; }

        [DispId(0x14c)]
        int OutCodePage { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x14c)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x14c)] set; }

        [DispId(0x14d)]
        int CharSet { [DispId(0x14d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x14e)]
        void Move([In] int _step);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x14f)]
        void ReadConfig();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x150)]
        void RereadConfig();
        [DispId(0x151)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void WriteConfig();
        [DispId(0x152)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void SaveAll();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x153)]
        void SaveData();
        /// <summary>
        /// 340 is 0x154. MustSave is the only bool-returning method in the run of save and config
        /// calls from 0x14f to 0x155.
        /// </summary>
        [DispId(340)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        bool MustSave();
        [DispId(0x155)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void RecalcExtent();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x156)]
        void RecalcProjectedExtent();
        [DispId(0x157)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void Lock();
        [DispId(0x158)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void Unlock();
        /// <summary>
        /// The point parameter is marked In, so no replacement reference comes back through it, and
        /// the result arrives only as the return value. Unproject, Project3D and Unproject3D follow
        /// the same pattern for the 2D and 3D point interfaces.
        /// </summary>
        [DispId(0x159)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        XGIS_Point Project([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x15a)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        XGIS_Point3D Project3D([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        [DispId(0x15b)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        XGIS_Point Unproject([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x15c)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        XGIS_Point3D Unproject3D([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        /// <summary>
        /// Alive and Dormant take and return nothing. Any effect they have can be observed here
        /// only through properties such as DormantMode.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x15d)]
        void Alive();
        [DispId(0x15e)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        void Dormant();

        /// <summary>
        /// The setter here marks its parameter In with explicit BStr marshaling. This produces the
        /// same BSTR that the unannotated string setters send by default.
        /// </summary>
        [DispId(0x162)]
        string Caption { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x162)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x162)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(0x163)]
        int Transparency { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x163)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x163)] set; }

        [DispId(0x164)]
        int Addition { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x164)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x164)] set; }

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x165)]
        void Open();

        [DispId(0x166)]
        string Comments { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x166)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x166)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(0x167)]
        string FileInfo { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x167)] get; }

        /// <summary>
        /// 360 is 0x168, which follows FileInfo at 0x167.
        /// </summary>
        [DispId(360)]
        bool HideFromLegend { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(360)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(360)] set; }

        [DispId(0x169)]
        bool IsOpened { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x169)] get; }

        /// <summary>
        /// The value crosses as a bare IUnknown pointer. A managed object assigned here is exposed
        /// through a COM callable wrapper, and reading it back yields a plain object that callers
        /// must cast to the interface they need.
        /// </summary>
        [DispId(0x16a)]
        object TagReference { [return: MarshalAs(UnmanagedType.IUnknown)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x16a)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x16a)] [param: In, MarshalAs(UnmanagedType.IUnknown)] set; }

        [DispId(0x16b)]
        XGIS_Units VerticalUnits { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x16b)] get; }

        [DispId(0x16c)]
        bool LabelsOnTop { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x16c)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x16c)] set; }

        [DispId(0x16d)]
        int ZOrderEx { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x16d)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x16d)] set; }

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x16e)]
        void MoveEx([In] int _step);

        /// <summary>
        /// DispIds jump here from MoveEx at 0x16e to 0x191, and the shape, field and scope members
        /// start here.
        /// </summary>
        [DispId(0x191)]
        string Scope { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x191)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x191)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(0x192)]
        string PathRTree { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x192)] get; }

        /// <summary>
        /// Items and Fields both return the same XList interface type as a COM interface pointer.
        /// </summary>
        [DispId(0x193)]
        XList Items { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x193)] get; }

        [DispId(0x194)]
        XList Fields { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x194)] get; }

        [DispId(0x195)]
        bool UseRTree { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x195)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x195)] set; }

        /// <summary>
        /// ComAliasName records the type-library alias name of the shape-set type for tools that
        /// read metadata. It does not change how the value is marshaled.
        /// </summary>
        [DispId(0x196), ComAliasName("EvvaVik.XGIS_ShapeSet")]
        XGIS_ShapeSet SupportedShapes { [return: ComAliasName("EvvaVik.XGIS_ShapeSet")] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x196)] get; }

        [DispId(0x197)]
        XGIS_ShapeType DefaultShapeType { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x197)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x197)] set; }

        /// <summary>
        /// JoinADO passes an ADO Recordset interface pointer in both directions. JoinPrimary,
        /// JoinForeign and JoinCodePage take the following DispIds, 0x199 through 0x19b.
        /// </summary>
        [DispId(0x198)]
        Recordset JoinADO { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x198)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x198)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

        [DispId(0x199)]
        string JoinPrimary { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x199)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x199)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(0x19a)]
        string JoinForeign { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x19a)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x19a)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

        [DispId(0x19b)]
        int JoinCodePage { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x19b)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x19b)] set; }

        /// <summary>
        /// All three arguments are inputs: a path as BSTR, an extent interface, and a shape type
        /// passed as its underlying integer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x19c)]
        void Build([In, MarshalAs(UnmanagedType.BStr)] string _path, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] XGIS_ShapeType _type);
        [DispId(0x19d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ImportStructure([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer);
        /// <summary>
        /// ImportLayer takes the same five parameters as ExportLayer at 0x1c4: a source or target
        /// layer, an extent, a shape type, a scope string and a truncation flag.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x19e)]
        void ImportLayer([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] XGIS_ShapeType _type, [In, MarshalAs(UnmanagedType.BStr)] string _scope, [In] bool _truncated);
        /// <summary>
        /// DefaultParameterValue is read when the caller is compiled, so a C# call that omits
        /// _copyfield has false built into the call site. Changing the default here affects
        /// existing callers only once they are recompiled.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x19f)]
        IXGIS_Shape AddShape([In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [Optional, DefaultParameterValue(false), In] bool _copyfield);
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1a0)]
        IXGIS_Shape CreateShape([In] XGIS_ShapeType _type);
        /// <summary>
        /// MoveFirst takes exactly the parameter list of FindFirst at 420 (0x1a4) but returns
        /// nothing. The matching shape is then read through Shape() rather than from a return
        /// value.
        /// </summary>
        [DispId(0x1a1)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void MoveFirst([In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In, MarshalAs(UnmanagedType.BStr)] string _de9im, [In] bool _skipDeleted);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1a2)]
        void MoveNext();
        /// <summary>
        /// Eof returns a VARIANT_BOOL that is converted to a managed bool, so a nonzero result
        /// reads as true.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1a3)]
        bool Eof();
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(420)]
        IXGIS_Shape FindFirst([In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In, MarshalAs(UnmanagedType.BStr)] string _de9im, [In] bool _skipDeleted);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x1a5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        IXGIS_Shape FindNext();
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x1a6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        IXGIS_Shape Shape();
        /// <summary>
        /// Uids cross this boundary as 32-bit signed ints, for GetShape as well as GetLastUid and
        /// GetNewUid. Values outside the int range cannot be expressed here.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x1a7), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        IXGIS_Shape GetShape([In] int _uid);
        [DispId(0x1a8), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int GetLastUid();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1a9)]
        int GetNewUid();
        /// <summary>
        /// MarshalAs Struct returns a VARIANT that the runtime turns into a managed object by its
        /// variant type. For example, VT_BSTR becomes string, VT_I4 becomes int, VT_R8 becomes
        /// double, VT_DATE becomes DateTime, VT_EMPTY becomes null and VT_NULL becomes
        /// DBNull.Value. GetFieldEx below returns the same way.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0x1aa), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        object GetField([In] int _uid, [In, MarshalAs(UnmanagedType.BStr)] string _field);
        [return: MarshalAs(UnmanagedType.Struct)]
        [DispId(0x1ab), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        object GetFieldEx([In] int _uid, [In, MarshalAs(UnmanagedType.BStr)] string _field);
        /// <summary>
        /// The six scope members pair up the same way as Paint and Draw, each taking a query string
        /// and a style string. The Paint forms return nothing, and the Draw forms return a bool.
        /// </summary>
        [DispId(0x1ac), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void PaintScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1ad)]
        bool DrawScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        /// <summary>
        /// 430 is 0x1ae, placed between DrawScope at 0x1ad and DrawLabelScope at 0x1af.
        /// </summary>
        [DispId(430), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void PaintLabelScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        [DispId(0x1af), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool DrawLabelScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1b0)]
        void PaintChartScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        [DispId(0x1b1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        bool DrawChartScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);
        /// <summary>
        /// A C# call that omits _full has true built in at the call site.
        /// </summary>
        [DispId(0x1b2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void InvalidateScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style, [Optional, DefaultParameterValue(true), In] bool _full);
        /// <summary>
        /// CentroidScope takes a query and a point interface and returns a point interface. The
        /// _centroid argument is In-only, so the result comes back only through the return value.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x1b3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        XGIS_Point CentroidScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _centroid);
        [DispId(0x1b4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Delete([In] int _uid);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1b5)]
        void Revert([In] int _uid);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1b6)]
        void Deselect([In] int _uid);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1b7)]
        void DeselectAll();
        /// <summary>
        /// 440 is 0x1b8. When _visible is omitted, the call site passes true.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(440), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        IXGIS_Shape Locate([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In] double _prec, [Optional, DefaultParameterValue(true), In] bool _visible);
        /// <summary>
        /// The In, Out ref parameters are marshaled both ways. C# requires _dist, _part and _proj
        /// to be assigned before the call, and afterwards they hold whatever the callee wrote back.
        /// Because _proj is a ref to an interface pointer, the callee can replace the reference
        /// itself: a caller passing null can receive an object.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1b9)]
        IXGIS_Shape LocateEx([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In] double _prec, [In] int _uid, [Out, In] ref double _dist, [Out, In] ref int _part, [In, Out, MarshalAs(UnmanagedType.Interface)] ref XGIS_Point _proj, [Optional, DefaultParameterValue(true), In] bool _visible);
        /// <summary>
        /// FindField and FindFieldInternal have the same signature, taking a BSTR name and
        /// returning an int, but they have different DispIds.
        /// </summary>
        [DispId(0x1ba), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int FindField([In, MarshalAs(UnmanagedType.BStr)] string _name);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1bb)]
        int FindFieldInternal([In, MarshalAs(UnmanagedType.BStr)] string _name);
        [DispId(0x1bc), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AddField([In, MarshalAs(UnmanagedType.BStr)] string _name, [In] XGIS_FieldType _type, [In] int _width, [In] int _decimal);
        /// <summary>
        /// AddFieldInternal extends the AddField signature with two optional trailing inputs,
        /// _saved defaulting to false and _binary defaulting to 0. Both defaults are built into the
        /// caller when it omits them.
        /// </summary>
        [DispId(0x1bd), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AddFieldInternal([In, MarshalAs(UnmanagedType.BStr)] string _name, [In] XGIS_FieldType _type, [In] int _width, [In] int _decimal, [Optional, DefaultParameterValue(false), In] bool _saved, [Optional, DefaultParameterValue(0), In] int _binary);
        /// <summary>
        /// RenameField sends a new width and decimal count along with the old and new names, as
        /// four inputs in one call.
        /// </summary>
        [DispId(0x1be), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void RenameField([In, MarshalAs(UnmanagedType.BStr)] string _name, [In, MarshalAs(UnmanagedType.BStr)] string _newname, [In] int _width, [In] int _decimal);
        [DispId(0x1bf), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DeleteField([In, MarshalAs(UnmanagedType.BStr)] string _name);
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(0x1c0), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        XGIS_FieldInfo FieldInfo([In] int _id);
        /// <summary>
        /// When _forced is omitted, the call site passes false.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1c1)]
        void PrepareExportFieldNames([In] int _maxwidth, [Optional, DefaultParameterValue(false), In] bool _forced);

        /// <summary>
        /// IgnoreShapeParams at 0x1c3 sits between PrepareExportFieldNames at 0x1c1 and ExportLayer
        /// at 0x1c4 and is a settable bool.
        /// </summary>
        [DispId(0x1c3)]
        bool IgnoreShapeParams { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x1c3)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x1c3)] set; }

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1c4)]
        void ExportLayer([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] XGIS_ShapeType _type, [In, MarshalAs(UnmanagedType.BStr)] string _scope, [In] bool _truncated);
        /// <summary>
        /// IndexerName emits this C# indexer as a property named SQLParameter, so C# code writes
        /// layer["name"]. Languages without indexers, and COM itself, see a string-keyed
        /// parameterized property at DispId 0x1f5.
        /// </summary>
        [DispId(0x1f5), IndexerName("SQLParameter")]
        string this[[In, MarshalAs(UnmanagedType.BStr)] string _name] { [return: MarshalAs(UnmanagedType.BStr)] [DispId(0x1f5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x1f5)] set; }

        /// <summary>
        /// ConnectString, SchemaName and TableName are read-only, while GeometryColumn and
        /// IndexColumn further down have setters.
        /// </summary>
        [DispId(0x1f6)]
        string ConnectString { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x1f6)] get; }

        [DispId(0x1f7)]
        string SchemaName { [return: MarshalAs(UnmanagedType.BStr)] [DispId(0x1f7), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

        [DispId(0x1f8)]
        string TableName { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x1f8)] get; }

        [DispId(0x1f9)]
        string GeometryColumn { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x1f9)] get; [DispId(0x1f9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }

        [DispId(0x1fa)]
        string IndexColumn { [return: MarshalAs(UnmanagedType.BStr)] [DispId(0x1fa), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [DispId(0x1fa), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }

        [DispId(0x1fb)]
        bool IgnoreExtent { [DispId(0x1fb), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [DispId(0x1fb), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }

        /// <summary>
        /// IgnoreExtent and UseSDOFilter are settable bools, while IsSpatialIndex and IsReadOnly
        /// are get-only.
        /// </summary>
        [DispId(0x1fc)]
        bool UseSDOFilter { [DispId(0x1fc), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [DispId(0x1fc), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] set; }

        [DispId(0x1fd)]
        bool IsSpatialIndex { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), DispId(0x1fd)] get; }

        /// <summary>
        /// 510 is 0x1fe, between IsSpatialIndex at 0x1fd and IsReadOnly at 0x1ff. SRID is a
        /// read-only 32-bit int.
        /// </summary>
        [DispId(510)]
        int SRID { [DispId(510), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

        [DispId(0x1ff)]
        bool IsReadOnly { [DispId(0x1ff), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }

        /// <summary>
        /// ExecuteSQL sends the statement as a single BSTR input and returns a VARIANT_BOOL
        /// converted to a managed bool. Any error the callee raises as a failing HRESULT surfaces
        /// in .NET as an exception rather than as a false result.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)]
        [DispId(0x200)]
        bool ExecuteSQL([In, MarshalAs(UnmanagedType.BStr)] string _sql);
        }
}
