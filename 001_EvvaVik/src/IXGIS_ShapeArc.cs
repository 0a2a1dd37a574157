/*
 * Declares a COM dual interface through which managed code drives a shape object that lives in a
 * COM server. Every member is a runtime-supplied stub (InternalCall) that forwards the call to the
 * server through the interface pointer, so no managed logic runs here and no managed state is kept
 * between calls. Geometry crosses the boundary in three forms: interface pointers to point,
 * extent, layer and shape objects; VARIANTs (object marked UnmanagedType.Struct); and BSTR
 * strings. Many operations return IXGIS_Shape or XList pointers, so the result of one call can be
 * passed straight into another, such as Union, Relate or Combine. No member sets PreserveSig, so a
 * failing HRESULT from the server reaches the caller as an exception, and each non-void return
 * value is the call's retval.
 */
namespace EvvaVik {
    /// <summary>
    /// ComImport tells the runtime that this interface is defined in COM. Casting a
    /// runtime-callable wrapper to it makes the runtime query the server for the Guid below. If
    /// that Guid is changed, the query fails and the cast throws InvalidCastException.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.TypeLibType(((short)(4160)))]
    [System.Runtime.InteropServices.Guid("41F85E71-C8F2-4641-9BF5-39114F064A8B")]
    public interface IXGIS_ShapeArc : IXBaseObject {

        /// <summary>
        /// Each read is a separate call into the server, and the managed side caches nothing. The
        /// value is a 32-bit int, so whatever the server returns must fit that width.
        /// </summary>
        [System.Runtime.InteropServices.DispId(100000301)]
        int DelphiObj {
            // The getter repeats the property's DispId, so a late-bound lookup by name or by id
            // reaches the same entry.
            [System.Runtime.InteropServices.DispId(100000301)]
            [System.Runtime.InteropServices.TypeLibFunc(((short)(64)))]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }

        /// <summary>
        /// Both arguments are in-only. The bool is marshaled as VARIANT_BOOL for a COM interface
        /// method, so passing true for _own sends -1 and false sends 0.
        /// </summary>
        [System.Runtime.InteropServices.DispId(100000302)]
        [System.Runtime.InteropServices.TypeLibFunc(((short)(64)))]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AttachDelphiObj(
                [System.Runtime.InteropServices.In()] int _obj, 
                [System.Runtime.InteropServices.In()] bool _own);
        
