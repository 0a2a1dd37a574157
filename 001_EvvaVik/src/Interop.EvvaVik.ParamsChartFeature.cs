/*
 * Declares two COM interfaces that let .NET code reach a native component's chart and feature
 * parameter objects. The runtime supplies the implementation and forwards every call to the COM
 * object, so no method bodies appear here. Both interfaces derive from IXBaseObject and declare
 * the same members under the same dispatch IDs: attachment, serial bookkeeping, string-list
 * persistence and fill and outline styling. IXGIS_ParamsChart adds legend, size, chart style and
 * value members in the 560 and 700 ranges. Callers get an instance by casting a runtime-callable
 * wrapper, which queries the native object for the interface's GUID.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using stdole;

namespace EvvaVik
{
    /// <summary>
    /// The GUID is the interface ID the runtime asks for through QueryInterface when a wrapper is
    /// cast to this type, so changing it makes that cast fail.
    /// </summary>
    [Guid("4F0E5B39-A665-4274-9A87-DC9CD0AFD08B")]
    [TypeLibType(4160)]
    [ComImport]
    public interface IXGIS_ParamsChart : IXBaseObject
    {
        /// <summary>
        /// Only a getter is declared, so the value can be read but not assigned through this
        /// interface.
        /// </summary>
        [DispId(100000301)]
        int DelphiObj { [DispId(100000301), TypeLibFunc(64), MethodImpl(MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// Takes an int and a bool by value and returns nothing. It sits in the same 1000003xx
        /// dispatch range as DelphiObj.
        /// </summary>
        [DispId(100000302)]
        [TypeLibFunc(64)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);

        /// <summary>
        /// Unlike DelphiObj, this value has both a getter and a setter. The setter's [In] marks the
        /// value as passed inbound only.
        /// </summary>
        [DispId(303)]
        bool IsAssigned { [DispId(303), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(303), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(306)]
        int Serial { [DispId(306), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(306), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// Takes no arguments and returns nothing, so any effect is visible only on the native
        /// side.
        /// </summary>
        [DispId(307)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Touch();

        /// <summary>
        /// The list crosses as a COM interface pointer, so the argument must be a COM-visible
        /// string-list object. Dispatch IDs 401 and 402 form a pair with SaveToStrings.
        /// </summary>
        [DispId(401)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void LoadFromStrings([In] [MarshalAs(UnmanagedType.Interface)] XStringList _str);

        [DispId(402)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SaveToStrings([In] [MarshalAs(UnmanagedType.Interface)] XStringList _str);

        [DispId(601)]
        bool ShowLegend { [DispId(601), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(601), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(602)]
        int SmartSize { [DispId(602), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(602), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// Strings cross as BSTRs that the marshaller allocates and frees, and a null .NET string
        /// crosses as a null BSTR.
        /// </summary>
        [DispId(603)]
        string SmartSizeField { [DispId(603), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(603), MethodImpl(MethodImplOptions.InternalCall)] [param: In] [param: MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// OLE_COLOR maps to uint, so a value with the high bit set, such as 0x80000000, fits
        /// without a cast or sign change.
        /// </summary>
        [DispId(604)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint Color { [DispId(604), MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("stdole.OLE_COLOR")] get; [DispId(604), MethodImpl(MethodImplOptions.InternalCall)] [param: In] [param: ComAliasName("stdole.OLE_COLOR")] set; }

        /// <summary>
        /// The picture crosses as a COM interface pointer to a stdole picture object.
        /// </summary>
        [DispId(605)]
        StdPicture Bitmap { [DispId(605), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(605), MethodImpl(MethodImplOptions.InternalCall)] [param: In] [param: MarshalAs(UnmanagedType.Interface)] set; }

        /// <summary>
        /// Enum values cross as their underlying integer, so the native side receives the number,
        /// not the member name.
        /// </summary>
        [DispId(606)]
        XBrushStyle Pattern { [DispId(606), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(606), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// The outline members from 607 to 611 mirror the fill members above: style, width, color,
        /// bitmap and pattern.
        /// </summary>
        [DispId(607)]
        XPenStyle OutlineStyle { [DispId(607), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(607), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(608)]
        int OutlineWidth { [DispId(608), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(608), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(609)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint OutlineColor { [DispId(609), MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("stdole.OLE_COLOR")] get; [DispId(609), MethodImpl(MethodImplOptions.InternalCall)] [param: In] [param: ComAliasName("stdole.OLE_COLOR")] set; }

        [DispId(610)]
        StdPicture OutlineBitmap { [DispId(610), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(610), MethodImpl(MethodImplOptions.InternalCall)] [param: In] [param: MarshalAs(UnmanagedType.Interface)] set; }

        [DispId(611)]
        XBrushStyle OutlinePattern { [DispId(611), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(611), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(701)]
        string Legend { [DispId(701), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(701), MethodImpl(MethodImplOptions.InternalCall)] [param: In] [param: MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// A plain integer, separate from SmartSize at 602; both have getters and setters.
        /// </summary>
        [DispId(702)]
        int Size { [DispId(702), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(702), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(703)]
        XGIS_ChartStyle Style { [DispId(703), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(703), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        /// <summary>
        /// Values (560) is the string form of the values. ValuesInternal (561) is declared
        /// separately below as an array.
        /// </summary>
        [DispId(560)]
        string Values { [DispId(560), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(560), MethodImpl(MethodImplOptions.InternalCall)] [param: In] [param: MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// This is written as explicit get_ and set_ methods marked SpecialName rather than a
        /// property because the setter takes its argument by ref, which a C# property setter cannot
        /// do. The Array return is marshalled as a SAFEARRAY under the default interop rules.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(561)]
        Array get_ValuesInternal();

        /// <summary>
        /// Callers pass the array with ref, so the argument must be an assignable Array variable.
        /// [In] limits marshalling to the inbound direction.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        [DispId(561)]
        void set_ValuesInternal([In] ref Array _value);
    }

    /// <summary>
    /// This GUID differs from the chart interface's, so a wrapper may support one interface without
    /// the other.
    /// </summary>
    [Guid("BA0A1C95-E2A1-4B37-B875-9E8BCF331367")]
    [TypeLibType(4160)]
    [ComImport]
    public interface IXGIS_ParamsFeature : IXBaseObject
    {
        /// <summary>
        /// From here to OutlinePattern, the members repeat IXGIS_ParamsChart's in the same order
        /// with the same DispIds. Code that calls both interfaces by dispatch ID can therefore use
        /// one set of numbers.
        /// </summary>
        [DispId(100000301)]
        int DelphiObj { [DispId(100000301), TypeLibFunc(64), MethodImpl(MethodImplOptions.InternalCall)] get; }

        [DispId(100000302)]
        [TypeLibFunc(64)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);

        [DispId(303)]
        bool IsAssigned { [DispId(303), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(303), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(306)]
        int Serial { [DispId(306), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(306), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(307)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Touch();

        /// <summary>
        /// As on the chart interface, this pairs with SaveToStrings through dispatch IDs 401 and
        /// 402.
        /// </summary>
        [DispId(401)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void LoadFromStrings([In] [MarshalAs(UnmanagedType.Interface)] XStringList _str);

        [DispId(402)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SaveToStrings([In] [MarshalAs(UnmanagedType.Interface)] XStringList _str);

        [DispId(601)]
        bool ShowLegend { [DispId(601), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(601), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(602)]
        int SmartSize { [DispId(602), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(602), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(603)]
        string SmartSizeField { [DispId(603), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(603), MethodImpl(MethodImplOptions.InternalCall)] [param: In] [param: MarshalAs(UnmanagedType.BStr)] set; }

        /// <summary>
        /// Color is OLE_COLOR carried as uint, the same as on the chart interface.
        /// </summary>
        [DispId(604)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint Color { [DispId(604), MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("stdole.OLE_COLOR")] get; [DispId(604), MethodImpl(MethodImplOptions.InternalCall)] [param: In] [param: ComAliasName("stdole.OLE_COLOR")] set; }

        [DispId(605)]
        StdPicture Bitmap { [DispId(605), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(605), MethodImpl(MethodImplOptions.InternalCall)] [param: In] [param: MarshalAs(UnmanagedType.Interface)] set; }

        [DispId(606)]
        XBrushStyle Pattern { [DispId(606), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(606), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(607)]
        XPenStyle OutlineStyle { [DispId(607), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(607), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(608)]
        int OutlineWidth { [DispId(608), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(608), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }

        [DispId(609)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint OutlineColor { [DispId(609), MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("stdole.OLE_COLOR")] get; [DispId(609), MethodImpl(MethodImplOptions.InternalCall)] [param: In] [param: ComAliasName("stdole.OLE_COLOR")] set; }

        [DispId(610)]
        StdPicture OutlineBitmap { [DispId(610), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(610), MethodImpl(MethodImplOptions.InternalCall)] [param: In] [param: MarshalAs(UnmanagedType.Interface)] set; }

        /// <summary>
        /// The declaration order matches IXGIS_ParamsChart up to this member, where the chart
        /// interface goes on with its own legend, size, style and value members.
        /// </summary>
        [DispId(611)]
        XBrushStyle OutlinePattern { [DispId(611), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(611), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
    }
}
