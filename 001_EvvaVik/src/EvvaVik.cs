/*
 * Declares the managed view of a native COM object and of the dispatch interface that object calls
 * back through, so .NET code can use it with no managed implementation. IXGIS_Geocoding is a dual
 * interface. Early-bound callers reach each member through its vtable slot, in declaration order,
 * and late-bound callers reach it through IDispatch by the DispId on the member. Every member is
 * InternalCall with runtime code type, so the runtime forwards each call to the native object. It
 * turns a failing HRESULT into an exception and hands back the trailing retval as the C# return
 * value. IXGIS_GeocodingEvents runs the other way: the native object invokes it on a sink by
 * DISPID.
 */
namespace EvvaVik {
    /// <summary>
    /// ComImport plus the Guid makes the runtime wrap the native object in a runtime callable
    /// wrapper and QueryInterface for this IID when the wrapper is cast to the interface; if the
    /// native object does not answer to this IID, the cast throws InvalidCastException. TypeLibType
    /// 4160 is FDual (64) plus FDispatchable (4096), which agrees with the dual layout the runtime
    /// assumes when no InterfaceType attribute is given.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.Guid("50B64947-C375-4928-98E7-1E5D502DBF53")]
    [System.Runtime.InteropServices.TypeLibType(((short)(4160)))]
    public interface IXGIS_Geocoding : IXBaseObject {
        
