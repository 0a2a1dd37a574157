/*
 * Declares the managed view of a dual COM interface, so .NET code can drive a native viewer object
 * through either its vtable or IDispatch. Every member has no body and is marked InternalCall with
 * Runtime code type, so the CLR's COM interop layer forwards each call to the object behind the
 * interface pointer and converts arguments as the MarshalAs attributes direct. Early-bound calls
 * go by each member's slot in declaration order, and late-bound calls go by DispId, so both the
 * order and each id must match the component's type library. The members pass map types (points,
 * extents, rectangles), printer and picture objects, and plain flags and numbers. Any state shared
 * between members lives only inside the native object.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.Security;
using stdole;

namespace EvvaVik
{
    // --------------------------------------------------------------------------------------------

    [ComImport, TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual), Guid("A1157BED-62C9-499F-BB01-DCF629F46C0A")]
    public interface IXGIS_ViewerWnd : IXBaseObject
    {
        // properties
        [DispId(100000301)]
        int DelphiObj { [DispId(100000301), TypeLibFunc((short)0x40), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.I4)] get; }


        // undoc methods and properties
        [DispId(100000302), TypeLibFunc((short)0x40), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void AttachDelphiObj([In][MarshalAs(UnmanagedType.I4)] int _obj, [In] bool _own);


        /// <summary>
        /// Lock and Unlock take no arguments and return nothing, so any state they change is held
        /// by the native object; IsLocked at 0x16C is the shown member that reads a flag of that
        /// name back. Ids 301 to 345 are written in decimal and the run continues in hex from 0x16A
        /// (362), so the two notations form one id space and a new member needs an id not already
        /// used in either form.
        /// </summary>
        [DispId(301), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void Lock();
        /// <summary>
        /// The only link to Lock is the name: no handle or token passes between the two calls.
        /// </summary>
        [DispId(302), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void Unlock();
        /// <summary>
        /// _strict is optional with a default of true, and C# writes that default into the caller's
        /// compiled code, so Open(path) sends VARIANT_TRUE. VariantBool carries true as -1 and
        /// false as 0. The path travels as a BSTR that the marshaler allocates for the call.
        /// </summary>
        [DispId(303), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void Open([In][MarshalAs(UnmanagedType.BStr)] string _path, [Optional, DefaultParameterValue(true), MarshalAs(UnmanagedType.VariantBool)] bool _strict);
        /// <summary>
        /// Close takes nothing and returns nothing; Open is the only shown member that takes a path
        /// to reopen with.
        /// </summary>
        [DispId(304), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void Close();
        /// <summary>
        /// ReadConfig, RereadConfig and WriteConfig take no arguments, so nothing passed from
        /// managed code selects what they read or write.
        /// </summary>
        [DispId(305), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void ReadConfig();
        [DispId(306), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void RereadConfig();
        [DispId(307), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void WriteConfig();
        /// <summary>
        /// The layer goes across as a COM interface pointer of the same IXGIS_LayerAbstract type
        /// that Get returns, so a layer fetched by name can be handed straight back to Add.
        /// </summary>
        [DispId(308), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void Add([In][MarshalAs(UnmanagedType.Interface)] IXGIS_LayerAbstract _layer);
        /// <summary>
        /// Get and Delete both key on a name sent as a BSTR. The returned interface is wrapped in a
        /// runtime callable wrapper, and the CLR reuses one wrapper per native object in a process,
        /// so two Get calls that return the same object give the same managed reference.
        /// </summary>
        [DispId(309), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] IXGIS_LayerAbstract Get([In][MarshalAs(UnmanagedType.BStr)] string _name);
        [DispId(310), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void Delete([In][MarshalAs(UnmanagedType.BStr)] string _name);
        /// <summary>
        /// Update, PaintMinimum, PaintFull and Draw are all parameterless void calls that differ
        /// only in id and slot, so a late-bound caller that uses a wrong id among 311 to 314
        /// reaches a different member without any type error.
        /// </summary>
        [DispId(311), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void Update();
        [DispId(312), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void PaintMinimum();
        [DispId(313), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void PaintFull();
        [DispId(314), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void Draw();
        /// <summary>
        /// The trailing underscore is part of the name as it stands; early-bound calls go by slot
        /// and late-bound ones by id 315, so the C# name itself is never sent across.
        /// </summary>
        [DispId(315), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void Print_([In][MarshalAs(UnmanagedType.Interface)] IXGIS_Printer _printer);
        /// <summary>
        /// _scale is passed by ref and marked both In and Out, so the caller's double goes in and
        /// whatever the native side writes comes back into the same variable; a variable must be
        /// passed, not a constant. The XRect and XGIS_Extent pair is the same pair of types that
        /// MapToScreenRect and ScreenToMapRect convert between.
        /// </summary>
        [DispId(316), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void PrintRect([In][MarshalAs(UnmanagedType.Interface)] IXGIS_Printer _printer, [In][MarshalAs(UnmanagedType.Interface)] XRect _rect, [In][MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In][MarshalAs(UnmanagedType.R8), Out] ref double _scale);
        /// <summary>
        /// Takes only a path and returns an XList interface; ExportToImage takes the same path as
        /// its first argument, so the list can be fetched for a path before exporting to it.
        /// </summary>
        [DispId(317), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] XList ExportToImageCapabilities([In][MarshalAs(UnmanagedType.BStr)] string _path);
        /// <summary>
        /// Only _path and _extent are required; the five trailing ints default to 1024, 1024, 90, 0
        /// and 300 in that order, so ExportToImage(p, e, 2048) sends width 2048, height 1024,
        /// quality 90, subformat 0 and dpi 300. Because defaults are compiled into callers,
        /// changing one here only affects code rebuilt against this declaration.
        /// </summary>
        [DispId(318), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void ExportToImage([In][MarshalAs(UnmanagedType.BStr)] string _path, [In][MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [Optional, DefaultParameterValue(1024), MarshalAs(UnmanagedType.I4)] int _width, [Optional, DefaultParameterValue(1024), MarshalAs(UnmanagedType.I4)] int _height, [Optional, DefaultParameterValue(90), MarshalAs(UnmanagedType.I4)] int _quality, [Optional, DefaultParameterValue(0), MarshalAs(UnmanagedType.I4)] int _subformat, [Optional, DefaultParameterValue(300), MarshalAs(UnmanagedType.I4)] int _dpi);
        /// <summary>
        /// _relativepath defaults to true here and in SaveProjectAs; SaveProjectAs puts the target
        /// path first, so the flag is its second argument.
        /// </summary>
        [DispId(319), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void SaveProject([Optional, DefaultParameterValue(true), MarshalAs(UnmanagedType.VariantBool)] bool _relativepath);
        [DispId(320), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void SaveProjectAs([In][MarshalAs(UnmanagedType.BStr)] string _path, [Optional, DefaultParameterValue(true), MarshalAs(UnmanagedType.VariantBool)] bool _relativepath);
        /// <summary>
        /// SaveData, RevertAll and SaveAll are parameterless; MustSave is the one member of this
        /// group that returns a value, a VARIANT_BOOL converted to a .NET bool.
        /// </summary>
        [DispId(321), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void SaveData();
        [DispId(322), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void RevertAll();
        [DispId(323), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void SaveAll();
        [DispId(324), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.VariantBool)] bool MustSave();
        /// <summary>
        /// RecalcExtent, Reposition and Invalidate take nothing and return nothing; Extent,
        /// BigExtent and VisibleExtent are the shown members that expose extents afterwards.
        /// </summary>
        [DispId(325), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void RecalcExtent();
        [DispId(326), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void Reposition();
        [DispId(327), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void Invalidate();
        /// <summary>
        /// _rct is a map-side XGIS_Extent, not a screen XRect; _full defaults to true, so
        /// InvalidateExtent(e) sends the same call as InvalidateExtent(e, true).
        /// </summary>
        [DispId(328), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void InvalidateExtent([In][MarshalAs(UnmanagedType.Interface)] XGIS_Extent _rct, [Optional, DefaultParameterValue(true), MarshalAs(UnmanagedType.VariantBool)] bool _full);
        /// <summary>
        /// Returns an R8 double, the same type as the Zoom property at 0x182, so the result can be
        /// assigned to Zoom directly; FullExtent at 330 is the void, parameterless member beside
        /// it.
        /// </summary>
        [DispId(329), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.R8)] double FullExtentZoom();
        [DispId(330), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void FullExtent();
        /// <summary>
        /// Takes a map point, a double _prec and an optional _visible that defaults to true, and
        /// returns a shape as an interface pointer. A null interface pointer from the native side
        /// arrives as a null reference, so callers must check the result before use.
        /// </summary>
        [DispId(331), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] IXGIS_ShapeAbstract Locate([In][MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg, [In][MarshalAs(UnmanagedType.R8)] double _prec, [Optional, DefaultParameterValue(true), MarshalAs(UnmanagedType.VariantBool)] bool _visible);
        /// <summary>
        /// The conversion members come in mirrored pairs: MapToScreen goes from XGIS_Point to
        /// XPoint and ScreenToMap goes back; the Ex pair at 334 and 335 keeps XGIS_Point on both
        /// sides; the Rect pair maps XGIS_Extent to XRect and back. Each argument is In only, so
        /// the converted value arrives only as the return value.
        /// </summary>
        [DispId(332), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] XPoint MapToScreen([In][MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        [DispId(333), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] XGIS_Point ScreenToMap([In][MarshalAs(UnmanagedType.Interface)] XPoint _ptg);
        [DispId(334), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] XGIS_Point MapToScreenEx([In][MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        /// <summary>
        /// The lower-case t in ScreentoMapEx is part of the name; binding uses slot order or id
        /// 335, so the spelling only matters to C# callers.
        /// </summary>
        [DispId(335), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] XGIS_Point ScreentoMapEx([In][MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        [DispId(336), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] XRect MapToScreenRect([In][MarshalAs(UnmanagedType.Interface)] XGIS_Extent _rct);
        [DispId(337), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] XGIS_Extent ScreenToMapRect([In][MarshalAs(UnmanagedType.Interface)] XRect _rct);
        /// <summary>
        /// PixelsToTwips and TwipsToPixels take and return I4 ints, so every result is a whole
        /// number; when a value does not convert evenly the fraction is lost, and a round trip need
        /// not return the starting value.
        /// </summary>
        [DispId(338), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.I4)] int PixelsToTwips([In][MarshalAs(UnmanagedType.I4)] int _size);
        [DispId(339), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.I4)] int TwipsToPixels([In][MarshalAs(UnmanagedType.I4)] int _size);
        /// <summary>
        /// _dx and _dy are In/Out refs: the requested shift in whole units goes in and the native
        /// side may write other values back, so read both after the call. MoveViewportEx at 343 has
        /// the same shape with doubles.
        /// </summary>
        [DispId(340), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void MoveViewport([In][Out][MarshalAs(UnmanagedType.I4)] ref int _dx, [In][Out][MarshalAs(UnmanagedType.I4)] ref int _dy);
        /// <summary>
        /// Takes the position as two ref doubles rather than an XGIS_Point, unlike the Viewport
        /// property at 0x17E and CenterViewport at 342; both values are In/Out, so pass variables
        /// and read them back after the call.
        /// </summary>
        [DispId(341), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void SetViewport([In][Out][MarshalAs(UnmanagedType.R8)] ref double _x, [In][Out][MarshalAs(UnmanagedType.R8)] ref double _y);
        [DispId(342), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void CenterViewport([In][MarshalAs(UnmanagedType.Interface)] XGIS_Point _ptg);
        [DispId(343), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void MoveViewportEx([In][Out][MarshalAs(UnmanagedType.R8)] ref double _dx, [In][Out][MarshalAs(UnmanagedType.R8)] ref double _dy);
        /// <summary>
        /// InPaint and IsEmpty declare only a getter, so assigning them does not compile; both
        /// arrive as VARIANT_BOOL converted to bool.
        /// </summary>
        [DispId(344)] bool InPaint { [DispId(344), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.VariantBool)] get; }
        [DispId(345)] bool IsEmpty { [DispId(345), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.VariantBool)] get; }
        /// <summary>
        /// 0x16A is 362 in decimal. Later ids are mostly hex, with a few decimal ones in the same
        /// run: 370 is 0x172, which falls between HDC at 0x171 and ProjectName at 0x173. Items
        /// returns an XList interface pointer.
        /// </summary>
        [DispId(0x16A)] XList Items { [DispId(0x16A), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Both accessors carry the same id, 0x16B, which is how IDispatch pairs a property's get
        /// and put; the setter's VARIANT_BOOL value is marked In.
        /// </summary>
        [DispId(0x16B)] bool InterruptByEsc { [DispId(0x16B), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.VariantBool)] get; [DispId(0x16B), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: MarshalAs(UnmanagedType.VariantBool), In] set; }
        [DispId(0x16C)] bool IsLocked { [DispId(0x16C), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.VariantBool)] get; }
        [DispId(0x16D)] bool InIncrementalPaint { [DispId(0x16D), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.VariantBool)] get; }
        [DispId(0x16E)] bool InDirectPaint { [DispId(0x16E), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.VariantBool)] get; }
        /// <summary>
        /// No MarshalAs is given, so the default COM marshaling for the XGIS_DrawMode type applies.
        /// Device, Mode, BorderStyle, ScrollBars, Align and ModeMouseButton follow the same
        /// pattern.
        /// </summary>
        [DispId(0x16F)] XGIS_DrawMode DrawMode { [DispId(0x16F), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        /// <summary>
        /// HWnd and HDC are returned as I4 into int; PrintDC at 0x19E takes its _dc as the same int
        /// type, so the HDC value can be passed there unchanged.
        /// </summary>
        [DispId(0x170)] int HWnd { [DispId(0x170), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.I4)] get; }
        [DispId(0x171)] int HDC { [DispId(0x171), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.I4)] get; }
        /// <summary>
        /// Device is read-write at 370, while DeviceOld at 0x1A6 is read-only with the same
        /// XGIS_Device type; LockCacheChart, LockCacheLabel and UnlockCache also use XGIS_Device.
        /// </summary>
        [DispId(370)] XGIS_Device Device { [DispId(370), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [DispId(370), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In] set; }
        [DispId(0x173)] string ProjectName { [DispId(0x173), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Extent, BigExtent and TileExtent are get-only, while RestrictedExtent and VisibleExtent
        /// also have setters; each passes an XGIS_Extent interface pointer.
        /// </summary>
        [DispId(0x175)] XGIS_Extent Extent { [DispId(0x175), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(0x176)] XGIS_Extent BigExtent { [DispId(0x176), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// A read-write I4; the declaration sets no range, so any int value reaches the native
        /// setter with no check on this side.
        /// </summary>
        [DispId(0x177)] int BigExtentMargin { [DispId(0x177), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.I4)] get; [DispId(0x177), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.I4)] set; }
        [DispId(0x178)] XGIS_Extent RestrictedExtent { [DispId(0x178), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(0x178), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        /// <summary>
        /// RotationAngle is an R8 double and RotationPoint is an XGIS_Point; they are separate
        /// read-write properties, so each needs its own set call.
        /// </summary>
        [DispId(0x179)] double RotationAngle { [DispId(0x179), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.R8)] get; [DispId(0x179), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.R8)] set; }
        [DispId(0x17A)] XGIS_Point RotationPoint { [DispId(0x17A), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(0x17A), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        /// <summary>
        /// Get-only, returning an XGIS_Units interface pointer.
        /// </summary>
        [DispId(0x17B)] XGIS_Units Units { [DispId(0x17B), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// VisibleExtent is set as a whole extent, whereas Viewport, Center and CenterPtg below are
        /// each set as a single XGIS_Point.
        /// </summary>
        [DispId(0x17C)] XGIS_Extent VisibleExtent { [DispId(0x17C), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(0x17C), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x17E)] XGIS_Point Viewport { [DispId(0x17E), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(0x17E), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        /// <summary>
        /// Unlike Viewport, ViewportOffset uses XPoint, the same screen-side type that MapToScreen
        /// returns.
        /// </summary>
        [DispId(0x17F)] XPoint ViewportOffset { [DispId(0x17F), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(0x17F), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x180)] XGIS_Point Center { [DispId(0x180), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(0x180), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x181)] XGIS_Point CenterPtg { [DispId(0x181), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(0x181), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        /// <summary>
        /// Zoom, ZoomEx and Scale are three separate read-write R8 doubles; ScaleAsText at 0x185 is
        /// a BSTR property declared beside Scale.
        /// </summary>
        [DispId(0x182)] double Zoom { [DispId(0x182), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.R8)] get; [DispId(0x182), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.R8)] set; }
        [DispId(0x183)] double ZoomEx { [DispId(0x183), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.R8)] get; [DispId(0x183), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.R8)] set; }
        [DispId(0x184)] double Scale { [DispId(0x184), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.R8)] get; [DispId(0x184), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.R8)] set; }
        [DispId(0x185)] string ScaleAsText { [DispId(0x185), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x185), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// ClientWidth and ClientHeight are get-only I4 values; the width and height that
        /// ExportToImage takes are separate arguments with their own defaults.
        /// </summary>
        [DispId(0x186)] int ClientWidth { [DispId(0x186), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.I4)] get; }
        [DispId(0x187)] int ClientHeight { [DispId(0x187), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.I4)] get; }
        [DispId(0x188)] bool RestrictedDrag { [DispId(0x188), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.VariantBool)] get; [DispId(0x188), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.VariantBool)] set; }
        /// <summary>
        /// CachedPaint, IncrementalPaint and FullPaint are settable VARIANT_BOOL flags, while
        /// InIncrementalPaint at 0x16D and InDirectPaint at 0x16E are read-only; OldCachedPaint at
        /// 0x1BE is another settable flag of the same form.
        /// </summary>
        [DispId(0x189)] bool CachedPaint { [DispId(0x189), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.VariantBool)] get; [DispId(0x189), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.VariantBool)] set; }
        [DispId(0x18A)] bool IncrementalPaint { [DispId(0x18A), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.VariantBool)] get; [DispId(0x18A), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.VariantBool)] set; }
        [DispId(0x18B)] bool FullPaint { [DispId(0x18B), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.VariantBool)] get; [DispId(0x18B), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.VariantBool)] set; }
        /// <summary>
        /// -501 is the standard OLE dispatch id for a control's back color, so hosts that look up
        /// that stock id reach this property. The value is an OLE_COLOR held in a uint, as
        /// ComAliasName records; the print font colors at 0x198 to 0x19A and SelectionColor at
        /// 0x1B6 use the same form.
        /// </summary>
        [DispId(-501), ComAliasName("stdole.OLE_COLOR")] uint Color { [DispId(-501), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: ComAliasName("stdole.OLE_COLOR")] get; [DispId(-501), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, ComAliasName("stdole.OLE_COLOR")] set; }
        /// <summary>
        /// CodePage, OutCodePage and CharSet are plain read-write I4 values; the declaration puts
        /// no limits on them.
        /// </summary>
        [DispId(0x18D)] int CodePage { [DispId(0x18D), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.I4)] get; [DispId(0x18D), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.I4)] set; }
        [DispId(0x18E)] int OutCodePage { [DispId(0x18E), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.I4)] get; [DispId(0x18E), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.I4)] set; }
        [DispId(0x18F)] int CharSet { [DispId(0x18F), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.I4)] get; [DispId(0x18F), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.I4)] set; }
        /// <summary>
        /// 400 is 0x190, which continues the hex run after CharSet at 0x18F.
        /// </summary>
        [DispId(400)] bool UseRTree { [DispId(400), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.VariantBool)] get; [DispId(400), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.VariantBool), Optional] set; }
        /// <summary>
        /// A read-write I4 with no range declared.
        /// </summary>
        [DispId(0x191)] int PrinterTileSize { [DispId(0x191), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.I4)] get; [DispId(0x191), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.I4)] set; }
        /// <summary>
        /// PrintTitle, PrintSubtitle and PrintFooter each have a matching StdFont at 0x195 to 0x197
        /// and an OLE_COLOR at 0x198 to 0x19A, so their ids run in parallel: title text 0x192,
        /// title font 0x195, title color 0x198.
        /// </summary>
        [DispId(0x192)] string PrintTitle { [DispId(0x192), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x192), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x193)] string PrintSubtitle { [DispId(0x193), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x193), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(0x194)] string PrintFooter { [DispId(0x194), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x194), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        /// <summary>
        /// StdFont is the stdole font object, passed as an interface pointer in both directions.
        /// </summary>
        [DispId(0x195)] StdFont PrintTitleFont { [DispId(0x195), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(0x195), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x196)] StdFont PrintSubtitleFont { [DispId(0x196), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(0x196), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x197)] StdFont PrintFooterFont { [DispId(0x197), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(0x197), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x198), ComAliasName("stdole.OLE_COLOR")] uint PrintTitleFontColor { [DispId(0x198), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: ComAliasName("stdole.OLE_COLOR")] get; [DispId(0x198), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, ComAliasName("stdole.OLE_COLOR")] set; }
        [DispId(0x199), ComAliasName("stdole.OLE_COLOR")] uint PrintSubtitleFontColor { [DispId(0x199), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: ComAliasName("stdole.OLE_COLOR")] get; [DispId(0x199), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, ComAliasName("stdole.OLE_COLOR")] set; }
        [DispId(0x19A), ComAliasName("stdole.OLE_COLOR")] uint PrintFooterFontColor { [DispId(0x19A), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: ComAliasName("stdole.OLE_COLOR")] get; [DispId(0x19A), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, ComAliasName("stdole.OLE_COLOR")] set; }
        /// <summary>
        /// _bmp is a ref StdPicture marked In and Out: the caller's picture reference is sent, and
        /// afterwards the variable may hold a different object, so pass a variable. PrintWMF has
        /// the same shape.
        /// </summary>
        [DispId(0x19B), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void PrintBmp([In][MarshalAs(UnmanagedType.Interface), Out] ref StdPicture _bmp);
        [DispId(0x19C), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void PrintWMF([In][MarshalAs(UnmanagedType.Interface), Out] ref StdPicture _wmf);
        /// <summary>
        /// Parameterless and void; no target is passed.
        /// </summary>
        [DispId(0x19D), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void PrintClipboard();
        /// <summary>
        /// Takes a device context and a DPI as I4, a target XRect, a map XGIS_Extent and an In/Out
        /// _scale. Apart from the two leading ints it matches PrintRect at 316, which takes a
        /// printer object instead.
        /// </summary>
        [DispId(0x19E), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void PrintDC([In][MarshalAs(UnmanagedType.I4)] int _dc, [In][MarshalAs(UnmanagedType.I4)] int _dpi, [In][MarshalAs(UnmanagedType.Interface)] XRect _rect, [In][MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [In][MarshalAs(UnmanagedType.R8), Out] ref double _scale);
        /// <summary>
        /// BusyPrepare, BusyRelease and BusyShake pass no handle between them, so anything that
        /// links the calls is held by the native object.
        /// </summary>
        [DispId(0x1A0), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void BusyPrepare();
        [DispId(0x1A1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void BusyRelease();
        /// <summary>
        /// _pos and _end are ints, and _abort is an In/Out VARIANT_BOOL ref: pass a variable and
        /// read it after each call, because the native side may change it. A loop calling
        /// BusyShake(i, n, ref abort) can test abort after each step.
        /// </summary>
        [DispId(0x1A2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void BusyShake([In][MarshalAs(UnmanagedType.I4)] int _pos, [In][MarshalAs(UnmanagedType.I4)] int _end, [In][Out][MarshalAs(UnmanagedType.VariantBool)] ref bool _abort);
        /// <summary>
        /// Get-only I4.
        /// </summary>
        [DispId(0x1A3)] int ChartLabelCache { [DispId(0x1A3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.I4)] get; }
        /// <summary>
        /// 420 is 0x1A4, between 0x1A3 and 0x1A5. CreateOnBitmap and CreateOnMetafile take their
        /// StdPicture as In only, so the caller's reference is never replaced, unlike with PrintBmp
        /// and PrintWMF.
        /// </summary>
        [DispId(420), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void CreateOnBitmap([In][MarshalAs(UnmanagedType.Interface)] StdPicture _bitmap);
        [DispId(0x1A5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void CreateOnMetafile([In][MarshalAs(UnmanagedType.Interface)] StdPicture _metafile);
        [DispId(0x1A6)] XGIS_Device DeviceOld { [DispId(0x1A6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; }
        /// <summary>
        /// Parameterless and void.
        /// </summary>
        [DispId(0x1A7), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void DrawSelection();
        /// <summary>
        /// HourglassPrepare and HourglassRelease return nothing, and HourglassShake returns a
        /// VARIANT_BOOL; unlike BusyShake it takes no position or abort ref, so its return value is
        /// its only result.
        /// </summary>
        [DispId(0x1A8), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void HourglassPrepare();
        [DispId(0x1A9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void HourglassRelease();
        [DispId(0x1AA), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.VariantBool)] bool HourglassShake();
        /// <summary>
        /// Interrupt is parameterless; IsBusy at 0x1AC is the get-only flag declared next to it.
        /// </summary>
        [DispId(0x1AB), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void Interrupt();
        [DispId(0x1AC)] bool IsBusy { [DispId(0x1AC), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.VariantBool)] get; }
        /// <summary>
        /// Takes a single I4 handle; the ids skip from 0x1AC to 0x1AF here.
        /// </summary>
        [DispId(0x1AF), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void PostCache([In][MarshalAs(UnmanagedType.I4)] int _handle);
        /// <summary>
        /// LockCacheChart and LockCacheLabel return XGIS_Device without MarshalAs, and UnlockCache
        /// takes the same type as _handle, so either result can be passed straight to UnlockCache.
        /// </summary>
        [DispId(0x1B0), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] XGIS_Device LockCacheChart();
        [DispId(0x1B1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] XGIS_Device LockCacheLabel();
        [DispId(0x1B2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void UnlockCache([In] XGIS_Device _handle);
        /// <summary>
        /// Returns an I4 and takes _factorA plus an optional _factorB that defaults to 0, so
        /// LockTransparent(a) sends (a, 0). The returned int has the type that UnlockTransparent
        /// expects as _handle.
        /// </summary>
        [DispId(0x1B3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.I4)] int LockTransparent([In][MarshalAs(UnmanagedType.I4)] int _factorA, [Optional, DefaultParameterValue(0), In, MarshalAs(UnmanagedType.I4)] int _factorB);
        [DispId(0x1B4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void UnlockTransparent([In][MarshalAs(UnmanagedType.I4)] int _handle);
        [DispId(0x1B5)] XGIS_Extent TileExtent { [DispId(0x1B5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// The selection settings are a color as OLE_COLOR, a pattern as StdPicture, and
        /// transparency and width as I4 values with no range declared; the ids skip 0x1B7 between
        /// color and pattern.
        /// </summary>
        [DispId(0x1B6), ComAliasName("stdole.OLE_COLOR")] uint SelectionColor { [DispId(0x1B6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: ComAliasName("stdole.OLE_COLOR")] get; [DispId(0x1B6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, ComAliasName("stdole.OLE_COLOR")] set; }
        [DispId(0x1B8)] StdPicture SelectionPattern { [DispId(0x1B8), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(0x1B8), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(0x1B9)] int SelectionTransparency { [DispId(0x1B9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.I4)] get; [DispId(0x1B9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.I4)] set; }
        [DispId(0x1BA)] int SelectionWidth { [DispId(0x1BA), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.I4)] get; [DispId(0x1BA), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.I4)] set; }
        /// <summary>
        /// A read-write VARIANT_BOOL flag.
        /// </summary>
        [DispId(0x1BB)] bool SelectionOutlineOnly { [DispId(0x1BB), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.VariantBool)] get; [DispId(0x1BB), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.VariantBool)] set; }
        /// <summary>
        /// A read-write StdPicture passed as an interface pointer.
        /// </summary>
        [DispId(0x1BC)] StdPicture TilePicture { [DispId(0x1BC), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(0x1BC), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        /// <summary>
        /// Get-only flag.
        /// </summary>
        [DispId(0x1BD)] bool InScreenContext { [DispId(0x1BD), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.VariantBool)] get; }
        [DispId(0x1BE)] bool OldCachedPaint { [DispId(0x1BE), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.VariantBool)] get; [DispId(0x1BE), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.VariantBool)] set; }
        /// <summary>
        /// PrinterModeDraft and PrinterModeForceBitmap are independent read-write flags.
        /// </summary>
        [DispId(0x1BF)] bool PrinterModeDraft { [DispId(0x1BF), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.VariantBool)] get; [DispId(0x1BF), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.VariantBool)] set; }
        [DispId(0x1C0)] bool PrinterModeForceBitmap { [DispId(0x1C0), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.VariantBool)] get; [DispId(0x1C0), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.VariantBool)] set; }
        /// <summary>
        /// _text is optional, so a call with no argument sends the declared default string.
        /// BusyText at 450 is 0x1C2, between this member at 0x1C1 and ExportToGrid at 0x1C3.
        /// </summary>
        [DispId(0x1C1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void BusyPrepareEx([In][Optional, DefaultParameterValue(""), MarshalAs(UnmanagedType.BStr)] string _text);
        [DispId(450)] string BusyText { [DispId(450), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// 0x400 is 1024, the same default width and height that ExportToImage uses; quality
        /// defaults to 90 and subformat to 0, but there is no _dpi here, so ExportToGrid(p, e)
        /// sends (p, e, 1024, 1024, 90, 0).
        /// </summary>
        [DispId(0x1C3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void ExportToGrid([In][MarshalAs(UnmanagedType.BStr)] string _path, [In][MarshalAs(UnmanagedType.Interface)] XGIS_Extent _extent, [Optional, DefaultParameterValue(0x400), In, MarshalAs(UnmanagedType.I4)] int _width, [Optional, DefaultParameterValue(0x400), In, MarshalAs(UnmanagedType.I4)] int _height, [Optional, DefaultParameterValue(90), In, MarshalAs(UnmanagedType.I4)] int _quality, [Optional, DefaultParameterValue(0), In, MarshalAs(UnmanagedType.I4)] int _subformat);

        /// <summary>
        /// The ids jump to 0x1F5 (501) here; most members from this point use window-side types
        /// such as XPoint, cursor shorts and control flags.
        /// </summary>
        [DispId(0x1F5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void Paint();
        /// <summary>
        /// Parameterless and void.
        /// </summary>
        [DispId(0x1F6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void SetFocus();
        /// <summary>
        /// ClientToScreen and ScreenToClient both take and return XPoint with the argument In only,
        /// so the converted point comes back only as the return value.
        /// </summary>
        [DispId(0x1F7), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] XPoint ClientToScreen([In][MarshalAs(UnmanagedType.Interface)] XPoint _point);
        [DispId(0x1F8), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] XPoint ScreenToClient([In][MarshalAs(UnmanagedType.Interface)] XPoint _point);
        /// <summary>
        /// Mode and BorderStyle use their types' default COM marshaling, since no MarshalAs is
        /// given.
        /// </summary>
        [DispId(0x1F9)] XGIS_ViewerMode Mode { [DispId(0x1F9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [DispId(0x1F9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In] set; }
        [DispId(0x1FA)] XBorderStyle BorderStyle { [DispId(0x1FA), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [DispId(0x1FA), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In] set; }
        /// <summary>
        /// The CursorFor* properties are I2 shorts, the same type that CursorPrepare at 0x213 takes
        /// as _index; CursorForUserDefined at 0x215 is the last of them.
        /// </summary>
        [DispId(0x1FB)] short CursorForDrag { [DispId(0x1FB), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.I2)] get; [DispId(0x1FB), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.I2)] set; }
        [DispId(0x1FC)] short CursorForSelect { [DispId(0x1FC), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.I2)] get; [DispId(0x1FC), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.I2)] set; }
        [DispId(0x1FD)] short CursorForZoom { [DispId(0x1FD), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.I2)] get; [DispId(0x1FD), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.I2)] set; }
        [DispId(0x1FE)] short CursorForEdit { [DispId(0x1FE), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.I2)] get; [DispId(0x1FE), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.I2)] set; }
        /// <summary>
        /// A read-write I4 with no range declared.
        /// </summary>
        [DispId(0x1FF)] int MinZoomSize { [DispId(0x1FF), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.I4)] get; [DispId(0x1FF), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.I4)] set; }
        /// <summary>
        /// ScrollBars and Align use default marshaling for their types.
        /// </summary>
        [DispId(0x200)] XScrollStyle ScrollBars { [DispId(0x200), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [DispId(0x200), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In] set; }
        [DispId(0x201)] bool AutoCenter { [DispId(0x201), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.VariantBool)] get; [DispId(0x201), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.VariantBool)] set; }
        [DispId(0x202)] XAlign Align { [DispId(0x202), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [DispId(0x202), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In] set; }
        [DispId(0x203)] bool Ctl3D { [DispId(0x203), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.VariantBool)] get; [DispId(0x203), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.VariantBool)] set; }
        /// <summary>
        /// -514 is the standard OLE dispatch id for a control's Enabled property, so containers
        /// that use the stock id reach this one.
        /// </summary>
        [DispId(-514)] bool Enabled { [DispId(-514), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.VariantBool)] get; [DispId(-514), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.VariantBool)] set; }
        /// <summary>
        /// TypeLibFunc 0x40 is the FHidden flag, which hides the member in type-library browsers
        /// but does not stop .NET callers from using it; ParentColor, ParentCtl3D, DoubleBuffered,
        /// AlignDisabled and VisibleDockClientCount carry it.
        /// </summary>
        [DispId(0x204)] bool ParentColor { [DispId(0x204), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), TypeLibFunc((short)0x40)] [return: MarshalAs(UnmanagedType.VariantBool)] get; [DispId(0x204), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), TypeLibFunc((short)0x40)] [param: In, MarshalAs(UnmanagedType.VariantBool)] set; }
        [DispId(0x205)] bool ParentCtl3D { [DispId(0x205), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), TypeLibFunc((short)0x40)] [return: MarshalAs(UnmanagedType.VariantBool)] get; [DispId(0x205), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), TypeLibFunc((short)0x40)] [param: In, MarshalAs(UnmanagedType.VariantBool)] set; }
        /// <summary>
        /// A read-write VARIANT_BOOL flag.
        /// </summary>
        [DispId(0x206)] bool Visible { [DispId(0x206), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.VariantBool)] get; [DispId(0x206), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.VariantBool)] set; }
        /// <summary>
        /// An I2 short, the same type as the CursorFor* properties.
        /// </summary>
        [DispId(0x207)] short Cursor { [DispId(0x207), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.I2)] get; [DispId(0x207), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.I2)] set; }
        [DispId(0x209)] bool DoubleBuffered { [DispId(0x209), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), TypeLibFunc((short)0x40)] [return: MarshalAs(UnmanagedType.VariantBool)] get; [DispId(0x209), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), TypeLibFunc((short)0x40)] [param: In, MarshalAs(UnmanagedType.VariantBool)] set; }
        /// <summary>
        /// AlignDisabled and VisibleDockClientCount are get-only and hidden.
        /// </summary>
        [DispId(0x20A)] bool AlignDisabled { [DispId(0x20A), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), TypeLibFunc((short)0x40)] [return: MarshalAs(UnmanagedType.VariantBool)] get; }
        [DispId(0x20B)] int VisibleDockClientCount { [DispId(0x20B), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime), TypeLibFunc((short)0x40)] [return: MarshalAs(UnmanagedType.I4)] get; }
        /// <summary>
        /// Declared as a method returning I4, not a property, so it is called with parentheses.
        /// </summary>
        [DispId(0x20C), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.I4)] int DrawTextBiDiModeFlagsReadingOnly();
        [DispId(0x20D), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void InitiateAction();
        /// <summary>
        /// IsRightToLeft, UseRightToLeftReading and UseRightToLeftScrollBar are parameterless
        /// methods that each return a VARIANT_BOOL.
        /// </summary>
        [DispId(0x20E), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.VariantBool)] bool IsRightToLeft();
        [DispId(0x20F), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.VariantBool)] bool UseRightToLeftReading();
        [DispId(0x210), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.VariantBool)] bool UseRightToLeftScrollBar();
        /// <summary>
        /// Takes one VARIANT_BOOL and returns nothing.
        /// </summary>
        [DispId(0x211), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void SetSubComponent([In][MarshalAs(UnmanagedType.VariantBool)] bool _isSubComponent);
        /// <summary>
        /// -552 is the standard OLE dispatch id for AboutBox, so container hosts can call it by
        /// that stock id.
        /// </summary>
        [DispId(-552), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void AboutBox();
        /// <summary>
        /// 530 is 0x212, which follows SetSubComponent at 0x211 in the hex run.
        /// </summary>
        [DispId(530)] XMouseButton ModeMouseButton { [DispId(530), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] get; [DispId(530), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In] set; }
        /// <summary>
        /// _index is a short that matches the CursorFor* properties, and _hcursor is passed as I4.
        /// </summary>
        [DispId(0x213), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void CursorPrepare([In][MarshalAs(UnmanagedType.I2)] short _index, [In][MarshalAs(UnmanagedType.I4)] int _hcursor);
        /// <summary>
        /// _zm is an R8 double, _x and _y are I4 ints, and _steps is optional with default 3, so
        /// ZoomBy(2.0, 100, 50) sends steps 3; passing _steps explicitly overrides the default.
        /// </summary>
        [DispId(0x214), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] void ZoomBy([In][MarshalAs(UnmanagedType.R8)] double _zm, [In][MarshalAs(UnmanagedType.I4)] int _x, [In][MarshalAs(UnmanagedType.I4)] int _y, [Optional, DefaultParameterValue(3), In, MarshalAs(UnmanagedType.I4)] int _steps);
        /// <summary>
        /// 0x215 is the last id declared. A member added after this one takes the next vtable slot,
        /// so it must also come last in the native interface.
        /// </summary>
        [DispId(0x215)] short CursorForUserDefined { [DispId(0x215), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.I2)] get; [DispId(0x215), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType = MethodCodeType.Runtime)] [param: In, MarshalAs(UnmanagedType.I2)] set; }
    }
}
