/*
 * Declares four COM interfaces through which .NET code reaches native parameter objects, with no
 * managed bodies: ComImport plus InternalCall make the runtime send every call through the native
 * object's vtable and turn a failure HRESULT into an exception. IXGIS_ParamsSectionVector exposes
 * shape, style, visibility, zoom and scale range, legend and query values as properties.
 * IXGIS_ParamsSpecific and IXGIS_ParamsVector each add LoadFromStrings and SaveToStrings on an
 * XStringList. IXGIS_ParamsUtils holds Param methods that take a string and a typed default, most
 * followed by a Construct method that takes the typed value and returns a string. DelphiObj and
 * AttachDelphiObj open all four layouts, and three of the interfaces go on with IsAssigned, Serial
 * and Touch, so member order, signatures and marshaling attributes must match the native type
 * library slot for slot.
 */
namespace EvvaVik
{
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// TypeLibType 4160 is 4096 (FDispatchable) plus 64 (FDual). With no InterfaceType attribute
    /// the default dual layout applies: .NET calls bind to vtable slots taken in declaration order,
    /// while late-bound callers use the DispIds. Inserting, removing or reordering a member shifts
    /// every later slot and sends calls to the wrong native method, even though the code still
    /// compiles.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("56C41B30-3700-4064-99F9-CDEB6227AC9D")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4160)))]
    public interface IXGIS_ParamsSectionVector : EvvaVik.IXBaseObject {
        