        /// <summary>
        /// The runtime does not place members inherited from IXBaseObject into this interface's
        /// vtable, so slots start with the members declared here, in this order. Moving, inserting
        /// or removing any member shifts the slot of every member after it, and early-bound calls
        /// then land on the wrong native method. The DispIds in the 100000300 range keep these two
        /// apart from the 301-327 block used below.
        /// </summary>
        [System.Runtime.InteropServices.DispId(100000301)]
        int DelphiObj {
            // TypeLibFunc 64 is FHidden, which only hides the accessor from type-library browsers
            // and does not change marshaling; the 32-bit int comes from the retval slot after the
            // HRESULT has been checked.
            [System.Runtime.InteropServices.DispId(100000301)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            [System.Runtime.InteropServices.TypeLibFunc(((short)(64)))]
            get;
        }
        
        /// <summary>
        /// Both arguments are input only, and AttachDelphiObj returns no value; the bool crosses as
        /// a VARIANT_BOOL, the default for bool on a COM interface, so true arrives as -1 and false
        /// as 0. Like DelphiObj, it is hidden by TypeLibFunc 64.
        /// </summary>
        [System.Runtime.InteropServices.DispId(100000302)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        [System.Runtime.InteropServices.TypeLibFunc(((short)(64)))]
        void AttachDelphiObj([System.Runtime.InteropServices.In()] int _obj, [System.Runtime.InteropServices.In()] bool _own);
        
        /// <summary>
        /// Create_ receives the layer as an interface pointer: a wrapper obtained from COM is
        /// unwrapped to its native pointer, a managed implementation gets a COM callable wrapper
        /// built for it, and null is passed as a null pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispId(301)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void Create_([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerVector _layer);
        
        /// <summary>
        /// Both flags are optional, and a C# caller that omits them passes true for each, because
        /// the defaults are compiled into the call site rather than supplied by the native object.
        /// The address is handed over as an input BSTR owned by the caller for the length of the
        /// call, and the int result is read from the retval slot.
        /// </summary>
        [System.Runtime.InteropServices.DispId(302)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        int Parse([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _addr, [System.Runtime.InteropServices.In()] bool _firstMatch = true, [System.Runtime.InteropServices.In()] bool _addToLayer = true);
        
        /// <summary>
        /// Clear takes no arguments and returns nothing, but a failure HRESULT from the native side
        /// still surfaces as an exception on the managed caller.
        /// </summary>
        [System.Runtime.InteropServices.DispId(303)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void Clear();
        
        /// <summary>
        /// Getter only, so the property has one vtable slot; the returned interface pointer is
        /// wrapped in a runtime callable wrapper, and a null pointer comes back as null.
        /// </summary>
        [System.Runtime.InteropServices.DispId(304)]
        IXGIS_LayerVector LayerGeocoded {
            [System.Runtime.InteropServices.DispId(304)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// Getter and setter share DispId 305; IDispatch tells them apart by invoke kind (property
        /// get versus property put), while in the vtable they take two consecutive slots, getter
        /// first, as declared.
        /// </summary>
        [System.Runtime.InteropServices.DispId(305)]
        double Offset {
            [System.Runtime.InteropServices.DispId(305)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
            [System.Runtime.InteropServices.DispId(305)]
            [param: System.Runtime.InteropServices.In()]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// Each string property from here on marshals as BSTR both ways: the getter's returned BSTR
        /// is turned into a managed string and freed by the marshaler, and the setter's value is
        /// passed as an input BSTR for the duration of the call.
        /// </summary>
        [System.Runtime.InteropServices.DispId(306)]
        string RoadName {
            [System.Runtime.InteropServices.DispId(306)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
            [System.Runtime.InteropServices.DispId(306)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// LFrom, LTo, RFrom and RTo follow the same get/put BSTR pattern under consecutive DispIds
        /// 307-310, each taking two adjacent vtable slots.
        /// </summary>
        [System.Runtime.InteropServices.DispId(307)]
        string LFrom {
            [System.Runtime.InteropServices.DispId(307)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
            [System.Runtime.InteropServices.DispId(307)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            set;
        }
        
        [System.Runtime.InteropServices.DispId(308)]
        string LTo {
            [System.Runtime.InteropServices.DispId(308)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
            [System.Runtime.InteropServices.DispId(308)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            set;
        }
        
        [System.Runtime.InteropServices.DispId(309)]
        string RFrom {
            [System.Runtime.InteropServices.DispId(309)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
            [System.Runtime.InteropServices.DispId(309)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            set;
        }
        
        [System.Runtime.InteropServices.DispId(310)]
        string RTo {
            [System.Runtime.InteropServices.DispId(310)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
            [System.Runtime.InteropServices.DispId(310)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// IndexerName makes the C# indexer compile to get_Uid, so late-bound and type-library
        /// callers see a parameterized property Uid under DispId 311, while C# code writes
        /// geocoding[i]. The index is a 32-bit int passed by value; which indexes are valid is
        /// decided by the native object, and a bad index raises an exception only if that object
        /// reports a failure HRESULT.
        /// </summary>
        [System.Runtime.InteropServices.DispId(311)]
        [System.Runtime.CompilerServices.IndexerName("Uid")]
        int this[[System.Runtime.InteropServices.In()] int _index] {
            [System.Runtime.InteropServices.DispId(311)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
        }
        
        /// <summary>
        /// get_UidEx and the get_ members after it are plain methods, not properties, despite names
        /// shaped like accessors; C# calls them with parentheses, and IDispatch invokes them as
        /// methods under their own DispIds.
        /// </summary>
        [System.Runtime.InteropServices.DispId(312)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        int get_UidEx([System.Runtime.InteropServices.In()] int _index);
        
        /// <summary>
        /// The result is marshaled as an interface (UnmanagedType.Interface), so the caller
        /// receives a runtime callable wrapper around a native XGIS_Point object, not a managed
        /// value type.
        /// </summary>
        [System.Runtime.InteropServices.DispId(313)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        XGIS_Point get_Point([System.Runtime.InteropServices.In()] int _index);
        
        /// <summary>
        /// The returned BSTR is turned into a managed string and freed by the marshaler, and a null
        /// BSTR comes back as null.
        /// </summary>
        [System.Runtime.InteropServices.DispId(314)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        string get_Query([System.Runtime.InteropServices.In()] int _index);
        
        /// <summary>
        /// Takes the same index argument as get_Query and returns its BSTR the same way, under its
        /// own DispId 315.
        /// </summary>
        [System.Runtime.InteropServices.DispId(315)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        string get_QueryEx([System.Runtime.InteropServices.In()] int _index);
        
        /// <summary>
        /// CityName, StreetName and HouseNumber (316-318) share the BSTR get/put pattern; the
        /// HouseNumber parameter of OnAddress in the events interface is a separate callback
        /// argument, not this property.
        /// </summary>
        [System.Runtime.InteropServices.DispId(316)]
        string CityName {
            [System.Runtime.InteropServices.DispId(316)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
            [System.Runtime.InteropServices.DispId(316)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            set;
        }
        
        [System.Runtime.InteropServices.DispId(317)]
        string StreetName {
            [System.Runtime.InteropServices.DispId(317)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
            [System.Runtime.InteropServices.DispId(317)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            set;
        }
        
        [System.Runtime.InteropServices.DispId(318)]
        string HouseNumber {
            [System.Runtime.InteropServices.DispId(318)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
            [System.Runtime.InteropServices.DispId(318)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// FormulasString and UniqueName (319-320) are further BSTR get/put pairs; LoadFormulas
        /// below is a separate method that also takes string arguments.
        /// </summary>
        [System.Runtime.InteropServices.DispId(319)]
        string FormulasString {
            [System.Runtime.InteropServices.DispId(319)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
            [System.Runtime.InteropServices.DispId(319)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            set;
        }
        
        [System.Runtime.InteropServices.DispId(320)]
        string UniqueName {
            [System.Runtime.InteropServices.DispId(320)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
            [System.Runtime.InteropServices.DispId(320)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            set;
        }
        
        /// <summary>
        /// ExtractValue returns void and reports through two out BSTR parameters, which the native
        /// side fills and the marshaler turns into managed strings and frees. The out parameters
        /// carry no In attribute, so no value is passed in through them.
        /// </summary>
        [System.Runtime.InteropServices.DispId(321)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void ExtractValue([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _query, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _name, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] out string _valueL, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] out string _valueR);
        
        /// <summary>
        /// Match reports only through two out XList interface pointers. Their types match
        /// ParseEx2's two XList inputs, so the lists Match produces can be passed straight to
        /// ParseEx2 as _resolvedAddresses and _resolvedAddresses2, in that order.
        /// </summary>
        [System.Runtime.InteropServices.DispId(322)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void Match([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _addr, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] out XList _resolvedAddresses, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] out XList _resolvedAddresses2);
        
        /// <summary>
        /// ParseEx puts _extendedScope between the two flags Parse has, so positional arguments do
        /// not carry over from Parse. For example, ParseEx(a, true, false) sets _extendedScope to
        /// false and leaves _addToLayer at its default of true. All three flags default to true
        /// when omitted.
        /// </summary>
        [System.Runtime.InteropServices.DispId(323)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        int ParseEx([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _addr, [System.Runtime.InteropServices.In()] bool _firstMatch = true, [System.Runtime.InteropServices.In()] bool _extendedScope = true, [System.Runtime.InteropServices.In()] bool _addToLayer = true);
        
        /// <summary>
        /// ParseEx2 takes two XList inputs in place of an address string, followed by the same
        /// three flags as ParseEx, in the same order and with the same true defaults.
        /// </summary>
        [System.Runtime.InteropServices.DispId(324)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        int ParseEx2([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XList _resolvedAddresses, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XList _resolvedAddresses2, [System.Runtime.InteropServices.In()] bool _firstMatch = true, [System.Runtime.InteropServices.In()] bool _extendedScope = true, [System.Runtime.InteropServices.In()] bool _addToLayer = true);
        
        /// <summary>
        /// All three arguments are input BSTRs in the order language file name, format file name,
        /// custom definition; swapping the two file names compiles without complaint because all
        /// three are plain strings.
        /// </summary>
        [System.Runtime.InteropServices.DispId(325)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void LoadFormulas([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _languageFileName, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _fmtFileName, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _customDefinition);
        
        /// <summary>
        /// ReverseGeocode takes a point and a double _prec, returns a double from the retval slot,
        /// and hands back a shape and a string through out parameters. If the native call fails,
        /// the exception is thrown before the caller can use either out value. _additionalQuery is
        /// the only optional string in the interface, and its default is supplied at the call site.
        /// </summary>
        [System.Runtime.InteropServices.DispId(326)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        double ReverseGeocode([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg, [System.Runtime.InteropServices.In()] double _prec, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] out IXGIS_Shape _shp, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] out string _address, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string _additionalQuery = "");
        
        /// <summary>
        /// Get-only: the interface declares no put accessor, so the value can be read but not set
        /// through it.
        /// </summary>
        [System.Runtime.InteropServices.DispId(327)]
        string ReverseRestrictQuery {
            [System.Runtime.InteropServices.DispId(327)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
            get;
        }
    }
    
    /// <summary>
    /// InterfaceType 2 is InterfaceIsIDispatch, so this is a pure dispinterface: callers reach it
    /// only through IDispatch::Invoke with a DISPID, and the order of its members has no vtable
    /// meaning. TypeLibType 4096 is FDispatchable. A managed class implementing it has its methods
    /// matched to incoming calls by DispId.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.Guid("B12F79EA-F51F-4F52-85EA-FE100EBB7E49")]
    [System.Runtime.InteropServices.InterfaceType(((short)(2)))]
    [System.Runtime.InteropServices.TypeLibType(((short)(4096)))]
    public interface IXGIS_GeocodingEvents {
        
        /// <summary>
        /// OnAddress is DISPID 1. PreserveSig means the void signature is used as is, with no
        /// HRESULT translation around it. translated is passed by reference with In and Out, so the
        /// handler sees the caller's value and whatever it assigns is written back into the
        /// caller's VARIANT_BOOL on return. Match and HouseNumber arrive as BSTR arguments
        /// marshaled to managed strings. Dispatch fills parameters by position, so reordering them
        /// changes which argument each one receives.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall | System.Runtime.CompilerServices.MethodImplOptions.PreserveSig, MethodCodeType=System.Runtime.CompilerServices.MethodCodeType.Runtime)]
        void OnAddress([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool translated, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Match, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string HouseNumber);
    }
}
