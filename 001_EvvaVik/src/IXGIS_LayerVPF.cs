/*
 * Declares a COM interface through which managed code drives an object living in a COM server.
 * Every member is an InternalCall stub with no managed body, so each property access or method
 * call goes to the server, either through the interface's vtable or by the DispId attached to it.
 * Strings cross as BSTRs and object arguments as COM interface pointers, while bool, int, double,
 * DateTime and enum values use default interop marshaling. All state stays in the server object,
 * and calls such as MoveNext or FindNext take no arguments and rely on state the server kept from
 * earlier calls.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ADODB;

namespace EvvaVik
{
	/// <summary>
	/// The GUID is the interface identifier used in QueryInterface when a COM object is cast to
	/// this type, so it must equal the server's IID; if the object does not answer to it, the cast
	/// throws InvalidCastException.
	/// </summary>
	[ComImport, Guid("D94A8CF2-4744-42FC-944C-B298D35B5595"), TypeLibType(4160)]
	public interface IXGIS_LayerVPF : IXBaseObject
	{
		/// <summary>
		/// Like every DispId here, 100000301 must match the server's type library, because
		/// late-bound callers find members by this number rather than by name; this property has a
		/// getter only.
		/// </summary>
		[DispId(100000301)]
		int DelphiObj { [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc((short)64), DispId(100000301)] get; }

		/// <summary>
		/// Both arguments are passed in only and nothing is written back; _obj uses the same int
		/// type that the DelphiObj getter returns.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc((short)64), DispId(100000302)]
		void AttachDelphiObj([In] int _obj, [In] bool _own);

		/// <summary>
		/// The getter's BSTR is copied into a managed string and freed by the marshaler, and the
		/// setter builds a BSTR from the managed string for the call; a null managed string crosses
		/// as a null BSTR.
		/// </summary>
		[DispId(301)]
		string Path { [MethodImpl(MethodImplOptions.InternalCall), DispId(301)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(301)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

		[DispId(302)]
		string Name { [MethodImpl(MethodImplOptions.InternalCall), DispId(302)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(302)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

		/// <summary>
		/// Default COM interop marshals bool as VARIANT_BOOL, so the server sees true as -1 and
		/// false as 0, not 1 and 0; this holds for every bool property, argument and result in the
		/// interface.
		/// </summary>
		[DispId(303)]
		bool StoreParamsInProject { [MethodImpl(MethodImplOptions.InternalCall), DispId(303)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(303)] [param: In] set; }

		[DispId(304)]
		int Tag { [MethodImpl(MethodImplOptions.InternalCall), DispId(304)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(304)] [param: In] set; }

		/// <summary>
		/// Paint returns nothing while Draw returns a bool, and the same void/bool split repeats
		/// for PaintLabel/DrawLabel, PaintChart/DrawChart and the Scope variants further down.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(305)]
		void Paint();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(306)]
		bool Draw();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(307)]
		void DrawEditingPoints();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(308)]
		void PaintLabel();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(309)]
		void PaintChart();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(310)]
		bool DrawLabel();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(311)]
		bool DrawChart();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(312)]
		void RevertAll();

		[DispId(313)]
		bool IsLocked { [MethodImpl(MethodImplOptions.InternalCall), DispId(313)] get; }

		/// <summary>
		/// DateTime is marshaled by default as an OLE Automation DATE, a double of whole and
		/// fractional days, so precision is limited to what that double holds.
		/// </summary>
		[DispId(314)]
		DateTime Age { [MethodImpl(MethodImplOptions.InternalCall), DispId(314)] get; }

		/// <summary>
		/// Enum-typed members such as SubType, DormantMode and DefaultShapeType cross as their
		/// underlying integer, so a server value the managed enum does not name still arrives, just
		/// without a named member.
		/// </summary>
		[DispId(315)]
		XGIS_LayerSubType SubType { [MethodImpl(MethodImplOptions.InternalCall), DispId(315)] get; }

		/// <summary>
		/// Extent and ProjectedExtent cross as interface pointers; the getter hands back whatever
		/// COM object the server returns, wrapped in a runtime callable wrapper.
		/// </summary>
		[DispId(318)]
		XGIS_Extent Extent { [MethodImpl(MethodImplOptions.InternalCall), DispId(318)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(318)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

		[DispId(319)]
		XGIS_Extent ProjectedExtent { [MethodImpl(MethodImplOptions.InternalCall), DispId(319)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(319)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

		[DispId(320)]
		XGIS_Units Units { [MethodImpl(MethodImplOptions.InternalCall), DispId(320)] [return: MarshalAs(UnmanagedType.Interface)] get; }

		[DispId(321)]
		bool Active { [MethodImpl(MethodImplOptions.InternalCall), DispId(321)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(321)] [param: In] set; }

		[DispId(322)]
		bool Collapsed { [MethodImpl(MethodImplOptions.InternalCall), DispId(322)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(322)] [param: In] set; }

		[DispId(323)]
		bool DirectMode { [MethodImpl(MethodImplOptions.InternalCall), DispId(323)] get; }

		[DispId(324)]
		int ZOrder { [MethodImpl(MethodImplOptions.InternalCall), DispId(324)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(324)] [param: In] set; }

		[DispId(325)]
		bool UseFileParams { [MethodImpl(MethodImplOptions.InternalCall), DispId(325)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(325)] [param: In] set; }

		[DispId(326)]
		bool UseConfig { [MethodImpl(MethodImplOptions.InternalCall), DispId(326)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(326)] [param: In] set; }

		[DispId(327)]
		string ConfigName { [MethodImpl(MethodImplOptions.InternalCall), DispId(327)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(327)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

		[DispId(328)]
		bool IncrementalPaint { [MethodImpl(MethodImplOptions.InternalCall), DispId(328)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(328)] [param: In] set; }

		[DispId(329)]
		bool CachedPaint { [MethodImpl(MethodImplOptions.InternalCall), DispId(329)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(329)] [param: In] set; }

		[DispId(330)]
		XGIS_LayerDormantMode DormantMode { [MethodImpl(MethodImplOptions.InternalCall), DispId(330)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(330)] [param: In] set; }

		/// <summary>
		/// CodePage, OutCodePage and JoinCodePage are plain ints passed unchanged, and nothing on
		/// the managed side limits them to any range.
		/// </summary>
		[DispId(331)]
		int CodePage { [MethodImpl(MethodImplOptions.InternalCall), DispId(331)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(331)] [param: In] set; }

		[DispId(332)]
		int OutCodePage { [MethodImpl(MethodImplOptions.InternalCall), DispId(332)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(332)] [param: In] set; }

		[DispId(333)]
		int CharSet { [MethodImpl(MethodImplOptions.InternalCall), DispId(333)] get; }

		/// <summary>
		/// _step is a signed int handed to the server as given.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(334)]
		void Move([In] int _step);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(335)]
		void ReadConfig();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(336)]
		void RereadConfig();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(337)]
		void WriteConfig();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(338)]
		void SaveAll();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(339)]
		void SaveData();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(340)]
		bool MustSave();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(341)]
		void RecalcExtent();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(342)]
		void RecalcProjectedExtent();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(343)]
		void Lock();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(344)]
		void Unlock();

		/// <summary>
		/// Project, Project3D, Unproject and Unproject3D each take and return a point as a COM
		/// interface; a null _ptg crosses as a null interface pointer.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(345)] [return: MarshalAs(UnmanagedType.Interface)]
		XGIS_Point Project([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(346)] [return: MarshalAs(UnmanagedType.Interface)]
		XGIS_Point3D Project3D([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(347)] [return: MarshalAs(UnmanagedType.Interface)]
		XGIS_Point Unproject([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(348)] [return: MarshalAs(UnmanagedType.Interface)]
		XGIS_Point3D Unproject3D([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(349)]
		void Alive();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(350)]
		void Dormant();

		[DispId(354)]
		string Caption { [MethodImpl(MethodImplOptions.InternalCall), DispId(354)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(354)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

		[DispId(355)]
		int Transparency { [MethodImpl(MethodImplOptions.InternalCall), DispId(355)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(355)] [param: In] set; }

		[DispId(356)]
		int Addition { [MethodImpl(MethodImplOptions.InternalCall), DispId(356)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(356)] [param: In] set; }

		[MethodImpl(MethodImplOptions.InternalCall), DispId(357)]
		void Open();

		[DispId(358)]
		string Comments { [MethodImpl(MethodImplOptions.InternalCall), DispId(358)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(358)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

		[DispId(359)]
		string FileInfo { [MethodImpl(MethodImplOptions.InternalCall), DispId(359)] [return: MarshalAs(UnmanagedType.BStr)] get; }

		[DispId(360)]
		bool HideFromLegend { [MethodImpl(MethodImplOptions.InternalCall), DispId(360)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(360)] [param: In] set; }

		[DispId(361)]
		bool IsOpened { [MethodImpl(MethodImplOptions.InternalCall), DispId(361)] get; }

		/// <summary>
		/// Marshaled as IUnknown rather than as a typed interface, so any COM-visible object,
		/// including a managed object exposed through a COM callable wrapper, can be stored;
		/// reading it back yields a plain object that must be cast to the interface wanted.
		/// </summary>
		[DispId(362)]
		object TagReference { [MethodImpl(MethodImplOptions.InternalCall), DispId(362)] [return: MarshalAs(UnmanagedType.IUnknown)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(362)] [param: In, MarshalAs(UnmanagedType.IUnknown)] set; }

		[DispId(363)]
		XGIS_Units VerticalUnits { [MethodImpl(MethodImplOptions.InternalCall), DispId(363)] [return: MarshalAs(UnmanagedType.Interface)] get; }

		[DispId(364)]
		bool LabelsOnTop { [MethodImpl(MethodImplOptions.InternalCall), DispId(364)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(364)] [param: In] set; }

		/// <summary>
		/// ZOrderEx and MoveEx use the same int types as ZOrder and Move but their own DispIds, so
		/// each pair reaches a separate server member.
		/// </summary>
		[DispId(365)]
		int ZOrderEx { [MethodImpl(MethodImplOptions.InternalCall), DispId(365)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(365)] [param: In] set; }

		[MethodImpl(MethodImplOptions.InternalCall), DispId(366)]
		void MoveEx([In] int _step);

		[DispId(401)]
		string Scope { [MethodImpl(MethodImplOptions.InternalCall), DispId(401)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(401)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

		[DispId(402)]
		string PathRTree { [MethodImpl(MethodImplOptions.InternalCall), DispId(402)] [return: MarshalAs(UnmanagedType.BStr)] get; }

		/// <summary>
		/// Items and Fields are read-only and return XList interface pointers.
		/// </summary>
		[DispId(403)]
		XList Items { [MethodImpl(MethodImplOptions.InternalCall), DispId(403)] [return: MarshalAs(UnmanagedType.Interface)] get; }

		[DispId(404)]
		XList Fields { [MethodImpl(MethodImplOptions.InternalCall), DispId(404)] [return: MarshalAs(UnmanagedType.Interface)] get; }

		[DispId(405)]
		bool UseRTree { [MethodImpl(MethodImplOptions.InternalCall), DispId(405)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(405)] [param: In] set; }

		/// <summary>
		/// ComAliasName only records the type library's name for this type for tools; it does not
		/// change how the value is marshaled.
		/// </summary>
		[DispId(406), ComAliasName("EvvaVik.XGIS_ShapeSet")]
		XGIS_ShapeSet SupportedShapes { [MethodImpl(MethodImplOptions.InternalCall), DispId(406)] [return: ComAliasName("EvvaVik.XGIS_ShapeSet")] get; }

		[DispId(407)]
		XGIS_ShapeType DefaultShapeType { [MethodImpl(MethodImplOptions.InternalCall), DispId(407)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(407)] [param: In] set; }

		/// <summary>
		/// The Recordset type comes from the referenced ADODB interop assembly and crosses as an
		/// interface pointer in both directions.
		/// </summary>
		[DispId(408)]
		Recordset JoinADO { [MethodImpl(MethodImplOptions.InternalCall), DispId(408)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(408)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }

		[DispId(409)]
		string JoinPrimary { [MethodImpl(MethodImplOptions.InternalCall), DispId(409)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(409)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

		[DispId(410)]
		string JoinForeign { [MethodImpl(MethodImplOptions.InternalCall), DispId(410)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(410)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

		[DispId(411)]
		int JoinCodePage { [MethodImpl(MethodImplOptions.InternalCall), DispId(411)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(411)] [param: In] set; }

		/// <summary>
		/// Build takes a BSTR path, an extent interface and a shape type enum, and returns nothing.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(412)]
		void Build([In, MarshalAs(UnmanagedType.BStr)] string _path, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] XGIS_ShapeType _type);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(413)]
		void ImportStructure([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer);

		/// <summary>
		/// ImportLayer and ExportLayer take identical argument lists: another IXGIS_LayerVector,
		/// then extent, shape type, scope string and the _truncated flag.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(414)]
		void ImportLayer([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] XGIS_ShapeType _type, [In, MarshalAs(UnmanagedType.BStr)] string _scope, [In] bool _truncated);

		/// <summary>
		/// C# bakes the default of _copyfield into each call site at compile time, so a caller that
		/// omits it always sends false, whatever default the server's type library states.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(415)] [return: MarshalAs(UnmanagedType.Interface)]
		IXGIS_Shape AddShape([In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In] bool _copyfield = false);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(416)] [return: MarshalAs(UnmanagedType.Interface)]
		IXGIS_Shape CreateShape([In] XGIS_ShapeType _type);

		/// <summary>
		/// Takes the same five arguments in the same order as FindFirst; MoveNext, Eof, FindNext
		/// and Shape take none, so whatever they act on must come from state the server kept from
		/// this call.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(417)]
		void MoveFirst([In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In, MarshalAs(UnmanagedType.BStr)] string _de9im, [In] bool _skipDeleted);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(418)]
		void MoveNext();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(419)]
		bool Eof();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(420)] [return: MarshalAs(UnmanagedType.Interface)]
		IXGIS_Shape FindFirst([In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In, MarshalAs(UnmanagedType.BStr)] string _de9im, [In] bool _skipDeleted);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(421)] [return: MarshalAs(UnmanagedType.Interface)]
		IXGIS_Shape FindNext();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(422)] [return: MarshalAs(UnmanagedType.Interface)]
		IXGIS_Shape Shape();

		/// <summary>
		/// Shapes are addressed by an int _uid here and in GetField, GetFieldEx, Delete, Revert,
		/// Deselect and LocateEx.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(423)] [return: MarshalAs(UnmanagedType.Interface)]
		IXGIS_Shape GetShape([In] int _uid);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(424)]
		int GetLastUid();

		[MethodImpl(MethodImplOptions.InternalCall), DispId(425)]
		int GetNewUid();

		/// <summary>
		/// The result crosses as a VARIANT (MarshalAs Struct), so it arrives as a boxed value;
		/// VT_EMPTY becomes null and VT_NULL becomes DBNull.Value, so callers must check for both
		/// before casting.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(426)] [return: MarshalAs(UnmanagedType.Struct)]
		object GetField([In] int _uid, [In, MarshalAs(UnmanagedType.BStr)] string _field);

		/// <summary>
		/// Same signature and VARIANT return as GetField, under its own DispId.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(427)] [return: MarshalAs(UnmanagedType.Struct)]
		object GetFieldEx([In] int _uid, [In, MarshalAs(UnmanagedType.BStr)] string _field);

		/// <summary>
		/// Every Scope method takes _query and _style as BSTRs in that order; a null string crosses
		/// as a null BSTR.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(428)]
		void PaintScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(429)]
		bool DrawScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(430)]
		void PaintLabelScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(431)]
		bool DrawLabelScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(432)]
		void PaintChartScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(433)]
		bool DrawChartScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style);

		/// <summary>
		/// _full defaults to true at the call site, so omitting it sends true.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(434)]
		void InvalidateScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.BStr)] string _style, [In] bool _full = true);

		/// <summary>
		/// _centroid is passed in as an interface and a point interface is returned.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(435)] [return: MarshalAs(UnmanagedType.Interface)]
		XGIS_Point CentroidScope([In, MarshalAs(UnmanagedType.BStr)] string _query, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _centroid);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(436)]
		void Delete([In] int _uid);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(437)]
		void Revert([In] int _uid);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(438)]
		void Deselect([In] int _uid);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(439)]
		void DeselectAll();

		/// <summary>
		/// _prec is a double passed as given, and _visible defaults to true at the call site.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(440)] [return: MarshalAs(UnmanagedType.Interface)]
		IXGIS_Shape Locate([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In] double _prec, [In] bool _visible = true);

		/// <summary>
		/// The three ref parameters are In/Out: their values go to the server and whatever it
		/// writes replaces them on return, so C# requires callers to initialise _dist, _part and
		/// _proj first, and _proj crosses as an interface pointer both ways.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(441)] [return: MarshalAs(UnmanagedType.Interface)]
		IXGIS_Shape LocateEx([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In] double _prec, [In] int _uid, [In, Out] ref double _dist, [In, Out] ref int _part, [In, Out, MarshalAs(UnmanagedType.Interface)] ref XGIS_Point _proj, [In] bool _visible = true);

		/// <summary>
		/// Returns an int for a BSTR name; FindFieldInternal has the same signature under its own
		/// DispId.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(442)]
		int FindField([In, MarshalAs(UnmanagedType.BStr)] string _name);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(443)]
		int FindFieldInternal([In, MarshalAs(UnmanagedType.BStr)] string _name);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(444)]
		void AddField([In, MarshalAs(UnmanagedType.BStr)] string _name, [In] XGIS_FieldType _type, [In] int _width, [In] int _decimal);

		/// <summary>
		/// Takes the same first four arguments as AddField plus _saved, defaulting to false, and
		/// _binary, defaulting to 0, both fixed at compile time in the caller.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(445)]
		void AddFieldInternal([In, MarshalAs(UnmanagedType.BStr)] string _name, [In] XGIS_FieldType _type, [In] int _width, [In] int _decimal, [In] bool _saved = false, [In] int _binary = 0);

		/// <summary>
		/// _width and _decimal have no defaults, so every rename call has to supply both along with
		/// the new name.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(446)]
		void RenameField([In, MarshalAs(UnmanagedType.BStr)] string _name, [In, MarshalAs(UnmanagedType.BStr)] string _newname, [In] int _width, [In] int _decimal);

		[MethodImpl(MethodImplOptions.InternalCall), DispId(447)]
		void DeleteField([In, MarshalAs(UnmanagedType.BStr)] string _name);

		/// <summary>
		/// Takes an int _id rather than a name and returns an XGIS_FieldInfo interface.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(448)] [return: MarshalAs(UnmanagedType.Interface)]
		XGIS_FieldInfo FieldInfo([In] int _id);

		/// <summary>
		/// _forced defaults to false at the call site, and _maxwidth is passed as given.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(449)]
		void PrepareExportFieldNames([In] int _maxwidth, [In] bool _forced = false);

		/// <summary>
		/// Read/write bool property, marshaled as VARIANT_BOOL like the others.
		/// </summary>
		[DispId(451)]
		bool IgnoreShapeParams { [MethodImpl(MethodImplOptions.InternalCall), DispId(451)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(451)] [param: In] set; }

		[MethodImpl(MethodImplOptions.InternalCall), DispId(452)]
		void ExportLayer([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] XGIS_ShapeType _type, [In, MarshalAs(UnmanagedType.BStr)] string _scope, [In] bool _truncated);
	}
}