        /// <summary>
        /// TypeLibFunc 64 is FHidden, so type-library browsers hide this member. IUnknown's three
        /// methods and IDispatch's four take slots 0 to 6, so this getter is slot 7. Its DispId
        /// lies far above the 3xx to 5xx range used by the ordinary members, so the two cannot
        /// collide. The value crosses as a plain 32-bit int.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(100000301)]
        int DelphiObj { [System.Runtime.InteropServices.DispIdAttribute(100000301)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(64)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        get; }

        /// <summary>
        /// Hidden like DelphiObj and placed in slot 8. Both arguments are marked In. In a COM
        /// interface method a bool is marshaled as a VARIANT_BOOL by default: two bytes, with true
        /// sent as -1 rather than 1.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(100000302)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(64)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AttachDelphiObj([System.Runtime.InteropServices.InAttribute()] int _obj, [System.Runtime.InteropServices.InAttribute()] bool _own);

        /// <summary>
        /// Each accessor is its own vtable method, getter first, so this property fills slots 9 and
        /// 10. Both accessors repeat DispId 303 because IDispatch tells a property get from a put
        /// by invoke kind, not by id. The value is a VARIANT_BOOL in both directions.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(303)]
        bool IsAssigned { [System.Runtime.InteropServices.DispIdAttribute(303)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        get; [System.Runtime.InteropServices.DispIdAttribute(303)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [param: System.Runtime.InteropServices.InAttribute()]
        set; }

        /// <summary>
        /// Slots 11 and 12, with the same get/put layout as IsAssigned. Nothing on the managed side
        /// checks the value, so any int, zero or negative included, goes straight to the native
        /// setter.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(306)]
        int Serial { [System.Runtime.InteropServices.DispIdAttribute(306)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        get; [System.Runtime.InteropServices.DispIdAttribute(306)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [param: System.Runtime.InteropServices.InAttribute()]
        set; }

        /// <summary>
        /// Slot 13, the last of the shared block. It takes nothing and returns nothing, so its only
        /// effect is what the native object does. Because PreserveSig is not set, a failure HRESULT
        /// still surfaces as a COMException.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(307)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Touch();

        /// <summary>
        /// Slots 14 and 15 open the 4xx block that belongs to this interface alone. The getter's
        /// interface pointer is wrapped in a runtime callable wrapper exposed as IXGIS_Shape. The
        /// setter passes the wrapped object's interface pointer back, and a null argument is sent
        /// as a null pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(401)]
        EvvaVik.IXGIS_Shape Shape { [System.Runtime.InteropServices.DispIdAttribute(401)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        get; [System.Runtime.InteropServices.DispIdAttribute(401)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [param: System.Runtime.InteropServices.InAttribute()]
        set; }

        /// <summary>
        /// Text crosses as a BSTR. For the setter, the marshaler allocates a BSTR from the managed
        /// string, and a null string becomes a null BSTR. For the getter, the returned BSTR is
        /// converted to a managed string and then freed.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(402)]
        string Style { [System.Runtime.InteropServices.DispIdAttribute(402)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        get; [System.Runtime.InteropServices.DispIdAttribute(402)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [param: System.Runtime.InteropServices.InAttribute()]
        [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        set; }

        /// <summary>
        /// Slots 18 and 19. It uses the same VARIANT_BOOL get/put pairing as IsAssigned, at DispId
        /// 403.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(403)]
        bool Visible { [System.Runtime.InteropServices.DispIdAttribute(403)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        get; [System.Runtime.InteropServices.DispIdAttribute(403)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [param: System.Runtime.InteropServices.InAttribute()]
        set; }

        /// <summary>
        /// MinZoom, MaxZoom, MinScale and MaxScale are four separate double properties at DispIds
        /// 404 to 407, each passed by value as an 8-byte IEEE double. The interface imposes no
        /// ordering between a minimum and its maximum; every setter is an independent call. This
        /// pair fills slots 20 and 21.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(404)]
        double MinZoom { [System.Runtime.InteropServices.DispIdAttribute(404)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        get; [System.Runtime.InteropServices.DispIdAttribute(404)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [param: System.Runtime.InteropServices.InAttribute()]
        set; }

        /// <summary>
        /// Declared directly after MinZoom, so its accessors take slots 22 and 23. Because all four
        /// range properties share one signature, swapping two of the declarations would still
        /// compile yet route each name to the other's native accessor.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(405)]
        double MaxZoom { [System.Runtime.InteropServices.DispIdAttribute(405)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        get; [System.Runtime.InteropServices.DispIdAttribute(405)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [param: System.Runtime.InteropServices.InAttribute()]
        set; }

        /// <summary>
        /// Slots 24 and 25, with the same double get/put shape as the zoom pair.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(406)]
        double MinScale { [System.Runtime.InteropServices.DispIdAttribute(406)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        get; [System.Runtime.InteropServices.DispIdAttribute(406)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [param: System.Runtime.InteropServices.InAttribute()]
        set; }

        /// <summary>
        /// Slots 26 and 27 close the range block at DispId 407.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(407)]
        double MaxScale { [System.Runtime.InteropServices.DispIdAttribute(407)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        get; [System.Runtime.InteropServices.DispIdAttribute(407)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [param: System.Runtime.InteropServices.InAttribute()]
        set; }

        /// <summary>
        /// Slots 28 and 29, with BSTR in and out handled as described for Style. It is the last
        /// member of the 4xx block.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(408)]
        string Legend { [System.Runtime.InteropServices.DispIdAttribute(408)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        get; [System.Runtime.InteropServices.DispIdAttribute(408)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [param: System.Runtime.InteropServices.InAttribute()]
        [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        set; }

        /// <summary>
        /// Slots 30 and 31. DispIds need not be consecutive: QueryObj follows at 508, yet its slot
        /// is simply the next one, because slot order comes from declaration order and not from
        /// DispId values.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(501)]
        string Query { [System.Runtime.InteropServices.DispIdAttribute(501)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        get; [System.Runtime.InteropServices.DispIdAttribute(501)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [param: System.Runtime.InteropServices.InAttribute()]
        [param: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        set; }

        /// <summary>
        /// Getter only, so it takes a single slot, 32, the last in this interface, and offers no
        /// put form at DispId 508.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(508)]
        int QueryObj { [System.Runtime.InteropServices.DispIdAttribute(508)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        get; }
    }

    /// <summary>
    /// Carries the same dual, dispatchable flags. Its layout starts with the same five shared
    /// members as IXGIS_ParamsSectionVector, seven slots in all when each accessor is counted, and
    /// then adds only LoadFromStrings and SaveToStrings.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("2B477480-6FDC-444A-9A2C-F139B4822228")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4160)))]
    public interface IXGIS_ParamsSpecific : EvvaVik.IXBaseObject {
        
        /// <summary>
        /// It is declared again here, with the same DispId, because a COM import interface does not
        /// put members inherited through C# interface inheritance, here from IXBaseObject, into its
        /// own vtable. Slot 7.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(100000301)]
        int DelphiObj { [System.Runtime.InteropServices.DispIdAttribute(100000301)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(64)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        get; }

        /// <summary>
        /// Slot 8, with the same hidden flag and the same int and VARIANT_BOOL parameters as the
        /// copy on IXGIS_ParamsSectionVector.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(100000302)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(64)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AttachDelphiObj([System.Runtime.InteropServices.InAttribute()] int _obj, [System.Runtime.InteropServices.InAttribute()] bool _own);

        /// <summary>
        /// Slots 9 and 10, the same position it holds on the other interfaces that carry it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(303)]
        bool IsAssigned { [System.Runtime.InteropServices.DispIdAttribute(303)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        get; [System.Runtime.InteropServices.DispIdAttribute(303)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [param: System.Runtime.InteropServices.InAttribute()]
        set; }

        /// <summary>
        /// Slots 11 and 12. Any int passes through unchecked.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(306)]
        int Serial { [System.Runtime.InteropServices.DispIdAttribute(306)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        get; [System.Runtime.InteropServices.DispIdAttribute(306)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [param: System.Runtime.InteropServices.InAttribute()]
        set; }

        /// <summary>
        /// Slot 13. Members added after it start at slot 14.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(307)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Touch();

        /// <summary>
        /// Slot 14. The list is passed as an interface pointer and marked In, so only the reference
        /// goes across; a null list is sent as a null pointer. Whatever the native method reads
        /// from the list, it reads through the list's own COM interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(401)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void LoadFromStrings([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XStringList _str);

        /// <summary>
        /// Same signature as LoadFromStrings; only DispId 402 and slot 15 differ. The list is
        /// passed In, so the caller sees any content written into it only because both sides hold
        /// the same COM object, not because of any copy-back.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(402)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SaveToStrings([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XStringList _str);
    }

    /// <summary>
    /// Unlike the other three, this interface has no IsAssigned, Serial or Touch after DelphiObj
    /// and AttachDelphiObj. It numbers its own methods from DispId 301, so 303 and 306 name
    /// different members here than elsewhere. DispIds are scoped to one interface, so the reuse
    /// causes no conflict.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("A49F6D71-0B03-4477-8490-9D4E3A69B979")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4160)))]
    public interface IXGIS_ParamsUtils : EvvaVik.IXBaseObject {
        
        /// <summary>
        /// Hidden read-only int in slot 7, as on every interface in this namespace.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(100000301)]
        int DelphiObj { [System.Runtime.InteropServices.DispIdAttribute(100000301)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(64)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        get; }

        /// <summary>
        /// Slot 8. The utility methods follow directly, from slot 9.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(100000302)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(64)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AttachDelphiObj([System.Runtime.InteropServices.InAttribute()] int _obj, [System.Runtime.InteropServices.InAttribute()] bool _own);

        /// <summary>
        /// Slot 9. The result and the default share one type, XGIS_LabelAlignment, and the text
        /// comes in as a BSTR. The counterpart that goes the other way is ConstructParamAlignment,
        /// declared next.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(301)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XGIS_LabelAlignment ParamAlignment([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _value, [System.Runtime.InteropServices.InAttribute()] EvvaVik.XGIS_LabelAlignment _default);

        /// <summary>
        /// Slot 10. It takes the typed value and returns a BSTR, which the marshaler converts to a
        /// managed string and frees.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(302)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string ConstructParamAlignment([System.Runtime.InteropServices.InAttribute()] EvvaVik.XGIS_LabelAlignment _value);

        /// <summary>
        /// Slot 11 and the only Param method with no Construct counterpart, which shifts every
        /// later pair by one DispId. The default and the result are stdole StdPicture interface
        /// pointers; a null default crosses as a null pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(303)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        stdole.StdPicture ParamBitmap([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _value, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] stdole.StdPicture _default);

        /// <summary>
        /// Slot 12. The default and the result are VARIANT_BOOLs on the wire. From here to 317,
        /// each pair starts on an even DispId, 304 with 305.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(304)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool ParamBoolean([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _value, [System.Runtime.InteropServices.InAttribute()] bool _default);

        /// <summary>
        /// Slot 13. It turns a bool into a BSTR, paired with ParamBoolean at the next DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(305)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string ConstructParamBoolean([System.Runtime.InteropServices.InAttribute()] bool _value);

        /// <summary>
        /// Colors cross as a uint tagged with ComAliasName stdole.OLE_COLOR, so type-library
        /// readers see the OLE_COLOR typedef while .NET sees an unsigned 32-bit value. The default
        /// and the result carry the same alias.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(306)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")]
        uint ParamColor([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _value, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")] uint _default);

        /// <summary>
        /// Slot 15. It takes the same OLE_COLOR-aliased uint that ParamColor returns.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(307)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string ConstructParamColor([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("stdole.OLE_COLOR")] uint _value);

        /// <summary>
        /// ComAliasName records that the type library declares XFontStyles as an alias of that
        /// name. It appears on both the default and the result, so COM clients keep seeing the
        /// typedef.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(308)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.ComAliasNameAttribute("EvvaVik.XFontStyles")]
        EvvaVik.XFontStyles ParamFontStyle([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _value, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("EvvaVik.XFontStyles")] EvvaVik.XFontStyles _default);

        /// <summary>
        /// Slot 17, with the same alias on its input as ParamFontStyle's result.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(309)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string ConstructParamFontStyle([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("EvvaVik.XFontStyles")] EvvaVik.XFontStyles _value);

        /// <summary>
        /// Slot 18. A plain int default and result with no alias.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(310)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int ParamFontCharset([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _value, [System.Runtime.InteropServices.InAttribute()] int _default);

        /// <summary>
        /// Slot 19. It takes the int and returns a BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(311)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string ConstructParamFontCharset([System.Runtime.InteropServices.InAttribute()] int _value);

        /// <summary>
        /// Slot 20. Its signature matches ParamFontCharset exactly, so swapping the two
        /// declarations would compile and bind each name to the other's native method.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(312)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        int ParamInteger([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _value, [System.Runtime.InteropServices.InAttribute()] int _default);

        /// <summary>
        /// Slot 21, with the same int-to-BSTR shape as ConstructParamFontCharset.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(313)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string ConstructParamInteger([System.Runtime.InteropServices.InAttribute()] int _value);

        /// <summary>
        /// Slot 22. XGIS_MarkerStyle crosses with no MarshalAs or alias attribute, for both the
        /// default and the result.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(314)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XGIS_MarkerStyle ParamMarker([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _value, [System.Runtime.InteropServices.InAttribute()] EvvaVik.XGIS_MarkerStyle _default);

        /// <summary>
        /// Slot 23. It takes an XGIS_MarkerStyle and returns a BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(315)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string ConstructParamMarker([System.Runtime.InteropServices.InAttribute()] EvvaVik.XGIS_MarkerStyle _value);

        /// <summary>
        /// Slot 24. XBrushStyle for the default and the result, again with no marshaling override.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(316)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XBrushStyle ParamPattern([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _value, [System.Runtime.InteropServices.InAttribute()] EvvaVik.XBrushStyle _default);

        /// <summary>
        /// Slot 25, the last pair on the even-start DispId run.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(317)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string ConstructParamPattern([System.Runtime.InteropServices.InAttribute()] EvvaVik.XBrushStyle _value);
        
        /// <summary>
        /// The DispId goes from 317 to 319, but the vtable does not skip, so this method is slot
        /// 26, directly after ConstructParamPattern. From here on, each pair starts on an odd
        /// DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(319)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XPenStyle ParamPen([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _value, [System.Runtime.InteropServices.InAttribute()] EvvaVik.XPenStyle _default);

        /// <summary>
        /// Slot 27. It takes an XPenStyle and returns a BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(320)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string ConstructParamPen([System.Runtime.InteropServices.InAttribute()] EvvaVik.XPenStyle _value);

        /// <summary>
        /// Slot 28. XGIS_ChartStyle is used for both the default and the result.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(321)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XGIS_ChartStyle ParamChart([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _value, [System.Runtime.InteropServices.InAttribute()] EvvaVik.XGIS_ChartStyle _default);

        /// <summary>
        /// Slot 29. It takes an XGIS_ChartStyle and returns a BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(322)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string ConstructParamChart([System.Runtime.InteropServices.InAttribute()] EvvaVik.XGIS_ChartStyle _value);
        
        /// <summary>
        /// Slot 30. The default and the result are 8-byte doubles passed by value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(323)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        double ParamFloat([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _value, [System.Runtime.InteropServices.InAttribute()] double _default);

        /// <summary>
        /// Slot 31. It takes a double and returns a BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(324)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string ConstructParamFloat([System.Runtime.InteropServices.InAttribute()] double _value);

        /// <summary>
        /// Slot 32. The input, the default and the result are all BSTRs. A null default crosses as
        /// a null BSTR, and the returned BSTR is freed after it becomes a managed string.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(325)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string ParamString([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _value, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _default);

        /// <summary>
        /// Slot 33, the only Construct method whose input is itself a string.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(326)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string ConstructParamString([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _value);

        /// <summary>
        /// Slot 34. ComAliasName keeps the XGIS_LabelPositions typedef on both the default and the
        /// result.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(327)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.ComAliasNameAttribute("EvvaVik.XGIS_LabelPositions")]
        EvvaVik.XGIS_LabelPositions ParamPosition([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _value, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("EvvaVik.XGIS_LabelPositions")] EvvaVik.XGIS_LabelPositions _default);

        /// <summary>
        /// Slot 35, with the same alias on its input.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(328)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string ConstructParamPosition([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.ComAliasNameAttribute("EvvaVik.XGIS_LabelPositions")] EvvaVik.XGIS_LabelPositions _value);

        /// <summary>
        /// Slot 36. XGIS_Units is marshaled as an interface pointer in both directions, so, as with
        /// ParamBitmap, the default and the result are COM objects and null crosses as a null
        /// pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(329)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.XGIS_Units ParamUnits([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _value, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Units _default);

        /// <summary>
        /// Slot 37. It takes an XGIS_Units interface pointer and returns a BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(330)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string ConstructParamUnits([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Units _value);

        /// <summary>
        /// Slot 38. XGIS_LayerDormantMode is used for both the default and the result.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(331)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        EvvaVik.XGIS_LayerDormantMode ParamDormant([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string _value, [System.Runtime.InteropServices.InAttribute()] EvvaVik.XGIS_LayerDormantMode _default);

        /// <summary>
        /// Slot 39, the last of the 31 methods that follow AttachDelphiObj in this interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(332)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string ConstructParamDormant([System.Runtime.InteropServices.InAttribute()] EvvaVik.XGIS_LayerDormantMode _value);
    }

    /// <summary>
    /// Has the same seven members as IXGIS_ParamsSpecific, in the same order and with the same
    /// DispIds, so its slots also run from 7 to 15. Only the GUID differs, so the runtime treats
    /// the two as unrelated interfaces: casting a wrapper to this one issues a QueryInterface for
    /// this GUID and throws InvalidCastException if the native object does not answer it.
    /// </summary>
    [System.Runtime.InteropServices.ComImportAttribute()]
    [System.Runtime.InteropServices.GuidAttribute("026C32E6-77BC-11D5-A83B-0020ED1B61BB")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4160)))]
    public interface IXGIS_ParamsVector : EvvaVik.IXBaseObject {
        
        /// <summary>
        /// Slot 7, hidden and read-only as on the other interfaces.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(100000301)]
        int DelphiObj { [System.Runtime.InteropServices.DispIdAttribute(100000301)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(64)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        get; }

        /// <summary>
        /// Slot 8, with the same int and VARIANT_BOOL parameters.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(100000302)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(64)))]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AttachDelphiObj([System.Runtime.InteropServices.InAttribute()] int _obj, [System.Runtime.InteropServices.InAttribute()] bool _own);

        /// <summary>
        /// Slots 9 and 10, at DispId 303 for both accessors.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(303)]
        bool IsAssigned { [System.Runtime.InteropServices.DispIdAttribute(303)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        get; [System.Runtime.InteropServices.DispIdAttribute(303)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [param: System.Runtime.InteropServices.InAttribute()]
        set; }

        /// <summary>
        /// Slots 11 and 12. Any int is passed through unchecked.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(306)]
        int Serial { [System.Runtime.InteropServices.DispIdAttribute(306)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        get; [System.Runtime.InteropServices.DispIdAttribute(306)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [param: System.Runtime.InteropServices.InAttribute()]
        set; }

        /// <summary>
        /// Slot 13, which ends the shared block.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(307)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Touch();

        /// <summary>
        /// Slot 14. The XStringList is passed In as an interface pointer, as on
        /// IXGIS_ParamsSpecific.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(401)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void LoadFromStrings([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XStringList _str);

        /// <summary>
        /// Slot 15, the last slot. It has the same signature as LoadFromStrings, so the two are
        /// told apart only by position and DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(402)]
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SaveToStrings([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XStringList _str);
    }
}
