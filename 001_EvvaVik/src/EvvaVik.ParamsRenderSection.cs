/*
 * Declares three COM interfaces that managed code uses to reach rendering parameters held by an
 * external component. The first covers value ranges, zone counts, sizes, colors, rounding and
 * expressions. The two section interfaces declare identical members for shape, style, visibility,
 * zoom and scale limits and legend. Each is a ComImport dual interface, so early-bound calls go
 * through the vtable in declaration order and late-bound calls go through IDispatch by each
 * member's DispId. All three begin with the same five members under the same DispIds, so IDispatch
 * callers can use those IDs alike on any of them.
 */
using System;
using System.Runtime.InteropServices;

namespace EvvaVik
{

    /// <summary>
    /// IXGIS_ParamsRender represent rendering parameters
    /// </summary>	
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    [Guid("BABC13DD-7998-4FC2-AB8D-6DFF2E7C8EE5")]
    public interface IXGIS_ParamsRender : IXBaseObject
    {
        /// <summary>
        /// Only the getter carries FHidden, which hides it from type-library browsers but still
        /// lets it be called.
        /// </summary>
        [DispId(100000301)]
        int DelphiObj {
            [TypeLibFunc(TypeLibFuncFlags.FHidden)]
            [DispId(100000301)]
            get;
        }

        /// <summary>
        /// Member order in a ComImport dual interface sets its vtable slots. Inserting, removing or
        /// reordering a member here or in the other two interfaces shifts every later slot, so
        /// early-bound calls would land on the wrong native method.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [DispId(100000302)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);

        /// <summary>
        /// In a COM interface a bool is marshaled as VARIANT_BOOL by default, so the native side
        /// sees -1 for true and 0 for false.
        /// </summary>
        [DispId(303)]
        bool IsAssigned { get; [param: In] set; }

        [DispId(306)]
        int Serial { get; [param: In] set; }

        [DispId(307)]
        void Touch();

        /// <summary>
        /// LoadFromStrings and SaveToStrings both receive the caller's XStringList as an [In]
        /// interface pointer and return nothing, so any data exchanged travels through that list
        /// object.
        /// </summary>
        [DispId(401)]
        void LoadFromStrings([In] [MarshalAs(UnmanagedType.Interface)] XStringList _str);

        [DispId(402)]
        void SaveToStrings([In] [MarshalAs(UnmanagedType.Interface)] XStringList _str);

        /// <summary>
        /// String properties are marshaled as BSTR in both directions, and the interop layer
        /// converts them to and from System.String; a null string crosses as a null BSTR.
        /// </summary>
        [DispId(601)]
        string Expression {
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }   // Expression

        /// <summary>
        /// ChartObj is read-only and returns an interface typed as XList, whereas Chart under the
        /// next DispId is a read-write string.
        /// </summary>
        [DispId(602)]
        XList ChartObj {
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }   // ChartObj

        [DispId(603)]
        string Chart {
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }   // Chart

        /// <summary>
        /// MinVal, MaxVal and Zones form one set, and the Ex-suffixed trio at DispIds 607 to 609
        /// forms a second, independent set.
        /// </summary>
        [DispId(604)]
        double MinVal { get; [param: In] set; }

        [DispId(605)]
        double MaxVal { get; [param: In] set; }

        [DispId(606)]
        int Zones { get; [param: In] set; }

        [DispId(607)]
        double MinValEx { get; [param: In] set; }

        [DispId(608)]
        double MaxValEx { get; [param: In] set; }

        [DispId(609)]
        int ZonesEx { get; [param: In] set; }

        [DispId(610)]
        int SizeDefault { get; [param: In] set; }

        /// <summary>
        /// OLE_COLOR is a 32-bit value laid out as 0x00BBGGRR, so pure red is 0x000000FF and pure
        /// blue 0x00FF0000. Declaring it uint keeps a set high byte from reading as a negative
        /// number.
        /// </summary>
        [ComAliasName("stdole.OLE_COLOR")]
        [DispId(611)]
        uint ColorDefault {
            [return: ComAliasName("stdole.OLE_COLOR")]
            get;
            [param: In]
            [param: ComAliasName("stdole.OLE_COLOR")]
            set;
        }   // ColorDefault

        /// <summary>
        /// StartSize, EndSize, StartColor and EndColor, and their Ex versions at 616 to 619, are
        /// separate properties; nothing here ties a start value to its end value.
        /// </summary>
        [DispId(612)]
        int StartSize { get; [param: In] set; }

        [DispId(613)]
        int EndSize { get; [param: In] set; }

