/*
 * Declares a COM interface through which managed code reaches a native object. No member has a
 * managed body: the runtime forwards each call to the COM object that was cast to this interface.
 * Early-bound callers go through the vtable slot, and late-bound callers use the DispId on each
 * member. Data crosses the boundary under the marshaling on each signature. Strings travel as
 * BSTR, objects such as XGIS_Extent, XGIS_Point and IXGIS_LayerPixel as interface pointers,
 * object-typed values as VARIANTs, and ref parameters are copied in and then back out. Any state
 * the members share lives in the native object, so nothing here enforces a call order.
 */
namespace EvvaVik {
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// ComImport with this Guid makes the runtime QueryInterface the wrapped object for this exact
    /// IID whenever it is cast to IXGIS_LayerPixel's sibling type here. A changed or mistyped GUID
    /// makes every such cast throw InvalidCastException. No InterfaceType attribute is given, so
    /// the interface is treated as dual. Early-bound calls then use vtable slots in declaration
    /// order, so inserting, removing or reordering members shifts every later slot and calls the
    /// wrong native method without any compile error.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.TypeLibType(((short)(4160)))]
    [System.Runtime.InteropServices.Guid("BEC5B241-8DF2-4E54-B137-FFDD1DB2EFF3")]
    public interface IXGIS_LayerPNG : IXBaseObject {
        
