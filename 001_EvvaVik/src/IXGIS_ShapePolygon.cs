/*
 * Declares the managed COM view of a native shape object so .NET code can call its geometry,
 * editing, drawing, attribute and import/export operations; there is no managed logic here. Every
 * member is InternalCall, so the runtime forwards each call through COM, marshalling strings as
 * BSTRs, object-typed values as VARIANTs, and points, extents, layers and lists as interface
 * pointers. Shapes and layers travel as IXGIS_Shape and IXGIS_LayerVector references, and many
 * operations return a new IXGIS_Shape. Each DispId fixes a member's late-bound identity, and the
 * declared member order fixes the early-bound slot layout, so members should not be reordered or
 * inserted.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace EvvaVik
{
    /// <summary>
    /// Casting a COM object to this interface makes the runtime call QueryInterface with this Guid,
    /// so it must equal the identifier the native component implements or the cast fails with
    /// InvalidCastException.
    /// </summary>
    [Guid("D0B625D5-B6AA-4FB6-B243-27B0990979F6")]
    [ComImport]
    [TypeLibType(4160)]
    public interface IXGIS_ShapePolygon : IXBaseObject
    {
        /// <summary>
        /// Read-only int property. Because the interface is not PreserveSig, any failing HRESULT
        /// from this or any later member is rethrown by the runtime as an exception, not returned.
        /// </summary>
        [DispId(100000301)]
        int DelphiObj { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(64)] [DispId(100000301)] get; }

        /// <summary>
        /// Both arguments are [In] only, so nothing the native side changes in them flows back to
        /// the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(64)]
        [DispId(100000302)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);

        /// <summary>
        /// The getter and setter carry the same DispId as the property because IDispatch tells a
        /// property get from a put by invoke kind, not by identifier; keep all three values equal.
        /// </summary>
        [DispId(301)]
        int Tag { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(301)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(301)] [param: In] set; }

        /// <summary>
        /// Marshalled as a raw IUnknown in both directions, so any COM object can be stored; a
        /// managed object assigned here reaches native code through a COM-callable wrapper.
        /// </summary>
        [DispId(302)]
        object TagReference
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
			[DispId(302)]
            [return: MarshalAs(UnmanagedType.IUnknown)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
			[param: MarshalAs(UnmanagedType.IUnknown)]
			[DispId(302)]
			[param: In]
            set;
        }

        /// <summary>
        /// Takes the same five [In] arguments as Recreate below and returns nothing, so any result
        /// is observable only through this object's other members.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(557)]
        void Create_([In][MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _source, [In] int _ptr, [In] bool _mapped, [In] int _uid, [In][MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer);

        /// <summary>
        /// Returns a separate IXGIS_Shape reference; its runtime-callable wrapper holds the native
        /// object until it is collected or released with Marshal.ReleaseComObject.
        /// </summary>
        [DispId(558)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape CreateCopy();

        [DispId(559)]
        [MethodImpl(MethodImplOptions.InternalCall)]
		void Recreate([In][MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _source, [In] int _ptr, [In] bool _mapped, [In] int _uid, [In][MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer);

        /// <summary>
        /// The point and layer go in as interface pointers and _prec as a plain double.
        /// </summary>
        [DispId(560)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetPosition([In][MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In][MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer, [In] double _prec);

        /// <summary>
        /// Takes an XGIS_Lock level, while Unlock takes no arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(561)]
        void Lock([In] XGIS_Lock _level);

        [DispId(562)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Unlock();

        /// <summary>
        /// Appends through a 2D XGIS_Point; AddPoint3D below is the XGIS_Point3D counterpart.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(563)]
        void AddPoint([In][MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);

        [DispId(564)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AddPoint3D([In][MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(565)]
        void AddPart();

        /// <summary>
        /// Addresses a vertex by two integer indices, part first and position second; checking
        /// those indices is left entirely to the native side, which reports failures as exceptions.
        /// </summary>
        [DispId(566)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point GetPoint([In] int _part, [In] int _pos);

        [DispId(567)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D GetPoint3D([In] int _part, [In] int _pos);

        [DispId(568)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point GetFirstPoint();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(569)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D GetFirstPoint3D();

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(570)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point GetLastPoint();

        [DispId(571)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D GetLastPoint3D();

        /// <summary>
        /// Returns an int count computed natively; GetNumParts and GetPartSize below are separate
        /// COM calls.
        /// </summary>
        [DispId(572)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int GetNumPoints();

        [DispId(573)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int GetNumParts();

        [DispId(574)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int GetPartSize([In] int _part);

        /// <summary>
        /// _dist is [In][Out] by ref, so the caller's value is sent in and whatever the native side
        /// writes back replaces it; as a C# ref it must be initialised before the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(575)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point GetSnapPoint([In][MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In] double _prec, [In][Out] ref double _dist);

        [DispId(576)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Reset();

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(577)]
        void Assign_([In][MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _source);

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(578)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape AddToLayer();

        [DispId(579)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape MakeEditable();

        [DispId(580)]
        bool IsEditable { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(580)] get; }

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(581)]
        void Delete();

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(582)]
        void AddToIndex();

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(583)]
        void UpdateIndex();

        [DispId(584)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RevertParams();

        /// <summary>
        /// C# applies these defaults, 4 and 100, at each call site during compilation, so changing
        /// them here affects only callers that are rebuilt.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(585)]
        void Flash([In] int _times = 4, [In] int _delay = 100);

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(586)]
        void Draw();

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(587)]
        void DrawTrackingPoints();

        [DispId(588)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DrawEditingPoints();

        /// <summary>
        /// _full defaults to true when the caller omits it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(589)]
        void Invalidate([In] bool _full = true);

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(590)]
        void DrawLabel();

        [DispId(591)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DrawChart();

        /// <summary>
        /// The result is a VARIANT converted to object: VT_EMPTY arrives as null and VT_NULL as
        /// System.DBNull, so callers should test for both.
        /// </summary>
        [DispId(592)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetField([In][MarshalAs(UnmanagedType.BStr)] string _field);

        [DispId(593)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetFieldEx([In][MarshalAs(UnmanagedType.BStr)] string _field);

        /// <summary>
        /// _val is converted to a VARIANT by its runtime type, for example an int becomes VT_I4 and
        /// a string VT_BSTR; null is sent as VT_EMPTY and DBNull.Value as VT_NULL.
        /// </summary>
        [DispId(594)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetField([In][MarshalAs(UnmanagedType.BStr)] string _name, [In][MarshalAs(UnmanagedType.Struct)] object _val);

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(595)]
        double Distance([In][MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In] double _prec);

        /// <summary>
        /// _proj is an [In][Out] interface reference, so the native side may replace the caller's
        /// point object rather than only reading it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(596)]
        double Distance2Part([In][MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In] double _prec, [In] int _part, [In][Out][MarshalAs(UnmanagedType.Interface)] ref XGIS_Point _proj);

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(597)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point Centroid();

        [DispId(598)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point PointOnShape();

        [DispId(599)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        double Area();

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(600)]
        double Length();

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(601)]
        bool IsInsideCircle([In][MarshalAs(UnmanagedType.Interface)] XGIS_Point _center, [In] double _range, [In] XGIS_InsideType _itype);

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(602)]
        bool IsInsideExtent([In][MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] XGIS_InsideType _itype);

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(604)]
        bool IsCommonPoint([In][MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);

        /// <summary>
        /// Returns the result as an XList interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(605)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XList GetCrossings([In][MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);

        [DispId(606)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape GetIntersect([In][MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent);

        [DispId(607)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        double GetAngle([In] bool _reverse);

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(608)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XList Split();

        /// <summary>
        /// _returnnewobj defaults to true here, as in every other member that takes it.
        /// </summary>
        [DispId(609)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Join([In][MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In] bool _returnnewobj = true);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(610)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Reverse([In] bool _returnnewobj = true);

        /// <summary>
        /// The matrix argument is passed as a BSTR and the outcome returned as a bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(611)]
        bool Relate([In][MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In][MarshalAs(UnmanagedType.BStr)] string _isectionMatrix);

        [DispId(612)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Equality([In][MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(613)]
        bool Disjoint([In][MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);

        [DispId(614)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Intersect([In][MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(615)]
        bool Touch([In][MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);

        [DispId(616)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Cross([In][MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);

        [DispId(617)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Within([In][MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(618)]
        bool Contains([In][MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);

        [DispId(619)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Overlap([In][MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(620)]
        void CopyFields([In][MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);

        /// <summary>
        /// The operation is chosen by the XGIS_TopologyCombineType argument; Union, Intersection,
        /// Difference and SymmetricalDifference below have their own DispIds and are separate
        /// native calls.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(621)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Combine([In][MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In] XGIS_TopologyCombineType _operation, [In] bool _returnnewobj = true);

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(622)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Union([In][MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In] bool _returnnewobj = true);

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(623)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Intersection([In][MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In] bool _returnnewobj = true);

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(624)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Difference([In][MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In] bool _returnnewobj = true);

        [DispId(625)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape SymmetricalDifference([In][MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In] bool _returnnewobj = true);

        /// <summary>
        /// The WKT text crosses as a BSTR; a result or failure is only known after the native call
        /// returns.
        /// </summary>
        [DispId(626)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape CreateFromWKT([In][MarshalAs(UnmanagedType.BStr)] string _wkt);

        /// <summary>
        /// _wkb is passed as a VARIANT, so a managed byte[] travels as a SAFEARRAY of VT_UI1.
        /// </summary>
        [DispId(627)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape CreateFromWKB([In][MarshalAs(UnmanagedType.Struct)] object _wkb);

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(628)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape CreateFromGDO([In][MarshalAs(UnmanagedType.Struct)] object _gdo);

        [DispId(629)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ImportFromWKT([In][MarshalAs(UnmanagedType.BStr)] string _wkt);

        /// <summary>
        /// The VARIANT is passed by reference in both directions, so after the call the caller's
        /// variable may hold a different value than it passed in.
        /// </summary>
        [DispId(630)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ImportFromWKB([In][Out][MarshalAs(UnmanagedType.Struct)] ref object _wkb);

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(631)]
        void ImportFromVAR([In][Out][MarshalAs(UnmanagedType.Struct)] ref object _var);

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(632)]
        void ImportFromGDO([In][Out][MarshalAs(UnmanagedType.Struct)] ref object _gdo);

        /// <summary>
        /// The returned BSTR is copied into a managed string and freed by the marshaller.
        /// </summary>
        [DispId(633)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string ExportToWKT();

        /// <summary>
        /// The caller passes a variable, possibly null, which goes in as VT_EMPTY, and reads the
        /// exported value from that same variable after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(634)]
        void ExportToWKB([In][Out][MarshalAs(UnmanagedType.Struct)] ref object _wkb);

        [DispId(635)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ExportToVAR([In][Out][MarshalAs(UnmanagedType.Struct)] ref object _var);

        [DispId(636)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ExportToGDO([In][Out][MarshalAs(UnmanagedType.Struct)] ref object _gdo);

        /// <summary>
        /// Read-only; each read is a separate COM call returning an interface pointer.
        /// </summary>
        [DispId(638)]
        IXGIS_LayerVector Layer { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(638)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// This and the three extent properties below are get-only, and each read is a separate COM
        /// round trip, so a loop that needs a value repeatedly should read it once.
        /// </summary>
        [DispId(639)]
        XGIS_Extent Extent { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(639)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(640)]
        XGIS_Extent ProjectedExtent { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(640)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(641)]
        XGIS_Extent BoundingBox { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(641)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(642)]
        XGIS_Extent BoundingBoxFull { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(642)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Parts, PartsSize, Points and PointsSize are separate read-only int properties with their
        /// own DispIds.
        /// </summary>
        [DispId(643)]
        int Parts { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(643)] get; }

        [DispId(644)]
        int PartsSize { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(644)] get; }

        [DispId(645)]
        int Points { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(645)] get; }

		[DispId(646)]
        int PointsSize { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(646)] get; }

        [DispId(647)]
        int GeometrySize { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(647)] get; }

		[DispId(648)]
        int SmartSize { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(648)] get; }

        [DispId(649)]
        int Uid { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(649)] get; }

		[DispId(650)]
        XGIS_ShapeType ShapeType { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(650)] get; }

		[DispId(651)]
        bool IsMapped { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(651)] get; }

		[DispId(652)]
        bool IsReverted { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(652)] get; }

		[DispId(653)]
        bool IsDeleted { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(653)] get; }

        /// <summary>
        /// Settable, like IsSelected below; the setter's [param: In] means the value only flows
        /// into the native object.
        /// </summary>
        [DispId(654)]
        bool IsHidden { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(654)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(654)] [param: In] set; }

        [DispId(655)]
        bool IsSelected { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(655)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(655)] [param: In] set; }

        [DispId(656)]
        bool IsEmpty { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(656)] get; }

        [DispId(658)]
        bool LocalParams { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(658)] get; }

        [DispId(659)]
        bool ManageRTree { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(659)] get; }

        [DispId(660)]
        bool IsFixed { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(660)] get; }

        /// <summary>
        /// _compass defaults to false when omitted.
        /// </summary>
        [DispId(661)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool AddPointBearing([In] double _bearing, [In] double _distance, [In] bool _compass = false);

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(662)]
        double PartLength([In] int _part);

        /// <summary>
        /// _tolerance is a plain double sent by value.
        /// </summary>
        [DispId(665)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Simplify([In] double _tolerance, [In] bool _returnnewobj = true);

		[DispId(666)]
        bool IsNewShape { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(666)] get; }

        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(667)]
        double Distance2Shape([In][MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shp);

        /// <summary>
        /// _factor is an int sent by value.
        /// </summary>
        [DispId(668)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Smooth([In] int _factor, [In] bool _returnnewobj = true);

        /// <summary>
        /// After _origin come twelve doubles in the order m11 to m33 then dx, dy, dz, all of the
        /// same type, so swapped arguments still compile; named arguments guard against this.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(673)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Transform([In][MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _origin, [In] double _m11, [In] double _m12, [In] double _m13, [In] double _m21, [In] double _m22, [In] double _m23, [In] double _m31, [In] double _m32, [In] double _m33, [In] double _dx, [In] double _dy, [In] double _dz, [In] bool _returnnewobj = true);

        /// <summary>
        /// _segments defaults to 360 when the caller omits it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
		[DispId(674)]
        void StrokeArc([In][MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _center, [In] double _radiusA, [In] double _radiusB, [In] double _start, [In] double _stop, [In] double _rotation, [In] int _segments = 360);
    }
}
