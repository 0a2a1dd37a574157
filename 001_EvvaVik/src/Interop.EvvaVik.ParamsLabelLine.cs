/*
 * Declares two managed views of COM interfaces, IXGIS_ParamsLabel and IXGIS_ParamsLine, through
 * which .NET code reads and writes the drawing parameters held by a native object. No member has a
 * managed body. Each is InternalCall, so the runtime turns every property access or method call
 * into a call on the COM object behind the interface. Strings travel as BSTR, and pictures, fonts
 * and string lists travel as interface pointers. Both interfaces use the same DispIds, from
 * 100000301 through 611, for their shared persistence, fill and outline members, then assign 701
 * and above to members specific to each. The runtime binds these members to vtable slots in the
 * order they are declared, so the order of members, and of each get before its set, must match the
 * native interface.
 */
namespace EvvaVik {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>Paramteres Label.</summary>
    [ComImport()]
    [Guid("500BE4BF-5BEE-47A6-8362-EA4A4BEFF201")]
    [TypeLibType(4160)]
    public interface IXGIS_ParamsLabel : IXBaseObject {
        
        /// <summary>Internal object.</summary>
        [DispId(100000301)]
        int DelphiObj {
            // No setter is declared, so from .NET this int can only be read. Within this
            // interface, only AttachDelphiObj takes a new instance.
            [DispId(100000301)]
            [TypeLibFunc(64)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>Attach new delphi instance.</summary>
        /// <param name="_obj">New delphi instance.</param>
        /// <param name="_own">If true destroy old instance.</param>
        [DispId(100000302)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(64)]
        void AttachDelphiObj([In()] int _obj, [In()] bool _own);
        
        /// <summary>Value.</summary>
        [DispId(303)]
        bool IsAssigned {
            // The getter and setter share DispId 303. A late-bound caller tells a read from a
            // write by the property-get or property-put dispatch flag, not by the id.
            [DispId(303)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            // With no MarshalAs, this bool travels as a COM VARIANT_BOOL, where true is -1 and
            // false is 0. In() means nothing is copied back to the caller.
            [DispId(303)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>Value.</summary>
        [DispId(306)]
        int Serial {
            // Each accessor takes its own vtable slot in declaration order. Swapping the getter
            // and setter here would send reads to the native setter's slot.
            [DispId(306)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(306)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Takes no arguments and returns void, so its only effect is on the native object's own
        /// state. Unlike DelphiObj and AttachDelphiObj, it carries no TypeLibFunc flag.
        /// </summary>
        [DispId(307)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Touch();
        
        /// <summary>
        /// The list is passed as a COM interface pointer. In() means the caller's reference is not
        /// replaced on return, though the native side can still call into the list it receives.
        /// </summary>
        [DispId(401)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void LoadFromStrings([In()] [MarshalAs(UnmanagedType.Interface)] XStringList _str);
        
        /// <summary>
        /// Returns void and takes the list In, so anything it produces can reach the caller only
        /// through calls made on the XStringList passed in.
        /// </summary>
        [DispId(402)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SaveToStrings([In()] [MarshalAs(UnmanagedType.Interface)] XStringList _str);
        
        /// <summary>
        /// Indicates whether a pattern should be shown within a legend.
        /// </summary>
        [DispId(601)]
        bool ShowLegend {
            // Like every bool property here, ShowLegend has no MarshalAs, so it crosses as
            // VARIANT_BOOL rather than a one-byte value.
            [DispId(601)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(601)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>Size.</summary>
        [DispId(602)]
        int SmartSize {
            [DispId(602)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            // The setter takes an int, so a fractional size cannot be passed through this
            // interface.
            [DispId(602)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Name of numeric field (or its alias) for automatic label size calculations.
        /// </summary>
        /// <remarks>
        /// Size of symbol will be calculated proportionally with regard to field
        /// value.
        /// </remarks>
        [DispId(603)]
        string SmartSizeField {
            // The runtime turns the returned BSTR into a managed string and frees the BSTR. A null
            // BSTR comes back as null.
            [DispId(603)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            // The managed string is copied into a BSTR for the call and released afterwards.
            // Assigning null sends a null BSTR to the native side.
            [DispId(603)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>Internal color property.</summary>
        [DispId(604)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint Color {
            // The ComAliasName records the COM type only; the value marshals as a plain 32-bit
            // unsigned integer. In OLE_COLOR the low byte holds red, so 0x000000FF is pure red,
            // not blue as it would be in an ARGB value.
            [DispId(604)]
            [return: ComAliasName("stdole.OLE_COLOR")]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            // A System.Drawing.Color must be converted, for example with ColorTranslator.ToOle,
            // before it is assigned here.
            [DispId(604)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: ComAliasName("stdole.OLE_COLOR")]
            set;
        }
        
        /// <summary>Bitmap.</summary>
        [DispId(605)]
        stdole.StdPicture Bitmap {
            // The returned picture arrives as a COM interface pointer wrapped in a
            // runtime-callable wrapper. That wrapper holds a reference on the native picture until
            // it is released.
            [DispId(605)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            // Assigning hands the native object an interface pointer to the caller's picture.
            // Assigning null passes a null pointer.
            [DispId(605)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>Value.</summary>
        [DispId(606)]
        XBrushStyle Pattern {
            [DispId(606)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(606)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Style of outline.
        /// </summary>
        [DispId(607)]
        XPenStyle OutlineStyle {
            // The outline's line style is an XPenStyle, while its fill uses the XBrushStyle
            // OutlinePattern at 611. The two are set independently.
            [DispId(607)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(607)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Width of outline.
        /// </summary>
        [DispId(608)]
        int OutlineWidth {
            // OutlineWidth uses the same id, 608, in both interfaces, so late-bound code written
            // against either one reaches it the same way.
            [DispId(608)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(608)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Color of outline. If not set, inside parameters will be used instead.
        /// </summary>
        [DispId(609)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint OutlineColor {
            // OutlineColor at 609 is an OLE_COLOR separate from Color at 604, so setting one
            // leaves the other's value as it was on this interface.
            [DispId(609)]
            [return: ComAliasName("stdole.OLE_COLOR")]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(609)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: ComAliasName("stdole.OLE_COLOR")]
            set;
        }
        
        /// <summary>Bitmap.</summary>
        [DispId(610)]
        stdole.StdPicture OutlineBitmap {
            // Mirrors Bitmap at 605, but for the outline. It is marshaled the same way, as an
            // interface pointer in both directions.
            [DispId(610)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(610)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>Value.</summary>
        [DispId(611)]
        XBrushStyle OutlinePattern {
            // This is the last id shared by both interfaces. From 701 on, the same numbers name
            // different members in IXGIS_ParamsLabel and IXGIS_ParamsLine.
            [DispId(611)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(611)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>Internal allocator property.</summary>
        [DispId(701)]
        bool Allocator {
            // In IXGIS_ParamsLine, id 701 is Style, not Allocator. A late-bound call is resolved
            // by the interface it is made through, not by the id alone.
            [DispId(701)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(701)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>Value.</summary>
        [DispId(702)]
        string Field {
            // Field at 702 and Value at 703 are separate BSTR properties. Each getter frees its
            // BSTR after converting it to a managed string.
            [DispId(702)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(702)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>Value.</summary>
        [DispId(703)]
        string Value {
            // As with Field, assigning null sends a null BSTR, and an empty string sends an empty,
            // non-null one.
            [DispId(703)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(703)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>Value.</summary>
        [DispId(704)]
        XGIS_LabelAlignment Alignment {
            // The setter takes an XGIS_LabelAlignment by value with no MarshalAs, so it crosses in
            // its default marshaled form.
            [DispId(704)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(704)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>Label position according to shape line direction.</summary>
        [DispId(705)]
        [ComAliasName("EvvaVik.XGIS_LabelPositions")]
        XGIS_LabelPositions Position {
            // ComAliasName only records the type library's name for XGIS_LabelPositions.
            // Marshaling follows the managed type declared here.
            [DispId(705)]
            [return: ComAliasName("EvvaVik.XGIS_LabelPositions")]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(705)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: ComAliasName("EvvaVik.XGIS_LabelPositions")]
            set;
        }
        
        /// <summary>Internal font property.</summary>
        [DispId(706)]
        stdole.StdFont Font {
            // The font crosses as a COM interface pointer. The text color is not part of it, and
            // is held separately in FontColor at 709.
            [DispId(706)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(706)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>Value.</summary>
        [DispId(707)]
        int Height {
            // Height at 707 and Width at 708 are ints. IXGIS_ParamsLine declares its own Width at
            // a different id, 705.
            [DispId(707)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(707)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>Value.</summary>
        [DispId(708)]
        int Width {
            [DispId(708)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(708)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>Value.</summary>
        [DispId(709)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint FontColor {
            // FontColor is the third OLE_COLOR on this interface, alongside Color and
            // OutlineColor, and uses the same low-byte-red layout.
            [DispId(709)]
            [return: ComAliasName("stdole.OLE_COLOR")]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(709)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: ComAliasName("stdole.OLE_COLOR")]
            set;
        }
        
        /// <summary>
        /// Value indicating whether duplicates labels should be drawn or not.
        /// </summary>
        [DispId(710)]
        bool Duplicates {
            // Duplicates is a VARIANT_BOOL like the other flags, and has both a getter and a
            // setter at DispId 710.
            [DispId(710)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(710)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>Value.</summary>
        [DispId(711)]
        double Rotate {
            // Rotate is a double, passed by value, while the size members around it are ints.
            [DispId(711)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(711)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>Value.</summary>
        [DispId(712)]
        bool Visible {
            [DispId(712)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            // This is the last slot of IXGIS_ParamsLabel. A member added after it leaves every
            // existing slot in place, while one inserted earlier shifts all slots that follow.
            [DispId(712)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
    }
    
    /// <summary>Paramteres Line.</summary>
    [ComImport()]
    [Guid("6E252259-DD99-41A2-BCBA-D18079D93463")]
    [TypeLibType(4160)]
    public interface IXGIS_ParamsLine : IXBaseObject {
        
        /// <summary>Internal object.</summary>
        [DispId(100000301)]
        int DelphiObj {
            // Same id and flags as DelphiObj in IXGIS_ParamsLabel. Read-only here too.
            [DispId(100000301)]
            [TypeLibFunc(64)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>Attach new delphi instance.</summary>
        /// <param name="_obj">New delphi instance.</param>
        /// <param name="_own">If true destroy old instance.</param>
        [DispId(100000302)]
        [TypeLibFunc(64)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AttachDelphiObj([In()] int _obj, [In()] bool _own);
        
        /// <summary>Value.</summary>
        [DispId(303)]
        bool IsAssigned {
            // Uses DispId 303, as in IXGIS_ParamsLabel, with the same VARIANT_BOOL marshaling.
            [DispId(303)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(303)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>Value.</summary>
        [DispId(306)]
        int Serial {
            [DispId(306)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(306)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Touch keeps id 307 in both interfaces and is declared in the same position relative to
        /// the members around it.
        /// </summary>
        [DispId(307)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Touch();
        
        /// <summary>
        /// This is marshaled like LoadFromStrings in IXGIS_ParamsLabel: an input-only interface
        /// pointer to the caller's XStringList.
        /// </summary>
        [DispId(401)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void LoadFromStrings([In()] [MarshalAs(UnmanagedType.Interface)] XStringList _str);
        
        [DispId(402)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SaveToStrings([In()] [MarshalAs(UnmanagedType.Interface)] XStringList _str);
        
        /// <summary>
        /// Indicates whether a pattern should be shown within a legend.
        /// </summary>
        [DispId(601)]
        bool ShowLegend {
            [DispId(601)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(601)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>Size.</summary>
        [DispId(602)]
        int SmartSize {
            // SmartSize at 602 and SmartSizeField at 603 are separate members, and each is set
            // through its own call.
            [DispId(602)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(602)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Name of numeric field (or its alias) for automatic size calculations.
        /// </summary>
        /// <remarks>
        /// Size of symbol will be calculated proportionally with regard to field
        /// value.
        /// </remarks>
        [DispId(603)]
        string SmartSizeField {
            // The getter frees the returned BSTR after copying it into a managed string, which
            // comes back null for a null BSTR.
            [DispId(603)]
            [return: MarshalAs(UnmanagedType.BStr)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(603)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>Internal color property.</summary>
        [DispId(604)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint Color {
            // The value is an OLE_COLOR held in a uint, so negative int color values must be cast
            // before assignment.
            [DispId(604)]
            [return: ComAliasName("stdole.OLE_COLOR")]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(604)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: ComAliasName("stdole.OLE_COLOR")]
            set;
        }
        
        /// <summary>Bitmap.</summary>
        [DispId(605)]
        stdole.StdPicture Bitmap {
            [DispId(605)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(605)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>Value.</summary>
        [DispId(606)]
        XBrushStyle Pattern {
            [DispId(606)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(606)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Specifies the style of outline.
        /// </summary>
        [DispId(607)]
        XPenStyle OutlineStyle {
            // OutlineStyle at 607 is an XPenStyle, the same type as Style at 701. The outline and
            // the line body are styled through separate ids.
            [DispId(607)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(607)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Gets or sets the width, in pixels, of outline.
        /// </summary>
        [DispId(608)]
        int OutlineWidth {
            [DispId(608)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(608)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Color of outline. If not set, inside parameters will be used instead.
        /// </summary>
        [DispId(609)]
        [ComAliasName("stdole.OLE_COLOR")]
        uint OutlineColor {
            // As in IXGIS_ParamsLabel, OutlineColor is a separate OLE_COLOR from Color at 604.
            [DispId(609)]
            [return: ComAliasName("stdole.OLE_COLOR")]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(609)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: ComAliasName("stdole.OLE_COLOR")]
            set;
        }
        
        /// <summary>Bitmap bitmap.</summary>
        [DispId(610)]
        stdole.StdPicture OutlineBitmap {
            [DispId(610)]
            [return: MarshalAs(UnmanagedType.Interface)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(610)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>Value.</summary>
        [DispId(611)]
        XBrushStyle OutlinePattern {
            [DispId(611)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(611)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Gets or sets the style of lines and curves drawn on the map.
        /// </summary>
        [DispId(701)]
        XPenStyle Style {
            // Style takes id 701, which IXGIS_ParamsLabel uses for Allocator. A late-bound caller
            // gets this member only through IXGIS_ParamsLine.
            [DispId(701)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(701)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Gets or sets the distance between symbols on the line.
        /// </summary>
        [DispId(703)]
        int SymbolGap {
            // SymbolGap is an int, so the distance it sets is a whole number.
            [DispId(703)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(703)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>
        /// Gets or sets the angle of rotation by which symbols will be rotated.
        /// </summary>
        [DispId(704)]
        double SymbolRotate {
            // SymbolRotate is a double, like Rotate in IXGIS_ParamsLabel, but it uses id 704 here
            // rather than 711.
            [DispId(704)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            [DispId(704)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
        
        /// <summary>Value.</summary>
        [DispId(705)]
        int Width {
            // Width here uses id 705, while the Width of IXGIS_ParamsLabel uses 708. A late-bound
            // caller must use the id of the interface it holds.
            [DispId(705)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
            // This is the final vtable slot of IXGIS_ParamsLine. The getter at 705 must stay
            // declared before this setter.
            [DispId(705)]
            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In()]
            set;
        }
    }
}
