/*
 * Declares the managed binding to a COM interface for a geometry shape built from parts and
 * points, so .NET code can call into an unmanaged object. No member has a managed body: the
 * runtime forwards each call to the COM object, passing strings as BSTRs, loosely typed values as
 * VARIANTs, bools as VARIANT_BOOLs and geometry values as interface pointers. Callers get an
 * object implementing this interface and use it to build, edit, draw, query, compare and convert
 * shapes. The interface is imported rather than implemented here, so its member order and dispatch
 * ids must stay aligned with the COM server's type library.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace EvvaVik
{
    /// <summary>
    /// ComImport with this Guid means casting a COM object to this interface sends a QueryInterface
    /// for this exact IID. An object that does not expose it makes the cast throw
    /// InvalidCastException, so the Guid must never be edited.
    /// </summary>
    [ComImport]
    [Guid("540EC122-DBA6-4BB8-937D-3B576DEB31D1")]
    [TypeLibType((short)4160)]
    public interface IXGIS_ShapePoint : IXBaseObject
    {
        /// <summary>
        /// Read-only, with no setter. Its dispatch id lies far outside the 301–674 range of the
        /// other members, but like every DispId here it must equal the server's id for late-bound
        /// callers.
        /// </summary>
        [DispId(100000301)]
        int DelphiObj { [DispId(100000301)] [TypeLibFunc(64)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// Both arguments are input only; the bool crosses as a VARIANT_BOOL, not a one-byte value.
        /// </summary>
        [DispId(100000302)]
        [TypeLibFunc(64)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);

        /// <summary>
        /// Readable and writable; the setter's argument is marked In, so the value is only sent to
        /// the server.
        /// </summary>
        [DispId(301)]
        int Tag { [DispId(301)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(301)] [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// Marshalled as a bare IUnknown rather than a typed interface, so any COM object can be
        /// stored. Reading it back yields a generic runtime wrapper (or null) that callers must
        /// cast themselves.
        /// </summary>
        [DispId(302)]
        object TagReference { [DispId(302)] [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.IUnknown)] get; [DispId(302)] [MethodImpl(MethodImplOptions.InternalCall)] [param: In] [param: MarshalAs(UnmanagedType.IUnknown)] set; }

        /// <summary>
        /// Takes five input arguments; the two interface arguments are sent as COM pointers, and a
        /// null reference is sent as a null pointer.
        /// </summary>
        [DispId(557)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Create_([In] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _source, [In] int _ptr, [In] bool _mapped, [In] int _uid, [In] [MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer);

        /// <summary>
        /// Returns a new interface pointer, which the runtime wraps in its own wrapper object,
        /// separate from the one for this shape.
        /// </summary>
        [DispId(558)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape CreateCopy();

        /// <summary>
        /// Same parameter list as Create_, so a caller can pass the same five values to either
        /// member.
        /// </summary>
        [DispId(559)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Recreate([In] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _source, [In] int _ptr, [In] bool _mapped, [In] int _uid, [In] [MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer);

        /// <summary>
        /// The point is passed as a COM interface reference, not a value copy, and the double goes
        /// across unchanged.
        /// </summary>
        [DispId(560)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetPosition([In] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In] [MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer, [In] double _prec);

        /// <summary>
        /// The enum crosses as its underlying integer, so its values must match the server's
        /// numbering.
        /// </summary>
        [DispId(561)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Lock([In] XGIS_Lock _level);

        [DispId(562)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Unlock();

        /// <summary>
        /// Two-dimensional variant; AddPoint3D below takes the 3D point interface instead.
        /// </summary>
        [DispId(563)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AddPoint([In] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);

        [DispId(564)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AddPoint3D([In] [MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);

        [DispId(565)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AddPart();

        /// <summary>
        /// Takes two integer indices; any range checking happens in the server, and a failure comes
        /// back as an exception through the HRESULT.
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

        [DispId(569)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D GetFirstPoint3D();

        [DispId(570)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point GetLastPoint();

        [DispId(571)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D GetLastPoint3D();

        /// <summary>
        /// Count queries return plain 32-bit integers computed by the server.
        /// </summary>
        [DispId(572)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int GetNumPoints();

        [DispId(573)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int GetNumParts();

        /// <summary>
        /// Takes a part index and returns that part's size, as reported by the server.
        /// </summary>
        [DispId(574)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int GetPartSize([In] int _part);

        /// <summary>
        /// The double is passed by reference in both directions. The caller's value is sent in, and
        /// after the call the variable holds whatever the server wrote back.
        /// </summary>
        [DispId(575)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point GetSnapPoint([In] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In] double _prec, [In] [Out] ref double _dist);

        [DispId(576)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Reset();

        [DispId(577)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Assign_([In] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _source);

        [DispId(578)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape AddToLayer();

        [DispId(579)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape MakeEditable();

        [DispId(580)]
        bool IsEditable { [DispId(580)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(581)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Delete();

        [DispId(582)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AddToIndex();

        [DispId(583)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void UpdateIndex();

        [DispId(584)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RevertParams();

        /// <summary>
        /// C# writes default values into each call site. A call Flash() sends 4 and 100, and
        /// changing these defaults affects only callers that are recompiled.
        /// </summary>
        [DispId(585)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Flash([In] int _times = 4, [In] int _delay = 100);

        [DispId(586)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Draw();

        [DispId(587)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DrawTrackingPoints();

        [DispId(588)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DrawEditingPoints();

        /// <summary>
        /// An argument-less call sends true.
        /// </summary>
        [DispId(589)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Invalidate([In] bool _full = true);

        [DispId(590)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DrawLabel();

        [DispId(591)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DrawChart();

        /// <summary>
        /// The result is a VARIANT turned into a boxed CLR value. An empty VARIANT arrives as null
        /// and a VT_NULL as DBNull.Value, so callers should test for both.
        /// </summary>
        [DispId(592)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetField([In] [MarshalAs(UnmanagedType.BStr)] string _field);

        [DispId(593)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetFieldEx([In] [MarshalAs(UnmanagedType.BStr)] string _field);

        /// <summary>
        /// The boxed value is converted to a VARIANT whose type follows its CLR type. For example,
        /// an int becomes VT_I4, a string becomes VT_BSTR and null becomes VT_EMPTY.
        /// </summary>
        [DispId(594)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetField([In] [MarshalAs(UnmanagedType.BStr)] string _name, [In] [MarshalAs(UnmanagedType.Struct)] object _val);

        [DispId(595)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        double Distance([In] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In] double _prec);

        /// <summary>
        /// The point is passed by reference, so after the call the caller's variable may point to a
        /// different COM object than the one passed in.
        /// </summary>
        [DispId(596)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        double Distance2Part([In] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In] double _prec, [In] int _part, [In] [Out] [MarshalAs(UnmanagedType.Interface)] ref XGIS_Point _proj);

        [DispId(597)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point Centroid();

        [DispId(598)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point PointOnShape();

        [DispId(599)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        double Area();

        [DispId(600)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        double Length();

        /// <summary>
        /// Takes a center point, a range and an enum value; the enum crosses as its underlying
        /// integer.
        /// </summary>
        [DispId(601)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool IsInsideCircle([In] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _center, [In] double _range, [In] XGIS_InsideType _itype);

        [DispId(602)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool IsInsideExtent([In] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In] XGIS_InsideType _itype);

        [DispId(604)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool IsCommonPoint([In] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);

        /// <summary>
        /// Returns the server's list interface rather than a .NET collection, so items are read
        /// through that interface.
        /// </summary>
        [DispId(605)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XList GetCrossings([In] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);

        [DispId(606)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape GetIntersect([In] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent);

        [DispId(607)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        double GetAngle([In] bool _reverse);

        [DispId(608)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XList Split();

        /// <summary>
        /// When the flag is omitted, the call site sends true.
        /// </summary>
        [DispId(609)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Join([In] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In] bool _returnnewobj = true);

        [DispId(610)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Reverse([In] bool _returnnewobj = true);

        /// <summary>
        /// The second argument is sent as a BSTR, and the bool result comes back as a VARIANT_BOOL
        /// converted to a .NET bool.
        /// </summary>
        [DispId(611)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Relate([In] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In] [MarshalAs(UnmanagedType.BStr)] string _isectionMatrix);

        [DispId(612)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Equality([In] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);

        [DispId(613)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Disjoint([In] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);

        [DispId(614)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Intersect([In] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);

        [DispId(615)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Touch([In] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);

        [DispId(616)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Cross([In] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);

        [DispId(617)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Within([In] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);

        [DispId(618)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Contains([In] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);

        [DispId(619)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Overlap([In] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);

        [DispId(620)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CopyFields([In] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);

        /// <summary>
        /// The operation enum is sent as an integer. Union, Intersection, Difference and
        /// SymmetricalDifference below take the same shape and flag arguments without it.
        /// </summary>
        [DispId(621)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Combine([In] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In] XGIS_TopologyCombineType _operation, [In] bool _returnnewobj = true);

        [DispId(622)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Union([In] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In] bool _returnnewobj = true);

        [DispId(623)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Intersection([In] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In] bool _returnnewobj = true);

        [DispId(624)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Difference([In] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In] bool _returnnewobj = true);

        [DispId(625)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape SymmetricalDifference([In] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In] bool _returnnewobj = true);

        /// <summary>
        /// A null string is sent as a null BSTR rather than an empty one.
        /// </summary>
        [DispId(626)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape CreateFromWKT([In] [MarshalAs(UnmanagedType.BStr)] string _wkt);

        /// <summary>
        /// The argument is sent as a VARIANT. A byte[] passed here becomes a SAFEARRAY of unsigned
        /// bytes.
        /// </summary>
        [DispId(627)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape CreateFromWKB([In] [MarshalAs(UnmanagedType.Struct)] object _wkb);

        [DispId(628)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape CreateFromGDO([In] [MarshalAs(UnmanagedType.Struct)] object _gdo);

        [DispId(629)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ImportFromWKT([In] [MarshalAs(UnmanagedType.BStr)] string _wkt);

        /// <summary>
        /// The VARIANT is passed by reference, so the caller's variable may hold a different value
        /// after the call.
        /// </summary>
        [DispId(630)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ImportFromWKB([In] [Out] [MarshalAs(UnmanagedType.Struct)] ref object _wkb);

        [DispId(631)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ImportFromVAR([In] [Out] [MarshalAs(UnmanagedType.Struct)] ref object _var);

        [DispId(632)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ImportFromGDO([In] [Out] [MarshalAs(UnmanagedType.Struct)] ref object _gdo);

        [DispId(633)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string ExportToWKT();

        /// <summary>
        /// Export writes into the caller's variable: pass a variable, and on return it holds the
        /// VARIANT the server produced, marshalled back to a CLR object.
        /// </summary>
        [DispId(634)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ExportToWKB([In] [Out] [MarshalAs(UnmanagedType.Struct)] ref object _wkb);

        /// <summary>
        /// Same by-reference VARIANT pattern as ExportToWKB.
        /// </summary>
        [DispId(635)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ExportToVAR([In] [Out] [MarshalAs(UnmanagedType.Struct)] ref object _var);

        [DispId(636)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ExportToGDO([In] [Out] [MarshalAs(UnmanagedType.Struct)] ref object _gdo);

        /// <summary>
        /// Read-only; returns the layer as an interface pointer wrapped for .NET, or null if the
        /// server returns none.
        /// </summary>
        [DispId(638)]
        IXGIS_LayerVector Layer { [DispId(638)] [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Each extent property returns a separate extent interface from the server on every read.
        /// </summary>
        [DispId(639)]
        XGIS_Extent Extent { [DispId(639)] [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(640)]
        XGIS_Extent ProjectedExtent { [DispId(640)] [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(641)]
        XGIS_Extent BoundingBox { [DispId(641)] [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(642)]
        XGIS_Extent BoundingBoxFull { [DispId(642)] [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Size and count properties are read-only 32-bit integers.
        /// </summary>
        [DispId(643)]
        int Parts { [DispId(643)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(644)]
        int PartsSize { [DispId(644)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(645)]
        int Points { [DispId(645)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(646)]
        int PointsSize { [DispId(646)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(647)]
        int GeometrySize { [DispId(647)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(648)]
        int SmartSize { [DispId(648)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// Read-only; no setter is declared, so this interface cannot assign it.
        /// </summary>
        [DispId(649)]
        int Uid { [DispId(649)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(650)]
        XGIS_ShapeType ShapeType { [DispId(650)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(651)]
        bool IsMapped { [DispId(651)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(652)]
        bool IsReverted { [DispId(652)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(653)]
        bool IsDeleted { [DispId(653)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// One of only four properties with setters (with Tag, TagReference and IsSelected); the
        /// value crosses as a VARIANT_BOOL.
        /// </summary>
        [DispId(654)]
        bool IsHidden { [DispId(654)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(654)] [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(655)]
        bool IsSelected { [DispId(655)] [MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(655)] [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(656)]
        bool IsEmpty { [DispId(656)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(658)]
        bool LocalParams { [DispId(658)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(659)]
        bool ManageRTree { [DispId(659)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(660)]
        bool IsFixed { [DispId(660)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// Returns a bool result from the server. When the third argument is omitted, false is
        /// sent.
        /// </summary>
        [DispId(661)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool AddPointBearing([In] double _bearing, [In] double _distance, [In] bool _compass = false);

        [DispId(662)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        double PartLength([In] int _part);

        /// <summary>
        /// Takes a double tolerance; the flag defaults to true at the call site like the other
        /// shape-returning operations.
        /// </summary>
        [DispId(665)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Simplify([In] double _tolerance, [In] bool _returnnewobj = true);

        [DispId(666)]
        bool IsNewShape { [DispId(666)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(667)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        double Distance2Shape([In] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shp);

        /// <summary>
        /// Takes an integer factor; the flag defaults to true at the call site.
        /// </summary>
        [DispId(668)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Smooth([In] int _factor, [In] bool _returnnewobj = true);

        /// <summary>
        /// Arguments are positional: an origin, nine matrix values in m11–m33 order, then the three
        /// offsets dx, dy and dz, then the flag. Swapping any two doubles still compiles but sends
        /// a different matrix.
        /// </summary>
        [DispId(673)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Transform([In] [MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _origin, [In] double _m11, [In] double _m12, [In] double _m13, [In] double _m21, [In] double _m22, [In] double _m23, [In] double _m31, [In] double _m32, [In] double _m33, [In] double _dx, [In] double _dy, [In] double _dz, [In] bool _returnnewobj = true);

        /// <summary>
        /// When the last argument is omitted, 360 is sent; all angle and radius values go across as
        /// doubles without conversion.
        /// </summary>
        [DispId(674)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void StrokeArc([In] [MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _center, [In] double _radiusA, [In] double _radiusB, [In] double _start, [In] double _stop, [In] double _rotation, [In] int _segments = 360);
    }
}
