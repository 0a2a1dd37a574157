/*
 * Declares the COM interop interfaces for a GIS library's editor, editor events, ellipsoid,
 * ellipsoid list, 2D and 3D extent, and field-info objects. No member has a managed body: each is
 * marked InternalCall, so the runtime forwards the call to the COM object behind the interface.
 * Most interfaces here are dual and extend IXBaseObject. IXGIS_EditorEvents is dispatch-only and
 * holds a single OnChange callback. Each member carries a DispId that late-bound callers use to
 * reach it, so the DispIds, the Guids and, for dual interfaces, the order of members must stay as
 * they are.
 */
namespace EvvaVik
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// TypeLibType 0x1040 combines FDispatchable (0x1000) and FDual (0x40), so the object can be
    /// called through its vtable or through IDispatch. The Guid is the IID the runtime asks for
    /// when casting a COM object to this interface.
    /// </summary>
    [ComImport, TypeLibType(((short) 0x1040)), Guid("EFABF95D-7188-4672-9F30-8597230F5386")]
    public interface IXGIS_Editor : IXBaseObject
    {
        /// <summary>
        /// TypeLibFunc 0x0040 is FHidden, so type-library browsers hide this getter and
        /// AttachDelphiObj. Their DispIds sit far above the 0x12e range used by the editing
        /// members.
        /// </summary>
        [DispId(100000301)]
        int DelphiObj { [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(((short) 0x0040)), DispId(100000301)] get; }

        /// <summary>
        /// Both arguments are passed by value, in one direction only. No managed code interprets
        /// _obj or _own.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(((short) 0x0040)), DispId(100000302)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);

        /// <summary>
        /// The editing methods take consecutive DispIds starting at 0x12e (302). A new member needs
        /// an unused number, or IDispatch callers would reach the wrong method.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12e)]
        void EditShape([In, MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shp, [In] int _part);

        /// <summary>
        /// Takes the target layer, a starting map point and the shape type together. The layer and
        /// point are marshalled as COM interface pointers.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12f)]
        void CreateShape([In, MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In] XGIS_ShapeType _type);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x130)]
        void EndEdit();

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x131)]
        void DeleteShape();

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x132)]
        void RevertShape();

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x133)]
        void Undo();

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x134)]
        void Redo();

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x135)]
        void ChangeWinding();

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x136)]
        void CreatePart([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x137)]
        void DeletePart();

        /// <summary>
        /// MouseBegin, MouseMove and MouseEnd take an XPoint, unlike the point-editing methods
        /// below, which take an XGIS_Point.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x138)]
        void MouseBegin([In, MarshalAs(UnmanagedType.Interface)] XPoint _pt, [In] bool _nearest);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x139)]
        void MouseMove([In, MarshalAs(UnmanagedType.Interface)] XPoint _pt);

        /// <summary>
        /// This DispId is written in decimal: 320 is 0x140, and 330 on AddPoint is 0x14a. The
        /// numbering therefore jumps from 0x139 (313), leaving 314–319 and 321–329 unused in this
        /// interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(320)]
        void MouseEnd([In, MarshalAs(UnmanagedType.Interface)] XPoint _pt);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(330)]
        void AddPoint([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);

        /// <summary>
        /// InsertPoint, MovePoint and DeletePoint pass _pos through unchanged. No managed code
        /// checks it against PointCount.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x14b)]
        void InsertPoint([In] int _pos, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x14c)]
        void MovePoint([In] int _pos, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x14d)]
        void DeletePoint([In] int _pos);

        /// <summary>
        /// Only a getter is declared, so C# code cannot assign CurrentShape, InEdit, Uid, Part,
        /// Layer, PointCount, PointPos, CanUndo or CanRedo.
        /// </summary>
        [DispId(0x14e)]
        IXGIS_Shape CurrentShape { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x14e)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x14f)]
        bool InEdit { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x14f)] get; }

        [DispId(0x151)]
        int Uid { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x151)] get; }

        [DispId(0x152)]
        int Part { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x152)] get; }

        [DispId(0x153)]
        IXGIS_LayerVector Layer { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x153)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// IndexerName("Point") names the indexer's member Point for other languages and metadata.
        /// C# callers still write editor[i], which invokes DispId 0x154 with i as _pos.
        /// </summary>
        [IndexerName("Point"), DispId(0x154)]
        XGIS_Point this[[In] int _pos] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x154)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        [DispId(0x155)]
        int PointCount { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x155)] get; }

        [DispId(0x156)]
        int PointPos { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x156)] get; }

        /// <summary>
        /// This is a read-write property. The [param: In] on the setter marks the new layer as
        /// passed into the call only, not copied back.
        /// </summary>
        [DispId(0x157)]
        IXGIS_LayerVector SnapLayer
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x157)][return: MarshalAs(UnmanagedType.Interface)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x157)][param: In, MarshalAs(UnmanagedType.Interface)]
            set;
        }

        [DispId(0x158)]
        bool CanUndo { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x158)] get; }

        [DispId(0x159)]
        bool CanRedo { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x159)] get; }

        /// <summary>
        /// MinMove, SnapMargin and SelectTolerance are plain ints. No range is enforced on this
        /// side of the interop boundary.
        /// </summary>
        [DispId(0x15a)]
        int MinMove
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x15a)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x15a)][param: In]
            set;
        }

        [DispId(0x15b)]
        int SnapMargin
        {
            // Whether DispId or MethodImpl is listed first makes no difference. It does not change
            // the DispId or the calling behaviour.
            [DispId(0x15b), MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(0x15b), MethodImpl(MethodImplOptions.InternalCall)][param: In]
            set;
        }

        [DispId(0x15c)]
        bool ShowTracking
        {
            [DispId(0x15c), MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(0x15c), MethodImpl(MethodImplOptions.InternalCall)][param: In]
            set;
        }

        [DispId(0x15d)]
        bool ShowFast
        {
            [DispId(0x15d), MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(0x15d), MethodImpl(MethodImplOptions.InternalCall)][param: In]
            set;
        }

        [DispId(0x15e)]
        bool ShowPointsNumber
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x15e)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x15e)][param: In]
            set;
        }

        /// <summary>
        /// SnapType and Mode are typed as the enums XGIS_EditorSnapType and XGIS_EditorMode. The
        /// values marshal as those enums' underlying numbers.
        /// </summary>
        [DispId(0x15f)]
        XGIS_EditorSnapType SnapType
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x15f)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x15f)][param: In]
            set;
        }

        [DispId(0x160)]
        XGIS_EditorMode Mode
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x160)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x160)][param: In]
            set;
        }

        [DispId(0x161)]
        int SelectTolerance
        {
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x161)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall), DispId(0x161)][param: In]
            set;
        }
    }

    /// <summary>
    /// InterfaceType 2 is InterfaceIsIDispatch, so every call goes through IDispatch.Invoke by
    /// DispId. Here member order does not matter, but DispId 1 does.
    /// </summary>
    [ComImport, TypeLibType(((short) 0x1000)), InterfaceType(((short) 2)), Guid("E9C1B8D7-DDAB-4121-AA0F-42C0C925C5FB")]
    public interface IXGIS_EditorEvents
    {
        /// <summary>
        /// With PreserveSig, a failing HRESULT is not turned into an exception. Because translated
        /// is [In, Out] by ref, a value set by the handler is copied back to the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(1)]
        void OnChange([In, Out] ref bool translated);
    }

    /// <summary>
    /// Dual interface with its own IID. DispIds restart at 0x12d, which is allowed because DispIds
    /// are scoped per interface.
    /// </summary>
    [ComImport, Guid("44203602-7D84-411F-A605-14DC2BC3FE29"), TypeLibType(((short) 0x1040))]
    public interface IXGIS_Ellipsoid : IXBaseObject
    {
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(((short) 0x0040)), DispId(100000302)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);

        /// <summary>
        /// Geodetic and Geocentric each take one XGIS_Coordinate and return one XGIS_Coordinate.
        /// Both the argument and the result cross as COM interface pointers.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12d)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Coordinate Geodetic([In, MarshalAs(UnmanagedType.Interface)] XGIS_Coordinate _coords);

        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12e)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Coordinate Geocentric([In, MarshalAs(UnmanagedType.Interface)] XGIS_Coordinate _coords);
    }

    [ComImport, Guid("9EB76C63-A1CE-4F00-8529-E453E3981ACE"), TypeLibType(((short) 0x1040))]
    public interface IXGIS_EllipsoidList : IXBaseObject
    {
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(((short) 0x0040)), DispId(100000302)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);

        /// <summary>
        /// The three strings are marshalled as BSTRs, and the two doubles are passed by value in
        /// the order shown. Swapping the semi-major axis and _flattering would compile but pass the
        /// wrong numbers.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12d)]
        void AddEx([In, MarshalAs(UnmanagedType.BStr)] string _code, [In, MarshalAs(UnmanagedType.BStr)] string _description, [In, MarshalAs(UnmanagedType.BStr)] string _wkt, [In] double _semi_major, [In] double _flattering);

        /// <summary>
        /// Looks up an entry by a BSTR code, the same kind of value AddEx takes as its first
        /// argument. The match is returned as an interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12e)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XGIS_Ellipsoid FindEx([In, MarshalAs(UnmanagedType.BStr)] string _code);
    }

    [ComImport, TypeLibType(((short) 0x1040)), Guid("56CFA515-A1CA-4C1C-BF35-7C8C835B10AD")]
    public interface IXGIS_Extent : IXBaseObject
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(100000302), TypeLibFunc(((short) 0x0040))]
        void AttachDelphiObj([In] int _obj, [In] bool _own);
        /// <summary>
        /// The arguments are positional in the order xmin, ymin, xmax, ymax. For example,
        /// Prepare(0, 0, 10, 5) describes a box 10 wide and 5 high, and passing xmax before ymin
        /// would still compile.
        /// </summary>
        [DispId(0x12d), MethodImpl(MethodImplOptions.InternalCall)]
        void Prepare([In] double _xmin, [In] double _ymin, [In] double _xmax, [In] double _ymax);
        /// <summary>
        /// Assign_ takes a second XGIS_Extent as its source and returns nothing. Any result comes
        /// only through this object's own members.
        /// </summary>
        [DispId(0x12e), MethodImpl(MethodImplOptions.InternalCall)]
        void Assign_([In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent _source);
    }

    [ComImport, TypeLibType(((short) 0x1040)), Guid("9B7F6218-CAEE-4065-A5CB-2682C7C47F61")]
    public interface IXGIS_Extent3D : IXBaseObject
    {
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(((short) 0x0040)), DispId(100000302)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);
        /// <summary>
        /// Same contract as the 2D Prepare, with z inserted after y in each corner: xmin, ymin,
        /// zmin, then xmax, ymax, zmax.
        /// </summary>
        [DispId(0x12d), MethodImpl(MethodImplOptions.InternalCall)]
        void Prepare([In] double _xmin, [In] double _ymin, [In] double _zmin, [In] double _xmax, [In] double _ymax, [In] double _zmax);
        [DispId(0x12e), MethodImpl(MethodImplOptions.InternalCall)]
        void Assign_([In, MarshalAs(UnmanagedType.Interface)] XGIS_Extent3D _source);
    }

    [ComImport, TypeLibType(((short) 0x1040)), Guid("9D5C4AD3-80BC-4CFD-9457-A6FACD7685BF")]
    public interface IXGIS_FieldInfo : IXBaseObject
    {
        /// <summary>
        /// IXGIS_FieldInfo adds no members beyond the hidden AttachDelphiObj. Anything else
        /// available comes from IXBaseObject.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(((short) 0x0040)), DispId(100000302)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);
    }
}
