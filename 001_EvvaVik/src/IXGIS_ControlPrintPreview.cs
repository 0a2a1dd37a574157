/*
 * Declares a dual COM interface extending IXBaseObject for a control that owns a window handle.
 * Besides the hidden DelphiObj and AttachDelphiObj pair, it exposes argument-free Resize, Paint
 * and Print_ calls, a Preview call keyed by page number, IsLastPage and IsPrinter flags, and
 * window appearance, layout and right-to-left members. .NET calls it early-bound through the
 * vtable, while script clients reach the same members through IDispatch by DispId. No member uses
 * PreserveSig, so each HRESULT is hidden behind the declared return type and a failing one
 * surfaces as a .NET exception.
 */
namespace EvvaVik
{
    using System;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// TypeLibType 4160 combines the dual flag 0x40 with the dispatchable flag 0x1000. With no
    /// InterfaceType attribute the interface is treated as dual, so vtable slots follow the order
    /// members are declared here; reordering them would send early-bound calls to the wrong slot.
    /// </summary>
    [ComImport]
    [Guid("721F1ABC-3A47-4B61-B454-3B3FE47887B3")]
    [TypeLibType(((short)(4160)))]
    public interface IXGIS_ControlPrintPreview : IXBaseObject
    {
        
        /// <summary>
        /// TypeLibFunc 64 marks a member hidden in the type library, which keeps it out of object
        /// browsers but does not stop calls to it.
        /// </summary>
        [DispId(100000301)]
        int DelphiObj { [DispId(100000301)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [TypeLibFunc(((short)(64)))] get; }
        
        [DispId(100000302)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        void AttachDelphiObj([In()] int _obj, [In()] bool _own);
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(201)]
        void Resize();
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(202)]
        void Paint();
        /// <summary>
        /// _pagenumber goes out as a 32-bit int and the result comes back as a BSTR marshaled into
        /// a .NET string; a null BSTR arrives as null.
        /// </summary>
        [DispId(203)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string Preview([In()] int _pagenumber);
        [DispId(204)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Print_();
        /// <summary>
        /// IsLastPage has only a getter and is hidden, so it can be read but not assigned from
        /// .NET.
        /// </summary>
        [DispId(205)]
        bool IsLastPage { [DispId(205)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [TypeLibFunc(((short)(64)))] get; }
        /// <summary>
        /// Align has DispId 225 yet sits between 205 and 206. Late-bound callers use the number and
        /// early-bound callers use this position, so both the number and the position must be kept.
        /// </summary>
        [DispId(225)]
        XAlign Align { [DispId(225)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [DispId(225)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: In()] set; }
        /// <summary>
        /// Each get/set property takes two vtable slots, one per accessor. The setter value is
        /// marked In, so it is only sent to the object and not copied back.
        /// </summary>
        [DispId(206)]
        XBevelCut BevelInner { [DispId(206)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [DispId(206)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: In()] set; }
        [DispId(207)]
        XBevelCut BevelOuter { [DispId(207)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [DispId(207)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: In()] set; }
        [DispId(208)]
        XBorderStyle BorderStyle { [DispId(208)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [DispId(208)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: In()] set; }
        [DispId(209)]
        bool Ctl3D { [DispId(209)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [DispId(209)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: In()] set; }
        /// <summary>
        /// DispId -501 is the standard background color ID. The value is an OLE_COLOR held in a
        /// uint: with a zero high byte the low three bytes are red, green and blue from the lowest
        /// up, so 0x000000FF is pure red and 0x00FF0000 pure blue, while a high byte of 0x80
        /// selects a system color index instead.
        /// </summary>
        [DispId(-501)]
        [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")]
        uint Color { [DispId(-501)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [return: System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")] get; [DispId(-501)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: In()] [param: System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")] set; }
        /// <summary>
        /// DispId -514 is the standard Enabled ID, so containers that look up that number find this
        /// property.
        /// </summary>
        [DispId(-514)]
        bool Enabled { [DispId(-514)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [DispId(-514)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: In()] set; }
        /// <summary>
        /// ParentColor, ParentCtl3D, ParentBackground and DoubleBuffered can all be read and
        /// written but are hidden by flag 64.
        /// </summary>
        [DispId(210)]
        bool ParentColor { [DispId(210)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [TypeLibFunc(((short)(64)))] get; [DispId(210)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [TypeLibFunc(((short)(64)))] [param: In()] set; }
        [DispId(211)]
        bool ParentCtl3D { [DispId(211)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [TypeLibFunc(((short)(64)))] get; [DispId(211)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [TypeLibFunc(((short)(64)))] [param: In()] set; }
        [DispId(212)]
        bool Visible { [DispId(212)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [DispId(212)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: In()] set; }
        [DispId(213)]
        bool ParentBackground { [DispId(213)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [TypeLibFunc(((short)(64)))] get; [DispId(213)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [TypeLibFunc(((short)(64)))] [param: In()] set; }
        [DispId(214)]
        bool DoubleBuffered { [DispId(214)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [TypeLibFunc(((short)(64)))] get; [DispId(214)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [TypeLibFunc(((short)(64)))] [param: In()] set; }
        /// <summary>
        /// AlignDisabled and VisibleDockClientCount are hidden and declare no setter.
        /// </summary>
        [DispId(215)]
        bool AlignDisabled { [DispId(215)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [TypeLibFunc(((short)(64)))] get; }
        [DispId(216)]
        int VisibleDockClientCount { [DispId(216)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [TypeLibFunc(((short)(64)))] get; }
        /// <summary>
        /// This returns an int, while the three right-to-left queries that follow take no arguments
        /// and return bools.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(217)]
        int DrawTextBiDiModeFlagsReadingOnly();
        [DispId(218)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void InitiateAction();
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(219)]
        bool IsRightToLeft();
        [DispId(220)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool UseRightToLeftReading();
        [DispId(221)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool UseRightToLeftScrollBar();
        /// <summary>
        /// The flag is only passed in; no matching getter is declared on this interface.
        /// </summary>
        [DispId(222)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SetSubComponent([In()] bool IsSubComponent);
        /// <summary>
        /// DispId -552 is the standard AboutBox ID.
        /// </summary>
        [DispId(-552)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AboutBox();
        /// <summary>
        /// HWnd is a hidden read-only int, so a caller wanting an IntPtr must convert it.
        /// </summary>
        [DispId(301)]
        int HWnd { [DispId(301)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [TypeLibFunc(((short)(64)))] get; }
        [DispId(303)]
        bool IsPrinter { [DispId(303)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// BevelWidth and BorderWidth are plain int get/set pairs with no range check on this side.
        /// Any value reaches the object, and if the object rejects it the failing HRESULT becomes
        /// an exception.
        /// </summary>
        [DispId(304)]
        int BevelWidth { [DispId(304)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [DispId(304)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: In()] set; }
        [DispId(305)]
        int BorderWidth { [DispId(305)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [DispId(305)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: In()] set; }
        [DispId(306)]
        int HelpContextId { [DispId(306)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [DispId(306)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: In()] set; }
        /// <summary>
        /// TabOrder and TabStop are declared last, so appending new members after them leaves every
        /// existing vtable slot where it is.
        /// </summary>
        [DispId(307)]
        int TabOrder { [DispId(307)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [DispId(307)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: In()] set; }
        [DispId(308)]
        bool TabStop { [DispId(308)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [DispId(308)] [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] [param: In()] set; }
    }
}