        /// <summary>
        /// A read/write int held by the server. A set followed by a get makes two separate COM
        /// calls, and the value is never stored on the managed side.
        /// </summary>
        [System.Runtime.InteropServices.DispId(301)]
        int Tag {
            [System.Runtime.InteropServices.DispId(301)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(301)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Marshaled as IUnknown in both directions. Setting a managed object that is not itself a
        /// COM object exposes it through a COM-callable wrapper for the call, and setting null
        /// sends a null pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispId(302)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
        object TagReference {
            [System.Runtime.InteropServices.DispId(302)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(302)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
            set;
        }
        
        /// <summary>
        /// Takes five in-only arguments. The source shape and the layer go as interface pointers,
        /// and null becomes a null pointer. _ptr, _mapped and _uid go as plain values, with _mapped
        /// as VARIANT_BOOL. The argument list matches Recreate, but the two have separate DispIds.
        /// </summary>
        [System.Runtime.InteropServices.DispId(557)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Create_(
                [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _source, 
                [System.Runtime.InteropServices.In()] int _ptr, 
                [System.Runtime.InteropServices.In()] bool _mapped, 
                [System.Runtime.InteropServices.In()] int _uid, 
                [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerVector _layer);
        
        /// <summary>
        /// The returned pointer is wrapped in a runtime-callable wrapper. The server object stays
        /// referenced until that wrapper is collected or released explicitly with
        /// Marshal.ReleaseComObject.
        /// </summary>
        [System.Runtime.InteropServices.DispId(558)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IXGIS_Shape CreateCopy();
        
        /// <summary>
        /// Same parameter order and marshaling as Create_, reached through its own DispId 559.
        /// Changing either signature alone breaks the symmetry that lets callers switch between the
        /// two.
        /// </summary>
        [System.Runtime.InteropServices.DispId(559)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Recreate(
                [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _source, 
                [System.Runtime.InteropServices.In()] int _ptr, 
                [System.Runtime.InteropServices.In()] bool _mapped, 
                [System.Runtime.InteropServices.In()] int _uid, 
                [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerVector _layer);
        
        /// <summary>
        /// _prec is a double passed by value. The point and layer go as interface pointers, so the
        /// server receives a reference to the caller's live objects rather than a copy of their
        /// coordinates.
        /// </summary>
        [System.Runtime.InteropServices.DispId(560)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SetPosition(
                [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg, 
                [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerVector _layer, 
                [System.Runtime.InteropServices.In()] double _prec);
        
        /// <summary>
        /// The enum travels as its underlying integer. A value cast from an int outside the
        /// declared members is sent unchanged, because the marshaler does not check enum ranges.
        /// </summary>
        [System.Runtime.InteropServices.DispId(561)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Lock([System.Runtime.InteropServices.In()] XGIS_Lock _level);
        
        /// <summary>
        /// Has no parameters and no return value, so the only failure signal the caller can see is
        /// an exception raised from the HRESULT.
        /// </summary>
        [System.Runtime.InteropServices.DispId(562)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Unlock();
        
        /// <summary>
        /// The point goes as an interface pointer, and the call returns nothing. Whether the point
        /// was accepted can only be seen through a later count query or an exception.
        /// </summary>
        [System.Runtime.InteropServices.DispId(563)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AddPoint([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg);
        
        /// <summary>
        /// Uses its own DispId and point interface, so which of AddPoint and AddPoint3D runs is
        /// chosen by the point type the caller holds.
        /// </summary>
        [System.Runtime.InteropServices.DispId(564)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AddPoint3D([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point3D _ptg);
        
        /// <summary>
        /// A parameterless call, so any choice it makes about where points go next rests on the
        /// server object's own state.
        /// </summary>
        [System.Runtime.InteropServices.DispId(565)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AddPart();
        
        /// <summary>
        /// Both indexes go as 32-bit ints, and nothing on the managed side checks their range. An
        /// out-of-range pair is judged only by the server, and a failing HRESULT surfaces as an
        /// exception.
        /// </summary>
        [System.Runtime.InteropServices.DispId(566)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        XGIS_Point GetPoint(
                [System.Runtime.InteropServices.In()] int _part, 
                [System.Runtime.InteropServices.In()] int _pos);
        
        /// <summary>
        /// The 3D counterpart of GetPoint, with the same index pair and its own DispId. The result
        /// is a separate point interface type.
        /// </summary>
        [System.Runtime.InteropServices.DispId(567)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        XGIS_Point3D GetPoint3D(
                [System.Runtime.InteropServices.In()] int _part, 
                [System.Runtime.InteropServices.In()] int _pos);
        
        /// <summary>
        /// Each of the four first/last accessors is a separate round trip that returns a fresh
        /// wrapper reference to whatever point object the server hands back.
        /// </summary>
        [System.Runtime.InteropServices.DispId(568)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        XGIS_Point GetFirstPoint();
        
        [System.Runtime.InteropServices.DispId(569)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        XGIS_Point3D GetFirstPoint3D();
        
        [System.Runtime.InteropServices.DispId(570)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        XGIS_Point GetLastPoint();
        
        [System.Runtime.InteropServices.DispId(571)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        XGIS_Point3D GetLastPoint3D();
        
        /// <summary>
        /// Each call is a full COM round trip. A loop condition such as i &lt; GetNumPoints()
        /// re-enters the server on every iteration, so read the count once into a local before
        /// looping.
        /// </summary>
        [System.Runtime.InteropServices.DispId(572)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int GetNumPoints();
        
        /// <summary>
        /// Like GetNumPoints, this is a round trip on each call. It has a separate DispId from the
        /// Parts property, so the two are separate server entries.
        /// </summary>
        [System.Runtime.InteropServices.DispId(573)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int GetNumParts();
        
        /// <summary>
        /// The part index is an int that only the server validates. An index outside the shape's
        /// parts surfaces as an exception from the HRESULT rather than as a managed range error.
        /// </summary>
        [System.Runtime.InteropServices.DispId(574)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int GetPartSize([System.Runtime.InteropServices.In()] int _part);
        
        /// <summary>
        /// _dist is passed by reference as In/Out: the caller's value is sent, and whatever the
        /// server writes is copied back. C# therefore requires the variable to be assigned before
        /// the call.
        /// </summary>
        [System.Runtime.InteropServices.DispId(575)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        XGIS_Point GetSnapPoint(
                [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg, 
                [System.Runtime.InteropServices.In()] double _prec, 
                [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref double _dist);
        
        [System.Runtime.InteropServices.DispId(576)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Reset();
        
        /// <summary>
        /// Takes the source as an interface pointer and returns nothing. Any change lands on the
        /// server object behind this reference, not on the managed variable.
        /// </summary>
        [System.Runtime.InteropServices.DispId(577)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Assign_([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _source);
        
        /// <summary>
        /// Returns a shape pointer rather than altering this reference. A caller who keeps using
        /// the original variable still talks to the object it already had.
        /// </summary>
        [System.Runtime.InteropServices.DispId(578)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IXGIS_Shape AddToLayer();
        
        /// <summary>
        /// Like AddToLayer, this hands back a possibly different shape pointer. The caller must
        /// keep the returned reference to act on the result, and checking IsEditable on the old
        /// variable queries the old object.
        /// </summary>
        [System.Runtime.InteropServices.DispId(579)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IXGIS_Shape MakeEditable();
        
        [System.Runtime.InteropServices.DispId(580)]
        bool IsEditable {
            [System.Runtime.InteropServices.DispId(580)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Delete, AddToIndex, UpdateIndex and RevertParams are parameterless void calls. Their
        /// effects are visible only through later queries such as IsDeleted, and their order is
        /// whatever the caller issues.
        /// </summary>
        [System.Runtime.InteropServices.DispId(581)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Delete();
        
        [System.Runtime.InteropServices.DispId(582)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AddToIndex();
        
        [System.Runtime.InteropServices.DispId(583)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void UpdateIndex();
        
        [System.Runtime.InteropServices.DispId(584)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RevertParams();
        
        /// <summary>
        /// Optional values are compiled into each calling assembly, so Flash() sends _times = 4 and
        /// _delay = 100. Editing these defaults affects a caller only after that caller is rebuilt.
        /// </summary>
        [System.Runtime.InteropServices.DispId(585)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Flash(
                [System.Runtime.InteropServices.In()] int _times = 4, 
                [System.Runtime.InteropServices.In()] int _delay = 100);
        
        /// <summary>
        /// The drawing calls take no arguments and share no managed state. Each one is an
        /// independent round trip, so drawing several layers of detail costs one call per member.
        /// </summary>
        [System.Runtime.InteropServices.DispId(586)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Draw();
        
        [System.Runtime.InteropServices.DispId(587)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DrawTrackingPoints();
        
        [System.Runtime.InteropServices.DispId(588)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DrawEditingPoints();
        
        /// <summary>
        /// Calling Invalidate() sends true for _full, which is marshaled as VARIANT_BOOL -1.
        /// </summary>
        [System.Runtime.InteropServices.DispId(589)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Invalidate([System.Runtime.InteropServices.In()] bool _full = true);
        
        [System.Runtime.InteropServices.DispId(590)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DrawLabel();
        
        [System.Runtime.InteropServices.DispId(591)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DrawChart();
        
        /// <summary>
        /// The VARIANT result is converted to a boxed managed value. VT_BSTR becomes string, VT_I4
        /// int, VT_R8 double, VT_EMPTY null and VT_NULL DBNull.Value, so test the runtime type
        /// before casting.
        /// </summary>
        [System.Runtime.InteropServices.DispId(592)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object GetField([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _field);
        
        /// <summary>
        /// Same string-in, VARIANT-out marshaling as GetField under a distinct DispId, so the same
        /// type tests on the result apply.
        /// </summary>
        [System.Runtime.InteropServices.DispId(593)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object GetFieldEx([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _field);
        
        /// <summary>
        /// _val is sent as a VARIANT built from its managed type. An int becomes VT_I4, a string
        /// VT_BSTR, a double VT_R8, null VT_EMPTY and DBNull.Value VT_NULL, so passing null and
        /// passing DBNull.Value send different things.
        /// </summary>
        [System.Runtime.InteropServices.DispId(594)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SetField(
                [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, 
                [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object _val);
        
        /// <summary>
        /// Returns a double by value. _prec crosses as a plain double, and the point goes as an
        /// interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispId(595)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        double Distance(
                [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg, 
                [System.Runtime.InteropServices.In()] double _prec);
        
        /// <summary>
        /// _proj is an In/Out interface pointer. The caller may pass null or an existing point, and
        /// after the call the variable holds whatever pointer the server wrote back, which need not
        /// be the object passed in.
        /// </summary>
        [System.Runtime.InteropServices.DispId(596)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        double Distance2Part(
                [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg, 
                [System.Runtime.InteropServices.In()] double _prec, 
                [System.Runtime.InteropServices.In()] int _part, 
                [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref XGIS_Point _proj);
        
        /// <summary>
        /// Centroid and PointOnShape each return a new point wrapper from a parameterless call, so
        /// two reads give two wrapper references.
        /// </summary>
        [System.Runtime.InteropServices.DispId(597)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        XGIS_Point Centroid();
        
        [System.Runtime.InteropServices.DispId(598)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        XGIS_Point PointOnShape();
        
        /// <summary>
        /// Area and Length return doubles directly as the retval. A server failure raises an
        /// exception rather than yielding a sentinel value.
        /// </summary>
        [System.Runtime.InteropServices.DispId(599)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        double Area();
        
        [System.Runtime.InteropServices.DispId(600)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        double Length();
        
        /// <summary>
        /// XGIS_InsideType goes as its integer value. The VARIANT_BOOL result converts to bool with
        /// any nonzero value read as true.
        /// </summary>
        [System.Runtime.InteropServices.DispId(601)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool IsInsideCircle(
                [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _center, 
                [System.Runtime.InteropServices.In()] double _range, 
                [System.Runtime.InteropServices.In()] XGIS_InsideType _itype);
        
        /// <summary>
        /// Same inside-test pattern as IsInsideCircle, but the extent is passed as an interface
        /// pointer instead of a center and range.
        /// </summary>
        [System.Runtime.InteropServices.DispId(602)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool IsInsideExtent(
                [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, 
                [System.Runtime.InteropServices.In()] XGIS_InsideType _itype);
        
        /// <summary>
        /// Dispatch ids jump from 602 to 604 here. Late-bound callers resolve members by these ids,
        /// so each id must stay exactly as declared.
        /// </summary>
        [System.Runtime.InteropServices.DispId(604)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool IsCommonPoint([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape);
        
        /// <summary>
        /// Returns an XList interface pointer. The list's contents and its lifetime are governed by
        /// the server object behind the wrapper.
        /// </summary>
        [System.Runtime.InteropServices.DispId(605)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        XList GetCrossings([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape);
        
        [System.Runtime.InteropServices.DispId(606)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IXGIS_Shape GetIntersect([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent);
        
        /// <summary>
        /// _reverse goes as VARIANT_BOOL, and the angle comes back as a double retval.
        /// </summary>
        [System.Runtime.InteropServices.DispId(607)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        double GetAngle([System.Runtime.InteropServices.In()] bool _reverse);
        
        /// <summary>
        /// Parameterless, and returns an XList pointer like GetCrossings.
        /// </summary>
        [System.Runtime.InteropServices.DispId(608)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        XList Split();
        
        /// <summary>
        /// With the default argument, Join(s) sends _returnnewobj as VARIANT_BOOL -1. Callers
        /// passing false must keep in mind that the returned pointer and this one may refer to the
        /// same server object.
        /// </summary>
        [System.Runtime.InteropServices.DispId(609)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IXGIS_Shape Join(
                [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape, 
                [System.Runtime.InteropServices.In()] bool _returnnewobj = true);
        
        /// <summary>
        /// Same _returnnewobj pattern as Join, with true compiled in at the call site when the
        /// argument is omitted.
        /// </summary>
        [System.Runtime.InteropServices.DispId(610)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IXGIS_Shape Reverse([System.Runtime.InteropServices.In()] bool _returnnewobj = true);
        
        /// <summary>
        /// The matrix string is copied into a BSTR allocated for the call and freed afterward, and
        /// a null string goes as a null BSTR. Its content is interpreted only by the server.
        /// </summary>
        [System.Runtime.InteropServices.DispId(611)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Relate(
                [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape, 
                [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _isectionMatrix);
        
        /// <summary>
        /// Equality, Disjoint, Intersect, Touch, Cross, Within, Contains and Overlap each take one
        /// shape pointer and return a bool converted from VARIANT_BOOL. Testing several relations
        /// costs one round trip per predicate.
        /// </summary>
        [System.Runtime.InteropServices.DispId(612)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Equality([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape);
        
        [System.Runtime.InteropServices.DispId(613)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Disjoint([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape);
        
        [System.Runtime.InteropServices.DispId(614)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Intersect([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape);
        
        [System.Runtime.InteropServices.DispId(615)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Touch([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape);
        
        [System.Runtime.InteropServices.DispId(616)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Cross([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape);
        
        [System.Runtime.InteropServices.DispId(617)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Within([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape);
        
        [System.Runtime.InteropServices.DispId(618)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Contains([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape);
        
        [System.Runtime.InteropServices.DispId(619)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Overlap([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape);
        
        /// <summary>
        /// Takes a shape pointer and returns nothing, so any copied values land on the server
        /// object behind this reference.
        /// </summary>
        [System.Runtime.InteropServices.DispId(620)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void CopyFields([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape);
        
        /// <summary>
        /// The operation enum is sent as its integer value, unchecked. Omitting _returnnewobj sends
        /// true.
        /// </summary>
        [System.Runtime.InteropServices.DispId(621)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IXGIS_Shape Combine(
                [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape, 
                [System.Runtime.InteropServices.In()] XGIS_TopologyCombineType _operation, 
                [System.Runtime.InteropServices.In()] bool _returnnewobj = true);
        
        /// <summary>
        /// Union, Intersection, Difference and SymmetricalDifference share Combine's pattern
        /// without the operation enum. Each has its own DispId, and each defaults _returnnewobj to
        /// true at the call site.
        /// </summary>
        [System.Runtime.InteropServices.DispId(622)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IXGIS_Shape Union(
                [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape, 
                [System.Runtime.InteropServices.In()] bool _returnnewobj = true);
        
        [System.Runtime.InteropServices.DispId(623)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IXGIS_Shape Intersection(
                [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape, 
                [System.Runtime.InteropServices.In()] bool _returnnewobj = true);
        
        [System.Runtime.InteropServices.DispId(624)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IXGIS_Shape Difference(
                [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape, 
                [System.Runtime.InteropServices.In()] bool _returnnewobj = true);
        
        [System.Runtime.InteropServices.DispId(625)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IXGIS_Shape SymmetricalDifference(
                [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape, 
                [System.Runtime.InteropServices.In()] bool _returnnewobj = true);
        
        /// <summary>
        /// Takes the text as a BSTR and returns a new shape pointer. A server-side parse failure
        /// surfaces as an exception, not as a null return.
        /// </summary>
        [System.Runtime.InteropServices.DispId(626)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IXGIS_Shape CreateFromWKT([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _wkt);
        
        /// <summary>
        /// _wkb goes in as a VARIANT. A managed byte[] becomes a SAFEARRAY of VT_UI1, and null
        /// becomes VT_EMPTY.
        /// </summary>
        [System.Runtime.InteropServices.DispId(627)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IXGIS_Shape CreateFromWKB([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object _wkb);
        
        /// <summary>
        /// Same VARIANT-in, shape-out pattern as CreateFromWKB under its own DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispId(628)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IXGIS_Shape CreateFromGDO([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object _gdo);
        
        /// <summary>
        /// Void, so its result is visible only through later queries on this object. The text goes
        /// as a BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispId(629)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ImportFromWKT([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _wkt);
        
        /// <summary>
        /// Unlike CreateFromWKB, the VARIANT is passed by reference as In/Out, so the server may
        /// replace the caller's value. The argument must be an assignable variable, not an
        /// expression.
        /// </summary>
        [System.Runtime.InteropServices.DispId(630)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ImportFromWKB([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _wkb);
        
        /// <summary>
        /// ImportFromVAR and ImportFromGDO follow ImportFromWKB's by-reference VARIANT pattern,
        /// each under its own DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispId(631)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ImportFromVAR([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _var);
        
        [System.Runtime.InteropServices.DispId(632)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ImportFromGDO([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _gdo);
        
        /// <summary>
        /// The returned BSTR is copied into a managed string and then freed by the runtime, and a
        /// null BSTR comes back as null.
        /// </summary>
        [System.Runtime.InteropServices.DispId(633)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        string ExportToWKT();
        
        /// <summary>
        /// Results come back through the ref VARIANT rather than a return value. The variable can
        /// start as null (sent as VT_EMPTY) and afterward holds the converted value the server
        /// wrote, for example byte[] from a SAFEARRAY of VT_UI1.
        /// </summary>
        [System.Runtime.InteropServices.DispId(634)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ExportToWKB([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _wkb);
        
        /// <summary>
        /// ExportToVAR and ExportToGDO use the same by-reference VARIANT output as ExportToWKB.
        /// </summary>
        [System.Runtime.InteropServices.DispId(635)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ExportToVAR([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _var);
        
        [System.Runtime.InteropServices.DispId(636)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ExportToGDO([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _gdo);
        
        /// <summary>
        /// A read-only pointer fetched on each access. Every read yields a wrapper reference, and
        /// nothing is cached on this side.
        /// </summary>
        [System.Runtime.InteropServices.DispId(638)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_LayerVector Layer {
            [System.Runtime.InteropServices.DispId(638)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Extent, ProjectedExtent, BoundingBox and BoundingBoxFull are four separate read-only
        /// entries with their own DispIds. Each read is a fresh round trip returning an extent
        /// wrapper.
        /// </summary>
        [System.Runtime.InteropServices.DispId(639)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Extent Extent {
            [System.Runtime.InteropServices.DispId(639)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispId(640)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Extent ProjectedExtent {
            [System.Runtime.InteropServices.DispId(640)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispId(641)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Extent BoundingBox {
            [System.Runtime.InteropServices.DispId(641)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispId(642)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Extent BoundingBoxFull {
            [System.Runtime.InteropServices.DispId(642)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Parts, PartsSize, Points, PointsSize, GeometrySize and SmartSize are read-only ints
        /// fetched per access. Cache them in locals when they are used repeatedly.
        /// </summary>
        [System.Runtime.InteropServices.DispId(643)]
        int Parts {
            [System.Runtime.InteropServices.DispId(643)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispId(644)]
        int PartsSize {
            [System.Runtime.InteropServices.DispId(644)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispId(645)]
        int Points {
            [System.Runtime.InteropServices.DispId(645)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispId(646)]
        int PointsSize {
            [System.Runtime.InteropServices.DispId(646)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispId(647)]
        int GeometrySize {
            [System.Runtime.InteropServices.DispId(647)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispId(648)]
        int SmartSize {
            [System.Runtime.InteropServices.DispId(648)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// A read-only int queried from the server on each access.
        /// </summary>
        [System.Runtime.InteropServices.DispId(649)]
        int Uid {
            [System.Runtime.InteropServices.DispId(649)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The enum comes back as its underlying integer. A value outside the declared members is
        /// accepted without error, so a switch over ShapeType needs a default branch.
        /// </summary>
        [System.Runtime.InteropServices.DispId(650)]
        XGIS_ShapeType ShapeType {
            [System.Runtime.InteropServices.DispId(650)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// IsMapped, IsReverted and IsDeleted are read-only flags converted from VARIANT_BOOL,
        /// where any nonzero value reads as true.
        /// </summary>
        [System.Runtime.InteropServices.DispId(651)]
        bool IsMapped {
            [System.Runtime.InteropServices.DispId(651)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispId(652)]
        bool IsReverted {
            [System.Runtime.InteropServices.DispId(652)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispId(653)]
        bool IsDeleted {
            [System.Runtime.InteropServices.DispId(653)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The getter and setter share DispId 654. Late-bound calls tell them apart by the
        /// property-get versus property-put flags passed to IDispatch::Invoke.
        /// </summary>
        [System.Runtime.InteropServices.DispId(654)]
        bool IsHidden {
            [System.Runtime.InteropServices.DispId(654)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(654)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// Read/write under one DispId, like IsHidden. Assigning true sends VARIANT_BOOL -1, and
        /// each assignment is its own server call.
        /// </summary>
        [System.Runtime.InteropServices.DispId(655)]
        bool IsSelected {
            [System.Runtime.InteropServices.DispId(655)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(655)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [param: System.Runtime.InteropServices.In()]
            set;
        }
        
        /// <summary>
        /// A read-only flag queried per access.
        /// </summary>
        [System.Runtime.InteropServices.DispId(656)]
        bool IsEmpty {
            [System.Runtime.InteropServices.DispId(656)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Dispatch ids skip 657 before this entry. Like the other gaps, the declared ids must stay
        /// fixed for late-bound callers.
        /// </summary>
        [System.Runtime.InteropServices.DispId(658)]
        bool LocalParams {
            [System.Runtime.InteropServices.DispId(658)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispId(659)]
        bool ManageRTree {
            [System.Runtime.InteropServices.DispId(659)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispId(660)]
        bool IsFixed {
            [System.Runtime.InteropServices.DispId(660)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Unlike AddPoint, this returns a bool. With the default, AddPointBearing(b, d) sends
        /// _compass as VARIANT_BOOL 0.
        /// </summary>
        [System.Runtime.InteropServices.DispId(661)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool AddPointBearing(
                [System.Runtime.InteropServices.In()] double _bearing, 
                [System.Runtime.InteropServices.In()] double _distance, 
                [System.Runtime.InteropServices.In()] bool _compass = false);
        
        /// <summary>
        /// The part index is validated only by the server, and the length comes back as a double
        /// retval.
        /// </summary>
        [System.Runtime.InteropServices.DispId(662)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        double PartLength([System.Runtime.InteropServices.In()] int _part);
        
        /// <summary>
        /// _tolerance is a plain double. Omitting _returnnewobj sends true.
        /// </summary>
        [System.Runtime.InteropServices.DispId(665)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IXGIS_Shape Simplify(
                [System.Runtime.InteropServices.In()] double _tolerance, 
                [System.Runtime.InteropServices.In()] bool _returnnewobj = true);
        
        [System.Runtime.InteropServices.DispId(666)]
        bool IsNewShape {
            [System.Runtime.InteropServices.DispId(666)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Takes a shape pointer and returns a double retval, with no precision argument, unlike
        /// Distance.
        /// </summary>
        [System.Runtime.InteropServices.DispId(667)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        double Distance2Shape([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shp);
        
        /// <summary>
        /// _factor is a 32-bit int passed by value, and the _returnnewobj default of true is
        /// compiled in at the call site.
        /// </summary>
        [System.Runtime.InteropServices.DispId(668)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IXGIS_Shape Smooth(
                [System.Runtime.InteropServices.In()] int _factor, 
                [System.Runtime.InteropServices.In()] bool _returnnewobj = true);
        
        /// <summary>
        /// Twelve doubles follow the origin in a fixed order, _m11 through _m33 and then _dx, _dy,
        /// _dz. Named C# arguments are rearranged by the compiler into this positional order before
        /// the call, and omitting the last argument sends true.
        /// </summary>
        [System.Runtime.InteropServices.DispId(673)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        IXGIS_Shape Transform(
                [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point3D _origin, 
                [System.Runtime.InteropServices.In()] double _m11, 
                [System.Runtime.InteropServices.In()] double _m12, 
                [System.Runtime.InteropServices.In()] double _m13, 
                [System.Runtime.InteropServices.In()] double _m21, 
                [System.Runtime.InteropServices.In()] double _m22, 
                [System.Runtime.InteropServices.In()] double _m23, 
                [System.Runtime.InteropServices.In()] double _m31, 
                [System.Runtime.InteropServices.In()] double _m32, 
                [System.Runtime.InteropServices.In()] double _m33, 
                [System.Runtime.InteropServices.In()] double _dx, 
                [System.Runtime.InteropServices.In()] double _dy, 
                [System.Runtime.InteropServices.In()] double _dz, 
                [System.Runtime.InteropServices.In()] bool _returnnewobj = true);
        
        /// <summary>
        /// Six values are required. StrokeArc(c, a, b, s, e, r) sends 360 for _segments, and a
        /// caller that needs a different segment count must pass it explicitly.
        /// </summary>
        [System.Runtime.InteropServices.DispId(674)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void StrokeArc(
                [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point3D _center, 
                [System.Runtime.InteropServices.In()] double _radiusA, 
                [System.Runtime.InteropServices.In()] double _radiusB, 
                [System.Runtime.InteropServices.In()] double _start, 
                [System.Runtime.InteropServices.In()] double _stop, 
                [System.Runtime.InteropServices.In()] double _rotation, 
                [System.Runtime.InteropServices.In()] int _segments = 360);
        
        /// <summary>
        /// Dispatch ids jump from 674 to 813 here. Omitting _part sends -1 as the part index.
        /// </summary>
        [System.Runtime.InteropServices.DispId(813)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        XGIS_Point GetPointOnLine(
                [System.Runtime.InteropServices.In()] double _distance, 
                [System.Runtime.InteropServices.In()] double _offset, 
                [System.Runtime.InteropServices.In()] int _part = -1);
        
        /// <summary>
        /// The three out parameters carry no In attribute, so nothing is sent for them and C# needs
        /// no prior assignment. The double retval and the out _distance are separate values from
        /// the same call, and omitting _part sends -1.
        /// </summary>
        [System.Runtime.InteropServices.DispId(815)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        double GetDistanceOnLine(
                [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg, 
                out int _side, 
                out int _location, 
                out double _distance, 
                [System.Runtime.InteropServices.In()] int _part = -1);
    }
}