        /// <summary>
        /// Read-only int, fetched on each access from the native object rather than cached on the
        /// managed side. The getter's TypeLibFunc value 64 is TypeLibFuncFlags.FHidden. That only
        /// hides the member from type-library browsers; code can still call it.
        /// </summary>
        [System.Runtime.InteropServices.DispId(100000301)]
        int DelphiObj {
            [System.Runtime.InteropServices.DispId(100000301)]
            [System.Runtime.InteropServices.TypeLibFunc(((short)(64)))]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Both arguments are marked In, so nothing flows back to the caller. The bool is marshaled
        /// as a VARIANT_BOOL, the default for bool parameters on COM interop interfaces. Like the
        /// property above, it is hidden in the type library but still callable.
        /// </summary>
        [System.Runtime.InteropServices.DispId(100000302)]
        [System.Runtime.InteropServices.TypeLibFunc(((short)(64)))]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AttachDelphiObj([System.Runtime.InteropServices.In()] int _obj, [System.Runtime.InteropServices.In()] bool _own);
        
        /// <summary>
        /// Both accessors repeat DispId 301, so a late-bound client sees one property with a get
        /// and a put rather than two members. The getter's return is marshaled explicitly as a
        /// BSTR. The setter has no MarshalAs, but strings on COM interface parameters default to
        /// BSTR as well, so both directions use the same representation.
        /// </summary>
        [System.Runtime.InteropServices.DispId(301)]
        string Path {
            [System.Runtime.InteropServices.DispId(301)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(301)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispId(302)]
        string Name {
            [System.Runtime.InteropServices.DispId(302)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(302)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Boolean properties here cross the boundary as VARIANT_BOOL, where true is -1 and false
        /// is 0. Interop converts these to and from the managed bool, so callers never see the raw
        /// values.
        /// </summary>
        [System.Runtime.InteropServices.DispId(303)]
        bool StoreParamsInProject {
            [System.Runtime.InteropServices.DispId(303)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(303)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// A plain 32-bit integer that travels unchanged in both directions. The native side
        /// decides what the value means, if anything.
        /// </summary>
        [System.Runtime.InteropServices.DispId(304)]
        int Tag {
            [System.Runtime.InteropServices.DispId(304)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(304)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Like every method in this interface, this has no PreserveSig attribute. A failing
        /// HRESULT from the native object therefore surfaces as an exception, usually COMException,
        /// instead of a return code. Callers that must keep going after a failed call need a
        /// try/catch around it.
        /// </summary>
        [System.Runtime.InteropServices.DispId(305)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Paint();
        
        /// <summary>
        /// The bool result is the method's marshaled return value, while the HRESULT is used only
        /// to raise exceptions. So false means the call completed and reported false, and a failure
        /// arrives as an exception instead.
        /// </summary>
        [System.Runtime.InteropServices.DispId(306)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Draw();
        
        [System.Runtime.InteropServices.DispId(307)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DrawEditingPoints();
        
        [System.Runtime.InteropServices.DispId(308)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PaintLabel();
        
        [System.Runtime.InteropServices.DispId(309)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PaintChart();
        
        [System.Runtime.InteropServices.DispId(310)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool DrawLabel();
        
        [System.Runtime.InteropServices.DispId(311)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool DrawChart();
        
        [System.Runtime.InteropServices.DispId(312)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RevertAll();
        
        /// <summary>
        /// Read-only: there is no setter here, so the value can change only through calls on the
        /// native object, such as the Lock and Unlock methods declared further down.
        /// </summary>
        [System.Runtime.InteropServices.DispId(313)]
        bool IsLocked {
            [System.Runtime.InteropServices.DispId(313)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// A DateTime on a COM interface is marshaled from an OLE DATE, a double counting days from
        /// a fixed epoch. Precision is limited to what that double can hold, and no time-zone
        /// information crosses the boundary.
        /// </summary>
        [System.Runtime.InteropServices.DispId(314)]
        System.DateTime Age {
            [System.Runtime.InteropServices.DispId(314)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The enum crosses as its underlying integer. A value the native side returns that
        /// XGIS_LayerSubType does not define still arrives as a cast of that number, so switch
        /// statements on it need a default branch.
        /// </summary>
        [System.Runtime.InteropServices.DispId(315)]
        XGIS_LayerSubType SubType {
            [System.Runtime.InteropServices.DispId(315)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The getter returns an interface pointer to a COM object and the setter passes one in.
        /// Both accessors share DispId 318, and ProjectedExtent below follows the same pattern
        /// under its own DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispId(318)]
        XGIS_Extent Extent {
            [System.Runtime.InteropServices.DispId(318)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(318)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispId(319)]
        XGIS_Extent ProjectedExtent {
            [System.Runtime.InteropServices.DispId(319)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(319)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Read-only and returned as an interface pointer. VerticalUnits further down uses the same
        /// shape.
        /// </summary>
        [System.Runtime.InteropServices.DispId(320)]
        XGIS_Units Units {
            [System.Runtime.InteropServices.DispId(320)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Each of these boolean properties has a getter and a setter under one DispId. A setter
        /// call sends the value to the native object at once; nothing on the managed side batches
        /// or defers it.
        /// </summary>
        [System.Runtime.InteropServices.DispId(321)]
        bool Active {
            [System.Runtime.InteropServices.DispId(321)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(321)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispId(322)]
        bool Collapsed {
            [System.Runtime.InteropServices.DispId(322)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(322)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Getter only, so this value can be read but not assigned through this interface.
        /// </summary>
        [System.Runtime.InteropServices.DispId(323)]
        bool DirectMode {
            [System.Runtime.InteropServices.DispId(323)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Read and write a signed int. ZOrderEx, Move and MoveEx below also take or return plain
        /// ints, so no range check happens on the managed side before a value reaches the native
        /// object.
        /// </summary>
        [System.Runtime.InteropServices.DispId(324)]
        int ZOrder {
            [System.Runtime.InteropServices.DispId(324)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(324)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispId(325)]
        bool UseFileParams {
            [System.Runtime.InteropServices.DispId(325)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(325)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispId(326)]
        bool UseConfig {
            [System.Runtime.InteropServices.DispId(326)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(326)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// The getter returns a BSTR. Assigning null from managed code is marshaled as a null BSTR,
        /// which the native side receives as an empty string.
        /// </summary>
        [System.Runtime.InteropServices.DispId(327)]
        string ConfigName {
            [System.Runtime.InteropServices.DispId(327)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(327)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispId(328)]
        bool IncrementalPaint {
            [System.Runtime.InteropServices.DispId(328)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(328)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispId(329)]
        bool CachedPaint {
            [System.Runtime.InteropServices.DispId(329)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(329)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }

        /// <summary>
        /// An enum property with both accessors. As with SubType, the value crosses as an integer,
        /// so the managed side does not reject an out-of-range cast.
        /// </summary>
        [System.Runtime.InteropServices.DispId(330)]
        XGIS_LayerDormantMode DormantMode {
            [System.Runtime.InteropServices.DispId(330)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(330)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// CodePage and OutCodePage can both be read and written as ints, while CharSet next to
        /// them is read-only.
        /// </summary>
        [System.Runtime.InteropServices.DispId(331)]
        int CodePage {
            [System.Runtime.InteropServices.DispId(331)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(331)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispId(332)]
        int OutCodePage {
            [System.Runtime.InteropServices.DispId(332)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(332)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispId(333)]
        int CharSet {
            [System.Runtime.InteropServices.DispId(333)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// A single signed int argument marked In. No result comes back except through an exception
        /// on failure.
        /// </summary>
        [System.Runtime.InteropServices.DispId(334)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Move([System.Runtime.InteropServices.In()] int _step);
        
        /// <summary>
        /// ReadConfig, RereadConfig, WriteConfig, SaveAll and SaveData take no arguments and return
        /// nothing. Their only effects are inside the native object, or an exception if the native
        /// call fails.
        /// </summary>
        [System.Runtime.InteropServices.DispId(335)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ReadConfig();
        
        [System.Runtime.InteropServices.DispId(336)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RereadConfig();
        
        [System.Runtime.InteropServices.DispId(337)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void WriteConfig();
        
        [System.Runtime.InteropServices.DispId(338)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SaveAll();
        
        [System.Runtime.InteropServices.DispId(339)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SaveData();
        
        /// <summary>
        /// Returns a bool with no arguments, so its result depends only on state held in the native
        /// object.
        /// </summary>
        [System.Runtime.InteropServices.DispId(340)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool MustSave();
        
        /// <summary>
        /// Both recalculation methods are argument-less. Any result appears only through later
        /// reads of Extent or ProjectedExtent, if the native object updates them.
        /// </summary>
        [System.Runtime.InteropServices.DispId(341)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RecalcExtent();
        
        [System.Runtime.InteropServices.DispId(342)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RecalcProjectedExtent();
        
        /// <summary>
        /// Paired with Unlock below, with IsLocked as the read-only view. Nothing in this interface
        /// pairs the calls automatically, so a caller that needs them balanced should call Unlock
        /// from a finally block.
        /// </summary>
        [System.Runtime.InteropServices.DispId(343)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Lock();
        
        [System.Runtime.InteropServices.DispId(344)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Unlock();
        
        /// <summary>
        /// The input point is passed In as an interface pointer and the result comes back as a
        /// separate interface return. The caller's argument is not replaced, although the callee
        /// still holds a reference to the same COM object during the call.
        /// </summary>
        [System.Runtime.InteropServices.DispId(345)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        XGIS_Point Project([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg);
        
        /// <summary>
        /// The 3D variant uses the same marshaling as Project, with XGIS_Point3D in and out. Mixing
        /// the 2D and 3D forms in one call does not compile, because the parameter types differ.
        /// </summary>
        [System.Runtime.InteropServices.DispId(346)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        XGIS_Point3D Project3D([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point3D _ptg);
        
        /// <summary>
        /// Unproject and Unproject3D mirror Project and Project3D in signature and marshaling, each
        /// taking one point In and returning another interface pointer.
        /// </summary>
        [System.Runtime.InteropServices.DispId(347)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        XGIS_Point Unproject([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg);
        
        [System.Runtime.InteropServices.DispId(348)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        XGIS_Point3D Unproject3D([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point3D _ptg);
        
        /// <summary>
        /// Alive and Dormant take no arguments. Their effect is visible, if at all, only through
        /// properties such as DormantMode.
        /// </summary>
        [System.Runtime.InteropServices.DispId(349)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Alive();
        
        [System.Runtime.InteropServices.DispId(350)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Dormant();

        /// <summary>
        /// A string property with get and set under DispId 354, marshaled as BSTR like Path and
        /// Name.
        /// </summary>
        [System.Runtime.InteropServices.DispId(354)]
        string Caption {
            [System.Runtime.InteropServices.DispId(354)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(354)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Transparency and Addition are read and written as plain ints. The managed side applies
        /// no bounds to either.
        /// </summary>
        [System.Runtime.InteropServices.DispId(355)]
        int Transparency {
            [System.Runtime.InteropServices.DispId(355)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(355)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispId(356)]
        int Addition {
            [System.Runtime.InteropServices.DispId(356)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(356)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Takes no arguments. IsOpened below is a read-only boolean that can be checked after the
        /// call.
        /// </summary>
        [System.Runtime.InteropServices.DispId(357)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Open();
        
        [System.Runtime.InteropServices.DispId(358)]
        string Comments {
            [System.Runtime.InteropServices.DispId(358)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(358)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Read-only BSTR: the text is built by the native object, and this interface gives no way
        /// to set it.
        /// </summary>
        [System.Runtime.InteropServices.DispId(359)]
        string FileInfo {
            [System.Runtime.InteropServices.DispId(359)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispId(360)]
        bool HideFromLegend {
            [System.Runtime.InteropServices.DispId(360)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(360)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispId(361)]
        bool IsOpened {
            [System.Runtime.InteropServices.DispId(361)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Marshaled as IUnknown, so any COM object can be stored. A managed object assigned here
        /// is exposed through a COM callable wrapper, and reading it back yields whatever the
        /// native side returns for that IUnknown. The setter uses the param: target because a
        /// property setter's value parameter has no name to attach attributes to.
        /// </summary>
        [System.Runtime.InteropServices.DispId(362)]
        object TagReference {
            [System.Runtime.InteropServices.DispId(362)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(362)]
            [param: System.Runtime.InteropServices.In()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispId(363)]
        XGIS_Units VerticalUnits {
            [System.Runtime.InteropServices.DispId(363)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispId(364)]
        bool LabelsOnTop {
            [System.Runtime.InteropServices.DispId(364)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(364)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// ZOrderEx and MoveEx repeat the shape of ZOrder and Move with their own DispIds, 365 and
        /// 366.
        /// </summary>
        [System.Runtime.InteropServices.DispId(365)]
        int ZOrderEx {
            [System.Runtime.InteropServices.DispId(365)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(365)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispId(366)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void MoveEx([System.Runtime.InteropServices.In()] int _step);
        
        /// <summary>
        /// BitWidth, BitHeight, CellWidth and CellHeight are all getter-only ints. Nothing here
        /// checks whether they are positive or non-zero, so code that divides by them must check
        /// for zero itself.
        /// </summary>
        [System.Runtime.InteropServices.DispId(401)]
        int BitWidth {
            [System.Runtime.InteropServices.DispId(401)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispId(402)]
        int BitHeight {
            [System.Runtime.InteropServices.DispId(402)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispId(403)]
        int CellWidth {
            [System.Runtime.InteropServices.DispId(403)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispId(404)]
        int CellHeight {
            [System.Runtime.InteropServices.DispId(404)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// PagesCount is read-only while CurrentPage below can be set. An int outside the count is
        /// still passed straight to the native object, because nothing checks it here.
        /// </summary>
        [System.Runtime.InteropServices.DispId(405)]
        int PagesCount {
            [System.Runtime.InteropServices.DispId(405)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispId(406)]
        int CurrentPage {
            [System.Runtime.InteropServices.DispId(406)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(406)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Only the point is In-only. The other three arguments are In/Out refs, so their current
        /// values are sent and whatever the native side leaves in them is copied back. _rgbMapped
        /// is an interface pointer by ref, so the callee may swap the object the caller's variable
        /// points to. _nativesVals is marshaled as a VARIANT and may come back as a different type
        /// than the one passed in. _transparency travels as VARIANT_BOOL. The bool result is
        /// separate from all three outputs.
        /// </summary>
        [System.Runtime.InteropServices.DispId(407)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Locate([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Point _ptg, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref XRGBTriple _rgbMapped, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _nativesVals, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] ref bool _transparency);
        
        /// <summary>
        /// A string property with get and set, marshaled as BSTR in both directions.
        /// </summary>
        [System.Runtime.InteropServices.DispId(408)]
        string PathTab {
            [System.Runtime.InteropServices.DispId(408)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(408)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// MinHeight and MaxHeight are independent doubles. Nothing here requires MinHeight to stay
        /// at or below MaxHeight, so setting one past the other is passed through unchanged.
        /// </summary>
        [System.Runtime.InteropServices.DispId(409)]
        double MinHeight {
            [System.Runtime.InteropServices.DispId(409)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(409)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispId(410)]
        double MaxHeight {
            [System.Runtime.InteropServices.DispId(410)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(410)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// A read/write bool, while IsNativeGridImage further down is read-only. The two are
        /// separate members with different DispIds, 411 and 292.
        /// </summary>
        [System.Runtime.InteropServices.DispId(411)]
        bool IsGridImage {
            [System.Runtime.InteropServices.DispId(411)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(411)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// The two object refs are VARIANTs sent in and copied back, so callers should read them
        /// again after the call rather than trust their earlier contents. The _extent is In-only.
        /// The optional _zoom defaults to 0. The C# compiler puts that 0 at each call site that
        /// omits it, so changing the default here affects only code compiled afterwards.
        /// </summary>
        [System.Runtime.InteropServices.DispId(412)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        double CountPixels([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _ntvsValsStart, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _ntvsValsStop, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In()] double _zoom = 0d);

        /// <summary>
        /// Both arguments are In-only interface pointers. The callee cannot replace the caller's
        /// XGIS_GridArray, so any output must be written into the object the caller created and
        /// passed. A caller that passes a fresh object and then discards it loses the result.
        /// </summary>
        [System.Runtime.InteropServices.DispId(413)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool GetGrid([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_GridArray _grid);
        
        /// <summary>
        /// The picture is an In/Out ref interface pointer, so the caller may pass null and receive
        /// a stdole.StdPicture back, or pass an existing one that the callee may replace. The bool
        /// result is returned separately from the picture.
        /// </summary>
        [System.Runtime.InteropServices.DispId(414)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool GetBitmap([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.Out()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref stdole.StdPicture _bmp);
        
        /// <summary>
        /// The width and height are optional and default to 0 at the call site. The other layer is
        /// passed as IXGIS_LayerPixel, so any object implementing that interface fits, including
        /// other COM objects behind the same IID.
        /// </summary>
        [System.Runtime.InteropServices.DispId(415)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ImportLayer([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerPixel _layer, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In()] int _width = 0, [System.Runtime.InteropServices.In()] int _height = 0);
        
        /// <summary>
        /// DispIds 290 to 297 are declared after 415. For late binding only the numbers matter.
        /// Early-bound calls use declaration order, so these members occupy the last vtable slots,
        /// and new members must not be inserted before them.
        /// </summary>
        [System.Runtime.InteropServices.DispId(290)]
        int BandsCount {
            [System.Runtime.InteropServices.DispId(290)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// A float, so a double assigned to it is narrowed. Setting 0.1 stores 0.100000001490116,
        /// and comparing the read-back value to the double literal 0.1 gives false, so compare
        /// against (float)0.1 or within a tolerance.
        /// </summary>
        [System.Runtime.InteropServices.DispId(291)]
        float NoDataValue {
            [System.Runtime.InteropServices.DispId(291)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(291)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Getter only. GridBand below can be set, and it is a separate int with no check against
        /// BandsCount on the managed side.
        /// </summary>
        [System.Runtime.InteropServices.DispId(292)]
        bool IsNativeGridImage {
            [System.Runtime.InteropServices.DispId(292)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispId(293)]
        int GridBand {
            [System.Runtime.InteropServices.DispId(293)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(293)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// RedBand, GreenBand and BlueBand are independent read/write ints. Any value, including
        /// negative ones or ones past BandsCount, is passed through unchanged.
        /// </summary>
        [System.Runtime.InteropServices.DispId(294)]
        int RedBand {
            [System.Runtime.InteropServices.DispId(294)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(294)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispId(295)]
        int GreenBand {
            [System.Runtime.InteropServices.DispId(295)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(295)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispId(296)]
        int BlueBand {
            [System.Runtime.InteropServices.DispId(296)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispId(296)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Same signature and defaults as ImportLayer, under DispId 297. Because the argument list
        /// is identical, swapping the two calls still compiles, so a call site that uses the wrong
        /// one gives no compile error.
        /// </summary>
        [System.Runtime.InteropServices.DispId(297)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ExportLayer([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] IXGIS_LayerPixel _layer, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] XGIS_Extent _extent, [System.Runtime.InteropServices.In()] int _width = 0, [System.Runtime.InteropServices.In()] int _height = 0);
    }
}
