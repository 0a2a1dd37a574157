/*
 * Declares the COM interop interfaces through which managed code calls a COM object library for
 * legend, 2D line, 3D line and parameter objects, including area fill, outline and symbol
 * settings. Each interface is bound to a type library entry by its Guid and derives from
 * IXBaseObject. The runtime forwards every call to the COM object, so the C# side holds no state.
 * Calls resolve through vtable slots in declaration order, or through DispId numbers when made
 * late-bound, so both must stay in step with the type library.
 */
namespace EvvaVik
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    using stdole;

    /// <summary>
    /// TypeLibType 0x1040 combines the Dispatchable (0x1000) and Dual (0x40) flags, so these
    /// interfaces can be called both through the vtable and through IDispatch by DispId.
    /// </summary>
    [ComImport, Guid("0686a2e0-bcd6-461a-a208-f1657c2ac39e"), TypeLibType((short) 0x1040)]
    public interface IXGIS_Legend : IXBaseObject
    {
        /// <summary>
        /// DispIds 100000301 and 100000302 are reused by the same-named members across the
        /// interfaces here, and TypeLibFunc 0x40 marks those members hidden, so type browsers do
        /// not list them.
        /// </summary>
        [DispId(100000301)]
        int DelphiObj { [MethodImpl(MethodImplOptions.InternalCall), DispId(100000301), TypeLibFunc((short) 0x40)] get; }
        /// <summary>
        /// The int handle and bool flag types must match the type library signature; changing
        /// either would alter how arguments are marshalled.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(100000302), TypeLibFunc((short) 0x40)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);
    }

    [ComImport, Guid("1842e474-74f8-4e0e-bef1-4017471e4a8f"), TypeLibType((short) 0x1040)]
    public interface IXGIS_Line : IXBaseObject
    {
        /// <summary>
        /// This interface declares AttachDelphiObj without the DelphiObj getter, so its vtable
        /// slots differ from IXGIS_Legend's, and members must not be copied between interfaces to
        /// make them look alike.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(100000302), TypeLibFunc((short) 0x40)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);
        /// <summary>
        /// Both end points are passed as COM interface pointers, so a null argument reaches the COM
        /// side as a null pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12d)]
        void Prepare([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptA, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptB);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12e)]
        void Assign_([In, MarshalAs(UnmanagedType.Interface)] XGIS_Line _source);
    }

    /// <summary>
    /// Mirrors IXGIS_Line with XGIS_Point3D end points and reuses DispIds 0x12d and 0x12e, but it
    /// is a separate interface, so Assign_ here accepts only an XGIS_Line3D.
    /// </summary>
    [ComImport, Guid("a947ec03-d673-443c-81a7-b158a3aa1233"), TypeLibType((short) 0x1040)]
    public interface IXGIS_Line3D : IXBaseObject
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(100000302), TypeLibFunc((short) 0x40)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12d)]
        void Prepare([In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptA, [In, MarshalAs(UnmanagedType.Interface)] XGIS_Point3D _ptB);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12e)]
        void Assign_([In, MarshalAs(UnmanagedType.Interface)] XGIS_Line3D _source);
    }

    [ComImport, Guid("b61bf527-7dd2-48e1-98b7-34761168fcbb"), TypeLibType((short) 0x1040)]
    public interface IXGIS_ParamsAbstract : IXBaseObject
    {
        [DispId(100000301)]
        int DelphiObj { [MethodImpl(MethodImplOptions.InternalCall), DispId(100000301), TypeLibFunc((short) 0x40)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(100000302), TypeLibFunc((short) 0x40)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);
        /// <summary>
        /// IsAssigned and Serial use the same DispIds, 0x12f and 0x132, as in IXGIS_ParamsArea, so
        /// late-bound calls by number resolve on both interfaces.
        /// </summary>
        [DispId(0x12f)]
        bool IsAssigned { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12f)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12f)] set; }
        [DispId(0x132)]
        int Serial { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x132)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x132)] set; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x133)]
        void Touch();
    }

    /// <summary>
    /// The first five members repeat those of IXGIS_ParamsAbstract, and because the vtable is built
    /// only from members declared here, removing them would shift every later slot.
    /// </summary>
    [ComImport, TypeLibType((short) 0x1040), Guid("d0fe3bab-dfc1-4ac2-81b0-45b6391dec9b")]
    public interface IXGIS_ParamsArea : IXBaseObject
    {
        [DispId(100000301)]
        int DelphiObj { [MethodImpl(MethodImplOptions.InternalCall), DispId(100000301), TypeLibFunc((short) 0x40)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(100000302), TypeLibFunc((short) 0x40)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);
        [DispId(0x12f)]
        bool IsAssigned { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12f)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12f)] set; }
        [DispId(0x132)]
        int Serial { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x132)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x132)] set; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x133)]
        void Touch();
        /// <summary>
        /// The caller supplies the XStringList for both loading and saving, since neither method
        /// returns a value.
        /// </summary>
        [DispId(0x191), MethodImpl(MethodImplOptions.InternalCall)]
        void LoadFromStrings([In, MarshalAs(UnmanagedType.Interface)] XStringList _str);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x192)]
        void SaveToStrings([In, MarshalAs(UnmanagedType.Interface)] XStringList _str);
        /// <summary>
        /// Several properties declare set before get, and the accessor order sets the vtable slot
        /// order for this ComImport interface, so it must be kept as written.
        /// </summary>
        [DispId(0x259)]
        bool ShowLegend { [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x259)] set; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x259)] get; }
        [DispId(0x25a)]
        int SmartSize { [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x25a)] set; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x25a)] get; }
        [DispId(0x25b)]
        string SmartSizeField { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x25b)] get; [param: In, MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x25b)] set; }
        /// <summary>
        /// Color is an OLE_COLOR carried as uint; in the usual 0x00BBGGRR layout, pure red is
        /// 0x000000FF.
        /// </summary>
        [ComAliasName("stdole.OLE_COLOR"), DispId(0x25c)]
        uint Color { [return: ComAliasName("stdole.OLE_COLOR")] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x25c)] get; [param: ComAliasName("stdole.OLE_COLOR")] [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x25c)] set; }
        /// <summary>
        /// Images are exchanged as stdole StdPicture COM objects, not as managed bitmaps.
        /// </summary>
        [DispId(0x25d)]
        StdPicture Bitmap { [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x25d)] get; [param: In, MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x25d)] set; }
        [DispId(0x25e)]
        XBrushStyle Pattern { [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x25e)] set; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x25e)] get; }
        [DispId(0x25f)]
        XPenStyle OutlineStyle { [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x25f)] set; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x25f)] get; }
        [DispId(0x260)]
        int OutlineWidth { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x260)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x260)] set; }
        [ComAliasName("stdole.OLE_COLOR"), DispId(0x261)]
        uint OutlineColor { [param: In] [param: ComAliasName("stdole.OLE_COLOR")] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x261)] set; [return: ComAliasName("stdole.OLE_COLOR")] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x261)] get; }
        /// <summary>
        /// DispId 610 is written in decimal, and 610 equals 0x262, which fills the gap between
        /// OutlineColor at 0x261 and OutlinePattern at 0x263.
        /// </summary>
        [DispId(610)]
        StdPicture OutlineBitmap { [param: In, MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(610)] set; [return: MarshalAs(UnmanagedType.Interface)] [MethodImpl(MethodImplOptions.InternalCall), DispId(610)] get; }
        [DispId(0x263)]
        XBrushStyle OutlinePattern { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x263)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x263)] set; }
        [DispId(0x2be)]
        int OutlineSymbolGap { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x2be)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x2be)] set; }
        /// <summary>
        /// The rotate properties are double while the gaps and sizes are int, and changing either
        /// type would break marshalling against the type library.
        /// </summary>
        [DispId(0x2bf)]
        double OutlineSymbolRotate { [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x2bf)] set; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x2bf)] get; }
        /// <summary>
        /// DispIds need not be contiguous: this number follows 0x2bf with 0x2c0 unused here, and
        /// the numbers jump from 0x263 to 0x2be above.
        /// </summary>
        [DispId(0x2c1)]
        int SymbolGap { [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x2c1)] set; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x2c1)] get; }
        [DispId(0x2c2)]
        double SymbolRotate { [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x2c2)] set; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x2c2)] get; }
        [DispId(0x2c3)]
        int SymbolSize { [param: In] [MethodImpl(MethodImplOptions.InternalCall), DispId(0x2c3)] set; [MethodImpl(MethodImplOptions.InternalCall), DispId(0x2c3)] get; }
    }
}
