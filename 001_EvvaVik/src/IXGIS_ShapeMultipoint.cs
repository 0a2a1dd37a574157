/*
 * Declares the managed binding to a COM interface for a shape object: adding and reading points
 * and parts, locking, drawing, reading and writing attribute fields, measuring, testing and
 * combining against other shapes, and converting to and from several serialized forms. No member
 * has a managed body; casting a COM object to this type makes the runtime query for the Guid
 * below, and calls then go through that object's interface slots. Arguments and results are
 * converted by the marshaling attributes: strings cross as BSTR, object as VARIANT or IUnknown,
 * and points, extents, layers and shapes as interface pointers, so most results are further COM
 * objects rather than managed copies. No member uses PreserveSig, so a failure result reported by
 * the component reaches the caller as an exception instead of a return code.
 */
namespace EvvaVik {
    using System;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Guid is the interface identifier the runtime requests when a COM object is cast to this
    /// type, and the cast throws InvalidCastException if the object does not answer it. No
    /// InterfaceType attribute is given, so the runtime treats the interface as dual: early-bound
    /// calls use slots in declaration order and late-bound calls use the DispId values. Reordering,
    /// inserting or removing members shifts the slots of everything after them. Members inherited
    /// from a base COM interface do not get slots in this interface, so any slot it needs must be
    /// declared here.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((System.Int16)(4160)))]
    [System.Runtime.InteropServices.GuidAttribute("DAF7AD85-717F-462D-9723-D118C4C1E98B")]
    [System.Runtime.InteropServices.ComImportAttribute()]
    public interface IXGIS_ShapeMultipoint : IXBaseObject {
        
