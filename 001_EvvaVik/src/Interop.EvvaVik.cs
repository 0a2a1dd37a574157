/*
 * Declares the managed side of COM bindings for a GIS component library, so .NET code can call
 * unmanaged objects through runtime callable wrappers. Each interface is marked ComImport with a
 * fixed GUID, and the runtime matches it to the native interface by that identifier. Each member
 * is InternalCall, so the runtime supplies the bodies rather than C#. The derived interfaces
 * extend IXBaseObject and each repeats AttachDelphiObj with `new`, because COM interop lays out
 * only the members declared in the interface itself. DispIds serve late-bound IDispatch callers,
 * while declaration order fixes the vtable slots for early-bound calls.
 */
namespace EvvaVik
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    
    /// <summary>
    /// Root of the hierarchy. No InterfaceType attribute is given, so the runtime treats it as dual
    /// by default; the TypeLibType flags only describe the interface and do not change how calls
    /// are dispatched.
    /// </summary>
    [ComImport()]
    [Guid("AC7E1CB7-272D-47CC-8D70-C3FE352C4DD5")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface IXBaseObject
    {
        /// <summary>
        /// Without PreserveSig, a failing HRESULT from the native side surfaces as a COMException
        /// rather than a return code. The bool argument marshals as VARIANT_BOOL by default in COM
        /// interfaces, so true crosses as -1, not 1.
        /// </summary>
        [DispId(100000302)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        void AttachDelphiObj([In()] int _obj, [In()] bool _own);
    }

    /// <summary>
    /// Member order here must match the native vtable, and so must every interface below: the
    /// runtime does not carry IXBaseObject's slots into this layout, so each member written here
    /// takes the next slot in sequence. Swapping DelphiObj and AttachDelphiObj would route each
    /// call to the other's native function.
    /// </summary>
    [ComImport()]
    [Guid("D9095159-9FCA-4C91-B4C3-3AAF1B55CCA9")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface IXGIS_AddressMatching : IXBaseObject
    {
        /// <summary>
        /// Getter only, so assigning it from C# does not compile. It shares DispId 100000301 with
        /// IXGIS_ControlAttributes.DelphiObj, so late-bound callers reach both by the same
        /// identifier.
        /// </summary>
        [DispId(100000301)]
        int DelphiObj
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [TypeLibFunc(((short)(64)))]
            [DispId(100000301)]
            get;
        }
        
        /// <summary>
        /// `new` hides the inherited declaration in C# and reserves a slot in this interface's own
        /// vtable; deleting it would shift every later member up one slot.
        /// </summary>
        [DispId(100000302)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        new void AttachDelphiObj([In()] int _obj, [In()] bool _own);
        
        /// <summary>
        /// The input crosses as a BSTR and the results come back through the out parameter as an
        /// interface pointer wrapped in an RCW. The int is the native retval, not the HRESULT,
        /// which the runtime has already checked.
        /// </summary>
        [DispId(301)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int Match([In()] [MarshalAs(UnmanagedType.BStr)] string _str, [MarshalAs(UnmanagedType.Interface)] out XList _results);
        
        /// <summary>
        /// Getter and setter share DispId 302; IDispatch tells them apart by invocation kind,
        /// property get versus property put.
        /// </summary>
        [DispId(302)]
        string FormulasString
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [DispId(302)]
            get;
            // For an In BSTR the marshaller allocates the native string before the call and
            // releases it afterwards, so the native side must copy it if it keeps the value.
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(302)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
    }

    /// <summary>
    /// DispIds here run 301, 302, 304, 305; late-bound callers depend on these exact numbers, so
    /// they have to agree with the native type library.
    /// </summary>
    [ComImport()]
    [Guid("3DA2ED0B-F45F-44B6-9D76-E53910C42945")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface IXGIS_AliasList : IXBaseObject
    {
        /// <summary>
        /// Redeclared for the same vtable reason as in IXGIS_AddressMatching; without it Clear
        /// would occupy AttachDelphiObj's slot.
        /// </summary>
        [DispId(100000302)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        new void AttachDelphiObj([In()] int _obj, [In()] bool _own);
        
        [DispId(301)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Clear();
        
        [DispId(302)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Add([In()] [MarshalAs(UnmanagedType.BStr)] string _alias, [In()] [MarshalAs(UnmanagedType.BStr)] string _value);
        
        /// <summary>
        /// Returned BSTRs are copied into managed strings and the native string is freed by the
        /// marshaller, so callers never release them.
        /// </summary>
        [DispId(304)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string Get([In()] [MarshalAs(UnmanagedType.BStr)] string _alias);
        
        [DispId(305)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string Resolve([In()] [MarshalAs(UnmanagedType.BStr)] string _string);
    }

    /// <summary>
    /// Bool properties in this interface marshal as VARIANT_BOOL and colors as raw 32-bit OLE_COLOR
    /// values.
    /// </summary>
    [ComImport()]
    [Guid("38AB03FB-1460-4C2F-85C0-93FD0E4BE424")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface IXGIS_ControlAttributes : IXBaseObject
    {
        [DispId(100000301)]
        int DelphiObj
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [TypeLibFunc(((short)(64)))]
            [DispId(100000301)]
            get;
        }
        
        /// <summary>
        /// Must remain directly after DelphiObj to keep the slot layout that the native control
        /// expects.
        /// </summary>
        [DispId(100000302)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        new void AttachDelphiObj([In()] int _obj, [In()] bool _own);
        
        [DispId(201)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Paint();
        
        [DispId(202)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Clear();
        
        /// <summary>
        /// The layer crosses as a COM interface pointer, so the argument has to be an RCW or a
        /// managed object exposed to COM as that interface.
        /// </summary>
        [DispId(240)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ShowSelected([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_LayerVector _layer);
        
        [DispId(241)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ShowShape([In()] [MarshalAs(UnmanagedType.Interface)] IXGIS_Shape _shape);
        
        /// <summary>
        /// [param: In()] on setters marks the value as flowing only into the native call; nothing
        /// is copied back.
        /// </summary>
        [DispId(203)]
        bool ReadOnly
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(203)]
            get;

            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(203)]
            [param: In()]
            set;
        }

        [DispId(204)]
        bool AllowRestructure
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(204)]
            get;

            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(204)]
            [param: In()]
            set;
        }

        /// <summary>
        /// OLE_COLOR holds red in the low byte, then green, then blue, so 0x000000FF is pure red
        /// and 0x00FF0000 pure blue; a high byte of 0x80 instead marks a system color index.
        /// ComAliasName only records the typedef, and the value crosses unchanged.
        /// </summary>
        [DispId(205)]
        [ComAliasName("stdole.OLE_COLOR")]
        System.UInt32 ColorHeader
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasName("stdole.OLE_COLOR")]
            [DispId(205)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(205)]
            [param: In()]
            [param: ComAliasName("stdole.OLE_COLOR")]
            set;
        }

        [DispId(206)]
        [ComAliasName("stdole.OLE_COLOR")]
        System.UInt32 ColorGrid
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasName("stdole.OLE_COLOR")]
            [DispId(206)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(206)]
            [param: In()]
            [param: ComAliasName("stdole.OLE_COLOR")]
            set;
        }

        /// <summary>
        /// The enum value crosses the boundary as its numeric value, so its members must keep the
        /// numbers the native side uses.
        /// </summary>
        [DispId(224)]
        XAlign Align
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(224)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(224)]
            [param: In()]
            set;
        }

        [DispId(207)]
        XBevelCut BevelInner
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(207)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(207)]
            [param: In()]
            set;
        }

        [DispId(208)]
        XBevelCut BevelOuter
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(208)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(208)]
            [param: In()]
            set;
        }

        [DispId(209)]
        bool Ctl3D
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(209)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(209)]
            [param: In()]
            set;
        }

        [DispId(210)]
        XBorderStyle BorderStyle
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(210)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(210)]
            [param: In()]
            set;
        }

        /// <summary>
        /// -501 is the standard OLE stock DISPID for back color, so containers that look up stock
        /// properties by DISPID find it here; -514, -512 and -552 below are the stock Enabled, Font
        /// and AboutBox identifiers.
        /// </summary>
        [DispId(-501)]
        [ComAliasName("stdole.OLE_COLOR")]
        System.UInt32 Color
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: ComAliasName("stdole.OLE_COLOR")]
            [DispId(-501)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(-501)]
            [param: In()]
            [param: ComAliasName("stdole.OLE_COLOR")]
            set;
        }

        /// <summary>
        /// Stock Enabled property; its DispId must stay -514 for containers to treat it as the
        /// standard one.
        /// </summary>
        [DispId(-514)]
        bool Enabled
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(-514)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(-514)]
            [param: In()]
            set;
        }

        /// <summary>
        /// Font is written as three raw accessors because a C# property has a single setter, while
        /// COM separates a by-value put (let_Font) from a by-reference put (set_Font). All three
        /// share DispId -512 and keep their order for their vtable slots.
        /// </summary>
        [DispId(-512)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [return: MarshalAs(UnmanagedType.Interface)]
        stdole.StdFont get_Font();
        
        [DispId(-512)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void let_Font([In()] [MarshalAs(UnmanagedType.Interface)] stdole.StdFont _value);
        
        /// <summary>
        /// ref passes a pointer to the caller's variable, matching a property put-by-reference.
        /// </summary>
        [DispId(-512)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        void set_Font([In()] [MarshalAs(UnmanagedType.Interface)] ref stdole.StdFont _value);

        /// <summary>
        /// Getter and setter carry identical TypeLibFunc flags, so both accessors are described the
        /// same way in the type library.
        /// </summary>
        [DispId(211)]
        bool ParentColor
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [TypeLibFunc(((short)(64)))]
            [DispId(211)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(211)]
            [TypeLibFunc(((short)(64)))]
            [param: In()]
            set;
        }

        [DispId(212)]
        bool ParentCtl3D
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(212)]
            [TypeLibFunc(((short)(64)))]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [TypeLibFunc(((short)(64)))]
            [DispId(212)]
            [param: In()]
            set;
        }

        [DispId(213)]
        bool Visible
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(213)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(213)]
            [param: In()]
            set;
        }

        [DispId(214)]
        bool ParentBackground
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(214)]
            [TypeLibFunc(((short)(64)))]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [TypeLibFunc(((short)(64)))]
            [DispId(214)]
            [param: In()]
            set;
        }

        [DispId(215)]
        bool DoubleBuffered
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [TypeLibFunc(((short)(64)))]
            [DispId(215)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(215)]
            [TypeLibFunc(((short)(64)))]
            [param: In()]
            set;
        }

        /// <summary>
        /// Read-only: with no setter declared, this state can only be observed through this
        /// interface, not changed.
        /// </summary>
        [DispId(216)]
        bool AlignDisabled
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(216)]
            [TypeLibFunc(((short)(64)))]
            get;
        }

        [DispId(217)]
        int VisibleDockClientCount
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(217)]
            [TypeLibFunc(((short)(64)))]
            get;
        }
        
        [DispId(218)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int DrawTextBiDiModeFlagsReadingOnly();
        
        [DispId(219)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void InitiateAction();
        
        [DispId(220)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool IsRightToLeft();
        
        [DispId(221)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool UseRightToLeftReading();
        
        [DispId(222)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool UseRightToLeftScrollBar();
        
        [DispId(223)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetSubComponent([In()] bool _isSubComponent);
        
        [DispId(-552)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AboutBox();

        /// <summary>
        /// Read-only; the native handle value is returned as a 32-bit int.
        /// </summary>
        [DispId(301)]
        int HWnd
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(301)]
            [TypeLibFunc(((short)(64)))]
            get;
        }

        /// <summary>
        /// DispIds restart at 301 for this group, separate from the 2xx control properties above;
        /// their slots still follow declaration order.
        /// </summary>
        [DispId(302)]
        bool AllowNull
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(302)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(302)]
            [param: In()]
            set;
        }

        [DispId(303)]
        int BevelWidth
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(303)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(303)]
            [param: In()]
            set;
        }

        [DispId(304)]
        int BorderWidth
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(304)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(304)]
            [param: In()]
            set;
        }

        [DispId(305)]
        int HelpContextId
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(305)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(305)]
            [param: In()]
            set;
        }

        [DispId(306)]
        bool ParentFont
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(306)]
            [TypeLibFunc(((short)(64)))]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [TypeLibFunc(((short)(64)))]
            [DispId(306)]
            [param: In()]
            set;
        }

        [DispId(307)]
        int TabOrder
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(307)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(307)]
            [param: In()]
            set;
        }

        /// <summary>
        /// Last slot of the interface; adding members after it leaves every existing slot in place,
        /// while inserting earlier shifts them all.
        /// </summary>
        [DispId(308)]
        bool TabStop
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(308)]
            get;
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(308)]
            [param: In()]
            set;
        }
    }
}
