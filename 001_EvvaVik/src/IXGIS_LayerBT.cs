/*
 * Declares a COM interface through which managed code reads and drives a layer object that lives
 * in a native component. The runtime routes each property accessor and method to that object, and
 * no .NET code supplies a body. The members cover layer settings, drawing calls, configuration and
 * save calls, and 2D and 3D point projection in both directions. A block of raster-style members
 * adds band and page selection, pixel counting, grid and bitmap extraction, and import and export
 * against another pixel layer. Strings cross as BSTRs, extents, points and units as interface
 * pointers, and loosely typed values as VARIANTs. Binding depends on the GUID, on each DISPID and
 * on the order of declarations, so all of these must match the native type library.
 */
namespace EvvaVik
{
    /// <summary>
    /// ComImport tells the runtime that the implementation sits in a COM object. Instances are
    /// obtained by casting a runtime callable wrapper to this interface, and that cast is answered
    /// by a QueryInterface call for the GUID below.
    /// </summary>
    [global::System.Runtime.InteropServices.ComImportAttribute()]
    [global::System.Runtime.InteropServices.GuidAttribute("D8DA5FC0-FD29-4BDC-ABBF-4CFB3B2DF51F")]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4160)))]
    public interface IXGIS_LayerBT : IXBaseObject
    {
        /// <summary>
        /// DelphiObj and AttachDelphiObj use DISPIDs 100000301 and 100000302, far outside the
        /// ranges the layer members use. Each property here repeats its DISPID on its accessors,
        /// because late-bound access resolves a get or set through the property's DISPID.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(100000301)]
        int DelphiObj
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(64)))]
            [global::System.Runtime.InteropServices.DispIdAttribute(100000301)]
            get;
        }
        
        /// <summary>
        /// AttachDelphiObj takes the same int type that DelphiObj returns, plus the flag _own; both
        /// are input only. Under COM interop defaults the bool crosses as a VARIANT_BOOL, where
        /// true is -1 and false is 0, not as a 4-byte Win32 BOOL. What the native side does with
        /// the ownership flag is not visible here.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.TypeLibFuncAttribute(((short)(64)))]
        [global::System.Runtime.InteropServices.DispIdAttribute(100000302)]
        void AttachDelphiObj([global::System.Runtime.InteropServices.InAttribute()] int _obj, [global::System.Runtime.InteropServices.InAttribute()] bool _own);
        
        /// <summary>
        /// Path is read-write and both accessors marshal as BSTR. A null string from .NET is passed
        /// as a null BSTR. The getter's returned BSTR is converted into a managed string and then
        /// released by the marshaler, so callers never handle the native buffer.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x12d)]
        string Path
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x12d)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x12d)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// Name follows Path with the next DISPID, 0x12e (302), and uses the same BSTR marshaling
        /// in both directions.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x12e)]
        string Name
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x12e)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x12e)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// StoreParamsInProject is a plain read-write bool and crosses as a VARIANT_BOOL in both
        /// accessors.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x12f)]
        bool StoreParamsInProject
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x12f)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x12f)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// Tag is a plain read-write int that this declaration gives no meaning. TagReference,
        /// further down, holds an object reference instead.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x130)]
        int Tag
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x130)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x130)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// Paint returns nothing while Draw returns a bool, so only Draw lets the caller see an
        /// outcome. The same split holds for PaintLabel and DrawLabel, and for PaintChart and
        /// DrawChart.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x131)]
        void Paint();
        
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x132)]
        bool Draw();
        
        /// <summary>
        /// DrawEditingPoints takes no arguments and returns nothing, so whatever it needs must
        /// already be state on the object.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x133)]
        void DrawEditingPoints();
        
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x134)]
        void PaintLabel();
        
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x135)]
        void PaintChart();
        
        /// <summary>
        /// This DISPID is written in decimal: 310 equals 0x136, between PaintChart (0x135) and
        /// DrawChart (0x137). The sequence stays continuous despite the mixed notation, and the
        /// same holds for 320, 330, 340, 350, 360, 410 and 290 below.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(310)]
        bool DrawLabel();
        
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x137)]
        bool DrawChart();
        
        /// <summary>
        /// RevertAll, SaveAll, SaveData and MustSave take no arguments. MustSave is the only one of
        /// them that returns a value, a bool the caller can test before calling a save.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x138)]
        void RevertAll();
        
        /// <summary>
        /// IsLocked exposes only a getter, so this interface can read the flag but not assign it.
        /// Lock and Unlock are the declared calls whose names pair with it.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x139)]
        bool IsLocked
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x139)]
            get;
        }
        
        /// <summary>
        /// Age is a get-only DateTime. COM interop marshals DateTime as an OLE Automation DATE, a
        /// double counting days, so sub-millisecond precision is not carried across.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x13a)]
        System.DateTime Age
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x13a)]
            get;
        }
        
        /// <summary>
        /// SubType is get-only and has no MarshalAs override, so the value crosses in the default
        /// form for XGIS_LayerSubType.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x13b)]
        EvvaVik.XGIS_LayerSubType SubType
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x13b)]
            get;
        }
        
        /// <summary>
        /// The DISPIDs jump from SubType's 0x13b to Extent's 0x13e. Extent passes XGIS_Extent as an
        /// interface pointer in both directions. The getter therefore returns a reference to a COM
        /// object rather than a copied value, and whether changing that object affects the layer is
        /// decided on the native side.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x13e)]
        EvvaVik.XGIS_Extent Extent
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x13e)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x13e)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// ProjectedExtent pairs with RecalcProjectedExtent as Extent pairs with RecalcExtent. Both
        /// recalc calls take no arguments and return nothing, so a recomputed extent can only be
        /// observed by reading the property again afterwards.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x13f)]
        EvvaVik.XGIS_Extent ProjectedExtent
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x13f)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x13f)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            set;
        }
        
        /// <summary>
        /// Units uses DISPID 320 (0x140), directly after ProjectedExtent's 0x13f. It is get-only
        /// and returned as an interface pointer, like VerticalUnits (0x16b) further down.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(320)]
        EvvaVik.XGIS_Units Units
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(320)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// Active and Collapsed are independent read-write bools. Setting one is a separate COM
        /// call and does not touch the other at this level.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x141)]
        bool Active
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x141)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x141)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(0x142)]
        bool Collapsed
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x142)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x142)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// DirectMode has only a getter, so it cannot be switched through this interface.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x143)]
        bool DirectMode
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x143)]
            get;
        }
        
        /// <summary>
        /// ZOrder (0x144) and ZOrderEx (0x16d) are separate read-write ints with their own DISPIDs.
        /// Move and MoveEx likewise each take their own int step, and the declaration links neither
        /// pair to the other.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x144)]
        int ZOrder
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x144)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x144)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// UseFileParams, UseConfig and ConfigName are read-write. ReadConfig, RereadConfig and
        /// WriteConfig (0x14f to 0x151) take no arguments, so any file or name they use must come
        /// from state already on the object, not from the call.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x145)]
        bool UseFileParams
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x145)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x145)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(0x146)]
        bool UseConfig
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x146)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x146)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(0x147)]
        string ConfigName
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x147)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x147)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// IncrementalPaint and CachedPaint are independent bool properties. Nothing in this
        /// declaration stops both from being set at once.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x148)]
        bool IncrementalPaint
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x148)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x148)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(0x149)]
        bool CachedPaint
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x149)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x149)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// DormantMode uses DISPID 330 (0x14a) and passes XGIS_LayerDormantMode with no MarshalAs
        /// override. Alive (0x15d) and Dormant (350, i.e. 0x15e) are the no-argument calls that
        /// pair with it by name.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(330)]
        EvvaVik.XGIS_LayerDormantMode DormantMode
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(330)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(330)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// CodePage and OutCodePage are read-write 32-bit ints and CharSet is read-only. No range
        /// is checked at this level, so any int, including zero or a negative value, reaches the
        /// native object as given.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x14b)]
        int CodePage
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x14b)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x14b)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(0x14c)]
        int OutCodePage
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x14c)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x14c)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(0x14d)]
        int CharSet
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x14d)]
            get;
        }
        
        /// <summary>
        /// Move takes a signed int _step, so negative steps can be passed. How a step beyond the
        /// available positions is treated is up to the implementation.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x14e)]
        void Move([global::System.Runtime.InteropServices.InAttribute()] int _step);
        
        /// <summary>
        /// ReadConfig, RereadConfig and WriteConfig are three separate no-argument calls. This
        /// interface enforces no order among them, for example reading before writing.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x14f)]
        void ReadConfig();
        
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x150)]
        void RereadConfig();
        
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x151)]
        void WriteConfig();
        
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x152)]
        void SaveAll();
        
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x153)]
        void SaveData();
        
        /// <summary>
        /// MustSave uses DISPID 340 (0x154), between SaveData (0x153) and RecalcExtent (0x155).
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(340)]
        bool MustSave();
        
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x155)]
        void RecalcExtent();
        
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x156)]
        void RecalcProjectedExtent();
        
        /// <summary>
        /// Lock and Unlock take no arguments and return nothing. Any pairing or nesting rule
        /// between them is not expressed in this declaration, and IsLocked is the only way to
        /// observe the result.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x157)]
        void Lock();
        
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x158)]
        void Unlock();
        
        /// <summary>
        /// Project takes and returns XGIS_Point as interface pointers. Whether the result is the
        /// same object as _ptg or a new one cannot be told from this signature, so callers should
        /// not assume _ptg is left unmodified. Project3D, Unproject and Unproject3D follow the same
        /// shape.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x159)]
        [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.XGIS_Point Project([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg);
        
        /// <summary>
        /// The 3D variants accept and return only XGIS_Point3D, so the compiler rejects passing a
        /// 2D point to Project3D or Unproject3D.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x15a)]
        [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.XGIS_Point3D Project3D([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point3D _ptg);
        
        /// <summary>
        /// Unproject has the same signature as Project, taking and returning an XGIS_Point
        /// interface pointer. Neither call reports failure except through the returned reference or
        /// an exception raised from the COM call.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x15b)]
        [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.XGIS_Point Unproject([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg);
        
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x15c)]
        [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.XGIS_Point3D Unproject3D([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point3D _ptg);
        
        /// <summary>
        /// Alive and Dormant take no arguments. Their effect is read back only through DormantMode
        /// or other properties, since neither returns a value.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x15d)]
        void Alive();
        
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(350)]
        void Dormant();
        
        /// <summary>
        /// Caption (0x162) is a read-write BSTR like Name and Path. The DISPIDs jump here from
        /// Dormant's 0x15e.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x162)]
        string Caption
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x162)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x162)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// Transparency and Addition are plain read-write ints. This declaration enforces no range
        /// on either, so out-of-range numbers are passed through to the native object.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x163)]
        int Transparency
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x163)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x163)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(0x164)]
        int Addition
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x164)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x164)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// Open takes no arguments. What it opens must already be described by the object's state,
        /// and IsOpened (0x169) is the read-only flag available to check afterwards.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x165)]
        void Open();
        
        /// <summary>
        /// Comments is a read-write BSTR, while FileInfo (0x167) is get-only. Both are converted
        /// into managed strings when read.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x166)]
        string Comments
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x166)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x166)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(0x167)]
        string FileInfo
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x167)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        /// HideFromLegend uses DISPID 360 (0x168), between FileInfo (0x167) and IsOpened (0x169).
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(360)]
        bool HideFromLegend
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(360)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(360)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(0x169)]
        bool IsOpened
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x169)]
            get;
        }
        
        /// <summary>
        /// TagReference marshals as IUnknown in both directions, so any COM-visible object can be
        /// stored. A managed object passed in reaches native code through a COM callable wrapper.
        /// Reading the property back yields a plain object that the caller must cast to the type it
        /// stored.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x16a)]
        object TagReference
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x16a)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.IUnknown)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x16a)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.IUnknown)]
            set;
        }
        
        /// <summary>
        /// VerticalUnits is get-only and, like Units, returns an XGIS_Units interface pointer. The
        /// two are separate DISPIDs and can hold different objects.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x16b)]
        EvvaVik.XGIS_Units VerticalUnits
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x16b)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        /// LabelsOnTop is a plain read-write bool, crossing as a VARIANT_BOOL like the other bools
        /// here.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x16c)]
        bool LabelsOnTop
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x16c)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x16c)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(0x16d)]
        int ZOrderEx
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x16d)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x16d)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// MoveEx mirrors Move with its own DISPID (0x16e). Its int _step is likewise signed and
        /// unchecked at this level.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x16e)]
        void MoveEx([global::System.Runtime.InteropServices.InAttribute()] int _step);
        
        /// <summary>
        /// The DISPIDs restart at 0x191 here. BitWidth, BitHeight, CellWidth, CellHeight and
        /// PagesCount are get-only ints, so none of these sizes can be changed through this
        /// interface.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x191)]
        int BitWidth
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x191)]
            get;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(0x192)]
        int BitHeight
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x192)]
            get;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(0x193)]
        int CellWidth
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x193)]
            get;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(0x194)]
        int CellHeight
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x194)]
            get;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(0x195)]
        int PagesCount
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x195)]
            get;
        }
        
        /// <summary>
        /// CurrentPage is the only read-write member of this size group. Its setter accepts any
        /// int, including negatives and values at or above PagesCount, and validation is left to
        /// the native object.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x196)]
        int CurrentPage
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x196)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x196)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// _rgbMapped is a by-ref interface pointer marked In and Out, so the callee may replace
        /// the caller's XRGBTriple reference. _nativesVals crosses as a VARIANT in both directions
        /// (Struct on object) and may come back holding a different runtime type, such as an array,
        /// so callers should inspect it before casting. _transparency is a by-ref VARIANT_BOOL. The
        /// bool return is the call's only status signal.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x197)]
        bool Locate([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.OutAttribute()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] ref EvvaVik.XRGBTriple _rgbMapped, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.OutAttribute()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _nativesVals, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.OutAttribute()] ref bool _transparency);
        
        /// <summary>
        /// PathTab is a read-write BSTR with its own DISPID (0x198), independent of Path.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x198)]
        string PathTab
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x198)]
            [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x198)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            [param: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        /// MinHeight (0x199) and MaxHeight (410, i.e. 0x19a) are separate read-write doubles.
        /// Nothing here requires MinHeight ≤ MaxHeight, so this interface will not reject an
        /// inverted pair.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x199)]
        double MinHeight
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x199)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x199)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(410)]
        double MaxHeight
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(410)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(410)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// IsGridImage is read-write, whereas IsNativeGridImage (0x124) has only a getter. The two
        /// are distinct members and neither is derived from the other in this declaration.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x19b)]
        bool IsGridImage
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x19b)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x19b)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// Both value arguments are by-ref VARIANTs marked In and Out, so the callee can replace
        /// either of them. _zoom is an optional C# parameter, and its 0d default is compiled into
        /// each call site: a caller that omits it passes 0.0, and changing this default only
        /// affects callers that are recompiled.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x19c)]
        double CountPixels([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.OutAttribute()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _ntvsValsStart, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.OutAttribute()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _ntvsValsStop, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [global::System.Runtime.InteropServices.InAttribute()] double _zoom = 0d);
        
        /// <summary>
        /// _grid is passed by value as an input interface pointer, so the caller must supply the
        /// XGIS_GridArray object. Any grid data can only arrive by changes to that object, and the
        /// bool return is the call's own outcome.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x19d)]
        bool GetGrid([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_GridArray _grid);
        
        /// <summary>
        /// _bmp is a by-ref StdPicture interface pointer marked In and Out. After the call the
        /// caller's variable holds whatever picture reference the callee returned, which may differ
        /// from the one passed in.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x19e)]
        bool GetBitmap([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.OutAttribute()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] ref stdole.StdPicture _bmp);
        
        /// <summary>
        /// ImportLayer takes the source pixel layer and an extent. _width and _height default to 0,
        /// and those zeros are compiled into call sites that omit them, so what 0 means is decided
        /// by the native implementation. ExportLayer at the end has the identical parameter list.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x19f)]
        void ImportLayer([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_LayerPixel _layer, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [global::System.Runtime.InteropServices.InAttribute()] int _width = 0, [global::System.Runtime.InteropServices.InAttribute()] int _height = 0);
        
        /// <summary>
        /// BandsCount uses DISPID 290 (0x122), which opens a block running to 0x129, below the
        /// 0x12d where the first layer members start. For late binding, DISPIDs only need to be
        /// unique, not ascending.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(290)]
        int BandsCount
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(290)]
            get;
        }
        
        /// <summary>
        /// NoDataValue is single precision, so a value set here is rounded to the nearest float.
        /// For example, -9999.1 is stored as -9999.099609375, because floats near 10000 are spaced
        /// 2^-10 apart. A double read back therefore will not compare equal to the double literal
        /// -9999.1.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x123)]
        float NoDataValue
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x123)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x123)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// IsNativeGridImage is get-only and separate from the read-write IsGridImage above.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x124)]
        bool IsNativeGridImage
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x124)]
            get;
        }
        
        /// <summary>
        /// GridBand, RedBand, GreenBand and BlueBand are read-write ints that this declaration does
        /// not tie to BandsCount. A caller wanting to stay within the band count must compare
        /// against BandsCount itself.
        /// </summary>
        [global::System.Runtime.InteropServices.DispIdAttribute(0x125)]
        int GridBand
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x125)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x125)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(0x126)]
        int RedBand
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x126)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x126)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(0x127)]
        int GreenBand
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x127)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x127)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        [global::System.Runtime.InteropServices.DispIdAttribute(0x128)]
        int BlueBand
        {
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x128)]
            get;
            [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [global::System.Runtime.InteropServices.DispIdAttribute(0x128)]
            [param: global::System.Runtime.InteropServices.InAttribute()]
            set;
        }
        
        /// <summary>
        /// ExportLayer has the same parameters and defaults as ImportLayer, including the
        /// compiled-in zero width and height. The extent passed selects the area as an interface
        /// pointer, so the callee reads the caller's XGIS_Extent object directly.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(0x129)]
        void ExportLayer([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_LayerPixel _layer, [global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [global::System.Runtime.InteropServices.InAttribute()] int _width = 0, [global::System.Runtime.InteropServices.InAttribute()] int _height = 0);
    }
}