        /// <summary>
        /// An int is 32 bits in every process, so this value crosses at that width. The property
        /// and its getter carry the same DispId, so late-bound and early-bound lookups reach the
        /// same member.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(100000301)]
        int DelphiObj {
            // Carries the same function-flags value as AttachDelphiObj below, the only other
            // member with flags in this range of dispatch ids.
            [System.Runtime.InteropServices.TypeLibFuncAttribute(((System.Int16)(64)))]
            [System.Runtime.InteropServices.DispIdAttribute(100000301)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The bool _own crosses as a VARIANT_BOOL, the default for bool parameters on COM
        /// interface methods, so true arrives as -1 and false as 0. The method returns void, so
        /// success shows only as the absence of an exception.
        /// </summary>
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((System.Int16)(64)))]
        [System.Runtime.InteropServices.DispIdAttribute(100000302)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AttachDelphiObj([System.Runtime.InteropServices.InAttribute()] int _obj, [System.Runtime.InteropServices.InAttribute()] bool _own);
        
        /// <summary>
        /// Both accessors call into the COM object, and this interface keeps no field of its own. A
        /// value read back is whatever that object returns, and nothing declared here links it to
        /// TagReference.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(301)]
        int Tag {
            [System.Runtime.InteropServices.DispIdAttribute(301)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(301)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// The value crosses as an IUnknown pointer, so any object is accepted. The runtime wraps a
        /// managed object in a COM-callable wrapper, and when that same pointer returns through the
        /// getter the runtime hands back the original managed object rather than a new wrapper. A
        /// null argument crosses as a null pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(302)]
        object TagReference {
            [System.Runtime.InteropServices.DispIdAttribute(302)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(302)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// The five arguments are positional: two interface pointers, an int, a VARIANT_BOOL and
        /// another int. Recreate has the identical parameter list under a different DispId, so a
        /// call that names the wrong one of the pair still compiles. A null _source or _layer
        /// crosses as a null interface pointer, and the outcome of that is decided by the
        /// component.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(557)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Create_([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _source, [System.Runtime.InteropServices.InAttribute()] int _ptr, [System.Runtime.InteropServices.InAttribute()] bool _mapped, [System.Runtime.InteropServices.InAttribute()] int _uid, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_LayerVector _layer);
        
        /// <summary>
        /// The result is typed as the general IXGIS_Shape, not this interface. To use these members
        /// on it, cast it: that issues a QueryInterface for this Guid and throws
        /// InvalidCastException if the returned object lacks it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(558)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.IXGIS_Shape CreateCopy();
        
        /// <summary>
        /// Takes the same arguments in the same order as Create_ but dispatches to DispId 559, a
        /// separate member on the COM side.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(559)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Recreate([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _source, [System.Runtime.InteropServices.InAttribute()] int _ptr, [System.Runtime.InteropServices.InAttribute()] bool _mapped, [System.Runtime.InteropServices.InAttribute()] int _uid, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_LayerVector _layer);
        
        /// <summary>
        /// XGIS_Point is marshaled as an interface, so the component receives a pointer to the very
        /// point object the caller holds, not a copy of its coordinates. _prec is a plain double
        /// passed by value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(560)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SetPosition([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_LayerVector _layer, [System.Runtime.InteropServices.InAttribute()] double _prec);
        
        /// <summary>
        /// The enum crosses as its underlying integer value. Nothing here pairs this call with
        /// Unlock, so a caller that needs Unlock to run after an exception must arrange it, for
        /// example with try/finally.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(561)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Lock([System.Runtime.InteropServices.InAttribute()] EvvaVik.XGIS_Lock _level);
        
        /// <summary>
        /// Takes no level argument, so it cannot say which Lock call it answers.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(562)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Unlock();
        
        /// <summary>
        /// The 2D and 3D adders take different interface types, so a 3D point object cannot be
        /// passed here unless it also supports XGIS_Point. The argument crosses as a pointer to the
        /// caller's object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(563)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AddPoint([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg);
        
        /// <summary>
        /// The 3D counterpart of AddPoint; it dispatches to its own DispId 564 rather than sharing
        /// AddPoint's slot.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(564)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AddPoint3D([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point3D _ptg);
        
        /// <summary>
        /// Takes no arguments, so any state it changes is state the COM object already holds.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(565)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AddPart();
        
        /// <summary>
        /// Both indexes are ints in the order part, then position, so a swapped pair compiles
        /// unchanged. If the component rejects an index with a failure result, the runtime raises
        /// it as an exception rather than returning null.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(566)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XGIS_Point GetPoint([System.Runtime.InteropServices.InAttribute()] int _part, [System.Runtime.InteropServices.InAttribute()] int _pos);
        
        /// <summary>
        /// Same index order as GetPoint, but the result is an XGIS_Point3D interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(567)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XGIS_Point3D GetPoint3D([System.Runtime.InteropServices.InAttribute()] int _part, [System.Runtime.InteropServices.InAttribute()] int _pos);
        
        /// <summary>
        /// The four first/last getters take no arguments, and each returns a new reference to a COM
        /// point object. Each of them is a separate DispId from GetPoint, and nothing declared here
        /// makes them equal to GetPoint calls with particular indexes.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(568)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XGIS_Point GetFirstPoint();
        
        [System.Runtime.InteropServices.DispIdAttribute(569)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XGIS_Point3D GetFirstPoint3D();
        
        [System.Runtime.InteropServices.DispIdAttribute(570)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XGIS_Point GetLastPoint();
        
        [System.Runtime.InteropServices.DispIdAttribute(571)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XGIS_Point3D GetLastPoint3D();
        
        /// <summary>
        /// A method with its own DispId 572, distinct from the Points property at 645. This
        /// interface does not declare the two to return the same value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(572)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int GetNumPoints();
        
        /// <summary>
        /// Distinct from the Parts property at DispId 643, in the same way GetNumPoints is distinct
        /// from Points.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(573)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int GetNumParts();
        
        /// <summary>
        /// Takes a part index as an int. The result is the component's retval, marshaled back as an
        /// int.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(574)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int GetPartSize([System.Runtime.InteropServices.InAttribute()] int _part);
        
        /// <summary>
        /// _dist is ref with both In and Out, so C# requires the caller's variable to be assigned
        /// first. Its current value is sent, and whatever the component writes replaces it. For
        /// example, a variable holding 0.0 before the call holds the component's value afterwards.
        /// The snapped point itself is the return value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(575)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XGIS_Point GetSnapPoint([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg, [System.Runtime.InteropServices.InAttribute()] double _prec, [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.InAttribute()] ref double _dist);
        
        /// <summary>
        /// Takes no arguments and returns nothing, so a caller can see its effect only by reading
        /// other members afterwards.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(576)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Reset();
        
        /// <summary>
        /// The source crosses as an interface pointer typed as the general IXGIS_Shape, so any
        /// object supporting that interface is accepted at this level.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(577)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Assign_([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _source);
        
        /// <summary>
        /// Returns an IXGIS_Shape reference, which may be a different COM object from the one
        /// called. Cast it again to reach this interface's members.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(578)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape AddToLayer();
        
        /// <summary>
        /// Like AddToLayer, the result is the general shape interface, and later calls should go
        /// through the returned reference.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(579)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape MakeEditable();
        
        /// <summary>
        /// Getter only, so this state cannot be set through this interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(580)]
        bool IsEditable {
            [System.Runtime.InteropServices.DispIdAttribute(580)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Returns nothing. IsDeleted at DispId 653 is the readable flag declared on this
        /// interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(581)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Delete();
        
        /// <summary>
        /// AddToIndex and UpdateIndex are separate DispIds with no arguments. This interface does
        /// not order them, and any required order comes from the component.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(582)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AddToIndex();
        
        [System.Runtime.InteropServices.DispIdAttribute(583)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void UpdateIndex();
        
        /// <summary>
        /// Takes no arguments. IsReverted at DispId 652 is a separate read-only flag.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(584)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RevertParams();
        
        /// <summary>
        /// C# bakes optional parameter values into each calling site at compile time. Flash() sends
        /// 4 and 100, and Flash(2) sends 2 and 100. Changing these defaults affects existing
        /// callers only after they are recompiled.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(585)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Flash([System.Runtime.InteropServices.InAttribute()] int _times = 4, [System.Runtime.InteropServices.InAttribute()] int _delay = 100);
        
        /// <summary>
        /// The draw members take no arguments, so what and where they draw comes wholly from state
        /// the COM object already holds.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(586)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Draw();
        
        [System.Runtime.InteropServices.DispIdAttribute(587)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DrawTrackingPoints();
        
        [System.Runtime.InteropServices.DispIdAttribute(588)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DrawEditingPoints();
        
        /// <summary>
        /// Invalidate() sends true, which crosses as VARIANT_BOOL -1. Pass false explicitly to send
        /// 0.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(589)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Invalidate([System.Runtime.InteropServices.InAttribute()] bool _full = true);
        
        [System.Runtime.InteropServices.DispIdAttribute(590)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DrawLabel();
        
        [System.Runtime.InteropServices.DispIdAttribute(591)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DrawChart();
        
        /// <summary>
        /// The field name crosses as a BSTR, and a null string becomes a null BSTR. The VARIANT
        /// result is converted to object: VT_EMPTY arrives as null and VT_NULL as DBNull.Value, so
        /// code that needs to detect an absent value should test for both.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(592)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object GetField([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _field);
        
        /// <summary>
        /// Same marshaling as GetField, both for the name and for the VARIANT result, but a
        /// separate DispId 593. This interface does not declare how the two results differ.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(593)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        object GetFieldEx([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _field);
        
        /// <summary>
        /// The managed value is packed into a VARIANT by its runtime type: a boxed int becomes
        /// VT_I4, a string VT_BSTR, null VT_EMPTY and DBNull.Value VT_NULL. Passing a long rather
        /// than an int therefore sends a different VARIANT type.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(594)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SetField([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object _val);
        
        /// <summary>
        /// The double result is the component's retval, and a failure result raises an exception
        /// instead.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(595)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        double Distance([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg, [System.Runtime.InteropServices.InAttribute()] double _prec);
        
        /// <summary>
        /// _proj is a ref interface pointer marshaled both ways, so the caller's variable can refer
        /// to a different point object after the call. C# requires it to be assigned first, though
        /// null is an allowed value. The distance is the return value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(596)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        double Distance2Part([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg, [System.Runtime.InteropServices.InAttribute()] double _prec, [System.Runtime.InteropServices.InAttribute()] int _part, [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref EvvaVik.XGIS_Point _proj);
        
        /// <summary>
        /// Centroid and PointOnShape are separate DispIds with no arguments, each returning a point
        /// object reference.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(597)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XGIS_Point Centroid();
        
        [System.Runtime.InteropServices.DispIdAttribute(598)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XGIS_Point PointOnShape();
        
        /// <summary>
        /// Area and Length return plain doubles and take no units argument, so any units come from
        /// the component.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(599)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        double Area();
        
        [System.Runtime.InteropServices.DispIdAttribute(600)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        double Length();
        
        /// <summary>
        /// The circle is given as a center point interface, a double range and an enum passed as
        /// its integer value. The bool result crosses as a VARIANT_BOOL: 0 becomes false and any
        /// non-zero value becomes true.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(601)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool IsInsideCircle([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _center, [System.Runtime.InteropServices.InAttribute()] double _range, [System.Runtime.InteropServices.InAttribute()] EvvaVik.XGIS_InsideType _itype);
        
        /// <summary>
        /// Takes an extent interface rather than a shape. The _itype enum travels as its integer,
        /// just as in IsInsideCircle.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(602)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool IsInsideExtent([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] EvvaVik.XGIS_InsideType _itype);
        
        /// <summary>
        /// Takes another shape as an interface pointer, and the result crosses back as a
        /// VARIANT_BOOL.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(604)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool IsCommonPoint([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape);
        
        /// <summary>
        /// Returns an XList interface rather than a managed collection. Reading its contents means
        /// further COM calls on that object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(605)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XList GetCrossings([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape);
        
        /// <summary>
        /// Takes an extent, whereas Intersection at DispId 623 takes a shape. The two are separate
        /// members despite their similar names.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(606)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape GetIntersect([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent);
        
        /// <summary>
        /// _reverse crosses as VARIANT_BOOL, -1 for true and 0 for false. The angle comes back as a
        /// double.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(607)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        double GetAngle([System.Runtime.InteropServices.InAttribute()] bool _reverse);
        
        /// <summary>
        /// Like GetCrossings, the result is an XList COM object, not a managed list.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(608)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XList Split();
        
        /// <summary>
        /// _returnnewobj defaults to true, so Join(s) sends -1. Passing false sends 0, and in
        /// either case the return is typed as the general IXGIS_Shape.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(609)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape Join([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape, [System.Runtime.InteropServices.InAttribute()] bool _returnnewobj = true);
        
        /// <summary>
        /// Reverse() sends true for _returnnewobj. The return is typed as the general shape
        /// interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(610)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape Reverse([System.Runtime.InteropServices.InAttribute()] bool _returnnewobj = true);
        
        /// <summary>
        /// The matrix text crosses as a BSTR and reaches the component unchanged, so this interface
        /// does not check its length or characters.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(611)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Relate([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _isectionMatrix);
        
        /// <summary>
        /// This member and the seven below take one other shape and return a VARIANT_BOOL converted
        /// to bool. Each has its own DispId, and this interface declares no relation between them,
        /// so a.Within(b) is not declared to equal b.Contains(a).
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(612)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Equality([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape);
        
        [System.Runtime.InteropServices.DispIdAttribute(613)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Disjoint([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape);
        
        [System.Runtime.InteropServices.DispIdAttribute(614)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Intersect([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape);
        
        [System.Runtime.InteropServices.DispIdAttribute(615)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Touch([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape);
        
        [System.Runtime.InteropServices.DispIdAttribute(616)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Cross([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape);
        
        [System.Runtime.InteropServices.DispIdAttribute(617)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Within([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape);
        
        [System.Runtime.InteropServices.DispIdAttribute(618)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Contains([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape);
        
        [System.Runtime.InteropServices.DispIdAttribute(619)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Overlap([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape);
        
        /// <summary>
        /// The argument is the shape to copy from or to as an interface pointer. Nothing is
        /// returned, so the effect shows only through GetField afterwards.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(620)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void CopyFields([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape);
        
        /// <summary>
        /// The operation enum crosses as its integer value. Union, Intersection, Difference and
        /// SymmetricalDifference below are separate DispIds, and this interface does not declare
        /// them equal to Combine with any particular operation.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(621)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape Combine([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape, [System.Runtime.InteropServices.InAttribute()] EvvaVik.XGIS_TopologyCombineType _operation, [System.Runtime.InteropServices.InAttribute()] bool _returnnewobj = true);
        
        /// <summary>
        /// This and the next three set operations each default _returnnewobj to true and return the
        /// general shape interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(622)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape Union([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape, [System.Runtime.InteropServices.InAttribute()] bool _returnnewobj = true);
        
        [System.Runtime.InteropServices.DispIdAttribute(623)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape Intersection([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape, [System.Runtime.InteropServices.InAttribute()] bool _returnnewobj = true);
        
        [System.Runtime.InteropServices.DispIdAttribute(624)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape Difference([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape, [System.Runtime.InteropServices.InAttribute()] bool _returnnewobj = true);
        
        [System.Runtime.InteropServices.DispIdAttribute(625)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape SymmetricalDifference([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shape, [System.Runtime.InteropServices.InAttribute()] bool _returnnewobj = true);
        
        /// <summary>
        /// The text crosses as a BSTR. A parse failure reported by the component surfaces as an
        /// exception, since the result is a retval rather than a status.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(626)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape CreateFromWKT([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _wkt);
        
        /// <summary>
        /// The argument is packed into a VARIANT. A byte[] becomes a SAFEARRAY of VT_UI1 inside it,
        /// while a List of bytes would not convert the same way.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(627)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape CreateFromWKB([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object _wkb);
        
        /// <summary>
        /// Marshaled like CreateFromWKB: the managed object is converted to a VARIANT by its
        /// runtime type before the call.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(628)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape CreateFromGDO([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object _gdo);
        
        /// <summary>
        /// Same BSTR marshaling as CreateFromWKT, but this member returns nothing, so any result
        /// stays on the called object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(629)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ImportFromWKT([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _wkt);
        
        /// <summary>
        /// Although the name says import, _wkb is ref with In and Out, so the VARIANT crosses both
        /// ways and the caller's variable can hold a different object afterwards. C# requires it to
        /// be assigned before the call.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(630)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ImportFromWKB([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _wkb);
        
        /// <summary>
        /// ImportFromVAR and ImportFromGDO marshal their ref object exactly like ImportFromWKB: in
        /// and out as a VARIANT.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(631)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ImportFromVAR([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _var);
        
        [System.Runtime.InteropServices.DispIdAttribute(632)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ImportFromGDO([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _gdo);
        
        /// <summary>
        /// The BSTR result becomes a managed string, and a null BSTR arrives as null rather than an
        /// empty string.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(633)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        string ExportToWKT();
        
        /// <summary>
        /// The VARIANT the component fills in comes back through the ref argument rather than the
        /// return value. The caller must assign the variable first, for example to null, and read
        /// it after the call.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(634)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ExportToWKB([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _wkb);
        
        /// <summary>
        /// Same ref VARIANT pattern as ExportToWKB, for the VAR and GDO forms.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(635)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ExportToVAR([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _var);
        
        [System.Runtime.InteropServices.DispIdAttribute(636)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ExportToGDO([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _gdo);
        
        /// <summary>
        /// Getter only. The layer is passed into Create_, Recreate and SetPosition as an argument
        /// rather than set here.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(638)]
        EvvaVik.IXGIS_LayerVector Layer {
            [System.Runtime.InteropServices.DispIdAttribute(638)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Extent, ProjectedExtent, BoundingBox and BoundingBoxFull are four read-only extent
        /// interfaces with distinct DispIds. Nothing declared here ties their values together.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(639)]
        EvvaVik.XGIS_Extent Extent {
            [System.Runtime.InteropServices.DispIdAttribute(639)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(640)]
        EvvaVik.XGIS_Extent ProjectedExtent {
            [System.Runtime.InteropServices.DispIdAttribute(640)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(641)]
        EvvaVik.XGIS_Extent BoundingBox {
            [System.Runtime.InteropServices.DispIdAttribute(641)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(642)]
        EvvaVik.XGIS_Extent BoundingBoxFull {
            [System.Runtime.InteropServices.DispIdAttribute(642)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Parts, PartsSize, Points, PointsSize, GeometrySize and SmartSize are read-only ints.
        /// They are separate from the GetNumParts and GetNumPoints methods.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(643)]
        int Parts {
            [System.Runtime.InteropServices.DispIdAttribute(643)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(644)]
        int PartsSize {
            [System.Runtime.InteropServices.DispIdAttribute(644)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(645)]
        int Points {
            [System.Runtime.InteropServices.DispIdAttribute(645)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(646)]
        int PointsSize {
            [System.Runtime.InteropServices.DispIdAttribute(646)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(647)]
        int GeometrySize {
            [System.Runtime.InteropServices.DispIdAttribute(647)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(648)]
        int SmartSize {
            [System.Runtime.InteropServices.DispIdAttribute(648)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Read-only here; the only way this interface passes a uid in is through Create_ and
        /// Recreate.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(649)]
        int Uid {
            [System.Runtime.InteropServices.DispIdAttribute(649)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The enum is returned as its underlying integer and cast by the runtime, so a value the
        /// enum does not name still arrives as that number.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(650)]
        EvvaVik.XGIS_ShapeType ShapeType {
            [System.Runtime.InteropServices.DispIdAttribute(650)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Read-only, while the _mapped argument of Create_ and Recreate is the way a value is
        /// supplied.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(651)]
        bool IsMapped {
            [System.Runtime.InteropServices.DispIdAttribute(651)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(652)]
        bool IsReverted {
            [System.Runtime.InteropServices.DispIdAttribute(652)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(653)]
        bool IsDeleted {
            [System.Runtime.InteropServices.DispIdAttribute(653)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// IsHidden and IsSelected are the only boolean properties here with setters. Both cross as
        /// VARIANT_BOOL, so setting true sends -1.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(654)]
        bool IsHidden {
            [System.Runtime.InteropServices.DispIdAttribute(654)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(654)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(655)]
        bool IsSelected {
            [System.Runtime.InteropServices.DispIdAttribute(655)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(655)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Read-only, and the result crosses as a VARIANT_BOOL converted to bool.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(656)]
        bool IsEmpty {
            [System.Runtime.InteropServices.DispIdAttribute(656)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// LocalParams, ManageRTree and IsFixed are read-only flags. No setter or method declared
        /// here takes them as arguments.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(658)]
        bool LocalParams {
            [System.Runtime.InteropServices.DispIdAttribute(658)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(659)]
        bool ManageRTree {
            [System.Runtime.InteropServices.DispIdAttribute(659)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(660)]
        bool IsFixed {
            [System.Runtime.InteropServices.DispIdAttribute(660)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// _bearing comes before _distance, and both are doubles, so a swapped pair compiles
        /// unchanged. AddPointBearing(b, d) sends 0 for _compass. The bool result tells the caller
        /// the component's answer without an exception.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(661)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool AddPointBearing([System.Runtime.InteropServices.InAttribute()] double _bearing, [System.Runtime.InteropServices.InAttribute()] double _distance, [System.Runtime.InteropServices.InAttribute()] bool _compass = false);
        
        /// <summary>
        /// Takes a part index like GetPartSize, but returns a double rather than an int.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(662)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        double PartLength([System.Runtime.InteropServices.InAttribute()] int _part);
        
        /// <summary>
        /// _tolerance is passed by value as a double, and Simplify(t) sends true for _returnnewobj.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(665)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape Simplify([System.Runtime.InteropServices.InAttribute()] double _tolerance, [System.Runtime.InteropServices.InAttribute()] bool _returnnewobj = true);
        
        /// <summary>
        /// Read-only, with a DispId separate from the other state flags.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(666)]
        bool IsNewShape {
            [System.Runtime.InteropServices.DispIdAttribute(666)]
            [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Takes the other shape as an interface pointer and returns a double, with no precision
        /// argument unlike Distance.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(667)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        double Distance2Shape([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_Shape _shp);
        
        /// <summary>
        /// _factor is an int, and Smooth(f) sends true for _returnnewobj.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(668)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape Smooth([System.Runtime.InteropServices.InAttribute()] int _factor, [System.Runtime.InteropServices.InAttribute()] bool _returnnewobj = true);
        
        /// <summary>
        /// After the origin come twelve positional doubles of the same type: nine named _m11 to
        /// _m33, then _dx, _dy and _dz. A transposed pair such as _m12 and _m21 compiles unchanged,
        /// and named arguments guard against that. Omitting the last argument sends true for
        /// _returnnewobj.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(673)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.IXGIS_Shape Transform([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point3D _origin, [System.Runtime.InteropServices.InAttribute()] double _m11, [System.Runtime.InteropServices.InAttribute()] double _m12, [System.Runtime.InteropServices.InAttribute()] double _m13, [System.Runtime.InteropServices.InAttribute()] double _m21, [System.Runtime.InteropServices.InAttribute()] double _m22, [System.Runtime.InteropServices.InAttribute()] double _m23, [System.Runtime.InteropServices.InAttribute()] double _m31, [System.Runtime.InteropServices.InAttribute()] double _m32, [System.Runtime.InteropServices.InAttribute()] double _m33, [System.Runtime.InteropServices.InAttribute()] double _dx, [System.Runtime.InteropServices.InAttribute()] double _dy, [System.Runtime.InteropServices.InAttribute()] double _dz, [System.Runtime.InteropServices.InAttribute()] bool _returnnewobj = true);
        
        /// <summary>
        /// Six doubles follow the center point in the order radiusA, radiusB, start, stop,
        /// rotation, so a misplaced value still compiles. StrokeArc called with only those seven
        /// arguments sends 360 for _segments.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(674)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void StrokeArc([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point3D _center, [System.Runtime.InteropServices.InAttribute()] double _radiusA, [System.Runtime.InteropServices.InAttribute()] double _radiusB, [System.Runtime.InteropServices.InAttribute()] double _start, [System.Runtime.InteropServices.InAttribute()] double _stop, [System.Runtime.InteropServices.InAttribute()] double _rotation, [System.Runtime.InteropServices.InAttribute()] int _segments = 360);
    }
}
