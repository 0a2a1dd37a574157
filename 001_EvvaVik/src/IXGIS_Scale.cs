/*
 * Declares the managed view of a dual COM interface for a scale object, through which .NET code
 * reads and sets the object's units, alignment, bevel, border, colour, font and visibility, asks
 * it to paint, update or print into a rectangle, and queries its right-to-left settings and window
 * handle. The interface holds no state of its own. Every member is marked InternalCall, so the
 * runtime turns each call into a call on the native COM object, either through the vtable or
 * through IDispatch using the DispId numbers. Failing HRESULTs come back as exceptions, because no
 * member uses PreserveSig. Instances come from casting a COM object to this type, and every value
 * read here is fetched from the native side on each access.
 */
namespace EvvaVik
{
  /// <summary>
  /// COM wrapper for Delphi class TXGIS_Scale.
  /// </summary>
  [global::System.Runtime.InteropServices.Guid("81F6F992-8963-4FBA-B7F9-5AD056A3AE99")]
  [global::System.Runtime.InteropServices.ComImport]
  [global::System.Runtime.InteropServices.TypeLibType(global::System.Runtime.InteropServices.TypeLibTypeFlags.FDual | global::System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
  public interface IXGIS_Scale : IXBaseObject
  {
    /// <summary>
    /// Read-only int hidden from type-library browsers by FHidden. Its DispId sits in a separate
    /// 100000301 range, so it cannot clash with the 301–335 numbers used below. The property and
    /// its getter carry the same DispId, so late-bound and early-bound callers reach the same
    /// member. Because the interface is dual and ComImport, its vtable slots follow declaration
    /// order after the IDispatch slots, and reordering any member here would send early-bound calls
    /// to the wrong native method.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(100000301)] int DelphiObj { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)][global::System.Runtime.InteropServices.TypeLibFunc(global::System.Runtime.InteropServices.TypeLibFuncFlags.FHidden), global::System.Runtime.InteropServices.DispId(100000301)] get; }
    /// <summary>
    /// Hidden method that takes an int and a bool and returns nothing. Both arguments are [In]
    /// value types, so nothing is written back to the caller. On a COM interface a bool is
    /// marshalled by default as VARIANT_BOOL, where true becomes -1 and false becomes 0.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.TypeLibFunc(global::System.Runtime.InteropServices.TypeLibFuncFlags.FHidden), global::System.Runtime.InteropServices.DispId(100000302)] void AttachDelphiObj([global::System.Runtime.InteropServices.In] int _obj, [global::System.Runtime.InteropServices.In] bool _own);
    /// <summary>
    /// Read-only and marshalled as a COM interface pointer, so the caller receives a
    /// runtime-callable wrapper rather than a copy. This member has no setter; the unit kind and
    /// unit text are changed through UnitsType and UnitsTxt.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(301)] XGIS_Units Units { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(301)][return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] get; }
    /// <summary>
    /// Takes no arguments and returns nothing, so its only effects happen on the native object; a
    /// failure surfaces as an exception.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(302)] void Paint();
    /// <summary>
    /// Like Paint, it is a bare void call whose result shows only in the native object's state.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(303)] void Update();
    /// <summary>
    /// Both the printer and the rectangle cross the boundary as COM interface pointers, so the
    /// rectangle must be a COM object of type XRect, not a managed struct. The zoom travels as a
    /// plain double. All three parameters are [In], so the call does not update the caller's
    /// rectangle or printer reference.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(304)] void PrintRect([global::System.Runtime.InteropServices.In, global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_Printer _printer, [global::System.Runtime.InteropServices.In, global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] XRect _rect, [global::System.Runtime.InteropServices.In] double _zoom);
    /// <summary>
    /// Parameterless void call with no return value; any failure is reported as a COM exception.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(305)] void InitiateAction();
    /// <summary>
    /// The setter's value is marked Optional, which changes only how the type library describes it
    /// for late-bound callers. C# code still supplies the value on every assignment.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(308)] int Dividers { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(308)] get; [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(308)][param: global::System.Runtime.InteropServices.Optional, global::System.Runtime.InteropServices.In] set; }
    /// <summary>
    /// Get/set pair sharing DispId 309, with the enum passed by value in both directions. Changing
    /// this value is separate from the Units interface read at DispId 301.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(309)] XGIS_UnitsType UnitsType { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(309)] get; [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(309)][param: global::System.Runtime.InteropServices.In] set; }
    /// <summary>
    /// Marshalled as a BSTR both ways, so a .NET string is copied into a freshly allocated COM
    /// string on set and copied back out on get. Assigning null passes a null BSTR to the native
    /// side.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(310)] string UnitsTxt { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(310)][return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] get; [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(310)][param: global::System.Runtime.InteropServices.In, global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] set; }
    /// <summary>
    /// Enum get/set pair; the value crosses as its underlying integer, so the managed enum values
    /// must match the native ones.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(311)] XAlign Align { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(311)] get; [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(311)][param: global::System.Runtime.InteropServices.In] set; }
    /// <summary>
    /// Uses the same XBevelCut type as BevelOuter, but has its own DispId, so the inner and outer
    /// values are set independently.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(312)] XBevelCut BevelInner { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(312)] get; [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(312)][param: global::System.Runtime.InteropServices.In] set; }
    /// <summary>
    /// Independent of BevelInner despite sharing its enum type.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(313)] XBevelCut BevelOuter { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(313)] get; [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(313)][param: global::System.Runtime.InteropServices.In] set; }
    /// <summary>
    /// Enum get/set pair under DispId 314, marshalled by value like Align.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(314)] XBorderStyle BorderStyle { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(314)] get; [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(314)][param: global::System.Runtime.InteropServices.In] set; }
    /// <summary>
    /// uint aliased to OLE_COLOR, which uses the Windows COLORREF byte order 0x00BBGGRR rather than
    /// .NET's ARGB. For example, pure red is 0x000000FF here, while Color.Red.ToArgb() gives
    /// 0xFFFF0000, so values must be converted before assigning. A high byte of 0x80 marks a
    /// system-colour index instead of an RGB value.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(315), global::System.Runtime.InteropServices.ComAliasName("stdole.OLE_COLOR")] uint Color { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(315)][return: global::System.Runtime.InteropServices.ComAliasName("stdole.OLE_COLOR")] get; [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(315)][param: global::System.Runtime.InteropServices.In, global::System.Runtime.InteropServices.ComAliasName("stdole.OLE_COLOR")] set; }
    /// <summary>
    /// Bool get/set marshalled as VARIANT_BOOL, like every bool property in this interface.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(316)] bool Ctl3D { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(316)] get; [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(316)][param: global::System.Runtime.InteropServices.In] set; }
    /// <summary>
    /// Same marshalling as Ctl3D; the value is read from the native object on each get.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(317)] bool Enabled { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(317)] get; [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(317)][param: global::System.Runtime.InteropServices.In] set; }
    /// <summary>
    /// Plain bool get/set under DispId 318.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(318)] bool FullRepaint { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(318)] get; [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(318)][param: global::System.Runtime.InteropServices.In] set; }
    /// <summary>
    /// Font is exposed as three accessor methods instead of one C# property, because COM separates
    /// property get, put (by value) and putref (by reference), and a C# property cannot express
    /// both put kinds. All three share DispId 319 and carry SpecialName so the runtime treats them
    /// as accessors of one property. This getter returns the StdFont as an interface pointer.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.CompilerServices.SpecialName, global::System.Runtime.InteropServices.DispId(319)][return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::stdole.StdFont get_Font();
    /// <summary>
    /// The let_ form maps to COM's by-value property put. It passes the StdFont interface pointer
    /// as an [In] argument.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.CompilerServices.SpecialName, global::System.Runtime.InteropServices.DispId(319)] void let_Font([global::System.Runtime.InteropServices.In, global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] global::stdole.StdFont _value);
    /// <summary>
    /// The set_ form maps to COM's by-reference putref and takes the StdFont by ref. Callers choose
    /// between this and let_Font according to which invocation kind the native object expects for
    /// DispId 319.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.CompilerServices.SpecialName, global::System.Runtime.InteropServices.DispId(319)] void set_Font([global::System.Runtime.InteropServices.In, global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] ref global::stdole.StdFont _value);
    /// <summary>
    /// Same OLE_COLOR layout as Color, so blue text is 0x00FF0000 in this encoding.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(320), global::System.Runtime.InteropServices.ComAliasName("stdole.OLE_COLOR")] uint FontColor { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(320)][return: global::System.Runtime.InteropServices.ComAliasName("stdole.OLE_COLOR")] get; [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(320)][param: global::System.Runtime.InteropServices.In, global::System.Runtime.InteropServices.ComAliasName("stdole.OLE_COLOR")] set; }
    /// <summary>
    /// Hidden bool get/set. FHidden is attached to both accessors, so neither appears in
    /// type-library browsers.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(321)] bool ParentColor { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.TypeLibFunc(global::System.Runtime.InteropServices.TypeLibFuncFlags.FHidden), global::System.Runtime.InteropServices.DispId(321)] get; [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(321), global::System.Runtime.InteropServices.TypeLibFunc(global::System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)][param: global::System.Runtime.InteropServices.In] set; }
    /// <summary>
    /// Hidden bool get/set marshalled as VARIANT_BOOL.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(322)] bool ParentCtl3D { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.TypeLibFunc(global::System.Runtime.InteropServices.TypeLibFuncFlags.FHidden), global::System.Runtime.InteropServices.DispId(322)] get; [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(322), global::System.Runtime.InteropServices.TypeLibFunc(global::System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)][param: global::System.Runtime.InteropServices.In] set; }
    /// <summary>
    /// Hidden on both accessors, like ParentColor and ParentCtl3D.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(323)] bool ParentFont { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(323), global::System.Runtime.InteropServices.TypeLibFunc(global::System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)] get; [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(323), global::System.Runtime.InteropServices.TypeLibFunc(global::System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)][param: global::System.Runtime.InteropServices.In] set; }
    /// <summary>
    /// Visible bool get/set. It is not marked FHidden, unlike the neighbouring Parent flags.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(324)] bool Visible { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(324)] get; [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(324)][param: global::System.Runtime.InteropServices.In] set; }
    /// <summary>
    /// Hidden bool get/set under DispId 325.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(325)] bool ParentBackground { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.TypeLibFunc(global::System.Runtime.InteropServices.TypeLibFuncFlags.FHidden), global::System.Runtime.InteropServices.DispId(325)] get; [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.TypeLibFunc(global::System.Runtime.InteropServices.TypeLibFuncFlags.FHidden), global::System.Runtime.InteropServices.DispId(325)][param: global::System.Runtime.InteropServices.In] set; }
    /// <summary>
    /// Hidden bool get/set; the value is read from and written to the native object on each access.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(326)] bool DoubleBuffered { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(326), global::System.Runtime.InteropServices.TypeLibFunc(global::System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)] get; [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(326), global::System.Runtime.InteropServices.TypeLibFunc(global::System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)][param: global::System.Runtime.InteropServices.In] set; }
    /// <summary>
    /// Hidden and read-only: the declaration has only a getter, so assigning it from C# does not
    /// compile.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(327)] bool AlignDisabled { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(327), global::System.Runtime.InteropServices.TypeLibFunc(global::System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)] get; }
    /// <summary>
    /// Hidden read-only int under DispId 328.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(328)] int VisibleDockClientCount { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(328), global::System.Runtime.InteropServices.TypeLibFunc(global::System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)] get; }
    /// <summary>
    /// Returns a plain int computed by the native object, with no arguments.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(329)] int DrawTextBiDiModeFlagsReadingOnly();
    /// <summary>
    /// Returns a VARIANT_BOOL converted to a .NET bool; the same applies to the two queries that
    /// follow.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(330)] bool IsRightToLeft();
    /// <summary>
    /// Parameterless bool query under DispId 331.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(331)] bool UseRightToLeftReading();
    /// <summary>
    /// Parameterless bool query under DispId 332.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(332)] bool UseRightToLeftScrollBar();
    /// <summary>
    /// Takes a single [In] bool and returns nothing.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(333)] void SetSubComponent([global::System.Runtime.InteropServices.In] bool _isSubComponent);
    /// <summary>
    /// Read-only int with no setter, fetched from the native object each time it is read.
    /// </summary>
    [global::System.Runtime.InteropServices.DispId(335)] int HWnd { [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall), global::System.Runtime.InteropServices.DispId(335)] get; }
  }
}
