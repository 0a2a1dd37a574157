/*
 * Declares managed bindings to a COM component: an IDispatch event interface that a host
 * implements to receive viewer window notifications, dual interfaces for list, point, triple,
 * rectangle and string-list objects, creatable coclasses, and the enumerations passed across them.
 * No member has a managed body, so the runtime routes each call to the COM object. Late-bound
 * calls go through IDispatch::Invoke using the DispId, and early-bound calls go through the vtable
 * slot implied by declaration order. Guids, DispIds and member order must therefore match the
 * component's type library, and changing any of them breaks the binding.
 */
namespace EvvaVik
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Guid is the interface ID the event source asks for when a sink connects. Because the
    /// interface is pure IDispatch, events arrive through Invoke and are matched only by DispId.
    /// Members may appear in any order, but each DispId must stay as listed.
    /// </summary>
    [ComImport]
    [Guid("4C8AD2CB-A973-48FE-915D-3B3E92A445D3")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    public interface IXGIS_ViewerWndEvents
    {
        /// <summary>
        /// Every event carries ref bool translated as its first argument, and because it is [In,
        /// Out], whatever the handler leaves in it is copied back to the firing object. PreserveSig
        /// keeps the signature as written instead of rewriting it to return an HRESULT.
        /// </summary>
        [DispId(15)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnZoomChange([In, Out] ref bool translated);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x10)]
        void OnExtentChange([In, Out] ref bool translated);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x11)]
        void OnBeforePaint([In, Out] ref bool translated);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x12)]
        void OnAfterPaint([In, Out] ref bool translated);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x13)]
        void OnPaint([In, Out] ref bool translated);
        /// <summary>
        /// The printer argument is marshalled as IDispatch, so the handler receives a late-bound
        /// object and must reach it through dispatch or a cast to a known interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(20)]
        void OnBeforePrint([In, Out] ref bool translated, [MarshalAs(UnmanagedType.IDispatch), In] object printer);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x15)]
        void OnAfterPrint([In, Out] ref bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object printer);
        /// <summary>
        /// lastPage is in/out like translated, so a handler can change it and the new value is
        /// returned to the caller; what the caller then does is decided on the COM side.
        /// </summary>
        [DispId(0x16)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnPrintPage([In, Out] ref bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object printer, [In, Out] ref bool lastPage);
        /// <summary>
        /// pos and end_ are plain input integers, while Abort is in/out; a handler that assigns
        /// Abort = true sends true back to the firing object.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x17)]
        void OnBusy([In, Out] ref bool translated, [In] int pos, [In] int end_, [In, Out] ref bool Abort);
        [DispId(0x19)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnEditorChange([In, Out] ref bool translated);
        [DispId(0x1a)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnLayerAdd([In, Out] ref bool translated, [In, MarshalAs(UnmanagedType.IDispatch)] object Layer);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(0x1b)]
        void OnLayerDelete([In, Out] ref bool translated, [MarshalAs(UnmanagedType.IDispatch), In] object Layer);
        [DispId(0x20)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnVisibleExtentChange([In, Out] ref bool translated);
        /// <summary>
        /// Input events use DispIds 1 to 14, and view, print and layer events start at 15. Hex and
        /// decimal forms here share one numbering, for example 0x10 is 16 and 20 is 0x14.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnClick([In, Out] ref bool translated);
        /// <summary>
        /// mousePos arrives as an interface pointer to an XPoint rather than as two integers, and
        /// handled is in/out so the handler's value reaches the caller.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnContextPopup([In, Out] ref bool translated, [MarshalAs(UnmanagedType.Interface), In] XPoint mousePos, [In, Out] ref bool handled);
        [DispId(3)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnDblClick([In, Out] ref bool translated);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(4)]
        void OnEnter_([In, Out] ref bool translated);
        [DispId(5)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnExit_([In, Out] ref bool translated);
        /// <summary>
        /// key is passed by reference, so a handler may replace the key code and the change is
        /// written back; shift is input only.
        /// </summary>
        [DispId(6)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnKeyDown([In, Out] ref bool translated, [In, Out] ref short key, [In] XShiftState shift);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(7)]
        void OnKeyPress([In, Out] ref bool translated, [In, Out] ref short key);
        [DispId(8)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnKeyUp([In, Out] ref bool translated, [In, Out] ref short key, [In] XShiftState shift);
        /// <summary>
        /// button and shift arrive as enum values and X and Y as integers, all by value, so nothing
        /// a handler assigns to them is returned.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(9)]
        void OnMouseDown([In, Out] ref bool translated, [In] XMouseButton button, [In] XShiftState shift, [In] int X, [In] int Y);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(10)]
        void OnMouseMove([In, Out] ref bool translated, [In] XShiftState shift, [In] int X, [In] int Y);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(11)]
        void OnMouseUp([In, Out] ref bool translated, [In] XMouseButton button, [In] XShiftState shift, [In] int X, [In] int Y);
        /// <summary>
        /// Unlike the Up and Down variants, this event also supplies wheelDelta as an integer
        /// alongside the mouse position.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(12)]
        void OnMouseWheel([In, Out] ref bool translated, [In] XShiftState shift, [In] int wheelDelta, [MarshalAs(UnmanagedType.Interface), In] XPoint mousePos, [In, Out] ref bool handled);
        [DispId(13)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnMouseWheelUp([In, Out] ref bool translated, [In] XShiftState shift, [MarshalAs(UnmanagedType.Interface), In] XPoint mousePos, [In, Out] ref bool handled);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [DispId(14)]
        void OnMouseWheelDown([In, Out] ref bool translated, [In] XShiftState shift, [MarshalAs(UnmanagedType.Interface), In] XPoint mousePos, [In, Out] ref bool handled);
        /// <summary>
        /// OnResize has DispId 0x18 (24), between OnBusy at 0x17 and OnEditorChange at 0x19; its
        /// place in the declaration has no effect on dispatch.
        /// </summary>
        [DispId(0x18)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnResize([In, Out] ref bool translated);
        [DispId(0x21)]
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnAfterVisibleExtentChanged([In, Out] ref bool translated);
    }

    /// <summary>
    /// No InterfaceType is given, so the runtime treats this interface as dual. Early-bound calls
    /// use vtable slots in declaration order and late-bound calls use the DispIds. AttachDelphiObj,
    /// the member XBaseObjectClass carries for IXBaseObject, is declared first so it keeps the
    /// first slot after the base.
    /// </summary>
    [ComImport, Guid("FDDADF09-A7A4-43F0-BFC4-DB25B2A842B0"), TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface IXList : IXBaseObject
    {
        /// <summary>
        /// Every interface and coclass here gives AttachDelphiObj the same DispId, 100000302, and
        /// FHidden marks it as hidden in the type library.
        /// </summary>
        [DispId(100000302), TypeLibFunc(TypeLibFuncFlags.FHidden), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);
        /// <summary>
        /// AttachDelphiObjEx takes the same two arguments as AttachDelphiObj plus an int _type.
        /// </summary>
        [DispId(0x12d), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AttachDelphiObjEx([In] int _obj, [In] bool _own, [In] int _type);
        /// <summary>
        /// Elements are passed as IDispatch, so any COM-visible object can be added, and a managed
        /// object is wrapped by the runtime for the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x130)]
        void Add([In, MarshalAs(UnmanagedType.IDispatch)] object _value);
        /// <summary>
        /// The index comes before the value. Range checks happen inside the COM object, and because
        /// these members lack PreserveSig, a failing HRESULT surfaces as a COMException.
        /// </summary>
        [DispId(0x131), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Insert([In] int _index, [In, MarshalAs(UnmanagedType.IDispatch)] object _value);
        [DispId(0x132), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Delete([In] int _index);
        /// <summary>
        /// DispIds here skip 0x12e and 0x12f. Late-bound callers look members up by number, so the
        /// numbers must stay exactly as listed even where they are not contiguous.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x133)]
        void Clear();
    }

    [ComImport, Guid("8C440F0D-F946-4D52-BE7B-3AC483DC9C34"), TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface IXPoint : IXBaseObject
    {
        [TypeLibFunc(TypeLibFuncFlags.FHidden), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(100000302)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);
        /// <summary>
        /// Prepare receives two int values by value, x first and y second; Prepare(10, 20) passes
        /// _x = 10 and _y = 20.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x12d)]
        void Prepare([In] int _x, [In] int _y);
        /// <summary>
        /// The source point is marshalled as an interface pointer (UnmanagedType.Interface) rather
        /// than as IDispatch.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x12e)]
        void Assign_([MarshalAs(UnmanagedType.Interface), In] XPoint _source);
    }

    /// <summary>
    /// Only AttachDelphiObj is declared, so through this binding the object exposes nothing beyond
    /// that member.
    /// </summary>
    [ComImport, Guid("9BDC1B3E-88C1-495A-A599-216E907542A5"), TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface IXRGBTriple : IXBaseObject
    {
        [DispId(100000302), TypeLibFunc(TypeLibFuncFlags.FHidden), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);
    }

    [ComImport, Guid("B058931A-B49E-4127-A35A-E6EF8116C725"), TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface IXRect : IXBaseObject
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(100000302)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);
        /// <summary>
        /// The four values are positional ints in left, top, right, bottom order, so swapping
        /// arguments changes which edge each value lands on.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x12d)]
        void Prepare([In] int _left, [In] int _top, [In] int _right, [In] int _bottom);
        [DispId(0x12e), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Assign_([In, MarshalAs(UnmanagedType.Interface)] XRect _source);
    }

    /// <summary>
    /// Mirrors the IXList layout but takes strings, each marshalled as a BSTR that the marshaller
    /// allocates for the call and frees afterwards.
    /// </summary>
    [ComImport, Guid("CE73C785-57CE-4875-B5D1-DF3885B663F6"), TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface IXStringList : IXBaseObject
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(100000302)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);
        [DispId(0x12f), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Add([MarshalAs(UnmanagedType.BStr), In] string _str);
        [DispId(0x130), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Insert([In] int _index, [MarshalAs(UnmanagedType.BStr), In] string _str);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x131)]
        void Delete([In] int _index);
        /// <summary>
        /// Clear is 0x133 and Delete is 0x131, leaving 0x132 unused here, while IXList gives 0x132
        /// to Delete; DispIds are therefore scoped to each interface and not shared.
        /// </summary>
        [DispId(0x133), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Clear();
    }

    /// <summary>
    /// Values are explicit, so listing XalCustom = 6 second does not shift the others; XalClient
    /// stays 5 and XalNone, at 0, is the default.
    /// </summary>
    [Guid("6BF4D1FA-7E30-4DBB-93A3-C3CAF3DC5459")]
    public enum XAlign
    {
        XalNone = 0,
        XalCustom = 6,
        XalTop = 1,
        XalBottom = 2,
        XalLeft = 3,
        XalRight = 4,
        XalClient = 5
    }

    /// <summary>
    /// ComImport on a class makes new XBaseObjectClass() ask COM to create the object whose class
    /// ID is this Guid, and FCanCreate marks it creatable. ClassInterfaceType.None means no extra
    /// class interface is generated, so callers work through IXBaseObject or XBaseObject.
    /// </summary>
    [ComImport, Guid("4BE7F97C-A928-4BCE-B755-DB8BFFD40C2A")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None)]
    public class XBaseObjectClass : IXBaseObject, XBaseObject
    {
        /// <summary>
        /// virtual extern with InternalCall has no managed body; the runtime forwards the call to
        /// the COM object's implementation.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(100000302), TypeLibFunc(TypeLibFuncFlags.FHidden)]
        public virtual extern void AttachDelphiObj([In] int _obj, [In] bool _own);
    }

    [Guid("8CBD6105-69F1-47C4-A550-61B9D509CC3A")]
    public enum XBevelCut
    {
        XbvNone = 0,
        XbvLowered = 1,
        XbvRaised = 2,
        XbvSpace = 3
    }

    [Guid("31C286C9-FC5B-4F4F-BAE9-2B1719C26494")]
    public enum XBorderStyle
    {
        XbsNone = 0,
        XbsSingle = 1
    }

    /// <summary>
    /// Each value is a distinct single bit from 1 to 0x80 (128), and there is no zero member, so
    /// default(XBrushStyle), which is 0, matches none of them.
    /// </summary>
    [Guid("3C669174-BAB7-45A2-84A3-4F731F6BA629")]
    public enum XBrushStyle
    {
        XbsSolid = 1,
        XbsClear = 2,
        XbsCross = 4,
        XbsDiagCross = 8,
        XbsFDiagonal = 0x10,
        XbsBDiagonal = 0x20,
        XbsHorizontal = 0x40,
        XbsVertical = 0x80
    }

    [Guid("C7923408-7B00-40AA-BA9C-2AD008BBC862")]
    public enum XDragMode
    {
        /// <summary>
        /// dmManual is 0, so it is also the value of an unassigned XDragMode field.
        /// </summary>
        dmManual = 0,
        dmAutomatic = 1
    }

    /// <summary>
    /// XFontStyle and XFontStyles give the same names the same bit values under different Guids, so
    /// a value casts between them unchanged; XfsBold | XfsItalic is 3 in either.
    /// </summary>
    [Guid("656073D0-2A5C-4B80-ACE7-0BCEBCCDF3DA")]
    public enum XFontStyle
    {
        XfsBold = 1,
        XfsItalic = 2,
        XfsUnderline = 4,
        XfsStrikeOut = 8
    }

    [Guid("84E17F12-9AE8-4130-B620-2A2D79C80EA8")]
    public enum XFontStyles
    {
        XfsBold = 1,
        XfsItalic = 2,
        XfsUnderline = 4,
        XfsStrikeOut = 8
    }

    /// <summary>
    /// Coclass created by its Guid like XBaseObjectClass; each extern method is forwarded to the
    /// COM object, and its DispIds skip 0x12f between Add and Get.
    /// </summary>
    [ComImport, Guid("B4A050C0-86BA-4C23-AFFC-3DE58A49EBF1"), TypeLibType(TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None)]
    public class XGIS_AliasListClass : IXGIS_AliasList, XGIS_AliasList
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(100000302), TypeLibFunc(TypeLibFuncFlags.FHidden)]
        public virtual extern void AttachDelphiObj([In] int _obj, [In] bool _own);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x12d)]
        public virtual extern void Clear();
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x12e)]
        public virtual extern void Add([In, MarshalAs(UnmanagedType.BStr)] string _alias, [In, MarshalAs(UnmanagedType.BStr)] string _value);
        /// <summary>
        /// Get and Resolve return BSTRs, which the marshaller converts to managed strings and
        /// frees.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x130)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string Get([In, MarshalAs(UnmanagedType.BStr)] string _alias);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x131)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string Resolve([In, MarshalAs(UnmanagedType.BStr)] string _string);
    }

    /// <summary>
    /// Values are implicit, so Pie is 0 and Bar is 1, which also makes Pie the default.
    /// </summary>
    [Guid("549CD9EA-D613-40C1-A408-AD02A313FF97")]
    public enum XGIS_ChartStyle
    {
        XgisChartStylePie,
        XgisChartStyleBar
    }

    /// <summary>
    /// Members take 0 to 8 in declaration order, for example XgisCompressionTypeLZW is 6, so
    /// inserting or reordering a member would change the numbers sent to COM.
    /// </summary>
    [Guid("7E9E66E0-05F1-42A4-81EC-DB004C64391C")]
    public enum XGIS_CompressionType
    {
        XgisCompressionTypeNone,
        XgisCompressionTypeJPEG,
        XgisCompressionTypePNG,
        XgisCompressionTypePackBits,
        XgisCompressionTypeRLE,
        XgisCompressionTypeCCITTHuffmanRLE,
        XgisCompressionTypeLZW,
        XgisCompressionTypeCCITTFaxGroup3,
        XgisCompressionTypeCCITTFaxGroup4
    }

    /// <summary>
    /// Same names and numbering as XGIS_CompressionType but without a Guid attribute, so casting
    /// between the two keeps the value; JPEG is 1 in both.
    /// </summary>
    public enum XGIS_CompressionTypes
    {
        XgisCompressionTypeNone,
        XgisCompressionTypeJPEG,
        XgisCompressionTypePNG,
        XgisCompressionTypePackBits,
        XgisCompressionTypeRLE,
        XgisCompressionTypeCCITTHuffmanRLE,
        XgisCompressionTypeLZW,
        XgisCompressionTypeCCITTFaxGroup3,
        XgisCompressionTypeCCITTFaxGroup4
    }

    /// <summary>
    /// Options are single bits 1, 2, 4 and 8, matching XGIS_ControlLegendOptionsSet; combining all
    /// four gives 15.
    /// </summary>
    [Guid("6B320B59-6F86-4942-A13A-33F8E63FD736")]
    public enum XGIS_ControlLegendOptions
    {
        XgisControlLegendAllowMove = 1,
        XgisControlLegendAllowActive = 2,
        XgisControlLegendAllowExpand = 4,
        XgisControlLegendAllowParams = 8
    }

    [Guid("B7A9CD48-C1FD-4AC5-82A3-92ECD94C542E")]
    public enum XGIS_ControlLegendOptionsSet
    {
        XgisControlLegendAllowMove = 1,
        XgisControlLegendAllowActive = 2,
        XgisControlLegendAllowExpand = 4,
        XgisControlLegendAllowParams = 8
    }

    /// <summary>
    /// Creatable coordinate coclass, laid out like the point and rectangle types with
    /// AttachDelphiObj, Prepare and Assign_.
    /// </summary>
    [ComImport, Guid("36625345-8BC2-4FA6-AB7F-11D75CAC609C"), ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class XGIS_CoordinateClass : IXGIS_Coordinate, XGIS_Coordinate
    {
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), TypeLibFunc(TypeLibFuncFlags.FHidden), DispId(100000302)]
        public virtual extern void AttachDelphiObj([In] int _obj, [In] bool _own);
        /// <summary>
        /// Prepare takes three doubles x, y and z, unlike IXPoint.Prepare, which takes two ints.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x12d)]
        public virtual extern void Prepare([In] double _x, [In] double _y, [In] double _z);
        /// <summary>
        /// The source coordinate is marshalled as an interface pointer, as in the point and
        /// rectangle Assign_ methods.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0x12e)]
        public virtual extern void Assign_([In, MarshalAs(UnmanagedType.Interface)] XGIS_Coordinate _source);
    }
}
