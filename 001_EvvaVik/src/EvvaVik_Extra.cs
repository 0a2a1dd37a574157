/*
 * Declares three imported COM dual interfaces, IXGIS_ParamsList, IXGIS_ParamsMarker and
 * IXGIS_ParamsPixel, which let .NET code call objects that live in a native type library instead
 * of in this assembly. Each interface first redeclares the DelphiObj and AttachDelphiObj members
 * it shares with IXBaseObject and then lists its own members. Every member carries a DispId for
 * late-bound IDispatch calls and MarshalAs rules that fix the wire type of each argument and
 * result. The interfaces hold no shared state here; they meet only through XStringList, which all
 * three pass to LoadFromStrings and SaveToStrings and which the pixel interface also returns from
 * several properties.
 */
using System;
using System.Runtime.InteropServices;

namespace EvvaVik
{
    /// <summary>
    /// ComImport with Guid means the runtime supplies no implementation: a cast to this interface
    /// succeeds only if the native object answers QueryInterface for this GUID, so a changed GUID
    /// makes the cast throw InvalidCastException. With no InterfaceType attribute the interface is
    /// treated as dual, so early-bound calls use vtable slots in declaration order and members must
    /// not be reordered.
    /// </summary>
    [ComImport]
    [Guid("4B36FC9B-B8E3-4420-858E-FC08DDA9786F")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface IXGIS_ParamsList : IXBaseObject
    {
        /// <summary>
        /// Redeclared with new because COM interop does not lay out inherited interface members in
        /// a derived interface's vtable; new also hides the IXBaseObject member in C#. The handle
        /// crosses as a 32-bit integer.
        /// </summary>
        [DispId(100000301)]
        [return: MarshalAs(UnmanagedType.I4)]
        new int DelphiObj
        {
            // FHidden on the accessor keeps the getter out of type-library browsers; the DispId is
            // repeated so late-bound lookups of the accessor match the property.
            [DispId(100000301)]
            [TypeLibFunc(TypeLibFuncFlags.FHidden)]
            [return: MarshalAs(UnmanagedType.I4)]
            get;
        }

        /// <summary>
        /// Both arguments go in by value; the bool crosses as a VARIANT_BOOL, so true arrives as -1
        /// and false as 0, not as 1 and 0.
        /// </summary>
        [DispId(100000302)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void AttachDelphiObj([MarshalAs(UnmanagedType.I4)][In] int _obj,
                              [MarshalAs(UnmanagedType.VariantBool)][In] bool _own);

        /// <summary>
        /// Clear, Add and Delete take no arguments and return nothing; because PreserveSig is not
        /// set, a failing HRESULT from the native side is thrown as an exception rather than
        /// returned.
        /// </summary>
        [DispId(303)]
        void Clear();

        [DispId(304)]
        void Add();

        [DispId(305)]
        void Delete();

        /// <summary>
        /// Declared with a getter only, so Count cannot be assigned through this interface.
        /// </summary>
        [DispId(306)]
        [return: MarshalAs(UnmanagedType.I4)]
        int Count
        {
            [DispId(306)]
            [return: MarshalAs(UnmanagedType.I4)]
            get;
        }

        /// <summary>
        /// Getter and setter share DispId 307; IDispatch tells the read from the write by the
        /// invoke flags, not by a separate number.
        /// </summary>
        [DispId(307)]
        [return: MarshalAs(UnmanagedType.I4)]
        int Selected
        {
            [DispId(307)]
            [return: MarshalAs(UnmanagedType.I4)]
            get;
            [DispId(307)]
            [param: MarshalAs(UnmanagedType.I4)][param: In]
            set;
        }

        /// <summary>
        /// Serial uses DispId 309 here but 306 in the other two interfaces, so a late-bound caller
        /// must use the number of the interface it actually holds.
        /// </summary>
        [DispId(309)]
        [return: MarshalAs(UnmanagedType.I4)]
        int Serial
        {
            [DispId(309)]
            [return: MarshalAs(UnmanagedType.I4)]
            get;
        }
        
        /// <summary>
        /// The single argument crosses as a 32-bit integer passed in by value.
        /// </summary>
        [DispId(310)]
        void Create_([MarshalAs(UnmanagedType.I4)][In] int _params);

        /// <summary>
        /// Both indexes go in as 32-bit integers, in the order given.
        /// </summary>
        [DispId(311)]
        void Exchange([MarshalAs(UnmanagedType.I4)][In] int _index1,
                       [MarshalAs(UnmanagedType.I4)][In] int _index2);

        /// <summary>
        /// The XStringList is passed as an interface pointer to the caller's own object, so the
        /// native side works on that object for the length of the call.
        /// </summary>
        [DispId(315)]
        void LoadFromStrings([In][MarshalAs(UnmanagedType.Interface)]
                              XStringList _str);

        [DispId(316)]
        void SaveToStrings([In][MarshalAs(UnmanagedType.Interface)]
                            XStringList _str);

    }

    /// <summary>
    /// Same import rules as IXGIS_ParamsList: the GUID selects the interface on the native object
    /// and declaration order fixes the vtable slots.
    /// </summary>
    [ComImport]
    [Guid("FC16DE86-9055-4E55-8DEB-C80F57C7EBFF")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface IXGIS_ParamsMarker : IXBaseObject
    {
        /// <summary>
        /// Redeclared with new for the same vtable-layout reason as in IXGIS_ParamsList.
        /// </summary>
        [DispId(100000301)]
        [return: MarshalAs(UnmanagedType.I4)]
        new int DelphiObj
        {
            [DispId(100000301)]
            [TypeLibFunc(TypeLibFuncFlags.FHidden)]
            [return: MarshalAs(UnmanagedType.I4)]
            get;
        }

        /// <summary>
        /// The bool argument again crosses as a VARIANT_BOOL, true as -1.
        /// </summary>
        [DispId(100000302)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void AttachDelphiObj([MarshalAs(UnmanagedType.I4)][In] int _obj,
                              [MarshalAs(UnmanagedType.VariantBool)][In] bool _own);

        /// <summary>
        /// DispId 303 here belongs to a property, while in IXGIS_ParamsList the same number is
        /// Clear; DispIds only need to be unique within one interface.
        /// </summary>
        [DispId(303)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool IsAssigned
        {
            [DispId(303)]
            [return: MarshalAs(UnmanagedType.VariantBool)]
            get;
            [DispId(303)]
            [param: MarshalAs(UnmanagedType.VariantBool)][param: In]
            set;
        }

        /// <summary>
        /// Serial has both accessors here, while in IXGIS_ParamsList it is read-only.
        /// </summary>
        [DispId(306)]
        [return: MarshalAs(UnmanagedType.I4)]
        int Serial
        {
            [DispId(306)]
            [return: MarshalAs(UnmanagedType.I4)]
            get;
            [DispId(306)]
            [param: MarshalAs(UnmanagedType.I4)][param: In]
            set;
        }

        /// <summary>
        /// Touch takes and returns nothing; a failing HRESULT becomes an exception.
        /// </summary>
        [DispId(307)]
        void Touch();

        /// <summary>
        /// DispIds 401 and 402 carry these two methods here, against 315 and 316 in
        /// IXGIS_ParamsList.
        /// </summary>
        [DispId(401)]
        void LoadFromStrings([In][MarshalAs(UnmanagedType.Interface)]
                              XStringList _str);

        [DispId(402)]
        void SaveToStrings([In][MarshalAs(UnmanagedType.Interface)]
                            XStringList _str);

        [DispId(601)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool ShowLegend
        {
            [DispId(601)]
            [return: MarshalAs(UnmanagedType.VariantBool)]
            get;
            [DispId(601)]
            [param: MarshalAs(UnmanagedType.VariantBool)][param: In]
            set;
        }

        /// <summary>
        /// A 32-bit integer; SmartSizeField below is the string member that sits next to it.
        /// </summary>
        [DispId(602)]
        [return: MarshalAs(UnmanagedType.I4)]
        int SmartSize
        {
            [DispId(602)]
            [return: MarshalAs(UnmanagedType.I4)]
            get;
            [DispId(602)]
            [param: MarshalAs(UnmanagedType.I4)][param: In]
            set;
        }

        /// <summary>
        /// BStr means the marshaler allocates a BSTR for each set and frees the BSTR returned by
        /// each get, so the .NET side always works with a managed string; a null string crosses as
        /// a null BSTR.
        /// </summary>
        [DispId(603)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string SmartSizeField
        {
            [DispId(603)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(603)]
            [param: MarshalAs(UnmanagedType.BStr)][param: In]
            set;
        }

        /// <summary>
        /// OLE_COLOR packs colour as 0x00BBGGRR, so pure red is 0x000000FF and pure blue
        /// 0x00FF0000; ColorTranslator.ToOle returns int, so its result needs a cast to uint before
        /// assigning here.
        /// </summary>
        [DispId(604)]
        [return: MarshalAs(UnmanagedType.U4)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint Color
        {
            [DispId(604)]
            [return: MarshalAs(UnmanagedType.U4)]
            [return: ComAliasName("stdole.OLE_COLOR")]
            get;
            [DispId(604)]
            [param: MarshalAs(UnmanagedType.U4)][param: In]
            [param: ComAliasName("stdole.OLE_COLOR")]
            set;
        }

        /// <summary>
        /// The picture crosses as an interface pointer of the stdole StdPicture type.
        /// </summary>
        [DispId(605)]
        [return: MarshalAs(UnmanagedType.Interface)]
        stdole.StdPicture Bitmap
        {
            [DispId(605)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [DispId(605)]
            [param: MarshalAs(UnmanagedType.Interface)][param: In]
            set;
        }

        /// <summary>
        /// The enum crosses as its underlying 32-bit integer, so an integer cast to XBrushStyle
        /// with no named member still reaches the native side unchanged.
        /// </summary>
        [DispId(606)]
        [return: MarshalAs(UnmanagedType.I4)]
        XBrushStyle Pattern
        {
            [DispId(606)]
            [return: MarshalAs(UnmanagedType.I4)]
            get;
            [DispId(606)]
            [param: MarshalAs(UnmanagedType.I4)][param: In]
            set;
        }

        /// <summary>
        /// OutlineStyle through OutlinePattern, DispIds 607 to 611, use the same types as the fill
        /// members above them: enum as I4, width as I4, colour as OLE_COLOR and picture as
        /// StdPicture.
        /// </summary>
        [DispId(607)]
        [return: MarshalAs(UnmanagedType.I4)]
        XPenStyle OutlineStyle
        {
            [DispId(607)]
            [return: MarshalAs(UnmanagedType.I4)]
            get;
            [DispId(607)]
            [param: MarshalAs(UnmanagedType.I4)][param: In]
            set;
        }

        [DispId(608)]
        [return: MarshalAs(UnmanagedType.I4)]
        int OutlineWidth
        {
            [DispId(608)]
            [return: MarshalAs(UnmanagedType.I4)]
            get;
            [DispId(608)]
            [param: MarshalAs(UnmanagedType.I4)][param: In]
            set;
        }

        /// <summary>
        /// Same OLE_COLOR packing as Color, 0x00BBGGRR.
        /// </summary>
        [DispId(609)]
        [return: MarshalAs(UnmanagedType.U4)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint OutlineColor
        {
            [DispId(609)]
            [return: MarshalAs(UnmanagedType.U4)]
            [return: ComAliasName("stdole.OLE_COLOR")]
            get;
            [DispId(609)]
            [param: MarshalAs(UnmanagedType.U4)][param: In]
            [param: ComAliasName("stdole.OLE_COLOR")]
            set;
        }

        [DispId(610)]
        [return: MarshalAs(UnmanagedType.Interface)]
        stdole.StdPicture OutlineBitmap
        {
            [DispId(610)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [DispId(610)]
            [param: MarshalAs(UnmanagedType.Interface)][param: In]
            set;
        }

        [DispId(611)]
        [return: MarshalAs(UnmanagedType.I4)]
        XBrushStyle OutlinePattern
        {
            [DispId(611)]
            [return: MarshalAs(UnmanagedType.I4)]
            get;
            [DispId(611)]
            [param: MarshalAs(UnmanagedType.I4)][param: In]
            set;
        }

        /// <summary>
        /// The XGIS_MarkerStyle enum also crosses as a 32-bit integer.
        /// </summary>
        [DispId(701)]
        [return: MarshalAs(UnmanagedType.I4)]
        XGIS_MarkerStyle Style
        {
            [DispId(701)]
            [return: MarshalAs(UnmanagedType.I4)]
            get;
            [DispId(701)]
            [param: MarshalAs(UnmanagedType.I4)][param: In]
            set;
        }

        /// <summary>
        /// R8 passes a 64-bit double with no conversion on the way.
        /// </summary>
        [DispId(703)]
        [return: MarshalAs(UnmanagedType.R8)]
        double SymbolRotate
        {
            [DispId(703)]
            [return: MarshalAs(UnmanagedType.R8)]
            get;
            [DispId(703)]
            [param: MarshalAs(UnmanagedType.R8)][param: In]
            set;
        }

        /// <summary>
        /// Size is a plain 32-bit integer distinct from SmartSize; both exist side by side on this
        /// interface.
        /// </summary>
        [DispId(704)]
        [return: MarshalAs(UnmanagedType.I4)]
        int Size
        {
            [DispId(704)]
            [return: MarshalAs(UnmanagedType.I4)]
            get;
            [DispId(704)]
            [param: MarshalAs(UnmanagedType.I4)][param: In]
            set;
        }

    }

    /// <summary>
    /// Third imported dual interface, with its own GUID; its members from DispId 303 to 402 repeat
    /// the layout of IXGIS_ParamsMarker before its own members begin.
    /// </summary>
    [ComImport]
    [Guid("CA378BC1-5D02-43F3-A954-77F1E197FE24")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface IXGIS_ParamsPixel : IXBaseObject
    {
        /// <summary>
        /// Redeclared with new for the same vtable-layout reason as in the other two interfaces.
        /// </summary>
        [DispId(100000301)]
        [return: MarshalAs(UnmanagedType.I4)]
        new int DelphiObj
        {
            [DispId(100000301)]
            [TypeLibFunc(TypeLibFuncFlags.FHidden)]
            [return: MarshalAs(UnmanagedType.I4)]
            get;
        }

        [DispId(100000302)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void AttachDelphiObj([MarshalAs(UnmanagedType.I4)][In] int _obj,
                              [MarshalAs(UnmanagedType.VariantBool)][In] bool _own);

        [DispId(303)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool IsAssigned
        {
            [DispId(303)]
            [return: MarshalAs(UnmanagedType.VariantBool)]
            get;
            [DispId(303)]
            [param: MarshalAs(UnmanagedType.VariantBool)][param: In]
            set;
        }

        [DispId(306)]
        [return: MarshalAs(UnmanagedType.I4)]
        int Serial
        {
            [DispId(306)]
            [return: MarshalAs(UnmanagedType.I4)]
            get;
            [DispId(306)]
            [param: MarshalAs(UnmanagedType.I4)][param: In]
            set;
        }

        [DispId(307)]
        void Touch();

        [DispId(401)]
        void LoadFromStrings([In][MarshalAs(UnmanagedType.Interface)]
                              XStringList _str);

        [DispId(402)]
        void SaveToStrings([In][MarshalAs(UnmanagedType.Interface)]
                            XStringList _str);
        
        /// <summary>
        /// Red, Green and Blue are separate 32-bit integers here, not one packed OLE_COLOR as in
        /// IXGIS_ParamsMarker.
        /// </summary>
        [DispId(501)]
        [return: MarshalAs(UnmanagedType.I4)]
        int Red
        {
            [DispId(501)]
            [return: MarshalAs(UnmanagedType.I4)]
            get;
            [DispId(501)]
            [param: MarshalAs(UnmanagedType.I4)][param: In]
            set;
        }

        [DispId(502)]
        [return: MarshalAs(UnmanagedType.I4)]
        int Green
        {
            [DispId(502)]
            [return: MarshalAs(UnmanagedType.I4)]
            get;
            [DispId(502)]
            [param: MarshalAs(UnmanagedType.I4)][param: In]
            set;
        }

        [DispId(503)]
        [return: MarshalAs(UnmanagedType.I4)]
        int Blue
        {
            [DispId(503)]
            [return: MarshalAs(UnmanagedType.I4)]
            get;
            [DispId(503)]
            [param: MarshalAs(UnmanagedType.I4)][param: In]
            set;
        }

        /// <summary>
        /// Brightness and Contrast are also plain 32-bit integers; the interface sets no range on
        /// them.
        /// </summary>
        [DispId(504)]
        [return: MarshalAs(UnmanagedType.I4)]
        int Brightness
        {
            [DispId(504)]
            [return: MarshalAs(UnmanagedType.I4)]
            get;
            [DispId(504)]
            [param: MarshalAs(UnmanagedType.I4)][param: In]
            set;
        }

        [DispId(505)]
        [return: MarshalAs(UnmanagedType.I4)]
        int Contrast
        {
            [DispId(505)]
            [return: MarshalAs(UnmanagedType.I4)]
            get;
            [DispId(505)]
            [param: MarshalAs(UnmanagedType.I4)][param: In]
            set;
        }

        /// <summary>
        /// Inversion, GrayScale, Histogram and GridShadow all cross as VARIANT_BOOL, true as -1.
        /// </summary>
        [DispId(506)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool Inversion
        {
            [DispId(506)]
            [return: MarshalAs(UnmanagedType.VariantBool)]
            get;
            [DispId(506)]
            [param: MarshalAs(UnmanagedType.VariantBool)][param: In]
            set;
        }

        [DispId(507)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool GrayScale
        {
            [DispId(507)]
            [return: MarshalAs(UnmanagedType.VariantBool)]
            get;
            [DispId(507)]
            [param: MarshalAs(UnmanagedType.VariantBool)][param: In]
            set;
        }

        [DispId(508)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool Histogram
        {
            [DispId(508)]
            [return: MarshalAs(UnmanagedType.VariantBool)]
            get;
            [DispId(508)]
            [param: MarshalAs(UnmanagedType.VariantBool)][param: In]
            set;
        }

        /// <summary>
        /// Marshalled as a BSTR like SmartSizeField, with the same allocation and null rules.
        /// </summary>
        [DispId(509)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string HistogramPath
        {
            [DispId(509)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [DispId(509)]
            [param: MarshalAs(UnmanagedType.BStr)][param: In]
            set;
        }

        /// <summary>
        /// Only a getter is declared, so the list object itself cannot be replaced through this
        /// interface; callers receive an interface reference to it.
        /// </summary>
        [DispId(510)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XStringList TransparentZones
        {
            [DispId(510)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(511)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XStringList GrayMapZones
        {
            [DispId(511)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// DispIds 288 to 299 come after 511 in declaration order; early-bound calls follow that
        /// order, not the DispId numbers, so these members must stay where they are.
        /// </summary>
        [DispId(288)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XStringList RedMapZones
        {
            [DispId(288)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(289)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XStringList GreenMapZones
        {
            [DispId(289)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(290)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XStringList BlueMapZones
        {
            [DispId(290)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(291)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XStringList FullRGBMapZones
        {
            [DispId(291)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(292)]
        [return: MarshalAs(UnmanagedType.Interface)]
        XStringList AltitudeMapZones
        {
            [DispId(292)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// RedBand, GreenBand, BlueBand and GridBand are separate 32-bit integer properties, each
        /// with its own DispId from 293 to 296.
        /// </summary>
        [DispId(293)]
        [return: MarshalAs(UnmanagedType.I4)]
        int RedBand
        {
            [DispId(293)]
            [return: MarshalAs(UnmanagedType.I4)]
            get;
            [DispId(293)]
            [param: MarshalAs(UnmanagedType.I4)][param: In]
            set;
        }

        [DispId(294)]
        [return: MarshalAs(UnmanagedType.I4)]
        int GreenBand
        {
            [DispId(294)]
            [return: MarshalAs(UnmanagedType.I4)]
            get;
            [DispId(294)]
            [param: MarshalAs(UnmanagedType.I4)][param: In]
            set;
        }

        [DispId(295)]
        [return: MarshalAs(UnmanagedType.I4)]
        int BlueBand
        {
            [DispId(295)]
            [return: MarshalAs(UnmanagedType.I4)]
            get;
            [DispId(295)]
            [param: MarshalAs(UnmanagedType.I4)][param: In]
            set;
        }

        [DispId(296)]
        [return: MarshalAs(UnmanagedType.I4)]
        int GridBand
        {
            [DispId(296)]
            [return: MarshalAs(UnmanagedType.I4)]
            get;
            [DispId(296)]
            [param: MarshalAs(UnmanagedType.I4)][param: In]
            set;
        }

        /// <summary>
        /// Page is a plain 32-bit integer with both accessors.
        /// </summary>
        [DispId(297)]
        [return: MarshalAs(UnmanagedType.I4)]
        int Page
        {
            [DispId(297)]
            [return: MarshalAs(UnmanagedType.I4)]
            get;
            [DispId(297)]
            [param: MarshalAs(UnmanagedType.I4)][param: In]
            set;
        }

        /// <summary>
        /// R8 carries the full 64-bit double, so the value set is the value read back unless the
        /// native side changes it.
        /// </summary>
        [DispId(298)]
        [return: MarshalAs(UnmanagedType.R8)]
        double GridNoValue
        {
            [DispId(298)]
            [return: MarshalAs(UnmanagedType.R8)]
            get;
            [DispId(298)]
            [param: MarshalAs(UnmanagedType.R8)][param: In]
            set;
        }

        /// <summary>
        /// Last vtable slot of this interface; new members must be added after it to keep the
        /// earlier slots in place.
        /// </summary>
        [DispId(299)]
        [return: MarshalAs(UnmanagedType.VariantBool)]
        bool GridShadow
        {
            [DispId(299)]
            [return: MarshalAs(UnmanagedType.VariantBool)]
            get;
            [DispId(299)]
            [param: MarshalAs(UnmanagedType.VariantBool)][param: In]
            set;
        }

    }
}
