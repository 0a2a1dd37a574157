/*
 * Declares the early-bound .NET view of a COM interface for a layer object, so managed code can
 * call the object's members across the COM boundary. Each member is an InternalCall stub with no
 * managed body: the runtime forwards the call to the native object, marshalling strings as BSTRs,
 * interface-typed values as COM interface pointers and Object results as VARIANTs. No state lives
 * on the managed side. Settings, the current iteration position and field definitions all belong
 * to the native object, and every member reads or changes them there. The members cover layer-wide
 * settings and drawing, coordinate projection, filtered iteration over shapes, per-shape access by
 * uid, and field schema editing.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Runtime.CompilerServices;
using System.Reflection;
using System.Diagnostics.CodeAnalysis;
namespace EvvaVik
{
    /// <summary>
    /// The Guid is the interface ID the runtime passes to QueryInterface when a COM object is cast
    /// to this type. If it differs from the ID the native object answers to, the cast fails with
    /// InvalidCastException.
    /// </summary>
    [Guid("4E63D142-6533-4F4E-9165-F194AABCBFD6")]
    [TypeLibType(4160)]
    [ComImport]
    public interface IXGIS_LayerGML : IXBaseObject
    {
        /// <summary>
        /// TypeLibFunc(64) is TypeLibFuncFlags.FHidden. The member is hidden from type-library
        /// browsers but can still be called normally. Its DispIds sit apart from the 301-and-up
        /// range used by the rest of the interface.
        /// </summary>
        int DelphiObj { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(100000301)] [TypeLibFunc(64)] get; }
        /// <summary>
        /// In COM interface methods, bool parameters and results marshal by default as
        /// VARIANT_BOOL, where -1 means true and 0 means false. This applies to _own here and to
        /// every bool member below.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(100000302)] [TypeLibFunc(64)] void AttachDelphiObj([In] int _obj, [In] bool _own);
        /// <summary>
        /// The getter and setter share DispId 301 and are told apart by the dispatch invoke kind,
        /// not by ID. A null string passed to the setter crosses as a null BSTR. What the native
        /// side does with that value is decided there.
        /// </summary>
        String Path { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(301)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(301)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        String Name { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(302)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(302)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        bool StoreParamsInProject { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(303)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(303)] [param: In] set; }
        int Tag { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(304)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(304)] [param: In] set; }
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(305)] void Paint();
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(306)] bool Draw();
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(307)] void DrawEditingPoints();
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(308)] void PaintLabel();
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(309)] void PaintChart();
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(310)] bool DrawLabel();
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(311)] bool DrawChart();
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(312)] void RevertAll();
        bool IsLocked { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(313)] get; }
        /// <summary>
        /// DateTime results are marshalled from an OLE Automation DATE, which is a double counting
        /// days. Time-of-day precision is limited to what that double can hold.
        /// </summary>
        DateTime Age { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(314)] get; }
        XGIS_LayerSubType SubType { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(315)] get; }
        /// <summary>
        /// Get and set exchange interface pointers. The managed wrapper holds only a reference to
        /// whatever object the native side hands back or receives.
        /// </summary>
        XGIS_Extent Extent { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(318)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(318)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        XGIS_Extent ProjectedExtent { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(319)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(319)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        XGIS_Units Units { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(320)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        bool Active { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(321)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(321)] [param: In] set; }
        bool Collapsed { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(322)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(322)] [param: In] set; }
        bool DirectMode { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(323)] get; }
        int ZOrder { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(324)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(324)] [param: In] set; }
        bool UseFileParams { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(325)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(325)] [param: In] set; }
        bool UseConfig { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(326)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(326)] [param: In] set; }
        String ConfigName { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(327)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(327)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        bool IncrementalPaint { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(328)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(328)] [param: In] set; }
        bool CachedPaint { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(329)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(329)] [param: In] set; }
        XGIS_LayerDormantMode DormantMode { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(330)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(330)] [param: In] set; }
        int CodePage { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(331)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(331)] [param: In] set; }
        int OutCodePage { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(332)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(332)] [param: In] set; }
        int CharSet { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(333)] get; }
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(334)] void Move([In] int _step);
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(335)] void ReadConfig();
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(336)] void RereadConfig();
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(337)] void WriteConfig();
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(338)] void SaveAll();
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(339)] void SaveData();
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(340)] bool MustSave();
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(341)] void RecalcExtent();
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(342)] void RecalcProjectedExtent();
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(343)] void Lock();
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(344)] void Unlock();
        /// <summary>
        /// Project and Unproject take and return the 2D point interface, while the 3D variants use
        /// the 3D point interface. Each call crosses into native code, so projecting many points
        /// one at a time pays the interop cost per point.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(345)] XGIS_Point Project([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(346)] XGIS_Point3D Project3D([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(347)] XGIS_Point Unproject([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(348)] XGIS_Point3D Unproject3D([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(349)] void Alive();
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(350)] void Dormant();
        String Caption { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(354)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(354)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        int Transparency { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(355)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(355)] [param: In] set; }
        int Addition { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(356)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(356)] [param: In] set; }
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(357)] void Open();
        String Comments { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(358)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(358)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        String FileInfo { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(359)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        bool HideFromLegend { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(360)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(360)] [param: In] set; }
        bool IsOpened { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(361)] get; }
        /// <summary>
        /// Marshalled as a plain IUnknown, so any COM-visible object can be stored. If a managed
        /// object is stored and read back through the same runtime, the runtime unwraps the
        /// callable wrapper and returns the original managed instance. A native object comes back
        /// as an opaque COM wrapper instead.
        /// </summary>
        object TagReference { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(362)] [return: MarshalAs(UnmanagedType.IUnknown)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(362)] [param: In, MarshalAs(UnmanagedType.IUnknown)] set; }
        XGIS_Units VerticalUnits { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(363)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        bool LabelsOnTop { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(364)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(364)] [param: In] set; }
        int ZOrderEx { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(365)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(365)] [param: In] set; }
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(366)] void MoveEx([In] int _step);
        String Scope { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(401)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(401)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        String PathRTree { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(402)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        XList Items { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(403)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        XList Fields { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(404)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        bool UseRTree { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(405)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(405)] [param: In] set; }
        /// <summary>
        /// ComAliasName records only that the type library declared this type as the alias
        /// EvvaVik.XGIS_ShapeSet. Marshalling uses the underlying type, so the attribute changes no
        /// runtime behaviour.
        /// </summary>
        [ComAliasName("EvvaVik.XGIS_ShapeSet")]
        XGIS_ShapeSet SupportedShapes { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(406)] [return: ComAliasName("EvvaVik.XGIS_ShapeSet")] get; }
        XGIS_ShapeType DefaultShapeType { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(407)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(407)] [param: In] set; }
        /// <summary>
        /// The recordset crosses as an ADODB interface pointer, so callers need the ADODB interop
        /// assembly referenced to compile against this member. JoinPrimary, JoinForeign and
        /// JoinCodePage that follow are plain values stored on the same native object.
        /// </summary>
        ADODB.Recordset JoinADO { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(408)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(408)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        String JoinPrimary { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(409)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(409)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        String JoinForeign { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(410)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(410)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        int JoinCodePage { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(411)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(411)] [param: In] set; }
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(412)] void Build([In, MarshalAs(UnmanagedType.BStr)] String _path, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] XGIS_ShapeType _type);
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(413)] void ImportStructure([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer);
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(414)] void ImportLayer([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] XGIS_ShapeType _type, [In, MarshalAs(UnmanagedType.BStr)] String _scope, [In] bool _truncated);
        /// <summary>
        /// C# optional-parameter defaults such as _copyfield = false are copied into each calling
        /// assembly at compile time. Changing a default here affects a caller only after that
        /// caller is recompiled. The same holds for the defaults on InvalidateScope, Locate,
        /// LocateEx, AddFieldInternal and PrepareExportFieldNames.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(415)] IXGIS_Shape AddShape([In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In] bool _copyfield = false);
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(416)] IXGIS_Shape CreateShape([In] XGIS_ShapeType _type);
        /// <summary>
        /// MoveFirst and FindFirst take the same five filter arguments: extent, query text, shape,
        /// relation string and the skip-deleted flag. MoveNext, Eof, FindNext and Shape take no
        /// filter, so whatever they continue from is held inside the native object and set by the
        /// preceding First call. Two iterations run over the same interface instance therefore work
        /// on one shared position.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(417)] void MoveFirst([In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In, MarshalAs(UnmanagedType.BStr)] String _query, [In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In, MarshalAs(UnmanagedType.BStr)] String _de9im, [In] bool _skipDeleted);
        /// <summary>
        /// No filter is passed, so the step depends entirely on the iteration state left by the
        /// last MoveFirst call on this object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(418)] void MoveNext();
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(419)] bool Eof();
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(420)] IXGIS_Shape FindFirst([In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In, MarshalAs(UnmanagedType.BStr)] String _query, [In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In, MarshalAs(UnmanagedType.BStr)] String _de9im, [In] bool _skipDeleted);
        /// <summary>
        /// Like MoveNext, this takes no arguments and relies on the filter given to the last
        /// FindFirst call on this same object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(421)] IXGIS_Shape FindNext();
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(422)] IXGIS_Shape Shape();
        /// <summary>
        /// Shapes are addressed by an int uid. GetLastUid and GetNewUid return ints in the same
        /// numbering, and Delete, Revert, Deselect, GetField and GetFieldEx take that uid too.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(423)] IXGIS_Shape GetShape([In] int _uid);
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(424)] int GetLastUid();
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(425)] int GetNewUid();
        /// <summary>
        /// MarshalAs Struct means the result arrives as a VARIANT and is converted by its variant
        /// type. For example, VT_BSTR becomes string, VT_I4 becomes int, VT_R8 becomes double,
        /// VT_NULL becomes DBNull.Value and VT_EMPTY becomes null. Callers must therefore test the
        /// runtime type rather than cast blindly.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(426)] [return: MarshalAs(UnmanagedType.Struct)] Object GetField([In] int _uid, [In, MarshalAs(UnmanagedType.BStr)] String _field);
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(427)] [return: MarshalAs(UnmanagedType.Struct)] Object GetFieldEx([In] int _uid, [In, MarshalAs(UnmanagedType.BStr)] String _field);
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(428)] void PaintScope([In, MarshalAs(UnmanagedType.BStr)] String _query, [In, MarshalAs(UnmanagedType.BStr)] String _style);
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(429)] bool DrawScope([In, MarshalAs(UnmanagedType.BStr)] String _query, [In, MarshalAs(UnmanagedType.BStr)] String _style);
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(430)] void PaintLabelScope([In, MarshalAs(UnmanagedType.BStr)] String _query, [In, MarshalAs(UnmanagedType.BStr)] String _style);
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(431)] bool DrawLabelScope([In, MarshalAs(UnmanagedType.BStr)] String _query, [In, MarshalAs(UnmanagedType.BStr)] String _style);
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(432)] void PaintChartScope([In, MarshalAs(UnmanagedType.BStr)] String _query, [In, MarshalAs(UnmanagedType.BStr)] String _style);
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(433)] bool DrawChartScope([In, MarshalAs(UnmanagedType.BStr)] String _query, [In, MarshalAs(UnmanagedType.BStr)] String _style);
        /// <summary>
        /// _full defaults to true. The query and style strings are passed as BSTRs, the same way as
        /// in the Paint/Draw scope methods above.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(434)] void InvalidateScope([In, MarshalAs(UnmanagedType.BStr)] String _query, [In, MarshalAs(UnmanagedType.BStr)] String _style, [In] bool _full = true);
        /// <summary>
        /// The _centroid argument goes in as an interface pointer, and a point interface comes back
        /// as the result. Whether the returned point is the same object as the argument is decided
        /// by the native side.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(435)] XGIS_Point CentroidScope([In, MarshalAs(UnmanagedType.BStr)] String _query, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _centroid);
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(436)] void Delete([In] int _uid);
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(437)] void Revert([In] int _uid);
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(438)] void Deselect([In] int _uid);
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(439)] void DeselectAll();
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(440)] IXGIS_Shape Locate([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In] double _prec, [In] bool _visible = true);
        /// <summary>
        /// The three ref parameters are marked In and Out, so their current values are sent to the
        /// native call and whatever the native side writes is copied back afterwards. C# requires
        /// _dist, _part and _proj to be definitely assigned before the call. Because _proj is a ref
        /// to an interface, the caller's variable may end up pointing at a different object than
        /// the one passed in.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(441)] IXGIS_Shape LocateEx([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In] double _prec, [In] int _uid, [In, Out] ref double _dist, [In, Out] ref int _part, [In, Out, MarshalAs(UnmanagedType.Interface)] ref XGIS_Point _proj, [In] bool _visible = true);
        /// <summary>
        /// FindField and FindFieldInternal both map a field name to an int index. FieldInfo takes
        /// an int id in the same position of its signature.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(442)] int FindField([In, MarshalAs(UnmanagedType.BStr)] String _name);
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(443)] int FindFieldInternal([In, MarshalAs(UnmanagedType.BStr)] String _name);
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(444)] void AddField([In, MarshalAs(UnmanagedType.BStr)] String _name, [In] XGIS_FieldType _type, [In] int _width, [In] int _decimal);
        /// <summary>
        /// Compared with AddField, this variant adds two trailing optional arguments, _saved
        /// defaulting to false and _binary defaulting to 0. Callers that omit them get those values
        /// compiled in.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(445)] void AddFieldInternal([In, MarshalAs(UnmanagedType.BStr)] String _name, [In] XGIS_FieldType _type, [In] int _width, [In] int _decimal, [In] bool _saved = false, [In] int _binary = 0);
        /// <summary>
        /// Renaming passes a new width and decimal count alongside the new name, so callers must
        /// supply those values even when only the name is changing.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(446)] void RenameField([In, MarshalAs(UnmanagedType.BStr)] String _name, [In, MarshalAs(UnmanagedType.BStr)] String _newname, [In] int _width, [In] int _decimal);
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(447)] void DeleteField([In, MarshalAs(UnmanagedType.BStr)] String _name);
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(448)] XGIS_FieldInfo FieldInfo([In] int _id);
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(449)] void PrepareExportFieldNames([In] int _maxwidth, [In] bool _forced = false);
        bool IgnoreShapeParams { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(451)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(451)] [param: In] set; }
        /// <summary>
        /// ExportLayer takes the same argument list as ImportLayer: target layer, extent, shape
        /// type, scope string and truncated flag.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)] [DispId(452)] void ExportLayer([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] XGIS_ShapeType _type, [In, MarshalAs(UnmanagedType.BStr)] String _scope, [In] bool _truncated);
        /// <summary>
        /// Optional on the setter's value parameter only marks the metadata. A C# property
        /// assignment always supplies a value, so for C# callers it has no effect. The same
        /// attribute appears on the two properties below.
        /// </summary>
        bool UseLongCoord { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(501)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(501)] [param: In, Optional] set; }
        bool SaveFields { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(502)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(502)] [param: In, Optional] set; }
        bool UseOldStyleCoord { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(504)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(504)] [param: In, Optional] set; }
    }
}
