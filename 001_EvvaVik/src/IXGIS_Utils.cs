/*
 * Declares a COM interface through which managed code calls a native utility object, mostly with
 * point, extent, line and shape interface pointers, doubles and strings as arguments and results.
 * No method has a managed body: each call goes through the runtime-callable wrapper into the
 * native object. Integers cross as 32-bit values, doubles as R8, strings as BSTR and object
 * parameters as VARIANT. Because geometry crosses as interface pointers, a result such as the
 * point from GisPoint can be passed straight into GisPoint2Point or GisMovePoint without building
 * managed structs. Casting a COM object to this interface makes the runtime query it for the Guid
 * below, and the cast throws InvalidCastException if the object does not answer.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Diagnostics.CodeAnalysis;
namespace EvvaVik
{
    /// <summary>
    /// With no InterfaceType attribute, the interface is treated as dual. Early-bound calls use
    /// vtable slots in declaration order, while late-bound callers find members by the DispId on
    /// each method. Reordering, inserting or removing members shifts every later slot and sends
    /// calls to the wrong native function, yet the code still compiles. The Guid and every DispId
    /// must therefore match the native type library exactly.
    /// </summary>
    [Guid("E3B6E3D9-5667-46E0-BC78-4663B75D2F23")]
    [TypeLibType(4160)]
    [ComImport]
    public interface IXGIS_Utils : IXBaseObject
    {
        // Functions:
        
        [DispId(100000302)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc((Int16)(64))]
        void AttachDelphiObj([MarshalAs(UnmanagedType.I4), In] System.Int32 _obj, [In] System.Boolean _own);
        
        /// <summary>
        /// Takes 32-bit integers and returns an XPoint, while GisPoint below takes doubles and
        /// returns a different interface type. No member sets PreserveSig, so a failing HRESULT
        /// from the native side surfaces here as an exception rather than as a null result.
        /// </summary>
        [DispId(301)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XPoint Point([MarshalAs(UnmanagedType.I4), In] System.Int32 _x, [MarshalAs(UnmanagedType.I4), In] System.Int32 _y);
        
        /// <summary>
        /// The four Int32 arguments are purely positional, in the order left, top, right, bottom.
        /// Passing them as (right, bottom, left, top) still compiles, so the order has to be
        /// checked by eye at each call site.
        /// </summary>
        [DispId(302)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XRect Rect([MarshalAs(UnmanagedType.I4), In] System.Int32 _left, [MarshalAs(UnmanagedType.I4), In] System.Int32 _top, [MarshalAs(UnmanagedType.I4), In] System.Int32 _right, [MarshalAs(UnmanagedType.I4), In] System.Int32 _bottom);
        
        /// <summary>
        /// Doubles are blittable and cross unchanged as R8, so a coordinate such as 12.345678901
        /// reaches the native side with no rounding by the marshaller.
        /// </summary>
        [DispId(303)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XGIS_Point GisPoint([MarshalAs(UnmanagedType.R8), In] System.Double _x, [MarshalAs(UnmanagedType.R8), In] System.Double _y);
        
        /// <summary>
        /// The last parameter carries Optional and DefaultParameterValue(0d), so C# callers may
        /// omit it. GisPoint3D(1, 2, 3) sends exactly what GisPoint3D(1, 2, 3, 0) sends. Only the
        /// fourth value has a default; x, y and z must always be supplied.
        /// </summary>
        [DispId(304)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XGIS_Point3D GisPoint3D([MarshalAs(UnmanagedType.R8), In] System.Double _x, [MarshalAs(UnmanagedType.R8), In] System.Double _y, [MarshalAs(UnmanagedType.R8), In] System.Double _z, [MarshalAs(UnmanagedType.R8), In, Optional, DefaultParameterValue(0d)] System.Double _m);
        
        /// <summary>
        /// Converts between the 2D and 3D point interfaces by passing one interface pointer in and
        /// getting a new one back. How the extra coordinate is filled is decided in native code,
        /// not by this declaration.
        /// </summary>
        [DispId(305)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XGIS_Point3D GisPoint3DFrom2D([MarshalAs(UnmanagedType.Interface), In] XGIS_Point _ptg);
        
        /// <summary>
        /// Counterpart of the method above in the other direction. The input point is passed In
        /// only, so the argument itself is not replaced on return.
        /// </summary>
        [DispId(306)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XGIS_Point GisPoint2DFrom3D([MarshalAs(UnmanagedType.Interface), In] XGIS_Point3D _ptg);
        
        /// <summary>
        /// Converts a 2D extent to a 3D one; the pair with the next method mirrors the point
        /// conversions above.
        /// </summary>
        [DispId(307)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XGIS_Extent3D GisExtent3DFrom2D([MarshalAs(UnmanagedType.Interface), In] XGIS_Extent _ext);
        
        [DispId(308)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XGIS_Extent GisExtent2DFrom3D([MarshalAs(UnmanagedType.Interface), In] XGIS_Extent3D _ext);
        
        /// <summary>
        /// Argument order is xmin, ymin, xmax, ymax. It follows the same min-then-max pattern as
        /// Rect, but takes doubles instead of integers.
        /// </summary>
        [DispId(309)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XGIS_Extent GisExtent([MarshalAs(UnmanagedType.R8), In] System.Double _xmin, [MarshalAs(UnmanagedType.R8), In] System.Double _ymin, [MarshalAs(UnmanagedType.R8), In] System.Double _xmax, [MarshalAs(UnmanagedType.R8), In] System.Double _ymax);
        
        /// <summary>
        /// Takes all three minimums first and then all three maximums, so the six doubles do not
        /// pair up as (x, y, z) corner triples. A call written as (x1, y1, z1, x2, y2, z2) matches
        /// this order.
        /// </summary>
        [DispId(310)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XGIS_Extent3D GisExtent3D([MarshalAs(UnmanagedType.R8), In] System.Double _xmin, [MarshalAs(UnmanagedType.R8), In] System.Double _ymin, [MarshalAs(UnmanagedType.R8), In] System.Double _zmin, [MarshalAs(UnmanagedType.R8), In] System.Double _xmax, [MarshalAs(UnmanagedType.R8), In] System.Double _ymax, [MarshalAs(UnmanagedType.R8), In] System.Double _zmax);
        
        /// <summary>
        /// This and the next three members return a plain double, so there is no wrapper object to
        /// keep or release. The 2D and 3D variants differ only in the extent interface they accept.
        /// </summary>
        [DispId(311)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Double GisExtentArea([MarshalAs(UnmanagedType.Interface), In] XGIS_Extent _extent);
        
        [DispId(312)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Double GisExtentArea3D([MarshalAs(UnmanagedType.Interface), In] XGIS_Extent3D _extent);
        
        [DispId(313)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Double GisExtentCubature([MarshalAs(UnmanagedType.Interface), In] XGIS_Extent _extent);
        
        [DispId(314)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Double GisExtentCubature3D([MarshalAs(UnmanagedType.Interface), In] XGIS_Extent3D _extent);
        
        /// <summary>
        /// Boolean results in a COM interface marshal as VARIANT_BOOL: the native side returns -1
        /// for true and 0 for false, and the caller receives a managed bool.
        /// </summary>
        [DispId(315)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Boolean GisIsSamePoint([MarshalAs(UnmanagedType.Interface), In] XGIS_Point _ptg1, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point _ptg2);
        
        [DispId(316)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Boolean GisIsSamePoint3D([MarshalAs(UnmanagedType.Interface), In] XGIS_Point3D _ptg1, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point3D _ptg2);
        
        /// <summary>
        /// Like the point comparisons above, this takes two interface pointers of the same type, so
        /// swapping them compiles. Whether the order matters is decided natively.
        /// </summary>
        [DispId(317)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Boolean GisIsSameExtent([MarshalAs(UnmanagedType.Interface), In] XGIS_Extent _extent1, [MarshalAs(UnmanagedType.Interface), In] XGIS_Extent _extent2);
        
        [DispId(318)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Boolean GisIsSameExtent3D([MarshalAs(UnmanagedType.Interface), In] XGIS_Extent3D _extent1, [MarshalAs(UnmanagedType.Interface), In] XGIS_Extent3D _extent2);
        
        /// <summary>
        /// Takes no arguments, so the whole extent value comes from the native side. The 3D and
        /// "NoWorld" members that follow are shaped the same way.
        /// </summary>
        [DispId(319)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XGIS_Extent GisWholeWorld();
        
        [DispId(320)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XGIS_Extent3D GisWholeWorld3D();
        
        [DispId(321)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XGIS_Extent GisNoWorld();
        
        [DispId(322)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XGIS_Extent3D GisNoWorld3D();
        
        /// <summary>
        /// Takes one extent and returns a VARIANT_BOOL-backed bool, so it can test a value obtained
        /// from GisNoWorld or from any other extent-producing member here.
        /// </summary>
        [DispId(323)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Boolean GisIsNoWorld([MarshalAs(UnmanagedType.Interface), In] XGIS_Extent _extent);
        
        [DispId(324)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Boolean GisIsNoWorld3D([MarshalAs(UnmanagedType.Interface), In] XGIS_Extent3D _extent);
        
        /// <summary>
        /// Both values cross as R8 and the result comes back as R8. Each call is a full native
        /// round trip.
        /// </summary>
        [DispId(325)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Double GisDMin([MarshalAs(UnmanagedType.R8), In] System.Double _val1, [MarshalAs(UnmanagedType.R8), In] System.Double _val2);
        
        [DispId(326)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Double GisDMax([MarshalAs(UnmanagedType.R8), In] System.Double _val1, [MarshalAs(UnmanagedType.R8), In] System.Double _val2);
        
        /// <summary>
        /// Both extents go in as In interface pointers, and a separate extent interface comes back.
        /// Neither argument is replaced by the call.
        /// </summary>
        [DispId(327)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XGIS_Extent GisMaxExtent([MarshalAs(UnmanagedType.Interface), In] XGIS_Extent _extent1, [MarshalAs(UnmanagedType.Interface), In] XGIS_Extent _extent2);
        
        [DispId(328)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XGIS_Extent3D GisMaxExtent3D([MarshalAs(UnmanagedType.Interface), In] XGIS_Extent3D _extent1, [MarshalAs(UnmanagedType.Interface), In] XGIS_Extent3D _extent2);
        
        /// <summary>
        /// Returns a bool for two extents of the same dimension. A 2D and a 3D extent cannot be
        /// mixed, because each overload is typed to one interface.
        /// </summary>
        [DispId(329)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Boolean GisIsCommonExtent([MarshalAs(UnmanagedType.Interface), In] XGIS_Extent _extent1, [MarshalAs(UnmanagedType.Interface), In] XGIS_Extent _extent2);
        
        [DispId(330)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Boolean GisIsCommonExtent3D([MarshalAs(UnmanagedType.Interface), In] XGIS_Extent3D _extent1, [MarshalAs(UnmanagedType.Interface), In] XGIS_Extent3D _extent2);
        
        /// <summary>
        /// Placed among the 3D extent members. Its 2D counterpart, GisIsContainExtent, appears much
        /// later with a higher DispId. Vtable slots follow this declaration order, not DispId
        /// order.
        /// </summary>
        [DispId(331)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Boolean GisIsContainExtent3D([MarshalAs(UnmanagedType.Interface), In] XGIS_Extent3D _extent1, [MarshalAs(UnmanagedType.Interface), In] XGIS_Extent3D _extent2);
        
        /// <summary>
        /// Returns an extent interface built natively from the two inputs. The 3D variant that
        /// follows takes and returns the 3D extent type.
        /// </summary>
        [DispId(332)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XGIS_Extent GisCommonExtent([MarshalAs(UnmanagedType.Interface), In] XGIS_Extent _extent1, [MarshalAs(UnmanagedType.Interface), In] XGIS_Extent _extent2);
        
        [DispId(333)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XGIS_Extent3D GisCommonExtent3D([MarshalAs(UnmanagedType.Interface), In] XGIS_Extent3D _extent1, [MarshalAs(UnmanagedType.Interface), In] XGIS_Extent3D _extent2);
        
        /// <summary>
        /// Takes the two end points of a line as separate point interfaces, not as a line object.
        /// The next members take the same pair where a line is involved.
        /// </summary>
        [DispId(334)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Double GisLineLength([MarshalAs(UnmanagedType.Interface), In] XGIS_Point _lineA, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point _lineB);
        
        /// <summary>
        /// Takes two 2D points and returns a double; the 3D overload that follows uses the 3D point
        /// interface for both arguments.
        /// </summary>
        [DispId(335)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Double GisPoint2Point([MarshalAs(UnmanagedType.Interface), In] XGIS_Point _ptg1, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point _ptg2);
        
        [DispId(336)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Double GisPoint2Point3D([MarshalAs(UnmanagedType.Interface), In] XGIS_Point3D _ptg1, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point3D _ptg2);
        
        /// <summary>
        /// The first two arguments are the line ends and the third is the separate point. All three
        /// share one type, so a wrong order compiles silently.
        /// </summary>
        [DispId(337)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Double GisLine2Point([MarshalAs(UnmanagedType.Interface), In] XGIS_Point _lineA, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point _lineB, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point _ptg);
        
        [DispId(338)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Double GisLine2Point3D([MarshalAs(UnmanagedType.Interface), In] XGIS_Point3D _lineA, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point3D _lineB, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point3D _ptg);
        
        /// <summary>
        /// Same argument layout as GisLine2Point, but returns a point interface instead of a
        /// double.
        /// </summary>
        [DispId(339)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XGIS_Point GisPointOnLine([MarshalAs(UnmanagedType.Interface), In] XGIS_Point _lineA, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point _lineB, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point _ptg);
        
        [DispId(340)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XGIS_Point3D GisPointOnLine3D([MarshalAs(UnmanagedType.Interface), In] XGIS_Point3D _lineA, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point3D _lineB, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point3D _ptg);
        
        /// <summary>
        /// A delta is carried in the same XGIS_Point interface as a position, so the result can be
        /// fed straight into GisMovePoint as its second argument.
        /// </summary>
        [DispId(341)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XGIS_Point GisPointsDelta([MarshalAs(UnmanagedType.Interface), In] XGIS_Point _pt1, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point _pt2);
        
        [DispId(342)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XGIS_Point3D GisPointsDelta3D([MarshalAs(UnmanagedType.Interface), In] XGIS_Point3D _pt1, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point3D _pt2);
        
        /// <summary>
        /// The second argument is the delta, usually a result of GisPointsDelta, and both points
        /// share one interface type.
        /// </summary>
        [DispId(343)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XGIS_Point GisMovePoint([MarshalAs(UnmanagedType.Interface), In] XGIS_Point _ptg, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point _delta);
        
        [DispId(344)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XGIS_Point3D GisMovePoint3D([MarshalAs(UnmanagedType.Interface), In] XGIS_Point3D _ptg, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point3D _delta);
        
        /// <summary>
        /// The reference point comes first, then the point to change, then a double factor. Because
        /// both points share a type, swapping them compiles.
        /// </summary>
        [DispId(345)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XGIS_Point GisScalePoint([MarshalAs(UnmanagedType.Interface), In] XGIS_Point _ref, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point _ptg, [MarshalAs(UnmanagedType.R8), In] System.Double _scale);
        
        [DispId(346)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XGIS_Point3D GisScalePoint3D([MarshalAs(UnmanagedType.Interface), In] XGIS_Point3D _ref, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point3D _ptg, [MarshalAs(UnmanagedType.R8), In] System.Double _scale);
        
        /// <summary>
        /// Same layout as GisScalePoint, with a double angle in place of the scale factor. The
        /// angle unit is whatever the native code expects; this declaration does not convert it.
        /// </summary>
        [DispId(347)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XGIS_Point GisRotatePoint([MarshalAs(UnmanagedType.Interface), In] XGIS_Point _ref, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point _ptg, [MarshalAs(UnmanagedType.R8), In] System.Double _angle);
        
        /// <summary>
        /// Takes an extent and returns a point interface; the extent argument is not modified on
        /// the managed side.
        /// </summary>
        [DispId(348)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XGIS_Point GisCenterPoint([MarshalAs(UnmanagedType.Interface), In] XGIS_Extent _extent);
        
        /// <summary>
        /// The native BSTR result is copied into a managed string and freed by the marshaller, so
        /// the caller owns no native memory afterwards.
        /// </summary>
        [DispId(349)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GisRadToCompass([MarshalAs(UnmanagedType.R8), In] System.Double _angle);
        
        /// <summary>
        /// The enum argument is sent as its 32-bit value. The returned VARIANT becomes a managed
        /// object: a VT_EMPTY result arrives as null, and other variant types arrive as boxed
        /// values or strings.
        /// </summary>
        [DispId(350)]
        [return: MarshalAs(UnmanagedType.Struct)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Object GisDefaultField([MarshalAs(UnmanagedType.I4), In] XGIS_FieldType _type);
        
        /// <summary>
        /// OLE_COLOR travels as an unsigned 32-bit value in both directions, and the marshaller
        /// does not reinterpret it.
        /// </summary>
        [DispId(351)]
        [return: ComAliasName("stdole.OLE_COLOR")]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.UInt32 GisSafeColor([ComAliasName("stdole.OLE_COLOR"), In] System.UInt32 _color);
        
        /// <summary>
        /// Returns a path string produced entirely on the native side, with no input from the
        /// caller.
        /// </summary>
        [DispId(352)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GisSamplesDataDir();
        
        /// <summary>
        /// Converts a double to a string. The reverse members below parse a string back to a
        /// double, and a failure there reaches the caller only as an exception raised from a
        /// failing HRESULT.
        /// </summary>
        [DispId(353)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GisLongitudeToStr([MarshalAs(UnmanagedType.R8), In] System.Double _val);
        
        [DispId(354)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GisLatitudeToStr([MarshalAs(UnmanagedType.R8), In] System.Double _val);
        
        [DispId(355)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Double GisStrToLongitude([MarshalAs(UnmanagedType.BStr), In] System.String _txt);
        
        [DispId(356)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Double GisStrToLatitude([MarshalAs(UnmanagedType.BStr), In] System.String _txt);
        
        /// <summary>
        /// Takes a point and then an extent; the argument order differs in type, so a swap will not
        /// compile.
        /// </summary>
        [DispId(357)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Boolean GisIsPointInsideExtent([MarshalAs(UnmanagedType.Interface), In] XGIS_Point _ptg, [MarshalAs(UnmanagedType.Interface), In] XGIS_Extent _extent);
        
        /// <summary>
        /// Takes two line interfaces rather than point pairs, unlike the point-based line members
        /// above.
        /// </summary>
        [DispId(359)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Boolean GisIsLinesCommonPoint([MarshalAs(UnmanagedType.Interface), In] XGIS_Line _line1, [MarshalAs(UnmanagedType.Interface), In] XGIS_Line _line2);
        
        /// <summary>
        /// The point is passed by ref with In and Out. It must be assigned before the call, and on
        /// return the variable may hold a different point interface set by the native side. The
        /// bool result is the method's return value, separate from that point.
        /// </summary>
        [DispId(360)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Boolean GisGetLinesCrossing([MarshalAs(UnmanagedType.Interface), In] XGIS_Line _line1, [MarshalAs(UnmanagedType.Interface), In] XGIS_Line _line2, [MarshalAs(UnmanagedType.Interface), In, Out] ref XGIS_Point _ptg);
        
        /// <summary>
        /// Takes an object interface and a name string, and answers with a VARIANT_BOOL-backed
        /// bool.
        /// </summary>
        [DispId(361)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Boolean IsInherited([MarshalAs(UnmanagedType.Interface), In] XBaseObject _interface, [MarshalAs(UnmanagedType.BStr), In] System.String _name);
        
        /// <summary>
        /// The text goes in as a BSTR and a shape interface comes back. A text the native parser
        /// rejects surfaces as an exception only if it returns a failing HRESULT.
        /// </summary>
        [DispId(362)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IXGIS_Shape GisCreateShapeFromWKT([MarshalAs(UnmanagedType.BStr), In] System.String _wkt);
        
        /// <summary>
        /// The argument is wrapped in a VARIANT, so a managed byte[] travels as a SAFEARRAY of
        /// bytes. Which variant types are accepted is decided natively; GisCreateShapeFromGDO below
        /// uses the same marshalling.
        /// </summary>
        [DispId(363)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IXGIS_Shape GisCreateShapeFromWKB([MarshalAs(UnmanagedType.Struct), In] System.Object _wkb);
        
        [DispId(364)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IXGIS_Shape GisCreateShapeFromGDO([MarshalAs(UnmanagedType.Struct), In] System.Object _gdo);
        
        /// <summary>
        /// Takes two strings, a name and a path, and returns the abstract layer interface. The
        /// concrete layer type behind it is chosen natively.
        /// </summary>
        [DispId(365)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IXGIS_LayerAbstract GisCreateLayer([MarshalAs(UnmanagedType.BStr), In] System.String _name, [MarshalAs(UnmanagedType.BStr), In] System.String _path);
        
        /// <summary>
        /// The enum parameter is sent as its underlying integer, and the bool as VARIANT_BOOL. The
        /// result is a single BSTR, not a list.
        /// </summary>
        [DispId(366)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GisSupportedFiles([ComAliasName("EvvaVik.XGIS_FileTypes"), In] XGIS_FileTypes _mode, [In] System.Boolean _save);
        
        /// <summary>
        /// Returns a plain 32-bit integer with no arguments; GisSystemCodePage below has the same
        /// shape.
        /// </summary>
        [DispId(368)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Int32 GisLocalizedCharset();
        
        /// <summary>
        /// Returns nothing. Success is signalled only by the absence of an exception, and the
        /// second string names a path chosen by the caller.
        /// </summary>
        [DispId(369)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GisLocalizedStringsFromString([MarshalAs(UnmanagedType.BStr), In] System.String _localization, [MarshalAs(UnmanagedType.BStr), In] System.String _errpath);
        
        /// <summary>
        /// Same contract as the string-based variant above, with a separate path and language
        /// string in place of the inline text.
        /// </summary>
        [DispId(370)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GisLocalizedStringsFromFile([MarshalAs(UnmanagedType.BStr), In] System.String _path, [MarshalAs(UnmanagedType.BStr), In] System.String _language, [MarshalAs(UnmanagedType.BStr), In] System.String _errpath);
        
        [DispId(371)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Int32 GisSystemCodePage();
        
        /// <summary>
        /// Values named like constants are fetched through method calls rather than compiled in, so
        /// each use is a native round trip.
        /// </summary>
        [DispId(372)]
        [return: ComAliasName("stdole.OLE_COLOR")]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.UInt32 GIS_RENDER_COLOR();
        
        [DispId(373)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Int32 GIS_RENDER_SIZE();
        
        /// <summary>
        /// Each GIS_RELATE member takes no arguments and returns a BSTR whose content is defined by
        /// the native library, not by this file. These members run from here through the end of the
        /// interface, interleaved with other methods; callers needing a value repeatedly can keep
        /// the returned string.
        /// </summary>
        [DispId(374)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_RELATE_EQUALITY();
        
        [DispId(375)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_RELATE_DISJOINT();
        
        [DispId(376)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_RELATE_INTERSECT();
        
        [DispId(377)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_RELATE_INTERSECT1();
        
        [DispId(378)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_RELATE_INTERSECT2();
        
        [DispId(379)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_RELATE_INTERSECT3();
        
        [DispId(380)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_RELATE_TOUCH_INTERIOR();
        
        [DispId(381)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_RELATE_TOUCH();
        
        [DispId(382)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_RELATE_CROSS();
        
        [DispId(383)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_RELATE_CROSS_LINE();
        
        [DispId(384)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_RELATE_WITHIN();
        
        [DispId(385)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_RELATE_CONTAINS();
        
        [DispId(386)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_RELATE_OVERLAP();
        
        [DispId(387)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_RELATE_OVERLAP_LINE();
        
        /// <summary>
        /// Takes four loose points, the two ends of the first line and then the two ends of the
        /// second. Mixing up the pairs compiles because all four share one type.
        /// </summary>
        [DispId(389)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Double GisLine2Line([MarshalAs(UnmanagedType.Interface), In] XGIS_Point _line1A, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point _line1B, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point _line2A, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point _line2B);
        
        [DispId(390)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Double GisLine2Line3D([MarshalAs(UnmanagedType.Interface), In] XGIS_Point3D _line1A, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point3D _line1B, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point3D _line2A, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point3D _line2B);
        
        /// <summary>
        /// 2D counterpart of GisIsContainExtent3D. Argument order is extent1 then extent2, and both
        /// arguments have the same type.
        /// </summary>
        [DispId(391)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Boolean GisIsContainExtent([MarshalAs(UnmanagedType.Interface), In] XGIS_Extent _extent1, [MarshalAs(UnmanagedType.Interface), In] XGIS_Extent _extent2);
        
        /// <summary>
        /// Takes one bool and returns nothing, so its effect is held as state in the native object
        /// and not visible from this interface.
        /// </summary>
        [DispId(392)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void GisTopologyForceShapeFixing([In] System.Boolean _mode);
        
        [DispId(393)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_RELATE_LINE_CROSS_POLYGON();
        
        [DispId(394)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_RELATE_POLYGON_CROSSED_BY_LINE();
        
        [DispId(395)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_RELATE_LINE_CROSS_LINE();
        
        [DispId(396)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_RELATE_LINE_TRAVERS_POLYGON();
        
        [DispId(397)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_RELATE_POLYGON_TRAVERSED_BY_LINE();
        
        [DispId(398)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_RELATE_LINE_CROSSTRAVERS_POLYGON();
        
        [DispId(399)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_RELATE_POLYGON_CROSSTRAVERSED_BY_LINE();
        
        /// <summary>
        /// This group of GIS_RELATE members follows the same no-argument BSTR contract described
        /// above.
        /// </summary>
        [DispId(400)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_RELATE_INTERSECT_INTERIOR_INTERIOR();
        
        [DispId(401)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_RELATE_INTERSECT_INTERIOR_BOUNDARY();
        
        [DispId(402)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_RELATE_INTERSECT_BOUNDARY_INTERIOR();
        
        [DispId(403)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_RELATE_INTERSECT_BOUNDARY_BOUNDARY();
        
        [DispId(404)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_RELATE_TOUCH_BOUNDARY_INTERIOR();
        
        [DispId(405)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_RELATE_TOUCH_INTERIOR_BOUNDARY();
        
        [DispId(406)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_RELATE_TOUCH_BOUNDARY_BOUNDARY();
        
        /// <summary>
        /// The first three points go in, and the center, radius, start and stop come back through
        /// out parameters that the caller need not initialise. The bool result is returned
        /// separately and should be checked before the outputs are used.
        /// </summary>
        [DispId(407)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Boolean GisCircleFrom3Points([MarshalAs(UnmanagedType.Interface), In] XGIS_Point _ptg1, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point _ptg2, [MarshalAs(UnmanagedType.Interface), In] XGIS_Point _ptg3, [MarshalAs(UnmanagedType.Interface), Out] out XGIS_Point _center, [MarshalAs(UnmanagedType.R8), Out] out System.Double _radius, [MarshalAs(UnmanagedType.R8), Out] out System.Double _start, [MarshalAs(UnmanagedType.R8), Out] out System.Double _stop);
        
        /// <summary>
        /// Same no-argument BSTR contract as the GIS_RELATE members, with its value supplied by the
        /// native library.
        /// </summary>
        [DispId(408)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_BUSY_NOEVENTS();
        
        [DispId(409)]
        [return: MarshalAs(UnmanagedType.BStr)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.String GIS_BUSY_NOHOURGLASS();
    }
}
