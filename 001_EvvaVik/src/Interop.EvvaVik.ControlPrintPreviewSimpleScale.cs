/*
 * Declares managed views of three COM interfaces: two let .NET code drive a print-preview control
 * and a scale control in a COM server, and one carries the preview control's resize event back to
 * managed code. The two dual interfaces derive from IXBaseObject and are reached both through
 * their vtables and through IDispatch. The events interface is dispatch-only, and a managed class
 * implements it as a sink. Every member is InternalCall with no managed body, so the runtime
 * routes each call to the COM object, and each member's DispId is the key late-bound callers use
 * to find it.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace EvvaVik
{
    /// <summary>
    /// Because this is a ComImport dual interface, the runtime binds members to vtable slots in
    /// declaration order, after the members inherited from IXBaseObject. Inserting, removing or
    /// reordering members shifts every later slot and sends early-bound calls to the wrong server
    /// method, so new members may only be appended at the end.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    [Guid("C5548DC7-A65F-473E-9050-E7D34877FCCD")]
    public interface IXGIS_ControlPrintPreviewSimple : IXBaseObject
    {
        /// <summary>
        /// FHidden only hides this getter from object browsers; it is still callable and binds by
        /// DispId 100000301, the same id the scale interface gives its member of this name.
        /// </summary>
        [DispId(100000301)]
        int DelphiObj { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(100000301)] [TypeLibFunc(TypeLibFuncFlags.FHidden)] get; }

        /// <summary>
        /// Both arguments are [In] and passed by value, so the server receives copies of _obj and
        /// the _own flag and nothing is written back to the caller.
        /// </summary>
        [DispId(100000302)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);

        /// <summary>
        /// Read-only: there is no setter, so assigning IsPrinter from C# fails to compile.
        /// </summary>
        [DispId(203)]
        bool IsPrinter { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(203)] get; }
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(201)]
        void Preview();
        [DispId(202)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Print_();

        /// <summary>
        /// The string crosses as a BSTR: the marshaller allocates one for the setter argument and
        /// frees it after the call, and converts the returned BSTR to a managed string.
        /// </summary>
        [DispId(204)]
        string Caption { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(204)] [return: MarshalAs(UnmanagedType.BStr)] get; [param: In] [param: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall)] [DispId(204)] set; }

        [DispId(205)]
        int WindowLeft { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(205)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall)] [DispId(205)] set; }

        [DispId(206)]
        int WindowTop { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(206)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall)] [DispId(206)] set; }

        [DispId(207)]
        int WindowWidth { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(207)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall)] [DispId(207)] set; }

        /// <summary>
        /// Late-bound callers must use 226 here, because dispatch ids are matched exactly and not
        /// by position among neighbouring members.
        /// </summary>
        [DispId(226)]
        int WindowHeight { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(226)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall)] [DispId(226)] set; }

        [DispId(214)]
        bool DoubleBuffered { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FHidden)] [DispId(214)] get; [TypeLibFunc(TypeLibFuncFlags.FHidden)] [param: In] [MethodImpl(MethodImplOptions.InternalCall)] [DispId(214)] set; }

        [DispId(215)]
        bool AlignDisabled { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FHidden)] [DispId(215)] get; }

        [DispId(216)]
        int VisibleDockClientCount { [TypeLibFunc(TypeLibFuncFlags.FHidden)] [MethodImpl(MethodImplOptions.InternalCall)] [DispId(216)] get; }

        /// <summary>
        /// These right-to-left queries are declared as methods, not properties, so they are called
        /// with parentheses and take no arguments.
        /// </summary>
        [DispId(217)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int DrawTextBiDiModeFlagsReadingOnly();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(218)]
        void InitiateAction();
        [DispId(219)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool IsRightToLeft();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(220)]
        bool UseRightToLeftReading();
        [DispId(221)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool UseRightToLeftScrollBar();
        [DispId(222)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetSubComponent([In] bool _isSubComponent);
        /// <summary>
        /// -552 is the standard about-box dispatch id that COM containers look for; the scale
        /// interface uses the same id for its AboutBox.
        /// </summary>
        [DispId(-552)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AboutBox();

        [DispId(301)]
        int HWnd { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(301)] get; }

        [DispId(303)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void PrinterSetup();
    }

    /// <summary>
    /// Dispatch-only: the server raises these events through IDispatch::Invoke by DispId, so only
    /// the DispId values matter here, not member order.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [Guid("2E32529F-6C9B-4F7A-97F7-F59BAFF3135B")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IXGIS_ControlPrintPreviewSimpleEvents
    {
        /// <summary>
        /// translated is passed by reference in both directions, so a handler can read the incoming
        /// value and assign a new one, which is copied back to the server when the handler returns.
        /// </summary>
        [DispId(17)]
        [MethodImpl(MethodImplOptions.InternalCall | MethodImplOptions.PreserveSig)]
        void OnResize([In] [Out] ref bool translated);
    }

    /// <summary>
    /// The same vtable ordering rule applies as for the preview interface: declaration order fixes
    /// slot numbers, so new members go only at the end.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    [Guid("4A0A3B4F-3C15-49B7-A245-D2144FD49A06")]
    public interface IXGIS_ControlScale : IXBaseObject
    {
        [DispId(100000301)]
        int DelphiObj { [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FHidden)] [DispId(100000301)] get; }

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(100000302)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);

        /// <summary>
        /// Read-only, and returned as a COM interface reference rather than a copied value.
        /// </summary>
        [DispId(301)]
        XGIS_Units Units { [DispId(301)] [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Without PreserveSig, a failure HRESULT from Paint, Update or any other member here
        /// reaches the caller as a thrown exception, not as a return value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(302)]
        void Paint();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(303)]
        void Update();

        /// <summary>
        /// _printer and _rect cross as COM interface pointers, while _zoom is a plain double passed
        /// by value.
        /// </summary>
        [DispId(304)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void PrintRect([In] [MarshalAs(UnmanagedType.Interface)] IXGIS_Printer _printer, [In] [MarshalAs(UnmanagedType.Interface)] XRect _rect, [In] double _zoom);
        [DispId(305)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void InitiateAction();

        [DispId(308)]
        int Dividers { [DispId(308)] [MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [param: Optional] [DispId(308)] [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(309)]
        XGIS_UnitsType UnitsType { [DispId(309)] [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] [DispId(309)] set; }

        [DispId(310)]
        string UnitsTxt { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall)] [DispId(310)] get; [param: In] [param: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall)] [DispId(310)] set; }

        [DispId(311)]
        XAlign Align { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(311)] get; [param: In] [DispId(311)] [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(312)]
        XBevelCut BevelInner { [DispId(312)] [MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(312)] [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(313)]
        XBevelCut BevelOuter { [DispId(313)] [MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall)] [DispId(313)] set; }

        [DispId(314)]
        XBorderStyle BorderStyle { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(314)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] [DispId(314)] set; }

        /// <summary>
        /// OLE_COLOR is carried as a uint; in the standard layout the low three bytes hold red,
        /// green and blue from lowest to highest, so pure red is 0x000000FF and pure blue is
        /// 0x00FF0000.
        /// </summary>
        [ComAliasName("stdole.OLE_COLOR")]
        [DispId(315)]
        uint Color { [DispId(315)] [return: ComAliasName("stdole.OLE_COLOR")] [MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [DispId(315)] [param: ComAliasName("stdole.OLE_COLOR")] [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(316)]
        bool Ctl3D { [DispId(316)] [MethodImpl(MethodImplOptions.InternalCall)] get; [param: In] [MethodImpl(MethodImplOptions.InternalCall)] [DispId(316)] set; }

        [DispId(317)]
        bool Enabled { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(317)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] [DispId(317)] set; }

        [DispId(318)]
        bool FullRepaint { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(318)] get; [DispId(318)] [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// Font is exposed as three methods sharing DispId 319 instead of a C# property: get_Font
        /// reads it, let_Font assigns by value (property put) and set_Font assigns by reference
        /// (property putref). Callers must pick the method explicitly, and set_Font's ref parameter
        /// needs a variable, not an expression.
        /// </summary>
        [DispId(319)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        stdole.StdFont get_Font();
        [DispId(319)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void let_Font([In] [MarshalAs(UnmanagedType.Interface)] stdole.StdFont _value);
        [SpecialName]
        [DispId(319)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void set_Font([In] [MarshalAs(UnmanagedType.Interface)] ref stdole.StdFont _value);

        /// <summary>
        /// FontColor uses the same OLE_COLOR byte layout as Color.
        /// </summary>
        [ComAliasName("stdole.OLE_COLOR")]
        [DispId(320)]
        uint FontColor { [return: ComAliasName("stdole.OLE_COLOR")] [MethodImpl(MethodImplOptions.InternalCall)] [DispId(320)] get; [param: In] [param: ComAliasName("stdole.OLE_COLOR")] [DispId(320)] [MethodImpl(MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// The Parent* flags at DispIds 321 to 323 are hidden by FHidden but remain ordinary
        /// read-write properties.
        /// </summary>
        [DispId(321)]
        bool ParentColor { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(321)] [TypeLibFunc(TypeLibFuncFlags.FHidden)] get; [param: In] [TypeLibFunc(TypeLibFuncFlags.FHidden)] [DispId(321)] [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(322)]
        bool ParentCtl3D { [TypeLibFunc(TypeLibFuncFlags.FHidden)] [DispId(322)] [MethodImpl(MethodImplOptions.InternalCall)] get; [TypeLibFunc(TypeLibFuncFlags.FHidden)] [DispId(322)] [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(323)]
        bool ParentFont { [DispId(323)] [TypeLibFunc(TypeLibFuncFlags.FHidden)] [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FHidden)] [param: In] [DispId(323)] set; }

        [DispId(324)]
        bool Visible { [MethodImpl(MethodImplOptions.InternalCall)] [param: In] [DispId(324)] set; [MethodImpl(MethodImplOptions.InternalCall)] [DispId(324)] get; }

        [DispId(325)]
        bool ParentBackground { [DispId(325)] [MethodImpl(MethodImplOptions.InternalCall)] [TypeLibFunc(TypeLibFuncFlags.FHidden)] get; [TypeLibFunc(TypeLibFuncFlags.FHidden)] [MethodImpl(MethodImplOptions.InternalCall)] [DispId(325)] [param: In] set; }

        [DispId(326)]
        bool DoubleBuffered { [TypeLibFunc(TypeLibFuncFlags.FHidden)] [MethodImpl(MethodImplOptions.InternalCall)] [DispId(326)] get; [DispId(326)] [param: In] [TypeLibFunc(TypeLibFuncFlags.FHidden)] [MethodImpl(MethodImplOptions.InternalCall)] set; }

        [DispId(327)]
        bool AlignDisabled { [TypeLibFunc(TypeLibFuncFlags.FHidden)] [DispId(327)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(328)]
        int VisibleDockClientCount { [TypeLibFunc(TypeLibFuncFlags.FHidden)] [DispId(328)] [MethodImpl(MethodImplOptions.InternalCall)] get; }

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(329)]
        int DrawTextBiDiModeFlagsReadingOnly();
        [DispId(330)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool IsRightToLeft();
        [DispId(331)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool UseRightToLeftReading();
        [DispId(332)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool UseRightToLeftScrollBar();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(333)]
        void SetSubComponent([In] bool _isSubComponent);

        /// <summary>
        /// Read-only; the handle value is returned as a 32-bit int.
        /// </summary>
        [DispId(335)]
        int HWnd { [MethodImpl(MethodImplOptions.InternalCall)] [DispId(335)] get; }
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-552)]
        void AboutBox();
    }
}