        [DispId(614)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint StartColor {
            [return: ComAliasName("stdole.OLE_COLOR")]
            get;
            [param: In]
            [param: ComAliasName("stdole.OLE_COLOR")]
            set;
        }   // StartColor

        [DispId(615)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint EndColor {
            [return: ComAliasName("stdole.OLE_COLOR")]
            get;
            [param: In]
            [param: ComAliasName("stdole.OLE_COLOR")]
            set;
        }   // EndColor

        [DispId(616)]
        int StartSizeEx { get; [param: In] set; }

        [DispId(617)]
        int EndSizeEx { get; [param: In] set; }

        [DispId(618)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint StartColorEx {
            [return: ComAliasName("stdole.OLE_COLOR")]
            get;
            [param: In]
            [param: ComAliasName("stdole.OLE_COLOR")]
            set;
        }   // StartColorEx

        [DispId(619)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint EndColorEx {
            [return: ComAliasName("stdole.OLE_COLOR")]
            get;
            [param: In]
            [param: ComAliasName("stdole.OLE_COLOR")]
            set;
        }   // EndColorEx

        [DispId(620)]
        int Round { get; [param: In] set; }

        /// <summary>
        /// ExpressionObj has only a getter and returns a plain int, unlike ChartObj, which returns
        /// an interface.
        /// </summary>
        [DispId(621)]
        int ExpressionObj { get; }

    } // IXGIS_ParamsRender

    /// <summary>
    /// IXGIS_ParamsSection represent rendering parameters for shapes
    /// </summary>	
    [ComImport]
    [Guid("B3A08E8C-BA0E-426E-9830-4FA2F318A5BF")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IXGIS_ParamsSection : IXBaseObject
    {
        /// <summary>
        /// IXGIS_ParamsSection and IXGIS_ParamsSectionPixel declare the same members in the same
        /// order under the same DispIds but carry different GUIDs, so a cast on a COM object is
        /// resolved by GUID.
        /// </summary>
        [DispId(100000301)]
        int DelphiObj {
            [TypeLibFunc(TypeLibFuncFlags.FHidden)]
            [DispId(100000301)]
            get;
        }

        [DispId(100000302)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);

        [DispId(303)]
        bool IsAssigned { get; [param: In] set; }

        [DispId(306)]
        int Serial { get; [param: In] set; }

        [DispId(307)]
        void Touch();

        /// <summary>
        /// Shape is marshaled as an interface pointer in both directions, and assigning null passes
        /// a null pointer.
        /// </summary>
        [DispId(401)]
        IXGIS_Shape Shape {
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }   // Shape

        [DispId(402)]
        string Style {
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }   // Style

        [DispId(403)]
        bool Visible { get; [param: In] set; }

        /// <summary>
        /// Zoom limits and scale limits are separate pairs of doubles under DispIds 404 to 407, and
        /// nothing here requires the minimum to be below the maximum.
        /// </summary>
        [DispId(404)]
        double MinZoom { get; [param: In] set; }

        [DispId(405)]
        double MaxZoom { get; [param: In] set; }

        [DispId(406)]
        double MinScale { get; [param: In] set; }

        [DispId(407)]
        double MaxScale { get; [param: In] set; }

        [DispId(408)]
        string Legend {
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }   // Legend

    } // IXGIS_ParamsSection

    /// <summary>
    /// IXGIS_ParamsSectionPixel represent rendering parameters for Pixel layer
    /// </summary>	
    [ComImport]
    [Guid("F2F4B77F-5FB1-48FC-A6E1-82E053069B67")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    public interface IXGIS_ParamsSectionPixel : IXBaseObject
    {
        [DispId(100000301)]
        int DelphiObj {
            [TypeLibFunc(TypeLibFuncFlags.FHidden)]
            [DispId(100000301)]
            get;
        }

        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [DispId(100000302)]
        void AttachDelphiObj([In] int _obj, [In] bool _own);

        [DispId(303)]
        bool IsAssigned { get; [param: In] set; }

        [DispId(306)]
        int Serial { get; [param: In] set; }

        [DispId(307)]
        void Touch();

        /// <summary>
        /// The DispIds match IXGIS_ParamsSection, so IDispatch code that calls by ID works the same
        /// against either interface.
        /// </summary>
        [DispId(401)]
        IXGIS_Shape Shape {
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }   // Shape

        [DispId(402)]
        string Style {
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }   // Style

        [DispId(403)]
        bool Visible { get; [param: In] set; }

        [DispId(404)]
        double MinZoom { get; [param: In] set; }

        [DispId(405)]
        double MaxZoom { get; [param: In] set; }

        [DispId(406)]
        double MinScale { get; [param: In] set; }

        [DispId(407)]
        double MaxScale { get; [param: In] set; }

        [DispId(408)]
        string Legend {
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }   // Legend

    } // IXGIS_ParamsSectionPixel

}  //end namespace
