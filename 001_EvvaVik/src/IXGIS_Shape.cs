/*
 * Declares the managed view of a COM shape object. .NET code calls into an unmanaged geometry
 * implementation through it. Every member is a runtime-dispatched stub with no managed body, and
 * arguments cross the boundary as COM interfaces, BSTR strings and VARIANTs, as their MarshalAs
 * attributes direct. The members cover construction and copying, point and part editing, drawing,
 * attribute access, measurement, spatial predicates, set operations, and text or binary import and
 * export. Because the interface is dual, a caller may bind through the vtable or late through
 * IDispatch using the DispId numbers.
 */
namespace EvvaVik {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// ComImport with this Guid makes the CLR treat the interface as an existing COM contract, and
    /// casting a COM object to it queries for this IID. The declaration order below fixes the
    /// vtable slots. Inserting, removing or reordering a member shifts every later slot for
    /// early-bound callers, while callers that bind by DispId are unaffected.
    /// </summary>
    [ComImport()]
    [Guid("41092FC0-B263-4723-ADD4-C45BD3663FC1")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IXGIS_Shape : IXBaseObject {
        
        /// <summary>
        /// Read-only and marked FHidden, so type-library browsers do not list it. It crosses the
        /// boundary as a plain 32-bit int.
        /// </summary>
        [DispId(100000301)]
        int DelphiObj { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(100000301)] [TypeLibFunc(TypeLibFuncFlags.FHidden)] get; }
        
        /// <summary>
        /// Hidden companion of DelphiObj. The int and the _own flag are both passed by value, so
        /// the callee cannot report anything back through them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(100000302)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void AttachDelphiObj([In()] int _obj, [In()] bool _own);
        
        /// <summary>
        /// DispId 301 is repeated on the property and on both accessors, so a late-bound get and
        /// put resolve to the same dispatch member.
        /// </summary>
        [DispId(301)]
        int Tag { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(301)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(301)] [param: In()] set; }
        
