/*
 * Exposes a native layer object to managed code as a COM interface. No member has a managed body,
 * so every call crosses into the native object through the runtime's COM wrapper. Strings cross as
 * BSTRs; points, extents, shapes and layers cross as interface pointers; field values cross as
 * VARIANTs. MoveNext, Eof, Shape and FindNext take no arguments, so whatever they act on is state
 * the native object keeps between calls, for example from an earlier MoveFirst or FindFirst.
 */
namespace EvvaVik {
    using System.Runtime.InteropServices;
    using System;
    using Microsoft.Win32;

    /// <summary>
    /// The GUID is the interface identity the runtime asks the native object for when a wrapper is
    /// cast to this type, so it must match what the native side implements; if it does not, the
    /// cast throws InvalidCastException. With no InterfaceType attribute the interface is treated
    /// as dual, so member declaration order fixes the early-bound slots: inserting, removing or
    /// reordering a member shifts every later call onto a different native function. The
    /// TypeLibType value is metadata only and does not change how calls are made.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.TypeLibType(((System.Int16)(4160)))]
    [System.Runtime.InteropServices.Guid("9EDAD130-3D41-4087-94A1-9E9356DE5282")]
    public interface IXGIS_LayerSqlPgdbDbx : IXBaseObject {
        
        /// <summary>
        /// The native object is passed by value as a plain 32-bit int, not as an interface, so the
        /// runtime does no reference counting or conversion for it. The bool is marshaled as a
        /// VARIANT_BOOL, the default for bool on a COM interface. The TypeLibFunc attribute only
        /// marks the member in type-library metadata; the call itself travels like every other
        /// member here.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(100000302)]
        [System.Runtime.InteropServices.TypeLibFunc(((System.Int16)(64)))]
        void AttachDelphiObj([System.Runtime.InteropServices.InAttribute()] int _obj, [System.Runtime.InteropServices.InAttribute()] bool _own);
        
