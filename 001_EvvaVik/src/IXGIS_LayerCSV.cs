/*
 * Declares a COM-imported interface through which managed code drives a native layer object:
 * painting and drawing passes, configuration and save calls, point conversion, shape creation and
 * traversal, lookup by uid, selection, and field schema edits. No member has a managed body. The
 * runtime forwards each call through COM interop to the object that was cast to this interface,
 * marshaling strings as BSTRs, object parameters as interface pointers, bools as VARIANT_BOOL and
 * field values as VARIANTs. The traversal and save members take no handle or cursor argument, so
 * any position or pending state they rely on is held by that native object between calls. A
 * failing HRESULT from the native side surfaces as a managed exception, and each declared return
 * type is the value the native method hands back on success.
 */
using System.Runtime.InteropServices;
using EvvaVik;

namespace EvvaVik {
    /// <summary>
    /// The Guid is the interface identifier the runtime passes to QueryInterface when a COM object
    /// is cast to this type; if the object does not answer for it, the cast throws
    /// InvalidCastException. TypeLibType carries a flags bitmask that is kept exactly as declared.
    /// With no InterfaceTypeAttribute, the interface is treated as dual. Early-bound calls map
    /// members to vtable slots in declaration order, and late-bound callers find members by their
    /// DispId. Inserting, removing or reordering members therefore sends calls to the wrong native
    /// entry. The DispIds are not contiguous, so a member's number cannot be inferred from its
    /// position.
    /// </summary>
    [global::System.Runtime.InteropServices.ComImportAttribute()]
    [global::System.Runtime.InteropServices.GuidAttribute("91E899F0-14A2-4A8F-89C7-61173F972B33")]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4160)))]
    public interface IXGIS_LayerCSV : IXBaseObject
    {
        /// <summary>
        /// Passes an int and a bool by value and returns nothing. Its DispId sits far outside the
        /// range of every other member, and it alone carries a TypeLibFunc flag. Both values must
        /// stay as declared, because late-bound callers reach it only through that number. The int
        /// is marshaled as a plain 32-bit value, so whatever the native side reads from it is
        /// limited to that width.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(((int)(100000302)))]
        [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(64)))]
        void AttachDelphiObj([global::System.Runtime.InteropServices.InAttribute()]
                             int _obj, [global::System.Runtime.InteropServices.InAttribute()]
                             bool _own);

        /// <summary>
        /// A no-argument call with no result. Because the return is void and PreserveSig is not
        /// set, the only feedback a caller gets is an exception when the native side reports
        /// failure.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(305)]
        void Paint();

        /// <summary>
        /// Same shape as Paint except that it returns a bool. The native VARIANT_BOOL result is
        /// converted by the runtime, so a caller receives true or false and never the raw value.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(306)]
        bool Draw();

        /// <summary>
        /// No arguments and no result, like Paint. Any failure reaches the caller only as an
        /// exception.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(307)]
        void DrawEditingPoints();

        /// <summary>
        /// Void and argument-free like Paint. It sits beside DrawLabel, which has the same name
        /// stem but returns a bool.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(308)]
        void PaintLabel();

        /// <summary>
        /// Void and argument-free, paired with DrawChart the same way PaintLabel is paired with
        /// DrawLabel.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(309)]
        void PaintChart();

        /// <summary>
        /// Returns a VARIANT_BOOL converted to bool. It takes no arguments, so whatever it works on
        /// is chosen by the native object's own state.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(310)]
        bool DrawLabel();

        /// <summary>
        /// The bool-returning counterpart to PaintChart, with the same marshaling as Draw and
        /// DrawLabel.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(311)]
        bool DrawChart();

        /// <summary>
        /// Takes nothing and returns nothing. Revert, further down, does the per-uid variant and
        /// takes a single int instead.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(312)]
        void RevertAll();

        /// <summary>
        /// Takes one int by value. MoveEx has the identical signature under a different DispId, so
        /// the two reach separate native members, and swapping one call for the other changes which
        /// native code runs.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(334)]
        void Move([global::System.Runtime.InteropServices.InAttribute()]
                  int _step);

        /// <summary>
        /// No arguments. Any settings it reads land in the native object and do not come back
        /// through this call.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(335)]
        void ReadConfig();

        /// <summary>
        /// Same empty signature as ReadConfig but under its own DispId, so the two are distinct
        /// native entries even though neither passes data across the boundary.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(336)]
        void RereadConfig();

        /// <summary>
        /// No arguments and no result. Whatever it writes is taken from the native object's current
        /// state, so any changes meant to be included must be made on the same instance first.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(337)]
        void WriteConfig();

        /// <summary>
        /// A no-argument, no-result call. Its outcome is visible to the caller only through later
        /// calls or an exception.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(338)]
        void SaveAll();

        /// <summary>
        /// Same empty signature as SaveAll under its own DispId; the two are separate native
        /// entries.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(339)]
        void SaveData();

        /// <summary>
        /// Returns a bool computed entirely on the native side from the object's state, since
        /// nothing is passed in.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(340)]
        bool MustSave();

        /// <summary>
        /// No arguments and no result. Any recomputed value stays in the native object and is read
        /// back through other members.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(341)]
        void RecalcExtent();

        /// <summary>
        /// Same empty signature as RecalcExtent. It is a separate native member, not an overload.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(342)]
        void RecalcProjectedExtent();

        /// <summary>
        /// A no-argument call paired by name with Unlock. Nothing in this interface counts or
        /// checks the pairing, so keeping calls balanced is up to the caller and the native object.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(343)]
        void Lock();

        /// <summary>
        /// The counterpart to Lock, with the same empty signature and a separate DispId.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(344)]
        void Unlock();

        /// <summary>
        /// Both the argument and the result cross as COM interface pointers. The result is whatever
        /// object the native side returns, wrapped by the runtime, so callers should not assume it
        /// is the same instance as the argument. Passing null sends a null interface pointer.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(345)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Point Project([global::System.Runtime.InteropServices.InAttribute()]
                           [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
                           XGIS_Point _ptg);

        /// <summary>
        /// The 3D form of Project. XGIS_Point3D goes in and comes out as interface pointers, with
        /// the same marshaling as the 2D version.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(346)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Point3D Project3D([global::System.Runtime.InteropServices.InAttribute()]
                               [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
                               XGIS_Point3D _ptg);

        /// <summary>
        /// Has the same signature and marshaling as Project, but under a separate DispId. Calling
        /// one in place of the other reaches a different native member.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(347)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Point Unproject([global::System.Runtime.InteropServices.InAttribute()]
                             [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
                             XGIS_Point _ptg);

        /// <summary>
        /// The 3D counterpart to Unproject. The argument and the result are XGIS_Point3D interface
        /// pointers.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(348)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Point3D Unproject3D([global::System.Runtime.InteropServices.InAttribute()]
                                 [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
                                 XGIS_Point3D _ptg);

        /// <summary>
        /// No arguments and no result. It is paired by name with Dormant; any state change it makes
        /// lives only in the native object.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(349)]
        void Alive();

        /// <summary>
        /// The empty-signature counterpart to Alive. Its effect can be observed only through other
        /// members.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(350)]
        void Dormant();

        /// <summary>
        /// A no-argument, no-result call. Any failure to open surfaces as an exception, because no
        /// status value is returned.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(357)]
        void Open();

        /// <summary>
        /// Has the same single-int signature as Move, but its DispId is much later in the
        /// numbering. The two are separate native entries.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(366)]
        void MoveEx([global::System.Runtime.InteropServices.InAttribute()]
                    int _step);

        /// <summary>
        /// The path is sent as a BSTR, the extent as an interface pointer, and the shape type as
        /// its underlying enum integer. A null string becomes a null BSTR.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(412)]
        void Build([global::System.Runtime.InteropServices.InAttribute()]
                   [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                   string _path, [global::System.Runtime.InteropServices.InAttribute()]
                   [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
                   XGIS_Extent _extent, [global::System.Runtime.InteropServices.InAttribute()]
                   XGIS_ShapeType _type);

        /// <summary>
        /// Takes a single IXGIS_LayerVector interface pointer, which the native side receives
        /// directly rather than a copy of its data.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(413)]
        void ImportStructure([global::System.Runtime.InteropServices.InAttribute()]
                             [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
                             IXGIS_LayerVector _layer);

        /// <summary>
        /// The five parameters match ExportLayer in type and order: a layer, an extent, a shape
        /// type, a BSTR scope and a bool. If either signature changes, the other should be checked
        /// against it.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(414)]
        void ImportLayer([global::System.Runtime.InteropServices.InAttribute()]
                         [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
                         IXGIS_LayerVector _layer, [global::System.Runtime.InteropServices.InAttribute()]
                         [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
                         XGIS_Extent _extent, [global::System.Runtime.InteropServices.InAttribute()]
                         XGIS_ShapeType _type, [global::System.Runtime.InteropServices.InAttribute()]
                         [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                         string _scope, [global::System.Runtime.InteropServices.InAttribute()]
                         bool _truncated);

        /// <summary>
        /// Returns a new IXGIS_Shape wrapper for whatever the native side hands back. The bool is
        /// marked Optional without a default value, so C# callers may omit it and false is passed.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(415)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape AddShape([global::System.Runtime.InteropServices.InAttribute()]
                             [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
                             IXGIS_Shape _shape, [global::System.Runtime.InteropServices.InAttribute()]
                             [global::System.Runtime.InteropServices.OptionalAttribute()]
                             bool _copyfield);

        /// <summary>
        /// Takes only a shape type, sent as its integer value, and returns an IXGIS_Shape interface
        /// wrapped by the runtime.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(416)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape CreateShape([global::System.Runtime.InteropServices.InAttribute()]
                                XGIS_ShapeType _type);

        /// <summary>
        /// Takes the same five filter parameters as FindFirst in the same order: extent, query
        /// string, shape, de9im string and a skip-deleted bool. Unlike FindFirst, it returns
        /// nothing, so a caller learns the outcome only from Eof and Shape afterwards.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(417)]
        void MoveFirst([global::System.Runtime.InteropServices.InAttribute()]
                       [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
                       XGIS_Extent _extent, [global::System.Runtime.InteropServices.InAttribute()]
                       [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                       string _query, [global::System.Runtime.InteropServices.InAttribute()]
                       [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
                       IXGIS_Shape _shape, [global::System.Runtime.InteropServices.InAttribute()]
                       [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                       string _de9im, [global::System.Runtime.InteropServices.InAttribute()]
                       bool _skipDeleted);

        /// <summary>
        /// No arguments. It advances whatever position MoveFirst set up inside the native object,
        /// so it depends on a prior MoveFirst on the same instance.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(418)]
        void MoveNext();

        /// <summary>
        /// Returns a bool reflecting the native object's current traversal state. It is the only
        /// member here that reports whether that state has run out.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(419)]
        bool Eof();

        /// <summary>
        /// Has the same filter parameters as MoveFirst but returns the matched IXGIS_Shape
        /// directly. Because MoveFirst and FindFirst share one native object, interleaving the two
        /// traversals on one instance means they act on the same held state.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(420)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape FindFirst([global::System.Runtime.InteropServices.InAttribute()]
                              [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
                              XGIS_Extent _extent, [global::System.Runtime.InteropServices.InAttribute()]
                              [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                              string _query, [global::System.Runtime.InteropServices.InAttribute()]
                              [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
                              IXGIS_Shape _shape, [global::System.Runtime.InteropServices.InAttribute()]
                              [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                              string _de9im, [global::System.Runtime.InteropServices.InAttribute()]
                              bool _skipDeleted);

        /// <summary>
        /// Takes no arguments and returns an IXGIS_Shape. The position it continues from is the one
        /// left by FindFirst on the same instance.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(421)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape FindNext();

        /// <summary>
        /// Returns the shape at the native object's current position with no arguments. The result
        /// depends entirely on the last traversal call made on this instance.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(422)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape Shape();

        /// <summary>
        /// Looks up a shape by an int uid and returns it as an IXGIS_Shape wrapper. No position
        /// state is passed or changed on the managed side.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(423)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape GetShape([global::System.Runtime.InteropServices.InAttribute()]
                             int _uid);

        /// <summary>
        /// Returns an int computed on the native side.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(424)]
        int GetLastUid();

        /// <summary>
        /// Returns an int from the native side with no arguments. Two calls are separate round
        /// trips, so any value it hands out is fixed only when the call returns.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(425)]
        int GetNewUid();

        /// <summary>
        /// The result is a VARIANT converted to object by the runtime. VT_EMPTY becomes null,
        /// VT_NULL becomes DBNull.Value, and other types become boxed values or strings, so callers
        /// must check the runtime type before casting.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(426)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        object GetField([global::System.Runtime.InteropServices.InAttribute()]
                        int _uid, [global::System.Runtime.InteropServices.InAttribute()]
                        [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                        string _field);

        /// <summary>
        /// Has the same uid-and-field-name signature and the same VARIANT-to-object conversion as
        /// GetField, but is a separate native member under its own DispId.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(427)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)]
        object GetFieldEx([global::System.Runtime.InteropServices.InAttribute()]
                          int _uid, [global::System.Runtime.InteropServices.InAttribute()]
                          [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                          string _field);

        /// <summary>
        /// Two BSTR strings, a query and a style, with no result. This two-string shape is shared
        /// by every Paint and Draw scope member below.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(428)]
        void PaintScope([global::System.Runtime.InteropServices.InAttribute()]
                        [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                        string _query, [global::System.Runtime.InteropServices.InAttribute()]
                        [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                        string _style);

        /// <summary>
        /// Takes the same query and style strings as PaintScope but returns a VARIANT_BOOL
        /// converted to bool.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(429)]
        bool DrawScope([global::System.Runtime.InteropServices.InAttribute()]
                       [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                       string _query, [global::System.Runtime.InteropServices.InAttribute()]
                       [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                       string _style);

        /// <summary>
        /// The label form of PaintScope, with the same two BSTR parameters and no result.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(430)]
        void PaintLabelScope([global::System.Runtime.InteropServices.InAttribute()]
                             [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                             string _query, [global::System.Runtime.InteropServices.InAttribute()]
                             [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                             string _style);

        /// <summary>
        /// The label counterpart of DrawScope. It takes two BSTR parameters and returns a converted
        /// bool.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(431)]
        bool DrawLabelScope([global::System.Runtime.InteropServices.InAttribute()]
                            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                            string _query, [global::System.Runtime.InteropServices.InAttribute()]
                            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                            string _style);

        /// <summary>
        /// The chart form of PaintScope. Its query and style strings are marshaled as BSTRs.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(432)]
        void PaintChartScope([global::System.Runtime.InteropServices.InAttribute()]
                             [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                             string _query, [global::System.Runtime.InteropServices.InAttribute()]
                             [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                             string _style);

        /// <summary>
        /// The chart counterpart of DrawScope, with the same two strings and a bool result.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(433)]
        bool DrawChartScope([global::System.Runtime.InteropServices.InAttribute()]
                            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                            string _query, [global::System.Runtime.InteropServices.InAttribute()]
                            [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                            string _style);

        /// <summary>
        /// Adds a third bool to the query and style strings, with a C# default of true. Callers
        /// that omit it send true, and passing false must be written out explicitly.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(434)]
        void InvalidateScope([global::System.Runtime.InteropServices.InAttribute()]
                             [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                             string _query, [global::System.Runtime.InteropServices.InAttribute()]
                             [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                             string _style, [global::System.Runtime.InteropServices.InAttribute()]
                             bool _full = true);

        /// <summary>
        /// Takes a BSTR query and an XGIS_Point interface, and returns an XGIS_Point. As with
        /// Project, the returned object is whatever the native side supplies and may not be the
        /// instance passed in.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(435)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_Point CentroidScope([global::System.Runtime.InteropServices.InAttribute()]
                                 [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                                 string _query, [global::System.Runtime.InteropServices.InAttribute()]
                                 [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
                                 XGIS_Point _centroid);

        /// <summary>
        /// Takes only an int uid and returns nothing. Any effect on other members shows up through
        /// later calls on the same instance.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(436)]
        void Delete([global::System.Runtime.InteropServices.InAttribute()]
                    int _uid);

        /// <summary>
        /// Takes a single int uid. It is the per-uid counterpart of RevertAll.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(437)]
        void Revert([global::System.Runtime.InteropServices.InAttribute()]
                    int _uid);

        /// <summary>
        /// Takes a single int uid. It is the per-uid counterpart of DeselectAll.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(438)]
        void Deselect([global::System.Runtime.InteropServices.InAttribute()]
                      int _uid);

        /// <summary>
        /// No arguments and no result. It covers whatever selection the native object holds.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(439)]
        void DeselectAll();

        /// <summary>
        /// Takes a point, a double precision value and a bool that defaults to true, and returns an
        /// IXGIS_Shape. C# callers that omit the bool send true.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(440)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape Locate([global::System.Runtime.InteropServices.InAttribute()]
                           [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
                           XGIS_Point _ptg, [global::System.Runtime.InteropServices.InAttribute()]
                           double _prec, [global::System.Runtime.InteropServices.InAttribute()]
                           bool _visible = true);

        /// <summary>
        /// The three ref parameters are marked In and Out, so their current values are sent and the
        /// native results are copied back after the call. C# requires each to be assigned before
        /// the call. The ref XGIS_Point may be replaced with a different interface wrapper. The
        /// last bool defaults to true.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(441)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        IXGIS_Shape LocateEx([global::System.Runtime.InteropServices.InAttribute()]
                             [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
                             XGIS_Point _ptg, [global::System.Runtime.InteropServices.InAttribute()]
                             double _prec, [global::System.Runtime.InteropServices.InAttribute()]
                             int _uid, [global::System.Runtime.InteropServices.InAttribute()]
                             [global::System.Runtime.InteropServices.OutAttribute()]
                             ref double _dist, [global::System.Runtime.InteropServices.InAttribute()]
                             [global::System.Runtime.InteropServices.OutAttribute()]
                             ref int _part, [global::System.Runtime.InteropServices.InAttribute()]
                             [global::System.Runtime.InteropServices.OutAttribute()]
                             [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
                             ref XGIS_Point _proj, [global::System.Runtime.InteropServices.InAttribute()]
                             bool _visible = true);

        /// <summary>
        /// Takes a BSTR name and returns an int.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(442)]
        int FindField([global::System.Runtime.InteropServices.InAttribute()]
                      [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                      string _name);

        /// <summary>
        /// Has the same name-to-int signature as FindField but is a distinct native member under
        /// its own DispId.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(443)]
        int FindFieldInternal([global::System.Runtime.InteropServices.InAttribute()]
                              [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                              string _name);

        /// <summary>
        /// Sends a BSTR name, a field type as its enum integer, and two ints by value. No result is
        /// returned, so a rejected field surfaces only as an exception.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(444)]
        void AddField([global::System.Runtime.InteropServices.InAttribute()]
                      [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                      string _name, [global::System.Runtime.InteropServices.InAttribute()]
                      XGIS_FieldType _type, [global::System.Runtime.InteropServices.InAttribute()]
                      int _width, [global::System.Runtime.InteropServices.InAttribute()]
                      int _decimal);

        /// <summary>
        /// Extends AddField with a bool and an int that are both marked Optional without defaults.
        /// C# callers that omit them send false and 0.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(445)]
        void AddFieldInternal([global::System.Runtime.InteropServices.InAttribute()]
                              [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                              string _name, [global::System.Runtime.InteropServices.InAttribute()]
                              XGIS_FieldType _type, [global::System.Runtime.InteropServices.InAttribute()]
                              int _width, [global::System.Runtime.InteropServices.InAttribute()]
                              int _decimal, [global::System.Runtime.InteropServices.InAttribute()]
                              [global::System.Runtime.InteropServices.OptionalAttribute()]
                              bool _saved, [global::System.Runtime.InteropServices.InAttribute()]
                              [global::System.Runtime.InteropServices.OptionalAttribute()]
                              int _binary);

        /// <summary>
        /// Takes the current name and a new name as BSTRs plus two ints. Unlike DeleteField, it
        /// carries width and decimal values along with the rename.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(446)]
        void RenameField([global::System.Runtime.InteropServices.InAttribute()]
                         [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                         string _name, [global::System.Runtime.InteropServices.InAttribute()]
                         [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                         string _newname, [global::System.Runtime.InteropServices.InAttribute()]
                         int _width, [global::System.Runtime.InteropServices.InAttribute()]
                         int _decimal);

        /// <summary>
        /// Takes a single BSTR name and returns nothing. Any field addressed by that name
        /// afterwards depends on the native object's updated schema.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(447)]
        void DeleteField([global::System.Runtime.InteropServices.InAttribute()]
                         [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                         string _name);

        /// <summary>
        /// Takes an int id rather than a name, unlike the field members around it, and returns an
        /// XGIS_FieldInfo interface wrapper.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(448)]
        [return: global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        XGIS_FieldInfo FieldInfo([global::System.Runtime.InteropServices.InAttribute()]
                                 int _id);

        /// <summary>
        /// Takes an int and a bool marked Optional with no default. C# callers that omit the bool
        /// send false.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(449)]
        void PrepareExportFieldNames([global::System.Runtime.InteropServices.InAttribute()]
                                     int _maxwidth, [global::System.Runtime.InteropServices.InAttribute()]
                                     [global::System.Runtime.InteropServices.OptionalAttribute()]
                                     bool _forced);

        /// <summary>
        /// Its parameters mirror ImportLayer in type and order: a vector layer, an extent, a shape
        /// type, a BSTR scope and a bool. Its DispId is not adjacent to that of
        /// PrepareExportFieldNames, so its number cannot be derived from neighbouring members.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(452)]
        void ExportLayer([global::System.Runtime.InteropServices.InAttribute()]
                         [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
                         IXGIS_LayerVector _layer, [global::System.Runtime.InteropServices.InAttribute()]
                         [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
                         XGIS_Extent _extent, [global::System.Runtime.InteropServices.InAttribute()]
                         XGIS_ShapeType _type, [global::System.Runtime.InteropServices.InAttribute()]
                         [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
                         string _scope, [global::System.Runtime.InteropServices.InAttribute()]
                         bool _truncated);
    }
}