        /// <summary>
        /// Marshaled as IUnknown in both directions, so any COM object can be stored here. What
        /// comes back is typed only as object, and the caller must cast it to the interface it
        /// needs.
        /// </summary>
        [DispId(302)]
        object TagReference { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(302)] [return: MarshalAs(UnmanagedType.IUnknown)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(302)] [param: In()] [param: MarshalAs(UnmanagedType.IUnknown)] set; }
        
        /// <summary>
        /// Create_ has exactly the same parameter list as Recreate below; only the DispId and the
        /// vtable slot differ. Swapping their declaration order would route each early-bound call
        /// to the other implementation without any compile error.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(557)]
        void Create_([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _source, [In()] int _ptr, [In()] bool _mapped, [In()] int _uid, [In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer);
        
        /// <summary>
        /// Hands back the result as an interface pointer. This differs from Assign_, which takes a
        /// source shape and returns nothing.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(558)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape CreateCopy();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(559)]
        void Recreate([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _source, [In()] int _ptr, [In()] bool _mapped, [In()] int _uid, [In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer);
        
        /// <summary>
        /// The point and the layer travel as COM interface pointers, and _prec is a plain double
        /// passed by value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(560)]
        void SetPosition([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer, [In()] double _prec);
        
        /// <summary>
        /// XGIS_Lock is an enum passed by value. Unlock takes no argument, so it does not say which
        /// level it ends.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(561)]
        void Lock([In()] XGIS_Lock _level);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(562)]
        void Unlock();
        
        /// <summary>
        /// AddPoint and AddPoint3D differ only in the point interface they accept. AddPart takes no
        /// arguments at all.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(563)]
        void AddPoint([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(564)]
        void AddPoint3D([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptg);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(565)]
        void AddPart();
        
        /// <summary>
        /// The part index and the position are passed by value, in part-then-position order.
        /// GetNumParts and GetPartSize report the counts a caller iterates over when reading every
        /// point.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(566)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point GetPoint([In()] int _part, [In()] int _pos);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(567)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D GetPoint3D([In()] int _part, [In()] int _pos);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(568)]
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
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(571)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point3D GetLastPoint3D();
        
        /// <summary>
        /// GetNumPoints and GetNumParts exist alongside the read-only Points and Parts properties
        /// (DispIds 645 and 643). These are separate dispatch members, not aliases at the interop
        /// level.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(572)]
        int GetNumPoints();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(573)]
        int GetNumParts();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(574)]
        int GetPartSize([In()] int _part);
        
        /// <summary>
        /// _dist is marshaled by reference in both directions. The double the caller supplies is
        /// sent to the callee and then replaced by whatever value it writes, so pass an initialized
        /// variable.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(575)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point GetSnapPoint([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In()] double _prec, [In()] [Out()] ref double _dist);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(576)]
        void Reset();
        
        /// <summary>
        /// Takes the source as a COM interface pointer and returns void. CreateCopy is the member
        /// that hands back a shape.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(577)]
        void Assign_([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _source);
        
        /// <summary>
        /// AddToLayer and MakeEditable each return an IXGIS_Shape rather than updating the caller's
        /// reference. A caller that needs the resulting object must keep the returned pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(578)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape AddToLayer();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(579)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape MakeEditable();
        
        /// <summary>
        /// Read-only. No setter is declared, so its value can change only through method calls.
        /// </summary>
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
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(584)]
        void RevertParams();
        
        /// <summary>
        /// Flash's defaults of 4 and 100 are C# optional values. Like every optional value in this
        /// interface, the compiler copies them into each calling assembly, so changing them here
        /// affects only callers that are rebuilt.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(585)]
        void Flash([In()] int _times = 4, [In()] int _delay = 100);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(586)]
        void Draw();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(587)]
        void DrawTrackingPoints();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(588)]
        void DrawEditingPoints();
        
        /// <summary>
        /// A bare Invalidate() call compiles to Invalidate(true).
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(589)]
        void Invalidate([In()] bool _full = true);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(590)]
        void DrawLabel();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(591)]
        void DrawChart();
        
        /// <summary>
        /// The field name crosses as a BSTR, and the returned VARIANT is converted to object. The
        /// managed type of the result therefore depends on the variant type the callee produces:
        /// for example an int, a double, a string, or DBNull for a null variant. Test the type
        /// before casting.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(592)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetField([In()] [MarshalAs(UnmanagedType.BStr)] string _field);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(593)]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetFieldEx([In()] [MarshalAs(UnmanagedType.BStr)] string _field);
        
        /// <summary>
        /// The interop marshaler converts _val from object to a VARIANT, so the boxed CLR type
        /// chosen by the caller decides the variant type sent. A boxed int becomes VT_I4 and a
        /// string becomes VT_BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(594)]
        void SetField([In()] [MarshalAs(UnmanagedType.BStr)] string _name, [In()] [MarshalAs(UnmanagedType.Struct)] object _val);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(595)]
        double Distance([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In()] double _prec);
        
        /// <summary>
        /// _proj is an in/out interface reference. The caller's point object is passed in, and the
        /// variable may come back pointing to a different object, so read it after the call instead
        /// of relying on an earlier alias.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(596)]
        double Distance2Part([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In()] double _prec, [In()] int _part, [In()] [Out()] [MarshalAs(UnmanagedType.Interface)] ref XGIS_Point _proj);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(597)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point Centroid();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(598)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Point PointOnShape();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(599)]
        double Area();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(600)]
        double Length();
        
        /// <summary>
        /// IsInsideCircle and IsInsideExtent share the XGIS_InsideType enum, passed by value, to
        /// choose the kind of containment test.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(601)]
        bool IsInsideCircle([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point _center, [In()] double _range, [In()] XGIS_InsideType _itype);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(602)]
        bool IsInsideExtent([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In()] XGIS_InsideType _itype);
        
        /// <summary>
        /// DispId 603 is not used by any member in this interface. DispIds need not be consecutive,
        /// because late-bound callers address each member only by its own number.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(604)]
        bool IsCommonPoint([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);
        
        /// <summary>
        /// GetCrossings and Split return XList as a COM interface. This declaration does not fix
        /// the type of its elements.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(605)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XList GetCrossings([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(606)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape GetIntersect([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(607)]
        double GetAngle([In()] bool _reverse);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(608)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XList Split();
        
        /// <summary>
        /// Join, Reverse, Combine, Union, Intersection, Difference, SymmetricalDifference,
        /// Simplify, Smooth and Transform all default _returnnewobj to true. An omitted argument
        /// therefore passes true, and false must be written explicitly. Each returns an IXGIS_Shape
        /// pointer that the caller should use as the result.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(609)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Join([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In()] bool _returnnewobj = true);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(610)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Reverse([In()] bool _returnnewobj = true);
        
        /// <summary>
        /// The marshaler copies _isectionMatrix across as a BSTR without any check on the managed
        /// side, so its format is left entirely to the callee.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(611)]
        bool Relate([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In()] [MarshalAs(UnmanagedType.BStr)] string _isectionMatrix);
        
        /// <summary>
        /// Equality through Overlap each take one other shape and return bool. Argument order
        /// matters for pairs such as Within and Contains: a.Within(b) and b.Within(a) are distinct
        /// calls.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(612)]
        bool Equality([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(613)]
        bool Disjoint([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(614)]
        bool Intersect([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(615)]
        bool Touch([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(616)]
        bool Cross([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(617)]
        bool Within([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(618)]
        bool Contains([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(619)]
        bool Overlap([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);
        
        /// <summary>
        /// Takes the other shape as an interface pointer and returns void, so any effect lands on
        /// this object or on _shape.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(620)]
        void CopyFields([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);
        
        /// <summary>
        /// Combine picks its operation from XGIS_TopologyCombineType. Union, Intersection,
        /// Difference and SymmetricalDifference are separate members with their own DispIds and the
        /// same shape-plus-flag signature.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(621)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Combine([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In()] XGIS_TopologyCombineType _operation, [In()] bool _returnnewobj = true);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(622)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Union([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In()] bool _returnnewobj = true);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(623)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Intersection([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In()] bool _returnnewobj = true);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(624)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Difference([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In()] bool _returnnewobj = true);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(625)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape SymmetricalDifference([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape, [In()] bool _returnnewobj = true);
        
        /// <summary>
        /// CreateFromWKT takes its text as a BSTR, while CreateFromWKB and CreateFromGDO take a
        /// VARIANT by value. All three return a shape, whereas the ImportFrom members below return
        /// void.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(626)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape CreateFromWKT([In()] [MarshalAs(UnmanagedType.BStr)] string _wkt);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(627)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape CreateFromWKB([In()] [MarshalAs(UnmanagedType.Struct)] object _wkb);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(628)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape CreateFromGDO([In()] [MarshalAs(UnmanagedType.Struct)] object _gdo);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(629)]
        void ImportFromWKT([In()] [MarshalAs(UnmanagedType.BStr)] string _wkt);
        
        /// <summary>
        /// ImportFromWKB, ImportFromVAR and ImportFromGDO pass their VARIANT by reference in both
        /// directions, so the callee may overwrite the caller's variable even during an import.
        /// Pass a copy if the original must be kept.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(630)]
        void ImportFromWKB([In()] [Out()] [MarshalAs(UnmanagedType.Struct)] ref object _wkb);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(631)]
        void ImportFromVAR([In()] [Out()] [MarshalAs(UnmanagedType.Struct)] ref object _var);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(632)]
        void ImportFromGDO([In()] [Out()] [MarshalAs(UnmanagedType.Struct)] ref object _gdo);
        
        /// <summary>
        /// The returned BSTR is turned into a managed string by the marshaler, which also frees the
        /// native string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(633)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string ExportToWKT();
        
        /// <summary>
        /// ExportToWKB, ExportToVAR and ExportToGDO deliver their result through the ref argument,
        /// and the variable's prior value is sent in as well. Use a fresh local for each call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(634)]
        void ExportToWKB([In()] [Out()] [MarshalAs(UnmanagedType.Struct)] ref object _wkb);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(635)]
        void ExportToVAR([In()] [Out()] [MarshalAs(UnmanagedType.Struct)] ref object _var);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(636)]
        void ExportToGDO([In()] [Out()] [MarshalAs(UnmanagedType.Struct)] ref object _gdo);
        
        /// <summary>
        /// Read-only, returned as a COM interface. It is the same interface type that Create_,
        /// Recreate and SetPosition accept as _layer.
        /// </summary>
        [DispId(638)]
        IXGIS_LayerVector Layer { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(638)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        
        /// <summary>
        /// Extent, ProjectedExtent, BoundingBox and BoundingBoxFull each return an XGIS_Extent
        /// interface under separate DispIds, 639 through 642.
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
        /// Parts, PartsSize, Points and PointsSize are read-only ints. The first two sit beside the
        /// GetNumParts and GetNumPoints methods.
        /// </summary>
        [DispId(643)]
        int Parts { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(643)] get; }
        
        [DispId(644)]
        int PartsSize { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(644)] get; }
        
        [DispId(645)]
        int Points { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(645)] get; }
        
        [DispId(646)]
        int PointsSize { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(646)] get; }
        
        /// <summary>
        ///size of geometry in bytes
        ///</summary>
        [DispId(647)]
        int GeometrySize { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(647)] get; }
        
        /// <summary>
        ///size of complete shape: fields+geometry+onscreen(if exists) in bytes;
        ///</summary>
        [DispId(648)]
        int SmartSize { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(648)] get; }
        
        /// <summary>
        /// Read-only. Create_ and Recreate take a separate _uid argument.
        /// </summary>
        [DispId(649)]
        int Uid { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(649)] get; }
        
        [DispId(650)]
        XGIS_ShapeType ShapeType { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(650)] get; }
        
        /// <summary>
        /// Read-only. Create_ and Recreate take a _mapped argument.
        /// </summary>
        [DispId(651)]
        bool IsMapped { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(651)] get; }
        
        /// <summary>
        /// Read-only. The RevertParams method is declared separately, with DispId 584.
        /// </summary>
        [DispId(652)]
        bool IsReverted { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(652)] get; }
        
        [DispId(653)]
        bool IsDeleted { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(653)] get; }
        
        /// <summary>
        /// IsHidden and IsSelected are the only bool properties here that declare a setter. Every
        /// other flag is get-only.
        /// </summary>
        [DispId(654)]
        bool IsHidden { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(654)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(654)] [param: In()] set; }
        
        [DispId(655)]
        bool IsSelected { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(655)] get; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(655)] [param: In()] set; }
        
        [DispId(656)]
        bool IsEmpty { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(656)] get; }
        
        [DispId(658)]
        bool LocalParams { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(658)] get; }
        
        [DispId(659)]
        bool ManageRTree { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(659)] get; }
        
        /// <summary>
        /// IsFixed ends the property block. The methods that follow use DispIds 661 and up, with
        /// 663, 664 and 669 to 672 left unassigned.
        /// </summary>
        [DispId(660)]
        bool IsFixed { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(660)] get; }

        /// <summary>
        /// Returns bool, unlike AddPoint, which returns void. _compass defaults to false at each
        /// call site.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(661)]
        bool AddPointBearing([In()] double _bearing, [In()] double _distance, [In()] bool _compass = false);
        
        /// <summary>
        /// Takes a single part index by value, whereas Length takes no argument.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(662)]
        double PartLength([In()] int _part);
        
        /// <summary>
        ///Reduce point density on shape
        ///</summary>
        /// <param name="_tolerance">
        ///distance tolerance
        ///</param>
        /// <param name="_returnnewobj">
        ///return new object
        ///</param>
        /// <returns>
        ///simplified shape
        ///</returns>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(665)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Simplify([In()] double _tolerance, [In()] bool _returnnewobj = true);
        
        /// <summary>
        ///Is newly created?
        ///</summary>
        [DispId(666)]
        bool IsNewShape { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(666)] get; }
        
        /// <summary>
        ///Returns distance between shapes
        ///</summary>
        /// <param name="_shp">
        ///target shape
        ///</param>
        /// <returns>
        ///distance
        ///</returns>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(667)]
        double Distance2Shape([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shp);
        
        /// <summary>
        ///Smooth filter
        ///</summary>
        /// <param name="_factor">
        ///smoothing factor
        ///</param>
        /// <param name="_returnnewobj">
        ///return new object
        ///</param>
        /// <returns>
        ///smoothed shape
        ///</returns>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(668)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Smooth([In()] int _factor, [In()] bool _returnnewobj = true);
        
        /// <summary>
        /// Passes nine matrix coefficients, named by row and column, then the _dx, _dy, _dz offsets
        /// and an _origin point, all by value. _returnnewobj defaults to true.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(673)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IXGIS_Shape Transform([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _origin, [In()] double _m11, [In()] double _m12, [In()] double _m13, [In()] double _m21, [In()] double _m22, [In()] double _m23, [In()] double _m31, [In()] double _m32, [In()] double _m33, [In()] double _dx, [In()] double _dy, [In()] double _dz, [In()] bool _returnnewobj = true);
        
        /// <summary>
        /// Returns void, so the arc goes to this object rather than to a returned shape. _segments
        /// defaults to 360 when omitted.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(674)]
        void StrokeArc([In()] [MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _center, [In()] double _radiusA, [In()] double _radiusB, [In()] double _start, [In()] double _stop, [In()] double _rotation, [In()] int _segments = 360);
    }
}