        /// <summary>
        /// Paint returns nothing, while Draw on the next dispatch id returns a bool. The same
        /// void/bool pairing repeats for PaintLabel/DrawLabel, PaintChart/DrawChart and the scope
        /// members further down, so a caller that needs a result must use the bool-returning member
        /// of each pair.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(305)]
        void Paint();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(306)]
        bool Draw();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(307)]
        void DrawEditingPoints();
        
        /// <summary>
        /// Like Paint, this takes no arguments and returns nothing, so it can only act on state the
        /// native object already holds.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(308)]
        void PaintLabel();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(309)]
        void PaintChart();
        
        /// <summary>
        /// The bool result comes back from a VARIANT_BOOL, so native true and false map directly
        /// onto C# true and false.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(310)]
        bool DrawLabel();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(311)]
        bool DrawChart();
        
        /// <summary>
        /// Takes no uid, unlike Revert further down, which names a single shape by its int uid.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(312)]
        void RevertAll();
        
        /// <summary>
        /// Dispatch ids jump here from 312 to 334. Late-bound callers find members by these ids, so
        /// each id must stay equal to the native one regardless of the gaps.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(334)]
        void Move([System.Runtime.InteropServices.InAttribute()] int _step);
        
        /// <summary>
        /// ReadConfig, RereadConfig and WriteConfig take no arguments, so whatever they read or
        /// write is chosen entirely by the native object's current state.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(335)]
        void ReadConfig();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(336)]
        void RereadConfig();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(337)]
        void WriteConfig();
        
        /// <summary>
        /// SaveAll and SaveData report nothing back, and MustSave is the only bool-returning member
        /// of this group. Without PreserveSig, a failing HRESULT from any of these calls surfaces
        /// in managed code as an exception rather than as a return value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(338)]
        void SaveAll();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(339)]
        void SaveData();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(340)]
        bool MustSave();
        
        /// <summary>
        /// RecalcExtent and RecalcProjectedExtent take no inputs and return nothing, so any
        /// recomputed extent stays inside the native object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(341)]
        void RecalcExtent();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(342)]
        void RecalcProjectedExtent();
        
        /// <summary>
        /// Lock and Unlock carry no token or handle, so nothing in this declaration ties an Unlock
        /// to a particular Lock; any pairing lives in the native object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(343)]
        void Lock();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(344)]
        void Unlock();
        
        /// <summary>
        /// The point goes in and comes back as interface references. The signature does not say
        /// whether the returned point is the same object as the argument or a new one, so callers
        /// that keep both must not assume either.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(345)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Point Project([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg);
        
        /// <summary>
        /// Project3D, Unproject and Unproject3D repeat Project's shape: one point in, one point
        /// out, using the 2D or 3D point type as their names indicate.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(346)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Point3D Project3D([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point3D _ptg);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(347)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Point Unproject([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(348)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Point3D Unproject3D([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point3D _ptg);
        
        /// <summary>
        /// Alive, Dormant and Open below take no arguments and return nothing, so any effect they
        /// have is visible only through later calls on this object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(349)]
        void Alive();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(350)]
        void Dormant();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(357)]
        void Open();
        
        /// <summary>
        /// Has the same int _step signature as Move but its own dispatch id, 366, so late-bound
        /// callers reach a separate native member from Move.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(366)]
        void MoveEx([System.Runtime.InteropServices.InAttribute()] int _step);
        
        /// <summary>
        /// The path crosses as a BSTR, and a null string becomes a null BSTR. The shape type is an
        /// enum, passed by value as its underlying integer, so enum values must match the native
        /// numbering.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(412)]
        void Build([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _path, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] XGIS_ShapeType _type);
        
        /// <summary>
        /// Takes only the source layer, while ImportLayer below also takes an extent, a shape type,
        /// a scope string and a truncation flag.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(413)]
        void ImportStructure([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerVector _layer);
        
        /// <summary>
        /// ExportLayer at the end takes the same five argument types in the same order. A call
        /// meant for one therefore compiles unchanged against the other, and only the member name
        /// decides the direction.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(414)]
        void ImportLayer([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerVector _layer, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] XGIS_ShapeType _type, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _scope, [System.Runtime.InteropServices.InAttribute()] bool _truncated);
        
        /// <summary>
        /// _copyfield defaults to false. A C# default value is copied into each calling site at
        /// compile time, so changing it here affects only callers that are recompiled.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(415)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape AddShape([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape, [System.Runtime.InteropServices.InAttribute()] bool _copyfield=false);
        
        /// <summary>
        /// Takes only the shape type and returns the new shape as an interface reference. A null
        /// native pointer arrives as a null managed reference.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(416)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape CreateShape([System.Runtime.InteropServices.InAttribute()] XGIS_ShapeType _type);
        
        /// <summary>
        /// Takes the same five arguments as FindFirst but returns nothing. The extent, query,
        /// shape, de9im string and skip-deleted flag passed here are the only filter inputs that
        /// MoveNext, Eof and Shape can rely on, since those three take no arguments.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(417)]
        void MoveFirst([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _de9im, [System.Runtime.InteropServices.InAttribute()] bool _skipDeleted);
        
        /// <summary>
        /// Takes nothing and returns nothing, so the position it advances is held by the native
        /// object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(418)]
        void MoveNext();
        
        /// <summary>
        /// Returns a VARIANT_BOOL converted to a C# bool, read from the same native position that
        /// MoveFirst sets and MoveNext advances.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(419)]
        bool Eof();
        
        /// <summary>
        /// Returns the shape directly instead of leaving it for Shape. FindNext below then
        /// continues without arguments, so the five filter values given here stay in the native
        /// object between the two calls.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(420)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape FindFirst([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Shape _shape, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _de9im, [System.Runtime.InteropServices.InAttribute()] bool _skipDeleted);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(421)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape FindNext();
        
        /// <summary>
        /// Takes no arguments and returns an interface reference to whatever shape the native
        /// position currently points at.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(422)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape Shape();
        
        /// <summary>
        /// Looks a shape up by the same 32-bit uid type that GetLastUid and GetNewUid return.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(423)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape GetShape([System.Runtime.InteropServices.InAttribute()] int _uid);
        
        /// <summary>
        /// GetLastUid and GetNewUid both return a 32-bit int, the same type every uid parameter
        /// here uses. Their results can therefore be passed straight to GetShape, GetField, Delete,
        /// Revert and Deselect.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(424)]
        int GetLastUid();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(425)]
        int GetNewUid();
        
        /// <summary>
        /// The result is a VARIANT converted to a boxed CLR value, so its runtime type depends on
        /// the variant type the native side returns. An empty variant arrives as null and a VT_NULL
        /// variant as DBNull.Value, so callers must check both before casting.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(426)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object GetField([System.Runtime.InteropServices.InAttribute()] int _uid, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _field);
        
        /// <summary>
        /// Has the same signature as GetField but its own dispatch id, 427. The two calls reach
        /// different native members even though C# cannot tell them apart by arguments.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(427)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)]
        object GetFieldEx([System.Runtime.InteropServices.InAttribute()] int _uid, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _field);
        
        /// <summary>
        /// Both arguments are BSTR strings in query-then-style order, and the label and chart scope
        /// members below keep that order. Swapping query and style still compiles but hands the
        /// native side the wrong text.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(428)]
        void PaintScope([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(429)]
        bool DrawScope([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(430)]
        void PaintLabelScope([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(431)]
        bool DrawLabelScope([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(432)]
        void PaintChartScope([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(433)]
        bool DrawChartScope([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style);
        
        /// <summary>
        /// Adds _full, which defaults to true. As with every default here, the value is baked into
        /// each caller at compile time.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(434)]
        void InvalidateScope([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _style, [System.Runtime.InteropServices.InAttribute()] bool _full=true);
        
        /// <summary>
        /// Takes a query string and a point and returns a point, both as interface references. The
        /// signature alone does not show whether the returned point is the one passed in.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(435)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Point CentroidScope([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _centroid);
        
        /// <summary>
        /// Delete, Revert and Deselect each take a single int uid; DeselectAll takes none.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(436)]
        void Delete([System.Runtime.InteropServices.InAttribute()] int _uid);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(437)]
        void Revert([System.Runtime.InteropServices.InAttribute()] int _uid);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(438)]
        void Deselect([System.Runtime.InteropServices.InAttribute()] int _uid);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(439)]
        void DeselectAll();
        
        /// <summary>
        /// _prec is a double passed by value. _visible defaults to true, so a two-argument call is
        /// the same as passing true explicitly.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(440)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape Locate([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg, [System.Runtime.InteropServices.InAttribute()] double _prec, [System.Runtime.InteropServices.InAttribute()] bool _visible=true);
        
        /// <summary>
        /// The three ref parameters are marked both In and Out, so each value travels to the native
        /// call and back, and C# requires the caller to initialize them first. The native side can
        /// replace the _proj reference with another point object. _visible comes last and defaults
        /// to true, so it can be omitted only after all three ref arguments are supplied.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(441)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape LocateEx([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg, [System.Runtime.InteropServices.InAttribute()] double _prec, [System.Runtime.InteropServices.InAttribute()] int _uid, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Out()] ref double _dist, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Out()] ref int _part, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref XGIS_Point _proj, [System.Runtime.InteropServices.InAttribute()] bool _visible=true);
        
        /// <summary>
        /// FindField and FindFieldInternal share one signature, a BSTR name in and an int out, but
        /// have separate dispatch ids. The int has the same type as FieldInfo's _id parameter.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(442)]
        int FindField([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(443)]
        int FindFieldInternal([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);
        
        /// <summary>
        /// AddFieldInternal below adds _saved, defaulting to false, and _binary, defaulting to 0. A
        /// four-argument call to it therefore passes false and 0 for those two.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(444)]
        void AddField([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, [System.Runtime.InteropServices.InAttribute()] XGIS_FieldType _type, [System.Runtime.InteropServices.InAttribute()] int _width, [System.Runtime.InteropServices.InAttribute()] int _decimal);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(445)]
        void AddFieldInternal([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, [System.Runtime.InteropServices.InAttribute()] XGIS_FieldType _type, [System.Runtime.InteropServices.InAttribute()] int _width, [System.Runtime.InteropServices.InAttribute()] int _decimal, [System.Runtime.InteropServices.InAttribute()] bool _saved=false, [System.Runtime.InteropServices.InAttribute()] int _binary=0);
        
        /// <summary>
        /// Takes width and decimal along with the old and new names, so a rename also passes a
        /// width and a decimal count in the same call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(446)]
        void RenameField([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _newname, [System.Runtime.InteropServices.InAttribute()] int _width, [System.Runtime.InteropServices.InAttribute()] int _decimal);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(447)]
        void DeleteField([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name);
        
        /// <summary>
        /// Takes an int id, not a field name, and returns the information as an interface
        /// reference.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(448)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_FieldInfo FieldInfo([System.Runtime.InteropServices.InAttribute()] int _id);
        
        /// <summary>
        /// _forced defaults to false. The dispatch ids then skip from 449 to 452, and ExportLayer's
        /// id must still match the native one exactly.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(449)]
        void PrepareExportFieldNames([System.Runtime.InteropServices.InAttribute()] int _maxwidth, [System.Runtime.InteropServices.InAttribute()] bool _forced=false);

        /// <summary>
        /// Takes layer, extent, shape type, scope and truncation flag in the same order and with
        /// the same types as ImportLayer. The scope travels as a BSTR and the flag as a
        /// VARIANT_BOOL.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(452)]
        void ExportLayer([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerVector _layer, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] XGIS_ShapeType _type, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _scope, [System.Runtime.InteropServices.InAttribute()] bool _truncated);
    }
}
