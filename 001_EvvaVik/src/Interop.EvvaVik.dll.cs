/*
 * Declares a COM-imported interface through which managed code drives a native layer object. No
 * member has a managed body: every call is routed by the runtime to the native implementation, and
 * a failing HRESULT comes back as an exception. The members cover layer settings, painting and
 * drawing, configuration, locking, point projection and pixel access such as bands, grids,
 * bitmaps, and importing and exporting layers. Strings cross as BSTRs, geometry and unit objects
 * as interface pointers, and by-reference object parameters as VARIANTs. Managed calls bind
 * through the vtable, so the declared member order has to match the native type library.
 */
namespace EvvaVik {
    using System;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// The GUID is the interface identifier the runtime asks for with QueryInterface when a COM
    /// object is cast to this type; if it differs from the native one, the cast throws
    /// InvalidCastException. 4160 combines the dual and dispatchable type-library flags. With no
    /// InterfaceType attribute the runtime treats the interface as dual and calls through vtable
    /// slots in declaration order, so reordering, inserting or removing members, or swapping a
    /// getter and setter, shifts every later call onto the wrong native function.
    /// </summary>
    [System.Runtime.InteropServices.GuidAttribute("228318A0-0F9D-405D-9BEE-8980C8DFE3DE")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((System.Int16)(4160)))]
    [System.Runtime.InteropServices.ComImportAttribute()]
    public interface IXGIS_LayerJPG : IXBaseObject {
        
        /// <summary>
        /// 0x5f5e12d is 100000301, so this dispatch id differs from the 301 used by Path.
        /// Late-bound callers that look members up by number reach distinct entries. Type-library
        /// function flag 64 hides the property from object browsers, but it stays callable.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x5f5e12d)]
        int DelphiObj {
            // There is only a getter, so assigning DelphiObj from managed code does not compile;
            // the 32-bit value is returned without conversion.
            [System.Runtime.InteropServices.DispIdAttribute(0x5f5e12d)]
            [System.Runtime.InteropServices.TypeLibFuncAttribute(((System.Int16)(64)))]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// 0x5f5e12e is 100000302, distinct from Name's 302, and flag 64 hides this method from
        /// browsers as well. Both arguments are In-only: the int crosses unchanged and the bool is
        /// converted to the COM boolean form. Nothing is written back, and because the signature
        /// does not preserve the HRESULT, a native failure surfaces as an exception rather than a
        /// return code.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x5f5e12e)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(((System.Int16)(64)))]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void AttachDelphiObj([System.Runtime.InteropServices.InAttribute()] int _obj, [System.Runtime.InteropServices.InAttribute()] bool _own);
        
        /// <summary>
        /// The getter's MarshalAs makes the marshaller build a managed string from the returned
        /// BSTR. The setter has no attribute, but BSTR is the default for string parameters on COM
        /// interfaces, so both directions use the same string form and a null string crosses as a
        /// null BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(301)]
        string Path {
            [System.Runtime.InteropServices.DispIdAttribute(301)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(301)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Name and Path share the same BSTR marshalling in both directions. The interface itself
        /// sets no length or character rule, so any such limit comes from the native object and
        /// would show up as an exception on assignment.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(302)]
        string Name {
            [System.Runtime.InteropServices.DispIdAttribute(302)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(302)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Booleans on COM interface methods default to VARIANT_BOOL, where true is -1 and false is
        /// 0. The marshaller converts in both directions, so managed code sees plain true and
        /// false.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(303)]
        bool StoreParamsInProject {
            [System.Runtime.InteropServices.DispIdAttribute(303)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(303)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Tag is a plain 32-bit integer that the marshaller passes through unchanged in both
        /// directions, so any int value, negative ones included, can be stored and read back as far
        /// as this declaration is concerned.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(304)]
        int Tag {
            [System.Runtime.InteropServices.DispIdAttribute(304)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(304)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Paint takes and returns nothing, so the caller learns of failure only through an
        /// exception; the Draw counterpart below returns a bool as well.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(305)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Paint();
        
        /// <summary>
        /// The bool result is the native out value converted from VARIANT_BOOL, while the HRESULT
        /// is consumed by the marshaller. A false return and a thrown exception are therefore
        /// separate outcomes that callers need to handle separately.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(306)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Draw();
        
        /// <summary>
        /// Another parameterless call with no result; its vtable slot sits between Draw and
        /// PaintLabel, and that position has to be kept.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(307)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DrawEditingPoints();
        
        /// <summary>
        /// PaintLabel and PaintChart return void like Paint, while DrawLabel and DrawChart return
        /// bool like Draw, so only the Draw forms give the caller a result beyond success or
        /// exception.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(308)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PaintLabel();
        
        [System.Runtime.InteropServices.DispIdAttribute(309)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PaintChart();
        
        /// <summary>
        /// The result converts from VARIANT_BOOL exactly as for Draw.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(310)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool DrawLabel();
        
        [System.Runtime.InteropServices.DispIdAttribute(311)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool DrawChart();
        
        /// <summary>
        /// RevertAll has no arguments and no result; any error in the native call reaches the
        /// caller as an exception.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(312)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RevertAll();
        
        /// <summary>
        /// IsLocked has no setter. The calls in this interface whose names refer to that state are
        /// Lock and Unlock further down, and the interface declares no nesting count, so callers
        /// keep their own pairing.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(313)]
        bool IsLocked {
            [System.Runtime.InteropServices.DispIdAttribute(313)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// DateTime crosses COM as an OLE Automation DATE, a double holding days with the time of
        /// day as a fraction; for example, a fraction of 0.25 is 6 hours. The converted value
        /// carries DateTimeKind.Unspecified, so no time zone is implied.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(314)]
        System.DateTime Age {
            [System.Runtime.InteropServices.DispIdAttribute(314)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(315)]
        EvvaVik.XGIS_LayerSubType SubType {
            [System.Runtime.InteropServices.DispIdAttribute(315)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The extent crosses as an interface pointer in both directions; whether reading it
        /// returns a shared object or a fresh one is decided natively. Changing the returned object
        /// and assigning it back is the pattern this declaration supports.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(318)]
        EvvaVik.XGIS_Extent Extent {
            [System.Runtime.InteropServices.DispIdAttribute(318)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(318)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// ProjectedExtent uses the same interface-pointer marshalling as Extent.
        /// RecalcProjectedExtent and RecalcExtent, declared later, are the calls that name its
        /// recomputation.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(319)]
        EvvaVik.XGIS_Extent ProjectedExtent {
            [System.Runtime.InteropServices.DispIdAttribute(319)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(319)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Units is read-only and returned as an interface pointer; the managed side receives a
        /// runtime callable wrapper for the native units object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(320)]
        EvvaVik.XGIS_Units Units {
            [System.Runtime.InteropServices.DispIdAttribute(320)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Active is a read-write VARIANT_BOOL, converted like the other boolean properties; an
        /// assignment the native side rejects surfaces as an exception.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(321)]
        bool Active {
            [System.Runtime.InteropServices.DispIdAttribute(321)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(321)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(322)]
        bool Collapsed {
            [System.Runtime.InteropServices.DispIdAttribute(322)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(322)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// DirectMode has only a getter, unlike the read-write Active and Collapsed flags above it.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(323)]
        bool DirectMode {
            [System.Runtime.InteropServices.DispIdAttribute(323)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// ZOrder is a read-write int. The Move call below takes a signed step, and ZOrderEx with
        /// MoveEx forms a second, separate pair with the same shapes.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(324)]
        int ZOrder {
            [System.Runtime.InteropServices.DispIdAttribute(324)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(324)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(325)]
        bool UseFileParams {
            [System.Runtime.InteropServices.DispIdAttribute(325)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(325)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(326)]
        bool UseConfig {
            [System.Runtime.InteropServices.DispIdAttribute(326)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(326)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// ConfigName is BSTR both ways. ReadConfig, RereadConfig and WriteConfig below take no
        /// arguments, so this property and UseConfig are the values those calls can see from this
        /// interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(327)]
        string ConfigName {
            [System.Runtime.InteropServices.DispIdAttribute(327)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(327)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(328)]
        bool IncrementalPaint {
            [System.Runtime.InteropServices.DispIdAttribute(328)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(328)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(329)]
        bool CachedPaint {
            [System.Runtime.InteropServices.DispIdAttribute(329)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(329)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// The mode crosses in the form its own XGIS_LayerDormantMode declaration gives it; Alive
        /// and Dormant further down are the calls whose names match this setting.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(330)]
        EvvaVik.XGIS_LayerDormantMode DormantMode {
            [System.Runtime.InteropServices.DispIdAttribute(330)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(330)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// CodePage and OutCodePage are plain ints in both directions, while CharSet below is
        /// read-only. Nothing here checks that a code page number is valid; that is left to the
        /// native side.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(331)]
        int CodePage {
            [System.Runtime.InteropServices.DispIdAttribute(331)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(331)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(332)]
        int OutCodePage {
            [System.Runtime.InteropServices.DispIdAttribute(332)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(332)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(333)]
        int CharSet {
            [System.Runtime.InteropServices.DispIdAttribute(333)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The step is a signed int marked In-only, so negative values pass as well and nothing is
        /// written back into the caller's variable.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(334)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Move([System.Runtime.InteropServices.InAttribute()] int _step);
        
        [System.Runtime.InteropServices.DispIdAttribute(335)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ReadConfig();
        
        [System.Runtime.InteropServices.DispIdAttribute(336)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RereadConfig();
        
        [System.Runtime.InteropServices.DispIdAttribute(337)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void WriteConfig();
        
        [System.Runtime.InteropServices.DispIdAttribute(338)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SaveAll();
        
        [System.Runtime.InteropServices.DispIdAttribute(339)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SaveData();
        
        /// <summary>
        /// MustSave returns a converted VARIANT_BOOL. Callers can test it before SaveAll or
        /// SaveData, since those two return nothing.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(340)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool MustSave();
        
        [System.Runtime.InteropServices.DispIdAttribute(341)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RecalcExtent();
        
        [System.Runtime.InteropServices.DispIdAttribute(342)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void RecalcProjectedExtent();
        
        /// <summary>
        /// Lock and Unlock take no arguments and return nothing, so the result is visible only
        /// through IsLocked.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(343)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Lock();
        
        [System.Runtime.InteropServices.DispIdAttribute(344)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Unlock();
        
        /// <summary>
        /// The point goes in and comes out as interface pointers. In-only means the caller's
        /// reference is not replaced, not that the native side is barred from calling methods on
        /// the object. The returned point is a separate reference, which may or may not be the same
        /// object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(345)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.XGIS_Point Project([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg);
        
        /// <summary>
        /// The 3D variant mirrors Project with XGIS_Point3D in both positions; the two occupy
        /// adjacent vtable slots and must stay in this order.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(346)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.XGIS_Point3D Project3D([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point3D _ptg);
        
        /// <summary>
        /// Unproject and Unproject3D take the same shapes as Project and Project3D, so swapping the
        /// calls by mistake still compiles; only the method name distinguishes the direction.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(347)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.XGIS_Point Unproject([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg);
        
        [System.Runtime.InteropServices.DispIdAttribute(348)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        EvvaVik.XGIS_Point3D Unproject3D([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point3D _ptg);
        
        /// <summary>
        /// Alive and Dormant take no arguments and return nothing. Failures arrive as exceptions,
        /// and DormantMode is the property this interface exposes next to them.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(349)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Alive();
        
        [System.Runtime.InteropServices.DispIdAttribute(350)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Dormant();
        
        /// <summary>
        /// Caption uses BSTR marshalling like Name and Path; it is a separate property with its own
        /// dispatch id, 354.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(354)]
        string Caption {
            [System.Runtime.InteropServices.DispIdAttribute(354)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(354)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Transparency and Addition are untyped ints at this level; the interface sets no range,
        /// so out-of-range values are only caught, if at all, by the native implementation.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(355)]
        int Transparency {
            [System.Runtime.InteropServices.DispIdAttribute(355)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(355)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(356)]
        int Addition {
            [System.Runtime.InteropServices.DispIdAttribute(356)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(356)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Open takes no arguments. Its state can be read back through IsOpened, which has no
        /// setter.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(357)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void Open();
        
        [System.Runtime.InteropServices.DispIdAttribute(358)]
        string Comments {
            [System.Runtime.InteropServices.DispIdAttribute(358)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(358)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// FileInfo is a read-only BSTR returned as a managed string; it cannot be assigned from
        /// managed code.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(359)]
        string FileInfo {
            [System.Runtime.InteropServices.DispIdAttribute(359)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(360)]
        bool HideFromLegend {
            [System.Runtime.InteropServices.DispIdAttribute(360)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(360)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(361)]
        bool IsOpened {
            [System.Runtime.InteropServices.DispIdAttribute(361)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// Marked IUnknown in both directions, any managed object assigned here is wrapped in a COM
        /// callable wrapper. If the native side hands back that same pointer, the runtime unwraps
        /// it to the original managed object rather than a new wrapper.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(362)]
        object TagReference {
            [System.Runtime.InteropServices.DispIdAttribute(362)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(362)]
            [param: System.Runtime.InteropServices.InAttribute()]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// VerticalUnits is read-only and returned as an interface pointer of the same type as
        /// Units, but through a separate dispatch id and vtable slot.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(363)]
        EvvaVik.XGIS_Units VerticalUnits {
            [System.Runtime.InteropServices.DispIdAttribute(363)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(364)]
        bool LabelsOnTop {
            [System.Runtime.InteropServices.DispIdAttribute(364)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(364)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// ZOrderEx, with MoveEx below, mirrors ZOrder and Move: a read-write int and a signed
        /// In-only step.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(365)]
        int ZOrderEx {
            [System.Runtime.InteropServices.DispIdAttribute(365)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(365)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(366)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void MoveEx([System.Runtime.InteropServices.InAttribute()] int _step);
        
        /// <summary>
        /// BitWidth, BitHeight, CellWidth and CellHeight are read-only ints with no stated unit at
        /// this level, so callers cannot resize anything through them.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(401)]
        int BitWidth {
            [System.Runtime.InteropServices.DispIdAttribute(401)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(402)]
        int BitHeight {
            [System.Runtime.InteropServices.DispIdAttribute(402)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(403)]
        int CellWidth {
            [System.Runtime.InteropServices.DispIdAttribute(403)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(404)]
        int CellHeight {
            [System.Runtime.InteropServices.DispIdAttribute(404)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// PagesCount is read-only while CurrentPage is read-write. No bound links the two here, so
        /// an out-of-range page is handled, or rejected with an exception, natively.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(405)]
        int PagesCount {
            [System.Runtime.InteropServices.DispIdAttribute(405)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(406)]
        int CurrentPage {
            [System.Runtime.InteropServices.DispIdAttribute(406)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(406)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Only the point is In-only. The other three are In/Out ref parameters, so C# requires
        /// them to be initialised and may see them replaced. _rgbMapped crosses as an interface
        /// pointer; _nativesVals crosses as a VARIANT, where null enters as VT_EMPTY and a returned
        /// SAFEARRAY comes back as a managed array; _transparency is a VARIANT_BOOL. The bool
        /// result is separate from an exception.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(407)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool Locate([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Point _ptg, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref EvvaVik.XRGBTriple _rgbMapped, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _nativesVals, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] ref bool _transparency);
        
        /// <summary>
        /// PathTab is a second BSTR path property, independent of Path in its dispatch id and
        /// vtable slot.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(408)]
        string PathTab {
            [System.Runtime.InteropServices.DispIdAttribute(408)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(408)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// MinHeight and MaxHeight are independent doubles; nothing in the declaration requires the
        /// minimum to stay at or below the maximum.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(409)]
        double MinHeight {
            [System.Runtime.InteropServices.DispIdAttribute(409)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(409)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(410)]
        double MaxHeight {
            [System.Runtime.InteropServices.DispIdAttribute(410)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(410)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// IsGridImage can be set, while IsNativeGridImage at 292 is read-only, so the first can be
        /// switched from managed code and the second only reported.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(411)]
        bool IsGridImage {
            [System.Runtime.InteropServices.DispIdAttribute(411)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(411)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// Both range arguments are In/Out VARIANTs, so their contents may come back changed. The
        /// extent is In-only. The C# default of 0 for _zoom is compiled into each calling site, so
        /// changing it here alters callers only after they are recompiled. The result is a double.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(412)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        double CountPixels([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _ntvsValsStart, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] ref object _ntvsValsStop, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] double _zoom = 0d);
        
        /// <summary>
        /// The grid array is In-only: the reference itself is never replaced, so any data the call
        /// supplies reaches the caller through the XGIS_GridArray object's own state. The bool
        /// result is separate from an exception.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(413)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool GetGrid([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_GridArray _grid);
        
        /// <summary>
        /// The picture is an In/Out interface pointer. A caller may pass null, and whatever
        /// reference the native side stores comes back in the same variable, which is why it is a
        /// ref parameter.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(414)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool GetBitmap([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] ref stdole.StdPicture _bmp);
        
        /// <summary>
        /// _width and _height default to 0 in C#, and that 0 is what crosses to the native call
        /// when they are omitted. The source layer and extent are In-only interface pointers.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(415)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ImportLayer([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_LayerPixel _layer, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] int _width = 0, [System.Runtime.InteropServices.InAttribute()] int _height = 0);
        
        /// <summary>
        /// BandsCount is read-only. GridBand and the red, green and blue band properties below are
        /// plain read-write ints, and nothing here ties them to the count's range.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(290)]
        int BandsCount {
            [System.Runtime.InteropServices.DispIdAttribute(290)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        /// <summary>
        /// The no-data value is a single-precision float. A double such as 0.1 becomes
        /// 0.100000001490116 when stored, so comparing against a double literal can fail unless
        /// that literal is cast to float first.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(291)]
        float NoDataValue {
            [System.Runtime.InteropServices.DispIdAttribute(291)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(291)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(292)]
        bool IsNativeGridImage {
            [System.Runtime.InteropServices.DispIdAttribute(292)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(293)]
        int GridBand {
            [System.Runtime.InteropServices.DispIdAttribute(293)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(293)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(294)]
        int RedBand {
            [System.Runtime.InteropServices.DispIdAttribute(294)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(294)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(295)]
        int GreenBand {
            [System.Runtime.InteropServices.DispIdAttribute(295)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(295)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        [System.Runtime.InteropServices.DispIdAttribute(296)]
        int BlueBand {
            [System.Runtime.InteropServices.DispIdAttribute(296)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            get;
            [System.Runtime.InteropServices.DispIdAttribute(296)]
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            set;
        }
        
        /// <summary>
        /// 0x129 is 297, next after the band properties at 290 to 296. The parameter list matches
        /// ImportLayer exactly, including the zero defaults, so the two calls differ only by name
        /// and dispatch id.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(0x129)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void ExportLayer([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.IXGIS_LayerPixel _layer, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] EvvaVik.XGIS_Extent _extent, [System.Runtime.InteropServices.InAttribute()] int _width = 0, [System.Runtime.InteropServices.InAttribute()] int _height = 0);
    }
}
